' Extends the Guid-keyed dictionary of IProductIncident with reading and removing by Integer
' position, AddRange from another such dictionary, and a Clone that returns the same interface
' type.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    Public Interface IProductIncidentDictionary
        Inherits IDictionary(Of Guid, IProductIncident)

#Region " Properties "

        ReadOnly Property Count As Integer

        ''' <summary>
        ''' With two default indexers, incidents(0) selects by position and incidents(someGuid)
        ''' selects by key; the argument's type decides which one is used.
        ''' </summary>
        Default Overloads ReadOnly Property Item(index As Integer) As IProductIncident

        Default Overloads ReadOnly Property Item(key As Guid) As IProductIncident

#End Region

#Region " Methods "

        Overloads Sub Add(key As Guid, value As IProductIncident)

        Sub AddRange(productIncidents As IProductIncidentDictionary)

        Overloads Sub Clear()

        Overloads Function Contains(key As Guid) As Boolean

        Overloads Sub Remove(index As Integer)

        Overloads Sub Remove(key As Guid)

        Function Clone() As IProductIncidentDictionary

#End Region

    End Interface

End Namespace
