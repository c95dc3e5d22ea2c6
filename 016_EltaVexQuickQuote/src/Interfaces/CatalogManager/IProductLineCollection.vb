' Enumerable product lines indexed by position or string key, with a Contains test by the same
' key.
Namespace Interfaces.CatalogManager
    Public Interface IProductLineCollection
        Inherits IEnumerable(Of IProductLine)

#Region "Properties"

        Default ReadOnly Property Item(ByVal index As Integer) As IProductLine
        Default ReadOnly Property Item(ByVal key As String) As IProductLine
        ReadOnly Property Count() As Integer

#End Region

        Function Contains(ByVal key As String) As Boolean

    End Interface
End Namespace
