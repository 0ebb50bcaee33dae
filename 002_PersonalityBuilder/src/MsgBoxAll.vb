' A modal message form with an OK, Yes/No or progress style. The constructor stores the message
' and style, and OnLoad then shows only the controls for that style. When AllChk is ticked, each
' button returns a different DialogResult: OK gives Abort, Yes gives Ignore and No gives Retry.
Option Explicit On

Public Class MsgBoxAll : Inherits System.Windows.Forms.Form

    Private _Message As String = ""
    Private _Style As MsgBoxAllStyle

    Public Enum MsgBoxAllStyle
        maOK = 1
        maYesNo = 2
        maProgress = 3
    End Enum

    Public Sub New(ByVal Message As String, ByVal Title As String, Optional ByVal MsgBoxStyle As MsgBoxAllStyle = MsgBoxAllStyle.maOK)

        Me._Message = Message
        Me._Style = MsgBoxStyle

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Text = Title
    End Sub

    Private Sub MsgBoxAll_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub YesBut_Click(sender As Object, e As EventArgs) Handles YesBut.Click
        ' Setting DialogResult closes a modal form. Callers must read Ignore as a Yes with the
        ' check box ticked.
        If AllChk.Checked Then
            DialogResult = DialogResult.Ignore
        Else
            DialogResult = DialogResult.Yes
        End If
    End Sub

    Private Sub NoBut_Click(sender As Object, e As EventArgs) Handles NoBut.Click
        If AllChk.Checked Then
            DialogResult = DialogResult.Retry
        Else
            DialogResult = DialogResult.No
        End If
    End Sub

    ''' <summary>
    ''' Shows the controls for the stored style. Progress style starts the bar at 0 and hides
    ''' AllChk, so the progress style offers no check-box choice.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MessageLbl.Text = _Message

        Select Case _Style
            Case MsgBoxAllStyle.maOK
                OKBut.Visible = True
            Case MsgBoxAllStyle.maYesNo
                YesBut.Visible = True
                NoBut.Visible = True
            Case MsgBoxAllStyle.maProgress
                Progress.Value = 0
                Progress.Visible = True
                AllChk.Visible = False
        End Select

    End Sub

    Private Sub OKBut_Click(sender As Object, e As EventArgs) Handles OKBut.Click
        If AllChk.Checked Then
            DialogResult = DialogResult.Abort
        Else
            DialogResult = DialogResult.OK
        End If
    End Sub
End Class
