' Holds the setup wizard's database repair, settings save, browse buttons and page navigation.
' Browse handlers fill path text boxes from file or folder dialogs and then refresh their page
' through PageUpdateUI. The navigation buttons call PageClose on the current page and, only when
' it succeeds, move m_CurrentPage with GetNextPage and open the new page. RepairQuotesDB settles
' on a valid Access quotes database in msQuotesDB, creating one by copying a legacy database or a
' shipped prototype when needed, while SaveSettings pushes the form's values into mrSettings and
' the catalogs and then enables the catalogs. Most methods use On Error GoTo handlers that hand
' the error to HuntERR31, which re-executes the failing statement with Resume when ErrMustStop
' returns true.
#Region "Imports"

Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports EltaVex.CustomControls
Imports EltaVex.CustomControls.UserInterface.Controls
Imports EltaVex.Log
Imports EltaVex.QuickQuote.CatalogManager
Imports EltaVex.QuickQuote.CatalogManager.Entities
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Presenters
Imports EltaVex.QuickQuote.QuickQuoteOrderEngine
Imports EltaVex.QuickQuote.Reports
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.Attributes
Imports EltaVex.Serialization

#End Region

Partial Public Class FSetup
	Inherits System.Windows.Forms.Form

#Region "Private Methods"

	''' <summary>
	''' Tries three candidates in turn: the path from the selected radio option or the stored
	''' setting, then qqdata.mdb in the application data folder, then a new copy at the first unused
	''' qqdata{n}.mdb name. It returns True after setting msQuotesDB, or False when no copy source
	''' exists or the copy fails, in which case msQuotesDB is left as it was.
	''' </summary>
	Private Function RepairQuotesDB() As Boolean
		On Error GoTo ErrorHandler
		Dim sSettingsDB As String
		' A radio choice counts only when its text box is non-empty, so picking "create new" with
		' a blank path falls through to mrSettings.MIDEVIOOrderEngineMDB.
		If uxCreateNewQuotesDbRadioButton.Checked AndAlso Not String.IsNullOrEmpty(uxNewQuotesDbTextBox.Text) Then
			sSettingsDB = uxNewQuotesDbTextBox.Text
		ElseIf uxUseExistingQuotesDbRadioButton.Checked AndAlso Not String.IsNullOrEmpty(uxExistingQuotesDbTextBox.Text) Then
			sSettingsDB = uxExistingQuotesDbTextBox.Text
		Else
			sSettingsDB = mrSettings.MIDEVIOOrderEngineMDB
		End If
		If mrOrderEngine.IsValidAccessQuotesDatabase(sSettingsDB) Then
			msQuotesDB = sSettingsDB
			Return True
		Else
			Dim sDefaultDB As String = Path.Combine(mrConfig.ApplicationDataFolder, "qqdata.mdb")
			If mrOrderEngine.IsValidAccessQuotesDatabase(sDefaultDB) Then
				' The fallback notice is shown only when some path had been configured, so a first
				' run with no stored path adopts the default without a message.
				If Not String.IsNullOrEmpty(sSettingsDB) Then
					Dim oInfo As New StringBuilder
					oInfo.AppendFormat(My.Resources.I18nFSetup.YourOriginalQuoteDatabaseCouldNotBeFound,
									   vbCrLf, sSettingsDB)
					oInfo.AppendFormat(My.Resources.I18nFSetup.AValidQuotesDatabaseWasFoundAndWillBeUsedInstead,
									   vbCrLf, sDefaultDB)
					oInfo.AppendFormat(My.Resources.I18nFSetup.YouCanUseTheOptionsScreenToSelectADifferentQuotesDatabaseAtAnyTime,
									   vbCrLf)

					CustomControls.TaskDialog.TaskDialog.Show(oInfo.ToString(), MsgBoxStyle.Information)
					oInfo = Nothing
				End If

				msQuotesDB = sDefaultDB
				Return True
			Else
				' The default file failed validation but may still exist on disk, so this loop
				' picks the first free name: if qqdata.mdb and qqdata1.mdb both exist, the new
				' database becomes qqdata2.mdb, and no existing file is reused.
				Dim nIndex As Integer = 0
				Dim sTemplate As String = Path.Combine(mrConfig.ApplicationDataFolder, "qqdata{0}.mdb")
				Do While File.Exists(sDefaultDB)
					nIndex += 1
					sDefaultDB = String.Format(sTemplate, nIndex)
				Loop

				' A valid database from the previous version wins over the shipped prototype as
				' the copy source, and the user is always told when it is used.
				Dim sLegacyDb As String = mrSettings.ReadProgramSetting("Databases", "LegacyMIDEVIOOrderEngineMDB", String.Empty)
				' The prototype is looked up in the folder the executable runs from.
				Dim sDBPrototype As String = Path.Combine(My.Application.Info.DirectoryPath, "qqdata.proto")
				Dim sDBSource As String

				If Not String.IsNullOrEmpty(sLegacyDb) AndAlso mrOrderEngine.IsValidAccessQuotesDatabase(sLegacyDb) Then
					sDBSource = sLegacyDb

					Dim oInfo As New StringBuilder
					oInfo.AppendFormat(My.Resources.I18nFSetup.ANewQuotesDatabaseWillBeCreatedFromYourPreviousVersionOfQuickQuote,
									   vbCrLf, sDefaultDB)
					oInfo.AppendFormat(My.Resources.I18nFSetup.YouCanUseTheOptionsScreenToSelectADifferentQuotesDatabaseAtAnyTime,
									   vbCrLf)
					CustomControls.TaskDialog.TaskDialog.Show(oInfo.ToString(), MsgBoxStyle.Information)
					oInfo = Nothing

				ElseIf File.Exists(sDBPrototype) Then
					sDBSource = sDBPrototype

					If Not String.IsNullOrEmpty(sSettingsDB) Then
						Dim oInfo As New StringBuilder
						oInfo.AppendFormat(My.Resources.I18nFSetup.TheQuotesDatabaseLocatedAt_1_IsMissingOrInaccessibleANewQuotesDatabaseWillBeCreatedAt_2_,
										   vbCrLf, sSettingsDB, sDefaultDB)
						oInfo.AppendFormat(My.Resources.I18nFSetup.YouCanUseTheOptionsScreenToSelectADifferentQuotesDatabaseAtAnyTime,
										   vbCrLf)
						CustomControls.TaskDialog.TaskDialog.Show(oInfo.ToString(), MsgBoxStyle.Information)
						oInfo = Nothing
					End If
				Else
					CustomControls.TaskDialog.TaskDialog.Show(String.Format(My.Resources.I18nFSetup.TheDatabaseCouldNotBeCreatedDueToAMissingFile, vbCrLf), MsgBoxStyle.Exclamation)
					' With no source, the copy block below is skipped and the method falls through
					' to return False.
					sDBSource = Nothing
				End If

				If Not String.IsNullOrEmpty(sDBSource) Then
					Cursor.Current = Cursors.WaitCursor
					' SafeFileCopy turns any exception into False, so the cursor reset on the next
					' line always runs.
					Dim bCopied As Boolean = SafeFileCopy(sDBSource, sDefaultDB, True)
					Cursor.Current = Cursors.Default

					If bCopied Then
						' Clears only the read-only bit, keeping the other attributes, so a copy
						' of a read-only source can still be written as a database.
						SetAttr(sDefaultDB, GetAttr(sDefaultDB) And Not FileAttribute.ReadOnly)
						msQuotesDB = sDefaultDB
						Return True
					Else
						CustomControls.TaskDialog.TaskDialog.Show(String.Format(My.Resources.I18nFSetup.ANewQuoteDatabaseCouldNotBeCreated, sDefaultDB), MsgBoxStyle.Exclamation)
					End If
				End If
			End If
		End If

		Return False
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.RepairQuotesDB", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	''' <summary>
	''' Wraps My.Computer.FileSystem.CopyFile so that any exception becomes a False result instead
	''' of reaching the caller. showDialogs True selects AllDialogs, including progress; False shows
	''' only error dialogs.
	''' </summary>
	Private Function SafeFileCopy(source As String, destination As String, showDialogs As Boolean) As Boolean
		Try
			Dim eOption As Microsoft.VisualBasic.FileIO.UIOption
			If showDialogs Then
				eOption = Microsoft.VisualBasic.FileIO.UIOption.AllDialogs
			Else
				eOption = Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs
			End If
			My.Computer.FileSystem.CopyFile(source, destination, eOption, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
			Return True
		Catch
			Return False
		End Try
	End Function

	''' <summary>
	''' Stores each supplier combo box's displayed text in masSelectedEntities at the slot given by
	''' its catalog's Index. Combos with no selection, or whose Guid no longer finds a catalog,
	''' leave their slot unchanged.
	''' </summary>
	Private Sub SaveCatalogSuppliers()
		On Error GoTo ErrorHandler
		For Each oComboBox As ComboBox In m_supplierComboBoxes
			If oComboBox.SelectedItem IsNot Nothing Then
				' Each combo's Tag must hold a boxed Guid; any other value makes DirectCast fail
				' and sends control to the error handler.
				Dim oCatalogId As Guid = DirectCast(oComboBox.Tag, Guid)
				Dim oCatalog As Interfaces.CatalogManager.ICatalog = mrCatalogManager.Catalogs(oCatalogId)

				If oCatalog IsNot Nothing Then
					masSelectedEntities(oCatalog.Index) = oComboBox.Text
				End If
			End If
		Next
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.SaveCatalogSuppliers", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Writes the wizard's values into mrSettings, then saves supplier entities and order-transfer
	''' flags on each catalog, and last calls EnableCatalogs with the customer number from the
	''' selected license source.
	''' </summary>
	Private Sub SaveSettings()
		On Error GoTo ErrorHandler

		' Site Setup Data
		If uxUseExistingQuotesDbRadioButton.Checked Then
			mrSettings.MIDEVIOOrderEngineMDB = uxUserNameTextBox.Text
		ElseIf uxCreateNewQuotesDbRadioButton.Checked Then
			mrSettings.MIDEVIOOrderEngineMDB = uxNewQuotesDbTextBox.Text
		End If

		' The portal path takes the customer number held in msLicenseXMLCustNo and clears the
		' license file path; the file path keeps the typed number and the chosen file. Both store
		' mrLicense serialized as Base64.
		If uxLicenseFileSourcePortalRadioButton.Checked Then
			mrSettings.CustNum = msLicenseXMLCustNo
			mrSettings.LicenseFilePath = String.Empty
			mrSettings.LicenseData = mrLicense.ToBase64String()
		Else
			mrSettings.CustNum = Trim(uxCustNumTextBox.Text)
			mrSettings.LicenseFilePath = uxLicenseFileTextBox.Text
			mrSettings.LicenseData = mrLicense.ToBase64String()
		End If

		Dim sData As String = Nothing
		' sData is reused as the output of TryGetFullPath for each of the four path settings
		' below.
		FileFunctions.TryGetFullPath(uxArchiveTextBox.Text, sData)
		mrSettings.ArchiveFolder = sData

		FileFunctions.TryGetFullPath(uxExistingQuotesDbTextBox.Text, sData)
		mrSettings.MIDEVIOOrderEngineMDB = sData

		FileFunctions.TryGetFullPath(uxExportTextBox.Text, sData)
		mrSettings.ExportFolder = sData

		FileFunctions.TryGetFullPath(uxImportTextBox.Text, sData)
		mrSettings.ImportFolder = sData

		mrSettings.SiteID = Trim(uxSiteIdTextBox.Text)

		mrSettings.CustAddress = uxROEAddressTextBox.Text
		mrSettings.CustCity = uxROECityTextBox.Text
		mrSettings.CustName = uxROECompanyNameTextBox.Text
		mrSettings.CustPhone = uxROEPhoneTextBox.Text
		mrSettings.CustState = uxROEStateTextBox.Text
		mrSettings.CustZip = uxROEZipTextBox.Text
		mrSettings.CustEmailAddress = uxROEEmailAddressTextBox.Text

		'  Supplier data
		If mrCatalogManager.Catalogs.Count > 0 Then

			For Each oComboBox As ComboBox In m_supplierComboBoxes
				Dim oCatalogId As Guid = DirectCast(oComboBox.Tag, Guid)
				Dim oCatalog As Interfaces.CatalogManager.ICatalog = mrCatalogManager.Catalogs(oCatalogId)

				If oComboBox.SelectedItem IsNot Nothing Then
					' Unlike SaveCatalogSuppliers, which keeps the displayed text, this stores the
					' EntityID of the selected MyEntityListData on the catalog's settings.
					oCatalog.CatalogSettings.Entity = CType(oComboBox.SelectedItem, MyEntityListData).Entity.EntityID
				End If
			Next

			' order transfers
			Dim bAtLeastOneSupplierOn As Boolean = False

			Dim oCatalogOrderExportTransfer As Interfaces.CatalogManager.ICatalog

			' A label Tag of "single" marks the one-catalog layout, where the Yes radio's Tag
			' holds the catalog index; otherwise the checked list box holds one CatalogListInfo
			' item per catalog.
			If CStr(uxOrderTransfersLabel.Tag) = "single" Then
				oCatalogOrderExportTransfer = mrCatalogManager.Catalogs(CInt(uxOrderTransferYesRadioButton.Tag))

				oCatalogOrderExportTransfer.CatalogSettings.AllowEltaVexOrderExport =
						uxOrderTransferYesRadioButton.Checked

				bAtLeastOneSupplierOn = oCatalogOrderExportTransfer.CatalogSettings.AllowEltaVexOrderExport
			Else
				' Each listed catalog allows export exactly when its item is checked. For example,
				' with three items and only the second checked, one catalog is set True and two
				' False, and bAtLeastOneSupplierOn ends True.
				For nIndex As Integer = 0 To uxOrderTransferCheckedListBox.Items.Count - 1
					oCatalogOrderExportTransfer = DirectCast(uxOrderTransferCheckedListBox.Items(nIndex), CatalogListInfo).Catalog

					oCatalogOrderExportTransfer.CatalogSettings.AllowEltaVexOrderExport =
						uxOrderTransferCheckedListBox.CheckedItems.Contains(uxOrderTransferCheckedListBox.Items(nIndex))

					If oCatalogOrderExportTransfer.CatalogSettings.AllowEltaVexOrderExport Then
						bAtLeastOneSupplierOn = True
					End If
				Next nIndex
			End If

			' Conversion to orders is enabled when any catalog allows export.
			mrSettings.ConvertToOrderEnabled = bAtLeastOneSupplierOn
		End If

		If uxLicenseFileSourcePortalRadioButton.Checked Then
			mrCatalogManager.EnableCatalogs(msLicenseXMLCustNo, GetLicenseData())
		Else
			mrCatalogManager.EnableCatalogs(uxCustNumTextBox.Text, GetLicenseData())
		End If

		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.SaveSettings", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' mrFocusedControl is updated only when the control can take focus, so it never points at a
	''' control that could not be focused.
	''' </summary>
	Private Sub SetFocusedControl(irControl As System.Windows.Forms.Control)
		If irControl.CanFocus Then
			irControl.Focus()
			mrFocusedControl = irControl
		End If
	End Sub

	''' <summary>
	''' Keeps the look in step with the state: enabled boxes use the Window colour, disabled ones
	''' the grey Control colour.
	''' </summary>
	Private Sub SetTextBoxEnabled(irTextBox As TextBox, bEnabled As Boolean)
		On Error GoTo ErrorHandler
		irTextBox.Enabled = bEnabled
		If bEnabled Then
			irTextBox.BackColor = SystemColors.Window
		Else
			irTextBox.BackColor = SystemColors.Control
		End If
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.SetTextBoxEnabled(irTextBox,bEnabled)", New Object() {irTextBox, bEnabled}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Returns true is all necessary settings have been filled in, false if user input is still required
	''' </summary>
	Private Function SettingsComplete() As Boolean
		On Error GoTo ErrorHandler

		Dim sTemp As String
		' Verify Required Site Information exists
		sTemp = Trim(uxLicenseFileTextBox.Text)

		' Set to False first, so each early Exit Function below returns False.
		SettingsComplete = False

		' Select Case True stops at the first check that returns False, so the later checks are
		' not run. Only when all five pass is the result True.
		Select Case True
			Case CheckLicenseFile(False) = False : Exit Function
			Case CheckDirectories(False) = False : Exit Function
			Case CheckSuppliers(False) = False : Exit Function
			Case CheckSiteID(False) = False : Exit Function
			Case CheckOrderTransferInfo(False) = False : Exit Function
		End Select
		SettingsComplete = True

		Exit Function
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.SettingsComplete", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	''' <summary>
	''' Refreshes the suppliers page on each selection change. Errors use EA_NORERAISE and then
	''' HandleError, so they are reported without leaving the event handler.
	''' </summary>
	Private Sub OnSupplierComboBoxSelectedIndexChanged(sender As Object, e As EventArgs)
		On Error GoTo ErrorHandler
		PageUpdateUI(EWizardPages.pgSuppliers)
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.OnSupplierComboBoxSelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

#End Region

#Region "Events"

	Private Sub uxBrowseArchiveButton_Click(sender As System.Object, e As System.EventArgs) Handles uxBrowseArchiveButton.Click
		On Error GoTo ErrorHandler
		' An empty result leaves both the text box and the page unchanged.
		Dim sPath As String = BrowseForFolder(uxArchiveTextBox.Text, My.Resources.I18nFSetup.Archive, My.Resources.I18nFSetup.SelectFolderForArchivedQuotes)
		If Not String.IsNullOrEmpty(sPath) Then
			uxArchiveTextBox.Text = sPath
			PageUpdateUI(EWizardPages.pgDirectories)
		End If
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.uxBrowseArchiveButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub uxBrowseExistingQuotesDbButton_Click(sender As System.Object, e As System.EventArgs) Handles uxBrowseExistingQuotesDbButton.Click
		On Error GoTo ErrorHandler
		Dim sInitialFile As String = uxExistingQuotesDbTextBox.Text
		' A blank or whitespace path defaults to qqdata.mdb in the application data folder, the
		' same default RepairQuotesDB falls back to.
		If String.IsNullOrEmpty(Trim(sInitialFile)) Then sInitialFile = Path.Combine(mrConfig.ApplicationDataFolder, "qqdata.mdb")

		Using oFile As New OpenFileDialog()
			oFile.Title = My.Resources.I18nFSetup.SelectExistingQuotesDatabase
			' With InitialDirectory empty, the dialog opens where the FileName path points.
			oFile.InitialDirectory = String.Empty
			oFile.FileName = sInitialFile
			oFile.Filter = My.Resources.I18nFSetup.DatabaseFilesFilter
			oFile.CheckFileExists = True
			If oFile.ShowDialog(Me) = DialogResult.OK Then
				uxExistingQuotesDbTextBox.Text = oFile.FileName
			End If
		End Using
		' The page is refreshed even when the dialog was cancelled.
		PageUpdateUI(EWizardPages.pgDatabases)
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.uxBrowseExistingQuotesDbButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub uxBrowseExportButton_Click(sender As System.Object, e As System.EventArgs) Handles uxBrowseExportButton.Click
		On Error GoTo ErrorHandler
		Dim sPath As String = BrowseForFolder(uxExportTextBox.Text, My.Resources.I18nFSetup.Export, My.Resources.I18nFSetup.SelectFolderForExport)
		If Not String.IsNullOrEmpty(sPath) Then
			uxExportTextBox.Text = sPath
			PageUpdateUI(EWizardPages.pgDirectories)
		End If
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.uxBrowseExportButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub uxBrowseImportButton_Click(sender As System.Object, e As System.EventArgs) Handles uxBrowseImportButton.Click
		On Error GoTo ErrorHandler
		Dim sPath As String = BrowseForFolder(uxImportTextBox.Text, My.Resources.I18nFSetup.Import, My.Resources.I18nFSetup.SelectFolderForImport)
		If Not String.IsNullOrEmpty(sPath) Then
			uxImportTextBox.Text = sPath
			PageUpdateUI(EWizardPages.pgDirectories)
		End If
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.uxBrowseImportButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub uxBrowseLicenseFileButton_Click(sender As System.Object, e As System.EventArgs) Handles uxBrowseLicenseFileButton.Click
		On Error GoTo ErrorHandler

		Dim sInitialFile As String = uxLicenseFileTextBox.Text
		' The dialog falls back to the bare name qqconfig.qqlic when the text is blank, its folder
		' is missing or the file is missing, so it never opens on a path that does not exist.
		If String.IsNullOrEmpty(Trim(sInitialFile)) Then
			sInitialFile = "qqconfig.qqlic"
		ElseIf Not Directory.Exists(Path.GetDirectoryName(sInitialFile)) Then
			sInitialFile = "qqconfig.qqlic"
		ElseIf Not File.Exists(sInitialFile) Then
			sInitialFile = "qqconfig.qqlic"
		End If

		Using oFile As New OpenFileDialog()
			oFile.Title = My.Resources.I18nFSetup.SelectNewLicenseFile
			oFile.InitialDirectory = String.Empty
			oFile.FileName = sInitialFile
			oFile.Filter = My.Resources.I18nFSetup.LicenseFilesFilter
			oFile.CheckFileExists = True

			If oFile.ShowDialog(Me) = DialogResult.OK Then
				' verify existing license
				uxLicenseFileTextBox.Text = oFile.FileName
				' A new license object from LicenseFactory replaces mrLicense before loading the
				' chosen file; SaveSettings later stores this object through ToBase64String.
				mrLicense = mrCatalogManager.LicenseFactory()
				mrLicense.Load(oFile.FileName)

			End If
		End Using
		PageUpdateUI(EWizardPages.pgLicenseFileLocation)
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.uxBrowseLicenseFileButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub uxBrowseNewQuotesDbButton_Click(sender As System.Object, e As System.EventArgs) Handles uxBrowseNewQuotesDbButton.Click
		On Error GoTo ErrorHandler
		Using oBrowse As New FolderBrowserDialog()
			If oBrowse.ShowDialog(Me) = DialogResult.OK Then
				' Only a folder is chosen and qqdata.mdb is appended, so C:\Data becomes
				' C:\Data\qqdata.mdb.
				uxNewQuotesDbTextBox.Text = String.Concat(oBrowse.SelectedPath, "\qqdata.mdb")
			End If
		End Using
		PageUpdateUI(EWizardPages.pgDatabases)
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.uxBrowseNewQuotesDbButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub uxGetLicenseFromPortalButton_Click(sender As System.Object, e As System.EventArgs) Handles uxGetLicenseFromPortalButton.Click
		On Error GoTo ErrorHandler
		' The button's Tag works as a toggle. Empty means no request is running, so a click starts
		' one; otherwise it holds the original caption and a click cancels.
		If String.IsNullOrEmpty(CStr(uxGetLicenseFromPortalButton.Tag)) Then
			mrWebRequest = New HttpRequest
			AddHandler mrWebRequest.StatusUpdate, AddressOf OnWebRequestStatusUpdate
			' Starts the download with the user name and password typed into the form; progress
			' comes back through OnWebRequestStatusUpdate.
			mrWebRequest.BeginGetFile("https://licensing.example/quickquote/qqconfig.qqlic", uxUserNameTextBox.Text, uxPasswordTextBox.Text)

			Cursor = Cursors.AppStarting
			uxGetLicenseFromPortalButton.Tag = uxGetLicenseFromPortalButton.Text
			uxGetLicenseFromPortalButton.Text = My.Resources.I18nFSetup.CancelRequest
			uxPortalStatusGroupBox.Visible = True
			uxPortalStatusLabel.Text = String.Empty

			' disable buttons
			uxNavigationHelpButton.Enabled = False
			' All navigation buttons are disabled so the wizard cannot move or close while the
			' request runs; the cancel branch turns them back on.
			uxNagivationCancelButton.Enabled = False
			uxNavigationBackButton.Enabled = False
			uxNavigationNextButton.Enabled = False
			uxNavigationFinishButton.Enabled = False
		Else
			' After ending the request, the saved caption is restored from Tag and Tag is cleared,
			' putting the toggle back in its idle state.
			If mrWebRequest IsNot Nothing Then mrWebRequest.EndGetFile()
			Cursor = Cursors.Default
			uxGetLicenseFromPortalButton.Text = CStr(uxGetLicenseFromPortalButton.Tag)
			uxGetLicenseFromPortalButton.Tag = String.Empty
			' enable buttons
			uxNavigationHelpButton.Enabled = True
			uxNagivationCancelButton.Enabled = True
			uxNavigationBackButton.Enabled = True
			uxNavigationNextButton.Enabled = True
			uxNavigationFinishButton.Enabled = True
		End If
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.uxGetLicenseFromPortalButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	''' <summary> Cancel button clicked, set values to exit </summary>
	Private Sub OnNavigateCancelClick(sender As Object, e As EventArgs) Handles uxNagivationCancelButton.Click
		On Error GoTo ErrorHandler
		' Yes closes the current page, sets mbWasCancelled and returns Cancel before closing the
		' form. No sets DialogResult to None so the form stays open.
		If MsgBoxResult.Yes = MsgBox(String.Format(My.Resources.I18nFSetup.DoesNotHaveAllTheInformationItNeedsToRun, vbLf, mrConfig.ProductName),
									 MsgBoxStyle.YesNo) Then
			PageClose(m_pageList(m_CurrentPage), True, True)
			mbWasCancelled = True
			DialogResult = DialogResult.Cancel
			Me.Close()
		Else
			DialogResult = DialogResult.None
		End If
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.OnNavigateCancelClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub OnNavigateBackClick(sender As Object, e As EventArgs) Handles uxNavigationBackButton.Click
		On Error GoTo ErrorHandler
		' PageClose acts as a gate: on False the wizard stays on the current page. Back passes
		' False as the third argument, while Next passes True.
		If PageClose(m_pageList(m_CurrentPage), False, False) Then
			m_CurrentPage = GetNextPage(False)
			PageOpen(m_pageList(m_CurrentPage), False)
		End If
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.OnNavigateBackClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub OnNavigateNextClick(sender As Object, e As EventArgs) Handles uxNavigationNextButton.Click
		On Error GoTo ErrorHandler
		If PageClose(m_pageList(m_CurrentPage), False, True) Then
			' The index is advanced before PageOpen, so the page that opens is the one
			' GetNextPage(True) selected.
			m_CurrentPage = GetNextPage(True)
			PageOpen(m_pageList(m_CurrentPage), True)
		End If
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FSetup.OnNavigateNextClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

#End Region

End Class
