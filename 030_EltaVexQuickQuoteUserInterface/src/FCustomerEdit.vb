' Runs a dialog that creates a new customer or edits an existing one, covering address and contact
' fields, up to two tax rates, and discounts per catalog and product line. The constructor copies
' the discounts of every visible catalog into m_discounts, lays the customer's own saved discounts
' over them, and builds a tree of DiscountTreeNode items. Selecting a product-line node loads its
' discounts into uxMarkupControl, and leaving that control writes edits back to the node and to
' m_discounts. Nothing reaches the customer object until ApplyChanges runs, which Apply and OK
' call only after Validate passes. The enabled state of uxApplyButton acts as the unsaved-changes
' flag: input events turn it on, ApplyChanges turns it off, and OK applies only while it is on.
' Option Compare Text makes the = string comparisons here, such as the "SALES" and "Discounts"
' checks, case-insensitive.
Option Compare Text
#Region " Imports "

Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

#End Region
''' <summary>
''' Modal form; callers read Customer and CustomerDataChanged after it closes to learn what was
''' saved.
''' </summary>
Friend Class FCustomerEdit

#Region " Member Variables "

    ''' <summary>
    ''' Working copy of customer and manufacturer discounts, keyed by catalog ID and then by product
    ''' line ID; edits land here first and are copied into m_customer.Discounts only by
    ''' ApplyChanges.
    ''' </summary>
    Private m_discounts As DiscountRepository
    ''' <summary>
    ''' One slot per tab page, indexed by tab index, holding the control to refocus when that page
    ''' is shown again; sized to TabCount in the constructor.
    ''' </summary>
    Private m_focusControls As Control()
    ''' <summary>
    ''' Reference to the customer that's being edited currently. If it's Nothing, it means that a new customer is requested to be created.
    ''' </summary>
    Private m_customer As ICustomer
    ''' <summary>
    ''' False after construction and True once ApplyChanges has completed, so a caller can tell a
    ''' save happened even if the user later pressed Cancel.
    ''' </summary>
    Private m_dataChanged As Boolean

#End Region

