Partial Public Class PersWiz
    Inherits System.Windows.Forms.Form

    Friend WithEvents FRCPowerOn_50 As System.Windows.Forms.MenuItem
    Friend WithEvents FRCPowerOn_100 As System.Windows.Forms.MenuItem
    Friend WithEvents FRCPowerOn_Other As System.Windows.Forms.MenuItem
    Friend WithEvents FRCHighlight_0 As System.Windows.Forms.MenuItem
    Friend WithEvents FRCHighlight_50 As System.Windows.Forms.MenuItem
    Friend WithEvents FRCHighlight_100 As System.Windows.Forms.MenuItem
    Friend WithEvents FRCHighlight_Other As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents FRCHighlight_Remove As System.Windows.Forms.MenuItem
    Friend WithEvents FRCLowlight_0 As System.Windows.Forms.MenuItem
    Friend WithEvents FRCLowlight_50 As System.Windows.Forms.MenuItem
    Friend WithEvents FRCLowlight_100 As System.Windows.Forms.MenuItem
    Friend WithEvents FRCLowlight_Other As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents FRCLowlight_Remove As System.Windows.Forms.MenuItem
    Friend WithEvents WMGobo_23 As System.Windows.Forms.ListBox
    Friend WithEvents WMGobo_22 As System.Windows.Forms.ListBox
    Friend WithEvents WMGobo_21 As System.Windows.Forms.ListBox
    Friend WithEvents WMGobo_13 As System.Windows.Forms.ListBox
    Friend WithEvents WMGobo_12 As System.Windows.Forms.ListBox
    Friend WithEvents WMGobo_11 As System.Windows.Forms.ListBox
    Friend WithEvents WMColour_Mix3 As System.Windows.Forms.ListBox
    Friend WithEvents WMColour_Mix2 As System.Windows.Forms.ListBox
    Friend WithEvents WMColour_Mix1 As System.Windows.Forms.ListBox
    Friend WithEvents FilterOnOff As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents VProperties As System.Windows.Forms.MenuItem
    Friend WithEvents VDMXValues As System.Windows.Forms.MenuItem
    Friend WithEvents VChannels As System.Windows.Forms.MenuItem
    Friend WithEvents VWheelMapping As System.Windows.Forms.MenuItem
    Friend WithEvents VLocateValues As System.Windows.Forms.MenuItem
    Friend WithEvents PWM_B4_W1 As System.Windows.Forms.ListBox
End Class
