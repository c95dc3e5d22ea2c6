' Lets the user edit one product incident that belongs to a quote. The caller passes in the
' incident and quote through InitializeObject before the form is shown. On Load the catalog combo
' is filled and the controls are set from the incident. Choosing a catalog refills the
' failure-code and product-group combos from that catalog, and the user builds the incident's
' failure-code list with Add and Remove. OK validates the input, writes every field back to the
' incident, calls Save and closes with DialogResult.OK, while Cancel closes without writing
' anything.
Imports EltaVex.QuickQuote.UIManager

Friend Class FProductIncident
	''' <summary>
	''' The incident being edited. SetupDialogUI reads it to fill the controls, and cmdOK_Click
	''' writes the user's input back into it.
	''' </summary>
	Private mrProdIncident As EltaVex.QuickQuote.Interfaces.OrderEngine.IProductIncident
	Private mrProductCatalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog
	Private msCurrentCatalogID As String
	''' <summary>
	''' Set only by cboCatalogs_SelectedIndexChanged. The two Populate methods that read it must
	''' therefore run after a catalog has been selected.
	''' </summary>
	Private mrSelectedCatalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog
	''' <summary>
	''' Used only in cmdOK_Click, to look up the incident's Entity through QuoteSettings keyed by
	''' catalog ID.
	''' </summary>
	Private mrQuote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote

	''' <summary>
	''' Keeps the incident and quote for later use. Load and OK both dereference them, so this must
	''' be called before the form is shown.
	''' </summary>
	Public Sub InitializeObject(ByVal irProdIncident As EltaVex.QuickQuote.Interfaces.OrderEngine.IProductIncident, ByVal irQuote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote)
		'=====================================================================
		On Error GoTo ErrorHandler
		mrQuote = irQuote
		mrProdIncident = irProdIncident
		Exit Sub
ErrorHandler:
		Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.InitializeObject(irProdIncident,irQuote)", New Object(){irProdIncident, irQuote}, EA_DEFAULT)
	End Sub

	''' <summary>
	'''	 This method populate the product catalog combo with
	'''	active catalogs.
	''' </summary>
	Private Sub PopulateCatalogCombo()
		'=====================================================================
		On Error GoTo ErrorHandler
		
		Dim rCatalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog
		
		cboCatalogs.BeginUpdate()
		' Clearing before refilling means a second call replaces the list rather than adding to
		' it.
		cboCatalogs.Items.Clear()
   		
		For Each rCatalog In MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs
			' Only visible catalogs that have incident product groups are offered. An incident
			' whose catalog is filtered out here cannot be matched by SetupDialogUI.
			If rCatalog.Visible AndAlso rCatalog.HasIncidentProdGroups Then
				' The wrapper keeps the ICatalog with the combo item. SetupDialogUI,
				' cboCatalogs_SelectedIndexChanged and cmdOK_Click all cast items back to
				' CatalogListInfo to reach it.
				Me.cboCatalogs.Items.Add(New CatalogListInfo(rCatalog))
			End If
		Next
   		
		cboCatalogs.EndUpdate()
		
		Exit Sub
ErrorHandler:
		Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.PopulateCatalogCombo", Nothing, EA_DEFAULT)
	End Sub

	Private Sub PopulateFailureCodesCombo()
		'=====================================================================
		On Error GoTo ErrorHandler
		
		cboFailureCodes.BeginUpdate()
		cboFailureCodes.Items.Clear()
		' The list is read until Read returns False and is disposed when the Using block ends,
		' even if an error occurs.
		Using rFailureCodes As EltaVex.QuickQuote.Interfaces.CatalogManager.IIncidentFailCodeList = mrSelectedCatalog.GetIncidentFailureCodeList
			Do While rFailureCodes.Read
				' Each entry reads "code - description", for example "F12 - Cracked".
				' SetupDialogUI and cmdOK_Click both rely on the " -" separator to recover the
				' code.
				Me.cboFailureCodes.Items.Add(String.Format("{0} - {1}", rFailureCodes.FailCode, rFailureCodes.Description))
			Loop
		End Using
		cboFailureCodes.EndUpdate()
		
		' After the refill no entry is selected, so Add stays disabled until
		' cboFailureCodes_SelectedIndexChanged enables it.
		Me.cmdAdd.Enabled = False
		Exit Sub
