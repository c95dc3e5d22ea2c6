' Edits one quote or order line in a tabbed dialog with general, discount, custom pricing,
' comments and performance data tabs. The constructor reads the line into the controls, removes
' the tabs the caller may not edit, and selects the requested page at its shifted index. While the
' dialog is open, the net price box and the markup control drive each other. Toggling ReadOnly
' around code-driven text changes stops that from looping. Only the OK button writes anything
' back, and it does so through ApplyChanges after every child control validates.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.MeasurementDevice
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.Enumerations

''' <summary>
'''   A dialog used to modify the properties of a line item.
''' </summary>
Partial Friend Class FLineItemProperties
    'List of control to place focus on when the tab index changes
    Private m_focusControls() As Control
    Private m_cancel As Boolean = True
    Private m_editCustomPricing As Boolean = True
    Private m_editDiscounts As Boolean = True
    Private m_editGeneral As Boolean = True
    Private m_detail As IDetail
    Private m_catalog As ICatalog
    Private m_quote As IQuote
    Private m_discKeys() As String
    Private m_discKeyCount As Integer = 0
    Private m_pricingGroup As String
    Private m_initialPropPage As ELineItemPropertyPages
    ''' <summary>
    ''' Set when the user types a net price that is turned back into discount percents; ApplyChanges
    ''' then saves discounts even if the markup control itself reports no change.
    ''' </summary>
    Private m_netPriceChanged As Boolean = False

    ''' <summary>
    ''' Cache of pricing line items keyed by detail, supplied by the caller and filled lazily by
    ''' UpdateReplacementOrderInfo, so a later edit of the same detail reuses the item built
    ''' earlier.
    ''' </summary>
    Private m_lineitems As Dictionary(Of IDetail, ILineItem) = Nothing

    ''' <summary>
    ''' Same as the full constructor, with the page argument set to 0.
    ''' </summary>
    Public Sub New(ByVal catalog As ICatalog, ByVal quote As IQuote, ByVal lineitems As Dictionary(Of IDetail, ILineItem), ByVal detail As IDetail, ByVal canEditGeneralTab As Boolean, ByVal canEditDiscountTab As Boolean, ByVal canEditCustomPricing As Boolean)
        Me.New(catalog, quote, lineitems, detail, canEditGeneralTab, canEditDiscountTab, canEditCustomPricing, 0)
    End Sub

    ''' <summary>
    ''' The controls must exist before any field or control is touched, so InitializeComponent runs
    ''' first. Any error raised later jumps to PROC_ERR.
    ''' </summary>
    Public Sub New(ByVal catalog As ICatalog, ByVal quote As IQuote, ByVal lineitems As Dictionary(Of IDetail, ILineItem), ByVal detail As IDetail, ByVal canEditGeneralTab As Boolean, ByVal canEditDiscountTab As Boolean, ByVal canEditCustomPricing As Boolean, ByVal propPage As ELineItemPropertyPages)
        Me.InitializeComponent()
        On Error GoTo PROC_ERR

        m_catalog = catalog
        m_quote = quote
        m_lineitems = lineitems
        m_detail = detail

        m_editDiscounts = canEditDiscountTab
        m_editGeneral = canEditGeneralTab
        m_editCustomPricing = canEditCustomPricing

        Dim hasPerfDataColumns As Boolean
        Dim constantText As String = Nothing
        Dim variableText As String = String.Empty
        Dim variableNumber As String = Nothing
        Dim perfDataString As String = Nothing
        Dim perfDataValues As String = Nothing
        Dim unitPrice As String = Nothing
        Dim showComments As Boolean
        Dim maxLocationLength As Integer
        Dim perfDataList As New System.Collections.Generic.Dictionary(Of String, String)

        ' Fills perfDataList with caption and value pairs and reports whether there is any
        ' performance data; the result decides whether the performance tab is built or removed.
        hasPerfDataColumns = QuoteFunctions.GetPerformanceData(m_detail, perfDataList)

        ' Each decrement below turns the requested page into the index it will have once the
        ' disabled tabs are removed further down. The steps cascade, so later checks see the
        ' already shifted value. Example: Comments is asked for with custom pricing, discounts and
        ' general all disabled. It shifts to the custom pricing slot, then the discount slot, then
        ' the general slot, and so lands on index 0, which is where Comments ends up after the
        ' three removals.
        If hasPerfDataColumns = False AndAlso propPage = ELineItemPropertyPages.PerformanceDataPage Then
            propPage -= 1
        End If

        If Not m_editCustomPricing Then
            If propPage = ELineItemPropertyPages.CommentsPage Then
                propPage -= 1
            ElseIf propPage = ELineItemPropertyPages.PerformanceDataPage Then
                propPage -= 1
            End If
        End If

        If Not m_editDiscounts Then
            If propPage = ELineItemPropertyPages.CustomPricingPage Then
                propPage -= 1
            ElseIf propPage = ELineItemPropertyPages.CommentsPage Then
                propPage -= 1
            ElseIf propPage = ELineItemPropertyPages.PerformanceDataPage Then
                propPage -= 1
            End If
        End If

        If Not m_editGeneral Then
            If propPage = ELineItemPropertyPages.DiscountPage Then
                propPage -= 1
            ElseIf propPage = ELineItemPropertyPages.CustomPricingPage Then
                propPage -= 1
            ElseIf propPage = ELineItemPropertyPages.CommentsPage Then
                propPage -= 1
            ElseIf propPage = ELineItemPropertyPages.PerformanceDataPage Then
                propPage -= 1
            End If
        End If

        ' Kept as the page actually opened, after the shifts above.
        m_initialPropPage = propPage

        ' Runs before any price is shown, so the net price box starts read-only whenever the
        ' effective list price is zero.
        CheckDiscountsLocked()

        showComments = detail.Catalog.CatalogSettings.SaveLineItemCommentsWithConvertToOrder

        ' For a quote whose catalog does not carry line comments through conversion to an order,
        ' the note becomes a red bold warning; otherwise it shows the order message filled with
        ' the company short name.
        If quote.IsQuote AndAlso Not showComments Then
            With uxCommentsNoteLabel
                .BackColor = Color.Red
                .Font = New Font(.Font, FontStyle.Bold)
                .Text = My.Resources.I18nFLineItemProperties.CommentTabQuoteMessage
            End With
        Else
            With uxCommentsNoteLabel
                .Text = String.Format(My.Resources.I18nFLineItemProperties.CommentTabOrderMessage, MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyShortName)
            End With
        End If

        ' Sized and seeded while all tabs still exist, so the four defaults follow the designer's
        ' tab order. SetLastVisitedControl and uxTabControl_Click index this array by the
        ' currently selected tab index.
        ReDim m_focusControls(uxTabControl.TabCount - 1)

        m_focusControls(0) = uxLocationTextBox
        m_focusControls(1) = uxMarkupControl
        m_focusControls(2) = uxCustomListPriceTextBox
        m_focusControls(3) = uxCommentsTextBox

        ' A catalog limit of 0 leaves the designer limit alone, and a catalog limit can only
        ' shrink the box, never widen it.
        maxLocationLength = m_catalog.CatalogConfig.LocationMaxLength

        If maxLocationLength <> 0 AndAlso _
           maxLocationLength < uxLocationTextBox.MaxLength Then _
            uxLocationTextBox.MaxLength = maxLocationLength

        uxCommentsTextBox.Text = m_detail.Comments

        ' Builds one read-only label and textbox row per performance value. The 1x1 bitmap only
        ' provides a Graphics object for MeasureString. Labels are right-aligned so their right
        ' edge sits at x = 190, with the textbox 6 pixels to the right. Label tops start at 12 and
        ' step by bottom plus 13, while textbox tops start at 9 and step by bottom plus 6.
        If hasPerfDataColumns Then
            Dim yTop As Integer = 12
            Dim yTop2 As Integer = 9
            Dim textSize As SizeF

            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                For Each kvp As KeyValuePair(Of String, String) In perfDataList
                    Dim label1 As New Label

                    With label1
                        .Text = kvp.Key
                        textSize = g.MeasureString(kvp.Key, .Font)
                        .Width = CInt(textSize.Width) + 2
                        .Top = yTop
                        .Height = 13
                        yTop = .Bottom + 13
                        .Left = 190 - .Width
                        .TextAlign = ContentAlignment.MiddleRight
                    End With

                    Dim textbox As New TextBox

                    With textbox
                        .Text = kvp.Value
                        textSize = g.MeasureString(kvp.Value, .Font)
                        .Width = CInt(textSize.Width)
                        ' Short values still get a box at least 87 pixels wide.
                        If .Width < 87 Then .Width = 87
                        .Top = yTop2
                        .Height = 21
                        yTop2 = .Bottom + 6
                        .Left = label1.Right + 6
                        .ReadOnly = True
                    End With

                    uxPerformanceDataTabPage.Controls.Add(label1)
                    uxPerformanceDataTabPage.Controls.Add(textbox)
                Next
            End Using
        Else
            ' Tabs are removed from the highest index down (4, 2, 1, 0), so each RemoveAt still
            ' points at the intended tab while the lower indices have not moved yet.
            uxTabControl.TabPages.RemoveAt(4)
        End If

        If m_editCustomPricing Then
            uxSerialNumberTextBox.Text = m_detail.SerialNumber
            uxCustomListPriceTextBox.Text = I18nFunctions.ConvertToCurrency(m_detail.BaseListPrice)
        Else
            uxTabControl.TabPages.RemoveAt(2)
        End If

        If m_editDiscounts Then
            Dim catmgr As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
            Dim customerNumber As String = ConfigurationFunctions.GetCustomerNumber(m_quote)
            Dim cat As ICatalog = catmgr.Catalogs.Item(m_detail.CatalogID)
            Dim Discounts As IDiscountRepository

            ' The manufacturer discount is shown read-only as a special discount in three cases.
            ' Either the license holds discounts for the catalog's company, or the customer has
            ' pricing discounts, or the customer number is SALES, the quote uses end-customer
            ' discounts and the end customer has pricing discounts. Otherwise the other style is
            ' used.
            If catmgr.License.GetDiscounts(cat.CatalogConfig.CompanyEPCID).ContainsDiscounts OrElse
                cat.CustomerHasPricDisc(customerNumber) OrElse
                (String.Equals(customerNumber, "SALES", StringComparison.OrdinalIgnoreCase) AndAlso m_quote.UseEndCustDiscount AndAlso cat.CustomerHasPricDisc(m_quote.SoldTo.EndCustomerID)) Then
                uxMarkupControl.ManufacturerDiscountStyle = ManufacturerDiscountStyle.SpecialDiscountReadOnly
            Else
                uxMarkupControl.ManufacturerDiscountStyle = ManufacturerDiscountStyle.EltaVex
            End If

            ' The standard discount is shown only on orders and replacement orders. That flag also
            ' decides which branch CalculateNetPrice falls back to and where a typed net price is
            ' stored.
            uxMarkupControl.StandardDiscountVisible = (m_detail.ParentQuote.IsOrder OrElse _
                                                       m_detail.ParentQuote.IsReplacementOrder)

            Discounts = m_detail.Discounts

            ' The markup control receives the customer discount for this line's product line, the
            ' catalog's manufacturer discount, and the base list price it works from.
            uxMarkupControl.InitializeObject(Discounts.GetCustomerDiscounts(m_detail.CatalogID)(m_detail.ProductLine.ProductLineID), _
                                             Discounts.GetManufacturerDiscount(m_detail.CatalogID), _
                                             m_detail.BaseListPrice)

            uxMarkupControl.CheckPanels()

            ' Fills the net price box from the discounts just loaded into the markup control.
            CalculateNetPrice()
            uxListUnitPriceTextBox.Text = I18nFunctions.ConvertToCurrency(m_detail.BaseListPrice)
        Else
            uxTabControl.TabPages.RemoveAt(1)
        End If

        If m_editGeneral Then
            uxDrawingNumberTextBox.Text = m_detail.DrawingNumber
            uxLocationTextBox.Text = m_detail.Symbol
            uxQuantityTextBox.Text = CStr(m_detail.Quantity)
        Else
            uxTabControl.TabPages.RemoveAt(0)
        End If

        If (Not String.IsNullOrEmpty(m_catalog.CatalogConfig.ItemScreenDrawingNumberCaption)) Then uxDrawingNumberLabel.Text = m_catalog.CatalogConfig.ItemScreenDrawingNumberCaption
        If (Not String.IsNullOrEmpty(m_catalog.CatalogConfig.ItemScreenLocationCaption)) Then uxLocationLabel.Text = m_catalog.CatalogConfig.ItemScreenLocationCaption

        If m_quote IsNot Nothing AndAlso m_detail IsNot Nothing Then
            ' On replacement orders, the location of a non-accessory line is its door code.
            ' Location and quantity are locked, since the door code is applied through
            ' UpdateReplacementOrderInfo.
            If m_quote.IsReplacementOrder AndAlso Not m_detail.IsAccessory Then
                uxLocationLabel.Text = My.Resources.I18nFLineItemProperties.DoorCode
                uxLocationTextBox.Enabled = False
                uxLocationTextBox.BackColor = SystemColors.ButtonFace
                uxQuantityTextBox.Enabled = False
                uxQuantityTextBox.BackColor = SystemColors.ButtonFace
            End If
        End If

        ' propPage now holds the adjusted index, which is valid for the tabs that remain.
        uxTabControl.SelectTab(propPage)

        Exit Sub

PROC_ERR:
        ' The shared error handler receives the method name and arguments; the EA_DEFAULT action
        ' is passed here.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.InitializeObject(catalog,quote,detail,canEditGeneralTab,canEditDiscountTab,canEditCustomPricing,propPage)", New Object() {catalog, quote, detail, canEditGeneralTab, canEditDiscountTab, canEditCustomPricing, propPage}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    '''   Save all properties in the dialog to the appropriate properties in
    '''   the target detail.
    ''' </summary>
    Private Sub ApplyChanges()
        On Error GoTo PROC_ERR

        ' Text fields are compared trimmed and case-insensitively, so edits that only change
        ' letter case or surrounding spaces count as no change and leave Dirty untouched.
        If Not String.Equals(Trim(m_detail.Comments), Trim(uxCommentsTextBox.Text), StringComparison.OrdinalIgnoreCase) Then
            m_detail.Comments = Trim(uxCommentsTextBox.Text)
            m_detail.Dirty = True
        End If

        If m_editDiscounts = True Then
            ' Discounts are written only when the user touched either the net price box or the
            ' markup control.
            If m_netPriceChanged OrElse uxMarkupControl.ValueChanged Then ApplyDiscounts(m_detail, uxMarkupControl.GetCustomerDiscounts, uxMarkupControl.GetManufacturerDiscount)
        End If

        If m_editCustomPricing = True Then
            ' The custom list price box holds currency-formatted text after validation; CDbl reads
            ' that text back as a number.
            Dim customListPrice As Double = CDbl(uxCustomListPriceTextBox.Text)

            If customListPrice <> m_detail.BaseListPrice Then
                m_detail.BaseListPrice = customListPrice
                m_detail.Dirty = True
            End If
        End If

        If m_editGeneral Then
            If Not String.Equals(Trim(m_detail.DrawingNumber), Trim(uxDrawingNumberTextBox.Text), StringComparison.OrdinalIgnoreCase) Then
                m_detail.DrawingNumber = Trim(uxDrawingNumberTextBox.Text)
                m_detail.Dirty = True
            End If

            ' Symbol is set from the trimmed text first. For replacement orders it is then
            ' overwritten with the upper-cased door code, and any non-empty door code on a
            ' non-accessory line is pushed into the pricing line item.
            If Not String.Equals(Trim(m_detail.Symbol), Trim(uxLocationTextBox.Text), StringComparison.OrdinalIgnoreCase) Then
                m_detail.Symbol = Trim(uxLocationTextBox.Text)
                If m_quote.IsReplacementOrder Then
                    Dim doorCode = UCase(Trim(uxLocationTextBox.Text))
                    m_detail.Symbol = doorCode

                    If Not String.IsNullOrEmpty(doorCode) AndAlso Not m_detail.IsAccessory Then
                        UpdateReplacementOrderInfo(doorCode)
                    End If
                Else
                    m_detail.Symbol = Trim(uxLocationTextBox.Text)
                End If
                m_detail.Dirty = True
            End If

            ' The Validating handler has already ensured this is a positive whole number.
            Dim quantity As Integer = CInt(uxQuantityTextBox.Text)

            ' Quantity totals are recalculated from the unit prices. Example: base list 50, base
            ' net 40, quantity 3 gives a list total of 150 and a net total of 120.
            If m_detail.Quantity <> quantity Then
                m_detail.Quantity = quantity
                m_detail.QtyListPrice = m_detail.BaseListPrice * m_detail.Quantity
                m_detail.QtyNetPrice = m_detail.BaseNetPrice * m_detail.Quantity
                m_detail.Dirty = True
            End If
        End If

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.ApplyChanges", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Writes the customer product-line discount and copies the manufacturer discount into the
    ''' detail. For a mull parent, it then recurses into each of its sublines with the same discount
    ''' objects.
    ''' </summary>
    Private Sub ApplyDiscounts(ByVal detail As IDetail, ByVal customerDiscounts As IDiscount, ByVal manufacturerDiscounts As IDiscount)
        On Error GoTo PROC_ERR

        Dim mullLines As List(Of IDetail)

        With detail.Discounts
            .UpdateCustomerProductLineDiscounts(detail.CatalogID, detail.ProductLine.ProductLineID, customerDiscounts)
            .CopyManufacturerDiscounts(detail.CatalogID, manufacturerDiscounts)
        End With

        If detail.IsMull Then
            mullLines = detail.ParentQuote.Details.GetMullSubLinesByMullParent(detail)

            For Each subline As IDetail In mullLines
                ' When the parent's customer discount carries a flat markup amount, each subline's
                ' own markup amount is cleared before the discounts are copied down.
                If customerDiscounts.HasMarkupAmount Then subline.Discounts.GetCustomerDiscounts(detail.CatalogID)(detail.ProductLine.ProductLineID).ClearMarkupAmount()

                ApplyDiscounts(subline, customerDiscounts, manufacturerDiscounts)
            Next
        End If

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.ApplyDiscounts(detail,customerDiscounts,manufacturerDiscounts)", New Object() {detail, customerDiscounts, manufacturerDiscounts}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    '''   Calculates the net price.
    ''' </summary>
    Private Sub CalculateNetPrice()
        On Error GoTo PROC_ERR

        ' Picks the first rule that applies, in this order: customer discount percents, flat
        ' markup amount, margin markup, then the standard manufacturer discount. If none applies,
        ' the price stays 0. Example: list 100 with a customer discount summary of 0.25 gives 75.
        Dim quantity As Single = 1
        Dim listPrice As Double
        Dim newNetPrice As Double = Nothing

        listPrice = GetListPrice()

        If (uxMarkupControl.MarkupLogic.CustomerDiscounts.ContainsCustomerDiscounts) Then
            ' Apply regular customer discounts
            newNetPrice = listPrice * (1 - uxMarkupControl.MarkupLogic.CustomerDiscounts.Summary)
        ElseIf uxMarkupControl.MarkupLogic.CustomerDiscounts.HasMarkupAmount Then
            ' Apply flat markup amount, not discount percent
            newNetPrice = uxMarkupControl.MarkupLogic.GetMarkupAmount
        ElseIf uxMarkupControl.MarkupLogic.CustomerDiscounts.ContainsMarginMarkups Then
            ' Apply margin discount
            newNetPrice = listPrice * (1 - uxMarkupControl.MarkupLogic.GetMarginDiscount)
        ElseIf uxMarkupControl.StandardDiscountVisible Then
            ' Apply manufacturer discount
            newNetPrice = listPrice * (1 - uxMarkupControl.MarkupLogic.GetManufacturerDiscountPercent)
        End If

        ' ReadOnly is on while the text is set, so the TextChanged handler ignores this
        ' code-driven update and does not turn the price back into discounts.
        uxNetUnitPriceTextBox.ReadOnly = True
        uxNetUnitPriceTextBox.Text = I18nFunctions.ConvertToCurrency(newNetPrice)
        uxNetUnitPriceTextBox.ReadOnly = False

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.CalculateNetPrice", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    'Check so see if the price in the Discount tab should be enabled or disabled
    Private Sub CheckDiscountsLocked()
        ' Called at start-up, after the custom list price is validated, and on net price
        ' validation, so the lock follows the current effective list price.
        On Error GoTo PROC_ERR

        Dim disabled As Boolean
        Dim bgColor As Color
        Dim listPrice As Double

        If Not m_detail Is Nothing Then
            listPrice = GetListPrice()

            ' A zero list price locks the net price box. This also keeps the percent formula in
            ' the TextChanged handler from dividing by zero.
            disabled = (listPrice = 0)
        Else
            disabled = True ' there is no detail to check the current list price 
        End If

        If disabled Then
            bgColor = SystemColors.Control
        Else
            bgColor = SystemColors.Window
        End If

        With uxNetUnitPriceTextBox
            .ReadOnly = disabled
            .BackColor = bgColor
        End With

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.CheckDiscountsEnabled", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    '''   Returns the list price in effect: the custom list price box read as currency for
    '''   custom-priced lines, otherwise the stored base list price.
    ''' </summary>
    Private Function GetListPrice() As Double
        Dim listPrice As Double

        ' If the line uses custom pricing but the box cannot be read as currency in the current
        ' culture, the stored base list price is used instead.
        If m_detail.UsesCustomPricing AndAlso Double.TryParse(uxCustomListPriceTextBox.Text, NumberStyles.Currency, CultureInfo.CurrentCulture, listPrice) Then Return listPrice
        Return m_detail.BaseListPrice
    End Function

    ''' <summary>
    ''' Points the detail's pricing line item at a new door type and copies the resulting response
    ''' string back into the detail.
    ''' </summary>
    Private Sub UpdateReplacementOrderInfo(ByVal doorCode As String)
        On Error GoTo PROC_ERR

        Dim entity As String
        Dim priceVersion As String
        Dim custPricGrp As String
        Dim custNo As String
        Dim charge As String
        Dim lineitem As ILineItem = Nothing

        entity = String.Empty
        priceVersion = String.Empty
        custPricGrp = String.Empty

        ' Entity and price version for the detail's catalog come from the quote settings; both are
        ' needed to build a line item.
        With m_quote.QuoteSettings(m_detail.CatalogID)
            entity = .Entity
            priceVersion = .PriceVersion
            custPricGrp = .CustPricingGrp
        End With

        ' If the detail has no cached line item yet, one is built for the quote's customer, using
        ' the charge customer for this entity, and stored in the shared dictionary.
        If Not m_lineitems.TryGetValue(m_detail, lineitem) Then
            custNo = QuoteFunctions.GetCustomerID(m_quote)
            charge = m_catalog.GetChargeCustForCustNo(custNo, entity)
            lineitem = QuoteFunctions.CreateLineItem(m_catalog, entity, priceVersion, m_quote.GetEnergyStarZipCode, False, custNo, charge, m_detail.ItemKey, m_detail.GenericCode, m_detail.ItemNumber, m_detail.ResponseString, m_detail.StockNumber, m_detail.ItemNumber, Nothing, Nothing, String.Empty, 0, 0)
            m_lineitems(m_detail) = lineitem
        End If

        If lineitem IsNot Nothing Then
            DoorCodeFunctions.SetDoorType(lineitem, doorCode)
            m_detail.ResponseString = lineitem.GetResponseString
            m_detail.Dirty = True

            ' Some door types also need non-measured data to be saved onto the detail.
            If DoorCodeFunctions.DoorTypeRequiresNonMeasuredData(doorCode) Then
                FragmentContainerBase.SaveNonMeasurementData(lineitem, m_quote, m_detail)
            End If
        End If

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.UpdateReplacementOrderInfo(doorCode)", doorCode, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub SetLastVisitedControl()
        On Error GoTo PROC_ERR

        ' Records the focused control under the selected tab index, so clicking back to this tab
        ' later restores focus there.
        m_focusControls(uxTabControl.SelectedIndex) = Me.ActiveControl

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.SetLastVisitedControl", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#Region "Form Event Handlers"

    ''' <summary>
    ''' Closes without calling ApplyChanges, so the detail is left unchanged.
    ''' </summary>
    Private Sub uxCancelButton_Click(ByVal sender As Object, _
                                     ByVal e As EventArgs) Handles uxCancelButton.Click
        On Error GoTo PROC_ERR

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxOkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxOkButton.Click
        On Error GoTo PROC_ERR

        ' Runs validation first; if a Validating handler cancels, the dialog stays open and
        ' nothing is applied.
        If Not Me.Validate() Then Exit Sub

        ApplyChanges()

        Me.DialogResult = DialogResult.OK
        Me.Close()

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub FLineItemProperties_KeyDown(ByVal sender As Object, _
                                            ByVal e As KeyEventArgs) Handles Me.KeyDown
        On Error GoTo PROC_ERR

        Dim index As Integer = -1

        ' Ctrl+Tab moves to the next tab and Ctrl+Shift+Tab to the previous one, wrapping at both
        ' ends. Example with 3 tabs: from index 2 forward, (2+1) Mod 3 = 0; from index 0 back,
        ' (0-1+3) Mod 3 = 2.
        If (e.KeyCode = Keys.Tab And e.Control = True And e.Shift = False) Then
            With Me.uxTabControl
                index = (.SelectedIndex + 1) Mod .TabCount
                .SelectTab(index)
            End With

            ' index is reused here as a flag: 0 marks the key as consumed, while the starting
            ' value of -1 leaves other keys alone.
            index = 0
        ElseIf (e.KeyCode = Keys.Tab And e.Control = True And e.Shift = True) Then
            With Me.uxTabControl
                index = (.SelectedIndex - 1 + .TabCount) Mod .TabCount
                .SelectTab(index)
            End With

            index = 0
        End If

        If index = 0 Then e.Handled = True

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.KeyDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    '''   Cancels the move off the current page if it contains invalid data.
    ''' </summary>
    ''' <remarks>
    '''   This event is raised before the tab page is deselected by the user.
    '''   If the tab page contents are invalid, <see cref="CancelEventArgs.Cancel"/> must be
    '''   set to <b>True</b> to avoid deselection.
    ''' </remarks>
    Private Sub uxTabControl_Deselecting(ByVal sender As Object, _
                                         ByVal e As TabControlCancelEventArgs) _
                                         Handles uxTabControl.Deselecting
        On Error GoTo PROC_ERR

        ' ValidateChildren runs the Validating handlers of every child control. If any cancels,
        ' the user stays on the current tab.
        e.Cancel = Not Me.ValidateChildren()

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.tbsPropertyPages_Deselecting(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxTabControl_Click(ByVal sender As Object, _
                                   ByVal e As EventArgs) _
                                   Handles uxTabControl.Click
        On Error GoTo PROC_ERR

        Dim index As Integer = uxTabControl.SelectedIndex

        ' Focus is restored to the tab's remembered control only when the &H8000 bit of
        ' GetButtonKeyState is clear, and only if that control is enabled and visible.
        If (0 = (ControlFunctions.GetButtonKeyState And &H8000)) And (Not (m_focusControls(index) Is Nothing)) Then
            If m_focusControls(index).Enabled AndAlso m_focusControls(index).Visible Then m_focusControls(index).Focus()
        End If

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.uxTabControl_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#Region "General Tab - Drawing Number and Location"

    Private Sub uxCommentsTextBox_Enter(ByVal sender As Object, _
                                        ByVal e As EventArgs) Handles uxCommentsTextBox.Enter
        On Error GoTo PROC_ERR

        SetLastVisitedControl()

        ControlFunctions.SelectTextOnEnter(DirectCast(sender, TextBox), False)

        ' With no accept button, pressing Enter while typing comments does not trigger OK; the
        ' Leave handler puts OK back.
        Me.AcceptButton = Nothing

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.uxCommentsTextBox_Enter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxCommentsTextBox_Leave(ByVal sender As Object, _
                                        ByVal e As EventArgs) Handles uxCommentsTextBox.Leave
        On Error GoTo PROC_ERR

        Me.AcceptButton = uxOkButton

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.uxCommentsTextBox_Leave(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' One handler serves the drawing number, location and net price boxes.
    ''' </summary>
    Private Sub OnTextBoxEnter(ByVal sender As Object, ByVal e As EventArgs) Handles uxDrawingNumberTextBox.Enter, uxLocationTextBox.Enter, uxNetUnitPriceTextBox.Enter
        On Error GoTo PROC_ERR

        'Save the reference to the control that the user last visited
        SetLastVisitedControl()
        'Select the text in the textbox
        ControlFunctions.SelectTextOnEnter(DirectCast(sender, TextBox), False)

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#Region "Discounts tab - List/Net Price, Discounts and Markup Control"

    Private Sub uxNetUnitPriceTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxNetUnitPriceTextBox.TextChanged
        On Error GoTo PROC_ERR

        Dim netPrice As Single
        ' Keeps the first run of characters that are not currency symbols, so "$80.00" becomes
        ' "80.00".
        Dim tmpString As String = Regex.Match(uxNetUnitPriceTextBox.Text, "(\P{Sc})+").Value

        ' Only typed changes are handled, since code-driven updates set ReadOnly first. The typed
        ' price is turned into a discount percent rounded to 4 places. Example: list 100 and a
        ' typed 80 give 100 * (1 - 80/100) = 20. netPrice holds that percent, not a price.
        If Not uxNetUnitPriceTextBox.ReadOnly Then
            If IsNumeric(tmpString) Then
                netPrice = CSng(FormatNumber(100 * (1 - (CDbl(tmpString) / GetListPrice())), 4, TriState.True, TriState.UseDefault, TriState.UseDefault))

                Dim customerDiscount As IDiscount = uxMarkupControl.GetCustomerDiscounts
                Dim manufacturerDiscount As IDiscount = uxMarkupControl.GetManufacturerDiscount

                ' On orders the percent becomes the standard manufacturer discount. Otherwise it
                ' goes into customer slot 1, and slots 2 and 3 are zeroed so the single value
                ' carries the whole discount.
                If uxMarkupControl.StandardDiscountVisible Then
                    manufacturerDiscount.UpdateValue("Std", netPrice)
                Else
                    customerDiscount.UpdateValue("1", netPrice)
                    customerDiscount.UpdateValue("2", 0.0)
                    customerDiscount.UpdateValue("3", 0.0)
                End If

                ' Reloads the markup control with the edited discounts so its display matches the
                ' typed price.
                uxMarkupControl.InitializeObject(customerDiscount, manufacturerDiscount, m_detail.BaseListPrice)

                m_netPriceChanged = True
            End If
        End If

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.uxNetUnitPriceTextBox_TextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    '''   Adjusts the discounts to match the newly entered value.
    ''' </summary>
    Private Sub uxNetUnitPriceTextBox_Validating(ByVal sender As Object, _
                                                 ByVal e As CancelEventArgs) _
                                                 Handles uxNetUnitPriceTextBox.Validating
        On Error GoTo PROC_ERR

        Dim strNetPrice As String
        Dim netPrice As Double

        ' Re-checks the lock first, so a zero list price makes the box read-only before it is
        ' reformatted.
        CheckDiscountsLocked()

        strNetPrice = Regex.Match(uxNetUnitPriceTextBox.Text, "(\P{Sc})+").Value

        ' Valid numbers are rewritten as currency text. That change fires TextChanged, which
        ' recomputes the discount from the reformatted value.
        If IsNumeric(strNetPrice) Then
            netPrice = 0
            If Double.TryParse(strNetPrice, netPrice) Then uxNetUnitPriceTextBox.Text = I18nFunctions.ConvertToCurrency(netPrice)
        End If

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.uxNetUnitPriceTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#Region "General Tab - Quantity"

    Private Sub uxQuantityTextBox_Enter(ByVal sender As Object, _
                                        ByVal e As EventArgs) Handles uxQuantityTextBox.Enter
        On Error GoTo PROC_ERR

        'Save the reference to the control that the user last visited
        SetLastVisitedControl()
        'Select all the text in the textbox
        ControlFunctions.SelectTextOnEnter(DirectCast(sender, TextBox), False)

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.uxQuantityTextBox_Enter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    '''   Validates the value entered in the Quantity Text Box.
    ''' </summary>
    Private Sub uxQuantityTextBox_Validating(ByVal sender As Object, _
                                             ByVal e As CancelEventArgs) _
                                             Handles uxQuantityTextBox.Validating
        On Error GoTo PROC_ERR

        ' Select Case False runs the first case whose test is False, so the checks apply in order:
        ' numeric, then whole, then positive. Example: "2.5" fails the whole-number test because
        ' CInt gives 2 while CSng gives 2.5. "0" and "-3" fail the positive test. A number too
        ' large for CInt raises an error, which goes to PROC_ERR.
        Dim cancelEvent As Boolean = e.Cancel
        Dim fractionCharIndex As Integer
        Dim sQty As String

        cancelEvent = True

        sQty = uxQuantityTextBox.Text
        fractionCharIndex = InStr(1, sQty, ".")

        Select Case False
            Case IsNumeric(sQty)
                MsgBox(My.Resources.I18nFLineItemProperties.PleaseEnterANumericValueForTheQuantity, MsgBoxStyle.Exclamation)
            Case CInt(sQty) = CSng(sQty)
                MsgBox(My.Resources.I18nFLineItemProperties.PleaseUseAWholeNumberForTheQuantity, MsgBoxStyle.Exclamation)
            Case (CInt(sQty) > 0)
                MsgBox(My.Resources.I18nFLineItemProperties.PleaseUseAPositiveValueForTheQuantity, MsgBoxStyle.Exclamation)
            Case Else
                cancelEvent = False
        End Select

        e.Cancel = cancelEvent

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.uxQuantityTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#Region "Custom Pricing Tab - List Price Overwrite"

    Private Sub uxCustomListPriceTextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles uxCustomListPriceTextBox.KeyPress
        On Error GoTo PROC_ERR

        ' Keys rejected by the currency key rule are replaced with character 0 and marked handled,
        ' so they never reach the box.
        Dim asciiValue As Int32 = Asc(e.KeyChar)

        If Not ValidationFunctions.IsValidKey(asciiValue, ValidationFunctions.KeyValidationTypes.Currency) Then asciiValue = 0

        e.KeyChar = Chr(asciiValue)

        If asciiValue = 0 Then e.Handled = True

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.uxCustomListPriceTextBox_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxCustomListPriceTextBox_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles uxCustomListPriceTextBox.Validated
        On Error GoTo PROC_ERR

        ' Non-numeric text is left as typed. A number is reformatted as currency with 2 decimals,
        ' copied into the list unit price box, and the net price lock is re-checked, since the
        ' list price may have moved to or from zero.
        If IsNumeric(uxCustomListPriceTextBox.Text) Then
            uxCustomListPriceTextBox.Text = FormatCurrency(uxCustomListPriceTextBox.Text, 2)
            ' Listunitprice textbox should always be our custom price if this is enabled and valid
            uxListUnitPriceTextBox.Text = uxCustomListPriceTextBox.Text
            CheckDiscountsLocked()
        End If


        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.uxCustomListPriceTextBox_Validated(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#Region "Markup Control - Discount Changed"

    Private Sub uxMarkupControl_DiscountChanged(ByVal sender As Object, _
                                                ByVal e As MarkupControl.DiscountChangedEventArgs) _
                                                Handles uxMarkupControl.DiscountChanged
        On Error GoTo PROC_ERR

        Dim listPrice As Double

        ' Shows the markup control's new discount as a net price. Example: list 200 and discount
        ' 0.15 give 170. ReadOnly is set around the update so TextChanged does not feed the value
        ' back.
        listPrice = GetListPrice()

        uxNetUnitPriceTextBox.ReadOnly = True
        uxNetUnitPriceTextBox.Text = I18nFunctions.ConvertToCurrency(listPrice * (1 - e.Discount))
        uxNetUnitPriceTextBox.ReadOnly = False

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.uxMarkupControl_DiscountChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#Region "Markup Control - Discount Type Changed"

    Private Sub uxMarkupControl_DiscountTypeChanged(ByVal sender As Object, _
                                                    ByVal e As MarkupControl.DiscountTypeChangedEventArgs) _
                                                    Handles uxMarkupControl.DiscountTypeChanged
        On Error GoTo PROC_ERR

        ' The markup control decides whether the current discount type allows typing a net price.
        uxNetUnitPriceTextBox.Enabled = e.NetPriceEnabled

        Exit Sub

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FLineItemProperties.uxMarkupControl_DiscountTypeChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

End Class
