Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.MeasurementDevice
Imports CustomControls.TaskDialog

Partial Class FItemMull
    Inherits System.Windows.Forms.Form

    Private Sub OnTextBoxEnter(sender As Object, e As EventArgs) Handles uxLocationTextBox.Enter, uxDrawingNumberTextBox.Enter, uxQuantityTextBox.Enter
        On Error GoTo ErrHandler

        SelectTextOnEnter(DirectCast(sender, TextBox), False)

        Exit Sub
ErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FItemMull.OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub txtDrawingNumber_KeyPress(sender As Object, e As KeyPressEventArgs) Handles uxDrawingNumberTextBox.KeyPress
        ' The key is upper-cased before it is validated and written back, so typed drawing numbers
        ' arrive in upper case.
        Dim intChar As Integer = AscW(Char.ToUpperInvariant(e.KeyChar))

        If Not IsValidKey(intChar, KeyValidationTypes.Generic) Then
            intChar = 0
        End If

        ' A rejected key becomes NUL and is marked handled, so nothing is inserted.
        e.KeyChar = ChrW(intChar)
        If intChar = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub uxQuantityTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxQuantityTextBox.TextChanged
        On Error GoTo ErrHandler

        If m_lineitem IsNot Nothing AndAlso IsNumeric(uxQuantityTextBox.Text) Then
            Dim tmpQty As Integer = 0
            Dim tmpBaseListPrice As Double = 0.0
            Dim tmpBaseNetPrice As Double = 0.0

            Integer.TryParse(uxQuantityTextBox.Text, tmpQty)
            ' Currency style with the current culture accepts currency symbols and group
            ' separators. Unparseable text leaves the price at 0. For example, a base list price
            ' of 125.50 and a quantity of 4 give a quantity list price of 502.00.
            Double.TryParse(uxBaseListPriceTextBox.Text, Globalization.NumberStyles.Currency, Nothing, tmpBaseListPrice)
            Double.TryParse(uxBaseNetPriceTextBox.Text, Globalization.NumberStyles.Currency, Nothing, tmpBaseNetPrice)
            m_lineitem.Quantity = tmpQty

            SetPriceButtonEnabled()
            SetPrice(uxQtyListPriceTextBox, tmpBaseListPrice * tmpQty)
            SetPrice(uxQtyNetPriceTextBox, tmpBaseNetPrice * tmpQty)
        End If
        Cursor = Cursors.Default

        Exit Sub
ErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FItemMull.uxQuantityTextBox_TextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        LogLineItemInfo(m_logger, m_lineitem)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxQuantityTextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles uxQuantityTextBox.KeyPress
        On Error GoTo ErrHandler

        ' Asc uses the ANSI code page, unlike the AscW call in the drawing number handler.
        Dim KeyAscii As Integer = Asc(e.KeyChar)

        If Not IsValidKey(KeyAscii, KeyValidationTypes.Quantity) Then
            KeyAscii = 0
            Beep()
        End If

        Cursor = Cursors.Default
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True

        Exit Sub
ErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FItemMull.uxQuantityTextBox_KeyPress(KeyAscii)", KeyAscii, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        LogLineItemInfo(m_logger, m_lineitem)
        HandleError(True, Nothing)
    End Sub

    Private Function UpdateThisMullLineItemInMemory() As Boolean
        On Error GoTo ErrHandler

        Dim doorcode As String
        Dim retval As Boolean = False
        Dim removeLineItem As Boolean = False
        Dim locator As String = String.Empty

        If m_lineitem Is Nothing Then removeLineItem = True

        If Not removeLineItem Then
            ' m_mullIsValid is a cache. Once it is True it is not rechecked here, so any change
            ' that can break the mull must set it back to False, as DeleteSubLine does.
            If Not m_mullIsValid Then m_mullIsValid = ctlMullBuilder.IsMullValid(False)

            'If a price is there, then only price on demand
            If (String.IsNullOrEmpty(uxBaseListPriceTextBox.Text) OrElse m_detail.Dirty) AndAlso (m_mullIsValid OrElse Not String.IsNullOrEmpty(uxBookCodeComboBox.Text)) Then
                ' This point is reached only when the base list price box is empty or the detail
                ' is dirty, and the mull is valid or a book code has been entered. Otherwise no
                ' pricing runs and retval stays False, unless an existing price is kept below.
                If m_lineItemIsDirty OrElse m_lineitem.IsSweepRequired Then
                    m_lineitem.CheckAllAttributes()
                End If

                SetLineItemDiscountProperties(m_lineitem, m_detail, m_quote)
                retval = PriceItem(m_lineitem, m_detail, True, True, True, False, True, False)
                If retval Then
                    RefreshPricesFromDetail()
                ElseIf m_lineitem.CustomPricingRequired Then
                    ' A failed pricing drops the line only when custom pricing is required. Any
                    ' other failure still saves the line, with PriceValid False.
                    removeLineItem = True
                End If
            ElseIf Not m_detail.Dirty Then
                If Not String.IsNullOrEmpty(uxBaseListPriceTextBox.Text) Then
                    retval = True
                    If m_lineitem.IsSweepRequired Then
                        m_lineitem.CheckAllAttributes()
                    End If
                End If
            End If
        End If

        If Not removeLineItem Then
            ' The screen is refreshed before its text boxes are copied into the detail below.
            RefreshScreen()

            ' A disabled drawing number box is cleared so that no stale number is saved.
            If Not uxDrawingNumberTextBox.Enabled Then
                uxDrawingNumberTextBox.Text = String.Empty
            End If

            m_detail.AttributeString = m_lineitem.GetAttributeString()
            m_detail.BookCode = uxBookCodeComboBox.Text
            m_detail.DrawingRequired = m_lineitem.IsDrawingRequired
            m_detail.DrawingNumber = Trim(uxDrawingNumberTextBox.Text)
            m_detail.Generic = m_lineitem.Generic.Description
            m_detail.GenericCode = m_lineitem.Generic.GenericItemID
            m_detail.ItemType = m_lineitem.GenericGroupID

            doorcode = String.Empty
            If uxLocationComboBox.Visible Then
                m_detail.Symbol = uxLocationComboBox.Text
            Else
                If Not m_quote.IsReplacementOrder Then
                    m_detail.Symbol = uxLocationTextBox.Text
                Else
                    If IsValidDoorCode() Then
                        SaveDoorCode()
                        ' When the door code is invalid, doorcode stays empty, and that empty
                        ' value is still passed to every subline of a replacement order.
                        doorcode = m_detail.Symbol
                    End If
                End If
            End If

            m_detail.LongDescription = m_lineitem.GetLongDescription()
            m_detail.Quantity = m_lineitem.Quantity
            m_detail.ResponseString = m_lineitem.GetResponseString()
            ' Left caps the text at 255 characters. Shorter text is unchanged.
            m_detail.ShortDescription = Strings.Left(m_lineitem.GetShortDescription(), 255)
            m_detail.Entity = m_lineitem.Entity.EntityID
            m_detail.ItemNumber = m_lineitem.ItemID
            m_detail.MullLocation = m_lineitem.MullPosition
            m_detail.MullPattern = m_lineitem.MullSubLines.MullPatternCode
            m_detail.PriceValid = retval
            m_detail.UsesCustomPricing = m_lineitem.CustomPricingRequired
            ' Custom-priced items keep the prices the detail already holds. Otherwise an empty box
            ' stores 0.
            If Not m_lineitem.CustomPricingRequired Then
                If String.IsNullOrEmpty(uxBaseListPriceTextBox.Text) Then
                    m_detail.BaseListPrice = 0.0
                Else
                    m_detail.BaseListPrice = CDbl(uxBaseListPriceTextBox.Text)
                End If
                If String.IsNullOrEmpty(uxBaseNetPriceTextBox.Text) Then
                    m_detail.BaseNetPrice = 0.0
                Else
                    m_detail.BaseNetPrice = CDbl(uxBaseNetPriceTextBox.Text)
                End If
                If String.IsNullOrEmpty(uxQtyListPriceTextBox.Text) Then
                    m_detail.QtyListPrice = 0.0
                Else
                    m_detail.QtyListPrice = CDbl(uxQtyListPriceTextBox.Text)
                End If
                If String.IsNullOrEmpty(uxQtyNetPriceTextBox.Text) Then
                    m_detail.QtyNetPrice = 0.0
                Else
                    m_detail.QtyNetPrice = CDbl(uxQtyNetPriceTextBox.Text)
                End If
            End If

            UpdateBLDrawInfoOnDetail(m_detail, m_lineitem)
            UpdateThisMullLineItemSubLines(m_lineitem, retval, doorcode)
        End If

        ' This is False only for a missing line item or for a custom-priced item that failed to
        ' price. If ErrorIn returns after an error, the function reaches its end without a Return
        ' and yields False.
        Return Not removeLineItem

ErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FItemMull.UpdateThisMullLineItemInMemory", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' This copies each subline, at every nesting depth, into its detail, which is looked up by
    ''' LineItemID. In replacement orders every subline also gets the parent's door code.
    ''' </summary>
    Private Sub UpdateThisMullLineItemSubLines(ByVal parentLineItem As ILineItem, ByVal priceIsValid As Boolean, ByVal doorcode As String)
        On Error GoTo ErrHandler

        Dim subline As ILineItem
        Dim subdtl As IDetail
        For Each subline In parentLineItem.MullSubLines
            subdtl = m_quote.Details(subline.LineItemID)
            UpdateThisLineItemInMemory(subline, subdtl)
            ' This is set after UpdateThisLineItemInMemory, so the parent's price state replaces
            ' anything that call sets. Through the recursion it applies at every nesting depth.
            subdtl.PriceValid = priceIsValid

            If m_quote.IsReplacementOrder Then
                subdtl.Symbol = doorcode
                DoorCodeFunctions.SetDoorType(subline, doorcode)
            End If

            If subline.IsMull Then
                UpdateThisMullLineItemSubLines(subline, priceIsValid, doorcode)
            End If
        Next

        Exit Sub
ErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FItemMull.UpdateThisMullLineItemSubLines(parentLineItem,priceIsValid,doorcode)", New Object() {parentLineItem, priceIsValid, doorcode}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' updates the mull LineItem in memory and writes it and its subline items to the database.
    ''' </summary>
    ''' <returns>returns the status of the save success.</returns>
    Private Function SaveThisMullLineItem() As Boolean
        On Error GoTo ErrHandler

        Dim success As Boolean = True

        ' A visible door-code info icon blocks the save, and its tool tip text is shown as the
        ' message. Drawing info is still set on the line item either way.
        If uxDoorCodeInfoPictureBox.Visible Then
            TaskDialog.Show(ToolTip1.GetToolTip(uxDoorCodeInfoPictureBox), MsgBoxStyle.Exclamation)
            uxLocationTextBox.Focus()
            success = False
        End If

        SetLineitemDrawingInfo(m_lineitem)

        If success Then
            success = UpdateThisMullLineItemInMemory()
        End If

        If success Then
            ' The parent detail is saved and its sublines reordered before the sublines are
            ' written, so any changes ReOrderSubLines makes to them are included when each one is
            ' saved. The quote total is updated only after all details are saved.
            m_detail.Save()
            m_quote.Details.ReOrderSubLines(m_detail)
            SaveThisMullLineItemSubLines(m_lineitem)
            CustomColourCheck(m_quote)

            If m_quote.IsReplacementOrder Then SaveAdditionalCharges(m_quote)
            m_quote.UpdatePrice()
            m_quote.Save()
            If String.IsNullOrEmpty(m_detail.Symbol) Then IsValidDoorCode()
            ' Once saved, the mull is no longer new: a later Cancel keeps it, as the item window does.
            m_isNewLineItem = False
        End If

        Return success

ErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FItemMull.SaveThisMullLineItem", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' writes the input line items and its subline items to the database.
    ''' </summary>
    Private Sub SaveThisMullLineItemSubLines(ByVal parentLineItem As ILineItem)
        On Error GoTo ErrHandler

        Dim subitm As ILineItem
        Dim subdtl As IDetail
        For Each subitm In parentLineItem.MullSubLines
            subdtl = m_quote.Details(subitm.LineItemID)

            ' Non-measurement data is stored before the detail itself is saved. This happens only
            ' for replacement orders whose door code names a door type that needs it.
            If m_quote.IsReplacementOrder AndAlso Not String.IsNullOrEmpty(subdtl.Symbol) AndAlso DoorCodeFunctions.DoorTypeRequiresNonMeasuredData(subdtl.Symbol) Then
                FragmentContainerBase.SaveNonMeasurementData(subitm, m_quote, subdtl)
            End If

            subdtl.Save()

            If subitm.IsMull Then
                SaveThisMullLineItemSubLines(subitm)
            End If
        Next

        Exit Sub
ErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FItemMull.SaveThisMullLineItemSubLines(parentLineItem)", parentLineItem, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub DeleteSubLine()
        On Error GoTo Err_Handler

        If uxSubLinesListView.SelectedItems.Count = 0 Then Exit Sub

        Dim selectedItem As ListViewItem = uxSubLinesListView.SelectedItems(0)
        If MsgBoxResult.Yes <> DontShowThisMessageTaskDialog("AreYouSureYouWantToDeleteUnit", String.Format(My.Resources.I18nFItemMull.AreYouSureYouWantToDeleteUnit0, selectedItem.Text), False, My.Resources.I18nFItemMull.DeleteUnit) Then
            Return
        End If
        Cursor = Cursors.WaitCursor

        ' Column 4 of the list holds the detail key, and the Click handler reads the same column.
        Dim strKey As String = selectedItem.SubItems(4).Text

        Dim dtl As IDetail = m_quote.Details(strKey)
        ' This is looked up before DeleteDetailFromLineItems removes the entry. It throws if the
        ' detail has no line item in the map.
        Dim item As ILineItem = m_lineItems(dtl)

        'Remove and dispose of the line item and detail from the collections, etc.
        DeleteDetailFromLineItems(dtl)
        m_quote.Details.Remove(dtl)
        m_lineitem.MullSubLines.Remove(item)
        DirectCast(item, IDisposable).Dispose()
        item = Nothing
        ReDoDrawings()

        'Remove prices
        SetPrice(uxBaseListPriceTextBox, 0)
        SetPrice(uxBaseNetPriceTextBox, 0)
        SetPrice(uxQtyListPriceTextBox, 0)
        SetPrice(uxQtyNetPriceTextBox, 0)

        ' Dirty alone meets the reprice condition in UpdateThisMullLineItemInMemory, whatever text
        ' SetPrice leaves in the price boxes.
        m_detail.Dirty = True
        m_detail.BaseListPrice = 0.0
        m_detail.BaseNetPrice = 0.0
        m_detail.QtyListPrice = 0.0
        m_detail.QtyNetPrice = 0.0

        'Save the deletion, including the reorder of the detail lines.
        SaveThisMullLineItem()
        ' The result of SaveThisMullLineItem is not checked, so the reorder and flush below run
        ' even when the save was refused.
        m_quote.Details.ReOrderSubLines(m_detail)

        'Flush the changes to the database.
        m_quote.Details.Flush()

        'Sync both the list view of subline items and subline details
        RefreshSubLinesList(Nothing, True, False)

        ' This forces the next update to run IsMullValid again, since a cached True would
        ' otherwise outlive the removed unit.
        m_mullIsValid = False
        RefreshScreen()
        Cursor = Cursors.Default

        Exit Sub
Err_Handler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FItemMull.DeleteSubLine", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub DeleteDetailFromLineItems(ByVal dtl As IDetail)
        ' Children are removed before their parent at every depth. A detail that is not in the map
        ' is ignored, since Dictionary.Remove just returns False.
        If dtl.IsMull Then
            Dim item As IDetail
            For Each item In m_quote.Details.GetMullSubLinesByMullParent(dtl)
                DeleteDetailFromLineItems(item)
            Next
        End If

        m_lineItems.Remove(dtl)
    End Sub

    Private Sub uxSubLinesListView_Click(sender As Object, e As EventArgs) Handles uxSubLinesListView.Click
        Cursor = Cursors.WaitCursor
        RefreshToolBar()

        Try
            ' Click can fire with nothing selected. The empty Catch swallows the resulting index
            ' error, as well as any error from SelectSubLineItem.
            ctlMullBuilder.SelectSubLineItem(uxSubLinesListView.SelectedItems(0).SubItems(4).Text)
        Catch
        End Try

        Cursor = Cursors.Default
    End Sub

    Private Sub uxSubLinesListView_DoubleClick(sender As Object, e As EventArgs) Handles uxSubLinesListView.DoubleClick
        On Error GoTo Err_Handler

        ' The override allows editing even when subline editing is disabled.
        If Not m_disableSublineEdit OrElse m_disableOverRide Then
            DisplaySubLineItem()
        End If
        Cursor = Cursors.Default

        Exit Sub
Err_Handler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FItemMull.uxSubLinesListView_DoubleClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        LogLineItemInfo(m_logger, m_lineitem)
        HandleError(True, Nothing)
    End Sub

    Private Sub DisplayLineItem(Optional refreshPanels As Boolean = True)
        Try
            Dim generic As IGeneric = GetSelectedGeneric()
            Dim genericID As String
            Dim genericDescription As String

            ' With no generic selected, the detail's own code is used and the description is
            ' empty. An existing line item with a non-empty description then takes the
            ' generic-change branch below.
            If generic Is Nothing Then
                genericID = m_detail.GenericCode
                genericDescription = String.Empty
            Else
                genericID = generic.GenericItemID
                genericDescription = generic.Description
            End If

            'works only if there is a matching read lineitem
            If Not m_lineItems.TryGetValue(m_detail, m_lineitem) OrElse m_lineitem Is Nothing Then
                'Create a new item ignore whatever passed in
                Dim bookCode As String = uxBookCodeComboBox.Text
                ' TryGetValue sets m_lineitem to Nothing when the detail has no entry, so this
                ' branch builds a new line item, which is cached below.
                Dim custID As String = GetCustomerID(m_quote)
                Dim chargableCust As String = m_catalog.GetChargeCustForCustNo(custID, m_entityID)

                m_lineitem = CreateLineItem(m_catalog, m_entityID, m_priceVersion, m_quote.GetEnergyStarZipCode(), m_quote.IsQuote, custID, chargableCust, m_detail.ItemKey, genericID, String.Empty, m_detail.ResponseString, String.Empty, bookCode, m_itemsToInheritFrom, m_parentLineItem, m_detail.MullLocation, -1.0F, -1.0F)

                If m_lineitem.IsJSysDrvMull Then
                    InitializeSubLinesForJSysDriver(False)
                Else
                    LoadMullSubLines()
                End If

                ' The book code comparison ignores case. An empty combo keeps the line item's own
                ' book code.
                If Not String.IsNullOrEmpty(bookCode) AndAlso Not String.Equals(bookCode, m_lineitem.BookCodeID, StringComparison.OrdinalIgnoreCase) Then
                    m_lineitem.ChangeBookCodeID(bookCode)
                End If

                ' The line item is cached so that later lookups by this detail reuse the same
                ' instance.
                m_lineItems(m_detail) = m_lineitem
            ElseIf Not String.Equals(m_lineitem.GenericDescription, genericDescription, StringComparison.OrdinalIgnoreCase) Then
                ClearAttributePanels()
                'Check to see if the generic has changed 
                'this means that any existing details on the lineitems for this generic is really a now defunct set.
                'if you want to create sublines for this new generic you must replace the person's previously created
                'parts of this generic
                'So, read out any details that are not on the attributed generic of the lineitem for this detail.Generic, 
                'if there are any then prompt them to delete those or cancel out of the edit because if they hit cancel then 
                'the generics will have to be reverted to the original ones,
                m_lineitem.ChangeGeneric(genericID)
                ' ChangeGeneric runs first, so the subline check applies to the new generic.
                If Not m_lineitem.MullSubLines.JSysDriverCollection.MullSubLinesValid() Then 'catalog doesn't have a DoorSysDrivers setup for this generic => This is not a normal jambsill => clear the sublines
                    DeleteAllSubLines(m_lineitem, m_detail)
                    InitializeSubLinesForJSysDriver(False)
                Else
                    'foreach detail can reference a generic, that detail details = collection of generics in the same line
                    'get the collection of subline details whose linenumber matches the current mull lines number
                    'how do i get that info out of the detail object? SL means that the detail will have a detail.localparentdetail.Localposition that will be "mm "S" m.n where m is line number n is Sline number.
                    'format of that position number is "m.s" for lines 1-9 sublines 1-9.
                    'So, look thru the collection of details for the ones that have the same line of the lineitem, make a list of details which have generics which aren't in the collection and when found
                    'using the lineitem key of the list of bad details'lineitems, remove the lineitem from the lineitem's sublines and then remove the lineitem from the line item collection and the 
                    'detail from both the list of details for the line and the list of lineitems for the line. Then and only then can it be assured that the sublines attributed generic and the details for 
                    'those lineitems is in sync.
                    'what generics does the m_Lineitem have? lineitem.Generic, what generics do
                    'the sublines have? get the set of generics that are visible for this line item
                    'go thru each detail to find the details not referencing generics in this collection
                    Dim coll As IGenericCollection = m_lineitem.MullSubLines.GetVisibleGenericsCollection("*")
                    Dim details As New List(Of IDetail)
                    Dim itm As ILineItem
                    Dim removedDetail As IDetail
                    For Each dtl In m_quote.Details.GetMullSubLinesByMullParent(m_detail)
                        'is the generic in this generic collection string?
                        If Not coll.Contains(dtl.GenericCode) Then
                            'no? this dtl's generic is not in the list of visible generics for the sublines, put the detail onto the list to be removed, 
                            'unless they saved the thing before hitting edit sublines.
                            'no reason to worry.
                            details.Add(dtl)
                        End If
                    Next

                    If details.Count > 0 Then
                        Dim companyLongName As String = MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyLongName
                        Dim buttonText As String = String.Empty
                        Dim message As New System.Text.StringBuilder(500)
                        message.AppendFormat(My.Resources.I18nFItemMull.TheFollowingSublineItemsAreNotAllowed, genericDescription)
                        message.AppendLine()
                        message.AppendLine()
                        For Each dtl As IDetail In details
                            message.AppendFormat("#{0} - {1}", dtl.MullLineNumber, dtl.Generic).AppendLine()
                        Next
                        message.AppendLine()

                        ' One unit and several units get different message and button texts.
                        If details.Count = 1 Then
                            message.Append(My.Resources.I18nFItemMull.DoYouWantToDeleteThisUnit)
                            buttonText = My.Resources.I18nFItemMull.DeleteUnit
                        Else
                            message.Append(My.Resources.I18nFItemMull.DoYouWantToDeleteTheseUnits)
                            buttonText = My.Resources.I18nFItemMull.DeleteTheseUnits
                        End If

                        Dim messageText As String = message.ToString()
                        message = Nothing

                        ' If the user declines, the listed sublines stay.
                        If MsgBoxResult.Yes = DontShowThisMessageTaskDialog("DoYouWantToDeleteThisOrTheseUnits", messageText, False, buttonText) Then
                            For Each dtl As IDetail In details
                                'yes? for each detail, remove it from the lineitems and the detail collections
                                itm = m_lineItems(dtl)
                                m_lineitem.MullSubLines.Remove(itm)
                                RemoveDetailAndSubDetails(dtl)
                                m_quote.Details.Remove(dtl)
                            Next
                            m_quote.Details.ReOrderSubLines(m_detail)
                            m_quote.Details.Flush()
                        End If
                    End If
                    itm = Nothing
                    removedDetail = Nothing
                    ' Prices are cleared in this branch whether or not units were deleted, so the
                    ' item has to be priced again.
                    m_detail.BaseListPrice = 0.0
                    m_detail.BaseNetPrice = 0.0
                    m_detail.QtyListPrice = 0.0
                    m_detail.QtyNetPrice = 0.0

                End If
            End If

            m_lineitem.Quantity = m_detail.Quantity

            SetLineItemDiscountProperties(m_lineitem, m_detail, m_quote)

            RefreshAlertBox()

            'turn off the lineitem property changed handler
            'and now reset the lineitems status
            m_lineitem.IsLoading = True
            m_lineitem.CheckAllAttributes()
            PopulateBookCodeCombo()

            ' With no catalog the verify button is hidden. A catalog without SpecialRules shows
            ' it.
            m_showMullVerifyButton = If(m_catalog Is Nothing, False, If(m_catalog.SpecialRules Is Nothing, True, m_catalog.SpecialRules.ShowMullVerifyButton(m_lineitem)))
            ctlMullBuilder.LineItem = m_lineitem
            UpdateSubLines(m_lineitem, False)
            ReDoDrawings()

            ' Without a verify button the mull is validated here. Otherwise m_mullIsValid keeps
            ' its current value.
            If Not m_showMullVerifyButton Then
                m_mullIsValid = ctlMullBuilder.IsMullValid(True)
            End If
            RefreshPricesFromDetail()

            RefreshScreen()

            RefreshSubLinesList(Nothing, refreshPanels, False)
            m_lineitem.IsLoading = False

            RefreshDrawingNumberControls()
            RefreshDoorCodeControls()
            IsValidDoorCode()

            Dim currentDisplayStyle As MullScreenViewStyles = GetCurrentDisplayStyle()
            Dim requiredDisplayStyle As MullScreenViewStyles = If(m_catalog Is Nothing OrElse m_catalog.SpecialRules Is Nothing, currentDisplayStyle, m_catalog.SpecialRules.GetMullScreenViewStyle(m_lineitem))
            Dim setDisplayStyle As Boolean = False

            ' For Both, the style switches unless it is already Both. For Grid, it switches only
            ' when the current style is neither Grid nor Both. Any other required style leaves the
            ' view unchanged.
            Select Case requiredDisplayStyle
                Case MullScreenViewStyles.Both
                    setDisplayStyle = (currentDisplayStyle <> requiredDisplayStyle)

                Case MullScreenViewStyles.Grid
                    setDisplayStyle = Not (currentDisplayStyle = requiredDisplayStyle OrElse currentDisplayStyle = MullScreenViewStyles.Both)
            End Select

            If setDisplayStyle Then
                SetCurrentDisplayStyle(requiredDisplayStyle)
            End If

            RefreshAttributePanels() 'to get the refreshing to work better with the display of the controls

            m_allowCustomLocation = AllowCustomLocationEntry(m_catalog, m_lineitem)

            uxLocationComboBox.DropDownStyle = ComboBoxStyle.DropDown
            PopulateLocation()

            RefreshToolBar()
        Catch ex As GenericNotFoundException
            ' A missing generic ends the edit, and the form closes after the message.
            Dim message As String = String.Format(My.Resources.I18nExceptions.GenericNotFoundException, ex.Generic, m_detail.LineNumber)
            Dim title As String = String.Format(My.Resources.I18nExceptions.GenericNotFoundTitle, m_detail.LineNumber)
            TaskDialog.Show(message, MsgBoxStyle.Information, title)
            Close()
        Catch ex As Exception
            ' Other errors are logged with the line number, and the form closes.
            m_logger.ErrorException(Convert.ToString(m_detail.LineNumber), ex)
            Close()
        End Try
    End Sub
End Class
