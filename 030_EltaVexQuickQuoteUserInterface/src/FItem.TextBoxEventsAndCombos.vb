' Runs the item form's timers, its text box and drawing events and its combo boxes, with helpers
' that fill the part-number and book-code lists and refresh prices, caption, toolbar and saved UI
' settings. The part-number and filter handlers do not act at once: the key or leave handler
' restarts a timer, and the timer's tick turns itself off and then does the lookup or filtering,
' so the work runs once after input stops. Part-number combo entries are built as "number -
' description", and the tick reads the number back out of that text. The event handlers report
' errors with EA_NORERAISE and then call HandleError. RefreshToolBar and the settings, caption,
' export and list-filling helpers pass EA_DEFAULT and do not call HandleError.
#Region "Namespaces"

Imports System.Globalization
Imports Infralution.Localization
Imports EltaVex.CustomControls
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports Attributer = EltaVex.QuickQuote.Attributer
Imports Common = EltaVex.QuickQuote.Attributer.Common
Imports Configurator = EltaVex.QuickQuote.Configurator
Imports ControlFunctions = EltaVex.QuickQuote.UIManager.ControlFunctions
Imports I18nFunctions = EltaVex.QuickQuote.UIManager.I18nFunctions
Imports EltaVex.CustomControls.TaskDialog
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions
Imports Presenters = EltaVex.QuickQuote.Presenters
Imports QuickQuote.CommonModule.QuickQuotePartTypeFunctions
Imports QuickQuote.CommonObjects
Imports ReportManager = EltaVex.QuickQuote.Reports.ReportManager
Imports DrawingManager = EltaVex.QuickQuote.Reports.DrawingManager

#End Region

Partial Friend Class FItem
  Inherits Form

#Region "Methods"

#Region "Events"

