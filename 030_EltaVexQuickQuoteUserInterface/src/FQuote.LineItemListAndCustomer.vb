' Fills the quote form's line item list from the quote's details and keeps the quote's sold-to
' customer, PO, project, contact and phone in step with the form's fields. RefreshLineItems
' rebuilds the list from m_quote.Details and then restores the selection. The sold-to name timer,
' the Validating handlers and UpdateQuoteWithCustomerInfo write into m_quote, set Dirty and then
' repaint. A customer change goes through UpdateQuoteWithCustomerInfo, which may call
' UpdatePriceVersions and RefreshLineItems. List item keys carry an "S" prefix that GetDetailKey
' strips again. Most methods trap errors with On Error GoTo and report them through HuntERR31, and
' the event handlers also pass them on to ErrorFunctions.HandleError.
Imports System.Globalization
Imports EltaVex.QuickQuote.CustomControls.TaskDialog
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.CSMgr
Imports EltaVex.QuickQuote.Interfaces.Integrations
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.MeasurementDevice
Imports EltaVex.QuickQuote.Presenters
Imports EltaVex.QuickQuote.Reports
Imports EltaVex.QuickQuote.QuoteForms
Imports EltaVex.QuickQuote.UIManager

Partial Class FQuote
    Inherits System.Windows.Forms.Form

    ' Class variables - (m) means member, (p) means parameter, (l) means local
    '   and avoid abbreviations

    Private Sub RefreshLineItems(Optional lineItemID As String = Nothing, Optional reselectItem As Boolean = True)
        ' Rebuilds every row of the line item list from m_quote.Details. When lineItemID is given,
        ' that item is selected afterwards; otherwise the previous selection is restored by key,
        ' with its old index as a fallback. Nothing happens to the list when the quote or its
        ' details are missing, but the cursor, enabled state and focus are still reset at the end.
        On Error GoTo L0
        Dim detail As Interfaces.OrderEngine.IDetail
        Dim drawingNumberString As String
        Dim itemForeColor As Color
        Dim hasSerialNumber As Boolean
        Dim item As ListViewItem = Nothing
        Dim selectedItemKey As String = String.Empty
        Dim unitGrossPrice As Double
        Dim discount As Double
        Dim selectedIndex As Integer
        Dim toolTipText As String

        ' These values are reset again for each detail inside the loop, so each row starts from
        ' zero.
        hasSerialNumber = False
        unitGrossPrice = 0.0
        discount = 0.0

        If m_quote IsNot Nothing Then
            If m_quote.Details IsNot Nothing Then
                Cursor = Cursors.WaitCursor

                If Not String.IsNullOrEmpty(lineItemID) Then
                    ' The "S" prefix and the formatted key match the names given to rows below, so
                    ' ContainsKey can find the row after the reload. In this case selectedIndex
                    ' stays 0, so if the key is not found the first row is used.
                    selectedItemKey = "S" & StringFunctions.FormatItemKey(lineItemID)
                Else
                    ' Save off which item is selected so we can reselect it
                    ' Do it this way because otherwise .SelectedItem becomes out of date
                    ' after we clear and reload the list view, and we may not be able
                    ' to get the information we need.
                    For Each item In uxLineItemsListView.SelectedItems
                        ' With several rows selected, the last one visited wins both the index and
                        ' the key. With none selected, selectedIndex keeps its default of 0.
                        selectedIndex = item.Index
                        selectedItemKey = item.Name
                    Next
                End If

                ' Disabling the list and wrapping the rebuild in BeginUpdate/EndUpdate avoids a
                ' repaint per added row. EndUpdate further down must always pair with this call.
                uxLineItemsListView.Enabled = False
                uxLineItemsListView.BeginUpdate()
                uxLineItemsListView.Items.Clear()

                ' Each non-subline detail becomes one row keyed "S" plus its ItemKey and labelled
                ' with its line number.
                For Each detail In m_quote.Details
                    ' Get information that we need
                    If detail.IsMullSubline Then
                        ' Do not list mull sublines separately
                        Continue For
                    End If

                    unitGrossPrice = 0.0
                    discount = 0.0

                    ' Gross is only computed for lines whose MullLineNumber is 0; other lines show
                    ' a gross of 0. Example: a list price of 120 and a quantity of 3 gives 360.
                    If detail.MullLineNumber = 0 Then
                        unitGrossPrice += (detail.BaseListPrice * detail.Quantity)
                    End If

                    ' The discount is the list-to-net difference as a percentage of the net price,
                    ' rounded to two places. Example: list 120 and net 100 give (20 / 100) × 100 =
                    ' 20.00. A net price of 0 or less skips the division and shows 0.00.
                    If detail.BaseNetPrice > 0 Then
                        discount = Math.Round(((detail.BaseListPrice - detail.BaseNetPrice) / detail.BaseNetPrice) * 100.0, 2)
                    End If

                    ' Add the items to the listview
                    item = uxLineItemsListView.Items.Add("S" & detail.ItemKey, CStr(detail.LineNumber), String.Empty)

                    ' Type
                    ControlFunctions.UpdateListViewSubItemText(item, uxLineItemsListViewTypeColumnHeader.Index, QuoteFunctions.LineItemProductGroupShortDescription(detail))

                    ' BookCode
                    Dim bookCodeOrStock As String
                    ' A stock number takes priority over the book code and is shown as "SKU-"
                    ' followed by the number.
                    If Not String.IsNullOrEmpty(detail.StockNumber) Then
                        bookCodeOrStock = $"SKU-{detail.StockNumber}"
                    Else
                        bookCodeOrStock = detail.BookCode
                    End If

                    ControlFunctions.UpdateListViewSubItemText(item, uxLineItemsListViewBookCodeColumnHeader.Index, bookCodeOrStock)

                    ' Product
                    Dim product As String
                    ' Type "A" lines show the generic text plus the first print detail. When the
                    ' response string flags installation material as "Yes" (any case), the
                    ' localized label is put in front, but only if the text does not already start
                    ' with it.
                    If detail.ItemType = "A" Then
                        Dim Generic As String = detail.Generic
                        If ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "midevioIsInstallationMaterial").Equals("Yes", StringComparison.OrdinalIgnoreCase) Then
                            Dim InstallationMaterialText = My.Resources.I18nFQuote.InstallationMaterial
                            If Not Generic.StartsWith(InstallationMaterialText) Then
                                Generic = $"{InstallationMaterialText} - {Generic}"
                            End If
                        End If
                        If detail.PrintDetails IsNot Nothing AndAlso detail.PrintDetails.Length > 0 Then
                            product = $"{Generic} - {detail.PrintDetails(0)}"
                        Else
                            product = Generic
                        End If
                    ElseIf detail.ItemType = "Z" Then
                        ' Type "Z" lines show only the first line of the first print detail, cut
                        ' at the first carriage return. With no print details the product is
                        ' blank.
                        If detail.PrintDetails IsNot Nothing AndAlso detail.PrintDetails.Length > 0 Then
                            If InStr(detail.PrintDetails(0), vbCr) = 0 Then
                                product = detail.PrintDetails(0)
                            Else
                                product = Strings.Left(detail.PrintDetails(0), InStr(detail.PrintDetails(0), vbCr) - 1)
                            End If
                        Else
                            product = String.Empty
                        End If
                    Else
                        ' All other lines join the generic text and both size descriptions,
                        ' keeping only the text before the first carriage return of the second
                        ' description. Trim below removes the spaces left over when parts are
                        ' empty.
                        If InStr(detail.PrintSizeDescription2, vbCr) = 0 Then
                            product = String.Concat(detail.Generic, " ", detail.PrintSizeDescription1, " ", detail.PrintSizeDescription2)
                        Else
                            product = String.Concat(detail.Generic, " ", detail.PrintSizeDescription1, " ", Strings.Left(detail.PrintSizeDescription2, InStr(detail.PrintSizeDescription2, vbCr) - 1))
                        End If
                    End If
                    ControlFunctions.UpdateListViewSubItemText(item, uxLineItemsListViewProductColumnHeader.Index, Trim(product))

                    ' Drawing
                    drawingNumberString = detail.DrawingNumber

                    ' A mull with no drawing number of its own borrows the first drawing number
                    ' found on a detail whose ParentLineNumber equals this line number.
                    If detail.IsMull AndAlso String.IsNullOrEmpty(drawingNumberString) Then
                        ' Find sub item drawing number for mulls not sold as an assembled unit
                        For Each subLineDetail As Interfaces.OrderEngine.IDetail In m_quote.Details
                            If subLineDetail.ParentLineNumber = detail.LineNumber AndAlso Not String.IsNullOrEmpty(subLineDetail.DrawingNumber) Then
                                drawingNumberString = subLineDetail.DrawingNumber
                                Exit For
                            End If
                        Next
                    End If

                    Dim uiCulture As New CultureInfo(MyQuickQuoteContainerProperty.QQContainer.Settings.UICultureName)

                    ControlFunctions.UpdateListViewSubItemText(item, uxLineItemsListViewLocationColumnHeader.Index, detail.Symbol)
                    ControlFunctions.UpdateListViewSubItemText(item, uxLineItemsListViewDrawingColumnHeader.Index, drawingNumberString)
                    ' Unit price and extended price come from the net prices. Unit gross and
                    ' discount are the values computed above for this detail.
                    ControlFunctions.UpdateListViewSubItemText(item, uxLineItemsListViewUnitPriceColumnHeader.Index, I18nFunctions.ConvertToCurrency(detail.BaseNetPrice))
                    ControlFunctions.UpdateListViewSubItemText(item, uxLineItemsListViewQuantityColumnHeader.Index, CStr(detail.Quantity))
                    ControlFunctions.UpdateListViewSubItemText(item, uxLineItemsListViewExtendedPriceColumnHeader.Index, I18nFunctions.ConvertToCurrency(detail.QtyNetPrice))
                    ControlFunctions.UpdateListViewSubItemText(item, uxLineItemsListViewProductFullDescriptionColumnHeader.Index, detail.LongDescription)
                    ControlFunctions.UpdateListViewSubItemText(item, uxLineItemsListViewUnitGrossColumnHeader.Index, I18nFunctions.ConvertToCurrency(unitGrossPrice))
                    ControlFunctions.UpdateListViewSubItemText(item, uxLineItemsListViewDiscountColumnHeader.Index, discount.ToString("0.00"))

                    ' The serial number column is filled only for custom priced lines and is left
                    ' untouched for the others.
                    If detail.UsesCustomPricing Then
                        ' Custom pricing gets a serial number column if there is at least one custom priced item
                        ControlFunctions.UpdateListViewSubItemText(item, uxLineItemsListViewSerialNumberColumnHeader.Index, detail.SerialNumber)
                        hasSerialNumber = True
                    End If

                    ' The row icon is looked up by the catalog ID string. An unknown catalog gets
                    ' the "unknown" icon and grey text, which also skips the measurement check
                    ' below.
                    If ilsCatalogIcons.Images.ContainsKey(detail.CatalogID.ToString()) Then
                        item.ImageKey = detail.CatalogID.ToString()
                    Else
                        item.ImageKey = "unknown"
                        item.ForeColor = SystemColors.GrayText
                    End If

                    ' The row's Tag holds the detail's catalog ID.
                    item.Tag = detail.CatalogID

                    ' The colour defaults to the list's own ForeColor and is then overridden in
                    ' order: grey for an unknown catalog, red for missing measurement data, and
                    ' red for a zero net price.
                    itemForeColor = uxLineItemsListView.ForeColor

                    toolTipText = String.Empty
                    If item.ImageKey = "unknown" Then
                        itemForeColor = Color.Gray
                    Else
                        ' Measurement data is only checked on replacement orders, for lines that
                        ' are not accessories and not non-EltaVex items, and whose symbol is a
                        ' valid door code of a type that needs measurement data.
                        If m_quote.IsReplacementOrder Then
                            ' For replacement orders, make sure that perfect fit items have measurement data assigned to them, (or one of their mull subline pieces has one)
                            If Not detail.IsAccessory AndAlso Not detail.IsNonEltaVexItem Then
                                If DoorCodeFunctions.IsDoorCodeValid(detail.Symbol) AndAlso DoorCodeFunctions.DoorTypeRequiresMeasurementDataForDevice(detail.Symbol) Then
                                    Dim isPerfectFit As Boolean = False
                                    If detail.IsMull Then
                                        Dim frameRules As ISpecialRules = detail.Catalog.SpecialRules
                                        ' For a mull, the flag is set when there are no sublines,
                                        ' or when any subline whose generic code is not a frame
                                        ' generic has empty PerfectFitData. Frame pieces never
                                        ' trigger it.
                                        Dim mullSubLineDetails As List(Of Interfaces.OrderEngine.IDetail) = m_quote.Details.GetMullSubLinesByMullParent(detail)
                                        If mullSubLineDetails Is Nothing OrElse mullSubLineDetails.Count = 0 Then
                                            ' If we use the user entered multi script for the mull,
                                            ' then the sub lines don't get populated automatically.
                                            isPerfectFit = True
                                        Else
                                            For Each mullSubLineDetail As Interfaces.OrderEngine.IDetail In mullSubLineDetails
                                                If Not frameRules.IsFrameGeneric(mullSubLineDetail.GenericCode) AndAlso String.IsNullOrEmpty(mullSubLineDetail.PerfectFitData) Then
                                                    isPerfectFit = True
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    Else
                                        ' A plain line is flagged when its own PerfectFitData is
                                        ' empty.
                                        isPerfectFit = String.IsNullOrEmpty(detail.PerfectFitData)
                                    End If

                                    If isPerfectFit Then
                                        itemForeColor = Color.Red
                                        toolTipText = My.Resources.I18nFQuote.ThisItemIsMissingPerfectFitMeasurementData
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' A zero net price always wins. Its tooltip replaces any measurement-data
                    ' tooltip set above.
                    If detail.BaseNetPrice = 0.0 Then
                        itemForeColor = Color.Red
                        toolTipText = My.Resources.I18nFQuote.ThisLineItemGettingErrorOutput
                    End If

                    item.ForeColor = itemForeColor
                    item.ToolTipText = toolTipText

                    Dim subItem As ListViewItem.ListViewSubItem

                    ' Each subitem gets the same colour so the whole row shows the state, not only
                    ' the first column.
                    For Each subItem In item.SubItems
                        subItem.ForeColor = itemForeColor
                    Next
                Next

                uxLineItemsListView.EndUpdate()
                ' Need to explicitly refresh or else on Windows 10 we will get redraw problems
                uxLineItemsListView.Refresh()

                ' The rows are new objects after the clear, so any selection is dropped first.
                ' When reselectItem is False the list ends up with no selection.
                uxLineItemsListView.SelectedItems.Clear()

                If reselectItem Then
                    item = Nothing

                    With uxLineItemsListView.Items
                        ' A lookup by the saved key finds the same detail even if its position in
                        ' the list moved.
                        If .ContainsKey(selectedItemKey) Then
                            item = .Item(selectedItemKey)
                        End If
                    End With

                    If item Is Nothing Then
                        With uxLineItemsListView.Items
                            If .Count > 0 Then
                                ' Falls back to the old position, clamped to the new row count.
                                ' Example: index 7 with only 5 rows left selects index 4.
                                If selectedIndex < 0 Then
                                    selectedIndex = 0
                                ElseIf selectedIndex >= .Count Then
                                    selectedIndex = .Count - 1
                                End If

                                item = .Item(selectedIndex)
                            End If
                        End With
                    End If

                    If item IsNot Nothing Then
                        item.Selected = True
                        ' Selecting, focusing and scrolling the row into view keeps keyboard
                        ' navigation starting from the restored row.
                        item.Focused = True
                        item.EnsureVisible()
                    End If
                End If

                ' The status bar is refreshed only after a real rebuild.
                RefreshStatusBar()
            End If
        End If

        Cursor = Cursors.Default
        uxLineItemsListView.Enabled = True
        uxLineItemsListView.Focus()
        Exit Sub

