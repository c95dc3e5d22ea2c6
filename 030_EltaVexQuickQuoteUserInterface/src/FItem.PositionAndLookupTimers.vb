' Lays out the item form's controls whenever it is resized, switching between a service-part
' layout and a regular item layout. It also handles sorting, selection and empty-area clicks in
' the service-part list view, and opens release-note files. Two timer handlers do deferred
' lookups. The book code tick matches the typed book code against the combo box, repopulating it
' if needed, and applies it to the current line item. The generic tick resolves the generic
' selection and redisplays the item. Both tick handlers finish by clearing m_isLoading and
' restoring the OK button and cursor. Errors go to HuntErr31, which can ask for the failing
' statement to be retried with Resume.
Option Explicit On
Option Strict On

Imports EltaVex.CustomControls
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Configuration.Collections
Imports EltaVex.QuickQuote.ControlFunctions
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.DataAccess

Imports EltaVex.QuickQuote.Enumerations
Imports EltaVex.QuickQuote.Graphics
Imports EltaVex.QuickQuote.HuntErr31
Imports EltaVex.QuickQuote.I18nUIStrings
Imports EltaVex.QuickQuote.resx


Imports EltaVex.QuickQuote.Text


Partial Friend Class FItem
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Every position is computed from the client rectangle. The form is split into two equal
	''' columns of width manlocTabWidth, separated by an 8-pixel gap with 6-pixel outer margins. The
	''' left column holds the attributes. The right column holds the drawing, location, drawing
	''' number and pricing controls. Nothing is laid out while the form is hidden or minimized, so
	''' the layout must run again once the form is visible.
	''' </summary>
	Private Sub PositionControls()
		'handles resize event and shows/hides smart label box

		On Error GoTo HandleError
		'-----------------------------
		'------------------[declarations]-----------------

		Dim activeBottom As Integer = 0
		Dim panelW As Integer = 0
		Dim tabBottom As Integer = 0
		Dim rightAttributesPanelLeft As Integer = 0
		Dim leftAttributesPanelH As Integer = 0
		Dim drawingAreaW As Integer = 0
		Dim controlsAreaW As Integer = 0
		Dim locationControlsW As Integer = 0
		Dim rightColumnLeft As Integer = 0
		Dim drawingNumberAreaW As Integer = 0

		Dim isAlertBoxVisible As Boolean = False
		Dim rightAttributesPanelTop As Integer = 0

		Const cmnSPBufferH As Integer = 3
		Const cmnSPBufferW As Integer = 6
		' Evaluates to 9. Labels are generally dropped 3 pixels lower than the text boxes beside
		' them, which sit at the 6-pixel buffer.
		Const cmnSPBufferD As Integer = CInt(cmnSPBufferW * 1.5)
		Const cmnSPBufferColumnGap As Integer = 8
		Const cmnSPBufferROEBuffer As Integer = 4

		'-----------------------------
		If Me.Visible = False OrElse Me.WindowState = FormWindowState.Minimized Then Return

		' For example, a client width of 800 gives (800 - 12 - 8) / 2 = 390, and the right column
		' then starts at 6 + 390 + 8 = 404.
		Dim manlocTabWidth As Integer = CInt((Me.ClientRectangle.Width - (cmnSPBufferW * 2) - cmnSPBufferColumnGap) / 2)

		rightColumnLeft = cmnSPBufferW + manlocTabWidth + cmnSPBufferColumnGap

		isAlertBoxVisible = Not String.IsNullOrEmpty(m_alertBoxMessage)

		'showhide based on current item/tab
		If Me.uxUnitOfMeasureLabel.Visible = True Then
			activeBottom = Me.uxUnitOfMeasureLabel.Bottom + cmnSPBufferW
		ElseIf Me.uxPartNumberComboBox.Visible = True Then
			activeBottom = Me.uxPartNumberComboBox.Bottom + cmnSPBufferW
		Else
			activeBottom = Me.uxTopPanel.Bottom + cmnSPBufferH
		End If

		'get all the common attributes positioned
		tabBottom = Me.ClientRectangle.Height - cmnSPBufferW - activeBottom - cmnSPBufferW - Me.uxCatalogNameToolStripStatusLabel.Height
		panelW = manlocTabWidth

		' The alert box's size must be set before the next line reads its height. It takes the
		' pricing panel's height, and the left panel gives up that much plus a 6-pixel gap. The
		' alert box is only moved into place further down, once the left panel has its final
		' bounds.
		If isAlertBoxVisible = True Then
			Me.uxAlertTextBox.SetBounds(0, 0, panelW, Me.uxPricingPanel.Height, BoundsSpecified.Size)
			tabBottom = tabBottom - cmnSPBufferW - Me.uxAlertTextBox.Height
		End If

		Me.uxLeftAttributesPanel.SetBounds(cmnSPBufferW, activeBottom, panelW, tabBottom)
		rightAttributesPanelTop = Me.uxLocationComboBox.Bottom + cmnSPBufferW
		' This is the height of the right panel, not the left. It stops 6 pixels above the pricing
		' panel, which is anchored to the bottom of the right column just above the status label.
		leftAttributesPanelH = Me.ClientRectangle.Height - Me.uxPricingPanel.Height - cmnSPBufferW - rightAttributesPanelTop - cmnSPBufferW - Me.uxCatalogNameToolStripStatusLabel.Height
		rightAttributesPanelLeft = rightColumnLeft
		Me.uxRightAttributesPanel.SetBounds(rightAttributesPanelLeft, rightAttributesPanelTop, Me.uxLeftAttributesPanel.Width, leftAttributesPanelH)

		' The drawing panel keeps its designed size and is only moved. OK sits to its right and
		' Cancel below OK, and the widths below are measured across this group.
		Me.uxDrawingPanel.SetBounds(Me.uxRightAttributesPanel.Left, Me.uxTopPanel.Bottom + cmnSPBufferH, 0, 0, BoundsSpecified.Location)
		Me.uxOkButton.SetBounds(Me.uxDrawingPanel.Right + cmnSPBufferW, Me.uxTopPanel.Bottom + cmnSPBufferH, 0, 0, BoundsSpecified.Location)
		Me.uxCancelButton.SetBounds(Me.uxOkButton.Left, Me.uxOkButton.Bottom + cmnSPBufferW, 0, 0, BoundsSpecified.Location)

		' A new accessory added directly to the quote (no parent line item) swaps OK for the Add
		' button, which takes OK's exact bounds, and relabels Cancel as Close. Every other case
		' restores the normal OK and Cancel pair, so the layout is correct whichever state came
		' before.
		If m_isNewLineItem = True AndAlso m_parentLineItem Is Nothing AndAlso m_detail.IsAccessory Then
			'turn off the OK button
			Me.uxOkButton.Visible = False
			'change the cancel button text to OK
			Me.uxCancelButton.Text = My.Resources.I18nFItem.Close
			ToolTip1.SetToolTip(Me.uxCancelButton, My.Resources.I18nFItem.CloseAndReturnToQuoteScreen)
			'show the add button
			Me.uxAddButton.Visible = True
			'position the add button in where the OK button used to be
			Me.uxAddButton.SetBounds(Me.uxOkButton.Left, Me.uxOkButton.Top, Me.uxOkButton.Width, Me.uxOkButton.Height, BoundsSpecified.All)
		Else
			'turn on the OK button
			Me.uxOkButton.Visible = True
			'turn off the add button
			Me.uxAddButton.Visible = False
			'turn the ok button back to an ok button
			Me.uxCancelButton.Text = My.Resources.I18nFItem.Cancel
			ToolTip1.SetToolTip(Me.uxCancelButton, My.Resources.I18nFItem.CancelThisNewItem)
		End If

		' The row under the drawing is split 60/40 between location and drawing number. For
		' example, with OK's right edge at 780 and the drawing panel's left at 404, controlsAreaW
		' is 376. The location area is then CInt(370 * 0.6) = 222 and the drawing-number area is
		' CInt(370 * 0.4) = 148, each minus its label's width.
		controlsAreaW = Me.uxOkButton.Right - Me.uxDrawingPanel.Left
		drawingAreaW = CInt((controlsAreaW - cmnSPBufferW) * 0.6)
		locationControlsW = drawingAreaW - Me.uxLocationLabel.Width

		' Replacement orders give up room beside the location box for the door-code lookup button,
		' the info picture and an 8-pixel gap.
		If m_quote.IsReplacementOrder = True Then
			locationControlsW = locationControlsW - (Me.uxDoorCodeLookupButton.Width + Me.uxDoorCodeInfoPictureBox.Width + cmnSPBufferColumnGap)
		End If

		drawingNumberAreaW = CInt((controlsAreaW - cmnSPBufferW) * 0.4)
		Dim drawingNumberW As Integer = drawingNumberAreaW - Me.uxDrawingNumberLabel.Width

		Me.uxLocationLabel.SetBounds(Me.uxDrawingPanel.Left, Me.uxDrawingPanel.Bottom + cmnSPBufferD, 0, 0, BoundsSpecified.Location)
		Me.uxLocationTextBox.SetBounds(Me.uxLocationLabel.Right, Me.uxDrawingPanel.Bottom + cmnSPBufferW, locationControlsW, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
		' The combo box and the text box share the same position and width.
		Me.uxLocationComboBox.SetBounds(Me.uxLocationTextBox.Left, Me.uxLocationTextBox.Top, locationControlsW, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
		' The door-code controls are spaced 4 pixels apart to the right of the location text box.
		' This happens only for replacement orders that are not accessories, while the width
		' reduction above applies to every replacement order.
		If m_quote.IsReplacementOrder = True AndAlso m_isAccessory = False Then
			Me.uxDoorCodeLookupButton.SetBounds(Me.uxLocationTextBox.Right + cmnSPBufferROEBuffer, Me.uxLocationTextBox.Top, 0, 0, BoundsSpecified.Location)
			Me.uxDoorCodeInfoPictureBox.SetBounds(Me.uxDoorCodeLookupButton.Right + cmnSPBufferROEBuffer, Me.uxDoorCodeLookupButton.Top + cmnSPBufferROEBuffer, 0, 0, BoundsSpecified.Location)
		End If
		' The drawing-number label starts 6 pixels past the location area and shares the location
		' label's top.
		Me.uxDrawingNumberLabel.SetBounds(Me.uxDrawingPanel.Left + drawingAreaW + cmnSPBufferW, Me.uxLocationLabel.Top, 0, 0, BoundsSpecified.Location)
		Me.uxDrawingNumberTextBox.SetBounds(Me.uxDrawingNumberLabel.Right, Me.uxLocationTextBox.Top, drawingNumberW, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
		'resize the alert box, only shows up when we have added an attribute
		Me.uxAlertTextBox.Visible = isAlertBoxVisible
		Me.uxAlertTextBox.SetBounds(Me.uxLeftAttributesPanel.Left, Me.uxLeftAttributesPanel.Bottom + cmnSPBufferW, Me.uxLeftAttributesPanel.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)

		' The service-part layout stacks the part number and one description row in the left
		' column. Below them it puts a row of filter combos, and a parts list that spans the full
		' form width down to the status strip.
		If Me.m_isServicePart = True Then
			Me.uxPartNumberLabel.SetBounds(Me.uxTopPanel.Left, Me.uxTopPanel.Bottom + cmnSPBufferD, 0, 0, BoundsSpecified.Location)
			' This width leaves room for the part-types button plus a 6-pixel gap. The button is
			' then right-aligned to the description label's right edge, so it must be placed after
			' that label.
			Me.uxPartNumberTextBox.SetBounds(Me.uxPartNumberLabel.Right, Me.uxTopPanel.Bottom + cmnSPBufferD, manlocTabWidth - Me.uxPartNumberLabel.Width - Me.uxPartTypesButton.Width - cmnSPBufferW, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
			Me.uxDescription1Label.Text = My.Resources.I18nFItem.Description
			Me.uxDescription1Label.SetBounds(Me.uxPartNumberLabel.Left, Me.uxPartNumberLabel.Bottom + cmnSPBufferH + 1, 0, 0, BoundsSpecified.Location)
			Me.uxItemDescription1Label.SetBounds(Me.uxDescription1Label.Right, Me.uxDescription1Label.Top, manlocTabWidth - Me.uxDescription1Label.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
			Me.uxPartTypesButton.SetBounds(Me.uxItemDescription1Label.Right - Me.uxPartTypesButton.Width, Me.uxPartNumberTextBox.Top, 0, 0, BoundsSpecified.Location)
			Me.uxPricingPanel.SetBounds(cmnSPBufferW, Me.uxDescription1Label.Bottom + cmnSPBufferW, 0, 0, BoundsSpecified.Location)
			' Filter combos are chained left to right, each starting at the previous one's right
			' edge. The description box follows the last combo with the first combo's height. None
			' of this runs when there are no filter combos.
			If m_filterComboBoxes.Count > 0 Then
				m_filterComboBoxes(0).SetBounds(cmnSPBufferW + 1, Me.uxLocationLabel.Bottom + cmnSPBufferW, 0, 0, BoundsSpecified.Location)
				Dim counter1 As Int32
				For counter1 = 1 To m_filterComboBoxes.Count - 1
					m_filterComboBoxes(counter1).SetBounds(m_filterComboBoxes(counter1 - 1).Right, m_filterComboBoxes(counter1 - 1).Top, 0, 0, BoundsSpecified.Location)
				Next
				Me.uxFilterDescriptionTextBox.SetBounds(m_filterComboBoxes(m_filterComboBoxes.Count - 1).Right, m_filterComboBoxes(0).Top, 0, m_filterComboBoxes(0).Height, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Height)
				Me.uxServicePartsListView.SetBounds(cmnSPBufferW, m_filterComboBoxes(0).Bottom + cmnSPBufferW, Me.ClientRectangle.Width - cmnSPBufferW - cmnSPBufferW, Me.ClientRectangle.Height - m_filterComboBoxes(0).Bottom - cmnSPBufferW - cmnSPBufferW - Me.uxCatalogNameToolStripStatusLabel.Height)
			End If
		Else
			Me.uxPartNumberLabel.SetBounds(cmnSPBufferW, Me.uxTopPanel.Bottom + cmnSPBufferD, 0, 0, BoundsSpecified.Location)
			' When the lookup button is visible, the text box narrows by the button's width plus
			' one pixel, and the button is then placed one pixel past the box.
			Me.uxPartNumberTextBox.SetBounds(Me.uxPartNumberLabel.Right, Me.uxPartNumberLabel.Top, manlocTabWidth - Me.uxPartNumberLabel.Width - IfElse((Me.uxPartNumberLookupButton.Visible), Me.uxPartNumberLookupButton.Width + 1, 0), 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
			Me.uxPartNumberComboBox.SetBounds(Me.uxPartNumberLabel.Right, Me.uxPartNumberLabel.Top, Me.uxPartNumberTextBox.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
			If Me.uxPartNumberLookupButton.Visible Then Me.uxPartNumberLookupButton.SetBounds(Me.uxPartNumberTextBox.Right + 1, Me.uxPartNumberTextBox.Top, 0, 0, BoundsSpecified.Location)
			Me.uxDescription1Label.Text = My.Resources.I18nFItem.Description1
			Me.uxDescription1Label.SetBounds(cmnSPBufferW, Me.uxPartNumberLabel.Bottom + cmnSPBufferW, 0, 0, BoundsSpecified.Location)
			Me.uxItemDescription1Label.SetBounds(Me.uxDescription1Label.Right, Me.uxDescription1Label.Top, manlocTabWidth - Me.uxDescription1Label.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
			Me.uxDescription2Label.Text = My.Resources.I18nFItem.Description2
			Me.uxDescription2Label.SetBounds(cmnSPBufferW, Me.uxDescription1Label.Bottom + cmnSPBufferW, 0, 0, BoundsSpecified.Location)
			Me.uxItemDescription2Label.SetBounds(Me.uxDescription2Label.Right, Me.uxDescription2Label.Top, manlocTabWidth - Me.uxDescription2Label.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
			Me.uxUoMLabel.SetBounds(cmnSPBufferW, Me.uxDescription2Label.Bottom + cmnSPBufferW, 0, 0, BoundsSpecified.Location)
			Me.uxUnitOfMeasureLabel.SetBounds(Me.uxUoMLabel.Right, Me.uxUoMLabel.Top, 0, 0, BoundsSpecified.Location)
			' In the regular layout the pricing panel is anchored to the bottom of the right
			' column, matching the right panel's height computed above.
			Me.uxPricingPanel.SetBounds(rightColumnLeft, Me.ClientRectangle.Height - Me.uxPricingPanel.Height - cmnSPBufferW - Me.uxCatalogNameToolStripStatusLabel.Height, 0, 0, BoundsSpecified.Location)
		End If

		Me.Refresh()
		Exit Sub

HandleError:
		' When ErrMustStop returns True, Resume re-executes the statement that failed. Otherwise
		' the error is reported to HuntErr31 with the default action.
		If HuntErr31.HuntErr31.ErrMustStop() Then Resume
		HuntErr31.HuntErr31.ErrorIn("FItem.PositionControls", Nothing, EA_DEFAULT)
	End Sub

	''' <summary>
	''' Gets a bar editor engine for the current quote, detail and line item, using the
	''' application's temp folder. It listens for DrawingNameChanged only while ShowEditor runs and
	''' unhooks as soon as that call returns. The drawing is then refreshed to show any edits.
	''' </summary>
	Private Sub ShowCustomBarEditor()
		'-----------------------------------------
		On Error GoTo HandleError
		'-----------------------------------------

		Dim bEng As IBEBarEditorEngine = m_bldrawManager.GetBarEditor(m_quote, m_detail, m_lineItem, m_config.ApplicationTempFolder)
		AddHandler bEng.DrawingNameChanged, AddressOf OnBarEditorDrawingNameChanged

		bEng.ShowEditor(Me)

		RemoveHandler bEng.DrawingNameChanged, AddressOf OnBarEditorDrawingNameChanged

		'refresh the drawing
		RefreshDrawing()

		Exit Sub
