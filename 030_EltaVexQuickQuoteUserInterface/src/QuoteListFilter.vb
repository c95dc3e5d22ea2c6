' A user control that edits the quote-list filter named by mrSettings.CurrentFilter and signals
' its host when the user wants that filter applied. LoadCurrentFilter first fills the combo boxes
' through PopulateLists and then copies the stored IFilter into the controls. SaveFilter copies
' the controls back into the same IFilter object. FilterChanged is raised by the Apply button and
' by Enter in most fields, but not while mbLoadingFilter is set during LoadCurrentFilter. The
' order-type combo relies on its items being added in EOrderType order, because both directions of
' the mapping convert SelectedIndex to and from that enum.
Option Strict On
Option Explicit On
Option Infer On

Imports EltaVex.QuickQuote.Presenters
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.OrderEngine

Public Class QuoteListFilter

#Region "Instance Constructor(s)/Destructor(s)"

    ''' <summary>
    ''' Initializes a new instance of QuoteListFilter.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Instance Constants/Enums/Structures"

    ''' <summary>
    ''' Positions of the entries in uxTypeComboBox, numbered 0 to 16 in declaration order.
    ''' PopulateOrderTypeCombo must add its seventeen strings in exactly this order, because
    ''' LoadCurrentFilter assigns CInt of a member to SelectedIndex and SaveFilter matches
    ''' SelectedIndex against CInt of each member. For example, choosing the twelfth entry gives
    ''' index 11, which is ExportedOrders and is stored as FilterTypes.ExportedOrders. Inserting or
    ''' reordering a member without changing the combo shifts every later mapping.
    ''' </summary>
    Private Enum EOrderType
        AllItems = 0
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

#End Region

#Region "Instance Variables/Properties"

    ''' <summary>
    ''' Set for the duration of LoadCurrentFilter so the click and key handlers do not raise
    ''' FilterChanged while the controls are being filled from the stored filter; the error handler
    ''' of LoadCurrentFilter clears it as well.
    ''' </summary>
    Private mbLoadingFilter As Boolean
    ''' <summary>
    ''' Both references are read from the container when the control is constructed, since field
    ''' initializers run before the constructor body.
    ''' </summary>
    Private mrCatalogManager As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
    Private mrSettings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings

#End Region

#Region "Instance Events"

    ''' <summary>
    ''' Raised with EventArgs.Empty by the Apply button, or by Enter in the catalog, type, customer,
    ''' sales rep, quote number, project, PO number or date fields. Nothing in this control writes
    ''' the controls into the filter before raising it.
    ''' </summary>
    Public Event FilterChanged As EventHandler

#End Region

