Imports CustomControls.TaskDialog
Imports EltaVex.Tools
Imports EltaVex.QuickQuote.Api.Shared
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager

Partial Friend Class FOpenQuotes
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

#Region " IMdiChildToolStrip "

#End Region

#Region " Controls "

#End Region

#Region " Private Members "

#End Region

#Region " Private Methods "

    Private Sub RefreshListOfQuotes(Optional ByVal quoteNumber As String = "")
        On Error GoTo ErrorHandler

        Dim thisItem As ListViewItem
        Dim selectedIndex As Integer = -1
        Dim selectedID As String = String.Empty

        'Flag that a listview of quotes is happening
        m_refreshingListOfQuotes = True

        'check to see which item is selected
        If Not String.IsNullOrEmpty(quoteNumber) Then
            ' This key must match the "#" + quote number form used for item names below, or
            ' ContainsKey will not find the quote.
            selectedID = String.Format("#{0}", quoteNumber)
        Else
            'Note this wont loop more than once, but i wanted it in a FOR EACH loop because i like how that looks
            For Each item As ListViewItem In uxQuotesListView.SelectedItems
                ' Specifies which item was selected
                selectedIndex = item.Index
                ' With several items selected, the last one in SelectedItems wins. selectedIndex
                ' is kept so that a deleted selection falls back to the same row position.
                selectedID = item.Name
            Next
        End If

        'Refresh the listview of quotes
        Me.Cursor = Cursors.WaitCursor

        uxQuotesListView.BeginUpdate()
        uxQuotesListView.Items.Clear()
        ' Sorting is switched off while items are added, so the list is sorted once at the end
        ' with the comparer's order.
        uxQuotesListView.Sorting = SortOrder.None

        For Each thisQuote In m_quotes
            thisItem = New ListViewItem()

            'Note that the GUID is not sorted properly in a esistinglig list.
            'so we alsouse the quote number (most recent at top) as the key
            thisItem.Name = "#" & thisQuote.QuoteNumber
            thisItem.Text = thisQuote.QuoteNumber
            thisItem.ImageKey = String.Empty
            ShowQuoteInListItem(thisQuote, thisItem)
            thisItem.Selected = False
            uxQuotesListView.Items.Add(thisItem)
        Next

        uxQuotesListView.Sorting = m_listViewComparer.SortOrder
        uxQuotesListView.ListViewItemSorter = m_listViewComparer
        uxQuotesListView.Sort()

        thisItem = Nothing

        ' Selection is restored by key first. Failing that, it goes to the previous row index, or
        ' to row 0 if that index is now past the end or there was none. An empty list selects
        ' nothing.
        If uxQuotesListView.Items.ContainsKey(selectedID) Then
            thisItem = uxQuotesListView.Items(selectedID)
        End If

        If thisItem Is Nothing Then
            If uxQuotesListView.Items.Count > 0 Then
                'If there is no selected item,then select the first item in the list
                If selectedIndex >= uxQuotesListView.Items.Count OrElse selectedIndex = -1 Then
                    selectedIndex = 0
                End If
                thisItem = uxQuotesListView.Items(selectedIndex)
            End If
        End If

        If thisItem IsNot Nothing Then
            thisItem.Selected = True
            thisItem.EnsureVisible()
        End If

        uxQuotesListView.Refresh()

        RefreshStatusBar()

        'Flag that a listview of quotes is not ahppening
        uxQuotesListView.EndUpdate()

        m_refreshingListOfQuotes = False

        Me.Cursor = Cursors.Default

        Return

ErrorHandler:

        If ErrMustStop Then Resume

        Me.Cursor = Cursors.Default

        uxQuotesListView.EndUpdate()

        m_refreshingListOfQuotes = False

        ErrorIn("FOpenQuotes.RefreshListOfQuotes(quoteNumber)", quoteNumber)

    End Sub

    Private Sub PopulateFilterCombos()
        On Error GoTo ErrorHandler

        ' nonUSA decides which of the two filter objects is used. The same test is repeated in the
        ' sales rep and customer loaders.
        If m_settings.nonUSA() Then
            m_quoteListFilter_NU.LoadCurrentFilter()
        Else
            m_quoteListFilter.LoadCurrentFilter()
        End If
        Return

