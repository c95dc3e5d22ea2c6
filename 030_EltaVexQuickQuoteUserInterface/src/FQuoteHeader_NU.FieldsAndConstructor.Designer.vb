Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UIManager.Enumerations

Partial Class FQuoteHeader_NU
    Inherits System.Windows.Forms.Form

    Private WithEvents uxCardSecurityCodeTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxChargeListView As System.Windows.Forms.ListView
    Private WithEvents uxCardLast4DigitsTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCardTypeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxCardDepositAmountTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCardBillingZipCodeTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCardBillingAddressTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCardExpirationDateYearComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxCardExpirationDateMonthComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxChargeDescriptionColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxStoreReferenceGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxStoreDepositTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxStoreNumberTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxStoreDepositLabel As System.Windows.Forms.Label
    Private WithEvents uxStoreNumberLabel As System.Windows.Forms.Label
    Private WithEvents uxRePriceWarningLabel As System.Windows.Forms.Label
    Private WithEvents uxRePriceWarningPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents uxBankDetailsGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxBankNameTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxBankNameLabel As System.Windows.Forms.Label
    Private WithEvents uxAuthorizationNumber As System.Windows.Forms.Label
    Private WithEvents uxCheckNumberTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCheckNumberLabel As System.Windows.Forms.Label
    Private WithEvents uxAuthorizationNoTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxPaymentTypeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxPaymentTypeLabel As System.Windows.Forms.Label
    Private WithEvents uxTitanOrderNoTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTitanOrderNoLabel As System.Windows.Forms.Label
    Private WithEvents uxUseEndCustDiscountCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxSelectCatalogLabel As System.Windows.Forms.Label
    Private WithEvents uxDiscountsGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxCatalogTreeView As System.Windows.Forms.TreeView
    Private WithEvents uxMarkupControl As MarkupControl
    Private WithEvents uxJobNameTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxConstructionTypeLabel As System.Windows.Forms.Label
    Private WithEvents uxConstructionTypeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxViewSoldToFooterButton As System.Windows.Forms.Button
    Private WithEvents uxJobNameLabel As System.Windows.Forms.Label

    Friend WithEvents uxRepriceQuoteCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents uxSDACodextBox As System.Windows.Forms.MaskedTextBox
    Private WithEvents uxSDACodeLabel As System.Windows.Forms.Label
    Private WithEvents m_headerTimer As System.Windows.Forms.Timer

    Public Sub New(ByVal quote As IQuote, ByVal lineitems As Dictionary(Of IDetail, ILineItem), ByVal activeCatalog As ICatalog, ByVal initialPropPage As EQuoteHeaderPropertyPages)
        m_catalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
        m_settings = MyQuickQuoteContainerProperty.QQContainer.Settings
        m_customers = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Customers
        m_states = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.States
        m_lineitems = Nothing
        m_boldFont = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Bold)
        InitializeComponent()
        On Error GoTo ErrorHandler
        m_discounts = New DiscountRepository()
        m_loading = False
        m_activeCatalog = activeCatalog
        m_quote = quote
        m_lineitems = lineitems
        m_previousCustomerId = quote.SoldTo.EndCustomerID
        uxLotNoTextBox.MaxLength = 25
        Select Case initialPropPage
            Case EQuoteHeaderPropertyPages.SoldToAddress
                uxTabControl.SelectTab(uxSoldToAddressTabPage)
            Case EQuoteHeaderPropertyPages.ShipToAddress
                uxTabControl.SelectTab(uxShipToAddressTabPage)
            Case EQuoteHeaderPropertyPages.DiscountsTaxes
                uxTabControl.SelectTab(uxDiscountsTaxesTabPage)
            Case EQuoteHeaderPropertyPages.Charges
                uxTabControl.SelectTab(uxChargesTabPage)
            Case EQuoteHeaderPropertyPages.Payments
                uxTabControl.SelectTab(uxPaymentsTabPage)
            Case EQuoteHeaderPropertyPages.Comments
                uxTabControl.SelectTab(uxCommentsTabPage)
            Case EQuoteHeaderPropertyPages.Miscellaneous
                uxTabControl.SelectTab(uxMiscellaneousTabPage)
            Case Else
                uxTabControl.SelectTab(uxSoldToAddressTabPage)
        End Select
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(ConstructionTypes.NewConstruction))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(ConstructionTypes.Remodel))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(ConstructionTypes.Replacement))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(ConstructionTypes.MultiFamily))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(ConstructionTypes.Commercial))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(ConstructionTypes.LightCommercial))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(ConstructionTypes.Other))
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.InitializeObject(quote,activeCatalog,initialPropPage)", New Object() {quote, activeCatalog, initialPropPage}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
End Class
