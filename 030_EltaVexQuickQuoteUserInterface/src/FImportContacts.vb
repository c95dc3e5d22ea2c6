' Reads a comma-delimited contact file, shows each parsed record in a grid with its faulty fields
' highlighted, lets the user choose an action for each record, and then adds every record not
' marked Skip to a customer collection. The constructor only stores the file name and target
' collection. Load parses the file through PreImportFile, which orders the records so those with
' errors come first, and then fills the grid through LoadDataGridView. LoadDataGridView rebuilds
' the columns through BuildDataGridView for whichever of three radio-button views is checked.
' Combo edits are written back into the shared m_records list by CellEndEdit, and ImportContacts
' reads the chosen actions from that same list.
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Public Class FImportContacts

#Region "Data Grid View Constants"

    ''' <summary>
    ''' Column names are the only link between a grid cell and a record property: LoadDataGridView
    ''' matches each cell's column by name, so a renamed constant still works, but two columns must
    ''' never share a name.
    ''' </summary>
    Private Const IndexColumn_Name As String = "uxColIndex"
    Private Const IconColumn_Name As String = "uxColIcon"
    Private Const NameColumn_Name As String = "uxColName"
    Private Const ContactColumn_Name As String = "uxColContact"
    Private Const AddressColumn_Name As String = "uxColAddress"
    Private Const CityColumn_Name As String = "uxColCity"
    Private Const StateColumn_Name As String = "uxColState"
    Private Const ZipColumn_Name As String = "uxColZip"
    Private Const CountryColumn_Name As String = "uxColCountry"
    Private Const PhoneColumn_Name As String = "uxColPhone"
    Private Const FaxColumn_Name As String = "uxColFax"
    Private Const EMailColumn_Name As String = "uxColEMailAddress"
    Private Const CellColumn_Name As String = "uxColCell"
    Private Const ErrorTypeColumn_Name As String = "uxColErrorType"
    Private Const ActionColumn_Name As String = "uxColAction"
    Private Const EndCustomeridColumn_Name As String = "uxColcustomer"

    ''' <summary>
    ''' The hidden index column and the icon column have empty headers; every other header comes
    ''' from the localized resources.
    ''' </summary>
    Private ReadOnly IndexColumn_HeaderText As String = String.Empty
    Private ReadOnly IconColumn_HeaderText As String = String.Empty
    Private ReadOnly NameColumn_HeaderText As String = My.Resources.I18nFImportContacts.NameColumn_HeaderText
    Private ReadOnly ContactColumn_HeaderText As String = My.Resources.I18nFImportContacts.ContactColumn_HeaderText
    Private ReadOnly AddressColumn_HeaderText As String = My.Resources.I18nFImportContacts.AddressColumn_HeaderText
    Private ReadOnly CityColumn_HeaderText As String = My.Resources.I18nFImportContacts.CityColumn_HeaderText
    Private ReadOnly StateColumn_HeaderText As String = My.Resources.I18nFImportContacts.StateColumn_HeaderText
    Private ReadOnly ZipColumn_HeaderText As String = My.Resources.I18nFImportContacts.ZipColumn_HeaderText
    Private ReadOnly CountryColumn_HeaderText As String = My.Resources.I18nFImportContacts.CountryColumn_HeaderText
    Private ReadOnly PhoneColumn_HeaderText As String = My.Resources.I18nFImportContacts.PhoneColumn_HeaderText
    Private ReadOnly FaxColumn_HeaderText As String = My.Resources.I18nFImportContacts.FaxColumn_HeaderText
    Private ReadOnly EMailColumn_HeaderText As String = My.Resources.I18nFImportContacts.EMailAddressColumn_HeaderText
    Private ReadOnly CellColumn_HeaderText As String = My.Resources.I18nFImportContacts.CellColumn_HeaderText
    Private ReadOnly ErrorTypeColumn_HeaderText As String = My.Resources.I18nFImportContacts.ErrorReasonColumn_HeaderText
    ''' <summary>
    ''' The first action header is used for the editable combo column in the errors-only and
    ''' all-records views, and the second for the read-only text column in the import-information
    ''' view.
    ''' </summary>
    Private ReadOnly ActionColumn_HeaderText1 As String = My.Resources.I18nFImportContacts.ActionColumn_HeaderText1
    Private ReadOnly ActionColumn_HeaderText2 As String = My.Resources.I18nFImportContacts.ActionColumn_HeaderText2
    Private ReadOnly EndCustomeridColumn_HeaderText As String = My.Resources.I18nFImportContacts.EndCustomerid_Header_Text
