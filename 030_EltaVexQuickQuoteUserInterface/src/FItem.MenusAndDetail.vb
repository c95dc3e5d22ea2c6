' Holds the item form's routines for enabling menus and toolbar buttons, filling the generic,
' location and part pickers, and loading a quote detail into the editing controls. DisplayDetail
' is the central path: it creates a new detail or selects the existing one's generic and book
' code, fills the fields and prices, and then configures sub-line and accessory controls. The
' routines share the form's m_detail, m_lineItem, m_quote and m_catalog state, and most of them
' branch on whether m_parentLineItem is set, meaning the item is a sub-line. GetPartsListData
' relies on NamesValuesFromResStr to turn response strings into data-table columns and cells, and
' caches the result in m_partsListData. Every routine uses On Error GoTo and passes failures to
' the HuntERR31 handler.
Imports EltaVex.QuickQuote.API.Fusion
Imports EltaVex.QuickQuote.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Interfaces.Enumerations
Imports EltaVex.QuickQuote.LibrarySearchAPI.Entities.ApiCriteriaRequest
Imports EltaVex.QuickQuote.Strings.Licensing
Imports EltaVex.QuickQuote.UIManager.Launch
Imports EltaVex.QuickQuote.UIManager.Utilities
Imports EltaVex.UserInterface.Common
Imports EltaVex.ValueObjectsEx
Imports System.IO

Partial Friend Class FItem
	Inherits Form

#Region "Event Handlers"

#Region "User Interface Event Handlers"

	''' <summary>
	''' Opens the line item properties dialog for the given page, then reprices and refreshes only
	''' when the user confirms and the detail changed. The bOldBaseListPriceMissing flag stays True
	''' only for a main line at price level 0 that is not a non-charged service case and is not a
	''' new item whose base list price is 0.
	''' </summary>
	Private Sub EditItemProperties(ByVal propPage As UIManager.Enumerations.ELineItemPropertyPages)
		On Error GoTo ErrHandler

		Dim bOldBaseListPriceMissing As Boolean = True
		Dim dlgResult As DialogResult

		' Example: no parent line, price level 0, an existing item and no service case, so the
		' flag stays True and the item is priced before the dialog opens.
		If m_parentLineItem Is Nothing AndAlso m_quote.SoldTo.PriceLevel = 0 Then

			If m_quote.IsServiceCase AndAlso Not m_quote.ServiceCase.IsChargedService Then
				bOldBaseListPriceMissing = False

			ElseIf m_isNewLineItem AndAlso m_detail.BaseListPrice = 0 Then
				bOldBaseListPriceMissing = False
			End If

		Else
			bOldBaseListPriceMissing = False
		End If

		' Pushes the form's detail into the line item first, so that pricing and the discount copy
		' below work from current values.
		UIManager.QuoteFunctions.UpdateThisLineItemInMemory(m_lineItem, m_detail)

		If bOldBaseListPriceMissing AndAlso m_lineItem IsNot Nothing Then

			' Prices only when the line item reports it is ready; the price refresh below runs
			' either way.
			If m_lineItem.IsReadyToBePriced Then _
				UIManager.QuoteFunctions.PriceItem(m_lineItem, m_detail, False, True, True, True, True, False)

			RefreshPricesFromLineItem()

			m_lineItem.DiscountFactor = 0 'clear the discount factor because we are explicitly setting the discounts

			' Takes the line item's manufacturer discounts for the detail's catalog and copies
			' them into the detail, so the dialog starts from them.
			Dim oMDS As Interfaces.IDiscount = m_lineItem.GetManufacturerDiscounts(m_detail.Discounts.GetManufacturerDiscount(m_detail.CatalogID))

			m_detail.Discounts.CopyManufacturerDiscounts(m_detail.CatalogID, oMDS)

		End If

		'Keep the dialog result so we can test of it OK

		Using oLineItemProperties As New FLineItemProperties(m_catalog, m_quote, m_lineItems, m_detail, False, bOldBaseListPriceMissing, m_detail.UsesCustomPricing, propPage)

			dlgResult = oLineItemProperties.ShowDialog(Me)

		End Using

		' Both conditions are needed; a cancelled dialog or an unchanged detail skips repricing
		' and the toolbar refresh.
		If m_detail.Dirty AndAlso dlgResult = DialogResult.OK Then

			If m_lineItem IsNot Nothing Then

				UIManager.QuoteFunctions.SetLineItemDiscountProperties(m_lineItem, m_detail, m_quote)

				If bOldBaseListPriceMissing AndAlso m_lineItem.IsReadyToBePriced Then

					' With custom pricing, a base list price of 0 suppresses pricing; a nonzero
					' custom price such as 125 is priced normally.
					If Not m_detail.UsesCustomPricing OrElse m_detail.BaseListPrice <> 0 Then
						UIManager.QuoteFunctions.PriceItem(m_lineItem, m_detail, True, True, True, True, True, False)
					End If

				End If

			End If

			RefreshPricesFromLineItem()

			RefreshToolBar()

		End If

		Exit Sub

