' Declares two directions: Export turns an IQuote into string pairs, and Import turns a string
' into an IQuote.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    Public Interface ITransformProvider

        Function [Export](quote As IQuote) As Dictionary(Of String, String)

        Function [Import](quote As String) As IQuote

    End Interface

End Namespace
