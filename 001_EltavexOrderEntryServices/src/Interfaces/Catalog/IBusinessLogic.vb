' Declares catalog business logic. It gives read-only access to the catalog info and to two rule
' objects from the QuickQuote interfaces, plus lookups of generics, product groups, charge
' customers and price versions. Every lookup takes its keys as strings and returns a string, a
' Boolean or an interface type from this namespace.
Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Catalog

    Public Interface IBusinessLogic

#Region " Properties "

        ReadOnly Property CatalogInfo As IInfo

        ReadOnly Property DotPEngine As Global.EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDotP

        ReadOnly Property SpecialRules As Global.EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules

#End Region

#Region " Methods "

        Function CustomerHasPricDisc(isCustomerNumber As String) As Boolean

        Function FindGeneric(isGenericItemID As String) As IGeneric

        ''' <summary>
        ''' Unlike the GetCurrentPriceVersionByCustomerNumber overloads, this lookup takes the price
        ''' version first and the entity ID third, and adds a Boolean for the not-found case.
        ''' </summary>
        Function FindPriceVersion(priceVersion As String, customerNumber As String, entityId As String, selectDefaultIfNotFound As Boolean) As IPriceVersion

        ''' <summary>
        ''' isGenericItemID is Optional and defaults to Nothing, so a caller may pass only the
        ''' product group ID.
        ''' </summary>
        Function FindProductGroup(isProductGroupID As String, Optional isGenericItemID As String = Nothing) As IProductGroup

        Function GetChargeCustForCustNo(customerNumber As String, entity As String) As String

        ''' <summary>
        ''' The three overloads grow in turn: first entity and customer; then a price version placed
        ''' between them; then a checkDates flag added at the end.
        ''' </summary>
        Function GetCurrentPriceVersionByCustomerNumber(entityId As String, customerNumber As String) As IPriceVersion

        Function GetCurrentPriceVersionByCustomerNumber(entityId As String, priceVersion As String, customerNumber As String) As IPriceVersion

        Function GetCurrentPriceVersionByCustomerNumber(entityId As String, priceVersion As String, customerNumber As String, checkDates As Boolean) As IPriceVersion

#End Region

    End Interface

End Namespace
