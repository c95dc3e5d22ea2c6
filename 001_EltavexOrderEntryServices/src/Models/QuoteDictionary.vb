' Keeps IQuote entries keyed by Guid and shadows the base Dictionary members for the
' IQuoteDictionary contract. Adds ignore duplicate keys, and removals ignore absent keys or bad
' positions. Quotes can be read by key or by position in Keys order. The class offers no clone.
Imports Eltavex.OrderEntry.Services.Interfaces

Namespace Global.Eltavex.OrderEntry.Services.Models
    Public Class QuoteDictionary
        Inherits Dictionary(Of Guid, IQuote)
        Implements IQuoteDictionary

#Region " Methods "
        ''' <summary>
        ''' An existing key keeps its original quote instead of the base class throwing on the
        ''' duplicate.
        ''' </summary>
        Public Overloads Sub Add(ByVal key As Guid, ByVal value As IQuote) Implements IQuoteDictionary.Add
            If Not ContainsKey(key) Then
                MyBase.Add(key, value)
            End If
        End Sub

        ''' <summary>
        ''' A Nothing argument adds nothing. Merging through Add means quotes already held are never
        ''' replaced.
        ''' </summary>
        Public Overloads Sub AddRange(ByVal quotes As IQuoteDictionary) Implements IQuoteDictionary.AddRange
            If quotes IsNot Nothing Then
                For Each d As KeyValuePair(Of Guid, IQuote) In quotes
                    Add(d.Key, d.Value)
                Next
            End If
        End Sub

        Public Overloads Sub Clear() Implements IQuoteDictionary.Clear
            MyBase.Clear()
        End Sub

        Public Overloads Function Contains(ByVal key As Guid) As Boolean Implements IQuoteDictionary.Contains
            Return ContainsKey(key)
        End Function

        ''' <summary>
        ''' Removes the quote whose key sits at the given position in Keys order; indices below 0 or
        ''' at or past Count are ignored.
        ''' </summary>
        Public Overloads Sub Remove(ByVal index As Integer) Implements IQuoteDictionary.Remove
            If index >= 0 AndAlso index < Count Then
                Dim k As Guid = Guid.Empty
                k = Keys.ElementAtOrDefault(index)
                MyBase.Remove(k)
            End If
        End Sub

        Public Overloads Sub Remove(ByVal key As Guid) Implements IQuoteDictionary.Remove
            If ContainsKey(key) Then
                MyBase.Remove(key)
            End If
        End Sub
#End Region

#Region " Properties "
        Public Overloads ReadOnly Property Count As Integer Implements IQuoteDictionary.Count
            Get
                Return MyBase.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing for an out-of-range position instead of throwing.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal index As Integer) As IQuote Implements IQuoteDictionary.Item
            Get
                If index >= 0 AndAlso index < Count Then
                    Dim c As IQuote = Nothing
                    Dim key As Guid = Guid.Empty

                    key = Keys.ElementAtOrDefault(index)

                    If TryGetValue(key, c) Then
                        Return c
                    End If
                End If

                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' A missing key throws from the base indexer, unlike the positional form.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal key As Guid) As IQuote Implements IQuoteDictionary.Item
            Get
                Return MyBase.Item(key)
            End Get
        End Property
#End Region

    End Class
End Namespace
