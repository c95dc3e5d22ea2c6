' A dialog for editing prairie bars. The user gives a distance from the edge of the daylight
' opening, picks glass or frame, and for glass may pick aristocrat style with lite counts. Load
' seeds the defaults, the KeyPress handlers filter the keys typed, and the Validating handlers
' require lite counts of at least 3. The OK handler writes lite counts into the shared
' goBLDrawLineItem and then asks goBLDraw to add or clear bars. Every handler except Cancel sends
' errors to ErrMustStop, ErrorIn and HandleError.
Option Explicit On
Option Strict On
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Friend Class FPrairie
    ''' <summary>
    ''' Prefix joined to each method name passed to ErrorIn, so a logged error shows which handler
    ''' failed.
    ''' </summary>
    Const kmsModuleName As String = "FPrairie."

    ''' <summary>
    ''' The lite count boxes are enabled only while aristocrat is checked; Load also disables them,
    ''' so the starting state matches an unchecked box.
    ''' </summary>
    Private Sub uxAristocratStyleCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxAristocratStyleCheckBox.CheckedChanged
        On Error GoTo ErrorHandler

'UPGRADE_WARNING: Event uxAristocratStyleCheckBox.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
        If uxAristocratStyleCheckBox.Checked = True Then
            uxAristocratLitesHighTextBox.Enabled = True
            uxAristocratLitesWideTextBox.Enabled = True
        Else
            uxAristocratLitesHighTextBox.Enabled = False
            uxAristocratLitesWideTextBox.Enabled = False
        End If

        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again; otherwise the
        ' error goes to ErrorIn with EA_NORERAISE and then to HandleError.
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxAristocratStyleCheckBox_CheckedChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxCancelButton.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Builds a three-slot props array: distance, clear-existing flag and aristocrat flag. For
    ''' example, distance 4, clear checked and aristocrat with 5 high by 4 wide gives {4.0, -1, 1},
    ''' sets all LitesH values to 5 and all LitesW values to 4.
    ''' </summary>
    Private Sub uxOkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxOkButton.Click
        On Error GoTo ErrorHandler
        Dim bDistanceFromEdge As Double
        Dim lPropsArray() As Object
        Dim lHeight As Integer
        Dim lWidth As Integer

        ' Val reads only the leading number, so "4.5x" gives 4.5 and text that does not start with
        ' a number gives 0.
        bDistanceFromEdge = Val(uxDistanceFromEdgeTextBox.Text)
        ReDim lPropsArray(2)
        ' Will the user be cleaning all of the existing bars?
        lPropsArray(0) = bDistanceFromEdge
        ' CInt of True is -1 in Visual Basic, so a checked box stores -1, not 1.
        lPropsArray(1) = CInt(uxClearExistingBarsCheckBox.Checked)
        ' -1 is a placeholder; both branches below replace it with 1 or 0.
        lPropsArray(2) = -1

        If uxAristocratStyleCheckBox.Checked Then
            ' Aristocrat style
            ' Set the aristocrat props
            lPropsArray(2) = 1
            ' The KeyPress handler for these boxes passes only keys that IsValidKey accepts for
            ' integers.
            lHeight = CInt(uxAristocratLitesHighTextBox.Text)
            lWidth = CInt(uxAristocratLitesWideTextBox.Text)
            ' The same height goes to all four LitesH properties and the same width to all four
            ' LitesW properties.
            goBLDrawLineItem.LitesHA = lHeight
            goBLDrawLineItem.LitesHB = lHeight
            goBLDrawLineItem.LitesHC = lHeight
            goBLDrawLineItem.LitesHD = lHeight
            goBLDrawLineItem.LitesWA = lWidth
            goBLDrawLineItem.LitesWB = lWidth
            goBLDrawLineItem.LitesWC = lWidth
            goBLDrawLineItem.LitesWD = lWidth
        Else
            ' Not aristocrat style
            lPropsArray(2) = 0
            ' Without aristocrat style, all eight counts are reset to 3, the same minimum the
            ' Validating handlers enforce.
            goBLDrawLineItem.LitesHA = 3
            goBLDrawLineItem.LitesHB = 3
            goBLDrawLineItem.LitesHC = 3
            goBLDrawLineItem.LitesHD = 3
            goBLDrawLineItem.LitesWA = 3
            goBLDrawLineItem.LitesWB = 3
            goBLDrawLineItem.LitesWC = 3
            goBLDrawLineItem.LitesWD = 3
        End If

'Only add bars for a distance above 0,
'otherwise an empty PREC bar was stored in db for doors
        If bDistanceFromEdge > 0 Then
            ' On the glass path the whole props array, including the clear flag, goes to
            ' StandardBars. On the frame path the distance and aristocrat flag are not passed;
            ' clearing is done here before CustomBars.
            If uxAppliesToGlassRadioButton.Checked Then
                goBLDraw.StandardBars(lPropsArray, EltaVex.QuickQuote.Interfaces.BLDraw.BarWorkTypes.bwtGlass)
            Else
                ' Runs SelectAllBars and then DeleteBar only when the user asked to clear the
                ' existing bars.
                If uxClearExistingBarsCheckBox.Checked Then
                    goBLDraw.SelectAllBars()
                    goBLDraw.DeleteBar()
                End If

                goBLDraw.CustomBars("BFP", 0)
            End If
        End If

        ' DialogResult is set before Close so the caller sees OK. This happens even when the
        ' distance check above skipped adding bars. If an error occurs earlier, control jumps to
        ' the handler and the form stays open.
        DialogResult = DialogResult.OK
        Close()

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub FPrairie_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler

        ' Setting the distance to "4" raises TextChanged, which enables OK because 4 is greater
        ' than 0.
        Text = "Quick Quote Quick Draw - Edit Prairie"
        uxDescriptionLabel.Text = "Enter Distance from Edge of Daylight Opening:"
        uxDistanceFromEdgeTextBox.Text = "4"
        uxAristocratLitesHighTextBox.Enabled = False
        uxAristocratLitesWideTextBox.Enabled = False

        ' The form takes the owner's icon only when it was shown with an owner.
        If Me.Owner IsNot Nothing Then Me.Icon = Me.Owner.Icon

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' This handler only re-enables aristocrat; disabling it is left to the frame radio button's
    ''' handler.
    ''' </summary>
    Private Sub uxAppliesToGlassRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxAppliesToGlassRadioButton.CheckedChanged
        On Error GoTo ErrorHandler

        If uxAppliesToGlassRadioButton.Checked Then
            uxAristocratStyleCheckBox.Enabled = True
        End If

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxAppliesToFrameRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxAppliesToFrameRadioButton.CheckedChanged
        On Error GoTo ErrorHandler

        If uxAppliesToFrameRadioButton.Checked Then
            ' Bar can only be applied to glass
            uxAristocratStyleCheckBox.Enabled = False
            ' Unchecking raises the aristocrat CheckedChanged event, which in turn disables both
            ' lite count boxes.
            uxAristocratStyleCheckBox.Checked = False
        End If

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnTextBoxEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxDistanceFromEdgeTextBox.Enter, uxAristocratLitesWideTextBox.Enter, uxAristocratLitesHighTextBox.Enter
        On Error GoTo ErrorHandler
        ' Shared by all three text boxes; sender is cast to TextBox and passed to SelectAll.
        SelectAll(CType(sender, TextBox))
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Accepts only keys IsValidKey allows for integers; the distance box has its own handler that
    ''' allows decimals.
    ''' </summary>
    Private Sub OnTextBoxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uxAristocratLitesWideTextBox.KeyPress, uxAristocratLitesHighTextBox.KeyPress
        On Error GoTo ErrorHandler

        Dim lAscii As Integer

        lAscii = Asc(e.KeyChar)

        If Not ValidationFunctions.IsValidKey(lAscii, ValidationFunctions.KeyValidationTypes.kvtIntegersOnly) Then
            lAscii = 0
        End If

        ' A rejected key becomes Chr(0), and Handled is set so the TextBox does not insert it.
        e.KeyChar = Chr(lAscii)

        If lAscii = 0 Then
            e.Handled = True
        End If

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "OnTextBoxKeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxDistanceFromEdgeTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uxDistanceFromEdgeTextBox.KeyPress
        On Error GoTo ErrorHandler

        Dim lAscii As Integer

        lAscii = Asc(e.KeyChar)

        ' Same filtering as OnTextBoxKeyPress, but with the decimals rule so the distance can hold
        ' a fraction.
        If Not ValidationFunctions.IsValidKey(lAscii, ValidationFunctions.KeyValidationTypes.kvtDecimalsOnly) Then
            lAscii = 0
        End If

        e.KeyChar = Chr(lAscii)

        If lAscii = 0 Then
            e.Handled = True
        End If

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxDistanceFromEdgeTextBox_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxAristocratLitesHighTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles uxAristocratLitesHighTextBox.Validating
        On Error GoTo ErrorHandler
        ' Val makes empty or non-numeric text 0, so "" and "2" both fail. Setting e.Cancel keeps
        ' focus in the red box until the value is 3 or more.
        If CDbl(Val(uxAristocratLitesHighTextBox.Text)) < 3 Then
            MsgBox("Lites High must be at least 3.", MsgBoxStyle.Exclamation, "Lites High Error")
            uxAristocratLitesHighTextBox.BackColor = System.Drawing.Color.Red
            e.Cancel = True
        Else
            ' A valid value restores the normal window colour after an earlier failure turned it
            ' red.
            uxAristocratLitesHighTextBox.BackColor = System.Drawing.SystemColors.Window
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxAristocratLitesHighTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxAristocratLitesWideTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles uxAristocratLitesWideTextBox.Validating
        On Error GoTo ErrorHandler
        ' Same check as for Lites High: empty text counts as 0, and e.Cancel keeps focus here
        ' until the value is at least 3.
        If CDbl(Val(uxAristocratLitesWideTextBox.Text)) < 3 Then
            MsgBox("Lites Wide must be at least 3.", MsgBoxStyle.Exclamation, "Lites Wide Error")
            uxAristocratLitesWideTextBox.BackColor = System.Drawing.Color.Red
            e.Cancel = True
        Else
            uxAristocratLitesWideTextBox.BackColor = System.Drawing.SystemColors.Window
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxAristocratLitesWideTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxDistanceFromEdgeTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxDistanceFromEdgeTextBox.TextChanged
        On Error GoTo ErrorHandler
        ' OK is enabled only while the distance is positive: "0.5" enables it, while "", "0" or
        ' "." disable it because Val gives 0.
        uxOkButton.Enabled = Val(uxDistanceFromEdgeTextBox.Text) > 0
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxDistanceFromEdgeTextBox_TextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub
End Class
