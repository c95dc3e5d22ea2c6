#Region "Imports"

Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.MeasurementDevice
Imports EltaVex.QuickQuote.Presenters
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.Enumerations
Imports EltaVex.QuickQuote.UIManager.PresenterViewFactory
Imports EltaVex.QuickQuote.UIManager.PresenterViewFactory.Interfaces

Imports System.ComponentModel
Imports EltaVex.QuickQuote.UIManager.PresenterViewFactory.Events

#End Region

Partial Friend Class FItem
	Inherits System.Windows.Forms.Form

	Private Sub uxDiscountsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxDiscountsToolStripButton.Click
		Const PROC As String = "FItem.uxDiscountsToolStripButton_Click(sender,e)"

		On Error GoTo PROC_ERR

		EditItemProperties(ELineItemPropertyPages.Discount)

PROC_EXIT:
		Return

PROC_ERR:
		' Resume runs the statement that raised the error again.
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

#Region "Private Functions"

	Private Function CheckForAlertBoxMessage() As Boolean
		Const PROC As String = "FItem.CheckForAlertBoxMessage"

		On Error GoTo PROC_ERR

		Dim retVal As Boolean

		Dim midevioQQMessageAttr As Interfaces.Attributer.IAttribute = Nothing
		Dim qqMessage As String = String.Empty

		If m_lineItem.MIDEVIOAttributes.TryGetValue("qq-message", midevioQQMessageAttr) Then
			qqMessage = midevioQQMessageAttr.ResponseStringValue
		End If

		' True only when the alert message appears or disappears, not when its text changes.
		' The caller then repositions controls only on that change. This must be compared
		' before m_alertBoxMessage is overwritten below.
		retVal = String.IsNullOrEmpty(qqMessage) <> String.IsNullOrEmpty(m_alertBoxMessage)

		' Replace literal "\n" style newline characters with vbCrLf.
		' The "\n" style newline characters are used in the lookup tables SharePoint list.
		m_alertBoxMessage = Replace(qqMessage, "\n", vbCrLf)

		uxAlertTextBox.Text = m_alertBoxMessage

PROC_EXIT:
		Return retVal

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	Private Sub SetCommentsIcon()
		Const PROC As String = "FItem.SetCommentsIcon"

		On Error GoTo PROC_ERR

		' A missing detail is treated like a detail without comments.
		If m_detail Is Nothing Then
			Me.uxCommentsToolStripButton.Image = My.Resources.NoComments_16x16_24Bit
			Me.uxCommentsToolStripButton.ToolTipText = My.Resources.I18nFItem.AddCommentsToThisLineItem
		Else
			If Not String.IsNullOrEmpty(m_detail.Comments) Then
				Me.uxCommentsToolStripButton.Image = My.Resources.EditComments_16x16_24Bit
				Me.uxCommentsToolStripButton.ToolTipText = My.Resources.I18nFItem.EditCommentsForThisLineItem
			Else
				Me.uxCommentsToolStripButton.Image = My.Resources.NoComments_16x16_24Bit
				Me.uxCommentsToolStripButton.ToolTipText = My.Resources.I18nFItem.AddCommentsToThisLineItem
			End If
		End If