L0:
        ' When ErrMustStop returns True, Resume runs the failing statement again; otherwise the
        ' cursor is reset and the error is reported with the arguments.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        Cursor = Cursors.Default

        HuntERR31.HuntERR31.ErrorIn("FQuote.RefreshLineItems(lineItemID,reselectItem)", New Object() {lineItemID, reselectItem}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Runs once each time the timer is started. It asks whether the typed sold-to name, which is
    ''' not a known customer, should be added as a new customer.
    ''' </summary>
    Private Sub tmrSoldToNameValidation_Tick(sender As Object, e As EventArgs) Handles tmrSoldToNameValidation.Tick
        On Error GoTo L1
        Dim invalidName As String

        ' Stopping the timer first keeps further ticks from prompting again while the modal dialog
        ' is open.
        tmrSoldToNameValidation.Enabled = False

        invalidName = uxSoldToCustomerNameComboBox.Text

        Select Case TaskDialog.Show(String.Format(My.Resources.I18nFQuote.IsNotOnTheListOfCustomers, invalidName), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.I18nFQuote.PleaseEnterTheSoldToCustomerName)
            ' No keeps the typed text as a free-form name. If the sold-to was linked to a saved
            ' customer (ItemID > 0), the link and the copied address, contact and phone fields are
            ' cleared so they no longer describe that customer.
            Case DialogResult.No
                Dim soldTo As Interfaces.OrderEngine.ICustomer = m_quote.SoldTo
                soldTo.Name = invalidName
                If soldTo.ItemID > 0 Then
                    soldTo.ItemID = 0
                    soldTo.Address = String.Empty
                    soldTo.City = String.Empty
                    soldTo.State = String.Empty
                    soldTo.Zip = String.Empty
                    soldTo.Country = String.Empty
                    soldTo.Contact = String.Empty
                    soldTo.Phone = String.Empty
                    soldTo.Fax = String.Empty
                    soldTo.EMailAddress = String.Empty
                    soldTo.EndCustomerID = String.Empty
                End If
                soldTo = Nothing
                m_quote.Dirty = True

            ' Any other answer opens the customer editor prefilled with the typed name.
            Case Else

                Using frmCustomerEdit As New FCustomerEdit(invalidName)
                    If frmCustomerEdit.ShowDialog(Me) = DialogResult.OK Then
                        ' On OK, the combo is reloaded so it contains the new customer, which is
                        ' then selected. The new record's key is used to copy its details into the
                        ' quote.
                        PopulateSoldToCustomerComboBox()
                        SelectCustomer(frmCustomerEdit.Customer.ItemID)
                        UpdateQuoteWithCustomerInfo(m_quote, invalidName, frmCustomerEdit.Customer.Key)
                    Else
                        ' Cancelling the editor still stores the typed name on the quote.
                        m_quote.SoldTo.Name = invalidName
                        m_quote.Dirty = True
                    End If
                End Using
        End Select

        ' The screen is repainted on every path so the form shows the updated sold-to data.
        RefreshScreen()
        Exit Sub

L1:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuote.tmrSoldToNameValidation_Tick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' One handler for five text boxes; each sender is a TextBox, so the DirectCast holds. Their
    ''' text is selected when they receive focus.
    ''' </summary>
    Private Sub OnTextBoxEnter(sender As Object, e As EventArgs) Handles uxPoNumberTextBox.Enter, uxSoldToPhoneTextBox.Enter, uxProjectTextBox.Enter, uxSoldToContactTextBox.Enter, uxReferenceTextBox.Enter
        On Error GoTo L0

        ControlFunctions.SelectTextOnEnter(DirectCast(sender, TextBox), False)
        Exit Sub

L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxPoNumberTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxPoNumberTextBox.Validating
        On Error GoTo L0

        ' Only a real change is stored. The comparison trims the text and ignores case, so
        ' changing "abc" to "ABC" leaves the quote untouched and not dirty. e.Cancel is never set,
        ' so focus always moves on.
        If m_quote IsNot Nothing AndAlso Not String.Equals(Trim(uxPoNumberTextBox.Text), m_quote.CustomerPO, StringComparison.OrdinalIgnoreCase) Then
            m_quote.CustomerPO = Trim(uxPoNumberTextBox.Text)
            m_quote.Dirty = True
            RefreshScreen()
        End If
        Exit Sub

L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxPoNumberTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxProjectTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxProjectTextBox.Validating
        On Error GoTo L0

        ' Same change test as the PO number: the trimmed text is stored only when it differs
        ' beyond letter case.
        If m_quote IsNot Nothing AndAlso Not String.Equals(Trim(uxProjectTextBox.Text), m_quote.Project, StringComparison.OrdinalIgnoreCase) Then
            m_quote.Project = Trim(uxProjectTextBox.Text)
            m_quote.Dirty = True
            RefreshScreen()
        End If
        Exit Sub

L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxProjectTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxSoldToContactTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxSoldToContactTextBox.Validating
        On Error GoTo L0

        ' Writes straight into m_quote.SoldTo.Contact, using the same trimmed, case-insensitive
        ' change test.
        If m_quote IsNot Nothing AndAlso Not String.Equals(Trim(uxSoldToContactTextBox.Text), m_quote.SoldTo.Contact, StringComparison.OrdinalIgnoreCase) Then
            m_quote.SoldTo.Contact = Trim(uxSoldToContactTextBox.Text)
            m_quote.Dirty = True
            RefreshScreen()
        End If
        Exit Sub

L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxSoldToContactTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxSoldToPhoneTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxSoldToPhoneTextBox.Validating
        On Error GoTo L0

        ' Same trimmed, case-insensitive change test, here for the sold-to phone number.
        If m_quote IsNot Nothing AndAlso Not String.Equals(m_quote.SoldTo.Phone, Trim(uxSoldToPhoneTextBox.Text), StringComparison.OrdinalIgnoreCase) Then

            m_quote.SoldTo.Phone = Trim(uxSoldToPhoneTextBox.Text)
            m_quote.Dirty = True
            RefreshScreen()
        End If
        Exit Sub

L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxSoldToPhoneTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the item template editor for the active catalog as a modal dialog owned by this form.
    ''' </summary>
    Private Sub ShowItemTemplates()
        On Error GoTo L0

        Using fItemTemplate As New FItemTemplates(m_activeCatalog)
            fItemTemplate.ShowDialog(Me)
        End Using

        ' The template list is reloaded after the dialog closes, whatever its result.
        PopulateItemTemplateList()
        Exit Sub

L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuote.ShowItemTemplates", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub ShowRetailDiscountCalculator()
        On Error GoTo L0

        ' Shows the markup calculator modally with False passed to its constructor; nothing is
        ' read back from it.
        Using retailCalculator As New FMarkupCalculator(False)
            retailCalculator.ShowDialog()
        End Using
        Exit Sub

L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuote.ShowRetailDiscountCalculator", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Copies a saved customer, found by customerKey, into the quote's sold-to, taxes and
    ''' per-catalog discounts. Without a key, or when the key is not found, only the name is set and
    ''' the taxes are cleared. Price versions and line item discounts may then be updated.
    ''' </summary>
    Private Sub UpdateQuoteWithCustomerInfo(targetQuote As Interfaces.OrderEngine.IQuote, customerName As String, Optional customerKey As String = Nothing)
        On Error GoTo L0
        Dim newCustomer As Interfaces.OrderEngine.ICustomer = Nothing
        Dim updateLineDiscounts As Boolean = False

        If Not String.IsNullOrEmpty(customerKey) Then
            ' The customer is looked up only when a key is passed. A name alone never matches a
            ' saved customer here.
            newCustomer = m_orderEngine.Customers(customerKey)
        End If

        If newCustomer IsNot Nothing Then
            ' There was a match
            With targetQuote.SoldTo
                .Address = newCustomer.Address
                .CellPhone = newCustomer.CellPhone
                .City = newCustomer.City
                .Contact = newCustomer.Contact
                .Country = newCustomer.Country
                .Fax = newCustomer.Fax
                .Footer = newCustomer.Footer
                .Name = newCustomer.Name
                .Phone = newCustomer.Phone
                .State = newCustomer.State
                .Zip = newCustomer.Zip
                .PriceLevel = newCustomer.PriceLevel

                ' The end customer ID is copied only outside OrderCenterMode. It matters because
                ' UpdatePriceVersions prefers it over the settings customer number.
                If Not m_catalogManager.License.OrderCenterMode Then
                    .EndCustomerID = newCustomer.EndCustomerID
                End If

                ' Setting ItemID links the sold-to to the saved customer; the sold-to timer's No
                ' branch checks this link to decide what to clear.
                .ItemID = newCustomer.ItemID
                .Dirty = True
            End With

            ' The quote's tax list is replaced by the customer's, keeping the customer's order of
            ' description and rate.
            targetQuote.Taxes.Clear()

            For Each tax As Interfaces.OrderEngine.ITaxRate In newCustomer.Taxes
                targetQuote.Taxes.Add(tax.Description, tax.Rate)
            Next

            targetQuote.AccrueTax2ToTax1 = newCustomer.AccrueTax2ToTax1

            'Update the discounts for each catalog.
            Dim customerDiscounts As Dictionary(Of String, IDiscount)
            ' Only visible catalogs are updated. For each one, the quote's current customer
            ' discounts are compared with the new customer's auto-apply discounts for that catalog
            ' ID.
            For Each catalog As Interfaces.CatalogManager.ICatalog In m_catalogManager.Catalogs
                If catalog.Visible Then
                    customerDiscounts = targetQuote.Discounts(catalog.CatalogConfig.CatalogID).GetCustomerDiscounts(catalog.CatalogConfig.CatalogID)
                    Dim newAutoApplyDiscounts As Dictionary(Of String, IDiscount) = newCustomer.Discounts(catalog.CatalogConfig.CatalogID)

                    ' Dictionary.Equals compares references, so the copy runs whenever the two
                    ' dictionaries are different objects. Only keys present in both are
                    ' overwritten in place; quote discounts the new customer lacks keep their old
                    ' values.
                    If Not (customerDiscounts.Equals(newAutoApplyDiscounts)) Then
                        For Each key As String In customerDiscounts.Keys()
                            If newAutoApplyDiscounts.ContainsKey(key) Then
                                customerDiscounts(key).CopyObject(newAutoApplyDiscounts(key))
                            End If
                        Next
                        updateLineDiscounts = True
                    End If
                End If
            Next
        Else
            ' New customer
            With targetQuote.SoldTo
                ' For an unknown customer only the name changes; the other sold-to fields keep
                ' whatever they held before.
                .Name = customerName
                .Dirty = True
            End With

            targetQuote.Taxes.Clear()

            updateLineDiscounts = False
        End If

        ' m_cusNameChangedInfo suppresses the price version refresh when it is True.
        If Not m_cusNameChangedInfo Then

            ' Update Price Version
            UpdatePriceVersions()

        End If
        'Update the line item discounts, especially if discounts have changed on either end of this function
        If updateLineDiscounts Then
            ' With line items present, the user is asked whether to copy the new discounts to
            ' them. Yes applies them in DiscountCopying mode, reprices the quote and rebuilds the
            ' list so the new prices show.
            If targetQuote.Details.Count > 0 Then
                Dim UpdateLineItemMessage As String = QuoteFunctions.GetUIString(UIManager.Enumerations.EQuoteMessages.UpdateLineItemDiscountsOnApply, targetQuote)
                If TaskDialog.Show(UpdateLineItemMessage, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.I18nFQuote.UpdateLineItemDiscounts) = DialogResult.Yes Then
                    'Update the line item discounts
                    QuoteFunctions.UpdateLineItemDiscounts(targetQuote, UIManager.Enumerations.ELineItemDiscountChangeModes.DiscountCopying)
                    targetQuote.UpdatePrice()
                    RefreshLineItems()
                End If
            End If
        End If

        ' The quote is marked dirty on every successful path, even when nothing was matched.
        targetQuote.Dirty = True
        Exit Sub

L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuote.UpdateQuoteWithCustomerInfo(quote,customerName,customerKey)", New Object() {targetQuote, customerName, customerKey}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ' Update Price Version
    Private Sub UpdatePriceVersions()
        ' Sets each quote settings entry to the price version that is current for its entity and
        ' the effective customer number, then refreshes the status bar.
        Dim effectiveIDString As String = String.Empty
        Dim lastVersionCode As String = String.Empty
        Dim priceVersion As Interfaces.CatalogManager.IPriceVersion = Nothing

        ' The effective customer number is the sold-to end customer ID when there is one,
        ' otherwise the customer number from the application settings.
        If Not String.IsNullOrEmpty(Quote.SoldTo.EndCustomerID) Then
            effectiveIDString = Quote.SoldTo.EndCustomerID
        Else
            effectiveIDString = MyQuickQuoteContainerProperty.QQContainer.Settings.CustNum
        End If

        For Each settings As Interfaces.OrderEngine.IQuoteSettings In m_quote.QuoteSettings
            lastVersionCode = settings.PriceVersion
            ' Settings whose catalog is not loaded keep their price version. The lookup passes an
            ' empty current version, and the stored code is replaced only when a version is found
            ' and its code differs.
            If m_catalogManager.Catalogs.Contains(settings.CatalogID) Then
                priceVersion = m_catalogManager.Catalogs(settings.CatalogID).GetCurrentPriceVersionByCustomerNumber(settings.Entity, String.Empty, effectiveIDString, True)
                If priceVersion IsNot Nothing AndAlso Not lastVersionCode.Equals(priceVersion.VersionCode) Then
                    settings.PriceVersion = priceVersion.VersionCode
                End If
            End If
        Next

        RefreshStatusBar()
    End Sub

    ''' <summary>
    ''' Gets what the Current Price Version would be
    ''' </summary>
    Private Function getPriceVersionsDescription(catalogID As System.Guid) As String
        ' Returns the description of the price version that would be current for the given
        ' catalog, or an empty string when the catalog is not loaded or no version is found.
        Dim effectiveIDString As String = String.Empty
        ' The entity is always taken from the active catalog using m_quoteSettings.Entity,
        ' whatever catalogID is passed.
        Dim objEntity As Interfaces.CatalogManager.IEntity = m_activeCatalog.Entities(m_quoteSettings.Entity)
        Dim priceVersion As Interfaces.CatalogManager.IPriceVersion = Nothing

        If Not String.IsNullOrEmpty(Quote.SoldTo.EndCustomerID) Then
            effectiveIDString = Quote.SoldTo.EndCustomerID
        Else
            effectiveIDString = MyQuickQuoteContainerProperty.QQContainer.Settings.CustNum
        End If

        If m_catalogManager.Catalogs.Contains(catalogID) Then
            ' Unlike UpdatePriceVersions, this lookup passes the quote's stored price version for
            ' the catalog along with the effective customer number.
            priceVersion = m_catalogManager.Catalogs(catalogID).GetCurrentPriceVersionByCustomerNumber(objEntity.EntityID.ToString(), m_quote.QuoteSettings(catalogID).PriceVersion, effectiveIDString, True)
        End If

        If priceVersion IsNot Nothing Then
            Return priceVersion.Description
        Else
            Return String.Empty
        End If

    End Function

    ''' <summary>
    ''' Turns a list item name back into a detail key by dropping the leading "S" added in
    ''' RefreshLineItems and formatting the rest, for example "S12" becomes FormatItemKey("12").
    ''' </summary>
    Private Function GetDetailKey(listViewKey As String) As String
        On Error GoTo L0

        Return StringFunctions.FormatItemKey(Mid(listViewKey, 2))

L0:
        ' If execution reaches the end after ErrorIn, the function returns Nothing.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuote.GetDetailKey(listViewKey)", listViewKey, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

End Class
