' Drives the mull line-item form's menus, toolbar, display-style options and start-up sequence.
' The two Check*Menu routines turn line-item, selection, pricing and catalog state into
' Enabled/Visible flags for menus, context menus and toolbar buttons. The three display-style
' items act as one radio group: a shared flag keeps their CheckedChanged handlers from
' re-entering, and a user change rebuilds the attribute panels. Load enables a one-shot start-up
' timer that creates or loads the detail and fills the controls. A second one-shot timer
' re-prices, re-validates and redraws after attribute edits.
Imports EltaVex.CatalogManager
Imports EltaVex.CodeFunctions
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.UIFramework

Partial Friend Class FItemMull
	Inherits System.Windows.Forms.Form

	Private Sub ViewMullRules(ByVal isGenericDesc As String)
		' instantiates mull rules objects and displays them with reference to the selected generic

		On Error GoTo ErrorHandler

		' The description passed to the rules dialog stays empty when the requested generic
		' matches the current line item's generic, compared case-insensitively. Otherwise it is
		' the catalog generic's description, or empty if the catalog has no such generic.
		Dim tmpGeneric As IGeneric = m_catalog.FindGeneric(isGenericDesc)
		Dim tmpGenericDescription As String = String.Empty
		If m_lineitem Is Nothing Then
			If Not tmpGeneric Is Nothing Then
				tmpGenericDescription = tmpGeneric.Description
			End If
		ElseIf StrComp(isGenericDesc, m_lineitem.GenericDescription, vbTextCompare) <> 0 Then
			If Not tmpGeneric Is Nothing Then
				tmpGenericDescription = tmpGeneric.Description
			End If
		End If

		Using dialog As New FMullRules()
			dialog.InitializeObject(m_catalog, m_lineitem, tmpGenericDescription)
			dialog.ShowDialog(Me)
		End Using

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		' EA_NORERAISE keeps the error from propagating, and HandleError then reports it.
		ErrorIn("ViewMullRules(isGenericDesc)", isGenericDesc, EA_NORERAISE)
		HandleError(True)
	End Sub

	Private Sub CheckMullMenu()
		On Error GoTo ErrorHandler

		Dim saveEnabled As Boolean = False
		Dim printEnabled As Boolean = False
		Dim discountsEnabled As Boolean = False

		If Not (m_lineitem Is Nothing) Then
			saveEnabled = True
			' Printing and discounts need a price, either a base list price already shown or a
			' line item flagged for custom pricing. Discounts are also withheld for service cases
			' that are not charged service.
			If Not String.IsNullOrEmpty(uxBaseListPriceTextBox.Text) Then
				discountsEnabled = If(m_quote.IsServiceCase AndAlso Not m_quote.ServiceCase.IsChargedService, False, True)
				printEnabled = True
			ElseIf m_lineitem.CustomPricingRequired Then
				discountsEnabled = If(m_quote.IsServiceCase AndAlso Not m_quote.ServiceCase.IsChargedService, False, True)
				printEnabled = True
			Else
				discountsEnabled = False
				printEnabled = False
			End If
		Else
			saveEnabled = False
			discountsEnabled = False
			printEnabled = False
		End If

		uxMullSaveMenuItem.Enabled = saveEnabled
		uxMullPrintMenuItem.Enabled = printEnabled
		uxMullPropertiesMenuItem.Enabled = saveEnabled
		' Close is always available, even with no line item.
		uxMullCloseMenuItem.Enabled = True

		uxPrintToolStripButton.Enabled = printEnabled
		uxDiscountsToolStripButton.Enabled = discountsEnabled
		uxCommentsToolStripButton.Enabled = saveEnabled

		uxToolBar.Refresh()

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItemMull.CheckMullMenu")
	End Sub

	Private Sub CheckItemMenu()

		On Error GoTo ErrorHandler

		Dim saveEnabled As Boolean = False
		Dim cloneEnabled As Boolean
		Dim deleteEnabled As Boolean
		Dim openEnabled As Boolean = False
		Dim exportDxfEnabled As Boolean = False
		Dim subItem As ListViewItem
		Dim itemNewEnabled As Boolean
		Dim i As Integer
		Dim newEnab As Integer
		deleteEnabled = False
		cloneEnabled = False
		itemNewEnabled = False
		subItem = Nothing
		newEnab = 0
		i = 0

		itemNewEnabled = True
		If Not (m_lineitem Is Nothing) Then

			' Open needs at least one sub-line and at least one selected row.
			openEnabled = If(m_lineitem.MullSubLines.Count < 1 OrElse uxSubLinesListView.SelectedItems.Count = 0, False, True)

			' A book code switches the form into a mode where sub-lines cannot be added, cloned or
			' deleted, though export stays enabled.
			If Not String.IsNullOrEmpty(uxBookCodeComboBox.Text) Then
				exportDxfEnabled = True
				itemNewEnabled = False
				deleteEnabled = False
				cloneEnabled = False
			Else
				exportDxfEnabled = If(uxSubLinesListView.Items.Count > 0, True, False)

				newEnab = uxSubLinesListView.SelectedItems.Count

				' Delete, clone and save act on exactly one sub-line. Zero or several selected
				' rows disable all three.
				If newEnab = 1 Then
					deleteEnabled = True
					cloneEnabled = True
					saveEnabled = True
				Else
					deleteEnabled = False
					cloneEnabled = False
					saveEnabled = False
				End If
			End If

			' JSys driver records override the choices above, and new, clone and delete are
			' disabled regardless of selection.
			If m_lineitem.MullSubLines.JSysDriverCollection.GenericHasJSysDriverRecords Then
				deleteEnabled = False
				cloneEnabled = False
				itemNewEnabled = False
			End If
		Else
			exportDxfEnabled = False
			openEnabled = False
			deleteEnabled = False
			cloneEnabled = False
			itemNewEnabled = False
			saveEnabled = False
		End If

		' Copy Attributes is shown only when the catalog enables it, and it follows saveEnabled:
		' exactly one selected sub-line and no book code. The context-menu copy then mirrors the
		' main item.
		If m_catalog.CatalogConfig.EnableMullAttributeCopying Then
			uxItemCopyAttributesMenuItem.Visible = True
			uxItemCopyAttributesMenuItem.Enabled = saveEnabled
		Else
			uxItemCopyAttributesMenuItem.Visible = False
		End If
		uxContextCopyAttributesMenuItem.Visible = uxItemCopyAttributesMenuItem.Visible
		uxContextCopyAttributesMenuItem.Enabled = uxItemCopyAttributesMenuItem.Enabled

		' Editing sub-lines can be blocked unless an override flag is set.
		If m_disableSublineEdit AndAlso Not m_disableOverRide Then
			openEnabled = False
		End If

		uxItemNewMenuItem.Enabled = itemNewEnabled
		uxItemOpenMenuItem.Enabled = openEnabled
		uxItemCloneMenuItem.Enabled = cloneEnabled
		uxItemDeleteMenuItem.Enabled = deleteEnabled
		uxItemExportDxfMenuItem.Enabled = exportDxfEnabled

		uxContextNewMenuItem.Enabled = itemNewEnabled
		uxContextOpenMenuItem.Enabled = openEnabled
		uxContextCloneMenuItem.Enabled = cloneEnabled
		uxContextDeleteMenuItem.Enabled = deleteEnabled
		uxContextExportDxfMenuItem.Enabled = exportDxfEnabled

		' The export entries and their separators are hidden here whatever their Enabled state.
		uxItemSeparator2.Visible = False
		uxItemExportDxfMenuItem.Visible = False
		uxContextSeparator2.Visible = False
		uxContextExportDxfMenuItem.Visible = False

		uxDeleteToolStripButton.Enabled = deleteEnabled
		uxEditToolStripButton.Enabled = openEnabled
		uxCloneToolStripButton.Enabled = cloneEnabled
		uxToolBar.Refresh()

		' This relies on both New drop-downs holding their entries in the same order as
		' m_addSubLineButtons and having at least as many of them, so index i in each refers to
		' the same sub-line type.
		For i = 0 To m_addSubLineButtons.Count - 1
			uxItemNewMenuItem.DropDownItems(i).Enabled = m_addSubLineButtons(i).Enabled
			uxContextNewMenuItem.DropDownItems(i).Enabled = m_addSubLineButtons(i).Enabled
		Next
		' Notes are offered only on replacement orders and only once a line item exists.
		uxNotesToolStripButton.Enabled = If(m_lineitem Is Nothing, False, m_quote.IsReplacementOrder)

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItemMull.CheckItemMenu")

	End Sub


	Private Sub ConfigureReleaseNotesMenu()

		On Error GoTo ErrorHandler

		Dim sFilename As String
		Dim hasItems As Integer = 0

		sFilename = String.Empty

		' The menu and separator start hidden, so they stay hidden when no readme file is found.
		uxHelpReleaseNotesMenuItem.Visible = False
		uxHelpSeparator1.Visible = False

		'' Populate the quick quote release notes if there are any.
		hasItems = 0
		sFilename = GetReadmeFile(m_catalog)
		If Not String.IsNullOrEmpty(sFilename) Then
			' Clearing first keeps repeated calls from stacking duplicate release-notes entries.
			' The single entry carries the file path in Tag for OnHelpReleaseNotesClick.
			uxHelpReleaseNotesMenuItem.DropDownItems.Clear()
			With uxHelpReleaseNotesMenuItem.DropDownItems.Add(
				String.Format(My.Resources.I18nFItemMull.ReleaseNotesVersion, m_catalog.CatalogConfig.CatalogName, m_catalog.Version))
				.Tag = sFilename
				AddHandler .Click, AddressOf OnHelpReleaseNotesClick
			End With
			uxHelpReleaseNotesMenuItem.Visible = True
			uxHelpSeparator1.Visible = True
		End If

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("frmItem.ConfigureReleaseNotesMenu")
	End Sub

	Private Sub CopyAttributesToLikeItems()
		On Error GoTo ErrorHandler

		Me.Cursor = Cursors.WaitCursor

		If uxSubLinesListView.SelectedItems.Count = 1 Then
			' Column 4 of the selected row holds the key used to look the detail up in
			' m_quote.Details.
			Dim selectedDescriptionString As String = uxSubLinesListView.SelectedItems(0).SubItems(4).Text
			Dim selectedDescription As Integer = selectedDescriptionString
			Dim selectedDetail As IDetail = m_quote.Details(selectedDescriptionString)
			Dim selectedItem As ILineItem = m_lineItems(selectedDetail)

			Dim detail As IDetail
			Dim lineItem As ILineItem

			For Each detail In m_quote.Details
				' Like items share the selected detail's generic code and line number but have a
				' different mull line number. These are the other units of the same mull built
				' from the same generic.
				If detail.GenericCode = selectedDetail.GenericCode AndAlso detail.LineNumber = selectedDetail.LineNumber AndAlso detail.MullLineNumber <> selectedDetail.MullLineNumber Then
					lineItem = m_lineItems(detail)

					lineItem.CopyAttributes(selectedItem.MIDEVIOAttributes)
					UpdateThisLineItemInMemory(lineItem, detail)
					' Each changed detail is marked dirty, and the single Flush after the loop
					' persists them together.
					detail.Dirty = True

					lineItem = Nothing
				End If
			Next
			m_quote.Details.Flush()
			' Copied attributes change the units, so drawings are rebuilt and prices cleared and
			' must be recalculated.
			ReDoDrawings()
			ZeroOutPrices()
		End If

		Me.Cursor = Cursors.Default
		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItemMull.CopyAttributesToLikeItems")
	End Sub

	Private Sub LoadMullSubLines()
		' this method loads all of the items contained by the mullion into the lv

		On Error GoTo ErrorHandler

		If Not m_lineitem Is Nothing Then

			Using fProgress As New FProgress(Me)

				' The progress bar's maximum is the quote's total detail count, not only this
				' mull's sub-lines.
				fProgress.InitializeObject("Loading Units", m_quote.Details.Count)
				CreateSubLineItems(m_quote, m_lineItems, m_lineitem, m_detail, fProgress, False)

			End Using

		End If

		' The mull is marked invalid after every load, even when no line item exists, so it must
		' pass validation again before pricing.
		m_mullIsValid = False

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItemMull.LoadMullSubLines")

	End Sub
	Private Sub PopulateGenericsComboBox()

		' this method populates the generics combobox with only those generics
		' that are known to have sub lines in them

		On Error GoTo ErrorHandler

		' BeginUpdate and EndUpdate suppress redraws while the list is rebuilt.
		uxGenericComboBox.BeginUpdate()

		uxGenericComboBox.Items.Clear()


		' Under a parent line item the choices come from the parent's sub-line rules for this
		' product group. Otherwise the product group's generics are filtered for this entity,
		' price version and customer.
		If Not m_parentLineItem Is Nothing Then

			For Each generic As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric In m_parentLineItem.MullSubLines.GetVisibleGenericsCollection(m_productGroup.ProductGroupID)
				uxGenericComboBox.Items.Add(New MyGenericData(generic))
			Next

		Else

			Dim cn As String = ConfigurationFunctions.GetCustomerNumber

			For Each generic As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric In m_productGroup.Generics

				' Select Case False matches the first check that returns False and does nothing
				' for it. Later checks are not evaluated after a failure. A generic reaches Case
				' Else, and is added, only when all three checks pass.
				Select Case False
					Case generic.IsVisibleToEntity(m_entityID)
					Case m_catalog.IsGenericPermitted(m_entityID, m_priceVersion, cn, generic.GenericItemID)
					Case m_catalog.SpecialRules.GenericIsPermittedOnMainLine(generic.GenericItemID, m_entityID, m_priceVersion, cn)
					Case Else
						uxGenericComboBox.Items.Add(New MyGenericData(generic))
				End Select
			Next

		End If

		SetComboBoxDropDownWidth(uxGenericComboBox)

		uxGenericComboBox.EndUpdate()

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItemMull.PopulateGenericsComboBox")
	End Sub

	Private Sub RefreshAlertBox()
		On Error GoTo ErrorHandler

		Dim heightDifference As Integer

		Dim v As Boolean = False
		If m_lineitem IsNot Nothing Then
			Dim messageAttribute As IAttribute = Nothing

			Dim message As String = Nothing
			' The alert text comes from the "qq-message" attribute. A literal backslash-n pair
			' becomes a real line break, so "Check size\nCall plant" shows as two lines.
			If m_lineitem.MIDEVIOAttributes.TryGetValue("qq-message", messageAttribute) Then
				message = messageAttribute.ResponseStringValue
			End If

			If messageAttribute IsNot Nothing AndAlso Not String.IsNullOrEmpty(message) Then
				m_alertBoxMessage = Replace(message, "\n", Environment.NewLine).Trim
			Else
				m_alertBoxMessage = String.Empty
			End If

			If Not String.IsNullOrEmpty(m_alertBoxMessage) Then
				v = True
			Else
				v = False
			End If

			uxAlertTextBox.Text = m_alertBoxMessage
		End If

		' With no line item v stays False, so the box is hidden and its previous text is left in
		' place.
		uxAlertTextBox.Visible = v

		' The scroll panel's height runs from its top down to the builder's bottom when the alert
		' is shown, and down to the pricing panel's bottom when it is hidden.
		If v Then
			heightDifference = ctlMullBuilder.Bottom - uxScrollPanel.Top
		Else
			heightDifference = uxPricingPanel.Bottom - (uxScrollPanel.Top)
		End If

		' The height is assigned only when it differs, which avoids an extra layout pass.
		If Not uxScrollPanel.Height = heightDifference Then uxScrollPanel.Height = heightDifference

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItemMull.RefreshAlertBoxMessage")
	End Sub

	Private Sub ClearAttributePanels()

		On Error GoTo ErrorHandler

		uxTableLayoutPanel.SuspendLayout()

		' Sub-line panels sit in column 0 from row 1 on. Each one is removed, cleared, unhooked
		' from the form's handlers and disposed, so a discarded panel raises no further events.
		' The main uxAttributesPanel is cleared but kept.
		For r As Integer = 1 To uxTableLayoutPanel.RowCount
			Dim subLineAttributePanel As AttributesPanel = uxTableLayoutPanel.GetControlFromPosition(0, r)
			If Not subLineAttributePanel Is Nothing Then
				uxTableLayoutPanel.Controls.Remove(subLineAttributePanel)
				subLineAttributePanel.Clear()
				RemoveHandler subLineAttributePanel.AttributeChanged, AddressOf OnAttributesPanelAttributeChanged
				RemoveHandler subLineAttributePanel.ShowHelpRequest, AddressOf OnAttributesPanelShowHelpRequest
				RemoveHandler subLineAttributePanel.ShowUserWarning, AddressOf OnAttributesPanelShowUserWarning
				subLineAttributePanel.Dispose()
			End If
		Next

		uxAttributesPanel.Clear()

		uxTableLayoutPanel.ResumeLayout()

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItemMull.ClearAttributePanels")

	End Sub

	Private Function GetCurrentDisplayStyle() As MullScreenViewStyles
		On Error GoTo ErrorHandler

		' When no style item is checked, MainlineOnly is the fallback.
		If uxViewDisplayStyleMainlineOnlyMenuItem.Checked Then
			Return MullScreenViewStyles.MainlineOnly
		ElseIf uxViewDisplayStyleMainlineAndSublinesMenuItem.Checked Then
			Return MullScreenViewStyles.MainlineAndSublines
		ElseIf uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed.Checked Then
			Return MullScreenViewStyles.Detailed
		Else
			Return MullScreenViewStyles.MainlineOnly
		End If

		Exit Function
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItemMull.GetCurrentDisplayStyle")
	End Function
	Private Sub SetCurrentDisplayStyle(ByVal style As MullScreenViewStyles)
		On Error GoTo ErrorHandler

		' The flag makes the CheckedChanged handlers return at once. Setting the style in code
		' therefore neither rebuilds the panels nor counts as a user choice.
		mViewDisplayStyleChecking = True
		Select Case style
			Case MullScreenViewStyles.MainlineOnly, MullScreenViewStyles.MainlineAndSublines, MullScreenViewStyles.Detailed
			' Unknown enum values are coerced to MainlineOnly, so exactly one item ends up
			' checked.
			Case Else
				style = MullScreenViewStyles.MainlineOnly
		End Select

		uxViewDisplayStyleMainlineOnlyMenuItem.Checked = (style = MullScreenViewStyles.MainlineOnly)
		uxViewDisplayStyleMainlineAndSublinesMenuItem.Checked = (style = MullScreenViewStyles.MainlineAndSublines)
		uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed.Checked = (style = MullScreenViewStyles.Detailed)

		mViewDisplayStyleChecking = False
		' The style was set in code, so any earlier user choice flag is cleared.
		m_userChangedViewStyle = False

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItemMull.SetCurrentDisplayStyle(style)", style)
	End Sub

	Private Sub uxViewDisplayStyleMainlineOnlyMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewDisplayStyleMainlineOnlyMenuItem.CheckedChanged
		On Error GoTo ErrorHandler

		' Unchecking the other two items raises their CheckedChanged events. The flag turns those
		' nested calls into no-ops, so the panels are rebuilt once.
		If mViewDisplayStyleChecking Then Exit Sub
		mViewDisplayStyleChecking = True
		uxViewDisplayStyleMainlineAndSublinesMenuItem.Checked = False
		uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed.Checked = False
		m_userChangedViewStyle = True
		RefreshAttributePanels()
		mViewDisplayStyleChecking = False

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItemMull.uxViewDisplayStyleMainlineOnlyMenuItem_CheckedChanged(sender,e)", New Object() {sender, e})
	End Sub
	Private Sub uxViewDisplayStyleMainlineAndSublinesMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewDisplayStyleMainlineAndSublinesMenuItem.CheckedChanged
		On Error GoTo ErrorHandler

		' Same radio-group handling as the MainlineOnly handler, with this item as the one kept
		' checked.
		If mViewDisplayStyleChecking Then Exit Sub
		mViewDisplayStyleChecking = True
		uxViewDisplayStyleMainlineOnlyMenuItem.Checked = False
		uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed.Checked = False
		m_userChangedViewStyle = True
		RefreshAttributePanels()
		mViewDisplayStyleChecking = False

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItemMull.uxViewDisplayStyleMainlineAndSublinesMenuItem_CheckedChanged(sender,e)", New Object() {sender, e})
	End Sub
	Private Sub uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed.CheckedChanged
		On Error GoTo ErrorHandler

		' Same radio-group handling as the MainlineOnly handler, with this item as the one kept
		' checked.
		If mViewDisplayStyleChecking Then Exit Sub
		mViewDisplayStyleChecking = True
		uxViewDisplayStyleMainlineOnlyMenuItem.Checked = False
		uxViewDisplayStyleMainlineAndSublinesMenuItem.Checked = False
		m_userChangedViewStyle = True
		RefreshAttributePanels()
		mViewDisplayStyleChecking = False

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItemMull.uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed_CheckedChanged(sender,e)", New Object() {sender, e})
	End Sub

	Private Sub m_attrChangedTimer_Tick(sender As Object, e As EventArgs) Handles m_attrChangedTimer.Tick
		On Error GoTo ErrorHandler

		' Disabling first makes the timer one-shot, so several quick attribute changes lead to one
		' refresh.
		m_attrChangedTimer.Enabled = False

		Cursor = Cursors.WaitCursor

		' Prices are cleared and the mull marked invalid before the screen, sub-line list, drawing
		' numbers and drawings are refreshed from the changed attributes.
		ZeroOutPrices()
		m_mullIsValid = False
		RefreshScreen()
		RefreshSubLinesList(Nothing, False, False)
		RefreshDrawingNumberControls()
		ReDoDrawings()
		' Without a separate verify button, the mull is validated right away and the price button
		' follows the result.
		If Not m_showMullVerifyButton Then
			m_mullIsValid = ctlMullBuilder.IsMullValid(False)
			SetPriceButtonEnabled()
		End If
		LockForm(False)

		IsValidDoorCode()

		RefreshAlertBox()
		Cursor = Cursors.Default

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		' The form is unlocked on the error path as well, so a failed refresh does not leave it
		' locked. The line item is logged to help diagnose the failure.
		LockForm(False)
		ErrorIn("FItemMull.m_attrChangedTimer_Tick(sender,e)", New Object() {sender, e}, EA_NORERAISE)
		QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineitem)
		HandleError(True)
	End Sub

	Private Sub FItemMull_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		On Error GoTo ErrorHandler

		uxNotesToolStripButton.Visible = m_quote.IsReplacementOrder

		RestoreFormUISettings()

		RefreshDrawingNumberControls()
		RefreshDoorCodeControls()
		SetNotesIcon(m_detail)

		' Heavy initialisation is deferred to the start-up timer, so it runs after Load returns.
		m_startupTimer.Enabled = True

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItemMull.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE)
		HandleError(True)
	End Sub

	Private Sub m_startupTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_startupTimer.Tick
		On Error GoTo ErrorHandler

		' One-shot: the timer is disabled before any work so the start-up sequence runs once.
		m_startupTimer.Enabled = False

		Cursor.Current = Cursors.WaitCursor
		Me.m_isLoading = True
		' Both loading flags stay set for the whole sequence and are cleared near the end.
		Me.ctlMullBuilder.IsLoading = True

		If m_detail Is Nothing Then

			Dim isMull As Boolean = m_productGroup.IsMull
			Dim isAccessory As Boolean = m_productGroup.IsAccessory
			Dim itemNumber As Integer = m_quote.Details.LastLineNumber + 1
			Dim catalogID As Guid = m_catalog.CatalogConfig.CatalogID

			Dim a As Core.Discount = New Core.Discount(m_productGroup.ProductLineID, catalogID)
			' The new detail gets its own Discount object, filled from the customer discount for
			' this catalog and product line.
			a.CopyObject(m_quote.Discounts(catalogID).GetCustomerDiscounts(catalogID)(m_productGroup.ProductLineID))

			If m_parentDetail Is Nothing Then
				m_detail = m_quote.Details.NewDetail("", 0, itemNumber, 0, m_catalog.CatalogConfig.CatalogID, m_entityID, m_productGroup.ProductLine, a, m_productGroupID, String.Empty, String.Empty)
			Else
				With m_quote.Details
					m_detail = .NewDetail(m_parentDetail.ItemKey, m_parentDetail.LineNumber, m_parentDetail.LineNumber, .GetLastMullLineNumber(m_parentDetail.ItemKey) + 1, m_catalog.CatalogConfig.CatalogID, m_entityID, m_productGroup.ProductLine, a, m_productGroupID, String.Empty, String.Empty)
				End With
			End If

			' The ProductLine value is set by the call to NewDetail, but the other two 
			' values must be set after the fact. Note that these values are based on the 
			' product line so the setting is done here under the condition that we are 
			' adding a new detail while in all other cases the local variables set by 
			' the setter will be used.
			m_detail.IsMull = isMull
			' The IsMull and IsAccessory flags are captured from the product group before
			' NewDetail runs and applied only to a newly created detail.
			m_detail.IsAccessory = isAccessory

			m_quote.Details.Add(m_detail)
			ToolTip1.SetToolTip(uxCancelButton, My.Resources.I18nFItemMull.CancelThisNewItem)
			m_isNewLineItem = True
		Else
			ToolTip1.SetToolTip(uxCancelButton, My.Resources.I18nFItemMull.CancelChangesToThisLineItem)
			m_isNewLineItem = False
		End If

		' The title reads quote-line - company - catalog display name, and Tag holds the same
		' quote-line key.
		Me.Text = String.Format("{0}-{1} - {2} - {3}", Me.m_quote.QuoteNumber, m_detail.LineNumber, m_config.CompanyLongName, m_catalog.CatalogConfig.GetCatalogDisplayName(m_entityID))

		Dim statusBarCatalogName As String
		statusBarCatalogName = String.Format(My.Resources.I18nFItemMull.ActiveCatalog_0_1_, m_catalog.CatalogConfig.GetCatalogDisplayName(m_entityID), m_catalog.Entities(m_entityID).Description)
		' Ampersands are doubled so the status label shows them literally instead of treating them
		' as mnemonic markers.
		statusBarCatalogName = statusBarCatalogName.Replace("&", "&&")

		uxCatalogNameToolStripStatusLabel.Text = statusBarCatalogName

		Me.Tag = Me.m_quote.QuoteNumber & "-" & m_detail.LineNumber.ToString

		SetCommentsIcon()

		If Not String.IsNullOrEmpty(m_detail.Generic) Then
			' The generic is looked up by its code first, then by the detail's Generic value, and
			' its description selects the matching combo entry.
			Dim generic As IGeneric = m_catalog.FindGeneric(m_detail.GenericCode)

			If generic Is Nothing Then generic = m_catalog.FindGeneric(m_detail.Generic)
			If Not generic Is Nothing Then
				Me.uxGenericComboBox.SelectedIndex = Me.uxGenericComboBox.FindString(generic.Description)
			End If
		End If

		Me.uxBookCodeComboBox.Text = m_detail.BookCode
		Me.uxQuantityTextBox.Text = m_detail.Quantity
		Me.uxDrawingNumberTextBox.Text = m_detail.DrawingNumber

		' The location goes into the combo when it has preset entries, otherwise into the
		' free-text box.
		If Me.uxLocationComboBox.Items.Count > 0 Then
			Me.uxLocationComboBox.Text = m_detail.Symbol
		Else
			Me.uxLocationTextBox.Text = m_detail.Symbol
		End If

		SetPrice(Me.uxBaseListPriceTextBox, m_detail.BaseListPrice)
		SetPrice(Me.uxBaseNetPriceTextBox, m_detail.BaseNetPrice)
		SetPrice(Me.uxQtyListPriceTextBox, m_detail.QtyListPrice)
		SetPrice(Me.uxQtyNetPriceTextBox, m_detail.QtyNetPrice)

		' An existing generic means a saved item, which is displayed in full. A new item with only
		' one permitted generic has it selected and the combo locked in bold. With several
		' choices, any existing sub-lines are loaded and drawn.
		If Not String.IsNullOrEmpty(m_detail.Generic) Then

			DisplayLineItem(True)

		Else

			If Me.uxGenericComboBox.Items.Count = 1 Then
				Me.uxGenericComboBox.SelectedIndex = 0
				Me.uxGenericComboBox.BackColor = SystemColors.Control
				Me.uxGenericComboBox.SelectionLength = 0
				Me.uxGenericComboBox.Enabled = False
				Me.uxGenericComboBox.Font = New Font(Me.uxGenericComboBox.Font, FontStyle.Bold)
				uxGenericLookupButton.Enabled = False

			Else

				LoadMullSubLines()

				ReDoDrawings()
				RefreshSubLinesList(Nothing, True, False)

			End If

		End If
		RefreshAlertBox()

		uxOkButton.Enabled = True
		uxCancelButton.Enabled = True

		' Focus goes to the generic combo for a new item and to the sub-line list for an existing
		' one, provided the control is enabled.
		If m_isNewLineItem Then
			If Me.uxGenericComboBox.Enabled Then Me.uxGenericComboBox.Focus()
		Else
			If uxSubLinesListView.Enabled Then uxSubLinesListView.Focus()
		End If

		Me.ctlMullBuilder.IsLoading = False

		Cursor.Current = Cursors.Default
		Me.m_isLoading = False

		' When a generic is selected but no line item has been built yet, building it is left to
		' the generic timer.
		If Me.uxGenericComboBox.SelectedIndex <> -1 Then
			If Me.m_lineitem Is Nothing Then
				m_genericTimer.Enabled = True
			End If
		End If

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("FItemMull.m_startupTimer_Tick(sender,e)", New Object() {sender, e}, EA_NORERAISE)
		HandleError(True)
	End Sub
End Class
