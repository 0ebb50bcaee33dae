''' <summary>
''' Modal dialog for picking an integer in a range with a trackbar and a numeric up-down kept in
''' step by their change handlers. The constructor sets both controls' limits, swapping them when
''' the range is given reversed. SetValue clamps the start value, shows the dialog, and returns the
''' up-down value on OK or the clamped start value otherwise.
''' </summary>
Public Class DMXValueDlg

#Region " Specials "

    Public Sub New(Title As String, MinValue As Integer, MaxValue As Integer, Position As System.Drawing.Point)
        MyBase.New()
        Me.InitializeComponent()

        Me.Text = Title

        'We allow controllers to be set to reverse if necessary...

        If (MaxValue < MinValue) Then
            ValueUD.Maximum = MinValue
            ValueTB.Maximum = MinValue
            ValueUD.Minimum = MaxValue
            ValueTB.Minimum = MaxValue
        Else
            ValueUD.Maximum = MaxValue
            ValueTB.Maximum = MaxValue

            ValueUD.Minimum = MinValue
            ValueTB.Minimum = MinValue
        End If

        ' Integer division gives about twenty ticks; for 0 to 255 this is 255 \ 20 = 12.
        ValueTB.TickFrequency = (MaxValue - MinValue) \ 20
        Me.Location = Position

    End Sub


#End Region

    ''' <summary>
    ''' Clamping first keeps the assignments below within both controls' limits.
    ''' </summary>
    Public Function SetValue(Value As Integer) As Integer
        If (Value > ValueTB.Maximum) Then
            Value = ValueTB.Maximum
        ElseIf (Value < ValueTB.Minimum) Then
            Value = ValueTB.Minimum
        End If


        ValueUD.Value = Value
        ValueTB.Value = Value

        If (Me.ShowDialog() = DialogResult.OK) Then
            Return CInt(ValueUD.Value)
        Else
            Return Value
        End If

    End Function

    Private Sub ValueTB_Scroll(sender As System.Object, e As System.EventArgs) Handles ValueTB.Scroll
        ValueUD.Value = ValueTB.Value
    End Sub

    Private Sub SetBut_Click(sender As System.Object, e As System.EventArgs) Handles SetBut.Click
        ' Setting DialogResult closes the modal dialog, so SetValue sees OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ValueUD_ValueChanged(sender As Object, e As System.EventArgs) Handles ValueUD.ValueChanged
        ValueTB.Value = CInt(ValueUD.Value)
    End Sub

End Class
