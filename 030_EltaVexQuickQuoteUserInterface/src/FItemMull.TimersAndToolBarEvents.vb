' Handles the mull line item form's menu, toolbar, keyboard and timer events, passing each one to
' the form's own worker methods (property pages, cloning, deleting, pricing, printing, redrawing).
' Two timers check typed combo box text after a delay. Each tick turns its timer off and then
' matches the text against the list. If there is no match, it focuses the box, selects the text,
' sets the interval to 15000 and shows a not-found message. A confirmed book code change deletes
' and rebuilds the sublines, then redraws, revalidates, reprices and marks the line item dirty.
' The handlers share m_lineitem, m_detail, m_quote, m_lineItems, m_mullIsValid and
' m_lineItemIsDirty, and they disable OK, Cancel or Price while the work runs.
Imports EltaVex.CustomControls.TaskDialog
Imports EltaVex.Localization
Imports EltaVex.QuickQuote.Extensions.IQuoteExtensions
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions
Imports NLog
Imports EltaVex.QuickQuote.UIManager.Enumerations

Partial Friend Class FItemMull
  Inherits System.Windows.Forms.Form

#Region "Member Vars"

#End Region

#Region "Event Sinks"
  ''' <summary>
  ''' The menu item opens the eComment property page, the same page the comments toolbar button and
  ''' Alt+Enter open.
  ''' </summary>
  Private Sub uxMullPropertiesMenuItem_Click(sender As Object, e As EventArgs) Handles uxMullPropertiesMenuItem.Click
    On Error GoTo ErrHandler

    EditItemProperties(ELineItemPropertyPages.eComment)
    Exit Sub

