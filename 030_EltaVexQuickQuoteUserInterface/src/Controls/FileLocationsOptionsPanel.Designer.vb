Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileLocationsOptionsPanel
    Inherits FOptionsUserControlBase

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileLocationsOptionsPanel))
        Me.uxFileLocationsPanel = New System.Windows.Forms.Panel()
        Me.uxDatabaseLocationsLabel = New System.Windows.Forms.Label()
        Me.uxQuotesBackupOptionsButton = New System.Windows.Forms.Button()
        Me.uxQuotesDatabaseLabel = New System.Windows.Forms.Label()
        Me.uxNetworkDbButton = New System.Windows.Forms.Button()
        Me.uxUseExternalAddressBookCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxCustomerDbTextBox = New System.Windows.Forms.TextBox()
        Me.uxFindCustomerDbButton = New System.Windows.Forms.Button()
        Me.uxArchiveFolderTextBox = New System.Windows.Forms.TextBox()
        Me.uxFindArchiveFolderButton = New System.Windows.Forms.Button()
        Me.uxImportFolderTextBox = New System.Windows.Forms.TextBox()
        Me.uxFindImportFolderButton = New System.Windows.Forms.Button()
        Me.uxExportFolderTextBox = New System.Windows.Forms.TextBox()
        Me.uxFindExportFolderButton = New System.Windows.Forms.Button()
        Me.uxFindQuotesDbButton = New System.Windows.Forms.Button()
        Me.uxQuotesDatabaseTextBox = New System.Windows.Forms.TextBox()
        Me.uxExternalAddressBookLineLabel = New System.Windows.Forms.Label()
        Me.uxExternalAddressBookLabel = New System.Windows.Forms.Label()
        Me.uxCustomerDbLabel = New System.Windows.Forms.Label()
        Me.uxCustomerDbInfoPictureBox = New System.Windows.Forms.PictureBox()
        Me.uxQuotesDbInfoPictureBox = New System.Windows.Forms.PictureBox()
        Me.uxArchiveFolderLabel = New System.Windows.Forms.Label()
        Me.uxImportFolderLabel = New System.Windows.Forms.Label()
        Me.uxExportFolderLabel = New System.Windows.Forms.Label()
        Me.uxFoldersLabel = New System.Windows.Forms.Label()
        Me.uxFoldersLineLabel = New System.Windows.Forms.Label()
        Me.uxDatabaseLocationsLineLabel = New System.Windows.Forms.Label()
        Me.uxFindAutoUpdatesFolderButton = New System.Windows.Forms.Button()
        Me.uxClearDownloadedUpdatesFolderButton = New System.Windows.Forms.Button()
        Me.uxAutoCheckForUpdatesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxAutoUpdatesFolderTextBox = New System.Windows.Forms.TextBox()
        Me.uxAutoUpdatesFolderLabel = New System.Windows.Forms.Label()
        Me.uxQuickQuoteUpdatesLineLabel = New System.Windows.Forms.Label()
        Me.uxQuickQuoteUpdatesLabel = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ilsOptions = New System.Windows.Forms.ImageList(Me.components)
        Me.uxFileLocationsPanel.SuspendLayout()
        CType(Me.uxCustomerDbInfoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uxQuotesDbInfoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uxFileLocationsPanel
        '
        resources.ApplyResources(Me.uxFileLocationsPanel, "uxFileLocationsPanel")
        Me.uxFileLocationsPanel.Controls.Add(Me.uxDatabaseLocationsLabel)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxQuotesBackupOptionsButton)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxQuotesDatabaseLabel)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxNetworkDbButton)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxUseExternalAddressBookCheckBox)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxCustomerDbTextBox)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxFindCustomerDbButton)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxArchiveFolderTextBox)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxFindArchiveFolderButton)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxImportFolderTextBox)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxFindImportFolderButton)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxExportFolderTextBox)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxFindExportFolderButton)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxFindQuotesDbButton)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxQuotesDatabaseTextBox)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxExternalAddressBookLineLabel)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxExternalAddressBookLabel)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxCustomerDbLabel)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxCustomerDbInfoPictureBox)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxQuotesDbInfoPictureBox)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxArchiveFolderLabel)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxImportFolderLabel)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxExportFolderLabel)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxFoldersLabel)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxFoldersLineLabel)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxDatabaseLocationsLineLabel)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxFindAutoUpdatesFolderButton)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxClearDownloadedUpdatesFolderButton)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxAutoCheckForUpdatesCheckBox)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxAutoUpdatesFolderTextBox)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxAutoUpdatesFolderLabel)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxQuickQuoteUpdatesLineLabel)
        Me.uxFileLocationsPanel.Controls.Add(Me.uxQuickQuoteUpdatesLabel)
        Me.uxFileLocationsPanel.Name = "uxFileLocationsPanel"
        Me.ToolTip1.SetToolTip(Me.uxFileLocationsPanel, resources.GetString("uxFileLocationsPanel.ToolTip"))
        '
        'uxDatabaseLocationsLabel
        '
        resources.ApplyResources(Me.uxDatabaseLocationsLabel, "uxDatabaseLocationsLabel")
        Me.uxDatabaseLocationsLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxDatabaseLocationsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxDatabaseLocationsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxDatabaseLocationsLabel.Name = "uxDatabaseLocationsLabel"
        Me.ToolTip1.SetToolTip(Me.uxDatabaseLocationsLabel, resources.GetString("uxDatabaseLocationsLabel.ToolTip"))
        '
        'uxQuotesBackupOptionsButton
        '
        resources.ApplyResources(Me.uxQuotesBackupOptionsButton, "uxQuotesBackupOptionsButton")
        Me.uxQuotesBackupOptionsButton.AllowDrop = True
        Me.uxQuotesBackupOptionsButton.Name = "uxQuotesBackupOptionsButton"
        Me.ToolTip1.SetToolTip(Me.uxQuotesBackupOptionsButton, resources.GetString("uxQuotesBackupOptionsButton.ToolTip"))
        Me.uxQuotesBackupOptionsButton.UseVisualStyleBackColor = True
        '
        'uxQuotesDatabaseLabel
        '
        resources.ApplyResources(Me.uxQuotesDatabaseLabel, "uxQuotesDatabaseLabel")
        Me.uxQuotesDatabaseLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxQuotesDatabaseLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuotesDatabaseLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxQuotesDatabaseLabel.Name = "uxQuotesDatabaseLabel"
        Me.ToolTip1.SetToolTip(Me.uxQuotesDatabaseLabel, resources.GetString("uxQuotesDatabaseLabel.ToolTip"))
        '
        'uxNetworkDbButton
        '
        resources.ApplyResources(Me.uxNetworkDbButton, "uxNetworkDbButton")
        Me.uxNetworkDbButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxNetworkDbButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxNetworkDbButton.Name = "uxNetworkDbButton"
        Me.ToolTip1.SetToolTip(Me.uxNetworkDbButton, resources.GetString("uxNetworkDbButton.ToolTip"))
        Me.uxNetworkDbButton.UseVisualStyleBackColor = True
        '
        'uxUseExternalAddressBookCheckBox
        '
        resources.ApplyResources(Me.uxUseExternalAddressBookCheckBox, "uxUseExternalAddressBookCheckBox")
        Me.uxUseExternalAddressBookCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxUseExternalAddressBookCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxUseExternalAddressBookCheckBox.Name = "uxUseExternalAddressBookCheckBox"
        Me.ToolTip1.SetToolTip(Me.uxUseExternalAddressBookCheckBox, resources.GetString("uxUseExternalAddressBookCheckBox.ToolTip"))
        Me.uxUseExternalAddressBookCheckBox.UseVisualStyleBackColor = False
        '
        'uxCustomerDbTextBox
        '
        Me.uxCustomerDbTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxCustomerDbTextBox, "uxCustomerDbTextBox")
        Me.uxCustomerDbTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCustomerDbTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxCustomerDbTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCustomerDbTextBox.Name = "uxCustomerDbTextBox"
        Me.ToolTip1.SetToolTip(Me.uxCustomerDbTextBox, resources.GetString("uxCustomerDbTextBox.ToolTip"))
        '
        'uxFindCustomerDbButton
        '
        resources.ApplyResources(Me.uxFindCustomerDbButton, "uxFindCustomerDbButton")
        Me.uxFindCustomerDbButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxFindCustomerDbButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFindCustomerDbButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFindCustomerDbButton.Name = "uxFindCustomerDbButton"
        Me.ToolTip1.SetToolTip(Me.uxFindCustomerDbButton, resources.GetString("uxFindCustomerDbButton.ToolTip"))
        Me.uxFindCustomerDbButton.UseVisualStyleBackColor = True
        '
        'uxArchiveFolderTextBox
        '
        Me.uxArchiveFolderTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxArchiveFolderTextBox, "uxArchiveFolderTextBox")
        Me.uxArchiveFolderTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxArchiveFolderTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxArchiveFolderTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxArchiveFolderTextBox.Name = "uxArchiveFolderTextBox"
        Me.ToolTip1.SetToolTip(Me.uxArchiveFolderTextBox, resources.GetString("uxArchiveFolderTextBox.ToolTip"))
        '
        'uxFindArchiveFolderButton
        '
        resources.ApplyResources(Me.uxFindArchiveFolderButton, "uxFindArchiveFolderButton")
        Me.uxFindArchiveFolderButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxFindArchiveFolderButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFindArchiveFolderButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFindArchiveFolderButton.Name = "uxFindArchiveFolderButton"
        Me.ToolTip1.SetToolTip(Me.uxFindArchiveFolderButton, resources.GetString("uxFindArchiveFolderButton.ToolTip"))
        Me.uxFindArchiveFolderButton.UseVisualStyleBackColor = True
        '
        'uxImportFolderTextBox
        '
        Me.uxImportFolderTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxImportFolderTextBox, "uxImportFolderTextBox")
        Me.uxImportFolderTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxImportFolderTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxImportFolderTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxImportFolderTextBox.Name = "uxImportFolderTextBox"
        Me.ToolTip1.SetToolTip(Me.uxImportFolderTextBox, resources.GetString("uxImportFolderTextBox.ToolTip"))
        '
        'uxFindImportFolderButton
        '
        resources.ApplyResources(Me.uxFindImportFolderButton, "uxFindImportFolderButton")
        Me.uxFindImportFolderButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxFindImportFolderButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFindImportFolderButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFindImportFolderButton.Name = "uxFindImportFolderButton"
        Me.ToolTip1.SetToolTip(Me.uxFindImportFolderButton, resources.GetString("uxFindImportFolderButton.ToolTip"))
        Me.uxFindImportFolderButton.UseVisualStyleBackColor = True
        '
        'uxExportFolderTextBox
        '
        Me.uxExportFolderTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxExportFolderTextBox, "uxExportFolderTextBox")
        Me.uxExportFolderTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxExportFolderTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxExportFolderTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxExportFolderTextBox.Name = "uxExportFolderTextBox"
        Me.ToolTip1.SetToolTip(Me.uxExportFolderTextBox, resources.GetString("uxExportFolderTextBox.ToolTip"))
        '
        'uxFindExportFolderButton
        '
        resources.ApplyResources(Me.uxFindExportFolderButton, "uxFindExportFolderButton")
        Me.uxFindExportFolderButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxFindExportFolderButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFindExportFolderButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFindExportFolderButton.Name = "uxFindExportFolderButton"
        Me.ToolTip1.SetToolTip(Me.uxFindExportFolderButton, resources.GetString("uxFindExportFolderButton.ToolTip"))
        Me.uxFindExportFolderButton.UseVisualStyleBackColor = True
        '
        'uxFindQuotesDbButton
        '
        resources.ApplyResources(Me.uxFindQuotesDbButton, "uxFindQuotesDbButton")
        Me.uxFindQuotesDbButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxFindQuotesDbButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFindQuotesDbButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFindQuotesDbButton.Name = "uxFindQuotesDbButton"
        Me.ToolTip1.SetToolTip(Me.uxFindQuotesDbButton, resources.GetString("uxFindQuotesDbButton.ToolTip"))
        Me.uxFindQuotesDbButton.UseVisualStyleBackColor = True
        '
        'uxQuotesDatabaseTextBox
        '
        Me.uxQuotesDatabaseTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxQuotesDatabaseTextBox, "uxQuotesDatabaseTextBox")
        Me.uxQuotesDatabaseTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxQuotesDatabaseTextBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.uxQuotesDatabaseTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxQuotesDatabaseTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxQuotesDatabaseTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxQuotesDatabaseTextBox.Name = "uxQuotesDatabaseTextBox"
        Me.ToolTip1.SetToolTip(Me.uxQuotesDatabaseTextBox, resources.GetString("uxQuotesDatabaseTextBox.ToolTip"))
        '
        'uxExternalAddressBookLineLabel
        '
        resources.ApplyResources(Me.uxExternalAddressBookLineLabel, "uxExternalAddressBookLineLabel")
        Me.uxExternalAddressBookLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxExternalAddressBookLineLabel.Name = "uxExternalAddressBookLineLabel"
        Me.ToolTip1.SetToolTip(Me.uxExternalAddressBookLineLabel, resources.GetString("uxExternalAddressBookLineLabel.ToolTip"))
        '
        'uxExternalAddressBookLabel
        '
        resources.ApplyResources(Me.uxExternalAddressBookLabel, "uxExternalAddressBookLabel")
        Me.uxExternalAddressBookLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxExternalAddressBookLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxExternalAddressBookLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxExternalAddressBookLabel.Name = "uxExternalAddressBookLabel"
        Me.ToolTip1.SetToolTip(Me.uxExternalAddressBookLabel, resources.GetString("uxExternalAddressBookLabel.ToolTip"))
        '
        'uxCustomerDbLabel
        '
        resources.ApplyResources(Me.uxCustomerDbLabel, "uxCustomerDbLabel")
        Me.uxCustomerDbLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxCustomerDbLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCustomerDbLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCustomerDbLabel.Name = "uxCustomerDbLabel"
        Me.ToolTip1.SetToolTip(Me.uxCustomerDbLabel, resources.GetString("uxCustomerDbLabel.ToolTip"))
        '
        'uxCustomerDbInfoPictureBox
        '
        resources.ApplyResources(Me.uxCustomerDbInfoPictureBox, "uxCustomerDbInfoPictureBox")
        Me.uxCustomerDbInfoPictureBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCustomerDbInfoPictureBox.Name = "uxCustomerDbInfoPictureBox"
        Me.uxCustomerDbInfoPictureBox.TabStop = False
        Me.ToolTip1.SetToolTip(Me.uxCustomerDbInfoPictureBox, resources.GetString("uxCustomerDbInfoPictureBox.ToolTip"))
        '
        'uxQuotesDbInfoPictureBox
        '
        resources.ApplyResources(Me.uxQuotesDbInfoPictureBox, "uxQuotesDbInfoPictureBox")
        Me.uxQuotesDbInfoPictureBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuotesDbInfoPictureBox.Name = "uxQuotesDbInfoPictureBox"
        Me.uxQuotesDbInfoPictureBox.TabStop = False
        Me.ToolTip1.SetToolTip(Me.uxQuotesDbInfoPictureBox, resources.GetString("uxQuotesDbInfoPictureBox.ToolTip"))
        '
        'uxArchiveFolderLabel
        '
        resources.ApplyResources(Me.uxArchiveFolderLabel, "uxArchiveFolderLabel")
        Me.uxArchiveFolderLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxArchiveFolderLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxArchiveFolderLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxArchiveFolderLabel.Name = "uxArchiveFolderLabel"
        Me.ToolTip1.SetToolTip(Me.uxArchiveFolderLabel, resources.GetString("uxArchiveFolderLabel.ToolTip"))
        '
        'uxImportFolderLabel
        '
        resources.ApplyResources(Me.uxImportFolderLabel, "uxImportFolderLabel")
        Me.uxImportFolderLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxImportFolderLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxImportFolderLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxImportFolderLabel.Name = "uxImportFolderLabel"
        Me.ToolTip1.SetToolTip(Me.uxImportFolderLabel, resources.GetString("uxImportFolderLabel.ToolTip"))
        '
        'uxExportFolderLabel
        '
        resources.ApplyResources(Me.uxExportFolderLabel, "uxExportFolderLabel")
        Me.uxExportFolderLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxExportFolderLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxExportFolderLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxExportFolderLabel.Name = "uxExportFolderLabel"
        Me.ToolTip1.SetToolTip(Me.uxExportFolderLabel, resources.GetString("uxExportFolderLabel.ToolTip"))
        '
        'uxFoldersLabel
        '
        resources.ApplyResources(Me.uxFoldersLabel, "uxFoldersLabel")
        Me.uxFoldersLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxFoldersLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFoldersLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFoldersLabel.Name = "uxFoldersLabel"
        Me.ToolTip1.SetToolTip(Me.uxFoldersLabel, resources.GetString("uxFoldersLabel.ToolTip"))
        '
        'uxFoldersLineLabel
        '
        resources.ApplyResources(Me.uxFoldersLineLabel, "uxFoldersLineLabel")
        Me.uxFoldersLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxFoldersLineLabel.Name = "uxFoldersLineLabel"
        Me.ToolTip1.SetToolTip(Me.uxFoldersLineLabel, resources.GetString("uxFoldersLineLabel.ToolTip"))
        '
        'uxDatabaseLocationsLineLabel
        '
        resources.ApplyResources(Me.uxDatabaseLocationsLineLabel, "uxDatabaseLocationsLineLabel")
        Me.uxDatabaseLocationsLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxDatabaseLocationsLineLabel.Name = "uxDatabaseLocationsLineLabel"
        Me.ToolTip1.SetToolTip(Me.uxDatabaseLocationsLineLabel, resources.GetString("uxDatabaseLocationsLineLabel.ToolTip"))
        '
        'uxFindAutoUpdatesFolderButton
        '
        resources.ApplyResources(Me.uxFindAutoUpdatesFolderButton, "uxFindAutoUpdatesFolderButton")
        Me.uxFindAutoUpdatesFolderButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxFindAutoUpdatesFolderButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFindAutoUpdatesFolderButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFindAutoUpdatesFolderButton.Name = "uxFindAutoUpdatesFolderButton"
        Me.ToolTip1.SetToolTip(Me.uxFindAutoUpdatesFolderButton, resources.GetString("uxFindAutoUpdatesFolderButton.ToolTip"))
        Me.uxFindAutoUpdatesFolderButton.UseVisualStyleBackColor = True
        '
        'uxClearDownloadedUpdatesFolderButton
        '
        resources.ApplyResources(Me.uxClearDownloadedUpdatesFolderButton, "uxClearDownloadedUpdatesFolderButton")
        Me.uxClearDownloadedUpdatesFolderButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxClearDownloadedUpdatesFolderButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxClearDownloadedUpdatesFolderButton.Name = "uxClearDownloadedUpdatesFolderButton"
        Me.ToolTip1.SetToolTip(Me.uxClearDownloadedUpdatesFolderButton, resources.GetString("uxClearDownloadedUpdatesFolderButton.ToolTip"))
        Me.uxClearDownloadedUpdatesFolderButton.UseVisualStyleBackColor = True
        '
        'uxAutoCheckForUpdatesCheckBox
        '
        resources.ApplyResources(Me.uxAutoCheckForUpdatesCheckBox, "uxAutoCheckForUpdatesCheckBox")
        Me.uxAutoCheckForUpdatesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAutoCheckForUpdatesCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAutoCheckForUpdatesCheckBox.Name = "uxAutoCheckForUpdatesCheckBox"
        Me.ToolTip1.SetToolTip(Me.uxAutoCheckForUpdatesCheckBox, resources.GetString("uxAutoCheckForUpdatesCheckBox.ToolTip"))
        Me.uxAutoCheckForUpdatesCheckBox.UseVisualStyleBackColor = False
        '
        'uxAutoUpdatesFolderTextBox
        '
        Me.uxAutoUpdatesFolderTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxAutoUpdatesFolderTextBox, "uxAutoUpdatesFolderTextBox")
        Me.uxAutoUpdatesFolderTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxAutoUpdatesFolderTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxAutoUpdatesFolderTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxAutoUpdatesFolderTextBox.Name = "uxAutoUpdatesFolderTextBox"
        Me.ToolTip1.SetToolTip(Me.uxAutoUpdatesFolderTextBox, resources.GetString("uxAutoUpdatesFolderTextBox.ToolTip"))
        '
        'uxAutoUpdatesFolderLabel
        '
        resources.ApplyResources(Me.uxAutoUpdatesFolderLabel, "uxAutoUpdatesFolderLabel")
        Me.uxAutoUpdatesFolderLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxAutoUpdatesFolderLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAutoUpdatesFolderLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAutoUpdatesFolderLabel.Name = "uxAutoUpdatesFolderLabel"
        Me.ToolTip1.SetToolTip(Me.uxAutoUpdatesFolderLabel, resources.GetString("uxAutoUpdatesFolderLabel.ToolTip"))
        '
        'uxQuickQuoteUpdatesLineLabel
        '
        resources.ApplyResources(Me.uxQuickQuoteUpdatesLineLabel, "uxQuickQuoteUpdatesLineLabel")
        Me.uxQuickQuoteUpdatesLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxQuickQuoteUpdatesLineLabel.Name = "uxQuickQuoteUpdatesLineLabel"
        Me.ToolTip1.SetToolTip(Me.uxQuickQuoteUpdatesLineLabel, resources.GetString("uxQuickQuoteUpdatesLineLabel.ToolTip"))
        '
        'uxQuickQuoteUpdatesLabel
        '
        resources.ApplyResources(Me.uxQuickQuoteUpdatesLabel, "uxQuickQuoteUpdatesLabel")
        Me.uxQuickQuoteUpdatesLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxQuickQuoteUpdatesLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuickQuoteUpdatesLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxQuickQuoteUpdatesLabel.Name = "uxQuickQuoteUpdatesLabel"
        Me.ToolTip1.SetToolTip(Me.uxQuickQuoteUpdatesLabel, resources.GetString("uxQuickQuoteUpdatesLabel.ToolTip"))
        '
        'ilsOptions
        '
        Me.ilsOptions.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ilsOptions, "ilsOptions")
        Me.ilsOptions.TransparentColor = System.Drawing.Color.Transparent
        '
        'FileLocationsOptionsPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.uxFileLocationsPanel)
        Me.Name = UserControlName
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.uxFileLocationsPanel.ResumeLayout(False)
        Me.uxFileLocationsPanel.PerformLayout()
        CType(Me.uxCustomerDbInfoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uxQuotesDbInfoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents uxFileLocationsPanel As System.Windows.Forms.Panel
    Private WithEvents uxQuotesBackupOptionsButton As System.Windows.Forms.Button
    Private WithEvents uxQuotesDatabaseLabel As System.Windows.Forms.Label
    Private WithEvents uxNetworkDbButton As System.Windows.Forms.Button
    Private WithEvents uxUseExternalAddressBookCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxCustomerDbTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxFindCustomerDbButton As System.Windows.Forms.Button
    Private WithEvents uxArchiveFolderTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxFindArchiveFolderButton As System.Windows.Forms.Button
    Private WithEvents uxImportFolderTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxFindImportFolderButton As System.Windows.Forms.Button
    Private WithEvents uxExportFolderTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxFindExportFolderButton As System.Windows.Forms.Button
    Private WithEvents uxFindQuotesDbButton As System.Windows.Forms.Button
    Private WithEvents uxQuotesDatabaseTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxExternalAddressBookLineLabel As System.Windows.Forms.Label
    Private WithEvents uxExternalAddressBookLabel As System.Windows.Forms.Label
    Private WithEvents uxCustomerDbLabel As System.Windows.Forms.Label
    Private WithEvents uxCustomerDbInfoPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents uxQuotesDbInfoPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents uxArchiveFolderLabel As System.Windows.Forms.Label
    Private WithEvents uxImportFolderLabel As System.Windows.Forms.Label
    Private WithEvents uxExportFolderLabel As System.Windows.Forms.Label
    Private WithEvents uxFoldersLabel As System.Windows.Forms.Label
    Private WithEvents uxFoldersLineLabel As System.Windows.Forms.Label
    Private WithEvents uxDatabaseLocationsLineLabel As System.Windows.Forms.Label
    Private WithEvents uxDatabaseLocationsLabel As System.Windows.Forms.Label
    Private WithEvents uxFindAutoUpdatesFolderButton As System.Windows.Forms.Button
    Private WithEvents uxClearDownloadedUpdatesFolderButton As System.Windows.Forms.Button
    Private WithEvents uxAutoCheckForUpdatesCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxAutoUpdatesFolderTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxAutoUpdatesFolderLabel As System.Windows.Forms.Label
    Private WithEvents uxQuickQuoteUpdatesLineLabel As System.Windows.Forms.Label
    Private WithEvents uxQuickQuoteUpdatesLabel As System.Windows.Forms.Label
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents ilsOptions As System.Windows.Forms.ImageList
End Class
End Namespace
