' A typed list of promo codes. It exposes the base ReadableList traversal through IPromoCodeList
' and builds filtered copies.
Imports EltaVex.QuickQuote.Interfaces.Model

Public Class PromoCodeList
    Inherits ReadableList(Of IPromoCode)
    Implements IPromoCodeList

    ' Properties.

    Private ReadOnly Property CurrentItem As IPromoCode Implements IPromoCodeList.CurrentItem
        Get
            ' These are implemented privately, so they are reachable only through IPromoCodeList,
            ' and each simply calls the base class.
            Return MyBase.CurrentItem
        End Get
    End Property

    Private Sub Reset() Implements IPromoCodeList.Reset
        MyBase.Reset()
    End Sub

    Private Function TryGetNextItem(ByRef item As IPromoCode) As Boolean Implements IPromoCodeList.TryGetNextItem
        Return MyBase.TryGetNextItem(item)
    End Function

    ' Methods.

    Public Function GetFilteredListByFilters(filters As IEnumerable(Of Predicate(Of IPromoCode))) As IPromoCodeList Implements IPromoCodeList.GetFilteredListByFilters
        ' When this list is empty, FilterList is skipped and a new empty list comes back, never
        ' Nothing.
        Dim myList As New PromoCodeList()
        If Count > 0 Then
            myList.AddRange(FilterList(Me, filters))
        End If
        Return myList
    End Function

End Class