HandleError:
		If HuntErr31.HuntErr31.ErrMustStop() Then Resume
		HuntErr31.HuntErr31.ErrorIn("FItem.ShowCustomBarEditor", Nothing, EA_DEFAULT)
	End Sub

	''' <summary>
	''' Clicking the column already sorted reverses its direction, and clicking any other column
	''' starts an ascending sort on it. For example, two clicks on column 2 give ascending then
	''' descending. After sorting, only the sorted column shows an arrow image from the list's small
	''' image list. The first selected item is scrolled back into view.
	''' </summary>
	Private Sub uxServicePartsListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles uxServicePartsListView.ColumnClick

		' Determine if the clicked column is already the column that is 
		' being sorted.
		'--------------------------------------------------------------
		On Error GoTo HandleError
		'--------------------------------------------------------------

		Dim tmID As Integer = e.Column
		Dim sHeaderImageKey As String
		Dim lc As ColumnHeader

		If tmID = m_listViewComparer.ColumnIndexToSort Then

			' Reverse the current sort direction for this column.
			If (m_listViewComparer.SortOrder = SortOrder.Ascending) Then
				m_listViewComparer.SortOrder = SortOrder.Descending
			Else
				m_listViewComparer.SortOrder = SortOrder.Ascending
			End If

		Else
			' Set the column number that is to be sorted; default to
			' ascending.
			m_listViewComparer.ColumnIndexToSort = tmID
			m_listViewComparer.SortOrder = SortOrder.Ascending
		End If

		' Perform the sort with these new sort options.
		Me.uxServicePartsListView.Sort()

		For Each lc In uxServicePartsListView.Columns
			sHeaderImageKey = String.Empty
			' If the sort order is neither ascending nor descending, the key stays empty and this
			' column's image is cleared like the others.
			If lc.Index = m_listViewComparer.ColumnIndexToSort Then
				If m_listViewComparer.SortOrder = SortOrder.Ascending Then
					sHeaderImageKey = "SortAscending"
				ElseIf m_listViewComparer.SortOrder = SortOrder.Descending Then
					sHeaderImageKey = "SortDescending"
				End If
			End If

			If Not String.IsNullOrEmpty(sHeaderImageKey) Then
				SetListViewColumnHeaderImage(lc, Me.uxServicePartsListView.SmallImageList.Images.IndexOfKey(sHeaderImageKey))
			Else
				lc.ImageKey = String.Empty
			End If
		Next

		uxServicePartsListView.Refresh()

		If uxServicePartsListView.SelectedItems.Count > 0 Then
			uxServicePartsListView.SelectedItems.Item(0).EnsureVisible()
		End If

		Me.Cursor = Cursors.Default

		Exit Sub

