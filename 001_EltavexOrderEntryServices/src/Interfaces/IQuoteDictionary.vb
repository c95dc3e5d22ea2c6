' Extends the Guid-keyed dictionary of IQuote with reading and removing by Integer position and
' AddRange from another IQuoteDictionary. Unlike the favorite and incident dictionaries, it
' declares no Clone.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    Public Interface IQuoteDictionary
        Inherits IDictionary(Of Guid, IQuote)

#Region " Properties "

        ReadOnly Property Count As Integer

        Default Overloads ReadOnly Property Item(index As Integer) As IQuote

        Default Overloads ReadOnly Property Item(key As Guid) As IQuote

#End Region

#Region " Methods "

        Overloads Sub Add(key As Guid, value As IQuote)

        Sub AddRange(quotes As IQuoteDictionary)

        Overloads Sub Clear()

        Overloads Function Contains(key As Guid) As Boolean

        Overloads Sub Remove(index As Integer)

        Overloads Sub Remove(key As Guid)

#End Region

    End Interface

End Namespace
