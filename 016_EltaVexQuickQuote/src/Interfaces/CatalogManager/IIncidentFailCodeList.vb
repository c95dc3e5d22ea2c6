' Disposable reader-shaped list yielding a fail code and its description per Read.
Namespace Interfaces.CatalogManager
    Public Interface IIncidentFailCodeList
        Inherits IDisposable

        ReadOnly Property Description As String
        ReadOnly Property FailCode As String
        Function Read() As Boolean
    End Interface
End Namespace