HandleError:
		If HuntErr31.HuntErr31.ErrMustStop() Then Resume
		' Errors here are not re-raised. They are logged with the sender and event arguments and
		' then shown through UIManager.
		HuntErr31.HuntErr31.ErrorIn("FItem.uxServicePartsListView_ColumnClick(sender,e)", {sender, e}, EA_NORERAISE)
		UIManager.ErrorFunctions.HandleError(True, Nothing)
	End Sub

	''' <summary>
	''' This handler runs for both selection and deselection. The quantity is reset to 1 unless the
	''' form is loading and a quantity is already present. The item number is read from the column
	''' keyed by kmsSPItemNoColumnText.
	''' </summary>
	Private Sub uxServicePartsListView_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles uxServicePartsListView.ItemSelectionChanged
		'------------------------------------------------
		On Error GoTo HandleError
		'------------------------------------------------
		Dim index As Int32 = 0
		Me.uxOkButton.Enabled = False

		If (Not m_isLoading) Or uxQuantityTextBox.Text = String.Empty Then
			Me.uxQuantityTextBox.Text = "1"
		End If

		index = Me.uxServicePartsListView.Columns(kmsSPItemNoColumnText).Index
		m_itemId = e.Item.SubItems(index).Text
		' Turning the timer off and back on restarts its countdown, so a quick run of selection
		' changes produces a single tick after the last one.
		m_servicePartsSelectionChangedTimer.Enabled = False
		m_servicePartsSelectionChangedTimer.Enabled = True

		'This ensures we only enable the add button when pricing has been run 
		uxAddButton.Enabled = uxPriceButton.Visible AndAlso uxPriceButton.Enabled

		Exit Sub
HandleError:
		If HuntErr31.HuntErr31.ErrMustStop() Then Resume
		HuntErr31.HuntErr31.ErrorIn("FItem.uxServicePartsListView_ItemSelectionChanged(sender,e)", {sender, e}, EA_NORERAISE)
		UIManager.ErrorFunctions.HandleError(True, Nothing)
	End Sub

	''' <summary>
	''' A plain left click, or any left click with modifiers other than Shift alone, on empty space
	''' clears the focused item and the displayed part details. It also disables OK and Price, so
	''' nothing can be confirmed or priced without a selection.
	''' </summary>
	Private Sub uxServicePartsListView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles uxServicePartsListView.MouseDown
		'----------------------------------------
		On Error GoTo HandleError
		If e.Button = Windows.Forms.MouseButtons.Left AndAlso _
		   System.Windows.Forms.Control.ModifierKeys <> Keys.Shift AndAlso _
		   Me.uxServicePartsListView.GetItemAt(e.X, e.Y) Is Nothing Then
			uxServicePartsListView.FocusedItem = Nothing

			Me.uxPartNumberComboBox.Text = String.Empty
			Me.uxItemDescription1Label.Text = String.Empty
			Me.uxItemDescription2Label.Text = String.Empty
			Me.uxUnitOfMeasureLabel.Text = String.Empty
			Me.uxOkButton.Enabled = False
			Me.uxPriceButton.Enabled = False
		End If
		'--------------------------------------
		Exit Sub
