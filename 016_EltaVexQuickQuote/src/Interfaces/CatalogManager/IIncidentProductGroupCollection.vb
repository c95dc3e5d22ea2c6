' Enumerable set of incident product groups, indexed by position or by string key, with a Contains
' test by that same key.
Namespace Interfaces.CatalogManager

    Public Interface IIncidentProductGroupCollection
        Inherits IEnumerable(Of IIncidentProductGroup)

#Region "Properties"

        Default ReadOnly Property Item(ByVal index As Integer) As IIncidentProductGroup
        Default ReadOnly Property Item(ByVal key As String) As IIncidentProductGroup
        ReadOnly Property Count() As Integer

#End Region

        Function Contains(ByVal key As String) As Boolean

    End Interface

End Namespace
