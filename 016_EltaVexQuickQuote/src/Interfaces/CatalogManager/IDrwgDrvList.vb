' Disposable list shaped like a forward-only data reader: each Read call returns a Boolean, and
' the string properties give the current row's drawing values.
Namespace Interfaces.CatalogManager

    Public Interface IDrwgDrvList
        Inherits IDisposable

        ReadOnly Property DloLocation As String
        ReadOnly Property DrwgAttrName As String
        ReadOnly Property DrwgType As String
        ReadOnly Property GenericItemNo As String
        ReadOnly Property ValueMethod As String
        ReadOnly Property ValueSource As String

        Function Read() As Boolean

    End Interface

End Namespace
