' IPriceVersion is a read-only price version record: code, description, start and end dates,
' entity, customer number and customer pricing group. The collection is indexed by version code,
' customer number and entity ID together, and GetValidPriceVersionsByCustomerAndEntity filters by
' customer and entity with an exactMatch switch.
Imports System.Collections.Generic

Namespace Interfaces.CatalogManager

    Public Interface IPriceVersion
        ReadOnly Property CustomerNumber As String
        ReadOnly Property Description() As String
        ReadOnly Property EndDate() As Date
        ReadOnly Property Entity() As String
        ReadOnly Property StartDate() As Date
        ReadOnly Property VersionCode() As String
        ReadOnly Property CustPricingGrp As String
    End Interface

    Public Interface IPriceVersionCollection
        Inherits IEnumerable(Of IPriceVersion)

        Default ReadOnly Property Item(ByVal versionCode As String, ByVal customerNumber As String, ByVal entityId As String) As IPriceVersion
        ReadOnly Property Count As Integer

        Function GetValidPriceVersionsByCustomerAndEntity(ByVal customerNumber As String, ByVal entityId As String, ByVal exactMatch As Boolean) As List(Of IPriceVersion)
    End Interface

End Namespace
