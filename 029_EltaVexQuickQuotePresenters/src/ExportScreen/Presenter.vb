' Runs the export screen for a selection of quotes. OnLoad wraps each quote in a QuoteData row,
' decides which export methods apply from the quote checks, the settings and the selected custom
' export provider, and pushes the result to the view. OnSelectedExportMethodChanged records the
' user's choice, and OnExport sends it to one Run...ExportMethod routine. Each routine moves rows
' from Processing to a final status, refreshes the view, logs the operation and ends with
' RunPostExport, which saves the new quote statuses and locks every export control. The routines
' share m_quoteDataList, the m_enable... flags and m_isExporting, and OnLoad must run before any
' export call.
Imports System.Collections.Specialized
Imports NLog

Namespace ExportScreen

    Partial Public Class Presenter

#Region " Private Members "
        ''' <summary>
        ''' NLog logger, used only when an export routine finds quotes that fail validation after
        ''' the earlier checks have passed.
        ''' </summary>
        Private m_logger As Logger = LogManager.GetCurrentClassLogger
        ''' <summary>
        ''' Settings, configuration and catalog manager are taken from the shared container once,
        ''' when the presenter is created. Settings supply the remembered export method and folders,
        ''' the customer number and the user name, and they receive the user's choice back in
        ''' OnClose.
        ''' </summary>
        Private m_settings As Interfaces.ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
        Private m_config As Interfaces.IConfiguration = MyQuickQuoteContainerProperty.QQContainer.Configuration
        ''' <summary>
        ''' Resolves a detail's CatalogID to its catalog for custom-pricing emails and handleset
        ''' rules, and resolves entity ids for the product-systems custom export.
        ''' </summary>
        Private m_catalogManager As Interfaces.CatalogManager.ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
        Private m_view As Interfaces.Views.IExportScreenView = Nothing
        ''' <summary>
        ''' Holds one row per quote given to OnLoad, in the same order. Every export routine, the
        ''' print data and the status update walk this list. A row's Status decides whether it is
        ''' skipped (UnableToExport) or updated afterwards.
        ''' </summary>
        Private m_quoteDataList As List(Of QuoteData) = New List(Of QuoteData)
        ''' <summary>
        ''' Counts rows that failed IsExportable. When this equals the list count, all exporting is
        ''' disabled; an empty selection counts too, since 0 = 0.
        ''' </summary>
        Private m_invalidQuoteCount As Integer = 0
        ''' <summary>
        ''' Counts details with UsesCustomPricing across all quotes, invalid ones included. Zero
        ''' rules out the custom pricing web service.
        ''' </summary>
        Private m_customPriceItemCount As Integer = 0
        ''' <summary>
        ''' Master switch computed by OnLoad. When it is False, every method flag is cleared and
        ''' OnExport and OnExportQqeFileAs show m_disableExportMessage instead of running.
        ''' </summary>
        Private m_enableExport As Boolean = True
        Private m_disableExportMessage As String = String.Empty
        ''' <summary>
        ''' Per-method flags. The initial values here are overwritten by OnLoad, which resets each
        ''' flag and then narrows it by quote state and by the capabilities of the custom export
        ''' provider.
        ''' </summary>
        Private m_enableExportToQqeFile As Boolean = True
        Private m_qqeExportFolder As String = String.Empty
        Private m_enableExportToMeasurementDevice As Boolean = False
        Private m_measurementDeviceExportFolder As String = String.Empty
        Private m_enableExportToEmail As Boolean = True
        Private m_enableExportToEltaVexOrderWebService As Boolean = True
        Private m_enableExportToEltaVexCustomPricing As Boolean = True
        ''' <summary>
        ''' Set only when the custom pricing option is shown disabled with a reason. If it is empty
        ''' while the option is disabled, the option is hidden instead.
        ''' </summary>
        Private m_disableExportToEltaVexCustomPricingMessage As String = String.Empty
        Private m_enableExportViaCustomExportProvider As Boolean = False
        Private m_disableExportViaCustomExportProviderMessage As String = String.Empty
        ''' <summary>
        ''' Set only when the custom export helpers report a valid selected provider. Left as
        ''' Nothing, it hides the provider option and makes RunCustomExportProviderExportMethod
        ''' refuse to run.
        ''' </summary>
        Private m_customExportProvider As Interfaces.CustomExport.IExportProvider = Nothing
        ''' <summary>
        ''' The method chosen last. It is set only through OnSelectedExportMethodChanged and written
        ''' back to settings on close.
        ''' </summary>
        Private m_selectedExportMethod As ExportMethods = 0
        ''' <summary>
        ''' True while an export routine runs. CanCloseScreen refuses to close the screen while it
        ''' is set.
        ''' </summary>
        Private m_isExporting As Boolean = False
        ''' <summary>
        ''' Set through IsTalmelio; it only changes how the custom export provider is configured.
        ''' </summary>
        Private m_isTalmelio As Boolean = False

        ''' <summary>
        ''' Recipient for order files emailed after web service transfers fail. It is also the email
        ''' value passed to custom providers through ReadProperties.
        ''' </summary>
        Private Const EltaVexOrderEmail As String = "order-desk@supplier.example"

#End Region


