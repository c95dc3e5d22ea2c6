' Holds one set of quote settings: its Guid, the catalog it applies to, the entity, the customer
' pricing group and the price version. Clone returns an IQuoteSettings.
Imports Eltavex.OrderEntry.Services.Flags

Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    Public Interface IQuoteSettings

#Region " Properties "

        Property Id As Guid

        Property CatalogId As Guid

        Property CustomerPricingGroup As String

        Property Entity As String

        Property PriceVersion As String

#End Region

#Region " Methods "

        Function Clone() As IQuoteSettings

#End Region

    End Interface

End Namespace
