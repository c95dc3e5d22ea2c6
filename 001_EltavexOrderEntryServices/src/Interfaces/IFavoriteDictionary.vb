' Extends the Guid-keyed dictionary of IFavorite with access by position, a bulk AddRange from
' another such dictionary, and a Clone that returns the same interface type.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    Public Interface IFavoriteDictionary
        Inherits IDictionary(Of Guid, IFavorite)

#Region " Properties "

        ReadOnly Property Count As Integer

        ''' <summary>
        ''' There are two default indexers: favorites(0) reads by position and favorites(someGuid)
        ''' reads by key. Overload resolution picks one by the argument's type, and Remove is split
        ''' the same way.
        ''' </summary>
        Default Overloads ReadOnly Property Item(index As Integer) As IFavorite

        Default Overloads ReadOnly Property Item(key As Guid) As IFavorite

#End Region

#Region " Methods "

        Overloads Sub Add(key As Guid, value As IFavorite)

        Sub AddRange(details As IFavoriteDictionary)

        Overloads Sub Clear()

        Overloads Function Contains(key As Guid) As Boolean

        Overloads Sub Remove(index As Integer)

        Overloads Sub Remove(key As Guid)

        Function Clone() As IFavoriteDictionary

#End Region

    End Interface

End Namespace
