' Handles the quote list form's File, Edit, Help and Tools menu and toolbar clicks, mostly by
' passing each one to a form method (backup, restore, import, show quote, check quotes) or by
' opening a modal dialog. The click handlers trap errors the same way: ErrMustStop may send
' control back with Resume to retry the statement that failed; otherwise ErrorIn gets the
' handler's name and its arguments, and HandleError follows. ConvertToOrder checks the selected
' quotes for invalid price versions before any conversion dialog opens, then refreshes the quote
' collection, the list and the toolbars. The options handler works out again whether any enabled
' catalog has a replacement order group, and that sets whether the New Replacement Order menu item
' is visible.
Imports System.IO
Imports System.Reflection
Imports EltaVex.QuickQuote.UIManager
Imports CustomControls
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.DTO
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Presenters
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Partial Friend Class FOpenQuotes
    Inherits System.Windows.Forms.Form

#Region "File Menu Handlers"

#Region "  Tools Import Events"


	''' <summary>
	''' Runs BackupCustomerDB with False from the menu. Any exception is caught by On Error and sent
	''' to the handler label instead of leaving the click event.
	''' </summary>
	Private Sub OnToolsDatabaseBackupAddressBookDbClick(sender As Object, e As EventArgs) Handles uxToolsDatabaseBackupAddressBookMenuItem.Click
        On Error GoTo ERROR_HANDLER

        BackupCustomerDB(False)

		Exit Sub

