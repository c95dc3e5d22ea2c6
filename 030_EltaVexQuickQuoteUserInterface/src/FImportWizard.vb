' Runs a modal wizard that loads quote files into an ImportManager, lists each parsed quote in a
' grid, lets the user choose an import action per row, runs the imports and then offers a
' printable summary. The caller sets Files and calls the shadowed ShowDialog, which loads the
' files and builds the grid through GridInit and GridRefresh, and shows the form only when at
' least one quote was parsed. Each grid row holds its QuoteData in Tag, so ImportQuotes,
' GetPrintInfo and the editing handlers read the quote straight from the row. Numbers of imported
' quotes are collected for ImportedQuoteNumbers. Clicking an imported row's item number closes the
' form and sets SelectedQuoteNumber.
Imports EltaVex.QuickQuote.CustomControls
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Reports
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions

Friend Class FImportWizard

#Region "All"

#Region "Declarations"

    ''' <summary>
    ''' Created fresh on each ShowDialog call; it holds the parsed quotes, whose QuoteData objects
    ''' become the grid row tags, and the list of files it could not read.
    ''' </summary>
    Private m_importManager As ImportManager
    ''' <summary>
    ''' Set True at the start of ShowDialog and False once the Import button has run; FormClosing
    ''' turns it into Cancel or OK as the dialog result.
    ''' </summary>
    Private m_cancelled As Boolean
    Private m_importFiles() As String
    ''' <summary>
    ''' Quote numbers whose Import call returned Imported, in grid order; cleared at the start of
    ''' each ShowDialog, so it reflects only the latest run.
    ''' </summary>
    Private m_quoteNumbers As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Filled only by clicking the item number cell of an imported row.
    ''' </summary>
    Private m_selectedQuoteNumber As String
    ''' <summary>
    ''' Underlined form of the grid's default cell font, used for imported item numbers; the form
    ''' owns it and disposes it in the Disposed handler.
    ''' </summary>
    Private m_underlineFont As Font

    ''' <summary>
    ''' Returns the live list rather than a copy, so callers see it cleared if ShowDialog runs
    ''' again.
    ''' </summary>
    Public ReadOnly Property ImportedQuoteNumbers() As List(Of String)
        Get
            Return m_quoteNumbers
        End Get
    End Property

    Public ReadOnly Property SelectedQuoteNumber() As String
        Get
            Return m_selectedQuoteNumber
        End Get
    End Property

    ''' <summary>
    ''' Must be assigned before ShowDialog, which hands every path to the ImportManager through
    ''' LoadQuotes.
    ''' </summary>
    Public WriteOnly Property Files As String()
        Set(value As String())
            m_importFiles = value
        End Set
    End Property
#End Region

    Public Sub New()
        InitializeComponent()
        ' Built after InitializeComponent so the designer-set grid font already exists.
        m_underlineFont = New Font(uxImportDataGridView.DefaultCellStyle.Font, FontStyle.Underline)
    End Sub

#Region "Button Click"

    Private Sub uxCancelButton_Click(sender As Object, e As EventArgs) Handles uxCancelButton.Click
        On Error GoTo ErrorHandler

        Close()

        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume re-runs the failing statement; otherwise the error
        ' is reported with EA_NORERAISE and passed to HandleError, the pattern most event handlers
        ' here follow.
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxImportButton_Click(sender As Object, e As EventArgs) Handles uxImportButton.Click
        On Error GoTo ErrorHandler

        ' Both buttons are disabled while ImportQuotes runs so a second click cannot start another
        ' pass or close the form mid-import.
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        uxImportButton.Enabled = False
        uxCancelButton.Enabled = False

        ImportQuotes()
        ' Clearing the flag makes FormClosing report OK from now on, including when the renamed
        ' Close button is used.
        m_cancelled = False
        ' Import stays disabled after one pass; Cancel becomes Close, and the report buttons are
        ' enabled because there are now results to show.
        uxImportButton.Enabled = False
        uxCancelButton.Enabled = True
        uxCancelButton.Text = My.Resources.I18nFImportWizard.Close

        uxPreviewButton.Enabled = True
        uxPrintButton.Enabled = True
        ' The hint about clicking item numbers is shown only if at least one row's action text
        ' reads IMPORTED.
        uxSelectItemNumberLabel.Visible = GetHasImportedQuote()

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ' The wait cursor is reset here before the error is reported.
        Windows.Forms.Cursor.Current = Cursors.Default
        ErrorIn("FImportWizard.uxImportButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxPreviewButton_Click(sender As Object, e As EventArgs) Handles uxPreviewButton.Click

        On Error GoTo ErrorHandler

        ' Preview and Print build the same report from GetPrintInfo's table; only the final call
        ' differs.
        Dim report As New ImportReportBuilder
        report.InitializeDataSource(GetPrintInfo(), True, Nothing)
        report.PreviewReport()

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.uxPreviewButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxPrintButton_Click(sender As Object, e As EventArgs) Handles uxPrintButton.Click

        On Error GoTo ErrorHandler

        Dim report As New ImportReportBuilder
        report.InitializeDataSource(GetPrintInfo(), True, Nothing)
        report.PrintReport()

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.uxPrintButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxImportDataGridView_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles uxImportDataGridView.CellClick
        On Error GoTo ErrorHandler

        ' Only clicks on a data row in the item number column count; header clicks arrive with
        ' RowIndex -1.
        If e.RowIndex < 0 OrElse e.ColumnIndex <> uxImportDataGridView.Columns(ItemNumberColumn_Name).Index Then Exit Sub

        ' Rows whose quote was imported act as links: the item number is returned through
        ' SelectedQuoteNumber and the form closes, and FormClosing then sets the result again from
        ' m_cancelled.
        If GetHasImportedQuote(e.RowIndex) Then
            m_selectedQuoteNumber = uxImportDataGridView(uxImportDataGridView.Columns(ItemNumberColumn_Name).Index, e.RowIndex).Value.ToString()
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.uxImportDataGridView_CellClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#Region "Details Button and Textbox"

    Private Sub uxDetailsButton_Click(sender As Object, e As EventArgs) Handles uxDetailsButton.Click
        On Error GoTo ErrorHandler

        ' Grows or shrinks the form by exactly the details box height, so repeated clicks return
        ' to the same size; ShowDialog starts with the box hidden and that height already
        ' subtracted.
        If uxDetailsTextbox.Visible Then
            uxDetailsTextbox.Visible = False
            Height -= uxDetailsTextbox.Height
        Else
            uxDetailsTextbox.Visible = True
            Height += uxDetailsTextbox.Height
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.uxDetailsButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Shadows the base ShowDialog so every call loads the files and prepares the grid first.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal owner As System.Windows.Forms.IWin32Window) As DialogResult
        On Error GoTo ErrorHandler

        ' Until Import is pressed, any close counts as cancelled.
        m_cancelled = True
        m_importManager = New ImportManager
        m_quoteNumbers.Clear()
        uxPreviewButton.Enabled = False
        uxPrintButton.Enabled = False

        ' The current filter is saved and cleared and the quote collection reloaded unfiltered
        ' while the wizard runs; the saved filter is put back and the quotes reloaded after the
        ' dialog returns or when nothing could be parsed.
        Dim tempFilter As String = MyQuickQuoteContainerProperty.QQContainer.Settings.CurrentFilter

        MyQuickQuoteContainerProperty.QQContainer.Settings.CurrentFilter = String.Empty
        MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes.LoadQuotes()

        LoadQuotes(m_importFiles)

        uxDetailsTextbox.Visible = False
        ' Removes the hidden details box's height so the Details button can add it back later.
        Height -= uxDetailsTextbox.Height

        ' With at least one parsed quote, any rejected files are first listed one per line in a
        ' task dialog, then the form is shown.
        If m_importManager.QuoteList.Count > 0 Then
            If m_importManager.InvalidFiles.Count > 0 Then
                Dim invalidFilesMessage As String = String.Format(My.Resources.I18nFImportWizard.TheFollowingFilesCouldNotBeImported, vbNewLine, Join(m_importManager.InvalidFiles.ToArray(), vbNewLine))
                CustomControls.TaskDialog.TaskDialog.Show(invalidFilesMessage, MsgBoxStyle.OkOnly)
            End If

            ' Order matters: columns first, then rows, then EnableImport, which reads the Action
            ' cells that GridRefresh fills.
            GridInit()
            GridRefresh()
            EnableImport()

            ShowDialog = MyBase.ShowDialog(owner)
        Else
            MsgBox(My.Resources.I18nFImportWizard.NoneOfTheSelectedFilesCouldBeImported)
            ShowDialog = DialogResult.Cancel
        End If

        MyQuickQuoteContainerProperty.QQContainer.Settings.CurrentFilter = tempFilter
        MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes.LoadQuotes()

        Exit Function
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.ShowDialog(owner)", owner, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Enables Import once any Action cell reads Import, CreateQuote or OverwriteQuote; rows
    ''' holding only Skip, AlreadyAdded or other text leave it disabled. For example, rows set to
    ''' Skip and CreateQuote enable it; rows that are all Skip do not.
    ''' </summary>
    Private Sub EnableImport()
        On Error GoTo ErrorHandler

        Dim enableImportOption As Boolean = False

        For Each row As DataGridViewRow In uxImportDataGridView.Rows
            Select Case CStr(row.Cells(ActionColumn_Name).Value)
                Case ImportManager.ImportActionsText.Import, ImportManager.ImportActionsText.CreateQuote, ImportManager.ImportActionsText.OverwriteQuote
                    enableImportOption = True
                    Exit For
            End Select
        Next

        uxImportButton.Enabled = enableImportOption
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.EnableImport", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Each path goes to the ImportManager, which decides which files parse and which end up in
    ''' InvalidFiles.
    ''' </summary>
    Private Sub LoadQuotes(importFiles As String())
        On Error GoTo ErrorHandler

        For Each importFile In importFiles
            m_importManager.AddImportFile(importFile)
        Next

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.LoadQuotes(importFiles)", importFiles, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Adds seven columns in display order: icon, item number, status, project, reference, totals
    ''' and action. The action column is the only combo box; the rest are text except the leading
    ''' image column.
    ''' </summary>
    Private Sub GridInit()
        On Error GoTo ErrorHandler

        uxImportDataGridView.RowHeadersVisible = False
        uxImportDataGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        uxImportDataGridView.ReadOnly = False
        uxImportDataGridView.MultiSelect = False

        uxImportDataGridView.AllowUserToAddRows = False
        uxImportDataGridView.AllowUserToDeleteRows = False
        uxImportDataGridView.AllowUserToResizeColumns = True
        uxImportDataGridView.AllowUserToResizeRows = True

        ' This later assignment overrides FullRowSelect above, leaving cell selection in effect.
        uxImportDataGridView.SelectionMode = DataGridViewSelectionMode.CellSelect

#Region "Add Icon Column"
        m_iconColumn = DataGridViewFunctions.CreateDataGridViewImageColumn(IconColumn_Name, String.Empty, 24)

        With m_iconColumn
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            With .CellTemplate
                .Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .ValueType = GetType(String)
            End With
            uxImportDataGridView.Columns.Add(m_iconColumn)
        End With
#End Region

#Region "Add ItemNumber Column"
        m_itemNumberColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(ItemNumberColumn_Name, ItemNumberColumn_HeaderText, -1, True, True)

        With m_itemNumberColumn
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            With .CellTemplate
                .Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .ValueType = GetType(String)
            End With
            uxImportDataGridView.Columns.Add(m_itemNumberColumn)
        End With
#End Region

#Region "Add Status Column"
        m_statusColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(StatusColumn_Name, StatusColumn_HeaderText, -1, True, True)

        With m_statusColumn
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            With .CellTemplate
                .Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .ValueType = GetType(String)
            End With
            uxImportDataGridView.Columns.Add(m_statusColumn)
        End With
#End Region

#Region "Add Project Column"
        m_projectColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(ProjectColumn_Name, ProjectColumn_HeaderText, -1, True, True)

        With m_projectColumn
            ' Project and reference share the remaining width equally, with a fill weight of 50
            ' each, while the other columns size to their content.
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .FillWeight = 50.0F
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            With .CellTemplate
                .Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .ValueType = GetType(String)
            End With
            uxImportDataGridView.Columns.Add(m_projectColumn)
        End With
#End Region

#Region "Add Reference Column"
        m_referenceColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(ReferenceColumn_Name, ReferenceColumn_HeaderText, -1, True, True)

        With m_referenceColumn
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .FillWeight = 50.0F
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            With .CellTemplate
                .Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .ValueType = GetType(String)
            End With
            uxImportDataGridView.Columns.Add(m_referenceColumn)
        End With

#End Region

#Region "Add Totals Column"
        m_totalsColumn = DataGridViewFunctions.CreateDataGridViewTextBoxColumn(TotalsColumn_Name, TotalsColumn_HeaderText, -1, True, True)

        With m_totalsColumn
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            With .CellTemplate
                .Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .ValueType = GetType(String)
            End With
            uxImportDataGridView.Columns.Add(m_totalsColumn)
        End With
#End Region

#Region "Add Action Column"
        m_actionColumn = DataGridViewFunctions.CreateDataGridViewComboBoxColumn(ActionColumn_Name, ActionColumn_HeaderText, -1)

        With m_actionColumn
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            With .CellTemplate
                .Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .ValueType = GetType(String)
            End With
            uxImportDataGridView.Columns.Add(m_actionColumn)
        End With
#End Region
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.GridInit", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#Region "Grid Columns"
    ''' <summary>
    ''' These names are the keys for every column lookup in the grid code; header texts come from
    ''' the localized resources.
    ''' </summary>
    Private Const IndexColumn_Name As String = "uxColIndex"
    ReadOnly IndexColumn_HeaderText As String = String.Empty
    Private Const IconColumn_Name As String = "uxColIcon"
    ReadOnly IconColumn_HeaderText As String = String.Empty
    Private Const ItemNumberColumn_Name As String = "uxColItemNumber"
    ReadOnly ItemNumberColumn_HeaderText As String = My.Resources.I18nFImportWizard.ItemNumber
    Private Const StatusColumn_Name As String = "uxColStatus"
    ReadOnly StatusColumn_HeaderText As String = My.Resources.I18nFImportWizard.Status
    Private Const ProjectColumn_Name As String = "uxColProject"
    ReadOnly ProjectColumn_HeaderText As String = My.Resources.I18nFImportWizard.Project
    Private Const ReferenceColumn_Name As String = "uxColReference"
    ReadOnly ReferenceColumn_HeaderText As String = My.Resources.I18nFImportWizard.Reference
    Private Const TotalsColumn_Name As String = "uxColTotal"
    ReadOnly TotalsColumn_HeaderText As String = My.Resources.I18nFImportWizard.Totals
    Private Const ActionColumn_Name As String = "uxColAction"
    ReadOnly ActionColumn_HeaderText As String = My.Resources.I18nFImportWizard.Action

    Private m_indexColumn As DataGridViewTextBoxColumn
    Private m_iconColumn As DataGridViewImageColumn
    Private m_itemNumberColumn As DataGridViewTextBoxColumn
    Private m_statusColumn As DataGridViewTextBoxColumn
    Private m_projectColumn As DataGridViewTextBoxColumn
    Private m_referenceColumn As DataGridViewTextBoxColumn
    Private m_totalsColumn As DataGridViewTextBoxColumn
    Private m_actionColumn As DataGridViewComboBoxColumn
#End Region

    ''' <summary>
    ''' Adds a row for each quote not yet shown, matched by reference on the row Tag, then rewrites
    ''' every cell of every row. It can therefore be called repeatedly during an import without
    ''' duplicating rows, and it rebuilds the details text from scratch each time.
    ''' </summary>
    Private Sub GridRefresh()
        On Error GoTo ErrorHandler

        Dim catalogManager As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager

        Dim entityInformation As New List(Of String)

        For Each quoteData In m_importManager.QuoteList
            Dim gridRow As DataGridViewRow = Nothing
            Dim img As Image
            Dim invalidEntities As List(Of String)

            For Each row As DataGridViewRow In uxImportDataGridView.Rows
                If row.Tag Is quoteData Then
                    gridRow = row
                    Exit For
                End If
            Next

            If gridRow Is Nothing Then
                gridRow = New DataGridViewRow
                gridRow.CreateCells(uxImportDataGridView)
                Dim newIndex As Integer = uxImportDataGridView.Rows.Add(gridRow)
                ' Indexing Rows gives back the row the grid actually keeps, so the Tag is set on
                ' that instance.
                gridRow = uxImportDataGridView.Rows(newIndex)
                gridRow.Tag = quoteData
            End If

