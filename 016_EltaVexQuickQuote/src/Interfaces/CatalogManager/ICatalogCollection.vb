' Read-only, enumerable set of ICatalog objects, indexed by position or by Guid and searchable by
' three string keys; nothing in it adds or removes catalogs.
Imports EltaVex.QuickQuote.Interfaces

Namespace Interfaces.CatalogManager

    Public Interface ICatalogCollection
        Inherits IEnumerable(Of ICatalog)

#Region "Properties"

        Default ReadOnly Property Item(ByVal index As Integer) As ICatalog
        ''' <summary>
        ''' Second Default overload: VB picks it over the Integer one by the argument's type.
        ''' </summary>
        Default ReadOnly Property Item(ByVal CatalogID As Guid) As ICatalog
        ReadOnly Property Count() As Integer


#End Region

#Region "Methods"

        Function Contains(ByVal CatalogID As Guid) As Boolean
        Function ItemByDatabaseID(ByVal isDatabaseID As String) As ICatalog
        Function ItemByEntityID(ByVal isEntityID As String) As ICatalog
        Function ItemByEPCID(ByVal isMidevioID As String) As ICatalog

#End Region

    End Interface

End Namespace
