Partial Class MsgBoxAll
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Progress As System.Windows.Forms.ProgressBar
    Friend WithEvents AllChk As System.Windows.Forms.CheckBox
    Friend WithEvents NoBut As System.Windows.Forms.Button
    Friend WithEvents YesBut As System.Windows.Forms.Button
    Friend WithEvents MessageLbl As System.Windows.Forms.Label
    Friend WithEvents OKBut As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MsgBoxAll))
        Me.MessageLbl = New System.Windows.Forms.Label()
        Me.AllChk = New System.Windows.Forms.CheckBox()
        Me.NoBut = New System.Windows.Forms.Button()
        Me.YesBut = New System.Windows.Forms.Button()
        Me.OKBut = New System.Windows.Forms.Button()
        Me.Progress = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'MessageLbl
        '
        Me.MessageLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MessageLbl.Location = New System.Drawing.Point(8, 8)
        Me.MessageLbl.Name = "MessageLbl"
        Me.MessageLbl.Size = New System.Drawing.Size(392, 64)
        Me.MessageLbl.TabIndex = 0
        Me.MessageLbl.Text = "MessageLbl"
        Me.MessageLbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AllChk
        '
        Me.AllChk.Location = New System.Drawing.Point(8, 80)
        Me.AllChk.Name = "AllChk"
        Me.AllChk.Size = New System.Drawing.Size(120, 16)
        Me.AllChk.TabIndex = 1
        Me.AllChk.Text = "Apply to All"
        '
        'NoBut
        '
        Me.NoBut.Location = New System.Drawing.Point(208, 96)
        Me.NoBut.Name = "NoBut"
        Me.NoBut.Size = New System.Drawing.Size(88, 24)
        Me.NoBut.TabIndex = 2
        Me.NoBut.Text = "No"
        Me.NoBut.Visible = False
        '
        'YesBut
        '
        Me.YesBut.Location = New System.Drawing.Point(104, 96)
        Me.YesBut.Name = "YesBut"
        Me.YesBut.Size = New System.Drawing.Size(88, 24)
        Me.YesBut.TabIndex = 3
        Me.YesBut.Text = "Yes"
        Me.YesBut.Visible = False
        '
        'OKBut
        '
        Me.OKBut.Location = New System.Drawing.Point(160, 96)
        Me.OKBut.Name = "OKBut"
        Me.OKBut.Size = New System.Drawing.Size(88, 24)
        Me.OKBut.TabIndex = 4
        Me.OKBut.Text = "OK"
        Me.OKBut.Visible = False
        '
        'Progress
        '
        Me.Progress.Location = New System.Drawing.Point(8, 67)
        Me.Progress.Maximum = 70
        Me.Progress.Name = "Progress"
        Me.Progress.Size = New System.Drawing.Size(392, 23)
        Me.Progress.TabIndex = 5
        Me.Progress.Visible = False
        '
        'MsgBoxAll
        '
        Me.ClientSize = New System.Drawing.Size(408, 126)
        Me.Controls.Add(Me.Progress)
        Me.Controls.Add(Me.OKBut)
        Me.Controls.Add(Me.YesBut)
        Me.Controls.Add(Me.NoBut)
        Me.Controls.Add(Me.AllChk)
        Me.Controls.Add(Me.MessageLbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MsgBoxAll"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MsgBoxAll"
        Me.ResumeLayout(False)

    End Sub

End Class
