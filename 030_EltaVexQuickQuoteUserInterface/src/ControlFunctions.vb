' Shared WinForms helpers for laying out, filling and editing controls across the quote screens.
' The country and state fillers read lists from QQContainer.OrderEngine, restore the previous text
' through SelectComboItem and size the drop-down through SetComboBoxDropDownWidth; the zip filler
' reads and restores the same way. RefreshStateCountryInfo sets the state and zip captions from
' the selected country and then reloads the state list through PopulateStateComboBox. Keyboard
' helpers filter or rewrite typed characters, and SelectTextOnEnter selects a box's text on focus
' unless a mouse button is held. Win32 calls through SendMessage set column header images, switch
' redraw and scroll controls. Most procedures route failures through HuntERR31.ErrorIn, and the
' event handlers also call ErrorFunctions.HandleError.
Imports System.Runtime.InteropServices
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.UIManager

Friend Module ControlFunctions


#Region " Enums "

	''' <summary>
	''' Passed as wCmd to GetWindow to ask for a window's first child.
	''' </summary>
	Public Const GW_CHILD As Integer = 5

#End Region

#Region " Constants "

	''' <summary>
	''' Names starting LVCF_ are bits for LVCOLUMN.mask, which says which fields the list view
	''' should read; LVCFMT_ names are bits for LVCOLUMN.fmt.
	''' </summary>
	Const LVCF_FMT As Integer = 1
	Const LVCF_IMAGE As Integer = &H10
	Const LVCFMT_IMAGE As Integer = &H800
	Const LVCF_BITMAP_ON_RIGHT As Integer = &H1000
	Const LVCF_STRING As Integer = &H4000 'We want the pszText to be processed

	''' <summary>
	''' List-view messages are offsets from the list-view message base &amp;H1000.
	''' </summary>
	Const LVM_SETCOLUMN As Integer = &H1000 + 26
	Const LVM_GETITEM As Integer = &H1000 + 5 ' LVM_GETITEMA = (LVM_FIRST + 5),
	Const LVM_SETITEM As Integer = &H1000 + 6

	Const WM_SETREDRAW As Integer = &HB

	Public Const WM_CLOSE As Integer = &H10
	Public Const WM_SIZE As Integer = &H5
	Public Const WM_KEYDOWN As Integer = &H100
	Public Const WM_CTLCOLORSTATIC As Integer = &H138
	Public Const WM_LBUTTONDOWN As Integer = &H201
	Public Const WM_LBUTTONDBLCLK As Integer = &H203
	Public Const WM_RBUTTONDOWN As Integer = &H204
	Public Const WM_RBUTTONDBLCLK As Integer = &H206
	Public Const WM_MBUTTONDOWN As Integer = &H207
	Public Const WM_MBUTTONDBLCLK As Integer = &H209
	Public Const WM_MOUSEWHEEL As Integer = &H20A
	Public Const WM_XBUTTONDOWN As Integer = &H20B
	Public Const WM_XBUTTONDBLCLK As Integer = &H20D
	Public Const WM_PASTE As Integer = &H302

	Const WM_SCROLL As Integer = &H115

	Public Const EM_SETREADONLY As Integer = 207

#End Region


#Region " Windows API Functions "

	' Create a solid brush.
	Declare Auto Function CreateSolidBrush Lib "gdi32" (ByVal crColor As Integer) As IntPtr

	' Delete a brush or other GDI object.
	Declare Auto Function DeleteObject Lib "gdi32" (ByVal hObject As IntPtr) As Boolean

	Declare Auto Function GetWindow Lib "user32" _
	(ByVal hWnd As IntPtr, _
	 ByVal wCmd As Integer) As IntPtr

	''' <summary>
	''' Two overloads: the public one passes plain integers, and the private one passes an LVCOLUMN
	''' ByRef so the list view receives a pointer to the structure; the lParam type picks the
	''' overload.
	''' </summary>
	Declare Auto Function SendMessage Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
	Private Declare Auto Function SendMessage Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByRef lParam As LVCOLUMN) As IntPtr


	Declare Auto Function SetBkColor Lib "gdi32" (ByVal hDC As IntPtr, ByVal crColor As Integer) As Integer
	Declare Function LockWindowUpdate Lib "user32" (ByVal hWnd As Integer) As Integer

#End Region

	''' <summary>
	''' Field order and packing must match the native list-view column structure, because
	''' SetListViewColumnHeaderImage hands it straight to the list view.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=8, CharSet:=CharSet.Auto)>
	Private Structure LVCOLUMN
		Public mask As Integer
		Public fmt As Integer
		Public cx As Integer
		Public pszText As IntPtr
		Public cchTextMax As Integer
		Public iSubItem As Integer
		Public iImage As Integer
		Public iOrder As Integer
	End Structure


