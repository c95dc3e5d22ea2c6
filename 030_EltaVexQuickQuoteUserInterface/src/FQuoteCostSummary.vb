' Shows the cost breakdown of one quote as stacked rows and group boxes: list price, custom colour
' charges, discounts, additional charges, subtotal, taxes, net total, and any deposit with its net
' balance. InitializeObject drives everything by calling the build steps in a fixed order. Each
' step fills its rows and hides those whose amount is not positive. It then moves m_controlTopPos
' to the bottom of its last visible control, so the next row or box is placed just below it.
' Totals built in early steps are kept in fields and feed the later ones.
Imports Infralution.Localization.Wrappers
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UserInterface.My.Resources
Imports EltaVex.QuickQuote.UIManager.QuoteFunctions

Friend Class FQuoteCostSummary

    ''' <summary>
    ''' Quote being summarised; set before any build step reads it.
    ''' </summary>
    Private m_quote As IQuote
    Private m_subTotal As Double
    Private m_taxesTotal As Double
    Private m_discountsTotal As Double
    Private m_listTotal As Double
    Private m_netTotal As Double
    ''' <summary>
    ''' Running vertical position for the next control. It is measured inside a group box while that
    ''' box is filled and in form coordinates between boxes.
    ''' </summary>
    Private m_controlTopPos As Integer
    ''' <summary>
    ''' Gap added below the previous row inside a group box.
    ''' </summary>
    Private Const CONTROL_TOP_SPACER As Integer = 7
    ''' <summary>
    ''' Gap added between group boxes and above the net total row.
    ''' </summary>
    Private Const GROUPBOX_TOP_SPACER As Integer = 12
    ''' <summary>
    ''' Extra height allowed for the form's title area when the form is sized.
    ''' </summary>
    Private Const FORM_HEADER_HEIGHT As Integer = 35

    ''' <summary>
    ''' Must run before the form is shown. The order matters: taxes need m_controlTopPos from the
    ''' list box, and the net total needs both m_subTotal and m_taxesTotal.
    ''' </summary>
    Public Sub InitializeObject(ByVal quote As IQuote)
        On Error GoTo ErrorHandler
        m_quote = quote
        BuildListCostGroupBox()
        BuildTaxesGroupBox()

        ' For example, a subtotal of 1000 plus taxes of 130 gives a net total of 1130.
        m_netTotal = m_subTotal + m_taxesTotal
        uxNetTotalTextBox.Text = I18nFunctions.ConvertToCurrency(m_netTotal)
        uxNetTotalLabel.Top = m_controlTopPos + GROUPBOX_TOP_SPACER
        uxNetTotalTextBox.Top = m_controlTopPos + GROUPBOX_TOP_SPACER
        m_controlTopPos = uxNetTotalTextBox.Bottom

        BuildNetBalanceGroupBox()
        ' The form grows or shrinks to fit whichever box ended the layout.
        Me.Height = m_controlTopPos + GROUPBOX_TOP_SPACER + FORM_HEADER_HEIGHT
        Exit Sub
