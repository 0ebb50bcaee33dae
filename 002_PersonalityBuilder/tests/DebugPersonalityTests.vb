Imports System.Reflection
Imports System.Xml.Linq
Imports Personality_Builder
Imports Weltezo.Personality

Public Class DebugPersonalityTests
    ''' <summary>
    ''' Start and Reload are expected to write the fixture copy to this temporary file, and the
    ''' tests read its root Name attribute from it.
    ''' </summary>
    Private ReadOnly DebugFile As String = Path.Combine(Path.GetTempPath(), "PersonalityDebug.d4")
    Private ReadOnly Events As New List(Of String)

    Private Function NewDebug() As DebugPersonalityCls
        ' The program path is a shared setting, so it is set again before each instance is made;
        ' the program file must sit beside the test assembly.
        PersonalityHelper.DebugApplication = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Desk.exe")
        Dim Debug As New DebugPersonalityCls
        AddHandler Debug.Started, Sub() Events.Add("Started")
        AddHandler Debug.Stopped, Sub() Events.Add("Stopped")
        Return Debug
    End Function

    Private Shared Function Desk(Debug As DebugPersonalityCls) As Process
        ' Reads the private _Desk field, which holds the process that Start launched.
        Return GetType(DebugPersonalityCls).GetField("_Desk", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Debug)
    End Function

    <Fact>
    Public Sub StartRunsTheDeskOnACopyReloadRewritesItAndDStopEndsIt()
        Dim Debug = NewDebug()
        Dim Fixture As New Fixture With {.Name = "Spot 1", .FileName = "user.d4"}

        Debug.Start(Fixture)
        Assert.True(Debug.Debugging)
        Assert.Equal("Spot 1", XDocument.Load(DebugFile).Root.Attribute("Name").Value)
        ' Writing the copy leaves the fixture's own FileName untouched.
        Assert.Equal("user.d4", Fixture.FileName)
        ' The Id is kept because after DStop the process is gone, and GetProcessById must then
        ' throw ArgumentException.
        Dim DeskId = Desk(Debug).Id

        Fixture.Name = "Spot 2"
        Debug.Reload(Fixture)
        Assert.Equal("Spot 2", XDocument.Load(DebugFile).Root.Attribute("Name").Value)

        Debug.DStop()
        Assert.False(Debug.Debugging)
        Assert.Throws(Of ArgumentException)(Function() Process.GetProcessById(DeskId))
        Assert.Equal({"Started", "Stopped"}, Events)
    End Sub

    <Fact>
    Public Sub RefreshNoticesADeskThatEndedByItself()
        Dim Debug = NewDebug()
        Debug.Start(New Fixture With {.Name = "Spot 1"})
        Debug.Refresh()
        Assert.True(Debug.Debugging)

        ' The desk is closed from outside, as its user would.
        Desk(Debug).Kill()
        ' Waiting for the exit ensures that Refresh sees a process that has already ended.
        Desk(Debug).WaitForExit()
        Debug.Refresh()

        Assert.False(Debug.Debugging)
        Assert.Equal({"Started", "Stopped"}, Events)
    End Sub
End Class
