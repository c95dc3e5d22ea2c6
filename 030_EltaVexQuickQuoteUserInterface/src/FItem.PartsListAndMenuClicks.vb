' Builds, fills and filters the service parts list on the item form, and handles the form's menu
' and toolbar clicks. CreatePartsListColumns turns a resource string into custom list view
' columns, each with a drop-down filter combo listing that column's distinct values, then appends
' the standard columns. FilterPartsList joins the combo selections and description text into a
' DataTable row filter and keeps it in m_partsListData's extended properties under "filter".
' PopulatePartsList reads that filter to reload the list and reselect m_itemId. Combo i, list view
' column i and data column ordinal i must all refer to the same column, because each method
' indexes them by the same number. The click handlers mostly hand off to other form methods and
' report errors through the shared Present block.
Imports System.IO
Imports System.Linq
Imports System.Text
Imports EltaVex.CustomControls
Imports EltaVex.CustomControls.TaskDialog
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Profiles
Imports NLog

Partial Friend Class FItem
    Inherits Form

#Region "Constants"

#End Region

#Region "Member Variables"

#End Region '/ Member Variables

#Region "Private Methods"

    ''' <summary>
    ''' Returns False and changes nothing when the list view Tag already holds the generic combo's
    ''' text, meaning the columns for that list type are already built. Otherwise it rebuilds
    ''' everything and returns True. NamesValuesFromResStr splits columnDescriptionList into
    ''' parallel arrays of column keys and captions, and its return value is the number of custom
    ''' columns the loops below read.
    ''' </summary>
    Private Function CreatePartsListColumns(ByVal columnDescriptionList As String) As Boolean
        On Error GoTo Present

        ' The comparison ignores case, so list type names differing only in case count as the same
        ' list and do not trigger a rebuild.
        If String.Equals(CStr(uxServicePartsListView.Tag), uxGenericComboBox.Text, StringComparison.OrdinalIgnoreCase) Then
            Return False
        End If

        ' These arrays start empty and are passed to NamesValuesFromResStr. Only the first
        ' manageSPColumnsMax entries are used.
        Dim manageSPColumns(-1) As String
        Dim manageSPColumnsMax As Integer
        Dim manageSPColumnDescriptions(-1) As String

        manageSPColumnsMax = NamesValuesFromResStr(columnDescriptionList, manageSPColumns, manageSPColumnDescriptions)

        'build the custom columns
        Dim filterComboBox As ComboBox
        Dim column As ColumnHeader

        'clear the existing combo boxes and event handlers for index changed
        'this MUST be done before the list view columns are cleared
        'or it appears that events are still raised which means that 
        'the combo boxes can no longer be removed
        If m_filterComboBoxes.Count > 0 Then
            For Each filterComboBox In m_filterComboBoxes
                RemoveHandler filterComboBox.SelectedIndexChanged, AddressOf OnFilterSelectedIndexChanged
                Controls.Remove(filterComboBox)
                ' Disposing each old combo releases it completely. Every rebuild creates a fresh
                ' set of combos, so none are reused.
                filterComboBox.Dispose()
            Next

            'release the combo boxes
            m_filterComboBoxes.Clear()
        End If

        uxServicePartsListView.BeginUpdate()
        ' ListView.Clear removes both the items and the columns, so the custom and standard
        ' columns below always start from an empty header.
        uxServicePartsListView.Clear()

        Dim tab As Integer = 0
        Dim col As Integer

        'add the columns
        With uxServicePartsListView.Columns
            ' Tab order continues after the description label. For example, a label TabIndex of 10
            ' with three custom columns gives combos 11, 12 and 13, the description filter box 14
            ' and the list view 15.
            tab = uxItemDescription1Label.TabIndex + 1

            ' Custom columns are inserted first at positions 0 to max-1. This keeps list view
            ' column col, combo col and data column ordinal col aligned for the later loops and
            ' for FilterPartsList.
            For col = 0 To manageSPColumnsMax - 1

                'insert the custom column into the columns collection
                'default for now to 150 width
                .Insert(col, manageSPColumns(col), manageSPColumnDescriptions(col), 150)

                'get the new column
                'create and sync the associated filter combo box
                column = .Item(manageSPColumns(col))
                ' DropDownList allows only listed values to be picked. The Tag holds the column
                ' key, which DisplayPartTypeFindResults matches against "type" and "part-type".
                ' The width copies the new column's width of 150.
                filterComboBox = New ComboBox()
                filterComboBox.DropDownStyle = ComboBoxStyle.DropDownList
                filterComboBox.Font = Font
                filterComboBox.Items.Clear()
                filterComboBox.TabIndex = tab
                filterComboBox.Tag = manageSPColumns(col)
                filterComboBox.Visible = True
                filterComboBox.Width = column.Width

                tab += 1

                'add to the collection
                m_filterComboBoxes.Add(filterComboBox)

                ' The combo is added to the form's Controls, which is why the cleanup above
                ' removes it from Controls before disposing it.
                Controls.Add(filterComboBox)
            Next

            'add the standard columns at the end
            .Add(kmsSPDescriptionColumnText, kmsSPDescriptionColumnText, kmnSPDescriptionColumnPxWidth)
            ' The standard columns use their caption as their key. This lets lookups such as
            ' Columns(kmsSPDescriptionColumnText) find them by that text later.
            .Add(kmsSPItemNoColumnText, kmsSPItemNoColumnText, kmnSPItemNoColumnPxWidth)
            .Add(kmsSPUOMColumnText, kmsSPUOMColumnText, kmnSPUOMColumnPxWidth)
            .Add(kmsSPLeadTimeColumnText, kmsSPLeadTimeColumnText, kmnSPLeadTimeColumnPxWidth)
            .Add(kmsSPPriceColumnText, kmsSPPriceColumnText, kmnSPPriceColumnPxWidth, HorizontalAlignment.Right, "")
        End With

        'set the sort order to none until we are ready for the data to be sorted
        m_listViewComparer.SortOrder = SortOrder.None
        ' Both the comparer and the list view are set to no sorting, so the rebuilt columns are
        ' not re-sorted before data arrives.
        uxServicePartsListView.Sorting = SortOrder.None

        uxServicePartsListView.EndUpdate()

        'set the property to the type of list
        uxServicePartsListView.Tag = uxGenericComboBox.Text

        'populate drop downs with the unique values from the listview columns
        Using measureGraphics As Graphics = CreateGraphics()
            ' For each custom column, the distinct non-empty values of data column col are
            ' gathered into a SortedList, which yields them in key order. For example, rows
            ' holding "B", "A", "B" and "" give the entries A and B.
            For col = 0 To manageSPColumnsMax - 1

                'new empty combobox
                Dim uniqueValues As SortedList(Of String, String)

                uniqueValues = New SortedList(Of String, String)()

                If m_partsListData.Rows.Count > 0 Then
                    Dim currentRow As DataRow
                    Dim currentValue As String

                    For Each currentRow In m_partsListData.Rows
                        currentValue = DataRowFunctions.GetStringFromDataRow(currentRow, col)
                        ' The ContainsKey check is needed because SortedList.Add throws on a
                        ' duplicate key. Empty values are skipped so they never appear as choices.
                        If Not String.IsNullOrEmpty(currentValue) AndAlso Not uniqueValues.ContainsKey(currentValue) Then
                            uniqueValues.Add(currentValue, currentValue)
                        End If
                    Next
                End If


                With m_filterComboBoxes.Item(col)
                    .BeginUpdate()

                    ' Entry 0 is always the localized "All" item. FilterPartsList treats
                    ' SelectedIndex 0 as "no filter on this column".
                    .Items.Add(My.Resources.I18nFItem.All)

                    Dim longestTextWidth As Integer

                    longestTextWidth = 0

                    Dim uniqueValue As String

                    For Each uniqueValue In uniqueValues.Values
                        .Items.Add(uniqueValue)

                        Dim stringSize As SizeF
                        Dim currentTextWidth As Integer

                        stringSize = measureGraphics.MeasureString(uniqueValue, .Font)

                        ' The measured width is truncated to whole pixels and padded by 4. For
                        ' example, 96.7 becomes 100. The widest value sets the drop-down width,
                        ' and when there are no values the default width is kept.
                        currentTextWidth = stringSize.ToSize().Width + 4

                        If longestTextWidth < currentTextWidth Then
                            longestTextWidth = currentTextWidth
                        End If
                    Next

                    If longestTextWidth > 0 Then
                        .DropDownWidth = longestTextWidth
                    End If

                    ' The index is set to "All" before the handler is attached, so this initial
                    ' selection does not raise OnFilterSelectedIndexChanged.
                    .SelectedIndex = 0
                    .EndUpdate()

                    ' Attach the selection changed event for the filter
                    AddHandler .SelectedIndexChanged, AddressOf OnFilterSelectedIndexChanged
                End With

            Next
        End Using

        ' The description filter box takes the width of the description column. It is cleared and
        ' placed in the tab order after the custom filter combos.
        uxFilterDescriptionTextBox.Width = uxServicePartsListView.Columns(kmsSPDescriptionColumnText).Width
        uxFilterDescriptionTextBox.Text = String.Empty
        uxFilterDescriptionTextBox.WatermarkText = My.Resources.I18nFItem.FilterWatermarkText
        uxFilterDescriptionTextBox.TabIndex = tab

        tab += 1

        uxServicePartsListView.TabIndex = tab

        Return True

' On any error, ErrMustStop is checked first: when it returns True, Resume re-runs the failing
' statement. Otherwise ErrorIn receives the method name and its argument. The same pattern ends
' every method below.
Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.CreatePartsListColumns(columnDescriptionList)", columnDescriptionList, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Reloads the list from the rows of m_partsListData that pass the stored "filter" expression,
    ''' writing each data column into the subitem with the same ordinal. The first row whose item
    ''' number matches m_itemId, ignoring case, is selected and scrolled into view.
    ''' </summary>
    Private Sub PopulatePartsList()
        On Error GoTo Present

        ' Adding parts is allowed only while the price button is both visible and enabled.
        uxAddButton.Enabled = CBool(uxPriceButton.Visible AndAlso uxPriceButton.Enabled)

        uxServicePartsListView.BeginUpdate()

        Dim items As ListView.ListViewItemCollection

        items = uxServicePartsListView.Items
        items.Clear()

        Dim itemNoColumnOrdinal As Integer

        itemNoColumnOrdinal = m_partsListData.Columns(kmsSPItemNoColumnText).Ordinal

        Dim filter As String

        ' A missing "filter" entry reads back as Nothing, and CStr turns it into an empty string.
        ' DataTable.Select with an empty expression returns every row, so the full list shows
        ' before any filtering.
        filter = CStr(m_partsListData.ExtendedProperties.Item("filter"))

        Dim currentRows() As DataRow = m_partsListData.Select(filter)
        Dim selectedItem As ListViewItem = Nothing

        'if we have any rows
        If currentRows.Length > 0 Then
            Dim currentRow As DataRow
            Dim currentColumn As DataColumn
            Dim currentValue As String
            Dim lvi As ListViewItem

            For Each currentRow In currentRows

                lvi = New ListViewItem

                Dim currentItemId As String

                currentItemId = String.Empty

                For Each currentColumn In m_partsListData.Columns
                    currentValue = DataRowFunctions.GetStringFromDataRow(currentRow, currentColumn.Ordinal)

                    'remember the item number so that the matching item
                    'can be highlighted later on
                    'if the current column ordinal is the item-number
                    'column then set the current item id to the value of
                    'that column
                    If currentColumn.Ordinal = itemNoColumnOrdinal Then
                        currentItemId = currentValue
                    End If

                    ControlFunctions.UpdateListViewSubItemText(lvi, currentColumn.Ordinal, currentValue)
                Next

                ' Each item is keyed by "#" plus its item number, for example "#A100".
                ' DisplayPartInListFromItemId relies on this key format to look items up.
                lvi.Name = String.Format("#{0}", currentItemId)

                items.Add(lvi)

                'if we have anything to compare against and we have
                'not already selected something then attempt to do so
                If selectedItem Is Nothing AndAlso Not String.IsNullOrEmpty(m_itemId) AndAlso Not String.IsNullOrEmpty(currentItemId) Then
                    If String.Equals(m_itemId, currentItemId, StringComparison.OrdinalIgnoreCase) Then
                        selectedItem = lvi
                    End If
                End If
            Next
        End If

        ' Selection happens only after every item is added, so EnsureVisible scrolls to the item's
        ' final position.
        If selectedItem IsNot Nothing Then
            selectedItem.Selected = True

            selectedItem.EnsureVisible()
        End If

        items = Nothing

        uxServicePartsListView.EndUpdate()
        ' The description column is sized to its content after EndUpdate, once all rows are in
        ' place.
        uxServicePartsListView.AutoResizeColumn(uxServicePartsListView.Columns(kmsSPDescriptionColumnText).Index, ColumnHeaderAutoResizeStyle.ColumnContent)

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.PopulatePartsList", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds a row filter from the current selections. Each combo set to something other than
    ''' "All" adds a LIKE clause on the data column with the same index, and non-empty description
    ''' text adds one more; the clauses are joined with AND. For example, "Valve" in the column
    ''' named type plus the text "brass" gives "[type] LIKE '%Valve%' AND Description LIKE
    ''' '%brass%'". The % on both sides makes this a substring match, so "Valve" also matches "Valve
    ''' Seat".
    ''' </summary>
    Private Sub FilterPartsList()
        On Error GoTo Present

        Dim filter As New StringBuilder
        Dim index As Integer

        For index = 0 To m_filterComboBoxes.Count - 1
            With m_filterComboBoxes.Item(index)
                If .SelectedIndex > 0 Then
                    If filter.Length > 0 Then
                        filter.Append(" AND ")
                    End If

                    filter.AppendFormat("[{0}] LIKE '%{1}%'", m_partsListData.Columns(index).ColumnName, EscapeLikeValue(.Text))
                End If
            End With
        Next

        If Not String.IsNullOrEmpty(uxFilterDescriptionTextBox.Text) Then
            If filter.Length > 0 Then
                filter.Append(" AND ")
            End If

            filter.AppendFormat("Description LIKE '%{0}%'", EscapeLikeValue(uxFilterDescriptionTextBox.Text))
        End If

        Dim newFilter As String

        newFilter = filter.ToString()

        Dim currentFilter As String

        currentFilter = String.Empty

        If m_partsListData.ExtendedProperties.ContainsKey("filter") Then
            currentFilter = CStr(m_partsListData.ExtendedProperties.Item("filter"))
        End If

        ' The list is reloaded whenever no filter was stored yet, or when the new filter differs
        ' from the stored one ignoring case. A filter that changes only in letter case does not
        ' reload the list.
        If String.IsNullOrEmpty(currentFilter) OrElse Not String.Equals(currentFilter, newFilter, StringComparison.OrdinalIgnoreCase) Then
            ' Add is used only when the "filter" key is absent, and the existing entry is
            ' overwritten otherwise.
            If m_partsListData.ExtendedProperties.ContainsKey("filter") Then
                m_partsListData.ExtendedProperties.Item("filter") = newFilter
            Else
                m_partsListData.ExtendedProperties.Add("filter", newFilter)
            End If

            PopulatePartsList()
        End If

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.FilterPartsList", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    'escapes quotes and wildcard characters for a LIKE filter expression
    Private Shared Function EscapeLikeValue(ByVal value As String) As String
        ' A null or empty value is returned unchanged. Callers only pass non-empty text here.
        If String.IsNullOrEmpty(value) Then
            Return value
        End If

        Dim result As New StringBuilder

        For Each character As Char In value
            Select Case character
                ' Brackets, * and % are wrapped in brackets so the DataColumn expression treats
                ' them as literal characters rather than wildcards. For example, "50% O'Ring"
                ' becomes "50[%] O''Ring".
                Case "["c, "]"c, "*"c, "%"c
                    result.Append("[").Append(character).Append("]")
                Case "'"c
                    ' A single quote is doubled because the value is placed inside a quoted string
                    ' literal in the filter.
                    result.Append("''")
                Case Else
                    result.Append(character)
            End Select
        Next

        Return result.ToString()
    End Function

    ''' <summary>
    ''' Clears the description filter, then points the combo tagged "type" at m_partTypeGroupResult
    ''' and the combo tagged "part-type" at m_partTypeResult. It falls back to "All" when the value
    ''' is not in the list. Each result is cleared once applied, so a later call does not reapply
    ''' it. Combos matching neither case keep focusIndex -1 and are left untouched.
    ''' </summary>
    Private Sub DisplayPartTypeFindResults()
        On Error GoTo Present

        'apply no filters
        uxFilterDescriptionTextBox.Text = String.Empty

        Dim index As Integer
        Dim focusIndex As Integer

        For index = 0 To m_filterComboBoxes.Count - 1
            With m_filterComboBoxes(index)
                focusIndex = -1

                ' With Select Case True, the first true case wins. The second case also requires a
                ' non-empty m_partTypeResult.
                Select Case True
                    Case String.Equals("type", CStr(.Tag), StringComparison.OrdinalIgnoreCase) AndAlso Not String.IsNullOrEmpty(m_partTypeGroupResult)
                        ' FindStringExact ignores case and returns -1 when nothing matches. That
                        ' result is replaced by 0, the "All" entry.
                        focusIndex = .FindStringExact(m_partTypeGroupResult)
                        If focusIndex < 0 Then
                            focusIndex = 0
                        End If

                        'now make sure we don't deal with it again
                        m_partTypeGroupResult = String.Empty
                    Case String.Equals("part-type", CStr(.Tag), StringComparison.OrdinalIgnoreCase) AndAlso Not String.IsNullOrEmpty(m_partTypeResult)
                        focusIndex = .FindStringExact(m_partTypeResult)
                        If focusIndex < 0 Then
                            focusIndex = 0
                        End If

                        'now make sure we don't deal with it again
                        m_partTypeResult = String.Empty
                End Select

                If focusIndex >= 0 Then
                    'don't complicate things with what happens
                    m_isLoading = False

                    ' Assigning SelectedIndex raises SelectedIndexChanged on the combo whenever
                    ' the index actually changes.
                    .SelectedIndex = focusIndex
                End If
            End With
        Next

        If uxServicePartsListView.FocusedItem IsNot Nothing Then
            uxServicePartsListView.FocusedItem.EnsureVisible()
        End If

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.DisplayPartTypeResults", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Looks up the list item keyed "#" plus itemId. ListView key lookups ignore case. If the item
    ''' is absent, the description text is cleared and every combo is reset to "All" before looking
    ''' again. Nothing here calls FilterPartsList directly, so the second lookup finds new rows only
    ''' if those control changes refresh the list. A found item is focused, selected and scrolled
    ''' into view.
    ''' </summary>
    Private Sub DisplayPartInListFromItemId(ByVal itemId As String)
        On Error GoTo Present

        Dim key As String = String.Format("#{0}", itemId)

        Dim foundItem As ListViewItem = Nothing

        If uxServicePartsListView.Items.ContainsKey(key) Then
            foundItem = uxServicePartsListView.Items(key)
        End If

        'Attempt to reset filters if nothing is found on the first pass. It is possible that the item exists
        'but is filtered out of the list because of previously set filters.
        If foundItem Is Nothing Then

            'apply no filters
            uxFilterDescriptionTextBox.Text = String.Empty

            Dim index As Integer

            'Reset the filter combos
            For index = 0 To m_filterComboBoxes.Count - 1
                m_filterComboBoxes(index).SelectedIndex = 0
            Next

            'Get matching item from list after resetting filters
            If uxServicePartsListView.Items.ContainsKey(key) Then
                foundItem = uxServicePartsListView.Items(key)
            End If
        End If

        If foundItem IsNot Nothing Then
            uxServicePartsListView.FocusedItem = foundItem
            ' The item is selected through the collection by its index, so the selection applies
            ' to the instance currently held in the list.
            uxServicePartsListView.Items(foundItem.Index).Selected = True
            foundItem.EnsureVisible()
        End If

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.DisplayPartListFromItemId(itemId)", itemId, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub OnBarEditorDrawingNameChanged(ByVal sender As Object, ByVal e As Interfaces.BLDraw.IBEBarEditorEngineEventArgs)
        On Error GoTo Present

        ' The drawing is refreshed on every name change. The DXF picture file for m_quote and
        ' m_detail is written only when the event was not cancelled.
        RefreshDrawing()

        If Not e.Cancelled Then
            MiscFunctions.CreatePictureDXFFile(m_quote, m_detail)
        End If

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        ' Event handlers pass EA_NORERAISE and then call ErrorFunctions.HandleError. The private
        ' helpers above pass EA_DEFAULT and make no HandleError call.
        HuntERR31.HuntERR31.ErrorIn("FItem.OnBarEditorDrawingNameChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnCopyDrawingClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemCopyDrawingMenuItem.Click, uxCopyDrawingToolStripMenuItem.Click
        On Error GoTo Present

        CopyDrawingToClipboard()

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.OnCopyDrawingClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxHelpContentsMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxHelpContentsMenuItem.Click
        On Error GoTo Present

        HelpFunctions.ShowHelp(Me, HelpFunctions.enmHelpType.HELP_CONTENT)

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.uxHelpContentsMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxHelpSearchMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxHelpSearchMenuItem.Click
        On Error GoTo Present

        HelpFunctions.ShowHelp(Me, HelpFunctions.enmHelpType.HELP_SEARCH)

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.uxHelpSearchMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxHelpWarrantyMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxHelpWarrantyMenuItem.Click
        On Error GoTo Present

        Dim warrantyHelpPath As String

        ' The help file name is the company MIDEVIO id followed by "Warranty.chm", in the catalog data
        ' folder. If the file is missing, nothing is shown.
        warrantyHelpPath = Path.Combine(m_catalog.CatalogConfig.DataFolderName, $"{m_catalog.CatalogConfig.CompanyEPCID}Warranty.chm")

        If File.Exists(warrantyHelpPath) Then
            Help.ShowHelp(Me, warrantyHelpPath)
        End If

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.uxHelpWarrantyMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxHelpCatalogSupportMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxHelpCatalogSupportMenuItem.Click
        On Error GoTo Present

        Using supportContactsForm As New FSalesSupportContacts
            supportContactsForm.InitializeObject(m_catalog)

            ' The contacts dialog is shown only when contacts are available. The Return inside the
            ' Using block still disposes the form.
            If supportContactsForm.IsContactsAvailable() Then
                supportContactsForm.ShowDialog(Me)
                Return
            End If

            MessageBox.Show("Support Information is currently unavailable for all the catalogs. If this issue persists then please contact general support via email at quotesupport@vendor.example")
        End Using

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.uxHelpCatalogSupportMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxHelpAboutMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxHelpAboutMenuItem.Click
        On Error GoTo Present

        Using aboutForm As New FAbout
            aboutForm.ShowDialog(Me)
        End Using

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.uxHelpAboutMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxItemSaveMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemSaveMenuItem.Click
        On Error GoTo Present

        TrySaveLineItem()

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.uxItemSaveMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxItemExportDxfMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemExportDxfMenuItem.Click
        On Error GoTo Present

        ExportDxf()

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.uxItemExportDxfMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnLineItemPrintClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemPrintMenuItem.Click, uxPrintToolStripButton.Click
        On Error GoTo Present

        PrintThisLineItem()

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.OnLineItemPrintClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxItemPropertiesMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemPropertiesMenuItem.Click
        On Error GoTo Present

        EditItemProperties(UIManager.Enumerations.ELineItemPropertyPages.AdditionalInformationPage)

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.uxItemPropertiesMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxItemCloseMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemCloseMenuItem.Click
        On Error GoTo Present

        ' When the OK button is disabled, the form cancels without prompting. Otherwise the user
        ' chooses: Cancel keeps the form open, No closes with DialogResult.Cancel, and Yes saves
        ' first.
        If Not uxOkButton.Enabled Then
            Cancel()
        Else
            Dim response As Integer

            response = CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFItem.WouldYouLikeToSaveTheCurrentItem, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question)

            If response = MsgBoxResult.Cancel Then
                Exit Sub
            ElseIf response = MsgBoxResult.No Then
                DialogResult = DialogResult.Cancel
                Close()
            Else
                ' A failed save leaves the form open with its data intact. Only a successful save
                ' closes it with DialogResult.OK.
                If Not TrySaveLineItem() Then
                    Exit Sub
                End If

                DialogResult = DialogResult.OK
                Close()
            End If
        End If

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.uxItemCloseMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxItemMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemMenuItem.Click
        On Error GoTo Present

        CheckItemMenu()

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.uxItemMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxViewMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxViewMenuItem.Click
        On Error GoTo Present

        CheckViewMenu()

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.uxViewMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnShowCustomBarEditorClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxViewCustomBarEditorMenuItem.Click, uxCustomBarEditorToolStripButton.Click
        On Error GoTo Present

        ShowCustomBarEditor()

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.OnShowCustomBarEditorClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ' Unlike the other handlers, this error path also logs the current line item through
        ' m_logger before handling the error.
        QuickQuoteLogFunctions.LogLineItemInfo(m_logger, m_lineItem)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnShowCalculatorClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxViewConversionCalculatorMenuItem.Click, uxCalculatorToolStripButton.Click
        On Error GoTo Present

        Dim enableCalculator As Boolean

        enableCalculator = False

        'simple toggling
        If sender Is uxCalculatorToolStripButton Then
            enableCalculator = uxCalculatorToolStripButton.Checked

            uxViewConversionCalculatorMenuItem.Checked = enableCalculator
        Else
            enableCalculator = uxViewConversionCalculatorMenuItem.Checked

            uxCalculatorToolStripButton.Checked = enableCalculator
        End If

        If enableCalculator Then
            ShowCalculator()
        Else
            HideCalculator()
        End If

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.OnShowCalculatorClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxCommentsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxCommentsToolStripButton.Click
        On Error GoTo Present

        ' The comments button opens the same additional-information page as the Item Properties
        ' menu item.
        EditItemProperties(UIManager.Enumerations.ELineItemPropertyPages.AdditionalInformationPage)

        Exit Sub

Present:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FItem.uxCommentsToolStripButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region '/ Private Methods

#Region "Methods"

#Region "Controls"

#End Region

#End Region '/ Methods
End Class
