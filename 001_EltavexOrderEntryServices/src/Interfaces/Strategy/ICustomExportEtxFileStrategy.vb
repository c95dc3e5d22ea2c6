' A read-only named file for custom export, its whole contents held as one string.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
    Public Interface ICustomExportEtxFileStrategy
        ReadOnly Property Name() As String
        ReadOnly Property Contents() As String
    End Interface
End Namespace
