' Builds the quote header dialog and writes its edits back to the quote. The constructor keeps the
' quote, its line items and the active catalog, opens the requested tab and fills the construction
' and building type lists. ApplyChanges runs when edits are accepted. It compares each visible
' catalog's discounts in m_discounts with the quote's own, asks the user how to push any change
' into line items, and saves customer records. It then copies every tab's controls into m_quote,
' decides m_needsReprice and saves the quote. Flags set elsewhere in the class (m_taxInfoChanged,
' m_endCustomerIdChanged, m_chargesInfoChanged) steer which branches run, and m_previousCustomerId
' from the constructor is compared against the edited end customer id.
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Partial Friend Class FQuoteHeader
    Inherits Form

    Private m_InitialLoadCount As Integer = 0
    Private cntConstructionSelectionChanged As Integer = 0
    Private cntBuildingSelectionChanged As Integer = 0
    ''' <summary>
    ''' These four are read from the shared QuickQuote container when the form object is created, so
    ''' every call in this form uses the same catalog manager, settings, customer collection and
    ''' state collection.
    ''' </summary>
    Private ReadOnly m_catalogManager As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
    Private ReadOnly m_settings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    Private ReadOnly m_customers As ICustomerCollection = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Customers
    Private ReadOnly m_states As IStateCollection = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.States

    ''' <summary>
    ''' Public so callers can tell whether the first load has finished; the constructor resets it to
    ''' False.
    ''' </summary>
    Public InitialLoadCompleted As Boolean = False
    ''' <summary>
    ''' Bold variant of the form's own base font, built once for the form's lifetime.
    ''' </summary>
    Private m_boldFont As New Font(MyBase.Font, FontStyle.Bold)

    ''' <summary>
    ''' initialPropPage picks the tab shown first; lineitems maps each quote detail to its line item
    ''' and is stored for use by the rest of the class.
    ''' </summary>
    Public Sub New(ByVal quote As IQuote, ByVal lineitems As Dictionary(Of IDetail, ILineItem), ByVal activeCatalog As ICatalog, ByVal initialPropPage As UIManager.Enumerations.EQuoteHeaderPropertyPages)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        On Error GoTo Block_Err

        ' m_discounts is the settings-side discount store that ApplyChanges compares against the
        ' quote's stored discounts, catalog by catalog.
        m_discounts = New DiscountRepository
        m_loading = False

        InitialLoadCompleted = False

        m_activeCatalog = activeCatalog

        m_quote = quote
        m_lineitems = lineitems
        ' Kept so ApplyChanges can test both the old and the new end customer id when deciding
        ' whether a reprice is forced.
        m_previousCustomerId = quote.SoldTo.EndCustomerID

        uxLotNoTextBox.MaxLength = 25

        'display property page passed in.
        Select Case initialPropPage
            Case UIManager.Enumerations.EQuoteHeaderPropertyPages.eqhpSoldToAddress
                uxTabControl.SelectTab(uxSoldToAddressTabPage)

            Case UIManager.Enumerations.EQuoteHeaderPropertyPages.eqhpShipToAddress
                uxTabControl.SelectTab(uxShipToAddressTabPage)

            Case UIManager.Enumerations.EQuoteHeaderPropertyPages.eqhpDiscountsAndTaxes
                uxTabControl.SelectTab(uxDiscountsTaxesTabPage)

            Case UIManager.Enumerations.EQuoteHeaderPropertyPages.eqhpCharges
                uxTabControl.SelectTab(uxChargesTabPage)

            Case UIManager.Enumerations.EQuoteHeaderPropertyPages.eqhpPayments
                uxTabControl.SelectTab(uxPaymentsTabPage)

            Case UIManager.Enumerations.EQuoteHeaderPropertyPages.eqhpComments
                uxTabControl.SelectTab(uxCommentsTabPage)

            Case UIManager.Enumerations.EQuoteHeaderPropertyPages.eqhpMiscellaneous
                uxTabControl.SelectTab(uxMiscellaneousTabPage)

            ' Any page value not listed falls back to the sold-to address tab, the same as
            ' eqhpSoldToAddress.
            Case Else
                uxTabControl.SelectTab(uxSoldToAddressTabPage)

        End Select

        ' Each entry wraps an enum value; ApplyChanges reads the wrapper's Value, so the saved
        ' quote does not depend on the list order.
        With uxConstructionTypeComboBox.Items
            .Clear()
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.ctSingleStory))
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.ctMultiStory))
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.ctUnknown))
        End With

        With uxBuildingTypeComboBox.Items
            .Clear()
            .Add(New BuildingTypeComboBoxItem(BuildingTypes.btSingle))
            .Add(New BuildingTypeComboBoxItem(BuildingTypes.btDuplex))
            .Add(New BuildingTypeComboBoxItem(BuildingTypes.btMultiUnit))
        End With

        ' Normal exit; without it execution would fall into the error block.
        Exit Sub

