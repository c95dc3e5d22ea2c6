Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.UIManager

''' <summary>
''' The mull builder's handlers for the product, book code, location and OK, as FItem has them
''' for a single item; the book code handlers arm m_bookCodeTimer, the product ones m_genericTimer.
''' </summary>
Partial Friend Class FItemMull

  ''' <summary>
  ''' A double-click on the builder's empty area adds a sub-line of the first group that may be
  ''' added, as that group's tool bar button does.
  ''' </summary>
  Private Sub ctlMullBuilder_AddNewSubLine(sender As Object, e As EventArgs) Handles ctlMullBuilder.AddNewSubLine
    On Error GoTo ErrHandler
    If Not uxItemNewMenuItem.Enabled Then Exit Sub
    Dim first As ToolStripButton = m_addSubLineButtons.FirstOrDefault(Function(b) b.Enabled)
    If first IsNot Nothing Then AddSubLineItem(DirectCast(first.Tag, IProductGroup))
    Exit Sub

ErrHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FItemMull.ctlMullBuilder_AddNewSubLine(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private m_genericUsedToPopulateBookCodesLast As String = String.Empty
  Private Sub uxBookCodeComboBox_DropDown(sender As Object, e As EventArgs) Handles uxBookCodeComboBox.DropDown
    On Error GoTo ErrHandler
    Cursor = Cursors.WaitCursor

    ' The list is rebuilt when it is (nearly) empty or was filled for another product; the text
    ' then returns as the line item's book code, or else as typed.
    Dim typed As String = uxBookCodeComboBox.Text
    If uxBookCodeComboBox.Items.Count <= 1 OrElse Not String.Equals(CStr(uxBookCodeComboBox.Tag), m_genericUsedToPopulateBookCodesLast, StringComparison.OrdinalIgnoreCase) Then
      m_genericUsedToPopulateBookCodesLast = uxGenericComboBox.Text
      uxBookCodeComboBox.Text = String.Empty
      PopulateBookCodeCombo()
      uxBookCodeComboBox.Text = If(m_lineitem IsNot Nothing AndAlso Not String.IsNullOrEmpty(m_lineitem.BookCodeID), m_lineitem.BookCodeID, typed)
    End If

    Cursor = Cursors.Default
    Exit Sub

ErrHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FItemMull.uxBookCodeComboBox_DropDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxBookCodeComboBox_Enter(sender As Object, e As EventArgs) Handles uxBookCodeComboBox.Enter
    ' Entering the box stops any pending lookup; KeyDown, Leave and SelectedIndexChanged arm it
    ' again at 250 ms.
    m_bookCodeTimer.Enabled = False
    m_bookCodeTimer.Interval = 15000
  End Sub

  Private Sub uxBookCodeComboBox_KeyDown(sender As Object, e As KeyEventArgs) Handles uxBookCodeComboBox.KeyDown
    If e.KeyCode = Keys.Return Then
      m_bookCodeTimer.Enabled = True
      m_bookCodeTimer.Interval = 250
    End If
  End Sub

  Private Sub uxBookCodeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxBookCodeComboBox.SelectedIndexChanged
    m_bookCodeTimer.Enabled = True
    m_bookCodeTimer.Interval = 250
  End Sub

  Private Sub uxBookCodeComboBox_Leave(sender As Object, e As EventArgs) Handles uxBookCodeComboBox.Leave
    ' Restarts the 250 ms countdown; OK waits for the lookup. (Leave, not Validating: closing the
    ' form validates its controls again after FormClosed has let the timer go.)
    m_bookCodeTimer.Enabled = False
    m_bookCodeTimer.Interval = 250
    m_bookCodeTimer.Enabled = True
    uxOkButton.Enabled = False
  End Sub

  Private Sub uxBookCodeLookupButton_Click(sender As Object, e As EventArgs) Handles uxBookCodeLookupButton.Click
    On Error GoTo ErrHandler

    Using bookCodeLookupForm As New FBookCodeLookup(m_catalog, m_lineitem, uxBookCodeComboBox.Text)
      If bookCodeLookupForm.ShowDialog(Me) = DialogResult.OK Then
        If Not String.IsNullOrEmpty(bookCodeLookupForm.SelectedBookCode) AndAlso
           Not String.Equals(bookCodeLookupForm.SelectedBookCode, uxBookCodeComboBox.Text, StringComparison.OrdinalIgnoreCase) Then
          m_bookCodeTimer.Enabled = False
          Cursor = Cursors.WaitCursor
          uxBookCodeComboBox.SelectedIndex = uxBookCodeComboBox.FindString(bookCodeLookupForm.SelectedBookCode)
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

    Cursor = Cursors.Default
    Exit Sub

ErrHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FItemMull.uxBookCodeLookupButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    LogLineItemInfo(m_logger, m_lineitem)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxGenericComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxGenericComboBox.SelectedIndexChanged
    ' The start selects the product itself; re-selecting the line item's product starts nothing.
    If m_isLoading Then Return
    If m_lineitem IsNot Nothing AndAlso String.Equals(uxGenericComboBox.Text, m_lineitem.GenericDescription, StringComparison.OrdinalIgnoreCase) Then Return
    ' Disabling and then enabling restarts the timer, so rapid changes give only one lookup.
    m_genericTimer.Enabled = False
    m_genericTimer.Enabled = True
    uxOkButton.Enabled = False
  End Sub

  Private Sub uxGenericLookupButton_Click(sender As Object, e As EventArgs) Handles uxGenericLookupButton.Click
    On Error GoTo ErrHandler

    Using genericLookupForm As New FGenericLookup()
      genericLookupForm.InitializeObject(m_catalog, m_productGroupID, uxGenericComboBox.Text, m_priceVersion, m_entityID, m_parentLineItem)
      If genericLookupForm.ShowDialog(Me) = DialogResult.OK AndAlso Not String.IsNullOrEmpty(genericLookupForm.SelectedGeneric.Description) Then
        Dim generic As IGeneric = genericLookupForm.SelectedGeneric
        Dim description As String = If(generic.UseAlternateDescription, generic.AlternateDescription, generic.Description)
        ' Only a different product starts the timer.
        If Not String.Equals(description, uxGenericComboBox.Text, StringComparison.OrdinalIgnoreCase) Then
          m_genericTimer.Enabled = False
          uxGenericComboBox.SelectedIndex = uxGenericComboBox.FindString(description)
          uxGenericComboBox.Text = description
          m_genericTimer.Enabled = True
        End If
      End If
    End Using

    Exit Sub

ErrHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FItemMull.uxGenericLookupButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    LogLineItemInfo(m_logger, m_lineitem)
    HandleError(True, Nothing)
  End Sub

  Private Sub uxLocationComboBox_Leave(sender As Object, e As EventArgs) Handles uxLocationComboBox.Leave
    ' A location not in the list is cleared unless the catalog allows custom locations.
    If Not String.IsNullOrEmpty(uxLocationComboBox.Text) AndAlso uxLocationComboBox.FindStringExact(uxLocationComboBox.Text) = -1 AndAlso Not m_allowCustomLocation Then
      uxLocationComboBox.Text = String.Empty
    End If
  End Sub

  Private Sub uxOkButton_Click(sender As Object, e As EventArgs) Handles uxOkButton.Click
    On Error GoTo ErrHandler

    Cursor = Cursors.WaitCursor
    ' A code that the lookup refused stays in the box for the user to see; the mull keeps the
    ' code that it took.
    m_bookCodeTimer.Enabled = False
    If m_lineitem IsNot Nothing Then uxBookCodeComboBox.Text = m_lineitem.BookCodeID
    If SaveThisMullLineItem() Then
      m_lineItems(m_detail) = m_lineitem
      CheckForDrawingRequired()
      ' OK before Close, so that FormClosed does not cancel the saved mull.
      DialogResult = DialogResult.OK
      Close()
    End If
    Cursor = Cursors.Default
    Exit Sub

ErrHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FItemMull.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    LogLineItemInfo(m_logger, m_lineitem)
    HandleError(True, Nothing)
  End Sub

End Class