HandleError:
		If HuntErr31.HuntErr31.ErrMustStop() Then Resume
		HuntErr31.HuntErr31.ErrorIn("FItem.uxServicePartsListView_MouseDown(sender,e)", {sender, e}, EA_NORERAISE)
		UIManager.ErrorFunctions.HandleError(True, Nothing)
	End Sub

	''' <summary>
	''' The sender must be a ToolStripMenuItem whose Tag holds a file path. Any other sender fails
	''' the cast and goes to the error handler. A missing or nonexistent path does nothing. Compiled
	''' help files open in the Help viewer, and any other file is handed to Process.Start.
	''' </summary>
	Private Sub OnHelpReleaseNotesClick(ByVal sender As Object, ByVal e As System.EventArgs)
		'-------------------------------------------------
		On Error GoTo HandleError
		'-------------------------------------------------
		Dim sFilename As String = String.Empty
		Dim tm As System.Windows.Forms.ToolStripMenuItem

		tm = DirectCast(sender, System.Windows.Forms.ToolStripMenuItem)
		sFilename = CStr(tm.Tag)
		tm = Nothing

		If System.IO.File.Exists(sFilename) Then
			If sFilename.EndsWith(".chm", StringComparison.CurrentCultureIgnoreCase) Then
				Help.ShowHelp(Me, sFilename)
			Else
				System.Diagnostics.Process.Start(sFilename)
			End If
		End If

		'----------------------------------------------------
		Exit Sub
HandleError:
		If HuntErr31.HuntErr31.ErrMustStop() Then Resume
		HuntErr31.HuntErr31.ErrorIn("frmQuote.OnHelpReleaseNotesClick(sender,e)", {sender, e}, EA_NORERAISE)
		UIManager.ErrorFunctions.HandleError(True, Nothing)
	End Sub

	''' <summary>
	''' The timer is stopped first so each scheduled lookup runs once. Text that already equals the
	''' line item's book code, or "SKU-" plus its stock number, is ignored. Otherwise an exact match
	''' is sought, and if none exists the combo is repopulated and searched again with the trimmed
	''' text. A match is applied to the existing line item or displayed as a new one. No match
	''' leaves the text for editing and warns the user.
	''' </summary>
	Private Sub mrBookCodeTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_bookCodeTimer.Tick
		'----------------------------------------------------------
		On Error GoTo HandleError
		'----------------------------------------------------------
		' Handles delayed book code lookup
		'----------------------------------------------------------
		Dim sNew As String = String.Empty
		Dim iIndex As Integer = 0

		Dim sCurrentBookCodeID As String = String.Empty
		Dim sCurrentStockNumber As String = String.Empty


		m_bookCodeTimer.Enabled = False

		If m_lineItem IsNot Nothing Then
			sCurrentBookCodeID = m_lineItem.BookCodeID
			sCurrentStockNumber = m_lineItem.StockNumber
		End If

		' Changed this so it won't find by Part Number only by book code
		If String.Equals(sCurrentBookCodeID, uxBookCodeComboBox.Text, StringComparison.OrdinalIgnoreCase) Then
			'searched for the same item as before, no need to search again
		ElseIf String.Equals(String.Format("SKU-{0}", sCurrentStockNumber), uxBookCodeComboBox.Text, StringComparison.OrdinalIgnoreCase) Then
			'searched for the same item as before, no need to search again
		ElseIf Not String.IsNullOrEmpty(uxBookCodeComboBox.Text) Then
			Me.Cursor = Cursors.WaitCursor
			uxOkButton.Enabled = False
			iIndex = -1
			If uxBookCodeComboBox.Items.Count >= 1 Then
				iIndex = uxBookCodeComboBox.FindStringExact(uxBookCodeComboBox.Text)
			End If

			If iIndex = -1 Then
				' The text is saved and cleared before PopulateBookCodeCombo runs, and then
				' restored if the new list still has no exact match.
				sNew = Trim(uxBookCodeComboBox.Text)
				uxBookCodeComboBox.Text = String.Empty
				PopulateBookCodeCombo()
				If Not String.IsNullOrEmpty(sNew) Then
					iIndex = uxBookCodeComboBox.FindStringExact(sNew)
					If iIndex = -1 Then
						' we didn't find it even after calling populate, so lets just put back the text because of the Insense to Accent insensitive search
						uxBookCodeComboBox.Text = sNew
						' Selects only the last character. For "ABC12", SelectionStart is 4 and
						' SelectionLength is 1.
						uxBookCodeComboBox.SelectionStart = Len(sNew) - 1
						uxBookCodeComboBox.SelectionLength = 1
					End If
				End If
			End If

			If Not iIndex = -1 Then
				uxBookCodeComboBox.SelectedIndex = iIndex
				Me.uxLeftAttributesPanel.Visible = True
				Me.uxRightAttributesPanel.Visible = True
				Me.uxPartNumberTextBox.Visible = False
				If Not m_lineItem Is Nothing Then
					' change the book code on an existing item
					If uxBookCodeComboBox.Text.StartsWith("SKU-", StringComparison.CurrentCultureIgnoreCase) Then
						If Not String.Equals(sCurrentStockNumber, uxBookCodeComboBox.Text, StringComparison.OrdinalIgnoreCase) Then
							m_lineItem.ChangeStockNumber(uxBookCodeComboBox.Text, m_itemsToInheritFrom)
							DisplayLineItem()
							RefreshPricesFromLineItem()
							RefreshDrawing()
							m_lineItemIsDirty = True
						End If
					Else
						If Not String.Equals(sCurrentBookCodeID, uxBookCodeComboBox.Text, StringComparison.OrdinalIgnoreCase) Then
							m_lineItem.ChangeBookCodeID(uxBookCodeComboBox.Text)
							UIManager.QuoteFunctions.UpdateBLDrawInfoOnDetail(m_detail, m_lineItem)
							m_lineItem.CheckAllAttributes(True)
							RefreshAttributePanels()
							RefreshScreen()
							RefreshPricesFromLineItem()
							RefreshDrawing()
							RefreshToolBar()
							m_lineItemIsDirty = True
						End If
					End If
				Else
					' create a new line item with the book code they picked
					DisplayLineItem()
					RefreshPricesFromLineItem()
					RefreshDrawing()
				End If
			Else
				If Not String.IsNullOrEmpty(uxBookCodeComboBox.Text) Then
					If uxBookCodeComboBox IsNot Nothing Then uxBookCodeComboBox.Focus()
					SelectAll(uxBookCodeComboBox)
					' The interval is lengthened to 15 seconds after a failed lookup, and the new
					' value stays in effect for later ticks.
					m_bookCodeTimer.Interval = 15000
					sNew = String.Format(My.Resources.I18nFItem.TheBookCodeYouEnteredCouldNotBeFound, vbNewLine)
					CustomControls.TaskDialog.TaskDialog.Show(sNew, Microsoft.VisualBasic.MsgBoxStyle.Exclamation, My.Resources.I18nFItem.BookCodeNotFound)
				End If
			End If
		End If
		'---------------------------------
