Imports System.Diagnostics.FileVersionInfo
Partial Public Class AboutFrm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Dim fileVersionInfo As System.Diagnostics.FileVersionInfo = FileVersionInfo.GetVersionInfo _
            (Application.ExecutablePath)
        VersionLbl.Text = "Version: " & GetVersionString(fileVersionInfo)
        ' Replaces the designer text with the executable's LegalCopyright value.
        CopyrightLbl.Text = fileVersionInfo.LegalCopyright
    End Sub

    ''' <summary>
    ''' Builds "Major.Minor Stage Build" from the file version, or only "Major.Minor".
    ''' </summary>
    Public Function GetVersionString(ByRef fileVersionInfo As System.Diagnostics.FileVersionInfo) As String
        Dim preReleaseType As String = String.Empty

        ' abusing file version as we don't want to change assembly file version all the time and the file private part is pretty much useless
        ' Private Part: 0 = Dev, 1-4 = Pre Release Stages 1-4, 5 Release
        Select Case fileVersionInfo.FilePrivatePart
            Case 1
                preReleaseType = "Alpha"
            Case 2
                preReleaseType = "Beta"
            Case 3
                preReleaseType = "Preview"
            Case 4
                preReleaseType = "Release Candidate"
            Case 5
                preReleaseType = "Release"
            Case Else
                preReleaseType = "Development"
        End Select

        ' Don't show the Pre Release Stage if the Assembly is a Release
        If fileVersionInfo.FileBuildPart <> 0 AndAlso fileVersionInfo.FilePrivatePart <> 5 Then
            Return String.Format("{0}.{1} {2} {3}", fileVersionInfo.FileMajorPart, _
                fileVersionInfo.FileMinorPart, preReleaseType, fileVersionInfo.FileBuildPart)
        Else
            Return String.Format("{0}.{1}", fileVersionInfo.FileMajorPart, fileVersionInfo.FileMinorPart)
        End If
    End Function

    Private Sub OKBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBut.Click
        Me.Close()
    End Sub
End Class
