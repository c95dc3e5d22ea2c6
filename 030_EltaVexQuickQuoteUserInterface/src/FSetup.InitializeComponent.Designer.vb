Partial Class FSetup
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
        'Required by the Windows Form Designer
        Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FSetup))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.uxFinishedPanel = New System.Windows.Forms.Panel
		Me.uxFinishedLabel = New System.Windows.Forms.Label
		Me.uxOrderTransferInfoPanel = New System.Windows.Forms.Panel
		Me.uxOrderTransferInfoTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
		Me.uxOrderTransferInfoLabel = New System.Windows.Forms.Label
		Me.uxROEEmailAddressLabel = New System.Windows.Forms.Label
		Me.uxROEEmailAddressTextBox = New System.Windows.Forms.TextBox
		Me.uxROEPhoneLabel = New System.Windows.Forms.Label
		Me.uxROECompanyNameLabel = New System.Windows.Forms.Label
		Me.uxROEZipLabel = New System.Windows.Forms.Label
		Me.uxROECompanyNameTextBox = New System.Windows.Forms.TextBox
		Me.uxROEStateLabel = New System.Windows.Forms.Label
		Me.uxROEPhoneTextBox = New System.Windows.Forms.MaskedTextBox
		Me.uxROEZipTextBox = New System.Windows.Forms.TextBox
		Me.uxROEAddressTextBox = New System.Windows.Forms.TextBox
		Me.uxROEStateTextBox = New System.Windows.Forms.TextBox
		Me.uxROEAddressLabel = New System.Windows.Forms.Label
		Me.uxROECityTextBox = New System.Windows.Forms.TextBox
		Me.uxROECityLabel = New System.Windows.Forms.Label
		Me.uxEmailAddressInfoPanel = New System.Windows.Forms.Panel
		Me.uxEmailAddressInfoLabel = New System.Windows.Forms.Label
		Me.uxPictureBox = New System.Windows.Forms.PictureBox
		Me.uxOrderTransfersPanel = New System.Windows.Forms.Panel
		Me.uxOrderTransfersTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
		Me.uxOrderTransfersLabel = New System.Windows.Forms.Label
		Me.uxOrderTransferCheckedListBox = New System.Windows.Forms.CheckedListBox
		Me.uxOrderTransferYesRadioButton = New System.Windows.Forms.RadioButton
		Me.uxOrderTransferNoRadioButton = New System.Windows.Forms.RadioButton
		Me.uxSiteIdPanel = New System.Windows.Forms.Panel
		Me.uxSiteIdTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
		Me.uxSiteIdLabel = New System.Windows.Forms.Label
		Me.uxSiteIdNoteLabel = New System.Windows.Forms.Label
		Me.uxSiteIdTextBox = New System.Windows.Forms.TextBox
		Me.uxSuppliersPanel = New System.Windows.Forms.Panel
		Me.uxSuppliersTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
		Me.uxSuppliersLabel = New System.Windows.Forms.Label
		Me.uxSupplierListPanel = New System.Windows.Forms.Panel
		Me.uxSupplierListTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
		Me.uxSupplierLineLabel = New System.Windows.Forms.Label
		Me._linTransferType_1 = New System.Windows.Forms.Label
		Me.uxDirectoriesPanel = New System.Windows.Forms.Panel
		Me.uxDirectoriesTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
		Me.uxDirectoriesLabel = New System.Windows.Forms.Label
		Me.uxBrowseArchiveButton = New System.Windows.Forms.Button
		Me.uxExportLabel = New System.Windows.Forms.Label
		Me.uxArchiveTextBox = New System.Windows.Forms.TextBox
		Me.uxExportTextBox = New System.Windows.Forms.TextBox
		Me.uxArchiveLabel = New System.Windows.Forms.Label
		Me.uxBrowseImportButton = New System.Windows.Forms.Button
		Me.uxBrowseExportButton = New System.Windows.Forms.Button
		Me.uxImportTextBox = New System.Windows.Forms.TextBox
		Me.uxImportLabel = New System.Windows.Forms.Label
		Me.uxDatabasesPanel = New System.Windows.Forms.Panel
		Me.uxDatabasesTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
		Me.uxBrowseNewQuotesDbButton = New System.Windows.Forms.Button
		Me.uxDatabasesLabel = New System.Windows.Forms.Label
		Me.uxUseExistingQuotesDbRadioButton = New System.Windows.Forms.RadioButton
		Me.uxCreateNewQuotesDbRadioButton = New System.Windows.Forms.RadioButton
		Me.uxExistingQuotesDbLabel = New System.Windows.Forms.Label
		Me.uxExistingQuotesDbTextBox = New System.Windows.Forms.TextBox
		Me.uxBrowseExistingQuotesDbButton = New System.Windows.Forms.Button
		Me.uxNewQuotesDbLabel = New System.Windows.Forms.Label
		Me.uxNewQuotesDbTextBox = New System.Windows.Forms.TextBox
		Me.uxLicenseFileLocationPanel = New System.Windows.Forms.Panel
		Me.uxLicenseFileLocationTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
		Me.uxLicenseFileLocationLabel = New System.Windows.Forms.Label
		Me.uxCustNumTextBox = New System.Windows.Forms.TextBox
		Me.uxCustNumLabel = New System.Windows.Forms.Label
		Me.uxBrowseLicenseFileButton = New System.Windows.Forms.Button
		Me.uxLicenseFileTextBox = New System.Windows.Forms.TextBox
		Me.uxLicenseFileLabel = New System.Windows.Forms.Label
		Me.uxLicenseFileDownloadPanel = New System.Windows.Forms.Panel
		Me.uxLicenseFileDownloadTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
		Me.uxLicenseFileDownloadLabel = New System.Windows.Forms.Label
		Me.uxPortalStatusGroupBox = New System.Windows.Forms.GroupBox
		Me.uxPortalLinkLabel = New System.Windows.Forms.Label
		Me.uxPortalStatusLabel = New System.Windows.Forms.Label
		Me.uxUserNameLabel = New System.Windows.Forms.Label
		Me.uxGetLicenseFromPortalButton = New System.Windows.Forms.Button
		Me.uxPasswordLabel = New System.Windows.Forms.Label
		Me.uxPasswordTextBox = New System.Windows.Forms.TextBox
		Me.uxUserNameTextBox = New System.Windows.Forms.TextBox
		Me.uxLicenseFileSourcePanel = New System.Windows.Forms.Panel
		Me.uxLicenseFileSourceTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
		Me.uxLicenseFileSourceLabel = New System.Windows.Forms.Label
		Me.uxLicenseFileSourceFileRadioButton = New System.Windows.Forms.RadioButton
		Me.uxLicenseFileSourcePortalRadioButton = New System.Windows.Forms.RadioButton
		Me.uxIntroPanel = New System.Windows.Forms.Panel
		Me.uxIntroTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
		Me.uxIntroLabel = New System.Windows.Forms.Label
		Me.uxNavigationPanel = New System.Windows.Forms.Panel
		Me.uxNavigationFinishButton = New System.Windows.Forms.Button
		Me.uxNavigationNextButton = New System.Windows.Forms.Button
		Me.uxNavigationBackButton = New System.Windows.Forms.Button
		Me.uxNagivationCancelButton = New System.Windows.Forms.Button
		Me.uxNavigationHelpButton = New System.Windows.Forms.Button
		Me._Line1_1 = New System.Windows.Forms.Label
		Me._Line1_0 = New System.Windows.Forms.Label
        Me.uxFinishedPanel.SuspendLayout()
        Me.uxOrderTransferInfoPanel.SuspendLayout()
        Me.uxOrderTransferInfoTableLayoutPanel.SuspendLayout()
        Me.uxEmailAddressInfoPanel.SuspendLayout()
        CType(Me.uxPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uxOrderTransfersPanel.SuspendLayout()
        Me.uxOrderTransfersTableLayoutPanel.SuspendLayout()
        Me.uxSiteIdPanel.SuspendLayout()
        Me.uxSiteIdTableLayoutPanel.SuspendLayout()
        Me.uxSuppliersPanel.SuspendLayout()
        Me.uxSuppliersTableLayoutPanel.SuspendLayout()
        Me.uxSupplierListPanel.SuspendLayout()
        Me.uxDirectoriesPanel.SuspendLayout()
        Me.uxDirectoriesTableLayoutPanel.SuspendLayout()
        Me.uxDatabasesPanel.SuspendLayout()
        Me.uxDatabasesTableLayoutPanel.SuspendLayout()
        Me.uxLicenseFileLocationPanel.SuspendLayout()
        Me.uxLicenseFileLocationTableLayoutPanel.SuspendLayout()
        Me.uxLicenseFileDownloadPanel.SuspendLayout()
        Me.uxLicenseFileDownloadTableLayoutPanel.SuspendLayout()
        Me.uxPortalStatusGroupBox.SuspendLayout()
        Me.uxLicenseFileSourcePanel.SuspendLayout()
        Me.uxLicenseFileSourceTableLayoutPanel.SuspendLayout()
        Me.uxIntroPanel.SuspendLayout()
        Me.uxIntroTableLayoutPanel.SuspendLayout()
        Me.uxNavigationPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxFinishedPanel
        '
        Me.uxFinishedPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxFinishedPanel.Controls.Add(Me.uxFinishedLabel)
        resources.ApplyResources(Me.uxFinishedPanel, "uxFinishedPanel")
        Me.uxFinishedPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFinishedPanel.Name = "uxFinishedPanel"
        Me.uxFinishedPanel.Tag = "1000"
        '
        'uxFinishedLabel
        '
        resources.ApplyResources(Me.uxFinishedLabel, "uxFinishedLabel")
        Me.uxFinishedLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxFinishedLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFinishedLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxFinishedLabel.Name = "uxFinishedLabel"
        Me.uxFinishedLabel.Tag = "1001"
        '
        'uxOrderTransferInfoPanel
        '
        Me.uxOrderTransferInfoPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxOrderTransferInfoPanel.Controls.Add(Me.uxOrderTransferInfoTableLayoutPanel)
        resources.ApplyResources(Me.uxOrderTransferInfoPanel, "uxOrderTransferInfoPanel")
        Me.uxOrderTransferInfoPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOrderTransferInfoPanel.Name = "uxOrderTransferInfoPanel"
        Me.uxOrderTransferInfoPanel.Tag = "1000"
        '
        'uxOrderTransferInfoTableLayoutPanel
        '
        resources.ApplyResources(Me.uxOrderTransferInfoTableLayoutPanel, "uxOrderTransferInfoTableLayoutPanel")
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxOrderTransferInfoLabel, 0, 0)
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxROEEmailAddressLabel, 0, 7)
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxROEEmailAddressTextBox, 1, 7)
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxROEPhoneLabel, 0, 6)
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxROECompanyNameLabel, 0, 1)
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxROEZipLabel, 0, 5)
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxROECompanyNameTextBox, 1, 1)
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxROEStateLabel, 0, 4)
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxROEPhoneTextBox, 1, 6)
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxROEZipTextBox, 1, 5)
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxROEAddressTextBox, 1, 2)
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxROEStateTextBox, 1, 4)
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxROEAddressLabel, 0, 2)
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxROECityTextBox, 1, 3)
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxROECityLabel, 0, 3)
        Me.uxOrderTransferInfoTableLayoutPanel.Controls.Add(Me.uxEmailAddressInfoPanel, 1, 8)
        Me.uxOrderTransferInfoTableLayoutPanel.Name = "uxOrderTransferInfoTableLayoutPanel"
        '
        'uxOrderTransferInfoLabel
        '
        resources.ApplyResources(Me.uxOrderTransferInfoLabel, "uxOrderTransferInfoLabel")
        Me.uxOrderTransferInfoLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxOrderTransferInfoTableLayoutPanel.SetColumnSpan(Me.uxOrderTransferInfoLabel, 2)
        Me.uxOrderTransferInfoLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOrderTransferInfoLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxOrderTransferInfoLabel.Name = "uxOrderTransferInfoLabel"
        Me.uxOrderTransferInfoLabel.Tag = "1001"
        '
        'uxROEEmailAddressLabel
        '
        resources.ApplyResources(Me.uxROEEmailAddressLabel, "uxROEEmailAddressLabel")
        Me.uxROEEmailAddressLabel.Name = "uxROEEmailAddressLabel"
        '
        'uxROEEmailAddressTextBox
        '
        resources.ApplyResources(Me.uxROEEmailAddressTextBox, "uxROEEmailAddressTextBox")
        Me.uxROEEmailAddressTextBox.Name = "uxROEEmailAddressTextBox"
        '
        'uxROEPhoneLabel
        '
        resources.ApplyResources(Me.uxROEPhoneLabel, "uxROEPhoneLabel")
        Me.uxROEPhoneLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxROEPhoneLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxROEPhoneLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxROEPhoneLabel.Name = "uxROEPhoneLabel"
        '
        'uxROECompanyNameLabel
        '
        resources.ApplyResources(Me.uxROECompanyNameLabel, "uxROECompanyNameLabel")
        Me.uxROECompanyNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxROECompanyNameLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxROECompanyNameLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxROECompanyNameLabel.Name = "uxROECompanyNameLabel"
        '
        'uxROEZipLabel
        '
        resources.ApplyResources(Me.uxROEZipLabel, "uxROEZipLabel")
        Me.uxROEZipLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxROEZipLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxROEZipLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxROEZipLabel.Name = "uxROEZipLabel"
        '
        'uxROECompanyNameTextBox
        '
        Me.uxROECompanyNameTextBox.AcceptsReturn = True
        Me.uxROECompanyNameTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxROECompanyNameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxROECompanyNameTextBox, "uxROECompanyNameTextBox")
        Me.uxROECompanyNameTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxROECompanyNameTextBox.Name = "uxROECompanyNameTextBox"
        '
        'uxROEStateLabel
        '
        resources.ApplyResources(Me.uxROEStateLabel, "uxROEStateLabel")
        Me.uxROEStateLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxROEStateLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxROEStateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxROEStateLabel.Name = "uxROEStateLabel"
        '
        'uxROEPhoneTextBox
        '
        Me.uxROEPhoneTextBox.AllowPromptAsInput = False
        resources.ApplyResources(Me.uxROEPhoneTextBox, "uxROEPhoneTextBox")
        Me.uxROEPhoneTextBox.Name = "uxROEPhoneTextBox"
        Me.uxROEPhoneTextBox.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'uxROEZipTextBox
        '
        Me.uxROEZipTextBox.AcceptsReturn = True
        Me.uxROEZipTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxROEZipTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxROEZipTextBox, "uxROEZipTextBox")
        Me.uxROEZipTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxROEZipTextBox.Name = "uxROEZipTextBox"
        '
        'uxROEAddressTextBox
        '
        Me.uxROEAddressTextBox.AcceptsReturn = True
        Me.uxROEAddressTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxROEAddressTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxROEAddressTextBox, "uxROEAddressTextBox")
        Me.uxROEAddressTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxROEAddressTextBox.Name = "uxROEAddressTextBox"
        '
        'uxROEStateTextBox
        '
        Me.uxROEStateTextBox.AcceptsReturn = True
        Me.uxROEStateTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxROEStateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxROEStateTextBox, "uxROEStateTextBox")
        Me.uxROEStateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxROEStateTextBox.Name = "uxROEStateTextBox"
        '
        'uxROEAddressLabel
        '
        resources.ApplyResources(Me.uxROEAddressLabel, "uxROEAddressLabel")
        Me.uxROEAddressLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxROEAddressLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxROEAddressLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxROEAddressLabel.Name = "uxROEAddressLabel"
        '
        'uxROECityTextBox
        '
        Me.uxROECityTextBox.AcceptsReturn = True
        Me.uxROECityTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxROECityTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxROECityTextBox, "uxROECityTextBox")
        Me.uxROECityTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxROECityTextBox.Name = "uxROECityTextBox"
        '
        'uxROECityLabel
        '
        resources.ApplyResources(Me.uxROECityLabel, "uxROECityLabel")
        Me.uxROECityLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxROECityLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxROECityLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxROECityLabel.Name = "uxROECityLabel"
        '
        'uxEmailAddressInfoPanel
        '
        Me.uxEmailAddressInfoPanel.Controls.Add(Me.uxEmailAddressInfoLabel)
        resources.ApplyResources(Me.uxEmailAddressInfoPanel, "uxEmailAddressInfoPanel")
        Me.uxEmailAddressInfoPanel.Name = "uxEmailAddressInfoPanel"
        '
        'uxEmailAddressInfoLabel
        '
        resources.ApplyResources(Me.uxEmailAddressInfoLabel, "uxEmailAddressInfoLabel")
        Me.uxEmailAddressInfoLabel.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxEmailAddressInfoLabel.Name = "uxEmailAddressInfoLabel"
        '
        'uxPictureBox
        '
        Me.uxPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxPictureBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPictureBox.Image = My.Resources.Resources.SetupWizardGraphic
        resources.ApplyResources(Me.uxPictureBox, "uxPictureBox")
        Me.uxPictureBox.Name = "uxPictureBox"
        Me.uxPictureBox.TabStop = False
        '
        'uxOrderTransfersPanel
        '
        Me.uxOrderTransfersPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxOrderTransfersPanel.Controls.Add(Me.uxOrderTransfersTableLayoutPanel)
        resources.ApplyResources(Me.uxOrderTransfersPanel, "uxOrderTransfersPanel")
        Me.uxOrderTransfersPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOrderTransfersPanel.Name = "uxOrderTransfersPanel"
        Me.uxOrderTransfersPanel.Tag = "1000"
        '
        'uxOrderTransfersTableLayoutPanel
        '
        resources.ApplyResources(Me.uxOrderTransfersTableLayoutPanel, "uxOrderTransfersTableLayoutPanel")
        Me.uxOrderTransfersTableLayoutPanel.Controls.Add(Me.uxOrderTransfersLabel, 0, 0)
        Me.uxOrderTransfersTableLayoutPanel.Controls.Add(Me.uxOrderTransferCheckedListBox, 0, 3)
        Me.uxOrderTransfersTableLayoutPanel.Controls.Add(Me.uxOrderTransferYesRadioButton, 1, 1)
        Me.uxOrderTransfersTableLayoutPanel.Controls.Add(Me.uxOrderTransferNoRadioButton, 1, 2)
        Me.uxOrderTransfersTableLayoutPanel.Name = "uxOrderTransfersTableLayoutPanel"
        '
        'uxOrderTransfersLabel
        '
        resources.ApplyResources(Me.uxOrderTransfersLabel, "uxOrderTransfersLabel")
        Me.uxOrderTransfersLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxOrderTransfersTableLayoutPanel.SetColumnSpan(Me.uxOrderTransfersLabel, 2)
        Me.uxOrderTransfersLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOrderTransfersLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxOrderTransfersLabel.Name = "uxOrderTransfersLabel"
        Me.uxOrderTransfersLabel.Tag = "1001"
        '
        'uxOrderTransferCheckedListBox
        '
        Me.uxOrderTransferCheckedListBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxOrderTransferCheckedListBox.CheckOnClick = True
        Me.uxOrderTransfersTableLayoutPanel.SetColumnSpan(Me.uxOrderTransferCheckedListBox, 2)
        Me.uxOrderTransferCheckedListBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxOrderTransferCheckedListBox, "uxOrderTransferCheckedListBox")
        Me.uxOrderTransferCheckedListBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxOrderTransferCheckedListBox.Name = "uxOrderTransferCheckedListBox"
        '
        'uxOrderTransferYesRadioButton
        '
        resources.ApplyResources(Me.uxOrderTransferYesRadioButton, "uxOrderTransferYesRadioButton")
        Me.uxOrderTransferYesRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxOrderTransferYesRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOrderTransferYesRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOrderTransferYesRadioButton.Name = "uxOrderTransferYesRadioButton"
        Me.uxOrderTransferYesRadioButton.TabStop = True
        Me.uxOrderTransferYesRadioButton.UseVisualStyleBackColor = False
        '
        'uxOrderTransferNoRadioButton
        '
        resources.ApplyResources(Me.uxOrderTransferNoRadioButton, "uxOrderTransferNoRadioButton")
        Me.uxOrderTransferNoRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxOrderTransferNoRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOrderTransferNoRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOrderTransferNoRadioButton.Name = "uxOrderTransferNoRadioButton"
        Me.uxOrderTransferNoRadioButton.TabStop = True
        Me.uxOrderTransferNoRadioButton.UseVisualStyleBackColor = False
        '
        'uxSiteIdPanel
        '
        Me.uxSiteIdPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxSiteIdPanel.Controls.Add(Me.uxSiteIdTableLayoutPanel)
        resources.ApplyResources(Me.uxSiteIdPanel, "uxSiteIdPanel")
        Me.uxSiteIdPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSiteIdPanel.Name = "uxSiteIdPanel"
        Me.uxSiteIdPanel.Tag = "1000"
        '
        'uxSiteIdTableLayoutPanel
        '
        resources.ApplyResources(Me.uxSiteIdTableLayoutPanel, "uxSiteIdTableLayoutPanel")
        Me.uxSiteIdTableLayoutPanel.Controls.Add(Me.uxSiteIdLabel, 0, 0)
        Me.uxSiteIdTableLayoutPanel.Controls.Add(Me.uxSiteIdNoteLabel, 0, 3)
        Me.uxSiteIdTableLayoutPanel.Controls.Add(Me.uxSiteIdTextBox, 0, 1)
        Me.uxSiteIdTableLayoutPanel.Name = "uxSiteIdTableLayoutPanel"
        '
        'uxSiteIdLabel
        '
        resources.ApplyResources(Me.uxSiteIdLabel, "uxSiteIdLabel")
        Me.uxSiteIdLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSiteIdLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSiteIdLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSiteIdLabel.Name = "uxSiteIdLabel"
        Me.uxSiteIdLabel.Tag = "1001"
        '
        'uxSiteIdNoteLabel
        '
        resources.ApplyResources(Me.uxSiteIdNoteLabel, "uxSiteIdNoteLabel")
        Me.uxSiteIdNoteLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxSiteIdNoteLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSiteIdNoteLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSiteIdNoteLabel.Name = "uxSiteIdNoteLabel"
        '
        'uxSiteIdTextBox
        '
        Me.uxSiteIdTextBox.AcceptsReturn = True
        Me.uxSiteIdTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxSiteIdTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxSiteIdTextBox, "uxSiteIdTextBox")
        Me.uxSiteIdTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSiteIdTextBox.Name = "uxSiteIdTextBox"
        '
        'uxSuppliersPanel
        '
        Me.uxSuppliersPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxSuppliersPanel.Controls.Add(Me.uxSuppliersTableLayoutPanel)
        Me.uxSuppliersPanel.Controls.Add(Me._linTransferType_1)
        resources.ApplyResources(Me.uxSuppliersPanel, "uxSuppliersPanel")
        Me.uxSuppliersPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSuppliersPanel.Name = "uxSuppliersPanel"
        Me.uxSuppliersPanel.Tag = "1000"
        '
        'uxSuppliersTableLayoutPanel
        '
        resources.ApplyResources(Me.uxSuppliersTableLayoutPanel, "uxSuppliersTableLayoutPanel")
        Me.uxSuppliersTableLayoutPanel.Controls.Add(Me.uxSuppliersLabel, 0, 0)
        Me.uxSuppliersTableLayoutPanel.Controls.Add(Me.uxSupplierListPanel, 0, 2)
        Me.uxSuppliersTableLayoutPanel.Controls.Add(Me.uxSupplierLineLabel, 0, 1)
        Me.uxSuppliersTableLayoutPanel.Name = "uxSuppliersTableLayoutPanel"
        '
        'uxSuppliersLabel
        '
        resources.ApplyResources(Me.uxSuppliersLabel, "uxSuppliersLabel")
        Me.uxSuppliersLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSuppliersTableLayoutPanel.SetColumnSpan(Me.uxSuppliersLabel, 2)
        Me.uxSuppliersLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSuppliersLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSuppliersLabel.Name = "uxSuppliersLabel"
        Me.uxSuppliersLabel.Tag = "1001"
        '
        'uxSupplierListPanel
        '
        resources.ApplyResources(Me.uxSupplierListPanel, "uxSupplierListPanel")
        Me.uxSupplierListPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxSuppliersTableLayoutPanel.SetColumnSpan(Me.uxSupplierListPanel, 2)
        Me.uxSupplierListPanel.Controls.Add(Me.uxSupplierListTableLayoutPanel)
        Me.uxSupplierListPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSupplierListPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSupplierListPanel.Name = "uxSupplierListPanel"
        Me.uxSupplierListPanel.TabStop = True
        '
        'uxSupplierListTableLayoutPanel
        '
        resources.ApplyResources(Me.uxSupplierListTableLayoutPanel, "uxSupplierListTableLayoutPanel")
        Me.uxSupplierListTableLayoutPanel.Name = "uxSupplierListTableLayoutPanel"
        '
        'uxSupplierLineLabel
        '
        Me.uxSupplierLineLabel.BackColor = System.Drawing.SystemColors.ControlDark
        Me.uxSuppliersTableLayoutPanel.SetColumnSpan(Me.uxSupplierLineLabel, 2)
        resources.ApplyResources(Me.uxSupplierLineLabel, "uxSupplierLineLabel")
        Me.uxSupplierLineLabel.Name = "uxSupplierLineLabel"
        '
        '_linTransferType_1
        '
        Me._linTransferType_1.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me._linTransferType_1, "_linTransferType_1")
        Me._linTransferType_1.Name = "_linTransferType_1"
        '
        'uxDirectoriesPanel
        '
        Me.uxDirectoriesPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxDirectoriesPanel.Controls.Add(Me.uxDirectoriesTableLayoutPanel)
        resources.ApplyResources(Me.uxDirectoriesPanel, "uxDirectoriesPanel")
        Me.uxDirectoriesPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxDirectoriesPanel.Name = "uxDirectoriesPanel"
        Me.uxDirectoriesPanel.Tag = "1000"
        '
        'uxDirectoriesTableLayoutPanel
        '
        resources.ApplyResources(Me.uxDirectoriesTableLayoutPanel, "uxDirectoriesTableLayoutPanel")
        Me.uxDirectoriesTableLayoutPanel.Controls.Add(Me.uxDirectoriesLabel, 0, 0)
        Me.uxDirectoriesTableLayoutPanel.Controls.Add(Me.uxBrowseArchiveButton, 0, 10)
        Me.uxDirectoriesTableLayoutPanel.Controls.Add(Me.uxExportLabel, 0, 2)
        Me.uxDirectoriesTableLayoutPanel.Controls.Add(Me.uxArchiveTextBox, 0, 9)
        Me.uxDirectoriesTableLayoutPanel.Controls.Add(Me.uxExportTextBox, 0, 3)
        Me.uxDirectoriesTableLayoutPanel.Controls.Add(Me.uxArchiveLabel, 0, 8)
        Me.uxDirectoriesTableLayoutPanel.Controls.Add(Me.uxBrowseImportButton, 0, 7)
        Me.uxDirectoriesTableLayoutPanel.Controls.Add(Me.uxBrowseExportButton, 0, 4)
        Me.uxDirectoriesTableLayoutPanel.Controls.Add(Me.uxImportTextBox, 0, 6)
        Me.uxDirectoriesTableLayoutPanel.Controls.Add(Me.uxImportLabel, 0, 5)
        Me.uxDirectoriesTableLayoutPanel.Name = "uxDirectoriesTableLayoutPanel"
        '
        'uxDirectoriesLabel
        '
        resources.ApplyResources(Me.uxDirectoriesLabel, "uxDirectoriesLabel")
        Me.uxDirectoriesLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxDirectoriesLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxDirectoriesLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxDirectoriesLabel.Name = "uxDirectoriesLabel"
        Me.uxDirectoriesLabel.Tag = "1001"
        '
        'uxBrowseArchiveButton
        '
        resources.ApplyResources(Me.uxBrowseArchiveButton, "uxBrowseArchiveButton")
        Me.uxBrowseArchiveButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxBrowseArchiveButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxBrowseArchiveButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxBrowseArchiveButton.Name = "uxBrowseArchiveButton"
        Me.uxBrowseArchiveButton.UseVisualStyleBackColor = True
        '
        'uxExportLabel
        '
        resources.ApplyResources(Me.uxExportLabel, "uxExportLabel")
        Me.uxExportLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxExportLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxExportLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxExportLabel.Name = "uxExportLabel"
        '
        'uxArchiveTextBox
        '
        Me.uxArchiveTextBox.AcceptsReturn = True
        Me.uxArchiveTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxArchiveTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxArchiveTextBox, "uxArchiveTextBox")
        Me.uxArchiveTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxArchiveTextBox.Name = "uxArchiveTextBox"
        '
        'uxExportTextBox
        '
        Me.uxExportTextBox.AcceptsReturn = True
        Me.uxExportTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxExportTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxExportTextBox, "uxExportTextBox")
        Me.uxExportTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxExportTextBox.Name = "uxExportTextBox"
        '
        'uxArchiveLabel
        '
        resources.ApplyResources(Me.uxArchiveLabel, "uxArchiveLabel")
        Me.uxArchiveLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxArchiveLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxArchiveLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxArchiveLabel.Name = "uxArchiveLabel"
        '
        'uxBrowseImportButton
        '
        resources.ApplyResources(Me.uxBrowseImportButton, "uxBrowseImportButton")
        Me.uxBrowseImportButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxBrowseImportButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxBrowseImportButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxBrowseImportButton.Name = "uxBrowseImportButton"
        Me.uxBrowseImportButton.UseVisualStyleBackColor = True
        '
        'uxBrowseExportButton
        '
        resources.ApplyResources(Me.uxBrowseExportButton, "uxBrowseExportButton")
        Me.uxBrowseExportButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxBrowseExportButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxBrowseExportButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxBrowseExportButton.Name = "uxBrowseExportButton"
        Me.uxBrowseExportButton.UseVisualStyleBackColor = True
        '
        'uxImportTextBox
        '
        Me.uxImportTextBox.AcceptsReturn = True
        Me.uxImportTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxImportTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxImportTextBox, "uxImportTextBox")
        Me.uxImportTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxImportTextBox.Name = "uxImportTextBox"
        '
        'uxImportLabel
        '
        resources.ApplyResources(Me.uxImportLabel, "uxImportLabel")
        Me.uxImportLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxImportLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxImportLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxImportLabel.Name = "uxImportLabel"
        '
        'uxDatabasesPanel
        '
        Me.uxDatabasesPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxDatabasesPanel.Controls.Add(Me.uxDatabasesTableLayoutPanel)
        resources.ApplyResources(Me.uxDatabasesPanel, "uxDatabasesPanel")
        Me.uxDatabasesPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxDatabasesPanel.Name = "uxDatabasesPanel"
        Me.uxDatabasesPanel.Tag = "1000"
        '
        'uxDatabasesTableLayoutPanel
        '
        resources.ApplyResources(Me.uxDatabasesTableLayoutPanel, "uxDatabasesTableLayoutPanel")
        Me.uxDatabasesTableLayoutPanel.Controls.Add(Me.uxBrowseNewQuotesDbButton, 1, 10)
        Me.uxDatabasesTableLayoutPanel.Controls.Add(Me.uxDatabasesLabel, 0, 0)
        Me.uxDatabasesTableLayoutPanel.Controls.Add(Me.uxUseExistingQuotesDbRadioButton, 0, 2)
        Me.uxDatabasesTableLayoutPanel.Controls.Add(Me.uxCreateNewQuotesDbRadioButton, 0, 7)
        Me.uxDatabasesTableLayoutPanel.Controls.Add(Me.uxExistingQuotesDbLabel, 1, 3)
        Me.uxDatabasesTableLayoutPanel.Controls.Add(Me.uxExistingQuotesDbTextBox, 1, 4)
        Me.uxDatabasesTableLayoutPanel.Controls.Add(Me.uxBrowseExistingQuotesDbButton, 1, 5)
        Me.uxDatabasesTableLayoutPanel.Controls.Add(Me.uxNewQuotesDbLabel, 1, 8)
        Me.uxDatabasesTableLayoutPanel.Controls.Add(Me.uxNewQuotesDbTextBox, 1, 9)
        Me.uxDatabasesTableLayoutPanel.Name = "uxDatabasesTableLayoutPanel"
        '
        'uxBrowseNewQuotesDbButton
        '
        resources.ApplyResources(Me.uxBrowseNewQuotesDbButton, "uxBrowseNewQuotesDbButton")
        Me.uxBrowseNewQuotesDbButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxBrowseNewQuotesDbButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxBrowseNewQuotesDbButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxBrowseNewQuotesDbButton.Name = "uxBrowseNewQuotesDbButton"
        Me.uxBrowseNewQuotesDbButton.UseVisualStyleBackColor = True
        '
        'uxDatabasesLabel
        '
        resources.ApplyResources(Me.uxDatabasesLabel, "uxDatabasesLabel")
        Me.uxDatabasesLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxDatabasesTableLayoutPanel.SetColumnSpan(Me.uxDatabasesLabel, 2)
        Me.uxDatabasesLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxDatabasesLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxDatabasesLabel.Name = "uxDatabasesLabel"
        Me.uxDatabasesLabel.Tag = "1001"
        '
        'uxUseExistingQuotesDbRadioButton
        '
        resources.ApplyResources(Me.uxUseExistingQuotesDbRadioButton, "uxUseExistingQuotesDbRadioButton")
        Me.uxUseExistingQuotesDbRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxDatabasesTableLayoutPanel.SetColumnSpan(Me.uxUseExistingQuotesDbRadioButton, 2)
        Me.uxUseExistingQuotesDbRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxUseExistingQuotesDbRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxUseExistingQuotesDbRadioButton.Name = "uxUseExistingQuotesDbRadioButton"
        Me.uxUseExistingQuotesDbRadioButton.TabStop = True
        Me.uxUseExistingQuotesDbRadioButton.UseVisualStyleBackColor = False
        '
        'uxCreateNewQuotesDbRadioButton
        '
        resources.ApplyResources(Me.uxCreateNewQuotesDbRadioButton, "uxCreateNewQuotesDbRadioButton")
        Me.uxCreateNewQuotesDbRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxDatabasesTableLayoutPanel.SetColumnSpan(Me.uxCreateNewQuotesDbRadioButton, 2)
        Me.uxCreateNewQuotesDbRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCreateNewQuotesDbRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCreateNewQuotesDbRadioButton.Name = "uxCreateNewQuotesDbRadioButton"
        Me.uxCreateNewQuotesDbRadioButton.TabStop = True
        Me.uxCreateNewQuotesDbRadioButton.UseVisualStyleBackColor = False
        '
        'uxExistingQuotesDbLabel
        '
        resources.ApplyResources(Me.uxExistingQuotesDbLabel, "uxExistingQuotesDbLabel")
        Me.uxExistingQuotesDbLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxExistingQuotesDbLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxExistingQuotesDbLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxExistingQuotesDbLabel.Name = "uxExistingQuotesDbLabel"
        '
        'uxExistingQuotesDbTextBox
        '
        Me.uxExistingQuotesDbTextBox.AcceptsReturn = True
        Me.uxExistingQuotesDbTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.uxExistingQuotesDbTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxExistingQuotesDbTextBox, "uxExistingQuotesDbTextBox")
        Me.uxExistingQuotesDbTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxExistingQuotesDbTextBox.Name = "uxExistingQuotesDbTextBox"
        '
        'uxBrowseExistingQuotesDbButton
        '
        Me.uxBrowseExistingQuotesDbButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxBrowseExistingQuotesDbButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxBrowseExistingQuotesDbButton, "uxBrowseExistingQuotesDbButton")
        Me.uxBrowseExistingQuotesDbButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxBrowseExistingQuotesDbButton.Name = "uxBrowseExistingQuotesDbButton"
        Me.uxBrowseExistingQuotesDbButton.UseVisualStyleBackColor = True
        '
        'uxNewQuotesDbLabel
        '
        resources.ApplyResources(Me.uxNewQuotesDbLabel, "uxNewQuotesDbLabel")
        Me.uxNewQuotesDbLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxNewQuotesDbLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxNewQuotesDbLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxNewQuotesDbLabel.Name = "uxNewQuotesDbLabel"
        '
        'uxNewQuotesDbTextBox
        '
        Me.uxNewQuotesDbTextBox.AcceptsReturn = True
        Me.uxNewQuotesDbTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.uxNewQuotesDbTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxNewQuotesDbTextBox, "uxNewQuotesDbTextBox")
        Me.uxNewQuotesDbTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxNewQuotesDbTextBox.Name = "uxNewQuotesDbTextBox"
        '
        'uxLicenseFileLocationPanel
        '
        Me.uxLicenseFileLocationPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxLicenseFileLocationPanel.Controls.Add(Me.uxLicenseFileLocationTableLayoutPanel)
        resources.ApplyResources(Me.uxLicenseFileLocationPanel, "uxLicenseFileLocationPanel")
        Me.uxLicenseFileLocationPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxLicenseFileLocationPanel.Name = "uxLicenseFileLocationPanel"
        Me.uxLicenseFileLocationPanel.Tag = "1000"
        '
        'uxLicenseFileLocationTableLayoutPanel
        '
        resources.ApplyResources(Me.uxLicenseFileLocationTableLayoutPanel, "uxLicenseFileLocationTableLayoutPanel")
        Me.uxLicenseFileLocationTableLayoutPanel.Controls.Add(Me.uxLicenseFileLocationLabel, 0, 0)
        Me.uxLicenseFileLocationTableLayoutPanel.Controls.Add(Me.uxCustNumTextBox, 0, 7)
        Me.uxLicenseFileLocationTableLayoutPanel.Controls.Add(Me.uxCustNumLabel, 0, 6)
        Me.uxLicenseFileLocationTableLayoutPanel.Controls.Add(Me.uxBrowseLicenseFileButton, 0, 4)
        Me.uxLicenseFileLocationTableLayoutPanel.Controls.Add(Me.uxLicenseFileTextBox, 0, 3)
        Me.uxLicenseFileLocationTableLayoutPanel.Controls.Add(Me.uxLicenseFileLabel, 0, 2)
        Me.uxLicenseFileLocationTableLayoutPanel.Name = "uxLicenseFileLocationTableLayoutPanel"
        '
        'uxLicenseFileLocationLabel
        '
        resources.ApplyResources(Me.uxLicenseFileLocationLabel, "uxLicenseFileLocationLabel")
        Me.uxLicenseFileLocationLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxLicenseFileLocationLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxLicenseFileLocationLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxLicenseFileLocationLabel.Name = "uxLicenseFileLocationLabel"
        Me.uxLicenseFileLocationLabel.Tag = "1001"
        '
        'uxCustNumTextBox
        '
        Me.uxCustNumTextBox.AcceptsReturn = True
        Me.uxCustNumTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCustNumTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxCustNumTextBox, "uxCustNumTextBox")
        Me.uxCustNumTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCustNumTextBox.Name = "uxCustNumTextBox"
        '
        'uxCustNumLabel
        '
        resources.ApplyResources(Me.uxCustNumLabel, "uxCustNumLabel")
        Me.uxCustNumLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxCustNumLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCustNumLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCustNumLabel.Name = "uxCustNumLabel"
        '
        'uxBrowseLicenseFileButton
        '
        resources.ApplyResources(Me.uxBrowseLicenseFileButton, "uxBrowseLicenseFileButton")
        Me.uxBrowseLicenseFileButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxBrowseLicenseFileButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxBrowseLicenseFileButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxBrowseLicenseFileButton.Name = "uxBrowseLicenseFileButton"
        Me.uxBrowseLicenseFileButton.UseVisualStyleBackColor = True
        '
        'uxLicenseFileTextBox
        '
        Me.uxLicenseFileTextBox.AcceptsReturn = True
        Me.uxLicenseFileTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxLicenseFileTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxLicenseFileTextBox, "uxLicenseFileTextBox")
        Me.uxLicenseFileTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxLicenseFileTextBox.Name = "uxLicenseFileTextBox"
        '
        'uxLicenseFileLabel
        '
        resources.ApplyResources(Me.uxLicenseFileLabel, "uxLicenseFileLabel")
        Me.uxLicenseFileLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxLicenseFileLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxLicenseFileLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxLicenseFileLabel.Name = "uxLicenseFileLabel"
        '
        'uxLicenseFileDownloadPanel
        '
        Me.uxLicenseFileDownloadPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxLicenseFileDownloadPanel.Controls.Add(Me.uxLicenseFileDownloadTableLayoutPanel)
        resources.ApplyResources(Me.uxLicenseFileDownloadPanel, "uxLicenseFileDownloadPanel")
        Me.uxLicenseFileDownloadPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxLicenseFileDownloadPanel.Name = "uxLicenseFileDownloadPanel"
        Me.uxLicenseFileDownloadPanel.Tag = "1000"
        '
        'uxLicenseFileDownloadTableLayoutPanel
        '
        resources.ApplyResources(Me.uxLicenseFileDownloadTableLayoutPanel, "uxLicenseFileDownloadTableLayoutPanel")
        Me.uxLicenseFileDownloadTableLayoutPanel.Controls.Add(Me.uxLicenseFileDownloadLabel, 0, 0)
        Me.uxLicenseFileDownloadTableLayoutPanel.Controls.Add(Me.uxPortalStatusGroupBox, 0, 4)
        Me.uxLicenseFileDownloadTableLayoutPanel.Controls.Add(Me.uxUserNameLabel, 0, 1)
        Me.uxLicenseFileDownloadTableLayoutPanel.Controls.Add(Me.uxGetLicenseFromPortalButton, 1, 3)
        Me.uxLicenseFileDownloadTableLayoutPanel.Controls.Add(Me.uxPasswordLabel, 0, 2)
        Me.uxLicenseFileDownloadTableLayoutPanel.Controls.Add(Me.uxPasswordTextBox, 1, 2)
        Me.uxLicenseFileDownloadTableLayoutPanel.Controls.Add(Me.uxUserNameTextBox, 1, 1)
        Me.uxLicenseFileDownloadTableLayoutPanel.Name = "uxLicenseFileDownloadTableLayoutPanel"
        '
        'uxLicenseFileDownloadLabel
        '
        resources.ApplyResources(Me.uxLicenseFileDownloadLabel, "uxLicenseFileDownloadLabel")
        Me.uxLicenseFileDownloadLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxLicenseFileDownloadTableLayoutPanel.SetColumnSpan(Me.uxLicenseFileDownloadLabel, 2)
        Me.uxLicenseFileDownloadLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxLicenseFileDownloadLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxLicenseFileDownloadLabel.Name = "uxLicenseFileDownloadLabel"
        Me.uxLicenseFileDownloadLabel.Tag = "1001"
        '
        'uxPortalStatusGroupBox
        '
        Me.uxPortalStatusGroupBox.BackColor = System.Drawing.SystemColors.Control
        Me.uxLicenseFileDownloadTableLayoutPanel.SetColumnSpan(Me.uxPortalStatusGroupBox, 2)
        Me.uxPortalStatusGroupBox.Controls.Add(Me.uxPortalLinkLabel)
        Me.uxPortalStatusGroupBox.Controls.Add(Me.uxPortalStatusLabel)
        resources.ApplyResources(Me.uxPortalStatusGroupBox, "uxPortalStatusGroupBox")
        Me.uxPortalStatusGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPortalStatusGroupBox.Name = "uxPortalStatusGroupBox"
        Me.uxPortalStatusGroupBox.TabStop = False
        '
        'uxPortalLinkLabel
        '
        resources.ApplyResources(Me.uxPortalLinkLabel, "uxPortalLinkLabel")
        Me.uxPortalLinkLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxPortalLinkLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uxPortalLinkLabel.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxPortalLinkLabel.Name = "uxPortalLinkLabel"
        '
        'uxPortalStatusLabel
        '
        resources.ApplyResources(Me.uxPortalStatusLabel, "uxPortalStatusLabel")
        Me.uxPortalStatusLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxPortalStatusLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uxPortalStatusLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPortalStatusLabel.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxPortalStatusLabel.Name = "uxPortalStatusLabel"
        '
        'uxUserNameLabel
        '
        resources.ApplyResources(Me.uxUserNameLabel, "uxUserNameLabel")
        Me.uxUserNameLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxUserNameLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxUserNameLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxUserNameLabel.Name = "uxUserNameLabel"
        '
        'uxGetLicenseFromPortalButton
        '
        resources.ApplyResources(Me.uxGetLicenseFromPortalButton, "uxGetLicenseFromPortalButton")
        Me.uxGetLicenseFromPortalButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxGetLicenseFromPortalButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxGetLicenseFromPortalButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxGetLicenseFromPortalButton.Name = "uxGetLicenseFromPortalButton"
        Me.uxGetLicenseFromPortalButton.UseVisualStyleBackColor = True
        '
        'uxPasswordLabel
        '
        resources.ApplyResources(Me.uxPasswordLabel, "uxPasswordLabel")
        Me.uxPasswordLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxPasswordLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPasswordLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPasswordLabel.Name = "uxPasswordLabel"
        '
        'uxPasswordTextBox
        '
        Me.uxPasswordTextBox.AcceptsReturn = True
        Me.uxPasswordTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxPasswordTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxPasswordTextBox, "uxPasswordTextBox")
        Me.uxPasswordTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxPasswordTextBox.Name = "uxPasswordTextBox"
        '
        'uxUserNameTextBox
        '
        Me.uxUserNameTextBox.AcceptsReturn = True
        Me.uxUserNameTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxUserNameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxUserNameTextBox, "uxUserNameTextBox")
        Me.uxUserNameTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxUserNameTextBox.Name = "uxUserNameTextBox"
        '
        'uxLicenseFileSourcePanel
        '
        Me.uxLicenseFileSourcePanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxLicenseFileSourcePanel.Controls.Add(Me.uxLicenseFileSourceTableLayoutPanel)
        resources.ApplyResources(Me.uxLicenseFileSourcePanel, "uxLicenseFileSourcePanel")
        Me.uxLicenseFileSourcePanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxLicenseFileSourcePanel.Name = "uxLicenseFileSourcePanel"
        Me.uxLicenseFileSourcePanel.Tag = "1000"
        '
        'uxLicenseFileSourceTableLayoutPanel
        '
        resources.ApplyResources(Me.uxLicenseFileSourceTableLayoutPanel, "uxLicenseFileSourceTableLayoutPanel")
        Me.uxLicenseFileSourceTableLayoutPanel.Controls.Add(Me.uxLicenseFileSourceLabel, 0, 0)
        Me.uxLicenseFileSourceTableLayoutPanel.Controls.Add(Me.uxLicenseFileSourceFileRadioButton, 1, 2)
        Me.uxLicenseFileSourceTableLayoutPanel.Controls.Add(Me.uxLicenseFileSourcePortalRadioButton, 1, 1)
        Me.uxLicenseFileSourceTableLayoutPanel.Name = "uxLicenseFileSourceTableLayoutPanel"
        '
        'uxLicenseFileSourceLabel
        '
        resources.ApplyResources(Me.uxLicenseFileSourceLabel, "uxLicenseFileSourceLabel")
        Me.uxLicenseFileSourceLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxLicenseFileSourceTableLayoutPanel.SetColumnSpan(Me.uxLicenseFileSourceLabel, 2)
        Me.uxLicenseFileSourceLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxLicenseFileSourceLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxLicenseFileSourceLabel.Name = "uxLicenseFileSourceLabel"
        Me.uxLicenseFileSourceLabel.Tag = "1001"
        '
        'uxLicenseFileSourceFileRadioButton
        '
        resources.ApplyResources(Me.uxLicenseFileSourceFileRadioButton, "uxLicenseFileSourceFileRadioButton")
        Me.uxLicenseFileSourceFileRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxLicenseFileSourceFileRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxLicenseFileSourceFileRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxLicenseFileSourceFileRadioButton.Name = "uxLicenseFileSourceFileRadioButton"
        Me.uxLicenseFileSourceFileRadioButton.TabStop = True
        Me.uxLicenseFileSourceFileRadioButton.UseVisualStyleBackColor = False
        '
        'uxLicenseFileSourcePortalRadioButton
        '
        resources.ApplyResources(Me.uxLicenseFileSourcePortalRadioButton, "uxLicenseFileSourcePortalRadioButton")
        Me.uxLicenseFileSourcePortalRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxLicenseFileSourcePortalRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxLicenseFileSourcePortalRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxLicenseFileSourcePortalRadioButton.Name = "uxLicenseFileSourcePortalRadioButton"
        Me.uxLicenseFileSourcePortalRadioButton.TabStop = True
        Me.uxLicenseFileSourcePortalRadioButton.UseVisualStyleBackColor = False
        '
        'uxIntroPanel
        '
        Me.uxIntroPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxIntroPanel.Controls.Add(Me.uxIntroTableLayoutPanel)
        resources.ApplyResources(Me.uxIntroPanel, "uxIntroPanel")
        Me.uxIntroPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxIntroPanel.Name = "uxIntroPanel"
        Me.uxIntroPanel.Tag = "1000"
        '
        'uxIntroTableLayoutPanel
        '
        resources.ApplyResources(Me.uxIntroTableLayoutPanel, "uxIntroTableLayoutPanel")
        Me.uxIntroTableLayoutPanel.Controls.Add(Me.uxIntroLabel, 0, 0)
        Me.uxIntroTableLayoutPanel.Name = "uxIntroTableLayoutPanel"
        '
        'uxIntroLabel
        '
        resources.ApplyResources(Me.uxIntroLabel, "uxIntroLabel")
        Me.uxIntroLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxIntroLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIntroLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxIntroLabel.Name = "uxIntroLabel"
        Me.uxIntroLabel.Tag = "1001"
        '
        'uxNavigationPanel
        '
        Me.uxNavigationPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxNavigationPanel.Controls.Add(Me.uxNavigationFinishButton)
        Me.uxNavigationPanel.Controls.Add(Me.uxNavigationNextButton)
        Me.uxNavigationPanel.Controls.Add(Me.uxNavigationBackButton)
        Me.uxNavigationPanel.Controls.Add(Me.uxNagivationCancelButton)
        Me.uxNavigationPanel.Controls.Add(Me.uxNavigationHelpButton)
        Me.uxNavigationPanel.Controls.Add(Me._Line1_1)
        Me.uxNavigationPanel.Controls.Add(Me._Line1_0)
        Me.uxNavigationPanel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxNavigationPanel, "uxNavigationPanel")
        Me.uxNavigationPanel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxNavigationPanel.Name = "uxNavigationPanel"
        '
        'uxNavigationFinishButton
        '
        Me.uxNavigationFinishButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxNavigationFinishButton, "uxNavigationFinishButton")
        Me.uxNavigationFinishButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxNavigationFinishButton.Name = "uxNavigationFinishButton"
        Me.uxNavigationFinishButton.Tag = "104"
        '
        'uxNavigationNextButton
        '
        Me.uxNavigationNextButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxNavigationNextButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxNavigationNextButton, "uxNavigationNextButton")
        Me.uxNavigationNextButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxNavigationNextButton.Name = "uxNavigationNextButton"
        Me.uxNavigationNextButton.Tag = "103"
        Me.uxNavigationNextButton.UseVisualStyleBackColor = True
        '
        'uxNavigationBackButton
        '
        Me.uxNavigationBackButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxNavigationBackButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxNavigationBackButton, "uxNavigationBackButton")
        Me.uxNavigationBackButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxNavigationBackButton.Name = "uxNavigationBackButton"
        Me.uxNavigationBackButton.Tag = "102"
        Me.uxNavigationBackButton.UseVisualStyleBackColor = True
        '
        'uxNagivationCancelButton
        '
        Me.uxNagivationCancelButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxNagivationCancelButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxNagivationCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.uxNagivationCancelButton, "uxNagivationCancelButton")
        Me.uxNagivationCancelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxNagivationCancelButton.Name = "uxNagivationCancelButton"
        Me.uxNagivationCancelButton.Tag = "101"
        Me.uxNagivationCancelButton.UseVisualStyleBackColor = True
        '
        'uxNavigationHelpButton
        '
        Me.uxNavigationHelpButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxNavigationHelpButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxNavigationHelpButton, "uxNavigationHelpButton")
        Me.uxNavigationHelpButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxNavigationHelpButton.Name = "uxNavigationHelpButton"
        Me.uxNavigationHelpButton.Tag = "100"
        Me.uxNavigationHelpButton.UseVisualStyleBackColor = True
        '
        '_Line1_1
        '
        Me._Line1_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me._Line1_1, "_Line1_1")
        Me._Line1_1.Name = "_Line1_1"
        '
        '_Line1_0
        '
        Me._Line1_0.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me._Line1_0, "_Line1_0")
        Me._Line1_0.Name = "_Line1_0"
        '
        'FSetup
        '
        Me.AcceptButton = Me.uxNavigationNextButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.uxNagivationCancelButton
        Me.Controls.Add(Me.uxLicenseFileSourcePanel)
        Me.Controls.Add(Me.uxDatabasesPanel)
        Me.Controls.Add(Me.uxDirectoriesPanel)
        Me.Controls.Add(Me.uxOrderTransferInfoPanel)
        Me.Controls.Add(Me.uxOrderTransfersPanel)
        Me.Controls.Add(Me.uxSuppliersPanel)
        Me.Controls.Add(Me.uxFinishedPanel)
        Me.Controls.Add(Me.uxLicenseFileDownloadPanel)
        Me.Controls.Add(Me.uxLicenseFileLocationPanel)
        Me.Controls.Add(Me.uxSiteIdPanel)
        Me.Controls.Add(Me.uxIntroPanel)
        Me.Controls.Add(Me.uxNavigationPanel)
        Me.Controls.Add(Me.uxPictureBox)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FSetup"
        Me.uxFinishedPanel.ResumeLayout(False)
        Me.uxFinishedPanel.PerformLayout()
        Me.uxOrderTransferInfoPanel.ResumeLayout(False)
        Me.uxOrderTransferInfoPanel.PerformLayout()
        Me.uxOrderTransferInfoTableLayoutPanel.ResumeLayout(False)
        Me.uxOrderTransferInfoTableLayoutPanel.PerformLayout()
        Me.uxEmailAddressInfoPanel.ResumeLayout(False)
        CType(Me.uxPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uxOrderTransfersPanel.ResumeLayout(False)
        Me.uxOrderTransfersTableLayoutPanel.ResumeLayout(False)
        Me.uxOrderTransfersTableLayoutPanel.PerformLayout()
        Me.uxSiteIdPanel.ResumeLayout(False)
        Me.uxSiteIdPanel.PerformLayout()
        Me.uxSiteIdTableLayoutPanel.ResumeLayout(False)
        Me.uxSiteIdTableLayoutPanel.PerformLayout()
        Me.uxSuppliersPanel.ResumeLayout(False)
        Me.uxSuppliersPanel.PerformLayout()
        Me.uxSuppliersTableLayoutPanel.ResumeLayout(False)
        Me.uxSuppliersTableLayoutPanel.PerformLayout()
        Me.uxSupplierListPanel.ResumeLayout(False)
        Me.uxSupplierListPanel.PerformLayout()
        Me.uxDirectoriesPanel.ResumeLayout(False)
        Me.uxDirectoriesPanel.PerformLayout()
        Me.uxDirectoriesTableLayoutPanel.ResumeLayout(False)
        Me.uxDirectoriesTableLayoutPanel.PerformLayout()
        Me.uxDatabasesPanel.ResumeLayout(False)
        Me.uxDatabasesPanel.PerformLayout()
        Me.uxDatabasesTableLayoutPanel.ResumeLayout(False)
        Me.uxDatabasesTableLayoutPanel.PerformLayout()
        Me.uxLicenseFileLocationPanel.ResumeLayout(False)
        Me.uxLicenseFileLocationPanel.PerformLayout()
        Me.uxLicenseFileLocationTableLayoutPanel.ResumeLayout(False)
        Me.uxLicenseFileLocationTableLayoutPanel.PerformLayout()
        Me.uxLicenseFileDownloadPanel.ResumeLayout(False)
        Me.uxLicenseFileDownloadPanel.PerformLayout()
        Me.uxLicenseFileDownloadTableLayoutPanel.ResumeLayout(False)
        Me.uxLicenseFileDownloadTableLayoutPanel.PerformLayout()
        Me.uxPortalStatusGroupBox.ResumeLayout(False)
        Me.uxLicenseFileSourcePanel.ResumeLayout(False)
        Me.uxLicenseFileSourcePanel.PerformLayout()
        Me.uxLicenseFileSourceTableLayoutPanel.ResumeLayout(False)
        Me.uxLicenseFileSourceTableLayoutPanel.PerformLayout()
        Me.uxIntroPanel.ResumeLayout(False)
        Me.uxIntroPanel.PerformLayout()
        Me.uxIntroTableLayoutPanel.ResumeLayout(False)
        Me.uxIntroTableLayoutPanel.PerformLayout()
        Me.uxNavigationPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

End Sub
#End Region 
End Class
