Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FOptionsCatalogAdvanced
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Private WithEvents cmdFindDrawingsFolder As System.Windows.Forms.Button
	Private WithEvents txtDrawings As System.Windows.Forms.TextBox
	Private WithEvents txtPricingDatabase As System.Windows.Forms.TextBox
	Private WithEvents cmdFindPricingDB As System.Windows.Forms.Button
	Private WithEvents cmdCancel As System.Windows.Forms.Button
	Private WithEvents cmdOK As System.Windows.Forms.Button
	Private WithEvents lblDrawings As System.Windows.Forms.Label
	Private WithEvents lblPricingDatabase As System.Windows.Forms.Label
	Private WithEvents imgPricingDBInfo As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FOptionsCatalogAdvanced))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdFindDrawingsFolder = New System.Windows.Forms.Button()
		Me.cmdFindPricingDB = New System.Windows.Forms.Button()
		Me.txtDrawings = New System.Windows.Forms.TextBox()
		Me.txtPricingDatabase = New System.Windows.Forms.TextBox()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.lblDrawings = New System.Windows.Forms.Label()
		Me.lblPricingDatabase = New System.Windows.Forms.Label()
		Me.imgPricingDBInfo = New System.Windows.Forms.PictureBox()
		CType(Me.imgPricingDBInfo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdFindDrawingsFolder
		'
		Me.cmdFindDrawingsFolder.AccessibleDescription = Nothing
		Me.cmdFindDrawingsFolder.AccessibleName = Nothing
		resources.ApplyResources(Me.cmdFindDrawingsFolder, "cmdFindDrawingsFolder")
		Me.cmdFindDrawingsFolder.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFindDrawingsFolder.BackgroundImage = Nothing
		Me.cmdFindDrawingsFolder.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFindDrawingsFolder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFindDrawingsFolder.Name = "cmdFindDrawingsFolder"
		Me.ToolTip1.SetToolTip(Me.cmdFindDrawingsFolder, resources.GetString("cmdFindDrawingsFolder.ToolTip"))
		Me.cmdFindDrawingsFolder.UseVisualStyleBackColor = False
		'
		'cmdFindPricingDB
		'
		Me.cmdFindPricingDB.AccessibleDescription = Nothing
		Me.cmdFindPricingDB.AccessibleName = Nothing
		resources.ApplyResources(Me.cmdFindPricingDB, "cmdFindPricingDB")
		Me.cmdFindPricingDB.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFindPricingDB.BackgroundImage = Nothing
		Me.cmdFindPricingDB.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFindPricingDB.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFindPricingDB.Name = "cmdFindPricingDB"
		Me.ToolTip1.SetToolTip(Me.cmdFindPricingDB, resources.GetString("cmdFindPricingDB.ToolTip"))
		Me.cmdFindPricingDB.UseVisualStyleBackColor = False
		'
		'txtDrawings
		'
		Me.txtDrawings.AcceptsReturn = True
		Me.txtDrawings.AccessibleDescription = Nothing
		Me.txtDrawings.AccessibleName = Nothing
		resources.ApplyResources(Me.txtDrawings, "txtDrawings")
		Me.txtDrawings.BackColor = System.Drawing.SystemColors.Window
		Me.txtDrawings.BackgroundImage = Nothing
		Me.txtDrawings.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDrawings.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDrawings.Name = "txtDrawings"
		Me.ToolTip1.SetToolTip(Me.txtDrawings, resources.GetString("txtDrawings.ToolTip"))
		'
		'txtPricingDatabase
		'
		Me.txtPricingDatabase.AcceptsReturn = True
		Me.txtPricingDatabase.AccessibleDescription = Nothing
		Me.txtPricingDatabase.AccessibleName = Nothing
		resources.ApplyResources(Me.txtPricingDatabase, "txtPricingDatabase")
		Me.txtPricingDatabase.BackColor = System.Drawing.SystemColors.Window
		Me.txtPricingDatabase.BackgroundImage = Nothing
		Me.txtPricingDatabase.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPricingDatabase.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPricingDatabase.Name = "txtPricingDatabase"
		Me.ToolTip1.SetToolTip(Me.txtPricingDatabase, resources.GetString("txtPricingDatabase.ToolTip"))
		'
		'cmdCancel
		'
		Me.cmdCancel.AccessibleDescription = Nothing
		Me.cmdCancel.AccessibleName = Nothing
		resources.ApplyResources(Me.cmdCancel, "cmdCancel")
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.BackgroundImage = Nothing
		Me.cmdCancel.CausesValidation = False
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Name = "cmdCancel"
		Me.ToolTip1.SetToolTip(Me.cmdCancel, resources.GetString("cmdCancel.ToolTip"))
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.AccessibleDescription = Nothing
		Me.cmdOK.AccessibleName = Nothing
		resources.ApplyResources(Me.cmdOK, "cmdOK")
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.BackgroundImage = Nothing
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Name = "cmdOK"
		Me.ToolTip1.SetToolTip(Me.cmdOK, resources.GetString("cmdOK.ToolTip"))
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'lblDrawings
		'
		Me.lblDrawings.AccessibleDescription = Nothing
		Me.lblDrawings.AccessibleName = Nothing
		resources.ApplyResources(Me.lblDrawings, "lblDrawings")
		Me.lblDrawings.BackColor = System.Drawing.Color.Transparent
		Me.lblDrawings.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDrawings.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDrawings.Name = "lblDrawings"
		Me.ToolTip1.SetToolTip(Me.lblDrawings, resources.GetString("lblDrawings.ToolTip"))
		'
		'lblPricingDatabase
		'
		Me.lblPricingDatabase.AccessibleDescription = Nothing
		Me.lblPricingDatabase.AccessibleName = Nothing
		resources.ApplyResources(Me.lblPricingDatabase, "lblPricingDatabase")
		Me.lblPricingDatabase.BackColor = System.Drawing.Color.Transparent
		Me.lblPricingDatabase.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPricingDatabase.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPricingDatabase.Name = "lblPricingDatabase"
		Me.ToolTip1.SetToolTip(Me.lblPricingDatabase, resources.GetString("lblPricingDatabase.ToolTip"))
		'
		'imgPricingDBInfo
		'
		Me.imgPricingDBInfo.AccessibleDescription = Nothing
		Me.imgPricingDBInfo.AccessibleName = Nothing
		resources.ApplyResources(Me.imgPricingDBInfo, "imgPricingDBInfo")
		Me.imgPricingDBInfo.BackgroundImage = Nothing
		Me.imgPricingDBInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgPricingDBInfo.Font = Nothing
		Me.imgPricingDBInfo.ImageLocation = Nothing
		Me.imgPricingDBInfo.Name = "imgPricingDBInfo"
		Me.imgPricingDBInfo.TabStop = False
		Me.ToolTip1.SetToolTip(Me.imgPricingDBInfo, resources.GetString("imgPricingDBInfo.ToolTip"))
		'
		'FOptionsCatalogAdvanced
		'
		Me.AcceptButton = Me.cmdOK
		Me.AccessibleDescription = Nothing
		Me.AccessibleName = Nothing
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.BackgroundImage = Nothing
		Me.CancelButton = Me.cmdCancel
		Me.Controls.Add(Me.cmdFindDrawingsFolder)
		Me.Controls.Add(Me.txtDrawings)
		Me.Controls.Add(Me.txtPricingDatabase)
		Me.Controls.Add(Me.cmdFindPricingDB)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.lblDrawings)
		Me.Controls.Add(Me.lblPricingDatabase)
		Me.Controls.Add(Me.imgPricingDBInfo)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = Nothing
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FOptionsCatalogAdvanced"
		Me.ShowInTaskbar = False
		Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
		CType(Me.imgPricingDBInfo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