ErrHandler:
    ' When ErrMustStop returns True, Resume runs the failing statement again. Otherwise ErrorIn
    ' gets the method name and arguments with EA_NORERAISE, and HandleError(True, Nothing)
    ' follows; the other event handlers here repeat this pattern.
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.uxMullPropertiesMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxMullCloseMenuItem_Click(sender As Object, e As EventArgs) Handles uxMullCloseMenuItem.Click
    On Error GoTo ErrHandler

    CloseMullLineItem()
    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.uxMullCloseMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' The toolbar button and the menu item share this handler. The control that raised the click
  ''' supplies the Checked state, and the other control is set to match so the two never disagree
  ''' before the calculator is shown or hidden.
  ''' </summary>
  Private Sub OnViewConversionCalculatorClick(sender As Object, e As EventArgs) Handles uxConversionCalculatorToolStripButton.Click, uxViewConversionCalculatorMenuItem.Click
    On Error GoTo ErrHandler

    Dim bIsChecked As Boolean = False
    If sender Is uxConversionCalculatorToolStripButton Then
      bIsChecked = uxConversionCalculatorToolStripButton.Checked
      uxViewConversionCalculatorMenuItem.Checked = bIsChecked
    Else
      bIsChecked = uxViewConversionCalculatorMenuItem.Checked
      uxConversionCalculatorToolStripButton.Checked = bIsChecked
    End If

    If bIsChecked Then
      ShowCalculator()
    Else
      HideCalculator()
    End If

    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.OnViewConversionCalculatorClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' There is no Handles clause, so this runs only for menu items wired to it with AddHandler. The
  ''' sender must be a ToolStripMenuItem or DirectCast throws, and the item's display text is what
  ''' ViewMullRules receives.
  ''' </summary>
  Private Sub OnViewMullRules(sender As Object, e As EventArgs)
    On Error GoTo ErrHandler

    Dim mi As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
    ViewMullRules(mi.Text)
    Cursor = Cursors.Default

    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.OnViewMullRules(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' Checks the typed book code after a delay. Nothing happens when the text matches the current
  ''' BookCodeID ignoring case (for example "abc" against "ABC") or when the text is empty; a
  ''' different code found in the list rebuilds the sublines.
  ''' </summary>
  Private Sub moBookCodeTimer_Timer(sender As Object, e As EventArgs) Handles m_bookCodeTimer.Tick
    On Error GoTo ErrHandler

    Dim sBookCodeID As String = String.Empty
    Dim iIndex As Integer = 0
    Dim sMsg As String = String.Empty
    Dim iDialogResults As Integer = 0

    ' The timer is turned off first so each arming produces one tick; the not-found branch below
    ' changes Interval but leaves the timer off.
    m_bookCodeTimer.Enabled = False

    If Not (m_lineitem Is Nothing) Then sBookCodeID = m_lineitem.BookCodeID
    If String.Equals(sBookCodeID, uxBookCodeComboBox.Text, StringComparison.OrdinalIgnoreCase) Then
      'the book code has not changed
    ElseIf Not String.IsNullOrEmpty(uxBookCodeComboBox.Text) Then
      Cursor = Cursors.WaitCursor
      Dim sText As String
      ' OK stays disabled while sublines are rebuilt, so the form cannot be accepted halfway; the
      ' end of the method, or the No answer, turns it back on.
      uxOkButton.Enabled = False

      iIndex = -1
      ' FindStringExact runs only when the list has items; an empty list keeps -1, which forces
      ' the repopulate-and-search step below.
      If uxBookCodeComboBox.Items.Count >= 1 Then iIndex = uxBookCodeComboBox.FindStringExact(uxBookCodeComboBox.Text)
      ' Not in the current list: trim the text, blank the box, reload the list and search again.
      ' For example, " B12 " is looked up as "B12" after PopulateBookCodeCombo.
      If iIndex = -1 Then
        'we have to search through the list anyway so do any cleanup here like spaces
        sText = Trim(uxBookCodeComboBox.Text)

        'Setting the text also does a SelectAll, this keeps the box looking blank until
        ' something gets entered so user's don't get confused...
        uxBookCodeComboBox.Text = String.Empty 'leaves the quote number combo box empty/loose focus

        PopulateBookCodeCombo()

        If Not String.IsNullOrEmpty(sText) Then
          iIndex = uxBookCodeComboBox.FindStringExact(sText)
          If iIndex = -1 Then
            'Put the text back in the box so the user can see what they typed in and error dialoge didnot find
            'and then move the cursor back to the end of the box
            uxBookCodeComboBox.Text = sText
            ' Selects the last typed character, so for "B12" (length 3) SelectionStart is 2 and
            ' SelectionLength is 1.
            uxBookCodeComboBox.SelectionStart = Len(sText) - 1
            uxBookCodeComboBox.SelectionLength = 1
          End If
        End If
      End If

      ' A match was found, either right away or after reloading the list. With a line item, a
      ' changed code rebuilds it; without one, the line item is displayed and then filled.
      If iIndex <> -1 Then
        'Don't change the selected index we could already be set for the same one that was retrieved
        uxBookCodeComboBox.SelectedIndex = iIndex

        'Now do the work of populating or adding sublines to the line item
        '(see also below inside the if iIndex = -1 for the next stage of this logic
        If Not (m_lineitem Is Nothing) Then
          ' Only a real difference between the line item's "bookcode" attribute response and the
          ' combo text triggers the delete-and-rebuild sequence.
          If Not String.Equals(m_lineitem.MIDEVIOAttributes.Item("bookcode").ResponseStringValue, uxBookCodeComboBox.Text, StringComparison.OrdinalIgnoreCase) Then
            'Warn the user if they are going to cause the delete of existing subline items at all
            If m_lineitem.MullSubLines.Count > 0 AndAlso m_lineitem.IsReadyToBePriced Then
              iDialogResults = TaskDialog.Show(
                My.Resources.I18nFItemMull.ChangingTheBookCodeWillDeleteTheExistingUnitsClickYesToProceedOrNoToCancelTheBookCodeChange,
                MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question)
              ' No puts back the old book code text, turns OK and the cursor back on, and leaves
              ' before anything is deleted or changed.
              If iDialogResults = vbNo Then
                uxBookCodeComboBox.Text = m_lineitem.BookCodeID
                uxOkButton.Enabled = True
                Cursor = Cursors.Default
                Exit Sub
              End If
            End If

            'We need to delete all existing subline items
            DeleteAllSubLines(m_lineitem, m_detail)

            'We need to clean up the BookcodeID but not the module level BookCodeID 
            m_lineitem.ChangeBookCodeID(uxBookCodeComboBox.Text)

            'Then we should get the new book code and figure out if there is more than 1 sub line item to create.
            'change the book code
            m_detail.BookCode = uxBookCodeComboBox.Text

            'Now do the work of populating or adding sublines to the line item
            If Not m_lineitem.MullSubLines.JSysDriverCollection.MullSubLinesValid Then
              ' When the driver collection reports its sublines invalid, they are deleted again
              ' and rebuilt with InitializeSubLinesForJSysDriver(True); otherwise they are filled
              ' from the new book code.
              DeleteAllSubLines(m_lineitem, m_detail)
              InitializeSubLinesForJSysDriver(True)
            Else
              PopulateSubLinesBasedOnBookCode()
            End If

            ' After the rebuild the panels and drawings are refreshed and the mull is revalidated.
            ' Discounts are applied to the line item before its prices are read back into the
            ' form.
            RefreshAttributePanels()

            'Re-do the Drawings 
            ReDoDrawings()

            'Check if the mull is valid
            m_mullIsValid = ctlMullBuilder.IsMullValid(True)

            'Now set the discount info
            QuoteFunctions.SetLineItemDiscountProperties(m_lineitem, m_detail, m_quote)
            RefreshPricesFromLineItem()

            m_detail.BookCode = uxBookCodeComboBox.Text

            'indicate that we have changed something in the lineitem
            m_lineItemIsDirty = True
          End If
        Else
          ' This branch reads m_lineitem.MullSubLines right after DisplayLineItem, so it depends
          ' on that call having set m_lineitem. It does not set m_lineItemIsDirty or
          ' m_mullIsValid.
          DisplayLineItem(False)

          If Not m_lineitem.MullSubLines.JSysDriverCollection.MullSubLinesValid Then
            InitializeSubLinesForJSysDriver(True)
          Else
            PopulateSubLinesBasedOnBookCode()
          End If

          ReDoDrawings()
          RefreshSubLinesList(Nothing, True, False)
          RefreshPricesFromLineItem()
          m_detail.BookCode = uxBookCodeComboBox.Text
        End If
      Else
        'Show the error saying you cant choose it only

        If Not String.IsNullOrEmpty(uxBookCodeComboBox.Text) Then
          ' Not found even after reloading. Focus and select the whole text so retyping replaces
          ' it, and lengthen the interval to 15000 for the next time the timer is turned on.
          If uxBookCodeComboBox.CanFocus Then uxBookCodeComboBox.Focus()

          ControlFunctions.SelectAll(uxBookCodeComboBox)

          m_bookCodeTimer.Interval = 15000

          sMsg = String.Format(
            My.Resources.I18nFItemMull.TheBookCodeYouEnteredCouldNotBeFound0PleaseReTypeItOrSelectItFromTheDropdownList, vbCrLf)

          TaskDialog.Show(sMsg, MsgBoxStyle.Exclamation, My.Resources.I18nFItemMull.BookCodeNotFound)
        End If
      End If
    End If

    ' Every path ends here except the No answer, which restores these settings itself.
    uxOkButton.Enabled = True
    Cursor = Cursors.Default

    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.moBookCodeTimer_Timer(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' Handles the product combo after a delay. OK, Cancel and Price are all disabled while the line
  ''' item is redisplayed or the not-found message is shown.
  ''' </summary>
  Private Sub m_genericTimer_Tick(sender As Object, e As EventArgs) Handles m_genericTimer.Tick
    On Error GoTo ErrHandler

    Cursor = Cursors.WaitCursor

    m_genericTimer.Enabled = False
    uxOkButton.Enabled = False
    uxCancelButton.Enabled = False
    uxPriceButton.Enabled = False

    ' A selected product clears the book code text and its list before the line item is
    ' redisplayed and its sublines are refreshed.
    If uxGenericComboBox.SelectedIndex <> -1 Then
      uxBookCodeComboBox.Text = String.Empty
      uxBookCodeComboBox.Items.Clear()

      DisplayLineItem(False)
      RefreshSubLinesList(Nothing, True, False)
    Else
      Dim sMsg As String
      Dim selectedGeneric As IGeneric = GetSelectedGeneric()

      ' With no list selection, the typed text is resolved through GetSelectedGeneric. Only a
      ' Nothing result shows the message; a non-Nothing result redisplays nothing.
      If selectedGeneric Is Nothing Then
        If uxGenericComboBox.CanFocus Then uxGenericComboBox.Focus()

        ControlFunctions.SelectAll(uxGenericComboBox)

        m_genericTimer.Interval = 15000

        sMsg = String.Format(
          My.Resources.I18nFItemMull.TheProductYouEnteredCouldNotBeFound0PleaseReTypeItOrSelectItFromTheDropdownList,
          vbCrLf)

        TaskDialog.Show(sMsg, MsgBoxStyle.Exclamation, My.Resources.I18nFItemMull.ProductNotFound)
      End If
    End If

    ' When the verify button is hidden, the mull is validated right away and the Verified handler
    ' is called directly with the result.
    If Not (m_lineitem Is Nothing) Then
      If Not m_showMullVerifyButton Then
        ctlMullBuilder_Verified(ctlMullBuilder, New ctlMullBuilder.VerifiedEventArgs(ctlMullBuilder.IsMullValid(False)))
      End If
    End If

    ' Prices are zeroed after any product change. SetPriceButtonEnabled decides on the Price
    ' button, while OK and Cancel are simply turned back on.
    ZeroOutPrices()
    SetPriceButtonEnabled()

    ' Clears the selection highlight left in a disabled product box.
    If Not uxGenericComboBox.Enabled Then uxGenericComboBox.SelectionLength = 0
    uxOkButton.Enabled = True
    uxCancelButton.Enabled = True
    Cursor = Cursors.Default
    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.m_genericTimer_Tick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' Wired through AddHandler. The clicked button's or menu item's Tag must hold an IProductGroup;
  ''' any other sender leaves igroup as Nothing, and Nothing is still passed to AddSubLineItem.
  ''' </summary>
  Private Sub OnNewMenuItemClick(sender As Object, e As EventArgs)
    On Error GoTo ErrHandler

    Dim igroup As IProductGroup = Nothing

    If TypeOf sender Is ToolStripButton Then
      Dim tsb As ToolStripButton = DirectCast(sender, ToolStripButton)
      igroup = DirectCast(tsb.Tag, IProductGroup)
    ElseIf TypeOf sender Is ToolStripMenuItem Then
      Dim tsmi As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
      igroup = DirectCast(tsmi.Tag, IProductGroup)
    End If

    AddSubLineItem(igroup)
    Cursor = Cursors.Default

    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.OnNewMenuItemClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    ' Besides reporting, the line item's state is logged through m_logger before HandleError.
    QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineitem)
    HandleError(True, Nothing)
  End Sub

  Sub uxCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxCancelButton.Click
    On Error GoTo ErrHandler
    Cancel()
    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineitem)
    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' Copies the selected subline as many times as the user asks, up to a total of 36 sublines.
  ''' Select Case True takes the first case that is True, so the limit check runs before the
  ''' selection check.
  ''' </summary>
  Private Sub CloneSubline()
    On Error GoTo ErrHandler
    Dim sSeq As String = String.Empty
    Dim iReqNum As Integer = 0
    Dim iNdx As Integer

    Select Case True
      Case m_lineitem Is Nothing 'should never happen
      Case uxSubLinesListView.Items.Count >= 36
        TaskDialog.Show(
          My.Resources.I18nFItemMull.TheMaximumOf36SublineUnitsHasBeenReachedNoMoreUnitsMayBeAdded, MsgBoxStyle.Exclamation,
          My.Resources.I18nFItemMull.CannotCloneTooManyUnits)
      Case uxSubLinesListView.SelectedItems.Count = 0 'Nothing to do
      Case Else
        ' Column index 4 of the selected row holds the key used to look up the source detail in
        ' m_quote.Details.
        sSeq = uxSubLinesListView.SelectedItems(0).SubItems.Item(4).Text
        If Not String.IsNullOrEmpty(sSeq) Then
          ' Cancel returns an empty string, which is ignored without a message; non-numeric text
          ' gets a warning; negative numbers fall through because only counts above zero clone.
          Dim sReqNum As String = InputBox(
            String.Format(My.Resources.I18nFItemMull.HowManyCopiesDoYouWant0ToMakeOfTheSelectedUnit, vbCrLf), My.Resources.I18nFItemMull.HowManyClones, "1")

          If IsNumeric(sReqNum) Then
            iReqNum = CInt(sReqNum)
            ' The first limit check uses the list view count, this one uses MullSubLines.Count.
            ' With 30 sublines, asking for 7 gives 37, which is over 36 and is refused; asking for
            ' 6 is allowed.
            If iReqNum + m_lineitem.MullSubLines.Count > 36 Then
              TaskDialog.Show(
                String.Format(My.Resources.I18nFItemMull.TheValueYouEnteredWouldIncreaseThe0NumberOfSublinesPastTheLimitOf36, vbCrLf),
                MsgBoxStyle.Exclamation, My.Resources.I18nFItemMull.InvalidValue)
              iReqNum = 0
            End If
          Else
            If Not String.IsNullOrEmpty(sReqNum) Then
              TaskDialog.Show(
                String.Format(
                  My.Resources.I18nFItemMull.YouMustOnlyEnterANumericValue0AllOtherValuesWillBeIgnored, vbCrLf),
                MsgBoxStyle.Exclamation, My.Resources.I18nFItemMull.InvalidValue)
            End If
          End If
        End If
    End Select

    If iReqNum > 0 Then
      Cursor = Cursors.WaitCursor

      ' Each copy takes the next mull line number after the last saved one. If the last is 4, the
      ' copies get 5, 6 and so on, because each copy is added and saved before the next number is
      ' read.
      Dim srcDetail As IDetail = m_quote.Details.Item(sSeq)
      Dim srcLineItem As ILineItem = m_lineItems.Item(srcDetail)
      Dim iDet As IDetail = Nothing

      For iNdx = 1 To iReqNum
        iDet = srcDetail.Copy(False, False)
        iDet.MullLineNumber = m_quote.Details.GetLastMullLineNumber(m_detail.ItemKey) + 1
        m_quote.Details.Add(iDet)
        iDet.Save()

        ' The line item copy is keyed to the new detail's ItemKey, added to the mull, mapped in
        ' m_lineItems, then discounted, priced and written to memory one by one.
        Dim ilineitm As ILineItem = srcLineItem.Copy(iDet.ItemKey)
        m_lineitem.MullSubLines.Add(ilineitm, String.Empty, -1.0F, -1.0F, Nothing, True)
        m_lineItems.Item(iDet) = ilineitm

        QuoteFunctions.SetLineItemDiscountProperties(ilineitm, iDet, m_quote)
        QuoteFunctions.PriceItem(ilineitm, iDet, True, True, True, True, True, False)

        'Update the data in the list 
        QuoteFunctions.UpdateThisLineItemInMemory(ilineitm, iDet)
      Next

      ' Details are flushed once after the loop. iDet then holds the last copy, which
      ' RefreshSubLinesList selects.
      m_quote.Details.Flush()

      ReDoDrawings()

      RefreshSubLinesList(iDet.ItemKey, True, False)
      RefreshToolBar()
      ZeroOutPrices()
      SetPriceButtonEnabled()
      ' Clearing the flag forces the next Price click to revalidate the mull, which now has more
      ' units.
      m_mullIsValid = False

      Cursor = Cursors.Default
    End If
    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    ' Unlike the event handlers, this passes EA_DEFAULT and no HandleError call follows.
    HuntERR31.HuntERR31.ErrorIn("FItemMull.CloneSubline", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Stores the validity result from the mull builder and marks the line item dirty. Attributes are
  ''' rechecked before prices are zeroed and the screen, subline list and panels are refreshed.
  ''' </summary>
  Private Sub RefreshAfterMullBuilder(ibMullIsValid As Boolean)
    On Error GoTo ErrHandler
    m_mullIsValid = ibMullIsValid

    'indicate that we have changed something in the lineitem
    m_lineItemIsDirty = True

    m_lineitem.CheckAllAttributes()
    ZeroOutPrices()
    RefreshScreen()
    RefreshSubLinesList(Nothing, False, False)
    RefreshAttributePanels()
    Cursor = Cursors.Default
    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.RefreshAfterMullBuilder(ibMullIsValid)", ibMullIsValid, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Refresh repaints the disabled buttons right away, since pricing runs on the UI thread before
  ''' the form can repaint itself.
  ''' </summary>
  Sub uxPriceButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxPriceButton.Click
    On Error GoTo ErrHandler

    Cursor = Cursors.WaitCursor
    uxPriceButton.Enabled = False
    uxOkButton.Enabled = False
    uxOkButton.Refresh()
    uxCancelButton.Enabled = False
    uxCancelButton.Refresh()

    'Check if the mull is valid if we haven't already been through this loop for this line
    'If it is not then reset it to the new value
    If Not m_mullIsValid Then m_mullIsValid = (ctlMullBuilder.IsMullValid(False))
    If m_mullIsValid Then
      QuoteFunctions.SetLineItemDiscountProperties(m_lineitem, m_detail, m_quote)
      QuoteFunctions.PriceItem(m_lineitem, m_detail, False, True, False, False, True, False)
      RefreshPricesFromDetail()
      RefreshScreen()
      RefreshAlertBox()
    Else
      ' An invalid mull is not priced; the scorecard text is shown only when it is not empty.
      Dim msg As String = QuoteFunctions.BuildScorecard(m_lineitem)
      If Not String.IsNullOrEmpty(msg) Then
        TaskDialog.Show(msg, MsgBoxStyle.Information)
      End If
    End If

    RefreshAttributePanels()
    RefreshSubLinesList(Nothing, True, False)
    uxOkButton.Enabled = True
    uxOkButton.Refresh()
    uxCancelButton.Enabled = True
    uxCancelButton.Refresh()
    ' Unlike the generic timer, this turns Price back on directly, whatever the outcome.
    uxPriceButton.Enabled = True
    Cursor = Cursors.Default

    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.uxPriceButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineitem)

    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' Serves key presses from both the mull builder control and the form. Each listed combination
  ''' sets Handled even when its action is skipped, for example Ctrl+D with no line item.
  ''' </summary>
  Private Sub FItemMull_KeyDown(sender As Object, e As KeyEventArgs) Handles ctlMullBuilder.KeyDown, Me.KeyDown
    On Error GoTo ErrHandler

    Select Case True
      Case (e.KeyCode = Keys.D AndAlso e.Control)
        If m_lineitem IsNot Nothing Then
          Using dlg As New FDebug(m_quote, m_detail, m_lineitem)
            dlg.ShowDialog(Me)
          End Using
        End If
        e.Handled = True
      Case (e.KeyCode = Keys.R AndAlso e.Control)
        ctlMullBuilder.ReDoDrawings()
        e.Handled = True
      Case (e.KeyCode = Keys.M AndAlso e.Control)
        ' Ctrl+M only flips m_disableOverRide; it has no other visible effect here.
        m_disableOverRide = Not m_disableOverRide
        e.Handled = True
      Case (e.KeyCode = Keys.Enter AndAlso e.Alt)
        ' Alt+Enter follows the menu item's Enabled state, so the shortcut works only when the
        ' menu command would.
        If uxMullPropertiesMenuItem.Enabled Then EditItemProperties(ELineItemPropertyPages.eComment)
        e.Handled = True
    End Select
    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.KeyDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineitem)
    HandleError(True, Nothing)
  End Sub

