''' <summary>
''' Shows a lookup dialog that lets the user narrow a catalog's generic book codes and pick one,
''' returning it through SelectedBookCode with DialogResult OK. The constructor loads the full
''' generic book code list once, then builds one row of controls per visible match attribute (a
''' drop-down list that writes back into the line item) and one row per size attribute (editable min
''' and max combos). The lookup button collects the min and max sizes and passes them, with the two
''' predicate filters, to GetFilteredList. It then lays out one button per surviving book code on
''' stacked tool strips. Clicking a button stores that button's book code and closes the form; the
''' close button or Escape cancels, and FormClosing removes the controls and handlers that were
''' added at run time.
''' </summary>
Friend Class FBookCodeLookup

#Region "  Class Variables  "

    Private m_catalog As Interfaces.CatalogManager.ICatalog = Nothing
    Private m_lineitem As Interfaces.Attributer.ILineItem = Nothing
    ''' <summary>
    ''' Starts as the book code passed to the constructor and is replaced only when a tool strip
    ''' button is clicked, so a cancelled dialog still reports the original value.
    ''' </summary>
    Private m_bookcode As String = String.Empty

    ''' <summary>
    ''' Loaded once in the constructor and never reloaded; both size drop-downs and each lookup
    ''' filter from this list.
    ''' </summary>
    Private m_genericBookcodes As Interfaces.Model.IBookCodeList = Nothing
    ''' <summary>
    ''' Result of the last lookup; ConfigureToolStrips builds one button per entry, in the order the
    ''' list returns them.
    ''' </summary>
    Private m_filteredBookcodes As Interfaces.Model.IBookCodeList = Nothing
    ''' <summary>
    ''' The match lists are index-aligned: entry n of m_matchAttrLabels labels entry n of
    ''' m_matchAttrCombos, and each combo's Tag holds its attribute.
    ''' </summary>
    Private m_matchAttrLabels As New List(Of Label)
    Private m_matchAttrCombos As New List(Of ComboBox)
    Private m_sizeAttrLabels As New List(Of Label)
    ''' <summary>
    ''' Index-aligned with m_sizeAttrLabels and m_maxSizeAttrCombos; index 0, 1 and 2 select
    ''' SizeValue1, SizeValue2 and SizeValue3 in the drop-down handlers and in the lookup filter.
    ''' </summary>
    Private m_minSizeAttrCombos As New List(Of ComboBox)
    Private m_maxSizeAttrCombos As New List(Of ComboBox)
    ''' <summary>
    ''' Filled tool strips in display order; ClearToolStrips detaches, removes and empties them
    ''' before each rebuild and on close.
    ''' </summary>
    Private m_toolStrips As New List(Of ToolStrip)
    ''' <summary>
    ''' Predicates handed to GetFilteredList on every lookup; the constructor adds the special-rules
    ''' check first and the line-item check second.
    ''' </summary>
    Private m_filters As New List(Of Predicate(Of Interfaces.Model.IBookCode))

#End Region

#Region "  Properties  "

    ''' <summary>
    ''' Returns the clicked book code after DialogResult OK, otherwise the value given to the
    ''' constructor.
    ''' </summary>
    Public ReadOnly Property SelectedBookCode() As String
        Get
            Return m_bookcode
        End Get
    End Property

#End Region

#Region "  Construction and Destruction  "

    ''' <summary>
    ''' The form works on the object returned by lineitem.Copy, so match attribute changes made here
    ''' go to that object rather than to the caller's lineitem argument.
    ''' </summary>
    Public Sub New(ByVal catalog As Interfaces.CatalogManager.ICatalog, _
                   ByVal lineitem As Interfaces.Attributer.ILineItem, _
                   ByVal bookcode As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_lineitem = lineitem.Copy(String.Empty)
        m_catalog = catalog
        m_bookcode = bookcode

        ' Fetched in Generic mode for the line item's entity, generic item and price version;
        ' every later drop-down and lookup reads this one list.
        m_genericBookcodes = m_catalog.GetBookCodeList(Attributer.OperatingModes.Generic, _
                                                       m_lineitem.EntityID, _
                                                       m_lineitem.GenericItemID, _
                                                       m_lineitem.PriceVersion)

        ' Both filters read m_lineitem and m_catalog, so they have to be registered after those
        ' fields are set.
        m_filters.Add(AddressOf Me.IsBookCodeValidBySpecialRules)
        m_filters.Add(AddressOf Me.IsBookCodeValidByLineItem)


        ' Builds the dynamic rows now, before Load, so the combos exist when Load calls
        ' ConfigureToolStrips and RefreshScreen.
        ConfigureTableLayoutPanel()
    End Sub

#End Region

#Region "  Private Methods  "

    ''' <summary>
    ''' Filter predicate: a null book code fails; otherwise the book code decides for itself whether
    ''' it fits the current line item.
    ''' </summary>
    Private Function IsBookCodeValidByLineItem(ByVal bc As Interfaces.Model.IBookCode) As Boolean
        If bc Is Nothing Then
            Return False
        End If
        Return bc.IsValidForLineItem(m_lineitem)
    End Function

    ''' <summary>
    ''' Filter predicate: asks the catalog's special rules whether the book code is allowed, passing
    ''' the parent line item for a Mull sub-line and the line item's entity for any other line item.
    ''' </summary>
    Private Function IsBookCodeValidBySpecialRules(ByVal bc As Interfaces.Model.IBookCode) As Boolean
        If bc Is Nothing Then
            Return False
        End If

        ' If there is no line item, the catalog settings' entity is used in place of the line
        ' item's.
        If Not m_lineitem Is Nothing Then
            If m_lineitem.IsMullSublineItem Then
                Return m_catalog.SpecialRules.BookCodeIsPermittedOnMullSubLine(m_lineitem.ParentLineItem, bc.BookCode, bc.GenericName, bc.ResponseString)
            Else
                Return m_catalog.SpecialRules.BookCodeIsPermitted(bc.BookCode, bc.GenericName, bc.ResponseString, m_lineitem.EntityID)
            End If
        Else
            Return m_catalog.SpecialRules.BookCodeIsPermitted(bc.BookCode, bc.GenericName, bc.ResponseString, m_catalog.CatalogSettings.Entity)
        End If

    End Function

    ''' <summary>
    ''' Adds a label and a drop-down list for each match attribute name that resolves in
    ''' MIDEVIOAttributes and is visible; names that don't resolve and hidden attributes get no row.
    ''' </summary>
    Private Sub ConfigureMatchAttributeControls()
        On Error GoTo ErrorHandler

        Dim midevioAttributeName As String
        Dim attribute As Interfaces.Attributer.IAttribute = Nothing
        Dim attributeNames() As String = m_lineitem.Generic.MatchAttributes
        ' The first match row reuses the last designer row: with a designer RowCount of 3,
        ' controls start in row 2 and RowCount ends at 2 plus the number of rows added.
        Dim row As Integer = uxTableLayoutPanel.RowCount - 1

        For Each midevioAttributeName In attributeNames
            ' TryGetValue fills attribute only on success, so the IsVisible check runs only for
            ' names that resolved.
            If m_lineitem.MIDEVIOAttributes.TryGetValue(midevioAttributeName, attribute) Then
                If attribute.IsVisible Then
                    Dim lbl As New Label()
                    lbl.Font = Me.Font
                    lbl.TextAlign = ContentAlignment.MiddleRight
                    lbl.Dock = DockStyle.Right
                    lbl.AutoSize = False
                    lbl.Width = 120

                    ' Adds a trailing colon only when missing, so a description of "Color" and one
                    ' of "Color:" both display as "Color:".
                    If attribute.Description.EndsWith(":") Then
                        lbl.Text = attribute.Description
                    Else
                        lbl.Text = attribute.Description & ":"
                    End If

                    lbl.Visible = True

                    ' DropDownList stops free typing, so the combo text is always one of the
                    ' listed settings or empty.
                    Dim combo As New ComboBox()
                    combo.Font = Me.Font
                    combo.DropDownStyle = ComboBoxStyle.DropDownList
                    combo.Width = 146
                    ' The Tag links the combo back to its attribute; PopulateMatchComboBox,
                    ' RefreshScreen and the change handler all read it from here.
                    combo.Tag = attribute
                    combo.Visible = True

                    ' The handler is attached before the first fill, so setting SelectedIndex
                    ' inside PopulateMatchComboBox can already raise SelectedValueChanged and run
                    ' OnMatchAttributeSelectedValueChanged.
                    AddHandler combo.SelectedValueChanged, AddressOf OnMatchAttributeSelectedValueChanged
                    PopulateMatchComboBox(combo)

                    m_matchAttrLabels.Add(lbl)
                    m_matchAttrCombos.Add(combo)

                    With uxTableLayoutPanel.Controls
                        .Add(lbl, 0, row)
                        .Add(combo, 1, row)
                    End With

                    ' The combo spans the min and max columns so it lines up with the size rows
                    ' below.
                    uxTableLayoutPanel.SetColumnSpan(combo, 2)

                    ' Each row gets an AutoSize row style at its own index so the row height
                    ' follows the controls placed in it.
                    uxTableLayoutPanel.RowCount = row
                    uxTableLayoutPanel.RowStyles.Insert(row, New RowStyle(SizeType.AutoSize))

                    row += 1
                End If
            End If
        Next

        ' Leaves RowCount one past the last match row; ConfigureSizeAttributeControls starts from
        ' this value.
        uxTableLayoutPanel.RowCount = row

        Exit Sub
' If ErrMustStop returns True, Resume runs the failing statement again; otherwise the error is
' passed to ErrorIn with this method's name.
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.ConfigurateMatchAttributeControls", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Appends a spacer row, moves the min and max header labels into a new row, then adds one
    ''' label with a min and a max combo for each size attribute that resolves.
    ''' </summary>
    Private Sub ConfigureSizeAttributeControls()
        On Error GoTo ErrorHandler

        Dim midevioAttributeName As String
        Dim attribute As Interfaces.Attributer.IAttribute
        ' Unlike the match attributes, size attributes are not checked for IsVisible; empty names
        ' are skipped instead.
        Dim attributeNames() As String = m_lineitem.Generic.SizeAttributes


        attribute = Nothing

        Dim iRow As Integer = uxTableLayoutPanel.RowCount

        ' A 10-pixel fixed-height row separates the match rows from the size section.
        uxTableLayoutPanel.RowStyles.Insert(iRow, New RowStyle(SizeType.Absolute, 10))
        iRow += 1

        ' Places the designer's min and max headers over columns 1 and 2, the same columns the min
        ' and max combos use below.
        uxTableLayoutPanel.SetCellPosition(uxMinLabel, New TableLayoutPanelCellPosition(1, iRow))
        uxTableLayoutPanel.SetCellPosition(uxMaxLabel, New TableLayoutPanelCellPosition(2, iRow))
        uxTableLayoutPanel.SetColumnSpan(uxInstructionsLabel, 3)

        uxTableLayoutPanel.RowCount = iRow
        uxTableLayoutPanel.RowStyles.Insert(iRow, New RowStyle(SizeType.AutoSize))
        iRow += 1


        For Each midevioAttributeName In attributeNames
            ' Skips null or empty entries in the SizeAttributes array before the dictionary
            ' lookup.
            If Not String.IsNullOrEmpty(midevioAttributeName) Then
                If m_lineitem.MIDEVIOAttributes.TryGetValue(midevioAttributeName, attribute) Then
                    Dim lbl As New Label()
                    lbl.Font = Me.Font
                    lbl.TextAlign = ContentAlignment.MiddleRight
                    lbl.Dock = DockStyle.Right
                    lbl.AutoSize = False
                    lbl.Width = 120

                    If attribute.Description.EndsWith(":") Then
                        lbl.Text = attribute.Description
                    Else
                        lbl.Text = attribute.Description & ":"
                    End If

                    lbl.Visible = True

                    ' These combos keep the default editable style, so the user may type a size as
                    ' well as pick one; their items are only filled when the list drops down.
                    Dim comboMin As New ComboBox()
                    comboMin.Font = Me.Font
                    comboMin.Width = 70
                    comboMin.Tag = attribute
                    comboMin.Visible = True
                    ' Min and max lists are built on each DropDown so that each list can respect
                    ' whatever the opposite combo holds at that moment.
                    AddHandler comboMin.DropDown, AddressOf OnMinSizeAttrDropDown

                    Dim comboMax As New ComboBox()
                    comboMax.Font = Me.Font
                    comboMax.Width = 70
                    comboMax.Tag = attribute
                    comboMax.Visible = True
                    AddHandler comboMax.DropDown, AddressOf OnMaxSizeAttrDropDown

                    ' All three lists grow together, keeping label, min combo and max combo at the
                    ' same index.
                    m_sizeAttrLabels.Add(lbl)
                    m_minSizeAttrCombos.Add(comboMin)
                    m_maxSizeAttrCombos.Add(comboMax)

                    With uxTableLayoutPanel.Controls
                        .Add(lbl, 0, iRow)
                        .Add(comboMin, 1, iRow)
                        .Add(comboMax, 2, iRow)
                    End With

                    uxTableLayoutPanel.RowCount = iRow
                    uxTableLayoutPanel.RowStyles.Insert(iRow, New RowStyle(SizeType.AutoSize))
                    iRow += 1
                End If
            End If
        Next


        ' Leaves RowCount one past the last size row, where ConfigureTableLayoutPanel places the
        ' lookup button.
        uxTableLayoutPanel.RowCount = iRow

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.ConfigureSizeAttributeControls", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds the full grid in a fixed order: match rows, size rows, lookup button row, a stretch
    ''' row, then the close button row. Changing the order moves every row index that follows.
    ''' </summary>
    Private Sub ConfigureTableLayoutPanel()
        On Error GoTo ErrorHandler

        Dim lastRow As Integer

        ConfigureMatchAttributeControls()
        ConfigureSizeAttributeControls()

        ' RowCount at this point is the first free row after the size controls.
        lastRow = uxTableLayoutPanel.RowCount
        uxTableLayoutPanel.RowStyles.Insert(lastRow, New RowStyle(SizeType.AutoSize))
        uxTableLayoutPanel.SetCellPosition(uxBookCodeLookupButton, New TableLayoutPanelCellPosition(0, lastRow))
        uxTableLayoutPanel.SetColumnSpan(uxBookCodeLookupButton, 3)
        uxBookCodeLookupButton.Dock = DockStyle.Right
        lastRow += 1

        uxTableLayoutPanel.RowCount = lastRow
        ' This 100-percent row takes up the spare height, keeping the button rows compact and
        ' pushing the close button to the bottom.
        uxTableLayoutPanel.RowStyles.Insert(lastRow, New RowStyle(SizeType.Percent, 100))
        lastRow += 1

        uxTableLayoutPanel.RowCount = lastRow
        ' The close button goes in column 4 of the final row; the tool strip panel is then made to
        ' span every row so it fills the whole height.
        uxTableLayoutPanel.SetCellPosition(uxCloseButton, New TableLayoutPanelCellPosition(4, lastRow))
        uxTableLayoutPanel.SetRowSpan(uxToolStripPanel, uxTableLayoutPanel.RowCount)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.ConfigureTableLayoutPanel", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Re-syncs each match combo with its attribute and enables the lookup button only when every
    ''' match combo that has an attribute also has a selection.
    ''' </summary>
    Private Sub RefreshScreen()
        On Error GoTo ErrorHandler

        Dim bEnable As Boolean = True
        Dim attribute As Interfaces.Attributer.IAttribute

        ' Combos with no attribute in Tag are disabled but still get the back colour update below,
        ' and they don't count against bEnable.
        For Each combo As ComboBox In m_matchAttrCombos
            attribute = CType(combo.Tag, Interfaces.Attributer.IAttribute)
            If Not attribute Is Nothing Then
                ' One empty match combo is enough to keep the lookup button disabled.
                If String.IsNullOrEmpty(combo.Text) Then
                    bEnable = False
                End If

                ' Case-insensitive, so a combo showing "Red" against an attribute value of "RED"
                ' is left alone, while any other difference rebuilds the list from the attribute.
                If Not String.Equals(attribute.Value, combo.Text, StringComparison.OrdinalIgnoreCase) Then
                    PopulateMatchComboBox(combo)
                End If

                ' Enabled state follows the attribute each time, as an attribute can become
                ' enabled or disabled between refreshes.
                combo.Enabled = attribute.IsEnabled
            Else
                combo.Enabled = False
            End If

            ' Disabled combos take the Control colour and enabled ones the Window colour, matching
            ' what PopulateMatchComboBox sets.
            If Not combo.Enabled Then
                combo.BackColor = SystemColors.Control
            Else
                combo.BackColor = SystemColors.Window
            End If
        Next

        uxBookCodeLookupButton.Enabled = bEnable

        Me.Refresh()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.RefreshScreen", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Refills a match combo from the attribute in its Tag, selects the attribute's current value,
    ''' and widens the drop-down to fit the longest entry.
    ''' </summary>
    Private Sub PopulateMatchComboBox(ByVal matchComboBox As ComboBox)
        On Error GoTo ErrorHandler

        Dim attribute As Interfaces.Attributer.IAttribute
        Dim option2add As Interfaces.Attributer.IOption
        Dim stdvalue2add As Interfaces.Attributer.IStandardValue
        Dim idx As Integer
        Dim maxwidth As Integer = 0

        ' BeginUpdate and EndUpdate hold off repainting while the items are cleared and re-added.
        matchComboBox.BeginUpdate()
        matchComboBox.Items.Clear()

        attribute = CType(matchComboBox.Tag, Interfaces.Attributer.IAttribute)

        If Not attribute Is Nothing Then
            Select Case attribute.AttributeTypeValue

                ' For option-list attributes only enabled options are listed, each shown by its
                ' Setting text.
                Case Attributer.AttributeTypeValues.CandS, Attributer.AttributeTypeValues.Distinct
                    'the attribute control is an midevio option list
                    Using graphic As Graphics = Me.CreateGraphics
                        For Each option2add In attribute.MIDEVIOOptions
                            If option2add.IsEnabled Then
                                matchComboBox.Items.Add(option2add.Setting)
                                idx = GetTextWidth(graphic, option2add.Setting, matchComboBox.Font)
                                If idx > maxwidth Then
                                    maxwidth = idx
                                End If
                            End If
                        Next
                    End Using

                    ' FindStringExact returns -1 when the value is not among the listed settings,
                    ' which leaves nothing selected and the combo text empty.
                    matchComboBox.SelectedIndex = matchComboBox.FindStringExact(attribute.Value)

                    'Set the comboBox Enabled and BackColor
                    matchComboBox.Enabled = attribute.IsEnabled
                    If attribute.IsEnabled = False Then
                        matchComboBox.BackColor = SystemColors.Control
                    Else
                        matchComboBox.BackColor = SystemColors.Window
                    End If

                ' For explicit lists every standard value is listed, with no enabled check.
                Case Attributer.AttributeTypeValues.ExplicitList
                    'the attribute control is a list of standard values bound to a combo

                    Using graphic As Graphics = Me.CreateGraphics
                        For Each stdvalue2add In attribute.GetStandardValues
                            matchComboBox.Items.Add(stdvalue2add.Value)
                            ' The width is measured from ValueText while the item added is Value,
                            ' so the drop-down width follows the ValueText strings.
                            idx = GetTextWidth(graphic, stdvalue2add.ValueText, matchComboBox.Font)
                            If idx > maxwidth Then
                                maxwidth = idx
                            End If
                        Next
                    End Using

                    ' Selection is set only when the list has items; for any other attribute type
                    ' the combo is left empty after the Clear above.
                    If matchComboBox.Items.Count > 0 Then
                        matchComboBox.SelectedIndex = matchComboBox.FindStringExact(attribute.Value)
                    End If
            End Select
        End If

        ' DropDownWidth only ever grows: if the widest entry is 90 pixels and the current width is
        ' 146, the width stays 146.
        If maxwidth > matchComboBox.DropDownWidth Then
            matchComboBox.DropDownWidth = maxwidth
        End If

        matchComboBox.EndUpdate()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.PopulateMatchComboBox(matchComboBox)", matchComboBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Writes the selected text into an enabled attribute of a listed type, asks the line item to
    ''' re-check all its attributes, then refreshes every match combo.
    ''' </summary>
    Private Sub OnMatchAttributeSelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        On Error GoTo ErrorHandler

        Dim combo As ComboBox = CType(sender, ComboBox)
        Dim attribute As Interfaces.Attributer.IAttribute = CType(combo.Tag, Interfaces.Attributer.IAttribute)

        If Not attribute Is Nothing Then
            Select Case attribute.AttributeTypeValue

                Case Attributer.AttributeTypeValues.ExplicitList, _
                     Attributer.AttributeTypeValues.CandS, _
                     Attributer.AttributeTypeValues.Distinct

                    ' Disabled attributes are not written, but the screen is still refreshed
                    ' below.
                    If attribute.IsEnabled Then
                        attribute.SetValue(combo.Text, Attributer.OperatorTypes.Modify, Attributer.MIDEVIOValueSetBy.UserInput, Attributer.PrecedenceTypes.BelowUserInput, "FBookCodeLookup")
                        m_lineitem.CheckAllAttributes()
                    End If

            End Select
        End If

        ' Runs for every change so the lookup button state and any values that differ from their
        ' attributes are updated together.
        RefreshScreen()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' Event handlers pass EA_NORERAISE and then call HandleError, so an error here is handled
        ' inside the handler.
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.OnMatchAttributeSelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Lists the distinct, non-negative sizes found in the generic book codes for this row, sorted
    ''' ascending; if the matching min combo holds a positive value, only sizes at or above it are
    ''' listed.
    ''' </summary>
    Private Sub OnMaxSizeAttrDropDown(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error GoTo ErrorHandler

        Me.Cursor = Cursors.WaitCursor

        Dim combo As ComboBox = CType(sender, ComboBox)
        ' The row index of the clicked combo selects both its min partner and the size field to
        ' read: index 1 reads SizeValue2.
        Dim mcIndex As Integer = m_maxSizeAttrCombos.IndexOf(combo)
        Dim iMin As Double
        Dim miCombo As ComboBox = m_minSizeAttrCombos(mcIndex)
        Dim iWidth As Integer
        Dim attribute As Interfaces.Attributer.IAttribute = CType(combo.Tag, Interfaces.Attributer.IAttribute)
        Dim lstValue As New List(Of Double)
        Dim iSortVal As Double
        Dim bAdd As Boolean

        ' Reads from the full generic list, not from the last filtered result, so earlier lookups
        ' never narrow these choices.
        For Each bc As Interfaces.Model.IBookCode In m_genericBookcodes
            iSortVal = 0
            Select Case mcIndex
                Case 0
                    iSortVal = bc.SizeValue1
                Case 1
                    iSortVal = bc.SizeValue2
                Case 2
                    iSortVal = bc.SizeValue3
            End Select

            ' Negative sizes and duplicates are dropped; a book code whose row index is above 2
            ' contributes 0 here.
            If iSortVal >= 0 AndAlso Not lstValue.Contains(iSortVal) Then
                lstValue.Add(iSortVal)
            End If
        Next

        ' Sorting ascending makes the list run from the smallest size to the largest.
        lstValue.Sort()

        ' The min combo's text is converted to a number to act as the lower bound.
        iMin = ConvertValueToDecimalValue(miCombo.Text)

        combo.BeginUpdate()
        combo.Items.Clear()
        iWidth = 0
        Using g As Graphics = Me.CreateGraphics

            For Each iValue As Double In lstValue
                bAdd = False
                ' With sizes 1, 2, 3, 4 and a min of 2.5, the list shows 3 and 4; a min of zero or
                ' less shows all four.
                If iMin <= 0 Then
                    bAdd = True
                ElseIf iValue >= iMin Then
                    bAdd = True
                End If

                If bAdd Then
                    Dim sVal As String = ConvertValueToFraction(iValue)

                    combo.Items.Add(sVal)

                    Dim iCurrentWidth As Integer = GetTextWidth(g, sVal, combo.Font)

                    If iCurrentWidth > iWidth Then
                        iWidth = iCurrentWidth
                    End If
                End If
            Next

        End Using

        ' Widens the drop-down only when the longest size label needs more than the current width.
        If iWidth > combo.DropDownWidth Then
            combo.DropDownWidth = iWidth
        End If

        combo.EndUpdate()
        Me.Cursor = Cursors.Default

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.OnMaxSizeAttrDropDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Mirror of OnMaxSizeAttrDropDown: the same sorted distinct sizes, limited to those at or
    ''' below the max combo's value when that value is positive.
    ''' </summary>
    Private Sub OnMinSizeAttrDropDown(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error GoTo ErrorHandler

        Me.Cursor = Cursors.WaitCursor

        Dim combo As ComboBox = CType(sender, ComboBox)
        Dim mcIndex As Integer = m_minSizeAttrCombos.IndexOf(combo)
        Dim ma As ComboBox = m_maxSizeAttrCombos(mcIndex)
        Dim attribute As Interfaces.Attributer.IAttribute = CType(combo.Tag, Interfaces.Attributer.IAttribute)
        Dim lstValue As New List(Of Double)
        Dim iSortVal As Double
        Dim bAdd As Boolean

        For Each bc As Interfaces.Model.IBookCode In m_genericBookcodes
            iSortVal = 0
            Select Case mcIndex
                Case 0
                    iSortVal = bc.SizeValue1
                Case 1
                    iSortVal = bc.SizeValue2
                Case 2
                    iSortVal = bc.SizeValue3
            End Select

            If iSortVal >= 0 AndAlso Not lstValue.Contains(iSortVal) Then
                lstValue.Add(iSortVal)
            End If
        Next

        lstValue.Sort()

        ' With sizes 1, 2, 3, 4 and a max of 2.5, only 1 and 2 are listed; a max of zero or less
        ' lists all four.
        Dim iMax As Double = ConvertValueToDecimalValue(ma.Text)

        combo.BeginUpdate()
        combo.Items.Clear()
        Dim iWidth As Integer = 0
        Using g As Graphics = Me.CreateGraphics

            For Each iValue As Double In lstValue
                bAdd = False
                If iMax <= 0 Then
                    bAdd = True
                ElseIf iValue <= iMax Then
                    bAdd = True
                End If

                If bAdd Then
                    Dim sVal As String = ConvertValueToFraction(iValue)

                    combo.Items.Add(sVal)

                    Dim iCurrentWidth As Integer = GetTextWidth(g, sVal, ma.Font)

                    If iCurrentWidth > iWidth Then
                        iWidth = iCurrentWidth
                    End If
                End If
            Next

        End Using

        If iWidth > combo.DropDownWidth Then
            combo.DropDownWidth = iWidth
        End If

        combo.EndUpdate()
        Me.Cursor = Cursors.Default

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.OnMinSizeAttrDropDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Closing from this button reports Cancel, so SelectedBookCode still returns the constructor's
    ''' book code.
    ''' </summary>
    Private Sub uxCloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxCloseButton.Click
        On Error GoTo ErrorHandler

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.uxCloseButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' An explicit lookup passes failQuietly False, so an empty result shows the "no book codes"
    ''' message.
    ''' </summary>
    Private Sub uxBookCodeLookupButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxBookCodeLookupButton.Click
        On Error GoTo ErrorHandler

        ConfigureToolStrips(False)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.uxBookCodeLookupButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Detaches the change handler before removing and disposing each match combo, then empties
    ''' both match lists.
    ''' </summary>
    Private Sub ClearMatchAttributeControls()
        On Error GoTo ErrorHandler

        For Each label As Label In m_matchAttrLabels
            uxTableLayoutPanel.Controls.Remove(label)
            label.Dispose()
        Next
        m_matchAttrLabels.Clear()

        For Each combo As ComboBox In m_matchAttrCombos
            RemoveHandler combo.SelectedValueChanged, AddressOf OnMatchAttributeSelectedValueChanged
            uxTableLayoutPanel.Controls.Remove(combo)
            combo.Dispose()
        Next
        m_matchAttrCombos.Clear()


        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.ClearMatchAttributeControls", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Removes and disposes the size labels and both combo lists, detaching each combo's DropDown
    ''' handler first.
    ''' </summary>
    Private Sub ClearSizeAttributeControls()
        On Error GoTo ErrorHandler

        For Each label As Label In m_sizeAttrLabels
            uxTableLayoutPanel.Controls.Remove(label)
            label.Dispose()
        Next
        m_sizeAttrLabels.Clear()

        For Each combo As ComboBox In m_minSizeAttrCombos
            RemoveHandler combo.DropDown, AddressOf OnMinSizeAttrDropDown
            uxTableLayoutPanel.Controls.Remove(combo)
            combo.Dispose()
        Next
        m_minSizeAttrCombos.Clear()

        For Each combo As ComboBox In m_maxSizeAttrCombos
            RemoveHandler combo.DropDown, AddressOf OnMaxSizeAttrDropDown
            uxTableLayoutPanel.Controls.Remove(combo)
            combo.Dispose()
        Next
        m_maxSizeAttrCombos.Clear()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.ClearSizeAttributeControls", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Detaches each strip's click handler, takes the strip off the panel and disposes it, then
    ''' empties m_toolStrips so the next layout starts fresh.
    ''' </summary>
    Private Sub ClearToolStrips()
        On Error GoTo ErrorHandler

        For Each ts As ToolStrip In m_toolStrips
            RemoveHandler ts.ItemClicked, AddressOf OnToolStripButtonClick
            uxToolStripPanel.Controls.Remove(ts)
            ts.Dispose()
            ts.Items.Clear()
        Next

        m_toolStrips.Clear()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.ClearToolStrips", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds one fixed-size, non-overflowing flow strip; ConfigureToolStrips sets its size and
    ''' position afterwards.
    ''' </summary>
    Private Function CreateToolStrip() As ToolStrip
        On Error GoTo ErrorHandler

        Dim ts As New ToolStrip()
        ts.AutoSize = False
        ts.Dock = DockStyle.None
        ' With no overflow, every button stays on the strip itself; the strip width is set later
        ' from its button count.
        ts.CanOverflow = False
        ts.GripStyle = ToolStripGripStyle.Hidden
        ts.LayoutStyle = ToolStripLayoutStyle.Flow

        ts.BackColor = System.Drawing.SystemColors.Control
        ts.BackgroundImage = Nothing
        ts.BackgroundImageLayout = ImageLayout.Tile

        ts.RenderMode = ToolStripRenderMode.ManagerRenderMode


        ' Every strip shares OnToolStripButtonClick, which reads the book code from the clicked
        ' item's Name.
        AddHandler ts.ItemClicked, AddressOf OnToolStripButtonClick

        Return ts
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.CreateToolStrip", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Creates a text-only button whose Name and tooltip carry the book code while its text shows
    ''' the size description.
    ''' </summary>
    Private Function CreateToolStripButton(ByVal text As String, ByVal bookcode As String) As ToolStripButton
        On Error GoTo ErrorHandler

        Dim button As New ToolStripButton
        button.AutoSize = False
        button.Font = Me.Font
        button.Text = text
        button.Name = bookcode
        button.ToolTipText = bookcode
        ' The button matching the book code the form was opened with is shown checked.
        button.Checked = (bookcode = m_bookcode)
        button.TextAlign = ContentAlignment.MiddleCenter
        button.DisplayStyle = ToolStripItemDisplayStyle.Text

        Return button

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.CreateToolStripButton(text,bookcode)", New Object() {text, bookcode}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Measures the text with the given graphics and font, converting the float size with ToSize,
    ''' and returns the width in pixels.
    ''' </summary>
    Private Function GetTextWidth(ByVal gfx As Graphics, ByVal text As String, ByVal font As Font) As Integer
        On Error GoTo ErrorHandler

        Dim sizef As SizeF = gfx.MeasureString(text, font)
        Dim size As Size = sizef.ToSize
        Return size.Width

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("AttributeItemBase.GetTextWidth(gfx,text,font)", New Object() {gfx, text, font}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Reads the size bounds, filters the generic list, and lays out one button per resulting book
    ''' code on stacked tool strips; failQuietly suppresses the message shown when nothing matches.
    ''' </summary>
    Private Sub ConfigureToolStrips(ByVal failQuietly As Boolean)
        On Error GoTo ErrorHandler

        Me.Cursor = Cursors.WaitCursor

        Dim sDesc As String
        Dim iSort As Double = -1
        Dim ts As ToolStrip = Nothing
        Dim button As ToolStripButton = Nothing
        Dim iButtonWidth As Integer = 0
        Dim iWidth As Integer = 0
        Dim iSzMinVal1 As Double? = Nothing
        Dim iSzMinVal2 As Double? = Nothing
        Dim iSzMinVal3 As Double? = Nothing
        Dim iSzMaxVal1 As Double? = Nothing
        Dim iSzMaxVal2 As Double? = Nothing
        Dim iSzMaxVal3 As Double? = Nothing
        Dim y As Integer

        ' Each size bound is used only when its combo exists and its text converts to a positive
        ' number; otherwise it stays Nothing, meaning no bound on that side. Only the first three
        ' size rows are read.
        If m_minSizeAttrCombos.Count > 0 Then
            Dim iV1 As Double = ConvertValueToDecimalValue(m_minSizeAttrCombos(0).Text)
            If iV1 > 0 Then
                iSzMinVal1 = iV1
            End If
        End If

        If m_minSizeAttrCombos.Count > 1 Then
            Dim iV1 As Double = ConvertValueToDecimalValue(m_minSizeAttrCombos(1).Text)
            If iV1 > 0 Then
                iSzMinVal2 = iV1
            End If
        End If

        If m_minSizeAttrCombos.Count > 2 Then
            Dim iV1 As Double = ConvertValueToDecimalValue(m_minSizeAttrCombos(2).Text)
            If iV1 > 0 Then
                iSzMinVal3 = iV1
            End If
        End If


        If m_maxSizeAttrCombos.Count > 0 Then
            Dim iV1 As Double = ConvertValueToDecimalValue(m_maxSizeAttrCombos(0).Text)
            If iV1 > 0 Then
                iSzMaxVal1 = iV1
            End If
        End If

        If m_maxSizeAttrCombos.Count > 1 Then
            Dim iV1 As Double = ConvertValueToDecimalValue(m_maxSizeAttrCombos(1).Text)
            If iV1 > 0 Then
                iSzMaxVal2 = iV1
            End If
        End If

        If m_maxSizeAttrCombos.Count > 2 Then
            Dim iV1 As Double = ConvertValueToDecimalValue(m_maxSizeAttrCombos(2).Text)
            If iV1 > 0 Then
                iSzMaxVal3 = iV1
            End If
        End If

        ' The old strips are cleared before filtering so the panel never shows a mix of old and
        ' new results.
        ClearToolStrips()

        uxToolStripPanel.Refresh()

        ' The min and max for each of the three sizes go in fixed argument positions; the
        ' remaining filter arguments are passed as Nothing.
        m_filteredBookcodes = m_genericBookcodes.GetFilteredList(m_catalog.DataManager, _
                               Attributer.OperatingModes.Generic, _
                               m_filters, _
                               Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                               Nothing, iSzMinVal1, iSzMaxVal1, _
                               Nothing, iSzMinVal2, iSzMaxVal2, _
                               Nothing, iSzMinVal3, iSzMaxVal3, _
                               Nothing, Nothing, Nothing, Nothing)

        Using g As Graphics = Me.CreateGraphics

            ' Groups buttons by SizeValue1: a new strip starts when it changes from the previous
            ' book code, when there is no strip yet, or when the current strip reaches 250 items.
            For Each bc As Interfaces.Model.IBookCode In m_filteredBookcodes
                ' iSort starts at -1, and with values 1, 1, 2 the first two book codes share a
                ' strip and the third starts another.
                If bc.SizeValue1 <> iSort OrElse ts Is Nothing OrElse ts.Items.Count >= 250 Then
                    iSort = bc.SizeValue1

                    ' An empty strip is reused rather than stored, so m_toolStrips never holds an
                    ' empty strip from this loop.
                    If ts Is Nothing Then
                        ts = CreateToolStrip()
                    ElseIf ts.Items.Count > 0 Then
                        m_toolStrips.Add(ts)
                        ts = CreateToolStrip()
                    End If

                End If

                ' A third dimension is shown only when it is positive: 2 x 3 x 4 when it is
                ' present, otherwise 2 x 3.
                If bc.SizeValue3 > 0 Then
                    sDesc = String.Format("{0} x {1} x {2}", ConvertValueToFraction(bc.SizeValue1), ConvertValueToFraction(bc.SizeValue2), ConvertValueToFraction(bc.SizeValue3))
                Else
                    sDesc = String.Format("{0} x {1}", ConvertValueToFraction(bc.SizeValue1), ConvertValueToFraction(bc.SizeValue2))
                End If

                button = CreateToolStripButton(sDesc, bc.BookCode)
                ' Every button later gets the width of the widest label plus 20 pixels, so all
                ' columns line up across strips.
                Dim sz As SizeF = g.MeasureString(sDesc, button.Font)
                Dim s As Size = sz.ToSize
                iButtonWidth = s.Width + 20

                If iWidth < iButtonWidth Then
                    iWidth = iButtonWidth
                End If

                ts.Items.Add(button)
            Next

        End Using

        ' The last strip is added here because the loop only stores a strip when it starts the
        ' next one.
        If Not ts Is Nothing AndAlso Not m_toolStrips.Contains(ts) AndAlso ts.Items.Count > 0 Then
            m_toolStrips.Add(ts)
        End If

        ' Strips are stacked top to bottom, each 42 pixels high with a 1-pixel gap, so the tops
        ' are 0, 43, 86 and so on.
        y = 0
        For Each ts In m_toolStrips
            For Each button In ts.Items
                button.Height = 40
                button.Width = iWidth
                button.Visible = True
            Next

            ts.Top = y
            ts.Left = 0
            ' A strip of 3 buttons at width 100 becomes 301 pixels wide, so the flow layout keeps
            ' them on one line.
            ts.Width = (iWidth * ts.Items.Count) + 1
            ts.Height = 42
            ts.Visible = True
            ts.Refresh()
            uxToolStripPanel.Controls.Add(ts)
            y += ts.Height + 1

        Next

        ' The panel is hidden when no strip was added.
        uxToolStripPanel.Visible = (uxToolStripPanel.Controls.Count > 0)

        ' Shown only for an explicit lookup; the quiet call from Load skips the message.
        If m_toolStrips.Count = 0 AndAlso Not failQuietly Then
            CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFBookCodeLookup.NoBookCodesMatchedTheCriteriaYouEnteredYouMayModifyYourCriteriaAndTryAgain, MsgBoxStyle.Information, My.Resources.I18nFBookCodeLookup.NoBookCodesFound)
        End If

        Me.Refresh()
        Me.Cursor = Cursors.Default

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.ConfigureToolStrips(failQuietly)", failQuietly, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Restores the saved placement, shows an initial result without the empty-result message, then
    ''' sets the combo and lookup button state.
    ''' </summary>
    Private Sub FBookCodeLookup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler

        UIManager.FormFunctions.LoadStandardIcon(Me)

        UIManager.FormFunctions.RestoreFormPlacement(Me)

        ' Runs after the constructor built the controls, so any sizes already present bound this
        ' first lookup.
        ConfigureToolStrips(True)
        RefreshScreen()

        Cursor.Current = Cursors.Default

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Escape (key code 27) cancels and closes the form; a zero key character is marked handled.
    ''' </summary>
    Private Sub FBookCodeLookup_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        On Error GoTo ErrorHandler

        Dim iKeyAscii As Integer = Asc(e.KeyChar)

        If iKeyAscii = System.Windows.Forms.Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If

        ' The character is written back unchanged after its round trip through Asc and Chr.
        e.KeyChar = Chr(iKeyAscii)

        If iKeyAscii = 0 Then
            e.Handled = True
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Saves the form placement first, then removes the tool strips and the dynamic match and size
    ''' controls along with their handlers.
    ''' </summary>
    Private Sub FBookCodeLookup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        On Error GoTo ErrorHandler

        UIManager.FormFunctions.SaveFormPlacement(Me)

        ClearToolStrips()
        ClearMatchAttributeControls()
        ClearSizeAttributeControls()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.QueryUnload(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The clicked item's Name holds its book code; storing it and setting OK lets the caller read
    ''' it through SelectedBookCode.
    ''' </summary>
    Private Sub OnToolStripButtonClick(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)
        On Error GoTo ErrorHandler

        Dim tsb As ToolStripItem = e.ClickedItem
        m_bookcode = tsb.Name
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FBookCodeLookup.OnToolStripButtonClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

End Class
