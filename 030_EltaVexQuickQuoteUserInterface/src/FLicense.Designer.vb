<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FLicense
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FLicense))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdFindLicenseFile = New System.Windows.Forms.Button()
        Me.fraPortalStatus = New System.Windows.Forms.GroupBox()
        Me.lblPortalStatus = New System.Windows.Forms.Label()
        Me.panLicenseInfoParams_File = New System.Windows.Forms.Panel()
        Me.txtCustNum = New System.Windows.Forms.TextBox()
        Me.txtLicenseFile = New System.Windows.Forms.TextBox()
        Me.imgLicenseFileInfo = New System.Windows.Forms.PictureBox()
        Me.lblLicenseFile = New System.Windows.Forms.Label()
        Me.imgCustomerNumberInfo = New System.Windows.Forms.PictureBox()
        Me.lblCustNum = New System.Windows.Forms.Label()
        Me.panLicenseInfoParams_Portal = New System.Windows.Forms.Panel()
        Me.cmdGetLicenseFromPortal = New System.Windows.Forms.Button()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.optLicenseInfoLocation_File = New System.Windows.Forms.RadioButton()
        Me.picEdge = New System.Windows.Forms.PictureBox()
        Me.optLicenseInfoLocation_Portal = New System.Windows.Forms.RadioButton()
        Me.picOptionBorderSunken_Portal = New System.Windows.Forms.PictureBox()
        Me.panLicenseInfoContainer = New System.Windows.Forms.PictureBox()
        Me.cmdOptionBorderRaised_Portal = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblChooseLicenseLocation = New System.Windows.Forms.Label()
        Me.picOptionBorderSunken_File = New System.Windows.Forms.PictureBox()
        Me.cmdOptionBorderRaised_File = New System.Windows.Forms.Button()
        Me.ilsOptions = New System.Windows.Forms.ImageList(Me.components)
        Me.fraPortalStatus.SuspendLayout()
        Me.panLicenseInfoParams_File.SuspendLayout()
        CType(Me.imgLicenseFileInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCustomerNumberInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panLicenseInfoParams_Portal.SuspendLayout()
        CType(Me.picEdge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOptionBorderSunken_Portal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panLicenseInfoContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOptionBorderSunken_File, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdFindLicenseFile
        '
        resources.ApplyResources(Me.cmdFindLicenseFile, "cmdFindLicenseFile")
        Me.cmdFindLicenseFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindLicenseFile.CausesValidation = False
        Me.cmdFindLicenseFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFindLicenseFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFindLicenseFile.Name = "cmdFindLicenseFile"
        Me.ToolTip1.SetToolTip(Me.cmdFindLicenseFile, resources.GetString("cmdFindLicenseFile.ToolTip"))
        Me.cmdFindLicenseFile.UseVisualStyleBackColor = False
        '
        'fraPortalStatus
        '
        resources.ApplyResources(Me.fraPortalStatus, "fraPortalStatus")
        Me.fraPortalStatus.BackColor = System.Drawing.SystemColors.Control
        Me.fraPortalStatus.Controls.Add(Me.lblPortalStatus)
        Me.fraPortalStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPortalStatus.Name = "fraPortalStatus"
        Me.fraPortalStatus.TabStop = False
        Me.ToolTip1.SetToolTip(Me.fraPortalStatus, resources.GetString("fraPortalStatus.ToolTip"))
        '
        'lblPortalStatus
        '
        resources.ApplyResources(Me.lblPortalStatus, "lblPortalStatus")
        Me.lblPortalStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblPortalStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPortalStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPortalStatus.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblPortalStatus.Name = "lblPortalStatus"
        Me.ToolTip1.SetToolTip(Me.lblPortalStatus, resources.GetString("lblPortalStatus.ToolTip"))
        '
        'panLicenseInfoParams_File
        '
        resources.ApplyResources(Me.panLicenseInfoParams_File, "panLicenseInfoParams_File")
        Me.panLicenseInfoParams_File.BackColor = System.Drawing.SystemColors.Control
        Me.panLicenseInfoParams_File.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panLicenseInfoParams_File.Controls.Add(Me.cmdFindLicenseFile)
        Me.panLicenseInfoParams_File.Controls.Add(Me.txtCustNum)
        Me.panLicenseInfoParams_File.Controls.Add(Me.txtLicenseFile)
        Me.panLicenseInfoParams_File.Controls.Add(Me.imgLicenseFileInfo)
        Me.panLicenseInfoParams_File.Controls.Add(Me.lblLicenseFile)
        Me.panLicenseInfoParams_File.Controls.Add(Me.imgCustomerNumberInfo)
        Me.panLicenseInfoParams_File.Controls.Add(Me.lblCustNum)
        Me.panLicenseInfoParams_File.Cursor = System.Windows.Forms.Cursors.Default
        Me.panLicenseInfoParams_File.ForeColor = System.Drawing.SystemColors.WindowText
        Me.panLicenseInfoParams_File.Name = "panLicenseInfoParams_File"
        Me.ToolTip1.SetToolTip(Me.panLicenseInfoParams_File, resources.GetString("panLicenseInfoParams_File.ToolTip"))
        '
        'txtCustNum
        '
        Me.txtCustNum.AcceptsReturn = True
        resources.ApplyResources(Me.txtCustNum, "txtCustNum")
        Me.txtCustNum.BackColor = System.Drawing.SystemColors.Window
        Me.txtCustNum.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCustNum.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCustNum.Name = "txtCustNum"
        Me.ToolTip1.SetToolTip(Me.txtCustNum, resources.GetString("txtCustNum.ToolTip"))
        '
        'txtLicenseFile
        '
        Me.txtLicenseFile.AcceptsReturn = True
        resources.ApplyResources(Me.txtLicenseFile, "txtLicenseFile")
        Me.txtLicenseFile.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtLicenseFile.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.txtLicenseFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtLicenseFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLicenseFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLicenseFile.Name = "txtLicenseFile"
        Me.ToolTip1.SetToolTip(Me.txtLicenseFile, resources.GetString("txtLicenseFile.ToolTip"))
        '
        'imgLicenseFileInfo
        '
        resources.ApplyResources(Me.imgLicenseFileInfo, "imgLicenseFileInfo")
        Me.imgLicenseFileInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgLicenseFileInfo.Name = "imgLicenseFileInfo"
        Me.imgLicenseFileInfo.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgLicenseFileInfo, resources.GetString("imgLicenseFileInfo.ToolTip"))
        '
        'lblLicenseFile
        '
        resources.ApplyResources(Me.lblLicenseFile, "lblLicenseFile")
        Me.lblLicenseFile.BackColor = System.Drawing.Color.Transparent
        Me.lblLicenseFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLicenseFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLicenseFile.Name = "lblLicenseFile"
        Me.ToolTip1.SetToolTip(Me.lblLicenseFile, resources.GetString("lblLicenseFile.ToolTip"))
        '
        'imgCustomerNumberInfo
        '
        resources.ApplyResources(Me.imgCustomerNumberInfo, "imgCustomerNumberInfo")
        Me.imgCustomerNumberInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCustomerNumberInfo.Name = "imgCustomerNumberInfo"
        Me.imgCustomerNumberInfo.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgCustomerNumberInfo, resources.GetString("imgCustomerNumberInfo.ToolTip"))
        '
        'lblCustNum
        '
        resources.ApplyResources(Me.lblCustNum, "lblCustNum")
        Me.lblCustNum.BackColor = System.Drawing.Color.Transparent
        Me.lblCustNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCustNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCustNum.Name = "lblCustNum"
        Me.ToolTip1.SetToolTip(Me.lblCustNum, resources.GetString("lblCustNum.ToolTip"))
        '
        'panLicenseInfoParams_Portal
        '
        resources.ApplyResources(Me.panLicenseInfoParams_Portal, "panLicenseInfoParams_Portal")
        Me.panLicenseInfoParams_Portal.BackColor = System.Drawing.SystemColors.Control
        Me.panLicenseInfoParams_Portal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panLicenseInfoParams_Portal.Controls.Add(Me.cmdGetLicenseFromPortal)
        Me.panLicenseInfoParams_Portal.Controls.Add(Me.txtUserName)
        Me.panLicenseInfoParams_Portal.Controls.Add(Me.txtPassword)
        Me.panLicenseInfoParams_Portal.Controls.Add(Me.lblPassword)
        Me.panLicenseInfoParams_Portal.Controls.Add(Me.lblUserName)
        Me.panLicenseInfoParams_Portal.Cursor = System.Windows.Forms.Cursors.Default
        Me.panLicenseInfoParams_Portal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.panLicenseInfoParams_Portal.Name = "panLicenseInfoParams_Portal"
        Me.ToolTip1.SetToolTip(Me.panLicenseInfoParams_Portal, resources.GetString("panLicenseInfoParams_Portal.ToolTip"))
        '
        'cmdGetLicenseFromPortal
        '
        resources.ApplyResources(Me.cmdGetLicenseFromPortal, "cmdGetLicenseFromPortal")
        Me.cmdGetLicenseFromPortal.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGetLicenseFromPortal.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGetLicenseFromPortal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGetLicenseFromPortal.Name = "cmdGetLicenseFromPortal"
        Me.ToolTip1.SetToolTip(Me.cmdGetLicenseFromPortal, resources.GetString("cmdGetLicenseFromPortal.ToolTip"))
        Me.cmdGetLicenseFromPortal.UseVisualStyleBackColor = True
        '
        'txtUserName
        '
        Me.txtUserName.AcceptsReturn = True
        resources.ApplyResources(Me.txtUserName, "txtUserName")
        Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserName.Name = "txtUserName"
        Me.ToolTip1.SetToolTip(Me.txtUserName, resources.GetString("txtUserName.ToolTip"))
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsReturn = True
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassword.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPassword.Name = "txtPassword"
        Me.ToolTip1.SetToolTip(Me.txtPassword, resources.GetString("txtPassword.ToolTip"))
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPassword.Name = "lblPassword"
        Me.ToolTip1.SetToolTip(Me.lblPassword, resources.GetString("lblPassword.ToolTip"))
        '
        'lblUserName
        '
        resources.ApplyResources(Me.lblUserName, "lblUserName")
        Me.lblUserName.BackColor = System.Drawing.Color.Transparent
        Me.lblUserName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserName.Name = "lblUserName"
        Me.ToolTip1.SetToolTip(Me.lblUserName, resources.GetString("lblUserName.ToolTip"))
        '
        'optLicenseInfoLocation_File
        '
        resources.ApplyResources(Me.optLicenseInfoLocation_File, "optLicenseInfoLocation_File")
        Me.optLicenseInfoLocation_File.BackColor = System.Drawing.SystemColors.Control
        Me.optLicenseInfoLocation_File.Cursor = System.Windows.Forms.Cursors.Default
        Me.optLicenseInfoLocation_File.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLicenseInfoLocation_File.Name = "optLicenseInfoLocation_File"
        Me.optLicenseInfoLocation_File.TabStop = True
        Me.ToolTip1.SetToolTip(Me.optLicenseInfoLocation_File, resources.GetString("optLicenseInfoLocation_File.ToolTip"))
        Me.optLicenseInfoLocation_File.UseVisualStyleBackColor = False
        '
        'picEdge
        '
        resources.ApplyResources(Me.picEdge, "picEdge")
        Me.picEdge.BackColor = System.Drawing.SystemColors.Control
        Me.picEdge.Cursor = System.Windows.Forms.Cursors.Default
        Me.picEdge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picEdge.Name = "picEdge"
        Me.picEdge.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picEdge, resources.GetString("picEdge.ToolTip"))
        '
        'optLicenseInfoLocation_Portal
        '
        resources.ApplyResources(Me.optLicenseInfoLocation_Portal, "optLicenseInfoLocation_Portal")
        Me.optLicenseInfoLocation_Portal.BackColor = System.Drawing.SystemColors.Control
        Me.optLicenseInfoLocation_Portal.Cursor = System.Windows.Forms.Cursors.Default
        Me.optLicenseInfoLocation_Portal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLicenseInfoLocation_Portal.Name = "optLicenseInfoLocation_Portal"
        Me.optLicenseInfoLocation_Portal.TabStop = True
        Me.ToolTip1.SetToolTip(Me.optLicenseInfoLocation_Portal, resources.GetString("optLicenseInfoLocation_Portal.ToolTip"))
        Me.optLicenseInfoLocation_Portal.UseVisualStyleBackColor = False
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
        Me.ToolTip1.SetToolTip(Me.picOptionBorderSunken_Portal, resources.GetString("picOptionBorderSunken_Portal.ToolTip"))
        '
        'panLicenseInfoContainer
        '
        resources.ApplyResources(Me.panLicenseInfoContainer, "panLicenseInfoContainer")
        Me.panLicenseInfoContainer.BackColor = System.Drawing.SystemColors.Control
        Me.panLicenseInfoContainer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panLicenseInfoContainer.Cursor = System.Windows.Forms.Cursors.Default
        Me.panLicenseInfoContainer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.panLicenseInfoContainer.Name = "panLicenseInfoContainer"
        Me.panLicenseInfoContainer.TabStop = False
        Me.ToolTip1.SetToolTip(Me.panLicenseInfoContainer, resources.GetString("panLicenseInfoContainer.ToolTip"))
        '
        'cmdOptionBorderRaised_Portal
        '
        resources.ApplyResources(Me.cmdOptionBorderRaised_Portal, "cmdOptionBorderRaised_Portal")
        Me.cmdOptionBorderRaised_Portal.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOptionBorderRaised_Portal.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOptionBorderRaised_Portal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOptionBorderRaised_Portal.Name = "cmdOptionBorderRaised_Portal"
        Me.cmdOptionBorderRaised_Portal.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmdOptionBorderRaised_Portal, resources.GetString("cmdOptionBorderRaised_Portal.ToolTip"))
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
        Me.ToolTip1.SetToolTip(Me.cmdCancel, resources.GetString("cmdCancel.ToolTip"))
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Name = "cmdOK"
        Me.ToolTip1.SetToolTip(Me.cmdOK, resources.GetString("cmdOK.ToolTip"))
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblChooseLicenseLocation
        '
        resources.ApplyResources(Me.lblChooseLicenseLocation, "lblChooseLicenseLocation")
        Me.lblChooseLicenseLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblChooseLicenseLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblChooseLicenseLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblChooseLicenseLocation.Name = "lblChooseLicenseLocation"
        Me.ToolTip1.SetToolTip(Me.lblChooseLicenseLocation, resources.GetString("lblChooseLicenseLocation.ToolTip"))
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
        Me.ToolTip1.SetToolTip(Me.picOptionBorderSunken_File, resources.GetString("picOptionBorderSunken_File.ToolTip"))
        '
        'cmdOptionBorderRaised_File
        '
        resources.ApplyResources(Me.cmdOptionBorderRaised_File, "cmdOptionBorderRaised_File")
        Me.cmdOptionBorderRaised_File.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOptionBorderRaised_File.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOptionBorderRaised_File.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOptionBorderRaised_File.Name = "cmdOptionBorderRaised_File"
        Me.cmdOptionBorderRaised_File.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmdOptionBorderRaised_File, resources.GetString("cmdOptionBorderRaised_File.ToolTip"))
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
        'FLicense
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.panLicenseInfoParams_Portal)
        Me.Controls.Add(Me.panLicenseInfoParams_File)
        Me.Controls.Add(Me.fraPortalStatus)
        Me.Controls.Add(Me.optLicenseInfoLocation_File)
        Me.Controls.Add(Me.picEdge)
        Me.Controls.Add(Me.optLicenseInfoLocation_Portal)
        Me.Controls.Add(Me.picOptionBorderSunken_Portal)
        Me.Controls.Add(Me.panLicenseInfoContainer)
        Me.Controls.Add(Me.cmdOptionBorderRaised_Portal)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblChooseLicenseLocation)
        Me.Controls.Add(Me.picOptionBorderSunken_File)
        Me.Controls.Add(Me.cmdOptionBorderRaised_File)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FLicense"
        Me.ShowInTaskbar = False
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.fraPortalStatus.ResumeLayout(False)
        Me.panLicenseInfoParams_File.ResumeLayout(False)
        Me.panLicenseInfoParams_File.PerformLayout()
        CType(Me.imgLicenseFileInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCustomerNumberInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panLicenseInfoParams_Portal.ResumeLayout(False)
        Me.panLicenseInfoParams_Portal.PerformLayout()
        CType(Me.picEdge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOptionBorderSunken_Portal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panLicenseInfoContainer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOptionBorderSunken_File, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents lblPortalStatus As System.Windows.Forms.Label
    Private WithEvents fraPortalStatus As System.Windows.Forms.GroupBox
    Private WithEvents cmdFindLicenseFile As System.Windows.Forms.Button
    Private WithEvents txtCustNum As System.Windows.Forms.TextBox
    Private WithEvents txtLicenseFile As System.Windows.Forms.TextBox
    Private WithEvents imgLicenseFileInfo As System.Windows.Forms.PictureBox
    Private WithEvents lblLicenseFile As System.Windows.Forms.Label
    Private WithEvents imgCustomerNumberInfo As System.Windows.Forms.PictureBox
    Private WithEvents lblCustNum As System.Windows.Forms.Label
    Private WithEvents panLicenseInfoParams_File As System.Windows.Forms.Panel
    Private WithEvents cmdGetLicenseFromPortal As System.Windows.Forms.Button
    Private WithEvents txtUserName As System.Windows.Forms.TextBox
    Private WithEvents txtPassword As System.Windows.Forms.TextBox
    Private WithEvents lblPassword As System.Windows.Forms.Label
    Private WithEvents lblUserName As System.Windows.Forms.Label
    Private WithEvents panLicenseInfoParams_Portal As System.Windows.Forms.Panel
    Private WithEvents optLicenseInfoLocation_File As System.Windows.Forms.RadioButton
    Private WithEvents picEdge As System.Windows.Forms.PictureBox
    Private WithEvents optLicenseInfoLocation_Portal As System.Windows.Forms.RadioButton
    Private WithEvents picOptionBorderSunken_Portal As System.Windows.Forms.PictureBox
    Private WithEvents panLicenseInfoContainer As System.Windows.Forms.PictureBox
    Private WithEvents cmdOptionBorderRaised_Portal As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents ilsOptions As System.Windows.Forms.ImageList
    Private WithEvents lblChooseLicenseLocation As System.Windows.Forms.Label
    Private WithEvents picOptionBorderSunken_File As System.Windows.Forms.PictureBox
    Private WithEvents cmdOptionBorderRaised_File As System.Windows.Forms.Button
End Class
