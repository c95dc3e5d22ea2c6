Option Strict Off
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions

Partial Friend Class FItem
	Inherits System.Windows.Forms.Form
	
	Private ReadOnly m_config As Interfaces.IConfiguration = MyQuickQuoteContainerProperty.QQContainer.Configuration

#Region "Form-level Variables"
	'These references are common data/objects related to the quote being constructed/managed
	'Need these two object as this form is the one being used to manipulate the data for both objects.
	'This quote/detail refers to the quote that this item is being added to.
    Dim m_bldrawManager As EltaVex.QuickQuote.Interfaces.BLDraw.IBLDrawManager = MyQuickQuoteContainerProperty.QQContainer.BLDrawManager

	'Line Item related data/objects
	Private m_allowCustomLocation As Boolean = False
	Private m_itemsToInheritFrom As New List(Of ILineItem)
	''' <summary>
	''' Indicates if the line item being saved/edited is a new line item or is an existing line item.
	''' So that we know if we need to add to the mulls sublines and LineItems array or not.
	''' </summary>
	''' <remarks>This is an edit level property.</remarks>
	Dim m_isNewLineItem As Boolean = True
	''' <summary>
	''' Indicates if the line item has been saved back to the array or not.
	''' So that add/edit button can prompt to save.
	''' </summary>
	''' <remarks></remarks>
	Dim m_lineItemIsDirty As Boolean = True
	''' <summary>
	''' Returns an empty string when the form has no detail.
	''' </summary>
	Public ReadOnly Property DetailKey() As String
		Get
			If (m_detail IsNot Nothing) Then
				Return m_detail.ItemKey
			End If
			Return String.Empty
		End Get
	End Property
	Private m_genericChanged As Boolean = False

	Dim m_productGroupId As String = String.Empty
	Private m_entityId As String = String.Empty
	Private m_itemId As String = String.Empty
	Private m_priceVersion As String = String.Empty
	Private m_custPricingGrp As String = String.Empty
	'Data/objects related to the item being added to the quote
	Private m_isAccessory As Boolean = False
	Dim m_catalogHasServiceParts As Boolean = False
	Dim m_isServicePart As Boolean = False
	Dim m_partTypeGroupResult As String = String.Empty
	Dim m_partTypeResult As String = String.Empty
	Dim m_alertBoxMessage As String = String.Empty
	'Data/object that help identify when things have or haven't changed in order to help handle what to do when certain actions take place
	Private m_previousCboGenericValue As String = String.Empty
	Private m_previousTxtPartNumberValue As String = String.Empty
	Private m_resstr As String = String.Empty
	Private m_previousCboPartNumberValue As String = String.Empty

	Dim m_isLoading As Boolean = True
	Dim m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
#End Region

	Public Sub New(ByVal catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog,
				   ByVal quote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote,
				   ByVal productGroup As IProductGroup,
				   ByVal lineitems As System.Collections.Generic.Dictionary(Of EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail, EltaVex.QuickQuote.Interfaces.Attributer.ILineItem),
				   ByVal mullParentDetail As Interfaces.OrderEngine.IDetail,
				   ByVal detail As Interfaces.OrderEngine.IDetail)
		InitializeComponent()

		If (catalog Is Nothing) Then Throw New ArgumentNullException("catalog", "A catalog is required to create the item.")
		If (quote Is Nothing) Then Throw New ArgumentNullException("quote", "A quote is required to create the item.")
		If (productGroup Is Nothing) Then Throw New ArgumentNullException("productGroup", "A product group is required to create the item.")

        'We need to convert these values to the culture resource in BLL, since we don't have that info on the config 2014-01-03
        kmsSPDescriptionColumnText = My.Resources.I18nFItem.DescriptionColumnText
        kmsSPItemNoColumnText = My.Resources.I18nFItem.ItemColumnText
        kmsSPUOMColumnText = My.Resources.I18nFItem.UomColumnText
        kmsSPLeadTimeColumnText = My.Resources.I18nFItem.LeadTimeColumnText
        kmsSPPriceColumnText = My.Resources.I18nFItem.PriceColumnText

        m_filterComboBoxes = New List(Of ComboBox)

		m_listViewComparer = New ListViewComparer(0, uxServicePartsListView.Sorting)
		uxServicePartsListView.ListViewItemSorter = m_listViewComparer

		Dim imageList As New ImageList With {
			.ColorDepth = ColorDepth.Depth24Bit,
			.ImageSize = New Size(16, 16),
			.TransparentColor = Color.Transparent
		}
		imageList.Images.Add("SortAscending", My.Resources.SortAscending)
		imageList.Images.Add("SortDescending", My.Resources.SortDescending)
		uxServicePartsListView.SmallImageList = imageList

		uxMainToolBar.ImageList = ilsImages

		' The BLDraw manager takes the picture box color and client size, so the picture box must
		' already exist. This is why InitializeComponent runs first.
		m_bldrawManager.Reset(quote)
		m_bldrawManager.BackColor = uxDrawingPictureBox.BackColor
		m_bldrawManager.SetImageSize(uxDrawingPictureBox.ClientSize.Width, uxDrawingPictureBox.ClientSize.Height)


		'Initialize Quote Data
		m_quote = quote
		m_lineItems = lineitems
		m_detail = detail
		If detail IsNot Nothing Then
			' The Dictionary indexer throws KeyNotFoundException if the detail is not a key of
			' lineitems, so callers must pass a detail that is already in the dictionary.
			m_lineItem = lineitems(detail)
			If m_lineItem IsNot Nothing Then
				Dim isMullSubLine As Boolean = False 'Keep defaulted to false in this case
				If m_lineItem.ParentLineItem IsNot Nothing Then isMullSubLine = m_lineItem.ParentLineItem.IsMull()
				'Backup the existing lineitem in the cancel event can restore the line item to the array
				m_lineitemBackupToRestoreWhenCancelIsClicked = m_lineItem.Copy(m_lineItem.LineItemID, isMullSubLine)
			End If
		End If
		m_parentDetail = mullParentDetail
		If mullParentDetail IsNot Nothing Then
			' The mull parent detail must also be a key of lineitems, or the indexer throws.
			m_parentLineItem = lineitems(mullParentDetail)
		End If
		'Initialize Catalog Data
		m_catalog = catalog
		'Initialize ProductGroup Data
		m_productGroup = productGroup
		m_productGroupId = m_productGroup.ProductGroupID
		'Initialize Entity Data
		With quote.QuoteSettings(catalog.CatalogConfig.CatalogID)
			' For the "CE" entity, the catalog's own entity is used; otherwise the quote setting's
			' entity is used. Price version and customer pricing group always come from the quote
			' settings.
			If String.Equals(.Entity(), "CE", StringComparison.OrdinalIgnoreCase) Then
				'use the details(mull main unit) entity
				Me.m_entityId = m_catalog.CatalogSettings.Entity
			Else 'use the storm entity
				Me.m_entityId = .Entity
			End If
			m_priceVersion = .PriceVersion
			m_custPricingGrp = .CustPricingGrp
		End With
		'Initialize Accessory flag
        If (m_productGroup IsNot Nothing) Then
            m_isAccessory = m_productGroup.IsAccessory
            m_catalogHasServiceParts = CatalogHasServiceParts()
        Else
            m_isAccessory = False
            m_catalogHasServiceParts = False
        End If
		m_isServicePart = False

		'Initialize Detail Templates data
		For Each li As ILineItem In m_lineItems.Values
			If (li IsNot Nothing) AndAlso (Not li.IsMullSublineItem()) Then
				m_itemsToInheritFrom.Add(li)
			End If
		Next


		uxPriceButton.Enabled = Not String.IsNullOrEmpty(uxGenericComboBox.Text)
		' Add is only enabled when the Price button is both visible and enabled.
		uxAddButton.Enabled = uxPriceButton.Visible AndAlso uxPriceButton.Enabled

        ' The egress calculator menu item and its separator are hidden together, so no orphan
        ' separator is left.
        If Not m_catalog.SpecialRules.EnableEgressCalculater Then
            uxHelpEgressCalculatorMenuItem.Visible = False
            uxHelpSeparator4MenuItem.Visible = False
        End If
    End Sub


	''' <summary>
	''' Returns True as soon as any generic in the product group has service parts. The check uses
	''' the catalog's entity, not m_entityId.
	''' </summary>
	Private Function CatalogHasServiceParts() As Boolean
		On Error GoTo ErrorHandler
		Dim has As Boolean = False

		For Each g As IGeneric In m_productGroup.Generics
			If GenericHasServiceParts(g, m_catalog.CatalogSettings.Entity, String.Empty) Then
				has = True
				Exit For
			End If
		Next
		Return has

ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItem.CatalogHasServiceParts", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	''' <summary>
	''' A generic has service parts when the item data lookup reports an HKA parent ID that equals
	''' the generic's own item ID, ignoring case. A Nothing generic returns False.
	''' </summary>
	Private Function GenericHasServiceParts(generic As IGeneric, entityId As String, ByRef midevioResStr As String) As Boolean
		On Error GoTo ErrorHandler
		If generic Is Nothing Then Return False

		Dim HKAParentId As String = String.Empty

		m_catalog.TryGetItemDataByItemID(generic.GenericItemID,
										entityId, String.Empty, String.Empty,
										String.Empty, String.Empty, String.Empty,
										String.Empty, String.Empty, String.Empty,
										String.Empty, HKAParentId, String.Empty,
										midevioResStr)

		Return String.Equals(HKAParentId, generic.GenericItemID, StringComparison.OrdinalIgnoreCase)

ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItem.GenericHasServiceParts(generic,entityId,midevioResStr)", New Object() {generic, entityId, midevioResStr}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	''' <summary>
	''' Clean up and Close the form w/o saving the Item.
	'''  Ensure the Return value is correct.
	''' </summary>
	Private Sub Cancel()
		On Error GoTo ErrorHandler
		' Static locals in an instance method are kept per form instance, so only the first call
		' on this form restores the item and closes; any later call does nothing.
		Static done As Boolean = False
		If Not done Then
			done = True
			'Disable all timers
			If (m_bookCodeTimer IsNot Nothing) Then m_bookCodeTimer.Enabled = False
			If (m_genericTimer IsNot Nothing) Then m_genericTimer.Enabled = False
			If (m_partNumberTimer IsNot Nothing) Then m_partNumberTimer.Enabled = False
			If (m_filterDescriptionTimer IsNot Nothing) Then m_filterDescriptionTimer.Enabled = False
			If (m_servicePartsSelectionChangedTimer IsNot Nothing) Then m_servicePartsSelectionChangedTimer.Enabled = False

			'We must always be able to revert back to the correct original information/not leave any manipulated information behind.
			Me.Cursor = Cursors.WaitCursor
			' Removing a sub-line from its mull disposes it, so the panels let it go before the form
			' closes and validates them.
			uxLeftAttributesPanel.Clear()
			uxRightAttributesPanel.Clear()
			If (m_lineItem IsNot Nothing) Then
				' A new or edited item under a mull must come off the parent's sublines, and its
				' drawing-name handler must be detached, so the canceled state does not stay in
				' the mull.
				If m_isNewLineItem OrElse m_lineItemIsDirty Then
					If (m_parentLineItem IsNot Nothing) Then
						RemoveHandler m_lineItem.DrawingNameChanged, AddressOf OnLineItemDrawingNameChanged
						m_parentLineItem.MullSubLines.Remove(m_lineItem)
					End If
				End If
			End If

			' An existing item is put back as it was: the detail is reloaded, and the backup copy
			' replaces the edited object both in the line item dictionary and in the parent's
			' sublines.
			If Not m_isNewLineItem Then
				'Reload the existing lineitem into the Detail
				m_detail.Reload()
				'Add the detail back to the lineitems array
				m_lineItems(m_detail) = m_lineitemBackupToRestoreWhenCancelIsClicked
				If (m_parentLineItem IsNot Nothing) Then
					'Add the restored lineitem back to the mulls sublineitems array
					m_parentLineItem.MullSubLines.Remove(m_lineItem) 'Start by removing the existing lineitem (because it may have changed when the user canceled editing)
                    ' The backup goes back at its saved mull position and X/Y coordinates.
                    m_parentLineItem.MullSubLines.Add(m_lineitemBackupToRestoreWhenCancelIsClicked, m_lineitemBackupToRestoreWhenCancelIsClicked.MullPosition, m_lineitemBackupToRestoreWhenCancelIsClicked.PositionX, m_lineitemBackupToRestoreWhenCancelIsClicked.PositionY, m_lineitemBackupToRestoreWhenCancelIsClicked.JSysDrvRuleCodes, True)
                End If
			Else
				'Remove the detail from the lineitems array
				m_lineItems.Remove(m_detail)
			End If

			Me.Cursor = Cursors.Default
			Me.DialogResult = DialogResult.Cancel
			Me.Close()
		End If
		Exit Sub

ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItem.Cancel", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Private Function TrySaveLineItem() As Boolean
		Try
			Cursor = Cursors.WaitCursor

			' Pending control validation is forced before anything is read from the controls.
			Validate() 'this is required to handle if there is an error somehow when adding the item.  Must call this last line

			' The delayed lookup timers are stopped so that they cannot change the item while it
			' is being priced and saved.
			m_bookCodeTimer.Enabled = False
			m_genericTimer.Enabled = False
			m_partNumberTimer.Enabled = False
			m_filterDescriptionTimer.Enabled = False

			' A visible door code info icon blocks the save. Its tooltip text is shown as the
			' message, and focus returns to the location box.
			If uxDoorCodeInfoPictureBox.Visible = True Then
				CustomControls.TaskDialog.TaskDialog.Show(ToolTip1.GetToolTip(uxDoorCodeInfoPictureBox), MsgBoxStyle.Exclamation)
				uxLocationTextBox.Focus()
				Return False
			End If

			' For non-accessory items on replacement orders with a location entered, a
			' non-measured door type needs confirmation. Answering No keeps the dialog open.
			If m_quote.IsReplacementOrder AndAlso Not String.IsNullOrEmpty(uxLocationTextBox.Text) AndAlso Not m_isAccessory Then
				If EltaVex.QuickQuote.MeasurementDevice.DoorCodeFunctions.DoorTypeIsNonMeasured(uxLocationTextBox.Text) Then
					Dim nonMeasuredValidationMsg As String = EltaVex.QuickQuote.MeasurementDevice.DoorCodeFunctions.GetNonMeasuredValidationMessage(m_lineItem, m_quote, uxLocationTextBox.Text)
					If CustomControls.TaskDialog.TaskDialog.Show(nonMeasuredValidationMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Application.Info.ProductName) = MsgBoxResult.No Then
						Return False
					End If
				End If
			End If

			Dim pricedItemWithoutErrors As Boolean = QuoteFunctions.PriceItem(m_lineItem, m_detail, True, True, True, False, True, False)
			' if a custom pricing quote is required but the item cannot be priced cancel the add
			If m_lineItem.CustomPricingRequired AndAlso pricedItemWithoutErrors = False Then
				Return False
			End If


			RefreshPricesFromLineItem()

			' An empty base list price or an attribute-required message asks whether to save at a
			' price of 0. Items that need custom pricing skip this prompt.
			If (String.IsNullOrEmpty(uxBaseListPriceTextBox.Text) OrElse (Not String.IsNullOrEmpty(m_lineItem.AttributeRequiredMessage))) AndAlso Not m_lineItem.CustomPricingRequired Then
				Dim td As New CustomControls.TaskDialog.TaskDialog
				If Not String.IsNullOrEmpty(m_lineItem.AttributeRequiredMessage) Then
					td.Content = m_lineItem.AttributeRequiredMessage
				Else
					td.MainInstruction = My.Resources.I18nFItem.ThisLineItemHasNotBeenPriced 
				End If
                td.WindowTitle = My.Application.Info.ProductName
                td.MainIcon = CustomControls.TaskDialog.TaskDialogIcon.Warning
				td.UseCommandLinks = True
				td.Buttons = New CustomControls.TaskDialog.TaskDialogButton() {
				New CustomControls.TaskDialog.TaskDialogButton(CustomControls.TaskDialog.TaskDialogResult.Yes, String.Format(My.Resources.I18nFItem.SaveThisLineItemWithAPriceOf_0, 0)),
				New CustomControls.TaskDialog.TaskDialogButton(CustomControls.TaskDialog.TaskDialogResult.No, My.Resources.I18nFItem.KeepWorkingOnThisLineItem)}
				Dim ret As CustomControls.TaskDialog.TaskDialogResult = td.Show(Me)
				If ret = CustomControls.TaskDialog.TaskDialogResult.No Then
					Return False
				End If
			End If

			'before we save we need if the texture has changed and if its a replacement comment order verify that we reset the measured
			'flag so that it will include the item when cutlists are uploaded
			If m_genericChanged AndAlso m_quote.IsReplacementOrder AndAlso m_detail IsNot Nothing Then
				EltaVex.QuickQuote.MeasurementDevice.FragmentContainerBase.ResetMeasuredFlag(m_detail)
			End If

			Return SaveLineItem(True)
		Finally
			' The cursor is restored on every path, including the early returns above.
			Me.Cursor = Cursors.Default
		End Try
	End Function
	Private m_genericUsedToPopulateBookCodesLast As String = String.Empty
	Private Sub uxBookCodeComboBox_DropDown(sender As Object, e As EventArgs) Handles uxBookCodeComboBox.DropDown
		On Error GoTo ErrorHandler
		Me.Cursor = Cursors.WaitCursor

		'make a copy to use later
		Dim currentTextInTxtBoxEvenIfNotAKnownBookCodeSKU As String = uxBookCodeComboBox.Text
		Dim currentTextInTxtBoxEvenIfNotAKnownBookCodeSKUDescription As String = String.Empty
		If uxBookCodeComboBox.SelectedItem IsNot Nothing Then
			Dim bookMatch As MyBookCodeData = DirectCast(uxBookCodeComboBox.SelectedItem, MyBookCodeData)
			currentTextInTxtBoxEvenIfNotAKnownBookCodeSKUDescription = bookMatch.GenericDescription
		Else
			currentTextInTxtBoxEvenIfNotAKnownBookCodeSKUDescription = uxBookCodeComboBox.Tag
		End If

		'-Get generic from combo box/textbox using the same code that you use to populate the combo
		'-If the last generic used to populate the book code was different than the current generic
		'-- then repopulate book codes for this new generic from the combo box properties
        If uxBookCodeComboBox.Items.Count <= 1 OrElse Not String.Equals(currentTextInTxtBoxEvenIfNotAKnownBookCodeSKUDescription, m_genericUsedToPopulateBookCodesLast, StringComparison.OrdinalIgnoreCase) Then
            m_genericUsedToPopulateBookCodesLast = uxGenericComboBox.Text

            Dim itemsBookCode As String = String.Empty
            Dim itemsStockNumber As String = String.Empty
            If Me.m_lineItem IsNot Nothing Then
                itemsBookCode = m_lineItem.BookCodeID
                itemsStockNumber = m_lineItem.StockNumber
            ElseIf Me.m_detail IsNot Nothing Then
                itemsBookCode = m_detail.BookCode
                itemsStockNumber = m_detail.StockNumber
            End If

            ' The text is cleared before repopulating, so old text is not matched against the new
            ' list.
            uxBookCodeComboBox.Text = String.Empty
            PopulateBookCodeCombo()
            ' Text is restored in this order of preference: the item's stock number with a "SKU-"
            ' prefix, then its book code, then whatever was typed. For example, stock number 1234
            ' becomes "SKU-1234".
            If Not String.IsNullOrEmpty(itemsStockNumber) Then
                itemsStockNumber = String.Format("SKU-{0}", itemsStockNumber)
                uxBookCodeComboBox.Text = itemsStockNumber
            ElseIf Not String.IsNullOrEmpty(itemsBookCode) Then
                uxBookCodeComboBox.Text = itemsBookCode
            ElseIf Not String.IsNullOrEmpty(currentTextInTxtBoxEvenIfNotAKnownBookCodeSKU) Then
                uxBookCodeComboBox.Text = currentTextInTxtBoxEvenIfNotAKnownBookCodeSKU
            End If
        End If

		Me.Cursor = Cursors.Default
		Exit Sub

ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItem.uxBookCodeComboBox_DropDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		HandleError(True, Nothing)
	End Sub

	Private Sub uxBookCodeComboBox_Enter(sender As Object, e As EventArgs) Handles uxBookCodeComboBox.Enter
		On Error GoTo ErrorHandler
		m_bookCodeTimer.Enabled = False
		' Entering the box stops any pending lookup. The long interval only matters if the timer
		' is enabled while focus stays here; KeyDown, Leave and SelectedIndexChanged switch back
		' to 250 ms.
		m_bookCodeTimer.Interval = 15000
		Exit Sub

ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItem.uxBookCodeComboBox_GotFocus(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		HandleError(True, Nothing)
	End Sub

	Private Sub uxBookCodeComboBox_KeyDown(sender As Object, e As KeyEventArgs) Handles uxBookCodeComboBox.KeyDown
		' Keys.Return and Keys.Enter are the same key value.
		If e.KeyCode = Keys.Return OrElse e.KeyCode = Keys.Enter Then
			m_bookCodeTimer.Enabled = True
			m_bookCodeTimer.Interval = 250
		End If
	End Sub

	Private Sub uxBookCodeComboBox_Leave(sender As Object, e As EventArgs) Handles uxBookCodeComboBox.Leave
		On Error GoTo ErrorHandler
		' Disabling and then enabling restarts the 250 ms countdown. OK stays disabled while the
		' lookup is pending.
		m_bookCodeTimer.Enabled = False
		m_bookCodeTimer.Interval = 250 '0.25 seconds to allow the description to work
		m_bookCodeTimer.Enabled = True
		uxOkButton.Enabled = False
		Exit Sub

ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItem.uxBookCodeComboBox_Leave(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
		HandleError(True, Nothing)
	End Sub

	Private Sub uxBookCodeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxBookCodeComboBox.SelectedIndexChanged
		m_bookCodeTimer.Enabled = True
		m_bookCodeTimer.Interval = 250 '0.25 seconds to allow the description to work
	End Sub
	'----- OnFilterSelectedIndexChanged -----
	Private Sub OnFilterSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		On Error GoTo ErrorHandler
		' m_isLoading starts as True, so filter and generic changes are ignored until loading is
		' cleared.
		If m_isLoading Then Return
		FilterPartsList()
		Exit Sub

ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItem.OnFilterSelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		HandleError(True, Nothing)
	End Sub

	Private Sub uxGenericComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxGenericComboBox.SelectedIndexChanged
		On Error GoTo ErrorHandler
		If m_isLoading Then Return
        ' Re-selecting the same generic, ignoring case, does not start a new lookup.
        If String.Equals(uxGenericComboBox.Text, m_previousCboGenericValue, StringComparison.OrdinalIgnoreCase) Then
            Return
        End If
		m_previousCboGenericValue = uxGenericComboBox.Text

		'Need to clear the Part Number combo as it's data was for another Generic
		uxPartNumberComboBox.Text = String.Empty
		uxPartNumberTextBox.Text = String.Empty
		Set_mbIsServicePart()

		'---- WARNING: This flag must be unset in DropDown or populating the ComboBox
		'---- list in PopulateGenericCombo method!
		'This will stop  other events that occur when generic is being changed from interfering.
		m_isLoading = True 'prevent other events from firing

		Dim generic As IGeneric = Nothing
		generic = m_catalog.FindGeneric(uxGenericComboBox.ComboBox.SelectedValue)
		' Disabling and then enabling restarts the generic timer, so rapid changes give only one
		' lookup.
		m_genericTimer.Enabled = False
		m_genericTimer.Enabled = True
		uxOkButton.Enabled = False
		Exit Sub

ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItem.uxGenericComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
		HandleError(True, Nothing)
	End Sub

	Private Sub uxLocationComboBox_Leave(sender As Object, e As EventArgs) Handles uxLocationComboBox.Leave
		On Error GoTo ErrorHandler
		Dim location_index As Integer = 0
		' Empty text is left alone. Text not found in the list is cleared unless custom locations
		' are allowed.
		If Not String.IsNullOrEmpty(uxLocationComboBox.Text) Then
			'Check if location exists in the list, if so set the selected index to the one we found and set the custom locations flag to false
			'otherwise set the flag to true
			location_index = -1
			' FindStringExact ignores case. An empty list leaves the index at -1, which counts as
			' not found.
			If uxLocationComboBox.Items.Count >= 1 Then
				location_index = uxLocationComboBox.FindStringExact(uxLocationComboBox.Text)
			End If
			If location_index = -1 AndAlso Not m_allowCustomLocation Then
				uxLocationComboBox.Text = String.Empty
			End If
		End If

		Me.Cursor = Cursors.Default
		Exit Sub

ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItem.uxLocationComboBox_Leave(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
		HandleError(True, Nothing)
	End Sub
	Private Sub uxPartNumberComboBox_KeyUp(sender As Object, e As KeyEventArgs) Handles uxPartNumberComboBox.KeyUp
		On Error GoTo ErrorHandler
		Set_mbIsServicePart()
		' CompareMethod.Text ignores case, so a change of case alone does not restart the part
		' number lookup.
		If StrComp(m_previousCboPartNumberValue, uxPartNumberComboBox.Text, CompareMethod.Text) <> 0 Then
			m_previousCboPartNumberValue = uxPartNumberComboBox.Text
			m_partNumberTimer.Enabled = False
			m_partNumberTimer.Enabled = True
			uxOkButton.Enabled = False
		End If
		Exit Sub

ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItem.uxPartNumberComboBox_KeyUp(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		HandleError(True, Nothing)
	End Sub
	Private Sub uxPartNumberComboBox_Leave(sender As Object, e As EventArgs) Handles uxPartNumberComboBox.Leave
		On Error GoTo ErrorHandler
		If m_isLoading Then Exit Sub

		Set_mbIsServicePart()
		' Nothing happens when both the current and the previous part number are empty.
		If Not String.IsNullOrEmpty(uxPartNumberComboBox.Text) OrElse Not String.IsNullOrEmpty(m_previousCboPartNumberValue) Then
            If Not String.Equals(m_previousCboPartNumberValue, uxPartNumberComboBox.Text, StringComparison.OrdinalIgnoreCase) Then
                m_previousCboPartNumberValue = uxPartNumberComboBox.Text
                m_partNumberTimer.Enabled = False
                m_partNumberTimer.Enabled = True
                uxOkButton.Enabled = False
            End If
        End If
		Exit Sub

ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItem.uxPartNumberComboBox_Leave(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		HandleError(True, Nothing)
	End Sub

End Class
