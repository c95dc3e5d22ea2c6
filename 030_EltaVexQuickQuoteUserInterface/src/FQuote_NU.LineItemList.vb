' Handles the quote form's line item list and its sold-to header fields. RefreshLineItems rebuilds
' the whole list view from m_quote.Details and sets each row's prices, colour and tooltip.
' CopySelectedLineItems reads item keys back from the "S"-prefixed row names that RefreshLineItems
' assigns. Header text boxes and the sold-to name check write into m_quote, set Dirty and call
' RefreshScreen. Both email paths take the sold-to address first and fall back to the matching
' customer record in m_orderEngine. Every method except SendQuote routes errors through the
' HuntERR31 On Error pattern.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.MeasurementDevice
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.CatalogEngine
Imports EltaVex.QuickQuote.CatalogEngine.UnitedWindows
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.Reports
Imports System.IO
Imports System.Runtime.CompilerServices

Partial Friend Class FQuote_NU
	Inherits System.Windows.Forms.Form
	Implements IMdiChildToolStrip

	''' <summary>
	''' Passes CopyDetails the item keys of all selected rows, in selection order.
	''' </summary>
	Private Sub CopySelectedLineItems()
		On Error GoTo ErrorHandler

		Dim lineItemList As New List(Of String)

		For Each lvi As ListViewItem In uxLineItemsListView.SelectedItems
			' Row names are "S" followed by the item key, as assigned in RefreshLineItems, so
			' Mid(name, 2) drops the prefix. For example, "S12" becomes "12".
			lineItemList.Add(Mid(lvi.Name, 2))
		Next

		m_quote.CopyDetails(lineItemList)

Fin:
		Exit Sub
ErrorHandler:
		' When ErrMustStop is true, Resume runs the failing statement again. Otherwise the error
		' goes to ErrorIn, tagged with this method's name.
		If HuntERR31.ErrMustStop Then Resume
		HuntERR31.ErrorIn("FQuote.CopySelectedLineItems", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	'Shared with the Action menu and tool bar buttons
	Private Sub SendCustomerAnEMail()
		' Opens a new email to the sold-to customer with no attachments. Its subject names the
		' document as Order or Quote and gives the quote number.
		On Error GoTo ErrorHandler

		Dim customer As ICustomer = Nothing
		Dim customerEmail As String = Nothing

		Dim soldTo = m_quote.SoldTo

		' Looks up the order engine's customer record for the sold-to key, so that record's
		' address can be used as a fallback.
		If m_orderEngine.Customers.Contains(soldTo.Key) Then
			customer = m_orderEngine.Customers(soldTo.Key)
		End If

		If soldTo IsNot Nothing Then
			customerEmail = soldTo.EMailAddress
		End If
		' The customer record's address is used only when the quote's own sold-to address is null
		' or empty.
		If String.IsNullOrEmpty(customerEmail) AndAlso customer IsNot Nothing Then
			customerEmail = customer.EMailAddress
		End If

		Dim quoteOrOrder = If(m_quote.IsOrder, My.Resources.I18nFQuote.Order, My.Resources.I18nFQuote.Quote)
		' Passes String.Empty where SendQuote passes its attachment list.
		EmailFunctions.SendEmail(customerEmail, String.Format(My.Resources.I18nFQuote.ReYour_0_1_, quoteOrOrder, m_quote.QuoteNumber), String.Empty)

Fin:
		Exit Sub
ErrorHandler:
		If HuntERR31.ErrMustStop Then Resume
		HuntERR31.ErrorIn("FQuote.SendCustomerAnEMail", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Builds the attachment list for the chosen send method, then resolves the address the same
	''' way as SendCustomerAnEMail. It has no error handler, so exceptions reach the caller.
	''' </summary>
	Private Sub SendQuote(quote As IQuote, sendMethod As SendMenuItems)
		Dim fileList As New List(Of String)

		Select Case sendMethod
			Case SendMenuItems.SendETX
				' ETX sends only the file path returned by BuildQuoteQQE.
				fileList.Add(BuildQuoteQQE())
			Case SendMenuItems.SendPDF
				' The PDF covers only details with LineNumber above zero. The path is attached
				' only if it is non-empty and the file exists, so an export that yields no file
				' still sends the email without a PDF.
				Dim pdfPath = ReportFunctions.ExportToPdf(Me, quote, quote.Details.Where(Function(d) d.LineNumber > 0).ToList, m_settings.PictureScaleMeasurementType, m_settings.PictureScaleType, m_settings.PriceOptions, m_settings.MullSubPictures, m_settings.MullSubPrices, m_settings.LineItemPictures, m_settings.LineOptions = 0, m_settings.MullSubs, m_settings.PrintSummaryOnly, m_settings.PrintComponentPrices, False, False, False, m_settings.PrintPerformanceData, False, FormFunctions.ShowPrintBuilderAgreement(quote), Nothing, True, CType(1, PictureLocationTypes), Nothing, Me)
				If Not String.IsNullOrEmpty(pdfPath) AndAlso File.Exists(pdfPath) Then
					fileList.Add(pdfPath)
				End If
			Case SendMenuItems.SendPDFETX
				' The combined option attaches the QQE file first and the PDF second.
				fileList.Add(BuildQuoteQQE())
				Dim pdfPath = ReportFunctions.ExportToPdf(Me, quote, quote.Details.Where(Function(d) d.LineNumber > 0).ToList, m_settings.PictureScaleMeasurementType, m_settings.PictureScaleType, m_settings.PriceOptions, m_settings.MullSubPictures, m_settings.MullSubPrices, m_settings.LineItemPictures, m_settings.LineOptions = 0, m_settings.MullSubs, m_settings.PrintSummaryOnly, m_settings.PrintComponentPrices, False, False, False, m_settings.PrintPerformanceData, False, FormFunctions.ShowPrintBuilderAgreement(quote), Nothing, True, CType(1, PictureLocationTypes), Nothing, Me)
				If Not String.IsNullOrEmpty(pdfPath) AndAlso File.Exists(pdfPath) Then
					fileList.Add(pdfPath)
				End If
		End Select

		Dim customer As ICustomer = Nothing

		' An empty sold-to key skips the customer lookup, so the address then comes only from
		' SoldTo.
		If Not String.IsNullOrEmpty(quote.SoldTo.Key) AndAlso m_orderEngine.Customers.Contains(quote.SoldTo.Key) Then
			customer = m_orderEngine.Customers(quote.SoldTo.Key)
		End If

		Dim customerEmail As String = Nothing

		Dim soldTo = quote.SoldTo
		If soldTo IsNot Nothing Then
			customerEmail = soldTo.EMailAddress
		End If
		If String.IsNullOrEmpty(customerEmail) AndAlso customer IsNot Nothing Then
			customerEmail = customer.EMailAddress
		End If

		Dim quoteOrOrder = If(quote.IsOrder, My.Resources.I18nFQuote.Order, My.Resources.I18nFQuote.Quote)

		EmailFunctions.SendEmail(customerEmail, String.Format(My.Resources.I18nFQuote.ReYour_0_1_, quoteOrOrder, quote.QuoteNumber), fileList)
	End Sub

	''' <summary>
	''' Rebuilds the sold-to combo box and keeps the user's current choice or typed text across the
	''' rebuild.
	''' </summary>
	Private Sub PopulateSoldToCustomerComboBox()
		On Error GoTo ErrorHandler

		Dim selectedCustomerData As MyCustomerData = Nothing
		Dim selectedCustomerName = uxSoldToCustomerNameComboBox.Text

		If uxSoldToCustomerNameComboBox.SelectedItem IsNot Nothing Then
			' The selected item is captured before Items.Clear discards it.
			selectedCustomerData = uxSoldToCustomerNameComboBox.SelectedItem
		End If

		uxSoldToCustomerNameComboBox.BeginUpdate()
		uxSoldToCustomerNameComboBox.Items.Clear()

		For Each customer As ICustomer In m_orderEngine.Customers
			' Only customers whose SoldToID is 0 are offered.
			If customer.SoldToID = 0 Then
				uxSoldToCustomerNameComboBox.Items.Add(New MyCustomerData(customer))
			End If
		Next

		If selectedCustomerData IsNot Nothing Then
			' The old item object is no longer in the list, so the customer is selected again by
			' ItemID. With no prior selection, the typed text is put back instead.
			SelectCustomer(selectedCustomerData.Customer.ItemID)
		Else
			uxSoldToCustomerNameComboBox.Text = selectedCustomerName
		End If

		' The drop-down width is set while updates are still suspended, before EndUpdate.
		SetComboBoxDropDownWidth(uxSoldToCustomerNameComboBox)

		uxSoldToCustomerNameComboBox.EndUpdate()

Fin:
		Exit Sub
ErrorHandler:
		If HuntERR31.ErrMustStop Then Resume
		HuntERR31.ErrorIn("FQuote.PopulateSoldToCustomerComboBox", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Clears and refills the list view from m_quote.Details. It then reselects a row: first by
	''' key, either from lineItemID or from the previously selected row, and otherwise by the
	''' previous position clamped to the new list.
	''' </summary>
	Private Sub RefreshLineItems(Optional ByVal lineItemID As String = Nothing, Optional ByVal reselectItem As Boolean = True)
		On Error GoTo ErrorHandler

		Dim lvi As ListViewItem = Nothing
		Dim tmplvi As ListViewItem
		Dim lineBookCode, productDescription As String
		Dim index As Integer
		Dim fullDescription As String = String.Empty
		Dim showSerialNumberColumn = False
		Dim grossPrice As Double = 0
		Dim discount As Double = 0

		' With no quote or no details, control jumps to Fin, which still resets the cursor and
		' re-enables the list.
		If m_quote Is Nothing Then GoTo Fin
		If m_quote.Details Is Nothing Then GoTo Fin

		Cursor = Cursors.WaitCursor

		' A given lineItemID is turned into the "S"-prefixed row key. Otherwise the loop leaves
		' the name and index of the last selected row.
		If Not String.IsNullOrEmpty(lineItemID) Then
			fullDescription = "S" & StringFunctions.FormatItemKey(lineItemID)
		Else
			For Each tmplvi In uxLineItemsListView.SelectedItems
				index = tmplvi.Index
				fullDescription = tmplvi.Name
			Next
		End If

		' The list is disabled and redraw is suspended during the rebuild. Fin re-enables it.
		uxLineItemsListView.Enabled = False
		uxLineItemsListView.BeginUpdate()
		uxLineItemsListView.Items.Clear()

		For Each detail In m_quote.Details

			'   if its not a mull sub then show it
			If detail.IsMullSubline Then Continue For

			' Reset for each row so values from the previous detail are not carried over.
			grossPrice = 0
			discount = 0

			'Updating I18N to match current quoting screen.
			'   Calculate extended price cos q.ls_PartPrice is just unit price
			If detail.MullLineNumber = 0 Then grossPrice += detail.BaseListPrice * detail.Quantity
			' Discount is a percentage of net price. For example, list 120 and net 100 give (120 -
			' 100) / 100 * 100 = 20.00. When net price is zero or less, discount stays 0, which
			' avoids dividing by zero.
			If detail.BaseNetPrice > 0 Then discount = Math.Round((detail.BaseListPrice - detail.BaseNetPrice) / detail.BaseNetPrice * 100, 2)

			' Row key is "S" plus ItemKey, which CopySelectedLineItems and reselection both depend
			' on. The row text is the line number.
			lvi = uxLineItemsListView.Items.Add("S" & detail.ItemKey, CStr(detail.LineNumber), String.Empty)
			UpdateListViewSubItemText(lvi, uxLineItemsListViewTypeColumnHeader.Index, LineItemProductGroupShortDescription(detail))
			' The book code column shows "SKU-" plus the stock number when there is one, otherwise
			' the book code.
			If Not String.IsNullOrEmpty(detail.StockNumber) Then
				lineBookCode = $"SKU-{detail.StockNumber}"
			Else
				lineBookCode = detail.BookCode
			End If

			UpdateListViewSubItemText(lvi, uxLineItemsListViewBookCodeColumnHeader.Index, lineBookCode)

			' lineBookCode is reused here for the product column. Type A shows the generic text,
			' prefixed with the installation-material label when the response string flags it and
			' the text is not already prefixed, followed by the first print detail if there is
			' one. Type Z shows the first print detail up to its first carriage return.
			If detail.ItemType = "A" Then
				productDescription = detail.Generic
				If ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "midevioIsInstallationMaterial").Equals("Yes", StringComparison.OrdinalIgnoreCase) Then
					Dim installationMaterialMessage = My.Resources.I18nFQuote.InstallationMaterial

					If Not productDescription.StartsWith(installationMaterialMessage) Then productDescription = $"{installationMaterialMessage} - {productDescription}"
				End If

				If detail.PrintDetails IsNot Nothing AndAlso detail.PrintDetails.Length > 0 Then
					lineBookCode = $"{productDescription} - {detail.PrintDetails(0)}"
				Else
					lineBookCode = productDescription
				End If
			ElseIf detail.ItemType = "Z" Then
				If detail.PrintDetails IsNot Nothing AndAlso detail.PrintDetails.Length > 0 Then
					If InStr(detail.PrintDetails(0), vbCr) = 0 Then
						lineBookCode = detail.PrintDetails(0)
					Else
						' Keeps the text before the first vbCr. For example, "abc" & vbCr & "def"
						' has InStr 4, so Left takes 3 characters, "abc".
						lineBookCode = Strings.Left(detail.PrintDetails(0), (InStr(detail.PrintDetails(0), vbCr) - 1))
					End If
				Else
					lineBookCode = String.Empty
				End If
			Else
				' All other types show generic and size text, with the second size description cut
				' at its first carriage return.
				If InStr(detail.PrintSizeDescription2, vbCr) = 0 Then
					lineBookCode = $"{detail.Generic} {detail.PrintSizeDescription1} {detail.PrintSizeDescription2}"
				Else
					lineBookCode = $"{detail.Generic} {detail.PrintSizeDescription1} {Strings.Left(detail.PrintSizeDescription2, InStr(detail.PrintSizeDescription2, vbCr) - 1)}"
				End If
			End If
			' Trim removes the spaces left when parts of the joined text are empty.
			UpdateListViewSubItemText(lvi, uxLineItemsListViewProductColumnHeader.Index, Trim(lineBookCode))

			' productDescription is reused to hold the drawing number.
			productDescription = detail.DrawingNumber

			'If the mull does not have a drawing number check for mull subs and if found use that.
			If detail.IsMull AndAlso String.IsNullOrEmpty(productDescription) Then
				For Each d In m_quote.Details
					If d.ParentLineNumber = detail.LineNumber Then
						If Not String.IsNullOrEmpty(d.DrawingNumber) Then
							productDescription = d.DrawingNumber
							Exit For
						End If
					End If
				Next
			End If

			Dim cultureInfo As New Globalization.CultureInfo(QQContainer.Settings.UICultureName)

			UpdateListViewSubItemText(lvi, uxLineItemsListViewLocationColumnHeader.Index, detail.Symbol)
			UpdateListViewSubItemText(lvi, uxLineItemsListViewDrawingColumnHeader.Index, productDescription)
			UpdateListViewSubItemText(lvi, uxLineItemsListViewUnitPriceColumnHeader.Index, ConvertToCurrency(detail.BaseNetPrice))
			UpdateListViewSubItemText(lvi, uxLineItemsListViewQuantityColumnHeader.Index, detail.Quantity)
			UpdateListViewSubItemText(lvi, uxLineItemsListViewExtendedPriceColumnHeader.Index, ConvertToCurrency(detail.QtyNetPrice))
			UpdateListViewSubItemText(lvi, uxLineItemsListViewProductFullDescriptionColumnHeader.Index, detail.LongDescription)
			UpdateListViewSubItemText(lvi, uxLineItemsListViewUnitGrossColumnHeader.Index, ConvertToCurrency(grossPrice))
			UpdateListViewSubItemText(lvi, uxLineItemsListViewDiscountColumnHeader.Index, discount.ToString("0.00"))
			If detail.UsesCustomPricing Then
				' Only custom-priced lines fill the serial number column.
				UpdateListViewSubItemText(lvi, uxLineItemsListViewSerialNumberColumnHeader.Index, detail.SerialNumber)
				showSerialNumberColumn = True
			End If
			' The row icon is keyed by catalog ID. A catalog with no icon gets the "unknown" image
			' and grey text.
			If ilsCatalogIcons.Images.ContainsKey(detail.CatalogID.ToString) Then
				lvi.ImageKey = detail.CatalogID.ToString
			Else
				lvi.ImageKey = "unknown"
				lvi.ForeColor = SystemColors.GrayText
			End If
			' Tag holds the catalog ID of the row.
			lvi.Tag = detail.CatalogID
			Dim newColor = uxLineItemsListView.ForeColor
			Dim toolTip As String = String.Empty

			' Colour priority: grey for an unknown catalog. Otherwise red with a tooltip when a
			' replacement-order item lacks measurement data.
			If lvi.ImageKey = "unknown" Then
				newColor = Color.Gray
			ElseIf m_quote.IsReplacementOrder AndAlso Not detail.IsAccessory AndAlso
				Not detail.IsNonEltaVexItem Then
				' The measurement check applies only to replacement orders, to items that are
				' neither accessories nor IsNonEltaVexItem, and to symbols whose door type
				' requires device measurements.
				If DoorCodeFunctions.IsDoorCodeValid(detail.Symbol) AndAlso
					DoorCodeFunctions.DoorTypeRequiresMeasurementDataForDevice(detail.Symbol) Then
					Dim hasAMissingMeasurement = False
					' A mull counts as missing a measurement when it has no sub lines, or when any
					' sub line that is not a frame generic has empty PerfectFitData. Any other
					' item checks its own PerfectFitData.
					If detail.IsMull Then
						Dim specialRules = detail.Catalog.SpecialRules
						Dim mullSubLines = m_quote.Details.GetMullSubLinesByMullParent(detail)
						If mullSubLines Is Nothing OrElse mullSubLines.Count = 0 Then
							hasAMissingMeasurement = True
						Else
							For Each sline In mullSubLines
								If Not specialRules.IsFrameGeneric(sline.GenericCode) AndAlso
									String.IsNullOrEmpty(sline.PerfectFitData) Then
									hasAMissingMeasurement = True
									Exit For
								End If
							Next
						End If
					Else
						hasAMissingMeasurement = String.IsNullOrEmpty(detail.PerfectFitData)
					End If

					If hasAMissingMeasurement Then
						newColor = Color.Red
						toolTip = My.Resources.I18nFQuote.ThisItemIsMissingPerfectFitMeasurementData
					End If
				End If
			End If

			' A zero net price outside entity "UW" overrides any earlier colour and tooltip,
			' including the grey for unknown catalogs.
			If detail.BaseNetPrice = 0 AndAlso detail.Entity <> "UW" Then
				newColor = Color.Red
				toolTip = My.Resources.I18nFQuote.ThisLineItemGettingErrorOutput
			End If

			lvi.ForeColor = newColor
			lvi.ToolTipText = toolTip
			' Every sub item gets the same colour, so the whole row matches.
			For Each subItem As ListViewItem.ListViewSubItem In lvi.SubItems
				subItem.ForeColor = newColor
			Next
		Next

		uxLineItemsListView.EndUpdate()
		uxLineItemsListView.Refresh()
		' Selection is cleared so that only the reselected row ends up selected.
		uxLineItemsListView.SelectedItems.Clear()

		If reselectItem Then
			lvi = Nothing
			With uxLineItemsListView.Items
				' First choice is the row whose key matches the remembered name.
				If .ContainsKey(fullDescription) Then
					lvi = .Item(fullDescription)
				End If
			End With
			If lvi Is Nothing Then
				With uxLineItemsListView.Items
					If .Count > 0 Then
						' Clamps the remembered index. For example, index 7 with 5 rows left
						' becomes 4. With no earlier selection, index stays 0.
						If index < 0 Then
							index = 0
						ElseIf index >= .Count Then
							index = .Count - 1
						End If
						lvi = .Item(index)
					End If
				End With
			End If

			If lvi IsNot Nothing Then
				lvi.Selected = True
				lvi.Focused = True
				lvi.EnsureVisible()
			End If
		End If

		RefreshStatusBar()