PROC_EXIT:
		Exit Sub

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Indicates whether or not the selected generic description identifies a service part.
	''' </summary>
	''' <param name="selectedGenericDescription">The selected generic description.</param>
	''' <param name="selectedPartNumber">The selected part number.</param>
	Private Function IsServicePart(selectedGenericDescription As String, selectedPartNumber As String) As Boolean
		Const PROC As String = "FItem.IsServicePart(selectedGenericDescription,selectedPartNumber)"

		On Error GoTo PROC_ERR

		' Passes Nothing for the outputs because this caller only needs the yes or no answer.
		Return IsServicePart(selectedGenericDescription, selectedPartNumber, Nothing, Nothing, Nothing, Nothing)

PROC_EXIT:

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, New Object() {selectedGenericDescription, selectedPartNumber}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	''' <summary>
	''' Indicates whether or not the selected generic description (or generic item) identifies a service part.
	''' </summary>
	''' <param name="selectedGenericDescription">The selected generic description.</param>
	''' <param name="selectedPartNumber">The selected part number.</param>
	''' <param name="genericItemId">The generic item ID.</param>
	''' <param name="genericDescription">The generic description.</param>
	''' <param name="midevioGenericItemId">The generic item ID associated to the service part.</param>
	''' <param name="midevioResStr">The MIDEVIO response string that provides the generic item ID derived from the part number.</param>
	Private Function IsServicePart(selectedGenericDescription As String, selectedPartNumber As String, ByRef genericItemId As String, ByRef genericDescription As String, ByRef midevioGenericItemId As String, midevioResStr As String) As Boolean
		Const PROC As String = "FItem.IsServicePart(selectedGenericDescription,selectedPartNumber,genericItemId,genericDescription,midevioGenericItemId,midevioResStr)"

		On Error GoTo PROC_ERR

		Dim retVal As Boolean = False
		Dim genericFromAttributer As Interfaces.CatalogManager.IGeneric = Nothing

		'If there is an Part Number selected then look
		'up its generic from attributer.
		If String.IsNullOrEmpty(selectedPartNumber) OrElse Not GetPartNumberData(selectedPartNumber, genericDescription, genericItemId, midevioGenericItemId, m_resstr) Then
			If Not String.IsNullOrEmpty(selectedGenericDescription) Then
				genericFromAttributer = m_catalog.FindGeneric(selectedGenericDescription)
			End If

			'Grab the mullion information from the generic record.
			If genericFromAttributer IsNot Nothing Then
				' The generic's own item ID goes through the same part-number lookup to reach
				' the MIDEVIO generic item ID.
				GetPartNumberData(genericFromAttributer.GenericItemID, genericDescription, genericItemId, midevioGenericItemId, m_resstr)
			End If
		End If

		' Whether this is a service part depends only on a non-empty MIDEVIO generic item ID,
		' whichever path produced it.
		If Not String.IsNullOrEmpty(midevioGenericItemId) Then
			retVal = True
		Else
			retVal = False
		End If

PROC_EXIT:
		Return retVal

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, New Object() {selectedGenericDescription, selectedPartNumber, genericItemId, genericDescription, midevioGenericItemId, midevioResStr}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	''' <summary>
	''' Sets the module level boolean variable that tracks whether or not the selected
	''' generic description identifies a service part.
	''' </summary>
	Private Sub Set_mbIsServicePart()
		Const PROC As String = "FItem.Set_mbIsServicePart"

		On Error GoTo PROC_ERR

		Dim selectedPartNumber As String = String.Empty
		Dim selGeneric As String = CStr(Me.uxGenericComboBox.ComboBox.SelectedValue)
		Dim partsMullionGeneric As String = String.Empty
		Dim partsMullionGenericDescription As String = String.Empty
		Dim partsMullionItemMidevioGenericItemID As String = String.Empty

		'Look up the mullion information for the Part selected.
		If Not String.IsNullOrEmpty(Me.uxPartNumberTextBox.Text) Then
			selectedPartNumber = Me.uxPartNumberTextBox.Text
		ElseIf Not String.IsNullOrEmpty(Me.uxPartNumberComboBox.Text) Then
			selectedPartNumber = Me.uxPartNumberComboBox.Text
		End If

		m_isServicePart = IsServicePart(selGeneric, selectedPartNumber, partsMullionGeneric, partsMullionGenericDescription, partsMullionItemMidevioGenericItemID, m_resstr)

		'Set the generic combo.
		If m_isServicePart Then
			If String.IsNullOrEmpty(selGeneric) Then
				' The programmatic selection is wrapped in m_isLoading, the same flag the
				' startup load sets. Keep the set and reset together.
				m_isLoading = True
				Me.uxGenericComboBox.SelectedIndex = Me.uxGenericComboBox.FindStringExact(partsMullionItemMidevioGenericItemID)
				m_isLoading = False
				m_previousCboGenericValue = selGeneric
			End If
			Exit Sub
		End If

		If Not String.IsNullOrEmpty(partsMullionGeneric) Then
			If m_productGroup.Generics.Contains(partsMullionGeneric) Then
				partsMullionGenericDescription = m_productGroup.Generics(partsMullionGeneric).Description
				' The comparison ignores case. A generic already selected with different
				' casing is left alone.
				If Not String.Equals(selGeneric, partsMullionGenericDescription, StringComparison.OrdinalIgnoreCase) Then
					m_isLoading = True
					Me.uxGenericComboBox.SelectedIndex = Me.uxGenericComboBox.FindStringExact(partsMullionGenericDescription)
					m_isLoading = False
					' FindStringExact gives -1 when the description is not in the combo. In
					' that case the part number list is not rebuilt.
					If Me.uxGenericComboBox.SelectedIndex <> -1 Then
						PopulatePartNumberCombo()
					End If
				End If
			End If

			' Only five-character part numbers are matched in the combo. FindString matches by
			' prefix and ignores case.
			If Not String.IsNullOrEmpty(selectedPartNumber) AndAlso selectedPartNumber.Length = 5 Then
				Me.uxPartNumberComboBox.SelectedIndex = Me.uxPartNumberComboBox.FindString(selectedPartNumber)

				' The previous value is remembered only when the part number was actually
				' found.
				If Me.uxPartNumberComboBox.SelectedIndex <> -1 Then
					m_previousCboPartNumberValue = selectedPartNumber
				End If
			End If
		End If

