Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.UserInterface.Tests.CatalogDataTests
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports Xunit

''' <summary>
''' Windows whose code changes their table layouts (rows and row styles inserted, counts changed,
''' column styles read) open on the program as the start builds it, from the windows that open
''' them: a new quote of the quote list, its item window on the stand-in catalog.
''' </summary>
Public Class LayoutTests

    Private Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance

    ''' <summary>The tool-strip item of that name in the window's strips and menus.</summary>
    Private Shared Function Item(parent As Control, name As String) As ToolStripItem
        For Each child As Control In parent.Controls
            Dim found As ToolStripItem = If(TypeOf child Is ToolStrip, Item(CType(child, ToolStrip).Items, name), Item(child, name))
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Shared Function Item(items As ToolStripItemCollection, name As String) As ToolStripItem
        For Each entry As ToolStripItem In items
            Dim found As ToolStripItem = If(entry.Name = name, entry, If(TypeOf entry Is ToolStripDropDownItem, Item(CType(entry, ToolStripDropDownItem).DropDownItems, name), Nothing))
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>A mouse click on a strip's button: under Mono only the strip's mouse-up raises ItemClicked.</summary>
    Friend Shared Sub Click(button As ToolStripItem)
        Dim x As Integer = button.Bounds.Left + button.Width \ 2, y As Integer = button.Bounds.Top + button.Height \ 2
        For Each stage As String In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
            Dim pressed As MouseButtons = If(stage = "OnMouseMove", MouseButtons.None, MouseButtons.Left)
            GetType(Control).GetMethod(stage, Flags).Invoke(button.Owner, {New MouseEventArgs(pressed, 1, x, y, 0)})
        Next
    End Sub

    ''' <summary>
    ''' Opens the item window with the quote's Windows button, chooses the casement generic and
    ''' runs inspect on it once its line item is loaded; the item is then cancelled.
    ''' </summary>
    Private Shared Sub WithCasement(quote As Form, inspect As Action(Of Form))
        WhenShown("FItem",
                  Sub(window)
                      Dim generics As ToolStripComboBox = CType(Item(window, "uxGenericComboBox"), ToolStripComboBox)
                      generics.SelectedIndex = generics.FindStringExact("Casement Window")
                      Assert.True(WaitFor(Function() Member(window, "m_lineItem") IsNot Nothing AndAlso Item(window, "uxBookCodeLookupButton").Enabled))
                      inspect(window)
                      Find(Of Button)(window, "uxCancelButton").PerformClick()
                  End Sub)
        Item(quote, "W").PerformClick()
    End Sub

    <Fact>
    Public Sub TheBookCodeLookupListsTheCodesOfTheGenericAndTheItemTakesTheChosenOne()
        Using session As New ProgramSession()
            Dim generic As New List(Of String), listed As New List(Of String), chosen As String = Nothing, taken As String = Nothing, shown As String = Nothing, inSight As Boolean = False
            WithCasement(NewQuote(session),
                         Sub(window)
                             Dim lineItem As ILineItem = CType(Member(window, "m_lineItem"), ILineItem)
                             Dim catalog As Interfaces.CatalogManager.ICatalog = CType(Member(window, "m_catalog"), Interfaces.CatalogManager.ICatalog)
                             generic.AddRange(catalog.GetBookCodeList(Attributer.OperatingModes.Generic, lineItem.EntityID, lineItem.GenericItemID, lineItem.PriceVersion).Select(Function(code) code.BookCode))
                             WhenShown("FBookCodeLookup",
                                       Sub(lookup)
                                           Dim results As Panel = Find(Of Panel)(lookup, "uxToolStripPanel")
                                           Dim buttons As List(Of ToolStripButton) = results.Controls.OfType(Of ToolStrip)().SelectMany(Function(strip) strip.Items.OfType(Of ToolStripButton)()).ToList()
                                           listed.AddRange(buttons.Select(Function(button) button.Name))
                                           Dim choice As ToolStripButton = buttons.LastOrDefault(Function(button) Not button.Checked)
                                           If choice Is Nothing Then
                                               Find(Of Button)(lookup, "uxCloseButton").PerformClick()
                                           Else
                                               ' The strip of the choice is in sight in the results panel.
                                               inSight = results.ClientRectangle.Contains(choice.Owner.Bounds)
                                               chosen = choice.Name
                                               Click(choice)
                                           End If
                                       End Sub)
                             Item(window, "uxBookCodeLookupButton").PerformClick()
                             WaitFor(Function() CType(Member(window, "m_lineItem"), ILineItem).BookCodeID = chosen, 20)
                             taken = CType(Member(window, "m_lineItem"), ILineItem).BookCodeID
                             shown = Item(window, "uxBookCodeComboBox").Text
                         End Sub)

            Assert.NotEmpty(generic)
            Assert.Equal(generic.OrderBy(Function(code) code), listed.OrderBy(Function(code) code))
            Assert.NotNull(chosen)
            Assert.True(inSight)
            Assert.Equal(chosen, taken)
            Assert.Equal(chosen, shown)
        End Using
    End Sub

    ''' <summary>
    ''' The item window's attribute groups (tables built in code, in the attributes panels' tables),
    ''' the book-code lookup's size rows with a range that no code meets (the task dialog, built in
    ''' code, tells so), and the value list, which no window places and is made here as one would.
    ''' </summary>
    <Fact>
    Public Sub TheWindowsWhoseCodeChangesTheirTableLayoutsOpen()
        Using session As New ProgramSession()
            Dim quote As Form = NewQuote(session)

            Dim groups As New List(Of Control), clipped As New List(Of String), sizeRows As Integer = 0, told As Boolean = False, resultsAfter As Boolean = True
            WithCasement(quote,
                         Sub(window)
                             For Each side As String In {"uxLeftAttributesPanel", "uxRightAttributesPanel"}
                                 Dim panel As TableLayoutPanel = Find(Of TableLayoutPanel)(Find(Of Control)(window, side), "uxTableLayoutPanel")
                                 For Each group As Control In panel.Controls.Cast(Of Control)().Where(Function(c) c.Name.StartsWith("AttributesGroup_") AndAlso c.Visible)
                                     groups.Add(group)
                                     Dim table As TableLayoutPanel = Find(Of TableLayoutPanel)(group, "uxTableLayoutPanel")
                                     clipped.AddRange(table.Controls.Cast(Of Control)().Where(Function(c) c.Visible AndAlso c.Right > table.ClientSize.Width).Select(Function(c) c.Name))
                                 Next
                             Next
                             WhenShown("FBookCodeLookup",
                                       Sub(lookup)
                                           Dim minimums As List(Of ComboBox) = CType(Member(lookup, "m_minSizeAttrCombos"), List(Of ComboBox))
                                           sizeRows = minimums.Count
                                           minimums(0).Text = "1000"
                                           ' The task dialog's window is a plain Form.
                                           WhenShown("Form",
                                                     Sub(message)
                                                         told = True
                                                         ButtonWithText(message, "OK").PerformClick()
                                                     End Sub)
                                           Find(Of Button)(lookup, "uxBookCodeLookupButton").PerformClick()
                                           resultsAfter = Find(Of Panel)(lookup, "uxToolStripPanel").Visible
                                           Find(Of Button)(lookup, "uxCloseButton").PerformClick()
                                       End Sub)
                             Item(window, "uxBookCodeLookupButton").PerformClick()
                         End Sub)
            Assert.NotEmpty(groups)
            Assert.Empty(clipped)
            Assert.Equal(2, sizeRows)
            Assert.True(told)
            Assert.False(resultsAfter)

            Dim values As UserControl = CType(Activator.CreateInstance(GetType(UserInterface.FImportContacts).Assembly.GetType("EltaVex.QuickQuote.UserInterface.ctlValueList")), UserControl)
            values.GetType().GetMethod("AddValue").Invoke(values, {"Width", "24", "W"})
            values.GetType().GetProperty("ValueWidth").SetValue(values, 80)
            Dim valueTable As TableLayoutPanel = Find(Of TableLayoutPanel)(values, "uxTableLayoutPanel")
            Assert.Equal(1, valueTable.RowCount)
            Assert.Equal(80.0F, valueTable.ColumnStyles(1).Width)
            values.Dispose()
        End Using
    End Sub
End Class
