Namespace Interfaces.OrderEngine
    ''' <summary>
    ''' IQuote exposes this read-only; change Notes instead of replacing the object.
    ''' </summary>
    Public Interface IQuoteNotes

        Property Notes As String

        Sub Save()


    End Interface

End Namespace
