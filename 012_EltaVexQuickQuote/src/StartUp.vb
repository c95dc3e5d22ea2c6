Option Strict On
Option Explicit On

Imports EltaVex.QuickQuote.MyQuickQuoteContainerProperty
Imports NLog

''' <summary>
''' Builds the QQContainer at startup: settings, logging, catalogs, order engine, drawings, database
''' update, login, attributer, station ID and supplier.
''' </summary>
Module StartUp

    Private mLogger As NLog.Logger

    ''' <summary>
    ''' Returns True when every step succeeded and False when setup, a check or the user stopped it;
    ''' errors go to the handler below, which may retry the quotes database or shut down.
    ''' </summary>
    Public Function InitializeContainer(ByVal ieLogLevel As ErrorLoggingLevel, _
                                        ByVal ibDebugMode As Boolean, _
                                        ByVal ibTestMode As Boolean, _
                                        ByVal isTestSourceFile As String, _
                                        ByVal isTestDestinationFile As String, _
                                        ByVal ibTestAttributeString As Boolean, _
                                        ByVal ibTestFullDescription As Boolean, _
                                        ByVal ibTestShortDescription As Boolean, _
                                        ByVal ibTestPricing As Boolean, _
                                        ByVal ibTestIgnorePriceDiffOf5Dollars As Boolean) As Boolean

        'NOTE: This is the core initializataion of MIDEVIO
        On Error GoTo ErrorHandler

        Dim curCatalogManager As CatalogManager.CatalogManager
        Dim iScreenBitsPerPixel As Int32
        Dim curConfig As JwMidevioConfig
        Dim frmSetup As UserInterface.FSetup 'we are not declaring these forms With events, in case we need to close them only after the application is setup, and MIDEVIO is done loading, then we CAN close them after initialization.
        Dim frmSplash As UserInterface.FSplash
        Dim curICatalogManager As Interfaces.CatalogManager.ICatalogManager
        Dim curIOrderEngine As Interfaces.OrderEngine.IOrderEngine
        Dim curISettings As Interfaces.ISettings
        Dim curMidevioOrderEngine As OrderEngine.MIDEVIOOrderEngine
        Dim iDisplayHeight As Int32
        Dim iDisplayWidth As Int32
        Dim curMidevioSettings As JwMidevioSettings
        Dim sVersionInfo As String
        ' Starts True; each step below runs only while the result is still True.
        InitializeContainer = True
        Dim curObjectName As String = String.Empty
        Dim frmUser As UserInterface.FLogin = Nothing 'we are not declaring these forms With events, in case we need to close them only after the application is setup, and MIDEVIO is done loading, then we CAN close them after initialization.

        ' NOTE: This is the initializer method for setting up our singleton instances and importing our components

        QQContainer.DebugMode = ibDebugMode

        ' These ServicePointManager settings are process-wide and apply to every later HTTP
        ' connection; an idle time of 0 closes pooled connections as soon as they go idle.
        Net.ServicePointManager.MaxServicePointIdleTime = 0
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12
        Net.ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf AcceptAllCertifications)

        'Build the QQContainer object, (and configure the QuickQuote processes)
        curObjectName = "JwMidevioConfig"
        curConfig = New JwMidevioConfig
        curObjectName = String.Empty
        ' The config is registered before the settings are built from it, and the settings are
        ' registered before logging starts because the log level may come from them.
        QQContainer.AddConfigObject(curConfig)

        curObjectName = "JwMidevioSettings"
        curMidevioSettings = New JwMidevioSettings
        curObjectName = String.Empty

        curMidevioSettings.InitializeObject(curConfig)

        curObjectName = "ISettings"
        curISettings = curMidevioSettings
        curObjectName = String.Empty
        QQContainer.AddSettingsObject(curISettings)

        'Now do logging, since our settings are setup
        If ieLogLevel = ErrorLoggingLevel.Off Then ieLogLevel = curISettings.LogLevel
        EnableLogging(ieLogLevel)
        ' mLogger is Nothing until this line, and the error handler and AbnormalExit log through
        ' it.
        mLogger = LogManager.GetCurrentClassLogger

        'setup this for logging later:
        With Screen.PrimaryScreen
            iDisplayHeight = .Bounds.Size.Height
            iDisplayWidth = .Bounds.Size.Width
            iScreenBitsPerPixel = .BitsPerPixel
        End With

        'some logging at this point:
        mLogger.Info("     Windows UserName: {0}", Environment.UserName)
        mLogger.Info(" Windows ComputerName: {0}", My.Computer.Name)
        mLogger.Info(" Windows Version Info: {0}", Environment.OSVersion.Version.ToString)
        mLogger.Info("     CLR Version Info: {0}", Environment.Version.ToString)
        mLogger.Info(" Display Adaptor Info: {0} (width) x {1} (height) with a color depth of {2}.  Large Fonts = {3}", iDisplayWidth, iDisplayHeight, iScreenBitsPerPixel, "?")

        mLogger.Info(String.Empty)
        mLogger.Info("             MIDEVIO User: {0}", curISettings.UserName)
        mLogger.Info("      Quotes Database: {0}", curISettings.MIDEVIOOrderEngineMDB)
        mLogger.Info(String.Empty)

        LogAssemblyVersionInfo(mLogger, IO.Path.Combine(My.Application.Info.DirectoryPath, "quickquote.exe"))
        LogAssemblyVersionInfo(mLogger, IO.Path.Combine(My.Application.Info.DirectoryPath, "qquimanager.dll"))
        LogAssemblyVersionInfo(mLogger, IO.Path.Combine(My.Application.Info.DirectoryPath, "qqcorefunctions.dll"))
        LogAssemblyVersionInfo(mLogger, IO.Path.Combine(My.Application.Info.DirectoryPath, "acclexplorerbar.dll"))

        'report viewer's dll is in the devenv installed location for now.  But we'd like to maintain our own support for now, and move this dll within this package by now.
        sVersionInfo = IO.Path.Combine(My.Application.Info.DirectoryPath, "Microsoft.ReportViewer.WinForms.dll")
        ' When the report viewer DLL isn't beside the executable, its version is logged from the
        ' Program Files location instead.
        If Not IO.File.Exists(sVersionInfo) Then
            sVersionInfo = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.ProgramFiles, "Microsoft Visual Studio 10.0\ReportViewer\Microsoft.ReportViewer.WinForms.dll")
        End If
        LogAssemblyVersionInfo(mLogger, sVersionInfo)

        'create and show the splash form (not in test mode)
        frmSplash = Nothing
        ' In test mode frmSplash stays Nothing and is passed on as Nothing to the catalog manager
        ' and to ValidateCatalogManager.
        If Not ibTestMode Then
            frmSplash = New UserInterface.FSplash
            frmSplash.Show()
        End If

        'Instantiate our components (libraries) and configure them:
        curObjectName = "CatalogManager"
        curCatalogManager = New CatalogManager.CatalogManager(New CatalogManagerInitializationContext(curMidevioSettings))
        curObjectName = String.Empty
        LogAssemblyVersionInfo(mLogger, IO.Path.Combine(My.Application.Info.DirectoryPath, "qqcatalogmanager.dll"))

        'no user feedback yet
        curObjectName = "ICatalogManager"
        curICatalogManager = curCatalogManager
        curObjectName = String.Empty
        curICatalogManager.InitializeObject(curISettings, frmSplash)
        QQContainer.AddCatalogManagerObject(curICatalogManager)
        mLogger.Info(String.Empty)
        mLogger.Info("Titan Customer Number: {0}", curISettings.CustNum)
        mLogger.Info("Customer Number Valid: {0}", curICatalogManager.License.IsCustomerNumberValid(curISettings.CustNum))
        mLogger.Info(String.Empty)

        'instantiate the additional order source components:
        curObjectName = "MIDEVIOOrderEngine"
        curMidevioOrderEngine = New OrderEngine.MIDEVIOOrderEngine
        curObjectName = String.Empty
        LogAssemblyVersionInfo(mLogger, IO.Path.Combine(My.Application.Info.DirectoryPath, "qqorderengine.dll"))

        'no user feedback yet
        curObjectName = "IOrderEngine"
        curIOrderEngine = curMidevioOrderEngine
        curObjectName = String.Empty
        QQContainer.AddOrderEngineObject(curIOrderEngine)

        'Before we begin to load this package, we need to make sure that everything is installed and set up
        frmSetup = New UserInterface.FSetup
        ' Setup is checked before any database is opened; on failure the forms are released and
        ' the result is False.
        If Not frmSetup.RunWizard Then
            'We do not have everything set up, end here
            DeletePerSessionInfo(frmSetup)
            ' DeletePerSessionInfo skips Nothing, so forms that were never created, like
            ' frmUser or the splash in test mode, can be passed as they are.
            DeletePerSessionInfo(frmUser)
            DeletePerSessionInfo(frmSplash)
            Return False
        End If

        'Initialize order engine
        curObjectName = "OrderEngine"
        ' Order matters: the databases are opened and checked before the drawing manager, database
        ' update and login; each later step runs only if all earlier ones returned True.
        InitializeContainer = InitializeOrderEngine(ibTestMode, ibDebugMode, curIOrderEngine)
        curObjectName = String.Empty

        'Initialize drawing manager
        If InitializeContainer Then
            curObjectName = "DrawingManager"
            InitializeContainer = InitializeDrawingManager(curConfig, curICatalogManager)
            curObjectName = String.Empty
        End If

        'BEGIN: Update databases if necessary
        If InitializeContainer Then
            curObjectName = "UpdateDatabases"
            InitializeContainer = UpdateDataBases()
            curObjectName = String.Empty
        End If

        'Initialize and validate catalog manager
        If InitializeContainer Then
            curObjectName = "CatalogManager"
            InitializeContainer = ValidateCatalogManager(ibTestMode, curICatalogManager, curISettings, frmUser, frmSplash)
            curObjectName = String.Empty
        End If

        'Initialize attributer
        If InitializeContainer Then
            curObjectName = "Attributer"
            InitializeContainer = InitializeAttributer(ibTestMode, ibDebugMode, curISettings)
            curObjectName = String.Empty
        End If

        If InitializeContainer Then
            ' Neither check changes the return value; they run only after every earlier step
            ' succeeded.
            ValidateSiteID(curISettings, curConfig)
            ValidateEntity(curICatalogManager, curConfig)
        End If

        ' Reached on every path that didn't raise an error, including when a step above returned
        ' False.
        curISettings.WriteProgramSetting("SessionState", Nothing, Nothing)

        DeletePerSessionInfo(frmSetup)
        DeletePerSessionInfo(frmUser)
        DeletePerSessionInfo(frmSplash)
        Exit Function