Fin:
		' Fin is reached both after a full rebuild and after the early exits above.
		Cursor = Cursors.Default
		uxLineItemsListView.Enabled = True
		uxLineItemsListView.Focus()

		Exit Sub
ErrorHandler:
		If HuntERR31.ErrMustStop Then Resume
		Cursor = Cursors.Default
		HuntERR31.ErrorIn("FQuote.RefreshLineItems(lineItemID,reselectItem)",
						New Object() {lineItemID, reselectItem}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Sub

	''' <summary>
	''' Runs after the typed sold-to name fails validation and asks whether to add that name as a
	''' new customer.
	''' </summary>
	Private Sub tmrSoldToNameValidation_Tick(sender As Object, e As EventArgs) Handles tmrSoldToNameValidation.Tick
		On Error GoTo ErrorHandler

		' The timer is stopped first, so the tick does not fire again while the dialog is open.
		tmrSoldToNameValidation.Enabled = False

		Dim msgText As String
		Dim msgTitle As String
		Dim answer As MsgBoxResult
		Dim screenName As String
		Dim thisCustomer As FCustomerEdit
		Dim soldTo As ICustomer

		screenName = uxSoldToCustomerNameComboBox.Text
		msgText = String.Format(My.Resources.I18nFQuote.IsNotOnTheListOfCustomers, screenName)

		msgTitle = My.Resources.I18nFQuote.PleaseEnterTheSoldToCustomerName

		answer = CustomControls.TaskDialog.TaskDialog.Show(msgText, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, msgTitle)

		' No keeps the typed name as free text on the quote's sold-to.
		If answer = MsgBoxResult.No Then

			soldTo = m_quote.SoldTo
			soldTo.Name = screenName

			' If the sold-to was linked to a customer record (ItemID above 0), it is unlinked. Its
			' contact fields are cleared so the old customer's details do not stay under the new
			' name.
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

		Else

			' Yes opens the customer editor pre-filled with the typed name.
			thisCustomer = New FCustomerEdit(screenName)
			Using thisCustomer

				If thisCustomer.ShowDialog(Me) = DialogResult.OK Then
					' The combo is repopulated before selection, so the new customer is in the
					' list when SelectCustomer looks it up.
					PopulateSoldToCustomerComboBox()
					SelectCustomer(thisCustomer.Customer.ItemID)
					UpdateQuoteWithCustomerInfo(m_quote, screenName, thisCustomer.Customer.Key)
				Else
					' If the editor is cancelled, only the typed name is stored on the quote.
					m_quote.SoldTo.Name = screenName
					m_quote.Dirty = True
				End If
			End Using

		End If

		RefreshScreen()

Fin:
		Exit Sub
ErrorHandler:
		If HuntERR31.ErrMustStop Then Resume
		' EA_NORERAISE reports the error without re-raising it; UIManager.HandleError then handles
		' it in the UI.
		HuntERR31.ErrorIn("FQuote.tmrSoldToNameValidation_Tick(sender,e)",
						New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		UIManager.HandleError(True, Nothing)
	End Sub

	'Select all the text when one of these text boxes is entered.
	Private Sub OnTextBoxEnter(sender As Object, e As EventArgs) Handles uxPoNumberTextBox.Enter, uxSoldToPhoneTextBox.Enter, uxProjectTextBox.Enter, uxSoldToContactTextBox.Enter, uxReferenceTextBox.Enter
		On Error GoTo ErrorHandler

		SelectTextOnEnter(DirectCast(sender, TextBox), False)

Fin:
		Exit Sub
ErrorHandler:
		If HuntERR31.ErrMustStop Then Resume
		HuntERR31.ErrorIn("FQuote.OnTextBoxEnter(sender,e)",
						New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		UIManager.HandleError(True, Nothing)
	End Sub

	'Set dirty and refresh quote if the value is modified.
	Private Sub uxPoNumberTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxPoNumberTextBox.Validating
		On Error GoTo ErrorHandler

		If m_quote IsNot Nothing Then
			' The comparison uses trimmed text and ignores case. For example, changing "abc" to
			' "ABC" leaves the quote clean and unchanged.
			If Not String.Equals(Trim(uxPoNumberTextBox.Text), m_quote.CustomerPO, StringComparison.OrdinalIgnoreCase) Then
				m_quote.CustomerPO = Trim(uxPoNumberTextBox.Text)
				m_quote.Dirty = True
				RefreshScreen()
			End If
		End If

Fin:
		Exit Sub
ErrorHandler:
		If HuntERR31.ErrMustStop Then Resume
		HuntERR31.ErrorIn("FQuote.uxPoNumberTextBox_Validating(sender,e)",
						New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		UIManager.HandleError(True, Nothing)
	End Sub

	'Set dirty and refresh quote if the value is modified.
	Private Sub uxProjectTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxProjectTextBox.Validating
		On Error GoTo ErrorHandler

		If m_quote IsNot Nothing Then
			' Same rule as the PO number: a change in letter case alone does not update the
			' project.
			If Not String.Equals(Trim(uxProjectTextBox.Text), m_quote.Project, StringComparison.OrdinalIgnoreCase) Then
				m_quote.Project = Trim(uxProjectTextBox.Text)
				m_quote.Dirty = True
				RefreshScreen()
			End If
		End If

Fin:
		Exit Sub
ErrorHandler:
		If HuntERR31.ErrMustStop Then Resume
		HuntERR31.ErrorIn("FQuote.uxProjectTextBox_Validating(sender,e)",
						New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		UIManager.HandleError(True, Nothing)
	End Sub

	'Set dirty and refresh quote if the value is modified.
	Private Sub uxSoldToContactTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxSoldToContactTextBox.Validating
		On Error GoTo ErrorHandler

		If m_quote IsNot Nothing Then
			' Same trimmed, case-insensitive comparison, applied to the sold-to contact.
			If Not String.Equals(Trim(uxSoldToContactTextBox.Text), m_quote.SoldTo.Contact, StringComparison.OrdinalIgnoreCase) Then
				m_quote.SoldTo.Contact = Trim(uxSoldToContactTextBox.Text)
				m_quote.Dirty = True
				RefreshScreen()
			End If
		End If

Fin:
		Exit Sub
ErrorHandler:
		If HuntERR31.ErrMustStop Then Resume
		HuntERR31.ErrorIn("FQuote.uxSoldToContactTextBox_Validating(sender,e)",
						New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		UIManager.HandleError(True, Nothing)
	End Sub

	'Set dirty and refresh quote if the value is modified.
	Private Sub uxSoldToPhoneTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxSoldToPhoneTextBox.Validating
		On Error GoTo ErrorHandler

		If m_quote IsNot Nothing Then
			' Same rule for the phone. Argument order does not matter for String.Equals.
			If Not String.Equals(m_quote.SoldTo.Phone, Trim(uxSoldToPhoneTextBox.Text), StringComparison.OrdinalIgnoreCase) Then
				m_quote.SoldTo.Phone = Trim(uxSoldToPhoneTextBox.Text)
				m_quote.Dirty = True
				RefreshScreen()
			End If
		End If

Fin:
		Exit Sub
ErrorHandler:
		If HuntERR31.ErrMustStop Then Resume
		HuntERR31.ErrorIn("FQuote.uxSoldToPhoneTextBox_Validating(sender,e)",
						New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		UIManager.HandleError(True, Nothing)
	End Sub

	Private Sub ShowItemTemplates()
		On Error GoTo ErrorHandler

		' Opens the template dialog for the active catalog. The template list is reloaded whatever
		' the dialog result.
		Using templates As New FItemTemplates(m_activeCatalog)
			templates.ShowDialog(Me)
		End Using

		PopulateItemTemplateList()

Fin:
		Exit Sub
ErrorHandler:
		If HuntERR31.ErrMustStop Then Resume
		HuntERR31.ErrorIn("FQuote.ShowItemTemplates", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Private Sub ShowRetailDiscountCalculator()
		On Error GoTo ErrorHandler

		' Shows the markup calculator modally. Nothing is read back from it into the quote.
		Using MarkupForm As New FMarkupCalculator(False)
			MarkupForm.ShowDialog()
		End Using

Fin:
		Exit Sub
ErrorHandler:
		If HuntERR31.ErrMustStop Then Resume
		HuntERR31.ErrorIn("FQuote.ShowRetailDiscountCalculator", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

End Class
