' Disposable reader-shaped list like IDrwgDrvList, sharing DrwgAttrName, DrwgType and
' GenericItemNo but with three match fields in place of location and value fields.
Namespace Interfaces.CatalogManager
    Public Interface IDrwgTypeList
        Inherits IDisposable

        ReadOnly Property DrwgAttrName As String
        ReadOnly Property DrwgType As String
        ReadOnly Property GenericItemNo As String
        ReadOnly Property MatchAttr As String
        ReadOnly Property MatchValue As String
        ReadOnly Property MatchValType As String

        Function Read() As Boolean
    End Interface

End Namespace
