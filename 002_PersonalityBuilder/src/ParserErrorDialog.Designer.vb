<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParserErrorDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ParserErrorDialog))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtErrors = New System.Windows.Forms.TextBox()
        Me.btnAcknowledge = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(64, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(615, 47)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Parsing Errors have occured when opening the personality. Please check the source " & _
            " of these errors before patching the on the console."
        '
        'txtErrors
        '
        Me.txtErrors.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtErrors.Location = New System.Drawing.Point(15, 60)
        Me.txtErrors.MaxLength = 92767
        Me.txtErrors.Multiline = True
        Me.txtErrors.Name = "txtErrors"
        Me.txtErrors.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtErrors.Size = New System.Drawing.Size(664, 220)
        Me.txtErrors.TabIndex = 1
        '
        'btnAcknowledge
        '
        Me.btnAcknowledge.Location = New System.Drawing.Point(320, 293)
        Me.btnAcknowledge.MaximumSize = New System.Drawing.Size(75, 23)
        Me.btnAcknowledge.Name = "btnAcknowledge"
        Me.btnAcknowledge.Size = New System.Drawing.Size(75, 23)
        Me.btnAcknowledge.TabIndex = 2
        Me.btnAcknowledge.Text = "Ok"
        Me.btnAcknowledge.UseVisualStyleBackColor = True
        '
        'ParserErrorDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(691, 328)
        Me.Controls.Add(Me.btnAcknowledge)
        Me.Controls.Add(Me.txtErrors)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ParserErrorDialog"
        Me.Text = "ParserErrorDialog"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtErrors As System.Windows.Forms.TextBox
    Friend WithEvents btnAcknowledge As System.Windows.Forms.Button
End Class
