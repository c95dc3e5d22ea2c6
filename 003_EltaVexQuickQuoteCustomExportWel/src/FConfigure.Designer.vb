<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FConfigure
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
		Me.uxCancelButton = New System.Windows.Forms.Button()
		Me.uxOkButton = New System.Windows.Forms.Button()
		Me.uxExportPathLabel = New System.Windows.Forms.Label()
		Me.uxExportPathBrowseButton = New System.Windows.Forms.Button()
		Me.uxExportPathTextBox = New System.Windows.Forms.TextBox()
		Me.SuspendLayout()
		'
		'uxCancelButton
		'
		Me.uxCancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.uxCancelButton.Location = New System.Drawing.Point(357, 39)
		Me.uxCancelButton.Name = "uxCancelButton"
		Me.uxCancelButton.Size = New System.Drawing.Size(75, 23)
		Me.uxCancelButton.TabIndex = 0
		Me.uxCancelButton.Text = "Cancel"
		Me.uxCancelButton.UseVisualStyleBackColor = True
		'
		'uxOkButton
		'
		Me.uxOkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.uxOkButton.Location = New System.Drawing.Point(276, 39)
		Me.uxOkButton.Name = "uxOkButton"
		Me.uxOkButton.Size = New System.Drawing.Size(75, 23)
		Me.uxOkButton.TabIndex = 1
		Me.uxOkButton.Text = "OK"
		Me.uxOkButton.UseVisualStyleBackColor = True
		'
		'uxExportPathLabel
		'
		Me.uxExportPathLabel.AutoSize = True
		Me.uxExportPathLabel.Location = New System.Drawing.Point(12, 15)
		Me.uxExportPathLabel.Name = "uxExportPathLabel"
		Me.uxExportPathLabel.Size = New System.Drawing.Size(76, 13)
		Me.uxExportPathLabel.TabIndex = 2
		Me.uxExportPathLabel.Text = "Export Folder:"
		'
		'uxExportPathBrowseButton
		'
		Me.uxExportPathBrowseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.uxExportPathBrowseButton.Location = New System.Drawing.Point(397, 12)
		Me.uxExportPathBrowseButton.Name = "uxExportPathBrowseButton"
		Me.uxExportPathBrowseButton.Size = New System.Drawing.Size(35, 21)
		Me.uxExportPathBrowseButton.TabIndex = 3
		Me.uxExportPathBrowseButton.Text = "..."
		Me.uxExportPathBrowseButton.UseVisualStyleBackColor = True
		'
		'uxExportPathTextBox
		'
		Me.uxExportPathTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.uxExportPathTextBox.Location = New System.Drawing.Point(94, 12)
		Me.uxExportPathTextBox.Name = "uxExportPathTextBox"
		Me.uxExportPathTextBox.Size = New System.Drawing.Size(297, 21)
		Me.uxExportPathTextBox.TabIndex = 4
		'
		'FConfigure
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(444, 74)
		Me.Controls.Add(Me.uxExportPathTextBox)
		Me.Controls.Add(Me.uxExportPathBrowseButton)
		Me.Controls.Add(Me.uxExportPathLabel)
		Me.Controls.Add(Me.uxOkButton)
		Me.Controls.Add(Me.uxCancelButton)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FConfigure"
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "WeldeRio Export Configuration"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Private WithEvents uxCancelButton As System.Windows.Forms.Button
	Private WithEvents uxOkButton As System.Windows.Forms.Button
	Private WithEvents uxExportPathLabel As System.Windows.Forms.Label
	Private WithEvents uxExportPathBrowseButton As System.Windows.Forms.Button
	Private WithEvents uxExportPathTextBox As System.Windows.Forms.TextBox
End Class
