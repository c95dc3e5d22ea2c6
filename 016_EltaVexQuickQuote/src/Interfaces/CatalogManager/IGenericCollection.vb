' Enumerable collection of generics indexed by position or GenericItemID, with a membership test
' by ID; unlike the other read-only collections here it also declares AddGeneric.
Imports System.Collections.Generic

Namespace Interfaces.CatalogManager

    Public Interface IGenericCollection
        Inherits IEnumerable(Of IGeneric)


        Default ReadOnly Property Item(ByVal index As Integer) As IGeneric
        Default ReadOnly Property Item(ByVal GenericItemID As String) As IGeneric
        ReadOnly Property Count() As Integer

        Sub AddGeneric(ByVal irGeneric As IGeneric)
        Function Contains(ByVal GenericItemID As String) As Boolean

    End Interface
End Namespace
