' Dialog that collects a spoke-and-hub bar layout for the current window and hands it to
' goBLDraw.SpokeHub. On load it takes its icon from the owner, enables pattern choices according
' to goBLDraw.WinEnum, and shows the daylight opening's radius, width and height from
' goBLDraw.DLOCoords. Any change to a pattern radio button, a hub radio button or an input text
' box enables OK. OK packs the chosen pattern and typed values into a two-dimensional object
' array, one column per bar group, passes it to SpokeHub, warns if that returns False, and closes
' with DialogResult.OK. Back and Next switch between two panels.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions
Imports EltaVex.QuickQuote.MathFunctions

Public Class FSpokeAndHub

    ''' <summary>
    ''' Module prefix constant; the error handlers below pass their own literal names to ErrorIn
    ''' instead of using it.
    ''' </summary>
    Private Const kmsModuleName As String = "FSpokeAndHub."

    ''' <summary>
    ''' Mode values accepted by SetFormControls: spoke mode unlocks only the pattern selection,
    ''' while hub mode unlocks the detail inputs.
    ''' </summary>
    Private Const MODE_SPOKE As Integer = 0
    Private Const MODE_HUB As Integer = 1
    
    ''' <summary>
    ''' Called once from Load, before any user input, so the enabled state of the pattern choices
    ''' depends only on the window type.
    ''' </summary>
    Private Sub DisableOptions()
        On Error GoTo ErrorHandler

        ' Picture, garden and hopper windows get every pattern, the navigation buttons and the
        ' clear-existing option. Circle heads and batch bays get only Sunburst and Hubs Only. Any
        ' other window type has all of these disabled.
        Select Case goBLDraw.WinEnum
            Case _
                WindowTypes.Picture, _
                WindowTypes.Picture_NoTransom, _
                WindowTypes.Garden, _
                WindowTypes.HopperOB, _
                WindowTypes.HopperIB

                uxLitePatternRadialRadioButton.Enabled = True
                uxLitePatternSunburstRadioButton.Enabled = True
                uxLitePatternInternalRadioButton.Enabled = True
                uxLitePatternSpokesOnlyRadioButton.Enabled = True
                uxLitePatternHubsOnlyRadioButton.Enabled = True
                uxSpokeNumberTextBox.Enabled = True
                uxNavigateBackButton.Enabled = True
                uxNavigateNextButton.Enabled = True
                uxClearExistingBarsCheckBox.Enabled = True

            Case _
                WindowTypes.CircleHead, _
                WindowTypes.BatchBay

                uxLitePatternRadialRadioButton.Enabled = False
                uxLitePatternSunburstRadioButton.Enabled = True
                ' Radial and Internal are disabled here, so Sunburst is checked as the default.
                ' Checking it raises CheckedChanged, which enables OK.
                uxLitePatternSunburstRadioButton.Checked = True
                uxLitePatternInternalRadioButton.Enabled = False
                uxLitePatternSpokesOnlyRadioButton.Enabled = False
                uxLitePatternHubsOnlyRadioButton.Enabled = True
                uxSpokeNumberTextBox.Enabled = True
                uxNavigateBackButton.Enabled = True
                uxNavigateNextButton.Enabled = True
                uxClearExistingBarsCheckBox.Enabled = True

            ' For unsupported window types, the spoke count, navigation and clear-existing
            ' controls are disabled as well as the patterns, so the user can only cancel.
            Case Else
                uxLitePatternRadialRadioButton.Enabled = False
                uxLitePatternSunburstRadioButton.Enabled = False
                uxLitePatternInternalRadioButton.Enabled = False
                uxLitePatternSpokesOnlyRadioButton.Enabled = False
                uxLitePatternHubsOnlyRadioButton.Enabled = False
                uxSpokeNumberTextBox.Enabled = False
                uxNavigateBackButton.Enabled = False
                uxNavigateNextButton.Enabled = False
                uxClearExistingBarsCheckBox.Enabled = False

        End Select

        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again. Otherwise the
        ' error is reported through ErrorIn with EA_DEFAULT.
        If ErrMustStop() Then Resume
        Call ErrorIn("FStandard.DisableOptions", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Sets the enabled status of the form controls according to the specified mode.
    ''' </summary>
    ''' <param name="mode">The radio button configuration that is currently active.</param>
    Private Sub SetFormControls(ByVal mode As Integer)
        On Error GoTo ErrorHandler

        ' Mode values other than MODE_SPOKE and MODE_HUB match no case, so nothing changes.
        Select Case mode

            ' Spoke mode disables OK and every detail group box, leaving only the pattern
            ' selection usable.
            Case MODE_SPOKE
                uxOkButton.Enabled = False
                uxLitePatternSelectionGroupBox.Enabled = True
                uxHubInputGroupBox.Enabled = False
                uxDloInfoGroupBox.Enabled = False
                uxSpokeGroupBox.Enabled = False
                uxSquareLitesGroupBox.Enabled = False

            ' Hub mode reverses spoke mode: the pattern selection is locked and the hub, DLO,
            ' spoke and square-lite inputs open. Focus goes to the hub distance box only when
            ' CanFocus reports it visible and enabled.
            Case MODE_HUB

                uxOkButton.Enabled = True
                uxLitePatternSelectionGroupBox.Enabled = False
                uxSquareLitesGroupBox.Enabled = True
                uxHubInputGroupBox.Enabled = True
                uxDloInfoGroupBox.Enabled = True
                uxSpokeGroupBox.Enabled = True

                If uxHubDistanceTextBox.CanFocus Then uxHubDistanceTextBox.Focus()

                ' Spokes Only needs no hub, so the hub inputs are disabled, the distance is
                ' cleared and focus moves to the spoke count. Hubs Only disables the spoke group
                ' and writes "0" into the spoke count. If that text differs from the old value,
                ' OnTextBoxTextChanged runs and enables OK.
                If uxLitePatternSpokesOnlyRadioButton.Checked = True Then
                    uxHubInputGroupBox.Enabled = False
                    uxHubDistanceTextBox.Text = String.Empty
                    uxHubRadiusRadioButton.Enabled = False
                    uxHubDistanceFromDloEdgeRadioButton.Enabled = False
                    If uxSpokeNumberTextBox.CanFocus Then uxSpokeNumberTextBox.Focus()
                ElseIf uxLitePatternHubsOnlyRadioButton.Checked = True Then
                    uxSpokeGroupBox.Enabled = False
                    uxSpokeNumberTextBox.Text = "0"
                End If

        End Select

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FStandard.SetFormControls(mode)", mode, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Builds the bar array for the checked pattern and draws it. Row 0 holds a label string, row 1
    ''' the column index, row 2 the clear-existing flag, row 3 a GrillePatterns value, row 4 the
    ''' spoke count, row 5 a HubTypes value and row 6 the hub distance.
    ''' </summary>
    Private Sub uxOkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxOkButton.Click
        On Error GoTo ErrorHandler

        ' Bars are the second dimension because ReDim Preserve can only resize the last dimension
        ' of an array. That lets the circle-head branch append columns.
        Dim laSpokes(,) As Object = Nothing
        Dim lnBars As Integer

        ' The radio buttons are tested in order and the first checked one wins. If none is
        ' checked, laSpokes stays Nothing when it reaches SpokeHub.
        If uxLitePatternRadialRadioButton.Checked = True Then
            ReDim laSpokes(6, 0)
            laSpokes(0, 0) = "Starburst"
            laSpokes(1, 0) = 0
            laSpokes(2, 0) = uxClearExistingBarsCheckBox.Checked
            laSpokes(3, 0) = GrillePatterns.Radial
            ' Val reads the leading number of the text, so "12abc" gives 12 and an empty box gives
            ' 0.
            laSpokes(4, 0) = Val(uxSpokeNumberTextBox.Text)
            laSpokes(5, 0) = HubTypes.Round
            laSpokes(6, 0) = Val(uxHubDistanceTextBox.Text)
        ElseIf uxLitePatternSunburstRadioButton.Checked = True Then
            ' A circle-head sunburst can produce up to three columns: a round custom hub, then an
            ' optional sunburst column, then an optional square-lite column. The Else branch uses
            ' a single sunburst column that holds both the hub and the spokes.
            Select Case goBLDraw.WinEnum
                Case WindowTypes.CircleHead
                    ReDim laSpokes(6, 0)

                    laSpokes(0, 0) = "CS"
                    laSpokes(1, 0) = 0
                    laSpokes(2, 0) = uxClearExistingBarsCheckBox.Checked
                    laSpokes(3, 0) = GrillePatterns.Custom
                    laSpokes(4, 0) = 0
                    laSpokes(5, 0) = HubTypes.Round
                    laSpokes(6, 0) = Val(uxHubDistanceTextBox.Text)

                    ' The sunburst column is added only for a positive spoke count. It leaves the
                    ' clear flag, hub type and distance at 0 so that only the hub column controls
                    ' clearing.
                    If Val(uxSpokeNumberTextBox.Text) > 0 Then
                        ReDim Preserve laSpokes(6, 1)
                        laSpokes(0, 1) = "CS"
                        laSpokes(1, 1) = 1
                        laSpokes(2, 1) = 0
                        laSpokes(3, 1) = GrillePatterns.Sunburst
                        laSpokes(4, 1) = Val(uxSpokeNumberTextBox.Text)
                        laSpokes(5, 1) = 0
                        laSpokes(6, 1) = 0
                    End If

                    ' The lites-high text is written to the line item as the LitesHighA attribute
                    ' before the square column is added. The new column's index follows the
                    ' current upper bound. With 5 spokes and 2 lites high, UBound is 1, so the
                    ' square column goes to index 2. With 0 spokes, it goes to index 1.
                    If Val(uxSquareLitesHighTextBox.Text) > 0 Then
                        goLineItem.SetAttribute("LitesHighA", uxSquareLitesHighTextBox.Text, Attributer.OperatorTypes.Equals, Attributer.MIDEVIOValueSetBy.MIDEVIOValueSetByProgram, Attributer.PrecedenceTypes.NoPrecedence)
                        lnBars = UBound(laSpokes, 2) + 1
                        ReDim Preserve laSpokes(6, lnBars)

                        laSpokes(0, lnBars) = "CS"
                        laSpokes(1, lnBars) = lnBars
                        laSpokes(2, lnBars) = 0
                        laSpokes(3, lnBars) = GrillePatterns.Square
                        laSpokes(4, lnBars) = 0
                        laSpokes(5, lnBars) = 0
                        laSpokes(6, lnBars) = 0
                    End If

                Case Else
                    ReDim laSpokes(6, 0)
                    laSpokes(0, 0) = "Sunburst"
                    laSpokes(1, 0) = 0
                    laSpokes(2, 0) = uxClearExistingBarsCheckBox.Checked
                    laSpokes(3, 0) = GrillePatterns.Sunburst
                    laSpokes(4, 0) = Val(uxSpokeNumberTextBox.Text)
                    laSpokes(5, 0) = HubTypes.Round
                    laSpokes(6, 0) = Val(uxHubDistanceTextBox.Text)
            End Select
        ElseIf uxLitePatternInternalRadioButton.Checked = True Then
            ReDim laSpokes(6, 0)
            laSpokes(0, 0) = "Internal"
            laSpokes(1, 0) = 0
            laSpokes(2, 0) = uxClearExistingBarsCheckBox.Checked
            laSpokes(3, 0) = GrillePatterns.Internal
            laSpokes(4, 0) = Val(uxSpokeNumberTextBox.Text)
            laSpokes(5, 0) = HubTypes.Round
            laSpokes(6, 0) = Val(uxHubDistanceTextBox.Text)
        ElseIf uxLitePatternSpokesOnlyRadioButton.Checked = True Then
            ' Spokes Only writes 0 for the hub type and distance, so any hub distance text is
            ' ignored.
            ReDim laSpokes(6, 0)
            laSpokes(0, 0) = "SpokesOnly"
            laSpokes(1, 0) = 0
            laSpokes(2, 0) = uxClearExistingBarsCheckBox.Checked
            laSpokes(3, 0) = GrillePatterns.SpokesOnly
            laSpokes(4, 0) = Val(uxSpokeNumberTextBox.Text)
            laSpokes(5, 0) = 0
            laSpokes(6, 0) = 0

        ElseIf uxLitePatternHubsOnlyRadioButton.Checked = True Then
            ' Hubs Only sends a spoke count of 0. It uses Custom as the pattern on circle heads
            ' and Star on every other window type.
            Select Case goBLDraw.WinEnum
                Case WindowTypes.CircleHead

                    ReDim laSpokes(6, 0)
                    laSpokes(0, 0) = "CS"
                    laSpokes(1, 0) = 0
                    laSpokes(2, 0) = uxClearExistingBarsCheckBox.Checked
                    laSpokes(3, 0) = GrillePatterns.Custom
                    laSpokes(4, 0) = 0
                    laSpokes(5, 0) = HubTypes.Round
                    laSpokes(6, 0) = Val(uxHubDistanceTextBox.Text)

                Case Else

                    ReDim laSpokes(6, 0)
                    laSpokes(0, 0) = "CS"
                    laSpokes(1, 0) = 0
                    laSpokes(2, 0) = uxClearExistingBarsCheckBox.Checked
                    laSpokes(3, 0) = GrillePatterns.Star
                    laSpokes(4, 0) = 0
                    laSpokes(5, 0) = HubTypes.Round
                    laSpokes(6, 0) = Val(uxHubDistanceTextBox.Text)
            End Select

        End If

        ' A False result from SpokeHub only shows a warning. The dialog still closes with OK, so
        ' callers cannot tell from DialogResult whether drawing succeeded.
        If Not goBLDraw.SpokeHub(laSpokes) Then
            MsgBox("Errors were encountered while drawing the bars.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Errors Drawing Bars")
        End If

        ' Reached only after SpokeHub returns. An error raised before this point goes to
        ' ErrorHandler, and the form stays open.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FStandard.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call HandleError(True, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Closes without building or drawing anything and has no error handler.
    ''' </summary>
    Private Sub uxCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxCancelButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Back and Next are mirror images. Each hides itself, shows the other button and swaps which
    ''' of the two panels is visible.
    ''' </summary>
    Private Sub uxNavigateBackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxNavigateBackButton.Click
        On Error GoTo ErrorHandler

        uxNavigateBackButton.Visible = False
        uxNavigateNextButton.Visible = True

        uxPanel1.Visible = True
        uxPanel2.Visible = False

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FStandard.uxNavigateBackButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call HandleError(True, Nothing)
        Exit Sub
    End Sub

    Private Sub uxNavigateNextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxNavigateNextButton.Click
        On Error GoTo ErrorHandler

        uxNavigateBackButton.Visible = True
        uxNavigateNextButton.Visible = False

        uxPanel1.Visible = False
        uxPanel2.Visible = True

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FStandard.uxNavigateNextButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call HandleError(True, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' The owner's icon is copied only when an owner was passed to Show or ShowDialog. OK starts
    ''' disabled until some input changes.
    ''' </summary>
    Private Sub FSpokeAndHub_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler

        Dim ldblDaylight(,) As Double

        If Me.Owner IsNot Nothing Then
            Me.Icon = Me.Owner.Icon
        End If

        uxOkButton.Enabled = False

        Call DisableOptions()

        ' Only column 0 of DLOCoords is read, and the text boxes stay empty when it returns
        ' Nothing.
        ldblDaylight = goBLDraw.DLOCoords

        If ldblDaylight Is Nothing = False Then
            ' Radius comes from row 4, width from row 3 minus row 1, and height from row 0 minus
            ' row 2. Each is passed to RoundIt with 3. For example, rows 3 and 1 of 40 and 10 give
            ' a width of 30.
            uxDloInfoRadiusTextBox.Text = RoundIt(ldblDaylight(4, 0), 3).ToString
            uxDloInfoWidthTextBox.Text = RoundIt(ldblDaylight(3, 0) - ldblDaylight(1, 0), 3).ToString
            uxDloInfoHeightTextBox.Text = RoundIt(ldblDaylight(0, 0) - ldblDaylight(2, 0), 3).ToString
        End If

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FStandard.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call HandleError(True, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Choosing either hub measurement option enables OK; there is no check that the values are
    ''' valid.
    ''' </summary>
    Private Sub OnHubRadioButtonCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxHubDistanceFromDloEdgeRadioButton.CheckedChanged, uxHubRadiusRadioButton.CheckedChanged
        On Error GoTo ErrorHandler

        uxOkButton.Enabled = True

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FStandard.OnHubRadioButtonCheckedChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call HandleError(True, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Any change to a pattern radio button enables OK, including the Sunburst default that
    ''' DisableOptions sets during Load.
    ''' </summary>
    Private Sub OnLitePatternRadioButtonCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxLitePatternRadialRadioButton.CheckedChanged, uxLitePatternSunburstRadioButton.CheckedChanged, uxLitePatternInternalRadioButton.CheckedChanged, uxLitePatternSpokesOnlyRadioButton.CheckedChanged, uxLitePatternHubsOnlyRadioButton.CheckedChanged
        On Error GoTo ErrorHandler

        uxOkButton.Enabled = True

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FStandard.OnLitePatternRadioButtonCheckedChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call HandleError(True, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Any edit to the spoke count, hub distance or lites-high text enables OK, including edits
    ''' made by code such as the "0" written in SetFormControls.
    ''' </summary>
    Private Sub OnTextBoxTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxSpokeNumberTextBox.TextChanged, uxHubDistanceTextBox.TextChanged, uxSquareLitesHighTextBox.TextChanged
        On Error GoTo ErrorHandler

        uxOkButton.Enabled = True

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FStandard.uxHubDistanceTextBox_TextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call HandleError(True, Nothing)
    End Sub

End Class