#Region " Public Methods "

	''' <summary>
	''' Positions a single header line to the right of adjacentControl, vertically centred on it,
	''' ending columnWidth pixels from the control's left edge. Example: Left 10, Width 50 gives
	''' Right 60; a Label adds 2, so startPosition is 62 and the width is 200 - 52 = 148 for
	''' columnWidth 200, ending at 210.
	''' </summary>
	Public Sub AdjustSectionHeader(ByVal line As Label, ByVal adjacentControl As Control, ByVal columnWidth As Integer)
		On Error GoTo ErrorHandler

		Dim startPosition As Integer = adjacentControl.Right

		'Make room for labels and combos
		If TypeOf adjacentControl Is Label _
			OrElse TypeOf adjacentControl Is ComboBox _
		Then
			startPosition = startPosition + 2
		End If

		' CInt rounds halves to even, so a control of height 21 gives an offset of 10, not 11.
		line.Top = adjacentControl.Top + CInt(adjacentControl.Height / 2)
		line.Left = startPosition
		line.Width = columnWidth - (startPosition - adjacentControl.Left)

ExitProc:
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.AdjustSectionHeader(line,adjacentControl,columnWidth)", New Object() {line, adjacentControl, columnWidth}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Draws a two-line rule: line1 one pixel high in ControlDark and line2 directly below it in
	''' ControlLightLight, both keeping line1's existing right edge.
	''' </summary>
	Public Sub AdjustSectionHeader(ByVal line1 As Label, ByVal line2 As Label, ByVal adjacentControl As Control)
		On Error GoTo ErrorHandler

		Dim startPosition As Integer = adjacentControl.Right

		'Make room for labels and combos
		If TypeOf adjacentControl Is Label _
			OrElse TypeOf adjacentControl Is ComboBox _
		Then
			startPosition = startPosition + 2
		End If

		' A zero-width line1 has no right edge to keep, so both lines collapse to 1-pixel stubs at
		' the control's left edge instead of being stretched.
		If line1.Left = line1.Right Then
			line1.Left = adjacentControl.Left
			line1.Width = 1
			line2.Left = adjacentControl.Left + 1
			line2.Width = 1
		Else
			' Captured before line1.Left moves, because line1.Right changes once Left is
			' reassigned.
			Dim rightPosition As Integer = line1.Right

			line1.Left = startPosition
			line1.Height = 1
			line1.Top = adjacentControl.Top + CInt(adjacentControl.Height / 2)
			line1.Width = rightPosition - line1.Left
			line1.BackColor = SystemColors.ControlDark
			line2.Left = startPosition
			line2.Height = 1
			line2.Top = line1.Top + 1
			line2.Width = rightPosition - line2.Left
			line2.BackColor = SystemColors.ControlLightLight
		End If

