' Holds a customer discount set, a manufacturer discount set and a list price, and turns them into
' percentages and amounts. The two percent getters store each summary in a field as well as
' returning it. Margin and markup are passed to DiscountFunctions using whatever the three values
' hold at call time. Assigning CustomerDiscounts also copies the set into a separate history
' object, and the history methods read and update that copy.
Option Strict On

Imports EltaVex.QuickQuote.Interfaces

Public NotInheritable Class MarkupControlLogic

    Private m_customerDiscounts As IDiscount
    ''' <summary>
    ''' Stays Nothing until CustomerDiscounts is first assigned. Before that,
    ''' UpdateCustomerDiscountHistory does nothing and GetCustomerDiscountHistoryValue returns 0.
    ''' </summary>
    Private m_customerDiscountsHistory As IDiscount
    Private m_manufacturerDiscounts As IDiscount
    Private m_customerDiscount As Double
    Private m_manufacturerDiscount As Double
    Private m_listPrice As Double

    Public Property CustomerDiscounts As IDiscount
        Get
            Return m_customerDiscounts
        End Get
        Set(value As IDiscount)
            m_customerDiscounts = value
            ' The history object is created only once. Each later assignment calls CopyObject on
            ' that same instance rather than replacing it.
            If m_customerDiscountsHistory Is Nothing Then
                m_customerDiscountsHistory = New EltaVex.QuickQuote.Core.Discount
            End If
            m_customerDiscountsHistory.CopyObject(value)
        End Set
    End Property

    Public Property ListPrice As Double
        Get
            Return m_listPrice
        End Get
        Set(value As Double)
            m_listPrice = value
        End Set
    End Property

    Public Property ManufacturerDiscounts As IDiscount
        Get
            Return m_manufacturerDiscounts
        End Get
        Set(value As IDiscount)
            m_manufacturerDiscounts = value
        End Set
    End Property

    Public Property CustomerDiscount As Double
        Get
            Return m_customerDiscount
        End Get
        Set(value As Double)
            m_customerDiscount = value
        End Set
    End Property

    Public Sub UpdateCustomerDiscountHistory(ByVal key As String, ByVal value As Double)
        If m_customerDiscountsHistory IsNot Nothing Then
            m_customerDiscountsHistory.UpdateValue(key, value)
        End If
    End Sub

    Public Function GetCustomerDiscountHistoryValue(ByVal key As String) As Double
        Dim value As Double = 0
        If m_customerDiscountsHistory IsNot Nothing Then
            ' TryGetValue sets value to 0 when the key is absent, so a missing key and a stored 0
            ' look the same to the caller.
            m_customerDiscountsHistory.DiscountDictionary.TryGetValue(key, value)
        End If
        Return value
    End Function

    Public Function GetDiscountPercent() As Double
        ' If Summary throws, for example because CustomerDiscounts was never set, control jumps to
        ' hell. When ErrMustStop is true, Resume retries the failing statement. Otherwise ErrorIn
        ' is called, and if it returns, the function ends returning 0.
        On Error GoTo hell
        ' This also overwrites the value held in the CustomerDiscount property.
        m_customerDiscount = m_customerDiscounts.Summary()
        Return m_customerDiscount
hell:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MarkupControlLogic.GetDiscountPercent", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function GetManufacturerDiscountPercent() As Double
        On Error GoTo hell
        m_manufacturerDiscount = m_manufacturerDiscounts.ManufacturerSummary()
        Return m_manufacturerDiscount
hell:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MarkupControlLogic.GetManufacturerDiscountPercent()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function GetMarginDiscount() As Double
        ' Set ListPrice and both discount sets before calling this or GetMarkupAmount, because
        ' both use the current fields directly.
        Return DiscountFunctions.GetMarginDiscount(m_customerDiscounts, m_manufacturerDiscounts, m_listPrice)
    End Function

    Public Function GetMarkupAmount() As Double
        Return DiscountFunctions.CalculateMarkupAmount(m_customerDiscounts, m_manufacturerDiscounts, m_listPrice)
    End Function
End Class