ErrorHandler:
		Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.PopulateFailureCodesCombo", Nothing, EA_DEFAULT)
	End Sub

	Private Sub PopulateProductGroupsCombo()
		'=====================================================================
		On Error GoTo ErrorHandler
		cboProductGroup.BeginUpdate()
		cboProductGroup.Items.Clear()
		
		Using rProdGroups As EltaVex.QuickQuote.Interfaces.CatalogManager.IIncidentProductGroupList = mrSelectedCatalog.GetIncidentProductGroupList
			Do While rProdGroups.Read
				' Only descriptions are shown. cmdOK_Click turns the chosen text back into a
				' ProductGroupCode through IncidentProdGroups.Item.
				Me.cboProductGroup.Items.Add(rProdGroups.Description)
			Loop
		End Using
		
		cboProductGroup.EndUpdate()
		
		Exit Sub
ErrorHandler:
		Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.PopulateProductGroupsCombo", Nothing, EA_DEFAULT)
	End Sub

	''' <summary>
	'''	 This method accounts for setting the dropdown and textboxes
	'''	to their correct values when given a product incident.
	''' </summary>
	Private Sub SetupDialogUI()
		'=====================================================================
		On Error GoTo ErrorHandler
		Dim asFailureCodeArray() As String
		Dim lIndex As Integer
		Dim lCItem As Integer
		
		Dim rCatalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog = Nothing
		
		' When CatalogID is empty, no catalog is preselected and the combo stays visible for the
		' user to choose.
		If Not (mrProdIncident.CatalogID = System.Guid.Empty) Then
			For lIndex = 0 To cboCatalogs.Items.Count - 1
				Dim rCatalogListInfo As CatalogListInfo = CType(cboCatalogs.Items(lIndex), CatalogListInfo)
				rCatalog = rCatalogListInfo.Catalog
				If mrProdIncident.CatalogID = rCatalog.CatalogConfig.CatalogID Then
					Me.lblCatalog.Text = String.Format(My.Resources.I18nFProductIncident.Catalog_0_, rCatalog.CatalogConfig.CatalogName)
					' The combo is hidden and the label shows the catalog name, so an incident
					' that already has a catalog keeps it.
					cboCatalogs.Visible = False
					' Setting SelectedIndex raises cboCatalogs_SelectedIndexChanged, which fills
					' the failure-code and product-group combos. The group and failure-code
					' matching below depends on that having happened first.
					cboCatalogs.SelectedIndex = lIndex
					Exit For
				End If
			Next
		End If
		
		' Only an exact "W" selects the WIN option. Any other value, including an empty one, shows
		' the order-number fields.
		If 0 = StrComp(mrProdIncident.IncidentMethodID, "W", CompareMethod.Binary) Then
			Me.optWinNumber.Checked = True
			' Drops the first character that cmdOK_Click prepends. For example, "G1234567890123"
			' is shown as "1234567890123".
			Me.txtWinNumber.Text = Mid(mrProdIncident.PartID, 2)
		Else
			Me.optOrderNo.Checked = True
			Me.txtOrderNumber.Text = mrProdIncident.OrderNumber
			Me.txtLineNumber.Text = mrProdIncident.LineNumber
		End If
		
		' A group is selected only when the incident names one and a catalog was taken from the
		' combo above.
		If Not String.IsNullOrEmpty(mrProdIncident.ProductGroup) AndAlso (rCatalog IsNot Nothing) Then
			Dim rProductGroup As EltaVex.QuickQuote.Interfaces.CatalogManager.IIncidentProductGroup = rCatalog.IncidentProdGroups.Item(mrProdIncident.ProductGroup)
			If rProductGroup IsNot Nothing Then
				ControlFunctions.SelectComboItem(cboProductGroup, rProductGroup.ProductGroupDescription)
			End If
		End If
		
		' FailureCode holds codes joined by commas, as cmdOK writes them. Each code selects the
		' first combo entry that begins with it followed by " -", compared without regard to case. The combo must
		' already be filled for the incident's catalog.
		asFailureCodeArray = Split(Me.mrProdIncident.FailureCode, ",", , CompareMethod.Binary)
		For lIndex = 0 To asFailureCodeArray.Length - 1
			For lCItem = 0 To Me.cboFailureCodes.Items.Count - 1
				Dim sCodeItemText As String = CStr(Me.cboFailureCodes.Items(lCItem))
				' InStr returns 1 only when the text starts with the pattern. Because " -" must
				' follow the code, code "F1" matches "F1 - Leak" but not "F12 - Cracked".
				If 1 = InStr(1, sCodeItemText, asFailureCodeArray(lIndex) & " -", CompareMethod.Text) Then
					Me.lstFailureCodes.Items.Add(sCodeItemText)
					Exit For
				End If
			Next
		Next
		
		Me.txtComments.Text = mrProdIncident.Comments
		Me.txtLocation.Text = mrProdIncident.Location
		
		' A date before 1950, including a default value, leaves the field blank.
		' ValidateProductIncident then asks the user to enter a date.
		If mrProdIncident.InstallationDate < #1/1/1950# Then
			Me.txtOriginalOrderDate.Text = String.Empty
		Else
			Me.txtOriginalOrderDate.Text = mrProdIncident.InstallationDate.ToShortDateString
		End If
		
		Me.txtQuantity.Text = mrProdIncident.IncidentQuantity
		
		Exit Sub
