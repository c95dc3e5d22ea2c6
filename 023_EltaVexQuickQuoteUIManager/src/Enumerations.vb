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

    ''' <summary>The prompts, menu entries and task pane links that GetUIString words.</summary>
    Public Enum EQuoteMessages
        AddComments
        AddNotes
        Archive
        CanExport
        CanPrint
        CanTransfer
        ChangeCustomer
        Comments
        CommentsText
        ConfirmChangeCustomer
        ConfirmQuoteDeletion
        ConfirmQuoteDeletionMany
        ConfirmSingleQuoteDeletion
        Converting
        CreatingOrder
        CustomOptionAddChargeChanged
        Delete
        DiscountsHaveChanged
        EditComments
        EditNotes
        EditQuoteDiscounts
        EditQuoteHeader
        Export
        ExportQuote
        FlaggingQuoteAsOrder
        LockedByUser
        NoComments
        NoCommentsText
        NoConvertNonJWOnly
        NoExport
        NoExportLocked
        NoneText
        NoNotes
        NoPrint
        NoPrintLocked
        NoPrintNoLines
        Notes
        NotesText
        NoTransfer
        NoTransferCatalog
        NoTransferLicense
        NoTransferNonJWOnly
        Opened
        PreviewQuote
        Print
        PrintQuote
        QuoteToolbarDiscounts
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
        tmContextRepriceText
        tmFileDeleteText
        tmFileExportText
        tmFilePrintText
        tmToolsArchiveText
        tmToolsRepriceText
        tmToolsUnlockText
        ToolStripDiscountPreview
        ToolStripExportOptions
        ToolStripOrderHeader
        ToolStripOrderPreview
        ToolStripPriceCalcSettings
        tsContextCloneText
        tsContextConvertText
        tsContextDeleteText
        tsContextExportText
        tsContextOpenText
        tsContextPrintText
        tsContextUnlockText
        tsNoExportDetailsText
        tsNoExportInUseDetailsText
        tsNoExportText
        tsNoPrintDetailsText
        tsNoPrintEmptyQuoteDetailsText
        tsNoPrintInUseDetailsText
        tsNoPrintText
        tsNoTransferDetailsText
        tsNoTransferForMultipleDetailsText
        tsNoTransferForSingleEEDetailsText
        tsNoTransferForSingleLegacyDetailsText
        tsNoTransferText
        Type
        TypeGT10
        TypeLT10GT1
        TypeSingle
        Unlock
        UpdateLineItemDiscounts
        UpdateLineItemDiscountsOnApply
        UserChangingQuoteCustomer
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

    ''' <summary>The page the line item properties dialog opens on.</summary>
    Public Enum ELineItemPropertyPages
        DiscountPage
        CustomPricingPage
        CommentsPage
        PerformanceDataPage
        AdditionalInformationPage
        Glass
        DoorPerformance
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