#Region " Constructors "

        ''' <summary>
        ''' The view receives every UI call. The field initializers above have already pulled
        ''' settings, configuration and catalog manager from the container.
        ''' </summary>
        Public Sub New(ByVal view As Interfaces.Views.IExportScreenView)
            m_view = view
        End Sub

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Rebuilds the whole screen for a new selection. It classifies each quote, decides which
        ''' methods are allowed, pushes the flags to the view and picks a default method. Every flag
        ''' and counter is reset first, so calling it again for another selection leaves no stale
        ''' state; only m_isTalmelio survives.
        ''' </summary>
        Public Sub OnLoad(ByVal quotes As List(Of Interfaces.OrderEngine.IQuote))
            m_quoteDataList.Clear()
            m_invalidQuoteCount = 0
            m_customPriceItemCount = 0
            m_enableExport = True
            m_disableExportMessage = String.Empty
            m_enableExportToQqeFile = True
            m_enableExportToMeasurementDevice = False
            m_enableExportToEmail = True
            m_enableExportToEltaVexOrderWebService = True
            m_enableExportToEltaVexCustomPricing = False
            m_disableExportToEltaVexCustomPricingMessage = String.Empty
            m_enableExportViaCustomExportProvider = False
            m_disableExportViaCustomExportProviderMessage = String.Empty
            m_customExportProvider = Nothing
            ' Becomes True as soon as any one quote reports IsOrder and stays True for the rest of
            ' the loop. Later it forces the order web service as the default method.
            Dim isOnlyOrder As Boolean = False

            For Each quote As Interfaces.OrderEngine.IQuote In quotes
                Dim qd As QuoteData = New QuoteData(quote)
                ' Both checks run for every quote. In the branch below, an export error takes
                ' priority over a transfer error.
                Dim exportError As OrderEngine.EExportError = quote.IsExportable()
                Dim transferError As OrderEngine.EExportError = quote.IsTransferrable()

                ' Track whether only quotes or orders have been selected
                If Not isOnlyOrder Then
                    isOnlyOrder = quote.IsOrder
                End If

                ' An enum used in an If is converted to Boolean, so any nonzero error value takes
                ' this branch. Such a row is counted invalid and is skipped by every export
                ' routine.
                If exportError Then
                    Dim exportErrorText As String = quote.GetExportErrorText(exportError)
                    qd.Errors.Add(exportErrorText)
                    qd.Status = StatusTypes.UnableToExport
                    m_invalidQuoteCount += 1
                ElseIf transferError Then
                    Dim transferErrorText As String = quote.GetExportErrorText(transferError)
                    qd.Errors.Add(transferErrorText)
                    m_enableExportToEltaVexOrderWebService = False
                    Dim customStatusText As String = String.Empty

                    Select Case transferError
                        ' The row shows fixed resource text explaining that the catalog settings
                        ' block the transfer.
                        Case OrderEngine.EExportError.CNTDOWeb_DisabledInCatalog
                            qd.Status = StatusTypes.CannotSendToEltaVexBecauseCatalogSettingsPreventIt
                            qd.CustomStatusText = My.Resources.I18nExportScreen.ThisQuoteCannotBeTransferredToEltaVexBecauseTheCatalogSettingsPreventIt

                        ' The row shows the transfer error text itself as its status.
                        Case OrderEngine.EExportError.MarvinGroupNotEnabled
                            qd.Status = StatusTypes.CustomText
                            qd.CustomStatusText = transferErrorText

                        Case OrderEngine.EExportError.CatalogError,
                         OrderEngine.EExportError.MultiCatalog_DetailNotForCNTDOCustomer
                            ' Called before ApprovalStatus is read, so the row reflects the
                            ' project state after the call. An approval value not listed below
                            ' leaves the row's Status as it was.
                            UIManager.QuoteFunctions.CheckEltaVexCommercialProjectstatusWebService(quote, customStatusText)
                            Select Case qd.Quote.QuoteProject.ApprovalStatus
                                Case OrderEngine.ApprovalStatusTypes.Accepted
                                    qd.Status = StatusTypes.Accepted
                                Case OrderEngine.ApprovalStatusTypes.AutoAccepted
                                    qd.Status = StatusTypes.AutoAccepted
                                Case OrderEngine.ApprovalStatusTypes.Overridden
                                    qd.Status = StatusTypes.Overridden
                                Case OrderEngine.ApprovalStatusTypes.AwaitingResult
                                    qd.Status = StatusTypes.AwaitingResult
                                Case OrderEngine.ApprovalStatusTypes.Declined
                                    qd.Status = StatusTypes.Declined
                                Case OrderEngine.ApprovalStatusTypes.WorkInProgress
                                    qd.Status = StatusTypes.WorkInProcess
                            End Select

                        ' A missing project number is shown as Declined; every other transfer
                        ' error falls to Incomplete.
                        Case OrderEngine.EExportError.ProjectNumberMissing
                            qd.Status = StatusTypes.Declined

                        Case Else
                            qd.Status = StatusTypes.Incomplete
                    End Select
                End If

                ' Every quote gets a row, invalid ones included, so the grid can show why a quote
                ' cannot be exported.
                m_quoteDataList.Add(qd)

                For Each de As Interfaces.OrderEngine.IDetail In quote.Details
                    If de.UsesCustomPricing Then
                        m_customPriceItemCount += 1
                    End If
                Next
            Next

            ' Example: three quotes with two invalid gives 3 <> 2, so export stays on. An empty
            ' selection gives 0 = 0 and turns export off with the no-valid-quotes message.
            If m_quoteDataList.Count = m_invalidQuoteCount Then
                m_enableExport = False
                m_disableExportMessage = My.Resources.I18nExportScreen.NoValidQuotesWereFoundForExporting
            End If

            If Not m_enableExport Then
                'If we can't export anything, we disable all export options.
                m_enableExportToQqeFile = False
                m_enableExportToMeasurementDevice = False
                m_enableExportToEmail = False
                m_enableExportToEltaVexOrderWebService = False
                m_enableExportToEltaVexCustomPricing = False
                m_enableExportViaCustomExportProvider = False
            Else
                ' Custom pricing must be determined before assessing Custom Export Providers (e.g. Talmelio)
                ' This determination has to take-place before we get the selected export provider, otherwise
                ' we'll overwrite whatever the custom Export provider may have set.
                m_enableExportToEltaVexCustomPricing = True
                ' Custom pricing survives only with at least one custom-priced detail, exactly one
                ' quote, and a settings customer number equal to "SALES" ignoring case. Example:
                ' two quotes with custom prices fail the count test, and since no message is set
                ' the option is simply hidden.
                If ((m_customPriceItemCount = 0) Or (m_quoteDataList.Count <> 1) Or (Not String.Equals("SALES", MyQuickQuoteContainerProperty.QQContainer.Settings.CustNum, System.StringComparison.OrdinalIgnoreCase))) Then
                    m_enableExportToEltaVexCustomPricing = False
                ElseIf String.IsNullOrEmpty(Trim(m_quoteDataList(0).Quote.SoldTo.EndCustomerID)) Then
                    m_enableExportToEltaVexCustomPricing = False
                    m_disableExportToEltaVexCustomPricingMessage = My.Resources.I18nExportScreen.AnEndCustomerNumberIsRequiredToExportItemsToEltaVexForCustomPricing
                End If

                ' The measurement device option needs exactly one quote that reports no device
                ' error, and a non-accessory detail whose door type requires device data and
                ' carries no PerfectFitData yet: the doors still to be measured, which the device
                ' file holds.
                If m_quoteDataList.Count = 1 Then
                    'Check if we can export to a measurement device
                    Dim quote As Interfaces.OrderEngine.IQuote = m_quoteDataList(0).Quote
                    If quote.IsExportableToMeasuringDevice = OrderEngine.EExportError.None Then
                        For Each detail As Interfaces.OrderEngine.IDetail In quote.Details
                            If Not detail.IsAccessory Then
                                If MeasurementDevice.DoorCodeFunctions.DoorTypeRequiresMeasurementDataForDevice(detail.Symbol) Then
                                    If String.IsNullOrEmpty(detail.PerfectFitData) Then
                                        m_enableExportToMeasurementDevice = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If

                'Make sure we have a valid custom export provider.
                If UIManager.CustomExportFunctions.IsSelectedExportProviderValid Then
                    ' Each check below can only turn the provider option off. The AndAlso on the
                    ' flag skips later checks once one fails, so the first failing check's message
                    ' is the one shown.
                    m_customExportProvider = UIManager.CustomExportFunctions.GetSelectedExportProvider()
                    m_enableExportViaCustomExportProvider = True

                    ' A provider without MultiQuoteExport is refused when more than one quote is
                    ' selected.
                    If (m_enableExportViaCustomExportProvider AndAlso
                        Not m_customExportProvider.Supports(Interfaces.CustomExport.ExportOptions.MultiQuoteExport) AndAlso
                        m_quoteDataList.Count > 1) Then

                        m_enableExportViaCustomExportProvider = False
                        m_disableExportViaCustomExportProviderMessage = My.Resources.I18nExportScreen.TheCustomExportProviderYouSelectedCanOnlyExportOneItemAtATime
                    End If

                    ' A provider lacking AllowMultiCatalogPerQuote is refused if any selected
                    ' quote is multi-catalog.
                    If (m_enableExportViaCustomExportProvider AndAlso
                        Not m_customExportProvider.Supports(Interfaces.CustomExport.ExportOptions.AllowMultiCatalogPerQuote)) Then

                        For Each quoteData As QuoteData In m_quoteDataList
                            If quoteData.Quote.IsMultiCatalogQuote Then
                                m_enableExportViaCustomExportProvider = False
                                m_disableExportViaCustomExportProviderMessage = My.Resources.I18nExportScreen.TheCustomExportProviderYouSelectedCanOnlyExportAQuoteOrOrderWhenAllItsLineItemsAreFromTheSameCatalog
                                Exit For
                            End If
                        Next
                    End If

                    ' A provider without QuoteExport accepts orders only, so a single quote with
                    ' IsQuote disables it.
                    If (m_enableExportViaCustomExportProvider AndAlso
                        Not m_customExportProvider.Supports(Interfaces.CustomExport.ExportOptions.QuoteExport)) Then

                        For Each quoteData As QuoteData In m_quoteDataList
                            If quoteData.Quote.IsQuote Then
                                m_enableExportViaCustomExportProvider = False
                                m_disableExportViaCustomExportProviderMessage = My.Resources.I18nExportScreen.TheCustomExportProviderYouSelectedCanOnlyExportOrders
                                Exit For
                            End If
                        Next
                    End If

                    ' A usable provider also limits the built-in methods. File export, email and
                    ' the order web service are each turned off for a capability the provider
                    ' lacks, and custom pricing is always turned off, which is why custom pricing
                    ' had to be decided first.
                    If (m_enableExportViaCustomExportProvider) Then

                        If Not m_customExportProvider.Supports(Interfaces.CustomExport.ExportOptions.ExportEtxFileLocally) Then
                            m_enableExportToQqeFile = False
                        End If

                        If Not m_customExportProvider.Supports(Interfaces.CustomExport.ExportOptions.ExportEtxFileViaEmail) Then
                            m_enableExportToEmail = False
                        End If

                        If Not m_customExportProvider.Supports(Interfaces.CustomExport.ExportOptions.ExportQuoteOrOrderViaCustomCatalogFtpSite) Then
                            m_enableExportToEltaVexOrderWebService = False
                        End If

                        m_enableExportToEltaVexCustomPricing = False
                    End If

                End If
            End If

            If m_enableExport Then
                m_view.EnableExport()
                m_view.EnableExportAs()
            Else
                m_view.DisableExport()
                m_view.DisableExportAs()
            End If

            ' File and email methods are always visible and only enabled or disabled. The
            ' measurement device and order web service methods are hidden when unavailable.
            m_view.ShowQqeFileExportMethod()
            If m_enableExportToQqeFile Then
                m_view.EnableQqeFileExportMethod()
                ' Seeds m_qqeExportFolder from settings and shows any validation message before
                ' the path itself is displayed.
                OnQqeFileExportFolderChanged(m_settings.ExportFolder)
                m_view.ShowQqeFileExportFolder(m_qqeExportFolder)
            Else
                m_view.DisableQqeFileExportMethod()
                ' Clears any earlier folder message, since the folder is irrelevant while file
                ' export is off.
                m_view.ShowQqeFileExportFolderValidationMessage(String.Empty)
            End If

            If m_enableExportToMeasurementDevice Then
                m_view.ShowMeasurementDeviceFileExportMethod()
                m_view.EnableMeasurementDeviceFileExportMethod()
                ' Uses the folder remembered from the last session, which OnClose writes back.
                OnMeasurementDeviceFileExportFolderChanged(m_settings.LastMeasurementDeviceExportFolder)
                m_view.ShowMeasurementDeviceFileExportFolder(m_measurementDeviceExportFolder)
            Else
                m_view.HideMeasurementDeviceFileExportMethod()
            End If

            m_view.ShowEmailExportMethod()
            If m_enableExportToEmail Then
                m_view.EnableEmailExportMethod()
            Else
                m_view.DisableEmailExportMethod()
            End If

            If m_enableExportToEltaVexOrderWebService Then
                m_view.ShowEltaVexOrderWebServiceExportMethod()
                m_view.EnableEltaVexOrderWebServiceExportMethod()
            Else
                m_view.HideEltaVexOrderWebServiceExportMethod()
            End If

            If m_enableExportToEltaVexCustomPricing Then
                m_view.ShowEltaVexCustomPricingWebServiceExportMethod()
                m_view.EnableEltaVexCustomPricingWebServiceExportMethod()
                m_view.ShowEltaVexCustomPricingWebServiceValidationMessage(String.Empty)
            ElseIf String.IsNullOrEmpty(m_disableExportToEltaVexCustomPricingMessage) Then
                m_view.HideEltaVexCustomPricingWebServiceExportMethod()
            Else
                m_view.ShowEltaVexCustomPricingWebServiceExportMethod()
                m_view.DisableEltaVexCustomPricingWebServiceExportMethod()
                m_view.ShowEltaVexCustomPricingWebServiceValidationMessage(m_disableExportToEltaVexCustomPricingMessage)
            End If

            If m_enableExportViaCustomExportProvider Then
                m_view.ShowCustomExportProviderExportMethod(m_customExportProvider.Name)
                m_view.EnableCustomExportProviderExportMethod()
            ElseIf (Not m_customExportProvider Is Nothing) Then
                m_view.ShowCustomExportProviderExportMethod(m_customExportProvider.Name)
                m_view.DisableCustomExportProviderExportMethod()
                m_view.ShowCustomExportProviderValidationMessage(m_disableExportViaCustomExportProviderMessage)
            Else
                m_view.HideCustomExportProviderExportMethod()
            End If

            ' Fills the grid after the flags are final, with one row per quote and status text
            ' taken from each row's Status.
            PopulateQuoteDataOnView()

            'Decide which export method to select based on what's allowed and what's enabled.
            '  - If the saved export method isn't available, fall back to email.
            '  - If orders are selected and we can export to the EltaVex web service, pick it.
            Dim selectedExportMethod As ExportMethods = m_settings.ExportMethod

            If selectedExportMethod = ExportMethods.MeasurementDevice AndAlso Not m_enableExportToMeasurementDevice Then
                selectedExportMethod = ExportMethods.Email
            End If

            If selectedExportMethod = ExportMethods.CustomPricingWebService AndAlso Not m_enableExportToEltaVexCustomPricing Then
                selectedExportMethod = ExportMethods.Email
            End If

            If selectedExportMethod = ExportMethods.EltaVexOrderWebService AndAlso Not m_enableExportToEltaVexOrderWebService Then
                selectedExportMethod = ExportMethods.Email
            End If

            If selectedExportMethod = ExportMethods.CustomExportProvider AndAlso Not m_enableExportViaCustomExportProvider Then
                selectedExportMethod = ExportMethods.Email
            End If

            If isOnlyOrder AndAlso m_enableExportToEltaVexOrderWebService Then
                selectedExportMethod = ExportMethods.EltaVexOrderWebService
            End If

            m_view.SelectExportMethod(selectedExportMethod)
            ' Calling the handler directly keeps m_selectedExportMethod and the control states in
            ' step with what the view now shows selected.
            OnSelectedExportMethodChanged(selectedExportMethod)

            ' Preview and print stay off until an export has produced results.
            m_view.DisablePreview()
            m_view.DisablePrint()
        End Sub

        Public Function CanCloseScreen() As Boolean
            ' Closing is refused only while an export routine has m_isExporting set.
            Return Not m_isExporting
        End Function

        Public Sub IsTalmelio(ByVal isTalmelio As Boolean)
            ' OnLoad does not reset this flag, so it keeps its value when the screen is reloaded.
            m_isTalmelio = isTalmelio
        End Sub

        Public Sub OnClose()
            ' Persists whatever method was active at close, even a fallback chosen by OnLoad,
            ' together with the measurement device folder.
            m_settings.ExportMethod = m_selectedExportMethod
            m_settings.LastMeasurementDeviceExportFolder = m_measurementDeviceExportFolder
        End Sub

