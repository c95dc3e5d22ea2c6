' Holds the pricing figures for one item or quote as plain settable values. It can copy itself
' through either IPrice.Clone or ICloneable.Clone, and both end in the same member-wise copy. Only
' the custom price expiration date has a backing field with a non-default starting value. All
' other properties are auto-implemented and start at zero, False or Nothing.
Namespace Global.Eltavex.OrderEntry.Services.Models
  <Serializable()>
  Public Class Price
    Implements Interfaces.Container.IPrice
    Implements ICloneable
    ''' <summary>
    ''' Starts at noon on 1 January 1800 rather than Date.MinValue, so a Price whose expiration was
    ''' never set reports that date, and any real expiration date compares as later than it.
    ''' </summary>
    Private m_customPriceExpirationDate As Date = New Date(1800, 1, 1, 12, 0, 0)
    Public Property AdditionalComponents As List(Of Interfaces.Container.IAdditionalComponent) Implements Interfaces.Container.IPrice.AdditionalComponents
    Public Property CustomerNetPrice As Decimal Implements Interfaces.Container.IPrice.CustomerNetPrice
    Public Property CustomColorCharge As Decimal Implements Interfaces.Container.IPrice.CustomColorCharge
    Public Property CustomChargeDiscountedTotal As Decimal Implements Interfaces.Container.IPrice.CustomChargeDiscountedTotal
    Public Property AdditionalChargeTotal As Decimal Implements Interfaces.Container.IPrice.AdditionalChargeTotal
    Public Property CustomListPrice As Decimal Implements Interfaces.Container.IPrice.CustomListPrice
    Public Property CustomPriceExpirationDate As Date Implements Interfaces.Container.IPrice.CustomPriceExpirationDate
      Set(value As Date)
        m_customPriceExpirationDate = value
      End Set
      Get
        Return m_customPriceExpirationDate
      End Get
    End Property
    Public Property DiscountedTotal As Decimal Implements Interfaces.Container.IPrice.DiscountedTotal
    Public Property ExtendedListPrice As Decimal Implements Interfaces.Container.IPrice.ExtendedListPrice
    Public Property ExtendedNetPrice As Decimal Implements Interfaces.Container.IPrice.ExtendedNetPrice
    Public Property ListPrice As Decimal Implements Interfaces.Container.IPrice.ListPrice
    Public Property MerchandiseTotal As Decimal Implements Interfaces.Container.IPrice.MerchandiseTotal
    Public Property NetPrice As Decimal Implements Interfaces.Container.IPrice.NetPrice
    Public Property PriceVersion As String Implements Interfaces.Container.IPrice.PriceVersion
    Public Property StoreDeposit As Decimal Implements Interfaces.Container.IPrice.StoreDeposit
    Public Property TaxTotal As Decimal Implements Interfaces.Container.IPrice.TaxTotal
    Public Property TotalDiscount As Decimal Implements Interfaces.Container.IPrice.TotalDiscount
    Public Property UsesCustomPricing As Boolean Implements Interfaces.Container.IPrice.UsesCustomPricing
    Public Property UsesTax1 As Boolean Implements Interfaces.Container.IPrice.UsesTax1
    Public Property UsesTax2 As Boolean Implements Interfaces.Container.IPrice.UsesTax2

    ''' <summary>
    ''' MemberwiseClone makes a shallow copy: numbers, flags, dates and strings are copied, but the
    ''' AdditionalComponents list is the same instance in both objects, so adding to or removing
    ''' from one list shows in the other. Declared Friend, so code outside the assembly reaches it
    ''' only through IPrice.
    ''' </summary>
    Friend Function Clone() As Interfaces.Container.IPrice Implements Interfaces.Container.IPrice.Clone
      Return DirectCast(MyClass.MemberwiseClone(), Price)
    End Function
    ''' <summary>
    ''' Routes ICloneable through the typed Clone so both interfaces yield the same kind of copy.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
      Return MyClass.Clone
    End Function
  End Class
End Namespace
