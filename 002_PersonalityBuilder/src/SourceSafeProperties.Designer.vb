<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SourceSafeProperties
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DatabaseTxt As System.Windows.Forms.TextBox
    Friend WithEvents UserTxt As System.Windows.Forms.TextBox
    Friend WithEvents PasswordTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents EnableChk As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents OKBut As System.Windows.Forms.Button
    Friend WithEvents CancelBut As System.Windows.Forms.Button
    Friend WithEvents ProjectNameTxt As System.Windows.Forms.TextBox
    Friend WithEvents ProjectPathTxt As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SourceSafeProperties))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PasswordTxt = New System.Windows.Forms.TextBox()
        Me.UserTxt = New System.Windows.Forms.TextBox()
        Me.DatabaseTxt = New System.Windows.Forms.TextBox()
        Me.EnableChk = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ProjectNameTxt = New System.Windows.Forms.TextBox()
        Me.ProjectPathTxt = New System.Windows.Forms.TextBox()
        Me.OKBut = New System.Windows.Forms.Button()
        Me.CancelBut = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.PasswordTxt)
        Me.GroupBox1.Controls.Add(Me.UserTxt)
        Me.GroupBox1.Controls.Add(Me.DatabaseTxt)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(336, 112)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Database"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 86)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Password :"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "User Name :"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Name :"
        '
        'PasswordTxt
        '
        Me.PasswordTxt.Location = New System.Drawing.Point(112, 80)
        Me.PasswordTxt.Name = "PasswordTxt"
        Me.PasswordTxt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordTxt.Size = New System.Drawing.Size(136, 20)
        Me.PasswordTxt.TabIndex = 2
        '
        'UserTxt
        '
        Me.UserTxt.Location = New System.Drawing.Point(112, 48)
        Me.UserTxt.Name = "UserTxt"
        Me.UserTxt.Size = New System.Drawing.Size(136, 20)
        Me.UserTxt.TabIndex = 1
        '
        'DatabaseTxt
        '
        Me.DatabaseTxt.Location = New System.Drawing.Point(112, 16)
        Me.DatabaseTxt.Name = "DatabaseTxt"
        Me.DatabaseTxt.Size = New System.Drawing.Size(216, 20)
        Me.DatabaseTxt.TabIndex = 0
        '
        'EnableChk
        '
        Me.EnableChk.Location = New System.Drawing.Point(16, 8)
        Me.EnableChk.Name = "EnableChk"
        Me.EnableChk.Size = New System.Drawing.Size(280, 24)
        Me.EnableChk.TabIndex = 1
        Me.EnableChk.Text = "Enable Source Control"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.ProjectNameTxt)
        Me.GroupBox2.Controls.Add(Me.ProjectPathTxt)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 160)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(336, 80)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Project"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Name :"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Path :"
        '
        'ProjectNameTxt
        '
        Me.ProjectNameTxt.Location = New System.Drawing.Point(112, 48)
        Me.ProjectNameTxt.Name = "ProjectNameTxt"
        Me.ProjectNameTxt.Size = New System.Drawing.Size(216, 20)
        Me.ProjectNameTxt.TabIndex = 6
        '
        'ProjectPathTxt
        '
        Me.ProjectPathTxt.Location = New System.Drawing.Point(112, 16)
        Me.ProjectPathTxt.Name = "ProjectPathTxt"
        Me.ProjectPathTxt.Size = New System.Drawing.Size(216, 20)
        Me.ProjectPathTxt.TabIndex = 5
        '
        'OKBut
        '
        Me.OKBut.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBut.Location = New System.Drawing.Point(160, 248)
        Me.OKBut.Name = "OKBut"
        Me.OKBut.Size = New System.Drawing.Size(88, 24)
        Me.OKBut.TabIndex = 3
        Me.OKBut.Text = "OK"
        '
        'CancelBut
        '
        Me.CancelBut.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBut.Location = New System.Drawing.Point(256, 248)
        Me.CancelBut.Name = "CancelBut"
        Me.CancelBut.Size = New System.Drawing.Size(88, 24)
        Me.CancelBut.TabIndex = 4
        Me.CancelBut.Text = "Cancel"
        '
        'SourceSafeProperties
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(352, 278)
        Me.Controls.Add(Me.CancelBut)
        Me.Controls.Add(Me.OKBut)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.EnableChk)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "SourceSafeProperties"
        Me.Text = "Source Safe Properties"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
