' Keeps IFavorite entries keyed by Guid and shadows the base Dictionary's add, remove, count and
' index members for the IFavoriteDictionary contract. Duplicate adds and missing or out-of-range
' removals are silently skipped. Entries can be read by Keys position or by key. Clone returns a
' copy holding cloned favorites.
Imports Eltavex.OrderEntry.Services.Interfaces

Namespace Global.Eltavex.OrderEntry.Services.Models
    Public Class FavoriteDictionary
        Inherits Dictionary(Of Guid, IFavorite)
        Implements IFavoriteDictionary
        Implements ICloneable

#Region " Methods "
        ''' <summary>
        ''' A key that is already present is left untouched rather than raising the base class's
        ''' duplicate-key exception.
        ''' </summary>
        Public Overloads Sub Add(ByVal key As Guid, ByVal value As IFavorite) Implements IFavoriteDictionary.Add
            If Not ContainsKey(key) Then
                MyBase.Add(key, value)
            End If
        End Sub
        ''' <summary>
        ''' A Nothing source adds nothing. Pairs are routed through Add, so existing keys win over
        ''' incoming ones.
        ''' </summary>
        Public Overloads Sub AddRange(ByVal details As IFavoriteDictionary) Implements IFavoriteDictionary.AddRange
            If details IsNot Nothing Then
                For Each d As KeyValuePair(Of Guid, IFavorite) In details
                    Add(d.Key, d.Value)
                Next
            End If
        End Sub
        Public Overloads Sub Clear() Implements IFavoriteDictionary.Clear
            MyBase.Clear()
        End Sub
        Public Overloads Function Contains(ByVal key As Guid) As Boolean Implements IFavoriteDictionary.Contains
            Return ContainsKey(key)
        End Function
        ''' <summary>
        ''' Maps the position to a key through Keys.ElementAtOrDefault and removes that key. A
        ''' negative or too-large index changes nothing.
        ''' </summary>
        Public Overloads Sub Remove(ByVal index As Integer) Implements IFavoriteDictionary.Remove
            If index >= 0 AndAlso index < Count Then
                Dim k As Guid = Guid.Empty
                k = Keys.ElementAtOrDefault(index)
                MyBase.Remove(k)
            End If
        End Sub
        Public Overloads Sub Remove(ByVal key As Guid) Implements IFavoriteDictionary.Remove
            If ContainsKey(key) Then
                MyBase.Remove(key)
            End If
        End Sub
#End Region

#Region " Properties "
        Public Overloads ReadOnly Property Count As Integer Implements IFavoriteDictionary.Count
            Get
                Return MyBase.Count
            End Get
        End Property
        ''' <summary>
        ''' Yields Nothing outside 0 to Count-1, and walks Keys up to the position on each call.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal index As Integer) As IFavorite Implements IFavoriteDictionary.Item
            Get
                If index >= 0 AndAlso index < Count Then
                    Dim fave As IFavorite = Nothing
                    Dim key As Guid = Guid.Empty

                    key = Keys.ElementAtOrDefault(index)

                    If TryGetValue(key, fave) Then
                        Return fave
                    End If
                End If

                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' This indexer is read-only, and a missing key throws from the base indexer instead of
        ''' returning Nothing.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal key As Guid) As IFavorite Implements IFavoriteDictionary.Item
            Get
                Return MyBase.Item(key)
            End Get
        End Property
#End Region


#Region " Implementations "
        ''' <summary>
        ''' The copy is keyed by each clone's FavoriteId rather than by the original key, so
        ''' favorites that share a FavoriteId collapse to the first.
        ''' </summary>
        Friend Function Clone() As IFavoriteDictionary Implements IFavoriteDictionary.Clone
            Dim dets As New FavoriteDictionary
            Dim d As IFavorite

            For Each kvp As KeyValuePair(Of Guid, IFavorite) In Me
                d = kvp.Value.Clone()
                dets.Add(d.FavoriteId, d)
            Next
            Return dets
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
#End Region

    End Class
End Namespace
