Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager

''' <summary>
''' The mull builder's constructor and the helpers that its handlers share: the sub-line list and
''' buttons, the prices, the sub-line editor (FItem) and closing.
''' </summary>
Partial Friend Class FItemMull

  ''' <summary>
  ''' Opens the mull detail (Nothing for a new one, made when the form starts) of productGroup,
  ''' under parentDetail when it is itself a sub-line.
  ''' </summary>
  Public Sub New(catalog As ICatalog, ByVal quote As IQuote, ByVal productGroup As IProductGroup,
                 ByVal lineitems As Dictionary(Of IDetail, ILineItem), ByVal parentDetail As IDetail, ByVal detail As IDetail)
    InitializeComponent()

    If catalog Is Nothing Then Throw New ArgumentNullException("catalog")
    If quote Is Nothing Then Throw New ArgumentNullException("quote")
    If productGroup Is Nothing Then Throw New ArgumentNullException("productGroup")

    m_logger = NLog.LogManager.GetCurrentClassLogger()
    m_config = QQContainer.Configuration
    m_settings = QQContainer.Settings
    m_catalog = catalog
    m_quote = quote
    m_productGroup = productGroup
    m_productGroupID = productGroup.ProductGroupID
    m_lineItems = lineitems
    ' The line items as they were, so that Cancel can put them back.
    m_lineItemsCopy = New Dictionary(Of IDetail, ILineItem)(lineitems)
    m_detail = detail
    m_parentDetail = parentDetail
    If detail IsNot Nothing Then lineitems.TryGetValue(detail, m_lineitem)
    If parentDetail IsNot Nothing Then m_parentLineItem = lineitems(parentDetail)

    With quote.QuoteSettings(catalog.CatalogConfig.CatalogID)
      m_entityID = If(String.Equals(.Entity, "CE", StringComparison.OrdinalIgnoreCase), catalog.CatalogSettings.Entity, .Entity)
      m_priceVersion = .PriceVersion
      m_custPricingGrp = .CustPricingGrp
    End With

    m_itemsToInheritFrom = New List(Of ILineItem)
    For Each li As ILineItem In lineitems.Values
      If li IsNot Nothing AndAlso Not li.IsMullSublineItem() Then m_itemsToInheritFrom.Add(li)
    Next

    m_genericTimer = New Timer With {.Interval = 300}
    m_bookCodeTimer = New Timer With {.Interval = 300}
    m_attrChangedTimer = New Timer With {.Interval = 300}
    m_startupTimer = New Timer With {.Interval = 10}

    CreateSubLineButtons()
    ctlMullBuilder.InitializeObject(catalog, quote, lineitems)
    PopulateGenericsComboBox()
    InitializeViewMullRulesMenu()
    ConfigureReleaseNotesMenu()
  End Sub

  ''' <summary>
  ''' One button on the tool bar and one item in each New menu for every product group that the
  ''' user may add as a sub-line; each click adds a sub-line of its group.
  ''' </summary>
  Private Sub CreateSubLineButtons()
    m_addSubLineButtons = New List(Of ToolStripButton)
    uxItemNewMenuItem.DropDownItems.Clear()
    uxContextNewMenuItem.DropDownItems.Clear()

    Dim customerNumber As String = GetCustomerID(m_quote)
    For Each productLine As IProductLine In m_catalog.ProductLines
      If productLine.Visible Then
        For Each group As IProductGroup In productLine.ProductGroups
          If Not group.IsMull AndAlso group.ShouldBeVisibleToUser(customerNumber, m_entityID, m_priceVersion) Then
            Dim button As New ToolStripButton(group.Description) With {.Tag = group, .DisplayStyle = ToolStripItemDisplayStyle.Text}
            AddHandler button.Click, AddressOf OnNewMenuItemClick
            uxToolBar.Items.Add(button)
            m_addSubLineButtons.Add(button)
            For Each newMenu As ToolStripMenuItem In {uxItemNewMenuItem, uxContextNewMenuItem}
              Dim item As New ToolStripMenuItem(group.Description) With {.Tag = group}
              AddHandler item.Click, AddressOf OnNewMenuItemClick
              newMenu.DropDownItems.Add(item)
            Next
          End If
        Next
      End If
    Next
  End Sub

  Private Sub ClearSubLineButtons()
    If m_addSubLineButtons Is Nothing Then Return
    For Each button In m_addSubLineButtons
      RemoveHandler button.Click, AddressOf OnNewMenuItemClick
      uxToolBar.Items.Remove(button)
      button.Dispose()
    Next
    m_addSubLineButtons.Clear()
  End Sub

  Private Sub SetPrice(ByVal ctrl As TextBox, ByVal price As Double)
    ' A zero price is shown as an empty box rather than as a formatted zero.
    ctrl.Text = If(price = 0.0, String.Empty, ConvertToCurrency(price))
  End Sub

  ''' <summary>
  ''' A change to the mull voids its price until it is priced again.
  ''' </summary>
  Private Sub ZeroOutPrices()
    If m_detail Is Nothing Then Return
    m_detail.BaseListPrice = 0.0
    m_detail.BaseNetPrice = 0.0
    m_detail.QtyListPrice = 0.0
    m_detail.QtyNetPrice = 0.0
    RefreshPricesFromDetail()
  End Sub

  Private Sub SetPriceButtonEnabled()
    uxPriceButton.Enabled = m_lineitem IsNot Nothing AndAlso m_lineitem.MullSubLines.Count > 0
  End Sub

  Private Sub ReDoDrawings()
    If m_lineitem Is Nothing Then Return
    ctlMullBuilder.LineItem = m_lineitem
    ctlMullBuilder.ReDoDrawings()
  End Sub

  Private Sub SetLineitemDrawingInfo(lineItem As ILineItem)
    If lineItem IsNot Nothing Then QuoteFunctions.UpdateBLDrawInfoOnDetail(m_detail, lineItem)
  End Sub

  Private Sub RefreshScreen()
    On Error GoTo ErrHandler
    If m_detail IsNot Nothing Then
      uxQuantityTextBox.Text = CStr(m_detail.Quantity)
      SetNotesIcon(m_detail)
    End If
    SetPriceButtonEnabled()
    uxOkButton.Enabled = Not String.IsNullOrEmpty(uxGenericComboBox.Text)
    CheckMullMenu()
    RefreshBookCodeLookupButton()
    Exit Sub
ErrHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FItemMull.RefreshScreen", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Private Sub RefreshToolBar()
    On Error GoTo ErrHandler
    SetCommentsIcon()
    CheckItemMenu()
    Exit Sub
ErrHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FItemMull.RefreshToolBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Private Sub SetCommentsIcon()
    Dim hasComments As Boolean = m_detail IsNot Nothing AndAlso Not String.IsNullOrEmpty(m_detail.Comments)
    uxCommentsToolStripButton.Image = If(hasComments, My.Resources.EditComments_16x16_24Bit, My.Resources.NoComments_16x16_24Bit)
    uxCommentsToolStripButton.ToolTipText = If(hasComments, My.Resources.I18nFItem.EditCommentsForThisLineItem, My.Resources.I18nFItem.AddCommentsToThisLineItem)
  End Sub

  Private Sub SetNotesIcon(detail As IDetail)
    Dim hasNotes As Boolean = detail IsNot Nothing AndAlso detail.DetailNotes IsNot Nothing AndAlso Not String.IsNullOrEmpty(detail.DetailNotes.Notes)
    uxNotesToolStripButton.Image = If(hasNotes, My.Resources.notes, My.Resources.nonotes)
    uxNotesToolStripButton.ToolTipText = If(hasNotes, My.Resources.I18nFItem.EditNotes, My.Resources.I18nFItem.AddNotes)
  End Sub

  ''' <summary>
  ''' Lists the mull's sub-lines in mull line order; column 4 holds each sub-line's item key.
  ''' selectKey, when given, selects that sub-line; refreshPanels also rebuilds the attribute panels.
  ''' </summary>
  Private Sub RefreshSubLinesList(ByVal selectKey As String, ByVal refreshPanels As Boolean, ByVal ensureVisible As Boolean)
    On Error GoTo ErrHandler
    If String.IsNullOrEmpty(selectKey) AndAlso uxSubLinesListView.SelectedItems.Count > 0 Then selectKey = uxSubLinesListView.SelectedItems(0).SubItems(4).Text

    uxSubLinesListView.BeginUpdate()
    uxSubLinesListView.Items.Clear()
    If m_detail IsNot Nothing Then
      For Each subDetail As IDetail In m_quote.Details.GetMullSubLinesByMullParent(m_detail).OrderBy(Function(d) d.MullLineNumber)
        Dim item = uxSubLinesListView.Items.Add(CStr(subDetail.MullLineNumber))
        item.SubItems.Add(subDetail.Generic)
        item.SubItems.Add(subDetail.BookCode)
        item.SubItems.Add(subDetail.Symbol)
        item.SubItems.Add(subDetail.ItemKey)
        If String.Equals(subDetail.ItemKey, selectKey, StringComparison.Ordinal) Then
          item.Selected = True
          If ensureVisible Then item.EnsureVisible()
        End If
      Next
    End If
    uxSubLinesListView.EndUpdate()

    If refreshPanels Then RefreshAttributePanels()
    RefreshToolBar()
    Exit Sub
ErrHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FItemMull.RefreshSubLinesList(selectKey,refreshPanels,ensureVisible)", New Object() {selectKey, refreshPanels, ensureVisible}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Configures a new sub-line of group in the item window.
  ''' </summary>
  Private Sub AddSubLineItem(ByVal group As IProductGroup)
    If group Is Nothing OrElse m_detail Is Nothing Then Return
    If m_lineitem IsNot Nothing AndAlso m_lineitem.MullSubLines.Count >= 36 Then
      TaskDialog.Show(My.Resources.I18nFItemMull.TheMaximumOf36SublineUnitsHasBeenReachedNoMoreUnitsMayBeAdded, MsgBoxStyle.Exclamation)
      Return
    End If
    EditSubLine(group, Nothing)
  End Sub

  ''' <summary>
  ''' Opens the sub-line selected in the list in the item window.
  ''' </summary>
  Private Sub DisplaySubLineItem()
    If uxSubLinesListView.SelectedItems.Count = 0 Then Return
    Dim subDetail As IDetail = m_quote.Details.Item(uxSubLinesListView.SelectedItems(0).SubItems(4).Text)
    If subDetail Is Nothing Then Return
    EditSubLine(m_catalog.FindProductGroup(subDetail.ItemType, subDetail.GenericCode), subDetail)
  End Sub

  Private Sub EditSubLine(ByVal group As IProductGroup, ByVal subDetail As IDetail)
    Using itemForm As New FItem(m_catalog, m_quote, group, m_lineItems, m_detail, subDetail)
      AddHandler itemForm.ShowUserWarning, AddressOf OnFItemShowUserWarning
      If itemForm.ShowDialog(Me) = DialogResult.OK Then
        m_lineItemIsDirty = True
        m_mullIsValid = False
        ReDoDrawings()
        RefreshSubLinesList(itemForm.DetailKey, True, True)
        ZeroOutPrices()
        RefreshScreen()
      End If
    End Using
  End Sub

  ''' <summary>
  ''' Takes a sub-line detail and the sub-lines under it out of the quote's line items.
  ''' </summary>
  Private Sub RemoveDetailAndSubDetails(ByVal detail As IDetail)
    For Each subDetail As IDetail In m_quote.Details.GetMullSubLinesByMullParent(detail).ToList()
      RemoveDetailAndSubDetails(subDetail)
      m_quote.Details.Remove(subDetail)
    Next
    m_lineItems.Remove(detail)
  End Sub

  Private Sub EditItemProperties(ByVal propPage As UIManager.Enumerations.ELineItemPropertyPages)
    On Error GoTo ErrHandler
    If m_detail Is Nothing Then Exit Sub
    Using properties As New FLineItemProperties(m_catalog, m_quote, m_lineItems, m_detail, False, True, m_detail.UsesCustomPricing, propPage)
      If properties.ShowDialog(Me) = DialogResult.OK Then
        m_lineItemIsDirty = True
        If m_lineitem IsNot Nothing AndAlso m_mullIsValid AndAlso m_lineitem.IsReadyToBePriced Then
          QuoteFunctions.PriceItem(m_lineitem, m_detail, True, True, True, True, True, False)
        End If
        RefreshPricesFromDetail()
        RefreshToolBar()
      End If
    End Using
    Exit Sub
ErrHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FItemMull.EditItemProperties(propPage)", propPage, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Prints the mull as it stands on screen (the detail is in the quote from the start).
  ''' </summary>
  Private Sub PrintMullLineItem()
    If m_detail Is Nothing Then Return
    If m_lineItemIsDirty AndAlso m_lineitem IsNot Nothing Then QuoteFunctions.UpdateThisLineItemInMemory(m_lineitem, m_detail)
    Using printForm As New FPrint(m_quote, m_detail, True)
      printForm.ShowDialog(Me)
    End Using
  End Sub

  ''' <summary>
  ''' Closes the mull, asking first whether a changed mull is to be kept.
  ''' </summary>
  Private Sub CloseMullLineItem()
    If m_lineItemIsDirty OrElse m_isNewLineItem Then
      Select Case MsgBox(My.Resources.I18nFItem.WouldYouLikeToSaveTheCurrentItem, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Text)
        Case MsgBoxResult.Cancel
          Return
        Case MsgBoxResult.Yes
          If SaveThisMullLineItem() Then DialogResult = DialogResult.OK
      End Select
    End If
    Close()
  End Sub

  ''' <summary>
  ''' Leaves the mull as it was: a new one comes off the quote, a changed one is read back, and
  ''' the line items return to what they were when the form opened.
  ''' </summary>
  Private Sub Cancel()
    On Error GoTo ErrHandler
    Static done As Boolean = False
    If done Then Exit Sub
    done = True
    ' The panels go first, so that closing raises no attribute change for removed sub-lines.
    ClearAttributePanels()

    If m_detail IsNot Nothing Then
      If m_isNewLineItem Then
        RemoveDetailAndSubDetails(m_detail)
        m_quote.Details.Remove(m_detail)
      ElseIf m_lineItemIsDirty Then
        For Each subDetail As IDetail In m_quote.Details.GetMullSubLinesByMullParent(m_detail)
          subDetail.Reload()
        Next
        m_detail.Reload()
      End If
    End If
    If m_isNewLineItem OrElse m_lineItemIsDirty Then
      m_lineItems.Clear()
      For Each pair In m_lineItemsCopy
        m_lineItems(pair.Key) = pair.Value
      Next
    End If

    DialogResult = DialogResult.Cancel
    Close()
    Exit Sub
ErrHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FItemMull.Cancel", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

End Class
