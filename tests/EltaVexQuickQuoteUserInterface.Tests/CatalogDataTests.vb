Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports Xunit

''' <summary>
''' The item jobs on the stand-in catalog's own data, on a new quote that FMain's quote list opens:
''' item templates and accessories by part number. The item windows are driven from timers on the
''' message loop of the dialog that is open; MullBuilderTests drives the mull builder the same way.
''' </summary>
Public Class CatalogDataTests

    ''' <summary>The windows that showed up unasked (errors, warnings), with their text.</summary>
    Private ReadOnly m_unexpected As New List(Of String)

    ''' <summary>
    ''' A new quote from the quote list's File menu, a residential one in the construction-type
    ''' window that a new quote asks for (FQuote, or FQuote_NU with the suffix _NU outside the USA);
    ''' its window once it has its product buttons.
    ''' </summary>
    Friend Shared Function NewQuote(session As ProgramSession, Optional suffix As String = "") As Form
        Dim list As Form = session.Main.MdiChildren.Single(Function(f) f.GetType().Name = "FOpenQuotes")
        WhenConstructionTypeAsked(suffix)
        MenuItem(session, list, "uxFileNewQuoteMenuItem").PerformClick()
        Dim quote As Form = Nothing
        Assert.True(WaitFor(Function()
                                quote = session.Main.MdiChildren.FirstOrDefault(Function(f) f.GetType().Name = "FQuote" & suffix)
                                Return quote IsNot Nothing AndAlso Find(Of ToolStrip)(quote, "uxProductGroupsToolBar").Items.Count > 1
                            End Function))
        Return quote
    End Function

    ''' <summary>Answers the construction-type window that a new quote asks for when it shows: the first building (none outside the USA) and construction type, OK.</summary>
    Friend Shared Sub WhenConstructionTypeAsked(Optional suffix As String = "")
        WhenShown("FQuoteSetupConstructionType" & suffix,
                  Sub(setup)
                      If suffix = "" Then Find(Of ComboBox)(setup, "uxBuildingTypeComboBox").SelectedIndex = 0
                      Find(Of ComboBox)(setup, "uxConstructionTypeComboBox").SelectedIndex = 0
                      Find(Of Button)(setup, "uxOkButton").PerformClick()
                  End Sub)
    End Sub

    ''' <summary>A menu item of an MDI child, whose menus are merged into FMain's while it is the active window.</summary>
    Friend Shared Function MenuItem(session As ProgramSession, child As Form, name As String) As ToolStripMenuItem
        Return If(MenuItem(child.MainMenuStrip.Items, name), MenuItem(session.Main.MainMenuStrip.Items, name))
    End Function

    Friend Shared Function MenuItem(items As ToolStripItemCollection, name As String) As ToolStripMenuItem
        For Each item As ToolStripMenuItem In items.OfType(Of ToolStripMenuItem)()
            Dim found As ToolStripMenuItem = If(item.Name = name, item, MenuItem(item.DropDownItems, name))
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>The lines of the quote in the window as the quotes database (or the given database file) holds them, in line order.</summary>
    Friend Shared Function SavedLines(session As ProgramSession, quoteWindow As Form, Optional database As String = Nothing) As DataRow()
        Using connection As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & If(database, session.Settings.MIDEVIOOrderEngineMDB)),
              command As New System.Data.OleDb.OleDbCommand("SELECT LineItem.* FROM LineItem INNER JOIN Quote ON LineItem.QuoteItemID = Quote.ItemID WHERE Quote.QuoteNumber = ? ORDER BY LineItem.LineNumber, LineItem.MullLineNumber", connection)
            command.Parameters.AddWithValue("QuoteNumber", CType(Member(quoteWindow, "m_quote"), IQuote).QuoteNumber)
            connection.Open()
            Dim lines As New DataTable()
            lines.Load(command.ExecuteReader())
            Return lines.Select()
        End Using
    End Function

    Friend Shared Function Member(form As Object, name As String) As Object
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim prop As Reflection.PropertyInfo = form.GetType().GetProperty(name, flags)
        Return If(prop IsNot Nothing, prop.GetValue(form), form.GetType().GetField(name, flags).GetValue(form))
    End Function

    Friend Shared Function Shown(typeName As String) As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = typeName)
    End Function

    Friend Shared Iterator Function Controls(parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each inner As Control In Controls(child)
                Yield inner
            Next
        Next
    End Function

    ''' <summary>The texts of a window's labels, as the program's own message windows show their message.</summary>
    Friend Shared Function LabelText(window As Control) As String
        Return String.Join(" ", Controls(window).OfType(Of Label)().Select(Function(l) l.Text))
    End Function

    ''' <summary>Raises a protected event method of a control, as the user's mouse or keyboard does.</summary>
    Friend Shared Sub Raise(target As Control, method As String, e As EventArgs)
        target.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>
    ''' Runs the steps in turn from timers on the message loop that is running (a dialog that a step
    ''' opens runs the next ones): each step gives its action once its window is ready, Nothing
    ''' before; after the last, a timer waits for the first of the windows to close. Any other
    ''' dialog that shows meanwhile is noted and answered OK; after two minutes the dialogs close.
    ''' </summary>
    Friend Shared Sub Drive(steps As IList(Of Func(Of Action)), windows As String(), unexpected As List(Of String), Optional index As Integer = 0, Optional deadline As Date = Nothing)
        If deadline = Nothing Then deadline = Date.Now.AddMinutes(2)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' Once the window is gone, the timer stops before it touches another window.
                If Shown(windows(0)) Is Nothing AndAlso index > 0 Then
                    timer.Stop()
                    timer.Dispose()
                    Return
                End If
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If open.Visible AndAlso open.Modal AndAlso Not windows.Contains(open.GetType().Name) Then
                        unexpected.Add(open.GetType().Name & ": " & MessageText(open) & " " & LabelText(open))
                        open.DialogResult = DialogResult.OK
                    End If
                Next
                Dim act As Action = Nothing
                ' A step whose window is not there yet (or no longer) is not ready.
                Try
                    If Date.Now <= deadline AndAlso index < steps.Count Then act = steps(index)()
                Catch ex As NullReferenceException
                End Try
                If Date.Now > deadline Then
                    ' This timer goes on answering and closing until the window is gone.
                    If Not unexpected.Contains("timed out at step " & index) Then unexpected.Add("timed out at step " & index)
                    For Each open As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).Reverse().ToList()
                        open.Close()
                    Next
                ElseIf act IsNot Nothing Then
                    timer.Stop()
                    timer.Dispose()
                    Drive(steps, windows, unexpected, index + 1, deadline)
                    act()
                End If
            End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' The steps of the item window once it is open: generic, book code, the pick lists that have
    ''' no value yet, OK.
    ''' </summary>
    Friend Shared Iterator Function ItemSteps(generic As String, bookCode As String) As IEnumerable(Of Func(Of Action))
        Yield Function()
                  Dim item As Form = Shown("FItem")
                  If item Is Nothing OrElse CBool(Member(item, "m_isLoading")) OrElse CType(Member(item, "m_startupTimer"), System.Windows.Forms.Timer).Enabled Then Return Nothing
                  Dim generics As ToolStripComboBox = CType(Member(item, "uxGenericComboBox"), ToolStripComboBox)
                  Return Sub() generics.SelectedIndex = generics.FindStringExact(generic)
              End Function
        ' The book code, once the generic's lookup is over (which lets other events run while it loads
        ' and sets the box as it ends): chosen from its list (which fills when it drops down) and
        ' Enter pressed, as often as the box has not taken it once its lookup is over.
        Yield Function()
                  Dim item As Form = Shown("FItem")
                  If Member(item, "m_lineItem") Is Nothing OrElse CBool(Member(item, "m_isLoading")) OrElse CType(Member(item, "m_genericTimer"), System.Windows.Forms.Timer).Enabled Then Return Nothing
                  If CType(Member(item, "m_lineItem"), ILineItem).BookCodeID = bookCode Then Return Sub() Return
                  If CType(Member(item, "m_bookCodeTimer"), System.Windows.Forms.Timer).Enabled Then Return Nothing
                  Dim bookCodes As ComboBox = CType(Member(item, "uxBookCodeComboBox"), ToolStripComboBox).ComboBox
                  If bookCodes.FindStringExact(bookCode) < 0 Then
                      bookCodes.DroppedDown = True
                  Else
                      bookCodes.SelectedIndex = bookCodes.FindStringExact(bookCode)
                      bookCodes.DroppedDown = False
                      Raise(bookCodes, "OnKeyDown", New KeyEventArgs(Keys.Return))
                  End If
                  Return Nothing
              End Function
        ' The item screen's pick lists take no default: each is dropped down and its first value
        ' chosen, as the user does (again where a choice has not taken after a second).
        Dim choice As ComboBox = Nothing, picked As Date
        For pick As Integer = 1 To 6
            Yield Function()
                      Dim item As Form = Shown("FItem")
                      If item Is Nothing OrElse Not CType(Member(item, "uxOkButton"), Button).Enabled OrElse CType(Member(item, "m_attrChangedTimer"), System.Windows.Forms.Timer).Enabled Then Return Nothing
                      If choice IsNot Nothing AndAlso choice.Text = String.Empty AndAlso Date.Now < picked.AddSeconds(1) Then Return Nothing
                      choice = Controls(item).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.Name.StartsWith("uxComboBox-") AndAlso c.Visible AndAlso c.Enabled AndAlso c.Text = String.Empty)
                      Return Sub() If choice IsNot Nothing Then choice.DroppedDown = True
                  End Function
            Yield Function()
                      If choice Is Nothing Then Return Sub() Return
                      If choice.Items.Count = 0 Then Return Nothing
                      Return Sub()
                                 choice.SelectedIndex = 0
                                 Raise(choice, "OnSelectionChangeCommitted", EventArgs.Empty)
                                 choice.DroppedDown = False
                                 picked = Date.Now
                             End Sub
                  End Function
        Next
        Yield Function()
                  Dim item As Form = Shown("FItem")
                  If item Is Nothing OrElse Not CType(Member(item, "uxOkButton"), Button).Enabled Then Return Nothing
                  Dim lineItem As ILineItem = CType(Member(item, "m_lineItem"), ILineItem)
                  If lineItem.BookCodeID <> bookCode OrElse Not lineItem.VisibleAttributesHaveValues Then Return Nothing
                  Return Sub() CType(Member(item, "uxOkButton"), Button).PerformClick()
              End Function
    End Function

    ''' <summary>
    ''' The steps that open the line item properties from the window once it is ready and note the
    ''' tab they open on; a comment, when given, is typed there and kept with OK, else Cancel.
    ''' </summary>
    Friend Shared Iterator Function PropertiesSteps(window As String, ready As Func(Of Form, Boolean), open As Action(Of Form), pages As List(Of String), Optional comment As String = Nothing) As IEnumerable(Of Func(Of Action))
        Yield Function()
                  Dim owner As Form = Shown(window)
                  If owner Is Nothing OrElse Shown("FLineItemProperties") IsNot Nothing OrElse Not ready(owner) Then Return Nothing
                  Return Sub() open(owner)
              End Function
        Yield Function()
                  Dim properties As Form = Shown("FLineItemProperties")
                  If properties Is Nothing Then Return Nothing
                  Return Sub()
                             pages.Add(Find(Of TabControl)(properties, "uxTabControl").SelectedTab.Name)
                             If comment IsNot Nothing Then Find(Of TextBox)(properties, "uxCommentsTextBox").Text = comment
                             Find(Of Button)(properties, If(comment Is Nothing, "uxCancelButton", "uxOkButton")).PerformClick()
                         End Sub
              End Function
    End Function

    <Fact>
    Public Sub AnItemSavedAsATemplateMakesANewItem()
        Using session As New ProgramSession()
            Dim quoteWindow As Form = NewQuote(session)
            ' A new template in the item templates window, bronze, saved with OK.
            Dim color As ComboBox = Nothing
            Dim steps As New List(Of Func(Of Action))
            steps.Add(Function()
                          Dim templates As Form = Shown("FItemTemplates")
                          If templates Is Nothing Then Return Nothing
                          Return Sub() Find(Of Button)(templates, "uxNewButton").PerformClick()
                      End Function)
            steps.Add(Function()
                          color = Controls(Shown("FItemTemplates")).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.Name.StartsWith("uxComboBox-COLOR") AndAlso c.Visible)
                          If color Is Nothing Then Return Nothing
                          Return Sub() color.DroppedDown = True
                      End Function)
            steps.Add(Function()
                          If color.FindStringExact("Bronze") < 0 Then Return Nothing
                          Return Sub()
                                     color.SelectedIndex = color.FindStringExact("Bronze")
                                     Raise(color, "OnSelectionChangeCommitted", EventArgs.Empty)
                                     color.DroppedDown = False
                                 End Sub
                      End Function)
            steps.Add(Function()
                          Dim templates As Form = Shown("FItemTemplates")
                          Dim listed As ListView = Find(Of ListView)(templates, "uxTemplatesListView")
                          ' Image 1: changed.
                          If listed.Items(0).ImageIndex <> 1 Then Return Nothing
                          Return Sub() Find(Of Button)(templates, "uxOkButton").PerformClick()
                      End Function)
            Drive(steps, {"FItemTemplates"}, m_unexpected)
            MenuItem(session, quoteWindow, "uxToolsItemTemplatesMenuItem").PerformClick()

            ' The template chosen on the quote (after the entry for none), a casement window from it:
            ' its pick lists that the template leaves empty take their first value.
            Find(Of ComboBox)(quoteWindow, "uxItemTemplateComboBox").SelectedIndex = 1
            Drive(ItemSteps("Casement Window", "CS2436").ToList(), {"FItem"}, m_unexpected)
            Find(Of ToolStrip)(quoteWindow, "uxProductGroupsToolBar").Items("W").PerformClick()

            Assert.Empty(m_unexpected)
            Dim lines As DataRow() = SavedLines(session, quoteWindow)
            Assert.Equal({"CSMT"}, lines.Select(Function(l) CStr(l("GenericCode"))))
            Assert.Contains("COLOR=BRZ", CStr(lines(0)("ResString")))
            ' 185 + 2.50 x 60 united inches, bronze 45.
            Assert.Equal(380.0, CDbl(lines(0)("QtyListPrice")))
        End Using
    End Sub

    ''' <summary>
    ''' A template of a generic that the catalog no longer has, as an earlier catalog left it: the
    ''' templates window lists it grayed, Delete marks it deleted, and OK removes it.
    ''' </summary>
    <Fact>
    Public Sub ATemplateOfAGenericNoLongerAvailableIsDeleted()
        Using session As New ProgramSession()
            Dim quoteWindow As Form = NewQuote(session)
            Dim catalog As Interfaces.CatalogManager.ICatalog = session.CatalogManager.Catalogs.Item(0)
            Dim details As IDetailCollection = session.OrderEngine.Quotes.ItemTemplates.Details
            Dim retired As IDetail = details.NewDetail(String.Empty, 0, details.LastLineNumber + 1, 0, catalog.CatalogConfig.CatalogID, catalog.CatalogSettings.Entity,
                                                       Nothing, Nothing, catalog.DefaultGeneric.ProductGroupID, "Retired window", "RETIRED")
            retired.Symbol = "Retired"
            details.Add(retired)
            retired.Save()
            Dim image As Integer = -1
            Dim steps As New List(Of Func(Of Action))
            steps.Add(Function()
                          Dim templates As Form = Shown("FItemTemplates")
                          If templates Is Nothing Then Return Nothing
                          Return Sub()
                                     Dim listed As ListView = Find(Of ListView)(templates, "uxTemplatesListView")
                                     listed.Items(0).Selected = True
                                     Find(Of Button)(templates, "uxDeleteButton").PerformClick()
                                     image = listed.Items(0).ImageIndex
                                     Find(Of Button)(templates, "uxOkButton").PerformClick()
                                 End Sub
                      End Function)
            Drive(steps, {"FItemTemplates"}, m_unexpected)
            MenuItem(session, quoteWindow, "uxToolsItemTemplatesMenuItem").PerformClick()

            Assert.Empty(m_unexpected)
            ' Image 2: deleted.
            Assert.Equal(2, image)
            Assert.DoesNotContain(details, Function(d) d.Symbol = "Retired")
        End Using
    End Sub

    ''' <summary>
    ''' A saved template in the templates window from the quote list's Tools menu: New adds one,
    ''' selected, its name in edit; Rename after that renames the selected one, not the first. A
    ''' ctrl-click that takes the selection off it leaves nothing to rename, and no error shows.
    ''' </summary>
    <Fact>
    Public Sub RenameRenamesTheSelectedTemplate()
        Using session As New ProgramSession()
            Dim catalog As Interfaces.CatalogManager.ICatalog = session.CatalogManager.Catalogs.Item(0)
            Dim details As IDetailCollection = session.OrderEngine.Quotes.ItemTemplates.Details
            Dim template As IDetail = details.NewDetail(String.Empty, 0, details.LastLineNumber + 1, 0, catalog.CatalogConfig.CatalogID, catalog.CatalogSettings.Entity,
                                                        Nothing, Nothing, catalog.DefaultGeneric.ProductGroupID, catalog.DefaultGeneric.Description, catalog.DefaultGeneric.GenericItemID)
            template.Symbol = "Kitchen"
            details.Add(template)
            template.Save()
            Dim renamable As Boolean = True
            Dim steps As New List(Of Func(Of Action))
            steps.Add(Function()
                          Dim templates As Form = Shown("FItemTemplates")
                          If templates Is Nothing Then Return Nothing
                          Return Sub()
                                     Find(Of Button)(templates, "uxNewButton").PerformClick()
                                     Raise(templates.ActiveControl, "OnKeyDown", New KeyEventArgs(Keys.Return))
                                     Find(Of Button)(templates, "uxRenameButton").PerformClick()
                                     templates.ActiveControl.Text = "Pantry"
                                     Raise(templates.ActiveControl, "OnKeyDown", New KeyEventArgs(Keys.Return))
                                     Dim listed As ListView = Find(Of ListView)(templates, "uxTemplatesListView")
                                     listed.SelectedItems(0).Selected = False
                                     Raise(listed, "OnClick", EventArgs.Empty)
                                     renamable = Find(Of Button)(templates, "uxRenameButton").Enabled
                                     Find(Of Button)(templates, "uxOkButton").PerformClick()
                                 End Sub
                      End Function)
            Drive(steps, {"FItemTemplates"}, m_unexpected)
            QuoteListTests.ClickMenu(QuoteListTests.QuoteList(session), "uxToolsItemTemplatesMenuItem")

            Assert.Empty(m_unexpected)
            Assert.False(renamable)
            Assert.Equal({"Kitchen", "Pantry"}, details.Cast(Of IDetail)().Select(Function(d) d.Symbol).OrderBy(Function(s) s))
        End Using
    End Sub

    <Fact>
    Public Sub AnAccessoryFoundByItsPartNumberIsAddedToTheQuote()
        Using session As New ProgramSession()
            Dim quoteWindow As Form = NewQuote(session)
            Dim steps As New List(Of Func(Of Action))
            ' The accessory window lists the part numbers of its product with their descriptions.
            steps.Add(Function()
                          Dim item As Form = Shown("FItem")
                          If item Is Nothing OrElse CBool(Member(item, "m_isLoading")) OrElse CType(Member(item, "m_startupTimer"), System.Windows.Forms.Timer).Enabled Then Return Nothing
                          Dim parts As ComboBox = Find(Of ComboBox)(item, "uxPartNumberComboBox")
                          If Not parts.Visible OrElse parts.FindStringExact("SCR-DHNG - Double-hung screen") < 1 Then Return Nothing
                          Return Sub() parts.SelectedIndex = parts.FindStringExact("SCR-DHNG - Double-hung screen")
                      End Function)
            ' Two of the second part of the list, added with Add (the window stays open for the next one), then Close.
            steps.Add(Function()
                          Dim item As Form = Shown("FItem")
                          Dim lineItem As ILineItem = CType(Member(item, "m_lineItem"), ILineItem)
                          Dim add As Button = Find(Of Button)(item, "uxAddButton")
                          If lineItem Is Nothing OrElse lineItem.ItemID <> "SCR-DHNG" OrElse Not add.CanSelect Then Return Nothing
                          ' The quantity typed first; Add once the line has taken it.
                          If lineItem.Quantity <> 2 Then
                              Find(Of TextBox)(item, "uxQuantityTextBox").Text = "2"
                              Return Nothing
                          End If
                          Return Sub() add.PerformClick()
                      End Function)
            steps.Add(Function()
                          Dim item As Form = Shown("FItem")
                          Dim close As Button = Find(Of Button)(item, "uxCancelButton")
                          If Not close.CanSelect OrElse CBool(Member(item, "m_isLoading")) OrElse CType(Member(item, "m_partNumberTimer"), System.Windows.Forms.Timer).Enabled Then Return Nothing
                          Return Sub() close.PerformClick()
                      End Function)
            Drive(steps, {"FItem"}, m_unexpected)
            Find(Of ToolStrip)(quoteWindow, "uxProductGroupsToolBar").Items("A").PerformClick()

            Assert.Empty(m_unexpected)
            Dim lines As DataRow() = SavedLines(session, quoteWindow)
            Assert.Equal({"SCR-DHNG"}, lines.Select(Function(l) CStr(l("ItemNumber"))))
            Assert.True(CBool(lines(0)("IsAccessory")))
            Assert.Equal({"Double-hung screen Fits the double-hung windows", "Double-hung screen Fits the double-hung windows"}, {CStr(lines(0)("ShortDescription")), CStr(lines(0)("LongDescription"))})
            ' 2 x 31.75.
            Assert.Equal(63.5, CDbl(lines(0)("QtyListPrice")))
        End Using
    End Sub

    <Fact>
    Public Sub ThePropertiesOfAPricedItemOpenOnTheTabTheirButtonAsksFor()
        Using session As New ProgramSession()
            Dim quoteWindow As Form = NewQuote(session)
            Dim pages As New List(Of String)
            ' Price instead of OK, then Comments (a comment typed, OK), Discounts, Item > Properties, OK.
            Dim steps As List(Of Func(Of Action)) = ItemSteps("Casement Window", "CS2436").ToList()
            Dim ok As Func(Of Action) = steps.Last()
            steps(steps.Count - 1) = Function() If(ok() Is Nothing, Nothing, Sub() Find(Of Button)(Shown("FItem"), "uxPriceButton").PerformClick())
            Dim priced As Func(Of Form, Boolean) = Function(item) CType(Member(item, "uxDiscountsToolStripButton"), ToolStripButton).Enabled AndAlso Not CType(Member(item, "m_attrChangedTimer"), System.Windows.Forms.Timer).Enabled
            steps.AddRange(PropertiesSteps("FItem", priced, Sub(item) CType(Member(item, "uxCommentsToolStripButton"), ToolStripButton).PerformClick(), pages, "Left of the door"))
            steps.AddRange(PropertiesSteps("FItem", priced, Sub(item) CType(Member(item, "uxDiscountsToolStripButton"), ToolStripButton).PerformClick(), pages))
            steps.AddRange(PropertiesSteps("FItem", priced, Sub(item) CType(Member(item, "uxItemPropertiesMenuItem"), ToolStripMenuItem).PerformClick(), pages))
            steps.Add(ok)
            Drive(steps, {"FItem", "FLineItemProperties"}, m_unexpected)
            Find(Of ToolStrip)(quoteWindow, "uxProductGroupsToolBar").Items("W").PerformClick()

            Assert.Empty(m_unexpected)
            Assert.Equal({"uxCommentsTabPage", "uxDiscountsTabPage", "uxCommentsTabPage"}, pages)
            Assert.Equal("Left of the door", CStr(SavedLines(session, quoteWindow).Single()("Comments")))
        End Using
    End Sub

    ''' <summary>
    ''' In a quote line's properties (Item > Properties on the quote), Ctrl+Tab on the last tab goes
    ''' round to the first, and Ctrl+Shift+Tab from there back to the last, with no error window.
    ''' </summary>
    <Fact>
    Public Sub CtrlTabGoesRoundThePropertiesTabsBothWays()
        Using session As New ProgramSession()
            Dim quoteWindow As Form = NewQuote(session)
            Drive(ItemSteps("Casement Window", "CS2436").ToList(), {"FItem"}, m_unexpected)
            Find(Of ToolStrip)(quoteWindow, "uxProductGroupsToolBar").Items("W").PerformClick()
            Dim tabCount As Integer
            Dim pages As New List(Of Integer)
            Dim steps As New List(Of Func(Of Action)) From {
                Function()
                    Dim properties As Form = Shown("FLineItemProperties")
                    If properties Is Nothing Then Return Nothing
                    Return Sub()
                               Dim tabs As TabControl = Find(Of TabControl)(properties, "uxTabControl")
                               tabCount = tabs.TabCount
                               tabs.SelectedIndex = tabCount - 1
                               Raise(properties, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.Tab))
                               pages.Add(tabs.SelectedIndex)
                               Raise(properties, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.Shift Or Keys.Tab))
                               pages.Add(tabs.SelectedIndex)
                               Find(Of Button)(properties, "uxCancelButton").PerformClick()
                           End Sub
                End Function}
            Drive(steps, {"FLineItemProperties"}, m_unexpected)
            Find(Of ListView)(quoteWindow, "uxLineItemsListView").Items(0).Selected = True
            MenuItem(session, quoteWindow, "uxItemPropertiesMenuItem").PerformClick()

            Assert.Empty(m_unexpected)
            Assert.True(tabCount > 1)
            Assert.Equal({0, tabCount - 1}, pages)
        End Using
    End Sub

End Class
