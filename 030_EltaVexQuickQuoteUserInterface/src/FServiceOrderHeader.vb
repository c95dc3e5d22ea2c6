' Edits the service case attached to a quote in a modal dialog: contact, owner, builder and
' structure details, case flags, shipping method and destination, and the list of product
' incidents. The constructor fills the combos and calls SetupDialogUI, which copies the service
' case into the controls, rebuilds the product list and sets which controls are enabled, all while
' mbLoading is set so some change handlers stay quiet. Product incidents are added, edited and
' deleted directly in the service case's ProductIncidents collection through FProductIncident, and
' the list view is rebuilt from that collection. On OK, ValidateServiceOrderHeader must pass
' before every control is written back, the service case is saved, and the quote may be repriced
' when the charged flag changed. Plain string comparisons here ignore case; StrComp calls that
' pass vbBinaryCompare stay case-sensitive.
Option Compare Text

Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.UserInterface.My.Resources
Imports NLog

Friend Class FServiceOrderHeader

#Region " Private Fields - User Defined "

    ''' <summary>
    ''' The quote being edited. Its ShippingMethod is shown and written back, and its Details count
    ''' decides whether changing the charged flag needs a reprice.
    ''' </summary>
    Private m_quote As IQuote
    ''' <summary>
    ''' Service case taken from m_quote in the constructor. Every control reads from and writes back
    ''' to this object, and add, edit and delete change its ProductIncidents collection directly.
    ''' </summary>
    Private m_serviceCase As IServiceCase
    ''' <summary>
    ''' Used only to warn when a product incident's group cannot be found in its catalog.
    ''' </summary>
    Dim m_logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Fallback country when the stored program setting is missing or blank.
    ''' </summary>
    Private Const C_DEFAULT_COUNTRY As String = "UNITED STATES"
    ''' <summary>
    ''' Setting name, read under this form's Name, that picks the country preselected before the
    ''' service case's own data is applied.
    ''' </summary>
    Private Const C_KEY_STRUCTCOUNTRY As String = "StructCountry"

#End Region

#Region " Embedded Types "

    Private Enum EFrames
        OwnerInfo = 0
        StructureInfo
        BuilderInfo
    End Enum

#End Region

    Private mbInfoChanged As Boolean
    ''' <summary>
    ''' True during construction. The shipping-method and country handlers check it, so selections
    ''' made while loading show no message and cause no state refresh.
    ''' </summary>
    Private mbLoading As Boolean

#Region " Constructors "

    Public Sub New(ByVal quote As IQuote, ByVal lineitems As System.Collections.Generic.Dictionary(Of IDetail, Interfaces.Attributer.ILineItem))

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Errors from here on jump to ErrHandler. InitializeComponent runs before this line and is
        ' not covered by the handler.
        On Error GoTo ErrHandler

        m_quote = quote
        m_serviceCase = m_quote.ServiceCase

        mbLoading = True

        'Populate the Shipping Method Combobox...
        With Me.cboShippingMethod
            .BeginUpdate()

            With .Items
                .Add(New MyShippingMethodListItem(EServiceOrderShippingMethod.NextDay))
                .Add(New MyShippingMethodListItem(EServiceOrderShippingMethod.Priority))
                .Add(New MyShippingMethodListItem(EServiceOrderShippingMethod.Ground))
            End With

            ' Index 2 is Ground, the third item added above. SetupDialogUI later tries to select
            ' the quote's stored method by its display text.
            Me.cboShippingMethod.SelectedIndex = 2

            .EndUpdate()
        End With

        'Populate the Shipping Destination Combobox...
        Me.PopulateShippingDestination()

        'Load the default settings for the form...
        Dim strStructCountry As String = Trim(MyQuickQuoteContainerProperty.QQContainer.Settings.ReadProgramSetting(Me.Name, C_KEY_STRUCTCOUNTRY, C_DEFAULT_COUNTRY))

        ' Trimming a blank setting gives an empty string, which falls back to the default country
        ' here.
        If String.IsNullOrEmpty(strStructCountry) Then
            strStructCountry = C_DEFAULT_COUNTRY
        End If

        'Populate controls...
        ControlFunctions.PopulateCountryComboBox(Me.cboStructCountry)
        ' Runs before SetupDialogUI, so the service case's own country, or a country derived from
        ' its state, can replace this choice taken from the settings.
        ControlFunctions.SelectComboItem(Me.cboStructCountry, strStructCountry)

        'Set the UI state for the dialog...
        Me.SetupDialogUI()

        'Set the Active Tab...
        Me.tbsInstallationPages.SelectTab(Me.tpOwnerInfo)

        ' Cleared only after SetupDialogUI, so its combo selections raise no shipping message;
        ' from here on, user changes reach the handlers.
        mbLoading = False

        Exit Sub