#Region "Icons, Details, and Tooltip"
            ' A detail is invalid when its catalog ID resolves to no catalog or to a disabled one;
            ' its line number is collected.
            invalidEntities = New List(Of String)

            For Each detail In quoteData.Details
                Dim catalog As ICatalog = catalogManager.Catalogs(detail.CatalogID)
                If catalog Is Nothing OrElse catalog.Enabled = False Then
                    invalidEntities.Add(detail.LineNumber)
                End If
            Next

            Dim entityToolTipText As String = String.Empty

            If invalidEntities.Count <> 0 Then
                uxDetailsButton.Visible = True
                Dim sb As New System.Text.StringBuilder
                For Each invalidEntity In invalidEntities
                    If sb.Length > 0 Then
                        sb.Append(", ")
                    Else
                        sb.Append(quoteData.QuoteNumber & " - ")
                    End If

                    sb.Append(invalidEntity)
                Next
                entityInformation.Add(sb.ToString)
                sb = Nothing

                Select Case True
                    Case invalidEntities.Count = 1
                        entityToolTipText = My.Resources.I18nFImportWizard.InvalidEntityToolTipText
                        entityToolTipText = String.Format(entityToolTipText, invalidEntities(0))

                    Case invalidEntities.Count > 1
                        entityToolTipText = My.Resources.I18nFImportWizard.InvalidEntityToolTipTextMultiple
                        Dim invalidEntityList As String = String.Empty
                        Dim lastInvalidEntity As String = String.Empty

                        For Each invalidEntity In invalidEntities
                            If invalidEntity <> invalidEntities.Item(invalidEntities.Count - 1) Then
                                ' Length acts as a Boolean here: any non-zero length adds the
                                ' separator first.
                                If invalidEntityList.Length Then invalidEntityList &= ", "
                                invalidEntityList &= invalidEntity
                            Else
                                lastInvalidEntity = invalidEntity
                            End If
                        Next
                        entityToolTipText = String.Format(entityToolTipText, invalidEntityList, lastInvalidEntity)
                End Select
            End If

            ' Failed imports get the error style and a warning triangle; every other state,
            ' including Processing, gets the import style and a green check.
            If quoteData.ImportState = ImportManager.ImportStates.ImportFailed Then
                gridRow.DefaultCellStyle = DataGridViewFunctions.ErrorStyle
                img = DataGridViewFunctions.GetDataGridViewImage(DataGridViewFunctions.DataGridViewImages.YellowTriangleExclamation)
            Else
                gridRow.DefaultCellStyle = DataGridViewFunctions.ImportStyle
                img = DataGridViewFunctions.GetDataGridViewImage(DataGridViewFunctions.DataGridViewImages.GreenCircleCheck)
            End If