ErrorHandler:
		Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.SetupDialogUI", Nothing, EA_DEFAULT)
	End Sub

	''' <summary>
	'''	 This method accounts for the validation of the
	'''	product incident.
	''' </summary>
	Private Function ValidateProductIncident() As Boolean
		'=====================================================================
		On Error GoTo ErrorHandler
		Dim sError As String = String.Empty
		Dim rFocusItem As Control = Nothing
		' The result stays True unless one of the cases below chooses an error message.
		ValidateProductIncident = True
		
		' Select Case True stops at the first true case, so only one message is shown and focus
		' goes to that field. The order matters: IsDate must be tested before CDate converts the
		' date, and IsNumeric before the quantity is compared with zero.
		Select Case True
			Case cboCatalogs.SelectedIndex < 0
				sError = My.Resources.I18nFProductIncident.PleaseSelectAProductCatalog
				rFocusItem = Me.cboCatalogs
				
			Case cboProductGroup.SelectedIndex < 0
				sError = My.Resources.I18nFProductIncident.PleaseSelectAProductGroup
				rFocusItem = Me.cboProductGroup
				
			Case lstFailureCodes.Items.Count <= 0
				sError = My.Resources.I18nFProductIncident.PleaseSelectAtLeastOneFailureCode
				rFocusItem = Me.cboFailureCodes
				
			' The WIN must be numeric and match thirteen '#' digits exactly. Both "123" and a
			' 14-digit value are rejected.
			Case (optWinNumber.Checked) AndAlso (Not IsNumeric(txtWinNumber.Text) OrElse Not (txtWinNumber.Text Like "#############"))
				sError = My.Resources.I18nFProductIncident.PleaseEnterTheWINNumberTheWINNumberMustBe13DigitsLong
				rFocusItem = Me.txtWinNumber
				
			' The text is trimmed first, so an order number made only of spaces is treated as
			' missing.
			Case (optOrderNo.Checked) AndAlso String.IsNullOrEmpty(Trim(txtOrderNumber.Text))
				sError = My.Resources.I18nFProductIncident.PleaseEnterTheOriginalTitanOrderNumber
				rFocusItem = Me.txtOrderNumber
				
			Case (optOrderNo.Checked) AndAlso Not IsNumeric(txtLineNumber.Text)
				sError = My.Resources.I18nFProductIncident.PleaseEnterTheLineNumberFromTheOriginalTitanOrder
				rFocusItem = Me.txtLineNumber
				
			' The date is required whichever incident method is chosen, including the
			' unknown-order option.
			Case Not IsDate(txtOriginalOrderDate.Text)
				sError = My.Resources.I18nFProductIncident.PleaseEnterTheOriginalOrderDate
				rFocusItem = Me.txtOriginalOrderDate
				
			Case CDate(txtOriginalOrderDate.Text) < #1/1/1950#
				sError = My.Resources.I18nFProductIncident.TheOrderDateMustNotBeEarlierThan1950
				rFocusItem = Me.txtOriginalOrderDate
				
			Case Not IsNumeric(txtQuantity.Text)
				sError = My.Resources.I18nFProductIncident.PleaseEnterTheQuantityOfAffectedUnits
				rFocusItem = Me.txtQuantity
				
			' Trim and CDbl are safe to apply here only because the IsNumeric case has already
			' passed. For example, "0.0" converts to 0 and is rejected.
			Case CDbl(Trim(txtQuantity.Text)) = 0
				sError = My.Resources.I18nFProductIncident.PleaseEnterAQuantityGreaterThanZero
				rFocusItem = Me.txtQuantity
				
		End Select
		
		If Not String.IsNullOrEmpty(sError) Then
			ValidateProductIncident = False
			MsgBox(sError, MsgBoxStyle.Exclamation)
			' Every case that sets sError also sets rFocusItem, so a control is always there to
			' receive focus.
			rFocusItem.Focus()
		End If
		
		Exit Function
