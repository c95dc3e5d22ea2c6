<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FError
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FError))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.txtError = New System.Windows.Forms.TextBox()
		Me.cmdQuit = New System.Windows.Forms.Button()
		Me.cmdContinue = New System.Windows.Forms.Button()
		Me.cmdDetails = New System.Windows.Forms.Button()
		Me.picIcon = New System.Windows.Forms.PictureBox()
		Me.lblErrDescription = New System.Windows.Forms.Label()
		Me.lblUnexpected = New System.Windows.Forms.Label()
		CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'txtError
		'
		Me.txtError.AcceptsReturn = True
		resources.ApplyResources(Me.txtError, "txtError")
		Me.txtError.BackColor = System.Drawing.SystemColors.Control
		Me.txtError.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtError.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtError.Name = "txtError"
		Me.txtError.ReadOnly = True
		'
		'cmdQuit
		'
		resources.ApplyResources(Me.cmdQuit, "cmdQuit")
		Me.cmdQuit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdQuit.Name = "cmdQuit"
		Me.cmdQuit.UseVisualStyleBackColor = True
		'
		'cmdContinue
		'
		resources.ApplyResources(Me.cmdContinue, "cmdContinue")
		Me.cmdContinue.BackColor = System.Drawing.SystemColors.Control
		Me.cmdContinue.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdContinue.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdContinue.Name = "cmdContinue"
		Me.cmdContinue.UseVisualStyleBackColor = True
		'
		'cmdDetails
		'
		Me.cmdDetails.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDetails.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.cmdDetails, "cmdDetails")
		Me.cmdDetails.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDetails.Name = "cmdDetails"
		Me.cmdDetails.UseVisualStyleBackColor = True
		'
		'picIcon
		'
		Me.picIcon.BackColor = System.Drawing.SystemColors.Control
		Me.picIcon.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.picIcon, "picIcon")
		Me.picIcon.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picIcon.Name = "picIcon"
		Me.picIcon.TabStop = False
		'
		'lblErrDescription
		'
		resources.ApplyResources(Me.lblErrDescription, "lblErrDescription")
		Me.lblErrDescription.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblErrDescription.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblErrDescription.Name = "lblErrDescription"
		'
		'lblUnexpected
		'
		resources.ApplyResources(Me.lblUnexpected, "lblUnexpected")
		Me.lblUnexpected.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUnexpected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUnexpected.Name = "lblUnexpected"
		'
		'FError
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.Controls.Add(Me.txtError)
		Me.Controls.Add(Me.cmdQuit)
		Me.Controls.Add(Me.cmdContinue)
		Me.Controls.Add(Me.cmdDetails)
		Me.Controls.Add(Me.picIcon)
		Me.Controls.Add(Me.lblErrDescription)
		Me.Controls.Add(Me.lblUnexpected)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FError"
		Me.ShowInTaskbar = False
		CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Private WithEvents txtError As System.Windows.Forms.TextBox
	Private WithEvents cmdQuit As System.Windows.Forms.Button
	Private WithEvents cmdContinue As System.Windows.Forms.Button
	Private WithEvents cmdDetails As System.Windows.Forms.Button
	Private WithEvents picIcon As System.Windows.Forms.PictureBox
	Private WithEvents lblErrDescription As System.Windows.Forms.Label
	Private WithEvents lblUnexpected As System.Windows.Forms.Label
End Class
