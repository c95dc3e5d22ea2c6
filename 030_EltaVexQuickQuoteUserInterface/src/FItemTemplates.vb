' Manages item templates, which are stored as detail lines of the container's ItemTemplates quote.
' The list shows only the templates for the current catalog and entity. Two attribute panels edit
' the selected template's line item, one showing odd attribute groups and the other even. Each
' list item carries its own state: Name holds the detail's ItemKey, Tag holds the pending response
' string, ImageIndex holds the EImages state, and GrayText marks a disabled or deleted entry.
' Apply, OK and a confirmed catalog switch all run ValidateTemplates, then SaveChangedTemplates,
' then PurgeDeletedTemplates. Line items built for display are cached per detail in m_lineitems
' and disposed on revert, purge or close.
Option Explicit On
Option Strict On

Imports System.Diagnostics.CodeAnalysis
Imports System.Text
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UserInterface.My.Resources
Imports TaskDialogF = CustomControls.TaskDialog.TaskDialog

<SuppressMessage("Microsoft.MSInternal", "CA908")> _
Friend Class FItemTemplates
    ''' <summary>
    ''' The values double as ImageIndex values in the template list. None is ListView's "no image"
    ''' index, which the "no templates" placeholder gets because it is added without an image, so
    ''' UpdateUI and uxNewButton_Click detect the placeholder by ImageIndex = None. The two deleted
    ''' states record whether the item was changed before deletion, so Restore in
    ''' uxDeleteButton_Click can return it to Changed rather than Unchanged.
    ''' </summary>
    Private Enum EImages
        None = -1
        Unchanged = 0
        Changed = 1
        DeletedUnchanged = 2
        DeletedChanged = 3
    End Enum

    ''' <summary>
    ''' The first item of a list.
    ''' </summary>
    Private Enum EIndices
        ''' <summary>
        ''' Used as the first index both of Items and of SelectedItems.
        ''' </summary>
        FirstItemIndex = 0
    End Enum

    ''' <summary>
    ''' Loaded once in the constructor and kept across catalog switches; each template is one
    ''' IDetail in its Details collection, keyed by ItemKey, and the whole quote is saved in
    ''' FormClosed.
    ''' </summary>
    Private m_itemTemplates As IQuote = Nothing

    ' Refers to an ICatalog object from the QuickQuote container
    Private m_catalog As ICatalog = Nothing ' catalog
    ''' <summary>
    ''' Name of the list item last shown by the Click and ItemSelectionChanged handlers, so that
    ''' repeated events for the same item do not rebuild the panels; the Click handler stores
    ''' "nothing" when zero or several items are selected.
    ''' </summary>
    Private m_previousItemKey As String = String.Empty

    ''' <summary>
    ''' Maps each detail to the line item built for it, or to Nothing when none has been built yet
    ''' or it was reverted. PopulateTemplateList adds a Nothing entry for every detail, including
    ''' those of other catalogs. The form owns the line items and disposes them on revert, purge and
    ''' close.
    ''' </summary>
    Private m_lineitems As Dictionary(Of IDetail, ILineItem) = Nothing

    ''' <summary>
    ''' With no catalog passed, m_catalog stays Nothing until FItemTemplates_Load selects the first
    ''' catalog in the combo box.
    ''' </summary>
    Public Sub New()
        Me.New(Nothing)
    End Sub

    ''' <summary>
    ''' When a catalog is passed, FItemTemplates_Load selects it and hides the combo box, so the
    ''' dialog stays on that catalog.
    ''' </summary>
    Public Sub New(ByVal catalog As ICatalog)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Set after InitializeComponent, so designer failures are not routed to this handler. If
        ' ErrMustStop returns True, Resume retries the failing statement; otherwise the error goes
        ' to ErrorIn.
        On Error GoTo HandleErr

        m_catalog = catalog

        ' The template store comes from the container and does not depend on the catalog;
        ' switching catalogs only changes which of its details are listed.
        m_itemTemplates = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes.ItemTemplates
        m_lineitems = New Dictionary(Of IDetail, ILineItem)
        m_previousItemKey = String.Empty

        ' Cancel is the default so that closing by any route other than OK reports Cancel; only
        ' uxOkButton_Click sets OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        ' Hide the column headers
        uxTemplatesListView.HeaderStyle = ColumnHeaderStyle.None

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.New", Nothing, HuntERR31.ErrAction.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns the first name not already in the list, compared case-insensitively against every
    ''' item, including deleted ones and the placeholder. The first try removes {n} entirely; later
    ''' tries put " (counter)" in its place. Counter is already 2 by the second try. Example: for
    ''' "New Template{n}" with "New Template" and "new template (2)" taken, the tries are "New
    ''' Template", "New Template (2)" and "New Template (3)", and the last is returned.
    ''' </summary>
    Private Function CreateNewNameFromPattern(ByVal pattern As String) As String
        On Error GoTo HandleErr

        Dim basePattern As String = Replace(pattern, "{n}", String.Empty)
        Dim counter As Integer = 1
        Dim newItemText As String = Nothing
        Dim found As Boolean
        Do
            newItemText = String.Format(basePattern, counter)
            found = False
            For Each listItem As ListViewItem In uxTemplatesListView.Items
                If String.Equals(newItemText, listItem.Text, StringComparison.OrdinalIgnoreCase) Then
                    found = True
                    Exit For
                End If
            Next
            ' Switches to the numbered form only once, after the unnumbered name has been tried.
            If counter = 1 Then
                basePattern = Replace(pattern, "{n}", " ({0})")
            End If
            counter += 1
        Loop While found
        Return newItemText

HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.CreateNewNameFromPattern(pattern)", pattern, HuntERR31.ErrAction.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' PopulateTemplateList, uxCopyButton_Click and uxNewButton_Click store the detail's ItemKey as
    ''' the list item's Name, so this is the one place that maps a list row back to its detail.
    ''' </summary>
    Private Function GetDetailItemIdFromListItem(ByVal listItem As ListViewItem) As String
        On Error GoTo HandleErr

        Return listItem.Name

HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.GetDetailItemIdFromListItem(listItem)", listItem, HuntERR31.ErrAction.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Both panels are cleared first, so deleted items, disabled items and the placeholder end up
    ''' with empty panels. Otherwise both panels are bound to the same line item, with the left
    ''' panel showing odd groups and the right panel even groups. RefreshControls runs in every
    ''' case, so cleared panels repaint too.
    ''' </summary>
    Private Sub DisplayTemplate(ByVal listItem As ListViewItem)
        On Error GoTo HandleErr

        Me.Cursor = Cursors.WaitCursor

        uxAttributesPanelLeft.Clear()
        uxAttributesPanelRight.Clear()

        ' Rejects the deleted states (2 and 3) and the placeholder (ImageIndex -1).
        If listItem.ImageIndex = EImages.Unchanged OrElse listItem.ImageIndex = EImages.Changed Then
            ' Among items that are not deleted, GrayText only marks a template whose generic
            ' differs from the catalog's default generic; PopulateTemplateList gives those items a
            ' tooltip.
            If listItem.ForeColor <> SystemColors.GrayText Then
                Dim lineItem As ILineItem = GetLineItemFromListItem(listItem)

                uxAttributesPanelLeft.InitializeObject(lineItem, False, Nothing, _
                        AttributesPanel.AttributeDisplayStyles.OddGroupNumbers, False, False)

                uxAttributesPanelRight.InitializeObject(lineItem, False, Nothing, _
                        AttributesPanel.AttributeDisplayStyles.EvenGroupNumbers, False, False)

                ' Initialize the attributes if necessary
                lineItem.CheckAllAttributes()
            End If
        End If

        uxAttributesPanelLeft.RefreshControls()
        uxAttributesPanelRight.RefreshControls()

        Me.Cursor = Cursors.Default

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.DisplayTemplate(listItem)", listItem, HuntERR31.ErrAction.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds the line item lazily on first display and caches it in m_lineitems. A template is
    ''' built only when the detail's entity matches the catalog's entity and its generic code equals
    ''' the catalog's default generic ID; otherwise Nothing is returned and nothing is cached.
    ''' </summary>
    Private Function GetLineItemFromListItem(ByVal listItem As ListViewItem) As ILineItem
        On Error GoTo HandleErr

        Dim detailItemId As String = GetDetailItemIdFromListItem(listItem)

        Dim detail As IDetail = m_itemTemplates.Details.Item(detailItemId)
        Dim lineItem As ILineItem = Nothing
        ' Covers details missing from the map (such as those created by New or Copy since the last
        ' populate) as well as entries left as Nothing by populate or Revert.
        If m_lineitems.TryGetValue(detail, lineItem) = False OrElse lineItem Is Nothing Then
            Dim currentCatalogGenericID = String.Empty
            If String.Equals(detail.Entity, m_catalog.CatalogSettings.Entity, StringComparison.OrdinalIgnoreCase) Then
                currentCatalogGenericID = detail.GenericCode
            End If

            If String.Equals(currentCatalogGenericID, m_catalog.DefaultGeneric.GenericItemID, StringComparison.OrdinalIgnoreCase) Then
                ' Builds from the list item's Tag rather than from detail.ResponseString, so a
                ' rebuilt line item keeps unsaved edits. Revert resets Tag to the saved string
                ' before redisplaying for this reason.
                lineItem = QuoteFunctions.CreateTemplate(m_catalog, m_catalog.Entities.Item(m_catalog.CatalogSettings.Entity), detail.ItemKey, m_catalog.DefaultGeneric, CType(listItem.Tag, String))
                ' The Item setter adds the key or replaces the existing value.
                m_lineitems.Item(detail) = lineItem
            End If
        End If
        Return lineItem

HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.GetLineItemFromListItem(listItem)", listItem, HuntERR31.ErrAction.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Rebuilds the list from scratch for the current catalog. m_lineitems is never cleared here,
    ''' so cached line items survive Apply and catalog switches. Tags are reset from the saved
    ''' ResponseString, and every image is reset to Unchanged.
    ''' </summary>
    Private Sub PopulateTemplateList()
        On Error GoTo HandleErr

        uxTemplatesListView.BeginUpdate()

        uxTemplatesListView.Items.Clear()
        If m_itemTemplates.Details.Count > 0 Then
            With uxTemplatesListView.Items
                For Each detailLineItem As IDetail In m_itemTemplates.Details
                    ' Add the detail line to m_lineitems if it doesn't already exist 
                    If m_lineitems.ContainsKey(detailLineItem) = False Then
                        ' Ensures that later m_lineitems.Item lookups in Purge, Revert, Debug and
                        ' AttributeChanged find the key instead of throwing KeyNotFoundException.
                        m_lineitems.Add(detailLineItem, Nothing)
                    End If

                    ' Only look at lines related to the current catalog and entity
                    ' detailLineItem.GenericCode will match m_catalog.DefaultGeneric.GenericItemID for generics from other catalogs with the same Default Generic ID.
                    If ((detailLineItem.CatalogID = m_catalog.CatalogConfig.CatalogID) AndAlso _
                        String.Equals(detailLineItem.Entity, m_catalog.CatalogSettings.Entity, StringComparison.OrdinalIgnoreCase)) Then

                        ' The key becomes the list item's Name and the Symbol becomes its text.
                        ' Tag starts as the saved response string and is later replaced by edits.
                        Dim newID As String = detailLineItem.ItemKey
                        Dim newListItem As ListViewItem = .Add(newID, detailLineItem.Symbol, EImages.Unchanged)
                        newListItem.Tag = detailLineItem.ResponseString

                        ' Also disable templates when the generic ID does not match that of the current line's catalog's default generic.
                        If Not String.Equals(detailLineItem.GenericCode, m_catalog.DefaultGeneric.GenericItemID, StringComparison.OrdinalIgnoreCase) Then
                            newListItem.ToolTipText = String.Format(I18nFItemTemplates.ThisTemplateIsDisabledBecauseGeneric_0_IsNoLongerAvailable, detailLineItem.GenericCode)
                            newListItem.ForeColor = SystemColors.GrayText
                        End If
                    End If
                Next
            End With
        End If

        ' With no templates, a placeholder item with no Name and no image is shown and the list is
        ' disabled. SaveChangedTemplates stops at it because its Name is empty, and UpdateUI
        ' disables the buttons on seeing it.
        If uxTemplatesListView.Items.Count = 0 Then
            Dim listItem As ListViewItem = uxTemplatesListView.Items.Add(I18nFItemTemplates.NoTemplates)
            listItem.ForeColor = SystemColors.GrayText
            uxTemplatesListView.Enabled = False
        Else
            uxTemplatesListView.Enabled = True
            ' Sorts by item text, which puts the first alphabetical template at index 0 for the
            ' catalog handler to select.
            uxTemplatesListView.Sort()
        End If

        uxTemplatesListView.EndUpdate()


        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.PopulateTemplateList", Nothing, HuntERR31.ErrAction.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' For each item in a deleted state, removes the row, the detail from the quote and the map
    ''' entry, in that order. It then disposes any line item that was built for it.
    ''' </summary>
    Private Sub PurgeDeletedTemplates()
        On Error GoTo HandleErr

        For Each listItem As ListViewItem In uxTemplatesListView.Items
            If listItem.ImageIndex = EImages.DeletedUnchanged OrElse listItem.ImageIndex = EImages.DeletedChanged Then
                ' Read before listItem.Remove(), while the row still belongs to the list.
                Dim detailItemId As String = GetDetailItemIdFromListItem(listItem)
                ' Remove the line item from the list view
                listItem.Remove()

                ' Remove the detail line from the detail line item collection
                Dim detailLineItem As IDetail = m_itemTemplates.Details.Item(detailItemId)
                ' Taken before the map entry is removed, so the line item can still be disposed
                ' afterwards.
                Dim lineItem As ILineItem = m_lineitems.Item(detailLineItem)

                ' Remove the detail line from the collection
                m_itemTemplates.Details.Remove(detailLineItem)

                m_lineitems.Remove(detailLineItem)

                ' Dispose of any line item we may have created
                If Not lineItem Is Nothing Then
                    CType(lineItem, IDisposable).Dispose()
                    lineItem = Nothing
                End If
            End If
        Next

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.PurgeDeletedTemplates", Nothing, HuntERR31.ErrAction.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' For Changed items, copies Tag into ResponseString. For any item whose text differs from
    ''' Symbol, copies the text into Symbol. Only details that changed are saved, and they are then
    ''' marked Unchanged. A deleted item is not Changed, so its pending responses are not written; a
    ''' rename is still written before the purge removes it.
    ''' </summary>
    Private Sub SaveChangedTemplates()
        On Error GoTo HandleErr

        For Each listItem As ListViewItem In uxTemplatesListView.Items
            ' If we have come to a line item without a name, we don't want to save it, and we don't need to check any lines beyond that
            If String.IsNullOrEmpty(listItem.Name) Then Exit For

            ' Tracks whether either property changed, so unchanged details skip the Save call.
            Dim haveNewText As Boolean = False

            Dim detailItemId As String = GetDetailItemIdFromListItem(listItem)
            Dim detailLineItem As IDetail = Nothing
            ' Rows whose key is not in the quote are skipped rather than looked up.
            If m_itemTemplates.Details.Contains(detailItemId) Then
                detailLineItem = m_itemTemplates.Details.Item(detailItemId)
            End If

            ' If this item has been modified
            If Not detailLineItem Is Nothing Then
                If listItem.ImageIndex = EImages.Changed Then
                    ' Copy the XML from the list item into the detail line
                    detailLineItem.ResponseString = CType(listItem.Tag, String)
                    haveNewText = True
                End If

                ' Set any other properties
                If Not String.Equals(detailLineItem.Symbol, listItem.Text, StringComparison.Ordinal) Then
                    detailLineItem.Symbol = listItem.Text
                    haveNewText = True
                End If

                ' Save
                If haveNewText Then
                    detailLineItem.Save()
                    ' Now this listItem has been saved correctly.
                    listItem.ImageIndex = EImages.Unchanged
                End If
            End If
        Next

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.SaveChangedTemplates", Nothing, HuntERR31.ErrAction.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' If the template has changes, make sure the apply button is enabled.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateUI()
        ' Select Case True tests the cases in order, so Items(0) is read only when the list is not
        ' empty and SelectedItems is checked only after the placeholder test.
        On Error GoTo HandleErr

        Dim templatesListView = uxTemplatesListView
        ' Check enabled/disabled
        Dim toDisableButtons As Boolean
        Select Case True
            Case templatesListView.Items.Count = 0
                toDisableButtons = True
            Case templatesListView.Items(EIndices.FirstItemIndex).ImageIndex = EImages.None
                toDisableButtons = True
            Case templatesListView.SelectedItems.Count <> 1
                toDisableButtons = True
            Case Else
                toDisableButtons = False
        End Select

        Dim newStateIsDeleted As Boolean = False
        If toDisableButtons = False Then
            ' Reached only when exactly one item is selected.
            Dim listItem As ListViewItem = templatesListView.SelectedItems(EIndices.FirstItemIndex)
            ' This is the state the selected item will be in after the button is pressed.
            newStateIsDeleted = (listItem.ImageIndex = EImages.DeletedUnchanged _
                        Or listItem.ImageIndex = EImages.DeletedChanged)
        End If

        ' Copy and Rename need exactly one real, non-deleted template selected.
        uxCopyButton.Enabled = Not (toDisableButtons Or newStateIsDeleted)
        uxRenameButton.Enabled = uxCopyButton.Enabled
        ' Delete is enabled whenever real templates are listed, even with no selection; the click
        ' handler then asks the user to select one.
        uxDeleteButton.Enabled = Not (templatesListView.Items(EIndices.FirstItemIndex).ImageIndex = EImages.None)
        ' The Delete button toggles to Restore for an item that is already marked deleted.
        If newStateIsDeleted Then
            uxDeleteButton.Text = I18nFItemTemplates.Restore
            ToolTip1.SetToolTip(uxDeleteButton, I18nFItemTemplates.PutTheCurrentItemTemplateBackOnTheList)
        Else
            uxDeleteButton.Text = I18nFItemTemplates.Delete
            ToolTip1.SetToolTip(uxDeleteButton, I18nFItemTemplates.RemoveTheCurrentItemTemplateFromTheList)
        End If
        If toDisableButtons Then
            uxRevertButton.Enabled = False
        Else
            ' Revert is offered only for items with unsaved attribute edits (image Changed).
            uxRevertButton.Enabled = (templatesListView.SelectedItems.Item(EIndices.FirstItemIndex).ImageIndex = EImages.Changed)
        End If
        ' Apply is enabled when any item has pending attribute changes or a deletion mark. Renames
        ' do not change ImageIndex; uxTemplatesListView_AfterLabelEdit enables Apply directly for
        ' them.
        uxApplyButton.Enabled = False
        For Each listItem As ListViewItem In templatesListView.Items
            If listItem.ImageIndex = EImages.Changed _
                    OrElse listItem.ImageIndex = EImages.DeletedChanged _
                    OrElse listItem.ImageIndex = EImages.DeletedUnchanged Then
                uxApplyButton.Enabled = True
                Exit For
            End If
        Next

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.UpdateUI", Nothing, HuntERR31.ErrAction.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Prevent the form from closing if template names are invalid and ask the user to rename them.
    ''' </summary>
    ''' <returns>True if all names are valid, false if any name is too long</returns>
    ''' <remarks></remarks>
    <SuppressMessage("Microsoft.Performance", "CA1809")> Private Function ValidateTemplates() As Boolean
        ' Gathers every list text longer than 50 characters, deleted items included, into one
        ' newline-separated list. It shows a single warning and returns False. Example: with names
        ' of 51 and 60 characters, both appear on separate lines, and the message is formatted
        ' with vbNewLine as {0} and that list as {1}.
        On Error GoTo HandleErr

        Dim badItemTemplatesNames As New StringBuilder()
        ' Check that all the names are <= 50 characters long
        For Each listItem As ListViewItem In uxTemplatesListView.Items
            If Len(listItem.Text) > 50 Then
                If badItemTemplatesNames.Length > 0 Then
                    badItemTemplatesNames.AppendLine()
                End If
                badItemTemplatesNames.Append(listItem.Text)
            End If
        Next
        If badItemTemplatesNames.Length > 0 Then
            TaskDialogF.Show(String.Format(I18nFItemTemplates.ATemplateSNameCanBeUpTo50CharactersLongTheItemsListedBelowHaveNamesLongerThanThatAndMustBeGivenShorterNames, vbNewLine, badItemTemplatesNames.ToString), MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True

HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.ValidateTemplates", Nothing, HuntERR31.ErrAction.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub uxCatalogsComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxCatalogsComboBox.SelectedIndexChanged
        ' Setting SelectedIndex back to the previous catalog raises this event again; the static
        ' flag makes that nested call return at once.
        Static changingSelectedIndex As Boolean
        On Error GoTo HandleErr

        If changingSelectedIndex Then Exit Sub

        ' Read before any save, because the save path can reset the selection.
        Dim compareToThisCatalogIndex As Integer = CType(uxCatalogsComboBox.SelectedItem, CatalogListInfo).Catalog.Index
        ' Tag holds the last accepted combo index, and -1 before any catalog is loaded, so the
        ' first selection always loads.
        Dim selectedCatalogIndex As Integer = If(uxCatalogsComboBox.Tag Is Nothing, -1, CType(uxCatalogsComboBox.Tag, Integer))
        If uxCatalogsComboBox.SelectedIndex <> selectedCatalogIndex Then

            ' An enabled Apply button is taken as the sign of unsaved changes.
            If uxApplyButton.Enabled Then
                Dim msg As String = _
                    String.Format(I18nFItemTemplates.YouHaveMadeChangesToYour_0_ItemTemplatesDoYouWantToSaveThemBeforeSwitchingCatalogs, m_catalog.CatalogConfig.CatalogName)
                ' On No, nothing is saved, and PopulateTemplateList rebuilds names, deletion marks
                ' and Tags from the saved details.
                If TaskDialogF.Show(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    ' Don't switch lines unless the lines are ok.
                    If Not ValidateTemplates() Then
                        changingSelectedIndex = True
                        uxCatalogsComboBox.SelectedIndex = selectedCatalogIndex
                        changingSelectedIndex = False
                        Exit Sub
                    End If
                    SaveChangedTemplates()
                    PurgeDeletedTemplates()
                End If
            End If

            ' Recorded before loading, so a later change can be compared against this index.
            uxCatalogsComboBox.Tag = uxCatalogsComboBox.SelectedIndex

            ' Looks up the catalog by the Catalog.Index stored in the CatalogListInfo, not by the
            ' combo position.
            m_catalog = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(compareToThisCatalogIndex)

            Me.Text = String.Format(I18nFItemTemplates.ItemTemplates_0_, m_catalog.CatalogConfig.CatalogName)
            Me.Icon = m_catalog.SmallIcon

            ' After populating, item 0 is either the first sorted template or the placeholder.
            ' Selecting it, displaying it and updating the buttons leaves the form consistent for
            ' the new catalog.
            PopulateTemplateList()

            Dim listItem As ListViewItem = uxTemplatesListView.Items(EIndices.FirstItemIndex)
            listItem.Selected = True
            DisplayTemplate(listItem)
            UpdateUI()
        End If

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.uxCatalogsComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Runs the same sequence as OK but keeps the form open. The repopulate reflects purged items
    ''' and resets all images to Unchanged, so the following UpdateUI turns Apply off again.
    ''' </summary>
    Private Sub uxApplyButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxApplyButton.Click
        On Error GoTo HandleErr

        ' Don't save anything if the line items are bad.
        If ValidateTemplates() Then
            SaveChangedTemplates()
            PurgeDeletedTemplates()
            PopulateTemplateList()
            UpdateUI()
        End If

        Exit Sub 
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.uxApplyButton_Click(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Nothing pending in the list is written here. Details created by New or Copy were already
    ''' saved, and FormClosed still saves the quote and disposes the cached line items.
    ''' </summary>
    Private Sub uxCancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxCancelButton.Click
        On Error GoTo HandleErr

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.uxCancelButton_Click(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Creates a new template detail immediately, copying the selected template's current Tag.
    ''' Unsaved attribute edits therefore carry into the copy, while the source keeps its Changed
    ''' state.
    ''' </summary>
    Private Sub uxCopyButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxCopyButton.Click
        On Error GoTo HandleErr

        If uxTemplatesListView.SelectedItems.Count <> 1 Then
            TaskDialogF.Show(I18nFItemTemplates.PleaseSelectATemplateToCopy, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' CreateNewNameFromPattern is given FocusedItem's text below, so a focused item is ensured
        ' first.
        If uxTemplatesListView.FocusedItem Is Nothing Then uxTemplatesListView.FocusedItem = uxTemplatesListView.SelectedItems.Item(EIndices.FirstItemIndex)

        ' Create a name not already used
        Dim newItemText As String = CreateNewNameFromPattern(String.Format(I18nFItemTemplates.Copy_N_Of_0_, uxTemplatesListView.FocusedItem.Text))

        ' Create the new detail line item
        Dim lineNumber As Integer = m_itemTemplates.Details.LastLineNumber + 1

        Dim genericItem As IGeneric = m_catalog.DefaultGeneric
        Dim newDetailLine As IDetail
        With m_itemTemplates.Details
            newDetailLine = .NewDetail(String.Empty, 0, lineNumber, 0, _
                m_catalog.CatalogConfig.CatalogID, m_catalog.CatalogSettings.Entity, Nothing, Nothing, _
                genericItem.ProductGroupID, genericItem.Description, genericItem.GenericItemID)

            ' Must set symbol after calling NewDetail because it parses the symbol for the line # 
            newDetailLine.Symbol = newItemText

            ' Copy the responses from the original list item to the new line item
            newDetailLine.ResponseString = CType(uxTemplatesListView.SelectedItems.Item(EIndices.FirstItemIndex).Tag, String)

            ' Add it to the collection
            .Add(newDetailLine)

            ' Saved immediately, so the copy persists even if the dialog is later cancelled.
            newDetailLine.Save()

        End With

        ' Create the new list item
        Dim listItem As ListViewItem = uxTemplatesListView.Items.Add(newDetailLine.ItemKey, newItemText, EImages.Unchanged)
        ' The Tag is taken again from the selected item, which is still the source, because the
        ' new row has not been selected yet.
        listItem.Tag = uxTemplatesListView.SelectedItems.Item(EIndices.FirstItemIndex).Tag

        ' Don't need to set anything related to the line

        UpdateUI()

        ' Switch focus to this name
        uxTemplatesListView.Focus()
        ' Selecting the new row raises the selection events, which display it.
        uxTemplatesListView.FocusedItem = listItem
        listItem.Selected = True

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.uxCopyButton_Click(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Button hidden by default and toggled by Ctrl+D in FItemTemplates_KeyDown.
    ''' </summary>
    Private Sub uxDebugButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxDebugButton.Click
        On Error GoTo HandleErr

        If uxTemplatesListView.SelectedItems.Count <> 1 Then
            TaskDialogF.Show("Please select a template to debug.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim listItem As ListViewItem = uxTemplatesListView.SelectedItems.Item(EIndices.FirstItemIndex)
        ' Deleted items are ignored without a message.
        If (listItem.ImageIndex = EImages.DeletedChanged OrElse listItem.ImageIndex = EImages.DeletedUnchanged) Then Exit Sub
        Dim detailItemId As String = GetDetailItemIdFromListItem(listItem)
        Dim detailLineItem As IDetail = m_itemTemplates.Details.Item(detailItemId)
        ' The debug form opens only if a line item has already been built, which happens when the
        ' template was displayed.
        Dim lineItem As ILineItem = m_lineitems.Item(detailLineItem)

        If Not lineItem Is Nothing Then
            ' Test the ResponseStrings

            Using debugForm As New FDebug(Nothing, detailLineItem, lineItem)
                debugForm.ShowDialog(Me)
            End Using
        End If

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.uxDebugButton_Click(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Toggles the selected item between a deleted mark and its previous state. Nothing is removed
    ''' until PurgeDeletedTemplates runs on Apply, OK or a confirmed catalog switch.
    ''' </summary>
    Private Sub uxDeleteButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxDeleteButton.Click
        On Error GoTo HandleErr

        If uxTemplatesListView.SelectedItems.Count <> 1 Then
            TaskDialogF.Show(I18nFItemTemplates.PleaseSelectTheTemplateToDelete, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim listItem As ListViewItem = uxTemplatesListView.SelectedItems.Item(EIndices.FirstItemIndex)

        ' The image is the deleted mark; a template grayed as disabled (it has a tool tip) stays
        ' gray when restored.
        If listItem.ImageIndex = EImages.DeletedUnchanged OrElse listItem.ImageIndex = EImages.DeletedChanged Then
            ' Change it to non-deleted
            If String.IsNullOrEmpty(listItem.ToolTipText) Then listItem.ForeColor = SystemColors.WindowText
            ' Change image index
            If listItem.ImageIndex = EImages.DeletedUnchanged Then
                listItem.ImageIndex = EImages.Unchanged
            Else
                listItem.ImageIndex = EImages.Changed
            End If
        Else
            listItem.ForeColor = SystemColors.GrayText
            ' Unchanged becomes DeletedUnchanged, and Changed becomes DeletedChanged, so Restore
            ' can bring back the pending-edit state.
            If listItem.ImageIndex = EImages.Unchanged Then
                listItem.ImageIndex = EImages.DeletedUnchanged
            Else
                listItem.ImageIndex = EImages.DeletedChanged
            End If
        End If

        ' Redisplays so that a deleted item's panels empty out and a restored item's panels
        ' reappear.
        DisplayTemplate(listItem)
        UpdateUI()

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.uxDeleteButton_Click(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Creates a template on the catalog's default generic and saves it at once. It then adds the
    ''' row, builds its line item to seed the Tag, and opens the name for editing.
    ''' </summary>
    Private Sub uxNewButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxNewButton.Click
        On Error GoTo HandleErr

        ' Passed to CreateNewNameFromPattern, which fills {n} so the name does not clash with any
        ' listed template.
        Dim newItemText As String = CreateNewNameFromPattern(I18nFItemTemplates.NewTemplate_N_)

        ' Create the new detail line item
        Dim lineNumber As Integer = m_itemTemplates.Details.LastLineNumber + 1

        Dim genericItem As IGeneric = m_catalog.DefaultGeneric
        Dim newDetailLine As IDetail
        With m_itemTemplates.Details
            newDetailLine = .NewDetail( _
                    String.Empty, _
                    0, _
                    lineNumber, _
                    0, _
                    m_catalog.CatalogConfig.CatalogID, _
                    m_catalog.CatalogSettings.Entity, _
                    Nothing, _
                    Nothing, _
                    genericItem.ProductGroupID, _
                    genericItem.Description, _
                    genericItem.GenericItemID)

            newDetailLine.Symbol = newItemText

            ' Commit the response string to the line even though we don't have any responses yet
            .Add(newDetailLine)
            ' Saved immediately, so the template exists even if the dialog is cancelled.
            newDetailLine.Save()
        End With

        ' Removes the "no templates" placeholder and re-enables the list the first time a template
        ' is added.
        If uxTemplatesListView.Items.Count > 0 AndAlso uxTemplatesListView.Items(EIndices.FirstItemIndex).ImageIndex = EImages.None Then
            uxTemplatesListView.Items.RemoveAt(EIndices.FirstItemIndex)
            uxTemplatesListView.Enabled = True
        End If

        ' Create the new list item
        Dim listItem As ListViewItem = uxTemplatesListView.Items.Add(newDetailLine.ItemKey, newItemText, EImages.Unchanged)

        ' The detail uses the catalog's entity and default generic ID, which are the conditions
        ' GetLineItemFromListItem checks before it builds. The new line item is cached in
        ' m_lineitems, and its initial response string becomes the Tag.
        Dim lineItem As ILineItem = GetLineItemFromListItem(listItem)
        listItem.Tag = lineItem.GetResponseString()
        ' Only the local reference is dropped; the cached line item stays owned by m_lineitems.
        lineItem = Nothing

        listItem.Selected = True

        ' Display the item templates
        DisplayTemplate(listItem)

        UpdateUI()

        ' this puts the line into rename edit mode!
        uxTemplatesListView.Focus()
        ' Opens in-place editing on the name; uxTemplatesListView_AfterLabelEdit then validates
        ' the typed name.
        listItem.BeginEdit()

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.uxNewButton_Click(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxOkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxOkButton.Click
        On Error GoTo HandleErr

        If ValidateTemplates() Then
            SaveChangedTemplates()
            PurgeDeletedTemplates()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.uxOkButton_Click(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' UpdateUI enables this button only with exactly one selected, non-deleted template, so
    ''' SelectedItems(0) exists. AfterLabelEdit validates the typed name.
    ''' </summary>
    Private Sub uxRenameButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxRenameButton.Click
        On Error GoTo HandleErr

        uxTemplatesListView.Focus()
        uxTemplatesListView.SelectedItems.Item(EIndices.FirstItemIndex).BeginEdit()

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.uxRenameButton_Click(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Drops pending attribute edits. The cached line item is disposed and its entry set to
    ''' Nothing, Tag is reset to the saved ResponseString, and the item returns to Unchanged.
    ''' </summary>
    Private Sub uxRevertButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxRevertButton.Click
        On Error GoTo HandleErr

        If uxTemplatesListView.SelectedItems.Count <> 1 Then
            TaskDialogF.Show(I18nFItemTemplates.PleaseSelectTheTemplateToRename, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim listItem As ListViewItem = uxTemplatesListView.SelectedItems.Item(EIndices.FirstItemIndex)

        Dim detailItemId As String = GetDetailItemIdFromListItem(listItem)
        Dim detailLineItem As IDetail = m_itemTemplates.Details.Item(detailItemId)
        ' The entry must exist in the map; PopulateTemplateList adds one for each listed detail.
        Dim lineItem As ILineItem = m_lineitems.Item(detailLineItem)

        If Not lineItem Is Nothing Then
            ' Set the stored line to nothing so it is recreated from the template
            m_lineitems.Item(detailLineItem) = Nothing

            ' Delete it
            CType(lineItem, IDisposable).Dispose()
            lineItem = Nothing
        End If

        ' Tag must be reset before DisplayTemplate, because GetLineItemFromListItem rebuilds the
        ' line item from Tag.
        listItem.Tag = detailLineItem.ResponseString
        listItem.ImageIndex = EImages.Unchanged

        DisplayTemplate(listItem)
        UpdateUI()

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.uxRevertButton_Click(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Walks only the form's direct child controls. Attribute panels are made read-only, while
    ''' every other control is disabled or enabled.
    ''' </summary>
    Private Sub LockForm(ByVal locked As Boolean)
        On Error GoTo HandleErr

        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is AttributesPanel Then
                CType(ctl, AttributesPanel).ReadOnly = locked
            Else
                ctl.Enabled = Not locked
            End If
        Next

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.LockForm(locked)", locked, HuntERR31.ErrAction.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Handles changes from both panels. The form is locked while the shared line item re-checks
    ''' its attributes, then the new response string is stored in Tag and the item is marked
    ''' Changed.
    ''' </summary>
    Private Sub OnAttributesPanelAttributeChanged(ByVal sender As Object, ByVal e As AttributesPanel.AttributeChangedEventArgs) Handles uxAttributesPanelLeft.AttributeChanged, uxAttributesPanelRight.AttributeChanged
        On Error GoTo HandleErr

        LockForm(True)

        Dim listItem As ListViewItem = uxTemplatesListView.SelectedItems.Item(EIndices.FirstItemIndex)

        Dim detailItemId As String = GetDetailItemIdFromListItem(listItem)
        Dim detailLineItem As IDetail = m_itemTemplates.Details.Item(detailItemId)
        ' Present because the panels were bound through DisplayTemplate, which caches the line
        ' item.
        Dim lineItem As ILineItem = m_lineitems.Item(detailLineItem)

        ' Both panels are refreshed after the re-check because they show the same line item.
        lineItem.CheckAllAttributes()
        uxAttributesPanelLeft.RefreshControls()
        uxAttributesPanelRight.RefreshControls()

        ' Mark it as having been graphically modified
        listItem.Tag = e.Attribute.ParentLineItem.GetResponseString()

        ' Marked Changed on every attribute change, even one that restores the original value.
        listItem.ImageIndex = EImages.Changed

        ' Enable the applybutton
        UpdateUI()

        LockForm(False)

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        ' Unlocks before reporting the error, so a failure cannot leave the form locked.
        LockForm(False)
        HuntERR31.ErrorIn("FItemTemplates.OnAttributesPanelAttributeChanged(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Runs on every close, whether through OK or Cancel. The whole template quote is saved first,
    ''' then each cached line item is disposed and the map is cleared.
    ''' </summary>
    Private Sub FItemTemplates_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        On Error GoTo HandleErr

        ' Make sure all the lines go away before this container goes
        If m_itemTemplates IsNot Nothing Then
            m_itemTemplates.Save()
        End If
        ' Dispose all the line items we created along the way
        For Each lineItem As ILineItem In m_lineitems.Values
            ' Entries that were never built, or were reverted, hold Nothing and are skipped.
            If Not lineItem Is Nothing Then
                CType(lineItem, IDisposable).Dispose()
            End If
        Next
        m_lineitems.Clear()

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.FormClosed(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub FItemTemplates_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        On Error GoTo HandleErr

        ' Ctrl+D shows or hides the debug button.
        If e.KeyCode = Keys.D AndAlso e.Control = True Then
            uxDebugButton.Visible = Not uxDebugButton.Visible
        End If

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.Form_KeyDown(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Form load.
    ''' </summary>
    ''' <param name="sender">The form.</param>
    ''' <param name="e">The EventArgs.</param>
    ''' <remarks>
    ''' Adds each enabled catalog to the combobox, then selects the catalog that was passed, 
    ''' if any, or else the first catalog.
    ''' </remarks>
    <SuppressMessage("Microsoft.Performance", "CA1809")> Private Sub FItemTemplates_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        On Error GoTo HandleErr

        FormFunctions.LoadStandardIcon(Me)
        uxCatalogsComboBox.BeginUpdate()
        uxCatalogsComboBox.Items.Clear()

        For Each catalog As ICatalog In MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs
            ' Catalogs without a default generic are left out, because New, Copy and template
            ' display all depend on it.
            If catalog.Enabled AndAlso catalog.DefaultGeneric IsNot Nothing Then
                uxCatalogsComboBox.Items.Add(New CatalogListInfo(catalog))
            End If
        Next
        uxCatalogsComboBox.EndUpdate()
        ' Setting SelectedIndex raises uxCatalogsComboBox_SelectedIndexChanged, which loads the
        ' list. If the passed catalog is not among those listed, no index is selected and the list
        ' is not populated.
        If m_catalog IsNot Nothing Then
            ' The label text is swapped for the alternate string stored in its Tag, because the
            ' combo box is hidden below.
            uxTemplatesLabel.Text = CType(uxTemplatesLabel.Tag, String)

            For i As Integer = 0 To uxCatalogsComboBox.Items.Count - 1
                If m_catalog.Index = CType(uxCatalogsComboBox.Items(i), CatalogListInfo).Catalog.Index Then
                    uxCatalogsComboBox.SelectedIndex = i
                    Exit For
                End If
            Next

            uxCatalogsComboBox.Visible = False
        ElseIf uxCatalogsComboBox.Items.Count > 0 Then
            uxCatalogsComboBox.SelectedIndex = 0
        End If
        Return

HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.Load(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub FItemTemplates_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        On Error GoTo HandleErr

        ' Splits the client width between the two panels, leaving a 5-pixel gap and 24 pixels of
        ' margin. Example: client width 829 gives CInt((829 - 5 - 24) / 2) = 400 per panel, and
        ' CInt rounds .5 to the even integer. Only the size is applied to the left panel, so its
        ' position stays fixed. The height stops 18 pixels above the OK button's height from the
        ' bottom.
        uxAttributesPanelLeft.SetBounds(0, 0, CInt((Me.ClientRectangle.Width - 5 - 24) / 2), Me.ClientRectangle.Height - uxAttributesPanelLeft.Top - uxOkButton.Height - 6 - 12, BoundsSpecified.Size)
        ' X, width and height are applied, so the right panel starts 5 pixels after the left
        ' panel's right edge, keeps its own Y and matches the left panel's width.
        uxAttributesPanelRight.SetBounds(uxAttributesPanelLeft.Right + 5, 0, uxAttributesPanelLeft.Width, Me.ClientRectangle.Height - uxAttributesPanelRight.Top - uxOkButton.Height - 6 - 12, BoundsSpecified.X Or BoundsSpecified.Width Or BoundsSpecified.Height)
        uxAttributesPanelLeft.Refresh()
        uxAttributesPanelRight.Refresh()

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.Resize(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxTemplatesListView_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles uxTemplatesListView.AfterLabelEdit
        On Error GoTo HandleErr

        ' Rejects blank or whitespace-only names, and names that match another item
        ' case-insensitively. The edited item itself is excluded by comparing it with
        ' Items(e.Item). Example: renaming "Alpha" to "alpha" is allowed, but renaming "Beta" to
        ' "ALPHA" is cancelled with a warning.
        e.CancelEdit = False

        If String.IsNullOrEmpty(Trim(e.Label)) Then
            e.CancelEdit = True
        Else
            For Each listItem As ListViewItem In uxTemplatesListView.Items
                If String.Equals(e.Label, listItem.Text, StringComparison.OrdinalIgnoreCase) _
                        AndAlso Not listItem Is uxTemplatesListView.Items.Item(e.Item) Then
                    e.CancelEdit = True
                    Exit For
                End If
            Next
            If e.CancelEdit Then
                TaskDialogF.Show(String.Format(I18nFItemTemplates.ThereIsAlreadyAnotherTemplateNamed_0_PleaseSelectADifferentNameForThisTemplate, e.Label), MsgBoxStyle.Exclamation)
            End If
        End If

        ' Since the label and list text are the same, don't bother to assign anything.

        ' After editing, re-sort the template list
        If e.CancelEdit = False Then
            ' Applies only to an accepted edit; CancelButton is restored here after
            ' uxTemplatesListView_BeforeLabelEdit cleared it.
            uxTemplatesListView.Sort()
            ' Disable escape key from canceling out of app when leaving edit mode in item templates screen
            Me.CancelButton = uxCancelButton
            ' Apply is enabled directly because a rename does not change ImageIndex.
            ' SaveChangedTemplates later detects the rename by comparing the text with Symbol.
            uxApplyButton.Enabled = True
        End If

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.uxTemplatesListView_AfterLabelEdit(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxTemplatesListView_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles uxTemplatesListView.BeforeLabelEdit
        On Error GoTo HandleErr

        'Disable escape key from canceling out of app when leaving edit mode in item templates screen
        ' The escape key abandons the edit and closes the app. 
        ' The code in uxTemplatesListView_AfterLabelEdit re-enables the CancelButton
        Me.CancelButton = Nothing

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.uxTemplatesListView_BeforeLabelEdit(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxTemplatesListView_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxTemplatesListView.Click
        On Error GoTo HandleErr

        ' "nothing" marks zero or several selected items. The next single click on any item then
        ' differs from it and forces a redisplay.
        Dim itemName As String
        If uxTemplatesListView.SelectedItems.Count <> 1 Then
            itemName = "nothing"
        Else
            itemName = uxTemplatesListView.SelectedItems.Item(EIndices.FirstItemIndex).Name
        End If

        ' Compared case-insensitively, while the ItemSelectionChanged handler compares ordinally.
        ' Both handlers share m_previousItemKey, so usually only one of them rebuilds the panels
        ' for a given change.
        If Not String.Equals(itemName, m_previousItemKey, StringComparison.OrdinalIgnoreCase) Then
            m_previousItemKey = itemName
            If uxTemplatesListView.SelectedItems.Count = 1 Then DisplayTemplate(uxTemplatesListView.SelectedItems.Item(EIndices.FirstItemIndex))
            UpdateUI()
        End If

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.uxTemplatesListView_Click(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxTemplatesListView_ItemClick(ByVal sender As Object, ByVal e As ListViewItemSelectionChangedEventArgs) Handles uxTemplatesListView.ItemSelectionChanged
        On Error GoTo HandleErr

        ' The clear allows this to fire even when clicking in white space in listview
        If Not String.Equals(e.Item.Name, m_previousItemKey, StringComparison.Ordinal) Then
            m_previousItemKey = e.Item.Name
            DisplayTemplate(e.Item)
            UpdateUI()
        End If

        Exit Sub
HandleErr:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FItemTemplates.uxTemplatesListView_ItemClick(sender,e)", New Object() {sender, e}, HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Has no error handler and no m_previousItemKey check. It clears the panels when nothing is
    ''' selected; otherwise it redisplays the first selected item each time the selection changes.
    ''' </summary>
    Private Sub uxTemplatesListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxTemplatesListView.SelectedIndexChanged
        If uxTemplatesListView.SelectedItems.Count < 1 Then
            uxAttributesPanelLeft.Clear()
            uxAttributesPanelRight.Clear()
        Else
            DisplayTemplate(uxTemplatesListView.SelectedItems.Item(EIndices.FirstItemIndex))
        End If
    End Sub
End Class
