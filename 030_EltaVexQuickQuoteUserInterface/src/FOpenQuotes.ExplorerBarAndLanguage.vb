' Builds and maintains menus, explorer-bar items and list actions for the open-quotes form.
' Warranty menus are rebuilt from the enabled catalogs in m_catalogManager. Quotes are looked up
' in m_quotes by the quote number taken from each list item's Name. Dropped files are filtered
' into m_importFiles, and m_importTimer is then enabled. Price versions are checked before a quote
' is opened, and the UI language can be changed. The toolbar, image list and filter panels are
' exposed through IMdiChildToolStrip, and the m_refreshingListOfQuotes and m_loadingFilter flags
' keep filter events from starting a refresh while one is already under way.
Imports EltaVex.QuickQuote.CustomFunctions
Imports EltaVex.QuickQuote.DataTransferObjects
Imports EltaVex.QuickQuote.Controls
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.LineItem
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.Enumerations
Imports Infralution.Localization
Imports System.Globalization
Imports System.IO

Partial Friend Class FOpenQuotes

    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

    'define the catalog manager that holds the metadata for the catalogs supported by quickquote.

    Private Sub ConfigureWarrantyMenu()

        ' Any runtime error jumps to ErrorHandler; when ErrMustStop returns True, Resume runs the
        ' failing statement again, otherwise the error is passed to ErrorIn with this method's
        ' name.
        On Error GoTo ErrorHandler

        Dim menuItem As System.Windows.Forms.ToolStripMenuItem

        ' Handlers are detached from the old entries before both drop-down lists are cleared, so
        ' repeated calls do not leave discarded items still wired to OnHelpWarrantyClick.
        For Each menuItem In uxHelpWarrantyMenuItem.DropDownItems
            RemoveHandler menuItem.Click, AddressOf Me.OnHelpWarrantyClick
        Next

        uxHelpWarrantyMenuItem.DropDownItems.Clear()

        For Each menuItem In uxToolBarWarrantyDropDownButton.DropDownItems
            RemoveHandler menuItem.Click, AddressOf Me.OnHelpWarrantyClick
        Next

        uxToolBarWarrantyDropDownButton.DropDownItems.Clear()

        ' Counts the catalogs that received an entry; at zero, both the Help menu item and the
        ' toolbar button are hidden.
        Dim iVisibleCount As Integer = 0
        Dim sCHMFileName As String

        For Each catalog As Interfaces.CatalogManager.ICatalog In m_catalogManager.Catalogs
            If catalog.Enabled Then
                ' The help file is expected in the catalog's data folder; for example, a
                ' DataFolderName of "C:\Data\Cat1" and a CompanyEPCID of "ABC" give
                ' "C:\Data\Cat1\ABCWarranty.chm".
                sCHMFileName = Path.Combine(catalog.CatalogConfig.DataFolderName, String.Format("{0}Warranty.chm", catalog.CatalogConfig.CompanyEPCID))
                ' A missing file blanks the path, so disabled catalogs and catalogs without the
                ' file both get no entry.
                If Not File.Exists(sCHMFileName) Then
                    sCHMFileName = String.Empty
                End If
                If Not String.IsNullOrEmpty(sCHMFileName) Then

                    ' Two separate item instances are built because a ToolStripItem can belong to
                    ' only one owner at a time. Both carry the help file path in Tag for
                    ' OnHelpWarrantyClick.
                    menuItem = New System.Windows.Forms.ToolStripMenuItem
                    menuItem.Text = catalog.CatalogConfig.CatalogName
                    menuItem.Tag = sCHMFileName
                    AddHandler menuItem.Click, AddressOf Me.OnHelpWarrantyClick
                    uxHelpWarrantyMenuItem.DropDownItems.Add(menuItem)

                    menuItem = New System.Windows.Forms.ToolStripMenuItem
                    menuItem.Text = catalog.CatalogConfig.CatalogName
                    menuItem.Tag = sCHMFileName
                    AddHandler menuItem.Click, AddressOf Me.OnHelpWarrantyClick
                    uxToolBarWarrantyDropDownButton.DropDownItems.Add(menuItem)

                    iVisibleCount += 1
                End If
            End If
        Next

        ' Setting Available to False removes the entries from the menu and the toolbar layout when
        ' no catalog has a warranty file.
        uxHelpWarrantyMenuItem.Available = (iVisibleCount > 0)
        uxToolBarWarrantyDropDownButton.Available = (iVisibleCount > 0)

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.ConfigureWarrantyMenu", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns a new explorer bar with the given caption and starting state; nothing is added to
    ''' any pane here.
    ''' </summary>
    Private Function CreateExplorerBar(ByVal text As String, ByVal state As ExplorerPane.ExplorerBarState) As ExplorerPane.ExplorerBar

        Dim pane As New ExplorerPane.ExplorerBar
        pane.Text = text
        pane.State = state

        Return pane
    End Function

    ''' <summary>
    ''' The icon is resolved by key from ilsTaskPaneIcons; ImageList.IndexOfKey returns -1 for an
    ''' unknown key, and that value is stored as the icon index.
    ''' </summary>
    Private Function CreateExplorerBarLinkItem(ByVal text As String, ByVal iconKey As String, ByVal tag As Object, ByVal bold As Boolean, ByVal toolTipText As String) As ExplorerPane.ExplorerBarItem

        Dim item As New ExplorerPane.ExplorerBarLinkItem
        item.Bold = bold
        item.IconIndex = ilsTaskPaneIcons.Images.IndexOfKey(iconKey)
        item.Tag = tag
        item.Text = text
        item.ToolTipText = toolTipText

        Return item
    End Function

    Private Function CreateExplorerBarTextItem(ByVal text As String, ByVal iconIndex As Integer, ByVal tag As Object, ByVal bold As Boolean) As ExplorerPane.ExplorerBarItem

        Dim item As New ExplorerPane.ExplorerBarTextItem
        item.Bold = bold
        item.IconIndex = iconIndex
        item.Tag = tag
        item.Text = text

        Return item
    End Function

    ''' <summary>
    ''' This key-based overload resolves the key to an index in ilsTaskPaneIcons and hands off to
    ''' the index overload, so both build items the same way.
    ''' </summary>
    Private Function CreateExplorerBarTextItem(ByVal text As String, ByVal iconKey As String, ByVal tag As Object, ByVal bold As Boolean) As ExplorerPane.ExplorerBarItem
        Return Me.CreateExplorerBarTextItem(text, Me.ilsTaskPaneIcons.Images.IndexOfKey(iconKey), tag, bold)
    End Function

    Private Sub ViewProductSpecificationsFolder()

        On Error GoTo ErrorHandler

        ' The folder is located next to the running application's executable.
        Dim directoryPath As String = Path.Combine(My.Application.Info.DirectoryPath, "Product Specifications")

        ' When the folder does not exist, nothing happens and no message is shown.
        If Directory.Exists(directoryPath) Then
            ' Starting a process on a directory path opens that folder in the shell's file
            ' browser.
            System.Diagnostics.Process.Start(directoryPath)
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.ViewProductSpecificationsFolder", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' proceed is always written, while reprice is only ever set to True, so the caller must
    ''' initialize it. catalogList is appended to and never cleared, so catalogs the caller already
    ''' put in it are also reported and repriced.
    ''' </summary>
    Private Sub CheckPriceVersion(ByVal quote As IQuote, ByVal catalogList As List(Of Interfaces.CatalogManager.ICatalog), ByRef proceed As Boolean, ByRef reprice As Boolean)
        On Error GoTo ErrorHandler
        Dim catalog As Interfaces.CatalogManager.ICatalog = Nothing
        Dim passedPriceVersion As Boolean
        Dim itemPV As String = String.Empty
        Dim doesntContainThePriceVersion As Boolean = False


        'set default of proceed
        proceed = True
        ' A missing quote or a quote with no details leaves proceed True and catalogList
        ' unchanged.
        If quote IsNot Nothing AndAlso quote.Details.Count > 0 Then

            passedPriceVersion = True
            itemPV = String.Empty

            'loop through line items and check catalog and price version
            For Each item As Interfaces.OrderEngine.IDetail In quote.Details
                ' Items flagged IsNonEltaVexItem are not checked against any catalog.
                If Not item.IsNonEltaVexItem Then
                    doesntContainThePriceVersion = False
                    ' Only catalogs that exist and are enabled are checked; items from other
                    ' catalogs are passed over.
                    catalog = m_catalogManager.Catalogs(item.CatalogID)

                    If catalog IsNot Nothing AndAlso catalog.Enabled Then
                        For Each priceVersion As Interfaces.CatalogManager.IPriceVersion In catalog.PriceVersions
                            ' The comparison ignores case, so an item version of "pv2" matches a
                            ' version code of "PV2". The flag becomes True as soon as a match is
                            ' found.
                            If String.Equals(item.PriceVersion, priceVersion.VersionCode, StringComparison.OrdinalIgnoreCase) Then
                                doesntContainThePriceVersion = True
                                Exit For
                            End If
                        Next

                        ' A catalog is collected once, and only when none of its price versions
                        ' matched an item's version.
                        If Not doesntContainThePriceVersion Then
                            If Not catalogList.Contains(catalog) Then
                                catalogList.Add(catalog)
                            End If
                        End If
                    End If
                End If
            Next

            'Check to see if there is a catalog in the list of catalogs with the wrong price version
            If catalogList.Count > 0 Then
                passedPriceVersion = False
                ' The header is chosen by count, in the plural form for two or more catalogs.
                If catalogList.Count > 1 Then
                    itemPV = My.Resources.I18nFOpenQuotes.TheFollowingCatalogsHaveLineItemsWithInvalidOldPriceVersion
                Else
                    itemPV = My.Resources.I18nFOpenQuotes.TheFollowingCatalogHasLineItemsWithInvalidOldPriceVersion
                End If

                For Each item As Interfaces.CatalogManager.ICatalog In catalogList
                    ' Each catalog name is appended on its own line after the header, giving for
                    ' example "header" + " " + CRLF + " " + "CatalogA".
                    itemPV = String.Format("{0} {1} {2}", itemPV, vbCrLf, item.CatalogConfig.CatalogName)
                Next
            End If

            If Not passedPriceVersion Then
                ' The header and catalog list fill {0} of the question template, and vbNewLine
                ' fills {1}.
                itemPV = String.Format(My.Resources.I18nFOpenQuotes.YouCanOnlyOpenTheQuoteIfYouRepriceItDoYouWishToRepriceTheQuote, itemPV, vbNewLine)
                ' DefaultButton2 makes No the default; any answer other than Yes sets proceed to
                ' False and leaves the quote settings untouched.
                If CustomControls.TaskDialog.TaskDialog.Show(itemPV, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) <> MsgBoxResult.Yes Then
                    proceed = False
                Else
                    'change the price version on the settings on the quote object
                    For Each item As Interfaces.CatalogManager.ICatalog In catalogList
                        With quote.QuoteSettings
                            ' Only catalogs that have a settings entry on the quote are changed;
                            ' others in the list are left as they were.
                            If .Contains(item.CatalogConfig.CatalogID) Then
                                Dim qlSetting As Interfaces.OrderEngine.IQuoteSettings = .Item(item.CatalogConfig.CatalogID)
                                ' The replacement version is chosen from the setting's Entity and
                                ' the quote's customer number. Its code is written to both
                                ' PriceVersion and CustPricingGrp.
                                Dim pvBasedOnDealerNumber As Interfaces.CatalogManager.IPriceVersion = item.GetCurrentPriceVersionByCustomerNumber(qlSetting.Entity, ConfigurationFunctions.GetCustomerNumber(quote))
                                qlSetting.PriceVersion = pvBasedOnDealerNumber.VersionCode
                                qlSetting.CustPricingGrp = pvBasedOnDealerNumber.VersionCode
                                qlSetting = Nothing
                            End If
                        End With
                    Next
                    ' reprice is set even if no settings entry matched, so the caller reprices
                    ' whenever the user answered Yes.
                    reprice = True
                End If
            End If
        End If

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.CheckPriceVersion(quote,catalogList,proceed,reprice)", New Object() {quote, catalogList, proceed, reprice}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Classifies the selection from four counts; branch order matters. With nothing selected, the
    ''' result is StandardQuote. Counts of (quotes 0, orders 2, service 0, replacement 0) give
    ''' MultipleOrders. Any two non-zero kinds, such as one quote and one order, fall through to
    ''' Mixed.
    ''' </summary>
    Private Function GetEType(ByVal selectedQuoteCount As Integer, ByVal selectedOrderCount As Integer, ByVal selectedServiceOrderCount As Integer, ByVal selectedReplacementOrderCount As Integer) As UIManager.Enumerations.EQuoteSelectionTypes

        On Error GoTo ErrorHandler

        If selectedOrderCount = 0 AndAlso selectedQuoteCount = 0 AndAlso selectedServiceOrderCount = 0 AndAlso selectedReplacementOrderCount = 0 Then
            Return EQuoteSelectionTypes.SelectionTypeStandardQuote
        ElseIf selectedServiceOrderCount = 0 AndAlso selectedQuoteCount = 0 AndAlso selectedReplacementOrderCount = 0 Then
            If selectedOrderCount = 1 Then
                Return EQuoteSelectionTypes.SelectionTypeStandardOrder
            Else
                Return EQuoteSelectionTypes.SelectionTypeMultipleOrders
            End If
        ElseIf selectedOrderCount = 0 AndAlso selectedServiceOrderCount = 0 AndAlso selectedReplacementOrderCount = 0 Then
            If selectedQuoteCount = 1 Then
                Return EQuoteSelectionTypes.SelectionTypeStandardQuote
            Else
                Return EQuoteSelectionTypes.SelectionTypeMultipleQuotes
            End If
        ElseIf selectedOrderCount = 0 AndAlso selectedQuoteCount = 0 AndAlso selectedReplacementOrderCount = 0 Then
            If selectedServiceOrderCount = 1 Then
                Return EQuoteSelectionTypes.SelectionTypeServiceOrder
            Else
                Return EQuoteSelectionTypes.SelectionTypeMultipleServiceOrders
            End If
        ElseIf selectedOrderCount = 0 AndAlso selectedQuoteCount = 0 AndAlso selectedServiceOrderCount = 0 Then
            If selectedReplacementOrderCount = 1 Then
                Return EQuoteSelectionTypes.SelectionTypeReplacementOrder
            Else
                Return EQuoteSelectionTypes.SelectionTypeMultipleReplacementOrders
            End If
        Else
            Return EQuoteSelectionTypes.SelectionTypeMixed
        End If

        Exit Function

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.GetEType(selectedQuoteCount,selectedOrderCount,selectedServiceOrderCount,selectedReplacementOrderCount)", New Object() {selectedQuoteCount, selectedOrderCount, selectedServiceOrderCount, selectedReplacementOrderCount}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' The item's Name holds the key that GetQuoteNumberFromKey turns into the m_quotes index.
    ''' </summary>
    Private Sub OpenListViewItem(ByVal item As ListViewItem)

        On Error GoTo ErrorHandler

        Dim quoteKey As String
        Dim quoteNumber As String
        Dim quoteInUseBy As String
        Dim quoteType As EQuoteSelectionTypes

        If item IsNot Nothing Then
            'Get the info needed
            quoteKey = item.Name
            quoteNumber = GetQuoteNumberFromKey(quoteKey)
            With m_quotes(quoteNumber)
                quoteInUseBy = .InUseBy
                ' IsOrder is tested before IsServiceCase, so a quote flagged as both is treated as
                ' a standard order.
                If .IsOrder Then
                    quoteType = EQuoteSelectionTypes.SelectionTypeStandardOrder
                ElseIf .IsServiceCase Then
                    quoteType = EQuoteSelectionTypes.SelectionTypeServiceOrder
                Else
                    quoteType = EQuoteSelectionTypes.SelectionTypeStandardQuote
                End If
            End With

            ' A non-red item is opened only while the File Open menu item is enabled. A red item
            ' is never opened; its reason is shown instead.
            If item.ForeColor <> Color.Red Then
                If uxFileOpenMenuItem.Enabled Then
                    ShowQuote(quoteNumber)
                End If
            Else
                'show that the item is already opened by user
                If Not String.IsNullOrEmpty(quoteInUseBy) Then
                    ' The message template depends on the quote type, and the user holding the
                    ' quote fills {0}.
                    CustomControls.TaskDialog.TaskDialog.Show(String.Format(QuoteFunctions.GetUIString(EQuoteMessages.Opened, quoteType), quoteInUseBy), MsgBoxStyle.Information)
                ElseIf QuoteFunctions.IsLockQuote(m_quotes(quoteNumber)) Then
                    CustomControls.TaskDialog.TaskDialog.Show(String.Format(My.Resources.I18nFOpenQuotes.LockedExportedQuote, New Object() {}), MsgBoxStyle.Information)
                End If
            End If
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OpenListViewItem(item)", item, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub uxQuotesListView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles uxQuotesListView.DragDrop
        On Error GoTo ErrHandler
        Dim droppedFiles As String()

        'This section adds the dropped files to our list of files
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' The list is created on the first drop and cleared on later ones, so paths from an
            ' earlier drop are not kept.
            If m_importFiles Is Nothing Then
                m_importFiles = New List(Of String)()
            Else
                m_importFiles.Clear()
            End If

            droppedFiles = CType(e.Data.GetData(DataFormats.FileDrop), String())

            ' Only paths accepted by ImportManager.FileIsValidForImport reach m_importFiles; when
            ' none pass, the timer is left as it was.
            GetValidDragAndDropFiles(droppedFiles, m_importFiles)
            If m_importFiles.Count > 0 Then
                ' The handler imports nothing itself: it stores the paths and enables
                ' m_importTimer with a 10 ms interval, creating the timer only once.
                If m_importTimer Is Nothing Then
                    m_importTimer = New Timer()
                End If
                m_importTimer.Interval = 10
                m_importTimer.Enabled = True
            End If
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ' Event handlers report with EA_NORERAISE and then call ErrorFunctions.HandleError,
        ' whereas the private helpers report with EA_DEFAULT.
        ErrorIn("FOpenQuotes.uxQuotesListView_DragDrop(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Matching paths are appended without clearing validFiles, so callers pass a new or cleared
    ''' list; an empty array adds nothing.
    ''' </summary>
    Private Sub GetValidDragAndDropFiles(ByVal draggedFiles() As String, ByVal validFiles As List(Of String))
        On Error GoTo ErrHandler
        Dim f As String

        'Only add files that are importable
        For Each f In draggedFiles
            If ImportManager.FileIsValidForImport(f) Then
                validFiles.Add(f)
            End If
        Next

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.GetValidDragAndDropFiles(draggedFiles,validFiles)", New Object() {draggedFiles, validFiles}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub uxQuotesListView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles uxQuotesListView.DragEnter
        On Error GoTo ErrHandler
        Dim droppedFiles As String()
        Dim validFiles As List(Of String)

        ' DragEnter runs the same filter as DragDrop, so the Copy cursor appears only when at
        ' least one dragged file would be accepted. Without file-drop data, Effect is left
        ' unchanged.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            droppedFiles = CType(e.Data.GetData(DataFormats.FileDrop), String())
            validFiles = New List(Of String)
            GetValidDragAndDropFiles(droppedFiles, validFiles)
            If validFiles.Count > 0 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.uxQuotesListView_DragEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The quotes are returned in SelectedItems order, each resolved through its key and m_quotes;
    ''' an empty selection gives an empty list.
    ''' </summary>
    Private Function GetSelectedQuotes() As List(Of Interfaces.OrderEngine.IQuote)

        On Error GoTo ErrorHandler

        Dim Quotes As New List(Of Interfaces.OrderEngine.IQuote)
        Dim quoteKey As String

        For Each lvItem As ListViewItem In uxQuotesListView.SelectedItems
            quoteKey = lvItem.Name
            Quotes.Add(m_quotes(GetQuoteNumberFromKey(quoteKey)))
        Next

        Return Quotes

        Exit Function
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.GetSelectedQuotes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Uses the same key-to-number mapping as GetSelectedQuotes but without the m_quotes lookup.
    ''' </summary>
    Private Function GetSelectedQuoteNumbers() As List(Of String)

        On Error GoTo ErrorHandler

        Dim quoteNumbers As New List(Of String)
        Dim quoteKey As String

        For Each item As ListViewItem In uxQuotesListView.SelectedItems
            quoteKey = item.Name
            quoteNumbers.Add(GetQuoteNumberFromKey(quoteKey))
        Next

        Return quoteNumbers

        Exit Function
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.GetSelectedQuoteNumbers", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub uxToolsRegisterMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxToolsRegisterMenuItem.Click
        On Error GoTo ErrHandler

        RegisterQuickQuote()

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.uxToolsRegisterMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub RegisterQuickQuote()

        On Error GoTo ErrorHandler

        ' The registration form is disposed when the Using block ends, whether or not it was
        ' shown.
        Using UserInfo As New FRegistrationInfo
            ' The dialog is shown modally, owned by this form, only when
            ' ShowUserRegistration(True) returns True.
            If UserInfo.ShowUserRegistration(True) Then
                UserInfo.ShowDialog(Me)
            End If
        End Using

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.RegisterQuickQuote", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#Region " IMdiChildToolStrip Members "

    Public ReadOnly Property ImageList() As System.Windows.Forms.ImageList Implements IMdiChildToolStrip.ImageList
        Get
            Return ilsImageList
        End Get
    End Property

    Public ReadOnly Property ToolStrip() As System.Windows.Forms.ToolStrip Implements IMdiChildToolStrip.ToolStrip
        Get
            Return uxToolBar
        End Get
    End Property

    Public ReadOnly Property ToolStripVisible() As Boolean Implements IMdiChildToolStrip.ToolStripVisible
        Get
            ' Toolbar visibility reported to the MDI parent follows the check state of the View
            ' Toolbar menu item.
            Return uxViewToolbarMenuItem.Checked
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The same m_quoteListFilter instance whose FilterChanged event is handled below.
    ''' </summary>
    Public ReadOnly Property FilterPanel() As QuoteListFilter Implements IMdiChildToolStrip.FilterPanel
        Get
            Return m_quoteListFilter
        End Get
    End Property

    Public ReadOnly Property FilterPanel_NU() As QuoteListFilter_NU Implements IMdiChildToolStrip.FilterPanel_NU
        Get
            Return m_quoteListFilter_NU
        End Get
    End Property

    ''' <summary>
    ''' Both filter handlers do the same work. A change raised while the list is refreshing or the
    ''' filter is loading is ignored, so no nested refresh starts. The quotes collection is reloaded
    ''' before the list is redrawn and the toolbars and menus are updated.
    ''' </summary>
    Private Sub m_quoteListFilter_FilterChanged_NU(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_quoteListFilter_NU.FilterChanged_NU
        On Error GoTo ErrHandler

        ' The wait cursor is reset on both the normal path and the error path.
        Cursor = Cursors.WaitCursor
        If Not m_refreshingListOfQuotes Then
            If Not m_loadingFilter Then
                RefreshQuotesCollection()
                RefreshListOfQuotes("")
                RefreshToolbarsAndMenus()
            End If
        End If
        Cursor = Cursors.Default

        Exit Sub
ErrHandler:

        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.m_quoteListFilter_FilterChanged_NU(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
        Cursor = Cursors.Default
    End Sub

    Private Sub m_quoteListFilter_FilterChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_quoteListFilter.FilterChanged
        On Error GoTo ErrHandler

        Cursor = Cursors.WaitCursor
        If Not m_refreshingListOfQuotes Then
            If Not m_loadingFilter Then
                RefreshQuotesCollection()
                RefreshListOfQuotes("")
                RefreshToolbarsAndMenus()
            End If
        End If
        Cursor = Cursors.Default

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.m_quoteListFilter_FilterChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' One handler serves all four language items; each item's Tag holds the culture name that is
    ''' passed on, and clicking the already checked item does nothing.
    ''' </summary>
    Private Sub OnViewLanguageMenuItemClicked(ByVal sender As Object, ByVal e As EventArgs) Handles uxViewLanguageEnglishMenuItem.Click, uxViewLanguageFrenchMenuItem.Click, uxViewLanguageEnglishGBMenuItem.Click, uxViewLanguageFrenchFranceMenuItem.Click
        On Error GoTo ErrHandler
        Dim menuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        If Not menuItem.Checked Then
            ChangeUILanguage(CStr(menuItem.Tag))
        End If
        menuItem = Nothing
        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnViewLanguageMenuItemClicked(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The order matters. Form settings are saved under the old culture and restored after the
    ''' switch, and the list view is held in BeginUpdate while it is reloaded. Menus, status bar,
    ''' title and the language checks are refreshed afterwards, and catalogs get the new culture
    ''' last.
    ''' </summary>
    Private Sub ChangeUILanguage(ByVal culture As String)
        On Error GoTo ErrHandler

        SaveFormUISettings()
        uxQuotesListView.BeginUpdate()
        ' The new culture is applied through the CultureManager of the Infralution localization
        ' library, and the name is also stored in the container settings.
        CultureManager.ApplicationUICulture = New CultureInfo(culture)
        MyQuickQuoteContainerProperty.QQContainer.Settings.UICultureName = culture
        RestoreFormUISettings()
        RefreshQuotesCollection()
        RefreshListOfQuotes("")
        uxQuotesListView.EndUpdate()
        RefreshToolbarsAndMenus()
        RefreshStatusBar()
        ConfigureHelpMenu()
        UpdateWindowTitle()
        UpdateLanguageMenu()
        MyQuickQuoteContainerProperty.QQContainer.CatalogManager.ChangeCatalogsUICulture(culture)

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.ChangeUILanguage(culture)", culture, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Checks only the item whose Tag equals My.Application.UICulture.Name exactly, with a
    ''' case-sensitive comparison. For example, "fr-FR" matches only a Tag of "fr-FR". When no item
    ''' matches, the English item is checked as the fallback.
    ''' </summary>
    Private Sub UpdateLanguageMenu()

        On Error GoTo ErrorHandler

        Dim currentUICulture As String
        Dim menuItem As ToolStripMenuItem
        Dim bFound As Boolean = False

        currentUICulture = My.Application.UICulture.Name

        For Each menuItem In uxViewLanguageMenuItem.DropDownItems
            menuItem.Checked = currentUICulture.Equals(CStr(menuItem.Tag))
            If menuItem.Checked Then bFound = True
        Next

        If Not bFound Then
            uxViewLanguageEnglishMenuItem.Checked = True
        End If

        Exit Sub

ErrorHandler:

        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.UpdateLanguageMenu", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Class
