Imports System.IO
Imports Weltezo.Personality

''' <summary>
''' Runs the desk program, PersonalityHelper.DebugApplication, on a copy of the fixture written to a
''' personality file, so that the personality can be tried on the desk while it is edited.
''' </summary>
Public Class DebugPersonalityCls

    Private _Desk As Process
    Private _FileName As String = Path.Combine(Path.GetTempPath(), "PersonalityDebug.d4")

#Region " Events "

    Public Event Started()
    Public Event Stopped()

#End Region

    Public ReadOnly Property Debugging() As Boolean
        Get
            Return Not _Desk Is Nothing
        End Get
    End Property

    Public Sub Start(ByVal Fixture As Fixture)

        WriteFixture(Fixture)
        Dim Info As New ProcessStartInfo(PersonalityHelper.DebugApplication, """" & _FileName & """")
        Info.UseShellExecute = False
        ' The desk takes the file up again when it reads "reload" on its standard input.
        Info.RedirectStandardInput = True
        _Desk = Process.Start(Info)
        RaiseEvent Started()

    End Sub

    Public Sub Reload(ByVal Fixture As Fixture)

        WriteFixture(Fixture)
        _Desk.StandardInput.WriteLine("reload")
        _Desk.StandardInput.Flush()

    End Sub

    Public Sub DStop()

        ' The desk may have been closed since the last Refresh.
        If Not _Desk.HasExited Then
            _Desk.Kill()
            _Desk.WaitForExit()
        End If
        Ended()

    End Sub

    ''' <summary>
    ''' Notices a desk that has ended by itself.
    ''' </summary>
    Public Sub Refresh()

        If Debugging AndAlso _Desk.HasExited Then Ended()

    End Sub

    Private Sub Ended()

        _Desk.Dispose()
        _Desk = Nothing
        RaiseEvent Stopped()

    End Sub

    ''' <summary>
    ''' The desk gets a copy, so the fixture keeps its own FileName and unsaved state.
    ''' </summary>
    Private Sub WriteFixture(ByVal Fixture As Fixture)

        Dim Copy As New Fixture(Fixture)
        Copy.FileName = _FileName
        Copy.Save(True, True, True)

    End Sub

End Class
