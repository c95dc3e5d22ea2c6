' Backs a filter panel for a list of quotes and orders. PopulateLists fills the catalog, customer,
' sales rep, order type and construction type combos from the shared container. LoadCurrentFilter
' copies the settings entry named by CurrentFilter into the controls, and SaveFilter copies the
' controls back into that entry; both leave the entry alone when no filter name is set.
' FilterChanged_NU is raised by the Apply button and by Enter in the combos and text boxes.
' mbLoadingFilter blocks those raises while a filter is being loaded. The type combo's item order
' must match EOrderType, because its index is converted to and from FilterTypes.
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports Infralution.Localization
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Public Class QuoteListFilter_NU
    ''' <summary>
    ''' Raised with EventArgs.Empty by the Apply button and by Enter in the inputs, but only while
    ''' mbLoadingFilter is False. Clearing the filter resets the controls without raising it.
    ''' </summary>
    Public Event FilterChanged_NU As EventHandler

    ''' <summary>
    ''' True only while LoadCurrentFilter runs. It is reset on both the normal path and the error
    ''' path, so a failed load cannot leave the key and Apply handlers silenced.
    ''' </summary>
    Private mbLoadingFilter As Boolean
    ''' <summary>
    ''' Taken once from the shared container when the control is constructed. PopulateCatalogsCombo
    ''' reads the container's catalog manager directly rather than through this field.
    ''' </summary>
    Private mrCatalogManager As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
    ''' <summary>
    ''' Supplies CurrentFilter, the name of the active filter, and Filters, the stored filters keyed
    ''' by that name. LoadCurrentFilter, SaveFilter and the date validation all go through it.
    ''' </summary>
    Private mrSettings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings

    ''' <summary>
    ''' Each value doubles as an index into uxTypeComboBox, because the members follow the order in
    ''' which PopulateOrderTypeCombo adds its items. For example, Quotes is 5, the sixth item, which
    ''' is the Quote text. Reordering either side shifts the mapping in both LoadCurrentFilter and
    ''' SaveFilter.
    ''' </summary>
    Private Enum EOrderType
        AllItems
        AllQuotes
        AllOrders
        AllServiceOrders
        AllReplacementOrders
        Quotes
        Orders
        ServiceOrders
        ReplacementOrders
        ExportedQuotes
        ImportedQuotes
        ExportedOrders
        ImportedOrders
        ExportedServiceOrders
        ImportedServiceOrders
        ExportedReplacementOrders
        ImportedReplacementOrders
    End Enum

    ''' <summary>
    ''' Shows the stored current filter in the controls. The lists are filled first so that index 0
    ''' and the name matches exist before any selection is made.
    ''' </summary>
    Public Sub LoadCurrentFilter()
        On Error GoTo ErrHandler

        mbLoadingFilter = True

        ' Not forced, so this fills the lists only if the type combo is still empty; otherwise the
        ' existing items are kept.
        PopulateLists()

        ' With no current filter name, the text and list inputs fall back to All or blank, while
        ' the catalog and construction type combos keep their current selection.
        If Not String.IsNullOrEmpty(mrSettings.CurrentFilter) Then
            With mrSettings.Filters(mrSettings.CurrentFilter)
                ' Guid.Empty means no catalog restriction, shown as the first item, which is built
                ' from CatalogListInfo(Nothing). If the lookup yields Nothing, the combo keeps
                ' whatever it showed before.
                If .CatalogID = Guid.Empty Then
                    uxCatalogComboBox.SelectedIndex = 0
                Else
                    Dim rCatalog As ICatalog = mrCatalogManager.Catalogs(.CatalogID)
                    If rCatalog IsNot Nothing Then
                        uxCatalogComboBox.Text = rCatalog.CatalogConfig.CatalogName
                    End If
                End If

                ' An empty customer selects the All item. Any other name is written straight into
                ' the text, so a name that is not in the list still appears.
                If String.IsNullOrEmpty(.Customer) Then
                    uxCustomerComboBox.SelectedIndex = 0
                Else
                    uxCustomerComboBox.Text = .Customer
                End If

                uxQuoteNumberTextBox.Text = .Reference

                If String.IsNullOrEmpty(.SalesRep) Then
                    uxSalesRepComboBox.SelectedIndex = 0
                Else
                    uxSalesRepComboBox.Text = .SalesRep
                End If

                uxProjectTextBox.Text = .Project

                ' Converts the stored FilterTypes value to a combo index through EOrderType. Any
                ' other value, including the Unknown that SaveFilter writes for the All item,
                ' lands on index 0.
                Select Case .Type
                    Case FilterTypes.Quotes
                        uxTypeComboBox.SelectedIndex = EOrderType.Quotes
                    Case FilterTypes.Orders
                        uxTypeComboBox.SelectedIndex = EOrderType.Orders
                    Case FilterTypes.ServiceOrders
                        uxTypeComboBox.SelectedIndex = EOrderType.ServiceOrders
                    Case FilterTypes.ReplacementOrders
                        uxTypeComboBox.SelectedIndex = EOrderType.ReplacementOrders
                    Case FilterTypes.ExportedQuotes
                        uxTypeComboBox.SelectedIndex = EOrderType.ExportedQuotes
                    Case FilterTypes.ExportedOrders
                        uxTypeComboBox.SelectedIndex = EOrderType.ExportedOrders
                    Case FilterTypes.ExportedServiceOrders
                        uxTypeComboBox.SelectedIndex = EOrderType.ExportedServiceOrders
                    Case FilterTypes.ExportedReplacementOrders
                        uxTypeComboBox.SelectedIndex = EOrderType.ExportedReplacementOrders
                    Case FilterTypes.ImportedQuotes
                        uxTypeComboBox.SelectedIndex = EOrderType.ImportedQuotes
                    Case FilterTypes.ImportedOrders
                        uxTypeComboBox.SelectedIndex = EOrderType.ImportedOrders
                    Case FilterTypes.ImportedServiceOrders
                        uxTypeComboBox.SelectedIndex = EOrderType.ImportedServiceOrders
                    Case FilterTypes.ImportedReplacementOrders
                        uxTypeComboBox.SelectedIndex = EOrderType.ImportedReplacementOrders
                    Case FilterTypes.AllQuotes
                        uxTypeComboBox.SelectedIndex = EOrderType.AllQuotes
                    Case FilterTypes.AllOrders
                        uxTypeComboBox.SelectedIndex = EOrderType.AllOrders
                    Case FilterTypes.AllServiceOrders
                        uxTypeComboBox.SelectedIndex = EOrderType.AllServiceOrders
                    Case FilterTypes.AllReplacementOrders
                        uxTypeComboBox.SelectedIndex = EOrderType.AllReplacementOrders
                    Case Else
                        'Ignore invalid values
                        uxTypeComboBox.SelectedIndex = 0
                End Select

                ' A stored construction type equal to its default (Nothing) value is treated as no
                ' restriction and selects index 0.
                If Not .ConstructionType = Nothing Then
                    Dim bFound As Boolean = False
                    Dim ConstructionType As ConstructionTypeComboBoxItem = Nothing
                    ' Linear search over the items by Value. ConstructionType holds the last item
                    ' examined, so bFound alone decides whether that item is used.
                    For Each CPItem As ConstructionTypeComboBoxItem In uxConstructionTypesComboBox.Items
                        ConstructionType = CPItem
                        bFound = (CPItem.Value = .ConstructionType)
                        If bFound Then Exit For
                    Next
                    If bFound Then
                        uxConstructionTypesComboBox.SelectedItem = ConstructionType
                    Else
                        ' ignore invalid value
                        uxConstructionTypesComboBox.SelectedIndex = 0
                    End If
                Else
                    uxConstructionTypesComboBox.SelectedIndex = 0
                End If

                uxPoNumberTextBox.Text = .PONumber

                ' Dates at or below the threshold show as blank. SaveFilter stores 1/1/1900 for a
                ' blank box, which is below it, so blank saves as blank and reloads as blank.
                If .FromDate > #1/1/1901# Then
                    uxFromDateTextBox.Text = .FromDate.ToShortDateString()
                Else
                    uxFromDateTextBox.Text = String.Empty
                End If

                If .ToDate > #1/1/1901# Then
                    uxToDateTextBox.Text = .ToDate.ToShortDateString()
                Else
                    uxToDateTextBox.Text = String.Empty
                End If
            End With
        Else
            ' Catalog and construction type are not reset here; they keep their current selection.
            uxCustomerComboBox.SelectedIndex = 0
            uxQuoteNumberTextBox.Text = String.Empty
            uxSalesRepComboBox.SelectedIndex = 0
            uxProjectTextBox.Text = String.Empty
            uxTypeComboBox.SelectedIndex = 0
            uxPoNumberTextBox.Text = String.Empty
            uxFromDateTextBox.Text = String.Empty
            uxToDateTextBox.Text = String.Empty
        End If

        mbLoadingFilter = False

        Exit Sub