ERROR_HANDLER:
        ' Resume re-runs the statement that raised the error. When ErrMustStop returns True the
        ' failing call is tried again and no error is logged. When it returns False, control falls
        ' through to ErrorIn and HandleError.
        If ErrMustStop() Then
            Resume
        End If
		ErrorIn("FOpenQuotes.OnToolsDatabaseBackupAddressBookDbClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		HandleError(True, Nothing)
	End Sub

	''' <summary>
	''' Starts RestoreCustomerDB from the menu, with the same trap, retry and log pattern as the
	''' backup handler.
	''' </summary>
	Private Sub OnToolsDatabaseRestoreAddressBookDbClick(sender As Object, e As EventArgs) Handles uxToolsDatabaseRestoreAddressBookMenuItem.Click
        On Error GoTo ERROR_HANDLER

        RestoreCustomerDB()

		Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
		ErrorIn("FOpenQuotes.OnToolsDatabaseRestoreAddressBookDbClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		HandleError(True, Nothing)
	End Sub

	Private Sub OnToolsDatabaseCatalogImportWizardClick(sender As Object, e As EventArgs) Handles uxToolsDatabaseCatalogImportWizardMenuItem.Click
        On Error GoTo ERROR_HANDLER

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnToolsDatabaseCatalogImportWizardClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#Region "  New Quote"

    ''' <summary>
    ''' Parameterless overload used for a normal conversion. It passes False so the dialogs are not
    ''' opened in replacement order mode.
    ''' </summary>
    Private Sub ConvertToOrder()
        ConvertToOrder(False)
    End Sub

    ''' <summary>
    ''' Sorts the selected quotes into valid and invalid lists by their price versions. If even one
    ''' quote is invalid, the method shows a warning and returns without converting anything. Only
    ''' when all quotes pass does it open the regional conversion dialog and refresh the form
    ''' afterwards. The flag is passed unchanged to the dialog's constructor.
    ''' </summary>
    Private Sub ConvertToOrder(convertToReplacementOrder As Boolean)
        On Error GoTo ERROR_HANDLER

        '----------------------------------------------------------------------
        'Determine if any of the quotes contain invalid price versions
        'if so display the list of quotes that cannot be converted to the
        'user.  If none of the quotes can be converted then do not even
        'process the quotes, this way the convert does not partially convert
        'any of the quotes
        '----------------------------------------------------------------------
        Dim quoteNumberList As System.Collections.Generic.List(Of String)
        Dim invalidNumberList As New System.Collections.Generic.List(Of String)
        Dim validNumberList As New System.Collections.Generic.List(Of String)
        Dim msg As String = String.Empty
        Dim abort As Boolean

        ' Selection comes from the list control as quote numbers. Each number is used directly as
        ' a key into m_quotes below, so every selected number must be present in that collection.
        quoteNumberList = GetSelectedQuoteNumbers()

        For Each quoteNumber In quoteNumberList
            Dim valid As Boolean = True
            Dim quote As Interfaces.OrderEngine.IQuote

            ' A quote counts as valid unless HasInvalidPriceVersions reports a problem, and then
            ' it goes to exactly one of the two lists.
            quote = m_quotes(quoteNumber)
            'Chcek if this quote contains any bad price versions
            If PriceVersionFunctions.HasInvalidPriceVersions(quote) Then
                valid = False
                abort = True
            End If

            If valid Then
                validNumberList.Add(quote.QuoteNumber)
            Else
                invalidNumberList.Add(quote.QuoteNumber)
            End If
        Next

        ' Any single invalid quote sets abort. For example, with selected quotes 1001, 1002 and
        ' 1003 where only 1002 is invalid, the singular message names 1002 and the method exits,
        ' so 1001 and 1003 are not converted either.
        If abort Then
            If invalidNumberList.Count = 1 Then
                msg = String.Format(My.Resources.I18nFOpenQuotes.TheFollowingQuoteCannotBeConvertedBecauseItContainsInvalidPriceVersion, vbCrLf, invalidNumberList(0))
            Else
                ' With several invalid quotes, their numbers are joined one per line and passed
                ' with a line break into the plural resource text.
                msg = String.Format(My.Resources.I18nFOpenQuotes.TheFollowingQuotesCannotBeConvertedBecauseTheyContainInvalidPriceVersion, vbCrLf, String.Join(Environment.NewLine, invalidNumberList.ToArray))
            End If

            CustomControls.TaskDialog.TaskDialog.Show(msg, MsgBoxStyle.Exclamation)

            Exit Sub
        End If

        If invalidNumberList.Count > 0 Then
            If invalidNumberList.Count = 1 Then
                msg = String.Format(My.Resources.I18nFOpenQuotes.TheFollowingQuoteCanNotBeConverted, vbCrLf, invalidNumberList(0))
            Else
                msg = String.Format(My.Resources.I18nFOpenQuotes.TheFollowingQuotesCanNotBeConverted, vbCrLf, String.Join(Environment.NewLine, invalidNumberList.ToArray))
            End If

            CustomControls.TaskDialog.TaskDialog.Show(msg, MsgBoxStyle.Exclamation)
        End If

        ' The conversion dialog only receives quotes that passed the check. When nothing is valid,
        ' no dialog appears.
        If validNumberList.Count > 0 Then
            ' The settings flag picks between two conversion dialogs. They take the same
            ' constructor arguments but refresh the form under different conditions.
            If m_settings.nonUSA Then
                Using quoteConvert As FConvertToOrder_NU = New FConvertToOrder_NU(validNumberList, convertToReplacementOrder)
                    If quoteConvert.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        RefreshQuotesCollection()
                        ' After a conversion, the quotes collection is reloaded first so that the
                        ' list rebuild and the selection target from CreateNewQuoteNumber use
                        ' current data.
                        Dim selectMe As String = m_quotes.CreateNewQuoteNumber(False, Nothing)
                        RefreshListOfQuotes(selectMe)
                        RefreshToolbarsAndMenus()
                    Else
                        ' Even when this dialog is not closed with OK, it may already have
                        ' converted quotes. bConverted being True triggers the same refresh, so
                        ' the list does not keep showing stale quotes.
                        If quoteConvert.bConverted Then
                            RefreshQuotesCollection()
                            Dim selectMe As String = m_quotes.CreateNewQuoteNumber(False, Nothing)
                            RefreshListOfQuotes(selectMe)
                            RefreshToolbarsAndMenus()
                        End If
                    End If
                End Using
            Else
                ' On this path the form is refreshed only when the dialog returns OK. A cancel
                ' leaves the list as it was.
                Using quoteConvert As FConvertToOrder = New FConvertToOrder(validNumberList, convertToReplacementOrder)
                    If quoteConvert.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        RefreshQuotesCollection()
                        Dim selectMe As String = m_quotes.CreateNewQuoteNumber(False, Nothing)
                        RefreshListOfQuotes(selectMe)
                        RefreshToolbarsAndMenus()
                    End If
                End Using
            End If
        End If

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ' Unlike the click handlers, this handler logs with EA_DEFAULT and does not call
        ' HandleError. It passes the Boolean flag as the argument record.
        ErrorIn("FOpenQuotes.ConvertToOrder(convertToReplacementOrder)", convertToReplacementOrder, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Selects every quote in the list. This is needed before a bulk action such as conversion,
    ''' which reads the selection through GetSelectedQuoteNumbers.
    ''' </summary>
    Private Sub OnEditSelectAllClick(sender As Object, e As EventArgs) Handles uxEditSelectAllMenuItem.Click
        On Error GoTo ERROR_HANDLER

        SelectAllQuotes()

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnEditSelectAllClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Opens a new quote of the Service default type through the ShowQuote overload that takes a
    ''' DefaultNewQuoteTypes value.
    ''' </summary>
    Private Sub OnFileNewServiceOrderClick(sender As Object, e As EventArgs) Handles uxFileNewServiceOrderMenuItem.Click
        On Error GoTo ERROR_HANDLER

        Call ShowQuote(DefaultNewQuoteTypes.Service)

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnFileNewServiceOrderClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Same as the service order handler but with the Replacement type. Its menu item is shown or
    ''' hidden by the options handler.
    ''' </summary>
    Private Sub OnFileNewReplacementOrderClick(sender As Object, e As EventArgs) Handles uxFileNewReplacementOrderMenuItem.Click
        On Error GoTo ERROR_HANDLER

        Call ShowQuote(DefaultNewQuoteTypes.Replacement)

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnFileNewReplacementOrderClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#Region "  Open Quote"

    ''' <summary>
    ''' Bound to both the toolbar button and the menu item, so both start the same ImportQuotes
    ''' flow.
    ''' </summary>
    Private Sub OnFileImportClick(sender As Object, e As EventArgs) Handles uxToolBarImportButton.Click, uxFileImportMenuItem.Click
        On Error GoTo ERROR_HANDLER

        ImportQuotes()

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnFileImportClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#Region "  MRU"

    ''' <summary>
    ''' One handler serves all four recent-file menu items. Each item's Tag holds the quote
    ''' identifier to open.
    ''' </summary>
    Private Sub OnFileMRUClick(sender As Object, e As EventArgs) Handles uxFileMRU1MenuItem.Click, uxFileMRU2MenuItem.Click, uxFileMRU3MenuItem.Click, uxFileMRU4MenuItem.Click
        On Error GoTo ERROR_HANDLER

        ' The sender is cast to ToolStripMenuItem. An item whose Tag is Nothing or empty is
        ' skipped by the check below, so an unused recent slot does nothing when clicked.
        Dim quoteId As String = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, String)

        If Not String.IsNullOrEmpty(quoteId) Then
            ShowQuote(quoteId)
        End If

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnFileMRUClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#Region "  Exit"

    Private Sub OnFileExitClick(sender As Object, e As EventArgs) Handles uxFileExitMenuItem.Click
        On Error GoTo ERROR_HANDLER

        ' Closes the top level host first: the MDI parent if there is one, otherwise the owning
        ' form, and only closes this form when it stands alone.
        If MdiParent IsNot Nothing Then
            MdiParent.Close()
        Else
            If Owner IsNot Nothing Then
                Owner.Close()
            Else
                Me.Close()
            End If
        End If

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnFileExitClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#End Region

#Region "Help Menu Handlers"

#Region "  Help Contents"

    ''' <summary>
    ''' The toolbar help button and the Contents menu item both open help at the contents page for
    ''' this form.
    ''' </summary>
    Private Sub OnHelpContentsClick(sender As Object, e As EventArgs) Handles uxToolBarHelpButton.Click, uxHelpContentsMenuItem.Click
        On Error GoTo ERROR_HANDLER

        ShowHelp(Me, HelpFunctions.enmHelpType.HELP_CONTENT)

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnHelpContentsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#Region "  Help Search"

    ''' <summary>
    ''' Opens help in search mode instead of contents, using the same ShowHelp call.
    ''' </summary>
    Private Sub OnHelpSearchClick(sender As Object, e As EventArgs) Handles uxHelpSearchMenuItem.Click
        On Error GoTo ERROR_HANDLER

        ShowHelp(Me, HelpFunctions.enmHelpType.HELP_SEARCH)

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnHelpSearchClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#Region "  EltaVex Home Page"

    Private Sub OnHelpEltaVexHomePageClick(sender As Object, e As EventArgs) Handles uxHelpEltaVexHomePageMenuItem.Click
        ' The home page address comes from configuration and is opened through the shell with
        ' Process.Start, so the default handler for the address decides what opens.
        On Error GoTo MICROSOFT_ERROR_HANDLER

        System.Diagnostics.Process.Start(m_config.CompanyURL)

        Exit Sub

MICROSOFT_ERROR_HANDLER:
        ' One specific error number gets an extra step. After the usual logging, the user is asked
        ' whether to download a browser update. Every other error is only logged.
        Select Case Err.Number
            Case -2147220501

                If ErrMustStop() Then
                    ' Resume here retries Process.Start. If ErrMustStop returns True, neither the
                    ' logging nor the update prompt runs for this attempt.
                    Resume
                End If
                ErrorIn("FOpenQuotes.OnHelpEltaVexHomePageClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
                HandleError(True, Nothing)

                ' The prompt comes after the error has been logged and handled. Only a Yes answer
                ' opens the fixed download page.
                If CustomControls.TaskDialog.TaskDialog.Show(
                        My.Resources.I18nFOpenQuotes.DoYouWantToDownloadANewerVersionOfMicrosoftInternetExplorer,
                        MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                        My.Resources.I18nFOpenQuotes.UpdateInternetExplorer) = Windows.Forms.DialogResult.Yes Then
                    System.Diagnostics.Process.Start("http://www.microsoft.com/windows/ie/default.asp")
                End If

            Case Else

                If ErrMustStop() Then
                    Resume
                End If
                ErrorIn("FOpenQuotes.OnHelpEltaVexHomePageClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
                HandleError(True, Nothing)

        End Select
    End Sub

    ''' <summary>
    ''' Works the same way as the home page handler but opens the configured product address
    ''' instead.
    ''' </summary>
    Private Sub OnHelpEltaVexPartnersPortalClick(sender As Object, e As EventArgs) Handles uxHelpEltaVexPartnersPortalMenuItem.Click
        On Error GoTo MICROSOFT_ERROR_HANDLER

        System.Diagnostics.Process.Start(m_config.ProductURL)

        Exit Sub

MICROSOFT_ERROR_HANDLER:
        Select Case Err.Number
            Case -2147220501
                If ErrMustStop() Then
                    Resume
                End If
                ErrorIn("FOpenQuotes.OnHelpEltaVexPartnersPortalClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
                HandleError(True, Nothing)

                If CustomControls.TaskDialog.TaskDialog.Show(
                        My.Resources.I18nFOpenQuotes.DoYouWantToDownloadANewerVersionOfMicrosoftInternetExplorer,
                        MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                        My.Resources.I18nFOpenQuotes.UpdateInternetExplorer) = Windows.Forms.DialogResult.Yes Then
                    System.Diagnostics.Process.Start("http://www.microsoft.com/windows/ie/default.asp")
                End If
            Case Else
                If ErrMustStop() Then
                    Resume
                End If
                ErrorIn("FOpenQuotes.OnHelpEltaVexPartnersPortalClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
                HandleError(True, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Opens a fixed address instead of a configured one. The special error number is handled the
    ''' same way as in the other link handlers.
    ''' </summary>
    Private Sub OnHelpEltaVexSmartHomePageClick(sender As Object, e As EventArgs) Handles uxHelpEltaVexSmartHomePageMenuItem.Click
        On Error GoTo MICROSOFT_ERROR_HANDLER

        System.Diagnostics.Process.Start("http://www.smarthome.example/")

        Exit Sub


MICROSOFT_ERROR_HANDLER:
        Select Case Err.Number

            Case -2147220501

                If ErrMustStop() Then
                    Resume
                End If
                ErrorIn("FOpenQuotes.OnHelpEltaVexSmartHomePageClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
                HandleError(True, Nothing)

                If CustomControls.TaskDialog.TaskDialog.Show(
                        My.Resources.I18nFOpenQuotes.DoYouWantToDownloadANewerVersionOfMicrosoftInternetExplorer,
                        MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                        My.Resources.I18nFOpenQuotes.UpdateInternetExplorer) = Windows.Forms.DialogResult.Yes Then
                    System.Diagnostics.Process.Start("http://www.microsoft.com/windows/ie/default.asp")
                End If

            Case Else
                If ErrMustStop() Then
                    Resume
                End If
                ErrorIn("FOpenQuotes.OnHelpEltaVexSmartHomePageClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
                HandleError(True, Nothing)
        End Select
    End Sub

#End Region

#Region "  Help About"

    ''' <summary>
    ''' The About dialog is modal and owned by this form. The Using block disposes it once it
    ''' closes.
    ''' </summary>
    Private Sub OnHelpAboutClick(sender As Object, e As EventArgs) Handles uxHelpAboutMenuItem.Click
        On Error GoTo ERROR_HANDLER

        Using helpAbout As FAbout = New FAbout()
            helpAbout.ShowDialog(Me)
        End Using

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnHelpAboutClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#Region "  Help Check For Updates"

    ''' <summary>
    ''' Makes sure exactly one updater window is shown. An existing updater with a visible window is
    ''' brought forward, one with no main window is stopped and a fresh one is started, and if none
    ''' is running one is started.
    ''' </summary>
    Private Sub OnHelpCheckForUpdatesClick(sender As Object, e As EventArgs) Handles uxHelpCheckForUpdatesMenuItem.Click
        On Error GoTo ERROR_HANDLER

        Dim autoUpdate As Process = Nothing
        Dim mySelf As String = IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)


        ' If several processes share the name, the loop keeps the last one found. When none match,
        ' autoUpdate stays Nothing.
        For Each runningProcess As Process In Process.GetProcessesByName("QQAutoUpdate")
            autoUpdate = runningProcess
        Next

        If autoUpdate Is Nothing Then
            MiscFunctions.StartAutoUpdate(True)
        Else
            ' A nonzero MainWindowHandle means the running updater has a window. It is restored,
            ' brought to the foreground and reused instead of starting a second copy.
            If autoUpdate.MainWindowHandle <> 0 Then
                ShowWindow(autoUpdate.MainWindowHandle, 1) 'SW_SHOWNORMAL
                SetForegroundWindow(autoUpdate.MainWindowHandle)
                Exit Sub
            Else
                ' With no main window, the process is killed and waited on for up to 1000
                ' milliseconds before any restart.
                autoUpdate.Kill()
                autoUpdate.WaitForExit(1000)
                ' The restart only happens when the old process has actually exited. If it is
                ' still alive after a second, the method ends without starting a new updater.
                If autoUpdate.HasExited Then
                    MiscFunctions.StartAutoUpdate(True)
                End If
            End If
        End If



        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnHelpCheckForUpdatesClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#Region "  Help View Product Specs"

    ''' <summary>
    ''' Hands off to ViewProductSpecificationsFolder, with the usual error trap.
    ''' </summary>
    Private Sub OnHelpViewProductSpecsClick(sender As Object, e As EventArgs) Handles uxHelpViewProductSpecsMenuItem.Click
        On Error GoTo ERROR_HANDLER

        ViewProductSpecificationsFolder()

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnHelpViewProductSpecsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it only runs for menu items that have been attached with
    ''' AddHandler at runtime. Each such item's Tag must hold a release notes file path.
    ''' </summary>
    Private Sub OnHelpReleaseNotesClick(sender As Object, e As EventArgs)
        On Error GoTo ERROR_HANDLER

        ' File.Exists returns False for a missing file, a Nothing path or an empty path. In that
        ' case the click does nothing instead of failing in Process.Start.
        Dim releaseNotesPath As String = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, String)
        If IO.File.Exists(releaseNotesPath) Then
            System.Diagnostics.Process.Start(releaseNotesPath)
        End If

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnHelpReleaseNotesClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)

    End Sub

#End Region

    ''' <summary>
    ''' Also bound only through AddHandler. The clicked item's Tag must hold an ICatalog, and items
    ''' with no catalog are ignored.
    ''' </summary>
    Private Sub OnHelpSalesSupportClick(sender As Object, e As EventArgs)
        On Error GoTo ERROR_HANDLER

        Dim selectedCatalog As Interfaces.CatalogManager.ICatalog = CType(CType(sender, ToolStripMenuItem).Tag, Interfaces.CatalogManager.ICatalog)
        If selectedCatalog IsNot Nothing Then
            Using salesSupport As FSalesSupportContacts = New FSalesSupportContacts()
                ' The dialog must be initialized with the catalog before IsContactsAvailable is
                ' read, because that property decides whether the dialog is shown or a plain
                ' message box appears.
                salesSupport.InitializeObject(selectedCatalog)

                If salesSupport.IsContactsAvailable Then
                    salesSupport.ShowDialog(Me)
                Else
                    MessageBox.Show("Support Information is currently unavailable for all the catalogs. If this issue persists then please contact general support via email at support@company.example")
                End If
            End Using
        End If

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnHelpSalesSupportClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)

    End Sub

#Region "  Help Tech Support"

    ''' <summary>
    ''' Passes Nothing to SendTechSupportEMail, so the message is started without any argument from
    ''' this form.
    ''' </summary>
    Private Sub OnHelpTechSupportSendEmailClick(sender As Object, e As EventArgs) Handles uxHelpTechSupportSendEmailMenuItem.Click
        On Error GoTo ERROR_HANDLER

        MiscFunctions.SendTechSupportEMail(Nothing)

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnHelpTechSupportSendEmailClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#End Region

#Region "Tools Menu Handlers"

#Region "  Check For Errors"

    ''' <summary>
    ''' Runs CheckQuotes over the quotes, with the same trap and log pattern.
    ''' </summary>
    Private Sub OnToolsCheckForErrorsClick(sender As Object, e As EventArgs) Handles uxToolsCheckForErrorsMenuItems.Click
        On Error GoTo ERROR_HANDLER

        CheckQuotes()

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnToolsCheckForErrorsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#Region "  Item Templates"

    ''' <summary>
    ''' Unlike the About dialog, this one is owned by this form's Owner and not by the form itself.
    ''' </summary>
    Private Sub OnToolsItemTemplatesClick(sender As Object, e As EventArgs) Handles uxToolsItemTemplatesMenuItem.Click
        On Error GoTo ERROR_HANDLER

        Using itemTemplates As FItemTemplates = New FItemTemplates()
            itemTemplates.ShowDialog(Owner)
        End Using

        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnToolsItemTemplatesClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#Region "  Options"

    ''' <summary>
    ''' Opens the options dialog. On OK it reloads everything that depends on the options. The
    ''' toolbars and the help menu are rebuilt whether or not the dialog was accepted.
    ''' </summary>
    Private Sub OnToolsOptionsClick(sender As Object, e As EventArgs) Handles uxToolsOptionsMenuItem.Click, uxToolBarOptionsButton.Click
        On Error GoTo ERROR_HANDLER

        Dim changed As DialogResult

        Using options As FOptions = New FOptions()
            changed = options.ShowDialog(Owner)

            ' The catalog scan, the list rebuild and the customer reload happen only when the user
            ' accepts the options.
            If changed = Windows.Forms.DialogResult.OK Then
                'Check if replacement order group is enabled and available for user selection
                'This will be used in the Menu Item File - New Replacement Order
                'Set the flag to false first
                m_hasReplacementOrderGroups = False

                'Code for checking replacement order group will be write here
                For Each quoteItem As Interfaces.CatalogManager.ICatalog In m_catalogManager.Catalogs
                    ' The flag becomes True at the first catalog that is both enabled and has a
                    ' replacement order group, and the loop stops there. With no catalogs, or none
                    ' matching, it stays False.
                    If (quoteItem.Enabled AndAlso quoteItem.HasReplacementOrderGroup) Then
                        'Once it hits the first catalog item that hast replacement subgroup assign it as true then exit loop
                        m_hasReplacementOrderGroups = True
                        Exit For
                    End If
                Next

                ' The New Replacement Order menu item follows the flag just computed, so it
                ' disappears when no enabled catalog can take replacement orders.
                uxFileNewReplacementOrderMenuItem.Visible = m_hasReplacementOrderGroups

                RefreshListOfQuotes("")

                ' The customer data is refreshed before the combo is filled again, so the combo
                ' lists the data as it stands after the options change.
                m_customers.Refresh()
                PopulateCustomersCombo()
            End If
        End Using

        ' Runs after the Using block on both OK and cancel. ConfigureHelpMenu comes last so that
        ' the help items match the latest settings.
        RefreshToolbarsAndMenus()
        'In case user changes the policy enable disable status in options
        ConfigureHelpMenu()
        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnToolsOptionsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#End Region

End Class
