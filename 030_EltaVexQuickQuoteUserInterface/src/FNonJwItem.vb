''' <summary>
''' A modal dialog for entering or editing a quote line that is typed in by hand: a description, a
''' whole quantity, a net unit price and two tax flags. InitializeObject must run before the form is
''' shown, because it supplies the quote, the detail (Nothing means a new line) and the catalog.
''' Load fills the controls, and the key, text-changed and leave handlers keep the price fields tidy
''' and the extended price current. OK validates, creates and adds a detail if there is none, writes
''' the fields and saves; Cancel reloads an existing detail. Event handlers report errors through
''' ErrorIn with EA_NORERAISE and then HandleError, while the other methods use EA_DEFAULT.
''' </summary>
Friend Class FNonJwItem

    Private m_quote As Interfaces.OrderEngine.IQuote
    Private m_detail As Interfaces.OrderEngine.IDetail
    Private m_catalog As Interfaces.CatalogManager.ICatalog
    Private m_UsesTax1 As Boolean, m_UsesTax2 As Boolean

    Public ReadOnly Property DetailKey() As String
        Get
            ' Returns an empty string when no detail is attached; after OK on a new line, m_detail
            ' holds the created detail, so its key is returned.
            If m_detail IsNot Nothing Then
                Return m_detail.ItemKey
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public Sub InitializeObject(ByVal quote As Interfaces.OrderEngine.IQuote, ByVal detail As Interfaces.OrderEngine.IDetail,
                                ByVal catalogId As Guid)

        On Error GoTo ErrorHandler

        ' Looks the catalog up by id and delegates to the other overload; a failed lookup goes to
        ' the handler with all three arguments.
        InitializeObject(quote, detail, QQContainer.CatalogManager.Catalogs(catalogId))

        Exit Sub

ErrorHandler:

        If ErrMustStop() Then Resume
        ErrorIn("FNonJwItem.InitializeObject(quote,detail,catalogId)", New Object() {quote, detail, catalogId}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    Public Sub InitializeObject(ByVal quote As Interfaces.OrderEngine.IQuote, ByVal detail As Interfaces.OrderEngine.IDetail,
                                ByVal catalog As Interfaces.CatalogManager.ICatalog)

        On Error GoTo ErrorHandler

        ' Only stores the references; nothing is read until Load and the OK click.
        m_quote = quote
        m_detail = detail
        m_catalog = catalog

        Exit Sub

ErrorHandler:

        If ErrMustStop() Then Resume
        ErrorIn("FNonJwItem.InitializeObject(quote,detail,catalog)", New Object() {quote, detail, catalog}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Select Case True stops at the first matching case, so only the first problem is shown and
    ''' focused, in this order: description, quantity, price.
    ''' </summary>
    Private Function DataIsValid() As Boolean

        On Error GoTo ErrorHandler

        Dim rc As Boolean = True

        Dim newQty As String = uxQuantityTextBox.Text
        ' Keeps the first run of characters that are not currency symbols, e.g. "$12.50" gives
        ' "12.50".
        Dim NetUnitPrice = System.Text.RegularExpressions.Regex.Match(uxNetUnitPriceTextBox.Text, "(\P{Sc})+").Value

        Select Case True
            Case String.IsNullOrEmpty(uxDescriptionTextBox.Text)
                rc = False
                CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFNonJwItem.ADescriptionIsRequiredForThisLineItem,
                    MsgBoxStyle.Exclamation, My.Resources.I18nFNonJwItem.DescriptionRequired)
                uxDescriptionTextBox.Focus()
            ' The case list is tried left to right and stops at the first True, so CDec only runs
            ' on text that passed IsNumeric; "0" fails on <= 0 and "2.5" fails because 2.5 <> 2.
            Case String.IsNullOrEmpty(newQty), Not IsNumeric(newQty), CDec(newQty) <= 0, CDec(newQty) <> Decimal.Truncate(CDec(newQty))
                rc = False
                CustomControls.TaskDialog.TaskDialog.Show(String.Format(My.Resources.I18nFNonJwItem.AQuantityGreaterThanZeroIsRequired, vbCrLf),
                    MsgBoxStyle.Exclamation, My.Resources.I18nFNonJwItem.InvalidQuantity)
                uxQuantityTextBox.Focus()
            Case String.IsNullOrEmpty(NetUnitPrice), Not IsNumeric(NetUnitPrice)
                rc = False
                CustomControls.TaskDialog.TaskDialog.Show(String.Format(My.Resources.I18nFNonJwItem.ANetUnitPriceIsRequired, vbCrLf),
                    MsgBoxStyle.Exclamation, My.Resources.I18nFNonJwItem.InvalidNetUnitPrice)
                uxNetUnitPriceTextBox.Focus()
        End Select

        Return rc

ErrorHandler:

        If ErrMustStop() Then Resume
        ErrorIn("FNonJwItem.DataIsValid", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    Private Sub UpdateNetExtPrice()

        On Error GoTo ErrorHandler

        Dim newQty As String = uxQuantityTextBox.Text
        Dim NetUnitPrice = System.Text.RegularExpressions.Regex.Match(uxNetUnitPriceTextBox.Text, "(\P{Sc})+").Value

        Select Case True
            ' Unlike DataIsValid, a fractional quantity is not rejected here, so "2.5" still shows
            ' an extended price that OK would refuse.
            Case String.IsNullOrEmpty(newQty), Not IsNumeric(newQty), Val(uxQuantityTextBox.Text) <= 0
                uxNetExtPriceTextBox.Text = String.Empty
            Case String.IsNullOrEmpty(NetUnitPrice), Not IsNumeric(NetUnitPrice)
                uxNetExtPriceTextBox.Text = String.Empty
            Case Else
                ' The two strings are multiplied as numbers, e.g. "3" and "12.50" give 37.5, which
                ' is then formatted as currency.
                uxNetExtPriceTextBox.Text = ConvertToCurrency(newQty * NetUnitPrice)
        End Select

        Exit Sub

ErrorHandler:

        If ErrMustStop() Then Resume
        ErrorIn("FNonJwItem.UpdateNetExtPrice", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    Private Sub uxCancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxCancelButton.Click

        On Error GoTo ErrorHandler

        ' A new line has no detail yet and nothing was added to the quote, so there is nothing to
        ' reload.
        If m_detail IsNot Nothing Then
            'Clean up any changes
            m_detail.Reload()
        End If

        Me.DialogResult = DialogResult.Cancel

        Me.Close()

        Exit Sub

ErrorHandler:

        If ErrMustStop() Then Resume
        ErrorIn("FNonJwItem.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxOkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxOkButton.Click

        On Error GoTo ErrorHandler

        If DataIsValid() Then

            If m_detail Is Nothing Then
                'New detail
                With m_quote.Details
                    ' The new line goes after the current last one, e.g. a last line number of 7
                    ' gives 8.
                    Dim nextLineNumber As Integer = .LastLineNumber + 1
                    m_detail = .NewDetail(String.Empty, 0, nextLineNumber, 0, m_catalog.CatalogConfig.CatalogID, String.Empty, Nothing, Nothing, "Z", String.Empty, String.Empty)
                    m_detail.IsMull = False
                    ' The detail is added and saved here, before its fields are filled in, and
                    ' then saved again at the end of the With block below.
                    .Add(m_detail)
                    m_detail.Save()
                End With
            End If

            With m_detail

                ' Slot 0 holds the description and slot 1 the tax note, so a shorter array is
                ' replaced by a fresh two-element array, which drops any old entries.
                If .PrintDetails Is Nothing OrElse .PrintDetails.Length < 2 Then
                    Dim d(1) As String
                    .PrintDetails = d
                End If

                .Generic = String.Format(My.Resources.I18nFNonJwItem.Non_0_Item, QQContainer.Configuration.CompanyShortName)
                .PrintDetails(0) = uxDescriptionTextBox.Text
                ' CDec reads the whole validated number, e.g. "1,000" gives 1000, and CInt then makes
                ' it a whole quantity.
                .Quantity = CInt(CDec(uxQuantityTextBox.Text))
                .BaseNetPrice = CDec(Me.uxNetUnitPriceTextBox.Text)
                ' List price is set equal to net price, so the line shows no difference between
                ' list and net.
                .BaseListPrice = .BaseNetPrice
                ' The catalog's discounts are assigned first and then this catalog's customer
                ' discounts are cleared and its manufacturer discount is zeroed on the repository
                ' held by the detail.
                .Discounts = m_catalog.CatalogSettings.Discounts.CopyRepository()
                .Discounts.GetCustomerDiscounts(m_catalog.CatalogConfig.CatalogID).Clear()
                .Discounts.GetManufacturerDiscount(m_catalog.CatalogConfig.CatalogID).ZeroOut()
                ' The extended price is unit price times quantity, e.g. 12.50 × 3 = 37.50, and
                ' list mirrors net again.
                .QtyNetPrice = .BaseNetPrice * .Quantity
                .QtyListPrice = .QtyNetPrice
                .UsesTax1 = uxUsesTax1CheckBox.Checked
                .UsesTax2 = uxUsesTax2CheckBox.Checked
                If .UsesTax1 OrElse .UsesTax2 Then
                    'We can't have any notification of taxes not applied on the details
                    .PrintDetails(1) = String.Empty
                Else
                    ' The non-taxable note is written only when neither tax box is checked.
                    .PrintDetails(1) = My.Resources.I18nFNonJwItem.NonTaxableDetailDescription
                End If
                ' The price is marked valid and dirty before the final Save.
                .PriceValid = True
                .Dirty = True
                .Save()
            End With

            Me.DialogResult = DialogResult.OK

            Me.Close()

        End If

        ' The cursor is reset whether validation passed or failed.
        Cursor.Current = Cursors.Default

        Exit Sub

ErrorHandler:

        If ErrMustStop() Then Resume
        ErrorIn("FNonJwItem.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub frmNonJW_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        On Error GoTo ErrorHandler

        ' When a detail is edited, its values fill the controls; when it is new, both tax boxes
        ' start checked.
        If m_detail IsNot Nothing Then
            If m_detail.PrintDetails IsNot Nothing Then
                uxDescriptionTextBox.Text = m_detail.PrintDetails(0)
            Else
                uxDescriptionTextBox.Text = String.Empty
            End If
            ' Setting the quantity and unit price fires OnTextBoxTextChanged, but the next line
            ' then overwrites the extended price with the detail's stored QtyNetPrice.
            uxQuantityTextBox.Text = m_detail.Quantity.ToString
            uxNetUnitPriceTextBox.Text = ConvertToCurrency(m_detail.BaseNetPrice)
            uxNetExtPriceTextBox.Text = ConvertToCurrency(m_detail.QtyNetPrice)
            ' Captions come from the quote's first two taxes only; with no taxes they keep their
            ' designer text, but the checked states still mirror the detail.
            If m_quote.Taxes.Count > 0 Then
                uxUsesTax1CheckBox.Text = String.Format(My.Resources.I18nFNonJwItem.ApplyTax1_0_, m_quote.Taxes(0).Description)
                uxUsesTax1CheckBox.Checked = m_detail.UsesTax1
                If m_quote.Taxes.Count > 1 Then
                    uxUsesTax2CheckBox.Text = String.Format(My.Resources.I18nFNonJwItem.ApplyTax2_0_, m_quote.Taxes(1).Description)
                    uxUsesTax2CheckBox.Checked = m_detail.UsesTax2
                End If
            Else
                uxUsesTax1CheckBox.Checked = m_detail.UsesTax1
                uxUsesTax2CheckBox.Checked = m_detail.UsesTax2
            End If
        Else
            'set the tax rates to the parent if there are 1 or 2 tax rates
            If m_quote.Taxes.Count > 0 Then
                uxUsesTax1CheckBox.Text = String.Format(My.Resources.I18nFNonJwItem.ApplyTax1_0_, m_quote.Taxes(0).Description)
                If m_quote.Taxes.Count > 1 Then
                    uxUsesTax2CheckBox.Text = String.Format(My.Resources.I18nFNonJwItem.ApplyTax2_0_, m_quote.Taxes(1).Description)
                End If
            End If
            uxUsesTax1CheckBox.Checked = True
            uxUsesTax2CheckBox.Checked = True
        End If

        With QQContainer.Configuration

            Me.Text = String.Format(My.Resources.I18nFNonJwItem.Non_0_LineItem, .CompanyShortName)

            uxCaptionLabel.Text = String.Format(My.Resources.I18nFNonJwItem.InTheSpaceBelowYouMayAddANon_0_LineItem, .CompanyShortName)

        End With

        Exit Sub

ErrorHandler:

        If ErrMustStop() Then Resume
        ErrorIn("FNonJwItem.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Failures while selecting the text are swallowed, so entering a field never shows an error.
    ''' </summary>
    Private Sub OnTextBoxEnter(ByVal sender As Object, ByVal e As EventArgs) Handles uxDescriptionTextBox.Enter, uxNetUnitPriceTextBox.Enter, uxQuantityTextBox.Enter
        'Simply select all the text in the control when tabbing into it.
        Try
            SelectTextOnEnter(DirectCast(sender, TextBox), False)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates the extended price each time the quantity or unit price changes, including the
    ''' changes made by Load.
    ''' </summary>
    Private Sub OnTextBoxTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxQuantityTextBox.TextChanged, uxNetUnitPriceTextBox.TextChanged

        On Error GoTo ErrorHandler

        UpdateNetExtPrice()

        Exit Sub

