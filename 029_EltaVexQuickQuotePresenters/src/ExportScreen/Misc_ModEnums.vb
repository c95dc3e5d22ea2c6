' Declares the two enumerations behind the export screen's rows. QuoteData keeps a StatusTypes
' value and turns it into text and a color, and derives a Types value from the quote's one-letter
' status. Each member has a fixed number.
Namespace ExportScreen
    ''' <summary>
    ''' NotSet, value 0, is the enum's default, but a new QuoteData starts at Waiting instead.
    ''' </summary>
    Friend Enum StatusTypes
        NotSet = 0
        Waiting = 1
        ExportFailed = 2
        Processing = 3
        ReadyToExport = 4
        WritingToFile = 5
        Exported = 6
        ExportCancelled = 7
        Emailed = 8
        NotEmailed = 9
        Transferred = 10
        NotTransferred = 11
        UnableToExport = 12
        Retrying = 13
        CannotSendToEltaVexBecauseCatalogSettingsPreventIt = 14
        Incomplete = 15
        CustomText = 16
        AwaitingResult = 17
        WorkInProcess = 18
        Declined = 19
        Accepted = 20
        Overridden = 21
        AutoAccepted = 22
    End Enum

    ''' <summary>
    ''' Quote is also the type a QuoteData keeps when its quote's status letter matches none of
    ''' SetType's cases.
    ''' </summary>
    Friend Enum Types
        Quote = 0
        QuoteConvertedToOrder = 1
        ExportedQuote = 2
        ImportedQuote = 3
        Order = 4
        ExportedOrder = 5
        ImportedOrder = 6
        ServiceOrder = 7
        ExportedServiceOrder = 8
        ImportedServiceOrder = 9
        ReplacementOrder = 10
        ExportedReplacementOrder = 11
        ImportedReplacementOrder = 12
    End Enum

End Namespace