ErrHandler:
        ' In every handler in this form, Resume re-runs the statement that raised the error when
        ' ErrMustStop returns True. Otherwise the error goes to ErrorIn with the method name and
        ' its arguments.
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.New(quote,lineitems)", New Object() {quote, lineitems}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Rebuilds the product list view from m_serviceCase.ProductIncidents and keeps the focused row
    ''' across the rebuild. Each row is keyed "pi:" plus the incident ID (ID 42 gives "pi:42"), and
    ''' its Tag holds the ID as text, which EditProductByLineItem and cmdDeleteProduct read back.
    ''' The columns after the first are installation date, product group, quantity and failure code,
    ''' so the group cell is SubItems(2), the cell ValidateServiceOrderHeader checks for red.
    ''' </summary>
    Private Sub DisplayProdIncidentList()

        On Error GoTo ErrHandler

        Me.lvwProducts.BeginUpdate()

        ' Captured before Clear, because clearing drops the focused item; the key is matched again
        ' after the rows are rebuilt.
        Dim strFocusedItemName As String = If(Me.lvwProducts.FocusedItem Is Nothing, String.Empty, Me.lvwProducts.FocusedItem.Name)

        'Clear the listview control...
        Me.lvwProducts.Items.Clear()

        For Each objProdInc As IProductIncident In Me.m_serviceCase.ProductIncidents
            Dim strKey As String = String.Format("pi:{0}", objProdInc.ProductIncidentID)
            Dim strTextDisplay As String = Nothing

            If StrComp(objProdInc.IncidentMethodID, "W", vbBinaryCompare) = 0 Then
                strTextDisplay = objProdInc.PartID
            Else
                strTextDisplay = String.Format("{0}:{1}", objProdInc.OrderNumber, objProdInc.LineNumber)
            End If

            With Me.lvwProducts.Items.Add(strKey, strTextDisplay, String.Empty)
                .Tag = CStr(objProdInc.ProductIncidentID)
                .SubItems.Add(objProdInc.InstallationDate.ToShortDateString)

                'Retrieve the catalog in question
                Dim objCatalog = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(objProdInc.CatalogID)
                'Now grab the Incident Product Group from the Catalog Manager
                Dim objProdGroup = objCatalog.IncidentProdGroups(objProdInc.ProductGroup)

                ' A group that is missing from the incident's catalog shows as a red N/A.
                ' ValidateServiceOrderHeader refuses to save while any row carries that red cell.
                If objProdGroup Is Nothing Then
                    'could not find existing product group in the items catalog, maybe it has been disabled?
                    m_logger.Warn("The product group '{0}' is no longer available.", objProdInc.ProductGroup)
                    ' Without this, the row's style would override the sub-item's ForeColor and
                    ' the red marker would not show.
                    .UseItemStyleForSubItems = False
                    With .SubItems.Add("N/A")
                        .ForeColor = Color.Red
                    End With
                Else
                    .SubItems.Add(objProdGroup.ProductGroupDescription)
                End If

                .SubItems.Add(CStr(objProdInc.IncidentQuantity))
                .SubItems.Add(objProdInc.FailureCode)
            End With
        Next objProdInc

        ' When no rebuilt row has the saved key, for example after that incident was removed, no
        ' row gets focus.
        If Not String.IsNullOrEmpty(strFocusedItemName) Then
            For Each objListItem As ListViewItem In Me.lvwProducts.Items
                If StrComp(strFocusedItemName, objListItem.Name, vbBinaryCompare) = 0 Then
                    Me.lvwProducts.FocusedItem = objListItem
                    Exit For
                End If
            Next objListItem
        End If

        Me.lvwProducts.EndUpdate()

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.DisplayProdIncidentList", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Looks up the incident by the row's Tag, edits it in place in FProductIncident, and rebuilds
    ''' the list unless the dialog returns Cancel. When the lookup gives Nothing, no dialog opens.
    ''' </summary>
    Private Sub EditProductByLineItem(ByVal lvi As ListViewItem)

        On Error GoTo ErrHandler

        Dim objProdInc As IProductIncident = m_serviceCase.ProductIncidents.Item(CStr(lvi.Tag))
        If objProdInc IsNot Nothing Then
            Using frm As New FProductIncident()
                frm.InitializeObject(objProdInc, m_quote)
                If frm.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
                    Me.DisplayProdIncidentList()
                End If
            End Using
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.EditProductByLineItem(lvi)", lvi, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

#Region " Enable Controls "

    ''' <summary>
    ''' Sets which controls can be edited, based on the two checkboxes. Owner, builder and structure
    ''' fields are editable only when products are installed and no existing case is linked. For
    ''' example, with both boxes checked they are all disabled, and with both clear they are
    ''' disabled too. Contact fields are not touched here and stay editable.
    ''' </summary>
    Private Sub EnableControls()

        On Error GoTo ErrHandler

        'When the existing case checkbox is checked we need to enable the
        'Case Number textbox
        If Me.uxExistingCaseCheckBox.Checked Then
            Me.uxCaseNumberTextBox.Enabled = True
        Else
            Me.uxCaseNumberTextBox.Enabled = False
        End If

        ''The controls to enable/disable
        Dim bEnable As Boolean = Not Me.uxExistingCaseCheckBox.Checked AndAlso Me.uxProductsAreInstalledCheckBox.Checked

        'Show the inspection requested checkbox when products installed is checked.
        Me.chkInspectionRequested.Visible = Me.uxProductsAreInstalledCheckBox.Checked

        'Owner Info tab...
        Me.txtOwnerDayPhone.Enabled = bEnable
        Me.txtOwnerEmail.Enabled = bEnable
        Me.txtOwnerEvePhone.Enabled = bEnable
        Me.txtOwnerFirstName.Enabled = bEnable
        Me.txtOwnerLastName.Enabled = bEnable

        'Builder Info tab...
        Me.txtBuilderCellPhone.Enabled = bEnable
        Me.txtBuilderEmail.Enabled = bEnable
        Me.txtBuilderName.Enabled = bEnable
        Me.txtBuilderPhone.Enabled = bEnable

        'Stucture Info tab...
        Me.cboStructCountry.Enabled = bEnable
        Me.cboStructState.Enabled = bEnable
        Me.cboStructZip.Enabled = bEnable
        Me.txtStructAddress.Enabled = bEnable
        Me.txtStructCity.Enabled = bEnable
        Me.txtStructLot.Enabled = bEnable
        Me.txtStructPhase.Enabled = bEnable
        Me.txtStructProject.Enabled = bEnable

        'Disable the Group Products groupbox when there is an
        'existing service order.
        Me.grpProducts.Enabled = Not Me.uxExistingCaseCheckBox.Checked

        ' The back color follows the enabled state: window color when the state combo can be
        ' edited, control color when it cannot.
        If Me.cboStructState.Enabled Then
            Me.cboStructState.BackColor = SystemColors.Window
        Else
            Me.cboStructState.BackColor = SystemColors.Control
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.EnableControls", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the destination list so Structure is offered only when products are installed;
    ''' Customer and Other are always present. The previous text is selected again afterwards. If it
    ''' was Structure and installed has just been cleared and that leaves no selection, the first
    ''' entry, Customer, is chosen.
    ''' </summary>
    Private Sub PopulateShippingDestination()

        On Error GoTo ErrHandler

        With Me.cboShippingDestination
            .BeginUpdate()

            ' Read before Clear, because clearing the items also drops the selection.
            Dim strCurSelection = .Text

            With .Items
                .Clear()

                .Add(New MyShippingDestinationListItem(EServiceOrderShipTo.Customer))

                If Me.uxProductsAreInstalledCheckBox.Checked Then
                    .Add(New MyShippingDestinationListItem(EServiceOrderShipTo.Structure))
                End If

                .Add(New MyShippingDestinationListItem(EServiceOrderShipTo.Other))
            End With

            ' On the first call from the constructor the combo is still empty, so no default is
            ' picked here; SetupDialogUI selects the stored destination later.
            If Not String.IsNullOrEmpty(strCurSelection) Then
                ControlFunctions.SelectComboItem(Me.cboShippingDestination, strCurSelection)
                'Select the first item as default if no item is selected
                If .SelectedIndex < 0 Then
                    .SelectedIndex = 0
                End If
            End If

            .EndUpdate()
        End With

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.PopulateShippingDestination", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

#Region " Setup Dialog UI "

    ''' <summary>
    ''' Copies the service case and quote into the controls, then rebuilds the product list and
    ''' applies the enabled states. It runs while mbLoading is set, but setting a checkbox still
    ''' raises its CheckStateChanged handler whenever the value actually changes.
    ''' </summary>
    Private Sub SetupDialogUI()

        On Error GoTo ErrHandler

        Dim objState As IState = Nothing

        Me.uxExistingCaseCheckBox.Checked = Me.m_serviceCase.HasExistingCase
        Me.uxCaseNumberTextBox.Text = Me.m_serviceCase.CaseNumber
        Me.uxChargedServiceCheckBox.Checked = Me.m_serviceCase.IsChargedService

        'Contact tab...
        Me.txtContactFirstName.Text = Me.m_serviceCase.ContactFirstName
        Me.txtContactLastName.Text = Me.m_serviceCase.ContactLastName
        Me.txtContactPhone.Text = Me.m_serviceCase.ContactDayPhone
        Me.txtContactEMailAddress.Text = Me.m_serviceCase.ContactEMailAddress

        'Owner Info tab...
        Me.txtOwnerDayPhone.Text = Me.m_serviceCase.OwnerDayPhone
        Me.txtOwnerEmail.Text = Me.m_serviceCase.OwnerEmail
        Me.txtOwnerEvePhone.Text = Me.m_serviceCase.OwnerEvePhone
        Me.txtOwnerFirstName.Text = Me.m_serviceCase.OwnerFirstName
        Me.txtOwnerLastName.Text = Me.m_serviceCase.OwnerLastName

        'Builder Info tab...
        Me.txtBuilderCellPhone.Text = Me.m_serviceCase.BuilderCellPhone
        Me.txtBuilderEmail.Text = Me.m_serviceCase.BuilderEmail
        Me.txtBuilderName.Text = Me.m_serviceCase.Builder
        Me.txtBuilderPhone.Text = Me.m_serviceCase.BuilderPhone

        'Stucture Info tab...
        Me.txtStructAddress.Text = Me.m_serviceCase.StructAddress
        Me.txtStructCity.Text = Me.m_serviceCase.StructCity

        Me.txtStructLot.Text = Me.m_serviceCase.StructLot
        Me.txtStructPhase.Text = Me.m_serviceCase.StructPhase
        Me.txtStructProject.Text = Me.m_serviceCase.StructProject

        'Awkwardly set the Structure Country...
        If Not String.IsNullOrEmpty(Me.m_serviceCase.StructState) AndAlso String.IsNullOrEmpty(Me.m_serviceCase.StructCountry) Then
            If MyQuickQuoteContainerProperty.QQContainer.OrderEngine.States.Contains(Me.m_serviceCase.StructState) Then
                objState = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.States.Item(Me.m_serviceCase.StructState)
            End If

            If objState IsNot Nothing Then
                ControlFunctions.SelectComboItem(Me.cboStructCountry, objState.Country)
            End If
        Else
            ControlFunctions.SelectComboItem(Me.cboStructCountry, Me.m_serviceCase.StructCountry)
        End If

        'Force the UI to update...
        ControlFunctions.RefreshStateCountryInfo(Me.lblStructState, Me.cboStructState, Me.lblStructZip, Me.cboStructCountry, I18nFServiceOrderHeader.StProv, I18nFServiceOrderHeader.ZipPC)

        ' Selected only after the refresh, which is given the state combo and labels for the
        ' chosen country, so the stored state is matched against that country's list.
        ControlFunctions.SelectComboItem(Me.cboStructState, Me.m_serviceCase.StructState)

        'Populate the zip codes for the user...
        ControlFunctions.PopulateZipCodeComboBox(Me.cboStructZip)

        'Select the zip code...
        ControlFunctions.SelectComboItem(Me.cboStructZip, Me.m_serviceCase.StructZip)

        'Other pieces of information...
        Me.uxProductsAreInstalledCheckBox.Checked = Me.m_serviceCase.Installed
        Me.chkInspectionRequested.Checked = Me.m_serviceCase.InspectionRequested
        ' Matched by display text, the same text the list items' ToString returns, so the quote's
        ' method maps onto its combo entry.
        ControlFunctions.SelectComboItem(Me.cboShippingMethod, MyShippingMethodListItem.GetStringValue(Me.m_quote.ShippingMethod))
        ControlFunctions.SelectComboItem(Me.cboShippingDestination, MyShippingDestinationListItem.GetStringValue(Me.m_serviceCase.ShipTo))

        'Display the product info...
        Me.DisplayProdIncidentList()

        'Enable or disable controls...
        Me.EnableControls()

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.SetupDialogUI", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

