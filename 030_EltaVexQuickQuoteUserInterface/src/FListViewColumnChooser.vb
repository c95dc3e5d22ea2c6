' Lets the user reorder, show and hide the columns of a ListView by editing a checked list built
' from its ColumnHeaderCollection, with one row per header whose text does not start with "#".
' Each row's Tag holds a MyColumnHeaderInfo that pairs the header with a pending width, and a
' checked row means a visible column. Nothing is written to the headers until OK runs
' ApplyHeaderChanges, which turns row order into DisplayIndex and unchecked rows into zero width;
' Cancel closes without touching them. The first row stays checked and first. Helpers report
' errors through ErrorIn with EA_DEFAULT, while event handlers pass EA_NORERAISE and then call
' HandleError.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Forms
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.UIManager


Friend Class FListViewColumnChooser

	''' <summary>
	''' These are the headers being edited. ApplyHeaderChanges sets DisplayIndex and Width on the
	''' ColumnHeader objects in this collection.
	''' </summary>
	Private m_columnHeaders As ListView.ColumnHeaderCollection
	''' <summary>
	''' Stays True while rows are being built, so uxColumnsListView_ItemChecked ignores the check
	''' changes that filling the list causes. Load and the defaults rebuild set it back to False.
	''' </summary>
	Private m_isLoading As Boolean = True

	''' <summary>
	''' Row payload holding the real header and the width it gets on OK if its row is checked.
	''' </summary>
	Private NotInheritable Class MyColumnHeaderInfo

		Public Sub New(ByVal columnHeader As ColumnHeader)
			m_columnHeader = columnHeader
		End Sub

		Public ReadOnly Property ColumnHeader() As ColumnHeader
			Get
				Return m_columnHeader
			End Get
		End Property
		Private m_columnHeader As ColumnHeader

		''' <summary>
		''' Kept apart from ColumnHeader.Width so a hidden column, whose width is 0, still has a
		''' width to return to, and so edits stay pending until OK.
		''' </summary>
		Public Property NewColumnWidth() As Integer
			Get
				Return m_newWidth
			End Get
			Set(ByVal value As Integer)
				m_newWidth = value
			End Set
		End Property
		Private m_newWidth As Integer

	End Class

	Public Sub New(ByVal columnHeaders As ListView.ColumnHeaderCollection)
		On Error GoTo L0

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		If columnHeaders Is Nothing Then
			Throw New ArgumentNullException("columnHeaders", "The columnHeaders collection can not be Nothing.")
		End If

		m_columnHeaders = columnHeaders
		' Rows are built here, before the form loads, while m_isLoading is True, so ItemChecked
		' does nothing until Load clears the flag.
		m_isLoading = True
		SetupHeaderList()
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.InitializeObject(columnHeaders)", columnHeaders, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Rows are walked in display order, so each row's index becomes its header's DisplayIndex. An
	''' unchecked row sets the width to 0, which is how SetupHeaderList later sees the column as
	''' hidden.
	''' </summary>
	Private Sub ApplyHeaderChanges()
		On Error GoTo L0
		For Each item As ListViewItem In uxColumnsListView.Items
			Dim info As MyColumnHeaderInfo = DirectCast(item.Tag, MyColumnHeaderInfo)
			info.ColumnHeader.DisplayIndex = item.Index
			If item.Checked = False Then
				info.ColumnHeader.Width = 0
			Else
				info.ColumnHeader.Width = info.NewColumnWidth
			End If
			info = Nothing
		Next item
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.ApplyHeaderChanges", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Private Sub SetupHeaderList()
		On Error GoTo L0
		' The list shows a single untitled column, 20 pixels narrower than the control.
		uxColumnsListView.Columns.Add("", "", uxColumnsListView.Width - 20)
		Dim myTextTest As String = String.Empty
		For Each header As ColumnHeader In m_columnHeaders
			myTextTest = header.Text
			' Headers whose text starts with "#" get no row and are never changed by this dialog.
			If myTextTest.StartsWith("#") = False Then
				Dim insertItem As ListViewItem = Nothing
				' This is an insertion sort by DisplayIndex. The new row goes before the first
				' existing row whose header has a larger DisplayIndex, or at the end. For headers
				' with DisplayIndex 2, 0, 1 in collection order, the rows end up ordered 0, 1, 2.
				For Each checkItem As ListViewItem In uxColumnsListView.Items
					If header.DisplayIndex < DirectCast(checkItem.Tag, MyColumnHeaderInfo).ColumnHeader.DisplayIndex Then
						insertItem = checkItem
						Exit For
					End If
				Next
				Dim item As ListViewItem = Nothing
				If insertItem Is Nothing Then
					item = uxColumnsListView.Items.Add(myTextTest, String.Empty, String.Empty)
				Else
					item = uxColumnsListView.Items.Insert(insertItem.Index, myTextTest, String.Empty, String.Empty)
				End If
				Dim info As New MyColumnHeaderInfo(header)
				' A visible header keeps its width. A hidden one, with width 0 or less, starts
				' unchecked with 100 as the width it gets if shown.
				If header.Width > 0 Then
					info.NewColumnWidth = header.Width
					item.Checked = True
				Else
					info.NewColumnWidth = 100
					item.Checked = False
				End If
				item.Tag = info
				item.Text = header.Text
			End If
		Next header
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.SetupHeaderList", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Sets the buttons and width box from the focused row. Row 0 only allows width edits. Move-up
	''' needs an index above 1, so no row can pass row 0. Hide, show and width follow the check.
	''' Example with 5 rows and checked row 4 focused: move-down is off because 4 &lt; 4 fails,
	''' move-up, hide and width are on, and show is off.
	''' </summary>
	Private Sub UpdateUI()
		On Error GoTo L0
		Dim moveDown As Boolean
		Dim hide As Boolean
		Dim show As Boolean
		Dim moveUp As Boolean
		Dim columnWidth As Boolean
		If uxColumnsListView.FocusedItem Is Nothing Then
			moveDown = False
			hide = False
			show = False
			moveUp = False
			columnWidth = False
		ElseIf uxColumnsListView.FocusedItem.Index = 0 Then
			moveDown = False
			hide = False
			show = False
			moveUp = False
			columnWidth = True
		Else
			moveDown = (uxColumnsListView.FocusedItem.Index < uxColumnsListView.Items.Count - 1)
			moveUp = (uxColumnsListView.FocusedItem.Index > 1)
			hide = (uxColumnsListView.FocusedItem.Checked = True)
			show = (uxColumnsListView.FocusedItem.Checked = False)
			columnWidth = (uxColumnsListView.FocusedItem.Checked = True)
		End If
		uxHideButton.Enabled = hide
		uxMoveDownButton.Enabled = moveDown
		uxMoveUpButton.Enabled = moveUp
		uxShowButton.Enabled = show

		uxColumnWidthTextBox.Enabled = columnWidth
		If columnWidth = True Then
			uxColumnWidthTextBox.BackColor = Color.FromKnownColor(KnownColor.Window)
			' Shows the pending width, not the header's current one.
			uxColumnWidthTextBox.Text = CType(uxColumnsListView.FocusedItem.Tag, MyColumnHeaderInfo).NewColumnWidth.ToString
		Else
			uxColumnWidthTextBox.BackColor = Color.FromKnownColor(KnownColor.Control)
			uxColumnWidthTextBox.Text = String.Empty
		End If
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.UpdateUI", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Private Sub uxCancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxCancelButton.Click
		On Error GoTo L0
		Me.DialogResult = DialogResult.Cancel
		Me.Close()
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub
	Private Sub uxHideButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxHideButton.Click
		On Error GoTo L0
		' Setting Checked also raises ItemChecked. Because m_isLoading is False by now, that
		' handler runs as well.
		uxColumnsListView.FocusedItem.Checked = False
		UpdateUI()
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.uxHideButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub
	Private Sub uxMoveDownButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxMoveDownButton.Click
		On Error GoTo L0
		Dim myItem As ListViewItem = uxColumnsListView.FocusedItem
		' The target is taken before removal. After Remove, the later rows shift up by one, so
		' inserting at the old index + 1 puts the row just after its former next neighbour. The
		' button is only enabled above the last row, so the target never exceeds the shortened
		' count.
		Dim myIndex As Integer = myItem.Index + 1
		With uxColumnsListView.Items
			.Remove(myItem)
			.Insert(myIndex, myItem)
		End With
		' Focus is restored so that UpdateUI reads the moved row rather than whatever took its
		' place.
		uxColumnsListView.FocusedItem = myItem
		UpdateUI()
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.uxMoveDownButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub
	Private Sub uxMoveUpButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxMoveUpButton.Click
		On Error GoTo L0
		Dim myItem As ListViewItem = uxColumnsListView.FocusedItem
		' This button is enabled only from index 2 upward, so the target is at least 1 and row 0
		' stays first.
		Dim myIndex As Integer = myItem.Index - 1
		With uxColumnsListView.Items
			.Remove(myItem)
			.Insert(myIndex, myItem)
		End With
		uxColumnsListView.FocusedItem = myItem
		UpdateUI()
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.uxMoveUpButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub
	Private Sub uxOkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxOkButton.Click
		On Error GoTo L0
		' Validate runs first so a width still being typed is stored by
		' uxColumnWidthTextBox_Validating before ApplyHeaderChanges reads it.
		Me.Validate()
		ApplyHeaderChanges()
		Me.DialogResult = Windows.Forms.DialogResult.OK
		Me.Close()
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub
	Private Sub uxShowButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxShowButton.Click
		On Error GoTo L0
		uxColumnsListView.FocusedItem.Checked = True
		UpdateUI()
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.uxShowButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub
	''' <summary>
	''' Rebuilds the rows in collection order rather than DisplayIndex order, all checked. Positive
	''' widths are kept and the rest get 100. The headers change only if OK follows.
	''' </summary>
	Private Sub uxUseDefaultsButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxUseDefaultsButton.Click
		On Error GoTo L0
		uxColumnsListView.Items.Clear()
		' The columns are cleared too, so the single list column is not added a second time beside
		' the one SetupHeaderList created.
		uxColumnsListView.Columns.Clear()
		uxColumnsListView.Columns.Add("", "", uxColumnsListView.Width - 20)
		m_isLoading = True
		Dim myTextTest As String = String.Empty
		For Each header As ColumnHeader In m_columnHeaders
			myTextTest = header.Text
			If myTextTest.StartsWith("#") = False Then
				Dim item As ListViewItem = uxColumnsListView.Items.Add(myTextTest, String.Empty, String.Empty)
				Dim info As New MyColumnHeaderInfo(header)
				If header.Width > 0 Then
					info.NewColumnWidth = header.Width
				Else
					info.NewColumnWidth = 100
				End If
				item.Checked = True
				item.Tag = info
				item.Text = header.Text
			End If
		Next header
		m_isLoading = False
		UpdateUI()
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.uxUseDefaultsButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub uxColumnsListView_ItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles uxColumnsListView.ItemChecked
		On Error GoTo L0
		If m_isLoading = False Then
			' Focus follows the row being checked, so UpdateUI and the buttons act on that row.
			If e.Item IsNot uxColumnsListView.FocusedItem Then uxColumnsListView.FocusedItem = e.Item
			' Row 0 cannot be hidden, because unchecking it is undone at once.
			If e.Item.Index = 0 Then
				e.Item.Checked = True
			Else
				UpdateUI()
			End If
		End If
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.uxColumnsListView_ItemCheck(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub
	Private Sub uxColumnsListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxColumnsListView.SelectedIndexChanged
		On Error GoTo L0
		UpdateUI()
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.uxColumnsListView_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub
	Private Sub uxColumnsListView_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles uxColumnsListView.MouseDown
		On Error GoTo L0
		' A click on empty space clears the focus, which disables every button and the width box
		' through UpdateUI.
		Dim item As ListViewItem = uxColumnsListView.HitTest(e.Location).Item
		If item Is Nothing Then
			uxColumnsListView.FocusedItem = Nothing
			UpdateUI()
		End If
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.uxColumnsListView_MouseDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub uxColumnWidthTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uxColumnWidthTextBox.KeyPress
		On Error GoTo L0
		Dim intKeyCode As Integer = Asc(e.KeyChar)
		' Keys that ValidationFunctions rejects for IntegersOnly are replaced by character 0 and
		' marked handled, so the box never receives them.
		If ValidationFunctions.IsValidKey(intKeyCode, ValidationFunctions.KeyValidationTypes.IntegersOnly) = False Then intKeyCode = 0
		e.KeyChar = Chr(intKeyCode)
		If intKeyCode = 0 Then e.Handled = True
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.uxColumnWidthTextBox_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub
	Private Sub uxColumnWidthTextBox_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles uxColumnWidthTextBox.Validating
		On Error GoTo L0
		Select Case True
			' Nothing is stored without a focused row, for empty text, or for 0, so a pending
			' width never becomes 0 here. A value too big for Integer makes CInt raise an error
			' that goes to L0.
			Case uxColumnsListView.FocusedItem Is Nothing, String.IsNullOrEmpty(uxColumnWidthTextBox.Text), CInt(uxColumnWidthTextBox.Text) = 0
				Exit Sub
		End Select
		CType(uxColumnsListView.FocusedItem.Tag, MyColumnHeaderInfo).NewColumnWidth = CInt(uxColumnWidthTextBox.Text)
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.uxColumnWidthTextBox_Validate(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

	''' <summary>
	''' ItemChecked starts reacting only after the form loads, so check states set during
	''' construction are not treated as user clicks.
	''' </summary>
	Private Sub FListViewColumnChooser_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		On Error GoTo L0
		m_isLoading = False
		UpdateUI()
		Exit Sub
L0:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("FListViewColumnChooser.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		ErrorFunctions.HandleError(True, Nothing)
	End Sub

End Class
