' Holds IDetail entries keyed by Guid and shadows the base Dictionary members so the
' IDetailDictionary contract gets lenient behaviour. Adds skip duplicate keys, and removals and
' positional reads ignore missing keys or bad indices. Positional access follows the order in
' which Keys enumerates. Clone builds a new dictionary of cloned details.
Imports Eltavex.OrderEntry.Services.Interfaces

Namespace Global.Eltavex.OrderEntry.Services.Models
    Public Class DetailDictionary
        Inherits Dictionary(Of Guid, IDetail)
        Implements IDetailDictionary
        Implements ICloneable

#Region " Methods "
        ''' <summary>
        ''' Skips a key that is already present instead of throwing as Dictionary.Add would, so the
        ''' first value stored under a key is kept.
        ''' </summary>
        Public Overloads Sub Add(ByVal key As Guid, ByVal value As IDetail) Implements IDetailDictionary.Add
            If Not ContainsKey(key) Then
                MyBase.Add(key, value)
            End If
        End Sub
        ''' <summary>
        ''' A Nothing source adds nothing. Each pair goes through Add, so keys already held keep
        ''' their current values.
        ''' </summary>
        Public Overloads Sub AddRange(ByVal details As IDetailDictionary) Implements IDetailDictionary.AddRange
            If details IsNot Nothing Then
                For Each d As KeyValuePair(Of Guid, IDetail) In details
                    Add(d.Key, d.Value)
                Next
            End If
        End Sub
        Public Overloads Sub Clear() Implements IDetailDictionary.Clear
            MyBase.Clear()
        End Sub
        Public Overloads Function Contains(ByVal key As Guid) As Boolean Implements IDetailDictionary.Contains
            Return ContainsKey(key)
        End Function
        ''' <summary>
        ''' Removes the entry at a position in Keys order. Indices outside 0 to Count-1 are ignored;
        ''' for example, with three entries, Remove(3) leaves all three.
        ''' </summary>
        Public Overloads Sub Remove(ByVal index As Integer) Implements IDetailDictionary.Remove
            If index >= 0 AndAlso index < Count Then
                Dim k As Guid = Guid.Empty
                k = Keys.ElementAtOrDefault(index)
                MyBase.Remove(k)
            End If
        End Sub
        Public Overloads Sub Remove(ByVal key As Guid) Implements IDetailDictionary.Remove
            If ContainsKey(key) Then
                MyBase.Remove(key)
            End If
        End Sub
#End Region

#Region " Properties "
        Public Overloads ReadOnly Property Count As Integer Implements IDetailDictionary.Count
            Get
                Return MyBase.Count
            End Get
        End Property
        ''' <summary>
        ''' Returns Nothing for an index outside 0 to Count-1 instead of throwing.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal index As Integer) As IDetail Implements IDetailDictionary.Item
            Get
                If index >= 0 AndAlso index < Count Then
                    Dim d As IDetail = Nothing
                    Dim key As Guid = Guid.Empty

                    key = Keys.ElementAtOrDefault(index)

                    If TryGetValue(key, d) Then
                        Return d
                    End If
                End If

                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Unlike the positional form, reading a missing key throws from the base indexer. The
        ''' setter adds the key or replaces its value.
        ''' </summary>
        Public Overloads Property Item(ByVal key As Guid) As IDetail Implements IDetailDictionary.Item
            Get
                Return MyBase.Item(key)
            End Get
            Set(ByVal value As IDetail)
                MyBase.Item(key) = value
            End Set
        End Property
#End Region


#Region " Implementations "
        ''' <summary>
        ''' Each clone is keyed by its own ItemData.ID rather than by the source key, so two details
        ''' with the same ID keep only the first.
        ''' </summary>
        Friend Function Clone() As IDetailDictionary Implements IDetailDictionary.Clone
            Dim dets As New DetailDictionary
            Dim d As IDetail

            For Each kvp As KeyValuePair(Of Guid, IDetail) In Me
                d = kvp.Value.Clone()
                dets.Add(d.ItemData.ID, d)
            Next
            Return dets
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
#End Region

    End Class
End Namespace
