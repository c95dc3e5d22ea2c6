' Holds one payment record for a quote and moves it to and from the database through g_rDBDriver.
' The constructor that takes a quote id loads at once through Reload, while the parameterless one
' leaves the id at zero until SetQuoteId is called. Reload copies the first row returned for the
' quote into the fields, the properties expose them, and Save chooses insert or update from
' PaymentID. Clone gives an independent copy because every field is a value type or String.
Imports System.Data
Imports EltaVex.QuickQuote.DataReaderFunctions

Friend Class Payments
    Implements Interfaces.OrderEngine.IPayments
    Implements ICloneable

    Private mAuthorizationNumber As String
    Private mCardBillingAddress As String
    Private mCardBillingZipcode As String
    Private mCardExpiryDate As Date
    Private mCardLastDigits As Integer
    Private mCardSecurityCode As String
    Private mCardType As Interfaces.OrderEngine.CardTypes
    Private mCheckNumber As Integer
    Private mCustomerBankInfo As String
    Private mDepositAmount As Double
    ''' <summary>
    ''' Reload clears it when a row is found, and every Save clears it; no property setter here
    ''' raises it, so it changes only when a caller assigns Dirty.
    ''' </summary>
    Private mDirty As Boolean

    ''' <summary>
    ''' The quote whose payment is loaded; only the constructor and SetQuoteId change it, never
    ''' Reload or Save.
    ''' </summary>
    Private m_quoteId As Integer

    ''' <summary>
    ''' Zero means the record has not been stored yet, which Save reads as a request to insert.
    ''' </summary>
    Private mPaymentID As Integer
    Private mPaymentMethod As String
    Private mPaymentType As Interfaces.OrderEngine.PaymentTypes

    ''' <summary>
    ''' Skips Reload, so every field keeps its default and QuoteId is zero until SetQuoteId runs.
    ''' </summary>
    Friend Sub New()
        ' So we can create an instance in the Quote object
    End Sub

    Public Sub New(quoteId As Integer) ' quoteID is passed so Payment object can be stand alone or attached to quote
        On Error GoTo eh

        ' The id must be set before Reload, since Reload queries by it.
        Me.m_quoteId = quoteId
        Me.Reload()


        Exit Sub