#Region "Timers"

  ''' <summary>
  ''' One-shot lookup of the part that was typed or picked. It chooses the source in this order: a
  ''' service part, where the text box holds the item id; a selected combo entry; and otherwise an
  ''' accessory with nothing selected.
  ''' </summary>
  Private Sub mrPartNumberTimer_Timer(sender As Object, e As EventArgs) Handles m_partNumberTimer.Tick
    On Error GoTo L0
    Dim partNumberText As String

    ' Turned off first so the tick runs only once per restart; the part-number Leave handler turns
    ' it back on.
    m_partNumberTimer.Enabled = False
    Me.Cursor = Cursors.WaitCursor

    If m_isServicePart Then
      If String.IsNullOrEmpty(uxPartNumberTextBox.Text) = False Then
        ' An empty text box keeps the previous m_itemId, so the line item is shown again from the
        ' id it already had.
        m_itemId = uxPartNumberTextBox.Text
      End If
      DisplayLineItem()
      DisplayPartInListFromItemId(m_itemId)
      RefreshDrawing()
      ' Prices are refreshed when the part has a list price. They are also refreshed when the
      ' interval is already 1500, which is only true after an earlier tick has finished. So on a
      ' tick that runs before that, a zero-priced part leaves the price boxes as they were.
      If m_lineItem IsNot Nothing AndAlso (m_lineItem.ListUnitPrice <> 0 OrElse m_partNumberTimer.Interval = 1500) Then
        RefreshPricesFromLineItem()
      End If
    ElseIf uxPartNumberComboBox.SelectedIndex <> -1 Then
      partNumberText = CStr(uxPartNumberComboBox.SelectedItem)
      ' Takes the text before the first " - ". For "ABC123 - Widget", InStr returns 7 and Left
      ' keeps 6 characters, giving "ABC123". Without the separator InStr returns 0, and Left with
      ' -1 raises an error that goes to L0.
      m_itemId = Strings.Left(partNumberText, InStr(partNumberText, " - ") - 1)
      DisplayLineItem()
      ' The line item was just replaced, so the detail's drawing info is updated before the
      ' drawing is redrawn.
      QuoteFunctions.UpdateBLDrawInfoOnDetail(m_detail, m_lineItem)
      RefreshDrawing()
      If m_lineItem.ListUnitPrice <> 0 OrElse m_partNumberTimer.Interval = 1500 Then
        RefreshPricesFromLineItem()
      End If
      ' Only this branch turns OK back on after the Leave handler turned it off.
      uxOkButton.Enabled = True
    ElseIf m_isAccessory Then
      ' An accessory with no part chosen cannot be priced or accepted. Focus goes back to the
      ' combo so a part can be picked.
      DisplayAccessoryItem()
      uxOkButton.Enabled = False
      uxPriceButton.Enabled = False
      If uxPartNumberComboBox.CanFocus Then
        uxPartNumberComboBox.Focus()
      End If
    End If

    ' From here on, later ticks refresh prices even for zero list prices, as in the check above.
    m_partNumberTimer.Interval = 1500
    uxCancelButton.Enabled = True
    Me.Cursor = Cursors.Default
    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.m_partNumberTimer_Timer(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' Tick for the description filter. It turns itself off before filtering, so each restart by the
  ''' filter box filters only once.
  ''' </summary>
  Private Sub mrFilterDescriptionTimer_Timer(sender As Object, e As EventArgs) Handles m_filterDescriptionTimer.Tick
    On Error GoTo L0
    m_filterDescriptionTimer.Enabled = False
    FilterPartsList()
    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.mrFilterDescriptionTimer_Timer(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

#End Region

#Region "Drawing"

  Private Sub uxDrawingPictureBox_DoubleClick(sender As Object, e As EventArgs) Handles uxDrawingPictureBox.DoubleClick
    On Error GoTo L0
    ' A double-click opens the bar editor only when the toolbar button for it is visible and
    ' enabled, so both ways in follow the same rule.
    If uxCustomBarEditorToolStripButton.Visible AndAlso uxCustomBarEditorToolStripButton.Enabled Then
      ShowCustomBarEditor()
    End If
    Me.Cursor = Cursors.Default
    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.uxDrawingPictureBox_DoubleClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxDrawingPanel_DoubleClick(sender As Object, e As EventArgs) Handles uxDrawingPanel.DoubleClick
    On Error GoTo L0
    If uxCustomBarEditorToolStripButton.Visible AndAlso uxCustomBarEditorToolStripButton.Enabled Then
      ShowCustomBarEditor()
    End If
    Me.Cursor = Cursors.Default
    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.uxDrawingPanel_DoubleClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

#End Region

#Region "Text Boxes"

  ''' <summary>
  ''' Shared by the quantity, drawing-number and location boxes. The sender is cast to TextBox, so
  ''' this handler must only be attached to text boxes.
  ''' </summary>
  Private Sub OnTextBoxEnter(sender As Object, e As EventArgs) Handles uxQuantityTextBox.Enter, uxDrawingNumberTextBox.Enter, uxLocationTextBox.Enter
    On Error GoTo L0
    ControlFunctions.SelectTextOnEnter(CType(sender, TextBox), False)
    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

#End Region

#Region "uxDrawingNumberTextBox"

  Private Sub uxDrawingNumberTextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles uxDrawingNumberTextBox.KeyPress
    ' The character is upper-cased with the invariant culture before the check, so any letter that
    ' is accepted goes in as upper case.
    Dim KeyAscii As Integer = AscW(Char.ToUpperInvariant(e.KeyChar))

    ' There is no error handler here; a rejected key is turned into character 0 and marked
    ' handled, so the box drops it without a beep.
    If IsValidKey(KeyAscii, KeyValidationTypes.ntFreeTextPlusFraction) = False Then KeyAscii = 0

    e.KeyChar = ChrW(KeyAscii)
    If KeyAscii = 0 Then
      e.Handled = True
    End If
  End Sub

#End Region

#Region "uxFilterDescriptionTextBox"

  Private Sub uxFilterDescriptionTextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles uxFilterDescriptionTextBox.KeyPress
    On Error GoTo L0
    ' Process EPF filter after specified time.
    m_filterDescriptionTimer.Enabled = False
    ' Turning it off and on again restarts the countdown, so each keystroke pushes filtering back
    ' by a full interval.
    m_filterDescriptionTimer.Enabled = True
    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.uxFilterDescriptionTextBox_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxFilterDescriptionTextBox_Leave(sender As Object, e As EventArgs) Handles uxFilterDescriptionTextBox.Leave
    On Error GoTo L0
    ' Process EPF filter after leaving control.
    m_filterDescriptionTimer.Enabled = False
    ' Leaving the box restarts the same timer, so filtering still runs once even if typing stopped
    ' before the interval ran out.
    m_filterDescriptionTimer.Enabled = True
    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.uxFilterDescriptionTextBox_Leave(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

#End Region

#Region "uxPartNumberTextBox"

  Private Sub uxPartNumberTextBox_Leave(sender As Object, e As EventArgs) Handles uxPartNumberTextBox.Leave
    On Error GoTo L0
    ' Leave events that happen while the form is loading are ignored, so filling the controls does
    ' not start a lookup.
    If m_isLoading = False Then
      'if this was a service item, is it still?
      Set_mbIsServicePart()

      ' Skipped when both the box and the last value are empty. Clearing a box that held a value
      ' still counts as a change.
      If String.IsNullOrEmpty(uxPartNumberTextBox.Text) = False OrElse String.IsNullOrEmpty(m_previousTxtPartNumberValue) = False Then
        ' The comparison ignores case, so "abc1" after "ABC1" does not start a new lookup.
        If String.Equals(m_previousTxtPartNumberValue, uxPartNumberTextBox.Text, StringComparison.OrdinalIgnoreCase) = False Then
          m_previousTxtPartNumberValue = uxPartNumberTextBox.Text

          'disable partnumber timer and re-enable so it restarts counting
          m_partNumberTimer.Enabled = False
          m_partNumberTimer.Enabled = True
          ' OK stays off until the tick has shown the new part.
          uxOkButton.Enabled = False
        End If
      End If
    End If
    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.uxPartNumberTextBox_Leave(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

#End Region

#Region "uxQuantityTextBox"

  ''' <summary>
  ''' Recomputes the quantity totals from the base prices on screen rather than from the line item.
  ''' Quantity is written to both the line item and the detail, so they stay the same.
  ''' </summary>
  Private Sub uxQuantityTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxQuantityTextBox.TextChanged
    On Error GoTo L0
    Dim mrBaseListPrice As Double
    Dim mrBaseNetPrice As Double
    Dim mnQuantity As Integer

    If m_lineItem IsNot Nothing Then
      mnQuantity = 0
      mrBaseListPrice = 0.0
      mrBaseNetPrice = 0.0

      ' If parsing fails the value stays 0. For example, "" or "4x" gives quantity 0, and SetPrice
      ' then blanks both totals.
      Integer.TryParse(uxQuantityTextBox.Text, mnQuantity)
      ' NumberStyles.Currency with no provider uses the current culture, so text such as "$12.50"
      ' parses. With quantity 4, the list total is 50.
      Double.TryParse(uxBaseListPriceTextBox.Text, NumberStyles.Currency, Nothing, mrBaseListPrice)
      Double.TryParse(uxBaseNetPriceTextBox.Text, NumberStyles.Currency, Nothing, mrBaseNetPrice)

      m_lineItem.Quantity = mnQuantity
      m_detail.Quantity = mnQuantity

      SetPrice(uxQtyListPriceTextBox, mrBaseListPrice * mnQuantity)
      SetPrice(uxQtyNetPriceTextBox, mrBaseNetPrice * mnQuantity)
    End If
    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.uxQuantityTextBox_TextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
    HandleError(True, Nothing)
  End Sub

  ''' <summary>
  ''' Keys are checked with ntNumeric, and a rejected key beeps. The character is then set to 0 and
  ''' marked handled, so the box ignores it.
  ''' </summary>
  Private Sub uxQuantityTextBox_KeyPress(sender As Object, e As KeyPressEventArgs) _
    Handles uxQuantityTextBox.KeyPress
    On Error GoTo L0
    Dim KeyAscii As Integer = Asc(e.KeyChar)
    If IsValidKey(KeyAscii, KeyValidationTypes.ntNumeric) = False Then
      KeyAscii = 0
      Beep()
    End If
    e.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      e.Handled = True
    End If
    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.uxQuantityTextBox_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

#End Region

#End Region

#Region "Private"

#Region "Pricing Functions"

  ''' <summary>
  ''' A price of exactly 0 is shown as a blank box rather than a formatted zero. This also covers a
  ''' total whose quantity could not be parsed.
  ''' </summary>
  Private Sub SetPrice(ByVal ctrl As TextBox, ByVal price As Double)
    If price = 0.0 Then
      ctrl.Text = String.Empty
    Else
      ctrl.Text = I18nFunctions.ConvertToCurrency(price)
    End If
  End Sub

#End Region

#Region "Presenter"

  '----------------------------------------------------------------------------------
  Private Sub RefreshToolBar()
    On Error GoTo L0

    SetCommentsIcon()
    CheckItemMenu()
    CheckViewMenu()

    ' The bar-editor tooltip is cleared unless all of these hold: there is a line item, its
    ' cross-reference allows a custom bar pattern, the drawing enumeration is positive and the
    ' detail's drawing info is valid.
    If m_lineItem Is Nothing Then
      ToolTip1.SetToolTip(uxDrawingPictureBox, String.Empty)
      ToolTip1.SetToolTip(uxDrawingPanel, String.Empty)
    ElseIf m_catalog.GetPrintDrawXref(m_lineItem).CustomBarPattern = False Then
      ToolTip1.SetToolTip(uxDrawingPictureBox, String.Empty)
      ToolTip1.SetToolTip(uxDrawingPanel, String.Empty)
    ElseIf (m_bldrawManager.CurrentDrawingEnumeration <= 0 OrElse m_bldrawManager.IsDrawingInfoValid(m_detail) = False) Then
      ToolTip1.SetToolTip(uxDrawingPictureBox, String.Empty)
      ToolTip1.SetToolTip(uxDrawingPanel, String.Empty)
    Else
      ToolTip1.SetToolTip(uxDrawingPictureBox, My.Resources.I18nFItem.DoubleClickToOpenBarEditor)
      ToolTip1.SetToolTip(uxDrawingPanel, My.Resources.I18nFItem.DoubleClickToOpenBarEditor)
    End If

    ' The performance-data button is enabled from the Boolean that GetPerformanceData returns. The
    ' zeros and the empty string are only passed to fill the call's arguments.
    uxPerformanceDataToolStripButton.Enabled = QuoteFunctions.GetPerformanceData(m_lineItem, 0, 0, 0, 0, 0, String.Empty)

    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.RefreshToolBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

#End Region

  Private Sub OnLineItemDrawingNameChanged(sender As Object, e As EventArgs)
    On Error GoTo L0

    ' Clears the cached DXF picture when the drawing name changes, then rebuilds the detail's
    ' drawing info from the line item. If no picture is cached, nothing is done.
    If m_detail.PictureDXF IsNot Nothing Then
      m_detail.PictureDXF = Nothing

      QuoteFunctions.UpdateBLDrawInfoOnDetail(m_detail, m_lineItem)
    End If

    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.moLineItem_DrawingNameChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub SaveFormUISettings()
    On Error GoTo L0
    Dim formName As String
    Dim settings As ISettings

    ' Settings are written only while the form is visible. The calculator state is stored as "1"
    ' or "0" under the form's name.
    If Me.Visible = True Then

      formName = Me.Name
      SaveFormPlacement(Me)
      settings = QQContainer.Settings
      settings.WriteProgramSetting(formName, "ShowCalculator", ComparisonFunctions.IfElse(uxCalculatorToolStripButton.Checked, "1", "0"))
      settings = Nothing

    End If

    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.SaveFormUISettings", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Private Sub RestoreFormUISettings()
    On Error GoTo L0
    Dim formName As String
    Dim settings As ISettings
    Dim showCalculator As Integer

    formName = Me.Name
    settings = QQContainer.Settings
    ' The setting defaults to 0 when it is missing, so the calculator is hidden unless a 1 was
    ' saved.
    showCalculator = settings.ReadProgramSetting(formName, "ShowCalculator", 0)
    ' If the owner is maximized, this form opens maximized and its saved placement is not used.
    If Me.Owner IsNot Nothing AndAlso Me.Owner.WindowState = FormWindowState.Maximized Then
      Me.WindowState = FormWindowState.Maximized
    Else
      RestoreFormPlacement(Me)
    End If
    If showCalculator = 1 Then
      ' Both the toolbar button and the menu item are checked, so they match the calculator that
      ' is now shown.
      Me.ShowCalculator()
      uxCalculatorToolStripButton.Checked = True
      uxViewConversionCalculatorMenuItem.Checked = True
    End If

    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.RestoreFormUISettings", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

#Region "Combo Boxes"

  '----------------------------------------------------------------------------------
  '' grab a new list from the database
  Private Sub PopulateBookCodeCombo()
    On Error GoTo L0

    Dim bkCodeList As IBookCodeList
    Dim filterCustomerId As String
    Dim generic As IGeneric = Nothing
    ' The customer filter and the selected generic are worked out first. The generic only narrows
    ' the customer SKU rows added below.
    filterCustomerId = QuoteFunctions.GetCustomerID(m_quote)

    If String.IsNullOrEmpty(uxGenericComboBox.Text) = False Then
      generic = m_catalog.FindGeneric(CStr(uxGenericComboBox.ComboBox.SelectedValue))
    End If

    ' A parent line item means a mull item. In both branches the list is chosen in this order: a
    ' typed book-code prefix, then a generic, then the whole product group. Tag records which
    ' filter value was used.
    If m_parentLineItem IsNot Nothing Then
      'mull
      If String.IsNullOrEmpty(uxBookCodeComboBox.Text) = False Then
        bkCodeList = m_catalog.GetMullBookCodeListByPrefix(Nothing, m_parentLineItem, uxBookCodeComboBox.Text, m_productGroupId, m_priceVersion)
        uxBookCodeComboBox.Tag = uxBookCodeComboBox.Text
      ElseIf String.IsNullOrEmpty(uxGenericComboBox.Text) = False Then
        bkCodeList = m_catalog.GetMullBookCodeListByGenericItemID(m_parentLineItem.EntityID, m_parentLineItem, m_productGroupId, m_priceVersion, m_lineItem.GenericItemID)
        uxBookCodeComboBox.Tag = CStr(uxGenericComboBox.ComboBox.SelectedValue)
      Else
        bkCodeList = m_catalog.GetMullBookCodeListByProductGroupID(Nothing, m_parentLineItem, m_productGroupId, m_priceVersion)
        uxBookCodeComboBox.Tag = String.Empty
      End If
    Else
      If String.IsNullOrEmpty(uxBookCodeComboBox.Text) = False Then
        bkCodeList = m_catalog.GetBookCodeListByPrefix(Nothing, Attributer.OperatingModes.omFilterBySKU, uxBookCodeComboBox.Text, m_productGroupId, m_priceVersion, m_entityId)
        uxBookCodeComboBox.Tag = uxBookCodeComboBox.Text
      ElseIf m_lineItem IsNot Nothing Then
        bkCodeList = m_catalog.GetBookCodeListByGenericItemID(Attributer.OperatingModes.omFilterBySKU, m_lineItem.EntityID, m_lineItem.GenericItemID, m_priceVersion)
        uxBookCodeComboBox.Tag = CStr(uxGenericComboBox.ComboBox.SelectedValue)
      Else
        bkCodeList = m_catalog.GetBookCodeListByProductGroupID(Nothing, Attributer.OperatingModes.omFilterBySKU, m_productGroupId, m_priceVersion, m_entityId)
        uxBookCodeComboBox.Tag = String.Empty
      End If
    End If

    uxBookCodeComboBox.BeginUpdate()
    uxBookCodeComboBox.Items.Clear()

    Dim itemCustomerList As IItemCustList
    If generic IsNot Nothing Then
      itemCustomerList = m_catalog.GetItemCustDataByGeneric(filterCustomerId, m_entityId, generic.GenericItemID)
    Else
      itemCustomerList = m_catalog.GetItemCustDataByCustNo(filterCustomerId, m_entityId)
    End If

    If itemCustomerList IsNot Nothing Then
      ' Customer SKU rows are listed first, with "SKU-" in front of the SKU. A row is skipped when
      ' its generic is not in the current product group.
      Do While itemCustomerList.Read
        If m_productGroup.Generics.Contains(itemCustomerList.GenericItemNo) Then
          generic = m_productGroup.Generics(itemCustomerList.GenericItemNo)
        Else
          generic = Nothing
        End If
        If generic IsNot Nothing Then
          uxBookCodeComboBox.Items.Add(New MyBookCodeData(String.Format("SKU-{0}", itemCustomerList.SKU), generic.GenericItemID, generic.Description))
        End If
      Loop
    End If

    If bkCodeList IsNot Nothing Then
      Do While bkCodeList.Read
        ' Book codes come after the customer SKUs. Their description is taken from the product
        ' group's generic with the same id.
        generic = m_productGroup.Generics(bkCodeList.GenericItemID)
        ' Book codes are listed only when MIDEVIOVisible is set.
        If bkCodeList.MIDEVIOVisible Then uxBookCodeComboBox.Items.Add(New MyBookCodeData(bkCodeList.BookCode, bkCodeList.GenericItemID, generic.Description))
      Loop
    End If

    uxBookCodeComboBox.EndUpdate()

    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.PopulateBookCodeCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  '----------------------------------------------------------------------------------
  Private Sub CheckForDrawingRequired()
    ' The drawing number is trimmed, so a box holding only spaces counts as empty.
    Dim formattedDrawingNumber = Trim(uxDrawingNumberTextBox.Text)

    Try
      ' The message is shown only when the drawing number is empty and the line item needs both a
      ' drawing and the message. Any exception, including one from a missing line item, is logged
      ' as a warning and not shown.
      If String.IsNullOrEmpty(formattedDrawingNumber) AndAlso _
         m_lineItem.IsDrawingRequired AndAlso _
         m_lineItem.IsDrawingMessageReqd Then
        TaskDialog.Show(
                          m_catalog.CatalogConfig.DrawingRequiredMessage,
                          MsgBoxStyle.Information,
                          m_catalog.CatalogConfig.DrawingRequiredCaption
                       )
      End If
    Catch ex As Exception
      m_logger.WarnException("drawingNumber=" & formattedDrawingNumber, ex)
    End Try

  End Sub

  Private Sub ExportDxf()
    On Error GoTo L0

    ' Verify item has been been fully priced before exporting else picture will be missing.
    ' That indicates the client needs to fully price the item so the performance data is updated before allowing dxf export.'
    If String.IsNullOrEmpty(m_detail.ItemKey) Then
      TaskDialog.Show(My.Resources.I18nFItem.TheItemMustBePricedBeforeTheDXFCanBeExported, MsgBoxStyle.OkOnly, My.Resources.I18nFItem.PriceItem)
    Else
      Dim fileName As String = String.Format("{0}-{1}.dxf", m_quote.QuoteNumber, m_detail.LineNumber)
      Dim filePath As String = String.Empty
      Using frmSave As New SaveFileDialog
        frmSave.Title = My.Resources.I18nFItem.ExportToDXFFile
        frmSave.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
        frmSave.FileName = fileName
        frmSave.Filter = My.Resources.I18nFItem.DXFFileFilter
        frmSave.DefaultExt = "dxf"
        frmSave.CheckPathExists = True
        If frmSave.ShowDialog(Me) = DialogResult.OK Then
          filePath = frmSave.FileName
        End If
      End Using

      ' If the dialog is cancelled, filePath stays empty and nothing is written.
      If String.IsNullOrEmpty(filePath) = False Then
        If System.IO.File.Exists(filePath) Then
          ' An existing file is deleted before SaveDxfFileAs writes the new one.
          System.IO.File.Delete(filePath)
        End If
        m_bldrawManager.SaveDxfFileAs(m_detail, filePath, m_config.ApplicationDataFolder)
      End If
    End If

    Me.Cursor = Cursors.Default
    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.ExportDxf", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

#End Region

#Region "Accessories Subclasses"

#End Region

  Private Sub RefreshCaption()
    On Error GoTo L0

    Dim formCaption = String.Empty

    If m_detail IsNot Nothing Then

      If m_detail.MullLineNumber = 0 Then
        formCaption = "{0}-{3} [{1}] {2} - {5}"
      Else
        formCaption = "{0}-{3}.{4} [{1}] {2} - {5}"
      End If

      Me.Text = String.Format(
                               formCaption,
                               m_quote.QuoteNumber,
                               m_productGroup.Description,
                               m_config.CompanyLongName,
                               m_detail.LineNumber,
                               m_detail.MullLineNumber,
                               m_catalog.CatalogConfig.GetCatalogDisplayName(m_entityId)
                             )

      Dim activeCatalog As String = String.Format(My.Resources.I18nFItem.ActiveCatalog_0_1_,
                                                  m_catalog.CatalogConfig.GetCatalogDisplayName(m_entityId),
                                                  m_catalog.Entities(m_entityId).Description
                                                 )
      ' Each "&" is doubled so the status label shows it as a literal character instead of reading
      ' it as a mnemonic prefix.
      activeCatalog = activeCatalog.Replace("&", "&&")
      uxCatalogNameToolStripStatusLabel.Text = activeCatalog
    End If

    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.RefreshCaption", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Private Function GetPartNumberList(genericDescription As String) As ISkuList
    On Error GoTo L0
    Dim entity As IEntity
    entity = m_catalog.Entities(m_entityId)
    ' The SKU query uses the current entity's id and warehouse code, the generic description as
    ' typed, and the form's product group and price version.
    Return m_catalog.GetSKUList(entity.EntityID, entity.WhsCode, genericDescription, Nothing, Nothing, m_productGroupId, m_priceVersion)
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.GetPartNumberList(genericDescription)", genericDescription, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function


  Private Sub PopulatePartNumberCombo()
    On Error GoTo L0
    Dim col = 0
    Dim row = 0
    Dim t As String = String.Empty
    Dim mrsSKUList As ISkuList

    uxPartNumberComboBox.BeginUpdate()
    uxPartNumberComboBox.Items.Clear()

    ' The list is filtered by the generic combo's text, not its selected value.
    mrsSKUList = GetPartNumberList(uxGenericComboBox.Text)
    Using gr As System.Drawing.Graphics = Me.CreateGraphics()

      Do While mrsSKUList.Read
        ' Each entry's "number - description" form is what the part-number tick splits on " - " to
        ' get back the item id.
        t = mrsSKUList.ItemNumber & " - " & mrsSKUList.Description1

        uxPartNumberComboBox.Items.Add(t)
      Loop

    End Using

    ' The drop-down width is set after all entries are added, so it can fit the longest one.
    ControlFunctions.SetComboBoxDropDownWidth(uxPartNumberComboBox)

    uxPartNumberComboBox.EndUpdate()

    Exit Sub
L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("FItem.PopulatePartNumberCombo()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub


#End Region
#Region "Nested Classes"

#End Region
#End Region
End Class
