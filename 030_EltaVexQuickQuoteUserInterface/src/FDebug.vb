' Builds a diagnostics form that shows the internals of one or more quote line items, one tab per
' kind of data. The constructors fill the line combo with LineItemComboData entries, and each mull
' line is followed by its indented sub lines. When the form loads it selects the first entry, or
' removes the line-item tabs if there are no entries. Each selection change runs RefreshData,
' which rebuilds the attribute, BLDraw, strings, tree and pricing tabs and the miscellaneous tab
' from the selected line item, its catalog and the print-draw xref. The two ListViewComparer
' fields are shared by the constructor, the load methods and the column-click handlers, and the
' buttons copy, email or preview what is loaded.
Imports System.Text
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Reports
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Partial Friend Class FDebug

#Region " Variables/Constants/Types "
    ''' <summary>
    ''' Quote used only to look up the IDetail of each mull sub line by LineItemID. It is set by
    ''' both public constructors before any entry is added, and AddSubLinesToDropDown adds nothing
    ''' while it is Nothing.
    ''' </summary>
    Private m_quote As IQuote
    ''' <summary>
    ''' Both comparers start on column 0. LoadAttributerTab, LoadBLDrawTab and the column-click
    ''' handlers set ColumnIndexToSort and SortOrder on them before each Sort call.
    ''' </summary>
    Private m_attrListViewComparer As ListViewComparer  '** attributer listview comparer object
    Private m_blDrawListViewComparer As ListViewComparer  '** BLDraw listview comparer object

    ''' <summary>
    ''' Values are one-based and follow the tab order in uxTabControl. FDebug_Load subtracts 1 from
    ''' a value to get the zero-based TabPages index it removes.
    ''' </summary>
    Private Enum DebugPropertyPageTypes
        _Min = 0
        Attributes = 1
        PricingData = 2
        BLDraw = 3
        Strings = 4
        LineItemTreeView = 5
        Objects = 6
        Components = 7
        Miscellaneous = 8
        _Max = 8
    End Enum

    '** internal collection class used to store a line items information in the current line drop down list
    Private NotInheritable Class LineItemComboData
        ''' <summary>
        ''' Text shown in the combo, and also the group heading that LoadPriceReportTab writes above
        ''' a line's pricing rows.
        ''' </summary>
        Private m_name As String
        Private m_detail As IDetail
        Private m_lineitem As ILineItem

        Public Sub New(name As String, detail As IDetail, lineitem As ILineItem)
            m_name = name
            m_detail = detail
            m_lineitem = lineitem
        End Sub

        ''' <summary>
        ''' The ComboBox displays an object by calling ToString, so each entry shows its prepared
        ''' label, with any indentation.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return m_name
        End Function

        Public ReadOnly Property Detail() As IDetail
            Get
                Return m_detail
            End Get
        End Property

        Public ReadOnly Property LineItem() As ILineItem
            Get
                Return m_lineitem
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return m_name
            End Get
        End Property

    End Class

    '** Property Page Columns
    Private Enum AttributeColumnTypes
        ''' <summary>
        ''' Column 0 of the attributes list view holds the item text (the attribute name), so the
        ''' sub items start at 1. The values are used as insert positions, so the enum order is the
        ''' column order.
        ''' </summary>
        _Min = 1
        Description = 1
        AttrType = 2
        Value = 3
        ValueSetBy = 4
        ResponseStringValue = 5
        IsEnabled = 6
        IsExcluded = 7
        IsValid = 8
        IsVisible = 9
        _Max = 9
    End Enum

#End Region

#Region " Constructors "
    ''' <summary>
    ''' Shared setup that both public constructors chain to through Me.New. Both list views become
    ''' single-select detail views with clickable headers and their own comparer.
    ''' </summary>
    Private Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        '***** Attributer ****
        '** initialize the sort caches for the list view columns
        m_attrListViewComparer = New ListViewComparer(0, uxAttributesListView.Sorting)
        m_blDrawListViewComparer = New ListViewComparer(0, uxBLDrawListView.Sorting)

        '** initialize the attributer list view 
        With uxAttributesListView
            .FullRowSelect = True
            .HeaderStyle = ColumnHeaderStyle.Clickable
            .MultiSelect = False
            .Scrollable = True
            .View = View.Details
            .Sorting = SortOrder.Descending
            ' Once the comparer is assigned, Sort() and changes to Sorting order the rows through
            ' it instead of by plain item text.
            .ListViewItemSorter = m_attrListViewComparer
        End With

        '*** Initialize BLDraw List View ***
        With uxBLDrawListView
            .FullRowSelect = True
            .HeaderStyle = ColumnHeaderStyle.Clickable
            .MultiSelect = False
            .Scrollable = True
            .View = View.Details
            .Sorting = SortOrder.Descending
            .ListViewItemSorter = m_blDrawListViewComparer
        End With

    End Sub

    ''' <summary>
    ''' Shows a single line, with label "Line #&lt;LineNumber&gt; - &lt;generic description&gt;" at
    ''' level 0. If the detail is a mull, its sub lines are added beneath it by
    ''' AddLineItemToDropDown.
    ''' </summary>
    Public Sub New(quote As IQuote, detail As IDetail, lineitem As ILineItem)
        Me.New()
        m_quote = quote
        AddLineItemToDropDown($"Line #{detail.LineNumber} - {lineitem.GenericDescription}", detail, lineitem, 0)
    End Sub

    ''' <summary>
    ''' Shows several lines. Entries follow the dictionary's enumeration order.
    ''' </summary>
    Public Sub New(quote As IQuote, lineitems As Dictionary(Of IDetail, ILineItem))
        Me.New()
        m_quote = quote
        PopulateLineItemDropDown(lineitems)
    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Adds each mull sub line of lineitem at the given depth, indented by four spaces per level.
    ''' For example, level 2 gives eight leading spaces. Nested mulls recurse through
    ''' AddLineItemToDropDown with level + 1.
    ''' </summary>
    Private Sub AddSubLinesToDropDown(lineitem As ILineItem, level As Integer)
        ' Without a quote there is nothing to look up sub line details in, so no sub lines are
        ' listed.
        If m_quote Is Nothing Then Exit Sub
        Dim indentation As String

        Dim detail As IDetail
        If level = 0 Then
            indentation = String.Empty
        Else
            indentation = New String(" "c, level * 4)
        End If

        For Each mullLineItem As ILineItem In lineitem.MullSubLines
            ' A sub line whose detail is not found in the quote is skipped, together with any sub
            ' lines nested under it.
            detail = m_quote.Details(mullLineItem.LineItemID)
            If detail IsNot Nothing Then
                ' A level-1 label starts with four spaces, then "Sub Line #", the mull line
                ' number, the mull position in parentheses and the generic description.
                AddLineItemToDropDown($"{indentation}Sub Line #{detail.MullLineNumber} ({mullLineItem.MullPosition}) - {mullLineItem.GenericDescription}", detail, mullLineItem, level)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds the entry first and then its sub lines, depth first, so the combo order mirrors the
    ''' mull hierarchy with each parent directly above its children.
    ''' </summary>
    Private Sub AddLineItemToDropDown(description As String, detail As IDetail, lineitem As ILineItem, level As Integer)
        uxCurrentLineComboBox.Items.Add(New LineItemComboData(description, detail, lineitem))
        If detail.IsMull Then
            AddSubLinesToDropDown(lineitem, level + 1)
        End If
    End Sub

    ''' <summary>
    ''' Only details that are not mull sub lines are added here at level 0. Sub lines appear only
    ''' through their parent's recursion, so they are never listed twice.
    ''' </summary>
    Private Sub PopulateLineItemDropDown(lineitems As Dictionary(Of IDetail, ILineItem))
        For Each kvp As KeyValuePair(Of IDetail, ILineItem) In lineitems
            If kvp.Key.IsMullSubline = False Then
                AddLineItemToDropDown($"Line #{kvp.Key.LineNumber} - {kvp.Value.GenericDescription}", kvp.Key, kvp.Value, 0)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills the attributes list with one row per MIDEVIO attribute. Each row has the name (plus ID
    ''' for non-text-box attributes) and the description, type, value, source, response string and
    ''' Y/N status columns with reasons. Invalid attributes are drawn in red, and the list ends up
    ''' sorted ascending by name.
    ''' </summary>
    Private Sub LoadAttributerTab(lineitem As ILineItem)
        ' On an error, HuntERR31.ErrMustStop decides whether Resume retries the failing statement.
        ' Otherwise ErrorIn receives the method name, the argument and EA_DEFAULT. The other load
        ' methods share this pattern.
        On Error GoTo Err_
        Dim enabled As String
        Dim excluded As String
        Dim valid As String
        Dim visible As String
        Dim item As ListViewItem
        Dim text As String

        ' BeginUpdate suppresses repainting while the rows are rebuilt, until EndUpdate at the
        ' end.
        uxAttributesListView.BeginUpdate()
        uxAttributesListView.Items.Clear()

        ' A Nothing line item leaves the list empty, but the sort and EndUpdate below still run.
        If lineitem IsNot Nothing Then
            For Each attr As IAttribute In lineitem.MIDEVIOAttributes
                '** set the enabled value
                If attr.IsEnabled Then
                    enabled = "Y"
                Else
                    enabled = "N"
                End If

                '** set the excluded value
                If attr.IsExcluded Then
                    ' An excluded attribute shows the cause after "Y - ", taken from
                    ' ExcludedByString.
                    excluded = String.Format("Y - {0}", attr.ExcludedByString)
                Else
                    excluded = "N"
                End If

                '** set the valid value
                If attr.IsValid Then
                    valid = "Y"
                Else
                    ' An invalid attribute shows its ErrorMessage after "N - ", so the reason is
                    ' visible in the grid.
                    valid = String.Format("N - {0}", attr.ErrorMessage)
                End If

                '** set the visible value
                If attr.MIDEVIOOptions Is Nothing OrElse attr.MIDEVIOOptions.Count = 0 Then
                    If attr.IsVisible Then
                        visible = "Y"
                    Else
                        visible = "N - No valid options"
                    End If
                Else
                    If attr.IsVisible Then
                        visible = "Y"
                    Else
                        If attr.IsHidden Then
                            visible = "N - Hidden by mask: " & attr.IsHiddenByMask
                        Else
                            visible = "N"
                        End If
                    End If
                End If

                '** get the attribute name
                text = attr.Name
                ' Only non-TextBox attributes get their ID appended. For example, an attribute
                ' named X with ID 12 shows "X (ID=12)".
                If attr.AttributeTypeValue <> Attributer.AttributeTypeValues.TextBox Then
                    text &= String.Format(" (ID={0})", attr.AttributeID)
                End If

                '** add the new item
                item = uxAttributesListView.Items.Add(attr.Name, text, String.Empty)

                '** add the rest of the sub items
                With item.SubItems
                    ' Each Insert position equals the current sub item count, so the sub items are
                    ' placed in enum order from column 1 to column 9.
                    .Insert(AttributeColumnTypes.Description, New ListViewItem.ListViewSubItem(Nothing, attr.Description))
                    .Insert(AttributeColumnTypes.AttrType, New ListViewItem.ListViewSubItem(Nothing, attr.AttributeType))
                    .Insert(AttributeColumnTypes.Value, New ListViewItem.ListViewSubItem(Nothing, attr.Value))
                    .Insert(AttributeColumnTypes.ValueSetBy, New ListViewItem.ListViewSubItem(Nothing, attr.ValueSetByString))
                    .Insert(AttributeColumnTypes.ResponseStringValue, New ListViewItem.ListViewSubItem(Nothing, attr.ResponseStringValue))
                    .Insert(AttributeColumnTypes.IsEnabled, New ListViewItem.ListViewSubItem(Nothing, enabled))
                    .Insert(AttributeColumnTypes.IsExcluded, New ListViewItem.ListViewSubItem(Nothing, excluded))
                    .Insert(AttributeColumnTypes.IsValid, New ListViewItem.ListViewSubItem(Nothing, valid))
                    .Insert(AttributeColumnTypes.IsVisible, New ListViewItem.ListViewSubItem(Nothing, visible))
                End With

                If attr.IsValid = False Then item.ForeColor = Color.Red

            Next
        End If

        ' Every reload resets the list to ascending on column 0, whatever column or direction the
        ' user last clicked. The comparer is updated to match before Sort.
        uxAttributesListView.Sorting = Windows.Forms.SortOrder.Ascending
        m_attrListViewComparer.SortOrder = uxAttributesListView.Sorting
        m_attrListViewComparer.ColumnIndexToSort = 0
        uxAttributesListView.Sort()
        uxAttributesListView.EndUpdate()
        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FDebug.LoadAttributerTab(lineitem)", lineitem, EA_DEFAULT)
    End Sub

    ''' <summary>
    ''' Fills the BLDraw list with one keyed row per print-draw value: lite spec and type, lite
    ''' counts per group, drawing file, drawing enumeration, handings, dimensions and the radius
    ''' lite pattern. Each row is added with an empty second column, and that row, index 1 and the
    ''' value are then passed to ControlFunctions.UpdateListViewSubItemText.
    ''' </summary>
    Private Sub LoadBLDrawTab(catalog As Interfaces.CatalogManager.ICatalog, pdxRef As IPrintDrawXRef)
        On Error GoTo Err_
        Dim Handings() As String
        Dim DrawingName As String
        Dim FullDrawingPath As String
        Dim i As Int32
        Dim tempKey As String
        Dim tempValue As String

        '*** Update List View ****
        uxBLDrawListView.BeginUpdate()
        With uxBLDrawListView.Items
            .Clear()

            '** if we have a valid print draw xref then add it.  Otherwise it will be empty as we cleared above
            If pdxRef IsNot Nothing Then

                '** add the draw info like, drawing name, dimensions, handings, etc.
                ControlFunctions.UpdateListViewSubItemText(.Add("litespec", "Lite Spec:", ""), 1, pdxRef.LiteSpec)
                ControlFunctions.UpdateListViewSubItemText(.Add("litetype", "Lite Type:", ""), 1, pdxRef.LiteType)
                ' Lite groups A to D are always listed as "<W>W x <H>H". For example, widths 2 and
                ' heights 3 give "2W x 3H".
                ControlFunctions.UpdateListViewSubItemText(.Add("litesa", "Lites A:", ""), 1, $"{pdxRef.LitesWA}W x {pdxRef.LitesHA}H")
                ControlFunctions.UpdateListViewSubItemText(.Add("litesb", "Lites B:", ""), 1, $"{pdxRef.LitesWB}W x {pdxRef.LitesHB}H")
                ControlFunctions.UpdateListViewSubItemText(.Add("litesc", "Lites C:", ""), 1, $"{pdxRef.LitesWC}W x {pdxRef.LitesHC}H")
                ControlFunctions.UpdateListViewSubItemText(.Add("litesd", "Lites D:", ""), 1, $"{pdxRef.LitesWD}W x {pdxRef.LitesHD}H")
                ' Groups E and F are listed only when their width value is not empty.
                If Not String.IsNullOrEmpty(pdxRef.LitesWE) Then
                    ControlFunctions.UpdateListViewSubItemText(.Add("litese", "Lites E:", ""), 1, $"{pdxRef.LitesWE}W x {pdxRef.LitesHE}H")
                End If
                If Not String.IsNullOrEmpty(pdxRef.LitesWF) Then
                    ControlFunctions.UpdateListViewSubItemText(.Add("litesf", "Lites F:", ""), 1, $"{pdxRef.LitesWF}W x {pdxRef.LitesHF}H")
                End If
                DrawingName = pdxRef.DrawingName
                If Not String.IsNullOrEmpty(DrawingName) Then
                    ' The drawing is looked up in the catalog's DrawingsFolder. The row shows the
                    ' full combined path only if that file exists on disk, and "N/A" otherwise or
                    ' when no drawing name is set.
                    FullDrawingPath = System.IO.Path.Combine(catalog.CatalogSettings.DrawingsFolder, DrawingName)
                    If System.IO.File.Exists(FullDrawingPath) Then
                        DrawingName = FullDrawingPath
                    Else
                        DrawingName = "N/A"
                    End If
                Else
                    DrawingName = "N/A"
                End If
                ControlFunctions.UpdateListViewSubItemText(.Add("drawingname", "Drawing Name:", ""), 1, DrawingName)
                ' Shows the BLDrawManager's current drawing enumeration as its WindowTypes name
                ' followed by its integer value in parentheses. This value comes from the
                ' container, not from pdxRef.
                ControlFunctions.UpdateListViewSubItemText(.Add("drawingenum", "Drawing Enumeration:", ""), 1, $"{System.Enum.GetName(GetType(WindowTypes), MyQuickQuoteContainerProperty.QQContainer.BLDrawManager.CurrentDrawingEnumeration)} ({CInt(MyQuickQuoteContainerProperty.QQContainer.BLDrawManager.CurrentDrawingEnumeration)})")
                Handings = pdxRef.GetHandings()
                If Handings IsNot Nothing AndAlso Handings.Length > 0 Then
                    ' Handings are numbered from 1. The first gets key "handing1" and label
                    ' "Handing1:", and so on for each handing GetHandings returns.
                    For i = 0 To Handings.Length - 1
                        tempKey = $"handing{i + 1}"
                        tempValue = $"Handing{i + 1}:"
                        ControlFunctions.UpdateListViewSubItemText(.Add(tempKey, tempValue, String.Empty), 1, Handings(i))
                    Next
                End If
                ControlFunctions.UpdateListViewSubItemText(.Add("dima", "DimA:", ""), 1, pdxRef.DimensionA)
                ControlFunctions.UpdateListViewSubItemText(.Add("dimb", "DimB:", ""), 1, pdxRef.DimensionB)
                ControlFunctions.UpdateListViewSubItemText(.Add("dimc", "DimC:", ""), 1, pdxRef.DimensionC)
                ControlFunctions.UpdateListViewSubItemText(.Add("dimd", "DimD:", ""), 1, pdxRef.DimensionD)
                ControlFunctions.UpdateListViewSubItemText(.Add("dime", "DimE:", ""), 1, pdxRef.DimensionE)
                ControlFunctions.UpdateListViewSubItemText(.Add("dimf", "DimF:", ""), 1, pdxRef.DimensionF)
                ControlFunctions.UpdateListViewSubItemText(.Add("dimv", "DimV:", ""), 1, CStr(pdxRef.DimensionV))
                Dim radiusLites As Object(,), radiusLite As Object
                Dim radiusLitesString As String
                ' The radius row appears only when a pattern is set. If the pattern is not a
                ' two-dimensional Object array, the row shows an empty value.
                If pdxRef.RadiusLitePattern IsNot Nothing Then
                    radiusLitesString = String.Empty
                    radiusLites = TryCast(pdxRef.RadiusLitePattern, Object(,))
                    If radiusLites IsNot Nothing Then
                        Dim sb As New System.Text.StringBuilder
                        ' For Each walks a two-dimensional array in row-major order, and each
                        ' element is followed by a comma. For example, {{1,2},{3,4}} becomes
                        ' "1,2,3,4,".
                        For Each radiusLite In radiusLites
                            sb.AppendFormat("{0},", CStr(radiusLite))
                        Next
                        radiusLitesString = sb.ToString
                        sb = Nothing
                    Else
                        radiusLitesString = String.Empty
                    End If

                    ControlFunctions.UpdateListViewSubItemText(.Add("radiuslites", "Radius Lite Pattern:", ""), 1, radiusLitesString)
                End If

            End If
        End With

        '** update the sort order
        uxBLDrawListView.Sorting = SortOrder.Ascending
        m_blDrawListViewComparer.SortOrder = uxBLDrawListView.Sorting
        m_blDrawListViewComparer.ColumnIndexToSort = 0
        uxBLDrawListView.Sort()
        uxBLDrawListView.EndUpdate()
        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FDebug.LoadBLDrawTab(pdfRef)", pdxRef, EA_DEFAULT)
    End Sub

    ''' <summary>
    ''' Writes a block for every catalog known to the CatalogManager: name, version, engine
    ''' database, database version and drawings folder, with a blank line between blocks. It is
    ''' called once from FDebug_Load, not on each line change.
    ''' </summary>
    Private Sub LoadComponentsTab()
        On Error GoTo Err_
        Dim catalog As Interfaces.CatalogManager.ICatalog
        Dim sb As New System.Text.StringBuilder(1000)

        For Each catalog In MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs
            sb.AppendFormat("Product Catalog: {0}", catalog.CatalogConfig.CatalogName).AppendLine()
            sb.AppendFormat("Version: {0}", catalog.Version).AppendLine()
            sb.AppendFormat("Database: {0}", catalog.CatalogConfig.MIDEVIOEngineMDB).AppendLine()
            sb.AppendFormat("DB Version: {0}", catalog.DBVersion).AppendLine()
            sb.AppendFormat("Drawings: {0}", catalog.CatalogSettings.DrawingsFolder).AppendLine().AppendLine()
        Next

        uxComponentInfoTextBox.Text = sb.ToString()
        sb = Nothing

        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FDebug.LoadComponentsTab", Nothing, EA_DEFAULT)
    End Sub

    ''' <summary>
    ''' Rebuilds the tree with one root node describing the line. Under the root is a node per
    ''' MIDEVIO attribute with its exclusion mask, exclusion cause, possible values and options.
    ''' Options are coloured green when enabled and red when disabled. The tree is cleared when
    ''' either the line item or the xref is missing.
    ''' </summary>
    Private Sub LoadLineItemTreeViewTab(lineitem As ILineItem, pdxref As IPrintDrawXRef)
        On Error GoTo Err_
        Dim itemText As String
        Dim itemDetails() As String
        Dim node As TreeNode
        Dim childNode As TreeNode
        Dim childChildNode As TreeNode

        '*** Update Line Item Tree View ***
        If lineitem IsNot Nothing AndAlso pdxref IsNot Nothing Then

            '** build the main description
            itemText = String.Empty
            Dim desc_sb As New System.Text.StringBuilder
            desc_sb.Append(lineitem.Generic.Description)
            ' Accessories get " - " after the generic description. Other items get the two print
            ' size descriptions, each preceded by a space.
            If lineitem.IsAccessory Then
                desc_sb.Append(" - ")
            Else
                desc_sb.Append(" "c)
                desc_sb.Append(pdxref.PrintSizeDescription1)
                desc_sb.Append(" "c)
                desc_sb.Append(pdxref.PrintSizeDescription2)
            End If

            '** get the item details and append to the description if there are any.
            itemDetails = pdxref.GetDetails()
            ' Only the first string from GetDetails is appended, directly after the text built so
            ' far.
            If itemDetails.Length > 0 Then desc_sb.Append(itemDetails(0))
            itemText = desc_sb.ToString()
            desc_sb = Nothing

            '** rebuild the line item tree view
            uxLineItemTreeView.BeginUpdate()
            uxLineItemTreeView.Nodes.Clear()
            ' Sorting stays off so attributes and options keep the order the line item returns
            ' them in.
            uxLineItemTreeView.Sorted = False

            '** add the main node to the nodes collection
            node = uxLineItemTreeView.Nodes.Add(itemText, itemText)

            '** add the nodes based on the line items data
            If lineitem IsNot Nothing Then

                '** add the nodes based on the types of data (CEPC and MIDEVIO)
                For Each attr As IAttribute In lineitem.MIDEVIOAttributes
                    childNode = Nothing
                    Dim description_sb As New System.Text.StringBuilder
                    ' The attribute node reads "<ID> - <Name> (<Description>), Type: <type>,
                    ' Value:<value>". Note there is no space after "Value:".
                    description_sb.AppendFormat("{0} - {1} ({2}), Type: {3}, Value:{4}", attr.AttributeID, attr.Name, attr.Description, attr.AttributeType, attr.Value)

                    '** add the disabled indicator if the attribute's not enabled
                    If Not attr.IsEnabled Then
                        description_sb.Append("  *DISABLED* ")
                    End If

                    '** add all attribute information nodes to the attribute's node (all options are too long to show, but add them as well)
                    childNode = node.Nodes.Add(description_sb.ToString())
                    description_sb = Nothing
                    childNode.Nodes.Add("Exclusion Mask: " & attr.ExclusionMask)

                    '** if there is an attribute exclusion formula then display it on the node.
                    If Not String.IsNullOrEmpty(attr.ExcludedByString) Then
                        childNode.Nodes.Add("Excluded by: " & attr.ExcludedByString)
                    End If

                    '** add the possible value information if it exists
                    If attr.PossibleValues IsNot Nothing AndAlso attr.PossibleValues.Count > 0 Then
                        Dim strPossibleValue As String
                        Dim possibleValueNode As TreeNode = childNode.Nodes.Add("Possible Values")
                        For Each pvv As IAttributeValue In attr.PossibleValues
                            strPossibleValue = String.Format("Value: {0}, Operator: {1}, Precedence: {2}, Source: {3}", pvv.Value, pvv.OperatorType, pvv.PrecedenceType, pvv.SourceDescription)
                            possibleValueNode.Nodes.Add(strPossibleValue)
                        Next
                    End If

                    '** add the option objects if it has any
                    If attr.MIDEVIOOptions IsNot Nothing AndAlso attr.MIDEVIOOptions.Count > 0 Then
                        Dim parentChildNode As TreeNode = Nothing

                        '** add a pick list id node if the attribute uses one
                        If Not String.IsNullOrEmpty(attr.PickListID) Then
                            parentChildNode = childNode.Nodes.Add("Options - PickListID: " & attr.PickListID)
                        Else
                            parentChildNode = childNode.Nodes.Add("Options")
                        End If

                        '**** add the attribute's sub nodes
                        For Each opt As IOption In attr.MIDEVIOOptions
                            Dim desc_sb2 As New System.Text.StringBuilder

                            '** add the option text
                            desc_sb2.AppendFormat("{0} - {1} ({2})", opt.SequenceNumber, opt.Setting, opt.SetCode)

                            '** add the disabled indicator if the option's disabled
                            If Not opt.IsEnabled Then
                                desc_sb2.Append("  *DISABLED* ")
                            End If

                            '** add the selected indicator if the option's selected
                            If opt.IsSelected Then
                                desc_sb2.Append("  *SELECTED* ")
                            End If

                            '** add all the option's sub nodes with information
                            childChildNode = parentChildNode.Nodes.Add(desc_sb2.ToString())
                            childChildNode.Nodes.Add("Exclusion Mask: " & opt.ExclMask)

                            '** if the option's disabled by a mask then display the masks
                            If opt.IsDisabledByMask Then
                                childChildNode.Nodes.Add("Excluded by mask: " & opt.DisablingMask)
                            End If

                            '** if excluded by header mask, display the headings
                            If opt.IsDisabledByHeader Then
                                childChildNode.Nodes.Add("Excluded by header mask: " & CStr(opt.DisablingHeaderMask))
                            End If

                            ' This check is per option, but the text shown is the attribute's
                            ' ExclusionFormula.
                            If Not opt.IsValidByAttrExclFormula Then
                                childChildNode.Nodes.Add("Excluded by exclusion formula: " & attr.ExclusionFormula)
                            End If

                            If Not opt.IsEnabled Then
                                childChildNode.ForeColor = Color.Red
                            Else
                                childChildNode.ForeColor = Color.Green
                            End If
                            desc_sb2 = Nothing
                        Next
                    End If
                Next
            End If

            '** expand the first node
            node.Expand()

        Else
            uxLineItemTreeView.Nodes.Clear()
        End If
        uxLineItemTreeView.EndUpdate()
        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FDebug.LoadLineItemTreeViewTab(lineitem,pdxref)", New Object() {lineitem, pdxref}, EA_DEFAULT)
    End Sub

    ''' <summary>
    ''' Lists every open form of the application with its control count and shows the total of those
    ''' counts. It also shows how many quotes the order engine holds. For example, two forms with 5
    ''' and 3 controls give a total of 8.
    ''' </summary>
    Private Sub LoadObjectsTab()
        On Error GoTo Err_
        Dim tempInfo As String
        Dim f As System.Windows.Forms.Form
        Dim numControls As Integer
        tempInfo = String.Empty
        numControls = 0

        Dim sb As New System.Text.StringBuilder(1000)
        sb.AppendFormat("Number of forms loaded: {0}", System.Windows.Forms.Application.OpenForms.Count.ToString())
        sb.AppendLine()
        For Each f In System.Windows.Forms.Application.OpenForms
            ' Controls.Count counts only a form's direct children, so controls nested inside
            ' containers are not included in the total.
            numControls += f.Controls.Count
            sb.AppendFormat("{0} - Control Count: {1}", f.Name, f.Controls.Count)
            sb.AppendLine()
        Next
        tempInfo = sb.ToString()
        sb = Nothing

        uxQuotesLoadedTextBox.Text = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes.Count.ToString()
        uxFormInfoTextBox.Text = tempInfo
        uxTotalControlsTextBox.Text = numControls.ToString()

        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FDebug.LoadObjectsTab", Nothing, EA_DEFAULT)
    End Sub

    ''' <summary>
    ''' Appends one pricing group for a line item: a black header row with the line's combo label,
    ''' then rows for its price drivers, promo codes and LSQ lines, and a "Total:" row with their
    ''' summed AddOn. For example, add-ons 10.5 and 4.5, promo -2 and LSQ 1 give a total of 14.
    ''' Repeated calls accumulate groups, because only RefreshData clears the list.
    ''' </summary>
    Private Sub LoadPriceReportTab(lineitem As ILineItem)
        On Error GoTo Err_
        Dim total As Double
        Dim name As String
        Dim item As ListViewItem

        '*** Update Price Data List View ***
        uxPricingDataListView.BeginUpdate()
        total = 0.0
        name = String.Empty

        '** find the line item name based on the line item passed in
        For Each cbItem As LineItemComboData In uxCurrentLineComboBox.Items
            If cbItem.LineItem.LineItemID = lineitem.LineItemID Then
                name = cbItem.Name
                Exit For
            End If
        Next

        '** add a group to the list view
        item = uxPricingDataListView.Items.Add(name)
        With item
            .BackColor = Color.Black
            .ForeColor = Color.White
        End With

        '** add the line item to our pricing data list view tab
        If lineitem IsNot Nothing Then
            ' ***** Update price code list box *****
            ' ** Driver Type Price Codes **
            For Each priceDriverInfo As IPriceDriverInfo In lineitem.PriceDriverList
                With priceDriverInfo.PriceDriver
                    AddPriceReportListViewItem(.PriceCode, .Description, .PriceType, .AddDesc, .FormulaCode, .ValueCodeA, .ValueCodeB, .PromoCode, I18nFunctions.ConvertToCurrency(priceDriverInfo.AddOn))
                End With
                total += priceDriverInfo.AddOn
            Next

            '******* PROMO CODES *******

            '** Loop through each promo code 
            For Each promoCodeInfo As IPriceDriverInfo In lineitem.PromoCodeList
                '***** Add the Promo Code **********
                With promoCodeInfo.PriceDriver
                    AddPriceReportListViewItem(.PriceCode, .Description, .PriceType, .AddDesc, .FormulaCode, .ValueCodeA, .ValueCodeB, .PromoCode, I18nFunctions.ConvertToCurrency(promoCodeInfo.AddOn))
                End With

                '** Add the promo code to the quote total.
                total += promoCodeInfo.AddOn
            Next

            '** LSQ Codes
            For Each lsqLineInfo As ILsqLineInfo In lineitem.LsqLineList
                AddPriceReportListViewItem(lsqLineInfo.LsqCode, lsqLineInfo.LineDescription, "lsq", String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, I18nFunctions.ConvertToCurrency(lsqLineInfo.AddOn))
                total += lsqLineInfo.AddOn
            Next
        End If

        ' The total row leaves the code columns empty, puts "Total:" in the promo code column and
        ' the currency total in the add-on column.
        AddPriceReportListViewItem(String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, "Total:", I18nFunctions.ConvertToCurrency(total))
        uxPricingDataListView.EndUpdate()
        ' The header and total rows are always added above, so the item count is at least two
        ' whenever this line is reached.
        uxViewPriceReportButton.Enabled = (uxPricingDataListView.Items.Count > 0)

        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FDebug.LoadPriceReportTab(lineitem)", lineitem, EA_DEFAULT)
    End Sub

    ''' <summary>
    ''' Adds a row with price code as item text and the other eight values as sub items, in the
    ''' column order of the pricing list view. The item is returned so callers such as
    ''' AddPricingTotal can restyle it.
    ''' </summary>
    Private Function AddPriceReportListViewItem(priceCode As String, description As String, priceType As String, addDesc As String, formulaCode As String, valueCodeA As String, valueCodeB As String, promoCode As String, addOn As String) As ListViewItem
        Dim item As ListViewItem
        item = uxPricingDataListView.Items.Add(priceCode)
        With item.SubItems
            .Add(description)
            .Add(priceType)
            .Add(addDesc)
            .Add(formulaCode)
            .Add(valueCodeA)
            .Add(valueCodeB)
            .Add(promoCode)
            .Add(addOn)
        End With
        Return item
    End Function

    ''' <summary>
    ''' Fills the string boxes from the line item. For a mull sub line, the formula string comes
    ''' from the parent line item, and the default response string comes from the parent's mull sub
    ''' line driver collection. A plain line uses its own formula string and no default response
    ''' string. Boxes are emptied when no line item is given, and every box height is then
    ''' recalculated.
    ''' </summary>
    Private Sub LoadStringsTab(lineitem As ILineItem)
        On Error GoTo Err_
        Dim mullFormulaString As String
        Dim defaultResponseString As String

        '*** Update Strings Tab ***
        If lineitem IsNot Nothing Then
            If lineitem.IsMullSublineItem Then
                mullFormulaString = lineitem.ParentLineItem.CFormulaStr
                defaultResponseString = lineitem.ParentLineItem.MullSubLines.JSysDriverCollection.GetDefaultResponseString(lineitem)
            Else
                mullFormulaString = lineitem.CFormulaStr
                defaultResponseString = String.Empty
            End If
            uxAttrStrTextBox.Text = lineitem.GetAttributeString()
            uxRespStrTextBox.Text = lineitem.GetResponseString()
            uxCFormulaStrTextBox.Text = mullFormulaString
            uxJSysDrvRespStrTextBox.Text = defaultResponseString
            uxCInfoStrTextBox.Text = lineitem.CInfoStr
            uxFullDescTextBox.Text = lineitem.GetLongDescription()
            uxShortDescTextBox.Text = lineitem.GetShortDescription()
        Else
            uxAttrStrTextBox.Text = String.Empty
            uxRespStrTextBox.Text = String.Empty
            uxCFormulaStrTextBox.Text = String.Empty
            uxJSysDrvRespStrTextBox.Text = String.Empty
            uxCInfoStrTextBox.Text = String.Empty
            uxFullDescTextBox.Text = String.Empty
            uxShortDescTextBox.Text = String.Empty
        End If
        '** set text box heights
        SetStringTextBoxHeight(uxAttrStrTextBox)
        SetStringTextBoxHeight(uxRespStrTextBox)
        SetStringTextBoxHeight(uxCFormulaStrTextBox)
        SetStringTextBoxHeight(uxJSysDrvRespStrTextBox)
        SetStringTextBoxHeight(uxCInfoStrTextBox)
        SetStringTextBoxHeight(uxFullDescTextBox)
        SetStringTextBoxHeight(uxShortDescTextBox)

        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FDebug.LoadStringsTab(lineitem)", lineitem, EA_DEFAULT)
    End Sub

    ''' <summary>
    ''' Sets a text box's height based on whether or not it has text
    ''' </summary>
    ''' <param name="ctrl">The control to set the height on</param>
    Private Sub SetStringTextBoxHeight(ctrl As TextBox)
        ' For example, an empty box becomes 20 pixels tall, and any text makes it 50.
        If String.IsNullOrEmpty(ctrl.Text) Then
            ctrl.Height = 20
        Else
            ctrl.Height = 50
        End If
    End Sub

    ''' <summary>
    ''' Shows the detail's modified date, and the drawing-required and custom-price-required mask
    ''' data when the line item matches. Each catalog call receives the mask type and mask
    ''' variables, which MaskTestFunctions.MaskMatches then tests against the line item. The same
    ''' locals are reused for the second check.
    ''' </summary>
    Private Sub LoadMiscellaneousTab(catalog As Interfaces.CatalogManager.ICatalog, detail As IDetail, lineitem As ILineItem)
        '*** Update Miscellaneous Tab
        Dim maskType As String = String.Empty
        Dim mask As String = String.Empty
        Dim matchedMaskType As String = String.Empty
        Dim matchedMask As String = String.Empty

        ' Date.MinValue is treated as no modified date and shown as an empty box.
        If detail IsNot Nothing AndAlso detail.ModifiedDate <> Date.MinValue Then
            uxModifiedDateTextbox.Text = detail.ModifiedDate.ToString()
        Else
            uxModifiedDateTextbox.Text = String.Empty
        End If

        '** get current data and set.
        catalog.GetDrawingRequiredData(lineitem.EntityID, lineitem.GenericItemID, maskType, mask)
        '** determine if this line item is a drawing required line item
        If MaskTestFunctions.MaskMatches(lineitem, maskType, mask, matchedMaskType, matchedMask) Then
            uxDRMaskTextBox.Text = mask
            uxDRMatchedMaskTextBox.Text = matchedMask
            uxDRGenericTextBox.Text = lineitem.GenericItemID
            ' When the drawing-required box is shown, the custom-price box moves 5 pixels below
            ' it. Otherwise the custom-price box takes the drawing box's top, so no gap is left.
            uxCustomPriceRequiredGroupBox.Top = uxDrawingRequiredGroupBox.Bottom + 5
            uxDrawingRequiredGroupBox.Visible = True
        Else
            uxCustomPriceRequiredGroupBox.Top = uxDrawingRequiredGroupBox.Top
            uxDrawingRequiredGroupBox.Visible = False
        End If

        '** get current data and set
        catalog.GetCustomPriceRequiredData(lineitem.EntityID, lineitem.GenericItemID, maskType, mask)
        '** determine if this line item is a custom price required line item
        If MaskTestFunctions.MaskMatches(lineitem, maskType, mask, matchedMaskType, matchedMask) Then
            uxCPRMaskTextBox.Text = mask
            uxCPRMatchedMaskTextBox.Text = matchedMask
            uxCPRGenericTextBox.Text = lineitem.GenericItemID
            uxCustomPriceRequiredGroupBox.Visible = True
        Else
            uxCustomPriceRequiredGroupBox.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Reloads every per-line tab for the selected combo entry. The print-draw xref is fetched once
    ''' and shared by the BLDraw and tree tabs. The pricing list is cleared first and then receives
    ''' the selected line's group, a group for each nested mull sub line, and a summary row. The
    ''' wait cursor is restored in Finally even when an exception is rethrown to the
    ''' SelectedIndexChanged handler.
    ''' </summary>
    Private Sub RefreshData()

        ' With no selection there is no line item, so nothing is reloaded.
        If uxCurrentLineComboBox.SelectedIndex < 0 Then Exit Sub
        Try
            Cursor = System.Windows.Forms.Cursors.WaitCursor
            Dim tempCBI As LineItemComboData
            Dim lineItem As ILineItem
            Dim pdxRef As IPrintDrawXRef
            Dim catalog As Interfaces.CatalogManager.ICatalog

            tempCBI = CType(uxCurrentLineComboBox.SelectedItem, LineItemComboData)
            lineItem = tempCBI.LineItem
            catalog = lineItem.ProductCatalog
            pdxRef = catalog.GetPrintDrawXref(lineItem)

            LoadAttributerTab(lineItem)

            LoadBLDrawTab(catalog, pdxRef)

            LoadStringsTab(lineItem)

            LoadLineItemTreeViewTab(lineItem, pdxRef)

            '** clear the price report list view
            uxPricingDataListView.Items.Clear()

            LoadPriceReportTab(lineItem)

            '** Display mull collection info if set
            If lineItem.MullSubLines IsNot Nothing Then
                '** This is a mull line item
                HandleSublines(lineItem.MullSubLines)
            End If

            '** Add total
            AddPricingTotal(lineItem)

            LoadMiscellaneousTab(catalog, tempCBI.Detail, lineItem)

        Catch ex As System.Exception
            ' The exception is rethrown unchanged so the caller's error trap reports it. Only the
            ' cursor reset in Finally runs first.
            Throw
        Finally
            Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Walks mull sub lines depth first and calls LoadPriceReportTab for each, so nested mulls at
    ''' any depth appear in the pricing list in hierarchy order.
    ''' </summary>
    Private Sub HandleSublines(mullsublines As IMullSubLineCollection)
        For Each lineitem As ILineItem In mullsublines
            LoadPriceReportTab(lineitem)
            If lineitem.MullSubLines IsNot Nothing Then
                'Recursive calls to get into mull inside mull to any depth
                HandleSublines(lineitem.MullSubLines)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The summary row shows the line's ListUnitPrice, not a sum of the groups listed above it, in
    ''' the same black and white style as the group headings.
    ''' </summary>
    Private Sub AddPricingTotal(lineItem As ILineItem)
        Dim name As String = "Line Pricing Data Totals:"
        Dim total As Double = lineItem.ListUnitPrice
        Dim item As ListViewItem
        item = AddPriceReportListViewItem(name, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, "Total:", I18nFunctions.ConvertToCurrency(total))
        With item
            .BackColor = Color.Black
            .ForeColor = Color.White
        End With
    End Sub

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' Changing the selection, including FDebug_Load setting SelectedIndex to 0, triggers a full
    ''' RefreshData.
    ''' </summary>
    Private Sub uxCurrentLineComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxCurrentLineComboBox.SelectedIndexChanged
        On Error GoTo Err_

        RefreshData()

        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        ' Handlers pass EA_NORERAISE rather than the EA_DEFAULT used by the load methods, and then
        ' call ErrorFunctions.HandleError.
        HuntERR31.ErrorIn("FDebug.uxCurrentLineComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        ErrorFunctions.HandleError(True)
    End Sub

    Private Sub uxCloseButton_Click(sender As Object, e As EventArgs) Handles uxCloseButton.Click
        On Error GoTo Err_
        Me.Close()
        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FDebug.uxCloseButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        ErrorFunctions.HandleError(True)
    End Sub

    ''' <summary>
    ''' Builds a plain-text dump of the selected line and writes it to the clipboard. The dump has
    ''' attributes as pipe-separated rows under a header of column captions, the line's PriceReport
    ''' text, BLDraw rows, the string boxes, object info and component info. It reads the already
    ''' loaded controls, so it reflects the last RefreshData.
    ''' </summary>
    Private Sub uxCopyToClipboardButton_Click(sender As Object, e As EventArgs) Handles uxCopyToClipboardButton.Click
        On Error GoTo Err_

        If uxCurrentLineComboBox.SelectedIndex < 0 Then Exit Sub
        Dim tempCBI As LineItemComboData
        Dim lineitem As ILineItem
        Dim i As Integer
        Dim x As Integer

        tempCBI = CType(uxCurrentLineComboBox.SelectedItem, LineItemComboData)
        lineitem = tempCBI.LineItem

        Dim sb As New System.Text.StringBuilder()

        ' {1} and {2} are runs of 31 and 32 dashes around the section title, and {0} is the line
        ' break.
        sb.AppendFormat("{1} Attributer Info {2}{0}", vbCrLf, New String("-"c, 31), New String("-"c, 32))
        For i = 0 To uxAttributesListView.Columns.Count - 1
            sb.AppendFormat("{0}|", uxAttributesListView.Columns.Item(i).Text)
        Next
        sb.AppendLine()
        For i = 0 To uxAttributesListView.Items.Count - 1
            sb.AppendFormat("{0}|", uxAttributesListView.Items.Item(i).Text)
            For x = 1 To uxAttributesListView.Columns.Count - 1
                sb.AppendFormat("{0}|", uxAttributesListView.Items.Item(i).SubItems.Item(x).Text)
            Next
            sb.AppendLine()
        Next

        '** print the price report 
        sb.AppendLine()
        sb.AppendLine()
        ' The pricing section uses the line item's PriceReport property, not the rows of the
        ' pricing list view. The same 33-dash run is placed on both sides of the title.
        sb.AppendFormat("{1} Pricing Info {1}{0}{2}{0}{0}", vbCrLf, New String("-"c, 33), lineitem.PriceReport)

        '** print the blueprint information.
        sb.AppendLine()
        sb.AppendLine()
        sb.AppendFormat("{1} BLDraw Info {2}{0}", vbCrLf, New String("-"c, 33), New String("-"c, 34))
        For i = 0 To uxBLDrawListView.Items.Count - 1
            sb.AppendFormat("{0}|", uxBLDrawListView.Items.Item(i).Text)
            For x = 1 To uxBLDrawListView.Columns.Count - 1
                sb.AppendFormat("{0}|", uxBLDrawListView.Items.Item(i).SubItems.Item(x).Text)
            Next
            sb.AppendLine()
        Next i
        sb.AppendLine()
        sb.AppendLine()
        sb.AppendFormat("{0} String Info {1}", New String("-"c, 33), New String("-"c, 34)).AppendLine()
        sb.AppendFormat("Attribute String: {0}", uxAttrStrTextBox.Text).AppendLine()
        sb.AppendFormat("Response String: {0}", uxRespStrTextBox.Text).AppendLine()
        sb.AppendFormat("CFormulaStr: {0}", uxCFormulaStrTextBox.Text).AppendLine()
        sb.AppendFormat("CInfoStr: {0}", uxCInfoStrTextBox.Text).AppendLine()
        sb.AppendFormat("Full Description: {0}", uxFullDescTextBox.Text).AppendLine()
        sb.AppendFormat("Short Description: {0}", uxShortDescTextBox.Text).AppendLine()

        sb.AppendLine()
        sb.AppendLine()
        sb.AppendFormat("{0} Object Info {1}", New String("-"c, 33), New String("-"c, 34))
        sb.Append("Attributer Info:").AppendLine()
        sb.Append(uxAttributerInfoTextBox.Text).AppendLine()
        sb.AppendFormat("Quotes Loaded:{0}", uxQuotesLoadedTextBox.Text)
        sb.Append("Form Info:").AppendLine()
        sb.Append(uxFormInfoTextBox.Text).AppendLine()
        sb.AppendFormat("Control Count:{0}", uxTotalControlsTextBox.Text)

        '** print the component information
        sb.AppendLine()
        sb.AppendLine()
        sb.AppendFormat("{1} Component Info {1}{0}{2}", vbCrLf, New String("-"c, 32), uxComponentInfoTextBox.Text)

        ' The clipboard is cleared before the new text is set.
        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(sb.ToString())
        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FDebug.uxCopyToClipboardButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        ErrorFunctions.HandleError(True)
    End Sub

    Private Sub uxEmailLogFileButton_Click(sender As Object, e As EventArgs) Handles uxEmailLogFileButton.Click
        On Error GoTo Err_
        With MyQuickQuoteContainerProperty.QQContainer.Configuration
            ' The recipient and the product names in the subject come from the container
            ' configuration, and the log file path comes from QuickQuoteLogFunctions.
            EmailFunctions.SendEmail(.ProductTechnicalSupportEmail, $"Log File for {.CompanyShortName} {.ProductName}", QuickQuoteLogFunctions.GetLogFilePath())
        End With
        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FDebug.uxEmailLogFileButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        ErrorFunctions.HandleError(True)
    End Sub

    ''' <summary>
    ''' Opens a preview of the item price report for the selected line. The builder is given the
    ''' line's catalog, the line item, and the customer discount for the detail's product line,
    ''' taken from the discounts for the detail's catalog.
    ''' </summary>
    Private Sub uxViewPriceReportButton_Click(sender As Object, e As EventArgs) Handles uxViewPriceReportButton.Click
        On Error GoTo Err_

        If uxCurrentLineComboBox.SelectedIndex < 0 Then Exit Sub

        Dim tempCBI As LineItemComboData
        Dim lineitem As ILineItem
        Dim catalog As Interfaces.CatalogManager.ICatalog
        Dim detail As IDetail
        Dim rb As ItemPriceReportBuilder

        tempCBI = CType(uxCurrentLineComboBox.SelectedItem, LineItemComboData)
        lineitem = tempCBI.LineItem
        If lineitem IsNot Nothing Then
            catalog = lineitem.ProductCatalog
            detail = tempCBI.Detail
            rb = New ItemPriceReportBuilder
            rb.InitializeDataSource(catalog, lineitem, detail.Discounts.GetCustomerDiscounts(detail.CatalogID).Item(detail.ProductLine.ProductLineID))
            rb.PreviewReport()
        End If

        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FDebug.uxViewPriceReportButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        ErrorFunctions.HandleError(True)
    End Sub

    Private Sub FDebug_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        On Error GoTo Err_
        Dim ch As Integer

        ' Escape has code 27 and closes the form. The character is written back unchanged, and a
        ' code of 0 marks the key as handled.
        ch = Asc(e.KeyChar)

        If ch = Keys.Escape Then
            Me.Close()
        End If

        e.KeyChar = Chr(ch)

        If ch = 0 Then e.Handled = True

        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FDebug.Form_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        ErrorFunctions.HandleError(True)
    End Sub

    ''' <summary>
    ''' The combo was filled by the constructor before Load runs. With no entries, the combo and the
    ''' line-item buttons are disabled and the five per-line tabs are removed. With one entry, the
    ''' combo is disabled but still selected. With several, the first is selected, which triggers
    ''' RefreshData. The Objects and Components tabs are loaded in every case.
    ''' </summary>
    Private Sub FDebug_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo Err_
        Cursor = System.Windows.Forms.Cursors.WaitCursor

        '** load the standard form icon
        FormFunctions.LoadStandardIcon(Me)

        '** populate the drop down
        uxCurrentLineComboBox.Visible = True
        If uxCurrentLineComboBox.Items.Count = 0 Then
            uxCurrentLineComboBox.Visible = False
            uxCurrentLineComboBox.Enabled = False
            uxCopyToClipboardButton.Enabled = False
            uxEmailLogFileButton.Enabled = False
            uxViewPriceReportButton.Enabled = False
            '** the page type values are one-based, tab page indexes are zero-based
            With uxTabControl.TabPages
                ' Tabs are removed from the highest index down (4, 3, 2, 1, 0), so each removal
                ' leaves the earlier indexes unchanged. For example, LineItemTreeView = 5 gives
                ' index 4.
                .RemoveAt(CInt(DebugPropertyPageTypes.LineItemTreeView) - 1)
                .RemoveAt(CInt(DebugPropertyPageTypes.Strings) - 1)
                .RemoveAt(CInt(DebugPropertyPageTypes.BLDraw) - 1)
                .RemoveAt(CInt(DebugPropertyPageTypes.PricingData) - 1)
                .RemoveAt(CInt(DebugPropertyPageTypes.Attributes) - 1)
            End With
        ElseIf uxCurrentLineComboBox.Items.Count = 1 Then
            uxCurrentLineComboBox.Enabled = False
            uxCurrentLineComboBox.BackColor = SystemColors.Control
            uxCurrentLineComboBox.SelectedIndex = 0
        Else
            uxCurrentLineComboBox.Enabled = True
            uxCurrentLineComboBox.BackColor = SystemColors.Window
            uxCurrentLineComboBox.SelectedIndex = 0
        End If

        LoadObjectsTab()

        LoadComponentsTab()

        Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FDebug.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        ErrorFunctions.HandleError(True)
    End Sub

#Region " Attributer Listview Tab Event Handlers "

    ''' <summary>
    ''' Every header click flips the direction, whichever column is clicked, and then re-sorts
    ''' through the comparer with that column and direction.
    ''' </summary>
    Private Sub uxAttributesListView_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles uxAttributesListView.ColumnClick
        On Error GoTo Err_

        '** toggle the sort order each time the user clicks the same column header
        If uxAttributesListView.Sorting = SortOrder.Ascending Then
            uxAttributesListView.Sorting = SortOrder.Descending
        Else
            uxAttributesListView.Sorting = SortOrder.Ascending
        End If

        '** configure the column comparer and sort the listview
        m_attrListViewComparer.ColumnIndexToSort = e.Column
        m_attrListViewComparer.SortOrder = uxAttributesListView.Sorting
        uxAttributesListView.Sort()

        '** refresh the list view to reflect changes
        uxAttributesListView.Refresh()

        '** make sure the first selected item is visible after sort
        If uxAttributesListView.FocusedItem IsNot Nothing Then
            uxAttributesListView.FocusedItem.EnsureVisible()
        End If

        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FDebug.uxAttributesListView_ColumnClick(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        ErrorFunctions.HandleError(True)
    End Sub

#End Region

#Region " BLDraw Listview Tab Event Handlers "

    ''' <summary>
    ''' Same sorting behaviour as the attributes list, applied to the BLDraw list and its own
    ''' comparer.
    ''' </summary>
    Private Sub uxBLDrawListView_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles uxBLDrawListView.ColumnClick
        On Error GoTo Err_

        '** toggle the sort order each time the user clicks the same column header
        If uxBLDrawListView.Sorting = SortOrder.Ascending Then
            uxBLDrawListView.Sorting = SortOrder.Descending
        Else
            uxBLDrawListView.Sorting = SortOrder.Ascending
        End If

        '** configure the column comparer and sort the listview
        m_blDrawListViewComparer.ColumnIndexToSort = e.Column
        m_blDrawListViewComparer.SortOrder = uxBLDrawListView.Sorting
        uxBLDrawListView.Sort()

        '** refresh the list view to reflect changes
        uxBLDrawListView.Refresh()

        '** make sure the first selected item is visible after sort
        If uxBLDrawListView.FocusedItem IsNot Nothing Then
            uxBLDrawListView.FocusedItem.EnsureVisible()
        End If

        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FDebug.uxBLDrawListView_ColumnClick(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        ErrorFunctions.HandleError(True)
    End Sub
#End Region

#Region " Pricing Data Tab Events "

    ''' <summary>
    ''' Ctrl+C copies the nine column captions, followed by one row for each price driver of the
    ''' selected line, into the clipboard as tab-separated text. Promo code rows, LSQ rows, sub line
    ''' groups and the totals are not copied.
    ''' </summary>
    Private Sub uxPricingDataListView_KeyDown(sender As Object, e As KeyEventArgs) Handles uxPricingDataListView.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.C Then

            If uxCurrentLineComboBox.SelectedIndex < 0 Then Exit Sub

            Dim tempCBI As LineItemComboData
            Dim lineitem As ILineItem
            Dim columns As ListView.ColumnHeaderCollection
            Dim sb As New StringBuilder

            tempCBI = CType(uxCurrentLineComboBox.SelectedItem, LineItemComboData)
            lineitem = tempCBI.LineItem

            columns = uxPricingDataListView.Columns
            ' PadRight only adds spaces: the price type column is padded to 10 characters and the
            ' others to 20, and longer text stays full length. For example, a 25-character
            ' description is kept as is.
            sb.Append(columns.Item(0).Text.PadRight(20)).Append(ControlChars.Tab)
            sb.Append(columns.Item(1).Text.PadRight(20)).Append(ControlChars.Tab)
            sb.Append(columns.Item(2).Text.PadRight(10)).Append(ControlChars.Tab)
            sb.Append(columns.Item(3).Text.PadRight(20)).Append(ControlChars.Tab)
            sb.Append(columns.Item(4).Text.PadRight(20)).Append(ControlChars.Tab)
            sb.Append(columns.Item(5).Text.PadRight(20)).Append(ControlChars.Tab)
            sb.Append(columns.Item(6).Text.PadRight(20)).Append(ControlChars.Tab)
            sb.Append(columns.Item(7).Text.PadRight(20)).Append(ControlChars.Tab)
            sb.Append(columns.Item(8).Text)
            sb.AppendLine()
            columns = Nothing

            For Each item As IPriceDriverInfo In lineitem.PriceDriverList
                With item.PriceDriver
                    sb.Append(.PriceCode.PadRight(20)).Append(ControlChars.Tab)
                    sb.Append(.Description.PadRight(20)).Append(ControlChars.Tab)
                    sb.Append(.PriceType.PadRight(10)).Append(ControlChars.Tab)
                    sb.Append(.AddDesc.PadRight(20)).Append(ControlChars.Tab)
                    sb.Append(.FormulaCode.PadRight(20)).Append(ControlChars.Tab)
                    sb.Append(.ValueCodeA.PadRight(20)).Append(ControlChars.Tab)
                    sb.Append(.ValueCodeB.PadRight(20)).Append(ControlChars.Tab)
                    sb.Append(.PromoCode.PadRight(20)).Append(ControlChars.Tab)
                End With
                sb.Append(I18nFunctions.ConvertToCurrency(item.AddOn))
                sb.AppendLine()
            Next


            My.Computer.Clipboard.SetText(sb.ToString)
        End If
    End Sub

#End Region

#End Region
End Class
