' Declares editable notes text for a quote, with a read-only item id and Save.
Namespace Interfaces.OrderEngine
    Public Interface IQuoteNotes

        Property Notes As String
        ReadOnly Property QuoteItemID As Integer

        Sub Save()


    End Interface

End Namespace