#End Region

#Region "Private Variables"

    ''' <summary>
    ''' Stays True for the whole of Load, so that checking the errors-only button there does not
    ''' trigger a grid load before the file has been parsed.
    ''' </summary>
    Private m_loading As Boolean
    Private m_dataChanged As Boolean
    Private m_fileName As String
    Private m_dataTable As DataTable
    ''' <summary>
    ''' Holds every parsed record, including those not shown in the current view. PreImportFile
    ''' replaces it with an error-first copy, and the grid views, the edit handler and the import
    ''' all read or update this one list.
    ''' </summary>
    Private m_records As New List(Of ImportContactRecord)
    ''' <summary>
    ''' Format string with two placeholders, filled with the number of rows shown and the total
    ''' record count.
    ''' </summary>
    Private ReadOnly m_displayText As String = My.Resources.I18nFImportContacts.DisplayLabel_Displaying_0_Of_1_Records

#Region "Styles"

    ''' <summary>
    ''' Both styles are fetched once in the constructor, and the same instances are assigned to
    ''' every highlighted cell or row.
    ''' </summary>
    Private m_dataGridViewErrorStyle As DataGridViewCellStyle
    Private m_dataGridViewForImportStyle As DataGridViewCellStyle

#End Region

#Region "Data Grid View Columns"
    ''' <summary>
    ''' Receives one Add call per imported record in ImportContacts.
    ''' </summary>
    Private m_customersList As ICustomerCollection
    ''' <summary>
    ''' Column fields are replaced with new instances on every BuildDataGridView call, after the
    ''' previous columns have been cleared from the grid.
    ''' </summary>
    Private m_indexColumn As DataGridViewTextBoxColumn
    Private m_iconColumn As DataGridViewImageColumn
    Private m_nameColumn As DataGridViewTextBoxColumn
    Private m_contactColumn As DataGridViewTextBoxColumn
    Private m_addressColumn As DataGridViewTextBoxColumn
    Private m_cityColumn As DataGridViewTextBoxColumn
    Private m_stateColumn As DataGridViewTextBoxColumn
    Private m_zipColumn As DataGridViewTextBoxColumn
    Private m_countryColumn As DataGridViewTextBoxColumn
    Private m_phoneColumn As DataGridViewTextBoxColumn
    Private m_faxColumn As DataGridViewTextBoxColumn
    Private m_eMailColumn As DataGridViewTextBoxColumn
    Private m_cellPhoneColumn As DataGridViewTextBoxColumn
    Private m_errorTypeColumn As DataGridViewTextBoxColumn
    Private m_selectedActionColumn As DataGridViewColumn
    Private m_endCustomeridColumn As DataGridViewColumn

#End Region

#End Region


