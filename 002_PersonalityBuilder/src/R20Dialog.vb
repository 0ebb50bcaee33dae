' Shows a dialog that writes one mode of a fixture to disk, either as an R20 file or as a
' visualiser extension, as chosen when the form is built. On load it lists the fixture's modes,
' preselects the first one and derives an output base name of at most 8 characters from the given
' file name. Build checks the mode name, asks before overwriting, disables itself and passes the
' fixture, path, text box name and selected mode index to the matching writer. Progress messages
' raised by either writer are appended to the status list.
Imports System.IO

Public Class R20Dialog

    ''' <summary>
    ''' WithEvents lets the handlers below receive the writers' info events.
    ''' </summary>
    Dim WithEvents _R20 As New R20Cls
    Dim WithEvents _Vis As New VisExtensionsCls
    Dim _Fixture As Weltezo.Personality.Fixture
    Dim _DialogType As DialogTypes
    Dim _Path As String
    Dim _File As FileInfo
    Dim _ModeFileName As String

    Public Sub New(ByVal Fixture As Weltezo.Personality.Fixture, ByVal FileName As String, ByVal DialogType As DialogTypes)

        _Fixture = Fixture
        _File = New System.IO.FileInfo(FileName)
        _DialogType = DialogType
        InitializeComponent()

    End Sub

    Public Sub New(ByVal Fixture As Weltezo.Personality.Fixture, ByVal FileName As String, ByVal DialogType As DialogTypes, ByVal Mapping As PearlMappingCls)

        _Fixture = Fixture
        _File = New System.IO.FileInfo(FileName)
        _DialogType = DialogType
        ' Only the R20 writer gets the mapping; the visualiser path takes no mapping.
        _R20.Mapping = Mapping
        InitializeComponent()

    End Sub


#Region "Properties"

    ''' <summary>
    ''' Defines the dialog type required.
    ''' </summary>
    ''' <remarks>The option type as Integer</remarks>
    Public Enum DialogTypes
        R20
        VisExtension
    End Enum

#End Region

    Private Sub R20Dialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim I As Integer
        For I = 0 To _Fixture.Modes.Count - 1
            ModesCmb.Items.Add(_Fixture.Modes(I).Name)
        Next
        ' With no modes, Build is disabled, so BuildBut_Click never runs with SelectedIndex at -1.
        If ModesCmb.Items.Count > 0 Then
            ModesCmb.SelectedIndex = 0
        Else : BuildBut.Enabled = False
        End If

        ' Takes at most the first 11 characters of the first mode's reference as the default mode
        ' name.
        If ModesCmb.Items.Count > 0 Then FixNameTxt.Text = Mid(_Fixture.Modes(0).PearlRef, 1, 11)
        ' The extension is stripped and the rest cut to 8 characters, e.g. "Spotlight_Pro.r20"
        ' gives "Spotligh"; the extension is added back when the path is built.
        _ModeFileName = Mid(Mid(_File.Name, 1, Len(_File.Name) - Len(_File.Extension)), 1, 8)

        Select Case _DialogType
            Case DialogTypes.R20
                Me.Text = "Save R20 File"
            Case DialogTypes.VisExtension
                Me.Text = "Save Visualiser Extension"
        End Select


    End Sub

    Private Sub ModesCmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModesCmb.SelectedIndexChanged

        ' Combo indexes line up with _Fixture.Modes because items were added in the same order on
        ' load.
        FixNameTxt.Text = Mid(_Fixture.Modes(ModesCmb.SelectedIndex).PearlRef, 1, 11)

    End Sub

    Private Sub R20_R20WriteInfo(ByVal Title As String, ByVal Description As String, ByVal Line As Integer) Handles _R20.R20WriteInfo

        StatusWindow.Items.Add("(" & Title & ") " & Description)

    End Sub

    Private Sub BuildBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuildBut.Click

        Dim Cancel As Boolean = False

        If FixNameTxt.Text = "" Then
            MsgBox("Can not continue." & ControlChars.CrLf & "Please enter a Mode name and retry.", MsgBoxStyle.Exclamation, "No Mode Name")
            Return
        End If

        ' The target is the original folder plus the truncated name and original extension, so it
        ' can differ from the file name passed in.
        Dim NewFile As New FileInfo(_File.DirectoryName & "\" & _ModeFileName & _File.Extension)

        If NewFile.Exists Then
            If MsgBox("The file '" & NewFile.Name & "' already exists. Do you want to replace this file?" & ControlChars.CrLf & _
            "Please note that this file name may have been truncated to 8 characters to ensure compatibility with the Pearl console.", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "File Already Exists") = MsgBoxResult.Cancel Then Cancel = True
        End If

        If Not Cancel Then
            ' Nothing in this form enables the button again, so each opening of the dialog allows
            ' one build.
            BuildBut.Enabled = False

            Select Case _DialogType
                Case R20Dialog.DialogTypes.R20
                    _R20.Save(_Fixture, _File.DirectoryName & "\" & _ModeFileName & _File.Extension, FixNameTxt.Text, ModesCmb.SelectedIndex, True, 0)
                Case DialogTypes.VisExtension
                    _Vis.Save(_Fixture, _File.DirectoryName & "\" & _ModeFileName & _File.Extension, FixNameTxt.Text, ModesCmb.SelectedIndex, True)
            End Select

        End If

    End Sub

    Private Sub CloseBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBut.Click
        ' Setting DialogResult closes the form when it is shown modally.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub _Vis_VisWriteInfo(ByVal Title As String, ByVal Description As String, ByVal Line As Integer) Handles _Vis.VisWriteInfo
        StatusWindow.Items.Add("(" & Title & ") " & Description)
    End Sub

End Class
