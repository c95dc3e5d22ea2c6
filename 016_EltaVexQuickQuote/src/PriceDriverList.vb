' A typed list of price drivers. Its interface traversal members forward to ReadableList, and
' filtering always returns a new list.
Imports EltaVex.QuickQuote.Interfaces.Model

Public Class PriceDriverList
    Inherits ReadableList(Of IPriceDriver)
    Implements IPriceDriverList

    ' Properties.

    Private ReadOnly Property CurrentItem As IPriceDriver Implements IPriceDriverList.CurrentItem
        Get
            ' These are implemented privately, so they are callable only through IPriceDriverList,
            ' and each just forwards to the base class.
            Return MyBase.CurrentItem
        End Get
    End Property

    Private Sub Reset() Implements IPriceDriverList.Reset
        MyBase.Reset()
    End Sub

    Private Function TryGetNextItem(ByRef item As IPriceDriver) As Boolean Implements IPriceDriverList.TryGetNextItem
        Return MyBase.TryGetNextItem(item)
    End Function

    ' Methods.

    Public Function GetFilteredListByFilters(filters As IEnumerable(Of Predicate(Of IPriceDriver))) As IPriceDriverList Implements IPriceDriverList.GetFilteredListByFilters
        ' An empty source skips FilterList and returns a new empty list, never Nothing.
        Dim myList As New PriceDriverList()
        If Count > 0 Then
            myList.AddRange(FilterList(Me, filters))
        End If
        Return myList
    End Function

End Class