HandleExit:
		' Both the normal path and the guarded paths fall through to here. They clear the loading
		' flags, re-enable OK even though it was disabled during the search, and restore the
		' cursor.
		If Not m_lineItem Is Nothing Then
			m_lineItem.IsLoading = False
		End If
		m_isLoading = False
		uxOkButton.Enabled = True
		Cursor = Cursors.Default
		Exit Sub
HandleError:
		Select Case Err.Number
			' This one error code is shown to the user with its description as an invalid book
			' code. The combo is refocused with its text selected, and the same state restored at
			' HandleExit is restored here, because execution does not return to that label.
			Case -2147217489
				CustomControls.TaskDialog.TaskDialog.Show(Err.Description, MsgBoxStyle.Exclamation, (My.Resources.I18nFItem.InvalidBookcode))
				uxBookCodeComboBox.Focus()
				SelectAll(uxBookCodeComboBox)
				If Not m_lineItem Is Nothing Then
					m_lineItem.IsLoading = False
				End If
				m_isLoading = False
				uxOkButton.Enabled = True
				Cursor = Cursors.Default

			Case Else
				If HuntErr31.HuntErr31.ErrMustStop() Then Resume
				HuntErr31.HuntErr31.ErrorIn("FItem.mrBookCodeTimer_Tick(sender,e)", {sender, e}, EA_NORERAISE)
				QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
				UIManager.ErrorFunctions.HandleError(True, Nothing)
		End Select
	End Sub

	''' <summary>
	''' If text was typed without a list selection, the exact match is selected while m_isLoading is
	''' set. When the selected generic already matches the line item's generic description, nothing
	''' is refreshed and the timer is not stopped. Otherwise the timer is stopped and the item,
	''' prices and drawing are redisplayed. Accessories also get their part list or part-number
	''' combo rebuilt.
	''' </summary>
	Private Sub mrGenericTimer_Timer(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_genericTimer.Tick
		'-------------------------------------------------
		On Error GoTo HandleError
		'-------------------------------------------------
		Dim bRefreshScreen As Boolean = True

		If uxGenericComboBox.SelectedIndex < 0 AndAlso Not String.IsNullOrEmpty(uxGenericComboBox.Text) Then
			m_isLoading = True
			uxGenericComboBox.SelectedIndex = uxGenericComboBox.FindStringExact(uxGenericComboBox.Text)
			m_isLoading = False
		End If

		If Not m_lineItem Is Nothing AndAlso uxGenericComboBox.SelectedIndex >= 0 AndAlso String.Equals(CStr(uxGenericComboBox.ComboBox.SelectedValue), m_lineItem.GenericDescription, StringComparison.OrdinalIgnoreCase) Then
			bRefreshScreen = False
		End If
		If bRefreshScreen Then
			m_genericTimer.Enabled = False

			Cursor = Cursors.WaitCursor

			If Not uxGenericComboBox.SelectedIndex = -1 Then

				If Not m_lineItem Is Nothing Then
					' A different generic clears the book code text and the item id, so neither
					' carries over from the previous selection.
					If Not String.Equals(CStr(uxGenericComboBox.ComboBox.SelectedValue), m_lineItem.GenericDescription, StringComparison.OrdinalIgnoreCase) Then
						uxBookCodeComboBox.Text = String.Empty
						m_itemId = String.Empty
					End If
				End If
				DisplayLineItem()
				RefreshPricesFromLineItem()
				RefreshDrawing()
				If m_isAccessory Then
					'so the latest book codes can be populated
					'and the part number filled in if there is only one part
					'logic borrowed from FCouplingItem.PopulateBookCodeCombo.
					If m_catalogHasServiceParts Then
						DisplayPartTypeFindResults()
					Else
						PopulatePartNumberCombo()
					End If
				End If

			End If
			RefreshBookCodeLookupButton()
			m_genericUsedToPopulateBookCodesLast = String.Empty
		End If
HandleExit:
		m_isLoading = False
		' OK is usable only once a line item exists, and Cancel is always re-enabled here.
		uxOkButton.Enabled = Not m_lineItem Is Nothing
		uxCancelButton.Enabled = True
		Cursor = Cursors.Default
		Exit Sub
HandleError:
		Select Case Err.Number
			' This error code is reported as a missing supplier, using the company's short name in
			' the message, and the exit state is restored directly.
			Case -2147217469
				CustomControls.TaskDialog.TaskDialog.Show(String.Format(My.Resources.I18nFItem.YouHaveNotSelectedA_0_SupplierPleaseGoToTheOptionsScreenOnTheROETransferTabAndSelectASupplier, m_config.CompanyShortName), MsgBoxStyle.Exclamation, My.Resources.I18nFItem.NoSupplierSelected)
				m_isLoading = False
				uxOkButton.Enabled = Not m_lineItem Is Nothing
				uxCancelButton.Enabled = True
				Cursor = Cursors.Default

			Case Else
				If HuntErr31.HuntErr31.ErrMustStop() Then Resume
				HuntErr31.HuntErr31.ErrorIn("FItem.mrGenericTimer_Timer(sender,e)", {sender, e}, EA_NORERAISE)
				' Besides the usual report, the error is saved to the logger and the line item's
				' details are logged before UIManager shows it.
				HuntErr31.HuntErr31.ErrSaveToLogger()
				QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
				UIManager.ErrorFunctions.HandleError(True, Nothing)
		End Select
	End Sub
End Class
