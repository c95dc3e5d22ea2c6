<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FImportCustInfo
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FImportCustInfo))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdFindCustomerInfoFile = New System.Windows.Forms.Button()
		Me.fraPortalStatus = New System.Windows.Forms.GroupBox()
		Me.lblPortalStatus = New System.Windows.Forms.Label()
		Me.panCustomerInfoParams_File = New System.Windows.Forms.Panel()
		Me.uxRemoveCustomerInfoFileButton = New System.Windows.Forms.Button()
		Me.txtCustNum = New System.Windows.Forms.TextBox()
		Me.txtCustomerInfoFile = New System.Windows.Forms.TextBox()
		Me.imgCustomerFileInfo = New System.Windows.Forms.PictureBox()
		Me.lblCustomerInfoFile = New System.Windows.Forms.Label()
		Me.imgCustomerNumberInfo = New System.Windows.Forms.PictureBox()
		Me.lblCustNum = New System.Windows.Forms.Label()
		Me.panCustomerInfoParams_Portal = New System.Windows.Forms.Panel()
		Me.cmdGetCustomerInfoFromPortal = New System.Windows.Forms.Button()
		Me.txtUserName = New System.Windows.Forms.TextBox()
		Me.txtPassword = New System.Windows.Forms.TextBox()
		Me.lblPassword = New System.Windows.Forms.Label()
		Me.lblUserName = New System.Windows.Forms.Label()
		Me.optCustomerInfoLocation_File = New System.Windows.Forms.RadioButton()
		Me.picEdge = New System.Windows.Forms.PictureBox()
		Me.optCustomerInfoLocation_Portal = New System.Windows.Forms.RadioButton()
		Me.picOptionBorderSunken_Portal = New System.Windows.Forms.PictureBox()
		Me.panCustomerInfoContainer = New System.Windows.Forms.PictureBox()
		Me.cmdOptionBorderRaised_Portal = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.lblChooseCustomerInfoLocation = New System.Windows.Forms.Label()
		Me.picOptionBorderSunken_File = New System.Windows.Forms.PictureBox()
		Me.cmdOptionBorderRaised_File = New System.Windows.Forms.Button()
		Me.ilsOptions = New System.Windows.Forms.ImageList(Me.components)
		Me.fraPortalStatus.SuspendLayout()
		Me.panCustomerInfoParams_File.SuspendLayout()
		CType(Me.imgCustomerFileInfo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgCustomerNumberInfo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.panCustomerInfoParams_Portal.SuspendLayout()
		CType(Me.picEdge, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picOptionBorderSunken_Portal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.panCustomerInfoContainer, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picOptionBorderSunken_File, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdFindCustomerInfoFile
		'
		Me.cmdFindCustomerInfoFile.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFindCustomerInfoFile.CausesValidation = False
		Me.cmdFindCustomerInfoFile.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.cmdFindCustomerInfoFile, "cmdFindCustomerInfoFile")
		Me.cmdFindCustomerInfoFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFindCustomerInfoFile.Name = "cmdFindCustomerInfoFile"
		Me.ToolTip1.SetToolTip(Me.cmdFindCustomerInfoFile, resources.GetString("cmdFindCustomerInfoFile.ToolTip"))
		Me.cmdFindCustomerInfoFile.UseVisualStyleBackColor = False
		'
		'fraPortalStatus
		'
		resources.ApplyResources(Me.fraPortalStatus, "fraPortalStatus")
		Me.fraPortalStatus.BackColor = System.Drawing.SystemColors.Control
		Me.fraPortalStatus.Controls.Add(Me.lblPortalStatus)
		Me.fraPortalStatus.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraPortalStatus.Name = "fraPortalStatus"
		Me.fraPortalStatus.TabStop = False
		'
		'lblPortalStatus
		'
		resources.ApplyResources(Me.lblPortalStatus, "lblPortalStatus")
		Me.lblPortalStatus.BackColor = System.Drawing.Color.Transparent
		Me.lblPortalStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblPortalStatus.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPortalStatus.ForeColor = System.Drawing.SystemColors.HotTrack
		Me.lblPortalStatus.Name = "lblPortalStatus"
		'
		'panCustomerInfoParams_File
		'
		resources.ApplyResources(Me.panCustomerInfoParams_File, "panCustomerInfoParams_File")
		Me.panCustomerInfoParams_File.BackColor = System.Drawing.SystemColors.Control
		Me.panCustomerInfoParams_File.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.panCustomerInfoParams_File.Controls.Add(Me.uxRemoveCustomerInfoFileButton)
		Me.panCustomerInfoParams_File.Controls.Add(Me.cmdFindCustomerInfoFile)
		Me.panCustomerInfoParams_File.Controls.Add(Me.txtCustNum)
		Me.panCustomerInfoParams_File.Controls.Add(Me.txtCustomerInfoFile)
		Me.panCustomerInfoParams_File.Controls.Add(Me.imgCustomerFileInfo)
		Me.panCustomerInfoParams_File.Controls.Add(Me.lblCustomerInfoFile)
		Me.panCustomerInfoParams_File.Controls.Add(Me.imgCustomerNumberInfo)
		Me.panCustomerInfoParams_File.Controls.Add(Me.lblCustNum)
		Me.panCustomerInfoParams_File.Cursor = System.Windows.Forms.Cursors.Default
		Me.panCustomerInfoParams_File.ForeColor = System.Drawing.SystemColors.WindowText
		Me.panCustomerInfoParams_File.Name = "panCustomerInfoParams_File"
		'
		'uxRemoveCustomerInfoFileButton
		'
		resources.ApplyResources(Me.uxRemoveCustomerInfoFileButton, "uxRemoveCustomerInfoFileButton")
		Me.uxRemoveCustomerInfoFileButton.Name = "uxRemoveCustomerInfoFileButton"
		Me.uxRemoveCustomerInfoFileButton.UseVisualStyleBackColor = True
		'
		'txtCustNum
		'
		Me.txtCustNum.AcceptsReturn = True
		Me.txtCustNum.BackColor = System.Drawing.SystemColors.Window
		Me.txtCustNum.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.txtCustNum, "txtCustNum")
		Me.txtCustNum.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCustNum.Name = "txtCustNum"
		'
		'txtCustomerInfoFile
		'
		Me.txtCustomerInfoFile.AcceptsReturn = True
		Me.txtCustomerInfoFile.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
		Me.txtCustomerInfoFile.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
		Me.txtCustomerInfoFile.BackColor = System.Drawing.SystemColors.Window
		Me.txtCustomerInfoFile.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.txtCustomerInfoFile, "txtCustomerInfoFile")
		Me.txtCustomerInfoFile.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCustomerInfoFile.Name = "txtCustomerInfoFile"
		'
		'imgCustomerFileInfo
		'
		Me.imgCustomerFileInfo.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.imgCustomerFileInfo, "imgCustomerFileInfo")
		Me.imgCustomerFileInfo.Name = "imgCustomerFileInfo"
		Me.imgCustomerFileInfo.TabStop = False
		'
		'lblCustomerInfoFile
		'
		resources.ApplyResources(Me.lblCustomerInfoFile, "lblCustomerInfoFile")
		Me.lblCustomerInfoFile.BackColor = System.Drawing.Color.Transparent
		Me.lblCustomerInfoFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCustomerInfoFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCustomerInfoFile.Name = "lblCustomerInfoFile"
		'
		'imgCustomerNumberInfo
		'
		Me.imgCustomerNumberInfo.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.imgCustomerNumberInfo, "imgCustomerNumberInfo")
		Me.imgCustomerNumberInfo.Name = "imgCustomerNumberInfo"
		Me.imgCustomerNumberInfo.TabStop = False
		'
		'lblCustNum
		'
		resources.ApplyResources(Me.lblCustNum, "lblCustNum")
		Me.lblCustNum.BackColor = System.Drawing.Color.Transparent
		Me.lblCustNum.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCustNum.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCustNum.Name = "lblCustNum"
		'
		'panCustomerInfoParams_Portal
		'
		resources.ApplyResources(Me.panCustomerInfoParams_Portal, "panCustomerInfoParams_Portal")
		Me.panCustomerInfoParams_Portal.BackColor = System.Drawing.SystemColors.Control
		Me.panCustomerInfoParams_Portal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.panCustomerInfoParams_Portal.Controls.Add(Me.cmdGetCustomerInfoFromPortal)
		Me.panCustomerInfoParams_Portal.Controls.Add(Me.txtUserName)
		Me.panCustomerInfoParams_Portal.Controls.Add(Me.txtPassword)
		Me.panCustomerInfoParams_Portal.Controls.Add(Me.lblPassword)
		Me.panCustomerInfoParams_Portal.Controls.Add(Me.lblUserName)
		Me.panCustomerInfoParams_Portal.Cursor = System.Windows.Forms.Cursors.Default
		Me.panCustomerInfoParams_Portal.ForeColor = System.Drawing.SystemColors.WindowText
		Me.panCustomerInfoParams_Portal.Name = "panCustomerInfoParams_Portal"
		'
		'cmdGetCustomerInfoFromPortal
		'
		Me.cmdGetCustomerInfoFromPortal.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGetCustomerInfoFromPortal.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.cmdGetCustomerInfoFromPortal, "cmdGetCustomerInfoFromPortal")
		Me.cmdGetCustomerInfoFromPortal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGetCustomerInfoFromPortal.Name = "cmdGetCustomerInfoFromPortal"
		Me.cmdGetCustomerInfoFromPortal.UseVisualStyleBackColor = True
		'
		'txtUserName
		'
		Me.txtUserName.AcceptsReturn = True
		Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
		Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.txtUserName, "txtUserName")
		Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtUserName.Name = "txtUserName"
		'
		'txtPassword
		'
		Me.txtPassword.AcceptsReturn = True
		Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
		Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.txtPassword, "txtPassword")
		Me.txtPassword.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.UseSystemPasswordChar = True
		'
		'lblPassword
		'
		resources.ApplyResources(Me.lblPassword, "lblPassword")
		Me.lblPassword.BackColor = System.Drawing.Color.Transparent
		Me.lblPassword.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPassword.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPassword.Name = "lblPassword"
		'
		'lblUserName
		'
		resources.ApplyResources(Me.lblUserName, "lblUserName")
		Me.lblUserName.BackColor = System.Drawing.Color.Transparent
		Me.lblUserName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUserName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUserName.Name = "lblUserName"
		'
		'optCustomerInfoLocation_File
		'
		resources.ApplyResources(Me.optCustomerInfoLocation_File, "optCustomerInfoLocation_File")
		Me.optCustomerInfoLocation_File.BackColor = System.Drawing.SystemColors.Control
		Me.optCustomerInfoLocation_File.Cursor = System.Windows.Forms.Cursors.Default
		Me.optCustomerInfoLocation_File.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCustomerInfoLocation_File.Name = "optCustomerInfoLocation_File"
		Me.optCustomerInfoLocation_File.TabStop = True
		Me.optCustomerInfoLocation_File.UseVisualStyleBackColor = False
		'
		'picEdge
		'
		resources.ApplyResources(Me.picEdge, "picEdge")
		Me.picEdge.BackColor = System.Drawing.SystemColors.Control
		Me.picEdge.Cursor = System.Windows.Forms.Cursors.Default
		Me.picEdge.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picEdge.Name = "picEdge"
		Me.picEdge.TabStop = False
		'
		'optCustomerInfoLocation_Portal
		'
		resources.ApplyResources(Me.optCustomerInfoLocation_Portal, "optCustomerInfoLocation_Portal")
		Me.optCustomerInfoLocation_Portal.BackColor = System.Drawing.SystemColors.Control
		Me.optCustomerInfoLocation_Portal.Cursor = System.Windows.Forms.Cursors.Default
		Me.optCustomerInfoLocation_Portal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCustomerInfoLocation_Portal.Name = "optCustomerInfoLocation_Portal"
		Me.optCustomerInfoLocation_Portal.TabStop = True
		Me.optCustomerInfoLocation_Portal.UseVisualStyleBackColor = False
		'
		'picOptionBorderSunken_Portal
		'
		resources.ApplyResources(Me.picOptionBorderSunken_Portal, "picOptionBorderSunken_Portal")
		Me.picOptionBorderSunken_Portal.BackColor = System.Drawing.SystemColors.Control
		Me.picOptionBorderSunken_Portal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.picOptionBorderSunken_Portal.Cursor = System.Windows.Forms.Cursors.Default
		Me.picOptionBorderSunken_Portal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picOptionBorderSunken_Portal.Name = "picOptionBorderSunken_Portal"
		Me.picOptionBorderSunken_Portal.TabStop = False
		'
		'panCustomerInfoContainer
		'
		resources.ApplyResources(Me.panCustomerInfoContainer, "panCustomerInfoContainer")
		Me.panCustomerInfoContainer.BackColor = System.Drawing.SystemColors.Control
		Me.panCustomerInfoContainer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.panCustomerInfoContainer.Cursor = System.Windows.Forms.Cursors.Default
		Me.panCustomerInfoContainer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.panCustomerInfoContainer.Name = "panCustomerInfoContainer"
		Me.panCustomerInfoContainer.TabStop = False
		'
		'cmdOptionBorderRaised_Portal
		'
		resources.ApplyResources(Me.cmdOptionBorderRaised_Portal, "cmdOptionBorderRaised_Portal")
		Me.cmdOptionBorderRaised_Portal.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOptionBorderRaised_Portal.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOptionBorderRaised_Portal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOptionBorderRaised_Portal.Name = "cmdOptionBorderRaised_Portal"
		Me.cmdOptionBorderRaised_Portal.TabStop = False
		Me.cmdOptionBorderRaised_Portal.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		resources.ApplyResources(Me.cmdCancel, "cmdCancel")
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.CausesValidation = False
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		resources.ApplyResources(Me.cmdOK, "cmdOK")
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'lblChooseCustomerInfoLocation
		'
		resources.ApplyResources(Me.lblChooseCustomerInfoLocation, "lblChooseCustomerInfoLocation")
		Me.lblChooseCustomerInfoLocation.BackColor = System.Drawing.Color.Transparent
		Me.lblChooseCustomerInfoLocation.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblChooseCustomerInfoLocation.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblChooseCustomerInfoLocation.Name = "lblChooseCustomerInfoLocation"
		'
		'picOptionBorderSunken_File
		'
		resources.ApplyResources(Me.picOptionBorderSunken_File, "picOptionBorderSunken_File")
		Me.picOptionBorderSunken_File.BackColor = System.Drawing.SystemColors.Control
		Me.picOptionBorderSunken_File.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.picOptionBorderSunken_File.Cursor = System.Windows.Forms.Cursors.Default
		Me.picOptionBorderSunken_File.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picOptionBorderSunken_File.Name = "picOptionBorderSunken_File"
		Me.picOptionBorderSunken_File.TabStop = False
		'
		'cmdOptionBorderRaised_File
		'
		resources.ApplyResources(Me.cmdOptionBorderRaised_File, "cmdOptionBorderRaised_File")
		Me.cmdOptionBorderRaised_File.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOptionBorderRaised_File.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOptionBorderRaised_File.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOptionBorderRaised_File.Name = "cmdOptionBorderRaised_File"
		Me.cmdOptionBorderRaised_File.TabStop = False
		Me.cmdOptionBorderRaised_File.UseVisualStyleBackColor = False
		'
		'ilsOptions
		'
		Me.ilsOptions.ImageStream = CType(resources.GetObject("ilsOptions.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ilsOptions.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.ilsOptions.Images.SetKeyName(0, "ofolder")
		Me.ilsOptions.Images.SetKeyName(1, "document")
		Me.ilsOptions.Images.SetKeyName(2, "printer")
		Me.ilsOptions.Images.SetKeyName(3, "globe")
		Me.ilsOptions.Images.SetKeyName(4, "icoExclamation")
		Me.ilsOptions.Images.SetKeyName(5, "icoInformation")
		Me.ilsOptions.Images.SetKeyName(6, "catalog")
		Me.ilsOptions.Images.SetKeyName(7, "license")
		'
		'FImportCustInfo
		'
		Me.AcceptButton = Me.cmdOK
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.Controls.Add(Me.panCustomerInfoParams_File)
		Me.Controls.Add(Me.panCustomerInfoParams_Portal)
		Me.Controls.Add(Me.fraPortalStatus)
		Me.Controls.Add(Me.optCustomerInfoLocation_File)
		Me.Controls.Add(Me.picEdge)
		Me.Controls.Add(Me.optCustomerInfoLocation_Portal)
		Me.Controls.Add(Me.picOptionBorderSunken_Portal)
		Me.Controls.Add(Me.panCustomerInfoContainer)
		Me.Controls.Add(Me.cmdOptionBorderRaised_Portal)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.lblChooseCustomerInfoLocation)
		Me.Controls.Add(Me.picOptionBorderSunken_File)
		Me.Controls.Add(Me.cmdOptionBorderRaised_File)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FImportCustInfo"
		Me.ShowInTaskbar = False
		Me.fraPortalStatus.ResumeLayout(False)
		Me.panCustomerInfoParams_File.ResumeLayout(False)
		Me.panCustomerInfoParams_File.PerformLayout()
		CType(Me.imgCustomerFileInfo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgCustomerNumberInfo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.panCustomerInfoParams_Portal.ResumeLayout(False)
		Me.panCustomerInfoParams_Portal.PerformLayout()
		CType(Me.picEdge, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picOptionBorderSunken_Portal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.panCustomerInfoContainer, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picOptionBorderSunken_File, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Private WithEvents lblPortalStatus As System.Windows.Forms.Label
	Private WithEvents fraPortalStatus As System.Windows.Forms.GroupBox
	Private WithEvents cmdFindCustomerInfoFile As System.Windows.Forms.Button
	Private WithEvents txtCustNum As System.Windows.Forms.TextBox
	Private WithEvents txtCustomerInfoFile As System.Windows.Forms.TextBox
	Private WithEvents imgCustomerFileInfo As System.Windows.Forms.PictureBox
	Private WithEvents lblCustomerInfoFile As System.Windows.Forms.Label
	Private WithEvents imgCustomerNumberInfo As System.Windows.Forms.PictureBox
	Private WithEvents lblCustNum As System.Windows.Forms.Label
	Private WithEvents panCustomerInfoParams_File As System.Windows.Forms.Panel
	Private WithEvents cmdGetCustomerInfoFromPortal As System.Windows.Forms.Button
	Private WithEvents txtUserName As System.Windows.Forms.TextBox
	Private WithEvents txtPassword As System.Windows.Forms.TextBox
	Private WithEvents lblPassword As System.Windows.Forms.Label
	Private WithEvents lblUserName As System.Windows.Forms.Label
	Private WithEvents panCustomerInfoParams_Portal As System.Windows.Forms.Panel
	Private WithEvents optCustomerInfoLocation_File As System.Windows.Forms.RadioButton
	Private WithEvents picEdge As System.Windows.Forms.PictureBox
	Private WithEvents optCustomerInfoLocation_Portal As System.Windows.Forms.RadioButton
	Private WithEvents picOptionBorderSunken_Portal As System.Windows.Forms.PictureBox
	Private WithEvents panCustomerInfoContainer As System.Windows.Forms.PictureBox
	Private WithEvents cmdOptionBorderRaised_Portal As System.Windows.Forms.Button
	Private WithEvents cmdCancel As System.Windows.Forms.Button
	Private WithEvents cmdOK As System.Windows.Forms.Button
	Private WithEvents ilsOptions As System.Windows.Forms.ImageList
	Private WithEvents lblChooseCustomerInfoLocation As System.Windows.Forms.Label
	Private WithEvents picOptionBorderSunken_File As System.Windows.Forms.PictureBox
	Private WithEvents cmdOptionBorderRaised_File As System.Windows.Forms.Button
	Friend WithEvents uxRemoveCustomerInfoFileButton As Button
End Class
