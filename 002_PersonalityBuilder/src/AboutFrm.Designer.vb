Partial Public Class AboutFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CopyrightLbl As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents OKBut As System.Windows.Forms.Button
    Friend WithEvents VersionLbl As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutFrm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.VersionLbl = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CopyrightLbl = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.OKBut = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(344, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Weltezo Personality Builder"
        '
        'VersionLbl
        '
        Me.VersionLbl.Location = New System.Drawing.Point(32, 48)
        Me.VersionLbl.Name = "VersionLbl"
        Me.VersionLbl.Size = New System.Drawing.Size(316, 16)
        Me.VersionLbl.TabIndex = 1
        Me.VersionLbl.Text = "Version: "
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(31, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(321, 32)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Created By:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "      Jane Doe, John " & _
    "Smith"
        '
        'CopyrightLbl
        '
        Me.CopyrightLbl.Location = New System.Drawing.Point(31, 104)
        Me.CopyrightLbl.Name = "CopyrightLbl"
        Me.CopyrightLbl.Size = New System.Drawing.Size(211, 16)
        Me.CopyrightLbl.TabIndex = 3
        Me.CopyrightLbl.Text = "Copyright 2003 - 2019 Weltezo Ltd."
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(32, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(210, 16)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "All Rights Reserved"
        '
        'OKBut
        '
        Me.OKBut.Location = New System.Drawing.Point(248, 120)
        Me.OKBut.Name = "OKBut"
        Me.OKBut.Size = New System.Drawing.Size(104, 24)
        Me.OKBut.TabIndex = 5
        Me.OKBut.Text = "OK"
        '
        'AboutFrm
        '
        Me.AcceptButton = Me.OKBut
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(362, 152)
        Me.Controls.Add(Me.OKBut)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CopyrightLbl)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.VersionLbl)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        Me.ResumeLayout(False)

    End Sub
End Class