#Region " Public Constructors "

    ''' <summary>
    ''' Creates a new customer.
    ''' </summary>
    Public Sub New()
        ' New customer with every field blank, opening on the address page; Guid.Empty makes the
        ' constructor select the first catalog node.
        Me.New(Nothing, Guid.Empty, ECustomerEditPropPgs.pgAddress, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, _
            String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
    End Sub

    ''' <summary>
    ''' Creates a new customer with an initial name given.
    ''' </summary>
    Public Sub New(ByVal initialCustomerName As String)
        ' New customer with only the name prefilled, for example from text typed elsewhere before
        ' the dialog was opened.
        Me.New(Nothing, Guid.Empty, ECustomerEditPropPgs.pgAddress, initialCustomerName, String.Empty, String.Empty, String.Empty, _
            String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
    End Sub

    ''' <summary>
    ''' Creates a new customer with the initial values given.
    ''' </summary>
    Public Sub New(ByVal initialCustomerName As String, ByVal initialAddress As String, ByVal initialCity As String, ByVal initialState As String, ByVal initialZip As String, ByVal initialCountry As String, ByVal initialPhone As String, ByVal initialFax As String, ByVal initialContact As String, _
                   ByVal initialEndCustomerID As String, ByVal initialEmailAddress As String, ByVal initialCellPhone As String, ByVal initialFooter As String)
        ' The initial values are used only because customer is Nothing here; for an existing
        ' customer the full constructor ignores them.
        Me.New(Nothing, Guid.Empty, ECustomerEditPropPgs.pgAddress, initialCustomerName, initialAddress, initialCity, initialState, initialZip, initialCountry, initialPhone, initialFax, initialContact, _
               initialEndCustomerID, initialEmailAddress, initialCellPhone, initialFooter)
    End Sub

    ''' <summary>
    ''' Edits the given customer.
    ''' </summary>
    Public Sub New(ByVal customer As ICustomer)
        ' Edit mode: all initial* arguments are ignored and the fields are loaded from the
        ' customer instead.
        Me.New(customer, Guid.Empty, ECustomerEditPropPgs.pgAddress, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, _
            String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
    End Sub

    ''' <summary>
    ''' Edits the given customer.
    ''' </summary>
    Public Sub New(ByVal customer As ICustomer, ByVal currentCatalogID As Guid)
        ' When currentCatalogID is not Guid.Empty, no tree node is selected automatically, so the
        ' markup control stays as the constructor left it until the user picks a node.
        Me.New(customer, currentCatalogID, ECustomerEditPropPgs.pgAddress, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, _
                            String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
    End Sub

    ''' <summary>
    ''' Initializes all the controls with the given or default (if the parameters are empty) values.
    ''' </summary>
    Public Sub New(ByVal customer As ICustomer, ByVal currentCatalogID As Guid, ByVal initialPropPage As ECustomerEditPropPgs, ByVal initialCustomerName As String, ByVal initialAddress As String, ByVal initialCity As String, ByVal initialState As String, ByVal initialZip As String, ByVal initialCountry As String, _
                   ByVal initialPhone As String, ByVal initialFax As String, ByVal initialContact As String, ByVal initialEndCustomerID As String, ByVal initialEmailAddress As String, ByVal initialCellPhone As String, ByVal initialFooter As String)

        ' Any failure jumps to HandleError; when ErrMustStop returns True, Resume retries the
        ' failing statement, otherwise the details go to ErrorIn with the arguments listed there.
        On Error GoTo HandleError

        Dim catalog As ICatalog
        Dim catalogID As Guid
        ' Reused for each catalog while the tree is built; reset to Nothing per catalog so that a
        ' catalog with no product lines adds no node.
        Dim tmpNode As DiscountTreeNode = Nothing
        Dim tmpDiscount As IDiscount = Nothing

        InitializeComponent()

        m_customer = customer
        ' The catalog manager is read once and reused by the discount, overlay and tree loops
        ' below.
        Dim quoteEngine = QQContainer.CatalogManager
        m_discounts = New DiscountRepository

        ' Count is used as a condition, so any nonzero count counts as True.
        If quoteEngine.Catalogs.Count Then

            For Each catalog In quoteEngine.Catalogs

                ' Invisible catalogs are skipped in every loop of this form, so they get no
                ' repository entry, no tree node and no saved discounts.
                If Not catalog.Visible Then
                    Continue For
                End If

                catalogID = catalog.CatalogConfig.CatalogID

                ' The first time a catalog ID is seen, both its customer defaults and its
                ' manufacturer discount are copied in; if the ID is already present, for example
                ' from an earlier catalog in this loop, only the customer discounts are refreshed.
                If m_discounts.ContainsCatalog(catalogID) = False Then

                    m_discounts.CopyCustomerDiscounts(catalogID, catalog.CatalogSettings.Discounts.GetCustomerDiscounts(catalogID))
                    m_discounts.CopyManufacturerDiscounts(catalogID, catalog.CatalogSettings.Discounts.GetManufacturerDiscount(catalogID))
                Else

                    ' Each default discount is put into a new Core.Discount through CopyObject, so
                    ' the repository holds its own instances rather than the catalog's.
                    Dim productLineDiscountUpdates As New Dictionary(Of String, IDiscount)
                    For Each keyValuePair In catalog.CatalogSettings.Discounts.GetCustomerDiscounts(catalogID)
                        tmpDiscount = New Core.Discount
                        tmpDiscount.CopyObject(keyValuePair.Value)
                        productLineDiscountUpdates.Add(keyValuePair.Key, tmpDiscount)
                    Next

                    m_discounts.UpdateCustomerCatalogDiscounts(catalogID, productLineDiscountUpdates)
                End If
            Next
        End If

        ' Starts with no manufacturer style; uxCatalogTreeView_AfterSelect sets the real style for
        ' each selected node.
        uxMarkupControl.ManufacturerDiscountStyle = ManufacturerDiscountStyle.None

        ' Only slots 0 (address page, name box) and 1 (discounts and taxes page, tax 1
        ' description) are seeded, matching ECustomerEditPropPgs; any other slot stays Nothing
        ' until SetLastVisitedControl fills it.
        ReDim m_focusControls(uxTabControl.TabCount - 1)
        m_focusControls(0) = uxNameTextBox
        m_focusControls(1) = uxTax1DescriptionTextBox

        ' New customer: the fields come from the initial* arguments, and the tax boxes come from
        ' the global settings.
        If m_customer Is Nothing Then
            uxNameTextBox.Text = initialCustomerName
            ' Countries must be loaded and selected before RefreshStates, because RefreshStates
            ' filters the state list by uxCountryComboBox.Text.
            RefreshCountries(initialCountry)
            RefreshStates(initialState)
            uxAddressTextBox.Text = initialAddress
            uxCityTextBox.Text = initialCity
            uxZipTextBox.Text = initialZip
            uxPhoneTextBox.Text = initialPhone
            uxFaxTextBox.Text = initialFax
            uxContactTextBox.Text = initialContact
            uxEndCustomerIdTextBox.Text = initialEndCustomerID
            uxEmailAddressTextBox.Text = initialEmailAddress
            uxCellPhoneTextBox.Text = initialCellPhone
            uxCustomerFooterTextBox.Text = initialFooter

            With QQContainer.Settings
                ' Settings use tax indexes 1 and 2; a default rate of zero or less leaves both its
                ' description and rate boxes blank, so no tax is saved for it unless the user
                ' types one.
                If .TaxRate(1) > 0 Then
                    uxTax1DescriptionTextBox.Text = .TaxDescription(1)
                    uxTax1RateTextBox.Text = CStr(.TaxRate(1))
                Else
                    uxTax1DescriptionTextBox.Text = String.Empty
                    uxTax1RateTextBox.Text = String.Empty
                End If
                If .TaxRate(2) > 0 Then
                    uxTax2DescriptionTextBox.Text = .TaxDescription(2)
                    uxTax2RateTextBox.Text = CStr(.TaxRate(2))
                Else
                    uxTax2DescriptionTextBox.Text = String.Empty
                    uxTax2RateTextBox.Text = String.Empty
                End If
                uxAccrueTax2toTax1CheckBox.Checked = .AccrueTax2ToTax1
            End With
        Else
            ' Existing customer: the initial* arguments are ignored and every field is loaded from
            ' m_customer.
            uxNameTextBox.Text = m_customer.Name
            uxContactTextBox.Text = m_customer.Contact
            uxAddressTextBox.Text = m_customer.Address
            uxCityTextBox.Text = m_customer.City
            uxZipTextBox.Text = m_customer.Zip
            ' Same order as above: the country is selected first so that the state list is
            ' filtered for it.
            RefreshCountries(m_customer.Country)
            RefreshStates(m_customer.State)
            uxCustomerFooterTextBox.Text = m_customer.Footer
            uxPhoneTextBox.Text = m_customer.Phone
            uxFaxTextBox.Text = m_customer.Fax
            uxEmailAddressTextBox.Text = m_customer.EMailAddress
            uxCellPhoneTextBox.Text = m_customer.CellPhone

            ' If level <> 0 then price levels aren't used in once in Canada, don't show discounts.
            If m_customer.PriceLevel <> 0 Then
                ' show "Taxes" tab not "Discounts and Taxes" tab.
                uxTaxesTabPage.Text = My.Resources.I18nFCustomerEdit.TaxRates
            Else
                ' Fresh copy of one saved customer discount, used to replace the catalog default
                ' held in m_discounts.
                Dim customerDiscounts As IDiscount

                If quoteEngine.Catalogs.Count > 0 Then

                    For Each catalog In quoteEngine.Catalogs

                        catalogID = catalog.CatalogConfig.CatalogID

                        ' Catalogs not already in the repository were invisible in the first loop
                        ' and are skipped here as well.
                        If m_discounts.ContainsCatalog(catalogID) = False Then
                            Continue For
                        End If

                        If catalog.Visible = False Then
                            Continue For
                        End If

                        For Each productLine As IProductLine In catalog.ProductLines

                            ' A saved discount is laid over the default only when both the
                            ' repository and the customer have that product line, so the tree
                            ' shows the customer's values where they exist and the catalog
                            ' defaults elsewhere.
                            If m_discounts.GetCustomerDiscounts(catalogID).ContainsKey(productLine.ProductLineID) = True AndAlso _
                               m_customer.Discounts(catalogID).ContainsKey(productLine.ProductLineID) = True Then

                                customerDiscounts = New Core.Discount
                                customerDiscounts.CopyObject(m_customer.Discounts(catalogID)(productLine.ProductLineID))
                                ' m_discounts gets a copy instead of the customer's own object, so
                                ' the customer stays unchanged until ApplyChanges copies the
                                ' values back.
                                m_discounts.UpdateCustomerProductLineDiscounts(catalogID, productLine.ProductLineID, customerDiscounts)
                            End If
                        Next
                    Next
                End If
            End If

            ' Customer taxes are positional: entry 0 fills the Tax 1 boxes and entry 1 fills the
            ' Tax 2 boxes.
            If m_customer.Taxes.Count > 0 Then
                With m_customer.Taxes(0)
                    uxTax1DescriptionTextBox.Text = .Description
                    ' Formatted to four decimals with a leading digit, so a rate of 0.5 is shown
                    ' as 0.5000.
                    uxTax1RateTextBox.Text = FormatNumber(.Rate, 4, True)
                End With
            End If
            If m_customer.Taxes.Count > 1 Then
                With m_customer.Taxes(1)
                    uxTax2DescriptionTextBox.Text = .Description
                    uxTax2RateTextBox.Text = FormatNumber(.Rate, 4, True)
                End With
            End If
            uxAccrueTax2toTax1CheckBox.Checked = m_customer.AccrueTax2ToTax1
            ' Loaded last; setting these Text values raises TextChanged, which is why the Apply
            ' state is reset further down.
            uxEndCustomerIdTextBox.Text = m_customer.EndCustomerID
        End If

        'Populate catalog tree
        '---------------------
        If quoteEngine.Catalogs.Count Then

            For Each catalog In quoteEngine.Catalogs

                ' Builds one top-level node per visible catalog that has product lines.
                catalogID = catalog.CatalogConfig.CatalogID

                If catalog.Visible = False Then
                    Continue For
                End If

                tmpNode = Nothing
                For Each productLine In catalog.ProductLines

                    If catalog.ProductLines.Count = 1 Then
                        ' A catalog with a single product line becomes one selectable leaf node
                        ' that carries both the customer discount for that line and the catalog's
                        ' manufacturer discount.
                        tmpNode = New DiscountTreeNode(catalog.CatalogConfig.CatalogName, catalogID, catalog.CatalogConfig.CompanyEPCID, _
                                                        catalog.ProductLines(0).Description, _
                                                        productLine.ProductLineID, _
                                                        m_discounts.GetCustomerDiscounts(catalogID)(productLine.ProductLineID), _
                                                        m_discounts.GetManufacturerDiscount(catalogID))

                    ElseIf catalog.ProductLines.Count > 1 Then
                        ' Note that this logic will need to change to accomodate more than two product lines in a catalog that has 
                        ' more than one product line.
                        If productLine.ProductLineID = catalog.ProductLines(0).ProductLineID Then
                            ' The parent node gets only a name and an ID and no product line
                            ' description, which is how uxCatalogTreeView_AfterSelect tells it
                            ' apart and hides the markup control.
                            tmpNode = New DiscountTreeNode(catalog.CatalogConfig.CatalogName, catalogID)
                        End If

                        ' Indexing GetCustomerDiscounts by ProductLineID means every product line
                        ' of a visible catalog must have an entry in m_discounts by this point.
                        Dim productLineNode As New DiscountTreeNode(productLine.Description, catalogID, catalog.CatalogConfig.CompanyEPCID, _
                                                                    productLine.Description, productLine.ProductLineID, _
                                                                    m_discounts.GetCustomerDiscounts(catalogID)(productLine.ProductLineID), _
                                                                    m_discounts.GetManufacturerDiscount(catalogID))
                        tmpNode.Nodes.Add(productLineNode)
                    End If
                Next

                ' Catalogs with no product lines leave tmpNode as Nothing and add nothing to the
                ' tree.
                If tmpNode IsNot Nothing Then
                    uxCatalogTreeView.Nodes.Add(tmpNode)
                End If
            Next
        End If

        If quoteEngine.Catalogs.Count > 0 Then

            If uxCatalogTreeView.Nodes.Count > 0 Then

                If currentCatalogID = Guid.Empty Then

                    ' Selecting the first node raises AfterSelect, which shows that node's
                    ' discounts when it is a product-line node.
                    uxCatalogTreeView.SelectedNode = uxCatalogTreeView.Nodes(0)
                End If
            End If
        End If

        ' With a read-only customer collection, the fields are disabled, and Validate also skips
        ' every check.
        If QQContainer.OrderEngine.Customers.IsReadOnly Then
            LockInputControls()
        End If

        ' This must run after every field has been filled, because the Text assignments above
        ' enabled Apply through OnTextBoxTextChanged. A new customer keeps Apply on so that OK
        ' saves it even without edits; an existing one starts clean.
        If m_customer Is Nothing Then
            uxApplyButton.Enabled = True
        Else
            uxApplyButton.Enabled = False
        End If

        ' In order-center mode the end-customer ID box is hidden, although ApplyChanges still
        ' writes its text.
        If QQContainer.CatalogManager.License.OrderCenterMode Then
            uxEndCustomerIdTextBox.Visible = False
        End If

        ' The enum value is used as the tab index (0 for address, 1 for discounts and taxes).
        uxTabControl.SelectTab(initialPropPage)
        ' Cleared last so that nothing done during construction counts as a saved change.
        m_dataChanged = False
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.InitializeObject(customer,currentCatalogID,initialPropPage,initialCustomerName,initialAddress,initialCity,initialState,initialZip,initialCountry,initialPhone,initialFax,initialContact)", _
                New Object() {customer, currentCatalogID, initialPropPage, initialCustomerName, initialAddress, initialCity, initialState, initialZip, initialCountry, initialPhone, initialFax, initialContact}, _
                EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Copies the form into the customer object, adding the customer to the collection first when
    ''' m_customer is Nothing, and then calls Flush on the collection.
    ''' </summary>
    Private Sub ApplyChanges()

        On Error GoTo HandleError

        Dim catalogDiscount As IDiscount
        Dim customerID As Integer
        Dim customerDiscountsDict As Dictionary(Of String, IDiscount)
        Dim customerDiscounts As Dictionary(Of String, IDiscount)
        Dim discount As Core.Discount

        If m_customer Is Nothing Then
            customerID = -1

            ' The returned object becomes m_customer, so a second Apply in the same dialog updates
            ' this customer instead of adding another one.
            m_customer = QQContainer.OrderEngine.Customers.Add(customerID, uxNameTextBox.Text, uxContactTextBox.Text, uxPhoneTextBox.Text, uxAddressTextBox.Text, uxCityTextBox.Text, uxStateComboBox.Text, uxZipTextBox.Text, uxCountryComboBox.Text, uxFaxTextBox.Text, 0, uxEndCustomerIdTextBox.Text, uxEmailAddressTextBox.Text, uxCellPhoneTextBox.Text, uxCustomerFooterTextBox.Text)
        Else

            m_customer.Name = uxNameTextBox.Text
            m_customer.Contact = uxContactTextBox.Text
            m_customer.Phone = uxPhoneTextBox.Text
            m_customer.Address = uxAddressTextBox.Text
            m_customer.City = uxCityTextBox.Text
            m_customer.State = uxStateComboBox.Text
            m_customer.Zip = uxZipTextBox.Text
            m_customer.Country = uxCountryComboBox.Text
            m_customer.Fax = uxFaxTextBox.Text
            m_customer.EndCustomerID = uxEndCustomerIdTextBox.Text
            m_customer.EMailAddress = uxEmailAddressTextBox.Text
            m_customer.CellPhone = uxCellPhoneTextBox.Text
            m_customer.Footer = uxCustomerFooterTextBox.Text
        End If

        catalogDiscount = Nothing

        ' Only visible catalogs present in m_discounts are written; discounts the customer holds
        ' for other catalogs are left as they are.
        For Each c As ICatalog In QQContainer.CatalogManager.Catalogs

            If m_discounts.ContainsCatalog(c.CatalogConfig.CatalogID) = False Then
                Continue For
            End If

            If c.Visible = False Then
                Continue For
            End If

            For Each p As IProductLine In c.ProductLines

                customerDiscountsDict = m_discounts.GetCustomerDiscounts(c.CatalogConfig.CatalogID)

                ' For each product line in the repository, an existing customer entry is
                ' overwritten in place through CopyObject, and a missing one is added as a new
                ' Core.Discount copy. Product lines with no repository entry are not touched.
                If customerDiscountsDict.TryGetValue(p.ProductLineID, catalogDiscount) Then
                    customerDiscounts = m_customer.Discounts(c.CatalogConfig.CatalogID)

                    If customerDiscounts.ContainsKey(p.ProductLineID) Then
                        customerDiscounts(p.ProductLineID).CopyObject(catalogDiscount)
                    Else
                        discount = New Core.Discount
                        discount.CopyObject(catalogDiscount)
                        customerDiscounts.Add(p.ProductLineID, discount)
                    End If
                End If
            Next
        Next

        ' Taxes are rebuilt from scratch: a box is stored only when Val of its rate is positive,
        ' so a blank, zero or negative rate adds nothing. If only Tax 2 is positive, it becomes
        ' entry 0 and is shown in the Tax 1 boxes when the customer is loaded again.
        m_customer.Taxes.Clear()
        If Val(uxTax1RateTextBox.Text) > 0 Then
            m_customer.Taxes.Add(uxTax1DescriptionTextBox.Text, CDbl(uxTax1RateTextBox.Text))
        End If
        If Val(uxTax2RateTextBox.Text) > 0 Then
            m_customer.Taxes.Add(uxTax2DescriptionTextBox.Text, CDbl(uxTax2RateTextBox.Text))
        End If
        m_customer.AccrueTax2ToTax1 = uxAccrueTax2toTax1CheckBox.Checked

        ' The customer is marked Dirty before Flush is called on the collection; keep that order.
        m_customer.Dirty = True
        QQContainer.OrderEngine.Customers.Flush()

        ' Turning Apply off here stops OK from applying the same edits a second time;
        ' m_dataChanged records that a save happened.
        uxApplyButton.Enabled = False
        m_dataChanged = True
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.ApplyChanges", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Disables every field input used for saving; the catalog tree and markup control are not
    ''' changed here.
    ''' </summary>
    Private Sub LockInputControls()

        On Error GoTo HandleError

        uxNameTextBox.Enabled = False
        uxContactTextBox.Enabled = False
        uxAddressTextBox.Enabled = False
        uxCityTextBox.Enabled = False
        uxStateComboBox.Enabled = False
        uxZipTextBox.Enabled = False
        uxCountryComboBox.Enabled = False
        uxPhoneTextBox.Enabled = False
        uxFaxTextBox.Enabled = False
        uxEmailAddressTextBox.Enabled = False
        uxTax1DescriptionTextBox.Enabled = False
        uxTax2DescriptionTextBox.Enabled = False
        uxTax1RateTextBox.Enabled = False
        uxTax2RateTextBox.Enabled = False
        uxEndCustomerIdTextBox.Enabled = False
        uxCellPhoneTextBox.Enabled = False
        uxCustomerFooterTextBox.Enabled = False
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.LockInputControls", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Loads the country names once, when the list is empty, and then selects currentCountry by
    ''' prefix.
    ''' </summary>
    Private Sub RefreshCountries(ByVal currentCountry As String)

        On Error GoTo HandleError

        uxCountryComboBox.BeginUpdate()

        Dim itemCollection As System.Windows.Forms.ComboBox.ObjectCollection = uxCountryComboBox.Items

        If itemCollection.Count <= 0 Then

            itemCollection.Clear()

            For Each c As Interfaces.OrderEngine.ICountry In QQContainer.OrderEngine.Countries
                itemCollection.Add(c.Name)
            Next
        End If

        itemCollection = Nothing

        If String.IsNullOrEmpty(currentCountry) = False Then
            ' FindString is a case-insensitive prefix match that returns -1 when nothing matches,
            ' so an unknown country clears the selection; an empty argument leaves the current
            ' selection alone.
            uxCountryComboBox.SelectedIndex = uxCountryComboBox.FindString(currentCountry)
        End If

        uxCountryComboBox.EndUpdate()
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.RefreshCountries(currentCountry)", currentCountry, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' List item that shows a state's abbreviation through ToString while keeping the whole IState,
    ''' so uxStateComboBox_Validating can read the state's Country from SelectedItem.
    ''' </summary>
    Private NotInheritable Class MyStateListItem
        Private m_state As Interfaces.OrderEngine.IState

        Public Sub New(ByVal state As Interfaces.OrderEngine.IState)
            Me.m_state = state
        End Sub

        Public ReadOnly Property State() As Interfaces.OrderEngine.IState
            Get
                Return Me.m_state
            End Get
        End Property

        Public Overrides Function ToString() As String
            ' This text is what the combo box displays and what FindString searches, so states are
            ' matched by abbreviation prefix.
            Return Me.m_state.Abbrev
        End Function
    End Class

    ''' <summary>
    ''' Rebuilds the state list on every call, filtered by the text currently in the country box,
    ''' and then selects currentState by abbreviation prefix.
    ''' </summary>
    Private Sub RefreshStates(ByVal currentState As String)

        On Error GoTo HandleError

        uxStateComboBox.BeginUpdate()

        Dim itemCollection As System.Windows.Forms.ComboBox.ObjectCollection = uxStateComboBox.Items

        'clear the list
        itemCollection.Clear()

        For Each s As Interfaces.OrderEngine.IState In QQContainer.OrderEngine.States

            ' With no country chosen, every state is listed. Otherwise only states whose Country
            ' equals the country text (ignoring case, so "canada" matches "Canada") are listed,
            ' plus any entry whose abbreviation is exactly "--".
            If String.IsNullOrEmpty(uxCountryComboBox.Text) = False Then

                If String.Equals(uxCountryComboBox.Text, s.Country, StringComparison.OrdinalIgnoreCase) OrElse _
                    String.Equals(s.Abbrev, "--", StringComparison.Ordinal) Then

                    itemCollection.Add(New MyStateListItem(s))
                End If
            Else
                itemCollection.Add(New MyStateListItem(s))
            End If
        Next

        itemCollection = Nothing

        If String.IsNullOrEmpty(currentState) = False Then
            ' As with countries, a state not found in the filtered list gives -1 and clears the
            ' selection.
            uxStateComboBox.SelectedIndex = uxStateComboBox.FindString(currentState)
        End If

        uxStateComboBox.EndUpdate()
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.RefreshStates(currentState)", currentState, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Stores the active control under the current tab index, so FCustomerEdit_Activated and
    ''' uxTabControl_Click can restore focus to it; called from OnTextBoxEnter.
    ''' </summary>
    Private Sub SetLastVisitedControl()

        On Error GoTo HandleError

        m_focusControls(uxTabControl.SelectedIndex) = Me.ActiveControl
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.SetLastVisitedControl", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' The discounts are loaded into the markup control before CheckPanels runs on them.
    ''' </summary>
    Private Sub ShowCatalogDiscounts(ByVal customerDiscounts As IDiscount, ByVal manufacturerDiscounts As IDiscount)

        On Error GoTo HandleError

        uxMarkupControl.InitializeObject(customerDiscounts, manufacturerDiscounts)
        uxMarkupControl.CheckPanels()
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.ShowCatalogDiscounts(discounts)", customerDiscounts, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Returns True when the form can be saved. silent defaults to True; with False, the first
    ''' failure also switches to its tab, focuses the field and shows a message box.
    ''' </summary>
    Private Function Validate(Optional ByVal silent As Boolean = True) As Boolean

        On Error GoTo HandleError

        Dim errorCode As Integer
        Dim focusControl As Control
        Dim errorMessage As String
        Dim isValid As Boolean = True

        errorCode = -1
        focusControl = Nothing
        errorMessage = Nothing

        If QQContainer.OrderEngine.Customers.IsReadOnly = False Then

            ' Select Case True takes the first case that is true, so only one problem is reported
            ' per call. Example: a blank name together with a Tax 1 rate of 5 and no description
            ' reports only the name.
            Select Case True

                Case String.IsNullOrEmpty(Trim(uxNameTextBox.Text))
                    isValid = False
                    errorCode = 0
                    focusControl = uxNameTextBox
                    errorMessage = My.Resources.I18nFCustomerEdit.PleaseEnterACustomerName

                ' Val of a blank or non-numeric rate is 0, so a description is required only when
                ' a positive rate was entered.
                Case Val(uxTax1RateTextBox.Text) > 0 AndAlso String.IsNullOrEmpty(uxTax1DescriptionTextBox.Text)
                    isValid = False
                    ' errorCode doubles as the tab index: 0 is the address page, and 1 is the
                    ' discounts and taxes page for both tax problems.
                    errorCode = 1
                    focusControl = uxTax1DescriptionTextBox
                    errorMessage = My.Resources.I18nFCustomerEdit.PleaseEnterADescriptionForTax1

                Case Val(uxTax2RateTextBox.Text) > 0 AndAlso String.IsNullOrEmpty(uxTax2DescriptionTextBox.Text)
                    isValid = False
                    errorCode = 1
                    focusControl = uxTax2DescriptionTextBox
                    errorMessage = My.Resources.I18nFCustomerEdit.PleaseEnterADescriptionForTax2

            End Select
        End If

        If isValid = False AndAlso silent = False Then

            ' When the collection is read-only, errorCode stays at -1, so no tab switch is
            ' attempted.
            If errorCode >= 0 AndAlso errorCode < uxTabControl.TabCount Then
                uxTabControl.SelectTab(errorCode)
                ' Lets the tab switch finish so the field on the new page can take focus.
                Application.DoEvents()
            End If

            If focusControl IsNot Nothing Then

                If focusControl.CanFocus Then
                    focusControl.Focus()
                End If
            End If

            If String.IsNullOrEmpty(errorMessage) = False Then
                MsgBox(errorMessage, MsgBoxStyle.Information)
            End If
        End If
        Return isValid
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.Validate(silent)", silent, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

#End Region

#Region " Events "

    ''' <summary>
    ''' Delete clears the country selection.
    ''' </summary>
    Private Sub uxCountryComboBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles uxCountryComboBox.KeyDown

        On Error GoTo HandleError

        If e.KeyCode = Keys.Delete Then
            uxCountryComboBox.SelectedIndex = -1
        End If
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.uxCountryComboBox_KeyDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' When the user leaves the country box, Apply is enabled and the state list is rebuilt for the
    ''' new country, keeping the current state only if its abbreviation is still in the list.
    ''' </summary>
    Private Sub uxCountryComboBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles uxCountryComboBox.Validating

        On Error GoTo HandleError

        'make Save available
        uxApplyButton.Enabled = True

        RefreshStates(uxStateComboBox.Text)
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.uxCountryComboBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Delete clears the state selection.
    ''' </summary>
    Private Sub uxStateComboBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles uxStateComboBox.KeyDown

        On Error GoTo HandleError

        If e.KeyCode = Keys.Delete Then
            uxStateComboBox.SelectedIndex = -1
        End If
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.uxStateComboBox_KeyDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Choosing a state sets the country to that state's country; together with the country handler
    ''' this keeps the two boxes consistent.
    ''' </summary>
    Private Sub uxStateComboBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles uxStateComboBox.Validating

        On Error GoTo HandleError

        Dim state As Interfaces.OrderEngine.IState
        Dim item As MyStateListItem

        'make Save available
        uxApplyButton.Enabled = True

        If uxStateComboBox.SelectedItem IsNot Nothing Then
            ' RefreshStates adds only MyStateListItem objects, so the cast matches every item in
            ' the list.
            item = DirectCast(uxStateComboBox.SelectedItem, MyStateListItem)
            state = item.State
            ' The country list is already loaded by now, so RefreshCountries only reselects it.
            RefreshCountries(state.Country)
        End If
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.uxStateComboBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' The checkbox has no TextChanged event, so it turns Apply on here.
    ''' </summary>
    Private Sub chkAccrueTax2toTax1_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxAccrueTax2toTax1CheckBox.CheckStateChanged
        uxApplyButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Saves without closing; Apply is disabled again once ApplyChanges succeeds.
    ''' </summary>
    Private Sub uxApplyButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxApplyButton.Click

        On Error GoTo HandleError

        If Validate(False) Then
            ApplyChanges()
        End If
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.cmdApply_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Closes without applying pending edits; anything already saved through Apply stays saved and
    ''' is reported by CustomerDataChanged.
    ''' </summary>
    Private Sub uxCancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxCancelButton.Click

        On Error GoTo HandleError

        'set dialog result to cancel
        Me.DialogResult = DialogResult.Cancel

        'close the form
        Me.Close()
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Validation runs even when nothing changed; edits are applied only while Apply is enabled,
    ''' meaning unsaved edits exist or a new customer has not been added yet.
    ''' </summary>
    Private Sub uxOkButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxOkButton.Click

        On Error GoTo HandleError

        If Validate(False) Then
            If uxApplyButton.Enabled Then ApplyChanges()
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Returns focus to the control last used on the current tab; slots still holding Nothing are
    ''' skipped.
    ''' </summary>
    Private Sub FCustomerEdit_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        On Error GoTo HandleError

        Dim focusControl As Control = m_focusControls(uxTabControl.SelectedIndex)

        If focusControl IsNot Nothing Then

            If focusControl.CanFocus Then
                focusControl.Focus()
            End If
        End If
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.Activated(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Escape (27) cancels and closes the dialog, the same as uxCancelButton_Click.
    ''' </summary>
    Private Sub FCustomerEdit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        On Error GoTo HandleError

        Dim keyAscii As Integer = Asc(e.KeyChar)

        If 27 = keyAscii Then  'escape key closes the form
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If

        e.KeyChar = Chr(keyAscii)
        ' A character code of 0 is marked Handled so that nothing is typed.
        If 0 = keyAscii Then e.Handled = True
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.Form_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' When the tab is clicked, focus moves to the control remembered for the newly selected page.
    ''' </summary>
    Private Sub uxTabControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxTabControl.Click

        On Error GoTo HandleError

        Dim tabIndex As Integer = Me.uxTabControl.SelectedIndex

        'give focus to the first control in the tab page, that can get focus
        Dim focusControl As Control = m_focusControls(tabIndex)

        ' Focus is moved only when the 32768 bit of GetButtonKeyState's result is clear, and only
        ' to a control that is enabled, visible and able to take focus.
        If (GetButtonKeyState() And 32768) = 0 Then 'mouse or keyboard changed the tab
            If focusControl IsNot Nothing AndAlso focusControl.Enabled AndAlso focusControl.Visible AndAlso focusControl.CanFocus Then
                focusControl.Focus()
            End If
        End If

        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.uxTabControl_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Any edit to a text field makes Apply available. This also fires for Text assignments made in
    ''' code, which the constructor relies on when it resets Apply at the end.
    ''' </summary>
    Private Sub OnTextBoxTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxNameTextBox.TextChanged, _
                                                                                uxContactTextBox.TextChanged, _
                                                                                uxAddressTextBox.TextChanged, _
                                                                                uxCityTextBox.TextChanged, _
                                                                                uxZipTextBox.TextChanged, _
                                                                                uxPhoneTextBox.TextChanged, _
                                                                                uxFaxTextBox.TextChanged, _
                                                                                uxEndCustomerIdTextBox.TextChanged, _
                                                                                uxEmailAddressTextBox.TextChanged, _
                                                                                uxTax1DescriptionTextBox.TextChanged, _
                                                                                uxTax2DescriptionTextBox.TextChanged, _
                                                                                uxCustomerFooterTextBox.TextChanged, _
                                                                                uxTax1RateTextBox.TextChanged, _
                                                                                uxTax2RateTextBox.TextChanged, _
                                                                                uxCellPhoneTextBox.TextChanged

        On Error GoTo HandleError

        'give control to the apply button
        uxApplyButton.Enabled = True
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.OnTextBoxTextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Remembers the entered box for focus restoration and selects its text, so typing replaces the
    ''' old value.
    ''' </summary>
    Private Sub OnTextBoxEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxNameTextBox.Enter, _
                                                                            uxContactTextBox.Enter, _
                                                                            uxAddressTextBox.Enter, _
                                                                            uxCityTextBox.Enter, _
                                                                            uxZipTextBox.Enter, _
                                                                            uxPhoneTextBox.Enter, _
                                                                            uxFaxTextBox.Enter, _
                                                                            uxEndCustomerIdTextBox.Enter, _
                                                                            uxEmailAddressTextBox.Enter, _
                                                                            uxTax1DescriptionTextBox.Enter, _
                                                                            uxTax2DescriptionTextBox.Enter, _
                                                                            uxCustomerFooterTextBox.Enter, _
                                                                            uxTax1RateTextBox.Enter, _
                                                                            uxTax2RateTextBox.Enter, _
                                                                            uxCellPhoneTextBox.Enter

        On Error GoTo HandleError

        'keep track of the last visited control in this tab page for focus restoration
        SetLastVisitedControl()

        'select all of the text in the text box as it receives focus
        SelectTextOnEnter(DirectCast(sender, TextBox), False)
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Filters key presses in the rate boxes: any key IsValidKey rejects for decimal input becomes
    ''' character 0 and is marked Handled, so it never reaches the box.
    ''' </summary>
    Private Sub OnTaxRateKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uxTax1RateTextBox.KeyPress, _
                                                                                                                      uxTax2RateTextBox.KeyPress

        On Error GoTo HandleError

        Dim keyAscii As Integer = Asc(e.KeyChar)
        Const decimalValidation = KeyValidationTypes.Decimal

        If IsValidKey(keyAscii, decimalValidation) = False Then
            keyAscii = 0
        End If

        e.KeyChar = Chr(keyAscii)

        If 0 = keyAscii Then e.Handled = True
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.OnTaxRateKeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Checks a rate box when it loses focus. An empty value is accepted. Non-numeric text, 100 or
    ''' above, and -100 or below are rejected with a message while focus stays in the box. Any other
    ''' value is reformatted to four decimals, so 7.5 becomes 7.5000.
    ''' </summary>
    Private Sub OnTaxRateValidating(ByVal sender As Object, ByVal e As ComponentModel.CancelEventArgs) Handles uxTax2RateTextBox.Validating, _
                                                                                                               uxTax1RateTextBox.Validating

        On Error GoTo HandleError

        Dim tb As TextBox = DirectCast(sender, TextBox)
        Dim Text As String = tb.Text
        Dim cancel As Boolean = e.Cancel

        ' ******************************************************************************************
        ' NOTE: Do not set the e.Cancel to false unless you want to WASTE a HUGE amount of time 
        ' tracing where a WORD file is killed, DO NOT TRUST THE VB6-->VB.NET Migration Assistant.
        ' ******************************************************************************************

        Select Case True

            Case String.IsNullOrEmpty(Text)
                Text = String.Empty
                cancel = False

            ' IsNumeric is checked before the CDbl cases, so text such as "abc" reaches the
            ' message instead of raising a conversion error.
            Case Not IsNumeric(Text)
                MsgBox(My.Resources.I18nFCustomerEdit.TheTaxRateMustHaveNumericValuesOnly, MsgBoxStyle.Exclamation)
                cancel = True

            Case CDbl(Text) >= 100
                MsgBox(My.Resources.I18nFCustomerEdit.TheTaxRateMustBeLessThan100, MsgBoxStyle.Exclamation)
                cancel = True

            Case CDbl(Text) <= -100
                MsgBox(My.Resources.I18nFCustomerEdit.TheTaxRateMustBeGreaterThan100, MsgBoxStyle.Exclamation)
                cancel = True

            ' Negative rates between -100 and 0 pass here, but Validate and ApplyChanges treat
            ' them as no tax because Val is not positive.
            Case Else
                Text = FormatNumber(Text, 4, True)
                cancel = False
        End Select

        tb.Text = Text

        ' Keeps the user in the rejected box until the value is fixed.
        If cancel AndAlso tb.CanFocus Then
            tb.Focus()
        End If

        e.Cancel = cancel
        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FCustomerEdit.OnTaxRateValidating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Shows the discounts of the selected product-line node in the markup control and chooses its
    ''' manufacturer discount style; catalog-only parent nodes hide the control.
    ''' </summary>
    Private Sub uxCatalogTreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles uxCatalogTreeView.AfterSelect
        ' get the selected discounts from the node, then clear and repopulate the markup control with the right desounts
        'save old discounts, set from list

        Dim tree As TreeView = DirectCast(sender, TreeView)
        If tree.SelectedNode IsNot Nothing Then
            ' The constructor adds only DiscountTreeNode items to the tree, so the cast matches
            ' every node.
            Dim node As DiscountTreeNode = DirectCast(tree.SelectedNode, DiscountTreeNode)
            If String.IsNullOrEmpty(node.ProductLineDescription) = False Then
                Me.ShowCatalogDiscounts(node.CustomerDiscounts, node.ManufacturerDiscounts)
                uxMarkupControl.Visible = True

                Dim engine = QQContainer.CatalogManager
                ' The manufacturer discount style is None when any of these conditions holds, and
                ' EltaVex otherwise.
                If QQContainer.CatalogManager.License.OrderCenterMode OrElse _
                         QQContainer.CatalogManager.License.GetDiscounts(node.CatalogEPCID).ContainsDiscounts OrElse _
                         ConfigurationFunctions.GetCustomerNumber = "SALES" OrElse _
                         engine.Catalogs(node.CustomerDiscounts.CatalogID).CustomerHasPricDisc(ConfigurationFunctions.GetCustomerNumber) Then  'aka "strata_costs.dd.intdecpts" 
                    uxMarkupControl.ManufacturerDiscountStyle = ManufacturerDiscountStyle.None
                Else
                    ' Only this branch gives the control a manufacturer style other than None.
                    uxMarkupControl.ManufacturerDiscountStyle = ManufacturerDiscountStyle.EltaVex
                End If
            Else 'not a product line node
                uxMarkupControl.Visible = False
            End If
        End If
        tree = Nothing
    End Sub

    ''' <summary>
    ''' When the user leaves the markup control after changing a value, Apply is enabled and the new
    ''' values are copied into the selected node and into the matching m_discounts entry, ready for
    ''' ApplyChanges.
    ''' </summary>
    Private Sub uxMarkupControl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxMarkupControl.Leave

        On Error GoTo HandleError

        Dim node As DiscountTreeNode = DirectCast(uxCatalogTreeView.SelectedNode, DiscountTreeNode)

        If uxMarkupControl.ValueChanged Then

            'make Save available
            uxApplyButton.Enabled = True
            ' remember the customer's discounts
            Dim catalogDiscount As IDiscount = uxMarkupControl.GetCustomerDiscounts()
            ' The node and the repository are each updated separately; the repository is written
            ' only when it already has an entry for this catalog and product line.
            node.CustomerDiscounts.CopyObject(catalogDiscount)

            If m_discounts.ContainsCatalog(node.CatalogID) AndAlso _
               m_discounts.GetCustomerDiscounts(node.CatalogID).ContainsKey(node.ProductLineID) Then

                m_discounts.UpdateCustomerProductLineDiscounts(node.CatalogID, node.ProductLineID, catalogDiscount)
            End If
        End If

        Exit Sub
HandleError:

        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOptions.uxMarkupControl_Leave(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Any discount edit in the markup control makes Apply available straight away, before the
    ''' Leave handler copies the values.
    ''' </summary>
    Private Sub uxMarkupControl_DiscountChanged(ByVal sender As System.Object, ByVal e As EltaVex.QuickQuote.UserInterface.MarkupControl.DiscountChangedEventArgs) Handles uxMarkupControl.DiscountChanged
        uxApplyButton.Enabled = True

    End Sub

    ''' <summary>
    ''' For an existing customer with a nonzero PriceLevel, a page named "Discounts" cannot be
    ''' viewed: it is disabled and the selection goes back to "Address". Setting SelectedTab raises
    ''' this event again, but the new page is not "Discounts", so it does not repeat.
    ''' </summary>
    Private Sub uxTabControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxTabControl.SelectedIndexChanged
        If m_customer IsNot Nothing AndAlso m_customer.PriceLevel <> 0 Then
            If uxTabControl.SelectedTab.Name = "Discounts" Then
                uxTabControl.TabPages("Discounts").Enabled = False
                uxTabControl.SelectedTab = uxTabControl.TabPages("Address")
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Nothing for a new customer until the first successful Apply; after that it is the object
    ''' returned by Customers.Add.
    ''' </summary>
    Public ReadOnly Property Customer() As ICustomer
        Get
            Return m_customer
        End Get
    End Property

    ''' <summary>
    ''' True only if ApplyChanges completed at least once while the dialog was open.
    ''' </summary>
    Public ReadOnly Property CustomerDataChanged() As Boolean
        Get
            Return m_dataChanged
        End Get
    End Property

    ''' <summary>
    ''' Values are used directly as tab indexes by SelectTab in the constructor and match the two
    ''' seeded m_focusControls slots.
    ''' </summary>
    Public Enum ECustomerEditPropPgs As Integer
        pgAddress
        pgDiscountsAndTaxes
    End Enum

End Class
