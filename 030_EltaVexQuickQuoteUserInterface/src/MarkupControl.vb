' Provides a WinForms user control for editing discounts in one of two modes: three plain
' discounts, or a markup percentage, margin percentage or markup amount from which a retail
' discount is calculated, plus manufacturer rows whose visibility depends on
' ManufacturerDiscountStyle. Callers set the style and StandardDiscountVisible, call
' InitializeObject to load the customer and manufacturer collections into MarkupControlLogic, call
' CheckPanels to pick the panel, and read results back with GetCustomerDiscounts and
' GetManufacturerDiscount. Each TextChanged handler passes its box text and key to one of three
' Update helpers, which store the value, set the change flags and raise DiscountChanged. m_loading
' is the shared guard that stops those helpers from reacting while the control fills its own
' boxes. The Validating and KeyPress handlers restrict input and reformat values to four decimals,
' and each reformat goes through the TextChanged path again.
Imports System.ComponentModel
Imports System.Globalization
Imports CustomControls
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions
Imports EltaVex.QuickQuote.UIManager.ValidationFunctions

Friend Class MarkupControl

    Public Sub New()
        ' m_loading stays True through InitializeComponent and LoadEmpty. The TextChanged and
        ' markup CheckedChanged handlers that fire as text and buttons are set therefore do not
        ' write into m_markupLogic, mark the control changed or raise DiscountChanged.
        m_loading = True

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The amount label uses the UI culture's currency symbol, while all parsing in this class
        ' uses m_currentCulture, which is captured from CurrentCulture when the field initializer
        ' runs.
        uxMarkupAmountLabel.Text = CultureInfo.CurrentUICulture.NumberFormat.CurrencySymbol

        ' Add any initialization after the InitializeComponent() call.

        ' Initialize the markup logic class
        m_markupLogic = New MarkupControlLogic

        ' Start off with the enter discount radio button
        uxEnterDiscountsRadioButton.Checked = True
        ' The logic object must exist before these radio assignments, because checking a mode
        ' button runs OnDiscountsRadioButtonCheckedChanged. That handler has no m_loading guard
        ' and calls into m_markupLogic.
        uxCalculateDiscountsRadioButton.Checked = False

        ' Nothing has changed yet
        m_valueChanged = False

        ' Initialize the default values
        LoadEmpty()

        m_loading = False
        ' m_jwVisible is assigned only here, so JWVisible reports True for the whole life of the
        ' control.
        m_jwVisible = True

    End Sub

    Public Property UpdateDiscounts As Boolean

    ''' <summary>
    ''' Fires when a discount value is changed
    ''' </summary>
    Public Event DiscountChanged(ByVal sender As Object, ByVal e As DiscountChangedEventArgs)
    ''' <summary>
    ''' Carries the value computed by whichever path raised DiscountChanged: the fraction from
    ''' GetMarginDiscount, or the result of GetDiscountPercent or GetManufacturerDiscountPercent.
    ''' </summary>
    Public Class DiscountChangedEventArgs
        Inherits EventArgs

        Public Sub New(ByVal discount As Double)
            m_discount = discount
        End Sub

        Private m_discount As Double
        Public ReadOnly Property Discount As Double
            Get
                Return m_discount
            End Get
        End Property
    End Class

    ' =================================================================================================
    '   Fires when either of the discount type radio buttons are toggled
    ' =================================================================================================
    Public Event DiscountTypeChanged(ByVal sender As Object, ByVal e As DiscountTypeChangedEventArgs)
    ''' <summary>
    ''' Carries True as NetPriceEnabled when the enter-discounts button is selected and False when
    ''' the calculate-discounts (markup) button is selected. OnDiscountsRadioButtonCheckedChanged
    ''' raises it.
    ''' </summary>
    Public Class DiscountTypeChangedEventArgs
        Inherits EventArgs

        Public Sub New(ByVal netPriceEnabled As Boolean)
            m_netPriceEnabled = netPriceEnabled
        End Sub

        Private m_netPriceEnabled As Boolean
        Public ReadOnly Property NetPriceEnabled As Boolean
            Get
                Return m_netPriceEnabled
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Exposes the logic object itself. InitializeObject and Clear replace its CustomerDiscounts
    ''' and ManufacturerDiscounts collections. Browsable(False) keeps it out of the designer
    ''' property grid.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property MarkupLogic As MarkupControlLogic
        Get
            Return m_markupLogic
        End Get
    End Property
    ''' <summary>
    ''' Captured once when the control is created, and used by every TryParse in this class.
    ''' FormatNumber, by contrast, formats with the thread's culture at the time of each call.
    ''' </summary>
    Dim m_currentCulture As CultureInfo = CultureInfo.CurrentCulture
    Dim m_markupLogic As MarkupControlLogic

    ''' <summary>
    ''' The Update helpers set this flag. Outside the constructor nothing in this class sets it back
    ''' to False, so ValueChanged reports whether any edit was seen since construction.
    ''' </summary>
    Dim m_valueChanged As Boolean
    Dim m_customerDiscount As Double
    ''' <summary>
    ''' True while the control fills its own boxes in the constructor and InitializeObject. While it
    ''' is set, the Update helpers and the markup radio handlers return without acting.
    ''' </summary>
    Dim m_loading As Boolean
    Dim m_jwVisible As Boolean

    ''' <summary>
    ''' Set when a calculated retail value has been shown. Returning to enter-discounts mode copies
    ''' the retail text into Discount 1 only while this is True, and entering markup mode clears it.
    ''' </summary>
    Dim m_retailDiscountChanged As Boolean = False
    ''' <summary>
    ''' Read by InitializeObject and CheckPanels. When True, both customer panels and both mode
    ''' buttons are hidden, so only the manufacturer Std discount remains.
    ''' </summary>
    Dim m_standardDiscountVisible As Boolean = False
    ''' <summary>
    ''' Decides whether the manufacturer and retail rows show and whether the manufacturer box is
    ''' editable. It also decides whether that box's text is stored under key "JW" or "S".
    ''' </summary>
    Dim m_manufacturerDiscountStyle As ManufacturerDiscountStyle = ManufacturerDiscountStyle.None

    ''' <summary>
    ''' This reference is kept only for comparison. UpdateEnteredCustomerDiscounts reads its values
    ''' to decide whether an edit differs from what InitializeObject first displayed.
    ''' </summary>
    Dim m_originalCustomerDiscounts As IDiscount = Nothing

    ''' <summary>
    ''' Returns the visible state of the EltaVex discount row. 
    ''' </summary>
    ''' <returns>Boolean</returns>
    ReadOnly Property JWVisible() As Boolean
        Get
            Return m_jwVisible
        End Get
    End Property

    ' =================================================================================================
    '   Return or set the manufacturer discount style
    ' =================================================================================================
    <Browsable(False)>
    Public Property ManufacturerDiscountStyle() As ManufacturerDiscountStyle
        Get
            Return m_manufacturerDiscountStyle
        End Get
        Set(ByVal value As ManufacturerDiscountStyle)
            ' The controls change immediately, and InitializeObject also branches on the stored
            ' style, so the style must be set before InitializeObject runs. With None, both rows
            ' are hidden.
            m_manufacturerDiscountStyle = value
            ' Determine if the manufacturer is used and if it allows edits
            Dim showManufacturerDiscount As Boolean = If(value = UserInterface.ManufacturerDiscountStyle.None, False, True)
            ' Only the JW-keyed style and SpecialDiscount allow typing. SpecialDiscountReadOnly
            ' shows the row but leaves the box disabled.
            Dim allowManufacturerEdit As Boolean = (value = UserInterface.ManufacturerDiscountStyle.EltaVex OrElse
                                                    value = UserInterface.ManufacturerDiscountStyle.SpecialDiscount)
            ' Modify the controls accordingly
            uxEltavexDiscountLabel.Visible = showManufacturerDiscount
            uxEltavexDiscountTextBox.Visible = showManufacturerDiscount
            uxEltavexDiscountPercentLabel.Visible = showManufacturerDiscount
            uxEltavexDiscountTextBox.Enabled = allowManufacturerEdit
            ' Every style except the JW-keyed one gets the SDA label text. With None the label is
            ' hidden anyway.
            If value = UserInterface.ManufacturerDiscountStyle.EltaVex Then
                uxEltavexDiscountLabel.Text = My.Resources.I18nMarkupControl.uxEltaVexDiscountLabel_JW
            Else
                uxEltavexDiscountLabel.Text = My.Resources.I18nMarkupControl.uxEltaVexDiscountLabel_SDA
            End If
            ' The retail row follows the manufacturer row's visibility. InitializeObject can hide
            ' it again for SpecialDiscountReadOnly when there is no positive "S" value.
            uxRetailDiscountLabel.Visible = showManufacturerDiscount
            uxRetailDiscountTextBox.Visible = showManufacturerDiscount
            uxRetailDiscountPercentLabel.Visible = showManufacturerDiscount
        End Set
    End Property

    ' =================================================================================================
    '   Return or set the visible state of the Standard discount
    ' =================================================================================================
    <Browsable(False)>
    Public Property StandardDiscountVisible As Boolean
        Get
            Return m_standardDiscountVisible
        End Get
        Set(value As Boolean)
            ' Only stores the flag. It takes effect the next time InitializeObject or CheckPanels
            ' runs.
            m_standardDiscountVisible = value
        End Set
    End Property

    ''' <summary>
    ''' returns the boolean value updated when a discount is changed.
    ''' </summary>
    ''' <returns>Boolean</returns>
    ReadOnly Property ValueChanged() As Boolean
        Get
            Return m_valueChanged
        End Get
    End Property

    ''' <summary>
    ''' Handles edits in the markup, margin, amount and manufacturer boxes. It stores the parsed
    ''' value under discountKey in CustomerDiscounts, then recalculates the retail discount from the
    ''' whole collection through GetMarginDiscount. Because TextChanged drives it, it runs on every
    ''' keystroke: typing "12.5" processes "1", "12", "12." and "12.5" in turn.
    ''' </summary>
    Private Sub UpdateCalculatedCustomerDiscounts(enteredValue As String, discountKey As String)
        Const cSource As String = "MarkupControl.UpdateCalculatedCustomerDiscounts(enteredValue,discountKey)"
        On Error GoTo ErrorHandler
        ' Skips work both during loading and when the box is empty. An emptied box therefore
        ' leaves the stored value at its last parsed number.
        If (Not m_loading AndAlso Not String.IsNullOrEmpty(enteredValue)) Then
            Dim discount As Double
            ' NumberStyles.Any also accepts currency symbols, group separators, parentheses and
            ' exponents. Text that fails to parse is not stored, but the flags below are still set
            ' and the retail value is still recalculated.
            If Double.TryParse(enteredValue, NumberStyles.Any, m_currentCulture, discount) Then
                m_markupLogic.CustomerDiscounts.UpdateValue(discountKey, discount)
            End If

            ' Any accepted edit counts as a change here; there is no comparison with the original
            ' values as in UpdateEnteredCustomerDiscounts.
            m_valueChanged = True
            m_retailDiscountChanged = True ' Flag if retail discount changed, for switching from percentage discounts to markups

            ' Calculate customer discounts
            If m_manufacturerDiscountStyle = UserInterface.ManufacturerDiscountStyle.SpecialDiscount OrElse m_manufacturerDiscountStyle = UserInterface.ManufacturerDiscountStyle.SpecialDiscountReadOnly Then
                ' Under either special-discount style, the retail value is calculated only when
                ' "S" holds a nonzero value. A missing or zero "S" forces 0, so a markup of 20
                ' with S = 0 shows 0.0000.
                If Not m_markupLogic.CustomerDiscounts.Contains("S") OrElse m_markupLogic.CustomerDiscounts.Item("S") = 0 Then
                    discount = 0
                Else
                    discount = m_markupLogic.GetMarginDiscount
                End If
            Else
                discount = m_markupLogic.GetMarginDiscount
            End If

            ' The retail box is filled and DiscountChanged is raised only inside the form named
            ' FLineItemProperties; elsewhere the box is blanked and no event is raised. The box
            ' shows the fraction times 100 (0.125 displays as 12.5000), while the event carries
            ' the unscaled 0.125.
            If Not ParentForm Is Nothing AndAlso ParentForm.Name.Equals("FLineItemProperties") Then
                Me.uxRetailDiscountTextBox.Text = FormatNumber(discount * 100, 4)
                RaiseEvent DiscountChanged(Me, New DiscountChangedEventArgs(discount))
            Else
                'first-time run
                Me.uxRetailDiscountTextBox.Text = String.Empty
            End If
        End If
        Exit Sub