#Region "Constructor"

    ''' <summary>
    ''' Parsing is deferred to Load, so the file is not opened until the form is shown.
    ''' </summary>
    Public Sub New(importFileName As String, customersList As ICustomerCollection)
        InitializeComponent()
        m_fileName = importFileName
        m_customersList = customersList
        m_dataGridViewErrorStyle = DataGridViewFunctions.ErrorStyle
        m_dataGridViewForImportStyle = DataGridViewFunctions.ImportStyle
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Order matters here: the loading flag must be set before the radio button is checked, and the
    ''' file must be parsed before the grid is filled. Otherwise the handler would draw an empty
    ''' grid from a list with no records.
    ''' </summary>
    Private Sub FImportContacts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo errHandler

        m_loading = True
        Text = My.Resources.I18nFImportContacts.FormTitle_ImportContacts
        FormFunctions.LoadStandardIcon(Me)
        uxErrorsOnlyRadioButton.Checked = True
        PreImportFile()
        LoadDataGridView()

        m_loading = False

        Exit Sub

        ' When ErrMustStop is True, Resume re-executes the statement that raised the error;
        ' otherwise the error is passed to ErrorIn under this method's name. Every method in the
        ' class uses the same handler.
        errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("FImportContacts.FImportContacts_Load", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' One handler serves both buttons and tells them apart by the Name of the sending control.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As EventArgs) Handles uxImportContactsButton.Click, uxCancelButton.Click
        On Error GoTo errHandler

        Dim buttonControl As Button = CType(sender, Button)
        Select Case buttonControl.Name
            Case uxImportContactsButton.Name
                ImportContacts()
            Case uxCancelButton.Name
                Close()
        End Select

        Exit Sub

        errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("FImportContacts.Button_Click", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Switching views raises this event for both the button losing the check and the one gaining
    ''' it, so the grid is rebuilt twice. Both passes produce the same grid, because
    ''' LoadDataGridView reads whichever button is checked at the time.
    ''' </summary>
    Private Sub optButton_CheckedChanged(sender As Object, e As EventArgs) Handles uxErrorsOnlyRadioButton.CheckedChanged, uxShowAllRecordsRadioButton.CheckedChanged, uxShowImportInformation.CheckedChanged
        On Error GoTo errHandler

        If m_loading Then Exit Sub

        LoadDataGridView()

        Exit Sub

        errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("FImportContacts.optButton_CheckChanged", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub DataGridView_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles uxPreImportedRecordsDataGridView.CellEndEdit
        On Error GoTo errHandler

        ' The record is found by matching IndexID against the hidden first cell, not by row
        ' position. The list is reordered and the errors-only view leaves rows out, so row numbers
        ' do not match list positions. For example, if records 2 and 4 of five have errors, the
        ' list order is 2,4,1,3,5, and row 1 of the errors-only view holds IndexID 4.
        For Each record As ImportContactRecord In m_records
            If record.IndexID = CShort(uxPreImportedRecordsDataGridView.Rows(e.RowIndex).Cells(0).Value) Then
                ' Whatever column was edited, its value is stored as SelectedAction. DirectCast
                ' requires a String or Nothing; any other type raises an error, which goes to the
                ' handler below.
                record.SelectedAction = DirectCast(uxPreImportedRecordsDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, String)
                Exit For
            End If
        Next
        Exit Sub

        errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("FImportContacts.dgvDataGridView_CellEndEdit", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#Region "LoadDataGridView"

    ''' <summary>
    ''' Rows are cleared first, then the columns are rebuilt for the checked view. Select Case True
    ''' runs the first Case whose radio button is checked. The first two views differ only in
    ''' whether records without errors are shown. The third shows the True form of each value for
    ''' every record not marked Skip, the same form ImportContacts sends to the collection, with
    ''' ResolutionType in a plain text action column.
    ''' </summary>
    Private Sub LoadDataGridView()
        On Error GoTo errHandler

        Dim newRowsList As New List(Of ImportContactRecord)
        Dim currentRow As DataGridViewRow
        Dim lngDisplayNumber As Integer = 0
        ' The rows must be cleared before BuildDataGridView clears and replaces the columns.
        uxPreImportedRecordsDataGridView.Rows.Clear()
        Select Case True
            Case uxErrorsOnlyRadioButton.Checked
                BuildDataGridView()
                For Each record As ImportContactRecord In m_records
                    currentRow = New DataGridViewRow()
                    ' CreateCells builds one cell per current grid column, with matching cell
                    ' types. This is why the column rebuild must come first, and why the action
                    ' cell is a combo cell that the CType below can convert.
                    currentRow.CreateCells(uxPreImportedRecordsDataGridView)
                    ' A record whose ErrorType is NotInCorrectFormat gets the error style on the
                    ' whole row; other errors only restyle individual cells below.
                    If record.ErrorType = ImportContactRecord.ErrorType_NotInCorrectFormat Then
                        currentRow.DefaultCellStyle = m_dataGridViewErrorStyle
                    End If

                    If record.HasErrors = True Then
                        ' Cells are filled by position, but the property for each cell is chosen
                        ' from the column name at the same index. Changing the column order in
                        ' BuildDataGridView therefore needs no change here.
                        For i = 0 To currentRow.Cells.Count - 1
                            Dim currentCell As DataGridViewCell = currentRow.Cells(i)
                            Select Case uxPreImportedRecordsDataGridView.Columns(i).Name
                                Case IndexColumn_Name
                                    currentCell.Value = record.IndexID
                                Case IconColumn_Name
                                    ' The icon and error-type cells are styled whenever the record
                                    ' has any error; the other cells are styled only when their
                                    ' own property is in error.
                                    currentCell.Value = record.Image
                                    If record.HasErrors Then
                                        currentCell.Style = m_dataGridViewErrorStyle
                                    End If
                                Case NameColumn_Name
                                    currentCell.Value = record.Name
                                    If record.IsPropertyInError(ImportContactRecord.PropertyNames.Name) Then
                                        currentCell.Style = m_dataGridViewErrorStyle
                                    End If
                                Case ContactColumn_Name
                                    currentCell.Value = record.Contact
                                    If record.IsPropertyInError(ImportContactRecord.PropertyNames.Contact) Then
                                        currentCell.Style = m_dataGridViewErrorStyle
                                    End If
                                Case AddressColumn_Name
                                    currentCell.Value = record.Address
                                    If record.IsPropertyInError(ImportContactRecord.PropertyNames.Address) Then
                                        currentCell.Style = m_dataGridViewErrorStyle
                                    End If
                                Case CityColumn_Name
                                    currentCell.Value = record.City
                                    If record.IsPropertyInError(ImportContactRecord.PropertyNames.City) Then
                                        currentCell.Style = m_dataGridViewErrorStyle
                                    End If
                                Case StateColumn_Name
                                    currentCell.Value = record.State
                                    If record.IsPropertyInError(ImportContactRecord.PropertyNames.State) Then
                                        currentCell.Style = m_dataGridViewErrorStyle
                                    End If
                                Case ZipColumn_Name
                                    currentCell.Value = record.Zip
                                    If record.IsPropertyInError(ImportContactRecord.PropertyNames.Zip) Then
                                        currentCell.Style = m_dataGridViewErrorStyle
                                    End If
                                Case CountryColumn_Name
                                    currentCell.Value = record.Country
                                    If record.IsPropertyInError(ImportContactRecord.PropertyNames.Country) Then
                                        currentCell.Style = m_dataGridViewErrorStyle
                                    End If
                                Case PhoneColumn_Name
                                    currentCell.Value = record.Phone
                                    If record.IsPropertyInError(ImportContactRecord.PropertyNames.Phone) Then
                                        currentCell.Style = m_dataGridViewErrorStyle
                                    End If
                                Case FaxColumn_Name
                                    currentCell.Value = record.Fax
                                    If record.IsPropertyInError(ImportContactRecord.PropertyNames.Fax) Then
                                        currentCell.Style = m_dataGridViewErrorStyle
                                    End If
                                Case EMailColumn_Name
                                    currentCell.Value = record.EMailAddress
                                    If record.IsPropertyInError(ImportContactRecord.PropertyNames.EMailAddress) Then
                                        currentCell.Style = m_dataGridViewErrorStyle
                                    End If
                                Case CellColumn_Name
                                    currentCell.Value = record.CellPhone
                                    If record.IsPropertyInError(ImportContactRecord.PropertyNames.CellPhone) Then
                                        currentCell.Style = m_dataGridViewErrorStyle
                                    End If
                                Case ErrorTypeColumn_Name
                                    currentCell.Value = record.ErrorType
                                    If record.HasErrors Then
                                        currentCell.Style = m_dataGridViewErrorStyle
                                    End If
                                Case ActionColumn_Name
                                    ' The list of possible actions is assigned before the value,
                                    ' so the selected action being set is already one of the
                                    ' combo's items.
                                    CType(currentCell, DataGridViewComboBoxCell).DataSource = record.GetPossibleActions
                                    currentCell.Value = record.SelectedAction

                                Case EndCustomeridColumn_Name
                                    currentCell.Value = record.EndCustomerID
                                    If record.IsPropertyInError(ImportContactRecord.PropertyNames.EndCustomerID) Then
                                        currentCell.Style = m_dataGridViewErrorStyle
                                    End If
                            End Select
                        Next
                        ' Only records with errors are added and counted in this view.
                        uxPreImportedRecordsDataGridView.Rows.Add(currentRow)
                        lngDisplayNumber += 1
                    End If
                Next
            ' Same cell filling as the errors-only view, but every record gets a row, so the count
            ' ends up equal to the total.
            Case uxShowAllRecordsRadioButton.Checked
                BuildDataGridView()
                For Each record As ImportContactRecord In m_records
                    currentRow = New DataGridViewRow()
                    currentRow.CreateCells(uxPreImportedRecordsDataGridView)
                    If record.ErrorType = ImportContactRecord.ErrorType_NotInCorrectFormat Then
                        currentRow.DefaultCellStyle = m_dataGridViewErrorStyle
                    End If
                    For i = 0 To currentRow.Cells.Count - 1
                        Dim currentCell As DataGridViewCell = currentRow.Cells(i)
                        Select Case uxPreImportedRecordsDataGridView.Columns(i).Name
                            Case IndexColumn_Name
                                currentCell.Value = record.IndexID
                            Case IconColumn_Name
                                currentCell.Value = record.Image
                                If record.HasErrors Then
                                    currentCell.Style = m_dataGridViewErrorStyle
                                End If
                            Case NameColumn_Name
                                currentCell.Value = record.Name
                                If record.IsPropertyInError(ImportContactRecord.PropertyNames.Name) Then
                                    currentCell.Style = m_dataGridViewErrorStyle
                                End If
                            Case ContactColumn_Name
                                currentCell.Value = record.Contact
                                If record.IsPropertyInError(ImportContactRecord.PropertyNames.Contact) Then
                                    currentCell.Style = m_dataGridViewErrorStyle
                                End If
                            Case AddressColumn_Name
                                currentCell.Value = record.Address
                                If record.IsPropertyInError(ImportContactRecord.PropertyNames.Address) Then
                                    currentCell.Style = m_dataGridViewErrorStyle
                                End If
                            Case CityColumn_Name
                                currentCell.Value = record.City
                                If record.IsPropertyInError(ImportContactRecord.PropertyNames.City) Then
                                    currentCell.Style = m_dataGridViewErrorStyle
                                End If
                            Case StateColumn_Name
                                currentCell.Value = record.State
                                If record.IsPropertyInError(ImportContactRecord.PropertyNames.State) Then
                                    currentCell.Style = m_dataGridViewErrorStyle
                                End If
                            Case ZipColumn_Name
                                currentCell.Value = record.Zip
                                If record.IsPropertyInError(ImportContactRecord.PropertyNames.Zip) Then
                                    currentCell.Style = m_dataGridViewErrorStyle
                                End If
                            Case CountryColumn_Name
                                currentCell.Value = record.Country
                                If record.IsPropertyInError(ImportContactRecord.PropertyNames.Country) Then
                                    currentCell.Style = m_dataGridViewErrorStyle
                                End If
                            Case PhoneColumn_Name
                                currentCell.Value = record.Phone
                                If record.IsPropertyInError(ImportContactRecord.PropertyNames.Phone) Then
                                    currentCell.Style = m_dataGridViewErrorStyle
                                End If
                            Case FaxColumn_Name
                                currentCell.Value = record.Fax
                                If record.IsPropertyInError(ImportContactRecord.PropertyNames.Fax) Then
                                    currentCell.Style = m_dataGridViewErrorStyle
                                End If
                            Case EMailColumn_Name
                                currentCell.Value = record.EMailAddress
                                If record.IsPropertyInError(ImportContactRecord.PropertyNames.EMailAddress) Then
                                    currentCell.Style = m_dataGridViewErrorStyle
                                End If
                            Case CellColumn_Name
                                currentCell.Value = record.CellPhone
                                If record.IsPropertyInError(ImportContactRecord.PropertyNames.CellPhone) Then
                                    currentCell.Style = m_dataGridViewErrorStyle
                                End If
                            Case ErrorTypeColumn_Name
                                currentCell.Value = record.ErrorType
                                If record.HasErrors Then
                                    currentCell.Style = m_dataGridViewErrorStyle
                                End If
                            ' The order of the Cases does not matter here, because each cell is
                            ' matched by column name, not by position.
                            Case EndCustomeridColumn_Name
                                currentCell.Value = record.EndCustomerID
                                If record.IsPropertyInError(ImportContactRecord.PropertyNames.EndCustomerID) Then
                                    currentCell.Style = m_dataGridViewErrorStyle
                                End If
                            Case ActionColumn_Name
                                CType(currentCell, DataGridViewComboBoxCell).DataSource = record.GetPossibleActions
                                currentCell.Value = record.SelectedAction

                        End Select
                    Next
                    uxPreImportedRecordsDataGridView.Rows.Add(currentRow)
                    lngDisplayNumber += 1
                Next

            ' Import-information view: cells get no per-field error styling.
            ' BuildDataGridView(True) applies the import style to the whole grid, although a
            ' NotInCorrectFormat row still gets the error row style.
            Case uxShowImportInformation.Checked
                BuildDataGridView(True)
                For Each record As ImportContactRecord In m_records
                    currentRow = New DataGridViewRow()
                    currentRow.CreateCells(uxPreImportedRecordsDataGridView)
                    If record.ErrorType = ImportContactRecord.ErrorType_NotInCorrectFormat Then
                        currentRow.DefaultCellStyle = m_dataGridViewErrorStyle
                    End If

                    ' Records marked Skip are left out, so this view lists exactly the records
                    ' that ImportContacts would add.
                    If record.SelectedAction <> ImportContactRecord.RecordActions_Skip Then
                        For i = 0 To currentRow.Cells.Count - 1
                            Dim currentCell As DataGridViewCell = currentRow.Cells(i)
                            Select Case uxPreImportedRecordsDataGridView.Columns(i).Name
                                Case IndexColumn_Name
                                    currentCell.Value = record.IndexID
                                Case IconColumn_Name
                                    currentCell.Value = record.Image(True)
                                Case NameColumn_Name
                                    currentCell.Value = record.Name(True)
                                Case ContactColumn_Name
                                    currentCell.Value = record.Contact(True)
                                Case AddressColumn_Name
                                    currentCell.Value = record.Address(True)
                                Case CityColumn_Name
                                    currentCell.Value = record.City(True)
                                Case StateColumn_Name
                                    currentCell.Value = record.State(True)
                                Case ZipColumn_Name
                                    currentCell.Value = record.Zip(True)
                                Case CountryColumn_Name
                                    currentCell.Value = record.Country(True)
                                Case PhoneColumn_Name
                                    currentCell.Value = record.Phone(True)
                                Case FaxColumn_Name
                                    currentCell.Value = record.Fax(True)
                                Case EMailColumn_Name
                                    currentCell.Value = record.EMailAddress(True)
                                Case CellColumn_Name
                                    currentCell.Value = record.CellPhone(True)
                                Case ErrorTypeColumn_Name
                                    currentCell.Value = record.ErrorType
                                Case EndCustomeridColumn_Name
                                    currentCell.Value = record.EndCustomerID(True)
                                Case ActionColumn_Name
                                    ' The action column here is a text column, so it shows
                                    ' ResolutionType rather than a choice list.
                                    currentCell.Value = record.ResolutionType
                            End Select
                        Next

                        uxPreImportedRecordsDataGridView.Rows.Add(currentRow)
                        lngDisplayNumber += 1
                    End If
                Next
        End Select

        ' For example, with 3 error records out of 10 in the errors-only view, the placeholders
        ' receive 3 and 10.
        uxDisplayLabel.Text = String.Format(m_displayText, lngDisplayNumber, m_records.Count)

        Exit Sub

        errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("FImportContacts.LoadDataGridView", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "BuildDataGridView"

    ''' <summary>
    ''' Removes all columns and creates sixteen new ones. The argument decides whether the action
    ''' column is an editable combo or a read-only text column, and whether the grid-wide default
    ''' style is the import style or a fresh default.
    ''' </summary>
    Private Sub BuildDataGridView(Optional showImportedRecords As Boolean = False)
        On Error GoTo errHandler

        uxPreImportedRecordsDataGridView.Columns.Clear()
        With uxPreImportedRecordsDataGridView
            .AutoGenerateColumns = False
            .AutoSize = True

            ' Edits made on the combo cells are read back by CellEndEdit.
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .EditMode = DataGridViewEditMode.EditOnEnter
            ' The index column is hidden, but it still holds the IndexID that CellEndEdit reads to
            ' find the record behind a row.
            m_indexColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(IndexColumn_Name, IndexColumn_HeaderText, 24)
            m_indexColumn.Visible = False
            m_iconColumn = DataGridViewFunctions.CreateDataGridViewImageColumn(IconColumn_Name, IconColumn_HeaderText, 24)
            m_nameColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(NameColumn_Name, NameColumn_HeaderText, , True)
            m_contactColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(ContactColumn_Name, ContactColumn_HeaderText, , True)
            m_addressColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(AddressColumn_Name, AddressColumn_HeaderText, , True)
            m_cityColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(CityColumn_Name, CityColumn_HeaderText, , True)
            m_stateColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(StateColumn_Name, StateColumn_HeaderText, , True)
            m_zipColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(ZipColumn_Name, ZipColumn_HeaderText, , True)
            m_countryColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(CountryColumn_Name, CountryColumn_HeaderText, , True)
            m_phoneColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(PhoneColumn_Name, PhoneColumn_HeaderText, , True)
            m_faxColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(FaxColumn_Name, FaxColumn_HeaderText, , True)
            m_eMailColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(EMailColumn_Name, EMailColumn_HeaderText, , True)
            m_cellPhoneColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(CellColumn_Name, CellColumn_HeaderText, , True)
            m_errorTypeColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(ErrorTypeColumn_Name, ErrorTypeColumn_HeaderText, 180)
            m_endCustomeridColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(EndCustomeridColumn_Name, EndCustomeridColumn_HeaderText, , True, False)

            ' The import-information view gets a text action column, because its cells hold
            ' ResolutionType, not a choice among actions.
            If showImportedRecords Then
                m_selectedActionColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(ActionColumn_Name, ActionColumn_HeaderText2, 180, False)
                .DefaultCellStyle = m_dataGridViewForImportStyle
            Else
                ' Combo column for the two editable views; LoadDataGridView gives each combo cell
                ' its own list of possible actions.
                m_selectedActionColumn = DataGridViewFunctions.CreateDataGridViewComboBoxColumn(ActionColumn_Name, ActionColumn_HeaderText1, 120)
                ' This clears the import style that a previous import view left on the grid. (Mono
                ' keeps a Nothing style instead of going back to the default, so the default is given.)
                .DefaultCellStyle = New DataGridView().DefaultCellStyle
            End If

            ' The index column must be added first, because CellEndEdit reads the IndexID from
            ' Cells(0).
            .Columns.Add(m_indexColumn)
            .Columns.Add(m_iconColumn)
            .Columns.Add(m_nameColumn)
            .Columns.Add(m_contactColumn)
            .Columns.Add(m_addressColumn)
            .Columns.Add(m_cityColumn)
            .Columns.Add(m_stateColumn)
            .Columns.Add(m_zipColumn)
            .Columns.Add(m_countryColumn)
            .Columns.Add(m_phoneColumn)
            .Columns.Add(m_faxColumn)
            .Columns.Add(m_eMailColumn)
            .Columns.Add(m_cellPhoneColumn)
            .Columns.Add(m_errorTypeColumn)
            ' The action column's position is not fixed by any index lookup; cells are matched to
            ' it by name.
            .Columns.Add(m_selectedActionColumn)
            .Columns.Add(m_endCustomeridColumn)
        End With

        Exit Sub

        errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("FImportContacts.BuildDataGridView", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

    ''' <summary>
    ''' Parses the whole file into m_records, numbering the records in the order they are read, and
    ''' then reorders them so that records with errors come first.
    ''' </summary>
    Private Sub PreImportFile()
        On Error GoTo errHandler
        ' open the file
        Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(m_fileName)
            ' tell the parser we're working with actual delimiters
            parser.TextFieldType = FileIO.FieldType.Delimited
            ' SetDelimiters on the next line replaces this tab setting, so fields are split on
            ' commas only.
            parser.Delimiters = New String() {vbTab}
            parser.SetDelimiters(New String() {","})
            ' allow for the possibility of quoted fields
            parser.HasFieldsEnclosedInQuotes = True
            ' Record numbers start at 1 and follow the order in which the parser returns lines.
            ' Each record keeps its number after the reordering below, and the grid uses it to
            ' find the record again.
            Dim lngCount As Integer = 1

            ' read everything into the list
            While Not parser.EndOfData
                ' Each line's fields go to the ImportContactRecord constructor, which decides
                ' whether the record has errors. A line the parser cannot read raises an error
                ' that goes to the handler below.
                Dim currentRow As String() = parser.ReadFields()
                m_records.Add(New ImportContactRecord(lngCount, currentRow))
                lngCount += 1
            End While

            ' Put the records with errors first
            Dim tempList As New List(Of ImportContactRecord)

            ' Two passes give a stable split: records with errors come first and those without
            ' follow, each group keeping file order. For example, if records 2 and 4 of five have
            ' errors, the list becomes 2,4,1,3,5.
            For Each record As ImportContactRecord In m_records
                If record.HasErrors Then tempList.Add(record)
            Next

            For Each record As ImportContactRecord In m_records
                If record.HasErrors = False Then tempList.Add(record)
            Next

            ' The reordered list replaces the original, so the grid and the import both see
            ' records in this order.
            m_records = tempList
        End Using

        Exit Sub

        errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("FImportContacts.PreImportFile", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Adds each record not marked Skip to the customer collection, passing the True form of each
    ''' field, the same form the import-information view displays. It then reports the count and
    ''' closes the form.
    ''' </summary>
    Private Sub ImportContacts()
        On Error GoTo errHandler

        Dim recordsImported As Integer = 0
        For Each record As ImportContactRecord In m_records
            ' Skip is the only action checked here, so any other action results in a record being
            ' added.
            If record.SelectedAction = ImportContactRecord.RecordActions_Skip Then Continue For

            ' Contacts added before an error stay in the collection. After an error the count
            ' message and Close are not reached unless Resume retries the failing statement.
            m_customersList.Add(-1, record.Name(True), record.Contact(True), record.Phone(True), record.Address(True), record.City(True), record.State(True),
                record.Zip(True), record.Country(True), record.Fax(True), 0, record.EndCustomerID(True), record.EMailAddress(True), record.CellPhone(True), Nothing)
            recordsImported += 1
        Next

        Dim msgBoxText As String = My.Resources.I18nFImportContacts.MsgboxText_0_ContactRecordsImported
        ' The localized message receives the number of records added, which leaves out every
        ' skipped record.
        MsgBox(String.Format(msgBoxText, recordsImported))
        ' Closing the form ends the dialog after a successful import, with the same effect as the
        ' Cancel button.
        Close()

        Exit Sub

        errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("FImportContacts.ImportContacts", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
#End Region
End Class
