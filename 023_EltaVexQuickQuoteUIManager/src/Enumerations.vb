''' <summary>
''' The enumerations shared by the screens: what a prompt is about, which kind of record is
''' selected, which property page opens, how header discount changes reach the line items, and
''' the state of an HttpRequest. Names that the screens use for the same meaning share a value.
''' </summary>
Namespace Enumerations

    ''' <summary>The kind of record (or records) a prompt or menu text is for.</summary>
    Public Enum EQuoteSelectionTypes
        Quote
        Quotes
        Order
        Orders
        ReplacementOrder
        ReplacementOrders
        ServiceOrder
        ServiceOrders
        Items
        Convert
        Copy
        CopyAsReplacement
        ConvertOrder
        ConvertReplacement
        FlaggingQuoteAsOrder
        SingleQuote = Quote
        MultipleQuotes = Quotes
        SingleOrder = Order
        MultipleOrders = Orders
        SingleReplOrder = ReplacementOrder
        MultipleReplOrders = ReplacementOrders
        SingleServiceCase = ServiceOrder
        MultipleServiceCases = ServiceOrders
        MultipleItems = Items
        MixedOrderAndQuotes = Items
        SelectionTypeStandardQuote = Quote
        SelectionTypeMultipleQuotes = Quotes
        SelectionTypeStandardOrder = Order
        SelectionTypeMultipleOrders = Orders
        SelectionTypeReplacementOrder = ReplacementOrder
        SelectionTypeMultipleReplacementOrders = ReplacementOrders
        SelectionTypeServiceOrder = ServiceOrder
        SelectionTypeMultipleServiceOrders = ServiceOrders
        SelectionTypeMixed = Items
    End Enum

    ''' <summary>
    ''' The prompts, menu entries and task pane links that GetUIString words. A name that stands for
    ''' another member's text is an alias of it; the member after each alias keeps its value.
    ''' </summary>
    Public Enum EQuoteMessages
        AddComments
        AddNotes
        Archive
        CanExport
        CanPrint
        CanTransfer
        ChangeCustomer = ConfirmChangeCustomer
        Comments = EditComments
        CommentsText = EditComments
        ConfirmChangeCustomer = 9
        ConfirmQuoteDeletion = TypeLT10GT1
        ConfirmQuoteDeletionMany = TypeGT10
        ConfirmSingleQuoteDeletion = TypeSingle
        Converting = 13
        CreatingOrder = Converting
        CustomOptionAddChargeChanged = 15
        Delete
        DiscountsHaveChanged
        EditComments
        EditNotes
        EditQuoteDiscounts = QuoteToolbarDiscounts
        EditQuoteHeader = QuoteToolbarHeader
        Export = 22
        ExportQuote = QuoteToolbarExport
        FlaggingQuoteAsOrder = Converting
        LockedByUser = 25
        NoComments = AddComments
        NoCommentsText = AddComments
        NoConvertNonJWOnly = 28
        NoExport
        NoExportLocked
        NoneText = AddNotes
        NoNotes = AddNotes
        NoPrint = 33
        NoPrintLocked
        NoPrintNoLines
        Notes = EditNotes
        NotesText = EditNotes
        NoTransfer = 38
        NoTransferCatalog
        NoTransferLicense
        NoTransferNonJWOnly
        Opened = LockedByUser
        PreviewQuote = QuoteToolbarPreview
        Print = 44
        PrintQuote = QuoteToolbarPrint
        QuoteToolbarDiscounts = 46
        QuoteToolbarExport
        QuoteToolbarHeader
        QuoteToolbarPreview
        QuoteToolbarPrint
        RepriceFromContextMenu
        RepriceFromToolsMenu
        TaskPaneClone
        TaskPaneConvert
        TaskPaneDelete
        TaskPaneExport
        TaskPaneOpen
        TaskPanePrint
        TaskPaneUnlock
        tmContextRepriceText = RepriceFromContextMenu
        tmFileDeleteText = Delete
        tmFileExportText = Export
        tmFilePrintText = Print
        tmToolsArchiveText = Archive
        tmToolsRepriceText = RepriceFromToolsMenu
        tmToolsUnlockText = Unlock
        ToolStripDiscountPreview = QuoteToolbarDiscounts
        ToolStripExportOptions = QuoteToolbarExport
        ToolStripOrderHeader = QuoteToolbarHeader
        ToolStripOrderPreview = QuoteToolbarPreview
        ToolStripPriceCalcSettings = QuoteToolbarPrint
        tsContextCloneText = TaskPaneClone
        tsContextConvertText = TaskPaneConvert
        tsContextDeleteText = TaskPaneDelete
        tsContextExportText = TaskPaneExport
        tsContextOpenText = TaskPaneOpen
        tsContextPrintText = TaskPanePrint
        tsContextUnlockText = TaskPaneUnlock
        tsNoExportDetailsText = NoExport
        tsNoExportInUseDetailsText = NoExportLocked
        tsNoExportText = CanExport
        tsNoPrintDetailsText = NoPrint
        tsNoPrintEmptyQuoteDetailsText = NoPrintNoLines
        tsNoPrintInUseDetailsText = NoPrintLocked
        tsNoPrintText = CanPrint
        tsNoTransferDetailsText = NoTransfer
        tsNoTransferForMultipleDetailsText = 87
        tsNoTransferForSingleEEDetailsText
        tsNoTransferForSingleLegacyDetailsText
        tsNoTransferText = CanTransfer
        Type = 91
        TypeGT10
        TypeLT10GT1
        TypeSingle
        Unlock
        UpdateLineItemDiscounts = DiscountsHaveChanged
        UpdateLineItemDiscountsOnApply = DiscountsHaveChanged
        UserChangingQuoteCustomer = ConfirmChangeCustomer
    End Enum

    ''' <summary>The page the quote header dialog opens on.</summary>
    Public Enum EQuoteHeaderPropertyPages
        General
        SoldToAddress
        ShipToAddress
        Discounts
        Charges
        Payments
        Comments
        Miscellaneous
        Header = General
        PricingAndGeneralPage = General
        DiscountsTaxes = Discounts
        AdditionalCharges = Charges
        CommentsPage = Comments
        eqhpSoldToAddress = SoldToAddress
        eqhpShipToAddress = ShipToAddress
        eqhpDiscountsAndTaxes = Discounts
        eqhpCharges = Charges
        eqhpPayments = Payments
        eqhpComments = Comments
        eqhpMiscellaneous = Miscellaneous
    End Enum

    ''' <summary>
    ''' The page the line item properties dialog opens on, as its tab position (General is 0).
    ''' A name for another page is an alias of the tab that shows it.
    ''' </summary>
    Public Enum ELineItemPropertyPages
        DiscountPage = 1
        CustomPricingPage
        CommentsPage
        PerformanceDataPage
        AdditionalInformationPage = CommentsPage
        Glass = PerformanceDataPage
        DoorPerformance = PerformanceDataPage
        Discount = DiscountPage
        eSurchargeAndDiscount = DiscountPage
        eComment = CommentsPage
        Performance = PerformanceDataPage
    End Enum

    ''' <summary>
    ''' How changed header discounts reach the line items: to every line, only to the lines
    ''' that had the discounts being changed from, or to none.
    ''' </summary>
    Public Enum ELineItemDiscountChangeModes
        Cancel
        All
        MatchPreviousDiscounts
        None = Cancel
        AllLineItems = All
        AllLineItemsUseQuoteLevelDiscounts = All
        Applied = All
        EldcYes = All
        DiscountCopying = All
        MatchingLineItems = MatchPreviousDiscounts
        Saved = MatchPreviousDiscounts
        eldcNo = MatchPreviousDiscounts
    End Enum

    ''' <summary>The state an HttpRequest reports through StatusUpdate.</summary>
    Public Enum EHttpRequestStatus
        Initializing
        Loading
        Complete
        UserAborted
        LoginNotRecognized
        UrlNotLocated
        NoDataReturned
        TimeOut
        InvalidData
        UnexpectedError
        FileDownloadFailed
        Starting = Initializing
        Requesting = Initializing
        Connecting = Loading
        InProgress = Loading
        Working = Loading
        ExitThread = Loading
        Finished = Complete
        Done = Complete
        Requested = Complete
        RequestCancelled = Initializing
        HostNotFound = UrlNotLocated
        NameResolutionFailure = UrlNotLocated
        DataNotReturned = NoDataReturned
        DataInvalid = InvalidData
        Exception = UnexpectedError
    End Enum

End Namespace