ErrorHandler:
        ' If ErrMustStop returns True, Resume runs the failing statement again. Otherwise the
        ' error goes to ErrorIn with this method's name and arguments.
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {enteredValue, discountKey}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Handles edits in Discount 1 to 3. It stores the parsed value under "1", "2" or "3", works
    ''' out whether the control now differs from what InitializeObject loaded, and raises
    ''' DiscountChanged with GetDiscountPercent.
    ''' </summary>
    Private Sub UpdateEnteredCustomerDiscounts(enteredValue As String, discountKey As String)
        Const cSource As String = "MarkupControl.UpdateEnteredCustomerDiscounts(enteredValue,discountKey)"
        Dim oldDiscount As Double
        On Error GoTo ErrorHandler
        If (Not m_loading AndAlso Not String.IsNullOrEmpty(enteredValue)) Then
            ' Starts at 0, and TryParse also yields 0 on failure. Unparseable text is therefore
            ' compared below as 0, even though it was not stored.
            Dim discount As Double = 0

            If Double.TryParse(enteredValue, NumberStyles.Any, m_currentCulture, discount) Then
                m_markupLogic.CustomerDiscounts.UpdateValue(discountKey, discount)
            End If

            ' Check to see if any value is different from what was originally displayed.
            If m_valueChanged = False Then
                If m_originalCustomerDiscounts IsNot Nothing AndAlso _
                    m_originalCustomerDiscounts.TryGetValue(discountKey, oldDiscount) Then

                    ' See if the new value is different from the old value.
                    m_valueChanged = discount <> oldDiscount
                Else
                    ' If no object was send in for this class to display then there is no original discounts to compare with.
                    m_valueChanged = True
                End If
            End If

            ' Raised for every non-empty edit outside loading, whether or not the value differs
            ' from the original.
            RaiseEvent DiscountChanged(Me, New DiscountChangedEventArgs(m_markupLogic.GetDiscountPercent))
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {enteredValue, discountKey}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Stores the standard-discount box value in ManufacturerDiscounts under the given key. It
    ''' always marks the control changed and raises DiscountChanged with
    ''' GetManufacturerDiscountPercent.
    ''' </summary>
    Private Sub UpdateManufacturerDiscounts(enteredValue As String, discountKey As String)
        Const cSource As String = "MarkupControl.UpdateManufacturerDiscounts(enteredValue,discountKey)"
        On Error GoTo ErrorHandler
        If (Not m_loading AndAlso Not String.IsNullOrEmpty(enteredValue)) Then
            Dim discount As Double
            If Double.TryParse(enteredValue, NumberStyles.Any, m_currentCulture, discount) Then
                m_markupLogic.ManufacturerDiscounts.UpdateValue(discountKey, discount)
            End If

            m_valueChanged = True

            RaiseEvent DiscountChanged(Me, New DiscountChangedEventArgs(m_markupLogic.GetManufacturerDiscountPercent))
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {enteredValue, discountKey}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Discount boxes 1 to 3 pass keys "1", "2" and "3" to UpdateEnteredCustomerDiscounts. The
    ''' margin, markup and amount handlers below pass "M", "P" and "A" to
    ''' UpdateCalculatedCustomerDiscounts.
    ''' </summary>
    Private Sub uxDiscount1TextBox_TextChanged(sender As Object, e As EventArgs) Handles uxDiscount1TextBox.TextChanged
        Const cSource As String = "MarkupControl.uxDiscount1TextBox_TextChanged(sender,e)"
        On Error GoTo ErrorHandler
        UpdateEnteredCustomerDiscounts(uxDiscount1TextBox.Text, "1")
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ' Event handlers report with EA_NORERAISE and then call HandleError. The helpers they call
        ' report with EA_DEFAULT.
        ErrorIn(cSource, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxDiscount2TextBox_TextChanged(sender As Object, e As EventArgs) Handles uxDiscount2TextBox.TextChanged
        Const cSource As String = "MarkupControl.uxDiscount2TextBox_TextChanged(sender,e)"
        On Error GoTo ErrorHandler
        UpdateEnteredCustomerDiscounts(uxDiscount2TextBox.Text, "2")
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxDiscount3TextBox_TextChanged(sender As Object, e As EventArgs) Handles uxDiscount3TextBox.TextChanged
        Const cSource As String = "MarkupControl.uxDiscount3TextBox_TextChanged(sender,e)"
        On Error GoTo ErrorHandler
        UpdateEnteredCustomerDiscounts(uxDiscount3TextBox.Text, "3")
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxMarginPercentageTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxMarginPercentageTextBox.TextChanged
        Const cSource As String = "MarkupControl.uxMarginPercentageTextBox_TextChanged(sender,e)"
        On Error GoTo ErrorHandler
        UpdateCalculatedCustomerDiscounts(uxMarginPercentageTextBox.Text, "M")
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxMarkupPercentageTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxMarkupPercentageTextBox.TextChanged
        Const cSource As String = "MarkupControl.uxMarkupPercentageTextBox_TextChanged(sender,e)"
        On Error GoTo ErrorHandler
        UpdateCalculatedCustomerDiscounts(uxMarkupPercentageTextBox.Text, "P")
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxMarkupAmountTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxMarkupAmountTextBox.TextChanged
        Const cSource As String = "MarkupControl.uxMarkupAmountTextBox_TextChanged(sender,e)"
        On Error GoTo ErrorHandler
        UpdateCalculatedCustomerDiscounts(uxMarkupAmountTextBox.Text, "A")
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The manufacturer box writes into CustomerDiscounts, not ManufacturerDiscounts. For the
    ''' JW-keyed style it uses "JW"; for every other style it uses "S", which is the value
    ''' UpdateCalculatedCustomerDiscounts then checks under the special-discount styles.
    ''' </summary>
    Private Sub uxEltavexDiscountTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxEltavexDiscountTextBox.TextChanged
        Const cSource As String = "MarkupControl.uxEltavexDiscountTextBox_TextChanged(sender,e)"
        On Error GoTo ErrorHandler
        If m_manufacturerDiscountStyle = UserInterface.ManufacturerDiscountStyle.EltaVex Then
            UpdateCalculatedCustomerDiscounts(uxEltavexDiscountTextBox.Text, "JW")
        Else
            UpdateCalculatedCustomerDiscounts(uxEltavexDiscountTextBox.Text, "S")
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxStandardDiscountTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxStandardDiscountTextBox.TextChanged
        Const cSource As String = "MarkupControl.uxStandardDiscountTextBox_TextChanged(sender,e)"
        On Error GoTo ErrorHandler
        ' The standard box is the only TextChanged handler in this class that feeds
        ' ManufacturerDiscounts, under "Std".
        UpdateManufacturerDiscounts(uxStandardDiscountTextBox.Text, "Std")
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Each markup radio button keeps a per-key history in m_markupLogic. Switching between margin,
    ''' markup percent and amount restores the last value of the type being selected.
    ''' </summary>
    Private Sub uxMarginPercentageRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles uxMarginPercentageRadioButton.CheckedChanged
        Const cSource As String = "MarkupControl.uxMarginPercentageRadioButton_CheckedChanged(sender,e)"

        'Disable the text box and 0 out the value when unchecking
        On Error GoTo ErrorHandler
        If Not m_loading Then
            If Not uxMarginPercentageRadioButton.Checked Then
                If Not String.IsNullOrEmpty(uxMarginPercentageTextBox.Text) Then
                    'update the historical customer discount value
                    Dim margin As Double = 0
                    ' The history is saved before the box is zeroed; doing it the other way round
                    ' would record 0. For example, leaving a margin of 15 records M = 15, and the
                    ' box then shows 0.0000.
                    If Double.TryParse(uxMarginPercentageTextBox.Text, NumberStyles.Any, m_currentCulture, margin) Then
                        m_markupLogic.UpdateCustomerDiscountHistory("M", margin)
                    End If
                End If
                ' Setting the text fires uxMarginPercentageTextBox_TextChanged, which outside
                ' loading stores 0 under "M" and recalculates the retail value. This keeps only
                ' the selected markup type nonzero in CustomerDiscounts.
                uxMarginPercentageTextBox.Text = FormatNumber("0", 4, TriState.True)
                uxMarginPercentageTextBox.Enabled = False
            Else
                uxMarginPercentageTextBox.Enabled = True
                ' The restored history value also flows through TextChanged back into
                ' CustomerDiscounts under "M".
                uxMarginPercentageTextBox.Text = FormatNumber(m_markupLogic.GetCustomerDiscountHistoryValue("M"), 4, TriState.True)
            End If
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Follows the same save, zero and restore pattern as the margin handler, using key "P".
    ''' </summary>
    Private Sub uxMarkupPercentageRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles uxMarkupPercentageRadioButton.CheckedChanged
        Const cSource As String = "MarkupControl.uxMarkupPercentageRadioButton_CheckedChanged(sender,e)"

        'Disable the text box and 0 out the value when unchecking
        On Error GoTo ErrorHandler
        If Not m_loading Then
            If Not uxMarkupPercentageRadioButton.Checked Then
                If Not String.IsNullOrEmpty(uxMarkupPercentageTextBox.Text) Then
                    'update the historical customer discount value
                    Dim margin As Double = 0
                    If Double.TryParse(uxMarkupPercentageTextBox.Text, NumberStyles.Any, m_currentCulture, margin) Then
                        m_markupLogic.UpdateCustomerDiscountHistory("P", margin)
                    End If
                End If
                uxMarkupPercentageTextBox.Text = FormatNumber("0", 4, TriState.True)
                uxMarkupPercentageTextBox.Enabled = False
            Else
                uxMarkupPercentageTextBox.Enabled = True
                uxMarkupPercentageTextBox.Text = FormatNumber(m_markupLogic.GetCustomerDiscountHistoryValue("P"), 4, TriState.True)
            End If
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Follows the same pattern using key "A"; its TextChanged handler stores each zeroed or
    ''' restored amount.
    ''' </summary>
    Private Sub uxMarkupAmountRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles uxMarkupAmountRadioButton.CheckedChanged
        Const cSource As String = "MarkupControl.uxMarkupAmountRadioButton_CheckedChanged(sender,e)"

        'Disable the text box and 0 out the value when unchecking
        On Error GoTo ErrorHandler
        If Not m_loading Then
            If Not uxMarkupAmountRadioButton.Checked Then
                If Not String.IsNullOrEmpty(uxMarkupAmountTextBox.Text) Then
                    'update the historical customer discount value
                    Dim margin As Double = 0
                    If Double.TryParse(uxMarkupAmountTextBox.Text, NumberStyles.Any, m_currentCulture, margin) Then
                        m_markupLogic.UpdateCustomerDiscountHistory("A", margin)
                    End If
                End If
                uxMarkupAmountTextBox.Text = FormatNumber("0", 4, TriState.True)
                uxMarkupAmountTextBox.Enabled = False
            Else
                uxMarkupAmountTextBox.Enabled = True
                uxMarkupAmountTextBox.Text = FormatNumber(m_markupLogic.GetCustomerDiscountHistoryValue("A"), 4, TriState.True)
            End If
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Validates the keystrokes entered
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ValidateDiscount_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles _
        uxDiscount1TextBox.KeyPress, uxDiscount2TextBox.KeyPress, uxDiscount3TextBox.KeyPress, _
        uxMarginPercentageTextBox.KeyPress, uxMarkupAmountTextBox.KeyPress, uxMarkupPercentageTextBox.KeyPress, _
        uxEltavexDiscountTextBox.KeyPress, uxStandardDiscountTextBox.KeyPress
        ' Runs before the character reaches the box. Setting e.Handled discards the character, so
        ' a rejected key never produces a TextChanged.
        Const cSource As String = "MarkupControl.ValidateDiscount_KeyPress(sender,e)"

        'check for key values
        On Error GoTo ErrorHandler
        ' IsValidKey judges the character code under the NonNegativeDecimal rule, and any key it
        ' refuses is swallowed.
        Dim keyValue As Integer = Asc(e.KeyChar)
        If Not IsValidKey(keyValue, KeyValidationTypes.NonNegativeDecimal) Then
            e.Handled = True
        End If

        'don't let more than one decimal be entered
        If m_currentCulture.NumberFormat.NumberDecimalSeparator = e.KeyChar Then
            ' A decimal separator is refused when the box text already contains one, for example
            ' typing "." into "12.5" where "." is the separator. Only single-character separators
            ' can match e.KeyChar.
            Dim value As String = CType(sender, TextBox).Text
            If (Not String.IsNullOrEmpty(value)) AndAlso value.IndexOf(e.KeyChar) <> -1 Then
                e.Handled = True
            End If
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Runs when the amount box loses focus. An empty box becomes 0 and the value is reformatted to
    ''' four decimals, so "7.5" becomes "7.5000". It never cancels, so focus always moves on; text
    ''' that FormatNumber cannot convert raises an error that the handler receives.
    ''' </summary>
    Private Sub ValidateAmounts(ByVal sender As Object, ByVal e As CancelEventArgs) Handles _
        uxMarkupAmountTextBox.Validating
        Const cSource As String = "MarkupControl.ValidateAmounts(sender,e)"

        On Error GoTo ErrorHandler
        Dim tb As TextBox = CType(sender, TextBox)

        Dim value As String = tb.Text
        If String.IsNullOrEmpty(value) Then
            'if no value, default to 0
            value = "0"
        End If

        ' Setting Text fires TextChanged again, so the formatted value is parsed and stored under
        ' "A" through UpdateCalculatedCustomerDiscounts.
        tb.Text = FormatNumber(value, 4, TriState.True)

        e.Cancel = False
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub


    ''' <summary>
    ''' Validates percentage values. Values outside -400 to 400 are rejected, values between -1 and 1 prompt
    ''' to convert a decimal to a percent, and negative values warn that the net price will be higher
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ValidatePercentages(ByVal sender As Object, ByVal e As CancelEventArgs) Handles _
        uxDiscount1TextBox.Validating, uxDiscount2TextBox.Validating, uxDiscount3TextBox.Validating, _
        uxMarginPercentageTextBox.Validating, uxMarkupPercentageTextBox.Validating, uxEltavexDiscountTextBox.Validating, uxStandardDiscountTextBox.Validating
        ' Val always reads "." as the decimal point and stops at the first character it cannot
        ' read, so num can differ from what TryParse stores. For example, "1,5" gives num = 1.
        Const cSource As String = "MarkupControl.ValidatePercentages(sender,e)"

        On Error GoTo ErrorHandler
        Dim dr As DialogResult
        Dim tb As TextBox = CType(sender, TextBox)

        Dim value As String = tb.Text
        Dim num As Double = Val(value)

        ' Select Case True takes the first case that holds, so the order matters. In
        ' enter-discounts mode, -0.5 gets the decimal prompt rather than the negative warning, and
        ' 500 reaches the range check only because it is not between -1 and 1.
        Select Case True
            Case String.IsNullOrEmpty(value)
                'if no value, default to 0 to avoid exceptions
                tb.Text = FormatNumber(0, 4, TriState.True)
                e.Cancel = False

            ' Applies only in enter-discounts mode; in markup mode, 0.5 falls through to Case Else
            ' and becomes 0.5000. For example, 0.25 offers 25: Yes writes "25" and No writes zero.
            Case num < 1 AndAlso num > -1 AndAlso num <> 0 AndAlso uxEnterDiscountsRadioButton.Checked

                'If the number entered is less than 1, the user might have meant to enter a percent instead of
                'a decimal. Convert it to percent and confirm this is what the user wants.
                Dim percentageVal As Double = Val(value) * 100
                dr = TaskDialog.TaskDialog.Show(String.Format(My.Resources.I18nMarkupControl.DidYouMeanToEnter0, percentageVal), MsgBoxStyle.YesNo)
                If dr = DialogResult.Yes And Not tb Is Nothing Then
                    If Not tb Is Nothing Then
                        value = CStr(percentageVal)
                        ' Writing Text fires TextChanged, so the accepted value is stored under
                        ' the box's key before focus leaves. The new text is not reformatted here.
                        tb.Text = value
                    End If
                Else
                    If Not tb Is Nothing Then
                        tb.Text = FormatNumber(0, 4, TriState.True)
                    End If
                End If
                e.Cancel = False

            'Discounts we suspect are mistakes will be rejected
            Case -400.0 > num Or num > 400.0
                TaskDialog.TaskDialog.Show(String.Format(My.Resources.I18nMarkupControl.PleaseUseAValueThatIsBetween400And400For_0_, GetReadableText(tb.Tag.ToString)), MsgBoxStyle.Exclamation)
                ' Cancelling keeps focus in the box until the value is in range. The label named
                ' in the message comes from the box's Tag through GetReadableText.
                e.Cancel = True

            Case num < 0.0
                'If the number is negative, the user might have meant to make the net price higher than the list price.
                ' Ask if this is the user's intent and if not then reset the discount to zero.
                dr = TaskDialog.TaskDialog.Show(My.Resources.I18nMarkupControl.TheDiscountEnteredWillIncreaseTheNetPriceOverTheList, MsgBoxStyle.YesNo)
                ' Yes keeps the typed text as entered, without formatting, and No replaces it with
                ' zero. Any other dialog result leaves the text unchanged.
                Select Case dr
                    Case DialogResult.Yes
                        If Not tb Is Nothing Then
                            tb.Text = value
                        End If
                    Case DialogResult.No
                        tb.Text = FormatNumber(0, 4, TriState.True)
                End Select
                e.Cancel = False

            Case Else
                ' Reached by 0, by values from 1 to 400, and in markup mode by values between 0
                ' and 1. For example, "12.5" becomes "12.5000".
                tb.Text = FormatNumber(value, 4, TriState.True)
                e.Cancel = False

        End Select
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Gets the label to which the tag refers
    ''' </summary>
    ''' <param name="textBoxTag"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetReadableText(ByVal textBoxTag As String) As String
        ' Maps a box Tag to its localized label for the out-of-range message. P, M and A match in
        ' any case, 1 to 3 match exactly, and any other or empty tag gives an empty string.
        Dim labelToDisplay As String = String.Empty
        If Not String.IsNullOrEmpty(textBoxTag) Then
            Select Case True
                Case String.Equals(textBoxTag, "P", StringComparison.OrdinalIgnoreCase)
                    labelToDisplay = My.Resources.I18nMarkupControl.uxMarkupPercentageTextBox_Label
                Case String.Equals(textBoxTag, "M", StringComparison.OrdinalIgnoreCase)
                    labelToDisplay = My.Resources.I18nMarkupControl.uxMarginPercentageTextBox_Label
                Case String.Equals(textBoxTag, "A", StringComparison.OrdinalIgnoreCase)
                    labelToDisplay = My.Resources.I18nMarkupControl.uxMarkupAmountTextBox_Label
                Case String.Equals(textBoxTag, "1", StringComparison.Ordinal)
                    labelToDisplay = My.Resources.I18nMarkupControl.uxDiscount1TextBox_Label
                Case String.Equals(textBoxTag, "2", StringComparison.Ordinal)
                    labelToDisplay = My.Resources.I18nMarkupControl.uxDiscount2TextBox_Label
                Case String.Equals(textBoxTag, "3", StringComparison.Ordinal)
                    labelToDisplay = My.Resources.I18nMarkupControl.uxDiscount3TextBox_Label
            End Select
        End If

        Return labelToDisplay
    End Function

    ' =================================================================================================
    '   Initialize the object
    '   customerDiscounts - a dictionary with all the customer discounts. What we will be copying in 
    '                       and displaying for the user.
    '   manufacturerDiscounts - the set of discounts defined for this manufacturer
    ' =================================================================================================
    Friend Sub InitializeObject(customerDiscounts As IDiscount, manufacturerDiscounts As IDiscount)
        ' The two-argument overload passes a list price of 0 to m_markupLogic.
        InitializeObject(customerDiscounts, manufacturerDiscounts, 0)
    End Sub

    ''' <summary>
    ''' Loads a pair of discount collections into the control. ManufacturerDiscountStyle and
    ''' StandardDiscountVisible must be set first, because the branches below read them. All box and
    ''' markup-button assignments happen while m_loading is True, so the Update helpers and markup
    ''' radio handlers ignore them.
    ''' </summary>
    Friend Sub InitializeObject(customerDiscounts As IDiscount, manufacturerDiscounts As IDiscount, ByVal listPrice As Double)
        Const cSource As String = "MarkupControl.InitializeObject(customerDiscounts,manufacturerDiscounts,listPrice)"
        Dim discount As Double
        On Error GoTo ErrorHandler
        m_loading = True

        ' Only the reference is kept here. Edits go to the new Core.Discount objects that
        ' CopyObject fills below.
        m_originalCustomerDiscounts = customerDiscounts

        ' Initialize the collection value.
        m_markupLogic.CustomerDiscounts = New Core.Discount
        m_markupLogic.ManufacturerDiscounts = New Core.Discount

        ' Copy the collection into the markup logic for storage here in this class.
        m_markupLogic.CustomerDiscounts.CopyObject(customerDiscounts)
        m_markupLogic.ManufacturerDiscounts.CopyObject(manufacturerDiscounts)
        m_markupLogic.ListPrice = listPrice

        ' Zeroes every box before filling, so any key missing from the collections shows 0.0000.
        LoadEmpty()

        ' Asks the license for the discounts of the manufacturer's catalog. The JW-keyed branch
        ' uses that answer to decide whether Std may fill a missing "JW" value.
        Dim currentCatalogManager As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
        Dim currentLicense As ILicense = currentCatalogManager.License
        ''   Special Discount check
        Dim manufDiscounts As IDiscount
        manufDiscounts = currentLicense.GetDiscounts(manufacturerDiscounts.CatalogID.ToString)

        If Not customerDiscounts Is Nothing Then
            If customerDiscounts.TryGetValue("1", discount) Then
                uxDiscount1TextBox.Text = FormatNumber(discount, 4, TriState.True)
            End If
            If customerDiscounts.TryGetValue("2", discount) Then
                uxDiscount2TextBox.Text = FormatNumber(discount, 4, TriState.True)
            End If
            If customerDiscounts.TryGetValue("3", discount) Then
                uxDiscount3TextBox.Text = FormatNumber(discount, 4, TriState.True)
            End If
            ' Selects one markup type, checking P first, then A, then M, and only for a positive
            ' value. For example, P = 0, A = 15 and M = 10 selects the amount button and shows
            ' 15.0000, while the margin box keeps LoadEmpty's zero.
            If customerDiscounts.TryGetValue("P", discount) AndAlso discount > 0 Then
                'markup % added 
                'EDGE case handling, looking for intent
                uxMarkupPercentageRadioButton.Checked = True
                uxMarkupPercentageTextBox.Enabled = True
                uxMarkupAmountRadioButton.Checked = False
                uxMarkupAmountTextBox.Enabled = False
                uxMarginPercentageRadioButton.Checked = False
                uxMarginPercentageTextBox.Enabled = False
                uxMarkupPercentageTextBox.Text = FormatNumber(discount, 4, TriState.True)
            ElseIf customerDiscounts.TryGetValue("A", discount) AndAlso discount > 0 Then
                'amount added 
                uxMarkupAmountRadioButton.Checked = True
                uxMarkupAmountTextBox.Enabled = True
                uxMarkupPercentageRadioButton.Checked = False
                uxMarkupPercentageTextBox.Enabled = False
                uxMarginPercentageRadioButton.Checked = False
                uxMarginPercentageTextBox.Enabled = False
                uxMarkupAmountTextBox.Text = FormatNumber(discount, 4, TriState.True)
            ElseIf customerDiscounts.TryGetValue("M", discount) AndAlso discount > 0 Then
                'margin % added 
                uxMarginPercentageRadioButton.Checked = True
                uxMarginPercentageTextBox.Enabled = True
                uxMarkupPercentageRadioButton.Checked = False
                uxMarkupPercentageTextBox.Enabled = False
                uxMarkupAmountRadioButton.Checked = False
                uxMarkupAmountTextBox.Enabled = False
                uxMarginPercentageTextBox.Text = FormatNumber(discount, 4, TriState.True)
            Else
                'To prevent radio buttons being unchecked for new quotes, line, or quote revision
                uxMarkupPercentageRadioButton.Checked = True
                uxMarkupPercentageTextBox.Enabled = True

                uxMarkupAmountRadioButton.Checked = False
                uxMarkupAmountTextBox.Enabled = False

                uxMarginPercentageRadioButton.Checked = False
                uxMarginPercentageTextBox.Enabled = False
            End If

            If m_manufacturerDiscountStyle = UserInterface.ManufacturerDiscountStyle.EltaVex Then
                ' For the JW-keyed style, a positive customer "JW" takes precedence. Otherwise a
                ' positive manufacturer Std fills the box, but only when the license holds no
                ' discounts for this catalog.
                If customerDiscounts.TryGetValue("JW", discount) AndAlso discount > 0 Then
                    uxEltavexDiscountTextBox.Text = FormatNumber(discount, 4, TriState.True)
                Else
                    ' special discount edge case
                    If manufacturerDiscounts.TryGetValue("Std", discount) AndAlso discount > 0 AndAlso Not manufDiscounts.ContainsDiscounts() Then
                        uxEltavexDiscountTextBox.Text = FormatNumber(discount, 4, TriState.True)
                    End If
                End If
            Else
                ' For the other styles, a positive "S" is shown. Without one,
                ' SpecialDiscountReadOnly also hides the retail row that the style setter had made
                ' visible.
                If customerDiscounts.TryGetValue("S", discount) AndAlso discount > 0 Then
                    uxEltavexDiscountTextBox.Text = FormatNumber(discount, 4, TriState.True)
                Else
                    If m_manufacturerDiscountStyle = UserInterface.ManufacturerDiscountStyle.SpecialDiscountReadOnly Then
                        uxRetailDiscountLabel.Visible = False
                        uxRetailDiscountPercentLabel.Visible = False
                        uxRetailDiscountTextBox.Visible = False
                    End If
                End If
            End If
        End If

        ' Set the manufacturer discount values
        If Not manufacturerDiscounts Is Nothing Then
            ' The standard box shows Std whenever the key exists, zero included. When
            ' StandardDiscountVisible is set, both customer panels and both mode buttons are
            ' hidden.
            If manufacturerDiscounts.TryGetValue("Std", discount) Then
                uxStandardDiscountTextBox.Text = FormatNumber(discount, 4, TriState.True)
                If m_standardDiscountVisible = True Then
                    uxEnterDiscountsRadioButton.Visible = False
                    uxDiscountsPanel.Visible = False
                    uxCalculateDiscountsRadioButton.Visible = False
                    uxMarkupsPanel.Visible = False
                End If
            End If
        End If

        m_loading = False
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {customerDiscounts, manufacturerDiscounts, listPrice}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Assigns the correct panels to hide/show depending on the discounts given
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub CheckPanels()
        ' Picks the panel from the stored collections in priority order: standard-discount mode,
        ' then plain discounts, then margin or markup values, and otherwise the discounts panel.
        ' Checking a mode button here runs OnDiscountsRadioButtonCheckedChanged, which raises
        ' DiscountChanged and DiscountTypeChanged.
        Const cSource As String = "MarkupControl.CheckPanels()"
        On Error GoTo ErrorHandler
        If m_standardDiscountVisible Then
            uxDiscountsPanel.Visible = False
            uxEnterDiscountsRadioButton.Visible = False
            uxMarkupsPanel.Visible = False
            uxCalculateDiscountsRadioButton.Visible = False
            uxManufacturerDiscountPanel.Visible = True
        ElseIf Not m_markupLogic.CustomerDiscounts Is Nothing Then
            If m_markupLogic.CustomerDiscounts.ContainsCustomerDiscounts() Then
                'Show the discounts only if numeric values are retrieved
                uxDiscountsPanel.Visible = True
                uxEnterDiscountsRadioButton.Checked = True
                uxMarkupsPanel.Visible = False
                uxCalculateDiscountsRadioButton.Checked = False
                uxManufacturerDiscountPanel.Visible = False
            ElseIf m_markupLogic.CustomerDiscounts.ContainsMarginMarkups Then
                'Show the markups if discounts using markups are given
                uxDiscountsPanel.Visible = False
                uxEnterDiscountsRadioButton.Checked = False
                uxMarkupsPanel.Visible = True
                ' Checking the calculate button runs the mode handler, which clears
                ' m_retailDiscountChanged. The flag is set again at the end of this branch, so a
                ' later switch back to enter mode copies the retail value into Discount 1.
                uxCalculateDiscountsRadioButton.Checked = True
                uxManufacturerDiscountPanel.Visible = False

                'show the calculated net price but don't overwrite it on initialization
                If Not Me.ParentForm Is Nothing AndAlso Me.ParentForm.Name.Equals("FLineItemProperties") Then
                    ' Uses the same FLineItemProperties rule as UpdateCalculatedCustomerDiscounts,
                    ' with the fraction shown times 100: 0.2 displays as 20.0000.
                    Dim discount As Double = m_markupLogic.GetMarginDiscount * 100
                    uxRetailDiscountTextBox.Text = FormatNumber(discount, 4)
                Else
                    'first-time run
                    uxRetailDiscountTextBox.Text = String.Empty
                End If
                m_retailDiscountChanged = True
            Else
                ' Switches to enter mode only if it is not already selected, so when nothing is
                ' stored and that mode is active, no handler runs and no event is raised.
                If Not uxEnterDiscountsRadioButton.Checked Then
                    'If nothing is given, show discounts panel by default
                    uxDiscountsPanel.Visible = True
                    uxEnterDiscountsRadioButton.Checked = True
                    uxMarkupsPanel.Visible = False
                    uxCalculateDiscountsRadioButton.Checked = False
                    uxManufacturerDiscountPanel.Visible = False
                End If
            End If
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Clears the values in the entire form
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' Empties the customer boxes, replaces both collections with new empty ones and returns to
        ' enter mode. The boxes were just emptied and m_loading is False, so the zeros LoadEmpty
        ' then writes fire the TextChanged handlers. Those handlers store 0 under each key in the
        ' new collections, set the change flags and raise DiscountChanged.
        Const cSource As String = "MarkupControl.Clear()"
        On Error GoTo ErrorHandler
        uxDiscount1TextBox.Clear()
        uxDiscount2TextBox.Clear()
        uxDiscount3TextBox.Clear()
        uxMarkupPercentageTextBox.Clear()
        uxMarkupAmountTextBox.Clear()
        uxMarginPercentageTextBox.Clear()
        uxEltavexDiscountTextBox.Clear()
        m_markupLogic.CustomerDiscounts = New Core.Discount
        m_markupLogic.ManufacturerDiscounts = New Core.Discount
        If Not uxEnterDiscountsRadioButton.Checked Then
            uxDiscountsPanel.Visible = True
            uxEnterDiscountsRadioButton.Checked = True
            uxMarkupsPanel.Visible = False
            uxCalculateDiscountsRadioButton.Checked = False
            uxMarginPercentageRadioButton.Checked = False
            uxMarkupPercentageRadioButton.Checked = False
            uxMarkupAmountRadioButton.Checked = False
        End If
        LoadEmpty()
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Resets all values to zero and selects the enter discounts panel
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadEmpty()
        ' Writes four-decimal zeros to every box, such as "0.0000" where "." is the separator.
        ' Whether these writes reach the collections depends on m_loading: it is set when the
        ' constructor and InitializeObject call this, and not when Clear does.
        Const cSource As String = "MarkupControl.LoadEmpty()"
        On Error GoTo ErrorHandler
        'Sets the discounts panel and radio button for enter discounts to be initially checked
        'and makes the discount panel visible
        Dim lFormatString As String = FormatNumber(0, 4, TriState.True)
        uxDiscount1TextBox.Text = lFormatString
        uxDiscount2TextBox.Text = lFormatString
        uxDiscount3TextBox.Text = lFormatString
        uxMarkupPercentageTextBox.Text = lFormatString
        uxMarkupAmountTextBox.Text = lFormatString
        uxMarginPercentageTextBox.Text = lFormatString
        uxEltavexDiscountTextBox.Text = lFormatString
        uxStandardDiscountTextBox.Text = lFormatString
        ' Checking the enter button runs OnDiscountsRadioButtonCheckedChanged. Unchecking a markup
        ' button runs its handler, which, outside loading, records history and zeroes that box.
        If Not uxEnterDiscountsRadioButton.Checked Then
            uxDiscountsPanel.Visible = True
            uxEnterDiscountsRadioButton.Checked = True
            uxMarkupsPanel.Visible = False
            uxCalculateDiscountsRadioButton.Checked = False
            uxMarginPercentageRadioButton.Checked = False
            uxMarkupPercentageRadioButton.Checked = False
            uxMarkupAmountRadioButton.Checked = False
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Handles switching between discounts and markups
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnDiscountsRadioButtonCheckedChanged( _
        ByVal sender As Object, ByVal e As EventArgs) _
        Handles uxCalculateDiscountsRadioButton.CheckedChanged, _
                uxEnterDiscountsRadioButton.CheckedChanged

        ' Both mode buttons share this handler, and it reads the enter button's state rather than
        ' sender, so either button's event leads to the same branch. If neither button is checked
        ' at that moment, nothing happens.
        Const cSource As String = "MarkupControl.OnDiscountsRadioButtonCheckedChanged(sender,e)"
        On Error GoTo ErrorHandler
        'Toggle the displayed discounts panel
        If uxEnterDiscountsRadioButton.Checked Then
            uxDiscountsPanel.Visible = True
            uxMarkupsPanel.Visible = False

            ' If Esc key is used to cancel switching to Markups tab, then restore the Retail Discount value to the Discount 1
            ' since that field may have changed.
            If Not m_manufacturerDiscountStyle = UserInterface.ManufacturerDiscountStyle.None AndAlso m_retailDiscountChanged Then
                If Not String.IsNullOrEmpty(uxRetailDiscountTextBox.Text) Then
                    uxDiscount1TextBox.Text = uxRetailDiscountTextBox.Text
                Else
                    uxDiscount1TextBox.Text = FormatNumber(0, 4, TriState.True)
                End If
            End If


            ' Update the net price label in the lineitem properties window to the selected discount type.
            RaiseEvent DiscountChanged(Me, New DiscountChangedEventArgs(m_markupLogic.GetDiscountPercent))

            ' Passes True as NetPriceEnabled in enter mode; the calculate branch below passes
            ' False.
            RaiseEvent DiscountTypeChanged(Me, New DiscountTypeChangedEventArgs(True))
        ElseIf uxCalculateDiscountsRadioButton.Checked Then
            uxDiscountsPanel.Visible = False
            uxMarkupsPanel.Visible = True
            ' Cleared on entering markup mode, so only a retail value calculated after this point
            ' is copied back to Discount 1.
            m_retailDiscountChanged = False

            ' Update the net price label in the lineitem properties window to the selected discount type.
            RaiseEvent DiscountChanged(Me, New DiscountChangedEventArgs(m_markupLogic.GetMarginDiscount))

            RaiseEvent DiscountTypeChanged(Me, New DiscountTypeChangedEventArgs(False))
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ' =================================================================================================
    '   Gets the discounts from the controls
    ' =================================================================================================
    Public Function GetCustomerDiscounts() As IDiscount
        ' Pushes the current box values for the selected mode into CustomerDiscounts and zeroes
        ' the keys of the other mode. For example, in markup mode with a markup of 20, the result
        ' holds P = 20 and keys 1, 2 and 3 = 0. "S" and "JW" are left untouched, and a box that
        ' fails to parse keeps the value already stored.
        Const cSource As String = "MarkupControl.GetCustomerDiscounts()"
        On Error GoTo ErrorHandler
        Dim discount As Double
        If uxEnterDiscountsRadioButton.Checked Then
            'clear out the cal discount
            If Double.TryParse(uxDiscount1TextBox.Text, NumberStyles.Any, m_currentCulture, discount) Then
                m_markupLogic.CustomerDiscounts.UpdateValue("1", discount)
            End If
            If Double.TryParse(uxDiscount2TextBox.Text, NumberStyles.Any, m_currentCulture, discount) Then
                m_markupLogic.CustomerDiscounts.UpdateValue("2", discount)
            End If
            If Double.TryParse(uxDiscount3TextBox.Text, NumberStyles.Any, m_currentCulture, discount) Then
                m_markupLogic.CustomerDiscounts.UpdateValue("3", discount)
            End If
            m_markupLogic.CustomerDiscounts.UpdateValue("P", 0)
            m_markupLogic.CustomerDiscounts.UpdateValue("A", 0)
            m_markupLogic.CustomerDiscounts.UpdateValue("M", 0)
        Else
            'clear out the disc values - except S
            If Double.TryParse(uxMarkupPercentageTextBox.Text, NumberStyles.Any, m_currentCulture, discount) Then
                m_markupLogic.CustomerDiscounts.UpdateValue("P", discount)
            End If
            If Double.TryParse(uxMarkupAmountTextBox.Text, NumberStyles.Any, m_currentCulture, discount) Then
                m_markupLogic.CustomerDiscounts.UpdateValue("A", discount)
            End If
            If Double.TryParse(uxMarginPercentageTextBox.Text, NumberStyles.Any, m_currentCulture, discount) Then
                m_markupLogic.CustomerDiscounts.UpdateValue("M", discount)
            End If
            m_markupLogic.CustomerDiscounts.UpdateValue("1", 0)
            m_markupLogic.CustomerDiscounts.UpdateValue("2", 0)
            m_markupLogic.CustomerDiscounts.UpdateValue("3", 0)
        End If

        ' If an error reaches the handler and ErrorIn returns, the function ends without a Return
        ' and yields Nothing.
        Return m_markupLogic.CustomerDiscounts
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' In enter-discounts mode, "JW" is zeroed in CustomerDiscounts, not in the collection returned
    ''' here. Callers who want that zero must read GetCustomerDiscounts after this call.
    ''' </summary>
    Public Function GetManufacturerDiscount() As IDiscount
        Const cSource As String = "MarkupControl.GetManufacturerDiscounts()"
        On Error GoTo ErrorHandler
        If uxEnterDiscountsRadioButton.Checked Then
            m_markupLogic.CustomerDiscounts.UpdateValue("JW", 0)
        End If

        Return m_markupLogic.ManufacturerDiscounts
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(cSource, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

End Class
