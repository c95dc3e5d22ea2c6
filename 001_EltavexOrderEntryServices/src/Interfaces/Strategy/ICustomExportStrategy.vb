' Top of a custom export for one read-only customer number, with settable lists of quotes and Etx
' files.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
    Public Interface ICustomExportStrategy
        ReadOnly Property CustomerNumber() As String

        Property EtxFiles() As List(Of ICustomExportEtxFileStrategy)
        Property Quotes() As List(Of ICustomExportQuoteStrategy)
    End Interface
End Namespace