ErrorHandler:
		Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.ValidateProductIncident", Nothing, EA_DEFAULT)
	End Function

	Private Sub cboCatalogs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCatalogs.SelectedIndexChanged
		'=====================================================================
		On Error GoTo ErrorHandler
		' Codes already chosen came from the previous catalog's list, so they are dropped when the
		' catalog changes.
		lstFailureCodes.Items.Clear()
		mrSelectedCatalog = CType(cboCatalogs.SelectedItem, CatalogListInfo).Catalog
		PopulateFailureCodesCombo()
		PopulateProductGroupsCombo()
		Exit Sub
ErrorHandler: 
		Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.cboCatalogs_Click(sender,e)", New Object(){sender, e}, EA_NORERAISE)
		Call ErrorFunctions.HandleError(True)
	End Sub

	''' <summary>
	''' Add is enabled only when a failure code is selected that is not already in the list. The
	''' comparison ignores case, so the same code cannot be listed twice.
	''' </summary>
	Private Sub cboFailureCodes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFailureCodes.SelectedIndexChanged
		'=====================================================================
		On Error GoTo ErrorHandler
		Dim bEnabled As Boolean
		Dim sCurItem As String
		Dim lStr As Integer
		
		If cboFailureCodes.SelectedIndex < 0 Then
			bEnabled = False
		Else
			sCurItem = cboFailureCodes.Text
			bEnabled = True
			For lStr = 0 To Me.lstFailureCodes.Items.Count - 1
				If 0 = StrComp(sCurItem, CStr(Me.lstFailureCodes.Items.Item(lStr)), CompareMethod.Text) Then
					bEnabled = False
					Exit For
				End If
			Next
		End If
		Me.cmdAdd.Enabled = bEnabled
		Exit Sub
ErrorHandler: 
		Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.cboFailureCodes_Click(sender,e)", New Object(){sender, e}, EA_NORERAISE)
		Call ErrorFunctions.HandleError(True)
	End Sub

	Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
		'=====================================================================
		On Error GoTo ErrorHandler
		If Me.cboFailureCodes.SelectedIndex >= 0 Then
			' The full "code - description" text is stored. cmdOK_Click later cuts each entry back
			' to its code.
			Me.lstFailureCodes.Items.Add(Me.cboFailureCodes.Text)
			'determine if the current focus is on the add button, in which case we advance focus
			If Me.ActiveControl Is Me.cmdAdd Then
				Me.cboFailureCodes.Focus()
			End If
			
			' Add is disabled after adding, so the same entry cannot be added again until the
			' selection changes.
			Me.cmdAdd.Enabled = False
		End If
		
		Exit Sub
ErrorHandler: 
		Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.cmdAdd_Click(sender,e)", New Object(){sender, e}, EA_NORERAISE)
		Call ErrorFunctions.HandleError(True)
	End Sub

	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		'=====================================================================
		On Error GoTo ErrorHandler
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
		Exit Sub
