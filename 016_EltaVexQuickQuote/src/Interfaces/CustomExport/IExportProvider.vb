Imports System.Collections.Specialized
Imports EltaVex.QuickQuote.Interfaces

Namespace Interfaces.CustomExport
    ''' <summary>
    ''' Per the comments below, calls nest: StartExport first, then for each quote StartQuote,
    ''' StartLineItem and EndLineItem for each line, and EndQuote, with EndExport last.
    ''' StringDictionary keys are case-insensitive, so "Path" and "path" are the same saved
    ''' property.
    ''' </summary>
    Public Interface IExportProvider

        ReadOnly Property Name() As String

#Region "Required for all export types"
        ' Configure the export provider's external dependencies.
        Sub Configure()

        ReadOnly Property IsEtxFileNeeded As Boolean
        ''' <summary>
        ''' EtxFileNames is read-write, so the whole list can be replaced.
        ''' </summary>
        Property EtxFileNames As List(Of String)

        'This tells the export provider if a feature is supported - IExportProvider.ExportOptions.ConfigureUI is checked 
        'before calling Gateway.Export.IExportProvider.Configure, otherwise the function always returns True.
        Function Supports(ByVal features As ExportOptions) As Boolean

        ' Called before a batch of quotes are exported.
        Sub StartExport(customerNumber As String)

        ' Called at the completion of a batch of exported quotes.  Returns the result including whether the user cancelled the export.
        Function EndExport() As ExportResultTypes

        ' Called each time a quote referencing this export provider is exported.
        Sub StartQuote(ByVal quote As IQuote)

        ' Called at the completion of a quote referencing this export provider.  Returns the result including whether the user cancelled the export.
        Function EndQuote() As ExportResultTypes

        ' Called each time a qualified line item is being exported from a quote that references this export provider.
        Sub StartLineItem(ByVal lineitem As ILineItem)

        ' Called when a line item is completed.
        Sub EndLineItem()

        ' Called when a new instance of the object has been created.  Use this to 'initialize' the object if needed.
        Sub InitializeObject()

        ' Loads properties previously saved with WriteProperties().  All properties must have a default so that if an add-in (cusomter) is updated to
        ' add a new property, newly installed versions will still load the properties that haven't been saved yet.
        Sub ReadProperties(ByVal properties As StringDictionary)

        ' Called when properties need to be saved.
        Sub WriteProperties(ByVal properties As StringDictionary)
#End Region

        ReadOnly Property ExportProviderType As ExportProviderTypes

        ''' <summary>
        ''' The port is an Integer; host, path, user, password and proxy all arrive as plain
        ''' Strings.
        ''' </summary>
        Sub AddEtxFileForJwExport(ByVal etxFilePath As String, ByVal jwFtpServerName As String, ByVal jwFtpServerPort As Integer, ByVal jwFtpRemotePath As String, ByVal jwFtpUserName As String, ByVal jwFtpPassword As String, ByVal proxyServer As String)

        Function IsVisibleToCustomer(ByVal customerNumber As String) As Boolean

    End Interface


'--- Enums---
    Public Enum ExportProviderTypes
        ''' <summary>
        ''' CustomExport is 0, so it is the default value.
        ''' </summary>
        CustomExport
        JwDesignCenter
        ' Further names that the other parts use. The host takes the ETX file list to Custom
        ' providers and AddEtxFileForJwExport to EltaVexProductSystems providers.
        Custom = CustomExport
        MELNEZA = CustomExport
        Windows = CustomExport
        DesignCenter = CustomExport
        XML_ONLY = CustomExport
        EltaVexProductSystems = JwDesignCenter
        QuoteAndLineItem = JwDesignCenter
        ClientApplication = 1000
        InternalProvider = 1001
    End Enum

    ''' <summary>
    ''' Successful is 0, so an uninitialised result reads as success.
    ''' </summary>
    Public Enum ExportResultTypes
        Successful        ' The object was exported successfully.
        Failed            ' The object was not exported successfully.
        CancelledByUser   ' The user cancelled the export.
        ' Further names that the other parts use, each the same as the result it stands for.
        Success = Successful
        SuccessfulExport = Successful
        Normal = Successful
        OK = Successful
        VALID = Successful
        [Error] = Failed
        Failure = Failed
        SaveError = Failed
        CancelFailedExport = Failed
        Aborted = Failed
        Cancelled = CancelledByUser
        Cancel = CancelledByUser
        Declined = CancelledByUser
    End Enum

    ''' <summary>
    ''' Values are sequential, not bit flags: ConfigureUI Or MultipleQuotes gives 3, which is
    ''' AllowETXFile, so pass one option to Supports at a time. No member is 0, so an unset value
    ''' matches none.
    ''' </summary>
    Public Enum ExportOptions
        ConfigureUI = 1             ' Indicates if the export provider provides a UI for configuration (rather than file-based configuration)
        MultipleQuotes = 2          ' Indicates if the export provider supports exporting multiple quotes in a batch (Quote Register)
        AllowETXFile = 3
        AllowEMail = 4              ' Add the 'Email' button to Quote Register filter bar
        AllowELTAVEXInternet = 5    ' Adds the 'ELTAVEX internet' button to Quote Register filter bar
        AllowELTAVEXEmail = 6       ' Adds the 'ELTAVEX email' button to Quote Register filter bar
        QuoteExport = 7             ' Adds the 'Quote' button to generate ETX for Quote
        OrderExport = 8             ' Adds the 'Order' button to generate ETX for Order
        MultiCatalogQuotes = 9      ' Indicates if the export provider supports exporting multiple catalogs in a single batch (Quote Register)
        ' Further names that the other parts use, each plug-in's own names standing for the host's
        ' options that it answers.
        Configuration = ConfigureUI
        MultiQuoteExport = MultipleQuotes
        AllowMultiCatalogPerQuote = MultiCatalogQuotes
        ExportEtxFileLocally = AllowETXFile
        ExportEtxFileViaEmail = AllowEMail
        ExportQuoteOrOrderViaCustomCatalogFtpSite = AllowELTAVEXInternet
        CalculatedMarkup = ConfigureUI
        BillToCustomer = MultipleQuotes
        ExportEtx = AllowETXFile
        ShipToCustomer = QuoteExport
        QuickQuote = ConfigureUI
        Participation = MultiCatalogQuotes
        Server = MultipleQuotes
        File = AllowETXFile
        UsesCredentials = AllowEMail
        UsesFTP = AllowELTAVEXInternet
        UsesProxy = QuoteExport
        ExportableQuoteData = MultipleQuotes
        ExportableLineItemData = AllowETXFile
        ExportableWindowData = AllowEMail
        ExportableAccessoryData = AllowELTAVEXInternet
        AcceptsCommentField = QuoteExport
        HonorsDRSBlankChargeLineInformation = AllowETXFile
        RequiresManufacturersCatalog = AllowEMail
        HonorsAllSummarizationOptions = AllowELTAVEXInternet
        UsesEDIDetailIDs = OrderExport
        SupportsQuotes = QuoteExport
        SupportsOrders = OrderExport
        QuoteHeader = QuoteExport
        SupportsTemplates = 1000
        SupportsSchedules = 1001
        SupportsReplacements = 1002
        LineItemPrices = 1003
        LineItemProperties = 1004
        QuoteProperties = 1005
        QuotePrices = 1006
        LinearFeet = 1007
        QuantitySquareFeet = 1008
    End Enum
End Namespace