#Region "Instance Methods"

    ''' <summary>
    ''' Copies the filter named by mrSettings.CurrentFilter into the controls. When no current
    ''' filter is named, the text fields and the customer, sales rep and type selections are reset,
    ''' while the catalog, construction type and building type selections keep whatever they showed.
    ''' </summary>
    Public Sub LoadCurrentFilter()

        On Error GoTo ErrHandler

        ' Suppresses FilterChanged until the controls are filled; it is cleared again just before
        ' Exit Sub.
        mbLoadingFilter = True

        ' Fills the combo boxes only if uxTypeComboBox is still empty, so the SelectedIndex = 0
        ' assignments below have an entry to select.
        PopulateLists()

        If String.IsNullOrEmpty(mrSettings.CurrentFilter) = False Then
            ' The filter is looked up by the name held in CurrentFilter.
            Dim lrFilter As IFilter = mrSettings.Filters.Item(mrSettings.CurrentFilter)

            'Catalog
            If lrFilter.CatalogID = Guid.Empty Then
                ' An empty catalog ID stands for every catalog and maps to the first entry, the
                ' one built with no catalog.
                uxCatalogComboBox.SelectedIndex = 0
            Else
                Dim lrCatalog As ICatalog = mrCatalogManager.Catalogs(lrFilter.CatalogID)
                ' If the ID matches no catalog, the combo keeps its current selection.
                If lrCatalog IsNot Nothing Then
                    uxCatalogComboBox.Text = lrCatalog.CatalogConfig.CatalogName
                End If
            End If

            'Customer
            If String.IsNullOrEmpty(lrFilter.Customer) Then
                ' An empty customer shows the first entry, the localized All text added by
                ' PopulateCustomersCombo.
                uxCustomerComboBox.SelectedIndex = 0
            Else
                uxCustomerComboBox.Text = lrFilter.Customer
            End If

            'Quote Number
            uxQuoteNumberTextBox.Text = lrFilter.Reference

            'Sales Rep
            If String.IsNullOrEmpty(lrFilter.SalesRep) Then
                uxSalesRepComboBox.SelectedIndex = 0
            Else
                uxSalesRepComboBox.Text = lrFilter.SalesRep
            End If

            'Project
            uxProjectTextBox.Text = lrFilter.Project

            'Type
            Select Case lrFilter.Type
                ' Maps each FilterTypes value to the matching EOrderType position; FilterTypes.All
                ' and any value not listed fall through to Case Else and index 0.
                Case FilterTypes.Quotes
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.Quotes)
                Case FilterTypes.Orders
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.Orders)
                Case FilterTypes.AllOrders
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.AllOrders)
                Case FilterTypes.ExportedQuotes
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.ExportedQuotes)
                Case FilterTypes.ExportedOrders
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.ExportedOrders)
                Case FilterTypes.ImportedQuotes
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.ImportedQuotes)
                Case FilterTypes.ImportedOrders
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.ImportedOrders)
                Case FilterTypes.ServiceOrders
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.ServiceOrders)
                Case FilterTypes.AllServiceOrders
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.AllServiceOrders)
                Case FilterTypes.ExportedServiceOrders
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.ExportedServiceOrders)
                Case FilterTypes.ImportedServiceOrders
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.ImportedServiceOrders)
                Case FilterTypes.ReplacementOrders
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.ReplacementOrders)
                Case FilterTypes.ExportedReplacementOrders
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.ExportedReplacementOrders)
                Case FilterTypes.ImportedReplacementOrders
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.ImportedReplacementOrders)
                Case FilterTypes.AllQuotes
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.AllQuotes)
                Case FilterTypes.AllReplacementOrders
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.AllReplacementOrders)
                Case Else
                    uxTypeComboBox.SelectedIndex = CInt(EOrderType.AllItems)
            End Select

            ' CT_UNKNOWN is not one of the four entries PopulateConstructionTypes adds, so it goes
            ' straight to the first entry; other values are searched for by each item's Value.
            If lrFilter.ConstructionType <> ConstructionTypes.CT_UNKNOWN Then
                uxConstructionTypesComboBox.SelectedIndex = 0
                Dim found As Boolean = False
                ' The loop variable is declared outside the loop so it still holds the matched
                ' item after Exit For; found tells that match apart from the last item reached
                ' when nothing matched.
                Dim item As ConstructionTypeComboBoxItem = Nothing
                For Each item In uxConstructionTypesComboBox.Items
                    found = (item.Value = lrFilter.ConstructionType)
                    If found Then Exit For
                Next
                If found Then
                    uxConstructionTypesComboBox.SelectedItem = item
                Else
                    uxConstructionTypesComboBox.SelectedIndex = 0
                End If
            Else
                uxConstructionTypesComboBox.SelectedIndex = 0
            End If

            ' Same search as for construction type; BuildingTypes.Unknown is not among the
            ' entries, so it selects the first one.
            If lrFilter.BuildingType <> BuildingTypes.Unknown Then
                Dim found As Boolean = False
                Dim item As BuildingTypeComboBoxItem = Nothing
                For Each item In uxBuildingTypeComboBox.Items
                    found = (item.Value = lrFilter.BuildingType)
                    If found Then Exit For
                Next
                If found Then
                    uxBuildingTypeComboBox.SelectedItem = item
                Else
                    uxBuildingTypeComboBox.SelectedIndex = 0
                End If
            Else
                uxBuildingTypeComboBox.SelectedIndex = 0
            End If

            'Po Number
            uxPoNumberTextBox.Text = lrFilter.PONumber

            ' Dates at or before #01/01/1901# are treated as unset and shown blank, which covers
            ' the #01/01/1900# that SaveFilter writes for an empty field; later dates are shown in
            ' the current culture's short date form.
            If lrFilter.FromDate > #01/01/1901# Then
                uxFromDateTextBox.Text = lrFilter.FromDate.ToShortDateString
            Else
                uxFromDateTextBox.Text = String.Empty
            End If

            If lrFilter.ToDate > #01/01/1901# Then
                uxToDateTextBox.Text = lrFilter.ToDate.ToShortDateString
            Else
                uxToDateTextBox.Text = String.Empty
            End If
        Else
            ' No current filter: the text fields are blanked and the customer, sales rep and type
            ' combos go to their first entry.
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
' If ErrMustStop returns True, Resume runs the failing statement again; otherwise the loading flag
' is cleared so later key presses can raise FilterChanged, and the error goes to ErrorIn with
' EA_DEFAULT.
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        mbLoadingFilter = False
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.LoadCurrentFilter", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Writes the controls into the IFilter object held under mrSettings.CurrentFilter by setting
    ''' its properties; with no current filter named it does nothing. It raises no event.
    ''' </summary>
    Public Sub SaveFilter()

        On Error GoTo ErrHandler

        Dim lrCatalogNode As CatalogListInfo = Nothing

        ' The selected catalog entry is captured first; it is used below only when the combo text
        ' differs from the All text.
        If uxCatalogComboBox.SelectedItem IsNot Nothing Then
            lrCatalogNode = CType(uxCatalogComboBox.SelectedItem, CatalogListInfo)
        End If

        If String.IsNullOrEmpty(mrSettings.CurrentFilter) = False Then

            Dim lrFilter As IFilter = mrSettings.Filters(mrSettings.CurrentFilter)

            'Catalog
            If String.Equals(uxCatalogComboBox.Text, My.Resources.I18nQuoteListFilter.All, StringComparison.OrdinalIgnoreCase) = False Then
                ' Text other than the localized All, compared without regard to case, takes the ID
                ' from the selected entry's catalog; the All text stores Guid.Empty, which
                ' LoadCurrentFilter turns back into the first entry.
                lrFilter.CatalogID = lrCatalogNode.Catalog.CatalogConfig.CatalogID
            Else
                lrFilter.CatalogID = Guid.Empty
            End If

            'Customer
            If String.Equals(uxCustomerComboBox.Text, My.Resources.I18nQuoteListFilter.All, StringComparison.OrdinalIgnoreCase) = False Then
                ' Whatever text the combo shows is stored as the customer.
                lrFilter.Customer = uxCustomerComboBox.Text
            Else
                lrFilter.Customer = String.Empty
            End If

            'Quote Number
            lrFilter.Reference = uxQuoteNumberTextBox.Text

            'Sales Rep
            If String.Equals(uxSalesRepComboBox.Text, My.Resources.I18nQuoteListFilter.All, StringComparison.OrdinalIgnoreCase) = False Then
                lrFilter.SalesRep = uxSalesRepComboBox.Text
            Else
                lrFilter.SalesRep = String.Empty
            End If

            'Project
            lrFilter.Project = uxProjectTextBox.Text

            'Type
            Select Case uxTypeComboBox.SelectedIndex
                ' Reverse of the mapping in LoadCurrentFilter: SelectedIndex is matched against
                ' each EOrderType position, and index 0 or -1 (nothing selected) falls to Case
                ' Else and stores FilterTypes.All.
                Case CInt(EOrderType.Quotes)
                    lrFilter.Type = FilterTypes.Quotes
                Case CInt(EOrderType.Orders)
                    lrFilter.Type = FilterTypes.Orders
                Case CInt(EOrderType.AllOrders)
                    lrFilter.Type = FilterTypes.AllOrders
                Case CInt(EOrderType.ExportedQuotes)
                    lrFilter.Type = FilterTypes.ExportedQuotes
                Case CInt(EOrderType.ExportedOrders)
                    lrFilter.Type = FilterTypes.ExportedOrders
                Case CInt(EOrderType.ImportedQuotes)
                    lrFilter.Type = FilterTypes.ImportedQuotes
                Case CInt(EOrderType.ImportedOrders)
                    lrFilter.Type = FilterTypes.ImportedOrders
                Case CInt(EOrderType.ServiceOrders)
                    lrFilter.Type = FilterTypes.ServiceOrders
                Case CInt(EOrderType.AllServiceOrders)
                    lrFilter.Type = FilterTypes.AllServiceOrders
                Case CInt(EOrderType.ExportedServiceOrders)
                    lrFilter.Type = FilterTypes.ExportedServiceOrders
                Case CInt(EOrderType.ImportedServiceOrders)
                    lrFilter.Type = FilterTypes.ImportedServiceOrders
                Case CInt(EOrderType.ReplacementOrders)
                    lrFilter.Type = FilterTypes.ReplacementOrders
                Case CInt(EOrderType.ExportedReplacementOrders)
                    lrFilter.Type = FilterTypes.ExportedReplacementOrders
                Case CInt(EOrderType.ImportedReplacementOrders)
                    lrFilter.Type = FilterTypes.ImportedReplacementOrders
                Case CInt(EOrderType.AllQuotes)
                    lrFilter.Type = FilterTypes.AllQuotes
                Case CInt(EOrderType.AllReplacementOrders)
                    lrFilter.Type = FilterTypes.AllReplacementOrders
                Case Else
                    lrFilter.Type = FilterTypes.All
            End Select

            ' The cast gives Nothing when no item is selected, and then the stored construction
            ' type is left unchanged; building type below follows the same rule.
            Dim lrConstructionType = CType(uxConstructionTypesComboBox.SelectedItem, ConstructionTypeComboBoxItem)
            If lrConstructionType IsNot Nothing Then
                lrFilter.ConstructionType = lrConstructionType.Value
            End If

            Dim lrBuildingType = CType(uxBuildingTypeComboBox.SelectedItem, BuildingTypeComboBoxItem)
            If lrBuildingType IsNot Nothing Then
                lrFilter.BuildingType = lrBuildingType.Value
            End If

            'Po Number
            lrFilter.PONumber = uxPoNumberTextBox.Text

            ' A parseable date is stored as parsed in the current culture, an empty box stores the
            ' #01/01/1900# value that is read back as unset, and any other text leaves the stored
            ' FromDate unchanged. For instance, text abc keeps the previous date.
            If IsDate(uxFromDateTextBox.Text) = True Then
                lrFilter.FromDate = CType(uxFromDateTextBox.Text, Date)
            ElseIf String.IsNullOrEmpty(uxFromDateTextBox.Text) = True Then
                lrFilter.FromDate = #01/01/1900#
            End If

            ' ToDate follows the same three rules as FromDate.
            If IsDate(uxToDateTextBox.Text) = True Then
                lrFilter.ToDate = CType(uxToDateTextBox.Text, Date)
            ElseIf String.IsNullOrEmpty(uxToDateTextBox.Text) = True Then
                lrFilter.ToDate = #01/01/1900#
            End If
        End If

        Exit Sub
ErrHandler:
        ' After the optional retry through Resume, errors go to ErrorIn with EA_DEFAULT.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.SaveFilter", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds the customer list from the order engine, reselecting the current text where
    ''' FindString still finds it.
    ''' </summary>
    Public Sub UpdateCustomerList()

        On Error GoTo ErrHandler

        PopulateCustomersCombo()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.UpdateCustomerList", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds the sales rep list the same way, keeping the current text selected where it still
    ''' matches.
    ''' </summary>
    Public Sub UpdateSalesRepList()

        On Error GoTo ErrHandler

        PopulateSalesRepsCombo()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.UpdateSalesRepList", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "Event Procedures"

    ''' <summary>
    ''' On first display the lists are filled unless LoadCurrentFilter has already done so, because
    ''' PopulateLists skips the work once uxTypeComboBox has items.
    ''' </summary>
    Private Sub QuoteListFilter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler

        PopulateLists()


        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' Event handlers pass their arguments and EA_NORERAISE to ErrorIn, whereas the public and
        ' utility methods pass EA_DEFAULT.
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub uxApplyFilterButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxApplyFilterButton.Click
        On Error GoTo ErrHandler

        ' A click while a filter is being loaded is ignored.
        If mbLoadingFilter = False Then
            RaiseEvent FilterChanged(Me, EventArgs.Empty)
        End If

' Both the normal path and the error path end here, so the cursor is reset to the default either
' way.
ExitRoutine:

        Cursor.Current = Cursors.Default

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.uxApplyFilterButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ' After logging, HandleError is called and control resumes at ExitRoutine so the cursor is
        ' still restored.
        ErrorFunctions.HandleError(True, Nothing)
        Resume ExitRoutine
    End Sub

    ''' <summary>
    ''' Resets every field to its first entry or blank, including catalog, construction and building
    ''' types, but neither writes the filter nor raises FilterChanged; the stored filter is
    ''' untouched until SaveFilter runs.
    ''' </summary>
    Private Sub uxClearFilterButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxClearFilterButton.Click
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
        uxBuildingTypeComboBox.SelectedIndex = 0

