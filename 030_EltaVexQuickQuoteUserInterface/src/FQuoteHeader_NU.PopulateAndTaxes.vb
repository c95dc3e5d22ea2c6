' This partial form code fills the quote header's combo boxes, additional-charge list view and
' discount tree from the quote (m_quote), the catalog manager and the customer list (m_customers),
' checks the two tax fields, and writes edited charges and discounts back to the quote. Each list
' view item's Tag holds a MyAdditionalChargeItem, which carries the user's edits from
' PopulateAdditionalCharges and DisplayAdditionalCharges through to SaveAdditionalCharges.
' LoadCatalogList rebuilds m_discounts as a working copy of the quote's discounts, and
' SaveCatalogDiscounts reads that copy, so the load must run before any save. Every method uses
' the same On Error handler, which either retries the failing statement or reports the error
' through HuntERR31.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports "

Imports System.Linq
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Presenters

#End Region

Partial Friend Class FQuoteHeader_NU
	Inherits System.Windows.Forms.Form

#Region " Constants, Enumerations "

#End Region

#Region " Member Variables "

#End Region

#Region " Controls "

#End Region

	''' <summary>
	''' Resolves the charge item from the list item's Tag and passes it to the three-argument
	''' overload with True. A missing list item, a missing Tag or a Tag of another type passes
	''' Nothing as the charge while still passing the list item.
	''' </summary>
	Private Sub CalculateChargeAmount(lvi As ListViewItem)
		On Error GoTo ErrorHandler

		Dim aci As MyAdditionalChargeItem = Nothing
		If (lvi IsNot Nothing) AndAlso (lvi.Tag IsNot Nothing) Then
			' TryCast gives Nothing for a Tag of another type instead of throwing, so a foreign
			' Tag reaches the overload as Nothing.
			aci = TryCast(lvi.Tag, MyAdditionalChargeItem)
		End If
		CalculateChargeAmount(aci, lvi, True)
		Exit Sub

' When ErrMustStop returns True, Resume re-runs the statement that failed. Otherwise ErrorIn
' reports the error with the method name and its arguments, and the method ends.
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.CalculateChargeAmount(lvi)", lvi, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Checks for valid tax information.
	''' </summary>
	''' <param name="silent">If silent is false then if there are tax errors, shows error messages.</param>
	''' <returns>True if tax information is valid, false otherwise.</returns>
	Private Function CheckTaxes(Optional silent As Boolean = True) As Boolean
		On Error GoTo ErrorHandler

		' Counts which tax slot was checked last. After a failure it tells the focus code below
		' whether slot 1 or slot 2 failed.
		Dim taxes As Integer = 0
		Dim valid As Boolean = True
		Dim message As String = String.Empty

		' valid is still True here, so slot 1 is always checked. Slot 2 is checked only when slot
		' 1 passed, so message holds the first failure found.
		If valid Then
			taxes += 1
			message = CheckTax(taxes, Me.uxTaxRate1TextBox.Text, Me.uxTaxDescription1TextBox.Text)
			valid = String.IsNullOrEmpty(message)
		End If

		If valid Then
			taxes += 1
			message = CheckTax(2, Me.uxTaxRate2TextBox.Text, Me.uxTaxDescription2TextBox.Text)
			valid = String.IsNullOrEmpty(message)
		End If

		' With the default silent = True, callers get only the result, with no tab switch, focus
		' change or message box.
		If (Not valid) AndAlso (Not silent) Then
			Me.uxTabControl.SelectTab(Me.uxDiscountsTaxesTabPage)
			' Lets the tab switch paint before focus moves and the modal message box opens.
			Application.DoEvents()

			' The failing field is picked by whether the message contains the TaxRate resource
			' text. For example, if slot 2 fails with a rate message, taxes is 2 and
			' uxTaxRate2TextBox gets focus; any other message focuses that slot's description box.
			If message.Contains(My.Resources.I18nFQuoteHeader.TaxRate) Then
				If (taxes = 1) Then
					Me.uxTaxRate1TextBox.Focus()
				Else
					Me.uxTaxRate2TextBox.Focus()
				End If
			Else
				If (taxes = 1) Then
					Me.uxTaxDescription1TextBox.Focus()
				Else
					Me.uxTaxDescription2TextBox.Focus()
				End If
			End If
			MsgBox(message, MsgBoxStyle.Exclamation)

		End If

		Return valid

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.CheckTaxes(ibSilent)", silent, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	''' <summary>
	'''     Shows additional charge information with formatting the <c>item</c> text
	'''     values.
	''' </summary>
	''' <param name = "item">Holds the current additional charge item.</param>
	Private Sub DisplayAdditionalCharges(item As ListViewItem)
		On Error GoTo ErrorHandler

		' Get the charge to display
		Dim noChargeItem As MyAdditionalChargeItem = DirectCast(item.Tag, MyAdditionalChargeItem)

		' Check to see whether or not we were successful in getting the charge
		If noChargeItem IsNot Nothing Then
			' Show the information
			uxChargeDescriptionLabel.Text = noChargeItem.Description

			' Show just the name on the unit charge
			If Not String.IsNullOrEmpty(noChargeItem.UnitCharge) Then
				' Shows the unit name followed by a colon. If UnitCharge is empty, the label keeps
				' whatever text it showed before.
				uxChargeNameLabel.Text = String.Format("{0}:", noChargeItem.UnitCharge)
			End If

			uxChargeUserInputTextBox.Text = noChargeItem.UserInput
			uxChargeAmountTextBox.Text = I18nFunctions.ConvertToCurrency(noChargeItem.ChargeAmount)

			' Input is locked only for auto-calculated charges on replacement orders. On any other
			' order, an AutoCalc charge stays editable.
			Dim isReadOnly As Boolean = noChargeItem.AutoCalc

			' Allow orders other than replacement orders to edit the auto-calc charges
			If isReadOnly AndAlso (Not m_quote.IsReplacementOrder) Then
				isReadOnly = False
			End If

			If isReadOnly Then
				uxChargeUserInputTextBox.Enabled = False
				uxChargeUserInputTextBox.BackColor = SystemColors.ButtonFace
			Else
				uxChargeUserInputTextBox.Enabled = True
				uxChargeUserInputTextBox.BackColor = SystemColors.Window
			End If

			' Auto-calculated charges are recalculated each time they are shown, whether or not
			' input is locked.
			If noChargeItem.AutoCalc Then
				CalculateChargeAmount(noChargeItem, item, True)
			End If
		End If
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.DisplayAdditionalCharges(irListItem)", item, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Sets the background colour together with Enabled, using Window when enabled and Control when
	''' disabled, so disabled fields look grey.
	''' </summary>
	Private Sub EnableControl(ctrl As Control, enable As Boolean)
		On Error GoTo ErrorHandler

		If enable Then
			ctrl.BackColor = SystemColors.Window
		Else
			ctrl.BackColor = SystemColors.Control
		End If
		ctrl.Enabled = enable
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.EnableControl(ctrl,enable)", New Object() {ctrl, enable}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	'''     Active or inactive the ship-to information fields here.
	''' </summary>
	''' <param name = "enable">Active/Inactive</param>
	Private Sub EnableShipToControls(enable As Boolean)
		' Applies the same state to all ten ship-to fields, each through EnableControl so colour
		' and Enabled stay paired.
		On Error GoTo ErrorHandler

		EnableControl(uxShipToNameComboBox, enable)
		EnableControl(uxShipToContactTextBox, enable)
		EnableControl(uxShipToAddressTextBox, enable)
		EnableControl(uxShipToCityTextBox, enable)
		EnableControl(uxShipToStateComboBox, enable)
		EnableControl(uxShipToZipComboBox, enable)
		EnableControl(uxShipToCountryComboBox, enable)
		EnableControl(uxShipToPhoneTextBox, enable)
		EnableControl(uxShipToEmailAddressTextBox, enable)
		EnableControl(uxShipToCellPhoneTextBox, enable)
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.EnableShipToControls(enable)", enable, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	'''     Returns the last month day by a given month and a given year.
	''' </summary>
	''' <param name = "iiMonth">Holds the month number.</param>
	''' <param name = "iiYear">Holds the year number.</param>
	''' <returns>Return the last day of the month.</returns>
	''' <remarks>DateSerial() - Returns the date specified by year, month, and day.</remarks>
	Private Function GetLastDayOfMonth(iiMonth As Integer, iiYear As Integer) As Integer
		' DateSerial with day 0 rolls back to the last day of the previous month. Month 4 gives
		' DateSerial(year, 5, 0), which is April 30, so the result is 30. Month 12 uses month 13,
		' which rolls into the next year and back to December 31.
		Return CDate(DateSerial(iiYear, iiMonth + 1, 0)).Day
	End Function

	Private Sub HideDiscountControls()
		On Error GoTo ErrorHandler

		Me.uxDiscountsGroupBox.Visible = False
		' Moves the taxes group up into the space left by the hidden discounts group, and the tab
		' is renamed to show only taxes.
		Me.uxTaxesGroupBox.Top = Me.uxDiscountsGroupBox.Top
		Me.uxDiscountsTaxesTabPage.Text = My.Resources.I18nFQuoteHeader.Taxes
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.HideDiscountControls", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	'''     Load the existed catalogs on the tree view control.
	''' </summary>
	Private Sub LoadCatalogList()
		On Error GoTo ErrorHandler

		Dim catalogManager As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
		Dim catalogId As New Guid()
		Dim catalogNode As DiscountTreeNode = Nothing
		Dim productLineNode As DiscountTreeNode = Nothing
		Dim catalog As ICatalog = Nothing
		Dim productLine As IProductLine = Nothing
		Dim selectedNode As TreeNode = Nothing

		' Rebuilt on each call. SaveCatalogDiscounts later writes this copy back to the quote.
		m_discounts = New DiscountRepository

		' Find catalog and product line of first detail
		catalog = m_activeCatalog
		For Each detail As IDetail In m_quote.Details
			If detail.LineNumber = 1 Then
				catalog = detail.Catalog
				productLine = detail.ProductLine
				Exit For
			End If
		Next

		If catalogManager.Catalogs.Count <> 0 Then
			For Each activeCatalog As ICatalog In catalogManager.Catalogs
				' Catalogs that are not visible get no copied discounts and no tree node.
				If activeCatalog.Visible Then
					catalogId = activeCatalog.CatalogConfig.CatalogID
					Dim discounts As IDiscountRepository = m_quote.Discounts(catalogId)
					' Copies the quote's customer and manufacturer discounts for this catalog into
					' the working repository. The tree nodes below read their discount values from
					' this copy.
					m_discounts.CopyCustomerDiscounts(catalogId, discounts.GetCustomerDiscounts(catalogId))
					m_discounts.CopyManufacturerDiscounts(catalogId, discounts.GetManufacturerDiscount(catalogId))

					discounts = Nothing
					catalogNode = Nothing

					For Each productLineItem As IProductLine In activeCatalog.ProductLines
						' A catalog with one product line becomes a single node that carries that
						' product line's discounts. With more than one, a plain catalog node is
						' made and each product line becomes a child node holding its own
						' discounts.
						If (activeCatalog.ProductLines.Count = 1) Then
							catalogNode = New DiscountTreeNode(activeCatalog.CatalogConfig.CatalogName,
								catalogId,
								activeCatalog.CatalogConfig.CompanyEPCID,
								activeCatalog.ProductLines(0).Description,
								productLineItem.ProductLineID,
								m_discounts.GetCustomerDiscounts(catalogId)(productLineItem.ProductLineID),
								m_discounts.GetManufacturerDiscount(catalogId))

						ElseIf (activeCatalog.ProductLines.Count > 1) Then
							' The catalog node is created only when the loop reaches
							' ProductLines(0). Child nodes are added to it, so this relies on the
							' first item enumerated being ProductLines(0).
							If (productLineItem.ProductLineID = activeCatalog.ProductLines(0).ProductLineID) Then
								catalogNode = New DiscountTreeNode(activeCatalog.CatalogConfig.CatalogName,
									catalogId)
							End If

							productLineNode = New DiscountTreeNode(productLineItem.Description,
								catalogId,
								activeCatalog.CatalogConfig.CompanyEPCID,
								productLineItem.Description,
								productLineItem.ProductLineID,
								m_discounts.GetCustomerDiscounts(catalogId)(productLineItem.ProductLineID),
								m_discounts.GetManufacturerDiscount(catalogId))

							catalogNode.Nodes.Add(productLineNode)
						End If
					Next

					' A visible catalog with no product lines leaves catalogNode as Nothing and
					' adds no node.
					If (catalogNode IsNot Nothing) AndAlso (uxCatalogTreeView IsNot Nothing) Then
						uxCatalogTreeView.Nodes.Add(catalogNode)

						' Only the first catalog node matching the first detail's catalog is
						' chosen. If the first detail's product line matches a child, that child
						' is selected; with no product line known, the first child is selected; if
						' nothing matches, the catalog node itself stays selected.
						If (selectedNode Is Nothing) AndAlso (catalog IsNot Nothing) AndAlso (catalogNode.CatalogID = catalog.CatalogConfig.CatalogID) Then
							'select the product line of the first detail on the quote
							selectedNode = catalogNode
							If (productLine IsNot Nothing) Then
								For Each pln As DiscountTreeNode In catalogNode.Nodes
									If (productLine.ProductLineID = pln.ProductLineID) Then
										selectedNode = pln
										Exit For
									End If
								Next
							ElseIf (catalogNode.Nodes.Count > 0) Then
								selectedNode = catalogNode.Nodes(0)
							End If
						End If
					End If
				End If
			Next
		End If

		uxCatalogTreeView.ExpandAll()

		' With no match, the first root node is selected; an empty tree leaves the selection
		' unchanged.
		If (selectedNode IsNot Nothing) Then
			uxCatalogTreeView.SelectedNode = selectedNode
		ElseIf uxCatalogTreeView.Nodes.Count > 0 Then
			uxCatalogTreeView.SelectedNode = uxCatalogTreeView.Nodes(0)
		End If
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.LoadCatalogList", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	'''     Loads additional charge information and displays it in the additional charge listview.
	''' </summary>
	Private Sub PopulateAdditionalCharges()
		On Error GoTo ErrorHandler

		' Get all of the additional charges
		uxChargeListView.BeginUpdate()
		uxChargeListView.Items.Clear()

		Dim nochargeList As IAdditChargeList

		For Each catalog As ICatalog In m_catalogManager.Catalogs
			' Only the first catalog that is enabled and has a replacement order group supplies
			' charges, because Exit For leaves the loop after it.
			If (catalog.Enabled AndAlso catalog.HasReplacementOrderGroup()) Then

				nochargeList = catalog.GetAdditChargeList()

				Dim qteCatSettings As IQuoteSettings = m_quote.QuoteSettings(catalog.CatalogConfig.CatalogID)
				Dim priceVersion As String = qteCatSettings.PriceVersion

				' Add them one by one
				While nochargeList.Read()

					' A charge is listed only if it is valid for the quote's entity and its
					' version code passes Can_Do2 against the catalog's price version.
					If ComparisonFunctions.IsEntityValid(nochargeList.ValidEntities, qteCatSettings.Entity) AndAlso _
						ComparisonFunctions.Can_Do2(nochargeList.VersionCode, priceVersion) Then

						' Format the display
						Dim tmpDescription As String = nochargeList.GetDescription(priceVersion)

						' Add the item to the list
						Dim noChargeCode As String = nochargeList.ChargeCode
						' The charge code is the item key, and SaveAdditionalCharges uses it to
						' match stored charges.
						Dim item As ListViewItem = uxChargeListView.Items.Add(noChargeCode, tmpDescription, "")
						Dim aci As New MyAdditionalChargeItem(noChargeCode, tmpDescription, nochargeList.MidevioChargeUnit, nochargeList.AddFormula, nochargeList.MidevioAutoCalc)
						item.Tag = aci

						If (nochargeList.MidevioAutoCalc) Then
							' The auto-calculated amount is set first. A charge already stored on
							' the quote then overwrites both the input and the amount below.
							CalculateChargeAmount(aci, item, False)
						End If

						If (m_quote.AdditionalCharges.Contains(noChargeCode)) Then
							With m_quote.AdditionalCharges(noChargeCode)
								aci.UserInput = .UserInput
								aci.ChargeAmount = .AdditionalCharge
								' Charges with a positive stored amount are shown in bold.
								If (.AdditionalCharge > 0) Then
									item.Font = m_boldFont
								End If
							End With
						End If
					End If
				End While

				Exit For
			End If
		Next

		uxChargeListView.EndUpdate()
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.PopulateAdditionalCharges", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Private Sub PopulateCardTypeCombo()
		On Error GoTo ErrorHandler

		' The current text is kept so it can be reselected after the reload. If it no longer
		' matches an item, the first item is selected; empty text leaves nothing selected.
		Dim oldValue As String = uxCardTypeComboBox.Text

		uxCardTypeComboBox.BeginUpdate()
		uxCardTypeComboBox.Items.Clear()

		uxCardTypeComboBox.Items.Add("American Express")
		uxCardTypeComboBox.Items.Add("Discover")
		uxCardTypeComboBox.Items.Add("MasterCard")
		uxCardTypeComboBox.Items.Add("Visa")

		If Not String.IsNullOrEmpty(oldValue) Then
			ControlFunctions.SelectComboItem(uxCardTypeComboBox, oldValue)

			If uxCardTypeComboBox.SelectedIndex < 0 Then
				uxCardTypeComboBox.SelectedIndex = 0
			End If
		End If

		uxCardTypeComboBox.EndUpdate()
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.PopulateCardTypeCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Private Sub PopulateCardExpiryMonthCombo()
		On Error GoTo ErrorHandler

		Dim oldValue As String = uxCardExpirationDateMonthComboBox.Text

		uxCardExpirationDateMonthComboBox.BeginUpdate()
		uxCardExpirationDateMonthComboBox.Items.Clear()

		' Months are added as unpadded text from "1" to "12".
		For i As Integer = 1 To 12 Step 1
			uxCardExpirationDateMonthComboBox.Items.Add(CStr(i))
		Next

		If Not String.IsNullOrEmpty(oldValue) Then
			ControlFunctions.SelectComboItem(uxCardExpirationDateMonthComboBox, oldValue)

			If uxCardExpirationDateMonthComboBox.SelectedIndex < 0 Then
				uxCardExpirationDateMonthComboBox.SelectedIndex = 0
			End If
		End If

		uxCardExpirationDateMonthComboBox.EndUpdate()
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.PopulateCardExpiryMonthCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Private Sub PopulateCardExpiryYearCombo()
		On Error GoTo ErrorHandler

		Dim oldValue As String = uxCardExpirationDateYearComboBox.Text

		uxCardExpirationDateYearComboBox.BeginUpdate()
		uxCardExpirationDateYearComboBox.Items.Clear()

		' Eleven entries, from the current year through ten years ahead.
		For i As Integer = Now.Year To Now.Year + 10 Step 1
			uxCardExpirationDateYearComboBox.Items.Add(CStr(i))
		Next

		If Not String.IsNullOrEmpty(oldValue) Then
			ControlFunctions.SelectComboItem(uxCardExpirationDateYearComboBox, oldValue)

			If uxCardExpirationDateYearComboBox.SelectedIndex < 0 Then
				uxCardExpirationDateYearComboBox.SelectedIndex = 0
			End If
		End If

		uxCardExpirationDateYearComboBox.EndUpdate()
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.PopulateCardExpiryYearCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Private Sub PopulatePaymentTypeCombo()
		On Error GoTo ErrorHandler

		Dim oldValue As String = uxPaymentTypeComboBox.Text

		uxPaymentTypeComboBox.BeginUpdate()
		uxPaymentTypeComboBox.Items.Clear()

		uxPaymentTypeComboBox.Items.Add(My.Resources.I18nFQuoteHeader.Credit)
		uxPaymentTypeComboBox.Items.Add(My.Resources.I18nFQuoteHeader.Check)
		uxPaymentTypeComboBox.Items.Add(My.Resources.I18nFQuoteHeader.Cash)
		uxPaymentTypeComboBox.Items.Add(My.Resources.I18nFQuoteHeader.OutsideFinancing)

		If Not String.IsNullOrEmpty(oldValue) Then
			ControlFunctions.SelectComboItem(uxPaymentTypeComboBox, oldValue)

			If uxPaymentTypeComboBox.SelectedIndex < 0 Then
				uxPaymentTypeComboBox.SelectedIndex = 0
			End If
		End If

		uxPaymentTypeComboBox.EndUpdate()
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.PopulatePaymentTypeCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Private Sub PopulateShipToCustomerComboBox()
		On Error GoTo ErrorHandler

		Dim soldToID As Integer
		Dim oldValue As String = uxShipToNameComboBox.Text
		Dim oldValueID As Integer
		Dim customerInfoList As List(Of MyCustomerListInfo)

		'get selected sold to id
		If Me.uxSoldToNameComboBox.SelectedItem IsNot Nothing Then
			' soldToID stays 0 when no sold-to is selected. In editable mode, customers with
			' SoldToID 0 are excluded below, so the ship-to list is then empty.
			soldToID = DirectCast(Me.uxSoldToNameComboBox.SelectedItem, MyCustomerListInfo).Customer.ItemID
		End If

		If Me.uxShipToNameComboBox.SelectedItem IsNot Nothing Then
			oldValueID = DirectCast(Me.uxShipToNameComboBox.SelectedItem, MyCustomerListInfo).Customer.ItemID
		End If

		uxShipToNameComboBox.Items.Clear()

		' Keep a collection of all the items
		customerInfoList = New List(Of MyCustomerListInfo)
		For Each customer As ICustomer In m_customers
			'populate ship to if read only or sold to id is populated
			'make sure customer is actually associated with the sold to
			If Me.m_customers.IsReadOnly Then
				customerInfoList.Add(New MyCustomerListInfo(customer))
			ElseIf (customer.SoldToID <> 0) AndAlso (customer.SoldToID = soldToID) Then
				customerInfoList.Add(New MyCustomerListInfo(customer))
			End If

		Next

		uxShipToNameComboBox.Items.AddRange(customerInfoList.ToArray())

		If Not String.IsNullOrEmpty(oldValue) Then
			ControlFunctions.SelectComboItem(uxShipToNameComboBox, oldValue)
		End If

		' If the old text matches no item, it is put back as free text so the displayed name is
		' not lost.
		If uxShipToNameComboBox.SelectedIndex = -1 Then
			uxShipToNameComboBox.Text = oldValue
		End If
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.PopulateShipToCustomerComboBox", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Private Sub PopulateSoldToCustomerComboBox()
		On Error GoTo ErrorHandler

		Dim oldValue As String = uxSoldToNameComboBox.Text
		Dim oldValueID As Integer
		Dim customerInfoList As List(Of MyCustomerListInfo)

		If uxSoldToNameComboBox.SelectedItem IsNot Nothing Then
			oldValueID = DirectCast(uxSoldToNameComboBox.SelectedItem, MyCustomerListInfo).Customer.ItemID
		End If

		uxSoldToNameComboBox.Items.Clear()

		customerInfoList = New List(Of MyCustomerListInfo)

		For Each customer As ICustomer In m_customers
			'populate sold to if not ship to
			If customer.SoldToID = 0 Then
				customerInfoList.Add(New MyCustomerListInfo(customer))
			End If
		Next

		uxSoldToNameComboBox.Items.AddRange(customerInfoList.ToArray())

		If Not String.IsNullOrEmpty(oldValue) Then
			ControlFunctions.SelectComboItem(uxSoldToNameComboBox, oldValue)
		End If

		If uxSoldToNameComboBox.SelectedIndex = -1 Then
			uxSoldToNameComboBox.Text = oldValue

		End If
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.PopulateSoldToCustomerComboBox", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	'''     Saves normal additional charge information.
	''' </summary>
	Private Sub SaveAdditionalCharges()
		On Error GoTo ErrorHandler

		For Each item As ListViewItem In uxChargeListView.Items
			Dim aci As MyAdditionalChargeItem = TryCast(item.Tag, MyAdditionalChargeItem)

			If aci IsNot Nothing Then
				' A charge already on the quote is always overwritten and marked Dirty, even when
				' its new amount is zero.
				If (m_quote.AdditionalCharges.Contains(aci.ChargeCode)) Then
					With m_quote.AdditionalCharges(aci.ChargeCode)
						.UserInput = aci.UserInput
						.AdditionalCharge = aci.ChargeAmount
						.Dirty = True
					End With
				Else
					' A new charge is added only if its input is non-empty and not "0" after
					' trimming, or its amount is non-zero. For example, input " 0 " with amount 0
					' is skipped, while input "5" is added.
					If (Not String.IsNullOrEmpty(aci.UserInput) AndAlso (Not String.Equals(Trim(aci.UserInput), "0", StringComparison.Ordinal))) OrElse (aci.ChargeAmount <> 0) Then
						m_quote.AdditionalCharges.Add(aci.ChargeCode, aci.Description, aci.UserInput, aci.UnitCharge, aci.AutoCalc, aci.ChargeAmount)
					Else
						Continue For
					End If
				End If
			End If
		Next

		' Saving and repricing happen only when the quote has at least one charge. If no charge
		' existed and every new one was skipped, nothing is saved.
		If (m_quote.AdditionalCharges.Count > 0) Then
			m_quote.AdditionalCharges.Save()
			m_quote.UpdatePrice()
		End If
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.SaveAdditionalCharges()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Private Sub SaveCatalogDiscounts(catalog As ICatalog)
		On Error GoTo ErrorHandler

		' Skips catalogs that are not visible, matching LoadCatalogList, which copies discounts
		' only for visible catalogs.
		If catalog.Visible Then
			Dim catalogId As Guid = catalog.CatalogConfig.CatalogID

			If (m_discounts.ContainsCatalog(catalogId)) Then
				' Quotes save customer discounts per product line. Anything else saves
				' manufacturer discounts keyed by manufacturer name.
				If (m_quote.IsQuote) Then
					Dim discount As IDiscount
					For Each productLine As IProductLine In catalog.ProductLines
						Dim productLineId As String = productLine.ProductLineID
						discount = Nothing
						' TryGetValue skips product lines that have no discount in the working
						' copy.
						If (Me.m_discounts.GetCustomerDiscounts(catalogId).TryGetValue(productLineId, discount)) Then
							m_quote.Discounts(catalogId).UpdateCustomerProductLineDiscounts(catalogId, productLineId, discount)
						End If
					Next
				Else
					'insert or replace or delete manufacturer discounts
					Dim discount As IDiscount = m_discounts.GetManufacturerDiscount(catalogId)
					Dim discounts As IDiscountRepository = m_quote.Discounts(catalogId)
					For Each manName As String In discount.Keys()
						discounts.UpdateManufacturerDiscount(catalogId, manName, discount.Item(manName))
					Next
				End If
			End If
		End If
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.SaveCatalogDiscounts(catalog)", catalog, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub


	''' <summary>
	'''     Selects the current text in the active control.
	''' </summary>
	Private Sub SelectText()
		On Error GoTo ErrorHandler

		' Selects all text only when the value from ControlFunctions.GetButtonKeyState has the
		' 32768 bit clear, and only for a TextBox. An empty box gives a selection length of 0.
		If (ControlFunctions.GetButtonKeyState() And 32768) = 0 Then
			If TypeOf Me.ActiveControl Is TextBox Then
				Dim oTextBox As TextBox = DirectCast(Me.ActiveControl, TextBox)
				With oTextBox
					.SelectionStart = 0
					.SelectionLength = Len(.Text)
				End With
			End If
		End If
		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.SelectText", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

End Class
