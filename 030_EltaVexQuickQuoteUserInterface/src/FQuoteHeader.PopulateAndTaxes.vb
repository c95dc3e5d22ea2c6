Imports System.Collections.Generic
Imports System.Linq
Imports EltaVex.CustomFunctions
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Partial Friend Class FQuoteHeader
  Inherits System.Windows.Forms.Form

  Private Sub UpdatePriceVersions()
    Dim endUserNumber As String = String.Empty
    Dim updatedPriceVersion As Boolean = False

    ' A blank end customer box falls back to the customer number from the container settings.
    If Not String.IsNullOrEmpty(Me.uxEndCustomerTextBox.Text) Then
      endUserNumber = Me.uxEndCustomerTextBox.Text
    Else
      endUserNumber = MyQuickQuoteContainerProperty.QQContainer.Settings.CustNum
    End If

    For Each qs As IQuoteSettings In m_quote.QuoteSettings
      Dim catalog As ICatalog = Me.m_catalogManager.Catalogs(qs.CatalogID)
      If catalog IsNot Nothing Then
        ' Check to see if this catalog has an active price version for the end user
        ' and entity included in the order.
        Dim prices As List(Of IPriceVersion) = catalog.PriceVersions.GetValidPriceVersionsByCustomerAndEntity(endUserNumber, qs.Entity, True)

        ' Price versions are looked up in a fixed fallback order: end user with the quote's
        ' entity, then end user with the "*" entity, then the charge customer with the entity,
        ' then the charge customer with "*". The first non-empty result is used.
        If prices.Count = 0 Then ' Check with * entity.
          prices = catalog.PriceVersions.GetValidPriceVersionsByCustomerAndEntity(endUserNumber, "*", True)
        End If

        If prices.Count = 0 Then ' Check the charge cust number.
          Dim chargeCustNum As String = catalog.GetChargeCustForCustNo(endUserNumber, qs.Entity)
          prices = catalog.PriceVersions.GetValidPriceVersionsByCustomerAndEntity(chargeCustNum, qs.Entity, True)

          If prices.Count = 0 Then ' Check with * entity.
            prices = catalog.PriceVersions.GetValidPriceVersionsByCustomerAndEntity(chargeCustNum, "*", True)
          End If
        End If

        ' Default to the first price version if an original isn't found.
        Dim priceVersion As IPriceVersion = Nothing
        If prices.Count > 0 Then
          ' Determine if the quote's original price version is still valid.
          For Each p As IPriceVersion In prices
            If String.Equals(p.VersionCode, qs.PriceVersion, StringComparison.OrdinalIgnoreCase) Then
              priceVersion = p
              Exit For
            End If
          Next

          ' If the quote's stored version is not among the valid ones, the first valid version
          ' replaces it and a reprice is flagged. If no version is valid at any fallback step,
          ' qs.PriceVersion is left as it was and no reprice is flagged.
          If priceVersion Is Nothing Then
            priceVersion = prices(0)
            updatedPriceVersion = True
            qs.PriceVersion = priceVersion.VersionCode
          End If
        End If
      End If
    Next

    ' m_needsReprice is only ever set to True here, so a later call that changes nothing does not
    ' clear an earlier request.
    If updatedPriceVersion Then
      ' Save that the quote needs to be repriced so that the new price version gets used.
      m_needsReprice = True
    End If
  End Sub

  Private Function CheckTax(taxNumber As Integer, taxRate As String, taxDescription As String) As String
    On Error GoTo ERROR_HANDLER
    Dim errorMessage As String = String.Empty
    Dim numericTestValue As Double = -1

    ' Get rid of extra whitespace.
    taxRate = Trim(taxRate)
    taxDescription = Trim(taxDescription)

    ' Determine if the tax rate is numeric.
    If IsNumeric(taxRate) Then numericTestValue = Val(taxRate)

    ' A rate that is zero, negative or not numeric leaves numericTestValue at -1 or below, so no
    ' description is demanded. For example, "7.5" with a blank description fails, while "0" with a
    ' blank description passes.
    If numericTestValue > 0 AndAlso String.IsNullOrEmpty(taxDescription) Then
      errorMessage = String.Format(My.Resources.I18nFQuoteHeader.PleaseEnterADescriptionForTax_0_, taxNumber)
    ElseIf String.IsNullOrEmpty(taxRate) AndAlso Not String.IsNullOrEmpty(taxDescription) Then
      errorMessage = String.Format(My.Resources.I18nFQuoteHeader.PleaseEnterATaxRateForTax_0_, taxNumber)
    End If

    Return errorMessage