ExitRoutine:

        Cursor.Current = Cursors.Default

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.uxClearFilterButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
        Resume ExitRoutine
    End Sub

    ''' <summary>
    ''' A UI culture change forces every list to be rebuilt so the localized entries and tooltips
    ''' are reloaded. The text-based lists try to reselect by their previous text, which was in the
    ''' old language, and fall back to index 0 when FindString finds no match; construction and
    ''' building types reselect by index instead.
    ''' </summary>
    Private Sub uxCultureManager_UICultureChanged(ByVal newCulture As System.Globalization.CultureInfo) Handles uxCultureManager.UICultureChanged
        On Error GoTo ErrHandler

        PopulateLists(True)

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.uxCultureManager_UICultureChanged(newculture)", newCulture, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Catalog and type combos: Enter, character code 13, raises FilterChanged unless a filter is
    ''' loading; other keys pass through untouched.
    ''' </summary>
    Private Sub OnComboBoxNonEditableKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uxCatalogComboBox.KeyPress, uxTypeComboBox.KeyPress
        On Error GoTo ErrHandler

        Dim liKeyCode As Integer

        If mbLoadingFilter = False Then
            liKeyCode = Asc(e.KeyChar)

            Select Case liKeyCode
                Case 13
                    RaiseEvent FilterChanged(Me, System.EventArgs.Empty)
            End Select
        End If

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.OnComboBoxNonEditableKeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Customer and sales rep combos detect Enter on KeyUp through Keys.Enter instead of on
    ''' KeyPress.
    ''' </summary>
    Private Sub OnComboBoxKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles uxCustomerComboBox.KeyUp, uxSalesRepComboBox.KeyUp
        On Error GoTo ErrHandler

        If mbLoadingFilter = False Then
            Select Case e.KeyCode
                Case Keys.Enter
                    RaiseEvent FilterChanged(Me, System.EventArgs.Empty)
            End Select
        End If

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.OnComboBoxKeyUp(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Every plain and date text box hands focus handling to ControlFunctions.SelectTextOnEnter
    ''' with False as its second argument.
    ''' </summary>
    Private Sub OnTextBoxEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxQuoteNumberTextBox.Enter, uxProjectTextBox.Enter, uxPoNumberTextBox.Enter, uxToDateTextBox.Enter, uxFromDateTextBox.Enter
        On Error GoTo ErrHandler

        ControlFunctions.SelectTextOnEnter(CType(sender, TextBox), False)

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Enter raises FilterChanged outside loading. The key code is then written back to KeyChar,
    ''' and a code of 0 marks the event handled so the character is discarded.
    ''' </summary>
    Private Sub OnTextBoxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uxQuoteNumberTextBox.KeyPress, uxProjectTextBox.KeyPress, uxPoNumberTextBox.KeyPress
        On Error GoTo ErrHandler

        Dim liKeyCode As Integer = Asc(e.KeyChar)

        If mbLoadingFilter = False Then
            Select Case liKeyCode
                Case 13
                    RaiseEvent FilterChanged(Me, System.EventArgs.Empty)
            End Select
        End If

        e.KeyChar = Chr(liKeyCode)
        If liKeyCode = 0 Then
            e.Handled = True
        End If

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.OnTextBoxKeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Enter applies the filter only when the box is empty or holds a parseable date, so partial
    ''' date text does not trigger FilterChanged; every other key goes through
    ''' ControlFunctions.HandleDateKeyPress. While loading, neither happens.
    ''' </summary>
    Private Sub OnDateTextBoxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uxFromDateTextBox.KeyPress, uxToDateTextBox.KeyPress
        On Error GoTo ErrHandler

        Dim liKeyCode As Integer = Asc(e.KeyChar)
        Dim lrDateTextBox As TextBox

        If mbLoadingFilter = False Then
            lrDateTextBox = CType(sender, TextBox)

            Select Case liKeyCode
                Case 13
                    If String.IsNullOrEmpty(lrDateTextBox.Text) = True OrElse IsDate(lrDateTextBox.Text) = True Then
                        RaiseEvent FilterChanged(Me, System.EventArgs.Empty)
                    End If
                Case Else
                    ControlFunctions.HandleDateKeyPress(lrDateTextBox, liKeyCode)
            End Select
        End If

        ' The code is converted back into KeyChar; if it is 0 at this point, Handled is set so the
        ' text box drops the key.
        e.KeyChar = Chr(liKeyCode)
        If liKeyCode = 0 Then
            e.Handled = True
        End If

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.OnDateTextBoxKeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Runs when a date box loses focus and never sets e.Cancel, so focus always moves on. A
    ''' parseable date is rewritten in short date form, empty text stays empty, and any other text
    ''' is replaced by the date stored in the current filter for that box, or cleared.
    ''' </summary>
    Private Sub OnDateTextBoxValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles uxFromDateTextBox.Validating, uxToDateTextBox.Validating
        On Error GoTo ErrHandler

        Dim lrDateTextBox As TextBox = CType(sender, TextBox)
        Dim lsStrDate As String
        Dim ldDateVal As Date
        Dim ldCurrentDate As Date

        If IsDate(lrDateTextBox.Text) = True Then
            ldDateVal = CType(lrDateTextBox.Text, Date)
            lsStrDate = ldDateVal.ToShortDateString
            ' Text is reassigned only when the normalized form differs, compared
            ' case-insensitively.
            If String.Equals(lrDateTextBox.Text, lsStrDate, StringComparison.OrdinalIgnoreCase) = False Then
                lrDateTextBox.Text = lsStrDate
            End If
        ElseIf String.IsNullOrEmpty(lrDateTextBox.Text) = False Then
            If String.IsNullOrEmpty(mrSettings.CurrentFilter) = False Then
                If lrDateTextBox Is uxToDateTextBox Then
                    ldCurrentDate = mrSettings.Filters.Item(mrSettings.CurrentFilter).ToDate
                ElseIf lrDateTextBox Is uxFromDateTextBox Then
                    ldCurrentDate = mrSettings.Filters.Item(mrSettings.CurrentFilter).FromDate
                End If

                ' A stored date after #01/01/1900# is restored in short form, while the
                ' #01/01/1900# value SaveFilter writes for an empty box clears it. Example: typing
                ' abc into the To box of a filter whose ToDate is unset leaves the box blank.
                If ldCurrentDate > #01/01/1900# Then
                    lrDateTextBox.Text = ldCurrentDate.ToShortDateString
                Else
                    lrDateTextBox.Text = String.Empty
                End If
            Else
                ' Without a current filter there is nothing to restore, so invalid text is
                ' cleared.
                lrDateTextBox.Text = String.Empty
            End If
        End If

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.OnDateTextBoxValidating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#Region "Utility Functions"

    ''' <summary>
    ''' Populates the catalogs combo box.
    ''' </summary>
    Private Sub PopulateCatalogsCombo()

        Dim lsCatalogName As String

        On Error GoTo ErrHandler

        ' The shown catalog name is captured before the list is cleared so it can be reselected
        ' afterwards.
        lsCatalogName = uxCatalogComboBox.Text

        uxCatalogComboBox.BeginUpdate()

        uxCatalogComboBox.Items.Clear()
        ' The first entry carries no catalog; LoadCurrentFilter and the Clear button select it to
        ' mean every catalog.
        uxCatalogComboBox.Items.Add(New CatalogListInfo(Nothing))

        ' Catalogs are read straight from the container's CatalogManager, in the order that
        ' collection enumerates them.
        For Each lrCatalog As ICatalog In MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs
            uxCatalogComboBox.Items.Add(New CatalogListInfo(lrCatalog))
        Next

        If String.IsNullOrEmpty(lsCatalogName) = True Then
            'Select the first default/unassign catalog
            If uxCatalogComboBox.Items.Count > 0 Then
                uxCatalogComboBox.SelectedIndex = 0
            End If
        Else
            ' FindString returns the first item whose text starts with the saved name, ignoring
            ' case, or -1 when none does; -1 is replaced by the first entry.
            uxCatalogComboBox.SelectedIndex = uxCatalogComboBox.FindString(lsCatalogName)

            If uxCatalogComboBox.SelectedIndex = -1 Then
                'Select the first default/unassign catalog
                uxCatalogComboBox.SelectedIndex = 0
            End If
        End If

        uxCatalogComboBox.EndUpdate()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' EndUpdate is also called on the error path so the combo does not stay in BeginUpdate
        ' mode.
        uxCatalogComboBox.EndUpdate()
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.PopulateCatalogsCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Populates the customers combo box
    ''' </summary>
    Private Sub PopulateCustomersCombo()

        On Error GoTo ErrHandler

        Dim lsSelectedCustomer As String = uxCustomerComboBox.Text
        uxCustomerComboBox.BeginUpdate()
        uxCustomerComboBox.Items.Clear()

        ' The localized All entry sits at index 0; SaveFilter compares the combo text against this
        ' same resource string to decide whether to store an empty customer.
        uxCustomerComboBox.Items.Add(My.Resources.I18nQuoteListFilter.All)

        ' Customer names come from the order engine's sold-to list and follow All in the order
        ' returned.
        Dim lsSoldToCustomerList = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.SoldToCustomersList()
        uxCustomerComboBox.Items.AddRange(lsSoldToCustomerList)

        If String.IsNullOrEmpty(lsSelectedCustomer) Then
            ' Items.Count is at least 1 here because of the All entry.
            If uxCustomerComboBox.Items.Count > 0 Then
                uxCustomerComboBox.SelectedIndex = 0
            End If
        Else
            uxCustomerComboBox.SelectedIndex = uxCustomerComboBox.FindString(lsSelectedCustomer)

            If uxCustomerComboBox.SelectedIndex = -1 Then
                uxCustomerComboBox.SelectedIndex = 0
            End If
        End If

        uxCustomerComboBox.EndUpdate()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        uxCustomerComboBox.EndUpdate()
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.PopulateCustomersCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Populates the combo boxes.
    ''' </summary>
    Private Sub PopulateLists(Optional forcePopulate As Boolean = False)
        On Error GoTo ErrHandler

        ' An empty uxTypeComboBox is taken to mean no list has been filled yet; forcePopulate
        ' bypasses this check after a culture change.
        If forcePopulate OrElse uxTypeComboBox.Items.Count = 0 Then
            PopulateOrderTypeCombo()
            ToolTip1.SetToolTip(uxTypeComboBox, My.Resources.I18nQuoteListFilter.FilterTheListByOrderType)

            PopulateCustomersCombo()
            ' Colons are removed from the customer tooltip text before it is set.
            ToolTip1.SetToolTip(uxCustomerComboBox, Replace(My.Resources.I18nQuoteListFilter.FilterTheListByCustomer, ":", ""))

            PopulateSalesRepsCombo()
            ToolTip1.SetToolTip(uxSalesRepComboBox, My.Resources.I18nQuoteListFilter.FilterTheListBySalesRep)

            PopulateCatalogsCombo()
            ToolTip1.SetToolTip(uxCatalogComboBox, My.Resources.I18nQuoteListFilter.FilterTheListByCatalog)

            PopulateConstructionTypes()
            ToolTip1.SetToolTip(uxConstructionTypesComboBox, My.Resources.I18nQuoteListFilter.FilterTheListByConstructionType)

            PopulateBuildingTypes()
            ToolTip1.SetToolTip(uxBuildingTypeComboBox, My.Resources.I18nQuoteListFilter.FilterTheListByBuildingType)
        End If

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.PopulateLists(forcePopulate)", forcePopulate, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds the four construction type entries and restores the previous selection by position,
    ''' not by value, so a culture change keeps the same choice; with nothing selected before, the
    ''' first entry, CT_ALL_TYPES, is chosen.
    ''' </summary>
    Private Sub PopulateConstructionTypes()
        Dim prevSelectedIndex As Integer = uxConstructionTypesComboBox.SelectedIndex
        With uxConstructionTypesComboBox.Items
            .Clear()
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.CT_ALL_TYPES))
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.CT_ENTRY_DOOR))
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.CT_PATIO))
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.CT_NONE))
        End With
        If prevSelectedIndex = -1 Then prevSelectedIndex = 0
        uxConstructionTypesComboBox.SelectedIndex = prevSelectedIndex
    End Sub

    ''' <summary>
    ''' Rebuilds the four building type entries the same way, with BuildingTypes.All first and the
    ''' previous position restored.
    ''' </summary>
    Private Sub PopulateBuildingTypes()
        Dim prevSelectedIndex As Integer = uxBuildingTypeComboBox.SelectedIndex
        With uxBuildingTypeComboBox.Items
            .Clear()
            .Add(New BuildingTypeComboBoxItem(BuildingTypes.All))
            .Add(New BuildingTypeComboBoxItem(BuildingTypes.SingleFamily))
            .Add(New BuildingTypeComboBoxItem(BuildingTypes.MultiFamily))
            .Add(New BuildingTypeComboBoxItem(BuildingTypes.Condo))
        End With
        If prevSelectedIndex = -1 Then prevSelectedIndex = 0
        uxBuildingTypeComboBox.SelectedIndex = prevSelectedIndex
    End Sub

    ''' <summary>
    ''' Populates the order type combo box
    ''' </summary>
    Private Sub PopulateOrderTypeCombo()

        Dim lsOrderType As String

        On Error GoTo ErrHandler

        ' The shown type text is saved so the matching localized entry can be reselected after the
        ' list is rebuilt.
        lsOrderType = uxTypeComboBox.Text

        uxTypeComboBox.BeginUpdate()

        ' These seventeen Add calls must stay in EOrderType order; their positions are the values
        ' LoadCurrentFilter and SaveFilter convert to and from FilterTypes.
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

        If String.IsNullOrEmpty(lsOrderType) = True Then
            If uxTypeComboBox.Items.Count > 0 Then
                uxTypeComboBox.SelectedIndex = 0
            End If
        Else
            uxTypeComboBox.SelectedIndex = uxTypeComboBox.FindString(lsOrderType)

            If uxTypeComboBox.SelectedIndex = -1 Then
                uxTypeComboBox.SelectedIndex = 0
            End If
        End If

        uxTypeComboBox.EndUpdate()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        uxTypeComboBox.EndUpdate()
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.PopulateOrderTypeCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Populates the sales rep combo box.
    ''' </summary>
    Private Sub PopulateSalesRepsCombo()

        On Error GoTo ErrHandler

        Dim lsSalesRep As String = uxSalesRepComboBox.Text
        uxSalesRepComboBox.BeginUpdate()
        uxSalesRepComboBox.Items.Clear()

        uxSalesRepComboBox.Items.Add(My.Resources.I18nQuoteListFilter.All)

        ' Sales rep names come from the order engine's Salesmen; the localized All entry before
        ' them is what SaveFilter turns into an empty SalesRep.
        Dim lsSalesRepList = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Salesmen.AllSalesRepNames()
        uxSalesRepComboBox.Items.AddRange(lsSalesRepList)

        If String.IsNullOrEmpty(lsSalesRep) Then
            If uxSalesRepComboBox.Items.Count > 0 Then
                uxSalesRepComboBox.SelectedIndex = 0
            End If
        Else
            uxSalesRepComboBox.SelectedIndex = uxSalesRepComboBox.FindString(lsSalesRep)

            If uxSalesRepComboBox.SelectedIndex = -1 Then
                uxSalesRepComboBox.SelectedIndex = 0
            End If
        End If

        uxSalesRepComboBox.EndUpdate()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        uxSalesRepComboBox.EndUpdate()
        HuntERR31.HuntERR31.ErrorIn("QuoteListFilter.PopulateSalesRepsCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region
End Class
