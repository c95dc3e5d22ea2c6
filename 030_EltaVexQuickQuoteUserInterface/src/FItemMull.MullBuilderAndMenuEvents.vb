' Handles events for a mull-editing form: mull builder events, attribute panel changes, form
' teardown, and the main, context and help menu clicks. The builder and the sub-line list view
' refer to the same sub-line through the list's fifth column (SubItems(4)), which is compared
' ordinally with the event's LineItemID. An attribute change marks the line dirty, re-checks
' attributes, resets sub-line positions through the recursive UpdateSubLines, and rebuilds every
' sub-line when the driver collection reports them invalid. It then locks the form and starts
' m_attrChangedTimer. Most handlers share one error path: ErrMustStop may Resume and retry the
' failing statement; otherwise ErrorIn logs with EA_NORERAISE and HandleError reports.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.HuntERR31

Partial Class FItemMull
  Inherits System.Windows.Forms.Form

#Region "Mull Builder Events"

  ''' <summary>
  ''' A builder delete request is acted on only when the line item is not a JSysDrv mull; otherwise
  ''' it is dropped without any message.
  ''' </summary>
  Private Sub ctlMullBuilder_DeleteSubLine(sender As Object, e As ctlMullBuilder.DeleteSubLineEventArgs) Handles ctlMullBuilder.DeleteSubLine
    On Error GoTo ErrHandler

    'dont let JSystsdrvrs edit up the mull
    If m_lineitem.IsJSysDrvMull = False Then
      DeleteSubLine()
    End If

    Exit Sub