ErrorHandler:
        ' The error is preserved before anything else in the handler runs, so LocateNewQuotesDB
        ' can restore it after its dialog and log the original error rather than one raised later.
        HuntERR31.ErrPreserve()
        Select Case Err.Number
            Case -2147219482, -2147219484
                MsgBox(String.Format(My.Resources.Resources.TheServerTheQuoteDatabaseResidesOnCouldNotBeFoundPleaseVerifyThatTheNetworkDatabaseInformationIsCorrect, vbCrLf), MsgBoxStyle.Exclamation)
                ' Recovery re-runs InitializeOrderEngine; when it succeeds, Resume Next goes on
                ' with the drawing, update, catalog, attributer, station and supplier steps of the
                ' main body.
                InitializeContainer = LocateNewQuotesDB(ibTestMode, ibDebugMode, curIOrderEngine)
                If InitializeContainer Then Resume Next

            Case -2147219481  'The network database doesn't accept sql logins.
                MsgBox(String.Format(My.Resources.Resources.TheNetworkDatabaseDoesNotAcceptSQLLoginsPleaseVerifyThatTheNetworkDatabaseInformationIsCorrect, vbCrLf), MsgBoxStyle.Exclamation)
                InitializeContainer = LocateNewQuotesDB(ibTestMode, ibDebugMode, curIOrderEngine)
                If InitializeContainer Then Resume Next

            Case -2147219503, -2147219483
                MsgBox(String.Format(My.Resources.Resources.TheQuoteDatabaseDoesNotExistOrIsUnreachablePleaseVerifyThatTheDatabaseExistsAndItsNameHasBeenEnteredCorrectly, vbCrLf), MsgBoxStyle.Exclamation)
                InitializeContainer = LocateNewQuotesDB(ibTestMode, ibDebugMode, curIOrderEngine)
                If InitializeContainer Then Resume Next

            Case -2147219502  ' no permissions
                MsgBox(String.Format(My.Resources.Resources.NoChangesCanBeMadeToTheQuoteDatabaseBecauseItIsReadOnlyPleaseSelectADifferentDatabase, vbCrLf), MsgBoxStyle.Exclamation)
                InitializeContainer = LocateNewQuotesDB(ibTestMode, ibDebugMode, curIOrderEngine)
                If InitializeContainer Then Resume Next

            Case -2147219480  'The network database would not accept your login.   Invalid login.
                MsgBox(String.Format(My.Resources.Resources.TheNetworkDatabaseWouldNotAcceptYourLoginPleaseVerifyThatTheNetworkDatabaseInformationIsCorrect, vbCrLf), MsgBoxStyle.Exclamation)
                InitializeContainer = LocateNewQuotesDB(ibTestMode, ibDebugMode, curIOrderEngine)
                If InitializeContainer Then Resume Next

            Case -2147219488, -2147219493  'table doesn't exist, and invalid db status
                HuntERR31.ErrorIn("Startup.Main", Nothing, HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
                HuntERR31.ErrSaveToLogger()
                mLogger.Info("StartUp.InitializeContainer() - Corrupted Quotes Database!  Abnormal Termination!")
                sVersionInfo = String.Format(My.Resources.Resources.YourQuotesDatabaseAppearsToBeSeriouslyCorrupted, vbCrLf, QQContainer.Configuration.ProductName)
                MsgBox(sVersionInfo, MsgBoxStyle.Critical, My.Resources.Resources.QuotesDatabaseIsCorrupted)
                InitializeContainer = AbnormalExit()

            Case -2147219497
                HuntERR31.ErrorIn("Startup.Main", Nothing, HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
                HuntERR31.ErrSaveToLogger()
                MsgBox(HuntERR31.ErrOrigDescription & vbLf & vbLf & QQContainer.Configuration.ProductName & My.Resources.Resources.WillNowShutDown, MsgBoxStyle.Critical, My.Resources.Resources.QuotesDatabaseCannotBeUpdated)
                InitializeContainer = AbnormalExit()

            Case 429, 430
                ' When ErrMustStop returns True, Resume re-runs the statement that raised the
                ' error.
                If HuntERR31.ErrMustStop() Then Resume
                HuntERR31.ErrorIn("Startup.Main", Nothing, HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
                HuntERR31.ErrSaveToLogger()
                ' curObjectName is set just before each component is created and cleared right
                ' after, so it names the component whose creation failed, or is empty when the
                ' error came from elsewhere.
                If mLogger IsNot Nothing Then mLogger.Error("Error creating component '" & curObjectName & "'.")
                MsgBox(String.Format(My.Resources.Resources.HasEncounteredAnErrorWhileStartingUpAndWillNowShutDown, QQContainer.Configuration.ProductName), MsgBoxStyle.OkOnly)
                InitializeContainer = False

            Case -2147219501
                HuntERR31.ErrorIn("Startup.Main", Nothing, HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
                HuntERR31.ErrSaveToLogger()
                mLogger.Info("StartUp.InitializeContainer() -  Corrupted Quotes Database!  Abnormal Termination!")
                sVersionInfo = String.Format(My.Resources.Resources.TheQuotesDatabaseIsNotAvailableRightNowBecauseItIsBeingUpgraded, vbCrLf, QQContainer.Configuration.ProductName)
                MsgBox(sVersionInfo, MsgBoxStyle.Critical, My.Resources.Resources.QuotesDatabaseIsUnavailable)
                InitializeContainer = AbnormalExit()

            Case Else
                If HuntERR31.ErrMustStop() Then Resume
                HuntERR31.ErrorIn("Startup.Main", Nothing, HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
                HuntERR31.ErrSaveToLogger()
                MsgBox(String.Format(My.Resources.Resources.HasEncounteredAnErrorWhileStartingUpAndWillNowShutDown, QQContainer.Configuration.ProductName), MsgBoxStyle.OkOnly)
                InitializeContainer = AbnormalExit()
        End Select
    End Function

    ''' <summary>
    ''' Always returns False, so handler branches can assign it straight to the result.
    ''' </summary>
    Private Function AbnormalExit() As Boolean
        If mLogger IsNot Nothing Then mLogger.Info("StartUp.InitializeContainer() - Line: " & Erl())
        If mLogger IsNot Nothing Then mLogger.Info("-------- Shutting Down MIDEVIO from Startup.Main - Abnormal Termination!! -------")
        Return (False)
    End Function

    Private Function LocateNewQuotesDB(ByVal testMode As Boolean, _
                                       ByVal debugMode As Boolean, _
                                       ByVal orderEngine As Interfaces.OrderEngine.IOrderEngine) As Boolean
        Dim brc As Boolean = False

        ' FOptions opens on the file locations panel; OK retries opening the databases with the
        ' new settings, and any other result ends startup with False.
        Using frmOptions As New UserInterface.FOptions("FileLocationsOptionsPanel")
            If frmOptions.ShowDialog() = DialogResult.OK Then
                brc = InitializeOrderEngine(testMode, debugMode, orderEngine)
            Else
                ' Restores the error preserved at the start of the handler so ErrorIn and the log
                ' report it rather than anything from the dialog.
                HuntERR31.ErrRestore()
                HuntERR31.ErrorIn("Startup.Main", Nothing, HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
                HuntERR31.ErrSaveToLogger()
                MsgBox(String.Format(My.Resources.Resources.AppWillNotFunctionWithoutAValidDatabasePathThisApplicationWillNowExit, QQContainer.Configuration.ProductName), MsgBoxStyle.Critical, My.Resources.Resources.QuotesDatabaseInvalid)
                brc = False
            End If
        End Using

        Return brc
    End Function

    Private Sub DeletePerSessionInfo(ByVal frm As Form)
        If frm IsNot Nothing Then

            ' Closing a shown form normally disposes it, so Dispose is guarded by IsDisposed.
            If frm.Visible Then frm.Close()
            If Not frm.IsDisposed Then frm.Dispose()
            ' frm is ByVal, so this clears only the local copy; the caller's variable still refers
            ' to the disposed form.
            frm = Nothing
            'At this point, we need to make sure none of this sticks around after we initialize MIDEVIO the first time - close it up and forget it. Disposing it.
        End If
    End Sub

    ''' <summary>
    ''' Opens the quotes databases and returns False, after showing the reason, when they fail
    ''' validation.
    ''' </summary>
    Private Function InitializeOrderEngine(ByVal testMode As Boolean, ByVal debugMode As Boolean, ByVal iOrderEngine As Interfaces.OrderEngine.IOrderEngine) As Boolean

        Dim brc As Boolean = True
        Dim sDatabaseValidationMessage As String

        ' No error handler here, so any error raised while opening the databases passes up to the
        ' handler in InitializeContainer, where its Err.Number picks the message and the recovery
        ' path.
        iOrderEngine.OpenDatabases()

        sDatabaseValidationMessage = String.Empty
        If Not iOrderEngine.CheckIfDatabasesAreValid(sDatabaseValidationMessage) Then
            CustomControls.TaskDialog.TaskDialog.Show(sDatabaseValidationMessage, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, My.Application.Info.ProductName)
            brc = False
        End If

        Return brc

    End Function

    Private Function UpdateDataBases() As Boolean

        Dim brc As Boolean = True

        'BEGIN: Update databases if necessary
        Using fUpdateDatabase As New UserInterface.FUpdateDatabase(True)
            If Not fUpdateDatabase.RunUpdate() Then
                brc = False
            End If
        End Using
        'END: Update databases if necessary

        Return brc
    End Function

    Private Function ValidateCatalogManager(ByVal testMode As Boolean,
                                       ByVal icatalogManager As Interfaces.CatalogManager.ICatalogManager,
                                       ByVal isettings As Interfaces.ISettings,
                                       ByVal frmUser As UserInterface.FLogin,
                                       ByVal frmSplash As UserInterface.FSplash) As Boolean

        Dim brc As Boolean = True

        ' In test mode there is no core-version warning and no login, and the result is always
        ' True.
        If Not testMode Then

            'For those catalogs with new minimum core version set to be validated, validate the current core version against what the catalogs are requiring - and let the user know which catalogs are not available due to the core version.
            ValidateCoreVersionForCatalogs(icatalogManager)

            'We're now getting our username when we get our pricing.  Until we resolve our differences, we will display this dialog.
            frmUser = New UserInterface.FLogin
            ' The stored user name is used without a dialog only when UseDefaultUserName is set
            ' and the name isn't empty; otherwise the login form is shown over the splash and only
            ' Cancel fails.
            If isettings.UseDefaultUserName AndAlso Not String.IsNullOrEmpty(isettings.UserName) Then
                If Not frmUser.ValidateUserName(isettings.UserName, True) Then
                    brc = False
                End If
            ElseIf frmUser.ShowDialog(frmSplash) = DialogResult.Cancel Then
                brc = False
            End If
            DeletePerSessionInfo(frmUser)

        End If

        Return brc
    End Function

    ''' <summary>
    ''' Always returns True; it reads the drawings folder of each catalog, so the catalogs must
    ''' already be loaded.
    ''' </summary>
    Private Function InitializeDrawingManager(ByVal config As JwMidevioConfig, ByVal curCatalogManager As Interfaces.CatalogManager.ICatalogManager) As Boolean

        Dim curICatalogManager As Interfaces.CatalogManager.ICatalogManager
        Dim icurBLDrawManager As Interfaces.BLDraw.IBLDrawManager

        curICatalogManager = curCatalogManager

        'Get the drawing folders
        Dim drawings(curICatalogManager.Catalogs.Count - 1) As String
        For i As Integer = 0 To curICatalogManager.Catalogs.Count - 1
            drawings(i) = curICatalogManager.Catalogs(i).CatalogSettings.DrawingsFolder
        Next
        Dim tempFolder As String = config.ApplicationTempFolder

        'Create the instance of the drawing manager and set respective properties
        icurBLDrawManager = New Drawing.DrawingManager()
        icurBLDrawManager.SetCatalogDrawingFolders(drawings)
        icurBLDrawManager.SetTemporaryFolder(tempFolder)

        'Add the drawing manager instance to the QQContainer and make it available for other functions in the application
        QQContainer.AddBLDrawManager(icurBLDrawManager)
        Return (True)
    End Function

    Private Function InitializeAttributer(ByVal testMode As Boolean, ByVal debugMode As Boolean, ByVal settings As Interfaces.ISettings) As Boolean

        ' NOTE: This is the initializer method for setting up our singleton Attributer

        Dim curCatalogAttributer As EltaVex.QuickQuote.Attributer.MIDEVIOEngine
        Dim curIAttributerEngine As Interfaces.Attributer.IAttributerEngine

        'Instantiate our new attributer.  Call it the same as we will call it in the catalog manager:
        curCatalogAttributer = Attributer.MIDEVIOEngine.Default
        LogAssemblyVersionInfo(mLogger, IO.Path.Combine(My.Application.Info.DirectoryPath, "qqattributer.dll"))

        curIAttributerEngine = curCatalogAttributer
        QQContainer.AddAttributerEngineObject(curIAttributerEngine)

        Return True
    End Function

    ''' <summary>
    ''' Shows one warning listing every catalog whose status asks for a newer core version; errors
    ''' here go to this sub's own handler.
    ''' </summary>
    Private Sub ValidateCoreVersionForCatalogs(ByVal irCatalogManager As Interfaces.CatalogManager.ICatalogManager)
        On Error GoTo ErrorHandler

        Dim sErrorDescription As String = String.Empty
        Dim sb As New Text.StringBuilder
        For Each curCatalog As Interfaces.CatalogManager.ICatalog In irCatalogManager.Catalogs
            ' InStr with CompareMethod.Text matches regardless of case and returns 0 when the
            ' phrase is absent; detection depends on this exact wording in StatusDescription.
            If 0 <> InStr(1, curCatalog.StatusDescription, "newer core version required", CompareMethod.Text) Then
                sb.Append(Environment.NewLine)
                sb.Append("      ")
                sb.Append(curCatalog.CatalogConfig.CatalogName)
            End If
        Next
        ' The heading is inserted at the front last. Example with catalogs A and B: heading,
        ' newline, then a newline plus six spaces before A and before B.
        If 0 <> sb.Length Then
            sb.Insert(0, Environment.NewLine)
            sb.Insert(0, My.Resources.Resources.TheFollowingCatalogsWillNotBeAvailableUntilANewVersionOfQuickQuoteIsInstalled)
            sErrorDescription = sb.ToString
        End If
        sb = Nothing
        If Not String.IsNullOrEmpty(sErrorDescription) Then
            With New CustomControls.TaskDialog.TaskDialog
                .WindowTitle = My.Application.Info.Title
                .MainInstruction = My.Resources.Resources.QuickQuoteUpdateRequired
                .MainIcon = CustomControls.TaskDialog.TaskDialogIcon.Warning
                .Content = sErrorDescription
                .CommonButtons = CustomControls.TaskDialog.TaskDialogCommonButtons.OK
                .Show()
            End With
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("StartUp.ValidateCoreVersionForCatalogs(irCatalogManager)", irCatalogManager, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Keeps prompting for a three-character station ID until one is present or the user cancels.
    ''' </summary>
    Private Sub ValidateSiteID(ByVal irSettings As Interfaces.ISettings, ByVal irConfig As JwMidevioConfig)
        On Error GoTo ErrorHandler

        Dim sMessage As String
        Dim iReturn As Integer

        Do
            If irSettings.SiteID = "Not Found" Then
                irSettings.SiteID = String.Empty
            End If

            ' The station ID must be exactly three characters after trimming; "Not Found" has just
            ' been reset to empty, so it fails this check too.
            If Trim(irSettings.SiteID).Length <> 3 Then

                sMessage = String.Format(My.Resources.Resources.ToRun_0_1_YouMustEnterAStationID, irConfig.CompanyShortName, irConfig.ProductName, Environment.NewLine)

                iReturn = MsgBox(sMessage, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton1, My.Resources.Resources.StationIDCodeRequired)
                ' Ok goes round and re-reads SiteID; Cancel leaves the loop with the ID still
                ' invalid and startup carries on, as this sub returns nothing.
                Select Case iReturn
                    Case MsgBoxResult.Ok
                        Continue Do
                End Select
            End If
            Exit Do
        Loop
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("Startup.ValidateSiteID(irSettings,irConfig)", New Object() {irSettings, irConfig}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' For each enabled catalog, makes sure its stored supplier entity exists, picking the only
    ''' enabled one when it doesn't, or asking the user.
    ''' </summary>
    Private Sub ValidateEntity(ByVal irCatalogManager As Interfaces.CatalogManager.ICatalogManager, ByVal irConfig As JwMidevioConfig)
        On Error GoTo ErrorHandler

        Dim brc As Boolean, bAbortCalled As Boolean = False
        Dim sMessage As String
        Dim iEntIdx As Int32
        Dim icurCatalog As Interfaces.CatalogManager.ICatalog
        Dim icurEntity As Interfaces.CatalogManager.IEntity

        For Each icurCatalog In irCatalogManager.Catalogs

            With icurCatalog
                If .Enabled Then
                    Do
                        brc = .Entities.ContainsKey(.CatalogSettings.Entity)
                        If Not brc Then
                            iEntIdx = -1 'bad! not found
                            ' A missing or unknown supplier is replaced only when exactly one
                            ' entity is enabled. Example: enabled flags [False, True, False] pick
                            ' index 1; [True, True] or [False, False] leave -1 and prompt the
                            ' user.
                            For i As Integer = 0 To .Entities.Count - 1
                                If .Entities(i).IsEnabled Then
                                    If iEntIdx = -1 Then 'good! - first assignment.  But we are going to check to make sure there is no second assignment.
                                        iEntIdx = i
                                    Else
                                        iEntIdx = -1 'bad! is already reassigned from indicated value
                                        Exit For
                                    End If
                                End If
                            Next
                            If iEntIdx <> -1 Then  'good! - and we have no prior assignment to another value
                                .CatalogSettings.Entity = .Entities(iEntIdx).EntityID
                                brc = True
                            Else 'either we have multiple enabled values - or there is not an enabled value in the list... Thus, we have a bad catalog
                                sMessage = String.Format(My.Resources.Resources.InOrderToRun_1_YouMustSelectA_2_Supplier, Environment.NewLine, irConfig.ProductName, irConfig.CompanyShortName)
                                ' Cancel runs End, which stops the process at once:
                                ' InitializeContainer never returns, SessionState is not written
                                ' and the open forms are not disposed.
                                bAbortCalled = MsgBoxResult.Cancel = MsgBox(sMessage, _
                                                        MsgBoxStyle.Exclamation Or _
                                                        MsgBoxStyle.OkCancel Or _
                                                        MsgBoxStyle.DefaultButton1, _
                                                       My.Resources.Resources.SupplierRequired)
                                If bAbortCalled Then
                                    End 'finished.  We didn't call set up, they didn't want to.
                                Else
                                    ' brc is still False after the options dialog, so the loop
                                    ' checks the catalog's entity again with whatever the user
                                    ' chose.
                                    Using curForm As New UserInterface.FOptions("CatalogsOptionsPanel")
                                        curForm.ShowDialog()
                                    End Using
                                End If
                            End If
                        Else ' .Entities.ContainsKey(.CatalogSettings.Entity)

                            'make sure we do not have a database value that is disabled, or no longer available in our code.
                            icurEntity = .Entities(.CatalogSettings.Entity)
                            ' A disabled entity is swapped for its ConvertTo ID; the new ID is not
                            ' checked again, since brc is already True and the loop ends. A
                            ' disabled entity with no ConvertTo is kept.
                            If Not icurEntity.IsEnabled And Not String.IsNullOrEmpty(icurEntity.ConvertTo) Then
                                .CatalogSettings.Entity = icurEntity.ConvertTo
                            End If

                        End If ' not .Entities.ContainsKey(.CatalogSettings.Entity)

                    Loop Until brc Or bAbortCalled
                End If

            End With

        Next
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("Startup.ValidateEntity(irCatalogManager,irConfig)", New Object() {irCatalogManager, irConfig}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns True only when SslPolicyErrors is None, so any certificate with a chain, name or
    ''' availability error is refused.
    ''' </summary>
    Public Function AcceptAllCertifications(ByVal sender As Object, ByVal certification As System.Security.Cryptography.X509Certificates.X509Certificate,
     ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

End Module