#End Region

#Region " Validate Service Order Header "

    ''' <summary>
    ''' Returns False and shows one message when the header cannot be saved, switching to the tab
    ''' that holds the bad field and focusing it. The shipping warning runs first, and a Cancel
    ''' there ends validation at once. After that, the Select Case True stops at the first failing
    ''' rule in the order written, and the product rows are checked for red group cells only when
    ''' all the field rules pass.
    ''' </summary>
    Private Function ValidateServiceOrderHeader() As Boolean

        ' Declared before the handler. When no method is selected, it keeps the enum's default
        ' value as it is passed to the warning.
        Dim shippingMethod As EServiceOrderShippingMethod

        On Error GoTo ErrHandler

        Dim ctlToFocus As Control = Nothing
        Dim pg As TabPage = Nothing
        Dim strErr As String = String.Empty
        ' Starts as True; only a Cancel on the shipping warning or a found error sets it to False.
        ValidateServiceOrderHeader = True

        'Make sure the user is aware how much it will cost to ship
        'Next Day or Bundle packages...
        If Me.cboShippingMethod.SelectedItem IsNot Nothing Then
            With DirectCast(Me.cboShippingMethod.SelectedItem, MyShippingMethodListItem)
                shippingMethod = .ShippingMethod
            End With
        End If

        If MsgBoxResult.Cancel = MiscFunctions.ShowShippingMethodWarning(m_quote, shippingMethod) Then
            ValidateServiceOrderHeader = False
            Exit Function
        End If

        ' The same condition that enables the owner and structure fields in EnableControls, so
        ' those fields are required exactly when they can be edited. Example: installed checked,
        ' existing case clear, contact filled, one incident present and a blank owner first name
        ' selects the Owner Info tab and focuses that box.
        Dim bCheckOther As Boolean = Me.uxProductsAreInstalledCheckBox.Checked AndAlso Not Me.uxExistingCaseCheckBox.Checked

        'Do some quick error checking...
        Select Case True
            Case String.IsNullOrEmpty(Trim(Me.txtContactFirstName.Text))
                strErr = I18nFServiceOrderHeader.PleaseEnterTheContactsFirstName
                ctlToFocus = Me.txtContactFirstName
            Case String.IsNullOrEmpty(Trim(Me.txtContactLastName.Text))
                strErr = I18nFServiceOrderHeader.PleaseEnterTheContactsLastName
                ctlToFocus = Me.txtContactLastName
            Case String.IsNullOrEmpty(Trim(Me.txtContactPhone.Text))
                strErr = I18nFServiceOrderHeader.PleaseEnterTheContactsPhoneNumber
                ctlToFocus = Me.txtContactPhone
            ' An existing case needs no incident, which matches the list being cleared and locked
            ' when that box is checked.
            Case Me.m_serviceCase.ProductIncidents.Count = 0 AndAlso Not Me.uxExistingCaseCheckBox.Checked
                strErr = I18nFServiceOrderHeader.PleaseEnterAProductIncident
                ctlToFocus = Me.cmdAddProduct
            Case bCheckOther AndAlso String.IsNullOrEmpty(Trim(Me.txtOwnerFirstName.Text))
                strErr = I18nFServiceOrderHeader.PleaseEnterTheOwnersFirstName
                pg = Me.tpOwnerInfo
                ctlToFocus = Me.txtOwnerFirstName
            Case bCheckOther AndAlso String.IsNullOrEmpty(Trim(Me.txtOwnerLastName.Text))
                strErr = I18nFServiceOrderHeader.PleaseEnterTheOwnersLastName
                pg = Me.tpOwnerInfo
                ctlToFocus = Me.txtOwnerLastName
            Case bCheckOther AndAlso String.IsNullOrEmpty(Trim(Me.txtOwnerDayPhone.Text))
                strErr = I18nFServiceOrderHeader.PleaseEnterTheOwnersDayPhone
                pg = Me.tpOwnerInfo
                ctlToFocus = Me.txtOwnerDayPhone
            Case bCheckOther AndAlso String.IsNullOrEmpty(Trim(Me.txtStructAddress.Text))
                strErr = I18nFServiceOrderHeader.PleaseEnterTheStructuresAddress
                pg = Me.tpStructureInfo
                ctlToFocus = Me.txtStructAddress
            Case bCheckOther AndAlso String.IsNullOrEmpty(Trim(Me.txtStructCity.Text))
                strErr = I18nFServiceOrderHeader.PleaseEnterTheStructuresCity
                pg = Me.tpStructureInfo
                ctlToFocus = Me.txtStructCity
            Case bCheckOther AndAlso String.IsNullOrEmpty(Trim(Me.cboStructState.Text))
                ' The label text is set by RefreshStateCountryInfo. If it contains the localized
                ' State word, compared without regard to case, the state message is used;
                ' otherwise the province message is used. The zip rule below works the same way,
                ' choosing between zip code and postal code.
                If InStr(1, Me.lblStructState.Text, I18nFServiceOrderHeader.State, vbTextCompare) <> 0 Then
                    strErr = I18nFServiceOrderHeader.PleaseEnterTheStructuresState
                Else
                    strErr = I18nFServiceOrderHeader.PleaseEnterTheStructuresProvince
                End If

                pg = Me.tpStructureInfo
                ctlToFocus = Me.cboStructState
            Case bCheckOther AndAlso String.IsNullOrEmpty(Trim(Me.cboStructZip.Text))
                If InStr(1, Me.lblStructZip.Text, I18nFServiceOrderHeader.Zip, vbTextCompare) <> 0 Then
                    strErr = I18nFServiceOrderHeader.PleaseEnterTheStructuresZipCode
                Else
                    strErr = I18nFServiceOrderHeader.PleaseEnterTheStructuresPostalCode
                End If
                pg = Me.tpStructureInfo
                ctlToFocus = Me.cboStructZip
            Case bCheckOther AndAlso String.IsNullOrEmpty(Trim(Me.cboStructCountry.Text))
                strErr = I18nFServiceOrderHeader.PleaseEnterTheStructuresCountry
                pg = Me.tpStructureInfo
                ctlToFocus = Me.cboStructCountry
            ' Checked last, so missing contact, product, owner or structure data is reported
            ' before a missing case number.
            Case Me.uxExistingCaseCheckBox.Checked AndAlso String.IsNullOrEmpty(Trim(Me.uxCaseNumberTextBox.Text))
                strErr = I18nFServiceOrderHeader.PleaseEnterTheCaseNumber
                ctlToFocus = Me.uxCaseNumberTextBox
        End Select

        'Finally, validate that there are no outstanding pricing
        'errors that need to be corrected...
        If String.IsNullOrEmpty(strErr) Then
            For Each objLvi As ListViewItem In Me.lvwProducts.Items
                ' Index 2 is the product group cell that DisplayProdIncidentList colors red when
                ' the group is missing from the catalog.
                If objLvi.SubItems(2).ForeColor = Color.Red Then
                    strErr = I18nFServiceOrderHeader.PleaseCorrectAllProductIncidentErrors
                    ctlToFocus = Me.cmdEditProduct
                    Exit For
                End If
            Next objLvi
        End If

        If Not String.IsNullOrEmpty(strErr) Then
            ValidateServiceOrderHeader = False

            MsgBox(strErr, MsgBoxStyle.Exclamation)

            If pg IsNot Nothing Then
                ' The tab is made visible before it is selected, so the focus call below lands on
                ' a control that is shown.
                pg.Visible = True
                Me.tbsInstallationPages.SelectTab(pg)
            End If

            If ctlToFocus IsNot Nothing Then
                ctlToFocus.Focus()
            End If
        End If

        Exit Function
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.ValidateServiceOrderHeader", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

#End Region

#End Region

#Region " Control Events "

#Region " ToolStripMenuItem "

    ''' <summary>
    ''' Tells the user that extra shipping charges apply when Next Day or Priority is picked. It
    ''' stays silent while loading, so the constructor's default and the stored method trigger no
    ''' message.
    ''' </summary>
    Private Sub cboShippingMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboShippingMethod.SelectedIndexChanged

        On Error GoTo ErrHandler

        If Not Me.mbLoading Then
            If Me.cboShippingMethod.SelectedItem IsNot Nothing Then
                With DirectCast(Me.cboShippingMethod.SelectedItem, MyShippingMethodListItem)
                    If .ShippingMethod = EServiceOrderShippingMethod.NextDay OrElse .ShippingMethod = EServiceOrderShippingMethod.Priority Then
                        MsgBox(I18nFServiceOrderHeader.AdditionalShippingChargesWillApplyContactThePlantForDetails, MsgBoxStyle.Information)
                    End If
                End With
            End If
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.cboShippingMethod_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' After loading, refreshes the state and zip labels and the state combo for the newly chosen
    ''' country; during loading, SetupDialogUI runs the same refresh itself.
    ''' </summary>
    Private Sub cboStructCountry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboStructCountry.SelectedIndexChanged

        On Error GoTo ErrHandler

        If Not Me.mbLoading Then
            Me.mbInfoChanged = True

            ControlFunctions.RefreshStateCountryInfo(Me.lblStructState, Me.cboStructState, Me.lblStructZip, Me.cboStructCountry, I18nFServiceOrderHeader.StProv, I18nFServiceOrderHeader.ZipPC)
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.cboStructCountry_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Selects the zip text on entry, as OnTextBoxEnter does for the text boxes.
    ''' </summary>
    Private Sub cboStructZip_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboStructZip.Enter

        On Error GoTo ErrHandler

        'Select all text within the control...
        ControlFunctions.SelectTextOnEnter(Me.cboStructZip, False)

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.cboStructZip_Enter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' The installed flag drives both field enabling and whether Structure is a shipping
    ''' destination, so both are recomputed. This also runs during loading when SetupDialogUI sets
    ''' the box to a different value.
    ''' </summary>
    Private Sub uxProductsAreInstalledCheckBox_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxProductsAreInstalledCheckBox.CheckStateChanged

        On Error GoTo ErrHandler

        Me.EnableControls()

        Me.PopulateShippingDestination()

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.uxProductsAreInstalledCheckBox_CheckStateChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

