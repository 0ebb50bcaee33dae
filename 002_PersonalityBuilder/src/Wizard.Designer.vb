Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Wizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Wizard))
        Me.TabCtrlWizard = New System.Windows.Forms.TabControl()
        Me.TabFixtureInfo = New System.Windows.Forms.TabPage()
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.TabAttributes = New System.Windows.Forms.TabPage()
        Me.ValuesGrd = New System.Windows.Forms.DataGrid()
        Me.RemoveAll_Button = New System.Windows.Forms.Button()
        Me.MoveDown_Button = New System.Windows.Forms.Button()
        Me.MoveUp_Button = New System.Windows.Forms.Button()
        Me.Remove_Button = New System.Windows.Forms.Button()
        Me.Add_Button = New System.Windows.Forms.Button()
        Me.SelectedAttributesList = New System.Windows.Forms.ListView()
        Me.NameColumn = New System.Windows.Forms.ColumnHeader()
        Me.ResolutionColumn = New System.Windows.Forms.ColumnHeader()
        Me.AvailableAttributesList = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Exit_Button = New System.Windows.Forms.Button()
        Me.Save_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabCtrlWizard.SuspendLayout()
        Me.TabFixtureInfo.SuspendLayout()
        Me.TabAttributes.SuspendLayout()
        CType(Me.ValuesGrd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabCtrlWizard
        '
        Me.TabCtrlWizard.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabCtrlWizard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabCtrlWizard.Controls.Add(Me.TabFixtureInfo)
        Me.TabCtrlWizard.Controls.Add(Me.TabAttributes)
        Me.TabCtrlWizard.Location = New System.Drawing.Point(0, 3)
        Me.TabCtrlWizard.Name = "TabCtrlWizard"
        Me.TabCtrlWizard.SelectedIndex = 0
        Me.TabCtrlWizard.Size = New System.Drawing.Size(434, 256)
        Me.TabCtrlWizard.TabIndex = 0
        '
        'TabFixtureInfo
        '
        Me.TabFixtureInfo.Controls.Add(Me.PropertyGrid1)
        Me.TabFixtureInfo.Location = New System.Drawing.Point(4, 4)
        Me.TabFixtureInfo.Name = "TabFixtureInfo"
        Me.TabFixtureInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFixtureInfo.Size = New System.Drawing.Size(426, 230)
        Me.TabFixtureInfo.TabIndex = 0
        Me.TabFixtureInfo.Text = "Fixture Info"
        Me.TabFixtureInfo.UseVisualStyleBackColor = True
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PropertyGrid1.Location = New System.Drawing.Point(3, 6)
        Me.PropertyGrid1.Name = "PropertyGrid1"
        Me.PropertyGrid1.Size = New System.Drawing.Size(417, 218)
        Me.PropertyGrid1.TabIndex = 0
        Me.PropertyGrid1.ToolbarVisible = False
        '
        'TabAttributes
        '
        Me.TabAttributes.Controls.Add(Me.RemoveAll_Button)
        Me.TabAttributes.Controls.Add(Me.MoveDown_Button)
        Me.TabAttributes.Controls.Add(Me.MoveUp_Button)
        Me.TabAttributes.Controls.Add(Me.Remove_Button)
        Me.TabAttributes.Controls.Add(Me.Add_Button)
        Me.TabAttributes.Controls.Add(Me.SelectedAttributesList)
        Me.TabAttributes.Controls.Add(Me.AvailableAttributesList)
        Me.TabAttributes.Controls.Add(Me.ValuesGrd)
        Me.TabAttributes.Controls.Add(Me.Label1)
        Me.TabAttributes.Controls.Add(Me.Label2)
        Me.TabAttributes.Location = New System.Drawing.Point(4, 4)
        Me.TabAttributes.Name = "TabAttributes"
        Me.TabAttributes.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAttributes.Size = New System.Drawing.Size(426, 230)
        Me.TabAttributes.TabIndex = 1
        Me.TabAttributes.Text = "Attributes"
        Me.TabAttributes.UseVisualStyleBackColor = True
        '
        'ValuesGrd
        '
        Me.ValuesGrd.CausesValidation = False
        Me.ValuesGrd.DataMember = ""
        Me.ValuesGrd.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.ValuesGrd.Location = New System.Drawing.Point(215, 26)
        Me.ValuesGrd.Name = "ValuesGrd"
        Me.ValuesGrd.RowHeadersVisible = False
        Me.ValuesGrd.Size = New System.Drawing.Size(176, 115)
        Me.ValuesGrd.TabIndex = 7
        '
        'RemoveAll_Button
        '
        Me.RemoveAll_Button.AccessibleDescription = "Removes all attributes from the fixture"
        Me.RemoveAll_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RemoveAll_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemoveAll_Button.Location = New System.Drawing.Point(185, 132)
        Me.RemoveAll_Button.Name = "RemoveAll_Button"
        Me.RemoveAll_Button.Size = New System.Drawing.Size(24, 24)
        Me.RemoveAll_Button.TabIndex = 3
        Me.RemoveAll_Button.Text = "<<"
        Me.RemoveAll_Button.UseVisualStyleBackColor = True
        '
        'MoveDown_Button
        '
        Me.MoveDown_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MoveDown_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.MoveDown_Button.Font = New System.Drawing.Font("Wingdings", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MoveDown_Button.Location = New System.Drawing.Point(397, 118)
        Me.MoveDown_Button.Name = "MoveDown_Button"
        Me.MoveDown_Button.Size = New System.Drawing.Size(23, 23)
        Me.MoveDown_Button.TabIndex = 6
        Me.MoveDown_Button.Text = "ê"
        Me.MoveDown_Button.UseVisualStyleBackColor = True
        '
        'MoveUp_Button
        '
        Me.MoveUp_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MoveUp_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.MoveUp_Button.Font = New System.Drawing.Font("Wingdings", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MoveUp_Button.Location = New System.Drawing.Point(397, 89)
        Me.MoveUp_Button.Name = "MoveUp_Button"
        Me.MoveUp_Button.Size = New System.Drawing.Size(23, 23)
        Me.MoveUp_Button.TabIndex = 5
        Me.MoveUp_Button.Text = "é"
        Me.MoveUp_Button.UseVisualStyleBackColor = True
        '
        'Remove_Button
        '
        Me.Remove_Button.AccessibleDescription = "Removes the selected attributes from the fixture"
        Me.Remove_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Remove_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Remove_Button.Location = New System.Drawing.Point(185, 103)
        Me.Remove_Button.Name = "Remove_Button"
        Me.Remove_Button.Size = New System.Drawing.Size(24, 24)
        Me.Remove_Button.TabIndex = 2
        Me.Remove_Button.Text = "<"
        Me.Remove_Button.UseVisualStyleBackColor = True
        '
        'Add_Button
        '
        Me.Add_Button.AccessibleDescription = "Adds the selected attribute to the fixture"
        Me.Add_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Add_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Add_Button.Location = New System.Drawing.Point(185, 74)
        Me.Add_Button.Name = "Add_Button"
        Me.Add_Button.Size = New System.Drawing.Size(24, 24)
        Me.Add_Button.TabIndex = 1
        Me.Add_Button.Text = ">"
        Me.Add_Button.UseVisualStyleBackColor = True
        '
        'SelectedAttributesList
        '
        Me.SelectedAttributesList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SelectedAttributesList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.NameColumn, Me.ResolutionColumn})
        Me.SelectedAttributesList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.SelectedAttributesList.HideSelection = False
        Me.SelectedAttributesList.Location = New System.Drawing.Point(215, 19)
        Me.SelectedAttributesList.Name = "SelectedAttributesList"
        Me.SelectedAttributesList.OwnerDraw = True
        Me.SelectedAttributesList.Size = New System.Drawing.Size(176, 205)
        Me.SelectedAttributesList.TabIndex = 4
        Me.SelectedAttributesList.UseCompatibleStateImageBehavior = False
        Me.SelectedAttributesList.View = System.Windows.Forms.View.Details
        '
        'NameColumn
        '
        Me.NameColumn.Text = "Name"
        Me.NameColumn.Width = 110
        '
        'ResolutionColumn
        '
        Me.ResolutionColumn.Text = "16 Bit"
        Me.ResolutionColumn.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ResolutionColumn.Width = 44
        '
        'AvailableAttributesList
        '
        Me.AvailableAttributesList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AvailableAttributesList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.AvailableAttributesList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.AvailableAttributesList.HideSelection = False
        Me.AvailableAttributesList.Location = New System.Drawing.Point(8, 19)
        Me.AvailableAttributesList.Name = "AvailableAttributesList"
        Me.AvailableAttributesList.Size = New System.Drawing.Size(171, 205)
        Me.AvailableAttributesList.TabIndex = 0
        Me.AvailableAttributesList.UseCompatibleStateImageBehavior = False
        Me.AvailableAttributesList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 140
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(283, 265)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Text = "&Cancel"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(210, 265)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Text = "&OK"
        '
        'Exit_Button
        '
        Me.Exit_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Exit_Button.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.Exit_Button.Location = New System.Drawing.Point(356, 265)
        Me.Exit_Button.Name = "Exit_Button"
        Me.Exit_Button.Size = New System.Drawing.Size(67, 23)
        Me.Exit_Button.TabIndex = 4
        Me.Exit_Button.Text = "E&xit"
        '
        'Save_Button
        '
        Me.Save_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Save_Button.Location = New System.Drawing.Point(137, 265)
        Me.Save_Button.Name = "Save_Button"
        Me.Save_Button.Size = New System.Drawing.Size(67, 23)
        Me.Save_Button.TabIndex = 1
        Me.Save_Button.Text = "&Save"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Available Attributes"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(214, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Selected Attributes"
        '
        'Wizard
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 300)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.TabCtrlWizard)
        Me.Controls.Add(Me.Exit_Button)
        Me.Controls.Add(Me.Save_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Wizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Personality Builder Wizard"
        Me.TabCtrlWizard.ResumeLayout(False)
        Me.TabFixtureInfo.ResumeLayout(False)
        Me.TabAttributes.ResumeLayout(False)
        Me.TabAttributes.PerformLayout()
        CType(Me.ValuesGrd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabCtrlWizard As System.Windows.Forms.TabControl
    Friend WithEvents TabFixtureInfo As System.Windows.Forms.TabPage
    Friend WithEvents TabAttributes As System.Windows.Forms.TabPage
    Friend WithEvents PropertyGrid1 As System.Windows.Forms.PropertyGrid
    Friend WithEvents AvailableAttributesList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents RemoveAll_Button As System.Windows.Forms.Button
    Friend WithEvents Remove_Button As System.Windows.Forms.Button
    Friend WithEvents Add_Button As System.Windows.Forms.Button
    Friend WithEvents SelectedAttributesList As System.Windows.Forms.ListView
    Friend WithEvents NameColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents MoveDown_Button As System.Windows.Forms.Button
    Friend WithEvents MoveUp_Button As System.Windows.Forms.Button
    Friend WithEvents ResolutionColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Exit_Button As System.Windows.Forms.Button
    Friend WithEvents Save_Button As System.Windows.Forms.Button
    Friend WithEvents ValuesGrd As System.Windows.Forms.DataGrid
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
