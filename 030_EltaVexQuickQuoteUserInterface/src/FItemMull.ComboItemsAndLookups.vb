' Holds part of the FItemMull form: the combo-box wrapper items, the conversion calculator window,
' door-code entry and lookup, and routines that switch lookup, drawing-number and door-code
' controls on or off. These routines work from the form's current state: m_lineitem,
' m_parentLineItem, m_detail, m_quote, m_catalog and m_calculatorForm. The wrappers let a combo
' box show readable text while each entry still carries its underlying value, and
' GetSelectedGeneric reads that value back. Most routines use On Error with ErrMustStop and
' ErrorIn: when ErrMustStop returns True, Resume re-runs the failing statement; otherwise the
' error is reported under the routine's name.
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager

Partial Friend Class FItemMull
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Wraps an IGeneric so a combo box lists its Description (through ToString) while the entry
    ''' still holds the IGeneric itself; GetSelectedGeneric casts the selected entry back to this
    ''' type.
    ''' </summary>
    Private NotInheritable Class MyGenericData
        Private m_generic As IGeneric

        Sub New(generic As IGeneric)
            m_generic = generic
        End Sub

        Public ReadOnly Property Generic() As IGeneric
            Get
                Return m_generic
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_generic.Description
        End Function
    End Class

    ''' <summary>
    ''' Pairs a book code with a generic string; the list shows only the book code (through
    ''' ToString) and keeps the generic with it for when the entry is picked.
    ''' </summary>
    Private NotInheritable Class MyBookCodeData
        Private m_bookcode As String
        Private m_generic As String

        Sub New(bookcode As String, generic As String)
            m_bookcode = bookcode
            m_generic = generic
        End Sub

        Public ReadOnly Property BookCode() As String
            Get
                Return m_bookcode
            End Get
        End Property

        Public ReadOnly Property Generic() As String
            Get
                Return m_generic
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_bookcode
        End Function
    End Class

    Private Sub ShowCalculator()
        On Error GoTo ErrorHandler

        ' The calculator form is created only on first use and then reused, so its state survives
        ' being hidden and shown again.
        If m_calculatorForm Is Nothing Then m_calculatorForm = New FCalculator
        ' A form that is already showing is brought to the front rather than shown a second time;
        ' Show(Me) makes this form its owner.
        If m_calculatorForm.Visible Then
            m_calculatorForm.Activate()
        Else
            m_calculatorForm.Show(Me)
        End If

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FItem.ShowCalculator", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub HideCalculator()
        On Error GoTo ErrorHandler

        If Not m_calculatorForm Is Nothing Then
            ' Hides rather than disposes, so ShowCalculator can reuse the same instance.
            m_calculatorForm.Hide()
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FItem.HideCalculator", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub m_calculatorForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_calculatorForm.VisibleChanged
        On Error GoTo HandleError
        ' Whenever the calculator becomes hidden, both the menu item and the toolbar button are
        ' unchecked so neither stays checked while the window is hidden.
        If Not CType(sender, Form).Visible Then
            uxViewConversionCalculatorMenuItem.Checked = False
            uxConversionCalculatorToolStripButton.Checked = False
        End If

        Exit Sub
HandleError:
        If ErrMustStop() Then Resume
        ' Event handlers report the error together with sender and e, then call HandleError.
        ErrorIn("FItemMull.m_calculatorForm_VisibleChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Public ReadOnly Property DetailKey() As String
        Get
            ' Gives an empty string, not Nothing, when no detail is loaded.
            If Not m_detail Is Nothing Then
                Return m_detail.ItemKey
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Private Sub uxLocationTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles uxLocationTextBox.Validating
        On Error GoTo HandleError

        ' The code is saved only if it passes IsValidDoorCode; e.Cancel is never set, so an
        ' invalid code does not keep the focus, it is just not saved.
        If IsValidDoorCode() Then
            SaveDoorCode()
        End If

        Exit Sub
HandleError:
        If ErrMustStop() Then Resume
        ErrorIn("FItemMull.uxLocationTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxDoorCodeLookupButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxDoorCodeLookupButton.Click
        On Error GoTo HandleError

        ' The lookup dialog starts from the current text and is disposed by Using; only an OK
        ' result writes the chosen code back, which is then checked and saved the same way as on
        ' Validating.
        Using dfmlookup As New FDoorCodeHelper(m_quote, uxLocationTextBox.Text)
            If dfmlookup.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                uxLocationTextBox.Text = dfmlookup.DoorCode
                If IsValidDoorCode() Then SaveDoorCode()
            End If
        End Using

        Exit Sub
HandleError:
        If ErrMustStop() Then Resume
        ErrorIn("FItemMull.uxDoorCodeLookupButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Changes only Enabled, and only while the button is visible. It is enabled when a line item
    ''' exists, neither the catalog config nor its special rules disable the lookup, the generic has
    ''' at least one non-blank match or size attribute, and any parent line item has no JSysDriver
    ''' records for its generic. Example: MatchAttributes {"", " "} and SizeAttributes {"W"}: both
    ''' match entries trim to empty, so the second loop runs and finds "W", and the button is
    ''' enabled.
    ''' </summary>
    Private Sub RefreshBookCodeLookupButton()
        On Error GoTo ErrorHandler

        If uxBookCodeLookupButton.Visible Then
            Dim visible As Boolean = True

            If m_lineitem Is Nothing Then
                visible = False
            ElseIf m_catalog.CatalogConfig.DisableBookcodeLookupScreen Then
                visible = False
            ElseIf m_catalog.SpecialRules.DisableBookCodeLookupScreen(m_lineitem) Then
                visible = False
            End If

            If visible = True Then
                Dim foundMatch As Boolean = False

                If Not foundMatch Then
                    For Each att As String In m_lineitem.Generic.MatchAttributes
                        If Not String.IsNullOrEmpty(Trim(att)) Then
                            foundMatch = True
                            Exit For
                        End If
                    Next
                End If

                If Not foundMatch Then
                    For Each att As String In m_lineitem.Generic.SizeAttributes
                        If Not String.IsNullOrEmpty(Trim(att)) Then
                            foundMatch = True
                            Exit For
                        End If
                    Next
                End If

                visible = foundMatch
            End If


            If visible = True Then
                ' A top-level item with no parent skips this check, so only the attribute test
                ' decides.
                If Not m_parentLineItem Is Nothing Then
                    If m_parentLineItem.MullSubLines.JSysDriverCollection.GenericHasJSysDriverRecords = True Then
                        visible = False
                    End If
                End If
            End If

            uxBookCodeLookupButton.Enabled = visible
        End If

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FItemMull.RefreshBookCodeLookupButton", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub RefreshDrawingNumberControls()
        ' A disabled text box gets the Control back colour so it looks read-only; an enabled one
        ' gets the Window colour back.
        If (Not m_lineitem Is Nothing) AndAlso m_lineitem.IsDrawingEnabled Then
            uxDrawingNumberLabel.Enabled = True
            uxDrawingNumberTextBox.Enabled = True
            uxDrawingNumberTextBox.BackColor = SystemColors.Window
        Else
            uxDrawingNumberLabel.Enabled = False
            uxDrawingNumberTextBox.Enabled = False
            uxDrawingNumberTextBox.BackColor = SystemColors.Control
        End If
    End Sub

    Private Sub RefreshDoorCodeControls()
        ' Acts only on replacement orders for a top-level item with no parent; in every other case
        ' these controls are left as they are. When it acts, they are enabled exactly when a line
        ' item is loaded.
        If m_quote.IsReplacementOrder AndAlso m_parentLineItem Is Nothing Then
            Dim enabled As Boolean = True
            If m_lineitem Is Nothing Then enabled = False
            uxLocationLabel.Enabled = enabled
            uxLocationTextBox.Enabled = enabled
            uxDoorCodeLookupButton.Enabled = enabled
        End If
    End Sub

    Private Sub uxNotesToolStripButton_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxNotesToolStripButton.Click
        Dim detailNotes As IDetailNotes = m_detail.DetailNotes

        If Not detailNotes Is Nothing Then
            ' The disclaimer shown in the notes dialog is formatted with the configured company
            ' short name.
            Dim disclaimer As String = String.Format(My.Resources.I18nFItemMull.NOTENotesAreNOTINCLUDEDInTheOrderTransferredTo_0_, QQContainer.Configuration.CompanyShortName)
            Using tf As New FText(My.Resources.I18nFItem.EnterNotes, disclaimer, detailNotes.Notes)

                ' Notes are saved only on OK; the notes icon is refreshed afterwards whatever the
                ' dialog result.
                If tf.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    detailNotes.Notes = tf.EnteredText
                    detailNotes.Save()
                End If
            End Using

            SetNotesIcon(m_detail)
        End If
    End Sub

    Private Sub uxHelpEgressCalculatorMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxHelpEgressCalculatorMenuItem.Click
        ' Process.Start hands the resource URL to the system's default handler.
        System.Diagnostics.Process.Start(My.Resources.I18nFItemMull.EgressCalculatorUrl)
    End Sub

    Private Sub uxPerformanceDataToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxPerformanceDataToolStripButton.Click
        ' Opens the line item property pages at the door performance page.
        EditItemProperties(UIManager.Enumerations.ELineItemPropertyPages.DoorPerformance)
    End Sub

    Private Function GetSelectedGeneric() As IGeneric
        ' Returns Nothing when nothing is selected; any selected entry is expected to be a
        ' MyGenericData, since CType throws InvalidCastException for any other type.
        Dim generic As IGeneric = Nothing
        If uxGenericComboBox.SelectedItem IsNot Nothing Then
            generic = CType(uxGenericComboBox.SelectedItem, MyGenericData).Generic
        End If

        Return generic
    End Function

    ''' <summary>
    ''' Signature for warning events; it reuses the event-args type nested in FItem.
    ''' </summary>
    Public Delegate Sub ShowUserWarningEventHandler(ByVal sender As Object, ByVal e As FItem.ShowWarningMessageEventArgs)

End Class
