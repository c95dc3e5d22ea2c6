' Handles part of the quote list window: switching the quote filter panel on and off, backing up
' and restoring the customer database, filling list rows from quotes, totaling the list into a
' status event, opening quote windows and building the help menus. Filter and quote-window code
' branches on m_settings.nonUSA, choosing either the _NU filter control or quote form or the
' regular one. Backup and restore both switch the customer database connection to exclusive mode
' first. They give up with a message if that switch fails, and they set the connection back to
' non-exclusive on their normal path. ShowQuoteInListItem relies on UpdateListItemData to create
' missing subitems, so it writes its column indexes in ascending order. Most methods send failures
' through HuntERR31's ErrMustStop and ErrorIn.
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces

Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports System.IO
Imports CustomControls.TaskDialog


Partial Friend Class FOpenQuotes
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

#Region "Filter"

    ''' <summary>
    ''' Syncs the filter control, the toolbar button check mark and the menu check mark with
    ''' m_settings.CurrentFilter. When refreshFilterOnly is False it toggles the filter first: an
    ''' empty filter becomes "Custom" and any other filter becomes empty. Example: CurrentFilter is
    ''' empty and the panel is disabled, with refreshFilterOnly False; the filter is set to
    ''' "Custom", filterAvailable becomes True and the panel is enabled.
    ''' </summary>
    Private Sub ShowFilter(ByVal refreshFilterOnly As Boolean)
        On Error GoTo ErrHandler
        Dim filterAvailable As Boolean = Not String.IsNullOrEmpty(m_settings.CurrentFilter)
        ' Captured before any change, so the code below enables or disables the panel only when
        ' its state has to change.
        Dim filterWasShown As Boolean
        If m_settings.nonUSA Then
            filterWasShown = m_quoteListFilter_NU.Enabled
        Else
            filterWasShown = m_quoteListFilter.Enabled
        End If

        If Not refreshFilterOnly Then
            If filterAvailable Then
                m_settings.CurrentFilter = String.Empty
            Else
                m_settings.CurrentFilter = "Custom"
            End If

            filterAvailable = Not filterAvailable
        End If
        ' Runs after the toggle, so the control reads the updated CurrentFilter value.
        If m_settings.nonUSA Then
            m_quoteListFilter_NU.LoadCurrentFilter()
        Else
            m_quoteListFilter.LoadCurrentFilter()
        End If

        If filterAvailable AndAlso Not filterWasShown Then
            If m_settings.nonUSA Then
                m_quoteListFilter_NU.Enabled = True
            Else
                m_quoteListFilter.Enabled = True
            End If
        ElseIf Not filterAvailable AndAlso filterWasShown Then
            If filterWasShown Then
                If m_settings.nonUSA Then
                    m_quoteListFilter_NU.Enabled = False
                Else
                    m_quoteListFilter.Enabled = False
                End If
            End If
        End If
        ' Check marks copy the control's final Enabled state rather than filterAvailable, so they
        ' match even when no enable or disable was applied.
        If m_settings.nonUSA Then
            uxToolBarFilterButton.Checked = m_quoteListFilter_NU.Enabled
            uxViewFilterMenuItem.Checked = m_quoteListFilter_NU.Enabled
        Else
            uxToolBarFilterButton.Checked = m_quoteListFilter.Enabled
            uxViewFilterMenuItem.Checked = m_quoteListFilter.Enabled
        End If

        Exit Sub
ErrHandler:
        ' When ErrMustStop returns True, Resume re-runs the statement that raised the error;
        ' otherwise the method name and argument go to ErrorIn.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FOpenQuotes.ShowFilter(refreshFilterOnly)", refreshFilterOnly, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "Backup Customer Database"

    ''' <summary>
    ''' Backs up the customer database to a .bak or .zip file chosen by the user. It checks
    ''' CanBackup, takes exclusive mode, asks for a file, calls Backup, then returns the connection
    ''' to non-exclusive mode before reporting. beSilent hides only the success message; failure
    ''' messages still show, and cancelling the dialog shows nothing.
    ''' </summary>
    Private Sub BackupCustomerDB(ByVal beSilent As Boolean)
        Dim backupOK As Boolean
        Dim backupTried As Boolean
        Dim msg As String
        On Error GoTo ErrHandler
        If Not m_orderEngine.QuotesDbConnection.CanBackup Then
            msg = My.Resources.I18nFOpenQuotes.TheQuotesDatabaseMustBeBackedUpManuallyPleaseContactYourSystemAdministrator
            TaskDialog.Show(msg, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' Resume Next lets the exclusive-mode request fail without jumping to ErrHandler, so
        ' Err.Number and Err.Description can be read right after it.
        On Error Resume Next
        m_orderEngine.CustomerDbConnection.DatabaseMode = DatabaseModeTypes.Exclusive
        Dim ok As Boolean = (0 = Err.Number)
        Dim errDescription As String = Err.Description
        On Error GoTo ErrHandler
        If Not ok Then
            m_orderEngine.CustomerDbConnection.DatabaseMode = DatabaseModeTypes.NonExclusive
            ' The error text is cut at its first blank line: InStr finds the first vbLf & vbLf,
            ' and Left keeps the text up to and including that pair. For "A" & vbLf & "B" & vbLf &
            ' vbLf & "C", InStr returns 4 and Left keeps 5 characters, dropping "C".
            msg = String.Format("{1}{0}{0}{2}{3}", _
                                 vbLf, My.Resources.I18nFOpenQuotes.TheCustomerDatabaseCannotBeBackedUpAtThisTimeBecauseThereAreNetworkConnectionsFromTheFollowingComputers, _
                                 Strings.Left(errDescription, InStr(1, errDescription, vbLf & vbLf) + 1), My.Resources.I18nFOpenQuotes.PleaseTryAgainLaterWhenYouAreTheOnlyOneUsingTheDatabase)
            TaskDialog.Show(msg, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim zipDB As Boolean = m_settings.ZipBackupDB

        Dim tag As String = Now.ToString("mmddyyyy_Hh_Nn_Ss")

        ' Show file dialog.
        Using saveDialog As New OpenFileDialog
            saveDialog.Title = My.Resources.I18nFOpenQuotes.BackupCustomerDatabase
            saveDialog.CheckFileExists = False
            ' The last backup's folder is preferred; when it is unset or no longer exists, the
            ' folder of the active customer database is used instead.
            Dim initialDirectory As String = If(String.IsNullOrEmpty(m_settings.CustomerDBBackup), String.Empty, Path.GetDirectoryName(m_settings.CustomerDBBackup))
            If Not String.IsNullOrEmpty(initialDirectory) Then
                If Not Directory.Exists(initialDirectory) Then
                    ' If the directory doesn't exists try using the active DB directory.
                    initialDirectory = Path.GetDirectoryName(m_settings.CustomerDB)
                End If
            Else
                ' If the directory wasn't specified, use the active DB directory.
                initialDirectory = Path.GetDirectoryName(m_settings.CustomerDB)
            End If

            Dim ext As String
            Dim filter As String
            If Not zipDB Then
                ext = "bak"
                filter = String.Format(My.Resources.I18nFOpenQuotes.BackupBakFilter, m_config.ProductName)
            Else
                ext = "zip"
                filter = String.Format(My.Resources.I18nFOpenQuotes.BackupZipFilter, m_config.ProductName)
            End If
            saveDialog.InitialDirectory = initialDirectory
            ' The suggested name is the database name without its extension, then the tag, then
            ' the chosen extension, e.g. "Customers" + tag + ".bak".
            saveDialog.FileName = String.Format("{0}{1}.{2}", Path.GetFileNameWithoutExtension(m_settings.CustomerDB), tag, ext)
            saveDialog.Filter = filter

            If saveDialog.ShowDialog(Me) = DialogResult.OK Then
                Dim fileName As String = saveDialog.FileName
                If Not String.IsNullOrEmpty(fileName) Then
                    ' Adds the extension when the typed name lacks it; the check ignores case, so
                    ' a name ending in ".ZIP" is kept as it is.
                    If Not fileName.EndsWith(ext, StringComparison.CurrentCultureIgnoreCase) Then
                        fileName = String.Format("{0}.{1}", fileName, ext)
                    End If
                    Cursor.Current = Cursors.WaitCursor
                    ' backupTried tells a failed backup apart from a cancelled dialog, which
                    ' leaves both flags False and shows no message.
                    backupTried = True
                    backupOK = m_orderEngine.CustomerDbConnection.Backup(fileName, zipDB)
                End If
            End If
        End Using

        ' Reached whether the user saved or cancelled, releasing the exclusive mode taken above.
        m_orderEngine.CustomerDbConnection.DatabaseMode = DatabaseModeTypes.NonExclusive

        If backupOK Then
            If Not beSilent Then
                TaskDialog.Show(My.Resources.I18nFOpenQuotes.YourDatabaseWasSuccessfullyBackedUp, _
                                MsgBoxStyle.Information, _
                                My.Resources.I18nFOpenQuotes.DatabaseBackedUpOK)
            End If
        ElseIf backupTried Then
            If zipDB Then
                TaskDialog.Show(My.Resources.I18nFOpenQuotes.ZipOfDatabaseFailed, _
                            MsgBoxStyle.Exclamation, _
                            My.Resources.I18nFOpenQuotes.ZipFailed)
            Else
                TaskDialog.Show(My.Resources.I18nFOpenQuotes.BackupOfDatabaseFailed, _
                            MsgBoxStyle.Exclamation, _
                            My.Resources.I18nFOpenQuotes.BackupFailed)
            End If
        End If

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FOpenQuotes.BackupQuotesDB(beSilent)", beSilent, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Replaces the active customer database with a chosen backup. It refuses when the connection
    ''' is not a customer database, when the connection cannot restore, or when exclusive mode
    ''' cannot be obtained. Otherwise it asks for a .bak or .zip file and refuses the active file
    ''' itself. It then writes an automatic .bak of the current database beside it, calls Restore
    ''' and reports by result code.
    ''' </summary>
    Private Sub RestoreCustomerDB()
        Dim backupOK As Boolean
        Dim fileName As String = String.Empty
        Dim restoreCode As Integer
        Dim backupFileName As String = String.Empty

        Dim msg As String
        On Error GoTo ErrHandler
        If m_orderEngine.CustomerDbConnection.DatabaseType <> DatabaseTypes.CustomerDatabase Then
            msg = My.Resources.I18nFOpenQuotes.TheDatabaseCurrentlyInUseIsNotACustomerDatabaseARestoreCannotBePerformed
            TaskDialog.Show(msg, MsgBoxStyle.Exclamation)
        ElseIf Not m_orderEngine.CustomerDbConnection.CanRestore Then
            msg = My.Resources.I18nFOpenQuotes.TheCustomerDatabaseMustBeRestoredManuallyPleaseContactYourSystemAdministrator
            TaskDialog.Show(msg, MsgBoxStyle.Exclamation)
        Else
            On Error Resume Next
            m_orderEngine.CustomerDbConnection.DatabaseMode = DatabaseModeTypes.Exclusive
            Dim ok As Boolean = (0 = Err.Number)
            Dim errDescription As String = Err.Description
            On Error GoTo ErrHandler
            If Not ok Then
                msg = String.Format("{1}{0}{0}{2}{3}", _
                                     vbLf, My.Resources.I18nFOpenQuotes.TheCustomerDatabaseCannotBeRestoredAtThisTimeBecauseThereAreNetworkConnectionsFromTheFollowingComputers, _
                                     Strings.Left(errDescription, InStr(1, errDescription, vbLf & vbLf) + 1), My.Resources.I18nFOpenQuotes.PleaseTryAgainLaterWhenYouAreTheOnlyOneUsingTheDatabase)
                TaskDialog.Show(msg, MsgBoxStyle.Exclamation)
            Else
                ' Captured before the dialog; activeDBPartID fills the message for result code 3.
                Dim activeDB As String = m_settings.CustomerDB
                Dim activeDBPartID As String = m_config.CompanyDatabaseID
                Using openFile As New OpenFileDialog
                    openFile.Title = String.Format(My.Resources.I18nFOpenQuotes.Restore_0_CustomerDatabase, m_config.ProductName)
                    openFile.CheckFileExists = True
                    ' Dialog defaults follow ZipBackupDB: the last backup file if one is set (for
                    ' zip, only if it ends in .zip); otherwise the database name with .bak or
                    ' .zip, in the database folder.
                    If Not m_settings.ZipBackupDB Then
                        If Not String.IsNullOrEmpty(m_settings.CustomerDBBackup) Then
                            openFile.InitialDirectory = Path.GetDirectoryName(m_settings.CustomerDBBackup)
                            openFile.FileName = Path.GetFileName(m_settings.CustomerDBBackup)
                        Else
                            openFile.InitialDirectory = Path.GetDirectoryName(m_settings.CustomerDB)
                            openFile.FileName = Path.GetFileNameWithoutExtension(m_settings.CustomerDB) & ".bak"
                        End If
                        openFile.Filter = String.Format(My.Resources.I18nFOpenQuotes.BackupDatabaseFilter, m_config.ProductName)
                    Else
                        If m_settings.CustomerDBBackup.EndsWith(".zip", StringComparison.CurrentCultureIgnoreCase) Then
                            openFile.InitialDirectory = Path.GetDirectoryName(m_settings.CustomerDBBackup)
                            openFile.FileName = Path.GetFileName(m_settings.CustomerDBBackup)
                        Else
                            openFile.InitialDirectory = Path.GetDirectoryName(m_settings.CustomerDB)
                            openFile.FileName = Path.GetFileNameWithoutExtension(m_settings.CustomerDB) & ".zip"
                        End If
                        openFile.Filter = String.Format(My.Resources.I18nFOpenQuotes.ZippedDatabaseFilter, m_config.ProductName)
                    End If
                    If openFile.ShowDialog(Me) = DialogResult.OK Then
                        fileName = openFile.FileName
                    End If
                End Using
                If Not String.IsNullOrEmpty(fileName) Then
                    ' Restoring from the file currently in use is refused.
                    If FileFunctions.IsPathSamePath(activeDB, fileName) Then
                        TaskDialog.Show(My.Resources.I18nFOpenQuotes.CannotRestoreWithCurrentDatabase, MsgBoxStyle.Exclamation, My.Resources.I18nFOpenQuotes.RestoreError)
                    Else
                        Dim tag As String = Now.ToString("mmddyyyy_Hh_Nn_Ss")
                        Dim activeDBName As String = Path.GetFileNameWithoutExtension(activeDB)
                        ' Names longer than 10 characters are replaced by CompanyEPCID followed by
                        ' "CustomerDB". An active name "Cust" (4 characters) gives
                        ' "Cust_<tag>_Auto.bak" in the active database's folder.
                        If Len(activeDBName) > 10 Then
                            backupFileName = String.Format("{0}CustomerDB_{1}_Auto.bak", m_config.CompanyEPCID, tag)
                        Else
                            backupFileName = String.Format("{0}_{1}_Auto.bak", activeDBName, tag)
                        End If
                        backupFileName = Path.Combine(Path.GetDirectoryName(activeDB), backupFileName)

                        Me.Cursor = Cursors.WaitCursor
                        ' A safety copy of the current database is taken before Restore; its
                        ' result, kept in backupOK, decides later cleanup.
                        backupOK = m_orderEngine.CustomerDbConnection.Backup(backupFileName, False)

                        restoreCode = m_orderEngine.CustomerDbConnection.Restore(fileName, False)
                        ' Result codes: 0 success, 1 zip without a valid backup, 2 not a customer
                        ' database, 3 wrong company database, 9 cancelled with no message, any
                        ' other value a generic failure.
                        Select Case restoreCode
                            Case 0
                                TaskDialog.Show(My.Resources.I18nFOpenQuotes.YourDatabaseWasSuccessfullyRestored, _
                                                MsgBoxStyle.Information, _
                                                My.Resources.I18nFOpenQuotes.DatabaseRestoredOK)
                            Case 1 ''not a database
                                TaskDialog.Show(My.Resources.I18nFOpenQuotes.TheZipFileYouSelectedDoesNotContainAValidCustomerDatabaseBackup, _
                                                MsgBoxStyle.Exclamation, _
                                                My.Resources.I18nFOpenQuotes.InvalidZipFile)
                            Case 2 ''not a database
                                TaskDialog.Show(My.Resources.I18nFOpenQuotes.TheDatabaseSelectedIsNotAValidCustomerDatabase, _
                                                MsgBoxStyle.Exclamation, _
                                                My.Resources.I18nFOpenQuotes.InvalidDatabase)
                            Case 3 ''not proper database partner code
                                TaskDialog.Show(String.Format(My.Resources.I18nFOpenQuotes.TheDatabaseSelectedIsNotAValid_0_CustomerDatabase, activeDBPartID), _
                                                MsgBoxStyle.Exclamation, _
                                                My.Resources.I18nFOpenQuotes.InvalidCustomerDatabase)
                                ' For code 3, the automatic copy is deleted if its backup failed.
                                ' backupFileName is blanked so the cleanup below skips it, and
                                ' this method is called again so the user can pick another file.
                                If Not backupOK AndAlso File.Exists(backupFileName) Then File.Delete(backupFileName)
                                backupFileName = String.Empty
                                RestoreCustomerDB()
                            Case 9 ''Cancelled
                            Case Else
                                ''Error
                                TaskDialog.Show(My.Resources.I18nFOpenQuotes.RestoreFailed, MsgBoxStyle.Exclamation, My.Resources.I18nFOpenQuotes.RestoreFailed)
                        End Select
                    End If
                End If
                ' Reached only on the branch that obtained exclusive mode, releasing it after the
                ' dialog and restore.
                m_orderEngine.CustomerDbConnection.DatabaseMode = DatabaseModeTypes.NonExclusive
            End If
        End If

        ' After any non-success result, a leftover automatic backup file is deleted when Backup
        ' reported failure; a successful safety copy is kept.
        If restoreCode <> 0 AndAlso Not backupOK AndAlso File.Exists(backupFileName) Then
            File.Delete(backupFileName)
        End If
        Me.Cursor = Cursors.Default

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        restoreCode = 4
        Me.Cursor = Cursors.Default
        HuntERR31.HuntERR31.ErrorIn("FOpenQuotes.RestoreCustomerDB", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "Show Quote Data In List View Control"
    ''' <summary>
    ''' Writes one column of a row. Index 0 is the item's own text, an existing subitem index is
    ''' overwritten, and any other index inserts a new subitem there. A new ListViewItem holds one
    ''' subitem, so writing columns 1, 2, 3 in order appends each one at the end. A null item is
    ''' ignored.
    ''' </summary>
    Private Sub UpdateListItemData(ByVal listitem As System.Windows.Forms.ListViewItem, ByVal index As Integer, ByVal value As String, ByVal foreColor As System.Drawing.Color)
        If listitem IsNot Nothing Then
            If index = 0 Then
                listitem.Text = value
                listitem.ForeColor = foreColor
            Else
                Dim item As ListViewItem.ListViewSubItem
                If index >= 1 AndAlso index < listitem.SubItems.Count Then
                    item = listitem.SubItems(index)
                    item.Text = value
                Else
                    item = New ListViewItem.ListViewSubItem(Nothing, value)
                    listitem.SubItems.Insert(index, item)
                End If
                item.ForeColor = foreColor
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills columns 1 to 17 of a row from a quote, all in one text color. The color is red when
    ''' the quote is in use or locked, blue when its number is among the imported quotes not yet
    ''' opened, and the system window text color otherwise.
    ''' </summary>
    Private Sub ShowQuoteInListItem(ByVal quote As IQuote, ByVal listItem As System.Windows.Forms.ListViewItem)
        On Error GoTo ErrHandler
        Dim foreColor As System.Drawing.Color
        If Not String.IsNullOrEmpty(quote.InUseBy) OrElse QuoteFunctions.IsLockQuote(quote) Then
            foreColor = System.Drawing.Color.Red
        ElseIf m_importedUnopenedQuoteNumbers.Contains(quote.QuoteNumber) Then
            foreColor = System.Drawing.Color.Blue
        Else
            foreColor = System.Drawing.SystemColors.WindowText
        End If

        'replacement customer
        Dim sCustomer As String = String.Empty
        ' Column 11 is filled only for replacement orders that have a TitanOrderNumber, prefixed
        ' by the first detail's Entity when details exist; Entity "E1" and number "T123" give "E1
        ' T123".
        If quote.IsReplacementOrder AndAlso Not String.IsNullOrEmpty(quote.TitanOrderNumber) Then
            If quote.Details.Count > 0 Then
                sCustomer = String.Format("{0} {1}", quote.Details(0).Entity, quote.TitanOrderNumber)
            Else
                sCustomer = quote.TitanOrderNumber
            End If
        End If

        listItem.ForeColor = foreColor
        UpdateListItemData(listItem, 1, quote.StatusDescription, foreColor) 'Description    
        UpdateListItemData(listItem, 2, quote.SoldTo.Name, foreColor) 'Sold To
        UpdateListItemData(listItem, 3, quote.Project, foreColor) 'Project
        UpdateListItemData(listItem, 4, quote.Reference, foreColor) 'Reference
        UpdateListItemData(listItem, 5, I18nFunctions.ConvertToCurrency(quote.NetTotal), foreColor) 'Total
        'quote date         
        UpdateListItemData(listItem, 6, String.Format("{0} {1}", quote.QuoteDate.ToShortDateString, quote.QuoteDate.ToShortTimeString), foreColor)
        UpdateListItemData(listItem, 7, quote.CustomerPO, foreColor) 'CustomerPO
        ' Fixed-width text, so character order matches numeric order for non-negative totals below
        ' 10,000,000; 1234.5 becomes "0001234.50".
        UpdateListItemData(listItem, 8, quote.NetTotal.ToString("0000000.00"), foreColor) 'net total hidden value
        ' yyyyMMddHHmmss text sorts in time order when compared as strings; column 15 uses the
        ' same form for the modified date.
        UpdateListItemData(listItem, 9, quote.QuoteDate.ToString("yyyyMMddHHmmss"), foreColor) 'quote date       hidden value
        UpdateListItemData(listItem, 10, quote.SalesmanName, foreColor) 'salesman name
        UpdateListItemData(listItem, 11, sCustomer, foreColor) 'Reference (for replacement order customer)
        UpdateListItemData(listItem, 12, quote.SoldTo.EndCustomerID, foreColor) 'EndCustomerID

        'this is pair of building type and construction type
        'eg: building type is 1 : commercial, construction type is 12 : metal stud
        'we need to parse out individually for listing display
        Dim lintConstruction As Integer = System.Convert.ToInt32(quote.ConstructionType)
        ' Values longer than two digits hold a building digit followed by a construction pair. 112
        ' gives BuildingType 1 and ConstructionType 12, which are written back into the quote, so
        ' a later call sees a two-digit value and does not split it again.
        If lintConstruction.ToString.Length > 2 Then
            quote.QuoteProject.BuildingType = DirectCast(Integer.Parse(lintConstruction.ToString.Substring(0, 1)), BuildingTypes)
            quote.ConstructionType = DirectCast(Integer.Parse(lintConstruction.ToString.Substring(1, 2)), ConstructionTypes)
        End If
        ' None shows an empty cell instead of the enum text.
        If quote.ConstructionType <> ConstructionTypes.None Then
            UpdateListItemData(listItem, 13, EnumerationFunctions.GetText(Of ConstructionTypes)(quote.ConstructionType), foreColor) 'Construction type
        Else
            UpdateListItemData(listItem, 13, String.Empty, foreColor) 'Construction type
        End If

        'modified date
        UpdateListItemData(listItem, 14, String.Format("{0} {1}", quote.ModifiedDate.ToShortDateString, quote.ModifiedDate.ToShortTimeString), foreColor)
        UpdateListItemData(listItem, 15, quote.ModifiedDate.ToString("yyyyMMddHHmmss"), foreColor) 'modified date hidden value
        UpdateListItemData(listItem, 16, I18nFunctions.ConvertToCurrency(quote.TotalGross), foreColor) 'gross total
        UpdateListItemData(listItem, 17, quote.TotalDiscount.ToString("0.00"), foreColor) 'discount total

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FOpenQuotes.ShowQuoteInListItem(quote,listItem)", New Object() {quote, listItem}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "Summary Totals In Status Bar"
    ''' <summary>
    ''' Counts quotes and orders and sums their NetTotal separately across m_quotes, then raises
    ''' StatusUpdate with the two formatted lines. An empty list reports zero counts and zero
    ''' totals.
    ''' </summary>
    Private Sub RefreshStatusBar()
        Dim mintOrders As Integer
        Dim mdblOrders As Double
        Dim mintQuotes As Integer
        Dim mdblQuotes As Double
        On Error GoTo ErrHandler
        For Each quote As IQuote In m_quotes
            If quote.IsOrder Then
                mintOrders += 1
                mdblOrders += quote.NetTotal
            Else
                mintQuotes += 1
                mdblQuotes += quote.NetTotal
            End If
        Next quote
        RaiseEvent StatusUpdate(Me, New StatusUpdateEventArgs(My.Resources.I18nFOpenQuotes.TotalsForCurrentList, _
                                                              String.Format(My.Resources.I18nFOpenQuotes.Quotes, mintQuotes, mdblQuotes), _
                                                              String.Format(My.Resources.I18nFOpenQuotes.Orders, mintOrders, mdblOrders), _
                                                              String.Empty, String.Empty))

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FOpenQuotes.RefreshStatusBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
#End Region

#Region " Show Quote "
    ''' <summary>
    ''' Opens an existing quote, using the default new-quote type from settings.
    ''' </summary>
    Private Sub ShowQuote(ByVal quoteNumber As String)
        ShowQuote(quoteNumber, QQContainer.Settings.DefaultNewQuoteType)
    End Sub

    ''' <summary>
    ''' Starts a new quote of the given type, with no quote number.
    ''' </summary>
    Private Sub ShowQuote(ByVal newQuoteType As DefaultNewQuoteTypes)
        ShowQuote(Nothing, newQuoteType)
    End Sub

    ''' <summary>
    ''' Opens the quote window beside this list: FQuote_NU outside the USA, FQuote otherwise. With no
    ''' quote number the window starts a new quote of newQuoteType. Its closing refreshes this list.
    ''' </summary>
    Private Sub ShowQuote(ByVal quoteNumber As String, ByVal newQuoteType As DefaultNewQuoteTypes)
        On Error GoTo ErrHandler

        Dim quote As IQuote = Nothing
        ' Only a non-empty number looks the quote up in m_quotes; otherwise quote stays Nothing.
        If Not String.IsNullOrEmpty(quoteNumber) Then quote = m_quotes(quoteNumber)

        Dim quoteForm As Form
        If m_settings.nonUSA Then
            quoteForm = New FQuote_NU(quote, newQuoteType)
        Else
            quoteForm = New FQuote(quote, newQuoteType)
        End If
        AddHandler quoteForm.FormClosing, AddressOf OnFQuoteFormClosing
        ' Taking this form's MdiParent places the quote window in the same MDI container as the
        ' list.
        quoteForm.MdiParent = Me.MdiParent
        quoteForm.Show()
        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FOpenQuotes.ShowQuote(quoteNumber,newQuoteType)", New Object() {quoteNumber, newQuoteType}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "Help "

    ''' <summary>
    ''' Hides help entries that cannot work and fills company and product names into the menu text.
    ''' ConfigureWarrantyMenu and ConfigureSalesSupportMenu run before the separators are set,
    ''' because separator visibility depends on the items those methods show or hide.
    ''' </summary>
    Private Sub ConfigureHelpMenu()
        On Error GoTo ErrHandler
        ' When ShowHelp(Me, -1) returns False, the help contents, search, first separator and
        ' toolbar help button are hidden.
        If Not QuickQuote.UIManager.HelpFunctions.ShowHelp(Me, -1) Then
            uxHelpContentsMenuItem.Available = False
            uxHelpSearchMenuItem.Available = False
            uxHelpSeparator1.Available = False
            uxToolBarHelpButton.Available = False
        End If

        uxHelpReleaseNotesMenuItem.Available = ControlFunctions.ConfigureReleaseNotesMenu(uxHelpReleaseNotesMenuItem)

        uxHelpTechSupportSendEmailMenuItem.Text = String.Format(My.Resources.I18nFOpenQuotes.SendAnEMailTo_0_1_TechSupport, m_config.CompanyShortName, m_config.ProductName)

        ConfigureWarrantyMenu()
        ConfigureSalesSupportMenu()
        ' Each separator shows only when at least one of the items it checks is available.
        uxHelpSeparator3.Available = uxHelpCatalogSupportMenuItem.Available OrElse uxHelpWarrantyMenuItem.Available
        uxToolBarSeparator5.Available = uxToolBarHelpButton.Available OrElse uxToolBarWarrantyDropDownButton.Available

        uxHelpAboutMenuItem.Text = String.Format(My.Resources.I18nFOpenQuotes.About_0_1_, m_config.CompanyShortName, m_config.ProductName)

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FOpenQuotes.ConfigureHelpMenu", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds the catalog support submenu with one entry per catalog. Click handlers are removed
    ''' from the old entries before Clear, so repeated rebuilds leave no discarded item wired to
    ''' OnHelpSalesSupportClick.
    ''' </summary>
    Private Sub ConfigureSalesSupportMenu()
        On Error GoTo ErrHandler
        Dim menuItem As ToolStripMenuItem

        For Each item As ToolStripMenuItem In uxHelpCatalogSupportMenuItem.DropDownItems
            RemoveHandler item.Click, AddressOf OnHelpSalesSupportClick
        Next

        uxHelpCatalogSupportMenuItem.DropDownItems.Clear()

        ' For each catalog, "&" in the name is doubled so it shows as a literal ampersand instead
        ' of marking a mnemonic. The ICatalog stored in Tag is what the click handler receives
        ' through the menu item.
        For Each catalog As ICatalog In m_catalogManager.Catalogs
            ' For Each Catalog...
            menuItem = New ToolStripMenuItem

            ' Add the catalog's Name as the menu item's Text, set the menu item's Tag to the catalog object itself,
            ' and add a Click event handler
            menuItem.Text = Replace(catalog.CatalogConfig.CatalogName, "&", "&&")
            menuItem.Tag = catalog
            AddHandler menuItem.Click, AddressOf OnHelpSalesSupportClick

            ' Add the menu item to the Sales Support drop-down menu
            uxHelpCatalogSupportMenuItem.DropDownItems.Add(menuItem)
        Next

        ' With no catalogs the submenu is hidden, which can also hide uxHelpSeparator3 in
        ' ConfigureHelpMenu.
        uxHelpCatalogSupportMenuItem.Available = uxHelpCatalogSupportMenuItem.DropDownItems.Count > 0

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FOpenQuotes.ConfigureSalesSupportMenu", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
#End Region

End Class
