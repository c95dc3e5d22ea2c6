' Declares a quote's payment details: mostly settable card, check and deposit fields, a read-only
' QuoteId, and Reload and Save.
Namespace Interfaces.OrderEngine
    Public Interface IPayments

        Property CardBillingAddress As String

        Property CardBillingZipcode As String

        Property CardExpiryDate As Date

        ''' <summary>
        ''' Held as an Integer, so leading zeros are lost: last digits 0042 read back as 42.
        ''' </summary>
        Property CardLastDigits As Integer

        Property CardSecurityCode As String

        Property CardType As CardTypes

        Property DepositAmount As Double

        Property Dirty As Boolean

        ReadOnly Property QuoteId As Int32

        Property PaymentMethod As String

        Property PaymentType As PaymentTypes

        Property CustomerBankInfo As String

        Property CheckNumber As Int32

        Property AuthorizationNumber As String

        Sub Reload()
        Sub Save()

    End Interface

End Namespace