ErrorHandler:

        If ErrMustStop Then Resume

        ErrorIn("FOpenQuotes.PopulateFilterCombos")
    End Sub

    Private Sub PopulateSalesRepsCombo()
        On Error GoTo ErrorHandler
        'Clear the combo entries and add the (All) entry
        If m_settings.nonUSA() Then
            m_quoteListFilter_NU.UpdateSalesRepList()
        Else
            m_quoteListFilter.UpdateSalesRepList()
        End If

        Return

ErrorHandler:

        If ErrMustStop Then Resume

        ErrorIn("FOpenQuotes.PopulateSalesRepsCombo")
    End Sub

    Private Sub PopulateCustomersCombo()
        On Error GoTo ErrorHandler


        If m_settings.nonUSA() Then
            m_quoteListFilter_NU.UpdateCustomerList()
        Else
            m_quoteListFilter.UpdateCustomerList()

        End If
        Return

ErrorHandler:

        If ErrMustStop Then Resume

        ErrorIn("FOpenQuotes.PopulateCustomersCombo")
    End Sub

#End Region

#Region " Save As Method "

    Private Sub CloneSelectedQuote()
        On Error GoTo ErrorHandler

        If uxQuotesListView.FocusedItem IsNot Nothing Then
            ' Cloning works on the focused item, not on the selection. The collection and list are
            ' reloaded whatever the dialog returns.
            Using frmSave As New FSaveAs(m_quotes(GetQuoteNumberFromKey(uxQuotesListView.FocusedItem.Name)))
                frmSave.ShowDialog(Me)
            End Using

            'Reload the list of quotes
            RefreshQuotesCollection()
            RefreshListOfQuotes()
        End If
        Return

ErrorHandler:

        If ErrMustStop Then Resume

        ErrorIn("FOpenQuotes.CloneSelectedQuote")
    End Sub

#End Region

#Region " Delete Methods "

    Private Function GetQuoteNumberFromKey(ByVal listViewItemKey As String) As String
        On Error GoTo ErrorHandler

        ' This drops the leading "#" from an item key, e.g. "#10452" gives "10452". An empty key
        ' gives an empty string.
        Return Mid(listViewItemKey, 2)