ERROR_HANDLER:
    ' When ErrMustStop returns True, Resume re-runs the statement that raised the error.
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.CheckTax(taxNumber,taxRate,taxDescription)", New Object() {taxNumber, taxRate, taxDescription}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Check the form to ensure the taxes take on valid values.
  ''' -Ideas Navigation: Subs and Functions, Check Taxes
  ''' </summary>
  ''' <param name="silent">optional parameter for siltently checking, defaults to true for check on completion</param>
  ''' <returns>True when the form data passes validity checks. False otherwise.</returns>
  ''' <remarks></remarks>
  Private Function CheckTaxes(Optional silent As Boolean = True) As Boolean
    On Error GoTo ERROR_HANDLER
    Dim errorMessage As String = String.Empty
    Dim taxNumber As Integer = 0
    Dim retVal As Boolean = True

    ' Check tax one.
    If retVal Then
      taxNumber += 1
      errorMessage = CheckTax(taxNumber, Me.uxTaxRate1TextBox.Text, Me.uxTaxDescription1TextBox.Text)
      retVal = String.IsNullOrEmpty(errorMessage)
    End If

    ' Check tax two.
    If retVal Then
      ' The second tax is checked only if the first passed. This leaves taxNumber naming the tax
      ' that failed, which the focus logic below relies on.
      taxNumber += 1
      errorMessage = CheckTax(2, Me.uxTaxRate2TextBox.Text, Me.uxTaxDescription2TextBox.Text)
      retVal = String.IsNullOrEmpty(errorMessage)
    End If

    ' The message box and focus change appear only when the caller passes silent = False.
    If Not retVal AndAlso silent = False Then
      Me.uxTabControl.SelectTab(Me.uxDiscountsTaxesTabPage)
      ' Pending messages are processed so the tab page is shown before Focus is called on one of
      ' its boxes.
      Application.DoEvents()

      ' Set focus to the appropriate field.
      If errorMessage.Contains(My.Resources.I18nFQuoteHeader.TaxRate) Then
        If taxNumber = 1 Then
          Me.uxTaxRate1TextBox.Focus()
        Else
          Me.uxTaxRate2TextBox.Focus()
        End If
      Else
        If taxNumber = 1 Then
          Me.uxTaxDescription1TextBox.Focus()
        Else
          Me.uxTaxDescription2TextBox.Focus()
        End If
      End If

      MsgBox(errorMessage, MsgBoxStyle.Exclamation)
    End If

    Return retVal

ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.CheckTaxes(ibSilent)", silent, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Display the additional charges list for the entered entity and PV
  '''   -called from: PopulateAdditionalCharges
  ''' </summary>
  ''' <param name="item">the item being focused on.</param>
  ''' <remarks>
  '''   11-1-2012
  '''     -additional charge auto calc error whereby the charge is not allowed to be manually overhidden even though it is a replacement order
  ''' </remarks>
  Private Sub DisplayAdditionalCharges(ByVal item As ListViewItem)
    On Error GoTo ERROR_HANDLER
    Dim charge As MyAdditionalChargeItem
    Dim autoCalc As Boolean


    charge = CType(item.Tag, MyAdditionalChargeItem)
    If charge IsNot Nothing Then

      With charge
        uxChargeDescriptionLabel.Text = .Description

        If Not String.IsNullOrEmpty(.UnitCharge) Then
          uxChargeNameLabel.Text = String.Format("{0}:", .UnitCharge)
        End If

        uxChargeUserInputTextBox.Text = .UserInput
        uxChargeAmountTextBox.Text = I18nFunctions.ConvertToCurrency(.ChargeAmount)


        autoCalc = .AutoCalc
        ' Auto-calculated charges lock the input box only on replacement orders. Otherwise the
        ' user may type over the value.
        If autoCalc AndAlso Not m_quote.IsReplacementOrder Then
          'If the order is not a replacement, you should never be able to auto calc.
          autoCalc = False
        End If

        If autoCalc = True Then
          uxChargeUserInputTextBox.Enabled = False
          uxChargeUserInputTextBox.BackColor = SystemColors.ButtonFace
        Else
          uxChargeUserInputTextBox.Enabled = True
          uxChargeUserInputTextBox.BackColor = SystemColors.Window
        End If

        ' Re-calculate the user input along with the dependent entries, if necessary.
        If .AutoCalc Then
          Me.CalculateChargeAmount(charge, item, True)
        End If
      End With
    End If


    Exit Sub

ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.DisplayAdditionalCharges(irListItem)", item, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

  End Sub

  ''' <summary>
  ''' Make any changes required to the appearance of this control when changing the
  ''' read-only status.
  ''' </summary>
  ''' <param name="ctrl">Control</param>
  ''' <param name="enable">Access</param>
  ''' <remarks>
  ''' 2-8-2012 -zip selection backcolor error when reseting the ship to info
  ''' </remarks>
  Private Sub EnableControl(ctrl As Control, enable As Boolean)
    On Error GoTo ERROR_HANDLER

    If enable Then
      ctrl.BackColor = SystemColors.Window
    Else
      ' Disabled controls get the Control background so they look inactive. Enabling restores the
      ' Window background, including for the zip combo.
      ctrl.BackColor = SystemColors.Control
    End If
    ctrl.Enabled = enable

    Exit Sub

ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.EnableControl(ctrl,enable)", New Object() {ctrl, enable}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' When enable = false the code is being used to disable the ship to
  '''   controls and set their contents to darker gray - ie the inactivate scheme
  ''' When enable = true, the appearance is reset to the enabled scheme.
  '''   such as when the sold to has been blanked out and set back to usable
  ''' Otherwise, the textboxes are enabled to permit entry
  '''   -called from: HS_CustomerChanged, FillCustomer
  ''' </summary>
  ''' <param name="enable"></param>
  ''' <remarks>
  ''' 2-8-2012 -zip selection backcolor error when reseting the ship to info
  ''' </remarks>
  Private Sub EnableShipToControls(ByVal enable As Boolean)
    On Error GoTo ERROR_HANDLER

    ' All ten ship-to fields are switched together so their colors and enabled state never
    ' disagree.
    Me.EnableControl(uxShipToNameComboBox, enable)
    Me.EnableControl(uxShipToContactTextBox, enable)
    Me.EnableControl(uxShipToAddressTextBox, enable)
    Me.EnableControl(uxShipToCityTextBox, enable)
    Me.EnableControl(uxShipToStateComboBox, enable)
    Me.EnableControl(uxShipToZipComboBox, enable)
    Me.EnableControl(uxShipToCountryComboBox, enable)
    Me.EnableControl(uxShipToPhoneTextBox, enable)
    Me.EnableControl(uxShipToEmailAddressTextBox, enable)
    Me.EnableControl(uxShipToCellPhoneTextBox, enable)

    Exit Sub

ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.EnableShipToControls(enable)", enable, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Private Function GetLastDayOfMonth(iiMonth As Integer, iiYear As Integer) As Integer

    ' Day 0 of the following month rolls back to the last day of iiMonth. For example, month 2 of
    ' a leap year gives 29, and month 12 rolls into the next year and back to 31.
    Return DateSerial(iiYear, iiMonth + 1, 0).Day

  End Function

  ''' <summary>
  ''' Hide the discount portion of the screen.
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub HideDiscountControls()
    On Error GoTo ERROR_HANDLER

    uxDiscountsGroupBox.Visible = False
    ' The taxes group moves up into the hidden discounts group's place so no gap is left, and the
    ' tab caption drops the discount wording.
    uxTaxesGroupBox.Top = uxDiscountsGroupBox.Top
    uxDiscountsTaxesTabPage.Text = My.Resources.I18nFQuoteHeader.Taxes

    Exit Sub

ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.HideDiscountControls", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  'LoadCatalogList
  '10-28-2008 - Change code to pass ProductLineID into DiscountTreeNode
  '9-5-2008
  '-need to keep the fix made today for disables but not picking up a Catalog
  Private Sub LoadCatalogList()
    On Error GoTo ERROR_HANDLER
    Dim sc As ICatalogManager
    Dim repCatId As Guid
    Dim repCat As ICatalog
    Dim node As DiscountTreeNode
    Dim selectedNode As TreeNode
    Dim itemNode As DiscountTreeNode
    Dim tmpRepCat As ICatalog
    Dim detail As IDetail
    Dim prodline As IProductLine
    Dim productLine As IProductLine
    Dim node2 As DiscountTreeNode

    node = Nothing

    sc = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
    repCatId = Nothing
    selectedNode = Nothing

    ' Determine the rep's catalog.
    repCat = Nothing

    ' Check to see if there are any details on this quote.
    prodline = Nothing
    ' The discount repository is rebuilt on every load, then filled from the quote's discounts for
    ' each visible catalog.
    m_discounts = New DiscountRepository
    repCat = Me.m_activeCatalog
    For Each detail In m_quote.Details
      If detail.LineNumber = 1 Then
        repCat = detail.Catalog
        prodline = detail.ProductLine
        Exit For
      End If
    Next

    If sc.Catalogs.Count <> 0 Then

      '***********************************************
      '***LOOP THROUGH CATALOGS
      '***********************************************
      For Each tmpRepCat In sc.Catalogs
        If tmpRepCat.Visible Then
          node = Nothing
          repCatId = tmpRepCat.CatalogConfig.CatalogID

          ' Get cust discounts.
          Dim defaultDiscounts As IDiscountRepository = m_quote.Discounts(repCatId)
          m_discounts.CopyCustomerDiscounts(repCatId, defaultDiscounts.GetCustomerDiscounts(repCatId))
          m_discounts.CopyManufacturerDiscounts(repCatId, defaultDiscounts.GetManufacturerDiscount(repCatId))
          defaultDiscounts = Nothing

          '***********************************************
          '***LOOP THROUGH PRODUCT LINES
          '***********************************************
          For Each productLine In tmpRepCat.ProductLines
            ' A catalog with a single product line becomes one leaf node that carries that line's
            ' discounts. A catalog with several lines becomes a parent node with one child per
            ' line.
            If tmpRepCat.ProductLines.Count = 1 Then

              ' only one product line in the catalog
              ' %%CatalogName, CatalogID, EPCID, ActualDesc, ProductLineID
              node = New DiscountTreeNode(tmpRepCat.CatalogConfig.CatalogName, repCatId, tmpRepCat.CatalogConfig.CompanyEPCID, tmpRepCat.ProductLines(0).Description, productLine.ProductLineID, m_discounts.GetCustomerDiscounts(repCatId)(productLine.ProductLineID), m_discounts.GetManufacturerDiscount(repCatId))

            ElseIf tmpRepCat.ProductLines.Count > 1 Then

              ' The parent node is created when the first product line is reached. Its children
              ' are added to it, so this relies on ProductLines(0) being enumerated first.
              If productLine.ProductLineID = tmpRepCat.ProductLines(0).ProductLineID Then
                ' %%CatalogName, CatalogID
                node = New DiscountTreeNode(tmpRepCat.CatalogConfig.CatalogName, repCatId)
              End If
              ' %%DisplayDesc, CatalogID, EPCID, DisplayDesc, ActualDesc
              node2 = New DiscountTreeNode(productLine.Description, repCatId, tmpRepCat.CatalogConfig.CompanyEPCID, productLine.Description, productLine.ProductLineID, m_discounts.GetCustomerDiscounts(repCatId)(productLine.ProductLineID), m_discounts.GetManufacturerDiscount(repCatId))
              node.Nodes.Add(node2)
            End If

          Next ' productLine


          ' Add catalog node
          If node IsNot Nothing AndAlso Me.uxCatalogTreeView IsNot Nothing Then
            Me.uxCatalogTreeView.Nodes.Add(node)

            ' If this is the rep's catalog then set flag to auto select
            If selectedNode Is Nothing AndAlso repCat IsNot Nothing Then
              If node.CatalogID = repCat.CatalogConfig.CatalogID Then
                selectedNode = node
                ' Now see if already have a product line
                '    Changed so that the first product line would automatically be selected - 10/13/05
                If prodline IsNot Nothing Then
                  For Each itemNode In node.Nodes
                    If prodline.ProductLineID = itemNode.ProductLineID Then
                      selectedNode = itemNode
                      Exit For
                    End If
                  Next
                Else
                  If node.Nodes.Count > 0 Then
                    selectedNode = node.Nodes(0)
                  End If
                End If
              End If
            End If
          End If

        End If
      Next
    End If
    Me.uxCatalogTreeView.ExpandAll()

    If selectedNode IsNot Nothing Then
      Me.uxCatalogTreeView.SelectedNode = selectedNode
    ElseIf Me.uxCatalogTreeView.Nodes.Count > 0 Then
      Me.uxCatalogTreeView.SelectedNode = Me.uxCatalogTreeView.Nodes(0)
    End If


    Exit Sub

ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.LoadCatalogList", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Private Sub PopulateAdditionalCharges()
    On Error GoTo ERROR_HANDLER
    Dim priceVersion As String
    Dim acList As IAdditChargeList
    Dim description As String
    Dim charge As MyAdditionalChargeItem
    Dim userValue As String
    Dim entity As String
    Dim cat As ICatalog
    Dim qs As IQuoteSettings
    Dim item As ListViewItem
    Dim additionalCharge As IAdditionalCharge


    uxChargeListView.BeginUpdate()
    uxChargeListView.Items.Clear()

    For Each cat In m_catalogManager.Catalogs
      If Not cat.Enabled OrElse Not cat.HasReplacementOrderGroup() Then Continue For

      acList = cat.GetAdditChargeList
      qs = m_quote.QuoteSettings(cat.CatalogConfig.CatalogID)
      entity = qs.Entity
      priceVersion = qs.PriceVersion

      Do While acList.Read
        If ComparisonFunctions.IsEntityValid(acList.ValidEntities, entity) Then
          If ComparisonFunctions.Can_Do2(acList.VersionCode, priceVersion) Then
            description = acList.GetDescription(priceVersion)
            userValue = acList.ChargeCode
            ' The charge code is the item key, and SaveAdditionalCharges uses it to match items to
            ' the quote's charges.
            item = uxChargeListView.Items.Add(userValue, description, "")
            charge = New MyAdditionalChargeItem(userValue, description, acList.MidevioChargeUnit, acList.AddFormula, acList.MidevioAutoCalc)
            item.Tag = charge

            ' Recalculate the charge
            If acList.MidevioAutoCalc Then
              Me.CalculateChargeAmount(charge, item, False)
            End If

            ' Values saved on the quote are applied after the auto calculation above, so a stored
            ' UserInput and ChargeAmount always win over the freshly computed ones.
            If m_quote.AdditionalCharges.Contains(userValue) Then
              additionalCharge = m_quote.AdditionalCharges(userValue)
              charge.UserInput = additionalCharge.UserInput
              charge.ChargeAmount = additionalCharge.AdditionalCharge

              ' Bold marks charges that already carry a positive saved amount.
              If additionalCharge.AdditionalCharge > 0 Then item.Font = m_boldFont
            End If
          End If
        End If
      Loop

      ' Only the first catalog that is enabled and has a replacement order group fills the list,
      ' because the loop leaves after that catalog's charges are read.
      Exit For

    Next ' catalogs

    uxChargeListView.EndUpdate()

    Exit Sub

ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.PopulateAdditionalCharges", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

  End Sub

  ''' <summary>
  ''' Populate the card types combobox.
  ''' -called from: FillQuote
  ''' -calls: ControlFunctions.SelectComboItem
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub PopulateCardTypeCombo()
    On Error GoTo ERROR_HANDLER
    Dim oldText As String = Me.uxCardTypeComboBox.Text

    With Me.uxCardTypeComboBox
      .BeginUpdate()
      .Items.Clear()
      .Items.Add("American Express")
      .Items.Add("Discover")
      .Items.Add("MasterCard")
      .Items.Add("Visa")
      ' The previous choice is reselected if still present, else the first item. With no previous
      ' text, nothing is selected.
      If Not String.IsNullOrEmpty(oldText) Then
        ControlFunctions.SelectComboItem(Me.uxCardTypeComboBox, oldText)
        If .SelectedIndex < 0 Then .SelectedIndex = 0
      End If
      .EndUpdate()
    End With

    Exit Sub

ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.PopulateCardTypeCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Populate the card expiration month combobox.
  ''' -called from: FillQuote
  ''' -calls: ControlFunctions.SelectComboItem
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub PopulateCardExpiryMonthCombo()
    On Error GoTo ERROR_HANDLER
    Dim index As Integer
    Dim oldText As String = Me.uxCardExpirationDateMonthComboBox.Text

    With Me.uxCardExpirationDateMonthComboBox
      .BeginUpdate()
      .Items.Clear()
      ' Months are added as unpadded text "1" to "12", so a previous value must match that form to
      ' be reselected.
      For index = 1 To 12
        .Items.Add(CStr(index))
      Next
      If Not String.IsNullOrEmpty(oldText) Then
        ControlFunctions.SelectComboItem(Me.uxCardExpirationDateMonthComboBox, oldText)
        If .SelectedIndex < 0 Then .SelectedIndex = 0
      End If
      .EndUpdate()
    End With

    Exit Sub

ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.PopulateCardExpiryMonthCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Populate the card expiration year combobox.
  ''' -called from: FillQuote
  ''' -calls: ControlFunctions.SelectComboItem
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub PopulateCardExpiryYearCombo()
    On Error GoTo ERROR_HANDLER
    Dim index As Integer
    Dim oldText As String = Me.uxCardExpirationDateYearComboBox.Text

    With Me.uxCardExpirationDateYearComboBox
      .BeginUpdate()
      .Items.Clear()
      ' The year list runs from the current year through ten years ahead, eleven entries, so a
      ' stored year earlier than this falls back to the current year.
      For index = Now.Year To Now.Year + 10
        .Items.Add(CStr(index))
      Next
      If Not String.IsNullOrEmpty(oldText) Then
        ControlFunctions.SelectComboItem(Me.uxCardExpirationDateYearComboBox, oldText)
        If .SelectedIndex < 0 Then .SelectedIndex = 0
      End If
      .EndUpdate()
    End With

    Exit Sub

ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.PopulateCardExpiryYearCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Populate the payment types combobox.
  ''' -calls: ControlFunctions.SelectComboItem
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub PopulatePaymentTypeCombo()
    On Error GoTo ERROR_HANDLER
    Dim oldText As String = Me.uxPaymentTypeComboBox.Text

    With Me.uxPaymentTypeComboBox
      .BeginUpdate()
      .Items.Clear()
      .Items.Add(My.Resources.I18nFQuoteHeader.Credit)
      .Items.Add(My.Resources.I18nFQuoteHeader.Check)
      .Items.Add(My.Resources.I18nFQuoteHeader.Cash)
      .Items.Add(My.Resources.I18nFQuoteHeader.OutsideFinancing)
      If Not String.IsNullOrEmpty(oldText) Then
        ControlFunctions.SelectComboItem(Me.uxPaymentTypeComboBox, oldText)
        If .SelectedIndex < 0 Then .SelectedIndex = 0
      End If
      .EndUpdate()
    End With

    Exit Sub

ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.PopulatePaymentTypeCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' populates the customer name combo box ba recreating the list
  ''' </summary>
  ''' <remarks>
  ''' 20070507: Creates a list of MyCustomerListInfo for the quote
  '''                -Dump the RecId and let .ToString generate yyyy(mm)dd(hhmmss) if name is blank
  '''                -Use the name as entered, to skip the database look-up and extra variable
  ''' </remarks>
  Private Sub PopulateShipToCustomerComboBox()
    On Error GoTo ERROR_HANDLER
    Dim currentText As String
    Dim listOfItems As List(Of MyCustomerListInfo)
    Dim currentSoldTo As Integer = 0
    Dim customer As ICustomer
    Dim currentID As Integer = 0

    ' Save the currently selected sold-to ID if any.
    If Me.uxSoldToNameComboBox.SelectedItem IsNot Nothing Then
      ' The sold-to ID filters the ship-to list below. It stays 0 when no sold-to item is
      ' selected.
      currentSoldTo = CType(Me.uxSoldToNameComboBox.SelectedItem, MyCustomerListInfo).Customer.ItemID
    End If

    currentText = Me.uxShipToNameComboBox.Text

    ' Save the currently selected ship-to customer.
    If Me.uxShipToNameComboBox.SelectedItem IsNot Nothing Then
      currentID = CType(Me.uxShipToNameComboBox.SelectedItem, MyCustomerListInfo).Customer.ItemID
    End If

    Me.uxShipToNameComboBox.Items.Clear()

    ' Create the new list.
    listOfItems = New List(Of MyCustomerListInfo)
    For Each customer In m_customers
      ' A read-only customer collection lists every customer. An editable one lists only customers
      ' tied to the selected sold-to, so with no sold-to selected (ID 0) the list is empty.
      If m_customers.IsReadOnly Then
        ' If read only it doesn't matter if the sold-to has already been selected.
        listOfItems.Add(New MyCustomerListInfo(customer))
      Else
        ' If it's editable then the customer has to have the correct sold-to.
        If customer.SoldToID <> 0 AndAlso customer.SoldToID = currentSoldTo Then
          listOfItems.Add(New MyCustomerListInfo(customer))
        End If
      End If
    Next

    Me.uxShipToNameComboBox.Items.AddRange(listOfItems.ToArray)

    ' Select the existing value if any.
    If Not String.IsNullOrEmpty(currentText) Then
      ControlFunctions.SelectComboItem(Me.uxShipToNameComboBox, currentText)
    End If

    ' Check to make sure the ship-to name is in the list.
    If Me.uxShipToNameComboBox.SelectedIndex = -1 Then
      Me.uxShipToNameComboBox.Text = currentText
    End If

    Exit Sub

ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.PopulateShipToCustomerComboBox", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' populates the customer name combo box ba recreating the list from the existing customers
  ''' -deals with: duplicates, currently selected
  ''' </summary>
  ''' <remarks>
  ''' 20070507: Creates a list of MyCustomerListInfo for the quote
  '''                -Dump the RecId and let .ToString generate yyyy(mm)dd(hhmmss) if name is blank
  '''                -Use the name as entered, to skip the database look-up and extra variable
  ''' </remarks>
  Private Sub PopulateSoldToCustomerComboBox()
    On Error GoTo ERROR_HANDLER
    Dim currentText As String
    Dim listOfItems As List(Of MyCustomerListInfo)
    Dim currentID As Integer = 0
    Dim customer As ICustomer

    ' Save the currently selected text.
    currentText = Me.uxSoldToNameComboBox.Text

    ' Save the currently selected customer.
    If Me.uxSoldToNameComboBox.SelectedItem IsNot Nothing Then
      currentID = CType(Me.uxSoldToNameComboBox.SelectedItem, MyCustomerListInfo).Customer.ItemID
    End If

    Me.uxSoldToNameComboBox.Items.Clear()

    ' Create the new list.
    listOfItems = New List(Of MyCustomerListInfo)
    For Each customer In m_customers
      ' Customers with SoldToID 0 are the sold-to customers. Those with a non-zero SoldToID appear
      ' only in the ship-to list.
      If customer.SoldToID = 0 Then
        listOfItems.Add(New MyCustomerListInfo(customer))
      End If
    Next

    Me.uxSoldToNameComboBox.Items.AddRange(listOfItems.ToArray)

    ' Select the existing value if any.
    If Not String.IsNullOrEmpty(currentText) Then
      ControlFunctions.SelectComboItem(Me.uxSoldToNameComboBox, currentText)
    End If

    ' Check to see if the sold to is in the list.
    If Me.uxSoldToNameComboBox.SelectedIndex = -1 Then
      Me.uxSoldToNameComboBox.Text = currentText
    End If


    Exit Sub

ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.PopulateSoldToCustomerComboBox", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Private Sub SaveAdditionalCharges()
    On Error GoTo ERROR_HANDLER
    Dim charge As MyAdditionalChargeItem
    Dim item As ListViewItem

    For Each item In uxChargeListView.Items
      charge = TryCast(item.Tag, MyAdditionalChargeItem)

      If charge IsNot Nothing Then
        ' See if the charge already exists.
        If m_quote.AdditionalCharges.Contains(charge.ChargeCode) Then
          Dim addCharge As IAdditionalCharge = m_quote.AdditionalCharges(charge.ChargeCode)
          addCharge.UserInput = charge.UserInput
          addCharge.AdditionalCharge = charge.ChargeAmount
          addCharge.Dirty = True
          addCharge = Nothing
        Else
          ' Check to see if a charge needs to be added.
          If String.IsNullOrEmpty(charge.UserInput) OrElse String.Equals(Trim(charge.UserInput), "0", StringComparison.Ordinal) Then
            ' No user input.
            If charge.ChargeAmount = 0 Then
              ' No charge so skip.
              Continue For
            Else
              ' Charge amount with no user input like discount override.
            End If
          Else
            ' User input.
          End If

          ' Add charge to quote.
          m_quote.AdditionalCharges.Add(charge.ChargeCode, charge.Description, charge.UserInput, charge.UnitCharge, charge.AutoCalc, charge.ChargeAmount)
        End If
      End If
    Next

    ' Save the additional charges.
    If m_quote.AdditionalCharges.Count > 0 Then
      ' There are additional charges so save them.
      m_quote.AdditionalCharges.Save()

      m_quote.UpdatePrice()
    End If

    Exit Sub

ERROR_HANDLER:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.SaveAdditionalCharges()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

  End Sub

End Class