ErrHandler:
    ' When ErrMustStop returns True, Resume re-runs the statement that raised the error rather
    ' than continuing past it.
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.ctlMullBuilder_DeleteSubLine(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub ctlMullBuilder_EditSubLine(sender As Object, e As ctlMullBuilder.EditSubLineEventArgs) Handles ctlMullBuilder.EditSubLine
    On Error GoTo ErrHandler

    ' Editing goes ahead when sub-line editing is not disabled, or when the override flag is set
    ' even though editing is disabled.
    If m_disableSublineEdit = False OrElse m_disableOverRide = True Then
      For Each lvi As ListViewItem In uxSubLinesListView.Items

        ' Column 4 of each row holds the sub-line ID. The comparison is ordinal and
        ' case-sensitive, and only the first matching row is selected before DisplaySubLineItem is
        ' called.
        If String.Equals(lvi.SubItems(4).Text, e.LineItemID, StringComparison.Ordinal) Then
          lvi.Selected = True
          DisplaySubLineItem()
          Exit For
        End If
      Next
    End If

    ' The cursor is reset whether or not any row matched the ID.
    Me.Cursor = Cursors.Default

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.ctlMullBuilder_EditSubLine(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub ctlMullBuilder_RightMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ctlMullBuilder.RightMouseDown
    On Error GoTo ErrHandler

    ' e.Location is relative to the builder control, so the menu opens where the right click
    ' happened on that control.
    uxContextMenuStrip.Show(Me.ctlMullBuilder, e.Location)

    Me.Cursor = Cursors.Default
    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.ctlMullBuilder_RightMouseDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub ctlMullBuilder_SubLineMoved(sender As System.Object, e As System.EventArgs) Handles ctlMullBuilder.SubLineMoved
    On Error GoTo ErrHandler

    ' After a sub-line is moved, the mull is flagged invalid and its prices are zeroed before the
    ' screen is redrawn.
    m_mullIsValid = False
    ZeroOutPrices()
    RefreshScreen()

    Me.Cursor = Cursors.Default

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.ctlMullBuilder_SubLineMoved(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub ctlMullBuilder_SubLineSelected(sender As Object, e As ctlMullBuilder.SubLineSelectedEventArgs) Handles ctlMullBuilder.SubLineSelected
    On Error GoTo ErrHandler

    Dim sublineID As String = e.LineItemID

    ' Any earlier selection is cleared first, so only the builder's sub-line ends up selected. If
    ' no row matches, the list is left with nothing selected.
    uxSubLinesListView.SelectedItems.Clear()

    'show selected.
    For Each lvi As ListViewItem In uxSubLinesListView.Items

      If String.Equals(lvi.SubItems(4).Text, sublineID, StringComparison.Ordinal) Then
        lvi.Selected = True
        lvi.EnsureVisible()
        Exit For
      End If
    Next

    ' The toolbar is refreshed even when no row matched.
    RefreshToolBar()

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.ctlMullBuilder_SubLineSelected(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub ctlMullBuilder_Verified(sender As Object, e As ctlMullBuilder.VerifiedEventArgs) Handles ctlMullBuilder.Verified
    On Error GoTo ErrHandler

    ' RefreshAfterMullBuilder receives the builder's own verification result, and runs under a
    ' wait cursor.
    Dim oMullValidFlag As Boolean = e.MullIsValid

    Me.Cursor = Cursors.WaitCursor
    RefreshAfterMullBuilder(oMullValidFlag)
    Me.Cursor = Cursors.Default

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.ctlMullBuilder_Verified(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' Passing True disables every top-level control except uxScrollPanel, and every child of
  ''' uxTableLayoutPanel. Attribute panels are set ReadOnly rather than disabled. Unlike the event
  ''' handlers, errors here go to ErrorIn with EA_DEFAULT and HandleError is not called.
  ''' </summary>
  Private Sub LockForm(ByVal locked As Boolean)
    On Error GoTo ErrHandler

    For Each ctl As Control In Me.Controls
      ' the scroll panel is never locked
      If ctl IsNot uxScrollPanel Then
        ctl.Enabled = Not locked
      End If
    Next

    For Each ctl As Control In uxTableLayoutPanel.Controls
      If TryCast(ctl, AttributesPanel) IsNot Nothing Then
        TryCast(ctl, AttributesPanel).ReadOnly = locked
      Else
        ctl.Enabled = Not locked
      End If
    Next

    'If the form has no book codes then the book code combobox is disabled.
    'Therefore we need to disable the Book Code Lookup button.
    If Me.uxBookCodeComboBox.Items.Count = 0 Then
      Me.uxBookCodeLookupButton.Enabled = False
    End If

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemTemplates.LockForm(locked)", locked, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub


#End Region

#Region "Sub Line Attribute Events"

  Private Sub OnAttributesPanelAttributeChanged(sender As Object, e As AttributesPanel.AttributeChangedEventArgs) Handles uxAttributesPanel.AttributeChanged
    On Error GoTo ErrHandler

    ' The order matters. Attributes are checked, the C formula string is set, and positions are
    ' updated with a forced sweep before the validity check, so the check sees the updated
    ' sub-lines.
    m_lineItemIsDirty = True

    'make sure to update the sub line. 
    m_lineitem.CheckAllAttributes()
    m_lineitem.MullSubLines.SetCFormulaStr()
    UpdateSubLines(m_lineitem, True)

    If m_lineitem.MullSubLines.JSysDriverCollection.MullSubLinesValid() = False Then
      ' An invalid driver collection causes every sub-line to be deleted and rebuilt. The second
      ' CheckAllAttributes(True, True) then runs on the rebuilt set.
      DeleteAllSubLines(m_lineitem, m_detail)
      InitializeSubLinesForJSysDriver(False)
    End If

    m_lineitem.CheckAllAttributes(True, True)

    RefreshAttributePanels()
    ' Locking and enabling the timer are the last steps. If anything fails, the error path unlocks
    ' the form before logging, so the form is not left locked.
    LockForm(True)
    m_attrChangedTimer.Enabled = True

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ' Unlocking comes before ErrorIn and HandleError, so the form is usable again when the error
    ' is reported.
    LockForm(False)
    ErrorIn("FItemMull.OnAttributesPanelAttributeChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' Walks lineItem.MullSubLines and recurses into nested mulls. For each sub-line it re-checks
  ''' attributes, finds the quote detail by LineItemID and gets the print/draw cross-reference,
  ''' which decides whether PositionX and PositionY are reset to 0. Errors are logged with
  ''' EA_DEFAULT, and HandleError is not called.
  ''' </summary>
  Private Sub UpdateSubLines(ByVal lineItem As EltaVex.QuickQuote.Interfaces.Attributer.ILineItem, ByVal forceSweep As Boolean)
    Dim previousHaveSubLines As Boolean
    Dim xref As EltaVex.QuickQuote.Interfaces.ProductCatalogs.IPrintDrawXRef
    Dim currentDetail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail

    On Error GoTo ErrHandler

    ' This count is read from m_lineitem, not from the lineItem parameter. Recursive calls
    ' therefore still test the top-level item's driver collection, and the value is captured
    ' before any sub-line is touched.
    previousHaveSubLines = m_lineitem.MullSubLines.JSysDriverCollection.Count > 0

    'update the subline position. such as 0,0 for tall board. this function will clear the price. so call this first before call FItem.UpdateSubline
    For Each lineItemSubItem As EltaVex.QuickQuote.Interfaces.Attributer.ILineItem In lineItem.MullSubLines
      ' The comment above says this call clears the price, which is why it runs before the
      ' position logic.
      lineItemSubItem.CheckAllAttributes(forceSweep)

      currentDetail = m_quote.Details(lineItemSubItem.LineItemID)

      'get xref from w(x)b(y)
      xref = m_catalog.GetPrintDrawXref(lineItemSubItem)

      'determine if zeroing out coordinates is required
      If Not IsNumeric(xref.DimensionA) OrElse Not IsNumeric(xref.DimensionB) Then
        'The new submodel does not link to dimension defaults.
        lineItemSubItem.PositionX = 0
        lineItemSubItem.PositionY = 0
      ElseIf CDbl(xref.DimensionA) = 0 OrElse CDbl(xref.DimensionB) = 0 Then
        'The new submodel does not have dimensions.
        lineItemSubItem.PositionX = 0
        lineItemSubItem.PositionY = 0
      ElseIf previousHaveSubLines Then
        'do not zero out when deleting does not change the dimension.
        If Not String.Equals(currentDetail.BLDimensionA, xref.DimensionA, StringComparison.Ordinal) OrElse Not String.Equals(currentDetail.BLDimensionB, xref.DimensionB, StringComparison.Ordinal) Then
          lineItemSubItem.PositionX = 0
          lineItemSubItem.PositionY = 0
        End If
      End If

      If lineItemSubItem.IsMull = True Then
        ' The nested mull's own sub-lines are processed with the same forceSweep value.
        UpdateSubLines(lineItemSubItem, forceSweep)
      End If
    Next

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.UpdateSubLines(lineItem,forceSweep)", New Object() {lineItem, forceSweep}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub


  Private Sub OnAttributesPanelShowHelpRequest(sender As Object, e As AttributesPanel.ShowHelpRequestEventArgs) Handles uxAttributesPanel.ShowHelpRequest
    On Error GoTo ErrHandler

    ' Opens help for the attribute the panel reported.
    MiscFunctions.ShowHelpRequest(Me, e.Attribute)

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.OnAttributesPanelShowHelpRequest(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ' The line item's details are written to the log after ErrorIn and before the error is shown.
    QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineitem)
    HandleError(True, Nothing)
  End Sub

  Private Sub OnAttributesPanelShowUserWarning(sender As Object, e As AttributesPanel.ShowUserWarningEventArgs) Handles uxAttributesPanel.ShowUserWarning
    On Error GoTo ErrHandler

    Dim warningMessageText As String = e.WarningMessage
    ' Subscribers receive these args and can set Cancel to stop the dialog from being shown.
    Dim args As New FItem.ShowWarningMessageEventArgs(e.WarningMessage, False)
    RaiseEvent ShowUserWarning(Me, args)
    If args.Cancel = False Then
      Select Case True
        ' Select Case True runs the Case whose Like test is True. A message starting with "QQ|"
        ' loses that prefix, because Mid is 1-based and starts at the fourth character: "QQ|Check
        ' size" becomes "Check size". Any other message is shown unchanged.
        Case warningMessageText Like "QQ|*"
          'display to the user, this is set up in the attribute file for the item in question
          warningMessageText = Mid(warningMessageText, 4)
      End Select
      CustomControls.TaskDialog.TaskDialog.Show(warningMessageText, MsgBoxStyle.Information)
    End If

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.OnAttributesPanelShowUserWarning(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

#End Region

  ''' <summary>
  ''' Stops and disposes the generic and book code timers, clears the sub-line buttons, and closes
  ''' the calculator form. Each field is set to Nothing, so teardown that has already run is
  ''' skipped; FormClosed disposes the same timers. m_attrChangedTimer is released only in
  ''' FormClosed.
  ''' </summary>
  Private Sub FItemMull_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
    On Error GoTo ErrHandler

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

    ClearSubLineButtons()

    If m_calculatorForm IsNot Nothing Then
      m_calculatorForm.Close()
      m_calculatorForm.Dispose()
      m_calculatorForm = Nothing
    End If

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.Disposed(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' This handler has no On Error path. All three timers are stopped and released before Cancel and
  ''' the settings save run.
  ''' </summary>
  Private Sub FItemMull_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    If m_attrChangedTimer IsNot Nothing Then
      m_attrChangedTimer.Enabled = False
      m_attrChangedTimer.Dispose()
      m_attrChangedTimer = Nothing
    End If

    If m_bookCodeTimer IsNot Nothing Then
      m_bookCodeTimer.Enabled = False
      m_bookCodeTimer.Dispose()
      m_bookCodeTimer = Nothing
    End If

    If m_genericTimer IsNot Nothing Then
      m_genericTimer.Enabled = False
      m_genericTimer.Dispose()
      m_genericTimer = Nothing
    End If

    ' Cancel runs for any close that is not an OK result. Its exceptions are swallowed, so closing
    ' still completes and SaveFormUISettings is still attempted.
    If Me.DialogResult <> DialogResult.OK Then
      Try
        Cancel()
      Catch
      End Try
    End If

    Try
      SaveFormUISettings()
    Catch
    End Try
  End Sub


  Private Sub OnFItemShowUserWarning(sender As Object, e As FItem.ShowWarningMessageEventArgs)
    On Error GoTo ErrHandler

    ' The original sender and args object are passed on, so a Cancel set by outer subscribers is
    ' visible to whoever raised the FItem event.
    RaiseEvent ShowUserWarning(sender, e)

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.OnFItemShowUserWarning(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxSubLinesListView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles uxSubLinesListView.KeyUp
    On Error GoTo ErrHandler

    ' Delete takes effect on key release and uses the same JSysDrv guard as the builder's delete
    ' event.
    If e.KeyCode = Keys.Delete Then
      'dont let JSystsdrvrs edit up the mull
      If m_lineitem.IsJSysDrvMull = False Then
        DeleteSubLine()
      End If
    End If

    Me.Cursor = Cursors.Default
    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.uxSubLinesListView_KeyUp(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxHelpContentsMenuItem_Click(sender As Object, e As System.EventArgs) Handles uxHelpContentsMenuItem.Click
    On Error GoTo ErrHandler

    HelpFunctions.ShowHelp(Me, HelpFunctions.ShowFormHelp.enumHelpShowContents)

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.uxHelpContentsMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxHelpSearchMenuItem_Click(sender As Object, e As System.EventArgs) Handles uxHelpSearchMenuItem.Click
    On Error GoTo ErrHandler

    HelpFunctions.ShowHelp(Me, HelpFunctions.ShowFormHelp.enumHelpShowIndex)

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.uxHelpSearchMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxHelpWarrantyMenuItem_Click(sender As Object, e As System.EventArgs) Handles uxHelpWarrantyMenuItem.Click
    On Error GoTo ErrHandler

    ' The help file path is the catalog data folder plus CompanyEPCID followed by "Warranty.chm".
    ' For example, ID "AB" gives "<data folder>\ABWarranty.chm". Nothing is shown when that file
    ' does not exist.
    Dim warrantyPath As String = IO.Path.Combine(m_catalog.CatalogConfig.DataFolderName, String.Format("{0}Warranty.chm", m_catalog.CatalogConfig.CompanyEPCID))

    If IO.File.Exists(warrantyPath) Then
      Help.ShowHelp(Me, warrantyPath)
    End If

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.uxHelpWarrantyMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxHelpSalesSupportMenuItem_Click(sender As Object, e As System.EventArgs) Handles uxHelpSalesSupportMenuItem.Click
    On Error GoTo ErrHandler

    ' Using disposes the modal dialog once ShowDialog returns, and the same applies to the About
    ' box below.
    Using form As New FSalesSupportContacts
      form.InitializeObject(m_catalog)
      form.ShowDialog(Me)
    End Using

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.uxHelpSalesSupportMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxHelpAboutMenuItem_Click(sender As Object, e As System.EventArgs) Handles uxHelpAboutMenuItem.Click
    On Error GoTo ErrHandler

    Using form As New FAbout
      form.ShowDialog(Me)
    End Using

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.uxHelpAboutMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' There is no Handles clause, so this runs only for menu items attached to it with AddHandler.
  ''' The item's Tag must hold the file path as a String; another type makes CType fail, which lands
  ''' in the error path.
  ''' </summary>
  Private Sub OnHelpReleaseNotesClick(sender As Object, e As EventArgs)
    On Error GoTo ErrHandler

    Dim menuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
    Dim releaseNotesPath As String = CType(menuItem.Tag, String)
    If IO.File.Exists(releaseNotesPath) Then
      ' Process.Start opens the file with the application registered for its type.
      Process.Start(releaseNotesPath)
    End If

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.OnHelpReleaseNotesClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' The main menu item and the context menu item share one handler, so both act on the current
  ''' list selection the same way.
  ''' </summary>
  Private Sub OnOpenMenuItemClick(sender As Object, e As System.EventArgs) Handles uxItemOpenMenuItem.Click, uxContextOpenMenuItem.Click
    On Error GoTo ErrHandler

    DisplaySubLineItem()

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.OnOpenMenuItemClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxItemCloneMenuItem_Click(sender As Object, e As System.EventArgs) Handles uxItemCloneMenuItem.Click, uxContextCloneMenuItem.Click
    On Error GoTo ErrHandler

    CloneSubline()

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.uxItemCloneMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub OnDeleteMenuItemClick(sender As Object, e As System.EventArgs) Handles uxItemDeleteMenuItem.Click, uxContextDeleteMenuItem.Click
    On Error GoTo ErrHandler

    DeleteSubLine()

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.OnDeleteMenuItemClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub OnCopyAttributesMenuItemClick(sender As Object, e As System.EventArgs) Handles uxItemCopyAttributesMenuItem.Click, uxContextCopyAttributesMenuItem.Click
    On Error GoTo ErrHandler

    CopyAttributesToLikeItems()

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.OnCopyAttributesMenuItemClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxMullMenuItem_Click(sender As Object, e As EventArgs) Handles uxMullMenuItem.Click
    On Error GoTo ErrHandler

    ' CheckMullMenu runs when the top-level Mull menu is clicked, and CheckItemMenu does the same
    ' for the Item menu.
    CheckMullMenu()

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.uxMullMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxItemMenuItem_Click(sender As Object, e As EventArgs) Handles uxItemMenuItem.Click
    On Error GoTo ErrHandler

    CheckItemMenu()

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.uxItemMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxMullSaveMenuItem_Click(sender As Object, e As EventArgs) Handles uxMullSaveMenuItem.Click
    On Error GoTo ErrHandler

    ' Save runs under a wait cursor. If it raises, the error path does not reset the cursor.
    Me.Cursor = Cursors.WaitCursor
    SaveThisMullLineItem()
    Me.Cursor = Cursors.Default

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.uxMullSaveMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxMullPrintMenuItem_Click(sender As Object, e As EventArgs) Handles uxMullPrintMenuItem.Click
    On Error GoTo ErrHandler

    PrintMullLineItem()

    Exit Sub
ErrHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FItemMull.uxMullPrintMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

End Class