ErrorHandler:

        If ErrMustStop() Then Resume
        ErrorIn("FNonJwItem.OnTextBoxTextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxNetUnitPriceTextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles uxNetUnitPriceTextBox.KeyPress

        On Error GoTo ErrorHandler

        Dim key As Integer = Asc(e.KeyChar)

        ' Allows backspace (8), '$' (36), ',' (44), '-' (45), '.' (46) and digits 48 to 57; any
        ' other key becomes 0.
        Select Case key
            Case 8, 36, 44, 45, 46, 48, 49, 50, 51, 52, 53, 54, 55, 56, 57
            Case Else
                key = 0
        End Select

        'disallow unapproved key characters
        e.KeyChar = Chr(key)

        ' A rejected key is replaced with Chr(0) and marked handled, so the box ignores it.
        If key = 0 Then e.Handled = True

        Exit Sub

ErrorHandler:

        If ErrMustStop() Then Resume
        ErrorIn("FNonJwItem.uxNetUnitPriceTextBox_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxQuantityTextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles uxQuantityTextBox.KeyPress

        On Error GoTo ErrorHandler

        Dim key As Integer = Asc(e.KeyChar)

        ' Which keys pass is decided by IsValidKey with the Integer type; unlike the price box, a
        ' rejected key beeps.
        If Not UIManager.ValidationFunctions.IsValidKey(key, UIManager.ValidationFunctions.KeyValidationTypes.Integer) Then
            key = 0
            Beep()
        End If

        'disallow unapproved key characters
        e.KeyChar = Chr(key)

        If key = 0 Then e.Handled = True

        Exit Sub

ErrorHandler:

        If ErrMustStop() Then Resume
        ErrorIn("FNonJwItem.uxQuantityTextBox_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxNetUnitPriceTextBox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles uxNetUnitPriceTextBox.Leave

        On Error GoTo ErrorHandler

        ' Text that is empty or not numeric as a whole is cleared when the user leaves the box.
        If Not String.IsNullOrEmpty(uxNetUnitPriceTextBox.Text) AndAlso IsNumeric(uxNetUnitPriceTextBox.Text) Then
            Dim strU = System.Text.RegularExpressions.Regex.Match(uxNetUnitPriceTextBox.Text, "(\P{Sc})+").Value
            Dim DU As Double
            ' A numeric remainder is reformatted, e.g. "12.5" is shown as ConvertToCurrency(12.5);
            ' an empty remainder leaves the text unchanged.
            Select Case True
                Case String.IsNullOrEmpty(strU)
                    ' Do Nothing
                Case Not IsNumeric(strU)
                    uxNetUnitPriceTextBox.Text = String.Empty
                Case Else
                    DU = CDbl(strU)
                    uxNetUnitPriceTextBox.Text = ConvertToCurrency(DU)
            End Select
        Else
            uxNetUnitPriceTextBox.Text = String.Empty
        End If

        Exit Sub

ErrorHandler:

        If ErrMustStop() Then Resume
        ErrorIn("FNonJwItem.uxNetUnitPriceTextBox_Leave(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

End Class
