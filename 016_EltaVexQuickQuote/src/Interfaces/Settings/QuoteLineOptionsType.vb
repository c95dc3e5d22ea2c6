Namespace Interfaces.Settings
    ''' <summary>
    ''' How the quote's lines print (ISettings.LineOptions): Bold prints each line with its price.
    ''' </summary>
    Public Enum QuoteLineOptionsType
        Bold = 0
    End Enum
End Namespace