#End Region

#Region " Private Methods "

        Private Sub PopulateQuoteDataOnView()
            ' Clears the grid first so repeated OnLoad calls do not duplicate rows. ItemID is the
            ' key that UpdateQuoteData uses later.
            m_view.ClearQuoteData()

            For Each qd As QuoteData In m_quoteDataList

                m_view.AddQuoteData(qd.Quote.ItemID,
                                    qd.QuoteNumber,
                                    qd.Project,
                                    qd.Reference,
                                    qd.EstimatedDate,
                                    qd.NetTotal,
                                    qd.GetStatusText(),
                                    qd.GetForeColor)

            Next
        End Sub

        Private Sub RefreshQuoteDataOnView(ByVal qd As QuoteData)
            ' Updates the grid row keyed by the quote's ItemID. Call it after every Status change
            ' so the view matches the list.
            m_view.UpdateQuoteData(qd.Quote.ItemID,
                                   qd.QuoteNumber,
                                   qd.Project,
                                   qd.Reference,
                                   qd.EstimatedDate,
                                   qd.NetTotal,
                                   qd.GetStatusText(),
                                   qd.GetForeColor)
        End Sub

        ''' <summary>
        ''' Select Case True takes the first case whose condition holds. An empty path gets the
        ''' "enter or select" message and a missing folder gets the "does not exist" message. An
        ''' existing folder returns an empty string, which callers treat as valid.
        ''' </summary>
        Private Function GetQqeFileExportFolderValidationMessage(ByVal exportFolderPath As String) As String
            Dim msg As String = String.Empty

            Select Case True
                Case String.IsNullOrEmpty(exportFolderPath)
                    msg = My.Resources.I18nExportScreen.PleaseEnterOrSelectTheFolderWhereTheExportedQuotesWillBeStored
                Case Not IO.Directory.Exists(exportFolderPath)
                    msg = My.Resources.I18nExportScreen.TheFolderYouSelectedDoesNotExistOrIsUnavailablePleaseSelectAnotherOne
            End Select

            Return msg
        End Function

        Public Sub OnQqeFileExportFolderChanged(ByVal exportFolderPath As String)
            ' The path is stored even when it is invalid. The export routines validate it again
            ' and refuse to run, showing the message.
            m_qqeExportFolder = exportFolderPath
            Dim msg As String = GetQqeFileExportFolderValidationMessage(exportFolderPath)
            m_view.ShowQqeFileExportFolderValidationMessage(msg)
        End Sub

        ''' <summary>
        ''' Same rules as the file-export check, with a device-specific prompt for an empty path.
        ''' </summary>
        Private Function GetMeasurementDeviceFileExportFolderValidationMessage(ByVal exportFolderPath As String) As String
            Dim msg As String = String.Empty

            Select Case True
                Case String.IsNullOrEmpty(exportFolderPath)
                    msg = My.Resources.I18nExportScreen.PleaseEnterOrSelectTheFolderWhereTheExportedMeasuringDeviceDataWillBeStored
                Case Not IO.Directory.Exists(exportFolderPath)
                    msg = My.Resources.I18nExportScreen.TheFolderYouSelectedDoesNotExistOrIsUnavailablePleaseSelectAnotherOne
            End Select

            Return msg
        End Function

        Public Sub OnMeasurementDeviceFileExportFolderChanged(ByVal exportFolderPath As String)
            m_measurementDeviceExportFolder = exportFolderPath
            Dim msg As String = GetMeasurementDeviceFileExportFolderValidationMessage(exportFolderPath)
            m_view.ShowMeasurementDeviceFileExportFolderValidationMessage(msg)
        End Sub

        ''' <summary>
        ''' Only the file method enables "export as". Each method enables its own controls and
        ''' disables the others; methods without extra controls (email and the web services) fall to
        ''' Case Else, which disables them all.
        ''' </summary>
        Public Sub OnSelectedExportMethodChanged(ByVal selectedExportMethod As ExportMethods)
            m_selectedExportMethod = selectedExportMethod

            Select Case m_selectedExportMethod
                Case ExportMethods.QqeFile
                    m_view.EnableExportAs()
                    m_view.EnableQqeFileExportMethodControls()
                    m_view.DisableMeasurementDeviceFileExportMethodControls()
                    m_view.DisableCustomExportControls()

                Case ExportMethods.MeasurementDevice
                    m_view.DisableExportAs()
                    m_view.DisableQqeFileExportMethodControls()
                    m_view.EnableMeasurementDeviceFileExportMethodControls()
                    m_view.DisableCustomExportControls()

                Case ExportMethods.CustomExportProvider
                    m_view.DisableExportAs()
                    m_view.DisableQqeFileExportMethodControls()
                    m_view.DisableMeasurementDeviceFileExportMethodControls()
                    m_view.EnableCustomExportControls()

                Case Else
                    m_view.DisableExportAs()
                    m_view.DisableQqeFileExportMethodControls()
                    m_view.DisableMeasurementDeviceFileExportMethodControls()
                    m_view.DisableCustomExportControls()
            End Select
        End Sub

        ''' <summary>
        ''' Entry point for "export as": the same single-file export, but the user is asked for the
        ''' target path. The view is disabled during the run and re-enabled in Finally even when the
        ''' export throws.
        ''' </summary>
        Public Sub OnExportQqeFileAs()

            ' OnLoad sets the message whenever it turns export off, so this shows it and stops.
            If Not m_enableExport AndAlso Not String.IsNullOrEmpty(m_disableExportMessage) Then
                m_view.ShowMessageToUser(m_disableExportMessage, Interfaces.Views.MessageTypes.Error)
                Exit Sub
            End If

            Try
                m_view.DisableView()
                RunQqeFileExportMethod(m_quoteDataList, True)

            Catch ex As Exception
                Throw

            Finally
                m_view.EnableView()
            End Try
        End Sub

        Public Function OnExport() As Boolean
            'Returns True if the method was run (even if the method was unsuccessful).
            'Returns False if the method wasn't run at all.

            If Not m_enableExport AndAlso Not String.IsNullOrEmpty(m_disableExportMessage) Then
                m_view.ShowMessageToUser(m_disableExportMessage, Interfaces.Views.MessageTypes.Error)
                Return False
            End If

            ' Checked before any method runs. A selection that mixes handleset items with other
            ' items is refused with a warning listing the errors.
            Dim errorList As New List(Of String)
            If Not IsValidQuoteToExport(m_quoteDataList, errorList) Then
                m_view.ShowMessageToUser(String.Join(Environment.NewLine, errorList.ToArray), Interfaces.Views.MessageTypes.Warning)
                Return False
            End If

            Try
                m_view.DisableView()

                Select Case m_selectedExportMethod
                    Case ExportMethods.QqeFile
                        ' With CompressSavedETXFiles set, all quotes are packed into one file
                        ' without a name prompt. Otherwise they are written as separate files into
                        ' the folder.
                        If m_settings.CompressSavedETXFiles Then
                            Return RunQqeFileExportMethod(m_quoteDataList, False)
                        Else
                            Return RunEtxFileExportMethod(m_quoteDataList)
                        End If
                    Case ExportMethods.MeasurementDevice
                        Return RunMeasurementDeviceFileExportMethod(m_quoteDataList)
                    Case ExportMethods.Email
                        Return RunEmailExportMethod(m_quoteDataList)
                    Case ExportMethods.EltaVexOrderWebService
                        Return RunEltaVexOrderWebServiceExportMethod(m_quoteDataList)
                    Case ExportMethods.CustomPricingWebService
                        Return RunEltaVexCustomPricingWebServiceExportMethod(m_quoteDataList)
                    Case ExportMethods.CustomExportProvider
                        Return RunCustomExportProviderExportMethod(m_quoteDataList)
                    Case Else
                        ' m_selectedExportMethod matched none of the methods, so nothing ran.
                        m_view.ShowMessageToUser(My.Resources.I18nExportScreen.YouMustSelectAnExportTypeToContinue, Interfaces.Views.MessageTypes.Error)
                        Return False
                End Select

            Catch ex As Exception
                Throw

            Finally
                ' After any attempt, successful or not, every method option is disabled, so a
                ' second export cannot start from the same load. The Return value inside Try is
                ' delivered after this block runs.
                m_view.EnableView()
                m_view.DisableQqeFileExportMethod()
                m_view.DisableQqeFileExportMethodControls()
                m_view.DisableMeasurementDeviceFileExportMethod()
                m_view.DisableMeasurementDeviceFileExportMethodControls()
                m_view.DisableEmailExportMethod()
                m_view.DisableEltaVexCustomPricingWebServiceExportMethod()
                m_view.DisableEltaVexOrderWebServiceExportMethod()
                m_view.DisableCustomExportProviderExportMethod()
            End Try
        End Function

        ''' <summary>
        ''' Writes each exportable quote as a separate file into the chosen folder, with no file
        ''' prompt. Every non-invalid row goes to Processing and then Exported. exportFile stays
        ''' empty here, so the log gets no path detail.
        ''' </summary>
        Private Function RunEtxFileExportMethod(ByVal quotesToExport As List(Of QuoteData)) As Boolean
            Dim qqeExport As String = m_qqeExportFolder
            Dim validationMessage As String = GetQqeFileExportFolderValidationMessage(qqeExport)

            If Not String.IsNullOrEmpty(validationMessage) Then
                m_view.ShowMessageToUser(validationMessage, Interfaces.Views.MessageTypes.Warning)
                Return False
            End If

            Dim quotes As New List(Of Interfaces.OrderEngine.IQuote)
            For Each qd As QuoteData In quotesToExport
                If qd.Status <> StatusTypes.UnableToExport Then
                    quotes.Add(qd.Quote)
                End If
            Next

            If Not UIManager.QuoteExport.ValidationFunctions.QuotesAreValidForExport(quotes) Then
                'We've already checked for errors before, so this must be an unexpected error
                m_logger.Error("Somehow we got here with an invalid quote.")
                Return False
            End If

            Try
                'If we got here, it means the data is correct
                'Start processing the quotes and update the view
                m_isExporting = True

                For Each qd As QuoteData In quotesToExport
                    If qd.Status <> StatusTypes.UnableToExport Then
                        qd.Status = StatusTypes.Processing
                        RefreshQuoteDataOnView(qd)
                    End If
                Next

                Dim exportFile As String = String.Empty

                Dim exporter As New UIManager.QuoteExport.QqeExporter(quotes)
                ' Written into the validated folder checked at the top of this routine.
                exporter.ExportToEtxFiles(qqeExport, False, True)
                exporter = Nothing

                For Each qd As QuoteData In quotesToExport
                    If qd.Status = StatusTypes.Processing Then
                        qd.Status = StatusTypes.Exported
                        RefreshQuoteDataOnView(qd)
                    End If
                Next

                LogExportOperation(quotesToExport, ExportMethods.QqeFile, True, exportFile)
            Finally
                ' Cleared in Finally so a throwing exporter does not leave the screen unclosable.
                ' RunPostExport runs only when the export returns normally.
                m_isExporting = False
            End Try

            RunPostExport()
            Return True
        End Function

        ''' <summary>
        ''' Packs every exportable quote into one file. With requestFileName set, the user picks the
        ''' path, starting from the current folder and the default name. Cancelling the dialog
        ''' returns False before any row changes, and Finally still clears m_isExporting.
        ''' </summary>
        Private Function RunQqeFileExportMethod(ByVal quotesToExport As List(Of QuoteData), requestFileName As Boolean) As Boolean
            Dim exportFolder As String = m_qqeExportFolder
            Dim validationMessage As String = GetQqeFileExportFolderValidationMessage(exportFolder)

            If Not String.IsNullOrEmpty(validationMessage) Then
                m_view.ShowMessageToUser(validationMessage, Interfaces.Views.MessageTypes.Warning)
                Return False
            End If

            Dim quotes As New List(Of Interfaces.OrderEngine.IQuote)
            For Each qd As QuoteData In quotesToExport
                If qd.Status <> StatusTypes.UnableToExport Then
                    quotes.Add(qd.Quote)
                End If
            Next

            If Not UIManager.QuoteExport.ValidationFunctions.QuotesAreValidForExport(quotes) Then
                'We've already checked for errors before, so this must be an unexpected error
                m_logger.Error("Somehow we got here with an invalid quote.")
                Return False
            End If

            Try
                'If we got here, it means the data is correct
                'Start processing the quotes and update the view
                m_isExporting = True

                Dim exportFile As String = String.Empty

                Dim exporter As New UIManager.QuoteExport.QqeExporter(quotes)
                Dim dir = exportFolder
                ' Generated before the prompt so it can be offered as the proposed name.
                Dim file = exporter.GenerateDefaultQqeFileName()

                If requestFileName Then
                    Dim newFilePath = String.Empty
                    Dim result = m_view.TryGetQqeFilePathFromUser(exportFolder, file, newFilePath)
                    If Not (result) Then
                        Return False
                    End If
                    dir = IO.Path.GetDirectoryName(newFilePath)
                    file = IO.Path.GetFileName(newFilePath)
                End If


                For Each qd As QuoteData In quotesToExport
                    If qd.Status <> StatusTypes.UnableToExport Then
                        qd.Status = StatusTypes.Processing
                        RefreshQuoteDataOnView(qd)
                    End If
                Next

                ' If the chosen path ends without a file name, the default name is generated
                ' again.
                If String.IsNullOrEmpty(file) Then
                    file = exporter.GenerateDefaultQqeFileName()
                End If

                exportFile = IO.Path.Combine(dir, file)

                ' If the user refuses to overwrite, the Processing rows are marked ExportCancelled
                ' and False is returned. No log entry is written and RunPostExport is skipped.
                If IO.File.Exists(exportFile) AndAlso Not m_view.CanOverwriteFile(exportFile) Then
                    For Each qd As QuoteData In quotesToExport
                        If qd.Status = StatusTypes.Processing Then
                            qd.Status = StatusTypes.ExportCancelled
                            RefreshQuoteDataOnView(qd)
                        End If
                    Next

                    Return False
                End If

                ' The application temp folder is passed as a working folder and exportFile as the
                ' destination.
                exporter.ExportToQqeFile(m_config.ApplicationTempFolder, exportFile, False, True)
                exporter = Nothing

                For Each qd As QuoteData In quotesToExport
                    If qd.Status = StatusTypes.Processing Then
                        qd.Status = StatusTypes.Exported
                        RefreshQuoteDataOnView(qd)
                    End If
                Next

                LogExportOperation(quotesToExport, ExportMethods.QqeFile, True, exportFile)
            Finally
                m_isExporting = False
            End Try

            RunPostExport()
            Return True
        End Function

        ''' <summary>
        ''' Only a single quote can go to the device. More than one quote, an invalid row, a bad
        ''' folder, no exporter for the quote, or a refused overwrite each return False before any
        ''' row changes.
        ''' </summary>
        Private Function RunMeasurementDeviceFileExportMethod(ByVal quotesToExport As List(Of QuoteData)) As Boolean
            If quotesToExport.Count <> 1 Then
                Return False
            End If

            If quotesToExport(0).Status = StatusTypes.UnableToExport Then
                Return False
            End If

            Dim folder As String = m_measurementDeviceExportFolder
            Dim validationMessage As String = GetMeasurementDeviceFileExportFolderValidationMessage(folder)

            If Not String.IsNullOrEmpty(validationMessage) Then
                m_view.ShowMessageToUser(validationMessage, Interfaces.Views.MessageTypes.Warning)
                Return False
            End If

            Dim qd As QuoteData = quotesToExport(0)
            Dim quote As Interfaces.OrderEngine.IQuote = qd.Quote

            Dim measurementExporter As MeasurementDevice.MeasurementFileExportBase = MeasurementDevice.MeasurementFileExportBase.GetExporter(quote)

            If measurementExporter Is Nothing Then
                Return False
            End If

            ' The name is the quote number followed by the exporter's extension, so exporting the
            ' same quote again into the same folder reaches the overwrite prompt.
            Dim fileName As String = quote.QuoteNumber & measurementExporter.ExportFileExtension
            Dim exportFile As String = IO.Path.Combine(folder, fileName)

            If IO.File.Exists(exportFile) AndAlso Not m_view.CanOverwriteFile(fileName) Then
                Return False
            End If

            m_isExporting = True
            Try
                qd.Status = StatusTypes.Processing
                RefreshQuoteDataOnView(qd)

                Dim measurements As String = measurementExporter.GetMeasurementData(quote, MyQuickQuoteContainerProperty.QQContainer.Settings.UserName)
                ' Empty measurement data marks the row ExportFailed and returns False; the Finally
                ' block still runs.
                If String.IsNullOrEmpty(measurements) Then
                    qd.Status = StatusTypes.ExportFailed
                    RefreshQuoteDataOnView(qd)
                    m_isExporting = False
                    Return False
                End If

                My.Computer.FileSystem.WriteAllText(exportFile, measurements, False)

                qd.Status = StatusTypes.Exported
                RefreshQuoteDataOnView(qd)
                LogExportOperation(quotesToExport, ExportMethods.MeasurementDevice, True, exportFile)
            Finally
                m_isExporting = False
            End Try

            ' Same locking of the screen as RunPostExport, which follows.
            m_view.EnablePreview()
            m_view.EnablePrint()
            m_view.DisableExport()
            m_view.DisableExportAs()

            RunPostExport()
            Return True
        End Function

        Private Function ExportQuotesToQQE(ByVal quotesToExport As List(Of QuoteData)) As String
            'Exports the quotes to QQE and returns the path.
            'This method is used when exporting to the email and to eltavex via webservice.
            Dim quotes As New List(Of Interfaces.OrderEngine.IQuote)
            ' Rows are marked Processing while the file is built and Exported afterwards. Invalid
            ' rows are left out of both steps and out of the file.
            For Each qd As QuoteData In quotesToExport
                If qd.Status <> StatusTypes.UnableToExport Then
                    qd.Status = StatusTypes.Processing
                    RefreshQuoteDataOnView(qd)
                    quotes.Add(qd.Quote)
                End If
            Next

            Dim tempFolder As String = m_config.ApplicationTempFolder
            Dim qqeFile As String = String.Empty

            Dim exporter As New UIManager.QuoteExport.QqeExporter(quotes)
            Dim fileName As String = exporter.GenerateDefaultQqeFileName()
            ' The file goes into the application temp folder under the default name. The returned
            ' path is what callers attach to emails.
            qqeFile = IO.Path.Combine(tempFolder, fileName)
            exporter.ExportToQqeFile(tempFolder, qqeFile, False, True)
            exporter = Nothing

            For Each qd As QuoteData In quotesToExport
                If qd.Status = StatusTypes.Processing Then
                    qd.Status = StatusTypes.Exported
                    RefreshQuoteDataOnView(qd)
                End If
            Next

            Return qqeFile
        End Function

        ''' <summary>
        ''' Joins the quote numbers with ", " and inserts the prefix last: the QuickQuoteOrder
        ''' resource for one quote, QuickQuoteOrders otherwise. Example: quotes 100 and 101 give the
        ''' plural prefix followed by "100, 101". With hasCustomPrices, each number is followed by
        ''' the For_0_1_ resource formatted with the customer number and name.
        ''' </summary>
        Private Function CreateEmailSubject(ByVal quotesToExport As List(Of QuoteData), ByVal hasCustomPrices As Boolean) As String
            Dim sb = New Text.StringBuilder()

            For Each qd In quotesToExport
                If (sb.Length > 0) Then
                    sb.Append(", ")
                End If
                sb.Append(qd.QuoteNumber)

                If hasCustomPrices Then
                    sb.AppendFormat(My.Resources.I18nExportScreen.For_0_1_, m_settings.CustNum, m_settings.CustName)
                End If
            Next

            If (quotesToExport.Count = 1) Then
                sb.Insert(0, My.Resources.I18nExportScreen.QuickQuoteOrder)
            Else
                sb.Insert(0, My.Resources.I18nExportScreen.QuickQuoteOrders)
            End If

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Builds the package file, then collects recipients. Each detail that uses custom pricing
        ''' with a BaseListPrice of 0 adds its catalog's CustomPricingEmail once. Recipients are
        ''' joined with commas; when there are none, the address is empty.
        ''' </summary>
        Private Function RunEmailExportMethod(ByVal quotesToExport As List(Of QuoteData)) As Boolean
            m_isExporting = True
            Dim qqeFile As String = ExportQuotesToQQE(quotesToExport)

            Dim attachments As New List(Of String)
            attachments.Add(qqeFile)

            'If custom priced items have been processed successfully through the *web service* (versus Talmelio style), then do not attempt to send out the custom priced emails
            Dim hasCustomPrices As Boolean = False
            Dim addresses As New List(Of String)
            For Each qd In quotesToExport
                For Each detail As Interfaces.OrderEngine.IDetail In qd.Quote.Details
                    If (detail.UsesCustomPricing AndAlso detail.BaseListPrice = 0) Then
                        hasCustomPrices = True
                        Dim catalog As Interfaces.CatalogManager.ICatalog = m_catalogManager.Catalogs(detail.CatalogID)
                        Dim email As String = catalog.CatalogConfig.CustomPricingEmail
                        If (Not addresses.Contains(email)) Then
                            addresses.Add(email)
                        End If
                    End If
                Next
            Next

            Dim subject = CreateEmailSubject(quotesToExport, hasCustomPrices)

            Dim address As String = String.Empty
            If (addresses.Count > 0) Then
                address = Join(addresses.ToArray(), ",")
            End If

            ' Logged as successful before the email window is shown. The real outcome arrives
            ' later through OnEmailSent or OnEmailCancelled.
            LogExportOperation(quotesToExport, ExportMethods.Email, True)
            m_isExporting = False

            m_view.ShowEmailToUser(address, subject, attachments)
            ' RunPostExport updates quote statuses now, while the rows are still Exported, so the
            ' saved status does not wait for the email result.
            RunPostExport()

            Return True
        End Function

        ''' <summary>
        ''' Called by the view after the email is sent. Only rows still at Exported become Emailed,
        ''' so failed or invalid rows keep their status.
        ''' </summary>
        Public Sub OnEmailSent()
            For Each qd As QuoteData In m_quoteDataList
                If qd.Status = StatusTypes.Exported Then
                    qd.Status = StatusTypes.Emailed
                    RefreshQuoteDataOnView(qd)
                End If
            Next
        End Sub

        ''' <summary>
        ''' The cancel counterpart: Exported rows become NotEmailed. The quotes' saved statuses were
        ''' already changed by RunPostExport.
        ''' </summary>
        Public Sub OnEmailCancelled()
            For Each qd As QuoteData In m_quoteDataList
                If qd.Status = StatusTypes.Exported Then
                    qd.Status = StatusTypes.NotEmailed
                    RefreshQuoteDataOnView(qd)
                End If
            Next
        End Sub

        Private Function IsValidQuoteToExport(ByVal quotesToExport As List(Of QuoteData),
                                              ByVal errors As List(Of String)) As Boolean
            'Checks for any errors and populates the errors error list.
            'Returns True if there are no issues.
            'Returns False if any errors were found.

            If Not IsOrderContainsOnlyHandlesetGeneric(quotesToExport) Then
                ' This is the only rule checked. A new rule must add to errors before the count
                ' test below.
                errors.Add(My.Resources.I18nExportScreen.SeparateOrderSpecialDoorHandlesError)
            End If

            If errors.Count > 0 Then
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Returns False only for a mix across all quotes: at least one detail whose catalog
        ''' reports IsHandlesetGeneric and at least one that does not. Example: 3 details with 1
        ''' handleset give 3 &lt;&gt; 1 and 1 &gt; 0, so False. Zero or three handleset details give
        ''' True.
        ''' </summary>
        Private Function IsOrderContainsOnlyHandlesetGeneric(ByVal quotesToExport As List(Of QuoteData)) As Boolean
            Dim specialHandsetGenericItemsCount As Integer = 0
            Dim totalCount As Integer = 0

            For Each qd As QuoteData In quotesToExport
                For Each detail As Interfaces.OrderEngine.IDetail In qd.Quote.Details
                    totalCount = totalCount + 1
                    Dim catalog As Interfaces.CatalogManager.ICatalog = m_catalogManager.Catalogs(detail.CatalogID)
                    If catalog.SpecialRules.IsHandlesetGeneric(detail.GenericCode) Then
                        specialHandsetGenericItemsCount = specialHandsetGenericItemsCount + 1
                    End If
                Next
            Next

            If totalCount <> specialHandsetGenericItemsCount AndAlso
               specialHandsetGenericItemsCount > 0 Then
                Return False
            End If

            Return True
        End Function


        ''' <summary>
        ''' Builds the project lookup address from the configured commercial project base URL, a
        ''' dealer or end-customer number, and the project id.
        ''' </summary>
        Private Function GetProjectURL(ByVal customerNumber As String, ByVal projectId As String) As String
            Return UIManager.CommonUrls.CommercialProjectURL & "/api/Projects/byDealerAndProjectNo/" & customerNumber & "/" & projectId
        End Function

        ''' <summary>
        ''' Returns True for a commercial building type and False for all others. For a commercial
        ''' quote with an empty ProjectGuid, it fetches the project and stores the parsed guid on
        ''' the quote. A 404 sets errorMessage and returns True; any other exception is swallowed,
        ''' leaving the guid empty. Each call may reach the service again.
        ''' </summary>
        Private Function IsCommercialProject(ByVal quote As Interfaces.OrderEngine.IQuote, ByRef errorMessage As String) As Boolean
            Select Case quote.QuoteProject.BuildingType
                Case OrderEngine.BuildingTypes.Commercial
                    If quote.QuoteProject.ProjectGuid = Guid.Empty Then
                        ' We need Project information to export via commercial web service.
                        ' Since no project information has been associated with this quote we need to send it to JW via call center (PDF)
                        Try
                            ' We need to get more information about the project in order to create it before submitting the order
                            Dim url As String = String.Empty
                            Dim response As String = String.Empty
                            ' Prefers the sold-to end customer id when a sold-to exists with a
                            ' non-empty id; otherwise it uses the settings customer number.
                            If Not quote.SoldTo Is Nothing AndAlso Not quote.SoldTo.EndCustomerID = String.Empty Then
                                url = GetProjectURL(quote.SoldTo.EndCustomerID, quote.QuoteProject.ProjectId)
                            Else
                                url = GetProjectURL(m_settings.CustNum, quote.QuoteProject.ProjectId)
                            End If
                            response = UIManager.QuoteFunctions.GetResponse(url)
                            Dim projectResponse As ProjectResponse = JsonHelper.JsonDeserialize(Of ProjectResponse)(response)
                            quote.QuoteProject.ProjectGuid = Guid.Parse(projectResponse.guid)
                        Catch ex As Exception
                            ' This project informations does not exists in Connect. Since it has been associated to this quote, we need to
                            ' inform it at the submission, creating the project before submitting the order.
                            If (ex.Message.Contains("(404) Not Found")) Then
                                errorMessage = "Project informations are not associated with this quote. Please attach the project."
                                Return True
                            End If
                        End Try
                    End If
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Only commercial quotes need a project id; every other building type counts as valid.
        ''' </summary>
        Private Function IsValidProject(ByVal quote As Interfaces.OrderEngine.IQuote) As Boolean
            Select Case quote.QuoteProject.BuildingType
                Case OrderEngine.BuildingTypes.Commercial
                    If quote.QuoteProject.ProjectId = String.Empty Then
                        Return False
                    End If
            End Select

            Return True
        End Function

        ''' <summary>
        ''' Sends each exportable quote separately. Commercial quotes with project data go to the
        ''' commercial service and take their status from the project approval; all others go line
        ''' by line to the order entry service. Failures are collected, and the user then gets a
        ''' message or an email fallback. Returns True when at least one quote went through by
        ''' service or by email.
        ''' </summary>
        Private Function RunEltaVexOrderWebServiceExportMethod(ByVal quotesToExport As List(Of QuoteData)) As Boolean
            'NOTE: We're supposed to only send orders to JW ordering, not quotes.
            Dim isBlocked As Boolean = False
            Dim exportError As String = String.Empty
            Dim blockCustomer As UIManager.BlockCustomer

            ' The user must confirm. Declining returns False before m_isExporting is set.
            If Not m_view.AskUserIfExportToEltaVexIsOk() Then
                Return False
            End If

            m_isExporting = True

            Dim quotes As New List(Of Interfaces.OrderEngine.IQuote)
            For Each qd As QuoteData In quotesToExport
                If qd.Status <> StatusTypes.UnableToExport Then
                    quotes.Add(qd.Quote)
                End If
            Next

            ' Every row is invalid, so there is nothing to send.
            If quotes.Count = 0 Then
                Return False
            End If

            Dim failedResults As New List(Of QuoteData)
            Dim selectedItems As New List(Of QuoteData)
            Dim processedResults As New List(Of QuoteData)
            blockCustomer = New UIManager.BlockCustomer()
            Dim errorMessage As String = String.Empty
            Dim isCommercialError As Boolean = False
            For Each qd As QuoteData In quotesToExport
                If qd.Status = StatusTypes.UnableToExport Then
                    Continue For
                End If
                Dim lines As List(Of String) = Nothing
                ' Each quote is exported on its own, so a failure affects only that quote. An
                ' empty result or an empty first line marks it ExportFailed and moves to the next
                ' quote.
                Dim etxArray As Interfaces.OrderEngine.IQuote() = {qd.Quote}
                Dim exporter As New UIManager.QuoteExport.QqeExporter(etxArray)
                lines = exporter.ExportToEtxStrings(True)
                exporter = Nothing
                ' Need to abort the export if no etx has been generated
                If lines Is Nothing OrElse lines.Count = 0 OrElse String.IsNullOrEmpty(lines(0)) Then
                    qd.Status = StatusTypes.ExportFailed
                    qd.Errors.Add(My.Resources.I18nExportScreen.TheQuoteCouldNotBeExportedToAnEtxFile)
                    RefreshQuoteDataOnView(qd)
                    Continue For
                End If
                ' Etx is now generated, lets transfer it to JW website
                errorMessage = String.Empty
                ' Reset for each quote. After the sends, a blockCustomer that is still Nothing, or
                ' one reporting CustIsBlocked, sets isBlocked for the whole run.
                blockCustomer = Nothing
                Dim hasFailed As Boolean = False
                ' Commercial path: the building type is not None and IsCommercialProject returns
                ' True, which can also fill a missing ProjectGuid. Sending then also needs an
                ' empty error message, a project id and a guid; without them the quote fails with
                ' the project-information note.
                If Not qd.Quote.QuoteProject.BuildingType = OrderEngine.BuildingTypes.None AndAlso IsCommercialProject(qd.Quote, errorMessage) Then
                    ' This quote is a commercial project and Project informations are available
                    ' therefore, we need to send it to JW via Commercail Web Service
                    If errorMessage = String.Empty AndAlso IsValidProject(qd.Quote) AndAlso qd.Quote.QuoteProject.ProjectGuid <> Guid.Empty Then
                        ' Export order to JW
                        For Each etxline As String In lines
                            ' The first refused line stops this quote and jumps to NextOne with
                            ' hasFailed set. isCommercialError later selects the fixed commercial
                            ' failure message.
                            If Not UIManager.QuoteFunctions.TrySendEtxToEltaVexCommercialProjectWebService(m_settings.CustEmailAddress, qd.Quote, etxline, errorMessage, blockCustomer) Then
                                hasFailed = True
                                isCommercialError = True
                                GoTo NextOne
                            End If
                            ' Status follows the project's approval state after each line is sent.
                            ' An unlisted state keeps the previous Status.
                            Select Case qd.Quote.QuoteProject.ApprovalStatus
                                Case OrderEngine.ApprovalStatusTypes.Accepted
                                    qd.Status = StatusTypes.Accepted
                                Case OrderEngine.ApprovalStatusTypes.AutoAccepted
                                    qd.Status = StatusTypes.AutoAccepted
                                Case OrderEngine.ApprovalStatusTypes.Overridden
                                    qd.Status = StatusTypes.Overridden
                                Case OrderEngine.ApprovalStatusTypes.AwaitingResult
                                    qd.Status = StatusTypes.AwaitingResult
                                Case OrderEngine.ApprovalStatusTypes.Declined
                                    qd.Status = StatusTypes.Declined
                                Case OrderEngine.ApprovalStatusTypes.WorkInProgress
                                    qd.Status = StatusTypes.WorkInProcess
                            End Select
                        Next
                    Else
                        hasFailed = True
                        qd.Status = StatusTypes.ExportFailed
                        ' hasFailed is set, so at NextOne this quote also receives the generic
                        ' transfer error and ends up with both messages.
                        qd.Errors.Add(My.Resources.I18nExportScreen.TheQuoteCouldNotBeTransferredToEltaVex & "   Commercial projects cannot be export without additional project informations (Number of floors and project id).")
                        GoTo NextOne

                    End If
                Else
                    ' Retail quote so we send it via the entry web service
                    For Each etxline As String In lines
                        ' Every line must be accepted; the first refusal ends this quote.
                        If Not UIManager.QuoteFunctions.TrySendEtxToEltaVexOrderEntryWebService(etxline, errorMessage, blockCustomer) Then
                            hasFailed = True
                            GoTo NextOne
                        End If
                    Next
                End If
