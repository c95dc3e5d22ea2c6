' Holds the catalog, pricing group, entity and price version used for a quote, with an identity
' that the constructor never leaves as Guid.Empty.
Namespace Global.Eltavex.OrderEntry.Services.Models
	<Serializable()>
	Public Class QuoteSettings
		Implements Interfaces.IQuoteSettings, ICloneable

		Public Property Id As Guid Implements Interfaces.IQuoteSettings.Id
		Public Property CatalogId As Guid Implements Interfaces.IQuoteSettings.CatalogId
		Public Property CustomerPricingGroup As String Implements Interfaces.IQuoteSettings.CustomerPricingGroup
		Public Property Entity As String Implements Interfaces.IQuoteSettings.Entity
		Public Property PriceVersion As String Implements Interfaces.IQuoteSettings.PriceVersion

		Public Sub New(id As Guid, catalogId As Guid, customerPricingGroup As String, entity As String, priceVersion As String)
			' Passing Guid.Empty asks for a fresh identity: each such call gets a different new
			' Guid, while any other id is kept as given.
			Me.Id = If(id.Equals(Guid.Empty), Guid.NewGuid(), id)
			Me.CatalogId = catalogId
			Me.CustomerPricingGroup = customerPricingGroup
			Me.Entity = entity
			Me.PriceVersion = priceVersion
		End Sub

		Public Function Clone() As Interfaces.IQuoteSettings Implements Interfaces.IQuoteSettings.Clone
			' MemberwiseClone copies every field, so the clone keeps the same Id as its source.
			Return CType(Me.MemberwiseClone(), Interfaces.IQuoteSettings)
		End Function

		Private Function CloneObject() As Object Implements ICloneable.Clone
			Return Clone()
		End Function
	End Class
End Namespace
