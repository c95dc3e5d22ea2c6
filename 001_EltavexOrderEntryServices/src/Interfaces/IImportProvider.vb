' Declares one conversion: a String of data in, an IQuote out.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    Public Interface IImportProvider

        Function Transform(data As String) As IQuote

    End Interface

End Namespace
