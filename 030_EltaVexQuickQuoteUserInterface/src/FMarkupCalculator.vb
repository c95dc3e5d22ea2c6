' Computes the retail discount that gives a chosen markup over the company's cost, given the
' company's discount off list price, in a small Windows Forms dialog. The user picks one of three
' markup modes with a radio button, which enables only that mode's text box. Any edit to the
' company discount or to a markup box goes through Calculate, which checks that both inputs are
' numeric and passes the markup to one of three formula methods. Each formula writes its result
' into the retail discount box, whose TextChanged handler enables the accept button and stores the
' value that RetailDiscount returns. A KeyPress filter limits the edited boxes to digits, one
' minus sign and one period.
#Region " Option Statements "

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region " Imports "

Imports System.Windows.Forms
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions

#End Region

Friend Class FMarkupCalculator
#Region " Enumerations "

    ''' <summary>
    ''' Selects which formula Calculate applies, matching the three radio buttons and their text
    ''' boxes one to one.
    ''' </summary>
    Private Enum MarkupTypes
        Percent
        Amount
        Margin
    End Enum

#End Region

#Region " Constructors "

    ''' <summary>
    ''' The caller decides whether the accept button is shown, so the form can also open with only a
    ''' close button.
    ''' </summary>
    Public Sub New(ByVal acceptButtonIsVisible As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        uxAcceptButton.Visible = acceptButtonIsVisible
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Central dispatcher for every recalculation, called from both the radio button and text box
    ''' handlers with the markup text of the active mode.
    ''' </summary>
    Private Sub Calculate(ByVal markupType As MarkupTypes, ByVal value As String)
        On Error GoTo errHandler

        ' Clearing the result first raises the retail box TextChanged handler, which disables the
        ' accept button, so any input that is not numeric leaves no stale result that could be
        ' accepted. m_retailDiscount is not cleared here and keeps the last numeric value.
        uxRetailDiscountTextBox.Text = String.Empty

        ' Select Case True runs the first case that is true, so both numeric checks are tested
        ' before any formula runs.
        Select Case True
            Case Not IsNumeric(uxCompanyDiscountTextBox.Text)
                Exit Sub
            Case Not IsNumeric(value)
                Exit Sub
            Case markupType = MarkupTypes.Percent
                CalculateDiscountFromMarkupPercent(value)
            Case markupType = MarkupTypes.Amount
                CalculateDiscountFromMarkupAmount(value)
            Case markupType = MarkupTypes.Margin
                CalculateDiscountFromMarginPercent(value)
            Case Else
                Exit Sub
        End Select

        Exit Sub

' Event handlers pass EA_NORERAISE and then call HandleError themselves, while private helpers
' such as this one pass EA_DEFAULT.
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FMarkupCalculator.Calculate(markupType,value)", New Object() {markupType, value}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Treats the input as a gross margin on the selling price. The cost as a share of list (100 -
    ''' D) is divided by (100 - M) / 100 to give the selling price, and the retail discount is what
    ''' remains of 100.
    ''' </summary>
    Private Sub CalculateDiscountFromMarginPercent(ByVal margin As String)
        On Error GoTo errHandler

        Dim D As Double = CDbl(uxCompanyDiscountTextBox.Text)

        Dim M As Double = CDbl(margin)

        ' Example: D = 40 and M = 20 give 60 * (100 / 80) = 75, so R = 25.
        Dim R As Double = 100 - ((100 - D) * (100 / (100 - M)))

        ' Formatted with two decimals and a leading zero, so 25 shows as "25.00", unlike the
        ' one-decimal format of the two markup methods.
        uxRetailDiscountTextBox.Text = FormatNumber(R, 2, TriState.True, TriState.UseDefault, TriState.UseDefault)

        Exit Sub

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FMarkupCalculator.CalculateDiscountFromMarginPercent(margin)", margin, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Adds a fixed amount to the cost, with list price taken as 100.
    ''' </summary>
    Private Sub CalculateDiscountFromMarkupAmount(ByVal amount As String)
        On Error GoTo errHandler

        Dim D As Double = CDbl(uxCompanyDiscountTextBox.Text) / 100

        ' The amount is divided by 100 and then added to C, which is on the 0–100 scale, so it
        ' shifts the result by one hundredth of its value.
        Dim A As Double = CDbl(amount) / 100

        Dim CP As Double = 100 * D

        Dim C As Double = 100 - CP

        Dim M As Double = C + A

        Dim R As Double = M / 100

        ' Example: company discount 40 and amount 10 give D = 0.4, CP = 40, C = 60, M = 60.1, R =
        ' 0.601, and the text "39.9".
        uxRetailDiscountTextBox.Text = (100 * (1 - R)).ToString("0.0")

        Exit Sub

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FMarkupCalculator.CalculateDiscountFromMarkupAmount(amount)", amount, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Adds a percentage of the cost to the cost, with list price taken as 100.
    ''' </summary>
    Private Sub CalculateDiscountFromMarkupPercent(ByVal percent As String)
        On Error GoTo errHandler

        Dim D As Double = CDbl(uxCompanyDiscountTextBox.Text) / 100

        Dim P As Double = CDbl(percent) / 100

        Dim CP As Double = 100 * D

        Dim C As Double = 100 - CP

        ' The markup is a fraction of the cost C, not of the list price.
        Dim M As Double = P * C

        Dim SP As Double = C + M

        Dim R As Double = SP / 100

        ' Example: company discount 40 and markup 25 give C = 60, M = 15, SP = 75, R = 0.75, and
        ' the text "25.0".
        uxRetailDiscountTextBox.Text = (100 * (1 - R)).ToString("0.0")

        Exit Sub

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FMarkupCalculator.CalculateDiscountFromMarkupPercent(percent)", percent, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Sets the back color along with Enabled, so a disabled box looks greyed out against the white
    ''' editable one.
    ''' </summary>
    Private Sub SetEnabled(ByVal ctrl As Control, ByVal enabled As Boolean)
        On Error GoTo errHandler

        If enabled = True Then
            ctrl.Enabled = True
            ctrl.BackColor = System.Drawing.Color.White
        Else
            ctrl.Enabled = False
            ctrl.BackColor = System.Drawing.SystemColors.Control
        End If

        Exit Sub

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FMarkupCalculator.SetEnabled(ctrl,enabled)", New Object() {ctrl, enabled}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    Private Sub uxCloseButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxCloseButton.Click
        On Error GoTo errHandler

        Close()

        Exit Sub

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FMarkupCalculator.cmdClose_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' All three markup boxes start disabled, so no markup can be typed until a radio button is
    ''' checked.
    ''' </summary>
    Private Sub FMarkupCalculator_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo errHandler

        ' The label text is a resource format string that takes the configured company short name
        ' as its first argument.
        uxCompanyDiscountLabel.Text = String.Format(My.Resources.I18nFMarkupCalculator.Discount, MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyShortName)
        SetEnabled(uxMarkupByPercentTextBox, False)
        SetEnabled(uxMarkupByAmountTextBox, False)
        SetEnabled(uxMarkupByMarginTextBox, False)

        Exit Sub

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FMarkupCalculator.Form_Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' CheckedChanged fires on both the button being cleared and the one being set. Only the newly
    ''' checked button goes on, so each switch enables one box and recalculates once.
    ''' </summary>
    Private Sub OnRadioButtonCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxMarkupByAmountRadioButton.CheckedChanged, uxMarkupByMarginRadioButton.CheckedChanged, uxMarkupByPercentRadioButton.CheckedChanged
        On Error GoTo errHandler

        If TypeOf sender Is RadioButton Then
            Dim rbo As RadioButton = CType(sender, RadioButton)
            If rbo.Checked = True Then
                Dim markupType As MarkupTypes
                Dim value As String = Nothing

                Select Case True
                    Case rbo Is uxMarkupByPercentRadioButton
                        SetEnabled(uxMarkupByPercentTextBox, True)
                        SetEnabled(uxMarkupByAmountTextBox, False)
                        SetEnabled(uxMarkupByMarginTextBox, False)
                        markupType = MarkupTypes.Percent
                        value = uxMarkupByPercentTextBox.Text
                    Case rbo Is uxMarkupByAmountRadioButton
                        SetEnabled(uxMarkupByPercentTextBox, False)
                        SetEnabled(uxMarkupByAmountTextBox, True)
                        SetEnabled(uxMarkupByMarginTextBox, False)
                        markupType = MarkupTypes.Amount
                        value = uxMarkupByAmountTextBox.Text
                    Case rbo Is uxMarkupByMarginRadioButton
                        SetEnabled(uxMarkupByPercentTextBox, False)
                        SetEnabled(uxMarkupByAmountTextBox, False)
                        SetEnabled(uxMarkupByMarginTextBox, True)
                        markupType = MarkupTypes.Margin
                        value = uxMarkupByMarginTextBox.Text
                End Select

                ' Recalculates at once from whatever text the newly enabled box already holds, so
                ' switching modes refreshes the result without any typing.
                Calculate(markupType, value)
            End If
        End If

        Exit Sub

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FMarkupCalculator.OnRadioButtonCheckedChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' A markup box recalculates with its own text. A change to the company discount recalculates
    ''' with the box of the checked mode, and does nothing if no radio button is checked yet.
    ''' </summary>
    Private Sub OnTextBoxTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxMarkupByAmountTextBox.TextChanged, uxMarkupByMarginTextBox.TextChanged, uxMarkupByPercentTextBox.TextChanged, uxCompanyDiscountTextBox.TextChanged
        On Error GoTo errHandler

        If TypeOf sender Is TextBox Then
            Dim ctrl As TextBox = CType(sender, TextBox)
            Select Case True
                Case ctrl Is uxMarkupByAmountTextBox
                    Calculate(MarkupTypes.Amount, ctrl.Text)
                Case ctrl Is uxMarkupByPercentTextBox
                    Calculate(MarkupTypes.Percent, ctrl.Text)
                Case ctrl Is uxMarkupByMarginTextBox
                    Calculate(MarkupTypes.Margin, ctrl.Text)
                Case ctrl Is uxCompanyDiscountTextBox
                    Select Case True
                        Case uxMarkupByAmountRadioButton.Checked
                            Calculate(MarkupTypes.Amount, uxMarkupByAmountTextBox.Text)
                        Case uxMarkupByMarginRadioButton.Checked
                            Calculate(MarkupTypes.Margin, uxMarkupByMarginTextBox.Text)
                        Case uxMarkupByPercentRadioButton.Checked
                            Calculate(MarkupTypes.Percent, uxMarkupByPercentTextBox.Text)
                    End Select
            End Select
        End If

        Exit Sub

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FMarkupCalculator.OnTextBoxTextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Filters typed characters. A rejected key is turned into character 0 and marked handled, so
    ''' the box never receives it. Pasted text is not filtered here, so Calculate still checks
    ''' IsNumeric.
    ''' </summary>
    Private Sub OnTextBoxKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles uxMarkupByAmountTextBox.KeyPress, uxMarkupByMarginTextBox.KeyPress, uxMarkupByPercentTextBox.KeyPress, uxCompanyDiscountTextBox.KeyPress
        On Error GoTo errHandler

        Dim iKeyAscii As Integer = Asc(e.KeyChar)

        If TypeOf sender Is TextBox Then
            Dim ctrl As TextBox = CType(sender, TextBox)

            Select Case iKeyAscii
                ' Allow backspace, paste, copy, cut
                Case System.Windows.Forms.Keys.Back ' 8 backspace
                Case 22 ' ctrl-v paste
                Case 3 ' ctrl-c copy
                Case 24 ' ctrl-x cut
                ' The check looks at the whole current text, so a second sign is refused wherever
                ' the caret is. Placement is not checked, so "5-" can be typed and is then
                ' rejected by IsNumeric.
                Case 45 ' -
                    ' Only allow one - sign
                    If 0 <> InStr(1, ctrl.Text, "-", vbTextCompare) Then
                        iKeyAscii = 0 ' we already have a minus sign
                    End If
                Case 46 ' .
                    ' Only allow one period
                    If 0 <> InStr(1, ctrl.Text, ".", vbTextCompare) Then
                        iKeyAscii = 0 ' we already have a period
                    End If
                ' Keys.D0 to Keys.D9 have the values 48 to 57, the same as the character codes of
                ' '0' to '9'.
                Case Keys.D0 To Keys.D9 ' 0-9
                Case Else
                    iKeyAscii = 0 ' ignore this keystroke
            End Select
        End If

        ' If the sender is not a TextBox, iKeyAscii is unchanged and the key passes through as
        ' typed.
        e.KeyChar = Chr(iKeyAscii)
        If iKeyAscii = 0 Then
            e.Handled = True
        End If

        Exit Sub

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FMarkupCalculator.OnTextBoxKeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' The accept button state and the stored result both follow this box, which only the Calculate
    ''' methods write to.
    ''' </summary>
    Private Sub uxRetailDiscountTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxRetailDiscountTextBox.TextChanged
        On Error GoTo errHandler

        Dim retailDiscount As String = uxRetailDiscountTextBox.Text

        If String.IsNullOrEmpty(retailDiscount) OrElse Not IsNumeric(retailDiscount) Then
            uxAcceptButton.Enabled = False
        Else
            uxAcceptButton.Enabled = True
            ' Stored only when the text is numeric, so an empty or invalid result never overwrites
            ' an earlier valid value.
            m_retailDiscount = retailDiscount
        End If

        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FMarkupCalculator.uxRetailDiscountTextBox_TextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Checks the visible result again instead of relying on m_retailDiscount, which can still hold
    ''' an older value after the box was cleared.
    ''' </summary>
    Private Sub uxAcceptButton_Click(sender As Object, e As EventArgs) Handles uxAcceptButton.Click
        On Error GoTo errHandler

        Dim retailDiscount As String = uxRetailDiscountTextBox.Text

        If String.IsNullOrEmpty(retailDiscount) OrElse Not IsNumeric(retailDiscount) Then
            ' Answering No cancels and closes the dialog. Answering Yes keeps the dialog open and
            ' moves focus to the company discount so the user can go on editing.
            Dim result As Int32 = MsgBox(My.Resources.I18nFMarkupCalculator.NoDiscountHasBeenCalculatedDoYouWishToContinue, MsgBoxStyle.YesNo)
            If result = vbNo Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
            Else
                uxCompanyDiscountTextBox.Focus()
            End If
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FMarkupCalculator.uxAcceptButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#Region " Properties "
    ''' <summary>
    ''' Holds the last numeric retail discount shown. It is Nothing until a calculation succeeds.
    ''' </summary>
    Private m_retailDiscount As String
    ''' <summary>
    ''' Read by the caller after the dialog closes, most usefully when DialogResult is OK.
    ''' </summary>
    Public ReadOnly Property RetailDiscount() As String
        Get
            Return m_retailDiscount
        End Get
    End Property
#End Region

End Class
