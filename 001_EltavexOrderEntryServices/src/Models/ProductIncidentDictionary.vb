' Stores IProductIncident entries keyed by Guid and shadows the base Dictionary members for the
' IProductIncidentDictionary contract. Duplicate keys are skipped on add. Removals by key or
' position ignore anything absent or out of range. Reads work by key or by position in Keys order.
' Clone produces a separate dictionary of cloned incidents.
Imports Eltavex.OrderEntry.Services.Interfaces

Namespace Global.Eltavex.OrderEntry.Services.Models
    Public Class ProductIncidentDictionary
        Inherits Dictionary(Of Guid, IProductIncident)
        Implements IProductIncidentDictionary
        Implements ICloneable
        ''' <summary>
        ''' Starts with no incidents.
        ''' </summary>
        Public Sub New()
        End Sub


#Region " Methods "
        ''' <summary>
        ''' Only the first value given for a key is stored; later adds with that key are silently
        ''' dropped.
        ''' </summary>
        Public Overloads Sub Add(ByVal key As Guid, ByVal value As IProductIncident) Implements IProductIncidentDictionary.Add
            If Not ContainsKey(key) Then
                MyBase.Add(key, value)
            End If
        End Sub

        ''' <summary>
        ''' Passing Nothing is a no-op. Because each pair goes through Add, incoming entries never
        ''' overwrite existing ones.
        ''' </summary>
        Public Overloads Sub AddRange(ByVal productIncidents As IProductIncidentDictionary) Implements IProductIncidentDictionary.AddRange
            If productIncidents IsNot Nothing Then
                For Each d As KeyValuePair(Of Guid, IProductIncident) In productIncidents
                    Add(d.Key, d.Value)
                Next
            End If
        End Sub

        Public Overloads Sub Clear() Implements IProductIncidentDictionary.Clear
            MyBase.Clear()
        End Sub

        Public Overloads Function Contains(ByVal key As Guid) As Boolean Implements IProductIncidentDictionary.Contains
            Return ContainsKey(key)
        End Function

        ''' <summary>
        ''' Looks up the key at the given position in Keys order and removes it. For example, with
        ''' two entries, Remove(-1) or Remove(2) does nothing.
        ''' </summary>
        Public Overloads Sub Remove(ByVal index As Integer) Implements IProductIncidentDictionary.Remove
            If index >= 0 AndAlso index < Count Then
                Dim k As Guid = Guid.Empty
                k = Keys.ElementAtOrDefault(index)
                MyBase.Remove(k)
            End If
        End Sub

        Public Overloads Sub Remove(ByVal key As Guid) Implements IProductIncidentDictionary.Remove
            If ContainsKey(key) Then
                MyBase.Remove(key)
            End If
        End Sub
#End Region

#Region " Properties "
        Public Overloads ReadOnly Property Count As Integer Implements IProductIncidentDictionary.Count
            Get
                Return MyBase.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing for a position outside 0 to Count-1 rather than throwing.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal index As Integer) As IProductIncident Implements IProductIncidentDictionary.Item
            Get
                If index >= 0 AndAlso index < Count Then
                    Dim c As IProductIncident = Nothing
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
        ''' Missing keys throw from the base indexer, and no setter is offered.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal key As Guid) As IProductIncident Implements IProductIncidentDictionary.Item
            Get
                Return MyBase.Item(key)
            End Get
        End Property
#End Region


#Region " Implementations "
        ''' <summary>
        ''' Each cloned value is cast to ProductIncident to get its ProductIncidentId as the new
        ''' key, so any other IProductIncident implementation makes CType throw
        ''' InvalidCastException. Clones that share an id keep only the first.
        ''' </summary>
        Friend Function Clone() As IProductIncidentDictionary Implements IProductIncidentDictionary.Clone
            Dim dets As New ProductIncidentDictionary
            Dim d As IProductIncident

            For Each kvp As KeyValuePair(Of Guid, IProductIncident) In Me
                d = kvp.Value.Clone()
                dets.Add(CType(d, ProductIncident).ProductIncidentId, d)
            Next
            Return dets
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
#End Region


    End Class
End Namespace