ErrorHandler: 
		Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.cmdCancel_Click(sender,e)", New Object(){sender, e}, EA_NORERAISE)
		Call ErrorFunctions.HandleError(True)
	End Sub

	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		'=====================================================================
		On Error GoTo ErrorHandler
		
		Dim rCatalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog
		Dim sbFailureString As System.Text.StringBuilder
		Dim lIndex As Integer
		Dim lParenIdx As Integer
		Dim sFailCodeString As String
		
		' Nothing is written to the incident unless every validation check passes.
		If ValidateProductIncident Then
			rCatalog = CType(Me.cboCatalogs.SelectedItem, CatalogListInfo).Catalog
			
			mrProdIncident.CatalogID = rCatalog.CatalogConfig.CatalogID
			mrProdIncident.Comments = Me.txtComments.Text
			' The Entity is looked up in the quote settings by the CatalogID assigned two lines
			' above, so that assignment must come first.
			mrProdIncident.Entity = mrQuote.QuoteSettings.Item(mrProdIncident.CatalogID).Entity
			' Both values are cleared here and set again further down from the list and the option
			' buttons.
			mrProdIncident.FailureCode = String.Empty
			mrProdIncident.IncidentMethodID = String.Empty
			mrProdIncident.IncidentQuantity = CInt(Me.txtQuantity.Text)
			
			mrProdIncident.InstallationDate = CDate(Me.txtOriginalOrderDate.Text)
			mrProdIncident.Location = Me.txtLocation.Text
			mrProdIncident.ProductGroup = rCatalog.IncidentProdGroups.Item(Me.cboProductGroup.Text).ProductGroupCode
			
			If Me.optWinNumber.Checked Then
				mrProdIncident.IncidentMethodID = "W"
				' The "G" added here is the character that SetupDialogUI strips with Mid when the
				' dialog is reopened.
				mrProdIncident.PartID = "G" & Me.txtWinNumber.Text
			ElseIf Me.optOrderNo.Checked Then
				mrProdIncident.IncidentMethodID = "O"
				mrProdIncident.OrderNumber = Me.txtOrderNumber.Text
				mrProdIncident.LineNumber = CInt(Me.txtLineNumber.Text)
			ElseIf Me.optOrderNumberUnknown.Checked Then
				mrProdIncident.IncidentMethodID = "O"
				mrProdIncident.OrderNumber = "999999"
			End If
			
			sbFailureString = New System.Text.StringBuilder
			For lIndex = 0 To Me.lstFailureCodes.Items.Count - 1
				If sbFailureString.Length > 0 Then sbFailureString.Append(",")
				sFailCodeString = CStr(Me.lstFailureCodes.Items.Item(lIndex))
				' Each code is the text before " -". For example, "F1 - Leak" gives InStr 3 and
				' Left(…, 2) gives "F1". Two entries produce "F1,F12", the form SetupDialogUI
				' splits.
				lParenIdx = InStr(1, sFailCodeString, " -")
				sbFailureString.Append(Strings.Left(sFailCodeString, lParenIdx - 1))
			Next
			mrProdIncident.FailureCode = sbFailureString.ToString()
			
			' If Save raises an error, control jumps to the handler and the DialogResult and Close
			' lines do not run.
			mrProdIncident.Save()
			
			Me.DialogResult = System.Windows.Forms.DialogResult.OK
			Me.Close()
		End If
		
		Exit Sub
ErrorHandler: 
		Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.cmdOK_Click(sender,e)", New Object(){sender, e}, EA_NORERAISE)
		Call ErrorFunctions.HandleError(True)
	End Sub

	Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
		'=====================================================================
		On Error GoTo ErrorHandler
		Dim lSelected As Integer
		
		' The next selection is worked out before removal. With three items, removing index 2
		' selects index 1, and removing index 0 selects index 0, which then holds the old second
		' item.
		If Me.lstFailureCodes.Items.Count <= 1 Then
			lSelected = -1
		ElseIf Me.lstFailureCodes.SelectedIndex = Me.lstFailureCodes.Items.Count - 1 Then
			' When the last entry is removed, the entry before it becomes the new last one and is
			' selected.
			lSelected = Me.lstFailureCodes.Items.Count - 2
		Else
			lSelected = Me.lstFailureCodes.SelectedIndex
		End If
		
		Me.lstFailureCodes.Items.RemoveAt(Me.lstFailureCodes.SelectedIndex)
		
		If lSelected < 0 Then
			' When no entries remain, nothing can be removed, so Remove is disabled.
			Me.cmdRemove.Enabled = False
		Else
			Me.lstFailureCodes.SelectedIndex = lSelected
		End If
		Exit Sub
ErrorHandler: 
		Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.cmdRemove_Click(sender,e)", New Object(){sender, e}, EA_NORERAISE)
		Call ErrorFunctions.HandleError(True)
	End Sub

	''' <summary>
	''' The order matters: SetupDialogUI searches cboCatalogs for the incident's catalog, so the
	''' combo must be filled first.
	''' </summary>
	Private Sub FProductIncident_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'=====================================================================
		On Error GoTo ErrorHandler
		'code to populate catalogs, product groups, incident methods,
		'incident descriptions, and incident failure codes
		PopulateCatalogCombo()
		
		'code to control aspects of display based on data
		'coming from the ProductIncident business object
		SetupDialogUI()
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
		Exit Sub
ErrorHandler: 
		Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.Form_Load(sender,e)", New Object(){sender, e}, EA_NORERAISE)
		Call ErrorFunctions.HandleError(True)
	End Sub

	Private Sub lstFailureCodes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFailureCodes.SelectedIndexChanged
		'=====================================================================
		On Error GoTo ErrorHandler
		' Remove is enabled only while a list entry is selected.
		cmdRemove.Enabled = lstFailureCodes.SelectedIndex >= 0
		Exit Sub