ErrorHandler:

        If ErrMustStop Then Resume

        ErrorIn("FOpenQuotes.GetQuoteNumberFromKey(listViewItemKey)", listViewItemKey)

    End Function

    Private Sub DeleteSelectedQuotes()
        On Error GoTo ErrorHandler

        '  This routine will delete a selected quote from the list in the quote
        '  collection.  The selected row of quote data will be removed from the
        '  Access Quote DB

        'Figure Out which messages to show
        Dim quoteList As New List(Of String)()

        Dim selectedWorkOrderCount As Integer
        Dim selectedQuoteCount As Integer

        Dim quoteNumber As String

        Dim selectionType As UIManager.Enumerations.EQuoteSelectionTypes

        Dim oplog As EltaVex.QuickQuote.Interfaces.OrderEngine.IOperationLog

        'Offer to Delete the selected Quote
        For Each item As ListViewItem In uxQuotesListView.SelectedItems
            quoteNumber = GetQuoteNumberFromKey(item.Name)

            'Add it to the list of quotes
            quoteList.Add(quoteNumber)

            'Add it to the work order or the quote count so we know
            'if it will be a work order or just a quote, or an assortment
            If m_quotes(quoteNumber).IsOrder Then
                selectedWorkOrderCount += 1
            Else
                selectedQuoteCount += 1
            End If
        Next

        ' An all-orders selection is tested first, then an all-quotes one. Anything else counts as
        ' mixed. The counts come from IsOrder on each quote.
        If selectedWorkOrderCount = quoteList.Count Then
            If quoteList.Count = 1 Then
                selectionType = UIManager.Enumerations.EQuoteSelectionTypes.SingleOrder
            Else
                selectionType = UIManager.Enumerations.EQuoteSelectionTypes.MultipleOrders
            End If
        ElseIf selectedQuoteCount = quoteList.Count Then
            If quoteList.Count = 1 Then
                selectionType = UIManager.Enumerations.EQuoteSelectionTypes.SingleQuote
            Else
                selectionType = UIManager.Enumerations.EQuoteSelectionTypes.MultipleQuotes
            End If
        Else
            selectionType = UIManager.Enumerations.EQuoteSelectionTypes.MixedOrderAndQuotes
        End If

        Dim quoteOrQuoteDescription As String
        ' More than 10 quotes shows only the count. From 2 to 10, each number goes on its own
        ' line. A single quote shows its number.
        If quoteList.Count > 10 Then
            quoteOrQuoteDescription = String.Format(QuoteFunctions.GetUIString(UIManager.Enumerations.EQuoteMessages.ConfirmQuoteDeletionMany, selectionType), CStr(quoteList.Count))
        ElseIf quoteList.Count > 1 AndAlso quoteList.Count <= 10 Then
            quoteOrQuoteDescription = _
                String.Format(QuoteFunctions.GetUIString(UIManager.Enumerations.EQuoteMessages.ConfirmQuoteDeletion, selectionType), vbCrLf, Join(quoteList.ToArray(), vbCrLf))
        Else
            'Only show the quote number
            quoteOrQuoteDescription = String.Format(QuoteFunctions.GetUIString(UIManager.Enumerations.EQuoteMessages.ConfirmSingleQuoteDeletion, selectionType), quoteList(0))
        End If


        If TaskDialog.Show(quoteOrQuoteDescription, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then

            ' One log object serves every quote. LogDate and QuoteNumber are reset on each pass,
            ' and StoreNew writes one entry per quote, whether or not the removal succeeded.
            oplog = m_orderEngine.CreateOperationLog()
            oplog.OpType = My.Resources.I18nFOpenQuotes.Delete
            oplog.Salesman = m_settings.UserName

            'Delete all the quotes
            Me.Cursor = Cursors.WaitCursor

            uxQuotesListView.BeginUpdate()
            For Each quoteNumber In quoteList
                oplog.LogDate = Now()
                oplog.QuoteNumber = quoteNumber
                ' Remove returns False when another user holds the quote. The list row and the
                ' imported-unopened entry are then left in place.
                If m_quotes.Remove(quoteNumber) Then
                    ' List items are keyed "#" + quote number, so the key is rebuilt here.
                    uxQuotesListView.Items.RemoveByKey(String.Format("#{0}", quoteNumber))
                    m_importedUnopenedQuoteNumbers.Remove(quoteNumber)
                    oplog.OpSuccessful = True
                Else
                    TaskDialog.Show(String.Format(My.Resources.I18nFOpenQuotes.UnableToDeleteTheQuote_0_ItIsLockedByAnotherUser, quoteNumber), MsgBoxStyle.Exclamation)
                    oplog.OpSuccessful = False
                    oplog.AddDetail(My.Resources.I18nFOpenQuotes.QuoteWasLockedByAnotherUser)
                End If
                oplog.StoreNew()
            Next
            uxQuotesListView.EndUpdate()

            Me.Cursor = Cursors.Default
        End If
        oplog = Nothing
        'Repopulate the customers and sales reps combos
        PopulateCustomersCombo()
        PopulateSalesRepsCombo()
        uxQuotesListView.Focus()

        'Update the Edit and file menu, as well as the toolbar
        'since we dont know when the quote listview gets focus in Windows Forms
        RefreshToolbarsAndMenus()
        ' Clean the status Bar
        RefreshStatusBar()
        Return

ErrorHandler:

        If ErrMustStop Then Resume

        Me.Cursor = Cursors.Default

        ErrorIn("FOpenQuotes.DeleteSelectedQuotes")
    End Sub

#End Region

#Region " MRU Methods "

    Private Sub GetMRUList()
        On Error GoTo ErrorHandler

        '  This function will read the MRU information from the Quote INI file
        '  and set the menu entries for the File menu

        ' Find out how many entries are in the MRU list
        Dim mruEntry As Int32
        Dim numMRUEntries As Int32 = 0

        Const accessKeyCaption As String = "&"

        Dim keyName As String = Me.Name
        Dim mruStr As String
        Dim mruTag As String
        Dim mruMenuItem As ToolStripMenuItem = Nothing

        ' There are exactly four MRU slots. Text and tag are read from settings under the form's
        ' Name as "MRU1".."MRU4" and "MRUTAG1".."MRUTAG4".
        For mruEntry = 1 To 4
            'Try to read the MRU string from the INI file
            mruStr = m_settings.ReadProgramSetting(keyName, "MRU" & mruEntry)
            mruTag = m_settings.ReadProgramSetting(keyName, "MRUTAG" & mruEntry)
            Select Case mruEntry
                Case 1 : mruMenuItem = uxFileMRU1MenuItem
                Case 2 : mruMenuItem = uxFileMRU2MenuItem
                Case 3 : mruMenuItem = uxFileMRU3MenuItem
                Case 4 : mruMenuItem = uxFileMRU4MenuItem
            End Select
            If String.IsNullOrEmpty(mruStr) Then
                mruMenuItem.Text = String.Empty
                mruMenuItem.Visible = False
                mruMenuItem.Tag = Nothing
            Else
                'Escape the & character so it won't underline the next letter
                mruMenuItem.Text = String.Format(accessKeyCaption & "{0}. {1}", mruEntry, Replace(mruStr, accessKeyCaption, accessKeyCaption & accessKeyCaption))
                mruMenuItem.Visible = True
                ' The tag carries the MRUTAG value, which is separate from the displayed text.
                mruMenuItem.Tag = mruTag
                numMRUEntries += 1
            End If
        Next

        ' Set the MRUSeperator property based on whether there are items in the MRU list or not
        uxFileSeparator4.Visible = (numMRUEntries > 0)
        Return

ErrorHandler:

        If ErrMustStop Then Resume

        ErrorIn("FOpenQuotes.GetMRUList")
    End Sub

#End Region

#Region " Select/Deselect All Quotes "

    Private Sub SelectAllQuotes()
        On Error GoTo ErrorHandler

        For Each item As ListViewItem In uxQuotesListView.Items
            item.Selected = True
            item.EnsureVisible()
        Next
        RefreshToolbarsAndMenus()
        Return

ErrorHandler:

        If ErrMustStop Then Resume

        ErrorIn("FOpenQuotes.SelectAllQuotes")
    End Sub

    Private Sub DeselectAllQuotes()
        On Error GoTo ErrorHandler

        For Each item As ListViewItem In uxQuotesListView.Items
            item.Selected = False
        Next
        uxQuotesListView.Refresh()
        RefreshToolbarsAndMenus()
        Return

ErrorHandler:

        If ErrMustStop Then Resume

        ErrorIn("FOpenQuotes.DeselectAllQuotes")
    End Sub

#End Region

#Region " Database Functions "

    Private Sub RestoreQuotesDB()
        On Error GoTo ErrorHandler

        'Tasks...
        Dim result As Integer

        'Variables
        Dim backedUp As Boolean
        Dim backupFileDate As String

        Dim quotesDBFullPathAndName As String = String.Empty

        Dim quotesDBCompanyID As String = String.Empty

        Dim companyBakFilename As String = String.Empty

        Dim fileSelected As String = String.Empty
        Dim backupFilename As String

        Dim productName As String


        ' When the connection cannot restore, only a message is shown and the database mode is
        ' never changed.
        If Not m_orderEngine.QuotesDbConnection.CanRestore Then
            Dim msg = My.Resources.I18nFOpenQuotes.TheQuotesDatabaseMustBeRestoredManuallyPleaseContactYourSystemAdministrator
            TaskDialog.Show(msg, MsgBoxStyle.Exclamation)
        Else

            'make sure everybody is out of the database

            'Turn on local error handling
            On Error Resume Next 'Never resume immediately ON ERROR ERRORS

            'Get the database read-write
            m_orderEngine.QuotesDbConnection.DatabaseMode = DatabaseModeTypes.dbReadWrite

            'Did we get an error trying to get the database read-write
            Dim dbIsNotUsed As Boolean = (Err.Number = 0)

            ' Switching to read-write is the only check that nobody else is connected. Err.Number
            ' and Err.Description must be read here, before On Error GoTo resets the Err object.
            Dim dbErrMsg = Err.Description

            'Turn ON ERROR ROUTINE
            On Error GoTo ErrorHandler

            'Did we get a database error
            If Not dbIsNotUsed Then
                'show a message

                Dim msg = "{1}{0}{0}{2}{3}"
                ' The text after the intro is cut just past the first blank line of the error
                ' description. For "PC1\nPC2\n\nmore" InStr finds the pair at 8, so Left keeps 9
                ' characters, "PC1\nPC2\n\n", and the tail is dropped.
                msg = String.Format(msg, vbLf, _
                                    My.Resources.I18nFOpenQuotes.TheQuoteDatabaseCannotBeRestoredAtThisTimeBecauseThereAreNetworkConnectionsFromTheFollowingComputers, _
                                    Strings.Left(dbErrMsg, InStr(1, dbErrMsg, vbLf & vbLf, CompareMethod.Binary) + 1), _
                                    My.Resources.I18nFOpenQuotes.PleaseTryAgainLaterWhenYouAreTheOnlyOneUsingTheDatabase)
                TaskDialog.Show(msg, MsgBoxStyle.Exclamation)
            Else

                'Is the database ready to store
                Dim restoreDbFile As Boolean = False
                ' The file dialog repeats until a usable file is picked. Cancel leaves
                ' restoreDbFile False, and nothing is backed up or restored.
                Do While Not restoreDbFile
                    quotesDBFullPathAndName = m_settings.MIDEVIOOrderEngineMDB
                    quotesDBCompanyID = m_config.CompanyDatabaseID
                    productName = m_config.ProductName()

                    'Lets see if there is a backup file
                    Using fileDialog As New OpenFileDialog()
                        fileDialog.Title = String.Format(My.Resources.I18nFOpenQuotes.Restore_0_Database, productName)

                        'Specify the File to look for
                        fileDialog.CheckFileExists = True

                        If Not String.IsNullOrEmpty(m_settings.MIDEVIOOrderEngineMDBBackup) Then
                            'set the initial directory and filename
                            fileDialog.InitialDirectory = System.IO.Path.GetDirectoryName(m_settings.MIDEVIOOrderEngineMDBBackup)
                            fileDialog.FileName = System.IO.Path.GetFileName(m_settings.MIDEVIOOrderEngineMDBBackup)

                            ' The filter follows the extension of the last backup path, compared
                            ' case-insensitively.
                            If 0 = StrComp(System.IO.Path.GetExtension(m_settings.MIDEVIOOrderEngineMDBBackup), ".zip", CompareMethod.Text) Then
                                'set the filter for zip
                                fileDialog.Filter = String.Format(My.Resources.I18nFOpenQuotes.ZippedDatabaseFilter, productName)
                            Else
                                'set the filter for bak
                                fileDialog.Filter = String.Format(My.Resources.I18nFOpenQuotes.BackupDatabaseFilter, productName)
                            End If
                        Else

                            fileDialog.InitialDirectory = System.IO.Path.GetDirectoryName(m_settings.MIDEVIOOrderEngineMDB)
                            ' With no stored backup path, the dialog opens next to the live
                            ' database and suggests its name with .bak, e.g. "Quotes.mdb" gives
                            ' "Quotes.bak".
                            fileDialog.FileName = String.Format("{0}.bak", System.IO.Path.GetFileNameWithoutExtension(m_settings.MIDEVIOOrderEngineMDB))

                            'set the filter for bak
                            fileDialog.Filter = String.Format(My.Resources.I18nFOpenQuotes.ZipBackupDatabaseFilter, productName, productName, productName)
                        End If

                        If (fileDialog.ShowDialog(Me) = DialogResult.OK) Then
                            fileSelected = fileDialog.FileName
                        Else
                            'DO NOT RESTORE
                            fileSelected = String.Empty
                            Exit Do
                        End If
                    End Using
                    'We got a file to restore
                    If Not String.IsNullOrEmpty(fileSelected) Then
                        Dim extension As String
                        extension = System.IO.Path.GetExtension(fileSelected)

                        'Is the file a zip file
                        Dim fileExtention As String
                        ' The extension is normalised to lower case. Any extension other than
                        ' .bak, .mdb or .zip leaves this empty.
                        fileExtention = String.Empty
                        If String.Equals(extension, ".bak", System.StringComparison.OrdinalIgnoreCase) Then
                            fileExtention = ".bak"
                        ElseIf String.Equals(extension, ".mdb", System.StringComparison.OrdinalIgnoreCase) Then
                            fileExtention = ".mdb"
                        ElseIf String.Equals(extension, ".zip", System.StringComparison.OrdinalIgnoreCase) Then
                            fileExtention = ".zip"
                        End If

                        If String.Equals(fileExtention, ".zip", System.StringComparison.OrdinalIgnoreCase) Then
                            'Unzip it to the temp folder
                            Dim tempFolder = System.IO.Path.Combine(m_config.ApplicationTempFolder, System.IO.Path.GetFileNameWithoutExtension(fileSelected))
                            ' The zip is extracted into a temp subfolder named after the zip file.
                            ' Only a zip holding exactly one file replaces fileSelected. Otherwise
                            ' the zip path itself goes on to the checks below.
                            Dim zippedFileNames As List(Of String) = ZipFunctions.UnzipFileToFolder(fileSelected, tempFolder)
                            If zippedFileNames.Count = 1 Then
                                fileSelected = zippedFileNames(0)
                                backupFilename = System.IO.Path.GetFileName(fileSelected)
                            End If
                        End If

                        'quotesDBFullPathAndName
                        'is the same database as the removable media
                        If FileFunctions.IsPathSamePath(quotesDBFullPathAndName, fileSelected) Then
                            ' Restoring over the live database file is refused, and the loop asks
                            ' again.
                            TaskDialog.Show(My.Resources.I18nFOpenQuotes.TheFileYouSelectedIsTheCurrentQuoteDatabasePleaseSelectOrEnterTheNameOfADifferentQuoteDatabase, MsgBoxStyle.Exclamation)
                        ElseIf Not m_orderEngine.IsValidAccessQuotesDatabase(fileSelected) Then
                            'This is not a accss2oederengine db
                            TaskDialog.Show(My.Resources.I18nFOpenQuotes.YouSelectedAFileWhichDoesNotAppearToContainAQuoteDatabasePleaseSelectOrEnterTheNameOfAQuoteDatabase, MsgBoxStyle.Exclamation)
                        Else
                            'we have a MDB selected
                            restoreDbFile = True
                        End If
                    End If
                Loop

                If restoreDbFile Then

                    ' The auto-backup name is built from this pattern. A database file named
                    ' "Quotes" (6 characters) gives "Quotesoedata_<MMddyyyy_HH_mm_ss>_Auto.bak"
                    ' beside the live database. A name over 10 characters is replaced by
                    ' CompanyEPCID.
                    companyBakFilename = "{0}oedata_{1}_Auto.bak"
                    backupFileDate = Now.ToString("MMddyyyy_HH_mm_ss")
                    Dim companyDB As String

                    companyDB = System.IO.Path.GetFileNameWithoutExtension(quotesDBFullPathAndName)

                    'If the company database is longer the 10 characters then use the company ID
                    'Otherwise only use the companyDB name
                    If Len(companyDB) > 10 Then
                        companyBakFilename = String.Format(companyBakFilename, m_config.CompanyEPCID, backupFileDate)
                    Else
                        companyBakFilename = String.Format(companyBakFilename, companyDB, backupFileDate)
                    End If

                    companyBakFilename = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(quotesDBFullPathAndName), companyBakFilename)

                    'backup the database with a .bak file type
                    backedUp = m_orderEngine.QuotesDbConnection.Backup(companyBakFilename, False)

                    'Change the cursor
                    Me.Cursor = Cursors.WaitCursor

                    result = TaskDialog.Show(My.Resources.I18nFOpenQuotes.BackupCurrentDBBeforeRestore, _
                                             MsgBoxStyle.YesNoCancel, _
                                             My.Resources.I18nFOpenQuotes.RestoreQuoteDatabase)

                    Dim backupResult As Boolean

                    Select Case result
                        Case MsgBoxResult.No

                        ' Cancel must put the database back to read-only before leaving, because
                        ' this Return skips the read-only reset at the end of the method.
                        Case MsgBoxResult.Cancel
                            m_orderEngine.QuotesDbConnection.DatabaseMode = DatabaseModeTypes.dbReadOnly
                            Me.Cursor = Cursors.Default
                            Return

                        Case MsgBoxResult.Yes
                            Dim zipFile As String
                            'backupFilename
                            zipFile = String.Format("{0}oedata_{1}.zip", companyDB, backupFileDate)
                            zipFile = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(quotesDBFullPathAndName), zipFile)
                            backupResult = m_orderEngine.QuotesDbConnection.Backup(zipFile, True)
                            ' A failed zip backup aborts the restore. The database goes back to
                            ' read-only, as on Cancel.
                            If Not backupResult Then
                                TaskDialog.Show(My.Resources.I18nFOpenQuotes.BackupOfDatabaseFailed, MsgBoxStyle.OkOnly, My.Resources.I18nFOpenQuotes.DatabaseBackupError)
                                m_orderEngine.QuotesDbConnection.DatabaseMode = DatabaseModeTypes.dbReadOnly
                                Me.Cursor = Cursors.Default
                                Return
                            End If
                    End Select


                    ' Result codes: 0 restored, 1 bad zip, 2 not a quotes database, 3 wrong
                    ' company, 9 ignored. Any other value reports a generic failure.
                    result = m_orderEngine.QuotesDbConnection.Restore(fileSelected, _
                                                                      False)
                    Select Case result
                        Case 0
                            TaskDialog.Show(My.Resources.I18nFOpenQuotes.YourDatabaseWasSuccessfullyRestored, MsgBoxStyle.Information, My.Resources.I18nFOpenQuotes.DatabaseRestoreOK)
                            ' After a successful restore, FUpdateDatabase runs on the restored
                            ' file. The engine, quote collection and list are reloaded only after
                            ' that.
                            Using frmUpdate As New FUpdateDatabase(False)
                                frmUpdate.RunUpdate(Me)
                            End Using

                            'Refresh the order engine and all
                            MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Refresh()

                            'Reload the list of quotes
                            RefreshQuotesCollection()
                            RefreshListOfQuotes()

                        Case 1
                            TaskDialog.Show(My.Resources.I18nFOpenQuotes.TheZipFileYouSelectedDoesNotContainAValidDatabaseBackup, MsgBoxStyle.Exclamation, My.Resources.I18nFOpenQuotes.InvalidZipFile)

                        Case 2
                            TaskDialog.Show(My.Resources.I18nFOpenQuotes.TheDatabaseSelectedIsNotAValidQuotesDatabase, MsgBoxStyle.Exclamation, My.Resources.I18nFOpenQuotes.InvalidDatabase)

                        Case 3
                            TaskDialog.Show(String.Format(My.Resources.I18nFOpenQuotes.TheDatabaseSelectedIsNotAValid_0_QuotesDatabase, quotesDBCompanyID), MsgBoxStyle.Exclamation, My.Resources.I18nFOpenQuotes.InvalidQuotesDatabase)

                            'Do we need to delte the backup
                            If Not backedUp AndAlso System.IO.File.Exists(companyBakFilename) Then
                                System.IO.File.Delete(companyBakFilename)
                            End If
                            companyBakFilename = String.Empty
                            ' Code 3 removes this attempt's auto-backup, then starts the whole
                            ' restore again so the user can pick another file.
                            RestoreQuotesDB()
                        Case 9
                            'Do nothing
                        Case Else
                            TaskDialog.Show(My.Resources.I18nFOpenQuotes.RestoreFailed, MsgBoxStyle.Exclamation, My.Resources.I18nFOpenQuotes.RestoreFailed)
                    End Select

                End If
                'Get the database read-only simply to make sure some shmuck doesnt leave the database in read-write mode
                m_orderEngine.QuotesDbConnection.DatabaseMode = DatabaseModeTypes.dbReadOnly
            End If
        End If

        'If we restored success then don't delete the current DB.bak file
        If result <> 0 Then
            ' result stays 0 on every path that never called Restore, so no cleanup happens there.
            If Not backedUp AndAlso System.IO.File.Exists(companyBakFilename) Then
                System.IO.File.Delete(companyBakFilename)
            End If
        End If
        Me.Cursor = Cursors.Default
        Return

