Partial Class R20Dialog
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ModesCmb As System.Windows.Forms.ComboBox
    Friend WithEvents BuildBut As System.Windows.Forms.Button
    Friend WithEvents CloseBut As System.Windows.Forms.Button
    Friend WithEvents StatusWindow As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FixNameTxt As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(R20Dialog))
        Me.Label1 = New System.Windows.Forms.Label
        Me.ModesCmb = New System.Windows.Forms.ComboBox
        Me.BuildBut = New System.Windows.Forms.Button
        Me.CloseBut = New System.Windows.Forms.Button
        Me.StatusWindow = New System.Windows.Forms.ListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.FixNameTxt = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Mode:"
        '
        'ModesCmb
        '
        Me.ModesCmb.Location = New System.Drawing.Point(72, 8)
        Me.ModesCmb.Name = "ModesCmb"
        Me.ModesCmb.Size = New System.Drawing.Size(176, 21)
        Me.ModesCmb.TabIndex = 1
        Me.ModesCmb.Text = "<--- No Modes! --->"
        '
        'BuildBut
        '
        Me.BuildBut.Location = New System.Drawing.Point(240, 224)
        Me.BuildBut.Name = "BuildBut"
        Me.BuildBut.Size = New System.Drawing.Size(104, 24)
        Me.BuildBut.TabIndex = 3
        Me.BuildBut.Text = "Build"
        '
        'CloseBut
        '
        Me.CloseBut.Location = New System.Drawing.Point(352, 224)
        Me.CloseBut.Name = "CloseBut"
        Me.CloseBut.Size = New System.Drawing.Size(96, 24)
        Me.CloseBut.TabIndex = 4
        Me.CloseBut.Text = "Close"
        '
        'StatusWindow
        '
        Me.StatusWindow.HorizontalScrollbar = True
        Me.StatusWindow.Location = New System.Drawing.Point(8, 40)
        Me.StatusWindow.Name = "StatusWindow"
        Me.StatusWindow.Size = New System.Drawing.Size(440, 173)
        Me.StatusWindow.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(264, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 24)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Mode:"
        '
        'FixNameTxt
        '
        Me.FixNameTxt.Location = New System.Drawing.Point(320, 8)
        Me.FixNameTxt.MaxLength = 11
        Me.FixNameTxt.Name = "FixNameTxt"
        Me.FixNameTxt.Size = New System.Drawing.Size(128, 20)
        Me.FixNameTxt.TabIndex = 8
        '
        'R20Dialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(458, 256)
        Me.Controls.Add(Me.FixNameTxt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.StatusWindow)
        Me.Controls.Add(Me.CloseBut)
        Me.Controls.Add(Me.BuildBut)
        Me.Controls.Add(Me.ModesCmb)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "R20Dialog"
        Me.Text = "Save R20 File"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
