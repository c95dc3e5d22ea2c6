' Describes a price as a read-only record: code, version, entity, customer pricing group, promo
' code and a Double value.
Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Catalog

    Public Interface IPrice

#Region " Properties "

        ReadOnly Property Code As String

        ReadOnly Property Version As String

        ReadOnly Property Entity As String

        ReadOnly Property CustomerPricingGroup As String

        ReadOnly Property PromoCode As String

        ReadOnly Property Value As Double

#End Region

    End Interface

End Namespace
