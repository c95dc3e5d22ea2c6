' Event handlers for a line-item editing dialog: part number, book code and generic inputs, lookup
' dialogs, pricing, printing, attribute panels, keyboard shortcuts and form teardown. Part number,
' book code and generic changes are not applied at once; each handler restarts one of the form's
' timers (m_partNumberTimer, m_bookCodeTimer, m_genericTimer), so only the last change in a quick
' burst gets a tick. Attribute edits lock the form and start m_attrChangedTimer in the same way.
' The OK path saves through TrySaveLineItem and sets DialogResult.OK, and FormClosed calls Cancel
' whenever that result is missing. Most handlers use On Error GoTo: ErrMustStop can retry the
' failing statement through Resume, and otherwise the error goes to ErrorIn and HandleError, often
' after the line item is logged.
Partial Friend Class FItem
    Inherits Form

    ''' <summary>
    ''' Skipped while m_isLoading is set. The last value seen is kept in
    ''' m_previousCboPartNumberValue, so choosing the same text again does nothing; for example, a
    ''' previous value of "ab1" and a new text of "AB1" compare equal under OrdinalIgnoreCase.
    ''' </summary>
    Private Sub uxPartNumberComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxPartNumberComboBox.SelectedIndexChanged
        On Error GoTo ErrorHandler

        If Not m_isLoading Then
            Set_mbIsServicePart()

            ' The OrElse makes clearing the box a change when a previous value existed; if both
            ' are empty there is nothing to do.
            If Not String.IsNullOrEmpty(uxPartNumberComboBox.Text) OrElse
               Not String.IsNullOrEmpty(m_previousCboPartNumberValue) Then
                If Not String.Equals(m_previousCboPartNumberValue, uxPartNumberComboBox.Text, StringComparison.OrdinalIgnoreCase) Then
                    m_previousCboPartNumberValue = uxPartNumberComboBox.Text
                    ' Setting a Forms timer to disabled and then enabled starts its interval again
                    ' from zero, so each new change pushes the tick later.
                    m_partNumberTimer.Enabled = False
                    m_partNumberTimer.Enabled = True
                    ' OK is disabled so the dialog cannot be accepted while a part number change
                    ' is waiting for the timer.
                    uxOkButton.Enabled = False
                End If
            End If
        End If

        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the statement that failed again.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.uxPartNumberComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ' The line item is logged before HandleError so the report holds the item's state at the
        ' time of the failure.
        Call QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Only the Enter key commits the text box value. It has its own previous-value field, separate
    ''' from the combo box, but it restarts the same m_partNumberTimer.
    ''' </summary>
    Private Sub uxPartNumberTextBox_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles uxPartNumberTextBox.KeyPress
        On Error GoTo ErrorHandler

        ' Other keys pass through untouched, so typing alone never starts the timer.
        If e.KeyChar = ChrW(Keys.Enter) Then
            If Not m_isLoading Then
                Set_mbIsServicePart()

                If Not String.IsNullOrEmpty(uxPartNumberTextBox.Text) OrElse
                   Not String.IsNullOrEmpty(m_previousTxtPartNumberValue) Then
                    If Not String.Equals(m_previousTxtPartNumberValue, uxPartNumberTextBox.Text, StringComparison.OrdinalIgnoreCase) Then
                        m_previousTxtPartNumberValue = uxPartNumberTextBox.Text
                        m_partNumberTimer.Enabled = False
                        m_partNumberTimer.Enabled = True
                        uxOkButton.Enabled = False
                    End If
                End If
            End If
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.uxPartNumberTextBox_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxBookCodeLookupButton_Click(sender As Object, e As EventArgs) Handles uxBookCodeLookupButton.Click
        On Error GoTo ErrorHandler

        ' The current combo text is passed to the lookup form, and the Using block disposes the
        ' form once the dialog returns.
        Using bookCodeLookupForm As New EltaVex.QuickQuote.UserInterface.FBookCodeLookup(m_catalog,
                                                                                         m_lineItem,
                                                                                         uxBookCodeComboBox.Text)
            If bookCodeLookupForm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                ' A new, non-empty code counts only if it differs from the current text while
                ' ignoring case; otherwise the branch below just refreshes the panels and the
                ' screen.
                If Not String.IsNullOrEmpty(bookCodeLookupForm.SelectedBookCode) AndAlso
                   Not String.Equals(bookCodeLookupForm.SelectedBookCode, uxBookCodeComboBox.Text, StringComparison.OrdinalIgnoreCase) Then
                    ' The timer is stopped before the combo box is changed and restarted only
                    ' after the new code is in place, with a 250 ms interval.
                    m_bookCodeTimer.Enabled = False
                    Me.Cursor = Cursors.WaitCursor
                    ' FindString matches by prefix and ignores case: with items "ABC" and "ABD", a
                    ' code of "AB" selects "ABC", and the Text assignment below then sets the text
                    ' to "AB". It returns -1 when no item starts with the code.
                    uxBookCodeComboBox.SelectedIndex = uxBookCodeComboBox.FindString(bookCodeLookupForm.SelectedBookCode)
                    ' With no matching item, the list is cleared and only the typed code remains
                    ' as the text.
                    If uxBookCodeComboBox.SelectedIndex = -1 Then uxBookCodeComboBox.Items.Clear()
                    uxBookCodeComboBox.Text = bookCodeLookupForm.SelectedBookCode
                    m_bookCodeTimer.Interval = 250
                    m_bookCodeTimer.Enabled = True
                Else
                    RefreshAttributePanels()
                    RefreshScreen()
                End If
            End If
        End Using

        ' The cursor is reset after the lookup form is disposed, in every case where no error
        ' occurs.
        Me.Cursor = Cursors.Default

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.uxBookCodeLookupButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxCancelButton_Click(sender As Object, e As EventArgs) Handles uxCancelButton.Click
        On Error GoTo ErrorHandler

        ' Cancel is also called from FormClosed when the dialog result is not OK.
        Call Cancel()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxGenericLookupButton_Click(sender As Object, e As EventArgs) Handles uxGenericLookupButton.Click
        On Error GoTo ErrorHandler

        Dim tempDescription As String
        Dim tempGeneric As Interfaces.CatalogManager.IGeneric

        Using genericLookupForm As New FGenericLookup()
            ' The lookup is scoped by the product group, the current generic text, the price
            ' version, the entity and the parent line item.
            genericLookupForm.InitializeObject(m_catalog, m_productGroupId, uxGenericComboBox.Text, m_priceVersion, m_entityId, m_parentLineItem)
            If genericLookupForm.ShowDialog(Me) = DialogResult.OK Then
                If Not String.IsNullOrEmpty(genericLookupForm.SelectedGeneric.Description) Then
                    ' An empty selection counts as a change. The comparison uses the plain
                    ' Description with CompareMethod.Text, which ignores case.
                    If uxGenericComboBox.ComboBox.SelectedValue Is Nothing OrElse
                       0 <> StrComp(genericLookupForm.SelectedGeneric.Description, uxGenericComboBox.ComboBox.SelectedValue.ToString(), CompareMethod.Text) Then
                        m_genericTimer.Enabled = False
                        tempDescription = String.Empty
                        tempGeneric = genericLookupForm.SelectedGeneric
                        ' The text shown is the AlternateDescription when UseAlternateDescription
                        ' is set. For example, a generic whose Description is "Clear" and whose
                        ' alternate is "Clr glass" puts "Clr glass" in the box.
                        If tempGeneric.UseAlternateDescription Then
                            tempDescription = tempGeneric.AlternateDescription
                        Else
                            tempDescription = tempGeneric.Description
                        End If
                        tempGeneric = Nothing

                        ' FindString takes the first item whose text starts with the description;
                        ' the Text assignment below then forces the exact description.
                        uxGenericComboBox.SelectedIndex = uxGenericComboBox.FindString(tempDescription)
                        uxGenericComboBox.Text = tempDescription

                        'Only raise the timer when the generic descriptions do not match
                        m_genericTimer.Enabled = True
                    End If
                End If
            End If
        End Using

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.uxGenericLookupButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxOkButton_Click(sender As Object, e As EventArgs) Handles uxOkButton.Click
        On Error GoTo ErrorHandler

        ' Nothing changes if the save fails, and the dialog stays open. On success, the edited
        ' item is stored in m_lineItems under m_detail, and setting DialogResult.OK keeps
        ' FormClosed from calling Cancel.
        If TrySaveLineItem() Then
            m_lineItems(m_detail) = m_lineItem
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxPartNumberLookupButton_Click(sender As Object, e As EventArgs) Handles uxPartNumberLookupButton.Click
        On Error GoTo ErrorHandler

        Using partNumberLookupForm As New EltaVex.QuickQuote.UserInterface.FPartNumberLookup()
            ' The entity is looked up from m_entityId before the dialog opens, so a missing entity
            ' fails here and goes to the error handler.
            partNumberLookupForm.InitializeObject(m_catalog,
                                                  m_catalog.Entities.Item(m_entityId),
                                                  m_priceVersion)

            ' A selection counts only if it is non-empty and differs from m_itemId while ignoring
            ' case; DisplayLineItem then reloads the form for the new part number.
            If partNumberLookupForm.ShowDialog(Me) = DialogResult.OK AndAlso
               Not String.Equals(partNumberLookupForm.SelectedPartNumber, m_itemId, StringComparison.OrdinalIgnoreCase) AndAlso
               Not String.IsNullOrEmpty(partNumberLookupForm.SelectedPartNumber) Then
                m_itemId = partNumberLookupForm.SelectedPartNumber
                DisplayLineItem()
            End If
        End Using

        Me.Cursor = Cursors.Default

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.uxPartNumberLookupButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxPartTypesButton_Click(sender As Object, e As EventArgs) Handles uxPartTypesButton.Click
        On Error GoTo ErrorHandler

        Using partTypeSelectorForm As New FPartTypeSelector
            partTypeSelectorForm.InitializeObject(m_catalog, m_priceVersion)
            If partTypeSelectorForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The chosen group and type are stored in fields before the combo box is touched,
                ' so they are in place for whatever runs next.
                m_partTypeGroupResult = partTypeSelectorForm.PartTypeGroup
                m_partTypeResult = partTypeSelectorForm.PartType
                ' If the generic description already equals the combo text (ignoring case),
                ' changing the selection would change nothing, so the find results are shown
                ' directly. Otherwise FindStringExact selects the exact item, or -1 when none
                ' exists.
                If 0 = StrComp(partTypeSelectorForm.GenericDescription, uxGenericComboBox.Text, CompareMethod.Text) Then
                    DisplayPartTypeFindResults()
                Else
                    uxGenericComboBox.SelectedIndex = uxGenericComboBox.FindStringExact(partTypeSelectorForm.GenericDescription)
                End If
            End If
        End Using

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.uxPartTypesButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxPriceButton_Click(sender As Object, e As EventArgs) Handles uxPriceButton.Click
        On Error GoTo ErrorHandler

        Dim scorecard As String
        Dim forcePriceChange As Boolean

        ' Price, OK and Cancel are all disabled while pricing runs, so no second click or close
        ' can overlap it.
        Me.Cursor = Cursors.WaitCursor
        uxPriceButton.Enabled = False
        uxOkButton.Enabled = False
        uxCancelButton.Enabled = False

        ' Only a line item reported as ready is priced. Otherwise BuildScorecard supplies the
        ' text, which is shown only when it is not empty.
        If m_lineItem.IsReadyToBePriced = True Then
            forcePriceChange = False
            UIManager.QuoteFunctions.PriceItem(m_lineItem,
                                               m_detail,
                                               False,
                                               False,
                                               False,
                                               False,
                                               True,
                                               forcePriceChange)
            RefreshPricesFromLineItem()
            ' The controls are repositioned only when CheckForAlertBoxMessage returns True; the
            ' screen, drawing and toolbar are refreshed in either case.
            If CheckForAlertBoxMessage() Then PositionControls()
            RefreshScreen()
            RefreshDrawing()
            RefreshToolBar()
        Else
            scorecard = UIManager.QuoteFunctions.BuildScorecard(m_lineItem)
            If Not String.IsNullOrEmpty(scorecard) Then
                CustomControls.TaskDialog.TaskDialog.Show(scorecard, MsgBoxStyle.Information)
            End If
        End If

        uxOkButton.Enabled = True
        uxCancelButton.Enabled = True
        uxPriceButton.Enabled = True
        ' Add is re-enabled only when it is visible. Printing and DXF export are enabled once a
        ' base list price is shown.
        If uxAddButton.Visible Then uxAddButton.Enabled = True
        If Not String.IsNullOrEmpty(uxBaseListPriceTextBox.Text) Then
            uxPrintToolStripButton.Enabled = True
            uxItemPrintMenuItem.Enabled = True
            uxItemExportDxfMenuItem.Enabled = True
        End If
        Me.Cursor = Cursors.Default

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' On failure, the four price boxes are set to zero and the main buttons are enabled again
        ' before the error is reported, so the form stays usable.
        SetPrice(uxBaseListPriceTextBox, 0.0#)
        SetPrice(uxBaseNetPriceTextBox, 0.0#)
        SetPrice(uxQtyListPriceTextBox, 0.0#)
        SetPrice(uxQtyNetPriceTextBox, 0.0#)
        uxPriceButton.Enabled = True
        uxCancelButton.Enabled = True
        uxOkButton.Enabled = True
        Me.Cursor = Cursors.Default
        HuntERR31.HuntERR31.ErrorIn("FItem.uxPriceButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub PrintThisLineItem()
        On Error GoTo ErrorHandler

        ' Unsaved edits are first written to the in-memory line item, so the printout shows what
        ' is on screen.
        If m_lineItemIsDirty Then
            UIManager.QuoteFunctions.UpdateThisLineItemInMemory(m_lineItem, m_detail)
        End If

        ' The ItemKey check keeps the detail from being added twice when a new item is already
        ' present.
        If m_isNewLineItem AndAlso
           Not m_quote.Details.Contains(m_detail.ItemKey) Then
            'If the line item being edited is a new line item for the quote, add it to the quote temporarily. It will be removed below after printing. We cannot print a detail that is not part of the quote.
            m_quote.Details.Add(m_detail)
        End If

        Using printForm As New EltaVex.QuickQuote.UserInterface.FPrint(m_quote, m_detail, True)
            printForm.ShowDialog(Me)
        End Using

        ' The removal is tied to m_isNewLineItem, so an existing detail is never taken out of the
        ' quote by printing.
        If m_isNewLineItem AndAlso
           m_quote.Details.Contains(m_detail.ItemKey) Then
            'If the line item being edited is a new line item for the quote, remove it from the quote added above.
            m_quote.Details.Remove(m_detail)
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.PrintThisLineItem", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Only the form's direct child controls are visited, not nested ones. Attribute panels become
    ''' read-only instead of disabled, and every other control is enabled or disabled.
    ''' </summary>
    Private Sub LockForm(ByVal locked As Boolean)
        On Error GoTo ErrorHandler

        Dim oControl As Control
        Dim controlEnumerator As IEnumerator = Me.Controls.GetEnumerator()

        While controlEnumerator.MoveNext
            oControl = DirectCast(controlEnumerator.Current, Control)
            If TypeOf oControl Is AttributesPanel Then
                DirectCast(oControl, AttributesPanel).ReadOnly = locked
            Else
                oControl.Enabled = Not locked
            End If
        End While
        ' The enumerator is disposed only when it implements IDisposable.
        If TypeOf controlEnumerator Is IDisposable Then
            TryCast(controlEnumerator, IDisposable).Dispose()
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.LockForm(locked)", locked, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Marks the item dirty and re-checks all attributes before both panels are rebuilt, so each
    ''' panel shows the results of that check.
    ''' </summary>
    Private Sub OnAttributesPanelAttributeChanged(sender As Object, e As AttributesPanel.AttributeChangedEventArgs) Handles uxLeftAttributesPanel.AttributeChanged, uxRightAttributesPanel.AttributeChanged
        On Error GoTo ErrorHandler

        Me.Cursor = Cursors.WaitCursor
        m_lineItemIsDirty = True
        m_lineItem.CheckAllAttributes()
        ' The active control is captured before the panels are refreshed, so focus can be put back
        ' afterwards when the event asks for it and the control can still take focus.
        Dim lastActiveControl As Control = Me.ActiveControl

        uxLeftAttributesPanel.RefreshControls()
        uxRightAttributesPanel.RefreshControls()

        If e.RefreshFocus Then
            If lastActiveControl IsNot Nothing Then
                If lastActiveControl.CanFocus Then
                    lastActiveControl.Focus()
                End If
            End If
        End If

        ' The form stays locked until m_attrChangedTimer ticks. If anything fails, the error path
        ' unlocks it so the user is not left with a disabled form.
        LockForm(True)
        m_attrChangedTimer.Enabled = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        LockForm(False)
        HuntERR31.HuntERR31.ErrorIn("FItem.OnAttributesPanelAttributeChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub MIDEVIOAttributesPanel_ShowHelpRequest(sender As Object, e As AttributesPanel.ShowHelpRequestEventArgs) Handles uxLeftAttributesPanel.ShowHelpRequest, uxRightAttributesPanel.ShowHelpRequest
        On Error GoTo ErrorHandler

        ' Both attribute panels send help requests here, with the attribute that asked for help.
        MiscFunctions.ShowHelpRequest(Me, e.Attribute)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.MIDEVIOAttributesPanel_ShowHelpRequest(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub MIDEVIOAttributesPanel_ShowUserWarning(sender As Object, e As AttributesPanel.ShowUserWarningEventArgs) Handles uxLeftAttributesPanel.ShowUserWarning, uxRightAttributesPanel.ShowUserWarning
        On Error GoTo ErrorHandler

        ' Subscribers to this form's own ShowUserWarning event can set Cancel to stop the message
        ' box.
        Dim showUserWarningArgs As New ShowWarningMessageEventArgs(e.WarningMessage, False)
        RaiseEvent ShowUserWarning(Me, showUserWarningArgs)
        If Not showUserWarningArgs.Cancel Then
            Dim messageText As String = e.WarningMessage
            Select Case True
                ' A "QQ|" prefix is removed before the message is shown; "QQ|Check width" becomes
                ' "Check width", since Mid from position 4 skips three characters.
                Case messageText Like "QQ|*"
                    messageText = Mid(messageText, 4)
            End Select

            CustomControls.TaskDialog.TaskDialog.Show(messageText, MsgBoxStyle.Information)
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.MIDEVIOAttributesPanel_ShowUserWarning(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub FItem_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        On Error GoTo ErrorHandler

        ' The drawing image is disposed and cleared so the picture box no longer refers to a
        ' disposed bitmap.
        If uxDrawingPictureBox.Image IsNot Nothing Then
            uxDrawingPictureBox.Image.Dispose()
            uxDrawingPictureBox.Image = Nothing
        End If

        If m_filterComboBoxes IsNot Nothing Then
            ' Each filter combo box is unhooked from OnFilterSelectedIndexChanged and removed from
            ' the form's controls, and the list is then cleared.
            With m_filterComboBoxes.GetEnumerator
                Dim filterComboBox As ComboBox
                While .MoveNext
                    filterComboBox = .Current
                    RemoveHandler filterComboBox.SelectedIndexChanged, AddressOf OnFilterSelectedIndexChanged
                    Me.Controls.Remove(filterComboBox)
                End While
                .Dispose()
            End With

            m_filterComboBoxes.Clear()
            m_filterComboBoxes = Nothing
        End If

        ' Only m_attrChangedTimer is stopped here; the other four timers are disposed in
        ' FormClosed.
        If m_attrChangedTimer IsNot Nothing Then m_attrChangedTimer.Enabled = False
        m_lineItem = Nothing
        m_quote = Nothing
        m_parentLineItem = Nothing
        m_parentDetail = Nothing
        m_detail = Nothing

        ' The calculator form is closed and disposed along with this form.
        If m_calculatorForm IsNot Nothing Then
            m_calculatorForm.Close()
            m_calculatorForm.Dispose()
            m_calculatorForm = Nothing
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.Disposed(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' This handler uses no On Error handler. The steps that may throw are wrapped in empty
    ''' Try/Catch blocks, so closing always finishes.
    ''' </summary>
    Private Sub FItem_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Each timer is disabled before it is disposed, so no tick arrives on a form that is
        ' closing.
        If m_genericTimer IsNot Nothing Then
            m_genericTimer.Enabled = False
            m_genericTimer.Dispose()
            m_genericTimer = Nothing
        End If

        If m_bookCodeTimer IsNot Nothing Then
            m_bookCodeTimer.Enabled = False
            m_bookCodeTimer.Dispose()
            m_bookCodeTimer = Nothing
        End If

        If m_partNumberTimer IsNot Nothing Then
            m_partNumberTimer.Enabled = False
            m_partNumberTimer.Dispose()
            m_partNumberTimer = Nothing
        End If

        If m_filterDescriptionTimer IsNot Nothing Then
            m_filterDescriptionTimer.Enabled = False
            m_filterDescriptionTimer.Dispose()
            m_filterDescriptionTimer = Nothing
        End If

        ' Any close without OK, such as the title bar or Cancel, runs Cancel here; errors from it
        ' are ignored.
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then
            Try
                Call Cancel()
            Catch
            End Try
        End If

        ' The DrawingNameChanged handler is removed so the line item no longer refers back to this
        ' form.
        If m_lineItem IsNot Nothing Then
            RemoveHandler m_lineItem.DrawingNameChanged, AddressOf OnLineItemDrawingNameChanged
        End If

        Try
            SaveFormUISettings()
        Catch
        End Try
    End Sub

    Private Sub FItem_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        On Error GoTo ErrorHandler

        ' The drawing is redrawn each time the form gets focus.
        Call RefreshDrawing()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.Form_GotFocus(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub FItem_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        On Error GoTo ErrorHandler

        ' Layout is skipped while m_isLoading is set.
        If Not m_isLoading Then PositionControls()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.Resize(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub FItem_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        On Error GoTo ErrorHandler

        Select Case True
            ' Ctrl+D opens the debug form only when a line item exists, but the key is marked
            ' handled either way.
            Case e.KeyCode = Keys.D AndAlso e.Control = True
                If m_lineItem IsNot Nothing Then
                    Using objDebugForm As New FDebug(m_quote, m_detail, m_lineItem)
                        objDebugForm.ShowDialog(Me)
                    End Using
                End If
                e.Handled = True
            Case e.KeyCode = Keys.R AndAlso e.Control = True
                RefreshDrawing()
                e.Handled = True
            ' Alt+Enter opens the item properties on the Glass page, but only while that menu item
            ' is enabled.
            Case e.KeyCode = Keys.Return AndAlso e.Alt = True
                If uxItemPropertiesMenuItem.Enabled Then EditItemProperties(UIManager.Enumerations.ELineItemPropertyPages.Glass)
                e.Handled = True
        End Select

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FItem.KeyDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

End Class