PROC_EXIT:
		Exit Sub

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Gets the generic description and generic item id based on the specified part number.
	''' </summary>
	''' <param name="partNumber">The part number whose generic we need to locate.</param>
	''' <param name="partNumberGenericDescription">Upon success, the generic description corresponding to the part number is returned by reference.</param>
	''' <param name="partNumberGenericItemID">Upon success, the item id of the generic description corresponding to the part number is returned by reference.</param>
	''' <param name="partNumberItemMidevioGenericItemID">Upon success, the item id of the generic MIDEVIO is returned by reference</param>
	''' <param name="partNumberItemMidevioRespStr">Upon success, the MIDEVIO response string to determine the generic item id from the part number is returned by reference.</param>
	''' <returns>Returns true upon a successfule lookup of the generic based on the specified part number.</returns>
	Private Function GetPartNumberData(partNumber As String, ByRef partNumberGenericDescription As String, ByRef partNumberGenericItemID As String, ByRef partNumberItemMidevioGenericItemID As String, ByRef partNumberItemMidevioRespStr As String) As Boolean
		Const PROC As String = "FItem.GetPartNumberData(partNumber,partNumberGenericDescription,partNumberGenericItemID,partNumberItemMidevioGenericItemID,partNumberItemMidevioRespStr)"

		On Error GoTo PROC_ERR

		' The String.Empty arguments fill result positions this form does not use.
		Return m_catalog.TryGetItemDataByItemID(partNumber, m_catalog.CatalogSettings.Entity, partNumberGenericItemID, String.Empty, String.Empty, String.Empty, partNumberGenericDescription, String.Empty, String.Empty, String.Empty, String.Empty, partNumberItemMidevioGenericItemID, String.Empty, partNumberItemMidevioRespStr)

PROC_EXIT:

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, New Object() {partNumber, partNumberGenericDescription, partNumberGenericItemID, partNumberItemMidevioGenericItemID, partNumberItemMidevioRespStr}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

#End Region

#Region "BookCode Lookup"

	Private Sub RefreshBookCodeLookupButton()
		Const PROC As String = "FItem.RefreshBookCodeLookupButton"

		On Error GoTo PROC_ERR

		Dim shouldBeEnabled As Boolean = True

		' A hidden button is left untouched, so its Enabled state stays whatever was set last.
		If Me.uxBookCodeLookupButton.Visible Then
			If m_lineItem Is Nothing Then
				shouldBeEnabled = False
			Else

				If m_catalog.CatalogConfig.DisableBookcodeLookupScreen Then shouldBeEnabled = False


				If shouldBeEnabled Then
					If m_catalog.SpecialRules.DisableBookCodeLookupScreen(m_lineItem) Then shouldBeEnabled = False
				End If
			End If

			' Only reached with a line item, since a missing one has already cleared
			' shouldBeEnabled. The attribute loops below dereference m_lineItem.
			If shouldBeEnabled Then
				Dim hasMatchAttrs As Boolean = False
				Dim hasSizeAttrs As Boolean = False

				Dim match, size As String

				If Not hasMatchAttrs Then
					For Each match In m_lineItem.Generic.MatchAttributes
						' Blank or whitespace-only attribute names do not count.
						If Not String.IsNullOrEmpty(Trim(match)) Then
							hasMatchAttrs = True
							Exit For
						End If
					Next
				End If

				If Not hasSizeAttrs Then
					For Each size In m_lineItem.Generic.SizeAttributes
						If Not String.IsNullOrEmpty(Trim(size)) Then
							hasSizeAttrs = True
							Exit For
						End If
					Next
				End If

				' The lookup needs at least one match or size attribute on the generic.
				If Not hasMatchAttrs AndAlso Not hasSizeAttrs Then
					shouldBeEnabled = False
				End If
			End If

			'JSys Driver records exist
			If shouldBeEnabled AndAlso (m_parentLineItem IsNot Nothing) Then
				If m_parentLineItem.MullSubLines.JSysDriverCollection.GenericHasJSysDriverRecords Then
					shouldBeEnabled = False
				End If
			End If

			Me.uxBookCodeLookupButton.Enabled = shouldBeEnabled
		End If

PROC_EXIT:
		Exit Sub

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Private Sub uxDoorCodeHelperButton_Click(sender As Object, e As EventArgs) Handles uxDoorCodeLookupButton.Click
		Const PROC As String = "FItem.uxDoorCodeHelperButton_Click(sender,e)"

		On Error GoTo PROC_ERR

		Using dch = New FDoorCodeHelper(m_quote, Me.uxLocationTextBox.Text)
			' The chosen code is validated and saved here, as on leaving the text box. A
			' cancelled dialog leaves the text unchanged.
			If dch.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
				Me.uxLocationTextBox.Text = dch.DoorCode
				If IsValidDoorCode() Then
					SaveDoorCode()
				End If
			End If
		End Using

PROC_EXIT:
		Return

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Function IsValidDoorCode() As Boolean
		Const PROC As String = "FItem.DoorCodeIsValid"

		'Door code is mandatory and must match the required pattern.
		On Error GoTo PROC_ERR
		Dim errorMsg As String = String.Empty

		' No check applies to non-replacement orders, to accessories, to sub-lines, or to a
		' new line whose code is still empty. These count as valid because the info icon is
		' hidden.
		If Not m_quote.IsReplacementOrder OrElse ((m_isNewLineItem AndAlso String.IsNullOrEmpty(Me.uxLocationTextBox.Text)) OrElse m_isAccessory OrElse m_parentLineItem IsNot Nothing) Then
			Me.uxDoorCodeInfoPictureBox.Visible = False
		Else
			' An accepted code locks the text box and the lookup button, so it cannot be
			' changed again from this form.
			If DoorCodeFunctions.IsDoorCodeValid(m_quote, m_detail, Me.uxLocationTextBox.Text, errorMsg) = True Then
				Me.uxDoorCodeInfoPictureBox.Visible = False
				Me.ToolTip1.SetToolTip(Me.uxDoorCodeInfoPictureBox, String.Empty)
				Me.uxLocationTextBox.Enabled = False
				Me.uxDoorCodeLookupButton.Enabled = False
			Else
				' A rejected code shows the reason in the icon tooltip and unlocks editing.
				Me.uxDoorCodeInfoPictureBox.Visible = True
				Me.ToolTip1.SetToolTip(Me.uxDoorCodeInfoPictureBox, errorMsg)
				Me.uxLocationTextBox.Enabled = True
				Me.uxDoorCodeLookupButton.Enabled = True
			End If
		End If

PROC_EXIT:
		' The result is read from the icon, so callers rely on this method having just set its
		' visibility.
		Return Me.uxDoorCodeInfoPictureBox.Visible = False

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	Private Sub SaveDoorCode()
		' Relies on IsValidDoorCode having run first, because a hidden icon is what marks the
		' code as accepted. An empty code is never saved.
		If m_quote.IsReplacementOrder AndAlso Not m_detail.IsAccessory AndAlso Me.uxDoorCodeInfoPictureBox.Visible = False AndAlso Not String.IsNullOrEmpty(Me.uxLocationTextBox.Text) Then
			' Door codes are stored in upper case, although lower-case letters are allowed
			' while typing.
			Dim doorCode As String = UCase(Me.uxLocationTextBox.Text)
			m_detail.Symbol = doorCode
			DoorCodeFunctions.SetDoorType(m_lineItem, doorCode)
		End If
	End Sub

	Private Sub uxLocationTextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles uxLocationTextBox.KeyPress
		Dim keyAscii As Integer = Asc(e.KeyChar)

		' Filtering applies only where door codes are validated. Other orders accept any key.
		If m_quote.IsReplacementOrder AndAlso Not m_detail.IsAccessory Then
			Select Case keyAscii
				' Ctrl+V is not listed, so pasting is blocked in this field.
				Case 8, 24, 48 To 57 'Backspace, Ctrl+X, numbers
				Case 65 To 90, 97 To 122 'Ucase, Lcase
				Case 3 'Ctrl+C
				Case 45 'Dash
					Dim textBox As TextBox = CType(sender, TextBox)
					' Only one dash is allowed. Any dash already in the text blocks another,
					' even a selected one that would be replaced.
					If InStr(1, textBox.Text, "-", CompareMethod.Text) Then
						keyAscii = 0
					End If
				Case Else
					keyAscii = 0
			End Select
		End If

		' A rejected key becomes Chr(0) and is marked handled below, so nothing reaches the
		' text box.
		e.KeyChar = Chr(keyAscii)

		If keyAscii = 0 Then
			e.Handled = True
		End If
	End Sub

	Private Sub uxLocationTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles uxLocationTextBox.Validating
		Const PROC As String = "FItem.uxLocationTextBox_Validating(sender,e)"

		On Error GoTo PROC_ERR

		' e.Cancel is never set, so focus can leave with an invalid code. Only the info icon
		' shows the problem.
		If IsValidDoorCode() Then
			SaveDoorCode()
		End If

PROC_EXIT:
		Return

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

#End Region

#Region "Drawing Zoom Button Fix (0050487)"
	Private Sub uxDrawingZoomButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxDrawingZoomButton.Click
		Const PROC As String = "FItem.uxDrawingZoomButton_Click(sender,e)"

		On Error GoTo PROC_ERR

		If m_detail IsNot Nothing Then
			' Without a drawing file on disk the button does nothing and shows no message.
			If IO.File.Exists(m_detail.BLDrawName) Then
				Using zoomForm As New FZoom(m_detail)
					zoomForm.Icon = Me.Icon
					zoomForm.ShowDialog(Me)
				End Using
			End If
		End If

PROC_EXIT:
		Return

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub
#End Region

#Region "Event Handlers"

	Private Sub FItem_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
		Const PROC As String = "FItem.FItem_Shown(sender,e)"
		On Error GoTo PROC_ERR

		'We are doing a new order.
		If m_detail Is Nothing OrElse String.IsNullOrEmpty(m_detail.GenericCode) Then
			Me.uxGenericComboBox.Focus()
		Else
			If Me.uxPartNumberTextBox.Visible Then
				Me.uxPartNumberTextBox.Focus()
			Else
				If Me.uxLeftAttributesPanel.Visible Then
					Me.uxLeftAttributesPanel.Focus()
				End If
			End If
		End If

PROC_EXIT:
		Exit Sub

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub m_attrChangedTimer_Tick(sender As System.Object, e As System.EventArgs) Handles m_attrChangedTimer.Tick
		Const PROC As String = "FItem.m_attrChangedTimer_Tick(sender,e)"

		On Error GoTo PROC_ERR

		' Disabled first so one burst of attribute changes is handled by a single tick.
		m_attrChangedTimer.Enabled = False

		'Clear out old prices that could have been placed on the
		'screen when the user does something like loose focus on
		'the length or quantity.
		SetPrice(Me.uxBaseListPriceTextBox, 0)
		SetPrice(Me.uxBaseNetPriceTextBox, 0)
		SetPrice(Me.uxQtyListPriceTextBox, 0)
		SetPrice(Me.uxQtyNetPriceTextBox, 0)

		'Clear out some of the help items.
		Me.uxPrintToolStripButton.Enabled = False
		Me.uxItemPrintMenuItem.Enabled = False
		Me.uxItemExportDxfMenuItem.Enabled = False

		' Controls are laid out again only when the alert box appears or disappears.
		If CheckForAlertBoxMessage() Then PositionControls()

		'Refresh the blDraw related stuff before refreshing the drawing.
		QuoteFunctions.UpdateBLDrawInfoOnDetail(m_detail, m_lineItem)
		RefreshDrawing()

		'Handle bookcode message and set the BC textbox
		RefreshBookcodeField()

		'set possible new toolstrip button status
		RefreshToolBar()

		LockForm(False)
		' The result is ignored. The call only refreshes the door code icon and lock state for
		' the changed line.
		IsValidDoorCode()
		RefreshDrawingNumberControls()
		' The form is unlocked and the cursor reset only at the end, after every refresh has
		' run.
		Cursor = Cursors.Default

PROC_EXIT:
		Return

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub m_startupTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_startupTimer.Tick
		Const PROC As String = "FItem.m_startupTimer_Tick(sender,e)"

		On Error GoTo PROC_ERR

		' Disabled first so the load runs once.
		m_startupTimer.Enabled = False
		m_isLoading = True

		Me.SuspendLayout()

		DisplayDetail()

		'Stox
		If String.Equals(m_productGroupId, "A", StringComparison.OrdinalIgnoreCase) Then
			' This can still be hidden again below when the catalog has no book codes.
			Me.uxBookCodeComboBox.Visible = True 'Required for master ordersheet scenarios which are out of stock, but custom

			If m_lineItem Is Nothing Then
				If m_catalogHasServiceParts Then
					'STOX products can be designated as
					'[1] STOX or
					'[2] STOX and Serviceable Parts (denoted by the presence of midevioGenericItem attribute)
					'If a STOX item is serviceable, then the user can
					'specify it either by generic or by part number.
					'(Otherwise, the user can only designate a STOX item by generic.)
					'==========
					'Load part number text box that sits on top of the
					'generic and attribute grid views.
					'=====
					Me.uxPartNumberTextBox.Visible = True

					Me.uxLeftAttributesPanel.Visible = False
					Me.uxRightAttributesPanel.Visible = False
				End If
			End If
		Else
			'Non-STOX

			If m_lineItem Is Nothing Then
				Me.uxBookCodeLookupButton.Enabled = False
			Else
				Me.uxBookCodeLookupButton.Enabled = Not m_catalog.CatalogConfig.DisableBookcodeLookupScreen
			End If

			If m_quote.IsReplacementOrder Then
				' Replacement orders fix the quantity at 1 and do not let the user change it.
				Me.uxQuantityTextBox.Text = "1"
				Me.uxQuantityTextBox.Enabled = False
				Me.uxQuantityTextBox.BackColor = SystemColors.ButtonFace
			End If
		End If

		' Runs after the product group branch, so a catalog without book codes hides these
		' controls even for STOX.
		If Not (m_catalog.HasBookCodes) Then
			Me.uxBookCodeLabel.Visible = False
			Me.uxBookCodeComboBox.Visible = False
			Me.uxBookCodeLookupButton.Visible = False
		End If

		PositionControls()

		' Recomputes the lookup button state from the line item. A hidden button keeps the
		' Enabled value set above.
		RefreshBookCodeLookupButton()

		'15791: if we can set focus to the Part Number control (which is
		'the default control in this case), then do so.
		If Me.uxPartNumberTextBox.CanFocus Then
			Me.uxPartNumberTextBox.Focus()
		ElseIf Me.uxPartNumberComboBox.CanFocus Then
			Me.uxPartNumberComboBox.Focus()
		End If

		'If cancelled special rules previously chosen by the user and then hit cancel <now we display old selected drawing 
		If Not m_isNewLineItem Then
			RefreshDrawing()
		End If
		'set possible new toolstrip button status
		RefreshToolBar()

		Me.ResumeLayout()
		m_isLoading = False

		'18462: Attempt to auto-select single generic after load.
		If Me.uxGenericComboBox.SelectedItem Is Nothing AndAlso Me.uxGenericComboBox.Items.Count = 1 Then
			Me.uxGenericComboBox.SelectedIndex = 0
		End If

PROC_EXIT:
		Return

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub m_servicePartsSelectionChangedTimer_Tick(sender As System.Object, e As System.EventArgs) Handles m_servicePartsSelectionChangedTimer.Tick
		Const PROC As String = "FItem.m_servicePartsSelectionChangedTimer_Tick(sender,e)"

		On Error GoTo PROC_ERR

		' Disabled first so one selection change is handled once.
		m_servicePartsSelectionChangedTimer.Enabled = False

		DisplayLineItem()

		QuoteFunctions.UpdateBLDrawInfoOnDetail(m_detail, m_lineItem)
		RefreshDrawing()

		'22062: m_partNumberTimer will be enabled soon with a Interval = 1500
		'after the following Sub is called.
		If m_lineItem.ListUnitPrice <> 0.0 OrElse m_partNumberTimer.Interval = 1500 Then
			RefreshPricesFromLineItem()
		End If

		' OK becomes available only after the line has been redisplayed.
		Me.uxOkButton.Enabled = True

PROC_EXIT:
		Return

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

#Region "Calculator / Tape Measure"

	Private Sub ShowCalculator()
		Const PROC As String = "FItem.ShowCalculator"

		On Error GoTo PROC_ERR

		' One calculator instance is created lazily and reused for the life of this form.
		If m_calculatorForm Is Nothing Then
			m_calculatorForm = New FCalculator
		End If

		' An open calculator is brought to the front instead of being shown a second time.
		' Show(Me) makes this form its owner.
		If m_calculatorForm.Visible Then
			m_calculatorForm.Activate()
		Else
			m_calculatorForm.Show(Me)
		End If

PROC_EXIT:
		Return

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Private Sub HideCalculator()
		Const PROC As String = "FItem.HideCalculator"
		On Error GoTo PROC_ERR

		If m_calculatorForm IsNot Nothing Then
			' Hidden rather than closed, so the same instance can be shown again.
			m_calculatorForm.Hide()
		End If

PROC_EXIT:
		Return

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Private Sub m_calculatorForm_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_calculatorForm.VisibleChanged

		Const PROC As String = "FItem.m_calculatorForm_VisibleChanged(sender,e)"

		On Error GoTo PROC_ERR

		' Hiding the calculator by any means unchecks both the toolbar button and the menu
		' item.
		If Not (CType(sender, Form).Visible) Then
			Me.uxCalculatorToolStripButton.Checked = False
			Me.uxViewConversionCalculatorMenuItem.Checked = False
		End If

PROC_EXIT:
		Return

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

#End Region

	Private Sub uxPerformanceDataToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxPerformanceDataToolStripButton.Click
		Const PROC As String = "FItem.uxPerformanceDataToolStripButton_Click(sender,e)"

		On Error GoTo PROC_ERR

		EditItemProperties(ELineItemPropertyPages.Performance)

PROC_EXIT:
		Return

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

#Region "Notes"

	Private Sub SetNotesIcon(detail As Interfaces.OrderEngine.IDetail)
		Const PROC As String = "FQuote.SetNotesIcon(detail)"

		On Error GoTo PROC_ERR

		' A missing detail, missing notes or empty notes text all show the add-notes icon.
		If detail IsNot Nothing AndAlso detail.DetailNotes IsNot Nothing AndAlso Not String.IsNullOrEmpty(detail.DetailNotes.Notes) Then
			Me.uxNotesToolStripButton.ImageKey = "Notes"
			Me.uxNotesToolStripButton.ToolTipText = My.Resources.I18nFItem.EditNotes
		Else
			Me.uxNotesToolStripButton.ImageKey = "NoNotes"
			Me.uxNotesToolStripButton.ToolTipText = My.Resources.I18nFItem.AddNotes
		End If

PROC_EXIT:
		Return

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, detail, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Private Sub uxNotesToolStripButton_Click(sender As Object, e As EventArgs) Handles uxNotesToolStripButton.Click
		Const PROC As String = "FItem.uxNotesToolStripButton_Click(sender,e)"

		On Error GoTo PROC_ERR

		Dim notes As Interfaces.OrderEngine.IDetailNotes = m_detail.DetailNotes
		' With no notes object the button does nothing.
		If notes IsNot Nothing Then
			Dim prompt As String = String.Format(My.Resources.I18nFItem.NOTENotesAreNOTINCLUDEDInTheOrderTransferredTo_0_, QQContainer.Configuration.CompanyShortName)

			Using fTextForm As New FText(My.Resources.I18nFItem.EnterNotes, prompt, notes.Notes)
				If fTextForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
					' Notes are saved only on OK. RefreshScreen below still runs after a
					' cancel.
					notes.Notes = fTextForm.EnteredText
					notes.Save()
				End If
			End Using

			RefreshScreen()
		End If

PROC_EXIT:
		Return

PROC_ERR:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn(PROC, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

#End Region

#End Region

End Class
