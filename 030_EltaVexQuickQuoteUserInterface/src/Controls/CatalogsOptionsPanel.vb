' Shows and edits one catalog's settings in the options form: supplier entity, visibility, product
' lines, standard manufacturer discount, per-product-line customer discounts and export switches.
' The constructor finds this catalog's TCatalogData entry in the FOptionsData it is given and
' sizes the section headers. LoadOptions then fills the controls through ShowCatalogSettings, and
' the control handlers write each edit into m_catalogData. ValidatePanel checks that a supplier
' and a product line are chosen. TrySaveToDisk copies the data into the catalog manager's
' CatalogSettings and persists the discounts, and UpdateCustomerDiscounts can then copy changed
' customer discounts onto the customer records.
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.UIManager

Namespace Controls
''' <summary>
''' Each instance is bound to one catalog GUID for its whole life. The methods look the ICatalog up
''' again from m_catalogManager by ID instead of keeping it in a field.
''' </summary>
Public Class CatalogsOptionsPanel

    Public Const UserControlName As String = "CatalogsOptionsPanel"
    ''' <summary>
    ''' Field initializers run before the constructor body, so both services are already set when
    ''' the constructor reads Catalogs(catalogID).
    ''' </summary>
    Private m_catalogManager As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
    Private m_orderEngine As EltaVex.QuickQuote.Interfaces.OrderEngine.IOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
    Private m_ilsOptions As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Options data shared by all catalog panels: the per-catalog data list, the license, the
    ''' default catalog ID and the last selected catalog.
    ''' </summary>
    Private m_userControlData As FOptionsData
    Private m_catalogID As Guid
    ''' <summary>
    ''' This catalog's entry from CatalogDataList. The show, validate and event-handler methods read
    ''' and write it; if no entry matched the ID, it keeps its default value.
    ''' </summary>
    Private m_catalogData As FOptionsData.TCatalogData
    ''' <summary>
    ''' The catalog config's CompanyEPCID, captured once at construction.
    ''' </summary>
    Private m_MidevioId As String

    ''' <summary>
    ''' The catalog data lookup runs before InitializeComponent, and the header measuring runs after
    ''' it, because measuring needs the labels to exist.
    ''' </summary>
    Public Sub New(parentData As FOptionsData, parentIlsOptions As System.Windows.Forms.ImageList, catalogID As Guid)

        m_catalogID = catalogID
        m_userControlData = parentData

        ' Find catalog associated with the user control
        For i = 0 To m_userControlData.CatalogDataList.Count - 1
            ' The loop does not stop at the first match, so if two entries share the ID the last
            ' one is kept.
            If m_userControlData.CatalogDataList(i).c_CatalogID = catalogID Then
                m_catalogData = m_userControlData.CatalogDataList(i)
            End If
        Next
        m_MidevioId = m_catalogManager.Catalogs(catalogID).CatalogConfig.CompanyEPCID


        m_ilsOptions = parentIlsOptions

        InitializeComponent()

        ' Special control dimension fixes
        ' ================================

        ' Right edge of the transfer settings and product lines sections
        Dim firstFix As Integer = 502

        ' Right edge of the supplier and discount sections
        Dim bigDisountFix As Integer

        ' Now set the dimensions of the labels that the lines will be drawn to
        ' ===================================================================

        Dim labelGraphics As Graphics = Me.CreateGraphics()
        ' Each header label is sized to its measured text and then a line label is laid out to a
        ' fixed right edge. SizeF.ToSize truncates, so text measuring 87.6 px gives a width of 87
        ' + 4 = 91.
        Try
            ' The supplier and discount sections end 8 px before the left edge of the
            ' transfer-settings label. With that label at Left 260, the right edge is 252, and a
            ' header at Left 12 is passed a span of 240.
            bigDisountFix = uxOrderTransferSettingsLabel.Left - 8

            ' Set the width of the first AdjustSectionHeader section
            uxSupplierLabel.Width = labelGraphics.MeasureString(uxSupplierLabel.Text, uxSupplierLabel.Font).ToSize().Width + 4

            ' The third argument is the distance from the header label's left edge to the chosen
            ' right edge.
            ControlFunctions.AdjustSectionHeader(uxSupplierLineLabel, uxSupplierLabel, bigDisountFix - uxSupplierLabel.Left)

            ' Set the width of the second AdjustSectionHeader section
            uxOrderTransferSettingsLabel.Width = labelGraphics.MeasureString(uxOrderTransferSettingsLabel.Text, uxOrderTransferSettingsLabel.Font).ToSize().Width + 4

            ' The transfer-settings and product-lines sections in the right-hand column end at the
            ' fixed edge of 502 px.
            ControlFunctions.AdjustSectionHeader(uxTransferSettingsLineLabel, uxOrderTransferSettingsLabel, firstFix - uxOrderTransferSettingsLabel.Left)

            ' Set the width of the third AdjustSectionHeader section
            uxStdManufacturerDiscountsLabel.Width = labelGraphics.MeasureString(uxStdManufacturerDiscountsLabel.Text, uxStdManufacturerDiscountsLabel.Font).ToSize().Width + 4

            ControlFunctions.AdjustSectionHeader(uxStdManufacturerDiscountsLineLabel, uxStdManufacturerDiscountsLabel, bigDisountFix - uxStdManufacturerDiscountsLabel.Left)

            ' Set the width of the fourth AdjustSectionHeader section
            uxProductLinesLabel.Width = labelGraphics.MeasureString(uxProductLinesLabel.Text, uxProductLinesLabel.Font).ToSize().Width + 4

            ControlFunctions.AdjustSectionHeader(uxProductLinesLineLabel, uxProductLinesLabel, firstFix - uxProductLinesLabel.Left)

            ' Set the width of the fifth AdjustSectionHeader section
            uxStdCustomerDiscountsLabel.Width = labelGraphics.MeasureString(uxStdCustomerDiscountsLabel.Text, uxStdCustomerDiscountsLabel.Font).ToSize().Width + uxStdCustomerDiscountsLabel.Margin.Left + uxStdCustomerDiscountsLabel.Margin.Right

            ControlFunctions.AdjustSectionHeader(uxStdCustomerDiscountsLineLabel, uxStdCustomerDiscountsLabel, bigDisountFix - uxStdCustomerDiscountsLabel.Left)

        Finally
            ' Disposing in Finally releases the Graphics object even when a measurement or layout
            ' call throws.
            If labelGraphics IsNot Nothing Then CType(labelGraphics, IDisposable).Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Fills the panel for m_catalogID. The markup control's manufacturer-discount style is reset
    ''' before ShowCatalogSettings populates it.
    ''' </summary>
    Public Overrides Sub LoadOptions()

        ' On any runtime error, control jumps to ErrorHandler. There, Resume retries the failing
        ' statement when ErrMustStop returns True; otherwise ErrorIn records the error under this
        ' method's name.
        On Error GoTo ErrorHandler

        uxMarkupControl.ManufacturerDiscountStyle = ManufacturerDiscountStyle.None
        uxDefaultCatalogLabel.Text = My.Resources.I18nFOptions.ThisIsTheDefaultCatalogForNewQuotes
        ShowCatalogSettings(m_catalogID)

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.LoadOptions", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Exit Sub

    End Sub

    ''' <summary>
    ''' Pushes the edited data into the live catalog settings. It returns True on success; any
    ''' exception is caught, its full text including the stack trace goes to errorDescription, and
    ''' False is returned instead of rethrowing.
    ''' </summary>
    Public Overrides Function TrySaveToDisk(midevioSettings As Interfaces.ISettings, ByRef errorDescription As String) As Boolean

        Try

            Dim catalog As Interfaces.CatalogManager.ICatalog = m_catalogManager.Catalogs(m_catalogID)
            Dim manufacturerDiscountsLoaded As Boolean = False
            Dim loadingNewManufacturerDiscounts As Boolean

            ' CatalogDataList is indexed by catalog.Index here, not by ID, so the list order must
            ' match the catalog indexes. Apart from PrintEndNotes, the saved values come from that
            ' list entry and not from m_catalogData.
            Dim catalogIndex As Integer = catalog.Index
            Dim catalogData As FOptionsData.TCatalogData = m_userControlData.CatalogDataList(catalogIndex)

            ' check that catalog is disabled
            If Not catalog.Enabled Then

                With catalog.CatalogSettings
                    .DrawingsFolder = catalogData.DrawingsFolder
                    .MIDEVIOEngineDB = catalogData.MIDEVIOEngineDB
                End With

            Else

                With catalog.CatalogSettings
                    .AllowIncompleteItemExport = catalogData.AllowIncompleteItemExport
                    .AllowEltaVexOrderExport = catalogData.AllowEltaVexOrderExport
                    .AllowEltaVexQuoteExport = catalogData.AllowEltaVexQuoteExport
                    .CatalogCodeList = catalogData.ProductLineList
                    .DrawingsFolder = catalogData.DrawingsFolder
                    .Entity = catalogData.Entity
                    .MIDEVIOEngineDB = catalogData.MIDEVIOEngineDB
                    .Visible = catalogData.IsVisible
                    .SaveLineItemCommentsWithConvertToOrder = catalogData.SaveLineItemCommentsWithConvertToOrder

                    ' The edited customer discounts replace the catalog's discounts first, and
                    ' only then is each resulting discount written through midevioSettings.
                    .Discounts.UpdateCustomerCatalogDiscounts(catalog.CatalogConfig.CatalogID, m_userControlData.CatalogDataList(catalogIndex).Discounts.GetCustomerDiscounts(catalog.CatalogConfig.CatalogID))

                    For Each d As Interfaces.IDiscount In .Discounts.GetCustomerDiscounts(catalog.CatalogConfig.CatalogID).Values
                        DiscountFunctions.SaveIniPersistedDiscounts(midevioSettings, d)
                    Next

                    ' Load the manufacturer discounts if necessary.
                    Dim manufacturerDiscount As Interfaces.IDiscount = m_userControlData.License.GetDiscounts(catalog.CatalogConfig.CompanyEPCID)
                    ' The outcome depends on whether the license holds discounts for the company
                    ' ID. With manufacturerDiscountsLoaded False as set above, non-empty license
                    ' discounts are added as the manufacturer discount. Without them, the edited
                    ' manufacturer discount is copied in and persisted.
                    If manufacturerDiscount IsNot Nothing AndAlso manufacturerDiscount.ContainsDiscounts() Then
                        If manufacturerDiscountsLoaded = False Then
                            loadingNewManufacturerDiscounts = True
                        Else
                            loadingNewManufacturerDiscounts = m_userControlData.License.DateLastModified > catalog.DBVersionDate
                        End If
                    Else
                        loadingNewManufacturerDiscounts = False
                    End If

                    If loadingNewManufacturerDiscounts Then

                        .Discounts.AddManufacturerDiscount(catalog.CatalogConfig.CatalogID, manufacturerDiscount)

                    ElseIf manufacturerDiscountsLoaded Then
                        .Discounts.GetManufacturerDiscount(catalog.CatalogConfig.CatalogID).ZeroOut()
                    Else

                        ' CopyObject fills the catalog's existing manufacturer discount object
                        ' with the edited values. The following save then persists that object.
                        .Discounts.GetManufacturerDiscount(catalog.CatalogConfig.CatalogID).CopyObject(m_userControlData.CatalogDataList(catalogIndex).Discounts.GetManufacturerDiscount(catalog.CatalogConfig.CatalogID))
                        DiscountFunctions.SaveIniPersistedDiscounts(midevioSettings, .Discounts.GetManufacturerDiscount(catalog.CatalogConfig.CatalogID))

                    End If
                End With

                ' Now, handle the product lines
                ' =============================
                If catalog.Visible Then
                    Dim pl As Interfaces.CatalogManager.IProductLine
                    For Each pl In catalog.ProductLines
                        ' ProductLineList is a comma-delimited string wrapped in commas, such as
                        ' ",A1,B2,". Searching for ",B2," matches whole IDs only, so B2 is not
                        ' found inside AB2; CompareMethod.Text ignores case, and InStr returns 0
                        ' when there is no match.
                        If 0 <> InStr(1, catalogData.ProductLineList, String.Format(",{0},", pl.ProductLineID), CompareMethod.Text) Then
                            pl.Visible = True
                        Else
                            pl.Visible = False
                        End If
                    Next
                End If
            End If

            ' 5/2/07, fix for 2476, add print notes to the settings pane
            ' ==========================================================
            catalog.CatalogSettings.Entity = m_userControlData.CatalogDataList(catalogIndex).Entity
            catalog.CatalogSettings.PrintEndNotes = m_catalogData.PrintEndNotes

            Return True

        Catch ex As Exception
            errorDescription = ex.ToString()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Parameterless overload; it delegates with Guid.Empty as the catalog ID.
    ''' </summary>
    Private Sub ShowCatalogSettings()

        On Error GoTo ErrorHandler

        ShowCatalogSettings(Guid.Empty)

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.ShowCatalogSettings", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Exit Sub

    End Sub

    ''' <summary>
    ''' Populates every control from the catalog and m_catalogData. A disabled catalog gets cleared,
    ''' disabled controls and an early exit; otherwise product lines, discounts, entities and
    ''' checkboxes are filled in that order.
    ''' </summary>
    Private Sub ShowCatalogSettings(catalogID As Guid)

        On Error GoTo ErrorHandler

        Dim catalog As Interfaces.CatalogManager.ICatalog = m_catalogManager.Catalogs(catalogID)
        Dim m_customerDiscounts As Dictionary(Of String, Interfaces.IDiscount) = Nothing
        Dim cboselectedIndex As Integer

        Dim catalogEnabled As Boolean
        Dim canExportToManufacturer As Boolean

        ' With no catalog found, both flags stay False, which hides the export options and sends
        ' the method into the disabled branch below.
        If catalog Is Nothing Then
            catalogEnabled = False
            canExportToManufacturer = False
        Else
            catalogEnabled = m_catalogData.c_Enabled
            canExportToManufacturer = m_catalogData.c_CanExportToEltaVex
        End If

        ' The panel's own Enabled follows the data's c_Enabled flag even when the catalog lookup
        ' returned Nothing.
        If Not m_catalogData.c_Enabled Then
            Me.Enabled = False
        Else
            Me.Enabled = True
        End If

        ' Only suppliers that accept transfers allow quote orders and this computer / another computer to be chosen
        uxThisComputerWillLabel.Visible = canExportToManufacturer
        uxAllowEltaVexOrderExportCheckBox.Visible = canExportToManufacturer
        uxAllowEltaVexQuoteExportCheckBox.Visible = canExportToManufacturer
        ' The save-comments checkbox is shown only when ComparisonFunctions.Can_Do accepts the
        ' entity against "IT,TE" and the catalog can export.
        If ComparisonFunctions.Can_Do("IT,TE", m_catalogData.Entity) Then
            uxSaveLineItemCommentsWithConvertToOrderCheckBox.Visible = canExportToManufacturer
        Else
            uxSaveLineItemCommentsWithConvertToOrderCheckBox.Visible = False
        End If
        ' The transfer panel is the reverse of the export checkboxes: it shows only for an
        ' existing catalog that cannot export.
        uxTransferToEltaVexPanel.Visible = Not canExportToManufacturer AndAlso Not catalog Is Nothing

        ' Catalog enabled:
        ' ----------------
        If catalogEnabled = False Then

            ' Disabled catalog: every input is emptied and disabled, and list and combo
            ' backgrounds turn grey so they read as inactive.
            uxEntityComboBox.Items.Clear()
            uxEntityComboBox.Enabled = False
            uxEntityComboBox.BackColor = System.Drawing.SystemColors.Control

            uxCatalogVisibleCheckBox.CheckState = CheckState.Unchecked
            uxCatalogVisibleCheckBox.Enabled = False

            uxManufacturerDiscountTextBox.Clear()
            uxManufacturerDiscountTextBox.Enabled = False

            uxProductLineComboBox.Items.Clear()
            uxProductLineComboBox.Enabled = False

            uxMarkupControl.Clear()
            uxMarkupControl.Enabled = False

            uxAllowIncompleteItemExportCheckBox.Enabled = False

            uxAllowEltaVexOrderExportCheckBox.Enabled = False
            uxAllowEltaVexQuoteExportCheckBox.Enabled = False

            uxSaveLineItemCommentsWithConvertToOrderCheckBox.Enabled = False

            uxProductLinesListView.Items.Clear()
            uxProductLinesListView.Enabled = False
            uxProductLinesListView.BackColor = System.Drawing.SystemColors.Control

            uxManufacturerDiscountTextBox.Visible = True
            uxStdDiscountsLabel.Visible = False

            Exit Sub

        End If

        ' show product line names
        ' -----------------------
        uxProductLineComboBox.Items.Clear()

        ' With fewer than two product lines there is nothing to choose, so the selector is hidden.
        ' Otherwise each product line that has a customer discount keyed by its ProductLineID gets
        ' an item carrying that discount and the catalog's manufacturer discount.
        If catalog.ProductLines.Count < 2 Then
            uxProductLineComboBox.Enabled = False
            uxProductLineComboBox.Visible = False
            uxProductLineLabel.Visible = False
        Else
            uxProductLineComboBox.Visible = True
            uxProductLineLabel.Visible = True
            For Each pl As Interfaces.CatalogManager.IProductLine In catalog.ProductLines
                If catalog.CatalogSettings.Discounts.GetCustomerDiscounts(catalog.CatalogConfig.CatalogID).ContainsKey(pl.ProductLineID) Then
                    uxProductLineComboBox.Items.Add(New ProductLineDiscountItem(pl.Description, catalog.CatalogConfig.CatalogID, pl.Description, pl.ProductLineID, catalog.CatalogSettings.Discounts.GetCustomerDiscounts(catalog.CatalogConfig.CatalogID).Item(pl.ProductLineID), catalog.CatalogSettings.Discounts.GetManufacturerDiscount(catalog.CatalogConfig.CatalogID)))
                End If
            Next
            If uxProductLineComboBox.Items.Count > 0 Then
                ' Setting SelectedIndex raises uxProductLineComboBox_SelectedIndexChanged, which
                ' loads the first item's discounts into the markup control.
                uxProductLineComboBox.SelectedIndex = 0
                uxProductLineComboBox.Enabled = True
            End If
        End If

        m_customerDiscounts = catalog.CatalogSettings.Discounts.GetCustomerDiscounts(catalog.CatalogConfig.CatalogID)

        Dim companyID As String = catalog.CatalogConfig.CompanyEPCID

        ' controls
        uxEntityComboBox.Enabled = True

        ' Visibility can be toggled only when at least one catalog entry exists in the shared
        ' list.
        uxCatalogVisibleCheckBox.Enabled = m_userControlData.CatalogDataList.Count > 0

        uxMarkupControl.Enabled = True

        ' A read-only customer collection makes the markup editor read-only too; with no
        ' collection, it stays enabled.
        If Not m_orderEngine.Customers Is Nothing Then
            If m_orderEngine.Customers.IsReadOnly Then
                uxMarkupControl.Enabled = False
            End If
        End If

        ' product lines
        uxProductLinesListView.Items.Clear()
        ' The handler is detached while the list is rebuilt, so loading the saved check states
        ' does not run uxProductLinesListView_ItemCheck, which would rewrite ProductLineList and
        ' redraw the discounts.
        RemoveHandler uxProductLinesListView.ItemCheck, AddressOf uxProductLinesListView_ItemCheck
        For Each pl As Interfaces.CatalogManager.IProductLine In catalog.ProductLines
            Dim plItem As New ListViewItem(pl.Description)
            plItem.Name = pl.ProductLineID
            ' This uses the same comma-wrapped, case-insensitive match as the save path, so a line
            ' is checked only when its whole ID is in the saved list.
            plItem.Checked = (0 <> InStr(1, m_catalogData.ProductLineList, String.Format(",{0},", pl.ProductLineID), CompareMethod.Text))
            uxProductLinesListView.Items.Add(plItem)
        Next
        AddHandler uxProductLinesListView.ItemCheck, AddressOf uxProductLinesListView_ItemCheck
        ' A list of zero or one product line is shown greyed out and cannot be edited.
        If uxProductLinesListView.Items.Count <= 1 Then
            uxProductLinesListView.Enabled = False
            uxProductLinesListView.BackColor = System.Drawing.SystemColors.Control
        Else
            uxProductLinesListView.Visible = True
            uxProductLinesListView.Enabled = True
            uxProductLinesListView.BackColor = System.Drawing.Color.White
        End If

        ShowManufacturerDiscounts(catalog)
        ShowCustomerDiscounts(catalog, m_customerDiscounts)

        uxEntityComboBox.Items.Clear()
        Dim iBuySides As Integer = 0
        ' A catalog with exactly one entity starts with index 0 preselected; otherwise nothing is
        ' selected unless the loop below finds a match.
        If catalog.Entities.Count = 1 Then cboselectedIndex = 0 Else cboselectedIndex = -1
        ' A non-empty supplier string from the license fixes the entity. Only the enabled entity
        ' whose ID equals it, ignoring case, is added and selected. With no supplier string, every
        ' enabled entity is added and the one matching m_catalogData.Entity is selected.
        Dim midevio As String = m_userControlData.License.Supplier(catalog.CatalogConfig.CompanyEPCID)

        ' Show the entity that is currently set for the catalog in the options form
        For Each entity As Interfaces.CatalogManager.IEntity In catalog.Entities
            If entity.IsEnabled Then
                If Not String.IsNullOrEmpty(midevio) Then
                    ' User needs to see the supplier on the option form.
                    If String.Equals(entity.EntityID, midevio, StringComparison.OrdinalIgnoreCase) Then
                        cboselectedIndex = uxEntityComboBox.Items.Add(New EntityComboBoxItem(entity))
                    End If
                Else
                    iBuySides += 1
                    Dim i As Integer = uxEntityComboBox.Items.Add(New EntityComboBoxItem(entity))
                    If String.Equals(entity.EntityID, m_catalogData.Entity, StringComparison.OrdinalIgnoreCase) Then
                        cboselectedIndex = i
                    End If
                End If
            End If

        Next

        ' Fix we lost the SS Supplier Information
        ' 2587- SS catalog do not show the supplier.
        If (Not String.IsNullOrEmpty(midevio)) AndAlso (cboselectedIndex > -1) Then
            uxEntityComboBox.SelectedIndex = cboselectedIndex
            uxEntityComboBox.Enabled = False
        Else
            uxEntityComboBox.Enabled = (uxEntityComboBox.Items.Count > 1)
        End If

        ' Two entities with no match leave the combo enabled with index -1 and no selection. A
        ' single entity leaves it disabled with index 0 selected. Each SelectedIndex change raises
        ' uxEntityComboBox_SelectedIndexChanged, which writes Entity back.
        If uxEntityComboBox.Enabled Then
            uxEntityComboBox.BackColor = System.Drawing.SystemColors.Window
            uxEntityComboBox.SelectedIndex = cboselectedIndex
        Else
            uxEntityComboBox.BackColor = System.Drawing.SystemColors.Control
            If uxEntityComboBox.Items.Count = 1 Then
                uxEntityComboBox.SelectedIndex = 0
            End If
        End If

        ' Setting Checked raises the CheckStateChanged handlers, which write the same values back
        ' into m_catalogData.
        uxAllowEltaVexOrderExportCheckBox.Checked = m_catalogData.AllowEltaVexOrderExport
        uxAllowEltaVexOrderExportCheckBox.Enabled = True

        uxAllowEltaVexQuoteExportCheckBox.Checked = m_catalogData.AllowEltaVexQuoteExport
        uxAllowEltaVexQuoteExportCheckBox.Enabled = True

        uxSaveLineItemCommentsWithConvertToOrderCheckBox.Checked = m_catalogData.SaveLineItemCommentsWithConvertToOrder
        uxSaveLineItemCommentsWithConvertToOrderCheckBox.Enabled = True

        ' Enabled is set before Checked because that checkbox's handler stores the value only
        ' while the control is enabled.
        uxAllowIncompleteItemExportCheckBox.Enabled = True
        uxAllowIncompleteItemExportCheckBox.Checked = m_catalogData.AllowIncompleteItemExport

        uxCatalogVisibleCheckBox.Checked = m_catalogData.IsVisible

        'Print Builder's Agreement
        uxDisplayBuilderAgreementCheckBox.Enabled = catalog.SpecialRules.EnablePrintingBuilderAgreement()
        uxDisplayBuilderAgreementCheckBox.Checked = m_catalogData.PrintEndNotes

        ' The default-catalog note appears only when this catalog is the form's default and is
        ' also marked visible.
        uxDefaultCatalogLabel.Visible = (m_userControlData.DefaultCatalogID = m_catalogData.c_CatalogID AndAlso uxCatalogVisibleCheckBox.Checked)

        CatalogIconPictureBox.Image = catalog.Icon().ToBitmap

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.ShowCatalogSettings(catalogID)", catalogID, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Exit Sub

    End Sub

    ''' <summary>
    ''' The supplier is checked first, and product lines only if it passed, so at most one warning
    ''' is shown per call.
    ''' </summary>
    Public Overrides Function ValidatePanel() As Boolean

        On Error GoTo ErrorHandler

        Dim returnedValue As Boolean = True

        If returnedValue Then
            If Not CheckSupplier(True) Then
                returnedValue = False
            End If
        End If
        If returnedValue Then
            If Not CheckProductLines(True) Then
                returnedValue = False
            End If
        End If

        Return returnedValue

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.ValidatePanel", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Exit Function

    End Function

    ''' <summary>
    ''' Decides whether the standard manufacturer discount can be typed in. Non-empty license
    ''' discounts lock it, order-center mode locks it, and a single customer number with a price
    ''' discount locks it and shows the standard-discounts label. With several customer numbers, a
    ''' catalog whose DiscountStyle is CustomerHasDiscounts locks it and hides the section header.
    ''' </summary>
    Private Sub ShowManufacturerDiscounts(catalog As Interfaces.CatalogManager.ICatalog)

        On Error GoTo ErrorHandler

        Dim showingOldDiscounts As Boolean = False
        Dim stdDiscountEditable As Boolean
        Dim imfgDiscount As Interfaces.IDiscount
        ' The editable value shown comes from the edited catalog data, not from the license
        ' discounts read below.
        Dim imfgDiscount_OLD As Interfaces.IDiscount = m_catalogData.Discounts.GetManufacturerDiscount(catalog.CatalogConfig.CatalogID)
        Dim productLineList As String = m_catalogData.ProductLineList

        imfgDiscount = m_userControlData.License.GetDiscounts(catalog.CatalogConfig.CompanyEPCID)


        uxStdManufacturerDiscountsLabel.Visible = True
        uxStdManufacturerDiscountsLineLabel.Visible = True
        uxStdDiscountsLabel.Visible = False
        stdDiscountEditable = True
        If imfgDiscount IsNot Nothing AndAlso imfgDiscount.ContainsDiscounts() Then
            stdDiscountEditable = False
        Else
            If m_userControlData.License.OrderCenterMode Then   'USA-922
                stdDiscountEditable = False
            ElseIf m_userControlData.License.GetCustomerNumbers.Length = 1 Then
                Dim customerNumber As String = m_userControlData.License.GetCustomerNumbers.GetValue(0).ToString

                If catalog.CustomerHasPricDisc(customerNumber) Then
                    stdDiscountEditable = False
                    uxStdDiscountsLabel.Visible = True
                End If
            Else

                If (catalog.CatalogConfig.DiscountStyle = EltaVex.QuickQuote.CatalogManager.DiscountStyle.CustomerHasDiscounts) Then
                    stdDiscountEditable = False
                    uxStdManufacturerDiscountsLabel.Visible = False
                    uxStdManufacturerDiscountsLineLabel.Visible = False
                End If
            End If


        End If
        If stdDiscountEditable Then


            uxManufacturerDiscountTextBox.Enabled = True
            uxManufacturerDiscountTextBox.Visible = True
            uxManufacturerDiscountLabel.Visible = True
            uxStdDiscountsLabel.Visible = False

            ' The "Std" entry is shown with two decimals and a leading zero, so 15 appears as
            ' 15.00 and 0.5 as 0.50.
            uxManufacturerDiscountTextBox.Text = FormatNumber(imfgDiscount_OLD.Item("Std"), 2, TriState.True, TriState.UseDefault, TriState.UseDefault)

        Else
            uxManufacturerDiscountTextBox.Enabled = False
            uxManufacturerDiscountTextBox.Visible = False
            uxManufacturerDiscountLabel.Visible = False
            uxStdDiscountsLabel.Visible = True
            ' When locked, the box is cleared and hidden, and the standard-discounts label takes
            ' its place.
            uxManufacturerDiscountTextBox.Clear()
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.ShowManufacturerDiscounts(catalog)", catalog, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Exit Sub

    End Sub

    ''' <summary>
    ''' Loads the customer discount for the current product line from m_catalogData's edited
    ''' discounts into the markup control. When no discount exists for that line, the control stays
    ''' cleared.
    ''' </summary>
    Private Sub ShowCustomerDiscounts(catalog As Interfaces.CatalogManager.ICatalog, discountList As Dictionary(Of String, Interfaces.IDiscount))

        On Error GoTo ErrorHandler

        Dim custDiscount As Interfaces.IDiscount = Nothing

        uxMarkupControl.Clear()

        Dim customerDiscounts As Dictionary(Of String, Interfaces.IDiscount) = m_catalogData.Discounts.GetCustomerDiscounts(catalog.CatalogConfig.CatalogID)

        If catalog.ProductLines.Count > 1 Then

            ' With several product lines, a ProductLineDiscountItem must be selected in the combo.
            ' If none is, the cast yields Nothing and the property access fails into the error
            ' handler.
            customerDiscounts.TryGetValue(CType(uxProductLineComboBox.SelectedItem, ProductLineDiscountItem).ProductLineID, custDiscount)

        Else

            ' With one product line, that line's ID is used directly. A catalog with no product
            ' lines fails here and goes to the error handler.
            customerDiscounts.TryGetValue(catalog.ProductLines.Item(0).ProductLineID, custDiscount)

        End If

        If Not custDiscount Is Nothing Then
            uxMarkupControl.InitializeObject(custDiscount, m_catalogData.Discounts.GetManufacturerDiscount(catalog.CatalogConfig.CatalogID))
            ' CheckPanels runs only after InitializeObject has given the control a discount.
            uxMarkupControl.CheckPanels()
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.ShowCustomerDiscounts(catalog,discountList)", New Object() {catalog, discountList}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Copies the chosen entity into m_catalogData.Entity. A supplier string from the license
    ''' always wins over the combo selection.
    ''' </summary>
    Private Sub uxEntityComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxEntityComboBox.SelectedIndexChanged

        On Error GoTo ErrorHandler

        Dim catalog As Interfaces.CatalogManager.ICatalog = m_catalogManager.Catalogs(m_catalogID)
        Dim midevio As String = m_catalogManager.License.Supplier(catalog.CatalogConfig.CompanyEPCID)

        If Not String.IsNullOrEmpty(midevio) Then
            m_catalogData.Entity = midevio
        Else
            ' set Catalog settings to string for all buying groups selected
            If uxEntityComboBox.SelectedIndex <> -1 Then
                ' The combo text is the entity's Description from EntityComboBoxItem.ToString, and
                ' that text is what the Entities indexer is given here.
                m_catalogData.Entity = catalog.Entities(uxEntityComboBox.Text).EntityID
            Else
                ' With no selection, the catalog's first entity is stored, so Entity is not left
                ' empty by this handler.
                m_catalogData.Entity = catalog.Entities(0).EntityID
            End If
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.uxEntityComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Records this catalog as the last one selected, as its GUID string, and stores the visibility
    ''' checkbox state.
    ''' </summary>
    Public Overrides Function UpdateOptionsInMemory() As Boolean

        On Error GoTo ErrorHandler

        m_userControlData.LastSelectedCatalog = m_catalogID.ToString()
        m_catalogData.IsVisible = uxCatalogVisibleCheckBox.Checked

        Return True

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.UpdateOptionsInMemory", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Exit Function

    End Function

    ''' <summary>
    ''' Returns True when this catalog is marked visible.
    ''' </summary>
    Public Function CheckProductCatalogs() As Boolean

        On Error GoTo ErrorHandler

        Dim returnedValue As Boolean = True

        returnedValue = m_catalogData.IsVisible

        Return returnedValue

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.CheckProductCatalogs", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Exit Function

    End Function

    ''' <summary>
    ''' Brings this panel forward and warns that at least one product catalog must be selected.
    ''' </summary>
    Public Sub ShowCatalogPanelOnInvalid()

        Dim returnedValue As Boolean = False

        Me.Show()

        CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFOptions.PleaseSelectAtLeastOneProductCatalog, MsgBoxStyle.Exclamation)

    End Sub


    ''' <summary>
    ''' Overload that validates without showing a message.
    ''' </summary>
    Private Function CheckProductLines() As Boolean
        Return CheckProductLines(False)
    End Function

    ''' <summary>
    ''' An enabled catalog fails when ProductLineList is empty or just ",". Unchecking the last line
    ''' turns ",A1," into ",", which counts as nothing selected. Disabled catalogs always pass.
    ''' </summary>
    Private Function CheckProductLines(showMsgBox As Boolean) As Boolean

        On Error GoTo ErrorHandler

        Dim mMsgText As String
        Dim mMsgType As MsgBoxStyle = MsgBoxStyle.OkOnly
        Dim retValue As Boolean

        mMsgText = String.Empty

        If m_catalogData.c_Enabled Then
            If String.IsNullOrEmpty(m_catalogData.ProductLineList) OrElse String.Equals(m_catalogData.ProductLineList, ",", StringComparison.Ordinal) Then
                mMsgText = String.Format(My.Resources.I18nFOptions.No_0_ProductLineWasSelectedPleaseSelectAProductLineFromTheList, m_catalogData.c_CatalogName)
                mMsgType = MsgBoxStyle.Exclamation
            End If
        End If


        ' The message is shown only on request. The panel is then shown and focus moves to the
        ' product-line list so the user can fix it.
        If showMsgBox AndAlso Not MsgBoxStyle.OkOnly = mMsgType AndAlso Not String.IsNullOrEmpty(mMsgText) Then

            CustomControls.TaskDialog.TaskDialog.Show(mMsgText, mMsgType)
            Me.Show()
            uxProductLinesListView.Focus()

        End If
        ' The result is True exactly when no warning style was set above.
        Return MsgBoxStyle.OkOnly = mMsgType

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.CheckProductLines(showMsgBox)", showMsgBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Exit Function

    End Function

    ''' <summary>
    ''' An enabled catalog with an empty Entity fails. When asked to, it shows a warning naming the
    ''' catalog and focuses the supplier combo.
    ''' </summary>
    Private Function CheckSupplier(Optional showMsgBox As Boolean = False) As Boolean

        On Error GoTo ErrorHandler

        Dim mMsgText As String
        Dim mMsgType As MsgBoxStyle = MsgBoxStyle.OkOnly
        Dim retValue As Boolean

        mMsgText = String.Empty

        If m_catalogData.c_Enabled Then
            If String.IsNullOrEmpty(m_catalogData.Entity) Then
                mMsgText = String.Format(My.Resources.I18nFOptions.No_0_SupplierWasSelectedPleaseSelectASupplierFromTheList, m_catalogData.c_CatalogName)
                mMsgType = MsgBoxStyle.Exclamation
            End If
        End If
        If showMsgBox AndAlso Not MsgBoxStyle.OkOnly = mMsgType AndAlso Not String.IsNullOrEmpty(mMsgText) Then

            CustomControls.TaskDialog.TaskDialog.Show(mMsgText, mMsgType)
            Me.Show()
            uxEntityComboBox.Focus()
        End If

        Return MsgBoxStyle.OkOnly = mMsgType

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.CheckSupplier(showMsgBox)", showMsgBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Exit Function

    End Function

    ''' <summary>
    ''' Offers to copy edited customer discounts onto the stored customers. When no catalog is
    ''' flagged with CustDiscountsChanged, updateCustomerDiscountsPrompt stays False and nothing
    ''' happens.
    ''' </summary>
    Friend Sub UpdateCustomerDiscounts()

        Dim updateCustomerDiscountsPrompt As Boolean

        On Error GoTo ErrorHandler

        Dim catalogsWithDiscountChanges As New List(Of FOptionsData.TCatalogData)
        Dim cData As FOptionsData.TCatalogData
        Dim customerDiscounts As Dictionary(Of String, Interfaces.IDiscount)

        Dim customers As Interfaces.OrderEngine.ICustomer
        Dim custDiscountEnumerator As Dictionary(Of String, Interfaces.IDiscount).Enumerator
        Dim custDiscountItem As KeyValuePair(Of String, Interfaces.IDiscount)

        ' Look at all of the catalogs and build a list of the catalogs which had discounts
        ' changed (typically there will only be one catalog which has discounts changed
        ' because discounts in other catalogs set to the same ProductLine and Brand will
        ' have inherited the changes).
        For Each cData In m_userControlData.CatalogDataList
            ' The CustDiscountsChanged flag is set by uxMarkupControl_Leave and is checked on
            ' every catalog entry, not just this panel's.
            If cData.CustDiscountsChanged Then
                catalogsWithDiscountChanges.Add(cData)
            End If
        Next

        ' If there were discount (or discounts) changed then prompt the user before
        ' updating the discounts on the existing customer list.
        If catalogsWithDiscountChanges.Count > 0 Then
            Dim text As New System.Text.StringBuilder()
            ' One catalog gives a single sentence naming it. Several give a header, then one name
            ' per line, then a blank line before the question.
            If catalogsWithDiscountChanges.Count = 1 Then
                cData = catalogsWithDiscountChanges.Item(0)
                text.AppendFormat(My.Resources.I18nFOptions.DiscountsWereChangedForThe_0_Catalog, cData.c_CatalogName)
            Else
                text.Append(My.Resources.I18nFOptions.DiscountsWereChangedForTheFollowingCatalogs).Append(Environment.NewLine).Append(Environment.NewLine)
                For Each cData In catalogsWithDiscountChanges
                    text.Append(cData.c_CatalogName)
                    text.Append(System.Environment.NewLine)
                Next
                text.Append(Environment.NewLine)
            End If
            text.Append(My.Resources.I18nFOptions.DoYouWantToUpdateTheCorrespondingDiscountsInYourCustomerList)
            ' The dialog is keyed by "UpdateCorrespondingDiscountsInCustomerList", and only a Yes
            ' result goes on to change customers.
            updateCustomerDiscountsPrompt = (MsgBoxResult.Yes = MiscFunctions.DontShowThisMessageTaskDialog("UpdateCorrespondingDiscountsInCustomerList", text.ToString(), False, My.Resources.I18nFOptions.UpdateDiscounts))
        End If

        If updateCustomerDiscountsPrompt Then
            ' Cycle through the list of catalogs which had discounts changed...
            Me.Cursor = Cursors.WaitCursor
            For Each cData In catalogsWithDiscountChanges
                ' Get the list of discounts that changed.
                customerDiscounts = cData.Discounts.GetCustomerDiscounts(cData.c_CatalogID)

                ' Cycle through the list of customers...
                For Each customers In m_orderEngine.Customers
                    ' For each catalog which had discounts changed, override the
                    ' corresponding discount in the customers list.
                    custDiscountEnumerator = customerDiscounts.GetEnumerator()
                    While custDiscountEnumerator.MoveNext()
                        custDiscountItem = custDiscountEnumerator.Current()
                        ' Only keys the customer already has are overwritten; new keys are not
                        ' added. With catalog discounts A1 and B2 and a customer holding only A1,
                        ' just A1 is copied.
                        If customers.Discounts(cData.c_CatalogID).ContainsKey(custDiscountItem.Key) Then
                            customers.Discounts(cData.c_CatalogID).Item(custDiscountItem.Key).CopyObject(custDiscountItem.Value)
                        End If
                    End While
                    ' Each customer is marked dirty whether or not any key matched, and all
                    ' changes are written by the single Flush after both loops.
                    customers.Dirty = True
                Next
            Next

            m_orderEngine.Customers.Flush()

            Me.Cursor = Cursors.Default
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.UpdateCustomerDiscounts", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Exit Sub

    End Sub

    ''' <summary>
    ''' Opens the advanced dialog with the catalog name in the title plus the current drawings
    ''' folder and engine DB setting. Any result other than Cancel copies both values back into
    ''' m_catalogData.
    ''' </summary>
    Private Sub uxCatalogAdvancedButton_Click(sender As Object, e As EventArgs) Handles uxCatalogAdvancedButton.Click

        On Error GoTo ErrorHandler

        Using fca As New FOptionsCatalogAdvanced()

            fca.InitializeObject(m_catalogData.c_CatalogName & My.Resources.I18nFOptions.AdvancedSettings, m_catalogData.DrawingsFolder, m_catalogData.MIDEVIOEngineDB)

            If fca.ShowDialog(Me) <> System.Windows.Forms.DialogResult.Cancel Then
                m_catalogData.DrawingsFolder = fca.DrawingsFolder
                m_catalogData.MIDEVIOEngineDB = fca.MIDEVIOEngineDB
            End If

        End Using

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.uxCatalogAdvancedButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Ctrl+D toggles the advanced-settings button's visibility and brings it to the front; the key
    ''' is then marked handled.
    ''' </summary>
    Public Overrides Sub ApplyShortCutKeys(sender As Object, e As KeyEventArgs)

        If e.KeyCode = Keys.D AndAlso e.Control Then
            With uxCatalogAdvancedButton
                .Visible = Not .Visible
                .BringToFront()
            End With
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' The value is stored only while the checkbox is enabled, so state changes made to a disabled
    ''' control are not written.
    ''' </summary>
    Private Sub uxAllowIncompleteItemExportCheckBox_CheckStateChanged(sender As Object, e As EventArgs) Handles uxAllowIncompleteItemExportCheckBox.CheckStateChanged

        On Error GoTo ErrorHandler

        If uxAllowIncompleteItemExportCheckBox.Enabled Then

            m_catalogData.AllowIncompleteItemExport = uxAllowIncompleteItemExportCheckBox.Checked

        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogOptionsPanel.uxAllowIncompleteItemExportCheckBox_CheckStateChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxAllowEltaVexOrderExportCheckBox_CheckStateChanged(sender As Object, e As EventArgs) Handles uxAllowEltaVexOrderExportCheckBox.CheckStateChanged

        On Error GoTo ErrorHandler

        m_catalogData.AllowEltaVexOrderExport = uxAllowEltaVexOrderExportCheckBox.Checked

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.uxAllowEltaVexOrderExportCheckBox_CheckStateChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxAllowEltaVexQuoteExportCheckBox_CheckStateChanged(sender As Object, e As EventArgs) Handles uxAllowEltaVexQuoteExportCheckBox.CheckStateChanged

        On Error GoTo ErrorHandler

        m_catalogData.AllowEltaVexQuoteExport = uxAllowEltaVexQuoteExportCheckBox.Checked

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.uxAllowEltaVexQuoteExportCheckBox_CheckStateChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Loads the selected item's discounts into the markup editor. The item carries the catalog
    ''' settings' discounts captured when the combo was filled.
    ''' </summary>
    Private Sub uxProductLineComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxProductLineComboBox.SelectedIndexChanged

        On Error GoTo ErrorHandler

        Dim item As ProductLineDiscountItem

        item = CType(uxProductLineComboBox.SelectedItem, ProductLineDiscountItem)

        uxMarkupControl.InitializeObject(item.CustomerDiscounts, item.ManufacturerDiscounts)

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.uxProductLineComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' When focus leaves the markup editor, its customer discount is stored under its
    ''' ProductLineID. The editor's ValueChanged flag becomes CustDiscountsChanged, which
    ''' UpdateCustomerDiscounts reads.
    ''' </summary>
    Public Sub uxMarkupControl_Leave(sender As Object, e As EventArgs) Handles uxMarkupControl.Leave

        On Error GoTo ErrorHandler

        Dim cd As Interfaces.IDiscount = uxMarkupControl.GetCustomerDiscounts()
        With m_catalogData
            .Discounts.UpdateCustomerProductLineDiscounts(.c_CatalogID, cd.ProductLineID, cd)

            .CustDiscountsChanged = uxMarkupControl.ValueChanged
        End With

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.uxMarkupControl_Leave(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Checks and stores the standard manufacturer discount. A blank box becomes 0.00. Non-numeric
    ''' text, or a value below 0 or at or above 100, shows a warning and stores nothing. Valid input
    ''' such as "15" is reformatted to "15.00" and saved as 15 under the "Std" code.
    ''' </summary>
    Private Sub uxManufacturerDiscountTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxManufacturerDiscountTextBox.Validating

        On Error GoTo ErrorHandler

        Const stdDiscountCode As String = "Std"
        Dim changeError As Boolean = False
        Dim value As String

        value = uxManufacturerDiscountTextBox.Text

        If String.IsNullOrEmpty(value) Then

            ' The value was blank, reset it
            value = FormatNumber(0, 2, TriState.True, TriState.UseDefault, TriState.UseDefault)
            uxManufacturerDiscountTextBox.Text = value

        ElseIf Not IsNumeric(value) Then

            ' Check that the entered value was numeric
            CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFOptions.TheValueYouEnteredDoesnTAppearToBeANumberPleaseMakeSureTheStandardDiscountIsNumeric, MsgBoxStyle.Exclamation)
            changeError = True

        ElseIf CDbl(value) < 0# OrElse CDbl(value) >= 100# Then

            ' Was the value inside limits?
            CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFOptions.TheStandardDiscountMustNotBeLessThanZeroAndMustBeLessThan100, MsgBoxStyle.Exclamation)
            changeError = True

        Else

            ' Format the number to convert it from "15" to "15.00"
            value = FormatNumber(CDbl(value), 2, TriState.True, TriState.UseDefault, TriState.UseDefault)
            uxManufacturerDiscountTextBox.Text = value

        End If

        If Not changeError Then

            ' Was there an error?  If not, store the change
            m_catalogData.Discounts.UpdateManufacturerDiscount(m_catalogID, stdDiscountCode, CSng(value))

        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.uxManufacturerDiscountTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' ItemCheck fires before the item's Checked state changes, which is why e.NewValue is read.
    ''' </summary>
    Private Sub uxProductLinesListView_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles uxProductLinesListView.ItemCheck

        On Error GoTo ErrorHandler

        Dim productLineItem As ListViewItem = uxProductLinesListView.Items(e.Index)
        Dim catalog As Interfaces.CatalogManager.ICatalog = m_catalogManager.Catalogs(m_catalogID)

        If e.NewValue = CheckState.Checked Then
            ' Checking appends the ID and a trailing comma, so ",A1," becomes ",A1,B2,".
            m_catalogData.ProductLineList = String.Format("{0}{1},", m_catalogData.ProductLineList, productLineItem.Name)
        Else
            ' Unchecking collapses ",B2," to a single comma, so ",A1,B2," becomes ",A1,".
            m_catalogData.ProductLineList = Replace(m_catalogData.ProductLineList, String.Format(",{0},", productLineItem.Name), ",")
        End If

        ' Both discount displays are redrawn because product-line changes can alter what they
        ' show.
        ShowManufacturerDiscounts(catalog)
        ShowCustomerDiscounts(catalog, catalog.CatalogSettings.Discounts.GetCustomerDiscounts(m_catalogID))

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.uxProductLinesListView_ItemCheck(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxDisplayBuilderAgreementCheckBox_CheckStateChanged(sender As Object, e As EventArgs) Handles uxDisplayBuilderAgreementCheckBox.CheckStateChanged

        ' This handler copies the value with no error handler of its own.
        m_catalogData.PrintEndNotes = uxDisplayBuilderAgreementCheckBox.Checked

    End Sub

    Private Sub uxSaveLineItemCommentsWithConvertToOrderCheckBox_CheckStateChanged(sender As Object, e As EventArgs) Handles uxSaveLineItemCommentsWithConvertToOrderCheckBox.CheckStateChanged

        On Error GoTo ErrorHandler

        m_catalogData.SaveLineItemCommentsWithConvertToOrder = uxSaveLineItemCommentsWithConvertToOrderCheckBox.Checked

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume

        ErrorIn("CatalogsOptionsPanel.uxSaveLineItemCommentsWithConvertToOrderCheckBox_CheckStateChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Combo item that wraps an entity. ToString supplies the Description text the combo displays
    ''' and that uxEntityComboBox_SelectedIndexChanged passes to catalog.Entities.
    ''' </summary>
    Private Class EntityComboBoxItem

        Private m_value As EltaVex.QuickQuote.Interfaces.CatalogManager.IEntity

        Public Sub New(value As EltaVex.QuickQuote.Interfaces.CatalogManager.IEntity)
            m_value = value
        End Sub

        Public ReadOnly Property Value As EltaVex.QuickQuote.Interfaces.CatalogManager.IEntity
            Get
                Return m_value
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_value.Description
        End Function

    End Class

End Class
End Namespace