ErrorHandler:
        ' Any error raised in this method or the build steps it calls lands here, because those
        ' steps have no handler of their own.
        ErrMustStop()
        ErrorIn("FQuoteCostSummary.InitializeObject", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub BuildListCostGroupBox()

        'Get list total, discount total, and sub total
        GetListAndDiscountTotals()
        ' GetListAndDiscountTotals must run first because it fills both m_listTotal and
        ' m_discountsTotal.
        uxListTotalTextBox.Text = I18nFunctions.ConvertToCurrency(m_listTotal)

        'Custom charges
        If m_quote.CustomColourChargeTotal > 0 Then
            uxCustomChargeTextBox.Text = I18nFunctions.ConvertToCurrency(m_quote.CustomColourChargeTotal)
            ' The custom charge is shown at its gross amount, and the reduction down to the net
            ' charge is added to discounts. A charge of 200 with a net of 150 adds 50.
            m_discountsTotal += m_quote.CustomColourChargeTotal - m_quote.NetCustomColourChargeTotal
            m_controlTopPos = uxCustomChargeTextBox.Bottom
        Else
            uxCustomChargeTextBox.Visible = False
            uxCustomChargeLabel.Visible = False
            m_controlTopPos = uxListTotalTextBox.Bottom
        End If

        'Less discounts
        If m_discountsTotal > 0 Then
            uxLessDiscountsTextBox.Text = I18nFunctions.ConvertToCurrency(m_discountsTotal)
            uxLessDiscountsTextBox.Top = m_controlTopPos + CONTROL_TOP_SPACER
            uxLessDiscountsLabel.Top = m_controlTopPos + CONTROL_TOP_SPACER
            m_controlTopPos = uxLessDiscountsTextBox.Bottom
        Else
            uxLessDiscountsLabel.Visible = False
            uxLessDiscountsTextBox.Visible = False
        End If

        'Additional charges
        Dim totalAdditionalCharges As Double = GetAdditionalCharges(m_quote.AdditionalCharges)

        ' A negative total hides this row but is still included in the subtotal below.
        If totalAdditionalCharges > 0 Then
            uxAdditionalChargesTextBox.Text = I18nFunctions.ConvertToCurrency(totalAdditionalCharges)
            uxAdditionalChargesTextBox.Top = m_controlTopPos + CONTROL_TOP_SPACER
            uxAdditionalChargesLabel.Top = m_controlTopPos + CONTROL_TOP_SPACER
            m_controlTopPos = uxAdditionalChargesTextBox.Bottom
        Else
            uxAdditionalChargesLabel.Visible = False
            uxAdditionalChargesTextBox.Visible = False
        End If

        'Sub total
        m_subTotal = m_listTotal + m_quote.CustomColourChargeTotal + totalAdditionalCharges - m_discountsTotal
        uxSubTotalTextBox.Text = I18nFunctions.ConvertToCurrency(m_subTotal)
        uxSubTotalTextBox.Top = m_controlTopPos + CONTROL_TOP_SPACER
        uxSubTotalLabel.Top = m_controlTopPos + CONTROL_TOP_SPACER
        m_controlTopPos = uxSubTotalTextBox.Bottom
        ' Sizes the box so it ends one spacer below the subtotal row.
        uxLineItemCostsGroupBox.Height = m_controlTopPos + CONTROL_TOP_SPACER
    End Sub
    ''' <summary>
    ''' Only details whose MullLineNumber is 0 are counted. For example, a base list price of 100
    ''' with a quantity of 3 adds 300 to the list total.
    ''' </summary>
    Private Sub GetListAndDiscountTotals()
        For Each detail As IDetail In m_quote.Details
            If detail.MullLineNumber = 0 Then
                m_listTotal += detail.BaseListPrice * detail.Quantity
                m_discountsTotal += detail.QtyListPrice - detail.QtyNetPrice
            End If
        Next
    End Sub

    'Builds the taxes group box, gets tax total and hides tax box if tax total is 0
    Private Sub BuildTaxesGroupBox()
        Dim taxDescriptionAndAmount As Dictionary(Of String, Double) = CalculateTaxes(m_quote)
        ' A non-empty result is expected to hold a "TOTAL" entry. If it is missing, Item throws
        ' and the error reaches InitializeObject's handler.
        If taxDescriptionAndAmount.Count > 0 Then 'Check for taxes
            m_taxesTotal = taxDescriptionAndAmount.Item("TOTAL")
            ' Removed so that only the individual tax entries reach SetTaxItemControls.
            taxDescriptionAndAmount.Remove("TOTAL")
        End If
        If m_taxesTotal > 0 Then

            SetTaxItemControls(taxDescriptionAndAmount)

            uxTotalTaxesTextBox.Text = I18nFunctions.ConvertToCurrency(m_taxesTotal)
            uxTotalTaxesTextBox.Top = m_controlTopPos + CONTROL_TOP_SPACER
            uxTotalTaxesLabel.Top = m_controlTopPos + CONTROL_TOP_SPACER
            uxTaxesGroupBox.Top = uxLineItemCostsGroupBox.Bottom + GROUPBOX_TOP_SPACER
            ' The height uses the total row's Bottom, which is measured inside the box.
            uxTaxesGroupBox.Height = uxTotalTaxesTextBox.Bottom + CONTROL_TOP_SPACER
            m_controlTopPos = uxTaxesGroupBox.Bottom
        Else
            uxTaxesGroupBox.Visible = False
            m_controlTopPos = uxLineItemCostsGroupBox.Bottom
        End If
    End Sub
    ''' <summary>
    ''' Keys carry a "|T1" or "|T2" suffix, and the text before the last "|" becomes the label. For
    ''' example, "GST|T1" shows "GST". Keys with other suffixes are ignored. Tax 1 keeps its
    ''' designer position, and tax 2 is placed below it.
    ''' </summary>
    Private Sub SetTaxItemControls(ByVal taxDescriptionAndAmount As Dictionary(Of String, Double))
        For Each item As KeyValuePair(Of String, Double) In taxDescriptionAndAmount
            Select Case True
                Case item.Key.EndsWith("|T1")
                    Dim index As Integer = item.Key.LastIndexOf("|")
                    Dim taxDescription As String = item.Key
                    taxDescription = item.Key.Remove(index, taxDescription.Length - index)
                    uxTax1Label.Text = taxDescription
                    uxTax1TextBox.Text = I18nFunctions.ConvertToCurrency(item.Value)
                    m_controlTopPos = uxTax1Label.Bottom
                Case item.Key.EndsWith("|T2")
                    Dim index As Integer = item.Key.LastIndexOf("|")
                    Dim taxDescription As String = item.Key
                    taxDescription = item.Key.Remove(index, taxDescription.Length - index)
                    uxTax2Label.Text = taxDescription
                    uxTax2TextBox.Text = I18nFunctions.ConvertToCurrency(item.Value)
                    uxTax2Label.Top = m_controlTopPos + CONTROL_TOP_SPACER
                    uxTax2TextBox.Top = m_controlTopPos + CONTROL_TOP_SPACER
                    m_controlTopPos = uxTax2Label.Bottom
            End Select
        Next
        ' Tax 2 counts as present only if its text box received a value. The accrue checkbox
        ' applies only when both taxes exist.
        If String.IsNullOrEmpty(uxTax2TextBox.Text) Then
            uxTax2Label.Visible = False
            uxTax2TextBox.Visible = False
            uxAccrueTaxesCheckBox.Visible = False
        Else
            uxAccrueTaxesCheckBox.Checked = m_quote.AccrueTax2ToTax1
            uxAccrueTaxesCheckBox.Top = m_controlTopPos + CONTROL_TOP_SPACER
            m_controlTopPos = uxAccrueTaxesCheckBox.Bottom
        End If
    End Sub

    'Build net balance group box, gets deposit info, gets deposit amount and hides deposit/net balance box if deposit amount is 0
    Private Sub BuildNetBalanceGroupBox()
        Dim netBalance As Double = 0
        If m_quote.IsOrder AndAlso m_quote.Payments IsNot Nothing AndAlso m_quote.Payments.DepositAmount > 0 Then
            ' For example, a net total of 1130 with a 300 deposit leaves 830.
            netBalance = m_netTotal - m_quote.Payments.DepositAmount
            Dim paymentText As String = Reports.My.Resources.I18nRptLineItems.DepositPaid
            If m_quote.Payments.PaymentType = PaymentTypes.CreditCard Then
                paymentText = String.Format("{0} - {1}", System.Enum.GetName(GetType(CardTypes), m_quote.Payments.CardType), Reports.My.Resources.I18nRptLineItems.DepositPaid)
            Else
                paymentText = String.Format("{0} - {1}", System.Enum.GetName(GetType(PaymentTypes), m_quote.Payments.PaymentType), Reports.My.Resources.I18nRptLineItems.DepositPaid)
            End If

            uxDepositTextBox.Text = I18nFunctions.ConvertToCurrency(m_quote.Payments.DepositAmount)
            uxDepositLabel.Text = paymentText
        ElseIf m_quote.IsReplacementOrder AndAlso m_quote.StoreDeposit > 0 Then
            netBalance = m_netTotal - m_quote.StoreDeposit
            uxDepositTextBox.Text = I18nFunctions.ConvertToCurrency(m_quote.StoreDeposit)
        End If

        ' The box is hidden when there is no deposit, and also when the deposit covers the whole
        ' net total.
        If netBalance > 0 Then
            uxNetBalanceTextBox.Text = I18nFunctions.ConvertToCurrency(netBalance)
            uxDepositsGroupBox.Top = m_controlTopPos + GROUPBOX_TOP_SPACER
            m_controlTopPos = uxDepositsGroupBox.Bottom
        Else
            uxDepositsGroupBox.Visible = False
            m_controlTopPos = uxNetTotalTextBox.Bottom
        End If


    End Sub

    'Calculates additional charges
    Private Function GetAdditionalCharges(ByVal additionalCharges As IAdditionalChargeCollection) As Double
        Dim total As Double = 0
        For Each additionalCharge As IAdditionalCharge In additionalCharges
            If additionalCharge.AdditionalCharge <> 0 Then
                total += additionalCharge.AdditionalCharge
            End If
        Next
        Return total
    End Function

    Private Sub FQuoteCostSummary_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Me.KeyPress
        'Close on ESC key
        If e.KeyChar = ChrW(Keys.Escape) Then
            Me.Close()
        End If
    End Sub

End Class
