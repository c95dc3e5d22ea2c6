Option Strict On

Imports CustomControls
Imports EltaVex.CustomControls
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.MeasurementDevice
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UserInterface.BookCodeControls
Imports EltaVex.QuickQuote.UserInterface.My.Resources
Imports QuickQuote.CommonMethods
Imports QuickQuote.CommonObjects
Imports QuickQuote.CommonUtilities
Imports NLog

Partial Friend Class FItem
    Inherits Form

#Region " Local Method "
    ''' <summary>
    ''' Shows a mulled sub-item and decides whether its line item can be kept, must change generic
    ''' in place, or must be rebuilt. m_parentLineItem must be set whenever m_lineItem is, because
    ''' its mull sub-lines are read unguarded below.
    ''' </summary>
    Private Sub DisplayMullSubLineItem()
        On Error GoTo lErrHandler

        Dim strGenericID As String
        Dim strBookCodeAlias As String = String.Empty
        Dim strBookCodeToCheck As String
        Dim blnBookCodeChanged As Boolean = False
        Dim blnSKUChanged As Boolean = False
        Dim lngLeadTime As Integer = 0
        Dim strItemKey As String = String.Empty
        Dim oldEltaVexSKU As String = String.Empty
        Dim newEltaVexSKU As String = String.Empty
        Dim selectedBookCode As MyBookCodeData
        Dim strBookCodeStatus As String = String.Empty
        Dim lineItemIsDirty As Boolean

        ' An empty or missing combo value falls back to the detail's stored generic code.
        strGenericID = CStr(uxGenericComboBox.ComboBox.SelectedValue)
        strBookCodeToCheck = String.Empty
        selectedBookCode = DirectCast(uxBookCodeComboBox.SelectedItem, MyBookCodeData)
        lineItemIsDirty = False

        If String.IsNullOrEmpty(strGenericID) Then
            strGenericID = m_detail.GenericCode
        End If

        ' A picked entry wins over typed text. Typed text is still honoured so a free-typed book
        ' code or "SKU-" code can be checked.
        If selectedBookCode IsNot Nothing Then
            strBookCodeToCheck = selectedBookCode.BookCode
        Else
            If Not String.IsNullOrEmpty(uxBookCodeComboBox.Text) Then
                strBookCodeToCheck = uxBookCodeComboBox.Text
            End If
        End If

        Cursor = Cursors.WaitCursor

        ' Make the field info dynamic for the display
        SuspendLayout()

        ' remember the current item
        strItemKey = m_detail.ItemKey

        ' Cleared on every call, so it only reports a generic change made by this pass.
        m_genericChanged = False


        '-If the user has selected an item and has used
        'the change generic functionality then take their selected ID
        If m_lineItem IsNot Nothing Then

            ' The handler is attached to the kept item here. It is detached before the item is
            ' replaced in the rebuild branch.
            RemoveHandler m_lineItem.DrawingNameChanged, AddressOf OnLineItemDrawingNameChanged
            AddHandler m_lineItem.DrawingNameChanged, AddressOf OnLineItemDrawingNameChanged
            Dim attribute As IAttribute = Nothing
            With m_lineItem.MIDEVIOAttributes
                If .TryGetValue("bookcode", attribute) Then
                    strBookCodeAlias = attribute.Value
                End If
                If .TryGetValue("EPCSKU", attribute) Then
                    oldEltaVexSKU = attribute.Value
                End If
            End With


            '- Determine if generic has changed (comparing against the detail's ResponseString generic & the current line item's GenericID and Generic Description)
            If (ResponseStringFunctions.GetResponseStringValue(m_detail.ResponseString, "generic") = m_lineItem.Generic.GenericItemID) AndAlso
               (Not String.Equals(m_lineItem.GenericDescription, strGenericID, StringComparison.OrdinalIgnoreCase)) Then

                ' Change combo to the correct generic description.
                uxGenericComboBox.SelectedIndex = uxGenericComboBox.FindStringExact(m_lineItem.GenericDescription)
            End If

            ' Items driven by JSysDriver records keep their generic and book code, so all three
            ' selectors are locked.
            If m_parentLineItem.MullSubLines.JSysDriverCollection.GenericHasJSysDriverRecords Then
                ''- If using JSysDriver, disable generic and bookcode selection
                uxGenericComboBox.Enabled = False
                uxGenericLookupButton.Enabled = False
                uxBookCodeComboBox.Enabled = False
            Else
                uxGenericComboBox.Enabled = True
                uxGenericLookupButton.Enabled = True
                uxBookCodeComboBox.Enabled = True
            End If


            If Not String.IsNullOrEmpty(strBookCodeToCheck) Then
                ' Text starting with "SKU-" is looked up as a SKU. Mid is 1-based, so position 5
                ' drops the prefix: "SKU-1234" gives "1234".
                If strBookCodeToCheck.StartsWith("SKU-", StringComparison.CurrentCultureIgnoreCase) Then
                    m_catalog.GetSKUData(m_lineItem.CustomerID, m_lineItem.EntityID, Mid(strBookCodeToCheck, 5), newEltaVexSKU)
                Else
                    ' Only the status is kept from this lookup. It decides below whether an
                    ' unmatched book code counts as a change.
                    m_catalog.GetBookCodeDataByBookCodeID(OperatingModes.QuickQuote, strBookCodeToCheck, Nothing, Nothing, strBookCodeStatus, Nothing, Nothing, Nothing)
                End If
            End If
            If String.Equals(strBookCodeAlias, strBookCodeToCheck, StringComparison.OrdinalIgnoreCase) Then
                blnBookCodeChanged = False
            Else
                ' With no stored alias and no status for the entered code, the book code is
                ' treated as unchanged.
                If String.IsNullOrEmpty(strBookCodeAlias) AndAlso String.IsNullOrEmpty(strBookCodeStatus) Then
                    blnBookCodeChanged = False
                Else
                    blnBookCodeChanged = True
                End If
            End If
            ' The stored SKU is compared in its "SKU-" form. A plain book code never matches, so
            ' it counts as a SKU change unless both old and new SKUs are empty.
            If String.Equals(strBookCodeToCheck, String.Format("SKU-{0}", oldEltaVexSKU), StringComparison.OrdinalIgnoreCase) Then
                blnSKUChanged = False
            Else
                If String.IsNullOrEmpty(oldEltaVexSKU) AndAlso String.IsNullOrEmpty(newEltaVexSKU) Then
                    blnSKUChanged = False
                Else
                    blnSKUChanged = True
                End If
            End If

            '' If the parts isn't an accessory, the new generic is different then the one in the LineItem,
            '' and the generic wasn't already connected to the JSysDriver, change the generic.
            If Not m_lineItem.IsAccessory AndAlso Not String.IsNullOrEmpty(strGenericID) AndAlso
                    Not String.Equals(m_lineItem.GenericDescription, strGenericID, StringComparison.OrdinalIgnoreCase) AndAlso
                    Not m_parentLineItem.MullSubLines.JSysDriverCollection.GenericHasJSysDriverRecords Then

                ' The local flag drives the attribute recheck further down. The field set after it
                ' marks the form's item as modified.
                lineItemIsDirty = True

                'clear our existing lineItem
                uxLeftAttributesPanel.Clear()
                uxRightAttributesPanel.Clear()

                ' The attribute panels are emptied first, so they hold no controls for the old
                ' generic's attributes while it is swapped.
                m_lineItem.ChangeGeneric(strGenericID)

                ' The old DXF picture belongs to the previous generic, so it is dropped.
                If Not m_detail.PictureDXF Is Nothing Then m_detail.PictureDXF = Nothing

                m_lineItemIsDirty = True
                m_genericChanged = True

                ' No longer let the program believe that the item has been priced
                SetPrice(uxBaseListPriceTextBox, 0)
                SetPrice(uxBaseNetPriceTextBox, 0)
                SetPrice(uxQtyListPriceTextBox, 0)
                SetPrice(uxQtyNetPriceTextBox, 0)
            ElseIf blnBookCodeChanged OrElse blnSKUChanged OrElse
              Not (String.IsNullOrEmpty(strGenericID) OrElse
              String.Equals(m_lineItem.GenericDescription, strGenericID, StringComparison.OrdinalIgnoreCase) OrElse
               m_parentLineItem.MullSubLines.JSysDriverCollection.GenericHasJSysDriverRecords) Then
                ' The rebuild keeps the old SKU and alias, but passes an empty response string,
                ' unlike the fresh build below.
                lineItemIsDirty = True
                'We now need to create a new line item when the bookcode is altered (by itself)
                ' or when the new generic was not already used to connect the JSysDriver to our bookcodes.
                'Create our lineItem based on our choices !!
                ' Removing the sub-line disposes it, so the attribute panels let it go first.
                uxLeftAttributesPanel.Clear()
                uxRightAttributesPanel.Clear()
                RemoveHandler m_lineItem.DrawingNameChanged, AddressOf OnLineItemDrawingNameChanged
                m_parentLineItem.MullSubLines.Remove(m_lineItem)
                m_lineItem = Nothing

                Dim chargeCustForCustomerNumber As String
                Dim customerID As String
                customerID = QuoteFunctions.GetCustomerID(m_quote)
                chargeCustForCustomerNumber = m_catalog.GetChargeCustForCustNo(customerID, m_entityId)
                m_lineItem = CreateLineItem(m_catalog,
                                           m_entityId,
                                            m_priceVersion,
                                            m_quote.GetEnergyStarZipCode(),
                                            m_quote.IsQuote,
                                            customerID,
                                            chargeCustForCustomerNumber,
                                            m_detail.ItemKey,
                                            strGenericID,
                                            String.Empty,
                                            String.Empty,
                                            oldEltaVexSKU,
                                            strBookCodeAlias,
                                            m_itemsToInheritFrom,
                                            m_parentLineItem,
                                            m_detail.MullLocation,
                                            -1.0F,
                                            -1.0F)

                AddHandler m_lineItem.DrawingNameChanged, AddressOf OnLineItemDrawingNameChanged
                If Not m_detail.PictureDXF Is Nothing Then m_detail.PictureDXF = Nothing
            End If
        End If

        ' A mulled single item follows the same line item set up as a regular
        '               single item, so I should be able to call this code with the
        '               granted exception of not setting LineItem to nothing if it is currently invalid
        If m_lineItem Is Nothing Then
            ' When no line item exists, a "SKU-" entry becomes the new SKU with no alias. Any
            ' other text is used as the book code alias.
            If Not String.IsNullOrEmpty(strBookCodeToCheck) AndAlso strBookCodeToCheck.StartsWith("SKU-", StringComparison.CurrentCultureIgnoreCase) Then
                strBookCodeAlias = String.Empty
                newEltaVexSKU = Mid(strBookCodeToCheck, 5)
            Else
                strBookCodeAlias = strBookCodeToCheck
                newEltaVexSKU = String.Empty
            End If

            lineItemIsDirty = True
            Dim customerID As String
            customerID = QuoteFunctions.GetCustomerID(m_quote)
            Dim chargeCustForCustomerNumber As String
            chargeCustForCustomerNumber = m_catalog.GetChargeCustForCustNo(customerID, m_entityId)

            ' This build passes the detail's saved response string, where the rebuild above passes
            ' an empty one.
            m_lineItem = CreateLineItem(m_catalog,
                                        m_entityId,
                                        m_priceVersion,
                                        m_quote.GetEnergyStarZipCode(),
                                        m_quote.IsQuote,
                                        customerID,
                                        chargeCustForCustomerNumber,
                                        m_detail.ItemKey,
                                        strGenericID,
                                        String.Empty,
                                        m_detail.ResponseString,
                                        newEltaVexSKU,
                                        strBookCodeAlias,
                                        m_itemsToInheritFrom,
                                        m_parentLineItem,
                                        m_detail.MullLocation,
                                        -1.0F,
                                        -1.0F)
            AddHandler m_lineItem.DrawingNameChanged, AddressOf OnLineItemDrawingNameChanged
        End If

        If lineItemIsDirty Then
            ' When the line item has been updated, the UI needs to refresh to resolve the deleted line item or CheckAllAttributes caused by a change in the Bookcode
            Application.DoEvents()

            'Refresh the quantity
            m_lineItem.Quantity = CInt(Val(uxQuantityTextBox.Text))
            QuoteFunctions.SetLineItemDiscountProperties(m_lineItem, m_detail, m_quote)

            ' IsLoading is true only while CheckAllAttributes runs and is reset right after.
            m_lineItem.IsLoading = True
            m_lineItem.CheckAllAttributes()
            m_lineItem.IsLoading = False

        End If

        ' Display the attributes
        uxLeftAttributesPanel.InitializeObject(m_lineItem, False, Nothing, AttributesPanel.AttributeDisplayStyles.OddGroupNumbers, False)
        ' Odd attribute groups go to the left panel and even groups to the right, so together they
        ' show each group once.
        uxRightAttributesPanel.InitializeObject(m_lineItem, False, Nothing, AttributesPanel.AttributeDisplayStyles.EvenGroupNumbers, False)


        '  RefreshAttributePanels will not refresh attributes of the m_lineItem is nothing 
        RefreshAttributePanels()


        ' The controls are repositioned only when an alert message is shown.
        If CheckForAlertBoxMessage() Then
            PositionControls()
        End If

        Application.DoEvents()

        '- If we have a line item, let's update detail with BLDraw Info
        QuoteFunctions.UpdateBLDrawInfoOnDetail(m_detail, m_lineItem)

        ' Update the prices displayed from the line item
        RefreshPricesFromLineItem()

        ' Let the user know that there is no more record
        RefreshScreen()

        'Refresh the toolbar
        RefreshToolBar()

        ' Update the UI
        ResumeLayout()

        Cursor = Cursors.Default

        Exit Sub

' Resume retries the failing statement. Otherwise the error is logged and the method ends,
' skipping the rest of the refresh.
lErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FItem.DisplayMullSubLineItem", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Refreshes the controls to match the properties of m_lineItem.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshScreen()
        On Error GoTo lErrHandler

        If CStr(uxGenericComboBox.ComboBox.SelectedValue) <> m_lineItem.GenericDescription Then
            uxGenericComboBox.ComboBox.SelectedValue = m_lineItem.GenericDescription
        End If

        RefreshBookcodeField()

        uxQuantityTextBox.Text = CStr(m_lineItem.Quantity)

        ' The price button is enabled only for a selected service part. The Add button and print
        ' items then copy that state.
        If uxServicePartsListView.Visible Then
            uxPriceButton.Enabled = (uxServicePartsListView.SelectedItems.Count > 0)
        End If

        If uxAddButton.Visible = True Then
            uxAddButton.Enabled = uxPriceButton.Enabled
        End If


        ' The print and export items are enabled here but never disabled in this method.
        If uxPriceButton.Enabled AndAlso Not String.IsNullOrEmpty(uxBaseListPriceTextBox.Text) Then
            uxPrintToolStripButton.Enabled = True
            uxItemPrintMenuItem.Enabled = True
            uxItemExportDxfMenuItem.Enabled = True
        End If

        uxItemSaveMenuItem.Enabled = (m_lineItem IsNot Nothing)
        uxViewCustomBarEditorMenuItem.Enabled = uxCustomBarEditorToolStripButton.Visible

        RefreshBookCodeLookupButton()
        RefreshCaption()

        SetNotesIcon(m_detail)

        ' This runs last and resets the price button from the generic text. The Add button and
        ' print items above were set from its earlier state.
        uxPriceButton.Enabled = Not String.IsNullOrEmpty(uxGenericComboBox.Text)

        Exit Sub

lErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FItem.RefreshScreen", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Both panels refresh only when a line item exists. Otherwise they keep whatever they last
    ''' showed.
    ''' </summary>
    Private Sub RefreshAttributePanels()
        'since new lineitems have no attributes, if the attributes of our control are empty, those of lineItem must be empty as well
        'IOW no more replacing lineItem to refresh attributes
        On Error GoTo lErrHandler

        If m_lineItem IsNot Nothing Then
            uxLeftAttributesPanel.RefreshControls()
            uxRightAttributesPanel.RefreshControls()
        End If

        Exit Sub

lErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FItem.RefreshAttributePanels", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub RefreshPricesFromLineItem()
        'Used to update the prices displayed to the user
        On Error GoTo lErrHandler

        With m_lineItem
            ' Update the prices displayed from the line item
            SetPrice(uxBaseListPriceTextBox, .ListUnitPrice)
            SetPrice(uxBaseNetPriceTextBox, .NetUnitPrice)
            SetPrice(uxQtyListPriceTextBox, .ListExtPrice)
            SetPrice(uxQtyNetPriceTextBox, .NetExtPrice)

            'For replacement orders
            If m_quote.IsReplacementOrder AndAlso m_detail.IsAccessory Then
                SetReplacementOrderZeroAccessoryPrice()
            End If
        End With

        Exit Sub

lErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FItem.RefreshPricesFromLineItem", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub RefreshDrawing()
        On Error GoTo lErrHandler

        ' The old bitmap is disposed before it is replaced, so each redraw releases its image.
        If uxDrawingPictureBox.Image IsNot Nothing Then
            uxDrawingPictureBox.Image.Dispose()
            uxDrawingPictureBox.Image = Nothing
        End If

        If m_detail IsNot Nothing Then
            If Not String.IsNullOrEmpty(m_detail.DrawingXml) Then
                uxDrawingPanel.Visible = True
                uxDrawingPictureBox.Visible = True

                ' if drawxmltopicturebox fails, try normal method
                If Not QQDrawFunctions.DrawXmlToPictureBox(uxDrawingPictureBox, m_detail.DrawingXml) Then
                    uxDrawingPictureBox.Visible = False
                    uxDrawingPanel.Visible = True

                End If
            Else

                uxDrawingPanel.Visible = True
                uxDrawingPictureBox.Visible = True

                Dim intTempWidth As Integer

                ' The draw manager is reset and given only this detail before drawing.
                m_bldrawManager.Reset()
                m_bldrawManager.AddDetail(m_detail)
                m_bldrawManager.RefreshDrawing(m_detail, False, True)

                uxDrawingPictureBox.Image = m_bldrawManager.Image

                'set reasonable width of drawing
                If uxDrawingPictureBox.Image IsNot Nothing Then
                    ' The width keeps the image's aspect ratio at the box height, capped at the
                    ' room left in the panel. For a 200 px high box and a 300x150 image this gives
                    ' 400 px, unless the panel is narrower.
                    intTempWidth = CInt(uxDrawingPictureBox.Height * (uxDrawingPictureBox.Image.Width / uxDrawingPictureBox.Image.Height))
                    If intTempWidth > uxDrawingPanel.ClientRectangle.Width - uxDrawingPictureBox.Left Then
                        intTempWidth = uxDrawingPanel.ClientRectangle.Width - uxDrawingPictureBox.Left
                    End If
                    uxDrawingPictureBox.Width = intTempWidth
                End If

                If Not String.IsNullOrEmpty(m_detail.BLDrawName) Then
                    ' Zoom is offered only for .gif or .jpg drawing names, in any letter case.
                    If m_detail.BLDrawName.EndsWith(".gif", StringComparison.OrdinalIgnoreCase) OrElse
                       m_detail.BLDrawName.EndsWith(".jpg", StringComparison.OrdinalIgnoreCase) Then

                        uxDrawingZoomButton.Visible = True
                        ToolTip1.SetToolTip(uxDrawingZoomButton, I18nFItem.Zoom)
                    Else
                        uxDrawingZoomButton.Visible = False
                    End If
                Else
                    uxDrawingZoomButton.Visible = False
                End If
            End If
        End If

        Exit Sub

lErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FItem.RefreshDrawing", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub RefreshDrawingNumberControls()
        If m_lineItem IsNot Nothing AndAlso m_lineItem.IsDrawingEnabled Then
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
        ' The door code controls change only for top-level, non-accessory items on replacement
        ' orders. Otherwise they keep their current state.
        If m_quote.IsReplacementOrder AndAlso Not m_isAccessory AndAlso m_parentLineItem Is Nothing Then
            Dim enabled As Boolean = True

            If m_lineItem Is Nothing Then
                enabled = False
            End If

            uxLocationLabel.Enabled = enabled
            uxLocationTextBox.Enabled = enabled
            uxDoorCodeLookupButton.Enabled = enabled
        End If
    End Sub

#End Region

#Region " Save Methods "
    ''' <summary>
    ''' Returns False only when there is no line item. In every other case it saves the detail and
    ''' the quote and returns True.
    ''' </summary>
    Private Function SaveLineItem(forceReprice As Boolean) As Boolean
        ''Attempts to save a lineItem.. returns false if lineItem
        'was nothing or empty
        If m_lineItem Is Nothing Then Return False

        If uxLocationComboBox.Visible = True Then
            m_detail.Symbol = uxLocationComboBox.Text
        Else
            ' If it's a replacement order, we use the door code lookup button and ValidateItemMIDEVIOAttributes for validation.
            '' Can't save/quote Item in Service Parts Order
            If Not m_quote.IsReplacementOrder OrElse m_detail.IsAccessory Then
                m_detail.Symbol = uxLocationTextBox.Text
            ElseIf IsValidDoorCode() Then
                SaveDoorCode()
            End If
        End If


        ' A disabled drawing number box clears any stored number, so it is not saved for items
        ' without drawings.
        If uxDrawingNumberTextBox.Enabled Then
            m_detail.DrawingNumber = uxDrawingNumberTextBox.Text
        Else
            m_detail.DrawingNumber = String.Empty
        End If

        'By inserting a detail to the first prior, all other lineitembrowser logic preserved
        If m_isNewLineItem Then
            'Add new sub lineitem to Line Item Browser
            m_quote.Details.Add(m_detail)
        End If


        QuoteFunctions.SaveThisLineItem(m_lineItem, m_detail)

        ' Non-measured data is saved after the line item itself, and only for top-level,
        ' non-accessory replacement items whose door type needs it.
        If m_quote.IsReplacementOrder AndAlso m_parentLineItem Is Nothing AndAlso
            Not m_detail.IsAccessory AndAlso
            Not String.IsNullOrEmpty(m_detail.Symbol) AndAlso
            DoorCodeFunctions.DoorTypeRequiresNonMeasuredData(m_detail.Symbol) Then

            FragmentContainerBase.SaveNonMeasurementData(m_lineItem, m_quote, m_detail)
        End If


        'Undo isNewLineItem so addItemClicked resets
        m_isNewLineItem = False

        QuoteFunctions.CustomColourCheck(m_quote)
        If m_quote.IsReplacementOrder Then
            QuoteFunctions.SaveAdditionalCharges(m_quote)
        End If

        m_quote.UpdatePrice()
        m_quote.Save()

        ' If m_quote.DrawingRequired was false and the line item's IsDrawingRequired was true, then m_quote.DrawingRequired will now be true; otherwise, its current value will be retained.
        CheckForDrawingRequired()

        'If this item cannot be shipped via next day, and is shipping via next day, tell the user
        If m_quote.ShippingMethod = EServiceOrderShippingMethod.NextDay AndAlso Not String.IsNullOrEmpty(m_lineItem.GetStatusCode()) Then
            CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFItem.ThisItemHasARestrictedShipmentStatusItCannotBeShippedViaNextDay,
                                                      MsgBoxStyle.Information)
        End If

        ''RefreshScreen in case of standard price quote invalidation cause by credit hold being set by CheckForDrawing above
        RefreshScreen()

        Return True
    End Function

#End Region

#Region " Item Pricing Methods "
    Private Sub SetReplacementOrderZeroAccessoryPrice()
        On Error GoTo lErrHandler

        With m_lineItem
            ' This applies only to a valid, zero-priced accessory. It rewrites the four boxes with
            ' ConvertToCurrency after SetPrice has set them.
            If .IsAccessory AndAlso .PriceIsValid AndAlso .ListUnitPrice = 0 Then
                uxBaseListPriceTextBox.Text = ConvertToCurrency(.ListUnitPrice)
                uxBaseNetPriceTextBox.Text = ConvertToCurrency(.NetUnitPrice)
                uxQtyListPriceTextBox.Text = ConvertToCurrency(.ListExtPrice)
                uxQtyNetPriceTextBox.Text = ConvertToCurrency(.NetExtPrice)
            End If
        End With

        Exit Sub

lErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FItem..SetReplacementOrderZeroAccessoryPrice", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

End Class
