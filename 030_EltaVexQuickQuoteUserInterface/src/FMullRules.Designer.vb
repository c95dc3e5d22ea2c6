<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FMullRules
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not m_imageControls Is Nothing Then
				For Each control As PictureBox In m_imageControls
					uxPanel.Controls.Remove(control)
					control.Dispose()
				Next
				m_imageControls.Clear()
			End If
			If Not m_labelControls Is Nothing Then
				For Each control As Label In m_labelControls
					uxPanel.Controls.Remove(control)
					control.Dispose()
				Next
				m_labelControls.Clear()
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FMullRules))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxPanel = New System.Windows.Forms.Panel()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxHeaderLabel = New System.Windows.Forms.Label()
        Me.uxMullTypePictureBox = New System.Windows.Forms.PictureBox()
        CType(Me.uxMullTypePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uxPanel
        '
        resources.ApplyResources(Me.uxPanel, "uxPanel")
        Me.uxPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPanel.Name = "uxPanel"
        '
        'uxOkButton
        '
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxOkButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOkButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxHeaderLabel
        '
        resources.ApplyResources(Me.uxHeaderLabel, "uxHeaderLabel")
        Me.uxHeaderLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxHeaderLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxHeaderLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxHeaderLabel.Name = "uxHeaderLabel"
        '
        'uxMullTypePictureBox
        '
        resources.ApplyResources(Me.uxMullTypePictureBox, "uxMullTypePictureBox")
        Me.uxMullTypePictureBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxMullTypePictureBox.Name = "uxMullTypePictureBox"
        Me.uxMullTypePictureBox.TabStop = False
        '
        'FMullRules
        '
        Me.AcceptButton = Me.uxOkButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.uxPanel)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.uxHeaderLabel)
        Me.Controls.Add(Me.uxMullTypePictureBox)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FMullRules"
        Me.ShowInTaskbar = False
        CType(Me.uxMullTypePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents uxPanel As System.Windows.Forms.Panel
	Private WithEvents uxOkButton As System.Windows.Forms.Button
	Private WithEvents uxHeaderLabel As System.Windows.Forms.Label
	Private WithEvents uxMullTypePictureBox As System.Windows.Forms.PictureBox
#End Region
End Class
