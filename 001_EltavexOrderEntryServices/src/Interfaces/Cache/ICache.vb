' Declares a string-keyed store whose get, add and remove methods each take the item type as a
' generic argument.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Cache

    Public Interface ICache

        Function GetItem(Of T)(key As String) As T

        Sub AddItem(Of T)(key As String, value As T)

        Sub RemoveItem(Of T)(key As String)

    End Interface

End Namespace
