' Builds a dialog with one row per visible catalog, pairing the catalog name with the price
' versions the quote may use for that catalog, and writes any changed choice back into the quote.
' After construction, InitializeObject must be called to lay out the rows. Each row comes from
' CreateListRow, which gets its candidates from GetDataToPopulate and its two populate helpers and
' shows them in a combo box or a read-only text box. Those controls are kept in
' m_priceVersionControls, which uxOkButton_Click reads back to update quote and catalog settings
' and to reprice affected details. Most routines send runtime errors through On Error GoTo to an
' ErrorIn call.
Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31


''' <summary>
''' The value controls go into m_priceVersionControls in the order the rows are built, and the OK
''' handler walks that list in the same order.
''' </summary>
Friend Class FQuotePriceVersionSetup

#Region " Properties "

    ''' <summary>
    ''' Stores the Quote Object.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_quote As IQuote

    ''' <summary>
    ''' Stores the line items.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_lineItems As New Dictionary(Of IDetail, Interfaces.Attributer.ILineItem)

    ''' <summary>
    ''' Stores reference to the combo boxes
    ''' </summary>
    ''' <remarks></remarks>
    Private m_priceVersionControls As List(Of Control)

    ''' <summary>
    ''' Stores the labels with catalog name.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_priceVersionLabels As List(Of Label)

    ''' <summary>
    ''' The catalog manager.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_catalogManager As ICatalogManager = QQContainer.CatalogManager

#End Region


#Region " Constructor "


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_priceVersionLabels = New List(Of Label)
        ' CreateListRow appends to this list, so it has to exist before InitializeObject runs.
        m_priceVersionControls = New List(Of Control)

    End Sub

#End Region


#Region " Methods "


    ''' <summary>
    ''' Keeps the quote and the line-item map for the OK handler, then adds rows in two passes. The
    ''' first pass covers catalogs used by the quote's details, so they come first. The second pass
    ''' adds every other visible catalog from the catalog manager. refreshedCatalogs limits a
    ''' catalog to one row even when several details use it or it appears in both passes. Example:
    ''' details on catalogs A, A and B, with manager catalogs A, B and C, create rows for A, B, then
    ''' C.
    ''' </summary>
    Public Sub InitializeObject(ByVal quote As IQuote, ByVal lineItems As Dictionary(Of IDetail, Interfaces.Attributer.ILineItem))

        On Error GoTo L0

        m_quote = quote
        m_lineItems = lineItems

        Dim refreshedCatalogs As New List(Of ICatalog)

        For Each detail As IDetail In m_quote.Details

            'don't care about type Z catalogs.
            If detail.ItemType = "Z" Then Continue For

            'Let's first add catalogs for each detail because we want to see the extra catalogs at the top of the form.
            Dim catalog As ICatalog = detail.Catalog
            Dim row As Panel

            ' A detail with no catalog, or one whose catalog is not Visible, adds no row here.
            If Not catalog Is Nothing AndAlso catalog.Visible Then

                If Not refreshedCatalogs.Contains(catalog) Then

                    row = CreateListRow(catalog)
                    uxSupplierTableLayoutPanel.Controls.Add(row)
                    refreshedCatalogs.Add(catalog)

                End If

            End If

        Next

        'Now let's add those catalogs not already previously added...
        For Each catalog As ICatalog In m_catalogManager.Catalogs

            If catalog.Visible Then

                If Not refreshedCatalogs.Contains(catalog) Then

                    'create the control
                    Dim row As Panel
                    row = CreateListRow(catalog)
                    uxSupplierTableLayoutPanel.Controls.Add(row)
                    refreshedCatalogs.Add(catalog)

                End If

            End If

        Next

        ' Exit Sub keeps the normal path from running into the error handler below.
        Exit Sub

