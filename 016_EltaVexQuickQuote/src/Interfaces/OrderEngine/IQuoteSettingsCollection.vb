' Declares a quote's per-catalog settings, read by position or by catalog Guid, with a single Save
' for the whole collection.
Namespace Interfaces.OrderEngine
    Public Interface IQuoteSettingsCollection
        Inherits IEnumerable(Of IQuoteSettings)

        Overloads ReadOnly Property Count As Integer

        ' Usage: myQuoteSettings(i).CatalogID
        Default Overloads ReadOnly Property Item(ByVal index As Integer) As IQuoteSettings

        ' Usage: myQuoteSettings(catalogId).EPCDBVersion
        Default Overloads ReadOnly Property Item(ByVal catalogId As Guid) As IQuoteSettings

        ''' <summary>
        ''' All nine settings are required positional arguments. Contains(catalogId) lets a caller
        ''' check for a catalog before calling Add or the Guid indexer.
        ''' </summary>
        Function Add(catalogId As Guid, templateItemKey As String, entity As String, priceVersion As String, soldToPriceLevel As Integer, midevioDbVersion As Single,
                     customColourCharge As Double, netCustomColourCharge As Double, custPricingGrp As String) As IQuoteSettings


        Function Contains(ByVal catalogId As Guid) As Boolean

        Sub Save()

    End Interface
End Namespace