ErrorHandler: 
		Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.lstFailureCodes_Click(sender,e)", New Object(){sender, e}, EA_NORERAISE)
		Call ErrorFunctions.HandleError(True)
	End Sub

    ''' <summary>
    ''' CheckedChanged fires both for the button being checked and for the one being unchecked.
    ''' Acting only when Checked stops the unchecked button's handler from undoing this one.
    ''' </summary>
    Private Sub optOrderNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOrderNo.CheckedChanged
        '=====================================================================
        On Error GoTo ErrorHandler
        Dim rControl As RadioButton

        If TypeOf sender Is RadioButton Then
            rControl = CType(sender, RadioButton)
            If rControl.Checked Then
                txtOrderNumber.Enabled = True
                ' The Window color marks the enabled fields and the Control color marks the
                ' disabled one.
                txtOrderNumber.BackColor = SystemColors.Window
                txtLineNumber.Enabled = True
                txtLineNumber.BackColor = SystemColors.Window
                txtWinNumber.Enabled = False
                txtWinNumber.BackColor = SystemColors.Control
            End If
        End If
        Exit Sub
ErrorHandler:
        Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.optOrderNo_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        Call ErrorFunctions.HandleError(True)
    End Sub

    Private Sub optWinNumber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWinNumber.CheckedChanged
        '=====================================================================
        On Error GoTo ErrorHandler
        Dim rControl As RadioButton

        If TypeOf sender Is RadioButton Then
            rControl = CType(sender, RadioButton)
            If rControl.Checked Then
                txtOrderNumber.Enabled = False
                txtOrderNumber.BackColor = SystemColors.Control
                txtLineNumber.Enabled = False
                txtLineNumber.BackColor = SystemColors.Control
                txtWinNumber.Enabled = True
                txtWinNumber.BackColor = SystemColors.Window
            End If
        End If
        Exit Sub
ErrorHandler:
        Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.optWinNumber_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        Call ErrorFunctions.HandleError(True)
    End Sub

	Private Sub OnTextBoxEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLocation.Enter, txtWinNumber.Enter, txtOriginalOrderDate.Enter, txtComments.Enter, txtQuantity.Enter, txtLineNumber.Enter, txtOrderNumber.Enter
		'=====================================================================
		On Error GoTo ErrorHandler
		' Runs for every listed text box, so each one has its text handled the same way on entry.
		ControlFunctions.SelectTextOnEnter(CType(sender, System.Windows.Forms.TextBox), False)
		Exit Sub
ErrorHandler: 
		Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.OnTextBoxEnter(sender,e)", New Object(){sender, e}, EA_NORERAISE)
		Call ErrorFunctions.HandleError(True)
	End Sub

    ''' <summary>
    ''' Only the order, line and quantity boxes are filtered here. The WIN box is checked later, in
    ''' ValidateProductIncident.
    ''' </summary>
    Private Sub OnTextBoxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLineNumber.KeyPress, txtOrderNumber.KeyPress, txtQuantity.KeyPress
        '=====================================================================
        On Error GoTo ErrorHandler
        Dim lKeyAscii As Integer

        lKeyAscii = Asc(e.KeyChar)
        If Not ValidationFunctions.IsValidKey(lKeyAscii, ValidationFunctions.KeyValidationTypes.NumKeysDecimalsOnly) Then
            ' A rejected key is turned into Chr(0) and marked Handled, so the text box does not
            ' insert it.
            lKeyAscii = 0
            Beep()
        End If

        e.KeyChar = Chr(lKeyAscii)
        If lKeyAscii = 0 Then
            e.Handled = True
        End If
        Exit Sub
ErrorHandler:
        Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.OnTextBoxKeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        Call ErrorFunctions.HandleError(True)
    End Sub

    ''' <summary>
    ''' Here the order, line and WIN fields are all disabled. When another option is checked later,
    ''' its CheckedChanged handler enables the fields that option needs.
    ''' </summary>
    Private Sub optOrderNumberUnknown_Click(sender As Object, e As EventArgs) Handles optOrderNumberUnknown.Click
        '=====================================================================
        On Error GoTo ErrorHandler

        txtOrderNumber.Enabled = False
        txtOrderNumber.BackColor = SystemColors.Control
        txtLineNumber.Enabled = False
        txtLineNumber.BackColor = SystemColors.Control
        txtWinNumber.Enabled = False
        txtWinNumber.BackColor = SystemColors.Control

        Exit Sub
ErrorHandler:
        Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FProductIncident.optOrderNumberUnknown_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        Call ErrorFunctions.HandleError(True)

    End Sub

End Class
