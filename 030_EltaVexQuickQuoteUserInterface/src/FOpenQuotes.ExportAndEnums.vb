' Implements the open-quotes form's quote-list export, quote filtering and QQL migration export,
' plus a task-dialog builder and the title update. QuoteMatchesFilter tests one quote against the
' saved filter named in the container settings. CreateQQLExport sorts the loaded quotes by status,
' applies an optional date range and passes them in batches to CreateQQEFile, which writes one
' .qqe file per batch into a desktop folder. QqeExporter events advance the shared _progressForm
' while each file is written. After each full batch, ReInitializeCatalogManager replaces the
' container's catalog manager and reloads m_quotes. CreateQQLExport creates _progressForm, so it
' must run before CreateQQEFile or either progress handler.
Imports System.IO
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.QuoteExport
Imports NLog

Partial Friend Class FOpenQuotes
    Inherits System.Windows.Forms.Form


    ''' <summary>
    '''     Updates the window title for the active MDI child to indicate the active vendor.
    ''' </summary>
    Private Sub UpdateWindowTitle()
        ' Any runtime error jumps to ErrHandler; when ErrMustStop returns True, Resume re-executes
        ' the statement that raised it.
        On Error GoTo ErrHandler

        If Me.MdiParent IsNot Nothing Then
            ' We are an MDI child, so make the MDI parent's text match ours.
            Me.Text = String.Format(My.Resources.I18nFOpenQuotes.Home_0_, Me.MdiParent.Tag)
            Me.MdiParent.Text = Me.Text
        Else
            ' A form shown outside an MDI parent gets the plain Home caption and leaves no parent
            ' caption to update.
            Me.Text = My.Resources.I18nFOpenQuotes.Home
        End If

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOpenQuotes.UpdateWindowTitle", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds and configures a task dialog but does not show it; the caller displays it and reads
    ''' the result.
    ''' </summary>
    Private Function CustomTaskDialog(mainMsg As String,
                                      dialogContent As String,
                                      tdButtons() As CustomControls.TaskDialog.TaskDialogButton,
                                      icon As CustomControls.TaskDialog.TaskDialogIcon,
                                      Optional ByVal useLinks As Boolean = False,
                                      Optional ByVal dialogWidth As Integer = Nothing,
                                      Optional ByVal expandedInfo As String = Nothing,
                                      Optional ByVal expandFooter As Boolean = False,
                                      Optional ByVal footerInfo As String = Nothing) As CustomControls.TaskDialog.TaskDialog
        On Error GoTo errHandler

        Dim dialog As New CustomControls.TaskDialog.TaskDialog
        With dialog
            .WindowTitle = My.Application.Info.Title
            .MainInstruction = mainMsg
            .MainIcon = icon
            .Content = dialogContent
            .UseCommandLinks = useLinks
            ' The first button is the default.
            .DefaultButton = 1
            ' The Integer parameter's Nothing default becomes 0, so callers that pass no width set
            ' Width to 0.
            .Width = dialogWidth
        End With
        ' When no buttons are passed, the dialog keeps whatever Buttons value it was constructed
        ' with.
        If tdButtons IsNot Nothing Then
            dialog.Buttons = tdButtons
        End If
        ' expandFooter applies only when expanded information is supplied; otherwise it is
        ' ignored.
        If Not String.IsNullOrEmpty(expandedInfo) Then
            dialog.ExpandedInformation = expandedInfo
            dialog.ExpandFooterArea = expandFooter
        End If
        If Not String.IsNullOrEmpty(footerInfo) Then
            dialog.Footer = footerInfo
        End If

        Return dialog

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOpenQuotes.CustomTaskDialog(mainMsg,dialogContent,tdButtons,icon,useLinks,dialogWidth,expandedInfo,footerInfo)",
                              New Object() {mainMsg, dialogContent, tdButtons, icon, useLinks, dialogWidth, expandedInfo, footerInfo}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub uxExportQuoteListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles uxExportQuoteListToolStripMenuItem.Click
        On Error GoTo ErrHandler

        Dim results As DialogResult
        Dim qesPath As String = String.Empty
        ' The selection is read before the save dialog opens, so the export uses the rows that
        ' were selected when the menu item was clicked.
        Dim selectedList As List(Of String) = GetSelectedQuoteNumbers()

        Using sfDialog As New SaveFileDialog
            sfDialog.FileName = "Exported Quote List"
            sfDialog.DefaultExt = "csv"
            sfDialog.CheckPathExists = True
            sfDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            sfDialog.Title = "Save Exported File As"
            results = sfDialog.ShowDialog
            qesPath = sfDialog.FileName
        End Using

        ' Any result other than Cancel proceeds to export to the chosen path.
        If results <> DialogResult.Cancel Then
            Dim exportQuote = New QuoteListExport(selectedList, qesPath)
            exportQuote.Export()
        End If

        Exit Sub
ErrHandler:
        ' EA_NORERAISE is passed here, and HandleError then deals with the failure, so errors are
        ' not passed up through the click event.
        Call HuntERR31.HuntERR31.ErrorIn("FOpenQuotes.uxExportQuoteListToolStripMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#Region " Filtering Methods "

    ''' <summary>
    '''     Determines whether or not a quote matches the filter criteria.
    ''' </summary>
    ''' <returns>True if quote should be displayed, False otherwise.</returns>
    Private Function QuoteMatchesFilter(quote As IQuote) As Boolean
        ' We assume that quote matches filter criteria.  As soon as we determine that it
        '   doesn't, we return False.  Otherwise it returns True from the function.
        On Error GoTo ErrHandler

        ' The setting holds the key of the active saved filter; an empty key means no filter is
        ' active and every quote is shown.
        Dim currentFilterReference As String = MyQuickQuoteContainerProperty.QQContainer.Settings.CurrentFilter

        ' Check for a reference first, because everything else is ignored if a reference is specified.
        If String.IsNullOrEmpty(currentFilterReference) Then
            Return True
        End If

        ' The saved filter is looked up by that key in the settings' Filters collection.
        Dim filter As IFilter = MyQuickQuoteContainerProperty.QQContainer.Settings.Filters.Item(currentFilterReference)
        If Not String.IsNullOrEmpty(filter.Reference) Then
            ' Select Case True with two comma-separated conditions matches when either is True.
            ' For example, filter reference "ab" admits quote number "AB123" or reference "abc-9",
            ' because each test is a case-insensitive prefix match.
            Select Case True
                Case (Not String.IsNullOrEmpty(quote.QuoteNumber) AndAlso quote.QuoteNumber.StartsWith((filter.Reference), StringComparison.OrdinalIgnoreCase)),
                     (Not String.IsNullOrEmpty(quote.Reference) AndAlso quote.Reference.StartsWith(filter.Reference, StringComparison.OrdinalIgnoreCase))
                    ' Do nothing (we're happy).
                Case Else
                    Return False
            End Select
        Else
            ' No reference is specified, so let's check the rest of the fields.

            ' The Project, Customer, PONumber, and SalesRep all have to be a case-insensitive match
            '   somewhere in the appropriate field in the quote.
            If (Not String.IsNullOrEmpty(filter.Project)) AndAlso (InStr(1, quote.Project, filter.Project, CompareMethod.Text) = 0) Then
                Return False
            End If
            If (Not String.IsNullOrEmpty(filter.Customer)) AndAlso (InStr(1, quote.SoldTo.Name, filter.Customer, CompareMethod.Text) = 0) Then
                Return False
            End If
            If (Not String.IsNullOrEmpty(filter.PONumber)) AndAlso (InStr(1, quote.CustomerPO, filter.PONumber, CompareMethod.Text) = 0) Then
                Return False
            End If
            If (Not String.IsNullOrEmpty(filter.SalesRep)) AndAlso (InStr(1, quote.SalesmanName, filter.SalesRep, CompareMethod.Text) = 0) Then
                Return False
            End If

            ' The filter dates have to at least partially overlap the quote dates.
            If quote.QuoteDate < filter.FromDate Then
                Return False
            ElseIf quote.QuoteDate > filter.ToDate AndAlso filter.ToDate <> #12/30/1899# Then
                Return False
            End If

            ' Only check to see if at least one detail satisfies the filter if the filter catalog is not nothing.
            Dim found As Boolean = False
            Dim detail As IDetail = Nothing
            ' Guid.Empty means no catalog restriction. Otherwise, at least one detail line must
            ' belong to the filter's catalog.
            If filter.CatalogID <> Guid.Empty Then
                For Each detail In quote.Details
                    If detail.CatalogID = filter.CatalogID Then
                        found = True
                        Exit For
                    End If
                Next
                If found = False Then
                    Return False
                End If
            End If

            ' Status comparisons...
            Dim statusList As String = String.Empty
            ' Each filter type maps to a comma-separated list of status codes, and Can_Do decides
            ' whether the quote's status is in that list.
            If filter.Type <> FilterTypes.None Then
                Select Case filter.Type
                    Case FilterTypes.All : statusList = "A,Q,T,I"
                    Case FilterTypes.Quote : statusList = "A,Q"
                    Case FilterTypes.Template : statusList = "T"
                    Case FilterTypes.Import : statusList = "I"
                    Case FilterTypes.Order : statusList = "O,R,D"
                    Case FilterTypes.Purchased : statusList = "O"
                    Case FilterTypes.Replacement : statusList = "R"
                    Case FilterTypes.Deleted : statusList = "D"
                    Case FilterTypes.AllService : statusList = "P,J,F"
                    Case FilterTypes.Paid : statusList = "P"
                    Case FilterTypes.Finished : statusList = "F"
                    Case FilterTypes.Delivered : statusList = "J"
                    Case FilterTypes.AllServiceQuote : statusList = "S,Y,W"
                    Case FilterTypes.ServiceQuote : statusList = "S"
                    Case FilterTypes.ServicePrice : statusList = "Y"
                    Case FilterTypes.ServiceOrder : statusList = "W"
                    Case Else
                        ' Do nothing.  Rely on the statusList to select all quotes.
                End Select
                If Not ComparisonFunctions.Can_Do(statusList, quote.Status) Then
                    Return False
                End If
            End If

            ' Construction Type comparisons...
            If filter.ConstructionType <> OrderEngine.ConstructionTypes.None Then
                If quote.ConstructionType <> filter.ConstructionType Then
                    Return False
                End If
            End If
        End If

        Return True

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' The quote object is passed to ErrorIn as the call's argument context.
        Call HuntERR31.HuntERR31.ErrorIn("FOpenQuotes.QuoteMatchesFilter(quote)", quote, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

#End Region

    ''' <summary>
    ''' Called for QqeExporter's QuoteListLoaded event while CreateQQEFile runs; DoEvents processes
    ''' pending window messages so the progress form repaints during the synchronous export.
    ''' </summary>
    Public Sub QqeExporterLoadCatalogEventHandler(sender As Object, e As EventArgs)
        Me._progressForm.Increment()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Called for QqeExporter's ExtFileCreated event; it advances the same progress counter as the
    ''' catalog-load handler.
    ''' </summary>
    Public Sub ExtFileCreatedEventHandler(sender As Object, e As EventArgs)
        Me._progressForm.Increment()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns the container's current catalog manager, which is a new instance whenever at least
    ''' one full batch triggered ReInitializeCatalogManager, so callers should use this return value
    ''' rather than a reference they held before the call.
    ''' </summary>
    Public Function CreateQQLExport(lstView As Windows.Forms.ListView, Optional fromDate As DateTimePicker = Nothing, Optional toDate As DateTimePicker = Nothing, Optional isDateRangechecked As Boolean = False, Optional quoteCount As Integer = 1000) As ICatalogManager
        Dim iquote As IQuote
        Dim selectedQuotes = New List(Of IQuote)
        Dim fileNameIncrementer = 0
        Dim qm As Integer = quoteCount
        Dim sortedQuote As List(Of IQuote)
        Dim iquoteList = New List(Of String)
        Dim totalquotes = 0
        m_logger.Info("Before Quote Sort")
        ' The order of this list sets the export order. For example, "Order" sorts at 0 and
        ' "Quote" at 3, and any status description not listed gets Integer.MaxValue, so it sorts
        ' last. LINQ OrderBy is stable, so quotes with equal keys keep their m_quotes order.
        Dim sortOrder As New List(Of String)({"Order", "Imported Order", "Exported Order",
                                              "Quote", "Exported Quote", "Imported Quote", "Service Order", "Imported Service Order", "Exported Service Order", "Replacement Order"})
        sortedQuote = m_quotes.OrderBy(Function(x)
                                           Dim position = sortOrder.IndexOf(x.StatusDescription)
                                           Return If(position <> -1, position, Integer.MaxValue)
                                       End Function).ToList()

        selectedQuotes = New List(Of IQuote)
        m_logger.Info("Sorted Quotes: " + sortedQuote.Count.ToString())
        _progressForm = New ProgressForm()
        Using FMain As New FMain
            ' CounterSize is the expected number of full batches, converted with VB rounding. For
            ' example, 2500 quotes with a batch size of 1000 give 2.5, which rounds to 2.
            _progressForm.CounterSize = CType((sortedQuote.Count / qm), Integer)
            _progressForm.StartPosition = FormStartPosition.CenterScreen
            Dim xpos As Integer = FMain.Location.X
            Dim ypos As Integer = FMain.Location.Y
            Dim w As Integer = FMain.Size.Width
            Dim h As Integer = FMain.Size.Height
            ' The progress form is positioned at the centre computed from a temporary FMain
            ' instance's location and size; that instance is disposed at the end of the Using
            ' block.
            Dim newX = xpos + (w / 2) - (_progressForm.Width / 2)
            Dim newY = ypos + (h / 2) - (_progressForm.Height / 2)
            _progressForm.Location = New Point(newX, newY)
            _progressForm.lblProgressPercent.Text = "0% Completed"
            _progressForm.lblExportedQuoteCount.Text = "0"
            _progressForm.Show()
        End Using

        ' Only quote numbers are kept for the loop below. Each quote is fetched again from
        ' m_quotes by number, so lookups use the collection as reloaded by
        ' ReInitializeCatalogManager, and numbers no longer present are skipped.
        For Each iquote In sortedQuote
            iquoteList.Add(iquote.QuoteNumber)
        Next
        For Each number In iquoteList
            Dim currentQuote As IQuote = m_quotes.Item(number)
            If IsNothing(currentQuote) Then
                Continue For
            End If
            ' With the date range unchecked, every quote is taken. Otherwise, both pickers must be
            ' supplied, and the quote's date part must lie within them inclusive of both ends.
            If isDateRangechecked = False Or (fromDate IsNot Nothing AndAlso toDate IsNot Nothing AndAlso (currentQuote.QuoteDate.Date >= fromDate.Value.Date And currentQuote.QuoteDate.Date <= toDate.Value.Date)) Then
                selectedQuotes.Add(currentQuote)
                totalquotes += 1
                ' A full batch is written as soon as it reaches quoteCount quotes.
                If selectedQuotes.Count >= qm Then
                    m_logger.Info("Before File Creation - " + fileNameIncrementer.ToString())
                    m_logger.Info("selectedQuotes.Count - " + selectedQuotes.Count.ToString())
                    CreateQQEFile(selectedQuotes, fileNameIncrementer)
                    _progressForm.lblExportedQuoteCount.Text = totalquotes.ToString()
                    m_logger.Info("After File Creation.  Clearing cache for all catalogs")
                    fileNameIncrementer += 1
                    ' The percentage is finished files divided by the rounded batch count. With
                    ' 2500 quotes and batches of 1000, this gives 50% after the first file and
                    ' 100% after the second, before the remaining 500 are written.
                    _progressForm.lblProgressPercent.Text = CType(((100 * fileNameIncrementer) / (CType((sortedQuote.Count / qm), Integer))), Integer).ToString() + "% Completed"
                    selectedQuotes = New List(Of IQuote)
                    ' The catalog manager is rebuilt and the quotes are reloaded between batches;
                    ' the next batch starts with an empty list.
                    ReInitializeCatalogManager()
                End If
            End If
        Next

        ' Writes the final partial batch, or the only batch when fewer than quoteCount quotes were
        ' selected.
        If selectedQuotes.Count > 0 Then
            _progressForm.lblProgressPercent.Text = "98% Completed"
            _progressForm.lblExportedQuoteCount.Text = totalquotes.ToString()
            If fileNameIncrementer = 0 Then
                CreateQQEFile(selectedQuotes, fileNameIncrementer)
            Else
                CreateQQEFile(selectedQuotes, fileNameIncrementer)
            End If
        End If
        _progressForm.lblProgressPercent.Text = "100% Completed"
        _progressForm.Close()

        ' The message appears only when no quote passed the date test.
        If (selectedQuotes.Count = 0) AndAlso (fileNameIncrementer = 0) AndAlso totalquotes = 0 Then
            MessageBox.Show("No quotes available to create QQL Migration file!")
        End If

        If totalquotes > 0 Then
            Dim creationLoc = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "QQMigrationToQQL")
            MessageBox.Show("Creation of QQL Migration file complete!")
            ' Opens Explorer on the desktop folder that CreateQQEFile writes to.
            Process.Start("explorer.exe", creationLoc)
        End If
        Return MyQuickQuoteContainerProperty.QQContainer.CatalogManager
    End Function

    ''' <summary>
    ''' Clears the data-manager cache of every catalog held by the container's current catalog
    ''' manager.
    ''' </summary>
    Private Sub ClearCacheInAllCatalogs()
        For Each catalogItem As ICatalog In MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs
            catalogItem.DataManager.ClearCache()
        Next
    End Sub

    Private Sub uxHelpExportToQQL_Click(sender As Object, e As EventArgs) Handles uxHelpExportToQQL.Click
        ' The migration export runs inside the modal FExportQQEFile dialog, which receives the
        ' quotes list view.
        Using qqlExport = New FExportQQEFile(uxQuotesListView)
            qqlExport.ShowDialog(Me)

            ' A completed export is followed by a prompt and an application restart.
            If qqlExport.ExportCompleted Then
                Dim dr = MessageBox.Show("Please Click OK to close and re-open Quick Quote application.", "Application Restart Required", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Select Case dr
                    Case DialogResult.OK
                        Dim applicationLocation As String = System.Diagnostics.Process.GetCurrentProcess.MainModule.FileName
                        Dim startInfo As New System.Diagnostics.ProcessStartInfo(applicationLocation)
                        startInfo.Verb = "runas"
                        Application.Restart()
                End Select
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The first file has no numeric suffix, and later files get _1, _2 and so on. Export errors
    ''' are logged and then rethrown, so the batch loop stops when this file is not written.
    ''' </summary>
    Public Sub CreateQQEFile(selectedQuotes As List(Of IQuote), fileNameIncrementer As Integer)
        ' The output folder is QQMigrationToQQL on the current user's desktop and is created on
        ' first use.
        Dim creationLoc = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "QQMigrationToQQL")
        Dim fileLocation = String.Empty
        If Not Directory.Exists(creationLoc) Then
            Directory.CreateDirectory(creationLoc)
        End If
        If fileNameIncrementer = 0 Then
            fileLocation = Path.Combine(creationLoc, "QQLMigration.qqe")
        Else
            fileLocation = Path.Combine(creationLoc, "QQLMigration_" & fileNameIncrementer & ".qqe")
        End If
        ' QqeExporter's events are attached through the type, and they are removed in the Finally
        ' block, so repeated batch calls do not stack handlers and advance the progress counter
        ' more than once per event.
        AddHandler QqeExporter.QuoteListLoaded, AddressOf QqeExporterLoadCatalogEventHandler
        AddHandler QqeExporter.ExtFileCreated, AddressOf ExtFileCreatedEventHandler
        Try
            Try
                _progressForm._progressText.Text = "loading catalog data for quotes to export...."
                Application.DoEvents()
                Dim exporter = New QqeExporter(selectedQuotes)
                _progressForm._progressText.Text = "Creating export files...."
                Application.DoEvents()
                ' The progress counter is resized to the catalog count for this file, replacing
                ' the batch-based size set by CreateQQLExport.
                _progressForm.CounterSize = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs.Count
                exporter.ExportToQqeFile(creationLoc, fileLocation, False, True)
                exporter = Nothing
            Catch ex As Exception
                Dim msg As String = ex.Message + Environment.NewLine
                If ex.InnerException IsNot Nothing Then
                    msg += ex.InnerException.Message
                End If
                msg += ex.StackTrace
                m_logger.Fatal(msg)
                ' The progress form is closed before the exception is rethrown.
                _progressForm.Close()
                Throw
            End Try
        Finally
            RemoveHandler QqeExporter.QuoteListLoaded, AddressOf QqeExporterLoadCatalogEventHandler
            RemoveHandler QqeExporter.ExtFileCreated, AddressOf ExtFileCreatedEventHandler
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the container's catalog manager with a fresh one built from the current settings,
    ''' then reloads m_quotes, so each batch starts with newly loaded catalog data.
    ''' </summary>
    Public Sub ReInitializeCatalogManager()
        m_logger.Info("Before ReInitializeCatalogManager")
        Dim oldCatalogManagerObject As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager

        If oldCatalogManagerObject IsNot Nothing Then
            ' DirectCast requires the concrete CatalogManager type and throws InvalidCastException
            ' for any other ICatalogManager implementation.
            Dim old = DirectCast(oldCatalogManagerObject, CatalogManager.CatalogManager)
            ' The old manager is removed from the container before it is disposed, so the
            ' container never exposes a disposed manager.
            MyQuickQuoteContainerProperty.QQContainer.AddCatalogManagerObject(Nothing)
            old.Dispose()

            ' A forced collection runs after disposal, before the new manager is built.
            GC.Collect()
        End If
        Dim ss = MyQuickQuoteContainerProperty.QQContainer.Settings
        Dim initData = New CatalogManagerInitializationContext(ss)
        Dim catMgrObj = New CatalogManager.CatalogManager(initData)
        Dim catMgr = CType(catMgrObj, ICatalogManager)
        ' The new manager is initialized before it is registered, and quotes are reloaded only
        ' after registration.
        catMgr.InitializeObject(ss, Nothing)
        MyQuickQuoteContainerProperty.QQContainer.AddCatalogManagerObject(catMgr)
        m_quotes.LoadQuotes()
        m_logger.Info("After ReInitializeCatalogManager")
    End Sub

    ''' <summary>
    ''' Enum members take consecutive integer values from 0 in declared order, so inserting or
    ''' reordering members changes their numbers.
    ''' </summary>
    Private Enum EExpBarDetails
        Items
        QuoteNumber
        Catalogs
        Status
        DateModified
        DateCreated
    End Enum

    Private Enum EExpBarOtherTasks
        CreateNew
        Import
        ViewOrderStatus
    End Enum

    Private Enum EExpBarQuoteTasks
        Open
        Export
        Convert
        Print
        Clone
        Delete
        Unlock
    End Enum

    Private Enum EExpBarStatus
        NoExport
        NoPrint
        NoTransfer
    End Enum

    Private Enum EExpBars
        QuoteTasks
        OtherTasks
        Status
        Details
    End Enum

    ''' <summary>
    ''' Members number 0 to 17 in declared order, so their values shift if members are reordered or
    ''' inserted.
    ''' </summary>
    Private Enum EListViewColumns As Integer
        Quote
        Type
        Customer
        Project
        Reference
        Net
        [Date]
        PONumber
        SortNet
        SortDate
        Salesmen
        TitanNumber
        CustomerNumber
        ConstructionType
        QuoteModifiedDate
        QuoteModifiedSortDate
        TotalGross
        Discount
    End Enum

#Region " FOpenQuotes Class Specific Events "
    ''' <summary>
    ''' Delegate signature for status-update handlers that receive StatusUpdateEventArgs.
    ''' </summary>
    Public Delegate Sub StatusUpdateEventHandler(sender As Object, e As StatusUpdateEventArgs)
#End Region

End Class
