' Immutable discount row built from four constructor arguments and exposed read-only through
' IDiscount. It only stores the values and does no discount arithmetic itself.
Imports EltaVex.QuickQuote.Interfaces.Model

Public Class Discount
	Implements IDiscount

	Private m_discountCode As String
	Private m_discountType As String
	''' <summary>
	''' Stored as given; the class checks neither its range nor whether it is a fraction or a whole
	''' percentage.
	''' </summary>
	Private m_percent As Double
	Private m_glSale As String

	Public Sub New(ByVal discountCode As String, ByVal discountType As String, ByVal percent As Double, ByVal glSale As String)
		m_discountCode = discountCode
		m_discountType = discountType
		m_percent = percent
		m_glSale = glSale
	End Sub

	Public ReadOnly Property DiscountCode() As String Implements IDiscount.DiscountCode
		Get
			Return m_discountCode
		End Get
	End Property
	Public ReadOnly Property DiscountType() As String Implements IDiscount.DiscountType
		Get
			Return m_discountType
		End Get
	End Property
	Public ReadOnly Property GlSale As String Implements IDiscount.GlSale
		Get
			Return m_glSale
		End Get
	End Property
	Public ReadOnly Property Percent() As Double Implements IDiscount.Percent
		Get
			Return m_percent
		End Get
	End Property

End Class