ErrorHandler:
        'Note for debugging
        If ErrMustStop Then Resume

        'restoreDBErr
        result = 4


        Me.Cursor = Cursors.Default

        ErrorIn("FOpenQuotes.RestoreQuotesDb")
    End Sub

#End Region

#Region " Print Selected Quotes "

    Private Sub PrintSelectedQuotes()
        On Error GoTo ErrorHandler

        'Get a list of the selected quotes
        Dim quotes As New List(Of EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote)()
        Dim thisQuote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote
        For Each item As ListViewItem In uxQuotesListView.SelectedItems
            thisQuote = m_quotes(GetQuoteNumberFromKey(item.Name))
            If thisQuote IsNot Nothing Then
                ' Only quotes with line items, or service cases, are printed. The rest are skipped
                ' silently when others in the selection can print.
                If thisQuote.Details.Count > 0 OrElse thisQuote.IsServiceCase Then
                    quotes.Add(thisQuote)
                End If
            End If
        Next

        'If no quotes selected then tell them to open a quote
        'User must highlight more then 1 case and select ctrl+p in order to print multiple quotes in one running session
        If quotes.Count > 1 Then
            ReportFunctions.PrintQuotes(Me, quotes, ReportFunctions.EPrintMethods.ShowDialog)

        ElseIf quotes.Count = 1 Then
            ReportFunctions.PrintQuote(Me, quotes(0), ReportFunctions.EPrintMethods.ShowDialog)

        ElseIf uxQuotesListView.SelectedItems.Count > 1 Then
            TaskDialog.Show(My.Resources.I18nFOpenQuotes.TheSelectedQuotesHaveNoLineItemsToPrint, MsgBoxStyle.Information)

        ElseIf uxQuotesListView.SelectedItems.Count = 1 Then
            TaskDialog.Show(My.Resources.I18nFOpenQuotes.TheSelectedQuoteHasNoLineItemsToPrint, MsgBoxStyle.Information)
        ElseIf uxQuotesListView.SelectedItems.Count = 0 Then
            TaskDialog.Show(My.Resources.I18nFOpenQuotes.NoQuotesWereSelectedForPrinting, MsgBoxStyle.Information)
        End If
        Return

