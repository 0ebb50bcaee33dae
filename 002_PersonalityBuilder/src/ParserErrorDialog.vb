' Shows parse messages from a ParseResults, one per line, in a text box once the form is shown. It
' draws a warning icon at (20,10) on each paint and closes on acknowledge.
Imports System.Windows.Forms
Imports Weltezo.Personality
Imports Weltezo.Personality.Validation

Public Class ParserErrorDialog

    Private results As ParseResults

    Public Sub New(results As ParseResults)
        Me.results = results

        InitializeComponent()

    End Sub

    Private Sub btnAcknowledge_Click(sender As Object, e As EventArgs) Handles btnAcknowledge.Click
        Close()
    End Sub

    Private Sub ParserErrorDialog_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        e.Graphics.DrawIcon(SystemIcons.Warning, 20, 10)
    End Sub

    Private Sub ParserErrorDialog_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Nothing or an empty result leaves the text box unchanged.
        If results IsNot Nothing AndAlso results.Any Then
            Dim errs As String = String.Empty
            For Each m In results
                errs += m.Message & Environment.NewLine
            Next
            txtErrors.Text = errs
        End If
    End Sub
End Class