Block_Err:
        ' If ErrMustStop returns True, Resume re-runs the statement that failed; otherwise ErrorIn
        ' receives a label and the constructor arguments.
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.InitializeObject(quote,activeCatalog,initialPropPage)", New Object() {quote, activeCatalog, initialPropPage}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Order matters here: discounts and customers are handled first, then the controls are copied
    ''' into m_quote, m_needsReprice is decided, and only then is the quote saved.
    ''' </summary>
    Private Sub ApplyChanges()
        On Error GoTo Block_Err

        Dim customer As ICustomer = Nothing
        Dim newCustomer As ICustomer = Nothing
        Dim existingShiptoCustomerNumber As String = String.Empty
        Dim updatedCatalogList As List(Of Guid)
        Dim linitemDiscountChangemode As UIManager.Enumerations.ELineItemDiscountChangeModes
        Dim isDirty As Boolean
        Dim currentLineItemCnt As Integer

        updatedCatalogList = New List(Of System.Guid)
        ' Held but not read again in this method; later checks read m_quote.Details.Count
        ' directly.
        currentLineItemCnt = m_quote.Details.Count
        isDirty = False

        Me.Cursor = Cursors.WaitCursor

        ' 1) loop over catalogs and compare the quotes 
        '    catalog discounts to the settings discounts
        '    if they are different, then update the quotes discounts
        '    with the updated dicounts
        For Each catalog As ICatalog In m_catalogManager.Catalogs
            ' Hidden catalogs are skipped entirely, so their discount differences never reach
            ' updatedCatalogList.
            If catalog.Visible = True Then
                Dim catalogid As Guid
                Dim customerDiscounts As Dictionary(Of String, IDiscount)
                Dim quoteDiscounts As Dictionary(Of String, IDiscount)
                Dim tmpQuoteDiscount As IDiscount
                Dim tmpCustDiscount As IDiscount
                Dim discountText As String
                Dim quoteDiscountValue As Double
                Dim custDiscountValue As Double
                Dim manufacturerDiscount As IDiscount
                Dim quoteManufacturerDiscount As IDiscount

                catalogid = catalog.CatalogConfig.CatalogID
                ' Quotes compare customer discounts, grouped by key; other documents (sold to an
                ' end customer) compare only the manufacturer discount.
                If m_quote.IsQuote = True Then
                    customerDiscounts = Me.m_discounts.GetCustomerDiscounts(catalogid)
                    quoteDiscounts = m_quote.Discounts(catalogid).GetCustomerDiscounts(catalogid)

                    For Each kvp As KeyValuePair(Of String, IDiscount) In quoteDiscounts
                        tmpQuoteDiscount = quoteDiscounts.Item(kvp.Key)
                        ' Dictionary.Item raises KeyNotFoundException when a quote key is absent
                        ' from customerDiscounts, which sends control to Block_Err.
                        tmpCustDiscount = customerDiscounts.Item(kvp.Key)

                        ' 2) loops over the discount keys and compare the discount values 
                        For Each discDesc As String In kvp.Value.Keys.Union(tmpCustDiscount.Keys)
                            quoteDiscountValue = 0.0
                            custDiscountValue = 0.0

                            If tmpQuoteDiscount.Contains(discDesc) = True Then
                                quoteDiscountValue = tmpQuoteDiscount.Item(discDesc)
                            End If

                            If tmpCustDiscount.Contains(discDesc) = True Then
                                custDiscountValue = tmpCustDiscount.Item(discDesc)
                            End If

                            If quoteDiscountValue <> custDiscountValue Then
                                ' A catalog id is added once per differing description, so the
                                ' list can hold the same id several times; the loop at the EldcYes
                                ' case then calls UpdateLineItemDiscounts once per entry.
                                updatedCatalogList.Add(catalogid)
                            End If


                        Next
                    Next

                Else
                    ' non-quote - sold end customer
                    manufacturerDiscount = m_discounts.GetManufacturerDiscount(catalogid)
                    quoteManufacturerDiscount = m_quote.Discounts(catalogid).GetManufacturerDiscount(catalogid)

                    ' 2) loops over the discount keys and compare the discount values 
                    For Each discDesc As String In manufacturerDiscount.Keys
                        If quoteManufacturerDiscount.Item(discDesc) <> manufacturerDiscount.Item(discDesc) Then
                            updatedCatalogList.Add(catalogid)
                        End If
                    Next


                End If

            End If

        Next

        ' ask the user how to proceed with applying the changes to the line item discounts
        If updatedCatalogList.Count > 0 AndAlso m_quote.Details.Count > 0 Then
            ' isDirty later lets the reprice checkbox force a reprice even when the end customer
            ' id did not change.
            isDirty = True
            linitemDiscountChangemode = MiscFunctions.AskToUpdateAllDiscounts
            Select Case linitemDiscountChangemode

                Case UIManager.Enumerations.ELineItemDiscountChangeModes.EldcYes
                    ' Reprice is flagged only if at least one line item belongs to a changed
                    ' catalog; Exit For stops at the first match.
                    For Each lineitem As IDetail In m_quote.Details
                        If updatedCatalogList.Contains(lineitem.CatalogID) Then
                            m_needsReprice = True
                            Exit For
                        End If
                    Next

                    ' Every catalog is saved, visible or not, not only the changed ones.
                    For Each cat As ICatalog In m_catalogManager.Catalogs
                        SaveCatalogDiscounts(cat)
                    Next

                    For Each catid As Guid In updatedCatalogList
                        ' Nothing is passed as the discounts, unlike the eldcNo branch, which
                        ' passes the quote's own discounts explicitly.
                        QuoteFunctions.UpdateLineItemDiscounts(m_quote, linitemDiscountChangemode, Nothing, catid)
                    Next

                Case UIManager.Enumerations.ELineItemDiscountChangeModes.eldcNo
                    m_needsReprice = False

                    ' This branch walks every catalog, changed or not, and hands each one's
                    ' current quote discounts to UpdateLineItemDiscounts.
                    For Each cat As ICatalog In m_catalogManager.Catalogs
                        Dim catid As Guid
                        Dim disctmp As DiscountRepository
                        Dim quoteDiscounts As IDiscountRepository
                        Dim discounts As Dictionary(Of String, IDiscount)

                        catid = cat.CatalogConfig.CatalogID

                        'Since I am only changing the config one cat at a time I 
                        'now have to get what is currently in the quote and then
                        ' overwrite what I just got from that one cat I just changed 
                        disctmp = New DiscountRepository
                        ' The snapshot of the quote's discounts is taken before
                        ' SaveCatalogDiscounts runs for this catalog.
                        quoteDiscounts = Me.m_quote.Discounts(catid)
                        disctmp.CopyCustomerDiscounts(catid, quoteDiscounts.GetCustomerDiscounts(catid))
                        disctmp.CopyManufacturerDiscounts(catid, quoteDiscounts.GetManufacturerDiscount(catid))
                        quoteDiscounts = Nothing

                        discounts = Nothing
                        If m_quote.IsQuote = True Then
                            ' A copy of the dictionary is passed, so later changes to disctmp do
                            ' not reach the argument.
                            discounts = New Dictionary(Of String, IDiscount)(disctmp.GetCustomerDiscounts(catid))
                        Else
                            ' non-quote - sold end customer
                            discounts = New Dictionary(Of String, IDiscount)
                            ' Non-quote documents send a one-entry dictionary keyed "Standard
                            ' Discounts" that holds the manufacturer discount.
                            discounts.Add("Standard Discounts", disctmp.GetManufacturerDiscount(catid))

                        End If

                        SaveCatalogDiscounts(cat)
                        QuoteFunctions.UpdateLineItemDiscounts(m_quote, linitemDiscountChangemode, discounts, catid)
                    Next

                Case Else
                    ' Any other answer saves no discounts and reloads the catalog list.
                    m_needsReprice = False
                    Me.LoadCatalogList()

            End Select

        Else
            ' persiste settings.discount and quote's 
            ' customer discounts to db

            If updatedCatalogList.Count > 0 Then
                ' Runs only when discounts changed but the quote has no line items, so there is
                ' nothing to update except the stored discounts.
                For Each cat As ICatalog In m_catalogManager.Catalogs
                    SaveCatalogDiscounts(cat)
                Next
            End If

        End If

        ' Save last used country
        If String.IsNullOrEmpty(uxSoldToCountryComboBox.Text) = False Then
            ' Last used countries are stored under this form's Name, one key each for sold-to and
            ' ship-to, and only when the box has text.
            m_settings.WriteProgramSetting(Me.Name, Me.C_KEY_SOLDTOCOUNTRY, uxSoldToCountryComboBox.Text)
        End If
        If String.IsNullOrEmpty(uxShipToCountryComboBox.Text) = False Then
            m_settings.WriteProgramSetting(Me.Name, Me.C_KEY_SHIPTOCOUNTRY, uxShipToCountryComboBox.Text)
        End If

        ' See if user has changed customers.
        If m_customers.IsReadOnly = False Then
            Dim o As MyCustomerListInfo = CType(uxSoldToNameComboBox.SelectedItem, MyCustomerListInfo)
            If Not o Is Nothing Then
                customer = o.Customer
            End If

            If Not customer Is Nothing Then
                ' First see if the taxes have changed.
                Dim bRC As Boolean
                ' This compares only the first two tax entries. For tax 1, a difference counts
                ' only when the stored description is non-empty or the stored rate is non-zero.
                ' The rate is checked only when the description did not already decide. Tax 2 is
                ' checked only if tax 1 showed no difference, and it has no such guards. A blank or
                ' non-numeric rate compares as 0, the rate that Val saves for it below.
                If m_taxInfoChanged Then
                    ' bRC becomes True when the stored default taxes differ from the text boxes;
                    ' only then is the user asked.
                    bRC = False
                    Dim t As ITaxRate
                    If customer.Taxes.Count > 0 Then
                        t = customer.Taxes.Item(0)
                    Else
                        t = Nothing
                    End If
                    If Not t Is Nothing Then
                        If t.Description <> uxTaxDescription1TextBox.Text AndAlso String.IsNullOrEmpty(t.Description) = False Then
                            bRC = True

                        ElseIf t.Rate <> If(IsNumeric(uxTaxRate1TextBox.Text), CSng(uxTaxRate1TextBox.Text), 0) AndAlso t.Rate <> 0 Then
                            bRC = True

                        End If
                    End If
                    If bRC = False Then
                        If customer.Taxes.Count > 1 Then
                            t = customer.Taxes.Item(1)
                        Else
                            t = Nothing
                        End If
                        If Not t Is Nothing Then
                            If t.Description <> uxTaxDescription2TextBox.Text OrElse t.Rate <> If(IsNumeric(uxTaxRate2TextBox.Text), CSng(uxTaxRate2TextBox.Text), 0) Then
                                bRC = True
                            End If
                        End If
                    End If
                    ' Example: stored tax 1 "State" at 6 and the box reads 7, so bRC is True and
                    ' the prompt appears.
                    If bRC = True Then
                        Dim s As String = String.Format(My.Resources.I18nFQuoteHeader.DoYouWantToSaveTheCurrentTaxesAsTheDefault _
                                                        , vbNewLine, customer.Name)
                        Dim y As MsgBoxResult = MsgBox(s, MsgBoxStyle.YesNo, My.Resources.I18nFQuoteHeader.SaveDefaultCustomerTaxes)
                        If y = MsgBoxResult.Yes Then
                            ' Replacing clears the old defaults first. Val turns blank or
                            ' non-numeric text into 0, so that entry is saved with rate 0; a
                            ' negative value such as -1 fails the >= 0 test and is dropped.
                            customer.Taxes.Clear()
                            If Val(uxTaxRate1TextBox.Text) >= 0 Then
                                customer.Taxes.Add(uxTaxDescription1TextBox.Text, CSng(Val(uxTaxRate1TextBox.Text)))
                            End If
                            If Val(uxTaxRate2TextBox.Text) >= 0 Then
                                customer.Taxes.Add(uxTaxDescription2TextBox.Text, CSng(Val(uxTaxRate2TextBox.Text)))
                            End If
                            customer.Dirty = True
                        End If
                    End If
                    ' Reset whether or not the user said Yes, so the same edit does not prompt
                    ' again on a later apply.
                    m_taxInfoChanged = False
                End If

                ' Flush writes the collection only when this customer was marked dirty, either by
                ' the tax prompt or by earlier edits.
                If customer.Dirty Then
                    ' Save any changed info for the end/sold to customer.
                    m_customers.Flush()
                End If

                ' A separate ship-to record is kept only when its name is non-empty and differs
                ' from the sold-to name. A name of spaces passes this test but fails the trimmed
                ' check further down.
                If customer.Name <> uxShipToNameComboBox.Text AndAlso String.IsNullOrEmpty(uxShipToNameComboBox.Text) = False Then
                    Dim tmpstate As String
                    Dim tmpcountry As String

                    tmpstate = Trim(uxShipToStateComboBox.Text)
                    ' Blank state and country are stored as "--" on the customer record; the
                    ' quote's ShipTo below still takes the raw box text.
                    If String.IsNullOrEmpty(tmpstate) = True Then tmpstate = "--"

                    tmpcountry = Trim(uxShipToCountryComboBox.Text)
                    If String.IsNullOrEmpty(tmpcountry) = True Then tmpcountry = "--"

                    If Not uxShipToNameComboBox.SelectedItem Is Nothing Then
                        ' A picked list entry updates that existing customer in place and links it
                        ' to the sold-to customer through SoldToID.
                        newCustomer = (CType(uxShipToNameComboBox.SelectedItem, MyCustomerListInfo)).Customer
                        With newCustomer
                            .Name = uxShipToNameComboBox.Text
                            .Contact = uxShipToContactTextBox.Text
                            .Address = uxShipToAddressTextBox.Text
                            .City = uxShipToCityTextBox.Text
                            .State = tmpstate
                            .Zip = uxShipToZipComboBox.Text
                            .Country = tmpcountry
                            .Phone = uxShipToPhoneTextBox.Text
                            .CellPhone = uxShipToCellPhoneTextBox.Text
                            .EMailAddress = uxShipToEmailAddressTextBox.Text
                            .SoldToID = customer.ItemID
                            .Dirty = True
                        End With
                        m_customers.Flush()
                    Else
                        ' add a new customer to ship-to name
                        Dim id As Integer

                        If String.IsNullOrEmpty(Trim(uxShipToNameComboBox.Text)) = False Then
                            id = 0
                            ' A typed name with no list selection adds a new customer with id 0,
                            ' linked to the sold-to customer's ItemID.
                            newCustomer = m_customers.Add(id, uxShipToNameComboBox.Text, uxShipToContactTextBox.Text,
                                                          uxShipToPhoneTextBox.Text, uxShipToAddressTextBox.Text,
                                                          uxShipToCityTextBox.Text, tmpstate, uxShipToZipComboBox.Text, tmpcountry, Nothing, customer.ItemID, Nothing, uxShipToEmailAddressTextBox.Text, uxShipToCellPhoneTextBox.Text, Nothing)
                        End If
                    End If

                End If
            End If

        End If

        ' Project tab.
        m_quote.Project = uxProjectTextBox.Text
        m_quote.Reference = uxReferenceTextBox.Text
        m_quote.CustomerPO = uxPoNumberTextBox.Text
        m_quote.JobName = uxJobNameTextBox.Text
        m_quote.Phase = uxPhaseTextBox.Text
        m_quote.Model = uxModelTextBox.Text
        m_quote.Elevation = uxElevationTextBox.Text
        m_quote.LotNo = uxLotNoTextBox.Text
        m_quote.ContractNo = uxContractNoTextBox.Text

        m_quote.StoreNumber = uxStoreNumberTextBox.Text
        ' A partly filled mask saves an empty SDA code instead of partial text.
        If uxSDACodextBox.MaskCompleted = True Then
            m_quote.SDACode = uxSDACodextBox.Text
        Else
            m_quote.SDACode = String.Empty
        End If

        If Not uxConstructionTypeComboBox.SelectedItem Is Nothing Then
            m_quote.ConstructionType = CType(uxConstructionTypeComboBox.SelectedItem, ConstructionTypeComboBoxItem).Value
        Else
            ' No selection stores the enum's zero value.
            m_quote.ConstructionType = CType(0, ConstructionTypes)
        End If

        If Not uxBuildingTypeComboBox.SelectedItem Is Nothing Then
            m_quote.QuoteProject.BuildingType = CType(uxBuildingTypeComboBox.SelectedItem, BuildingTypeComboBoxItem).Value
        Else
            m_quote.QuoteProject.BuildingType = CType(0, BuildingTypes)
        End If

        Dim storeDeposit As Double
        ' TryParse leaves storeDeposit at 0 on failure, so text such as "abc" saves a deposit of
        ' 0.
        Double.TryParse(uxStoreDepositTextBox.Text, storeDeposit)
        m_quote.StoreDeposit = storeDeposit

        ' The first checked radio button wins; with none checked the shipping method keeps its
        ' previous value.
        Select Case True
            Case uxShippingMethodNextDayRadioButton.Checked
                m_quote.ShippingMethod = EServiceOrderShippingMethod.eNextDay
            Case uxShippingMethodPriorityRadioButton.Checked
                m_quote.ShippingMethod = EServiceOrderShippingMethod.ePriority
            Case uxShippingMethodGroundRadioButton.Checked
                m_quote.ShippingMethod = EServiceOrderShippingMethod.eGround
        End Select

        ' Start with the end customer
        If customer Is Nothing Then
            Dim o As MyCustomerListInfo = CType(uxSoldToNameComboBox.SelectedItem, MyCustomerListInfo)
            If Not o Is Nothing Then
                customer = o.Customer
            End If
        End If

        With m_quote.SoldTo
            ' A listed customer supplies name, price level and ItemID; typed text alone gives
            ' price level 0 and ItemID 0.
            If Not customer Is Nothing Then
                .Name = customer.Name
                .PriceLevel = customer.PriceLevel
                .ItemID = customer.ItemID

            Else
                .Name = uxSoldToNameComboBox.Text
                .PriceLevel = 0
                .ItemID = 0

            End If
            .Contact = uxSoldToContactTextBox.Text
            .Address = uxSoldToAddressTextBox.Text
            .City = uxSoldToCityTextBox.Text
            .State = uxSoldToStateComboBox.Text
            .Zip = uxSoldToZipComboBox.Text
            .Footer = m_soldToCustomerFooter
            ' Country is cleared when address, city, state and zip are all empty, so a default
            ' country alone never fills an otherwise empty address.
            If String.IsNullOrEmpty(.Address) AndAlso String.IsNullOrEmpty(.City) AndAlso
               String.IsNullOrEmpty(.State) AndAlso String.IsNullOrEmpty(.Zip) Then
                .Country = String.Empty
            Else
                .Country = uxSoldToCountryComboBox.Text
            End If
            .Phone = uxSoldToPhoneTextBox.Text
            .CellPhone = uxSoldToCellPhoneTextBox.Text
            .Fax = uxSoldToFaxTextBox.Text
            .EMailAddress = uxSoldToEmailAddressTextBox.Text
            .EndCustomerID = uxEndCustomerTextBox.Text
        End With

        'These must happen before CodeOfConductChange event fires.
        m_quote.UseEndCustDiscount = uxUseEndCustDiscountCheckBox.Checked
        m_quote.RepriceQuote = uxRepriceQuoteCheckbox.Checked

        Dim changeAllowed As Boolean = False
        Dim tmpid As String = uxEndCustomerTextBox.Text
        ' changeAllowed stays False if CatalogInQuoteHasCatalogDiscounts returns True for either
        ' the new or the previous end customer id.
        If Not Me.CatalogInQuoteHasCatalogDiscounts(tmpid) AndAlso Not CatalogInQuoteHasCatalogDiscounts(m_previousCustomerId) Then
            changeAllowed = True
        End If

        ' A reprice is forced only when all of these hold: the end customer id changed,
        ' changeAllowed is False, the CustNum setting equals "SALES" in any case, the quote has
        ' lines, and end customer discounts are on.
        If m_endCustomerIdChanged AndAlso
           changeAllowed = False AndAlso String.Equals(m_settings.CustNum, "SALES", StringComparison.OrdinalIgnoreCase) AndAlso
           m_quote.Details.Count > 0 AndAlso m_quote.UseEndCustDiscount Then

            m_needsReprice = True

        Else

            ' This branch only sets the flag and never clears it, so a True set in the discount
            ' section above stays True.
            If uxRepriceQuoteCheckbox.Checked AndAlso (isDirty OrElse m_endCustomerIdChanged) Then
                m_needsReprice = True
            End If

        End If

        If m_endCustomerIdChanged Then
            ' Runs after SoldTo.EndCustomerID and UseEndCustDiscount have been copied, so
            ' UpdatePriceVersions sees the new values.
            Me.UpdatePriceVersions()
        End If

        ' Do the same for the ship-to customer.
        If newCustomer Is Nothing Then
            Dim o As MyCustomerListInfo = CType(uxShipToNameComboBox.SelectedItem, MyCustomerListInfo)
            If Not o Is Nothing Then
                newCustomer = o.Customer
            End If
        End If
        ' Same pattern as SoldTo, but ShipTo takes no price level, fax or footer.
        With m_quote.ShipTo
            If Not newCustomer Is Nothing Then
                .Name = newCustomer.Name
                .ItemID = newCustomer.ItemID
            Else
                .Name = uxShipToNameComboBox.Text
                .ItemID = 0
            End If
            .Contact = uxShipToContactTextBox.Text
            .Address = uxShipToAddressTextBox.Text
            .City = uxShipToCityTextBox.Text
            .State = uxShipToStateComboBox.Text
            .Zip = uxShipToZipComboBox.Text
            If String.IsNullOrEmpty(.Address) AndAlso String.IsNullOrEmpty(.City) AndAlso
               String.IsNullOrEmpty(.State) AndAlso String.IsNullOrEmpty(.Zip) Then
                .Country = String.Empty
            Else
                .Country = uxShipToCountryComboBox.Text
            End If
            .Phone = uxShipToPhoneTextBox.Text
            .CellPhone = uxShipToCellPhoneTextBox.Text
            .EMailAddress = uxShipToEmailAddressTextBox.Text
        End With

        ' Discounts tab.
        With m_quote.Taxes
            ' Taxes are rebuilt from scratch. The -1 start value means a box whose text is not
            ' numeric adds no entry; this differs from the default-tax save above, which stores
            ' such a box at rate 0.
            .Clear()
            Dim d As Double = -1
            Dim e As Double = -1

            If IsNumeric(uxTaxRate1TextBox.Text) Then
                ' Numeric text is converted to Double implicitly; example: "6.5" gives d = 6.5 and
                ' one entry "State" at 6.5.
                d = uxTaxRate1TextBox.Text
            End If

            If IsNumeric(uxTaxRate2TextBox.Text) Then
                e = uxTaxRate2TextBox.Text
            End If

            If d >= 0 Then
                .Add(uxTaxDescription1TextBox.Text, d)
            End If
            If e >= 0 Then
                .Add(uxTaxDescription2TextBox.Text, e)
            End If
        End With

        m_quote.AccrueTax2ToTax1 = uxAccrueTax2toTax1CheckBox.Checked
        m_quote.Comments = uxCommentTextBox.Text

        ' Payment details are written only for orders and replacement orders; plain quotes keep
        ' whatever payment data they had.
        If Me.m_quote.IsOrder = True OrElse Me.m_quote.IsReplacementOrder = True Then
            With m_quote.Payments
                Dim tmpStr As String

                If String.IsNullOrEmpty(uxPaymentTypeComboBox.Text) = False Then
                    .PaymentMethod = uxPaymentTypeComboBox.Text
                    ' PaymentType is the list position plus one, so the order of items in the
                    ' payment type box must match the PaymentTypes numbering.
                    .PaymentType = CType(uxPaymentTypeComboBox.SelectedIndex + 1, PaymentTypes)
                End If

                ' Check and card fields are cleared first, so switching payment type does not
                ' leave the other type's data behind. Security code and billing address or zip are
                ' not cleared here; only the card case sets them.
                .CustomerBankInfo = Nothing
                .CheckNumber = Nothing
                .AuthorizationNumber = Nothing
                tmpStr = String.Empty
                .CardExpiryDate = Nothing
                .CardType = Nothing
                .CardLastDigits = Nothing
                ' Per the case comments, 2 is a check and 1 and 4 are credit or debit; any other
                ' type keeps only the cleared fields.
                Select Case uxPaymentTypeComboBox.SelectedIndex + 1
                    Case 2 'check

                        If String.IsNullOrEmpty(uxBankNameTextBox.Text) = False Then .CustomerBankInfo = uxBankNameTextBox.Text
                        If String.IsNullOrEmpty(uxCheckNumberTextBox.Text) = False Then .CheckNumber = uxCheckNumberTextBox.Text
                        If String.IsNullOrEmpty(uxAuthorizationNumber.Text) = False Then .AuthorizationNumber = uxAuthorizationNumber.Text

                    Case 1, 4 'credit/debit
                        If String.IsNullOrEmpty(uxCardExpirationDateMonthComboBox.Text) = False AndAlso String.IsNullOrEmpty(uxCardExpirationDateYearComboBox.Text) = False Then
                            ' Builds year-month-day text, which every culture reads, with the day
                            ' taken from GetLastDayOfMonth. If either box is empty, tmpStr stays
                            ' empty and the expiry stays Nothing.
                            tmpStr = String.Format("{2}-{0}-{1}", uxCardExpirationDateMonthComboBox.Text, GetLastDayOfMonth(uxCardExpirationDateMonthComboBox.Text, uxCardExpirationDateYearComboBox.Text), uxCardExpirationDateYearComboBox.Text)
                        End If

                        ' Card type, like payment type, is stored as the list position plus one.
                        If String.IsNullOrEmpty(uxCardTypeComboBox.Text) = False Then .CardType = uxCardTypeComboBox.SelectedIndex + 1
                        If String.IsNullOrEmpty(uxCardLast4DigitsTextBox.Text) = False Then .CardLastDigits = uxCardLast4DigitsTextBox.Text
                        .CardSecurityCode = uxCardSecurityCodeTextBox.Text
                        .CardBillingAddress = uxCardBillingAddressTextBox.Text
                        .CardBillingZipcode = uxCardBillingZipCodeTextBox.Text

                        ' The expiry is stored only when tmpStr parses as a date; an empty tmpStr
                        ' fails IsDate and leaves it Nothing.
                        If IsDate(tmpStr) = True Then .CardExpiryDate = tmpStr
                End Select
                ' A non-numeric deposit leaves the previous DepositAmount in place.
                If IsNumeric(uxCardDepositAmountTextBox.Text) = True Then
                    .DepositAmount = uxCardDepositAmountTextBox.Text
                End If
            End With
        End If

        ' Charges, store number and store deposit are written here only while the charges tab is
        ' part of the tab control.
        If uxTabControl.TabPages.Contains(uxChargesTabPage) = True Then
            If m_chargesInfoChanged = True Then
                If uxChargeListView.SelectedItems.Count > 0 Then
                    ' Recalculates the selected charge before saving, so an edit still pending in
                    ' that row is included.
                    CalculateChargeAmount(uxChargeListView.SelectedItems(0))
                End If
            End If

            SaveAdditionalCharges()

            m_quote.StoreNumber = uxStoreNumberTextBox.Text

            If IsNumeric(uxStoreDepositTextBox.Text) = True Then
                ' This overwrites the deposit set from the same box above; non-numeric text gives
                ' 0 in both places.
                m_quote.StoreDeposit = uxStoreDepositTextBox.Text
            Else
                m_quote.StoreDeposit = 0
            End If

        End If

        m_quote.Dirty = True
        ' Dirty is set first so Save treats the quote as changed.
        m_quote.Save()

        Dim intConstructionType As Integer
        ' The split below runs after Save, so it changes the quote object in memory after it was
        ' saved.
        intConstructionType = Convert.ToInt32(m_quote.ConstructionType)

        ' A construction value of three or more digits is split when a building type is set.
        ' Example: 123 becomes BuildingType 1 and ConstructionType 23, taken from the first digit
        ' and the next two.
        If m_quote.QuoteProject.BuildingType <> 0 AndAlso intConstructionType.ToString.Length > 2 Then
            m_quote.QuoteProject.BuildingType = Integer.Parse(intConstructionType.ToString.Substring(0, 1))
            m_quote.ConstructionType = Integer.Parse(intConstructionType.ToString.Substring(1, 2))
        End If


        Me.Cursor = Cursors.Default

        Exit Sub

Block_Err:
        ' Same handling as the constructor: Resume retries the failing statement when ErrMustStop
        ' returns True, otherwise ErrorIn is called with the method label and no arguments.
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.ApplyChanges", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)


    End Sub


End Class
