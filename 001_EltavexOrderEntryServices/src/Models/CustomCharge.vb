' Records one custom charge against a catalog, with both the catalog's Guid and its code, a charge
' type, a description and a Decimal amount. The constructor sets all five properties without
' checks. Every property keeps a public setter, so they can be changed later.
Imports Eltavex.OrderEntry.Services.Enums

Namespace Global.Eltavex.OrderEntry.Services.Models
  Public Class CustomCharge
    Implements Interfaces.Container.ICustomCharge

    Public Property CatalogId() As Guid Implements Interfaces.Container.ICustomCharge.CatalogId
    Public Property CatalogCode() As String Implements Interfaces.Container.ICustomCharge.CatalogCode
    Public Property ChargeCode() As CustomChargeTypes Implements Interfaces.Container.ICustomCharge.ChargeCode
    Public Property Description() As String Implements Interfaces.Container.ICustomCharge.Description
    Public Property Amount() As Decimal Implements Interfaces.Container.ICustomCharge.Amount

    ''' <summary>
    ''' The catalog id and catalog code are stored side by side and never checked against each
    ''' other. Decimal keeps amounts such as 0.10 exact.
    ''' </summary>
    Public Sub New(ByVal catalogId As Guid, ByVal catalogCode As String, ByVal chargeCode As CustomChargeTypes, ByVal description As String, ByVal amount As Decimal)
      Me.CatalogId = catalogId
      Me.CatalogCode = catalogCode
      Me.ChargeCode = chargeCode
      Me.Description = description
      Me.Amount = amount
    End Sub

  End Class
End Namespace