ErrHandler:
		' Resume re-runs the statement that failed; otherwise the error is reported with the page
		' argument and the routine ends.
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FItem.EditItemProperties(iePropPage)", propPage, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Sub

	''' <summary>
	''' Sets the Item menu and toolbar states. Print and DXF export follow the price button's
	''' enabled state, Save needs a generic group ID, and Discounts needs a custom base list price
	''' that is allowed.
	''' </summary>
	Private Sub CheckItemMenu()
		On Error GoTo ErrHandler

		Dim bHasPrice As Boolean = uxPriceButton.Enabled
		Dim bHasCustBaseListPrice As Boolean = False

		' A typed base list price, or a line item that requires custom pricing, counts as a custom
		' base list price.
		If Not String.IsNullOrEmpty(uxBaseListPriceTextBox.Text) Then
			bHasCustBaseListPrice = True
		ElseIf m_lineItem IsNot Nothing AndAlso m_lineItem.CustomPricingRequired Then
			bHasCustBaseListPrice = True
		End If

		Dim bPropertiesEnable As Boolean = False

		If m_lineItem IsNot Nothing Then bPropertiesEnable = True

		Dim bItemSaveEnable As Boolean = False

		If m_lineItem IsNot Nothing Then

			If Not String.IsNullOrEmpty(m_lineItem.GenericGroupID) Then
				bItemSaveEnable = True
			Else
				bItemSaveEnable = False
			End If

		End If

		If m_lineItem IsNot Nothing Then
			' Mull sub-lines and non-charged service cases never allow the custom price or
			' discount editing, even when a price is typed.
			If m_lineItem.IsMullSublineItem Then bHasCustBaseListPrice = False
			If m_quote.IsServiceCase AndAlso Not m_quote.ServiceCase.IsChargedService Then bHasCustBaseListPrice = False
		End If

		uxItemSaveMenuItem.Enabled = bItemSaveEnable
		uxItemExportDxfMenuItem.Enabled = bHasPrice
		uxItemPrintMenuItem.Enabled = bHasPrice

		' Properties stays available with no line item when a custom base list price is present,
		' because the two flags are combined with Or.
		uxItemPropertiesMenuItem.Enabled = bPropertiesEnable Or bHasCustBaseListPrice

		uxItemCloseMenuItem.Enabled = True

		uxCommentsToolStripButton.Enabled = bPropertiesEnable
		uxDiscountsToolStripButton.Enabled = bHasCustBaseListPrice
		uxPrintToolStripButton.Enabled = bHasPrice

		' Notes apply only to replacement orders that have a line item.
		uxNotesToolStripButton.Enabled = m_lineItem IsNot Nothing AndAlso m_quote.IsReplacementOrder

		Exit Sub

ErrHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FItem.CheckItemMenu", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Sub

	''' <summary>
	''' Enables the custom bar editor only when a line item exists, its print-draw cross-reference
	''' has a custom bar pattern, a drawing window is current and the drawing info is valid for the
	''' detail.
	''' </summary>
	Private Sub CheckViewMenu()
		On Error GoTo ErrHandler

		Dim bCustomBarMenuEnable As Boolean = False

		' OrElse short-circuits, so GetPrintDrawXref is never called with a missing line item.
		If m_lineItem Is Nothing OrElse Not m_catalog.GetPrintDrawXref(m_lineItem).CustomBarPattern Then
			bCustomBarMenuEnable = False
		ElseIf m_bldrawManager.CurrentDrawingEnumeration = WindowTypes.None OrElse Not m_bldrawManager.IsDrawingInfoValid(m_detail) Then
			bCustomBarMenuEnable = False
		Else
			bCustomBarMenuEnable = True
		End If

		uxViewCustomBarEditorMenuItem.Enabled = bCustomBarMenuEnable
		uxViewConversionCalculatorMenuItem.Enabled = True

		uxCustomBarEditorToolStripButton.Enabled = bCustomBarMenuEnable

		Exit Sub

ErrHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FItem.CheckViewMenu", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Sub


#End Region

	''' <summary>
	''' Fills the generic combo with AddValue pairs, showing the alternate description where one is
	''' flagged and keeping the plain description as the value. The drop-down is then widened to fit
	''' the longest displayed text.
	''' </summary>
	Private Sub PopulateGenerics()
		On Error GoTo ErrHandler
		'Changed this to use items from a list to set the width of the drop down
		'box so we can display full generic descriptions.
		Dim oAddValue As AddValue
		Dim sngTextLen As Single
		Dim iTextLen As Single

		Dim ar As New ArrayList() 'we will load combo values to this array (allows us to show Desc and Display different values)

		uxGenericComboBox.BeginUpdate()
		uxGenericComboBox.Items.Clear()

		With uxGenericComboBox.ComboBox
			.DisplayMember = "Display" 'In this combo the cbo list will show the Display value and bind to the Descrition when a selection is made.
			.ValueMember = "Value"
		End With

		If m_parentLineItem IsNot Nothing Then
			' For a sub-line, only the parent's visible generics for this product group are
			' offered, with no permission checks.
			For Each generic As Interfaces.CatalogManager.IGeneric In m_parentLineItem.MullSubLines.GetVisibleGenericsCollection(m_productGroup.ProductGroupID)
				If generic.UseAlternateDescription Then
					ar.Add(New AddValue(generic.AlternateDescription, generic.Description))
				Else
					ar.Add(New AddValue(generic.Description, generic.Description))
				End If
			Next
		Else
			Dim customerNumber As String = ConfigurationFunctions.GetCustomerNumber()
			For Each generic As Interfaces.CatalogManager.IGeneric In m_productGroup.Generics

				' Select Case False stops at the first check that returns False and adds nothing,
				' so later checks are not evaluated. A generic is added only when all three checks
				' pass and control reaches Case Else.
				Select Case False
					Case generic.IsVisibleToEntity(m_entityId)
					Case m_catalog.IsGenericPermitted(m_entityId, m_priceVersion, customerNumber, generic.GenericItemID)
					Case m_catalog.SpecialRules.GenericIsPermittedOnMainLine(generic.GenericItemID, m_entityId, m_priceVersion, customerNumber)
					Case Else
						If generic.UseAlternateDescription Then
							ar.Add(New AddValue(generic.AlternateDescription, generic.Description))
						Else
							ar.Add(New AddValue(generic.Description, generic.Description))
						End If
				End Select
			Next
		End If

		uxGenericComboBox.ComboBox.DataSource = ar
		' Leaves nothing selected after binding; DisplayDetail later selects the detail's generic
		' by the same displayed text.
		uxGenericComboBox.SelectedIndex = -1

		iTextLen = 0
		oAddValue = Nothing

		' A 1x1 bitmap supplies a Graphics object used only to measure text widths in the form's
		' font.
		Dim tempBitmap As New Bitmap(1, 1)
		Dim tempGraphics As Graphics = Graphics.FromImage(tempBitmap)

		For Each oAddValue In Me.uxGenericComboBox.Items
			sngTextLen = 0
			Dim sizeString As SizeF = tempGraphics.MeasureString(oAddValue.Display, Font)
			sngTextLen = sizeString.Width
			If sngTextLen > iTextLen Then
				iTextLen = sngTextLen
			End If
		Next
		tempGraphics.Dispose()
		tempBitmap.Dispose()
		'Adjust the drop down width if we are going to have a scrollbar
		If uxGenericComboBox.Items.Count > 8 Then
			iTextLen += SystemInformation.VerticalScrollBarWidth + 4 'this is hard coded but results in a better fit
		End If
		If iTextLen > uxGenericComboBox.ComboBox.Width Then
			uxGenericComboBox.ComboBox.DropDownWidth = CInt(iTextLen * 1.1)
		End If

		uxGenericComboBox.EndUpdate()

		Exit Sub

ErrHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FItem.PopulateGenerics", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Sub

	''' <summary>
	''' Loads m_detail into the form, first creating and numbering a new detail when there is none.
	''' It then fills the fields, clears prices when the SKU has no customer data, and adjusts the
	''' controls for sub-lines and accessories.
	''' </summary>
	Private Sub DisplayDetail()
		On Error GoTo ErrHandler

		Dim iNewNumber As Integer = 0

		Dim bIsMull As Boolean = False
		Dim bSKUData As Boolean = False

		If m_detail Is Nothing Then

			iNewNumber = m_quote.Details.LastLineNumber() + 1

			Dim oCatalogID As Guid = m_catalog.CatalogConfig.CatalogID
			Dim oDiscount As New Core.Discount(m_productGroup.ProductLineID, oCatalogID)

			' Seeds the new detail's discount with a copy of the quote's customer discount for
			' this catalog and product line.
			oDiscount.CopyObject(m_quote.Discounts(oCatalogID).GetCustomerDiscounts(oCatalogID)(m_productGroup.ProductLineID))

			If m_productGroup IsNot Nothing Then bIsMull = m_productGroup.IsMull

			If m_parentLineItem Is Nothing Then
				m_detail = m_quote.Details.NewDetail(String.Empty, 0, iNewNumber, 0, m_catalog.CatalogConfig.CatalogID, m_entityId, m_productGroup.ProductLine, oDiscount, m_productGroupId, String.Empty, String.Empty)
			Else
				m_detail = m_quote.Details.NewDetail(m_parentDetail.ItemKey, m_parentDetail.LineNumber, iNewNumber, m_quote.Details.GetLastMullLineNumber(m_parentDetail.ItemKey) + 1, m_catalog.CatalogConfig.CatalogID, m_entityId, m_productGroup.ProductLine, oDiscount, m_productGroupId, String.Empty, String.Empty)
			End If

			m_detail.IsMull = bIsMull
			m_detail.IsAccessory = m_isAccessory

			m_isNewLineItem = True

			ToolTip1.SetToolTip(uxCancelButton, My.Resources.I18nFItem.CancelThisNewItem)

		Else

			Dim oDetailGeneric As Interfaces.CatalogManager.IGeneric = m_productGroup.Generics(m_detail.GenericCode)
			' Matches on the same text PopulateGenerics displays, so alternate descriptions are
			' found. If there is no match, FindStringExact returns -1 and nothing is selected.
			uxGenericComboBox.SelectedIndex = uxGenericComboBox.FindStringExact(If(oDetailGeneric.UseAlternateDescription, oDetailGeneric.AlternateDescription, oDetailGeneric.Description))

			ToolTip1.SetToolTip(uxCancelButton, My.Resources.I18nFItem.CancelChangesToThisLineItem)

			If m_lineItem IsNot Nothing Then

				If Not String.IsNullOrEmpty(m_lineItem.StockNumber) Then
					' The SKU- prefix is the same format RefreshBookcodeField uses, and a stock
					' number takes precedence over the book code.
					uxBookCodeComboBox.Text = String.Concat("SKU-", m_lineItem.StockNumber)
				Else
					uxBookCodeComboBox.Text = m_lineItem.BookCodeID
				End If

			Else

				If Not String.IsNullOrEmpty(m_detail.StockNumber) Then
					uxBookCodeComboBox.Text = String.Concat("SKU-", m_detail.StockNumber)
				Else
					uxBookCodeComboBox.Text = m_detail.BookCode
				End If

			End If

			m_isNewLineItem = False

			m_itemId = m_detail.ItemNumber

		End If

		'Add or Change Generic Finished.

		uxQuantityTextBox.Text = CStr(m_detail.Quantity)
		uxDrawingNumberTextBox.Text = m_detail.DrawingNumber

		' Writes to whichever location control PopulateLocation made visible, depending on whether
		' the catalog had any locations.
		If uxLocationComboBox.Items.Count > 0 Then
			uxLocationComboBox.Text = m_detail.Symbol
		Else
			uxLocationTextBox.Text = m_detail.Symbol
		End If

		Dim sSKU As String

		' The line item display runs only when a generic is set on the detail.
		If Not String.IsNullOrEmpty(m_detail.Generic) Then _
			DisplayLineItem()

		sSKU = String.Empty

		If m_lineItem IsNot Nothing Then
			sSKU = m_lineItem.StockNumber
		Else
			sSKU = m_detail.StockNumber
		End If

		If Not String.IsNullOrEmpty(sSKU) Then

			Dim oSKU As Interfaces.CatalogManager.IItemCustList = m_catalog.GetItemCustDataBySKU(UIManager.QuoteFunctions.GetCustomerID(m_quote), m_detail.Entity, sSKU)

			' bSKUData stays False both when no customer SKU data is returned and when it has no
			' rows, and either case zeroes the prices below.
			If oSKU IsNot Nothing Then bSKUData = oSKU.Read

			'Need to ensure we clear the price information if no sku data was returned to prevent the price from being applied
			If Not bSKUData Then
				m_detail.BaseListPrice = 0
				m_detail.BaseNetPrice = 0
				m_detail.QtyListPrice = 0
				m_detail.QtyNetPrice = 0
			End If
		End If

		IsValidDoorCode()

		RefreshToolBar()

		' Sub-lines do not show their prices in these boxes.
		If Not m_detail.IsMullSubline Then
			SetPrice(uxBaseListPriceTextBox, m_detail.BaseListPrice)
			SetPrice(uxBaseNetPriceTextBox, m_detail.BaseNetPrice)
			SetPrice(uxQtyListPriceTextBox, m_detail.QtyListPrice)
			SetPrice(uxQtyNetPriceTextBox, m_detail.QtyNetPrice)
		End If

		RefreshCaption()

		If m_parentLineItem Is Nothing Then
			Me.Tag = m_quote.QuoteNumber & "-" & m_detail.LineNumber.ToString
		Else
			Me.Tag = m_quote.QuoteNumber & "-" & m_detail.LineNumber.ToString & "." & m_detail.MullLineNumber.ToString

			' Sub-lines cannot edit quantity, do not show net prices, and have discounts disabled.
			uxQuantityTextBox.ReadOnly = True
			uxQuantityTextBox.BackColor = System.Drawing.SystemColors.Control

			uxBaseNetPriceTextBox.Visible = False
			uxQtyNetPriceTextBox.Visible = False
			uxNetLabel.Visible = False

			uxDiscountsToolStripButton.Enabled = False

		End If

		' Part-number and service-part controls apply only to accessories.
		If Not m_isAccessory Then

			uxPartNumberComboBox.Visible = False
			uxPartNumberLookupButton.Visible = False
			uxPartNumberLabel.Visible = False
			uxDescription1Label.Visible = False
			uxDescription2Label.Visible = False
			uxItemDescription1Label.Visible = False
			uxItemDescription2Label.Visible = False
			uxUoMLabel.Visible = False
			uxUnitOfMeasureLabel.Visible = False

			uxServicePartsListView.Visible = False
			uxFilterDescriptionTextBox.Visible = False
			uxPartNumberTextBox.Visible = False
			uxPartTypesButton.Visible = False

		Else

			' Catalogs with service parts use the list view and select the line item's part in it;
			' other catalogs fill the part-number combo.
			If m_catalogHasServiceParts Then

				CheckForServicePart()
				DisplayPartTypeFindResults()

				If m_lineItem IsNot Nothing Then
					If Not String.IsNullOrEmpty(m_lineItem.ItemID) Then
						DisplayPartInListFromItemId(m_lineItem.ItemID)
					End If
				End If
			Else
				PopulatePartNumberCombo()
			End If

			If Not String.IsNullOrEmpty(m_detail.ItemNumber) Then
				m_partNumberTimer.Interval = 250
				m_partNumberTimer.Enabled = True
				' FindString matches by prefix. The found entry is remembered in
				' m_previousCboPartNumberValue, and nothing is stored when it returns -1.
				uxPartNumberComboBox.SelectedIndex = uxPartNumberComboBox.FindString(m_detail.ItemNumber)
				If uxPartNumberComboBox.SelectedIndex <> -1 Then m_previousCboPartNumberValue = CStr(uxPartNumberComboBox.SelectedItem)
			End If

		End If

		uxCancelButton.Enabled = True

		Exit Sub

ErrHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FItem.DisplayDetail", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Sub

	''' <summary>
	''' Shows the Help release-notes entry only when the catalog data folder holds a readme, checked
	''' in the order .wri, .chm, .txt; the first file found is used.
	''' </summary>
	Private Sub ConfigureReleaseNotesMenu()
		On Error GoTo ErrHandler

		'default to the menu not being visible
		uxHelpReleaseNotesMenuItem.Visible = False
		uxHelpSeparator2MenuItem.Visible = False

		Dim sFilename As String = String.Empty

		'check if release notes exist and add them to the help menu
		If File.Exists(Path.Combine(m_catalog.CatalogConfig.DataFolderName, "readme.wri")) Then
			sFilename = Path.Combine(m_catalog.CatalogConfig.DataFolderName, "readme.wri")
		ElseIf File.Exists(Path.Combine(m_catalog.CatalogConfig.DataFolderName, "readme.chm")) Then
			sFilename = Path.Combine(m_catalog.CatalogConfig.DataFolderName, "readme.chm")
		ElseIf File.Exists(Path.Combine(m_catalog.CatalogConfig.DataFolderName, "readme.txt")) Then
			sFilename = Path.Combine(m_catalog.CatalogConfig.DataFolderName, "readme.txt")
		End If

		'if a release notes file was found enable the menu and configure it
		If Not String.IsNullOrEmpty(sFilename) Then

			With uxHelpReleaseNotesMenuItem.DropDownItems(0)
				.Text = String.Format(My.Resources.I18nFItem.ReleaseNotesVersion, m_catalog.CatalogConfig.CatalogName, m_catalog.Version)
				' The Tag carries the file path to OnHelpReleaseNotesClick.
				.Tag = sFilename
				AddHandler .Click, AddressOf OnHelpReleaseNotesClick
			End With

			uxHelpReleaseNotesMenuItem.Visible = True
			uxHelpSeparator2MenuItem.Visible = True

		End If

		Exit Sub

ErrHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FItem.ConfigureReleaseNotesMenu", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Sub

	Private Sub CopyDrawingToClipboard()
		On Error GoTo ErrHandler

		' Clears the clipboard, then places the current drawing image on it.
		My.Computer.Clipboard.Clear()
		My.Computer.Clipboard.SetImage(uxDrawingPictureBox.Image)

		Exit Sub

ErrHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FItem.CopyDrawingToClipboard", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Sub

	''' <summary>
	''' For a main line, loads the catalog's locations into the combo and falls back to the text box
	''' when there are none. For a sub-line, all location controls are hidden.
	''' </summary>
	Private Sub PopulateLocation()
		On Error GoTo ErrHandler

		If m_parentLineItem Is Nothing Then
			uxLocationComboBox.BeginUpdate()
			uxLocationComboBox.Items.Clear()
			Using locList As Interfaces.CatalogManager.ILocationList = m_catalog.GetLocationList
				Do While locList.Read
					uxLocationComboBox.Items.Add(locList.LocationText)
				Loop
			End Using
			uxLocationComboBox.EndUpdate()
			Dim bNoLocations As Boolean = uxLocationComboBox.Items.Count = 0
			uxLocationLabel.Visible = True
			uxLocationTextBox.Visible = bNoLocations
			uxLocationComboBox.Visible = Not bNoLocations
		Else
			uxLocationLabel.Visible = False
			uxLocationTextBox.Visible = False
			uxLocationComboBox.Visible = False
		End If

		Exit Sub

ErrHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FItem.PopulateLocation", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Sub

#Region " PRIVATE FUNCTIONS"

	''' <summary>
	''' Shows the line item's EPCSKU attribute as "SKU-" plus the value, otherwise its bookcode
	''' attribute, otherwise blank. m_lineItem must be set, because it is dereferenced without a
	''' check.
	''' </summary>
	Private Sub RefreshBookcodeField()
		On Error GoTo ErrHandler

		Dim sBookCode As String = String.Empty
		Dim sSku As String = String.Empty
		Dim oAttribute As IAttribute = Nothing

		With m_lineItem.MIDEVIOAttributes
			If .TryGetValue("bookcode", oAttribute) Then
				sBookCode = oAttribute.Value
			End If
			If .TryGetValue("EPCSKU", oAttribute) Then
				sSku = oAttribute.Value
			End If
		End With

		If Not String.IsNullOrEmpty(sSku) Then
			uxBookCodeComboBox.Text = String.Format("SKU-{0}", sSku)
		ElseIf Not String.IsNullOrEmpty(sBookCode) Then
			uxBookCodeComboBox.Text = sBookCode
		Else
			uxBookCodeComboBox.Text = String.Empty
		End If

		Exit Sub

ErrHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FItem.RefreshBookcodeField", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Sub


	''' <summary>
	''' For accessories, looks up the generic named in the combo and updates m_isServicePart from
	''' whether it has service parts. Non-accessories return the stored flag unchanged.
	''' </summary>
	Private Function CheckForServicePart() As Boolean
		On Error GoTo ErrHandler

		If m_isAccessory Then
			Dim oGeneric As Interfaces.CatalogManager.IGeneric = m_catalog.FindGeneric(uxGenericComboBox.Text)
			Dim sResStr As String = String.Empty
			Dim bSvcPartsFound As Boolean = GenericHasServiceParts(oGeneric, m_catalog.CatalogSettings.Entity, sResStr)

			' Keeps the first response string obtained; later calls do not overwrite a non-empty
			' m_resstr.
			If String.IsNullOrEmpty(m_resstr) Then m_resstr = sResStr

			' Xor is True only when the two values differ, so this simply makes m_isServicePart
			' equal to bSvcPartsFound.
			If bSvcPartsFound Xor m_isServicePart Then m_isServicePart = bSvcPartsFound

		End If

		Return m_isServicePart

ErrHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FItem.CheckForServicePart", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Function

	''' <summary>
	''' Parses "name=value,name=value" into the two ByRef arrays and returns the pair count, using
	''' 1-based InStr and Mid. Example: "A=1, B=2" yields names A and B, values 1 and 2, and a count
	''' of 2. An empty string, or one with no "=", returns 0 and leaves the arrays untouched.
	''' </summary>
	Private Function NamesValuesFromResStr(ByVal responseString As String, ByRef names() As String, ByRef values() As String) As Integer
		On Error GoTo ErrHandler

		Dim y As Integer = 0
		Dim z As Integer = 0

		'This function needs to return the number of name/value pairs contained in the resonse string
		Dim cntr As Integer = 0

		Do While y < Len(responseString)
			z = y + 1

			y = InStr(z, responseString, "=")
			If y > 0 Then

				' The arrays grow by one per pair, so after a non-zero parse their length equals
				' the count.
				ReDim Preserve names(0 To cntr)
				ReDim Preserve values(0 To cntr)

				names(cntr) = Trim(Mid(responseString, z, y - z))
				z = y + 1
				y = InStr(z, responseString, ",")
				' The last value has no trailing comma, so it runs to the end of the string.
				If y = 0 Then y = Len(responseString) + 1
				values(cntr) = Trim(Mid(responseString, z, y - z))

				cntr += 1
			Else
				Exit Do
			End If
		Loop

		Return cntr

ErrHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FItem.NamesValuesFromResStr(responseString,names,values)", New Object() {responseString, names, values}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Function

	''' <summary>
	''' Builds m_partsListData, a table of the SKUs for the selected generic. Its columns come from
	''' the column description string, followed by the fixed description, item number, UOM, lead
	''' time and price columns. Returns False when the cached table already belongs to this generic,
	''' and True after a rebuild.
	''' </summary>
	Private Function GetPartsListData(ByVal columnDescriptionList As String) As Boolean
		On Error GoTo ErrHandler

		'if the cached data matches what we want then no need to repopulate it
		If m_partsListData IsNot Nothing AndAlso _
			String.Equals(m_partsListData.TableName, uxGenericComboBox.Text, StringComparison.OrdinalIgnoreCase) Then _
			Return False

		Dim names(-1) As String, values(-1) As String, cnt As Integer

		'Get all of the parts data into a data table
		Dim dtSource As New DataTable(uxGenericComboBox.Text)

		cnt = NamesValuesFromResStr(columnDescriptionList, names, values)

		With dtSource.Columns

			For col As Integer = 0 To cnt - 1
				.Add(names(col), GetType(String))
			Next

			.Add(kmsSPDescriptionColumnText, GetType(String))
			.Add(kmsSPItemNoColumnText, GetType(String))
			.Add(kmsSPUOMColumnText, GetType(String))
			.Add(kmsSPLeadTimeColumnText, GetType(String))
			.Add(kmsSPPriceColumnText, GetType(String))

		End With

		Dim drSource As DataRow
		Dim x As Integer

		Dim leadTimeString As String, errStr As String

		Dim entityItem As Interfaces.CatalogManager.IEntity = m_catalog.Entities(m_entityId)
		Dim partsList As Interfaces.CatalogManager.ISkuList = _
			m_catalog.GetSKUList(entityItem.EntityID, entityItem.WhsCode, uxGenericComboBox.Text, String.Empty, String.Empty, m_productGroupId, m_priceVersion)

		Dim ht As New Specialized.StringDictionary

		'need to populate the data source
		While partsList.Read

			'create a new row in the data table and populate it with the data
			drSource = dtSource.NewRow

			' Clears the previous row's entries; the array lengths stay the same, and only the
			' first cnt entries are used.
			Array.Clear(names, 0, names.Length)
			Array.Clear(values, 0, values.Length)

			cnt = NamesValuesFromResStr(partsList.ItemMidevioResponseString, names, values)

			' A row with no pairs is reported to the user but is still added, with only the fixed
			' columns filled.
			If cnt = 0 Then
				errStr = "No valid response string was found for one of the items:" + _
					Environment.NewLine + "Generic: " + partsList.ItemMidevioGenericItemNo + _
					", Item number: " + partsList.ItemNumber + Environment.NewLine + _
					"Instead, the following response string was found:  '" + _
					partsList.ItemMidevioResponseString + "'"
				MessageBox.Show(Me, errStr)
			End If

			For x = 0 To cnt - 1
				drSource(names(x)) = values(x)
			Next

			leadTimeString = String.Empty

			' Caches lead-time text by lead-time code, so GetLeadTime runs once for each distinct
			' code.
			If Not ht.ContainsKey(partsList.LeadTime) Then
				leadTimeString = CStr(m_catalog.GetLeadTime(entityItem.EntityID, partsList.LeadTime))
				ht.Add(partsList.LeadTime, leadTimeString)
			Else
				leadTimeString = ht(partsList.LeadTime)
			End If

			drSource(kmsSPDescriptionColumnText) = partsList.ItemMidevioDescription
			drSource(kmsSPItemNoColumnText) = partsList.ItemNumber
			drSource(kmsSPUOMColumnText) = partsList.UOMCode
			drSource(kmsSPLeadTimeColumnText) = leadTimeString
			drSource(kmsSPPriceColumnText) = I18nFunctions.ConvertToCurrency(partsList.Price01)

			dtSource.Rows.Add(drSource)

		End While

		'Make sure that any previously retrieved data is disposed to ensure no memory leaks
		If m_partsListData IsNot Nothing Then
			m_partsListData.Dispose()
			m_partsListData = Nothing
		End If
		m_partsListData = dtSource

		Return True

ErrHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FItem.GetPartsListData", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Function


#End Region

#End Region


End Class
