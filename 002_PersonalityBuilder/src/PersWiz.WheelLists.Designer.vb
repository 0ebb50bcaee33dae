Partial Class PersWiz
    Inherits System.Windows.Forms.Form

    Friend WithEvents WMEffect2 As System.Windows.Forms.ListBox
    Friend WithEvents WMEffect1 As System.Windows.Forms.ListBox
    Friend WithEvents WMBeam3 As System.Windows.Forms.ListBox
    Friend WithEvents WMBeam2 As System.Windows.Forms.ListBox
    Friend WithEvents WMBeam1 As System.Windows.Forms.ListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents WMColour3 As System.Windows.Forms.ListBox
    Friend WithEvents WMColour2 As System.Windows.Forms.ListBox
    Friend WithEvents WMColour1 As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents WMIntensity3 As System.Windows.Forms.ListBox
    Friend WithEvents WMIntensity2 As System.Windows.Forms.ListBox
    Friend WithEvents WMIntensity1 As System.Windows.Forms.ListBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents WMTilt As System.Windows.Forms.ListBox
    Friend WithEvents WMPan As System.Windows.Forms.ListBox
    Friend WithEvents WMDimmer As System.Windows.Forms.ListBox
    Friend WithEvents PWheelTab As System.Windows.Forms.TabPage
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents PWM_B1_W2 As System.Windows.Forms.ListBox
    Friend WithEvents PWM_B1_W1 As System.Windows.Forms.ListBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
End Class