#End Region

#Region "Event Sinks - ToolBar"

  Private Sub uxDeleteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxDeleteToolStripButton.Click
    On Error GoTo ErrHandler

    DeleteSubLine()

    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.uxDeleteToolStripButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineitem)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxCommentsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxCommentsToolStripButton.Click
    On Error GoTo ErrHandler

    EditItemProperties(ELineItemPropertyPages.eComment)
    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.uxCommentsToolStripButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineitem)
    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' Opens the surcharge and discount page instead of the comment page used by the comments button.
  ''' </summary>
  Private Sub uxDiscountsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxDiscountsToolStripButton.Click
    On Error GoTo ErrHandler

    EditItemProperties(ELineItemPropertyPages.eSurchargeAndDiscount)
    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.uxDiscountsToolStripButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineitem)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxEditToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxEditToolStripButton.Click
    On Error GoTo ErrHandler

    ' Opens the selected subline for editing through DisplaySubLineItem.
    DisplaySubLineItem()
    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.uxEditToolStripButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineitem)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxCloneToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxCloneToolStripButton.Click
    On Error GoTo ErrHandler

    CloneSubline()
    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.uxCloneToolStripButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineitem)
    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' Printing goes through PrintMullLineItem, and a failure is logged with the line item's details
  ''' before HandleError.
  ''' </summary>
  Private Sub uxPrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxPrintToolStripButton.Click
    On Error GoTo ErrHandler

    PrintMullLineItem()

    Exit Sub

ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FItemMull.uxPrintToolStripButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineitem)
    HandleError(True, Nothing)
  End Sub

#End Region
End Class