L0:
        ' When ErrMustStop returns true, Resume re-runs the statement that raised the error;
        ' otherwise ErrorIn reports it with the quote as context.
        If ErrMustStop() Then Resume
        ErrorIn("FQuotePriceVersionSetup.InitializeObject(irQuote)", quote, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub


    ''' <summary>
    ''' Adds the catalog's price versions that are valid for the given customer and entity to
    ''' priceVersions, skipping codes already present in any letter case. Order-center mode has an
    ''' extra step when the customer number is non-empty and Can_Do("*,SALES", customerNumber) is
    ''' false: the license first updates its order-center price version data for the catalog's
    ''' company ID, and only then is the list read. GetDataToPopulate calls this repeatedly, with
    ''' "*" as customer or entity, to widen the search.
    ''' </summary>
    Private Sub PopulatePriceVersionListByCustomerAndEntity(ByVal customerNumber As String, ByVal catalog As ICatalog, ByVal priceVersions As MyPriceVersionInfoCollection, ByVal entityId As String)

        On Error GoTo L0

        Dim companyMidevioId As String

        companyMidevioId = catalog.CatalogConfig.CompanyEPCID

        Dim license As ILicense = QQContainer.CatalogManager.License

        If license.OrderCenterMode Then

            If Not String.IsNullOrEmpty(customerNumber) Then

                If Not Can_Do("*,SALES", customerNumber) Then

                    license.UpdateOrderCenterPriceVersionInfo(companyMidevioId, customerNumber)
                End If
            End If
        End If

        For Each priceVersion As IPriceVersion In catalog.PriceVersions.GetValidPriceVersionsByCustomerAndEntity(customerNumber, entityId, True)

            ' The collection is keyed by the lower-cased code, so this check stops a code already
            ' listed from being added again, which KeyedCollection would reject with an exception.
            If Not priceVersions.Contains(priceVersion.VersionCode.ToLower()) Then
                priceVersions.Add(New MyPriceVersionInfo(priceVersion, priceVersion.Description, catalog))
            End If

        Next

        Exit Sub

L0:
        If ErrMustStop() Then Resume
        ErrorIn("FQuotePriceVersionSetup.PopulatePriceVersionListByCustomerAndEntity(customerNumber,catalog,priceVersions,entityId)", New Object() {customerNumber, catalog, priceVersions, entityId}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub


    ''' <summary>
    ''' Lists the catalog's price versions that the license names for the catalog's company.
    ''' </summary>
    Private Sub PopulatePriceVersionListByLicense(ByVal customerNumber As String, ByVal catalog As ICatalog, ByVal priceVersions As MyPriceVersionInfoCollection)

        On Error GoTo L0

        ' Codes the license names for the catalog's company ID. A catalog version is kept only
        ' when its code matches one of them, ignoring case.
        Dim licensedCodes As List(Of String) = QQContainer.CatalogManager.License.GetPriceVersions(catalog.CatalogConfig.CompanyEPCID)

        For Each priceVersion As IPriceVersion In catalog.PriceVersions
            If licensedCodes.Contains(priceVersion.VersionCode, StringComparer.OrdinalIgnoreCase) AndAlso
               Not priceVersions.Contains(priceVersion.VersionCode.ToLower()) Then
                priceVersions.Add(New MyPriceVersionInfo(priceVersion, priceVersion.Description, catalog))
            End If
        Next

        Exit Sub

L0:
        If ErrMustStop() Then Resume
        ErrorIn("FQuotePriceVersionSetup.PopulatePriceVersionListByLicense(customerNumber,catalog,priceVersions)", New Object() {customerNumber, catalog, priceVersions}, 43, Nothing, Nothing, Nothing, Nothing)

    End Sub


    ''' <summary>
    ''' Sets Cancel before closing, so the caller can tell the dialog was dismissed; no quote or
    ''' catalog setting is touched.
    ''' </summary>
    Private Sub uxCancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxCancelButton.Click

        On Error GoTo L0

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()

        Exit Sub

L0:
        If ErrMustStop() Then Resume
        ErrorIn("FQuotePriceVersionSetup.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' For each row control, takes a catalog and a chosen version code. A combo box gives them
    ''' through its Tag and selected item; a text box gives them through its Tag when that holds a
    ''' single version. If that catalog has a quote setting whose version differs, the new code goes
    ''' into both the quote setting and the catalog setting. The quote's details on that catalog are
    ''' then repriced behind a progress form. Once every control is processed, the dialog closes
    ''' with OK.
    ''' </summary>
    Private Sub uxOkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxOkButton.Click

        On Error GoTo L0

        Dim catalog As ICatalog = Nothing
        Dim guidCatalogId As Guid
        Dim priceVersionComboBox As ComboBox
        Dim priceVersionTextBox As TextBox
        Dim priceVersion As String = String.Empty
        For Each myControl As Control In m_priceVersionControls
            If TypeOf myControl Is ComboBox Then
                priceVersionComboBox = CType(myControl, ComboBox)
                If Not priceVersionComboBox.SelectedIndex = -1 Then
                    catalog = CType(priceVersionComboBox.Tag, ICatalog)
                    priceVersion = CType(priceVersionComboBox.SelectedItem, MyPriceVersionInfo).PriceVersion.VersionCode
                End If
            ElseIf TypeOf myControl Is TextBox Then
                priceVersionTextBox = CType(myControl, TextBox)
                ' A text box without a Tag belongs to a catalog that had no candidate versions.
                If Not priceVersionTextBox.Tag Is Nothing Then
                    Dim selectedVersionInfo As MyPriceVersionInfo = DirectCast(priceVersionTextBox.Tag, MyPriceVersionInfo)
                    catalog = selectedVersionInfo.Catalog
                    priceVersion = selectedVersionInfo.PriceVersion.VersionCode
                    selectedVersionInfo = Nothing
                End If
            End If
            ' A catalog without a quote setting has no price version to change.
            If Not catalog Is Nothing AndAlso m_quote.QuoteSettings.Contains(catalog.CatalogConfig.CatalogID) Then
                guidCatalogId = catalog.CatalogConfig.CatalogID
                'question: what happens if the update of a catalog's price version fails? Will the rest succeed?
                If Not String.Equals(m_quote.QuoteSettings(guidCatalogId).PriceVersion, priceVersion, StringComparison.OrdinalIgnoreCase) Then
                    ' Details are matched to the catalog by CatalogID and collected before the
                    ' settings are changed.
                    Dim lstDetails As List(Of IDetail) = New List(Of IDetail)
                    For Each detail As IDetail In m_quote.Details
                        If detail.CatalogID = guidCatalogId Then
                            lstDetails.Add(detail)
                        End If
                    Next

                    m_quote.QuoteSettings(guidCatalogId).PriceVersion = priceVersion
                    catalog.CatalogSettings.PriceVersion = priceVersion

                    ' With no detail on this catalog, the settings still change but nothing is
                    ' repriced.
                    If lstDetails.Count > 0 Then
                        ' Each catalog that needs repricing gets its own progress form, disposed
                        ' when the Using block ends.
                        Using progress As New FProgress(Me)
                            QuoteFunctions.RepriceDetails(m_quote, lstDetails, m_lineItems, False, True, True, progress, False)
                        End Using
                    End If
                End If
            End If
        Next

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()

        Exit Sub

L0:
        If ErrMustStop() Then Resume
        ' The error is reported through ErrorIn and then passed to ErrorFunctions.HandleError from
        ' inside the click handler.
        ErrorIn("FQuotePriceVersionSetup.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Builds one row, docked to the top, for a catalog. If the quote has a setting for the
    ''' catalog, that setting's version drives both the candidate list and the preselection. Two or
    ''' more candidates give a combo box tagged with the catalog. Exactly one gives a read-only text
    ''' box that shows that version and is tagged with its info. None gives an empty, untagged
    ''' read-only text box.
    ''' </summary>
    Private Function CreateListRow(ByVal catalog As ICatalog) As Panel

        On Error GoTo L0

        Dim listRow As New Panel
        Dim priceVersionsToPopulate As MyPriceVersionInfoCollection
        Dim quoteCurrentPriceVersion As String = String.Empty

        listRow.Dock = DockStyle.Top

        If m_quote.QuoteSettings.Contains(catalog.CatalogConfig.CatalogID) Then quoteCurrentPriceVersion = m_quote.QuoteSettings(catalog.CatalogConfig.CatalogID).PriceVersion

        priceVersionsToPopulate = GetDataToPopulate(catalog, quoteCurrentPriceVersion)

        If priceVersionsToPopulate.Count > 1 Then

            Dim priceVersionComboBox As ComboBox = CreateComboBox()
            FillComboBox(priceVersionComboBox, priceVersionsToPopulate, quoteCurrentPriceVersion)

            m_priceVersionControls.Add(priceVersionComboBox)

            priceVersionComboBox.Tag = catalog

            listRow.Controls.Add(priceVersionComboBox)
            listRow.Controls.Add(CreateLabel(catalog.CatalogConfig.CatalogName, priceVersionComboBox.Height))

        Else

            Dim priceVersionTextBox As TextBox = CreateTextBox()

            If priceVersionsToPopulate.Count = 1 Then

                Dim priceVersionInfo As MyPriceVersionInfo = priceVersionsToPopulate.Item(0)

                priceVersionTextBox.Text = priceVersionInfo.ToString
                priceVersionTextBox.Tag = priceVersionInfo


            End If

            m_priceVersionControls.Add(priceVersionTextBox)

            listRow.Controls.Add(priceVersionTextBox)
            listRow.Controls.Add(CreateLabel(catalog.CatalogConfig.CatalogName, priceVersionTextBox.Height))

        End If

        ' The value control is added before the label, so Controls(0) is that control. A 21-pixel
        ' combo box therefore gives a 22-pixel row.
        listRow.Height = listRow.Controls.Item(0).Height + 1

        Return listRow

L0:
        If ErrMustStop() Then Resume
        ErrorIn("FQuotePriceVersionSetup.GetListRow(catalog)", catalog, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    Private Function CreateComboBox() As ComboBox

        On Error GoTo L0

        Dim myComboBox As New ComboBox

        ' The combo box and the text box share the 230-pixel width and right docking, so the value
        ' column lines up from row to row.
        myComboBox.Dock = DockStyle.Right
        myComboBox.Width = 230

        Return myComboBox

L0:
        If ErrMustStop() Then Resume
        ErrorIn("FQuotePriceVersionSetup.GetComboBox()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    Private Function CreateTextBox() As TextBox

        On Error GoTo L0

        Dim myTextBox As New TextBox()

        myTextBox.Width = 230
        myTextBox.Dock = DockStyle.Right
        ' Read-only because a text box is only used when there is at most one candidate, leaving
        ' nothing to choose.
        myTextBox.ReadOnly = True

        Return myTextBox

L0:
        If ErrMustStop() Then Resume
        ErrorIn("FQuotePriceVersionSetup.GetTextBox()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Measures the text with the label's own font and sets Top so the label is vertically centred
    ''' against a control of the given height. Example: a 20-pixel control and 13-pixel text give
    ''' (20 - 13) / 2 = 3.5, which CInt rounds to 4.
    ''' </summary>
    Private Function CreateLabel(ByVal sText As String, ByVal iTextBoxHeight As Integer) As Label

        On Error GoTo L0

        Dim catalogLabel As New Label
        Dim labelSize As SizeF

        'set the top of the label to be centered based on the height of the text box.
        Using labelGraphics As Graphics = CreateGraphics()
            labelSize = labelGraphics.MeasureString(sText, catalogLabel.Font)
            catalogLabel.Top = CInt((iTextBoxHeight - CInt(labelSize.Height)) / 2)
        End Using

        ' With mnemonics off, an ampersand in a catalog name is shown as written instead of
        ' underlining the next letter.
        catalogLabel.UseMnemonic = False
        catalogLabel.AutoSize = True
        catalogLabel.Text = sText

        catalogLabel.TextAlign = ContentAlignment.MiddleLeft

        Return catalogLabel

L0:
        If ErrMustStop() Then Resume
        ErrorIn("FQuotePriceVersionSetup.GetLabel(sText,iTextBoxHeight)", New Object() {sText, iTextBoxHeight}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Returns the candidate versions for one catalog. If the license set the version for the
    ''' catalog's company, only licensed versions are listed. Otherwise the search runs in this
    ''' order and stops at the first step that finds anything: the customer with the entity, the
    ''' customer with any entity ("*"), the charge customer with the entity and then with "*", and
    ''' finally any customer ("*") with the entity and then with "*". Example: if only the last step
    ''' returns versions, they make up the whole list.
    ''' </summary>
    Private Function GetDataToPopulate(ByVal catalog As ICatalog, ByVal quoteCurrentPriceVersion As String) As MyPriceVersionInfoCollection

        On Error GoTo L0

        Dim customerNumber As String = ConfigurationFunctions.GetPriceVersionCustomerNumber(m_quote)
        Dim chargeCustNo As String = Nothing
        Dim license As ILicense = QQContainer.CatalogManager.License
        Dim entityId As String = String.Empty
        ' Without a quote setting for the catalog, entityId stays empty and is passed as is.
        If m_quote.QuoteSettings.Contains(catalog.CatalogConfig.CatalogID) Then entityId = m_quote.QuoteSettings(catalog.CatalogConfig.CatalogID).Entity

        Dim priceVersionCollection As New MyPriceVersionInfoCollection

        If license.PriceVersionWasSetByLicense(catalog.CatalogConfig.CompanyEPCID) Then

            PopulatePriceVersionListByLicense(customerNumber, catalog, priceVersionCollection)

        Else

            ' The charge customer is looked up for the same customer and entity. It is only used
            ' when it is neither null nor empty.
            chargeCustNo = catalog.GetChargeCustForCustNo(customerNumber, entityId)
            PopulatePriceVersionListByCustomerAndEntity(customerNumber, catalog, priceVersionCollection, entityId)

            If priceVersionCollection.Count = 0 Then
                PopulatePriceVersionListByCustomerAndEntity(customerNumber, catalog, priceVersionCollection, "*")
            End If

            If priceVersionCollection.Count = 0 Then
                If Not String.IsNullOrEmpty(chargeCustNo) Then
                    PopulatePriceVersionListByCustomerAndEntity(chargeCustNo, catalog, priceVersionCollection, entityId)
                    If priceVersionCollection.Count = 0 Then
                        PopulatePriceVersionListByCustomerAndEntity(chargeCustNo, catalog, priceVersionCollection, "*")
                    End If
                End If
            End If


            If priceVersionCollection.Count = 0 Then
                PopulatePriceVersionListByCustomerAndEntity("*", catalog, priceVersionCollection, entityId)
            End If

            If priceVersionCollection.Count = 0 Then
                PopulatePriceVersionListByCustomerAndEntity("*", catalog, priceVersionCollection, "*")
            End If

            'At this point it is assumed that the code above added as many price versions as possible from valid
            'price versions in the Catalog's price version table.
            'It is up to this last section of code to take the when code falls through and adds the most recent
            'price version before the current ON to the combo box and make sure that price version is selected

            'if the quote ors from SSW then that catalog's price version will not be listed. We thus check if the current price version available
            'for the catalog is the same as that from SSW. If not, we try to find in what combobox the price version was
            'then create the price version info to be set to be proper displayed on the combo box.

            If Not String.IsNullOrEmpty(quoteCurrentPriceVersion) Then
                ' This happens only in the non-license branch, and only when the quote's current
                ' code is absent from the list. The lookup tries the customer, then the charge
                ' customer, then "*", each first with the entity and then with "*", and stops at
                ' the first version found.
                If Not priceVersionCollection.Contains(quoteCurrentPriceVersion.ToLower()) Then
                    Dim priceVersion As IPriceVersion = Nothing
                    For Each myCustomer As String In {customerNumber, chargeCustNo, "*"}
                        If Not String.IsNullOrEmpty(myCustomer) Then
                            'try first to find with entity provided and then with all entities supported (*)
                            priceVersion = GetMostRecentPriceVersionByCatalog(catalog, quoteCurrentPriceVersion, entityId, myCustomer)
                            If Not priceVersion Is Nothing Then
                                Exit For
                            Else
                                priceVersion = GetMostRecentPriceVersionByCatalog(catalog, quoteCurrentPriceVersion, "*", myCustomer)
                                If Not priceVersion Is Nothing Then
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If Not priceVersion Is Nothing Then
                        If Not priceVersionCollection.Contains(priceVersion.VersionCode.ToLower()) Then
                            ' A version found this way is shown with its description wrapped in
                            ' the Expired resource text, so the user sees why it is not among the
                            ' normal choices.
                            Dim description As String = String.Format(My.Resources.I18nFQuotePriceVersionSetup.Expired, priceVersion.Description)
                            priceVersionCollection.Add(New MyPriceVersionInfo(priceVersion, description, catalog))
                        End If
                    End If
                End If
            End If

        End If

        Return priceVersionCollection

L0:
        If ErrMustStop() Then Resume
        ErrorIn("FQuotePriceVersionSetup.GetDataToPopulate(catalog,quoteCurrentPriceVersion)", New Object() {catalog, quoteCurrentPriceVersion}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Sorts the versions by start date. It then moves every entry whose description contains
    ''' "EXPIRED" after the others; OrderBy is stable, so start-date order holds within each group.
    ''' The entry whose code matches the quote's current code, ignoring case, is selected unless it
    ''' is marked EXPIRED; otherwise the first entry is selected. Example: A starting before B, plus
    ''' an expired C starting earliest, are listed as A, B, C.
    ''' </summary>
    Private Sub FillComboBox(ByVal targetComboBox As ComboBox, ByVal priceVersionCollection As MyPriceVersionInfoCollection, ByVal quoteCurrentPriceVersion As String)

        If priceVersionCollection.Count > 0 Then

            Dim comboBoxIndex As Integer

            ' BeginUpdate and EndUpdate keep the combo box from repainting while items are added.
            ' An empty collection leaves the combo box unchanged.
            targetComboBox.BeginUpdate()
            targetComboBox.Items.Clear()

            Dim priceVersions As IEnumerable(Of MyPriceVersionInfo) = priceVersionCollection.OrderBy(Function(y) y.PriceVersion.StartDate)

            ' In this ordering False sorts before True, so entries without "EXPIRED" come first.
            Dim expiredPriceVersions As IEnumerable(Of MyPriceVersionInfo) = priceVersions.OrderBy(Function(x) x.Description.Contains("EXPIRED"))

            For Each priceVersion As MyPriceVersionInfo In expiredPriceVersions
                comboBoxIndex = targetComboBox.Items.Add(priceVersion)
                If String.Equals(priceVersion.PriceVersion.VersionCode, quoteCurrentPriceVersion, StringComparison.OrdinalIgnoreCase) AndAlso Not priceVersion.Description.Contains("EXPIRED") Then
                    targetComboBox.SelectedIndex = comboBoxIndex
                End If
            Next


            If targetComboBox.SelectedIndex = -1 AndAlso targetComboBox.Items.Count > 0 Then
                targetComboBox.SelectedIndex = 0
            End If

            targetComboBox.EndUpdate()

        End If

    End Sub


#End Region

#Region " Inner Classes "

    ''' <summary>
    ''' Holds a price version together with its display text and owning catalog. ToString returns
    ''' the description, so that text is what the combo box and text box show. The description may
    ''' differ from the version's own, as with the Expired-formatted text.
    ''' </summary>
    Private NotInheritable Class MyPriceVersionInfo
        Private m_priceVersion As IPriceVersion
        Private m_description As String
        Private m_catalog As ICatalog


        Public Sub New(ByVal priceVersionValue As IPriceVersion, ByVal descriptionText As String, ByVal catalogValue As ICatalog)
            MyBase.New()
            m_priceVersion = priceVersionValue
            m_description = descriptionText
            m_catalog = catalogValue
        End Sub

        Public ReadOnly Property Catalog() As ICatalog
            Get
                Return m_catalog
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                Return m_description
            End Get
        End Property

        Public ReadOnly Property PriceVersion() As IPriceVersion
            Get
                Return m_priceVersion
            End Get
        End Property


        Public Overrides Function ToString() As String
            Return m_description
        End Function

    End Class

    ''' <summary>
    ''' Keyed by the lower-cased version code, so lookups must pass a lower-cased string, as every
    ''' Contains call in this class does. Adding a second item with the same code in any letter case
    ''' throws an exception.
    ''' </summary>
    Private Class MyPriceVersionInfoCollection
        Inherits KeyedCollection(Of String, MyPriceVersionInfo)


        Protected Overrides Function GetKeyForItem(ByVal item As MyPriceVersionInfo) As String
            Return item.PriceVersion.VersionCode.ToLower()
        End Function

    End Class

#End Region


End Class