ExitProc:
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.AdjustSectionHeader(line1,line2,adjacentControl)", New Object() {line1, line2, adjacentControl}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Doubling makes WinForms show a literal ampersand instead of treating it as a mnemonic
	''' marker, so "R&amp;D" becomes "R&amp;&amp;D".
	''' </summary>
	Public Function CleanAmpersand(ByVal value As String) As String
		Return Replace(value, "&", "&&")
	End Function

	''' <summary>
	''' Rebuilds the release-notes submenu on each call: an application readme entry first, then one
	''' entry per enabled catalog with a readme, and returns True only if at least one entry was
	''' added.
	''' </summary>
	Public Function ConfigureReleaseNotesMenu(ByVal mnuReleaseNotes As ToolStripMenuItem) As Boolean
		On Error GoTo ErrorHandler

		Dim result As Boolean
		Dim includeSpacer As Boolean = False
		Dim fileName As String
		Dim tsmi As ToolStripMenuItem

		' The handler added below is detached from each old item before the items are cleared.
		For Each item As ToolStripItem In mnuReleaseNotes.DropDownItems
			RemoveHandler item.Click, AddressOf OnReleaseNotesItemClick
		Next

		mnuReleaseNotes.DropDownItems.Clear()

		' An empty or missing readme path means no application entry and no separator.
		fileName = MiscFunctions.GetReadmeFile(My.Application.Info.DirectoryPath)
		If Not String.IsNullOrEmpty(fileName) Then

			tsmi = New ToolStripMenuItem
			With tsmi
				.Text = String.Format("{0} {1} version {2}.{3}.{4}", _
					QQContainer.Configuration.CompanyShortName, _
					QQContainer.Configuration.ProductName, _
					My.Application.Info.Version.Minor, My.Application.Info.Version.Revision, My.Application.Info.Version.Build)
				' The readme path travels in Tag; OnReleaseNotesItemClick reads it back when the
				' item is clicked.
				.Tag = fileName
				AddHandler .Click, AddressOf OnReleaseNotesItemClick
			End With

			mnuReleaseNotes.DropDownItems.Add(tsmi)
			includeSpacer = True
		End If

		Dim catalog As Interfaces.CatalogManager.ICatalog

		For Each catalog In QQContainer.CatalogManager.Catalogs
			If catalog.Enabled Then
				fileName = MiscFunctions.GetReadmeFile(catalog)

				If Not String.IsNullOrEmpty(fileName) Then

					' The separator appears only once, and only between the application entry and
					' the first catalog entry; with no application readme the catalog entries
					' start the list.
					If includeSpacer Then
						mnuReleaseNotes.DropDownItems.Add(New ToolStripSeparator)
						includeSpacer = False
					End If

					tsmi = New ToolStripMenuItem()
					With tsmi
						.Text = String.Format("{0} version {1}", _
							catalog.CatalogConfig.CatalogName, _
							catalog.Version)
						.Tag = fileName
						AddHandler .Click, AddressOf OnReleaseNotesItemClick
					End With

					mnuReleaseNotes.DropDownItems.Add(tsmi)

				End If
			End If
		Next

		' Also reached with the default False if an error jumped past this line.
		result = mnuReleaseNotes.DropDownItems.Count > 0
ExitProc:
		Return result
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.ConfigureReleaseNotesMenu(mnuReleaseNotes)", mnuReleaseNotes, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Function

	''' <summary>
	''' ORs the key states of the three mouse buttons together; callers test bit &amp;H8000 of the
	''' combined value to decide whether a button is being held.
	''' </summary>
	Public Function GetButtonKeyState() As Integer
		Return SystemFunctions.GetKeyState(Keys.LButton) _
				Or SystemFunctions.GetKeyState(Keys.MButton) _
				Or SystemFunctions.GetKeyState(Keys.RButton)
	End Function

	''' <summary>
	''' keyAscii is ByRef: setting it to 0 tells the caller's key handler to swallow the key, while
	''' a value left unchanged lets the character through. Letters replace the whole text with a
	''' computed date and select it so the next keystroke overwrites it.
	''' </summary>
	Public Sub HandleDateKeyPress(ByVal textBox As TextBox, ByRef keyAscii As Integer)
		On Error GoTo ErrorHandler

		'none of these operations make sense without a value
		If keyAscii <> Keys.Back Then
			Dim key As Char = Chr(keyAscii)
			Select Case key

				'today
				Case "t", "T"
					keyAscii = 0
					textBox.Text = Now.ToShortDateString
					SelectAll(textBox)

				Case "+" 'increment one day
					keyAscii = 0
					' "+" and "-" only act on text that already parses as a date; otherwise the
					' key is swallowed and the text stays as it is.
					If IsDate(textBox.Text) Then
						textBox.Text = CDate(textBox.Text).AddDays(1).ToShortDateString
						SelectAll(textBox)
					End If

				Case "-" 'decrement one day
					keyAscii = 0
					If IsDate(textBox.Text) Then
						textBox.Text = CDate(textBox.Text).AddDays(-1).ToShortDateString
						SelectAll(textBox)
					End If

				Case "m" 'first of this month
					keyAscii = 0
					textBox.Text = New Date(Now.Year, Now.Month, 1).ToShortDateString
					SelectAll(textBox)

				Case "M" 'one month ago
					keyAscii = 0
					' AddMonths clamps to the end of a shorter month, so one month before March 31
					' is the last day of February.
					textBox.Text = Now.AddMonths(-1).ToShortDateString
					SelectAll(textBox)

				Case "y" 'first of this year
					keyAscii = 0
					textBox.Text = New Date(Now.Year, 1, 1).ToShortDateString
					SelectAll(textBox)

				Case "Y" 'one year ago
					keyAscii = 0
					textBox.Text = Now.AddYears(-1).ToShortDateString
					SelectAll(textBox)

				Case "w" 'first of this week
					keyAscii = 0
					' Weekday counts from Sunday as 1, so on a Wednesday it returns 4 and the date
					' moves back 3 days to Sunday.
					textBox.Text = Now.AddDays(-(Weekday(Now, FirstDayOfWeek.Sunday) - 1)).ToShortDateString
					SelectAll(textBox)

				Case "W" 'one week ago
					keyAscii = 0
					textBox.Text = Now.AddDays(-7).ToShortDateString
					SelectAll(textBox)


				' Digits and the slash pass through unchanged so a date can still be typed by
				' hand; any other character is swallowed.
				Case "0" To "9", "/"

				Case Else
					keyAscii = 0

			End Select
		End If
		'otherwise allow the event to proceed
ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.HandleDateKeyPress(textBox,keyAscii)", New Object() {textBox, keyAscii}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Sub