#End Region


    ''' <summary>
    ''' Adds an incident to the service case first, so FProductIncident edits the actual collection
    ''' item. The incident is in the collection while the dialog is open, so Cancel must remove it
    ''' again by its ID; any other result rebuilds the list to show it.
    ''' </summary>
    Private Sub cmdAddProduct_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAddProduct.Click

        On Error GoTo ErrHandler

        Dim objProdInc As IProductIncident = Me.m_serviceCase.ProductIncidents.Add(Guid.Empty, Nothing, 0, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, #12/30/1899#, Nothing)

        Using frm As New FProductIncident()
            frm.InitializeObject(objProdInc, Me.m_quote)

            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                'Remove the product incident here...
                Me.m_serviceCase.ProductIncidents.Remove(objProdInc.ProductIncidentID)
            Else
                Me.DisplayProdIncidentList()
            End If
        End Using

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.cmdAddProduct_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Closes with Cancel without writing any control back. Deletions made in this dialog were
    ''' applied to ProductIncidents directly and are not reverted here.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        On Error GoTo ErrHandler

        'Cancel the dialog...
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.cmdCancel_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Deletes the focused row after confirmation. The Tag holds the incident ID as text, and CInt
    ''' turns it back into the key that Remove takes. The row is removed from the list view directly
    ''' instead of rebuilding the list.
    ''' </summary>
    Private Sub cmdDeleteProduct_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDeleteProduct.Click

        On Error GoTo ErrHandler

        Dim iProductIncidentID As Integer

        If Me.lvwProducts.FocusedItem IsNot Nothing Then
            ' The first string identifies this prompt to DontShowThisMessageTaskDialog; only a Yes
            ' result deletes.
            If MiscFunctions.DontShowThisMessageTaskDialog("ServiceOrderDeleteThisProduct", I18nFServiceOrderHeader.AreYouSureYouWantToDeleteThisProductThisOperationCannotBeUndone, False, I18nFServiceOrderHeader.DeleteProduct) = MsgBoxResult.Yes Then
                iProductIncidentID = CInt(Me.lvwProducts.FocusedItem.Tag)

                Me.m_serviceCase.ProductIncidents.Remove(iProductIncidentID)

                Me.lvwProducts.Items.Remove(Me.lvwProducts.FocusedItem)
            End If
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.cmdDeleteProduct_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Does the same as double-clicking a row; nothing happens when no row has focus.
    ''' </summary>
    Private Sub cmdEditProduct_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEditProduct.Click

        On Error GoTo ErrHandler

        If Me.lvwProducts.FocusedItem IsNot Nothing Then
            Me.EditProductByLineItem(Me.lvwProducts.FocusedItem)
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.cmdEditProduct_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