' Reached after a quote's sends or through GoTo. It records the block state and files the quote
' under failed or processed.
NextOne:
                ' Need to update the status in function of the result of the export
                If Not blockCustomer Is Nothing AndAlso blockCustomer.CustIsBlocked Then
                    isBlocked = True
                ElseIf blockCustomer Is Nothing Then
                    isBlocked = True
                End If
                If hasFailed Then
                    qd.Status = StatusTypes.ExportFailed
                    qd.Errors.Add(My.Resources.I18nExportScreen.TheQuoteCouldNotBeTransferredToEltaVex + "  " + errorMessage)
                    RefreshQuoteDataOnView(qd)
                    failedResults.Add(qd)
                Else
                    ' A commercial quote keeps the approval status set above; any other quote
                    ' becomes Transferred. IsCommercialProject runs again here, with its service
                    ' lookup.
                    If Not IsCommercialProject(qd.Quote, errorMessage) Then
                        ' Update view if project Information is not required
                        qd.Status = StatusTypes.Transferred
                    End If
                    RefreshQuoteDataOnView(qd)
                    processedResults.Add(qd)
                End If

            Next

            ' errorMessage now holds whatever the last quote left in it, and that is the text the
            ' blocked-customer message shows.
            If failedResults.Count > 0 Then
                Dim quoteIds As List(Of String) = New List(Of String)

                For Each qd As QuoteData In failedResults
                    quoteIds.Add(qd.QuoteNumber)
                Next

                Dim hasSentByEmail As Boolean = False
                ' Priority: a blocked customer gets the service message, then a commercial failure
                ' gets a fixed message naming the product. Only if neither applies is the user
                ' asked whether to email the failed quotes.
                If isBlocked Then
                    m_view.ShowCustomMessageIfWebServiceTransferFailures(errorMessage)
                ElseIf isCommercialError = True Then
                    errorMessage = String.Format("An unexpected problem was encountered during submission of this Commercial Order.  Please try again later or contact {0} Tech Support.", MyQuickQuoteContainerProperty.QQContainer.Configuration.ProductName)
                    m_view.ShowCustomMessageIfWebServiceTransferFailures(errorMessage)
                Else
                    hasSentByEmail = m_view.AskUserIfWebServiceTransferFailuresShouldBeTransferredViaEmail(quoteIds)
                End If

                If hasSentByEmail Then
                    ' ExportQuotesToQQE marks these rows Exported before the send result changes
                    ' them again.
                    Dim tempFile As String = ExportQuotesToQQE(failedResults)
                    Dim attachments As List(Of String) = New List(Of String)
                    attachments.Add(tempFile)

                    Dim subject = CreateEmailSubject(failedResults, False)

                    ' On success the rows become Emailed and count as processed. On failure they
                    ' become NotEmailed and stay in the failed list.
                    If (EmailFunctions.SendEmail(EltaVexOrderEmail, subject, attachments, False)) Then
                        'Succesfully emailed the quote
                        'Export completed
                        For Each qd As QuoteData In failedResults
                            qd.Status = StatusTypes.Emailed
                            RefreshQuoteDataOnView(qd)
                            processedResults.Add(qd)
                        Next
                    Else
                        'Failed to to email the quote. Export interrupted and user is advised to either correct the email settings or use another export option
                        For Each qd As QuoteData In failedResults
                            qd.Status = StatusTypes.NotEmailed
                            RefreshQuoteDataOnView(qd)
                        Next
                    End If

                    ' Removes the emailed rows from the failed list. Quotes processed by the
                    ' service are not in that list, and Remove simply returns False for them.
                    For Each qd As QuoteData In processedResults
                        failedResults.Remove(qd)
                    Next
                End If
            End If

            ' Successes and remaining failures are logged separately; failures are logged as not
            ' exported, with the cancelled detail.
            If processedResults.Count > 0 Then
                LogExportOperation(processedResults, ExportMethods.EltaVexOrderWebService, True)
            End If

            If failedResults.Count > 0 Then
                LogExportOperation(failedResults, ExportMethods.EltaVexOrderWebService, False)
            End If

            If selectedItems.Count > 0 Then
                LogExportOperation(selectedItems, ExportMethods.EltaVexOrderWebService, False)
            End If

            m_isExporting = False
            RunPostExport()

            Return processedResults.Count > 0
        End Function

        ''' <summary>
        ''' Sends each exportable quote's custom price information; an empty transferMsg after the
        ''' call means success. A failure adds its message to the row's errors once. The whole list
        ''' is logged as exported, and True is returned when at least one quote succeeded.
        ''' </summary>
        Private Function RunEltaVexCustomPricingWebServiceExportMethod(ByVal quotesToExport As List(Of QuoteData)) As Boolean
            ' We don't want to dyna-compile any COM functions or exit the program if we can't do something, "can't" for this part just means, skip and continue.
            m_isExporting = True
            Dim processedCount As Integer = 0
            Dim transferMsg As String = String.Empty

            For Each qd As QuoteData In quotesToExport
                If qd.Status <> StatusTypes.UnableToExport Then
                    qd.Status = StatusTypes.Processing
                    RefreshQuoteDataOnView(qd)

                    transferMsg = String.Empty
                    UIManager.QuoteFunctions.SendCustomPriceInfoToWebService(qd.Quote, transferMsg)

                    If String.IsNullOrEmpty(transferMsg) Then
                        qd.Status = StatusTypes.Exported
                        processedCount += 1
                    Else
                        qd.Status = StatusTypes.ExportFailed
                        ' Keeps the same message from appearing twice in the row's errors.
                        If Not qd.Errors.Contains(transferMsg) Then
                            qd.Errors.Add(transferMsg)
                        End If
                    End If

                    RefreshQuoteDataOnView(qd)
                End If
            Next

            LogExportOperation(quotesToExport, ExportMethods.CustomPricingWebService, True)
            m_isExporting = False
            RunPostExport()

            Return processedCount > 0
        End Function

        ''' <summary>
        ''' Cancelled maps to ExportCancelled and Error to ExportFailed; every other result maps to
        ''' Exported.
        ''' </summary>
        Private Function GetCustomExportProviderResultStatus(ByVal result As Interfaces.CustomExport.ExportResultTypes) As StatusTypes
            Select Case result
                Case Interfaces.CustomExport.ExportResultTypes.Cancelled
                    Return StatusTypes.ExportCancelled
                Case Interfaces.CustomExport.ExportResultTypes.Error
                    Return StatusTypes.ExportFailed
                Case Else
                    Return StatusTypes.Exported
            End Select
        End Function

        ''' <summary>
        ''' Drives the provider in a fixed order: optional ReadProperties, StartExport with the
        ''' customer number, then per quote StartQuote, optional AddEtxFileForJwExport calls,
        ''' StartLineItem and EndLineItem for each detail, and EndQuote, and finally EndExport. The
        ''' EndExport status replaces every row's per-quote result. Returns True whenever a provider
        ''' exists.
        ''' </summary>
        Private Function RunCustomExportProviderExportMethod(ByVal quotesToExport As List(Of QuoteData)) As Boolean

            If m_customExportProvider Is Nothing Then
                m_view.ShowMessageToUser(My.Resources.I18nExportScreen.ACustomExportProviderCouldNotBeFoundOrCouldNotBeCreatedCheckTheCustomExportSettingsInTheOptionsScreenAndTryAgain,
                                         Interfaces.Views.MessageTypes.Warning)
                Return False
            End If

            Dim quotes As New List(Of Interfaces.OrderEngine.IQuote)
            Dim result As Interfaces.CustomExport.ExportResultTypes
            Dim overallStatus As StatusTypes
            ' Rows are marked Processing here, before file generation, and again in the main loop
            ' below.
            For Each qd As QuoteData In quotesToExport
                If qd.Status <> StatusTypes.UnableToExport Then
                    qd.Status = StatusTypes.Processing
                    RefreshQuoteDataOnView(qd)
                    quotes.Add(qd.Quote)
                End If
            Next

            Dim etxFiles As List(Of String) = New List(Of String)

            ' Files are generated once for all quotes, into the temp folder and before any
            ' provider call. This happens when the provider has the product-systems type or
            ' reports IsEtxFileNeeded.
            If (m_customExportProvider.ExportProviderType = Interfaces.CustomExport.ExportProviderTypes.EltaVexProductSystems) OrElse
               m_customExportProvider.IsEtxFileNeeded Then
                Dim exporter As New UIManager.QuoteExport.QqeExporter(quotes)
                etxFiles.AddRange(exporter.ExportToEtxFiles(m_config.ApplicationTempFolder, False, False))
                exporter = Nothing
            End If

            If (m_isTalmelio) Then

                ' The following lines will 'reset' the export provider so that it works with Talmelio "DOSIS" style export (i.e. through distributor computers/servers)
                ' The m_IsTalmelio flag is used to determine the type of export processors to run for Talmelio dealers in the TalmelioProcessor.
                Dim talmelioLoadDictionary As StringDictionary = New StringDictionary()
                ' This block only runs when m_isTalmelio is True, so the key is always "True";
                ' StringDictionary stores keys in lower case, so the provider receives "true" with
                ' an empty value.
                talmelioLoadDictionary.Add(m_isTalmelio.ToString(), String.Empty)
                m_customExportProvider.ReadProperties(talmelioLoadDictionary)
            End If


            ' A custom provider that needs files receives their names and a set of properties:
            ' empty server credentials and the order email constant. etxFiles(0) is read, so at
            ' least one generated file is expected here.
            If (m_customExportProvider.ExportProviderType = Interfaces.CustomExport.ExportProviderTypes.Custom) AndAlso
               m_customExportProvider.IsEtxFileNeeded Then


                Dim entityId As Guid = Guid.Empty
                Dim catalogEntityKey As String = String.Empty
                m_customExportProvider.EtxFileNames = etxFiles
                GetEntityFromEtxFile(etxFiles(0), entityId, catalogEntityKey)

                Dim dictionary As StringDictionary = New StringDictionary()
                dictionary.Add("JWFTPPassword", String.Empty)
                dictionary.Add("JWFTPRemotePath", String.Empty)
                dictionary.Add("JWFTPServerName", String.Empty)
                dictionary.Add("JWFTPUserName", String.Empty)
                dictionary.Add("JWEmailAddress", EltaVexOrderEmail)
                m_customExportProvider.ReadProperties(dictionary)
            End If

            ' Begins the provider run with the settings customer number, after any properties were
            ' read.
            m_customExportProvider.StartExport(m_settings.CustNum)

            For Each qd As QuoteData In quotesToExport
                If qd.Status <> StatusTypes.UnableToExport Then
                    qd.Status = StatusTypes.Processing
                    RefreshQuoteDataOnView(qd)

                    Dim quote As Interfaces.OrderEngine.IQuote = qd.Quote

                    m_customExportProvider.StartQuote(quote)

                    'The QQE file was already exported above, as it is used for all export options for a Custom Export Provider.


                    If (m_customExportProvider.ExportProviderType = Interfaces.CustomExport.ExportProviderTypes.EltaVexProductSystems) Then
                        Dim entityId As Guid = Guid.Empty
                        Dim catalogEntityKey As String = String.Empty
                        ' Every generated file is offered for each quote, not only that quote's
                        ' own file. The entity comes from the catalog id and key read from each
                        ' file; files whose entity is Nothing are skipped, and the port is passed
                        ' as 0.
                        For Each etxFile As String In etxFiles
                            GetEntityFromEtxFile(etxFile, entityId, catalogEntityKey)
                            Dim entity As Interfaces.CatalogManager.IEntity = m_catalogManager.Catalogs(entityId).Entities(catalogEntityKey)

                            If Not entity Is Nothing Then
                                m_customExportProvider.AddEtxFileForJwExport(etxFile,
                                                                             entity.HostIP,
                                                                             0,
                                                                             entity.HostPath,
                                                                             entity.HostUserID,
                                                                             entity.HostPassword,
                                                                             m_settings.ProxyServer)
                            End If
                        Next
                    End If

                    For Each detail As Interfaces.OrderEngine.IDetail In quote.Details
                        m_customExportProvider.StartLineItem(detail)
                        'We don't export the QQE file for individual line items.
                        m_customExportProvider.EndLineItem()
                    Next

                    ' Per-quote result; it is overwritten below by the EndExport result.
                    result = m_customExportProvider.EndQuote()
                    qd.Status = GetCustomExportProviderResultStatus(result)
                End If
            Next

            ' Example: EndQuote returns Error for one quote but EndExport returns a success value,
            ' so every exportable row ends up Exported.
            result = m_customExportProvider.EndExport()
            overallStatus = GetCustomExportProviderResultStatus(result)

            For Each qd As QuoteData In quotesToExport
                If qd.Status <> StatusTypes.UnableToExport Then
                    qd.Status = overallStatus
                    RefreshQuoteDataOnView(qd)
                End If
            Next

            LogExportOperation(quotesToExport, ExportMethods.CustomExportProvider, True)
            m_isExporting = False
            RunPostExport()

            Return True
        End Function

        Private Sub UpdateQuoteStatus()
            For Each qd As QuoteData In m_quoteDataList
                'Update the quote status based on the result
                Select Case qd.Status
                    Case StatusTypes.Exported,
                         StatusTypes.Emailed,
                         StatusTypes.Transferred,
                         StatusTypes.Accepted,
                         StatusTypes.AutoAccepted,
                         StatusTypes.Overridden
                        Dim quote = qd.Quote
                        Select Case quote.Status
                            Case "A", "Q", "I"
                                quote.Status = "T"
                                quote.Dirty = True
                                quote.Save()
                            Case "O", "D"
                                quote.Status = "R"
                                quote.Dirty = True
                                quote.Save()
                            Case "S", "W"
                                quote.Status = "Y"
                                quote.Dirty = True
                                quote.Save()
                        End Select
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Browsing starts at the general export folder, not the remembered device folder. A
        ''' cancelled dialog leaves the current path untouched.
        ''' </summary>
        Public Sub OnBrowseForMeasurementDeviceFileExportFolder()
            Dim exportFolderPath As String = String.Empty
            If Not m_view.TryGetExportFolderFromUser(m_settings.ExportFolder, exportFolderPath) Then
                Exit Sub
            End If

            OnMeasurementDeviceFileExportFolderChanged(exportFolderPath)
        End Sub

        ''' <summary>
        ''' Same browse as the device folder, but this one also shows the new path in the view.
        ''' </summary>
        Public Sub OnBrowseForQqeFileExportFolder()
            Dim exportFolderPath As String = String.Empty
            If Not m_view.TryGetExportFolderFromUser(m_settings.ExportFolder, exportFolderPath) Then
                Exit Sub
            End If

            OnQqeFileExportFolderChanged(exportFolderPath)
            m_view.ShowQqeFileExportFolder(exportFolderPath)
        End Sub

        Public Sub OnCheckQuotesForErrors(ByVal progressIndicator As Interfaces.IProgressIndicator)
            'IMPORTANT: If we're exporting more than 1 or more than one option is enabled, errors can't be checked.
            'Therefore, we're only going to look for EltaVex errors here, as they're always sent one at a time and they're the most complex errors to check (many online validations).

            If m_enableExport AndAlso
               m_enableExportToEltaVexOrderWebService Then

                ' When export is allowed and the order web service is still enabled, success is
                ' reported without any checking.
                m_view.ShowMessageToUser(My.Resources.I18nExportScreen.NoErrorsFound, Interfaces.Views.MessageTypes.Success)
                Exit Sub
            End If

            Dim quotes As New List(Of Interfaces.OrderEngine.IQuote)
            For Each qd In m_quoteDataList
                quotes.Add(qd.Quote)
            Next

            ' Otherwise every quote, invalid ones included, is checked with progress reported
            ' through the indicator, and the report is shown only when errors exist.
            Dim errors As IQuoteListErrors = QuoteErrorFunctions.GetExportErrors(quotes, progressIndicator)

            If Not errors.HasErrors Then
                m_view.ShowMessageToUser(My.Resources.I18nExportScreen.NoErrorsFound, Interfaces.Views.MessageTypes.Success)
                Exit Sub
            End If

            m_view.ShowQuoteErrorReport(errors)
        End Sub

        ''' <summary>
        ''' Builds the table for preview and print. The first index is the column (0 quote number, 1
        ''' project, 2 reference, 4 net total, 5 status, 6 errors joined with "|||", 7 sold-to name,
        ''' 8 customer PO, 9 type) and the second is the quote. With no quotes the second bound is
        ''' -1, giving an empty array.
        ''' </summary>
        Private Function GetPrintData() As String(,)
            Dim data(9, m_quoteDataList.Count - 1) As String


            For x = 0 To m_quoteDataList.Count - 1
                Dim qd As QuoteData = m_quoteDataList(x)
                Dim quote As Interfaces.OrderEngine.IQuote = qd.Quote

                data(0, x) = qd.QuoteNumber ' Quote#
                data(7, x) = quote.SoldTo.Name ' Customer (dealer)
                data(2, x) = qd.Reference ' Name/Reference
                data(1, x) = qd.Project ' Project ID
                data(4, x) = qd.NetTotal ' Net Total
                data(8, x) = quote.CustomerPO ' Customer PO#
                data(5, x) = qd.GetStatusText() ' Status
                data(6, x) = Join(qd.Errors.ToArray(), "|||") ' Error(s)
                data(9, x) = qd.GetTypeText() ' Type
            Next

            Return data
        End Function

        ''' <summary>
        ''' Disables the view while the preview is built and restores it in Finally.
        ''' </summary>
        Public Sub OnPrintPreviewExportResults()
            Try
                m_view.DisableView()
                m_view.PreviewExportResults(GetPrintData())
            Catch ex As Exception
                Throw
            Finally
                m_view.EnableView()
            End Try
        End Sub

        ''' <summary>
        ''' Disables the view while printing and restores it in Finally.
        ''' </summary>
        Public Sub OnPrintExportResults()
            Try
                m_view.DisableView()
                m_view.PrintExportResults(GetPrintData())
            Catch ex As Exception
                Throw
            Finally
                m_view.EnableView()
            End Try
        End Sub

        ''' <summary>
        ''' Overload for callers that have no path or other detail text.
        ''' </summary>
        Private Sub LogExportOperation(ByVal affectedQuotes As List(Of QuoteData),
                                       ByVal exportMethod As ExportMethods,
                                       ByVal exported As Boolean)
            'Export log doesn't have any child details.
            LogExportOperation(affectedQuotes, exportMethod, exported, String.Empty)
        End Sub

        ''' <summary>
        ''' Builds one operation log and stores it once per affected quote, changing only
        ''' QuoteNumber between StoreNew calls, so every record shares date, user and details. With
        ''' exported False it records a failure with the cancelled detail, whatever the method.
        ''' Otherwise it adds a method-specific detail, plus detailText when that is non-empty.
        ''' </summary>
        Private Sub LogExportOperation(ByVal affectedQuotes As List(Of QuoteData),
                                       ByVal exportMethod As ExportMethods,
                                       ByVal exported As Boolean,
                                       ByVal detailText As String)

            Dim operationLog As Interfaces.OrderEngine.IOperationLog = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.CreateOperationLog()
            operationLog.OpType = My.Resources.I18nExportScreen.Export
            ' Uses local time from Now.
            operationLog.LogDate = Now
            operationLog.Salesman = m_settings.UserName

            If Not exported Then
                operationLog.OpSuccessful = False
                operationLog.AddDetail(My.Resources.I18nExportScreen.TheExportWasCanceled)
            Else
                operationLog.OpSuccessful = True

                Select Case exportMethod
                    Case ExportMethods.QqeFile
                        operationLog.AddDetail(My.Resources.I18nExportScreen.ExportedToQqeFile)
                    Case ExportMethods.MeasurementDevice
                        operationLog.AddDetail(My.Resources.I18nExportScreen.ExportedToTheMeasurementDevice)
                    Case ExportMethods.Email
                        operationLog.AddDetail(My.Resources.I18nExportScreen.ExportedToEmail)
                    Case ExportMethods.CustomPricingWebService
                        operationLog.AddDetail(My.Resources.I18nExportScreen.ExportedToTheCustomPricingWebService)
                    Case ExportMethods.EltaVexOrderWebService
                        operationLog.AddDetail(My.Resources.I18nExportScreen.ExportedToTheOrderEntryWebService)
                    Case ExportMethods.CustomExportProvider
                        operationLog.AddDetail(My.Resources.I18nExportScreen.ExportedToCustomExportProvider)
                End Select

                If Not String.IsNullOrEmpty(detailText) Then
                    operationLog.AddDetail(detailText)
                End If
            End If

            For Each qd As QuoteData In affectedQuotes
                operationLog.QuoteNumber = qd.QuoteNumber
                operationLog.StoreNew()
            Next

        End Sub

        ''' <summary>
        ''' Called after each export that completes. It first saves the new quote statuses through
        ''' UpdateQuoteStatus, then enables preview and print and disables every export control,
        ''' ending the export phase for this load.
        ''' </summary>
        Private Sub RunPostExport()
            UpdateQuoteStatus()
            m_view.EnablePreview()
            m_view.EnablePrint()
            m_view.DisableExport()
            m_view.DisableExportAs()
            m_view.DisableQqeFileExportMethod()
            m_view.DisableMeasurementDeviceFileExportMethod()
            m_view.DisableEmailExportMethod()
            m_view.DisableEltaVexOrderWebServiceExportMethod()
            m_view.DisableEltaVexCustomPricingWebServiceExportMethod()
            m_view.DisableCustomExportProviderExportMethod()
            m_view.DisableCustomExportControls()
        End Sub
#End Region

    End Class


End Namespace
