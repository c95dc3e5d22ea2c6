' Decides at startup whether the setup wizard must run; if it need not, checks the saved quote
' database configuration, and if it must, builds the page sequence and shows this form modally.
' RunWizard is the entry point. It stores the catalog manager's license in mrLicense, which
' CatalogsMissingSuppliers and CheckLicenseFile read here. Each Check function validates one
' wizard page from the current control values. It returns True on success and shows a message box
' only when ibShowMsgBox is set. Several of them reuse a MsgBoxStyle variable as the pass/fail
' flag, where OkOnly means valid.
Imports System.ComponentModel
Imports System.IO
Imports System.Web.UI
Imports EltaVex.CustomExtensions
Imports EltaVex.CustomExtensions.ControlExtensions
Imports EltaVex.QuickQuote.CatalogManager
Imports EltaVex.QuickQuote.DataManager
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.DataManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager

Partial Public Class FSetup
  Inherits Form

  ''' <summary>
  ''' Controls declared WithEvents so that Handles clauses can attach to their events.
  ''' </summary>
  Private WithEvents uxROEEmailAddressLabel As Label
  Private WithEvents uxIntroTableLayoutPanel As TableLayoutPanel
  Private WithEvents uxLicenseFileLocationTableLayoutPanel As TableLayoutPanel
  Private WithEvents uxDirectoriesTableLayoutPanel As TableLayoutPanel
  Private WithEvents uxOrderTransfersTableLayoutPanel As TableLayoutPanel
  Private WithEvents uxOrderTransferInfoTableLayoutPanel As TableLayoutPanel
  Private WithEvents uxROEEmailAddressTextBox As TextBox
  Private WithEvents uxSupplierListTableLayoutPanel As TableLayoutPanel
  Private WithEvents uxLicenseFileSourceTableLayoutPanel As TableLayoutPanel
  Private WithEvents uxLicenseFileDownloadTableLayoutPanel As TableLayoutPanel
  Private WithEvents uxDatabasesTableLayoutPanel As TableLayoutPanel
  Private WithEvents uxSuppliersTableLayoutPanel As TableLayoutPanel
  Private WithEvents uxSiteIdTableLayoutPanel As TableLayoutPanel
  Private WithEvents uxEmailAddressInfoPanel As Panel
  Private WithEvents uxEmailAddressInfoLabel As Label

  ''' <summary>
  ''' Takes the catalog manager, configuration, order engine and settings from the shared container
  ''' before building the controls.
  ''' </summary>
  Public Sub New()
    mrCatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
    mrConfig = MyQuickQuoteContainerProperty.QQContainer.Configuration
    mrOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
    mrSettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    InitializeComponent()
    ' Starts True, so closing the dialog counts as cancelled unless something clears this flag.
    mbWasCancelled = True
    ' Panels are listed in the same order as the pages ConfigurePageList adds, intro first and
    ' finished last.
    m_stepsPanels = New List(Of Panel)(New Panel() {uxIntroPanel, uxLicenseFileSourcePanel, uxLicenseFileDownloadPanel, uxLicenseFileLocationPanel, uxDatabasesPanel, uxDirectoriesPanel, uxSuppliersPanel, uxSiteIdPanel, uxOrderTransfersPanel, uxOrderTransferInfoPanel, uxFinishedPanel})
    m_pageList = New List(Of EWizardPages)()
  End Sub

  ''' <summary>
  ''' Returns True when the application can go on: either the saved settings pass the checks and a
  ''' usable quote database is found, or the wizard was shown and not cancelled. Returns False when
  ''' the user refuses the local fallback after a failed network database check, or when no local
  ''' quote database path is left.
  ''' </summary>
  Public Function RunWizard() As Boolean
    Dim bIntegratedSecurity As Boolean
    On Error GoTo ErrorHandler
    Dim bForceWizard, bShowWizard, bUseNetworkDB As Boolean
    Dim failureType As ConnectionFailureTypes
    Dim sDatabase, sMessage, sPropertyData, sPassword As String
    Dim sServer As String = String.Empty
    sDatabase = String.Empty
    Dim sUserName As String = String.Empty
    sPassword = String.Empty
    failureType = ConnectionFailureTypes.None
    mrLicense = mrCatalogManager.License
    ' Both key-state results are ANDed together with -32768, which keeps bit 15 and all higher
    ' bits, so bForceWizard is True only when both results have that bit set; e.g. -32767 and 1
    ' give 0, so this test does not force the wizard.
    bForceWizard = Not (0 = (SystemFunctions.GetKeyState(16) And SystemFunctions.GetKeyState(17) And -32768))
    bShowWizard = True
    ' Select Case True takes the first Case whose expression is True. A forced wizard, an empty or
    ' nonexistent folder, an invalid customer number or a catalog without a chosen supplier all
    ' leave bShowWizard True; only when none apply is the wizard skipped.
    Select Case True
      ' Empty body: leaves the Select with bShowWizard still True.
      Case bForceWizard
      Case String.IsNullOrEmpty(mrSettings.ArchiveFolder),
           String.IsNullOrEmpty(mrSettings.ExportFolder),
           String.IsNullOrEmpty(mrSettings.ImportFolder),
           Not Directory.Exists(mrSettings.ArchiveFolder),
           Not Directory.Exists(mrSettings.ExportFolder),
           Not Directory.Exists(mrSettings.ImportFolder),
           Not IsValidCustomerNumber(mrSettings.CustNum),
           CatalogsMissingSuppliers()
      Case Else
        bShowWizard = False
    End Select
    If Not bShowWizard Then
      bUseNetworkDB = mrSettings.UseNetworkDB
      If bUseNetworkDB Then
        sPropertyData = mrSettings.NetworkDBPropertyData
        ' Unpacks server, database, security mode and credentials from the saved property text
        ' through ByRef arguments.
        MiscFunctions.ReadNetworkDbPropertiesFromPropertyBag(sPropertyData, sServer, sDatabase, bIntegratedSecurity, sUserName, sPassword)
        ' On failure failureType is filled in and mapped to a message; the two not-found cases
        ' share one message.
        If Not mrOrderEngine.IsValidSqlQuotesDatabase(sServer, sDatabase, bIntegratedSecurity, sUserName, sPassword, failureType, Nothing) Then
          Select Case failureType
            Case ConnectionFailureTypes.ServerNotFound, ConnectionFailureTypes.DatabaseNotFound
              sMessage = My.Resources.I18nFSetup.TheQuoteDatabaseIsUnreachable
            Case ConnectionFailureTypes.ConnectionFailed
              sMessage = My.Resources.I18nFSetup.TheQuoteDatabaseCouldNotBeConnectedTo
            Case ConnectionFailureTypes.InvalidDatabase
              sMessage = My.Resources.I18nFSetup.TheQuoteDatabaseDoesNotAppearToBeValid
            Case ConnectionFailureTypes.AccessDenied
              sMessage = My.Resources.I18nFSetup.YouDoNotHaveTheNecessaryAccessToTheInformationInTheQuoteDatabase
            Case Else
              sMessage = My.Resources.I18nFSetup.AnUnknownErrorHasOccurredWhileValidatingTheQuoteDatabase
          End Select
          ' The specific reason is placed into the question text along with a line break.
          sMessage = String.Format(My.Resources.I18nFSetup.WouldYouLikeToUseYourLocalDatabaseInstead, sMessage, vbCrLf)
          ' Yes turns the network database off both for this run and in the saved settings, so the
          ' local-database branch below runs next; No ends with a False result.
          If MsgBoxResult.Yes = MsgBox(sMessage, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question) Then
            bUseNetworkDB = False
            mrSettings.UseNetworkDB = False
          Else
            RunWizard = False
          End If
        Else
          ' The network database is valid and bUseNetworkDB stays True, so the local-database
          ' branch below is skipped.
          RunWizard = True
        End If
      End If
      If Not bUseNetworkDB Then
        RepairQuotesDB()
        ' When msQuotesDB is still Nothing after RepairQuotesDB, the result stays at its default
        ' False.
        If msQuotesDB IsNot Nothing Then
          ' The saved path is rewritten, as a full path, only when it points to a different file,
          ' so an equivalent path is left as it is.
          If Not FileFunctions.IsPathSamePath(mrSettings.MIDEVIOOrderEngineMDB, msQuotesDB) Then
            mrSettings.MIDEVIOOrderEngineMDB = Path.GetFullPath(msQuotesDB)
          End If
          RunWizard = True
        End If
      End If
    Else
      ' The wizard always opens on the first page of the list.
      ConfigurePageList()
      m_CurrentPage = 0
      PageOpen(m_pageList(m_CurrentPage), True)
      Cursor.Current = Cursors.Default
      ShowDialog()
      ' The wait cursor is left on after a completed wizard.
      RunWizard = Not mbWasCancelled
      If Not mbWasCancelled Then
        Cursor.Current = Cursors.WaitCursor
      End If
    End If
    Exit Function
ErrorHandler:
    ' Error pattern used by every method here: ErrMustStop decides whether to Resume the failing
    ' statement; otherwise ErrorIn receives the method name and its arguments.
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FSetup.RunWizard", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Appends all eleven pages in wizard order to m_pageList.
  ''' </summary>
  Private Sub ConfigurePageList()
    m_pageList.Add(EWizardPages.pgIntro)
    m_pageList.Add(EWizardPages.pgLicenseFileSource)
    m_pageList.Add(EWizardPages.pgLicenseFileDownload)
    m_pageList.Add(EWizardPages.pgLicenseFileLocation)
    m_pageList.Add(EWizardPages.pgDatabases)
    m_pageList.Add(EWizardPages.pgDirectories)
    m_pageList.Add(EWizardPages.pgSuppliers)
    m_pageList.Add(EWizardPages.pgSiteID)
    m_pageList.Add(EWizardPages.pgOrderTransfers)
    m_pageList.Add(EWizardPages.pgOrderTransferInfo)
    m_pageList.Add(EWizardPages.pgFinished)
  End Sub

  ''' <summary>
  ''' Returns the chosen folder, or an empty string when the dialog is not confirmed. A missing or
  ''' empty initFolder makes the dialog start at the application data folder instead.
  ''' </summary>
  Private Function BrowseForFolder(ByVal initFolder As String, ByVal Description As String, ByVal Title As String) As String
    On Error GoTo ErrorHandler
    BrowseForFolder = String.Empty
    Using dlgFolder As New FolderBrowserDialog()
      dlgFolder.Description = Title
      If Directory.Exists(initFolder) Then
        dlgFolder.SelectedPath = initFolder
      Else
        dlgFolder.SelectedPath = mrConfig.ApplicationDataFolder
      End If
      If dlgFolder.ShowDialog(Me) = DialogResult.OK Then
        BrowseForFolder = dlgFolder.SelectedPath
      End If
    End Using
    Exit Function
ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FSetup.BrowseForFolder(initFolder,Description,Title)", New Object() {initFolder, Description, Title}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' True when an enabled catalog with more than one entity, whose company has no licensed
  ''' supplier, has no saved entity or a saved entity that is not among its entities. Stops at the
  ''' first such catalog; with no catalogs the result is False.
  ''' </summary>
  Private Function CatalogsMissingSuppliers() As Boolean
    On Error GoTo ErrorHandler
    CatalogsMissingSuppliers = False
    If mrCatalogManager.Catalogs.Count > 0 Then
      Dim oCatalog As ICatalog
      Dim sEntity As String
      For Each oCatalog In mrCatalogManager.Catalogs
        If oCatalog.Enabled AndAlso oCatalog.Entities.Count > 1 AndAlso String.IsNullOrEmpty(mrLicense.Supplier(oCatalog.CatalogConfig.CompanyEPCID)) Then
          sEntity = oCatalog.CatalogSettings.Entity
          If String.IsNullOrEmpty(sEntity) Then
            CatalogsMissingSuppliers = True
            Exit For
          End If
          If oCatalog.Entities(sEntity) Is Nothing Then
            CatalogsMissingSuppliers = True
            Exit For
          End If
        End If
      Next
    End If
    Exit Function
ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FSetup.CatalogsMissingSuppliers", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Valid only when all three folder text boxes name existing directories.
  ''' </summary>
  Private Function CheckDirectories(Optional ByVal ibShowMsgBox As Boolean = False) As Boolean
    On Error GoTo ErrorHandler
    Dim bArchiveExists As Boolean = Directory.Exists(uxArchiveTextBox.Text)
    Dim bExportExists As Boolean
    Dim bImportExists As Boolean = Directory.Exists(uxImportTextBox.Text)
    bExportExists = Directory.Exists(uxExportTextBox.Text)
    If bArchiveExists AndAlso bImportExists AndAlso bExportExists Then
      CheckDirectories = True
    Else
      CheckDirectories = False
      If ibShowMsgBox Then
        Dim sMessage As String
        ' The message names the exact set of bad folders; e.g. archive missing, export present and
        ' import missing gives the archive-and-import message.
        If Not bArchiveExists Then
          If bExportExists And bImportExists Then
            sMessage = My.Resources.I18nFSetup.InvalidArchiveDirectoryPath
          ElseIf Not bExportExists And bImportExists Then
            sMessage = My.Resources.I18nFSetup.InvalidArchiveAndExportDirectoryPaths
          ElseIf bExportExists And Not bImportExists Then
            sMessage = My.Resources.I18nFSetup.InvalidArchiveAndImportDirectoryPaths
          Else
            sMessage = My.Resources.I18nFSetup.InvalidArchiveExportAndImportDirectoryPaths
          End If
        ElseIf Not bExportExists Then
          If bImportExists Then
            sMessage = My.Resources.I18nFSetup.InvalidExportDirectoryPath
          Else
            sMessage = My.Resources.I18nFSetup.InvalidExportAndImportDirectoryPaths
          End If
        Else
          ' Reached only when archive and export both exist, so import is the only bad folder.
          sMessage = My.Resources.I18nFSetup.InvalidImportDirectoryPath
        End If
        MsgBox(sMessage, MsgBoxStyle.OkOnly)
      End If
    End If
    Exit Function
ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FSetup.CheckDirectories(ibShowMsgBox)", ibShowMsgBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  Private Function CheckLicenseFile(Optional ByVal ibShowMsgBox As Boolean = False) As Boolean
    On Error GoTo ErrorHandler
    Dim msgStyle As MsgBoxStyle
    Dim sCustNum As String
    Dim sMessage As String = String.Empty
    ' A license taken from the portal carries its own customer number in msLicenseXMLCustNo;
    ' otherwise the typed number is used, trimmed.
    If uxLicenseFileSourcePortalRadioButton.Checked Then
      sCustNum = msLicenseXMLCustNo
    Else
      sCustNum = Trim(uxCustNumTextBox.Text)
    End If
    ' License validity is checked before the customer number, so only the first problem is
    ' reported.
    If Not mrLicense.IsLicenseValid() Then
      sMessage = String.Format(My.Resources.I18nFSetup.TheFileYouSelectedDoesNotAppearToContainAValid_0_License, mrConfig.ProductName)
      msgStyle = MsgBoxStyle.Exclamation
    ElseIf Not IsValidCustomerNumber(sCustNum) Then
      sMessage = My.Resources.I18nFSetup.TheELTAVEXCustomerNumberYouEnteredCouldNotBeVerified
      msgStyle = MsgBoxStyle.Exclamation
    Else
      msgStyle = MsgBoxStyle.OkOnly
    End If
    If ibShowMsgBox And Not (MsgBoxStyle.OkOnly = msgStyle) Then
      MsgBox(sMessage, msgStyle)
    End If
    ' Every failure branch sets Exclamation, so OkOnly serves as the success marker.
    CheckLicenseFile = (msgStyle = MsgBoxStyle.OkOnly)
    Exit Function
ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FOptions.CheckLicenseFile(ibShowMsgBox)", ibShowMsgBox, 43, Nothing, Nothing, Nothing, Nothing)
  End Function

  Private Function CheckOrderTransferInfo(Optional ByVal ibShowMsgBox As Boolean = False) As Boolean
    On Error GoTo ErrorHandler
    Dim msgStyle As MsgBoxStyle
    Dim sMessage As String
    ' The label's Tag holds the transfer mode.
    Dim sTransferMode As String = uxOrderTransfersLabel.Tag.ToString()
    ' AndAlso binds tighter than OrElse, so the page passes unchecked when the mode is empty, when
    ' it is multi and no item is checked, or when it is single and No is selected.
    If String.IsNullOrEmpty(sTransferMode) OrElse (sTransferMode.Equals("multi") AndAlso uxOrderTransferCheckedListBox.CheckedItems.Count = 0 OrElse sTransferMode.Equals("single") AndAlso uxOrderTransferNoRadioButton.Checked) Then
      Return True
    End If
    sMessage = String.Empty
    ' Fields are tested in this order and only the first empty one is reported; entries of only
    ' spaces count as empty because they are trimmed.
    If String.IsNullOrEmpty(Trim(uxROECompanyNameTextBox.Text)) Then
      sMessage = My.Resources.I18nFSetup.PleaseEnterTheCompanyNameThatWillBeUsedWhenTransferringOrders
      msgStyle = MsgBoxStyle.Exclamation
    ElseIf String.IsNullOrEmpty(Trim(uxROEAddressTextBox.Text)) Then
      sMessage = My.Resources.I18nFSetup.PleaseEnterTheAddressThatWillBeUsedWhenTransferringOrders
      msgStyle = MsgBoxStyle.Exclamation
    ElseIf String.IsNullOrEmpty(Trim(uxROECityTextBox.Text)) Then
      sMessage = My.Resources.I18nFSetup.PleaseEnterTheCityThatWillBeUsedWhenTransferringOrders
      msgStyle = MsgBoxStyle.Exclamation
    ElseIf String.IsNullOrEmpty(Trim(uxROEStateTextBox.Text)) Then
      sMessage = My.Resources.I18nFSetup.PleaseEnterTheStateThatWillBeUsedWhenTransferringOrders
      msgStyle = MsgBoxStyle.Exclamation
    ElseIf String.IsNullOrEmpty(Trim(uxROEZipTextBox.Text)) Then
      sMessage = My.Resources.I18nFSetup.PleaseEnterThePostalZipCodeThatWillBeUsedWhenTransferringOrders
      msgStyle = MsgBoxStyle.Exclamation
    ElseIf String.IsNullOrEmpty(Trim(uxROEPhoneTextBox.Text)) Then
      sMessage = My.Resources.I18nFSetup.PleaseEnterTheTelephoneNumberThatWillBeUsedWhenTransferringOrders
      msgStyle = MsgBoxStyle.Exclamation
    Else
      msgStyle = MsgBoxStyle.OkOnly
    End If
    If ibShowMsgBox And Not (MsgBoxStyle.OkOnly = msgStyle) Then
      MsgBox(sMessage, msgStyle)
    End If
    CheckOrderTransferInfo = (msgStyle = MsgBoxStyle.OkOnly)
    Exit Function
ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FSetup.CheckOrderTransferInfo(ibShowMsgBox)", ibShowMsgBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' With the create option, copies the qqdata.proto template from the application folder to the
  ''' typed path and fails if the copy fails. With the existing option, the path must be non-empty,
  ''' exist, not be read-only and pass the order engine's Access database check, tested in that
  ''' order.
  ''' </summary>
  Private Function CheckQuotesDB(Optional ByVal ibShowMsgBox As Boolean = False) As Boolean
    On Error GoTo ErrorHandler
    Dim bCopied As Boolean
    Dim msgStyle As MsgBoxStyle = MsgBoxStyle.OkOnly
    Dim sQuotesDB As String
    Dim sMessage As String = String.Empty
    If uxCreateNewQuotesDbRadioButton.Checked Then
      sQuotesDB = Trim(uxNewQuotesDbTextBox.Text)
      ' The wait cursor covers only the copy and is reset before any message can appear.
      Cursor.Current = Cursors.WaitCursor
      bCopied = SafeFileCopy(Path.Combine(My.Application.Info.DirectoryPath, "qqdata.proto"), sQuotesDB, False)
      Cursor.Current = Cursors.Default
      If Not bCopied Then
        sMessage = String.Format(My.Resources.I18nFSetup.AQuoteDatabaseCouldNotBeCreatedAt_0_PleaseSelectOrEnterADifferentQuoteDatabaseLocation, sQuotesDB)
        msgStyle = MsgBoxStyle.Exclamation
      End If
    Else
      sQuotesDB = Trim(uxExistingQuotesDbTextBox.Text)
      If String.IsNullOrEmpty(sQuotesDB) Then
        sMessage = My.Resources.I18nFSetup.NoQuoteDatabaseHasBeenSpecifiedPleaseSelectOrEnterTheNameOfAQuoteDatabase
        msgStyle = MsgBoxStyle.Exclamation
      ElseIf Not File.Exists(sQuotesDB) Then
        sMessage = My.Resources.I18nFSetup.TheQuoteDatabaseYouSelectedDoesNotExistOrIsUnreachable
        msgStyle = MsgBoxStyle.Exclamation
      ElseIf 0 <> (GetAttr(sQuotesDB) And FileAttribute.ReadOnly) Then
        sMessage = My.Resources.I18nFSetup.TheQuoteDatabaseYouSelectedIsReadOnly
        msgStyle = MsgBoxStyle.Exclamation
      ElseIf Not mrOrderEngine.IsValidAccessQuotesDatabase(sQuotesDB) Then
        sMessage = My.Resources.I18nFSetup.YouSelectedAFileWhichDoesNotAppearToContainAQuoteDatabase
        msgStyle = MsgBoxStyle.Exclamation
      Else
        msgStyle = MsgBoxStyle.OkOnly
      End If
    End If
    If ibShowMsgBox And Not (MsgBoxStyle.OkOnly = msgStyle) Then
      MsgBox(sMessage, msgStyle)
    End If
    CheckQuotesDB = (msgStyle = MsgBoxStyle.OkOnly)
    Exit Function
ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FSetup.CheckQuotesDB(ibShowMsgBox)", ibShowMsgBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' The site ID must be exactly as long as the text box's MaxLength; e.g. with MaxLength 4, ABC
  ''' fails and ABCD passes.
  ''' </summary>
  Private Function CheckSiteID(Optional ByVal ibShowMsgBox As Boolean = False) As Boolean
    On Error GoTo ErrorHandler
    Dim iMaxLength As Integer = uxSiteIdTextBox.MaxLength
    If Len(uxSiteIdTextBox.Text) <> iMaxLength Then
      CheckSiteID = False
      If ibShowMsgBox Then
        MsgBox(String.Format(My.Resources.I18nFSetup.TheStationIDMustContain_0_LettersToBeValid, iMaxLength), MsgBoxStyle.Exclamation)
      End If
    Else
      CheckSiteID = True
    End If
    Exit Function
ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FSetup.CheckSiteID(ibShowMsgBox)", ibShowMsgBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Each supplier combo box carries its catalog's Guid in Tag. Boxes that already have text or
  ''' carry Guid.Empty are skipped. An empty box for an enabled catalog is made visible and counted
  ''' as missing; one for a disabled catalog is hidden and not counted.
  ''' </summary>
  Private Function CheckSuppliers(Optional ByVal ibShowMsgBox As Boolean = False) As Boolean
    Dim iMissingCount As Integer
    On Error GoTo ErrorHandler
    Dim catalogId As Guid
    Dim oCatalog As ICatalog
    Dim sCatalogNames As String = String.Empty
    CheckSuppliers = True
    Dim sMessage As String
    ' With no catalogs the result stays True.
    If mrCatalogManager.Catalogs.Count > 0 Then
      Dim cboSupplier As ComboBox
      For Each cboSupplier In m_supplierComboBoxes
        catalogId = CType(cboSupplier.Tag, Guid)
        If String.IsNullOrEmpty(cboSupplier.Text) AndAlso catalogId <> Guid.Empty Then
          oCatalog = mrCatalogManager.Catalogs(catalogId)
          If oCatalog.Enabled Then
            cboSupplier.Visible = True
            ' Builds a comma-separated list of the names of catalogs that still lack a supplier.
            If iMissingCount = 0 Then
              sCatalogNames = oCatalog.CatalogConfig.CatalogName
            Else
              sCatalogNames = String.Format("{0}, {1}", sCatalogNames, oCatalog.CatalogConfig.CatalogName)
            End If
            iMissingCount += 1
            CheckSuppliers = False
          Else
            cboSupplier.Visible = False
          End If
        End If
      Next
    End If
    If Not CheckSuppliers And ibShowMsgBox Then
      If iMissingCount > 1 Then
        ' For several names each comma becomes a line break followed by a dash prefix, and one
        ' more is put in front; e.g. Alpha, Beta becomes a new line, -- Alpha, a new line, then --
        ' Beta with the original space kept.
        sCatalogNames = Replace(sCatalogNames, ",", String.Format("{0}-- ", Environment.NewLine))
        sCatalogNames = String.Format("{0}-- {1}", Environment.NewLine, sCatalogNames)
        sMessage = String.Format(My.Resources.I18nFSetup.TheFollowingCatalogsMustHaveSuppliersToBeValid_0_, sCatalogNames)
      Else
        sMessage = String.Format(My.Resources.I18nFSetup.The_0_CatalogMustHaveASupplierToBeValid, sCatalogNames)
      End If
      MsgBox(sMessage, MsgBoxStyle.Exclamation)
    End If
    Exit Function
ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FSetup.CheckSuppliers(ibShowMsgBox)", ibShowMsgBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function
End Class
