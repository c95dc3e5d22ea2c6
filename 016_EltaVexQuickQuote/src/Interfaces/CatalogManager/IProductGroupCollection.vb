' Enumerable product groups indexed by position or string key, with Contains using that same key;
' IProductLine.ProductGroups returns this type.
Imports System.Collections.Generic

Namespace Interfaces.CatalogManager

    Public Interface IProductGroupCollection
        Inherits IEnumerable(Of IProductGroup)

#Region "Properties"
        Default ReadOnly Property Item(ByVal index As Integer) As IProductGroup
        Default ReadOnly Property Item(ByVal key As String) As IProductGroup
        ReadOnly Property Count() As Integer

#End Region

#Region "Methods"
        Function Contains(ByVal key As String) As Boolean

#End Region

    End Interface

End Namespace