#End Region


#Region " Private Methods "

	''' <summary>
	''' Opens the readme path stored in the clicked item's Tag with its default shell handler; a
	''' sender that is not a menu item leaves the path empty, and File.Exists then returns False so
	''' nothing is started.
	''' </summary>
	Private Sub OnReleaseNotesItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		On Error GoTo ErrorHandler

		Dim fileName As String = String.Empty
		If TypeOf sender Is ToolStripMenuItem Then
			fileName = CStr(CType(sender, ToolStripMenuItem).Tag)
		End If

		If System.IO.File.Exists(fileName) Then
			System.Diagnostics.Process.Start(fileName)
		End If

ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		' Like the other event handlers in this module, this one passes EA_NORERAISE and then
		' calls ErrorFunctions.HandleError.
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.OnReleaseNotesItemClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		Call ErrorFunctions.HandleError(True, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Refills the combo with every country name, then puts back whatever text it held before;
	''' BeginUpdate and EndUpdate bracket the refill and the drop-down sizing so the list is not
	''' repainted item by item.
	''' </summary>
	Public Sub PopulateCountryComboBox(ByVal combo As ComboBox)
		On Error GoTo ErrorHandler

		Dim currentCountry As String
		Dim country As Interfaces.OrderEngine.ICountry

		currentCountry = combo.Text

		combo.BeginUpdate()
		combo.Items.Clear()

		For Each country In QQContainer.OrderEngine.Countries
			combo.Items.Add(country.Name)
		Next

		'reset the previous selection
		If Not String.IsNullOrEmpty(currentCountry) Then
			ControlFunctions.SelectComboItem(combo, currentCountry)
		End If

		SetComboBoxDropDownWidth(combo)
		combo.EndUpdate()
ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.PopulateCountryComboBox(combo)", combo, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Lists the state abbreviations for the country named in cboCountry; if that text is not a
	''' known country, every state in the engine is listed.
	''' </summary>
	Public Sub PopulateStateComboBox(ByVal cboState As ComboBox, ByVal cboCountry As ComboBox)
		On Error GoTo ErrorHandler

		Dim country As Interfaces.OrderEngine.ICountry = Nothing
		Dim state As Interfaces.OrderEngine.IState
		Dim currentState As String = String.Empty

		If QQContainer.OrderEngine.Countries.Contains(cboCountry.Text) Then
			country = CType(QQContainer.OrderEngine.Countries(cboCountry.Text), Interfaces.OrderEngine.ICountry)
		End If

		' The previous state is only carried over when the box was enabled, so a value left in a
		' disabled box is not restored.
		If cboState.Enabled Then
			currentState = cboState.Text
		End If

		cboState.BeginUpdate()
		cboState.Items.Clear()

		For Each state In QQContainer.OrderEngine.States
			If country Is Nothing Then
				cboState.Items.Add(state.Abbrev)
			ElseIf country.Name = state.Country Then
				cboState.Items.Add(state.Abbrev)
			End If
		Next

		' An empty list disables the box and greys it with ButtonFace, and a later call that finds
		' states re-enables it with the normal Window colour.
		If cboState.Items.Count > 0 Then
			cboState.BackColor = SystemColors.Window
			cboState.Enabled = True

			If Not String.IsNullOrEmpty(currentState) Then
				SelectComboItem(cboState, currentState)
			End If
		Else
			cboState.BackColor = SystemColors.ButtonFace
			cboState.Enabled = False
		End If
		SetComboBoxDropDownWidth(cboState)
		cboState.EndUpdate()