#Region " OK to Select a Service Locations "

    ''' <summary>
    ''' Validates the header, asks for confirmation when the charged flag changes on a quote that
    ''' already has details, then writes every control back to the service case, saves it, reprices
    ''' if the user agreed, and closes with OK. A failed validation or a No answer leaves the dialog
    ''' open with nothing written.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click

        On Error GoTo ErrHandler

        ''
        ''Save all of our UI information...
        ''
        Dim bFault As Boolean = False
        Dim bRepriceCharges As Boolean = False

        If Not Me.ValidateServiceOrderHeader() Then
            bFault = True
        End If

        Dim bChargedChanged As Boolean

        If Not bFault Then
            ' Compares against the value still stored on the service case, which is overwritten
            ' only further below.
            bChargedChanged = (Me.uxChargedServiceCheckBox.Checked <> Me.m_serviceCase.IsChargedService)
            ' With no details there is nothing to reprice, so the flag changes without asking.
            If bChargedChanged AndAlso Me.m_quote.Details.Count > 0 Then
                Dim dlgres = CustomControls.TaskDialog.TaskDialog.Show(I18nFServiceOrderHeader.ChangingTheChargedServiceFlagRequiresReprice, MsgBoxStyle.YesNo)
                If dlgres = MsgBoxResult.Yes Then
                    bRepriceCharges = True
                Else
                    ' Counted as a fault so the save block below is skipped and the dialog stays
                    ' open with its current entries.
                    bFault = True 'do not save, user changed their mind.
                End If
            End If
        End If

        'Save the information...
        If Not bFault Then
            'Save the information to the Service Case object...
            Me.m_serviceCase.Installed = Me.uxProductsAreInstalledCheckBox.Checked
            ' Inspection is stored only for installed products. The checkbox is hidden when
            ' installed is clear, and its state is ignored then.
            Me.m_serviceCase.InspectionRequested = Me.m_serviceCase.Installed AndAlso Me.chkInspectionRequested.Checked
            Me.m_serviceCase.HasExistingCase = Me.uxExistingCaseCheckBox.Checked
            Me.m_serviceCase.CaseNumber = Me.uxCaseNumberTextBox.Text
            Me.m_serviceCase.IsChargedService = Me.uxChargedServiceCheckBox.Checked
            'Contact Info
            Me.m_serviceCase.ContactFirstName = Me.txtContactFirstName.Text
            Me.m_serviceCase.ContactLastName = Me.txtContactLastName.Text
            Me.m_serviceCase.ContactDayPhone = Me.txtContactPhone.Text
            Me.m_serviceCase.ContactEMailAddress = Me.txtContactEMailAddress.Text
            'Owner Info
            Me.m_serviceCase.OwnerDayPhone = Me.txtOwnerDayPhone.Text
            Me.m_serviceCase.OwnerEmail = Me.txtOwnerEmail.Text
            Me.m_serviceCase.OwnerEvePhone = Me.txtOwnerEvePhone.Text
            Me.m_serviceCase.OwnerFirstName = Me.txtOwnerFirstName.Text
            Me.m_serviceCase.OwnerLastName = Me.txtOwnerLastName.Text
            'Builder Info
            Me.m_serviceCase.BuilderCellPhone = Me.txtBuilderCellPhone.Text
            Me.m_serviceCase.BuilderEmail = Me.txtBuilderEmail.Text
            Me.m_serviceCase.Builder = Me.txtBuilderName.Text
            Me.m_serviceCase.BuilderPhone = Me.txtBuilderPhone.Text
            'Structure Info
            Me.m_serviceCase.StructAddress = Me.txtStructAddress.Text
            Me.m_serviceCase.StructCity = Me.txtStructCity.Text
            Me.m_serviceCase.StructCountry = Me.cboStructCountry.Text
            Me.m_serviceCase.StructLot = Me.txtStructLot.Text
            Me.m_serviceCase.StructPhase = Me.txtStructPhase.Text
            Me.m_serviceCase.StructProject = Me.txtStructProject.Text
            Me.m_serviceCase.StructState = Me.cboStructState.Text
            Me.m_serviceCase.StructZip = Me.cboStructZip.Text

            'Quote
            If Me.cboShippingMethod.SelectedItem IsNot Nothing Then
                Me.m_quote.ShippingMethod = CType(Me.cboShippingMethod.SelectedItem, MyShippingMethodListItem).ShippingMethod
            End If

            'Service Order
            If Me.cboShippingDestination.SelectedItem IsNot Nothing Then
                ' The destination is written only when an entry is selected; otherwise ShipTo
                ' keeps its previous value.
                Me.m_serviceCase.ShipTo = DirectCast(Me.cboShippingDestination.SelectedItem, MyShippingDestinationListItem).ShippingDestination
            End If

            'Perform more saving...
            Me.m_serviceCase.Save()

            'Reprice the Quote to see if the charged results have made 
            'any changes to the Quote's amount of hard breaks (if previously charged).
            If bRepriceCharges Then
                ' Runs only after the service case is saved and only when the user agreed above;
                ' the progress form is disposed when repricing returns.
                Using pi As New FProgress(Me)
                    QuoteFunctions.RepriceQuote(Me.m_quote, True, False, pi, False)
                End Using
            End If

            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If


        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.cmdOK_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

#End Region

    Private Sub lvwProducts_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwProducts.DoubleClick

        On Error GoTo ErrHandler

        ' Opens the focused row for editing, like the Edit button; a double-click on empty space
        ' after focus was cleared does nothing.
        If Me.lvwProducts.FocusedItem IsNot Nothing Then
            Me.EditProductByLineItem(Me.lvwProducts.FocusedItem)
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.lvwProducts_DoubleClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Clears the focused row when the left button hits empty space with no modifier key held, so
    ''' Edit, Delete and double-click, which act on FocusedItem, then do nothing.
    ''' </summary>
    Private Sub lvwProducts_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwProducts.MouseDown

        On Error GoTo ErrHandler

        'When no item is clicked, unselect the focused item
        Dim intShiftKeyState As Integer = CInt(ModifierKeys) \ &H10000

        ' ModifierKeys holds Shift, Control and Alt as 0x10000, 0x20000 and 0x40000, so dividing
        ' by 0x10000 gives zero only when none of them is held; Shift alone gives 1, Control alone
        ' 2.
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso intShiftKeyState = 0 AndAlso Me.lvwProducts.GetItemAt(e.X, e.Y) Is Nothing Then
            Me.lvwProducts.FocusedItem = Nothing
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.lvwProducts_MouseDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

#Region "Text box "
    ''' <summary>
    ''' One Enter handler for the listed text boxes selects their whole text on entry. The cast
    ''' requires each listed sender to be a TextBox.
    ''' </summary>
    Private Sub OnTextBoxEnter(ByVal sender As Object, ByVal e As EventArgs) Handles txtContactLastName.Enter,
    txtContactPhone.Enter,
    txtContactFirstName.Enter,
    txtBuilderCellPhone.Enter,
    txtBuilderEmail.Enter,
    txtBuilderName.Enter,
    txtBuilderPhone.Enter,
    txtOwnerEmail.Enter,
    txtOwnerEvePhone.Enter,
    txtOwnerFirstName.Enter,
    txtOwnerLastName.Enter,
    txtOwnerDayPhone.Enter,
    txtStructLot.Enter,
    txtStructPhase.Enter,
    txtStructProject.Enter,
    txtStructAddress.Enter,
    txtStructCity.Enter,
    txtContactEMailAddress.Enter

        On Error GoTo ErrHandler

        ControlFunctions.SelectTextOnEnter(DirectCast(sender, TextBox), False)

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

#End Region

    ''' <summary>
    ''' Linking an existing case drops any product incidents after a Yes/No prompt. On No the box is
    ''' cleared again, which raises this handler once more with the box clear and so shows no
    ''' prompt. EnableControls then runs for the final state.
    ''' </summary>
    Private Sub uxExistingCaseCheckBox_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxExistingCaseCheckBox.CheckStateChanged

        On Error GoTo ErrHandler

        If Me.uxExistingCaseCheckBox.Checked AndAlso m_serviceCase.ProductIncidents.Count > 0 Then
            If CustomControls.TaskDialog.TaskDialog.Show(I18nFServiceOrderHeader.AssociatingThisServiceCaseWithAnExistingServiceCase, MsgBoxStyle.YesNo) = vbYes Then
                ' Clears both the service case's collection and the list view rows, so no rebuild
                ' is needed.
                m_serviceCase.ProductIncidents.Clear()
                lvwProducts.Items.Clear()
            Else
                Me.uxExistingCaseCheckBox.Checked = False
            End If
        End If

        Me.EnableControls()

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FServiceOrderHeader.uxExistingCaseCheckBox_CheckStateChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