#End Region

            ' Cells are filled by column name rather than by position, so the column order can
            ' change without breaking this loop.
            For i As Integer = 0 To gridRow.Cells.Count - 1
                Dim cell As DataGridViewCell = gridRow.Cells(i)
                Select Case uxImportDataGridView.Columns(i).Name
                    Case IconColumn_Name
                        cell.Value = img
                        cell.ToolTipText = entityToolTipText
                    Case ItemNumberColumn_Name
                        cell.Value = quoteData.QuoteNumber
                        cell.ToolTipText = entityToolTipText

                        ' Imported quotes are drawn as blue underlined links, matching the click
                        ' and hand-cursor handlers on this column.
                        If quoteData.ImportState = ImportManager.ImportStates.Imported Then
                            With cell.Style
                                .ForeColor = Color.Blue
                                .Font = m_underlineFont
                            End With
                        End If
                    Case StatusColumn_Name
                        cell.Value = quoteData.GetQuoteTypeText()
                        cell.ToolTipText = entityToolTipText
                    Case ProjectColumn_Name
                        cell.Value = quoteData.Project
                        cell.ToolTipText = entityToolTipText
                    Case ReferenceColumn_Name
                        cell.Value = quoteData.Reference
                        cell.ToolTipText = entityToolTipText
                    Case TotalsColumn_Name
                        cell.ToolTipText = entityToolTipText
                        ' Numeric totals are formatted as currency; any other value is shown
                        ' unchanged.
                        If IsNumeric(quoteData.NetTotal) Then
                            cell.Value = I18nFunctions.ConvertToCurrency(quoteData.NetTotal)
                        Else
                            cell.Value = quoteData.NetTotal
                        End If
                    Case ActionColumn_Name
                        ' Keeps the action already in the cell if it is still one of the quote's
                        ' possible actions, compared ignoring case; otherwise falls back to the
                        ' first possible one. A row set to Skip keeps Skip across refreshes, but
                        ' an action no longer offered is replaced.
                        Dim possibleActions As List(Of String) = quoteData.GetPossibleActions()
                        Dim isValidAction As Boolean = False
                        Dim existingAction As String = CStr(cell.Value)
                        If String.IsNullOrEmpty(existingAction) = False Then
                            For Each possibleAction In possibleActions
                                If String.Equals(possibleAction, existingAction, StringComparison.OrdinalIgnoreCase) Then
                                    isValidAction = True
                                End If
                            Next
                        End If

                        ' Count acts as a Boolean; when no actions are possible the old value is
                        ' kept even though the item list ends up empty.
                        If isValidAction = False AndAlso possibleActions.Count Then existingAction = possibleActions(0)

                        ' The combo items are reset before the value is written so the value is
                        ' among them; a value outside the list raises DataError, which that
                        ' handler cancels.
                        With CType(gridRow.Cells(i), DataGridViewComboBoxCell).Items
                            .Clear()
                            .AddRange(possibleActions.ToArray())
                        End With
                        cell.Value = existingAction
                        cell.Selected = False
                End Select
            Next
        Next

        ' The details text is a heading, a blank line and one line per quote with invalid lines;
        ' when every catalog is valid, only the heading remains.
        Dim invalidMessage As New System.Text.StringBuilder
        invalidMessage.AppendLine(My.Resources.I18nFImportWizard.InvalidEntityDetailsText)
        invalidMessage.AppendLine()

        For Each entity In entityInformation
            invalidMessage.AppendLine(entity)
        Next
        uxDetailsTextbox.Text = invalidMessage.ToString()
        invalidMessage = Nothing

        uxImportDataGridView.Refresh()
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.GridRefresh", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Processes rows top to bottom, mapping each row's action text to an ImportActions value.
    ''' Unrecognized text maps to -1 and the row is left alone, while Skip still reaches Import as
    ''' SkipQuote, and AlreadyAdded is imported under a new number just like CreateQuote.
    ''' </summary>
    Private Sub ImportQuotes()
        On Error GoTo ErrorHandler

        uxImportDataGridView.Focus()

        Dim importAction As ImportManager.ImportActions

        For Each row As DataGridViewRow In uxImportDataGridView.Rows
            Select Case CStr(row.Cells(ActionColumn_Name).Value)
                Case ImportManager.ImportActionsText.Import
                    importAction = ImportManager.ImportActions.UseOldQuoteNumber
                Case ImportManager.ImportActionsText.Skip
                    importAction = ImportManager.ImportActions.SkipQuote
                Case ImportManager.ImportActionsText.CreateQuote, ImportManager.ImportActionsText.AlreadyAdded
                    importAction = ImportManager.ImportActions.UseNewQuoteNumber
                Case ImportManager.ImportActionsText.OverwriteQuote
                    importAction = ImportManager.ImportActions.OverwriteCurrentQuote
                Case Else
                    importAction = -1
            End Select

            If importAction > -1 Then
                Dim quote As ImportManager.QuoteData = CType(row.Tag, ImportManager.QuoteData)
                ' The state is set and the grid redrawn before Import runs, so the row shows the
                ' change while the import is in progress.
                quote.ImportState = ImportManager.ImportStates.Processing
                GridRefresh()
                ' Each quote gets its own customer dialog, which the Using block disposes after
                ' that import.
                Using orderCenterCustomerDialog As New FOrderCenterCustomer
                    ' Only an Imported result adds the number, which is read after Import returns.
                    If quote.Import(importAction, orderCenterCustomerDialog) = ImportManager.ImportStates.Imported Then
                        m_quoteNumbers.Add(quote.QuoteNumber)
                    End If
                End Using
            End If
        Next
        ' A final refresh shows each row's resulting state and rebuilds its Action list.
        GridRefresh()
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.ImportQuotes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub FImportWizard_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Releases the font created in the constructor.
        If m_underlineFont IsNot Nothing Then
            m_underlineFont.Dispose()
        End If
    End Sub

    Private Sub FImportWizard_FormClosing(sender As Object, e As Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error GoTo ErrorHandler

        ' Every close derives the result from m_cancelled and overrides anything set earlier, so
        ' before an import the wizard always returns Cancel.
        If m_cancelled Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If

        ' User-initiated closes are explicitly allowed to go ahead.
        Select Case e.CloseReason
            Case Windows.Forms.CloseReason.UserClosing
                e.Cancel = False
        End Select

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.FormClosing(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Builds the report table with the field as the first index and the grid row, in display
    ''' order, as the second: 0 number, 1 project, 2 reference, 4 formatted net total, 5 chosen
    ''' action text, 6 errors, 7 customer name, 8 PO number.
    ''' </summary>
    Private Function GetPrintInfo() As String(,)
        On Error GoTo ErrorHandler

        Dim printInfo As String(,) = New String(1, -1) {}

        Dim printIndex As Integer = 0

        For Each row As DataGridViewRow In uxImportDataGridView.Rows
            Dim quote As ImportManager.QuoteData = CType(row.Tag, ImportManager.QuoteData)
            ReDim Preserve printInfo(9, printIndex)
            printInfo(0, printIndex) = quote.QuoteNumber
            printInfo(1, printIndex) = quote.Project
            printInfo(2, printIndex) = quote.Reference

            If IsNumeric(quote.NetTotal) Then
                printInfo(4, printIndex) = I18nFunctions.ConvertToCurrency(quote.NetTotal)
            Else
                printInfo(4, printIndex) = quote.NetTotal
            End If

            printInfo(5, printIndex) = CType(row.Cells(ActionColumn_Name).Value, String)

            Dim errors As String = CType(row.Tag, ImportManager.QuoteData).Errors

            ' Missing errors become an empty string, so that slot never holds Nothing.
            If String.IsNullOrEmpty(errors) Then
                printInfo(6, printIndex) = String.Empty
            Else
                printInfo(6, printIndex) = errors
            End If

            printInfo(7, printIndex) = CType(row.Tag, ImportManager.QuoteData).CustomerName 'customer name
            printInfo(8, printIndex) = CType(row.Tag, ImportManager.QuoteData).PoNumber 'job po number

            printIndex += 1
        Next

        Return printInfo
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.GetPrintInfo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub uxImportDataGridView_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles uxImportDataGridView.DataError
        ' Cancelling here suppresses the grid's default error dialog, for instance when an Action
        ' value is not in its combo list.
        e.Cancel = True
    End Sub

    Private Sub uxImportDataGridView_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles uxImportDataGridView.EditingControlShowing
        On Error GoTo ErrorHandler

        ' When an Action combo opens, its items are rebuilt from the current row's quote, so the
        ' dropdown offers only that quote's possible actions; the shown text is reselected, or the
        ' first item if that text is no longer offered.
        If TypeOf e.Control Is DataGridViewComboBoxEditingControl Then
            Dim cbo As DataGridViewComboBoxEditingControl = CType(e.Control, DataGridViewComboBoxEditingControl)
            Dim selection As String = cbo.Text
            Dim quote As ImportManager.QuoteData = CType(uxImportDataGridView.CurrentRow.Tag, ImportManager.QuoteData)

            ' BeginUpdate and EndUpdate keep the list from redrawing while it is rebuilt.
            cbo.BeginUpdate()
            cbo.Items.Clear()
            cbo.Items.AddRange(quote.GetPossibleActions().ToArray())
            cbo.SelectedIndex = cbo.FindStringExact(selection)
            If cbo.SelectedIndex = -1 Then cbo.SelectedIndex = 0
            cbo.EndUpdate()
        End If

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.uxImportDataGridView_EditingControlShowing(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

    Private Sub uxImportDataGridView_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles uxImportDataGridView.CellMouseEnter
        On Error GoTo ErrorHandler

        ' Uses the same column and row filter as the click handler, so the hand cursor appears
        ' only over item numbers that act as links.
        If e.RowIndex < 0 OrElse e.ColumnIndex <> uxImportDataGridView.Columns(ItemNumberColumn_Name).Index Then Exit Sub
        If GetHasImportedQuote(e.RowIndex) = True Then uxImportDataGridView.Cursor = Cursors.Hand
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.uxImportDataGridView_CellMouseEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxImportDataGridView_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles uxImportDataGridView.CellMouseLeave
        On Error GoTo ErrorHandler

        If e.RowIndex < 0 OrElse e.ColumnIndex <> uxImportDataGridView.Columns(ItemNumberColumn_Name).Index Then Exit Sub
        ' Resets the cursor only when leaving an imported row's item number, the only place it was
        ' changed.
        If GetHasImportedQuote(e.RowIndex) = True Then uxImportDataGridView.Cursor = Cursors.Default
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.uxImportDataGridView_CellMouseLeave(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' With an index inside the grid, checks just that row's Action text against the IMPORTED
    ''' resource, ignoring case. With no index, or one out of range such as the default -1 or
    ''' RowCount, reports whether any row matches.
    ''' </summary>
    Private Function GetHasImportedQuote(Optional ByVal rowIndex As Integer = -1) As Boolean
        On Error GoTo ErrorHandler

        Dim hasImported As Boolean = False
        If rowIndex > -1 AndAlso rowIndex < uxImportDataGridView.RowCount Then
            hasImported = String.Equals(uxImportDataGridView(uxImportDataGridView.Columns(ActionColumn_Name).Index, rowIndex).Value.ToString(), My.Resources.I18nFImportWizard.IMPORTED, StringComparison.OrdinalIgnoreCase)
        Else
            For Each row As DataGridViewRow In uxImportDataGridView.Rows
                If String.Equals(row.Cells(ActionColumn_Name).Value.ToString(), My.Resources.I18nFImportWizard.IMPORTED, StringComparison.OrdinalIgnoreCase) Then
                    hasImported = True
                    Exit For
                End If
            Next
        End If
        Return hasImported
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.GetHasImportedQuote(rowIndex)", rowIndex, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

#Region "Setting column formats that need to be applied when grid is reformatted"
    Private Sub uxImportDataGridView_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles uxImportDataGridView.CellFormatting
        On Error GoTo ErrorHandler

        ' Runs each time a cell is formatted, so these alignments override the column templates:
        ' the first column, which is the icon column GridInit adds first, is centered, and all
        ' others, totals included, are left aligned.
        Select Case e.ColumnIndex
            Case 0
                e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Case Else
                e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End Select

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FImportWizard.uxImportDataGridView_CellFormatting(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

End Class
