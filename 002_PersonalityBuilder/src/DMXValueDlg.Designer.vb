Partial Class DMXValueDlg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ValueUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents ValueTB As System.Windows.Forms.TrackBar
    Friend WithEvents SetBut As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DMXValueDlg))
        Me.ValueTB = New System.Windows.Forms.TrackBar()
        Me.ValueUD = New System.Windows.Forms.NumericUpDown()
        Me.SetBut = New System.Windows.Forms.Button()
        CType(Me.ValueTB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ValueUD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ValueTB
        '
        Me.ValueTB.Location = New System.Drawing.Point(16, 32)
        Me.ValueTB.Maximum = 100
        Me.ValueTB.Name = "ValueTB"
        Me.ValueTB.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.ValueTB.Size = New System.Drawing.Size(45, 240)
        Me.ValueTB.TabIndex = 0
        Me.ValueTB.TickFrequency = 5
        Me.ValueTB.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'ValueUD
        '
        Me.ValueUD.Location = New System.Drawing.Point(9, 8)
        Me.ValueUD.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.ValueUD.Name = "ValueUD"
        Me.ValueUD.Size = New System.Drawing.Size(56, 20)
        Me.ValueUD.TabIndex = 1
        '
        'SetBut
        '
        Me.SetBut.Location = New System.Drawing.Point(1, 280)
        Me.SetBut.Name = "SetBut"
        Me.SetBut.Size = New System.Drawing.Size(72, 24)
        Me.SetBut.TabIndex = 2
        Me.SetBut.Text = "Set"
        '
        'DMXValueDlg
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(74, 304)
        Me.Controls.Add(Me.SetBut)
        Me.Controls.Add(Me.ValueUD)
        Me.Controls.Add(Me.ValueTB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DMXValueDlg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Locate"
        CType(Me.ValueTB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ValueUD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
