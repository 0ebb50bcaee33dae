Partial Class PersWiz
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents PWMPage As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents PWM_B10_W2 As System.Windows.Forms.ListBox
    Friend WithEvents PWM_B10_W1 As System.Windows.Forms.ListBox
    Friend WithEvents PWM_B9_W2 As System.Windows.Forms.ListBox
    Friend WithEvents PWM_B9_W1 As System.Windows.Forms.ListBox
    Friend WithEvents PWM_B8_W2 As System.Windows.Forms.ListBox
    Friend WithEvents PWM_B8_W1 As System.Windows.Forms.ListBox
    Friend WithEvents PWM_B7_W2 As System.Windows.Forms.ListBox
    Friend WithEvents PWM_B7_W1 As System.Windows.Forms.ListBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents PWM_B6_W2 As System.Windows.Forms.ListBox
    Friend WithEvents PWM_B6_W1 As System.Windows.Forms.ListBox
    Friend WithEvents PWM_B5_W2 As System.Windows.Forms.ListBox
    Friend WithEvents PWM_B5_W1 As System.Windows.Forms.ListBox
    Friend WithEvents PWM_B4_W2 As System.Windows.Forms.ListBox
    Friend WithEvents PWM_B3_W2 As System.Windows.Forms.ListBox
    Friend WithEvents PWM_B3_W1 As System.Windows.Forms.ListBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
End Class