#End Region

#Region " Helper Classes "

    ''' <summary>
    ''' Combo entry wrapping a shipping method. ToString returns its localized name, which the combo
    ''' displays and which SelectComboItem matches against GetStringValue.
    ''' </summary>
    Private NotInheritable Class MyShippingMethodListItem

        Private m_method As EltaVex.QuickQuote.OrderEngine.EServiceOrderShippingMethod

        Public Sub New(ByVal method As EltaVex.QuickQuote.OrderEngine.EServiceOrderShippingMethod)
            m_method = method
        End Sub

        Public ReadOnly Property ShippingMethod() As EltaVex.QuickQuote.OrderEngine.EServiceOrderShippingMethod
            Get
                Return m_method
            End Get
        End Property

        Public Shared Function GetStringValue(ByVal method As EltaVex.QuickQuote.OrderEngine.EServiceOrderShippingMethod) As String

            Select Case method
                Case EServiceOrderShippingMethod.NextDay
                    Return I18nFServiceOrderHeader.ShippingMethodNextDay
                Case EServiceOrderShippingMethod.Priority
                    Return I18nFServiceOrderHeader.ShippingMethodPriority
                Case EServiceOrderShippingMethod.Ground
                    Return I18nFServiceOrderHeader.ShippingMethodGround
                Case Else
                    ' A method not listed yields an empty string, so no combo entry matches it.
                    Return String.Empty
            End Select

        End Function

        Public Overrides Function ToString() As String
            Return GetStringValue(m_method)

        End Function

    End Class

    ''' <summary>
    ''' Combo entry wrapping a ship-to destination. Its ToString text is what
    ''' PopulateShippingDestination and SetupDialogUI match when selecting an entry again.
    ''' </summary>
    Private NotInheritable Class MyShippingDestinationListItem

        Private m_dest As EltaVex.QuickQuote.OrderEngine.EServiceOrderShipTo

        Public Sub New(ByVal destination As EltaVex.QuickQuote.OrderEngine.EServiceOrderShipTo)
            m_dest = destination
        End Sub

        Public ReadOnly Property ShippingDestination() As EltaVex.QuickQuote.OrderEngine.EServiceOrderShipTo
            Get
                Return m_dest
            End Get
        End Property

        Public Shared Function GetStringValue(ByVal destination As EltaVex.QuickQuote.OrderEngine.EServiceOrderShipTo) As String

            Select Case destination
                Case EServiceOrderShipTo.Customer
                    Return I18nFServiceOrderHeader.ShipToCustomer
                Case EServiceOrderShipTo.Structure
                    Return I18nFServiceOrderHeader.ShipToStructure
                Case EServiceOrderShipTo.Other
                    Return I18nFServiceOrderHeader.ShipToOther
                Case Else
                    ' A destination not listed yields an empty string, so no combo entry matches
                    ' it.
                    Return String.Empty
            End Select

        End Function

        Public Overrides Function ToString() As String
            Return GetStringValue(m_dest)

        End Function

    End Class

#End Region

End Class
