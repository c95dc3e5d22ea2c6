' Immutable customer record built once from seven constructor arguments and read through the
' read-only properties of ICustomer. No field can change after construction and none is validated,
' so an empty or Nothing string passes straight through to callers.
Imports EltaVex.QuickQuote.Interfaces.Model

Public Class Customer
	Implements ICustomer


	Private m_customerNumber As String
	Private m_chargeCustomerNumber As String
	Private m_countryCode As String
	''' <summary>
	''' Kept as the raw string the caller supplied; the class neither parses nor splits it.
	''' </summary>
	Private m_customerResponseString As String
	''' <summary>
	''' The only non-String field, so unlike the others it can never hold Nothing.
	''' </summary>
	Private m_accumNumber As Integer
	Private m_statisticsCustomerNumber As String
	Private m_area As String

	''' <summary>
	''' Six of the seven parameters are Strings, so a positional call that swaps, for example,
	''' customerNumber and chargeCustomerNumber still compiles; named arguments avoid that.
	''' </summary>
	Public Sub New(
				ByVal customerNumber As String,
				ByVal chargeCustomerNumber As String,
				ByVal countryCode As String,
				ByVal customerResponseString As String,
				ByVal accumNumber As Integer,
				ByVal statisticsCustomerNumber As String,
				ByVal area As String
		)

		m_customerNumber = customerNumber
		m_chargeCustomerNumber = chargeCustomerNumber
		m_countryCode = countryCode
		m_customerResponseString = customerResponseString
		m_accumNumber = accumNumber
		m_statisticsCustomerNumber = statisticsCustomerNumber
		m_area = area

	End Sub

	Public ReadOnly Property ChargeCustomerNumber As String Implements ICustomer.ChargeCustomerNumber
		Get
			Return m_chargeCustomerNumber
		End Get
	End Property

	Public ReadOnly Property CountryCode As String Implements ICustomer.CountryCode
		Get
			Return m_countryCode
		End Get
	End Property

	Public ReadOnly Property CustomerNumber As String Implements ICustomer.CustomerNumber
		Get
			Return m_customerNumber
		End Get
	End Property

	Public ReadOnly Property CustomerResponseString As String Implements ICustomer.CustomerResponseString
		Get
			Return m_customerResponseString
		End Get
	End Property

	Public ReadOnly Property AccumNumber() As Integer Implements ICustomer.AccumNumber
		Get
			Return m_accumNumber
		End Get
	End Property

	Public ReadOnly Property StatisticsCustomerNumber As String Implements ICustomer.StatisticsCustomerNumber
		Get
			Return m_statisticsCustomerNumber
		End Get
	End Property


	Public ReadOnly Property Area() As String Implements ICustomer.Area
		Get
			Return m_area
		End Get
	End Property


End Class