eh:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("Payments.New(parent)", quoteId, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Only records the id and does not reload, so call Reload afterwards to pull that quote's
    ''' stored payment.
    ''' </summary>
    Friend Sub SetQuoteId(quoteId As Integer)
        Me.m_quoteId = quoteId
    End Sub

    Public Property AuthorizationNumber() As String Implements Interfaces.OrderEngine.IPayments.AuthorizationNumber
        Get
            Return mAuthorizationNumber
        End Get
        Set(ByVal value As String)
            mAuthorizationNumber = value
        End Set
    End Property

    Public Property CardBillingAddress() As String Implements Interfaces.OrderEngine.IPayments.CardBillingAddress
        Get
            Return mCardBillingAddress
        End Get
        Set(ByVal value As String)
            mCardBillingAddress = value
        End Set
    End Property

    Public Property CardBillingZipcode() As String Implements Interfaces.OrderEngine.IPayments.CardBillingZipcode
        Get
            Return mCardBillingZipcode
        End Get
        Set(ByVal value As String)
            mCardBillingZipcode = value
        End Set
    End Property

    Public Property CardExpiryDate() As Date Implements Interfaces.OrderEngine.IPayments.CardExpiryDate
        Get
            Return mCardExpiryDate
        End Get
        Set(ByVal value As Date)
            mCardExpiryDate = value
        End Set
    End Property

    Public Property CardLastDigits() As Integer Implements Interfaces.OrderEngine.IPayments.CardLastDigits
        Get
            Return mCardLastDigits
        End Get
        Set(ByVal value As Integer)
            mCardLastDigits = value
        End Set
    End Property

    Public Property CardSecurityCode() As String Implements Interfaces.OrderEngine.IPayments.CardSecurityCode
        Get
            Return mCardSecurityCode
        End Get
        Set(ByVal value As String)
            mCardSecurityCode = value
        End Set
    End Property

    Public Property CardType() As Interfaces.OrderEngine.CardTypes Implements Interfaces.OrderEngine.IPayments.CardType
        Get
            Return mCardType
        End Get
        Set(ByVal value As Interfaces.OrderEngine.CardTypes)
            mCardType = value
        End Set
    End Property

    Public Property CheckNumber() As Integer Implements Interfaces.OrderEngine.IPayments.CheckNumber
        Get
            Return mCheckNumber
        End Get
        Set(ByVal value As Integer)
            mCheckNumber = value
        End Set
    End Property

    Public Property CustomerBankInfo() As String Implements Interfaces.OrderEngine.IPayments.CustomerBankInfo
        Get
            Return mCustomerBankInfo
        End Get
        Set(ByVal value As String)
            mCustomerBankInfo = value
        End Set
    End Property

    Public Property DepositAmount() As Double Implements Interfaces.OrderEngine.IPayments.DepositAmount
        Get
            Return mDepositAmount
        End Get
        Set(ByVal value As Double)
            mDepositAmount = value
        End Set
    End Property

    Public Property Dirty() As Boolean Implements Interfaces.OrderEngine.IPayments.Dirty
        Get
            Return mDirty
        End Get
        Set(ByVal value As Boolean)
            mDirty = value
        End Set
    End Property

    Public ReadOnly Property QuoteId() As Integer Implements Interfaces.OrderEngine.IPayments.QuoteId
        Get
            Return m_quoteId
        End Get
    End Property

    ''' <summary>
    ''' Not part of the IPayments interface, so it can be reached only through the concrete class.
    ''' </summary>
    Public Property PaymentID() As Integer
        Get
            Return mPaymentID
        End Get
        Set(ByVal value As Integer)
            mPaymentID = value
        End Set
    End Property

    Public Property PaymentMethod() As String Implements Interfaces.OrderEngine.IPayments.PaymentMethod
        Get
            Return mPaymentMethod
        End Get
        Set(ByVal value As String)
            mPaymentMethod = value
        End Set
    End Property

    Public Property PaymentType() As Interfaces.OrderEngine.PaymentTypes Implements Interfaces.OrderEngine.IPayments.PaymentType
        Get
            Return mPaymentType
        End Get
        Set(ByVal value As Interfaces.OrderEngine.PaymentTypes)
            mPaymentType = value
        End Set
    End Property

    Public Sub Reload() Implements Interfaces.OrderEngine.IPayments.Reload
        On Error GoTo eh

        ' Using disposes the reader even when the error handler takes over.
        Using rdr As IDataReader = g_rDBDriver.GetPaymentsByQuoteID(Me.m_quoteId)

            If rdr IsNot Nothing Then
                ' Only the first row is used; if the quote has no payment row, every field and the
                ' Dirty flag keep the values they already had.
                If rdr.Read Then
                    mDirty = False

                    mPaymentID = GetIntegerFromDataReader(rdr, "PaymentID")
                    mPaymentMethod = GetStringFromDataReader(rdr, "PaymentMethod")
                    ' The integer column is assigned straight to the enum field, so a stored 2
                    ' becomes the PaymentTypes member whose value is 2.
                    mPaymentType = GetIntegerFromDataReader(rdr, "PaymentType")
                    mCardType = GetIntegerFromDataReader(rdr, "CardType")
                    mCardLastDigits = GetIntegerFromDataReader(rdr, "CardLastDigits")
                    mCardSecurityCode = GetStringFromDataReader(rdr, "CardSecurityCode")
                    mCardExpiryDate = GetDateFromDataReader(rdr, "CardExpiryDate")
                    mCardBillingAddress = GetStringFromDataReader(rdr, "CardBillingAddress")
                    mCardBillingZipcode = GetStringFromDataReader(rdr, "CardBillingZipCode")
                    mAuthorizationNumber = GetStringFromDataReader(rdr, "AuthorizationNumber")
                    mCheckNumber = GetIntegerFromDataReader(rdr, "CheckNumber")
                    mCustomerBankInfo = GetStringFromDataReader(rdr, "CustomerBankInfo")
                    ' The column is read as Decimal, with 0 passed in as the fallback, and then
                    ' converted to Double; for example, a stored 150.25 becomes the Double 150.25.
                    mDepositAmount = Convert.ToDouble(GetValueFromDataReader(Of Decimal)(rdr, "DepositAmount", 0D))
                End If
                rdr.Close()
            End If
        End Using


        Exit Sub
eh:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("Payments.Reload", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Sub Save() Implements Interfaces.OrderEngine.IPayments.Save
        On Error GoTo eh
        ' A zero PaymentID with a PaymentType of zero or less writes nothing, yet Dirty is still
        ' cleared below; a nonzero PaymentID always updates, whatever the type.
        If Me.PaymentID = 0 Then
            If Me.PaymentType > 0 Then
                g_rDBDriver.InsertPayments(Me)
            End If
        Else
            g_rDBDriver.UpdatePayments(Me)
        End If
        ' Reached after either database call returns, so Dirty is False even when the zero-type
        ' case skipped the insert.
        Me.Dirty = False
        Exit Sub
eh:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("Payments.Save", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' MemberwiseClone copies every field, so the clone carries the same PaymentID and quote id,
    ''' and Save on it takes the same insert or update branch as the original.
    ''' </summary>
    Public Function Clone() As Payments
        Dim clonedPayment As Payments
        ' Take advantage of MemberwiseClone() method.
        ' This method creates a clone of the current object.
        clonedPayment = CType(Me.MemberwiseClone(), Payments)
        Return clonedPayment
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function
End Class
