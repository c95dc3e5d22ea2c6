<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FBookCodeLookup
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(Disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FBookCodeLookup))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxBookCodeLookupButton = New System.Windows.Forms.Button()
        Me.uxCloseButton = New System.Windows.Forms.Button()
        Me.uxToolStripPanel = New System.Windows.Forms.Panel()
        Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxMaxLabel = New System.Windows.Forms.Label()
        Me.uxMinLabel = New System.Windows.Forms.Label()
        Me.uxInstructionsLabel = New System.Windows.Forms.Label()
        Me.uxTableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxBookCodeLookupButton
        '
        Me.uxBookCodeLookupButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxBookCodeLookupButton, "uxBookCodeLookupButton")
        Me.uxBookCodeLookupButton.Name = "uxBookCodeLookupButton"
        Me.ToolTip1.SetToolTip(Me.uxBookCodeLookupButton, resources.GetString("uxBookCodeLookupButton.ToolTip"))
        Me.uxBookCodeLookupButton.UseVisualStyleBackColor = True
        '
        'uxCloseButton
        '
        Me.uxCloseButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.uxCloseButton, "uxCloseButton")
        Me.uxCloseButton.Name = "uxCloseButton"
        Me.uxCloseButton.UseVisualStyleBackColor = True
        '
        'uxToolStripPanel
        '
        resources.ApplyResources(Me.uxToolStripPanel, "uxToolStripPanel")
        Me.uxToolStripPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxToolStripPanel, 2)
        Me.uxToolStripPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxToolStripPanel.Name = "uxToolStripPanel"
        '
        'uxTableLayoutPanel
        '
        resources.ApplyResources(Me.uxTableLayoutPanel, "uxTableLayoutPanel")
        Me.uxTableLayoutPanel.Controls.Add(Me.uxMaxLabel, 2, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxMinLabel, 1, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxInstructionsLabel, 0, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxToolStripPanel, 3, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCloseButton, 4, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxBookCodeLookupButton, 0, 1)
        Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        '
        'uxMaxLabel
        '
        resources.ApplyResources(Me.uxMaxLabel, "uxMaxLabel")
        Me.uxMaxLabel.Name = "uxMaxLabel"
        '
        'uxMinLabel
        '
        resources.ApplyResources(Me.uxMinLabel, "uxMinLabel")
        Me.uxMinLabel.Name = "uxMinLabel"
        '
        'uxInstructionsLabel
        '
        resources.ApplyResources(Me.uxInstructionsLabel, "uxInstructionsLabel")
        Me.uxInstructionsLabel.Name = "uxInstructionsLabel"
        '
        'FBookCodeLookup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.uxCloseButton
        Me.Controls.Add(Me.uxTableLayoutPanel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Name = "FBookCodeLookup"
        Me.ShowInTaskbar = False
        Me.uxTableLayoutPanel.ResumeLayout(False)
        Me.uxTableLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents uxCloseButton As System.Windows.Forms.Button
    Private WithEvents uxToolStripPanel As System.Windows.Forms.Panel
    Private WithEvents uxBookCodeLookupButton As System.Windows.Forms.Button
    Private WithEvents uxTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents uxInstructionsLabel As System.Windows.Forms.Label
    Private WithEvents uxMaxLabel As System.Windows.Forms.Label
    Private WithEvents uxMinLabel As System.Windows.Forms.Label
End Class
