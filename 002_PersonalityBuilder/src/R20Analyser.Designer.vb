Partial Class R20Analyser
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
    Friend WithEvents FindRGBBut As System.Windows.Forms.Button
    Friend WithEvents SearchTxt As System.Windows.Forms.TextBox
    Friend WithEvents SaveTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BrowseSearchBut As System.Windows.Forms.Button
    Friend WithEvents BrowseSaveBut As System.Windows.Forms.Button
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents StatusLbl As System.Windows.Forms.Label
    Friend WithEvents GoBut As System.Windows.Forms.Button
    Friend WithEvents CloseBut As System.Windows.Forms.Button
    Friend WithEvents ConvertBut As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(R20Analyser))
        Me.SearchTxt = New System.Windows.Forms.TextBox()
        Me.SaveTxt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BrowseSearchBut = New System.Windows.Forms.Button()
        Me.BrowseSaveBut = New System.Windows.Forms.Button()
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.StatusLbl = New System.Windows.Forms.Label()
        Me.GoBut = New System.Windows.Forms.Button()
        Me.CloseBut = New System.Windows.Forms.Button()
        Me.ConvertBut = New System.Windows.Forms.Button()
        Me.FindRGBBut = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'SearchTxt
        '
        Me.SearchTxt.Location = New System.Drawing.Point(24, 40)
        Me.SearchTxt.Name = "SearchTxt"
        Me.SearchTxt.Size = New System.Drawing.Size(328, 20)
        Me.SearchTxt.TabIndex = 0
        Me.SearchTxt.Text = "c:\"
        '
        'SaveTxt
        '
        Me.SaveTxt.Location = New System.Drawing.Point(24, 96)
        Me.SaveTxt.Name = "SaveTxt"
        Me.SaveTxt.Size = New System.Drawing.Size(328, 20)
        Me.SaveTxt.TabIndex = 1
        Me.SaveTxt.Text = "c:\"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Search Directory:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Save Directory:"
        '
        'BrowseSearchBut
        '
        Me.BrowseSearchBut.Location = New System.Drawing.Point(360, 38)
        Me.BrowseSearchBut.Name = "BrowseSearchBut"
        Me.BrowseSearchBut.Size = New System.Drawing.Size(80, 24)
        Me.BrowseSearchBut.TabIndex = 4
        Me.BrowseSearchBut.Text = "Browse"
        '
        'BrowseSaveBut
        '
        Me.BrowseSaveBut.Location = New System.Drawing.Point(360, 94)
        Me.BrowseSaveBut.Name = "BrowseSaveBut"
        Me.BrowseSaveBut.Size = New System.Drawing.Size(80, 24)
        Me.BrowseSaveBut.TabIndex = 5
        Me.BrowseSaveBut.Text = "Browse"
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(24, 184)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(424, 16)
        Me.ProgressBar.TabIndex = 6
        '
        'StatusLbl
        '
        Me.StatusLbl.Location = New System.Drawing.Point(24, 152)
        Me.StatusLbl.Name = "StatusLbl"
        Me.StatusLbl.Size = New System.Drawing.Size(424, 23)
        Me.StatusLbl.TabIndex = 7
        Me.StatusLbl.Text = "Waitting"
        '
        'GoBut
        '
        Me.GoBut.Location = New System.Drawing.Point(16, 224)
        Me.GoBut.Name = "GoBut"
        Me.GoBut.Size = New System.Drawing.Size(148, 24)
        Me.GoBut.TabIndex = 8
        Me.GoBut.Text = "Check Wheel Assignments"
        '
        'CloseBut
        '
        Me.CloseBut.Location = New System.Drawing.Point(368, 224)
        Me.CloseBut.Name = "CloseBut"
        Me.CloseBut.Size = New System.Drawing.Size(88, 24)
        Me.CloseBut.TabIndex = 9
        Me.CloseBut.Text = "Close"
        '
        'ConvertBut
        '
        Me.ConvertBut.Location = New System.Drawing.Point(184, 224)
        Me.ConvertBut.Name = "ConvertBut"
        Me.ConvertBut.Size = New System.Drawing.Size(104, 24)
        Me.ConvertBut.TabIndex = 10
        Me.ConvertBut.Text = "Convert to D4"
        '
        'FindRGBBut
        '
        Me.FindRGBBut.Location = New System.Drawing.Point(16, 264)
        Me.FindRGBBut.Name = "FindRGBBut"
        Me.FindRGBBut.Size = New System.Drawing.Size(148, 24)
        Me.FindRGBBut.TabIndex = 11
        Me.FindRGBBut.Text = "Check Shape Attributes"
        '
        'R20Analyser
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(464, 300)
        Me.Controls.Add(Me.FindRGBBut)
        Me.Controls.Add(Me.ConvertBut)
        Me.Controls.Add(Me.CloseBut)
        Me.Controls.Add(Me.GoBut)
        Me.Controls.Add(Me.StatusLbl)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.BrowseSaveBut)
        Me.Controls.Add(Me.BrowseSearchBut)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SaveTxt)
        Me.Controls.Add(Me.SearchTxt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "R20Analyser"
        Me.Text = "R20 Converter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
