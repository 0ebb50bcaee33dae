Partial Class HistoryCompiler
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
    Friend WithEvents SearchTxt As System.Windows.Forms.TextBox
    Friend WithEvents SaveTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BrowseSearchBut As System.Windows.Forms.Button
    Friend WithEvents BrowseSaveBut As System.Windows.Forms.Button
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents StatusLbl As System.Windows.Forms.Label
    Friend WithEvents CloseBut As System.Windows.Forms.Button
    Friend WithEvents SaveDlg As System.Windows.Forms.SaveFileDialog
    Friend WithEvents CompileBut As System.Windows.Forms.Button
    Friend WithEvents DateGrp As System.Windows.Forms.GroupBox
    Friend WithEvents StartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents EndDate As System.Windows.Forms.DateTimePicker
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HistoryCompiler))
        Me.SearchTxt = New System.Windows.Forms.TextBox()
        Me.SaveTxt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BrowseSearchBut = New System.Windows.Forms.Button()
        Me.BrowseSaveBut = New System.Windows.Forms.Button()
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.StatusLbl = New System.Windows.Forms.Label()
        Me.CloseBut = New System.Windows.Forms.Button()
        Me.CompileBut = New System.Windows.Forms.Button()
        Me.SaveDlg = New System.Windows.Forms.SaveFileDialog()
        Me.DateGrp = New System.Windows.Forms.GroupBox()
        Me.EndDate = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.StartDate = New System.Windows.Forms.DateTimePicker()
        Me.DateGrp.SuspendLayout()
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
        Me.Label2.Size = New System.Drawing.Size(152, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Output File:"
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
        Me.ProgressBar.Location = New System.Drawing.Point(24, 248)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(424, 16)
        Me.ProgressBar.TabIndex = 6
        '
        'StatusLbl
        '
        Me.StatusLbl.Location = New System.Drawing.Point(24, 224)
        Me.StatusLbl.Name = "StatusLbl"
        Me.StatusLbl.Size = New System.Drawing.Size(424, 23)
        Me.StatusLbl.TabIndex = 7
        Me.StatusLbl.Text = "Waiting"
        '
        'CloseBut
        '
        Me.CloseBut.Location = New System.Drawing.Point(368, 272)
        Me.CloseBut.Name = "CloseBut"
        Me.CloseBut.Size = New System.Drawing.Size(88, 24)
        Me.CloseBut.TabIndex = 9
        Me.CloseBut.Text = "Close"
        '
        'CompileBut
        '
        Me.CompileBut.Location = New System.Drawing.Point(256, 272)
        Me.CompileBut.Name = "CompileBut"
        Me.CompileBut.Size = New System.Drawing.Size(104, 24)
        Me.CompileBut.TabIndex = 10
        Me.CompileBut.Text = "Compile"
        '
        'SaveDlg
        '
        Me.SaveDlg.DefaultExt = "htm"
        Me.SaveDlg.Filter = "HTML File|*.htm"
        '
        'DateGrp
        '
        Me.DateGrp.Controls.Add(Me.EndDate)
        Me.DateGrp.Controls.Add(Me.Label4)
        Me.DateGrp.Controls.Add(Me.Label3)
        Me.DateGrp.Controls.Add(Me.StartDate)
        Me.DateGrp.Location = New System.Drawing.Point(16, 128)
        Me.DateGrp.Name = "DateGrp"
        Me.DateGrp.Size = New System.Drawing.Size(432, 88)
        Me.DateGrp.TabIndex = 11
        Me.DateGrp.TabStop = False
        Me.DateGrp.Text = "Date Filter"
        '
        'EndDate
        '
        Me.EndDate.Location = New System.Drawing.Point(128, 56)
        Me.EndDate.Name = "EndDate"
        Me.EndDate.Size = New System.Drawing.Size(280, 20)
        Me.EndDate.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 24)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "End Date:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 24)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Start Date:"
        '
        'StartDate
        '
        Me.StartDate.Location = New System.Drawing.Point(128, 24)
        Me.StartDate.Name = "StartDate"
        Me.StartDate.Size = New System.Drawing.Size(280, 20)
        Me.StartDate.TabIndex = 0
        '
        'HistoryCompiler
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(464, 304)
        Me.Controls.Add(Me.DateGrp)
        Me.Controls.Add(Me.CompileBut)
        Me.Controls.Add(Me.CloseBut)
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
        Me.Name = "HistoryCompiler"
        Me.Text = "History Compiler"
        Me.DateGrp.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