ExitProc:
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.PopulateStateComboBox(cboState)", cboState, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Refills the combo with every zip code and restores the prior text; unlike the country and
	''' state fillers it does not resize the drop-down, and it ends the update before reselecting.
	''' </summary>
	Public Sub PopulateZipCodeComboBox(ByVal combo As ComboBox)
		On Error GoTo ErrorHandler

		Dim zip As Interfaces.OrderEngine.IZipCode
		Dim currentZip As String = combo.Text

		combo.BeginUpdate()
		combo.Items.Clear()

		For Each zip In QQContainer.OrderEngine.ZipCodes
			combo.Items.Add(zip.Zip)
		Next
		combo.EndUpdate()

		'reset the previous selection
		If Not String.IsNullOrEmpty(currentZip) Then
			ControlFunctions.SelectComboItem(combo, currentZip)
		End If
ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.PopulateZipCodeComboBox(combo)", combo, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Keeps the address captions and the state list in step with the selected country. The state
	''' and zip captions come from the country record, and the state list is then rebuilt and the
	''' old state restored.
	''' </summary>
	Public Sub RefreshStateCountryInfo(ByVal lblState As Label, ByVal cboState As ComboBox, _
																		 ByVal lblZip As Label, ByVal cboCountry As ComboBox, _
																		 ByVal defaultStateCaption As String, ByVal defaultZipCaption As String)
		On Error GoTo ErrorHandler

		Dim country As Interfaces.OrderEngine.ICountry = Nothing
		' "USA" in any letter case is swapped for the "UNITED STATES" entry before the lookup, so
		' both spellings reach the same country record.
		If StrComp(cboCountry.Text, "USA", CompareMethod.Text) = 0 Then
			SelectComboItem(cboCountry, "UNITED STATES")
		End If

		Dim currentState As String = cboState.Text

		' With no country text the captions are left unchanged, but the state list below is still
		' rebuilt, listing every state.
		If Not String.IsNullOrEmpty(cboCountry.Text) Then
			If QQContainer.OrderEngine.Countries.Contains(cboCountry.Text) Then
				country = CType(QQContainer.OrderEngine.Countries(cboCountry.Text), Interfaces.OrderEngine.ICountry)
			End If

			If country Is Nothing Then
				lblState.Text = defaultStateCaption
				lblZip.Text = defaultZipCaption
			Else
				Dim strStateProvince As String = country.StateProvinceName
				' Only the values "State" and "Province" (and "Zip" and "Postal" below) are
				' swapped for localized resource strings; any other value is shown as given,
				' followed by a colon.
				Select Case strStateProvince
					Case "State"
						strStateProvince = My.Resources.I18nGeneral.State
					Case "Province"
						strStateProvince = My.Resources.I18nGeneral.Province
				End Select
				lblState.Text = String.Format("{0}:", strStateProvince)

				Dim strZipPostal As String = country.ZipPCName
				Select Case strZipPostal
					Case "Zip"
						strZipPostal = My.Resources.I18nGeneral.ZipCode
					Case "Postal"
						strZipPostal = My.Resources.I18nGeneral.PostalCode
				End Select
				lblZip.Text = String.Format("{0}:", strZipPostal)
			End If
		End If
		'reload the state list
		PopulateStateComboBox(cboState, cboCountry)
		'reset the previous selection
		If Not String.IsNullOrEmpty(currentState) Then
			' Reselects from text read before the reload, so the old state comes back even when
			' PopulateStateComboBox skipped it because the box had been disabled, provided the new
			' list contains it.
			SelectComboItem(cboState, currentState)
		End If
ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.RefreshStateCountryInfo(lblState,cboState,lblZip,cboCountry,defaultStateCaption,defaultZipCaption)", New Object() {lblState, cboState, lblZip, cboCountry, defaultStateCaption, defaultZipCaption}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' direction is passed unchanged as the message's wParam. Null or disposed controls are skipped
	''' because reading Handle on a disposed control raises.
	''' </summary>
	Public Sub ScrollControl(ByVal ctrl As Control, ByVal direction As Integer)
		On Error GoTo ErrorHandler

		If ctrl IsNot Nothing _
			AndAlso Not ctrl.IsDisposed _
		Then
			SendMessage(ctrl.Handle, WM_SCROLL, direction, 0)
		End If
ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.ScrollControl(ctrl,direction)", New Object() {ctrl, direction}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' 65535 is used as the length so the whole text is covered without reading it; any exception
	''' is ignored. The two overloads below do the same for combo boxes.
	''' </summary>
	Public Sub SelectAll(ByVal ctrl As TextBox)
		Try

			ctrl.SelectionStart = 0
			ctrl.SelectionLength = UShort.MaxValue

		Catch
		End Try
	End Sub

	Public Sub SelectAll(ByVal ctrl As ComboBox)
		Try

			ctrl.SelectionStart = 0
			ctrl.SelectionLength = UShort.MaxValue

		Catch
		End Try
	End Sub

	Public Sub SelectAll(ByVal ctrl As ToolStripComboBox)
		Try

			ctrl.SelectionStart = 0
			ctrl.SelectionLength = UShort.MaxValue

		Catch
		End Try
	End Sub

	''' <summary>
	''' FindStringExact matches the whole entry ignoring case; a miss sets SelectedIndex to -1,
	''' clearing any selection. For an editable DropDown combo the text is then typed in anyway,
	''' while a DropDownList combo is left with nothing selected. An empty textValue leaves the
	''' combo untouched.
	''' </summary>
	Public Sub SelectComboItem(ByVal comboBox As ComboBox, ByVal textValue As String)
		On Error GoTo ErrorHandler

		Dim happyFinding As Boolean

		If Not String.IsNullOrEmpty(textValue) Then
			happyFinding = False
			comboBox.SelectedIndex = comboBox.FindStringExact(textValue)
			happyFinding = comboBox.SelectedIndex <> -1

			If Not happyFinding Then
				If comboBox.DropDownStyle = ComboBoxStyle.DropDown Then
					comboBox.Text = textValue
				End If
			End If
		End If
ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.SelectComboItem(comboBox,textValue)", New Object() {comboBox, textValue}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Meant to be wired to a text box's Enter event; a sender that is not a TextBoxBase makes the
	''' cast raise and goes to the handler.
	''' </summary>
	Public Sub OnTextBoxEnterSelectText(ByVal sender As System.Object, ByVal e As System.EventArgs)
		On Error GoTo ErrorHandler
		SelectTextOnEnter(CType(sender, TextBoxBase))

ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.OnTextBoxEnterSelectText(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		Call ErrorFunctions.HandleError(True, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Keys.D0 to Keys.D9 share their values with the characters "0" to "9", and Keys.Back with the
	''' backspace character, so the key enum can be compared with the typed character code.
	''' </summary>
	Public Sub OnTextBoxKeyPress_WholeNumbersOnly(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
		On Error GoTo ErrorHandler
		Dim key As Integer = Asc(e.KeyChar)
		'24, 3 and 22 are Ctrl+X, Ctrl+C and Ctrl+V
		Select Case key
			Case _
				Keys.D0, _
				Keys.D1, _
				Keys.D2, _
				Keys.D3, _
				Keys.D4, _
				Keys.D5, _
				Keys.D6, _
				Keys.D7, _
				Keys.D8, _
				Keys.D9, _
				Keys.Back, _
				24, _
				3, _
				22
			Case Else
				key = 0
		End Select
		' A rejected character is replaced with Chr(0) and marked Handled so it never reaches the
		' text box.
		e.KeyChar = Chr(key)
		If key = 0 Then e.Handled = True

ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.OnTextBoxKeyPress_WholeNumbersOnly(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		Call ErrorFunctions.HandleError(True, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Lets through the same keys as the whole-number filter plus the period; more than one period
	''' is not blocked, and a minus sign is.
	''' </summary>
	Public Sub OnTextBoxKeyPress_DecimalsOnly(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
		On Error GoTo ErrorHandler
		Dim key As Integer = Asc(e.KeyChar)
		'46 is the period; 24, 3 and 22 are Ctrl+X, Ctrl+C and Ctrl+V
		Select Case key
			Case _
				Keys.D0, _
				Keys.D1, _
				Keys.D2, _
				Keys.D3, _
				Keys.D4, _
				Keys.D5, _
				Keys.D6, _
				Keys.D7, _
				Keys.D8, _
				Keys.D9, _
				Keys.Back, _
				46, _
				24, _
				3, _
				22
			Case Else
				key = 0
		End Select
		e.KeyChar = Chr(key)
		If key = 0 Then e.Handled = True

ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.OnTextBoxKeyPress_DecimalsOnly(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		Call ErrorFunctions.HandleError(True, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Selects all text when focus arrives by keyboard. When a mouse button is down the focus most
	''' likely came from a click, so the caret is left where the user clicked unless forceSelect is
	''' True.
	''' </summary>
	Public Sub SelectTextOnEnter(ByVal textBox As TextBoxBase, Optional ByVal forceSelect As Boolean = False)
		On Error GoTo ErrorHandler

		Dim leftButton As Boolean = False
		Dim buttonState As Integer = 0

		buttonState = GetButtonKeyState()
		leftButton = CBool(buttonState And &H8000L)

		'There are times when we want to select text when an object is clicked
		'Don't want to select the text unless the object is entered
		'the object did not gain focus because the user clicked on it
		If forceSelect OrElse Not leftButton Then
			textBox.SelectionStart = 0
			textBox.SelectionLength = Len(textBox.Text)
		End If
ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.SelectTextOnEnter(textBox,forceSelect)", New Object() {textBox, forceSelect}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Only a DropDown combo has an editable text part, so DropDownList combos are never touched.
	''' </summary>
	Public Sub SelectTextOnEnter(ByVal comboBox As ComboBox, Optional ByVal forceSelect As Boolean = False)
		On Error GoTo ErrorHandler

		Dim leftButton As Boolean = False
		Dim buttonState As Integer = 0

		buttonState = GetButtonKeyState()
		leftButton = CBool(buttonState And &H8000L)

		'There are times when we want to select text when an object is clicked
		'Don't want to select the text unless the object is entered
		If comboBox.DropDownStyle = ComboBoxStyle.DropDown Then
			'the object did not gain focus because the user clicked on it
			If forceSelect OrElse Not leftButton Then
				comboBox.SelectionStart = 0
				comboBox.SelectionLength = Len(comboBox.Text)
			End If
		End If
ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.SelectTextOnEnter(comboBox,forceSelect)", New Object() {comboBox, forceSelect}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Declared as an extension, so it can be called as someControl.SetControlRepaint(False). Pairs
	''' are expected: False before bulk changes, then True afterwards to resume drawing.
	''' </summary>
	<System.Runtime.CompilerServices.Extension>
	Public Sub SetControlRepaint(ByVal control As Control, ByVal allowRepaint As Boolean)
		On Error GoTo ErrorHandler

		If Not control.Handle = IntPtr.Zero Then
			' allowRepaint is widened to an integer, True to -1, and any nonzero wParam turns
			' redraw back on.
			SendMessage(control.Handle, WM_SETREDRAW, allowRepaint, 0)
			If allowRepaint Then
				' Redraw was off while the changes were made, so the control and its children are
				' invalidated to repaint once it is back on.
				control.Invalidate(True)
			End If
		End If
ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.SetControlRepaint(control,allowRepaint)", New Object() {control, allowRepaint}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Puts image imageIndex from the list view's image list on the right side of the header for
	''' this column, sending it straight to the native list view.
	''' </summary>
	Public Sub SetListViewColumnHeaderImage(ByVal columnHeader As ColumnHeader, _
																					ByVal imageIndex As Integer)

		On Error GoTo ErrorHandler

		Dim lvColumn As New LVCOLUMN
		Dim bRightAlign As Boolean

		bRightAlign = (columnHeader.TextAlign = HorizontalAlignment.Right)

		' Only the image and format fields are marked valid in mask, so the zeroed width, text,
		' order and subitem fields below are ignored by the list view.
		lvColumn.mask = LVCF_IMAGE Or LVCF_FMT
		' CInt(True) is -1, and And 1 keeps only the low bit, so the right-alignment bit is set
		' only for right-aligned headers and is 0 otherwise.
		lvColumn.fmt = LVCF_STRING Or (CInt(bRightAlign) And 1)
		lvColumn.iImage = imageIndex
		lvColumn.cchTextMax = 0 ' not required
		lvColumn.cx = 0 ' not required
		lvColumn.iOrder = 0 ' not required
		lvColumn.iSubItem = 0 ' not required
		lvColumn.pszText = 0 ' not required

		lvColumn.fmt = lvColumn.fmt Or LVCFMT_IMAGE Or LVCF_BITMAP_ON_RIGHT 'place image on right

		Dim result As IntPtr = SendMessage(columnHeader.ListView.Handle, LVM_SETCOLUMN, _
													 columnHeader.Index, lvColumn)
ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.SetListViewColumnHeaderImage(columnHeader,imageIndex)", New Object() {columnHeader, imageIndex}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Finds one bold font size for every text-only item on the toolstrip: the largest size at
	''' which the item with the least room still fits, then applies it and rewraps each item's text.
	''' </summary>
	Public Sub SetTextSizeForToolstrip(ByVal toolstrip As ToolStrip, ByVal gfx As Graphics)

		On Error GoTo ErrorHandler
		'scientifically set the font height for the toolstrip
		Dim layout As SizeF
		' Starts far above any size that can be chosen, so the first measured item always lowers
		' it; a toolstrip with no text-only items never reaches the second loop.
		Dim minSize As Single = 999
		Dim fontSize As Single = 6
		Dim size As Single = 6
		Dim doneSizing As Boolean
		Using stringFormat As New StringFormat(StringFormatFlags.NoClip Or StringFormatFlags.MeasureTrailingSpaces)
			stringFormat.Alignment = StringAlignment.Center
			stringFormat.LineAlignment = StringAlignment.Center
			stringFormat.Trimming = StringTrimming.None

			'for each item if it does not have an image size font with this item
			Dim tsit As ToolStripItem
			For Each tsit In toolstrip.Items
				'this is about messing with the text when no images are present
				If tsit.Image Is Nothing Then
					Dim charsFitted As Integer = 0
					Dim linesFilled As Integer = 0
					Dim textLayoutRectangle As SizeF = New SizeF(tsit.ContentRectangle.Width, tsit.ContentRectangle.Height)

					size = 6
					fontSize = 6
					doneSizing = False
					' Tries sizes 6, 7, 8 and so on, and stops at the first size that overflows
					' the content rectangle or trips the lines-versus-characters test. fontSize
					' keeps the last size that fit: if 6 to 11 fit and 12 overflows, it ends at
					' 11, and it never goes past 30. If even 6 overflows it stays at 6.
					Do

						Using font As New Font(tsit.Font.Name, size, FontStyle.Bold)
							'make sure we are looking at the wrapped text
							Dim text As String = StringFunctions.GetWrappedText(tsit.Text, gfx, font, textLayoutRectangle, charsFitted)
							layout = gfx.MeasureString(tsit.Text, font, textLayoutRectangle, stringFormat, Nothing, linesFilled)

							If layout.Height >= textLayoutRectangle.Height _
								OrElse layout.Width >= textLayoutRectangle.Width _
								OrElse linesFilled > charsFitted _
							Then
								doneSizing = True
							Else
								fontSize = size
							End If
						End Using

						size = size + 1
					Loop Until doneSizing OrElse fontSize >= 30
					' The smallest best fit across items wins, so every item ends up the same size
					' and none overflows.
					If fontSize < minSize Then
						minSize = fontSize
					End If

				End If 'tsit.Image Is Nothing
			Next

			'set the font to the smallest size needing to size down
			For Each tsit In toolstrip.Items
				If tsit.Image Is Nothing Then
					tsit.DisplayStyle = ToolStripItemDisplayStyle.Text
					tsit.TextAlign = ContentAlignment.MiddleCenter
					' A new Font object is assigned to each item, so all text-only items share the
					' size but each gets its own instance.
					tsit.Font = New Font(tsit.Font.Name, minSize, FontStyle.Bold)
					tsit.Text = StringFunctions.GetWrappedText(tsit.Text, gfx, tsit.Font, New SizeF(tsit.ContentRectangle.Width, tsit.ContentRectangle.Height), Nothing)
				End If
			Next
		End Using

ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.SetTextSizeForToolstrip(toolstrip,gfx)", New Object() {toolstrip, gfx}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Index 0 is the item's own text; higher indexes are subitem columns. Negative indexes are
	''' ignored.
	''' </summary>
	Public Sub UpdateListViewSubItemText(ByVal listitem As ListViewItem, ByVal subItemIndex As Integer, ByVal text As String)
		On Error GoTo ErrorHandler

		If subItemIndex = 0 Then
			listitem.Text = text
		ElseIf subItemIndex > 0 Then
			With listitem.SubItems
				If .Count > subItemIndex Then
					.Item(subItemIndex).Text = text
				Else
					' Insert accepts an index up to Count, so with Count 2 an index of 2 appends a
					' column, while an index of 4 raises and goes to ErrorHandler; callers must
					' fill columns in order.
					.Insert(subItemIndex, New ListViewItem.ListViewSubItem(Nothing, text))
				End If
			End With

		End If
ExitProc:
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		Call HuntERR31.HuntERR31.ErrorIn("ControlFunctions.UpdateListViewSubItemText(listitem,subItemIndex,text)", New Object() {listitem, subItemIndex, text}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		GoTo ExitProc
	End Sub

#End Region

	''' <summary>
	''' Widens the drop-down to the widest item when the items do not fit the combo's own width.
	''' Text is measured on a throwaway 1x1 bitmap, which needs no on-screen control.
	''' </summary>
	Public Sub SetComboBoxDropDownWidth(ByVal combo As ComboBox)
		Dim maxWidth As Single = 0
		If combo.Items.Count > 0 Then
			Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp)
				For Each item As Object In combo.Items
					Dim sz = g.MeasureString(item.ToString, combo.Font)
					If sz.Width > maxWidth Then maxWidth = sz.Width
				Next

				' More than 8 items, the default drop-down height, means a scroll bar will show,
				' so its width plus 4 pixels is added. Example: widest item 150, scroll bar 17
				' gives 171.
				If combo.Items.Count > 8 Then maxWidth = maxWidth + SystemInformation.VerticalScrollBarWidth + 4
			End Using
		End If

		' A list that fits shrinks a previously widened drop-down back to the combo's width; an
		' empty combo measures 0 and takes this path too.
		If maxWidth >= combo.Width Then
			combo.DropDownWidth = CInt(maxWidth)
		ElseIf combo.DropDownWidth > combo.Width Then
			combo.DropDownWidth = combo.Width
		End If
	End Sub
End Module