' When ErrMustStop returns True, Resume retries the failing statement. Otherwise the loading flag
' is cleared before reporting, so Enter and Apply keep working afterwards.
ErrHandler:
        If ErrMustStop() Then Resume
        mbLoadingFilter = False
        ErrorIn("QuoteListFilter.LoadCurrentFilter", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Reverse of LoadCurrentFilter: writes each control into the Filters entry named by
    ''' CurrentFilter. It does nothing without a name and does not raise FilterChanged_NU.
    ''' </summary>
    Public Sub SaveFilter()
        On Error GoTo ErrHandler

        Dim rCatalogItem As CatalogListInfo = Nothing
        ' Read before the With block, but it is used only when the catalog text differs from the
        ' All text.
        If uxCatalogComboBox.SelectedItem IsNot Nothing Then rCatalogItem = CType(uxCatalogComboBox.SelectedItem, CatalogListInfo)

        If Not String.IsNullOrEmpty(mrSettings.CurrentFilter) Then
            With mrSettings.Filters(mrSettings.CurrentFilter)
                ' A catalog text equal to the localized All resource, ignoring case, stores
                ' Guid.Empty. Any other text takes the catalog ID from the selected item.
                If Not String.Equals(uxCatalogComboBox.Text, My.Resources.I18nQuoteListFilter.All, StringComparison.OrdinalIgnoreCase) Then
                    .CatalogID = rCatalogItem.Catalog.CatalogConfig.CatalogID
                Else
                    .CatalogID = Guid.Empty
                End If

                ' Customer and sales rep follow the same rule: the localized All text is stored as
                ' an empty string, which LoadCurrentFilter turns back into index 0.
                If Not String.Equals(uxCustomerComboBox.Text, My.Resources.I18nQuoteListFilter.All, StringComparison.OrdinalIgnoreCase) Then
                    .Customer = uxCustomerComboBox.Text
                Else
                    .Customer = String.Empty
                End If

                .Reference = uxQuoteNumberTextBox.Text

                If Not String.Equals(uxSalesRepComboBox.Text, My.Resources.I18nQuoteListFilter.All, StringComparison.OrdinalIgnoreCase) Then
                    .SalesRep = uxSalesRepComboBox.Text
                Else
                    .SalesRep = String.Empty
                End If

                .Project = uxProjectTextBox.Text

                ' Converts the combo index to FilterTypes through EOrderType. Index 0 (AllItems)
                ' and -1 reach Case Else and are stored as Unknown. Load sends Unknown back to
                ' index 0, so selecting All survives a save and reload.
                Select Case uxTypeComboBox.SelectedIndex
                    Case EOrderType.Quotes
                        .Type = FilterTypes.Quotes
                    Case EOrderType.Orders
                        .Type = FilterTypes.Orders
                    Case EOrderType.ServiceOrders
                        .Type = FilterTypes.ServiceOrders
                    Case EOrderType.ReplacementOrders
                        .Type = FilterTypes.ReplacementOrders
                    Case EOrderType.ExportedQuotes
                        .Type = FilterTypes.ExportedQuotes
                    Case EOrderType.ExportedOrders
                        .Type = FilterTypes.ExportedOrders
                    Case EOrderType.ExportedServiceOrders
                        .Type = FilterTypes.ExportedServiceOrders
                    Case EOrderType.ExportedReplacementOrders
                        .Type = FilterTypes.ExportedReplacementOrders
                    Case EOrderType.ImportedQuotes
                        .Type = FilterTypes.ImportedQuotes
                    Case EOrderType.ImportedOrders
                        .Type = FilterTypes.ImportedOrders
                    Case EOrderType.ImportedServiceOrders
                        .Type = FilterTypes.ImportedServiceOrders
                    Case EOrderType.ImportedReplacementOrders
                        .Type = FilterTypes.ImportedReplacementOrders
                    Case EOrderType.AllQuotes
                        .Type = FilterTypes.AllQuotes
                    Case EOrderType.AllOrders
                        .Type = FilterTypes.AllOrders
                    Case EOrderType.AllServiceOrders
                        .Type = FilterTypes.AllServiceOrders
                    Case EOrderType.AllReplacementOrders
                        .Type = FilterTypes.AllReplacementOrders
                    Case Else
                        'Ignore invalid values
                        .Type = FilterTypes.Unknown
                End Select

                ' A missing selection gives Nothing here and is stored as AllTypes.
                Dim CTypeItem = CType(uxConstructionTypesComboBox.SelectedItem, ConstructionTypeComboBoxItem)
                If Not CTypeItem Is Nothing Then
                    .ConstructionType = CTypeItem.Value
                Else
                    .ConstructionType = ConstructionTypes.AllTypes
                End If

                .PONumber = uxPoNumberTextBox.Text

                ' There are three outcomes. Text that parses as a date is stored using CDate's
                ' current-culture parsing. An empty box stores the blank marker 1/1/1900.
                ' Non-empty text that does not parse leaves the previously stored date unchanged.
                If IsDate(uxFromDateTextBox.Text) Then
                    .FromDate = CDate(uxFromDateTextBox.Text)
                ElseIf String.IsNullOrEmpty(uxFromDateTextBox.Text) Then
                    .FromDate = #1/1/1900#
                End If

                If IsDate(uxToDateTextBox.Text) Then
                    .ToDate = CDate(uxToDateTextBox.Text)
                ElseIf String.IsNullOrEmpty(uxToDateTextBox.Text) Then
                    .ToDate = #1/1/1900#
                End If
            End With
        End If

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteListFilter.SaveFilter", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds only the customer list. The current text stays selected if an entry still starts
    ''' with it; otherwise the selection falls back to All.
    ''' </summary>
    Public Sub UpdateCustomerList()
        On Error GoTo ErrHandler

        PopulateCustomersCombo()

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteListFilter.UpdateCustomerList", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds only the sales rep list, using the same reselection rule as the customer list.
    ''' </summary>
    Public Sub UpdateSalesRepList()
        On Error GoTo ErrHandler

        PopulateSalesRepsCombo()

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteListFilter.UpdateSalesRepList", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Fills the lists once when the control loads, so a later LoadCurrentFilter finds them already
    ''' populated and does not rebuild them.
    ''' </summary>
    Private Sub QuoteListFilter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        PopulateLists()

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteListFilter.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Only notifies listeners; saving the controls into the settings is left to SaveFilter.
    ''' </summary>
    Private Sub uxApplyFilterButton_Click(sender As Object, e As EventArgs) Handles uxApplyFilterButton.Click
        On Error GoTo ErrHandler
        If Not mbLoadingFilter Then
            RaiseEvent FilterChanged_NU(Me, EventArgs.Empty)
        End If

FuncExit:
        Cursor.Current = Cursors.Default
        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteListFilter.uxApplyFilterButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ' After the error is logged and handled, Resume FuncExit continues at the cleanup label so
        ' the cursor is restored.
        ErrorFunctions.HandleError(True, Nothing)
        Resume FuncExit
    End Sub

    ''' <summary>
    ''' Puts every control back to All or blank, including catalog and construction type. The stored
    ''' filter changes only when SaveFilter is called.
    ''' </summary>
    Private Sub uxClearFilterButton_Click(sender As Object, e As EventArgs) Handles uxClearFilterButton.Click
        On Error GoTo ErrHandler

        Cursor.Current = Cursors.WaitCursor

        uxCatalogComboBox.SelectedIndex = 0
        uxCustomerComboBox.SelectedIndex = 0
        uxQuoteNumberTextBox.Text = String.Empty
        uxSalesRepComboBox.SelectedIndex = 0
        uxProjectTextBox.Text = String.Empty
        uxTypeComboBox.SelectedIndex = 0
        uxPoNumberTextBox.Text = String.Empty
        uxFromDateTextBox.Text = String.Empty
        uxToDateTextBox.Text = String.Empty
        uxConstructionTypesComboBox.SelectedIndex = 0

FuncExit:
        Cursor.Current = Cursors.Default
        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteListFilter.uxClearFilterButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
        Resume FuncExit
    End Sub

    ''' <summary>
    ''' A forced rebuild reloads the resource texts in the new culture. The old selected text may
    ''' not be found in the new-language list; in that case each text-based combo falls back to
    ''' index 0, while the construction type combo keeps its index.
    ''' </summary>
    Private Sub uxCultureManager_UICultureChanged(newCulture As Globalization.CultureInfo) Handles uxCultureManager.UICultureChanged
        On Error GoTo ErrHandler
        PopulateLists(True)

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteListFilter.uxCultureManager_UICultureChanged(newculture)", newCulture, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Handles the catalog and type combos. The carriage return has code 13, the same number as
    ''' Keys.Enter, so pressing Enter raises the event.
    ''' </summary>
    Private Sub OnComboBoxNonEditableKeyPress(sender As Object, e As KeyPressEventArgs) Handles uxCatalogComboBox.KeyPress, uxTypeComboBox.KeyPress
        On Error GoTo ErrHandler
        Dim k As Integer
        If mbLoadingFilter Then Exit Sub

        k = Asc(e.KeyChar)

        If k = Keys.Enter Then
            RaiseEvent FilterChanged_NU(Me, EventArgs.Empty)
        End If

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteListFilter.OnComboBoxNonEditableKeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The customer and sales rep combos compare KeyCode on KeyUp instead of the typed character.
    ''' </summary>
    Private Sub OnComboBoxKeyUp(sender As Object, e As KeyEventArgs) Handles uxCustomerComboBox.KeyUp, uxSalesRepComboBox.KeyUp
        On Error GoTo ErrHandler
        If mbLoadingFilter Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Enter
                RaiseEvent FilterChanged_NU(Me, EventArgs.Empty)
        End Select

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteListFilter.OnComboBoxKeyUp(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnTextBoxEnter(sender As Object, e As EventArgs) Handles uxPoNumberTextBox.Enter, uxQuoteNumberTextBox.Enter, uxProjectTextBox.Enter, uxFromDateTextBox.Enter, uxToDateTextBox.Enter
        On Error GoTo ErrHandler
        ControlFunctions.SelectTextOnEnter(CType(sender, TextBox), False)

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteListFilter.OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Handles the plain text boxes: Enter raises the event unless a filter is loading. Other keys
    ''' pass through unchanged.
    ''' </summary>
    Private Sub OnTextBoxKeyPress(sender As Object, e As KeyPressEventArgs) Handles uxPoNumberTextBox.KeyPress, uxQuoteNumberTextBox.KeyPress, uxProjectTextBox.KeyPress
        On Error GoTo ErrHandler
        Dim k As Integer

        k = Asc(e.KeyChar)

        If Not mbLoadingFilter Then
            If k = Keys.Enter Then RaiseEvent FilterChanged_NU(Me, EventArgs.Empty)
        End If


        e.KeyChar = Chr(k)

        ' A zero character is marked handled, so the text box does not insert it.
        If k = 0 Then e.Handled = True

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteListFilter.OnTextBoxKeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' In the date boxes, Enter raises the event only when the text is empty or parses as a date;
    ''' any other key is passed to HandleDateKeyPress.
    ''' </summary>
    Private Sub OnDateTextBoxKeyPress(sender As Object, e As KeyPressEventArgs) Handles uxFromDateTextBox.KeyPress, uxToDateTextBox.KeyPress
        On Error GoTo ErrHandler
        Dim k As Integer

        k = Asc(e.KeyChar)

        If Not mbLoadingFilter Then
            Dim oTextBox As TextBox = CType(sender, TextBox)

            If k = Keys.Enter Then
                If String.IsNullOrEmpty(oTextBox.Text) OrElse IsDate(oTextBox.Text) Then
                    RaiseEvent FilterChanged_NU(Me, EventArgs.Empty)
                End If
            Else
                ControlFunctions.HandleDateKeyPress(oTextBox, k)
            End If
        End If


        ' k is written back to KeyChar after HandleDateKeyPress has seen it, and a value of 0
        ' marks the key handled so the box ignores it.
        e.KeyChar = Chr(k)

        If k = 0 Then e.Handled = True

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteListFilter.OnDateTextBoxKeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' A valid date is rewritten in short date form, so different spellings of one date all end up
    ''' in the same format. Invalid non-empty text reverts to the stored filter date, or to blank
    ''' when there is no current filter. e is never cancelled, so focus can always leave the box.
    ''' </summary>
    Private Sub OnDateTextBoxValidating(sender As Object, e As ComponentModel.CancelEventArgs) Handles uxFromDateTextBox.Validating, uxToDateTextBox.Validating
        On Error GoTo ErrHandler
        Dim oTextBox As TextBox = CType(sender, TextBox)
        Dim OldText As String
        Dim dt As Date

        If IsDate(oTextBox.Text) Then
            dt = CDate(oTextBox.Text)
            OldText = dt.ToShortDateString
            If Not String.Equals(oTextBox.Text, OldText, StringComparison.OrdinalIgnoreCase) Then
                oTextBox.Text = OldText
            End If
        ElseIf Not String.IsNullOrEmpty(oTextBox.Text) Then
            If Not String.IsNullOrEmpty(mrSettings.CurrentFilter) Then
                With mrSettings.Filters(mrSettings.CurrentFilter)
                    ' dt keeps the Date default if the sender is neither box, and that default
                    ' then produces a blank box.
                    If oTextBox Is uxToDateTextBox Then
                        dt = .ToDate
                    ElseIf oTextBox Is uxFromDateTextBox Then
                        dt = .FromDate
                    End If

                    ' The blank marker that SaveFilter stores is not above this threshold, so
                    ' reverting to a never-set date gives an empty box.
                    If dt > #1/1/1900# Then
                        oTextBox.Text = dt.ToShortDateString
                    Else
                        oTextBox.Text = String.Empty
                    End If
                End With
            Else
                oTextBox.Text = String.Empty
            End If
        End If

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteListFilter.OnDateTextBoxValidating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#Region " Private Subs and Functions "

    ''' <summary>
    ''' Rebuilds the catalog list with a first entry built from CatalogListInfo(Nothing), followed
    ''' by one entry per catalog. The previous text is reselected with FindString, which matches an
    ''' item that starts with that text, ignoring case; a miss gives -1, which falls back to index
    ''' 0.
    ''' </summary>
    Private Sub PopulateCatalogsCombo()
        On Error GoTo ErrHandler
        Dim lastSelectedText As String = uxCatalogComboBox.Text

        uxCatalogComboBox.BeginUpdate()
        uxCatalogComboBox.Items.Clear()

        uxCatalogComboBox.Items.Add(New CatalogListInfo(Nothing))

        For Each rCatalog As ICatalog In MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs
            uxCatalogComboBox.Items.Add(New CatalogListInfo(rCatalog))
        Next

        If String.IsNullOrEmpty(lastSelectedText) Then
            If uxCatalogComboBox.Items.Count > 0 Then uxCatalogComboBox.SelectedIndex = 0
        Else
            'need to reselect the editing item
            uxCatalogComboBox.SelectedIndex = uxCatalogComboBox.FindString(lastSelectedText)
            If uxCatalogComboBox.SelectedIndex = -1 Then uxCatalogComboBox.SelectedIndex = 0
        End If

        uxCatalogComboBox.EndUpdate()

        Exit Sub

' EndUpdate is repeated here so the combo redraws even after a failure between BeginUpdate and
' EndUpdate.
ErrHandler:
        If ErrMustStop() Then Resume
        uxCatalogComboBox.EndUpdate()
        ErrorIn("QuoteListFilter.PopulateCatalogsCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub PopulateCustomersCombo()
        On Error GoTo ErrHandler
        Dim lastSelectedText As String = uxCustomerComboBox.Text

        uxCustomerComboBox.BeginUpdate()
        With uxCustomerComboBox.Items
            .Clear()

            ' The localized All text occupies index 0, which is the item LoadCurrentFilter and the
            ' clear button pick for no customer restriction.
            .Add(My.Resources.I18nQuoteListFilter.All)

            ' The customer names come from the order engine and are added after All in the order
            ' returned.
            Dim oSoldTos As String() = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.SoldToCustomersList()
            uxCustomerComboBox.Items.AddRange(oSoldTos)
        End With

        If String.IsNullOrEmpty(lastSelectedText) Then
            If uxCustomerComboBox.Items.Count > 0 Then
                uxCustomerComboBox.SelectedIndex = 0
            End If
        Else
            'need to reselect the editing item
            uxCustomerComboBox.SelectedIndex = uxCustomerComboBox.FindString(lastSelectedText)
            If uxCustomerComboBox.SelectedIndex = -1 Then uxCustomerComboBox.SelectedIndex = 0
        End If
        uxCustomerComboBox.EndUpdate()

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        uxCustomerComboBox.EndUpdate()
        ErrorIn("QuoteListFilter.PopulateCustomersCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The type combo's item count marks whether the lists were already filled. Passing
    ''' forcePopulate rebuilds every list and tooltip regardless.
    ''' </summary>
    Private Sub PopulateLists(Optional ByVal forcePopulate As Boolean = False)
        On Error GoTo ErrHandler

        If forcePopulate OrElse uxTypeComboBox.Items.Count = 0 Then
            PopulateOrderTypeCombo()
            ToolTip1.SetToolTip(uxTypeComboBox, My.Resources.I18nQuoteListFilter.FilterTheListByOrderType)
            PopulateCustomersCombo()
            ' Every ':' is removed from the customer tooltip text before it is used.
            ToolTip1.SetToolTip(uxCustomerComboBox, Replace(My.Resources.I18nQuoteListFilter.FilterTheListByCustomer, ":", ""))
            PopulateSalesRepsCombo()
            ToolTip1.SetToolTip(uxSalesRepComboBox, My.Resources.I18nQuoteListFilter.FilterTheListBySalesRep)
            PopulateCatalogsCombo()
            ToolTip1.SetToolTip(uxCatalogComboBox, My.Resources.I18nQuoteListFilter.FilterTheListByCatalog)
            PopulateConstructionTypes()
            ToolTip1.SetToolTip(uxConstructionTypesComboBox, My.Resources.I18nQuoteListFilter.FilterTheListByConstructionType)
        End If

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteListFilter.PopulateLists(forcePopulate)", forcePopulate, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Unlike the other lists, this one keeps its selection by index rather than by text, which
    ''' holds because the same items are always added in the same order. It has no error handler and
    ''' no BeginUpdate.
    ''' </summary>
    Private Sub PopulateConstructionTypes()
        Dim selected As Integer
        With uxConstructionTypesComboBox
            selected = .SelectedIndex
            With .Items
                .Clear()

                ' AllTypes must stay first, because index 0 is what load, clear and validation use
                ' for no restriction.
                .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.AllTypes))
                .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.WoodWithVinylSeals))
                .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.WoodWithWoodSeals))
                .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.Aluma))
                .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.WoodWithFiberglassSeals))
                .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.FiberglassWithLowEWindows))
                .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.Wizard))
                .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.LowEWindows))
            End With
            If selected = -1 Then selected = 0 ' it was throwing exceptions due to the reset prior to this change
            .SelectedIndex = selected
        End With
    End Sub

    ''' <summary>
    ''' Items must be added in exactly the EOrderType order, 17 entries starting with All, or the
    ''' index mapping in LoadCurrentFilter and SaveFilter shifts.
    ''' </summary>
    Private Sub PopulateOrderTypeCombo()
        On Error GoTo ErrHandler
        Dim lastSelectedText As String = uxTypeComboBox.Text

        uxTypeComboBox.BeginUpdate()
        With uxTypeComboBox.Items
            .Clear()

            .Add(My.Resources.I18nQuoteListFilter.All)
            .Add(My.Resources.I18nQuoteListFilter.AllQuotes)
            .Add(My.Resources.I18nQuoteListFilter.AllOrders)
            .Add(My.Resources.I18nQuoteListFilter.AllServiceOrders)
            .Add(My.Resources.I18nQuoteListFilter.AllReplacementOrders)
            .Add(My.Resources.I18nQuoteListFilter.Quote)
            .Add(My.Resources.I18nQuoteListFilter.Order)
            .Add(My.Resources.I18nQuoteListFilter.ServiceOrder)
            .Add(My.Resources.I18nQuoteListFilter.ReplacementOrder)
            .Add(My.Resources.I18nQuoteListFilter.ExportedQuote)
            .Add(My.Resources.I18nQuoteListFilter.ImportedQuote)
            .Add(My.Resources.I18nQuoteListFilter.ExportedOrder)
            .Add(My.Resources.I18nQuoteListFilter.ImportedOrder)
            .Add(My.Resources.I18nQuoteListFilter.ExportedServiceOrder)
            .Add(My.Resources.I18nQuoteListFilter.ImportedServiceOrder)
            .Add(My.Resources.I18nQuoteListFilter.ExportedReplacementOrder)
            .Add(My.Resources.I18nQuoteListFilter.ImportedReplacementOrder)
        End With

        If String.IsNullOrEmpty(lastSelectedText) Then
            If uxTypeComboBox.Items.Count > 0 Then uxTypeComboBox.SelectedIndex = 0
        Else
            'need to reselect the editing item
            uxTypeComboBox.SelectedIndex = uxTypeComboBox.FindString(lastSelectedText)
            If uxTypeComboBox.SelectedIndex = -1 Then uxTypeComboBox.SelectedIndex = 0
        End If

        uxTypeComboBox.EndUpdate()

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        uxTypeComboBox.EndUpdate()
        ErrorIn("QuoteListFilter.PopulateOrderTypeCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Same pattern as the customer list: All first, then every sales rep name from the order
    ''' engine. The previous text is reselected by prefix, falling back to index 0.
    ''' </summary>
    Private Sub PopulateSalesRepsCombo()
        On Error GoTo ErrHandler
        Dim lastSelectedText As String = uxSalesRepComboBox.Text

        uxSalesRepComboBox.BeginUpdate()
        With uxSalesRepComboBox.Items
            .Clear()

            .Add(My.Resources.I18nQuoteListFilter.All)
            Dim oSalesReps As String() = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Salesmen.AllSalesRepNames()
            uxSalesRepComboBox.Items.AddRange(oSalesReps)
        End With

        If String.IsNullOrEmpty(lastSelectedText) Then
            If uxSalesRepComboBox.Items.Count > 0 Then
                uxSalesRepComboBox.SelectedIndex = 0
            End If
        Else
            uxSalesRepComboBox.SelectedIndex = uxSalesRepComboBox.FindString(lastSelectedText)
            If uxSalesRepComboBox.SelectedIndex = -1 Then uxSalesRepComboBox.SelectedIndex = 0
        End If

        uxSalesRepComboBox.EndUpdate()

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        uxSalesRepComboBox.EndUpdate()
        ErrorIn("QuoteListFilter.PopulateSalesRepsCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

End Class