ErrorHandler:

        If ErrMustStop Then Resume

        ErrorIn("FOpenQuotes.PrintSelectedQuotes")
    End Sub

#End Region

#Region " Show Toolbar or Task Pane "

    Private Sub ShowTaskPane()
        ' With no argument, this toggles: the pane goes to the opposite of the explorer bar's
        ' current Visible.
        ShowTaskPane(Not uxTaskPaneExplorerBar.Visible)
    End Sub

    Private Sub ShowTaskPane(ByVal setVisible As Boolean)
        On Error GoTo ErrorHandler

        'Show the Task Pane
        Dim visible As Boolean = setVisible

        uxViewTaskPaneMenuItem.Checked = visible
        uxToolBarTaskPaneButton.Checked = visible

        ' Panel1Collapsed is written only when it differs from the wanted state. The menu check
        ' and button check are always set.
        If visible AndAlso uxSplitContainer.Panel1Collapsed Then
            uxSplitContainer.Panel1Collapsed = False
        ElseIf Not visible AndAlso Not uxSplitContainer.Panel1Collapsed Then
            uxSplitContainer.Panel1Collapsed = True
        End If

        Return

ErrorHandler:

        If ErrMustStop Then Resume

        ErrorIn("FOpenQuotes.ShowTaskPane(setVisible)", setVisible)
    End Sub

    Private Sub ShowToolbar(ByVal setVisible As Boolean)
        On Error GoTo ErrorHandler

        uxToolBar.Visible = setVisible
        uxViewToolbarMenuItem.Checked = setVisible

        ' Listeners of IMdiChildToolStrip.ToolStripVisibleChanged are told after the toolbar
        ' changes. The event argument is Nothing.
        RaiseEvent ToolStripVisibleChanged(Me, Nothing)

        Return

ErrorHandler:

        If ErrMustStop Then Resume

        ErrorIn("FOpenQuotes.ShowToolbar(setVisible)", setVisible)
    End Sub

#End Region

End Class
