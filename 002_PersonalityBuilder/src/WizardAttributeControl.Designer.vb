<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardAttributeControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.RemoveAll_Button = New System.Windows.Forms.Button()
        Me.MoveDown_Button = New System.Windows.Forms.Button()
        Me.MoveUp_Button = New System.Windows.Forms.Button()
        Me.Remove_Button = New System.Windows.Forms.Button()
        Me.Add_Button = New System.Windows.Forms.Button()
        Me.SelectedFunctionsList = New System.Windows.Forms.ListView()
        Me.NameColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ResolutionColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AvailableFunctionsList = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ColourImages = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'RemoveAll_Button
        '
        Me.RemoveAll_Button.AccessibleDescription = "Removes all attributes from the fixture"
        Me.RemoveAll_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RemoveAll_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemoveAll_Button.Location = New System.Drawing.Point(180, 132)
        Me.RemoveAll_Button.Name = "RemoveAll_Button"
        Me.RemoveAll_Button.Size = New System.Drawing.Size(24, 24)
        Me.RemoveAll_Button.TabIndex = 12
        Me.RemoveAll_Button.Text = "<<"
        Me.RemoveAll_Button.UseVisualStyleBackColor = True
        '
        'MoveDown_Button
        '
        Me.MoveDown_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MoveDown_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.MoveDown_Button.Font = New System.Drawing.Font("Wingdings", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MoveDown_Button.Location = New System.Drawing.Point(394, 118)
        Me.MoveDown_Button.Name = "MoveDown_Button"
        Me.MoveDown_Button.Size = New System.Drawing.Size(23, 23)
        Me.MoveDown_Button.TabIndex = 15
        Me.MoveDown_Button.Text = "ê"
        Me.MoveDown_Button.UseVisualStyleBackColor = True
        '
        'MoveUp_Button
        '
        Me.MoveUp_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MoveUp_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.MoveUp_Button.Font = New System.Drawing.Font("Wingdings", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MoveUp_Button.Location = New System.Drawing.Point(394, 89)
        Me.MoveUp_Button.Name = "MoveUp_Button"
        Me.MoveUp_Button.Size = New System.Drawing.Size(23, 23)
        Me.MoveUp_Button.TabIndex = 14
        Me.MoveUp_Button.Text = "é"
        Me.MoveUp_Button.UseVisualStyleBackColor = True
        '
        'Remove_Button
        '
        Me.Remove_Button.AccessibleDescription = "Removes the selected attributes from the fixture"
        Me.Remove_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Remove_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Remove_Button.Location = New System.Drawing.Point(180, 103)
        Me.Remove_Button.Name = "Remove_Button"
        Me.Remove_Button.Size = New System.Drawing.Size(24, 24)
        Me.Remove_Button.TabIndex = 11
        Me.Remove_Button.Text = "<"
        Me.Remove_Button.UseVisualStyleBackColor = True
        '
        'Add_Button
        '
        Me.Add_Button.AccessibleDescription = "Adds the selected attribute to the fixture"
        Me.Add_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Add_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Add_Button.Location = New System.Drawing.Point(180, 74)
        Me.Add_Button.Name = "Add_Button"
        Me.Add_Button.Size = New System.Drawing.Size(24, 24)
        Me.Add_Button.TabIndex = 10
        Me.Add_Button.Text = ">"
        Me.Add_Button.UseVisualStyleBackColor = True
        '
        'SelectedFunctionsList
        '
        Me.SelectedFunctionsList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SelectedFunctionsList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.NameColumn, Me.ResolutionColumn})
        Me.SelectedFunctionsList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.SelectedFunctionsList.HideSelection = False
        Me.SelectedFunctionsList.Location = New System.Drawing.Point(212, 19)
        Me.SelectedFunctionsList.Name = "SelectedFunctionsList"
        Me.SelectedFunctionsList.OwnerDraw = True
        Me.SelectedFunctionsList.Size = New System.Drawing.Size(176, 205)
        Me.SelectedFunctionsList.TabIndex = 13
        Me.SelectedFunctionsList.UseCompatibleStateImageBehavior = False
        Me.SelectedFunctionsList.View = System.Windows.Forms.View.Details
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
        'AvailableFunctionsList
        '
        Me.AvailableFunctionsList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AvailableFunctionsList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.AvailableFunctionsList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.AvailableFunctionsList.HideSelection = False
        Me.AvailableFunctionsList.Location = New System.Drawing.Point(3, 19)
        Me.AvailableFunctionsList.Name = "AvailableFunctionsList"
        Me.AvailableFunctionsList.Size = New System.Drawing.Size(171, 205)
        Me.AvailableFunctionsList.SmallImageList = Me.ColourImages
        Me.AvailableFunctionsList.TabIndex = 9
        Me.AvailableFunctionsList.UseCompatibleStateImageBehavior = False
        Me.AvailableFunctionsList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 140
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Available Functions"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(209, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Selected Functions"
        '
        'ColourImages
        '
        Me.ColourImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ColourImages.ImageSize = New System.Drawing.Size(16, 16)
        Me.ColourImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'WizardAttributeControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RemoveAll_Button)
        Me.Controls.Add(Me.MoveDown_Button)
        Me.Controls.Add(Me.MoveUp_Button)
        Me.Controls.Add(Me.Remove_Button)
        Me.Controls.Add(Me.Add_Button)
        Me.Controls.Add(Me.SelectedFunctionsList)
        Me.Controls.Add(Me.AvailableFunctionsList)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Name = "WizardAttributeControl"
        Me.Size = New System.Drawing.Size(419, 228)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RemoveAll_Button As System.Windows.Forms.Button
    Friend WithEvents MoveDown_Button As System.Windows.Forms.Button
    Friend WithEvents MoveUp_Button As System.Windows.Forms.Button
    Friend WithEvents Remove_Button As System.Windows.Forms.Button
    Friend WithEvents Add_Button As System.Windows.Forms.Button
    Friend WithEvents SelectedFunctionsList As System.Windows.Forms.ListView
    Friend WithEvents NameColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents ResolutionColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents AvailableFunctionsList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ColourImages As System.Windows.Forms.ImageList
End Class
