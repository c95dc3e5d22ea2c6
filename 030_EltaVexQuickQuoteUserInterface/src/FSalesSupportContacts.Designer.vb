<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FSalesSupportContacts
	Inherits System.Windows.Forms.Form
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
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FSalesSupportContacts))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.picCatalogIcon = New System.Windows.Forms.PictureBox()
		Me.cboCatalogs = New System.Windows.Forms.ComboBox()
		Me.txtEMail = New System.Windows.Forms.TextBox()
		Me.cmdClose = New System.Windows.Forms.Button()
		Me.txtCatalogStatus = New System.Windows.Forms.TextBox()
		Me.txtDataVersion = New System.Windows.Forms.TextBox()
		Me.txtRulesVersion = New System.Windows.Forms.TextBox()
		Me.imlCatalogs = New System.Windows.Forms.ImageList(Me.components)
		Me.txtAddress = New System.Windows.Forms.TextBox()
		Me.txtFax = New System.Windows.Forms.TextBox()
		Me.txtPhone = New System.Windows.Forms.TextBox()
		Me.lblSalesContactInformation = New System.Windows.Forms.Label()
		Me._lblLabel_1 = New System.Windows.Forms.Label()
		Me._lblLabel_3 = New System.Windows.Forms.Label()
		Me._lblLabel_2 = New System.Windows.Forms.Label()
		Me._linLine_3 = New System.Windows.Forms.Label()
		Me._linLine_2 = New System.Windows.Forms.Label()
		Me._linLine_1 = New System.Windows.Forms.Label()
		Me._linLine_0 = New System.Windows.Forms.Label()
		Me.lblCatalogInformation = New System.Windows.Forms.Label()
		Me._lblLabel_7 = New System.Windows.Forms.Label()
		Me._lblLabel_4 = New System.Windows.Forms.Label()
		Me._lblLabel_6 = New System.Windows.Forms.Label()
		Me._lblLabel_5 = New System.Windows.Forms.Label()
		CType(Me.picCatalogIcon, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'picCatalogIcon
		'
		Me.picCatalogIcon.AccessibleDescription = Nothing
		Me.picCatalogIcon.AccessibleName = Nothing
		resources.ApplyResources(Me.picCatalogIcon, "picCatalogIcon")
		Me.picCatalogIcon.BackColor = System.Drawing.SystemColors.Control
		Me.picCatalogIcon.BackgroundImage = Nothing
		Me.picCatalogIcon.Cursor = System.Windows.Forms.Cursors.Default
		Me.picCatalogIcon.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picCatalogIcon.ImageLocation = Nothing
		Me.picCatalogIcon.Name = "picCatalogIcon"
		Me.picCatalogIcon.TabStop = False
		Me.ToolTip1.SetToolTip(Me.picCatalogIcon, resources.GetString("picCatalogIcon.ToolTip"))
		'
		'cboCatalogs
		'
		Me.cboCatalogs.AccessibleDescription = Nothing
		Me.cboCatalogs.AccessibleName = Nothing
		resources.ApplyResources(Me.cboCatalogs, "cboCatalogs")
		Me.cboCatalogs.BackColor = System.Drawing.SystemColors.Window
		Me.cboCatalogs.BackgroundImage = Nothing
		Me.cboCatalogs.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboCatalogs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboCatalogs.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCatalogs.Name = "cboCatalogs"
		Me.ToolTip1.SetToolTip(Me.cboCatalogs, resources.GetString("cboCatalogs.ToolTip"))
		'
		'txtEMail
		'
		Me.txtEMail.AcceptsReturn = True
		Me.txtEMail.AccessibleDescription = Nothing
		Me.txtEMail.AccessibleName = Nothing
		resources.ApplyResources(Me.txtEMail, "txtEMail")
		Me.txtEMail.BackColor = System.Drawing.SystemColors.ControlLight
		Me.txtEMail.BackgroundImage = Nothing
		Me.txtEMail.Cursor = System.Windows.Forms.Cursors.Hand
		Me.txtEMail.ForeColor = System.Drawing.Color.Blue
		Me.txtEMail.Name = "txtEMail"
		Me.txtEMail.Tag = ""
		Me.ToolTip1.SetToolTip(Me.txtEMail, resources.GetString("txtEMail.ToolTip"))
		'
		'cmdClose
		'
		Me.cmdClose.AccessibleDescription = Nothing
		Me.cmdClose.AccessibleName = Nothing
		resources.ApplyResources(Me.cmdClose, "cmdClose")
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.BackgroundImage = Nothing
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Name = "cmdClose"
		Me.ToolTip1.SetToolTip(Me.cmdClose, resources.GetString("cmdClose.ToolTip"))
		Me.cmdClose.UseVisualStyleBackColor = True
		'
		'txtCatalogStatus
		'
		Me.txtCatalogStatus.AcceptsReturn = True
		Me.txtCatalogStatus.AccessibleDescription = Nothing
		Me.txtCatalogStatus.AccessibleName = Nothing
		resources.ApplyResources(Me.txtCatalogStatus, "txtCatalogStatus")
		Me.txtCatalogStatus.BackColor = System.Drawing.SystemColors.ControlLight
		Me.txtCatalogStatus.BackgroundImage = Nothing
		Me.txtCatalogStatus.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCatalogStatus.ForeColor = System.Drawing.SystemColors.HotTrack
		Me.txtCatalogStatus.Name = "txtCatalogStatus"
		Me.ToolTip1.SetToolTip(Me.txtCatalogStatus, resources.GetString("txtCatalogStatus.ToolTip"))
		'
		'txtDataVersion
		'
		Me.txtDataVersion.AcceptsReturn = True
		Me.txtDataVersion.AccessibleDescription = Nothing
		Me.txtDataVersion.AccessibleName = Nothing
		resources.ApplyResources(Me.txtDataVersion, "txtDataVersion")
		Me.txtDataVersion.BackColor = System.Drawing.SystemColors.ControlLight
		Me.txtDataVersion.BackgroundImage = Nothing
		Me.txtDataVersion.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDataVersion.ForeColor = System.Drawing.SystemColors.HotTrack
		Me.txtDataVersion.Name = "txtDataVersion"
		Me.ToolTip1.SetToolTip(Me.txtDataVersion, resources.GetString("txtDataVersion.ToolTip"))
		'
		'txtRulesVersion
		'
		Me.txtRulesVersion.AcceptsReturn = True
		Me.txtRulesVersion.AccessibleDescription = Nothing
		Me.txtRulesVersion.AccessibleName = Nothing
		resources.ApplyResources(Me.txtRulesVersion, "txtRulesVersion")
		Me.txtRulesVersion.BackColor = System.Drawing.SystemColors.ControlLight
		Me.txtRulesVersion.BackgroundImage = Nothing
		Me.txtRulesVersion.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRulesVersion.ForeColor = System.Drawing.SystemColors.HotTrack
		Me.txtRulesVersion.Name = "txtRulesVersion"
		Me.ToolTip1.SetToolTip(Me.txtRulesVersion, resources.GetString("txtRulesVersion.ToolTip"))
		'
		'imlCatalogs
		'
		Me.imlCatalogs.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
		resources.ApplyResources(Me.imlCatalogs, "imlCatalogs")
		Me.imlCatalogs.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		'
		'txtAddress
		'
		Me.txtAddress.AcceptsReturn = True
		Me.txtAddress.AccessibleDescription = Nothing
		Me.txtAddress.AccessibleName = Nothing
		resources.ApplyResources(Me.txtAddress, "txtAddress")
		Me.txtAddress.BackColor = System.Drawing.SystemColors.ControlLight
		Me.txtAddress.BackgroundImage = Nothing
		Me.txtAddress.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAddress.ForeColor = System.Drawing.SystemColors.HotTrack
		Me.txtAddress.Name = "txtAddress"
		Me.txtAddress.ReadOnly = True
		Me.ToolTip1.SetToolTip(Me.txtAddress, resources.GetString("txtAddress.ToolTip"))
		'
		'txtFax
		'
		Me.txtFax.AcceptsReturn = True
		Me.txtFax.AccessibleDescription = Nothing
		Me.txtFax.AccessibleName = Nothing
		resources.ApplyResources(Me.txtFax, "txtFax")
		Me.txtFax.BackColor = System.Drawing.SystemColors.ControlLight
		Me.txtFax.BackgroundImage = Nothing
		Me.txtFax.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFax.ForeColor = System.Drawing.SystemColors.HotTrack
		Me.txtFax.Name = "txtFax"
		Me.txtFax.ReadOnly = True
		Me.ToolTip1.SetToolTip(Me.txtFax, resources.GetString("txtFax.ToolTip"))
		'
		'txtPhone
		'
		Me.txtPhone.AcceptsReturn = True
		Me.txtPhone.AccessibleDescription = Nothing
		Me.txtPhone.AccessibleName = Nothing
		resources.ApplyResources(Me.txtPhone, "txtPhone")
		Me.txtPhone.BackColor = System.Drawing.SystemColors.ControlLight
		Me.txtPhone.BackgroundImage = Nothing
		Me.txtPhone.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPhone.ForeColor = System.Drawing.SystemColors.HotTrack
		Me.txtPhone.Name = "txtPhone"
		Me.txtPhone.ReadOnly = True
		Me.ToolTip1.SetToolTip(Me.txtPhone, resources.GetString("txtPhone.ToolTip"))
		'
		'lblSalesContactInformation
		'
		Me.lblSalesContactInformation.AccessibleDescription = Nothing
		Me.lblSalesContactInformation.AccessibleName = Nothing
		resources.ApplyResources(Me.lblSalesContactInformation, "lblSalesContactInformation")
		Me.lblSalesContactInformation.BackColor = System.Drawing.Color.Transparent
		Me.lblSalesContactInformation.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSalesContactInformation.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSalesContactInformation.Name = "lblSalesContactInformation"
		Me.ToolTip1.SetToolTip(Me.lblSalesContactInformation, resources.GetString("lblSalesContactInformation.ToolTip"))
		'
		'_lblLabel_1
		'
		Me._lblLabel_1.AccessibleDescription = Nothing
		Me._lblLabel_1.AccessibleName = Nothing
		resources.ApplyResources(Me._lblLabel_1, "_lblLabel_1")
		Me._lblLabel_1.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblLabel_1.Name = "_lblLabel_1"
		Me.ToolTip1.SetToolTip(Me._lblLabel_1, resources.GetString("_lblLabel_1.ToolTip"))
		'
		'_lblLabel_3
		'
		Me._lblLabel_3.AccessibleDescription = Nothing
		Me._lblLabel_3.AccessibleName = Nothing
		resources.ApplyResources(Me._lblLabel_3, "_lblLabel_3")
		Me._lblLabel_3.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblLabel_3.Name = "_lblLabel_3"
		Me.ToolTip1.SetToolTip(Me._lblLabel_3, resources.GetString("_lblLabel_3.ToolTip"))
		'
		'_lblLabel_2
		'
		Me._lblLabel_2.AccessibleDescription = Nothing
		Me._lblLabel_2.AccessibleName = Nothing
		resources.ApplyResources(Me._lblLabel_2, "_lblLabel_2")
		Me._lblLabel_2.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblLabel_2.Name = "_lblLabel_2"
		Me.ToolTip1.SetToolTip(Me._lblLabel_2, resources.GetString("_lblLabel_2.ToolTip"))
		'
		'_linLine_3
		'
		Me._linLine_3.AccessibleDescription = Nothing
		Me._linLine_3.AccessibleName = Nothing
		resources.ApplyResources(Me._linLine_3, "_linLine_3")
		Me._linLine_3.BackColor = System.Drawing.SystemColors.ControlLight
		Me._linLine_3.Name = "_linLine_3"
		Me.ToolTip1.SetToolTip(Me._linLine_3, resources.GetString("_linLine_3.ToolTip"))
		'
		'_linLine_2
		'
		Me._linLine_2.AccessibleDescription = Nothing
		Me._linLine_2.AccessibleName = Nothing
		resources.ApplyResources(Me._linLine_2, "_linLine_2")
		Me._linLine_2.BackColor = System.Drawing.SystemColors.ControlDark
		Me._linLine_2.Name = "_linLine_2"
		Me.ToolTip1.SetToolTip(Me._linLine_2, resources.GetString("_linLine_2.ToolTip"))
		'
		'_linLine_1
		'
		Me._linLine_1.AccessibleDescription = Nothing
		Me._linLine_1.AccessibleName = Nothing
		resources.ApplyResources(Me._linLine_1, "_linLine_1")
		Me._linLine_1.BackColor = System.Drawing.SystemColors.ControlLight
		Me._linLine_1.Name = "_linLine_1"
		Me.ToolTip1.SetToolTip(Me._linLine_1, resources.GetString("_linLine_1.ToolTip"))
		'
		'_linLine_0
		'
		Me._linLine_0.AccessibleDescription = Nothing
		Me._linLine_0.AccessibleName = Nothing
		resources.ApplyResources(Me._linLine_0, "_linLine_0")
		Me._linLine_0.BackColor = System.Drawing.SystemColors.ControlDark
		Me._linLine_0.Name = "_linLine_0"
		Me.ToolTip1.SetToolTip(Me._linLine_0, resources.GetString("_linLine_0.ToolTip"))
		'
		'lblCatalogInformation
		'
		Me.lblCatalogInformation.AccessibleDescription = Nothing
		Me.lblCatalogInformation.AccessibleName = Nothing
		resources.ApplyResources(Me.lblCatalogInformation, "lblCatalogInformation")
		Me.lblCatalogInformation.BackColor = System.Drawing.Color.Transparent
		Me.lblCatalogInformation.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCatalogInformation.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCatalogInformation.Name = "lblCatalogInformation"
		Me.ToolTip1.SetToolTip(Me.lblCatalogInformation, resources.GetString("lblCatalogInformation.ToolTip"))
		'
		'_lblLabel_7
		'
		Me._lblLabel_7.AccessibleDescription = Nothing
		Me._lblLabel_7.AccessibleName = Nothing
		resources.ApplyResources(Me._lblLabel_7, "_lblLabel_7")
		Me._lblLabel_7.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblLabel_7.Name = "_lblLabel_7"
		Me.ToolTip1.SetToolTip(Me._lblLabel_7, resources.GetString("_lblLabel_7.ToolTip"))
		'
		'_lblLabel_4
		'
		Me._lblLabel_4.AccessibleDescription = Nothing
		Me._lblLabel_4.AccessibleName = Nothing
		resources.ApplyResources(Me._lblLabel_4, "_lblLabel_4")
		Me._lblLabel_4.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblLabel_4.Name = "_lblLabel_4"
		Me.ToolTip1.SetToolTip(Me._lblLabel_4, resources.GetString("_lblLabel_4.ToolTip"))
		'
		'_lblLabel_6
		'
		Me._lblLabel_6.AccessibleDescription = Nothing
		Me._lblLabel_6.AccessibleName = Nothing
		resources.ApplyResources(Me._lblLabel_6, "_lblLabel_6")
		Me._lblLabel_6.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblLabel_6.Name = "_lblLabel_6"
		Me.ToolTip1.SetToolTip(Me._lblLabel_6, resources.GetString("_lblLabel_6.ToolTip"))
		'
		'_lblLabel_5
		'
		Me._lblLabel_5.AccessibleDescription = Nothing
		Me._lblLabel_5.AccessibleName = Nothing
		resources.ApplyResources(Me._lblLabel_5, "_lblLabel_5")
		Me._lblLabel_5.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblLabel_5.Name = "_lblLabel_5"
		Me.ToolTip1.SetToolTip(Me._lblLabel_5, resources.GetString("_lblLabel_5.ToolTip"))
		'
		'FSalesSupportContacts
		'
		Me.AccessibleDescription = Nothing
		Me.AccessibleName = Nothing
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.BackgroundImage = Nothing
		Me.CancelButton = Me.cmdClose
		Me.Controls.Add(Me.picCatalogIcon)
		Me.Controls.Add(Me.cboCatalogs)
		Me.Controls.Add(Me.txtEMail)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.txtCatalogStatus)
		Me.Controls.Add(Me.txtDataVersion)
		Me.Controls.Add(Me.txtRulesVersion)
		Me.Controls.Add(Me.txtAddress)
		Me.Controls.Add(Me.txtFax)
		Me.Controls.Add(Me.txtPhone)
		Me.Controls.Add(Me.lblSalesContactInformation)
		Me.Controls.Add(Me._lblLabel_1)
		Me.Controls.Add(Me._lblLabel_3)
		Me.Controls.Add(Me._lblLabel_2)
		Me.Controls.Add(Me._linLine_3)
		Me.Controls.Add(Me._linLine_2)
		Me.Controls.Add(Me._linLine_1)
		Me.Controls.Add(Me._linLine_0)
		Me.Controls.Add(Me.lblCatalogInformation)
		Me.Controls.Add(Me._lblLabel_7)
		Me.Controls.Add(Me._lblLabel_4)
		Me.Controls.Add(Me._lblLabel_6)
		Me.Controls.Add(Me._lblLabel_5)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = Nothing
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FSalesSupportContacts"
		Me.ShowInTaskbar = False
		Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
		CType(Me.picCatalogIcon, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Private WithEvents picCatalogIcon As System.Windows.Forms.PictureBox
	Private WithEvents cboCatalogs As System.Windows.Forms.ComboBox
	Private WithEvents txtEMail As System.Windows.Forms.TextBox
	Private WithEvents cmdClose As System.Windows.Forms.Button
	Private WithEvents txtCatalogStatus As System.Windows.Forms.TextBox
	Private WithEvents txtDataVersion As System.Windows.Forms.TextBox
	Private WithEvents txtRulesVersion As System.Windows.Forms.TextBox
	Private WithEvents imlCatalogs As System.Windows.Forms.ImageList
	Private WithEvents txtAddress As System.Windows.Forms.TextBox
	Private WithEvents txtFax As System.Windows.Forms.TextBox
	Private WithEvents txtPhone As System.Windows.Forms.TextBox
	Private WithEvents lblSalesContactInformation As System.Windows.Forms.Label
	Private WithEvents _lblLabel_1 As System.Windows.Forms.Label
	Private WithEvents _lblLabel_3 As System.Windows.Forms.Label
	Private WithEvents _lblLabel_2 As System.Windows.Forms.Label
	Private WithEvents _linLine_3 As System.Windows.Forms.Label
	Private WithEvents _linLine_2 As System.Windows.Forms.Label
	Private WithEvents _linLine_1 As System.Windows.Forms.Label
	Private WithEvents _linLine_0 As System.Windows.Forms.Label
	Private WithEvents lblCatalogInformation As System.Windows.Forms.Label
	Private WithEvents _lblLabel_7 As System.Windows.Forms.Label
	Private WithEvents _lblLabel_4 As System.Windows.Forms.Label
	Private WithEvents _lblLabel_6 As System.Windows.Forms.Label
	Private WithEvents _lblLabel_5 As System.Windows.Forms.Label

#End Region
End Class
