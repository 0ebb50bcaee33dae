<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FuncChooseDlg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FuncChooseDlg))
        Me.lv_FuncsFound = New System.Windows.Forms.ListView()
        Me.lv_FuncsFound_Name = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lv_FuncsFound_Attribute = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lv_FuncsFound_Group = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lv_FuncsFound_Range = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lv_FuncsFound_Colour = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btn_AddName = New System.Windows.Forms.Button()
        Me.tv_FuncList = New System.Windows.Forms.TreeView()
        Me.btn_AddFunc = New System.Windows.Forms.Button()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.cmb_FuncList = New System.Windows.Forms.ComboBox()
        Me.pb_Working = New System.Windows.Forms.ProgressBar()
        Me.lbl_Working = New System.Windows.Forms.Label()
        Me.lv_Values = New System.Windows.Forms.ListView()
        Me.lv_Values_Value = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lv_Values_Name = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btn_RemoveName = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lv_FuncsFound
        '
        Me.lv_FuncsFound.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lv_FuncsFound_Name, Me.lv_FuncsFound_Attribute, Me.lv_FuncsFound_Group, Me.lv_FuncsFound_Range, Me.lv_FuncsFound_Colour})
        Me.lv_FuncsFound.HideSelection = False
        Me.lv_FuncsFound.Location = New System.Drawing.Point(12, 12)
        Me.lv_FuncsFound.Name = "lv_FuncsFound"
        Me.lv_FuncsFound.Size = New System.Drawing.Size(350, 411)
        Me.lv_FuncsFound.TabIndex = 13
        Me.lv_FuncsFound.UseCompatibleStateImageBehavior = False
        Me.lv_FuncsFound.View = System.Windows.Forms.View.Details
        '
        'lv_FuncsFound_Name
        '
        Me.lv_FuncsFound_Name.Text = "Name"
        Me.lv_FuncsFound_Name.Width = 100
        '
        'lv_FuncsFound_Attribute
        '
        Me.lv_FuncsFound_Attribute.Text = "Attribute"
        Me.lv_FuncsFound_Attribute.Width = 75
        '
        'lv_FuncsFound_Group
        '
        Me.lv_FuncsFound_Group.Text = "Group"
        Me.lv_FuncsFound_Group.Width = 50
        '
        'lv_FuncsFound_Range
        '
        Me.lv_FuncsFound_Range.Text = "Range"
        '
        'lv_FuncsFound_Colour
        '
        Me.lv_FuncsFound_Colour.Text = "Colour"
        Me.lv_FuncsFound_Colour.Width = 50
        '
        'btn_AddName
        '
        Me.btn_AddName.Enabled = False
        Me.btn_AddName.Location = New System.Drawing.Point(368, 206)
        Me.btn_AddName.Name = "btn_AddName"
        Me.btn_AddName.Size = New System.Drawing.Size(32, 23)
        Me.btn_AddName.TabIndex = 12
        Me.btn_AddName.Text = ">>"
        '
        'tv_FuncList
        '
        Me.tv_FuncList.HideSelection = False
        Me.tv_FuncList.Location = New System.Drawing.Point(406, 39)
        Me.tv_FuncList.Name = "tv_FuncList"
        Me.tv_FuncList.Size = New System.Drawing.Size(200, 300)
        Me.tv_FuncList.TabIndex = 11
        '
        'btn_AddFunc
        '
        Me.btn_AddFunc.Location = New System.Drawing.Point(562, 12)
        Me.btn_AddFunc.Name = "btn_AddFunc"
        Me.btn_AddFunc.Size = New System.Drawing.Size(44, 23)
        Me.btn_AddFunc.TabIndex = 10
        Me.btn_AddFunc.Text = "Add"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(508, 429)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(67, 23)
        Me.btn_Cancel.TabIndex = 9
        Me.btn_Cancel.Text = "Cancel"
        '
        'btn_OK
        '
        Me.btn_OK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_OK.Location = New System.Drawing.Point(435, 429)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(67, 23)
        Me.btn_OK.TabIndex = 8
        Me.btn_OK.Text = "OK"
        '
        'cmb_FuncList
        '
        Me.cmb_FuncList.FormattingEnabled = True
        Me.cmb_FuncList.Location = New System.Drawing.Point(406, 12)
        Me.cmb_FuncList.Name = "cmb_FuncList"
        Me.cmb_FuncList.Size = New System.Drawing.Size(150, 21)
        Me.cmb_FuncList.TabIndex = 7
        '
        'pb_Working
        '
        Me.pb_Working.Location = New System.Drawing.Point(12, 429)
        Me.pb_Working.Name = "pb_Working"
        Me.pb_Working.Size = New System.Drawing.Size(350, 13)
        Me.pb_Working.TabIndex = 14
        Me.pb_Working.Visible = False
        '
        'lbl_Working
        '
        Me.lbl_Working.AutoSize = True
        Me.lbl_Working.Location = New System.Drawing.Point(12, 445)
        Me.lbl_Working.Name = "lbl_Working"
        Me.lbl_Working.Size = New System.Drawing.Size(0, 13)
        Me.lbl_Working.TabIndex = 15
        '
        'lv_Values
        '
        Me.lv_Values.AutoArrange = False
        Me.lv_Values.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lv_Values_Value, Me.lv_Values_Name})
        Me.lv_Values.FullRowSelect = True
        Me.lv_Values.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lv_Values.LabelEdit = True
        Me.lv_Values.Location = New System.Drawing.Point(406, 346)
        Me.lv_Values.MultiSelect = False
        Me.lv_Values.Name = "lv_Values"
        Me.lv_Values.Size = New System.Drawing.Size(200, 77)
        Me.lv_Values.TabIndex = 16
        Me.lv_Values.UseCompatibleStateImageBehavior = False
        Me.lv_Values.View = System.Windows.Forms.View.Details
        '
        'lv_Values_Value
        '
        Me.lv_Values_Value.DisplayIndex = 1
        Me.lv_Values_Value.Text = "Value"
        Me.lv_Values_Value.Width = 98
        '
        'lv_Values_Name
        '
        Me.lv_Values_Name.DisplayIndex = 0
        Me.lv_Values_Name.Text = "Name"
        Me.lv_Values_Name.Width = 98
        '
        'btn_RemoveName
        '
        Me.btn_RemoveName.Enabled = False
        Me.btn_RemoveName.Location = New System.Drawing.Point(368, 235)
        Me.btn_RemoveName.Name = "btn_RemoveName"
        Me.btn_RemoveName.Size = New System.Drawing.Size(32, 23)
        Me.btn_RemoveName.TabIndex = 17
        Me.btn_RemoveName.Text = "<<"
        '
        'FuncChooseDlg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(619, 464)
        Me.Controls.Add(Me.btn_RemoveName)
        Me.Controls.Add(Me.lv_Values)
        Me.Controls.Add(Me.lbl_Working)
        Me.Controls.Add(Me.pb_Working)
        Me.Controls.Add(Me.lv_FuncsFound)
        Me.Controls.Add(Me.btn_AddName)
        Me.Controls.Add(Me.tv_FuncList)
        Me.Controls.Add(Me.btn_AddFunc)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.cmb_FuncList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FuncChooseDlg"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Function Chooser"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lv_FuncsFound As System.Windows.Forms.ListView
    Friend WithEvents lv_FuncsFound_Name As System.Windows.Forms.ColumnHeader
    Friend WithEvents lv_FuncsFound_Group As System.Windows.Forms.ColumnHeader
    Friend WithEvents btn_AddName As System.Windows.Forms.Button
    Friend WithEvents tv_FuncList As System.Windows.Forms.TreeView
    Friend WithEvents btn_AddFunc As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents cmb_FuncList As System.Windows.Forms.ComboBox
    Friend WithEvents lv_FuncsFound_Attribute As System.Windows.Forms.ColumnHeader
    Friend WithEvents lv_FuncsFound_Range As System.Windows.Forms.ColumnHeader
    Friend WithEvents lv_FuncsFound_Colour As System.Windows.Forms.ColumnHeader
    Friend WithEvents pb_Working As System.Windows.Forms.ProgressBar
    Friend WithEvents lbl_Working As System.Windows.Forms.Label
    Friend WithEvents lv_Values As System.Windows.Forms.ListView
    Friend WithEvents lv_Values_Name As System.Windows.Forms.ColumnHeader
    Friend WithEvents lv_Values_Value As System.Windows.Forms.ColumnHeader
    Friend WithEvents btn_RemoveName As Button
End Class
