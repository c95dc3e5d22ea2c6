Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.UserInterface.Tests.CatalogDataTests
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports Xunit

''' <summary>
''' A mulled unit built through the mull builder's windows on a new quote that FMain's quote list
''' opens, from the stand-in catalog's own mull group (stubs/Catalog, laid into build/app).
''' </summary>
Public Class MullBuilderTests

    ''' <summary>
    ''' The step that acts on the mull builder (opens the item window, the lookup) once it is ready
    ''' and holds the given number of sub-lines, and an item window's OK has gone through: the
    ''' builder redraws (letting other events run) before it lists the sub-line.
    ''' </summary>
    Private Shared Function OpenSubLine(subLines As Integer, openItem As Action(Of Form)) As Func(Of Action)
        Return Function()
                   Dim mull As Form = Shown("FItemMull")
                   If mull Is Nothing OrElse CBool(Member(mull, "m_isLoading")) OrElse Member(mull, "m_lineitem") Is Nothing OrElse Not CType(Member(mull, "uxOkButton"), Button).Enabled Then Return Nothing
                   If CType(Member(mull, "m_lineitem"), ILineItem).MullSubLines.Count <> subLines Then Return Nothing
                   If Shown("FItem") IsNot Nothing OrElse CType(Member(mull, "uxSubLinesListView"), ListView).Items.Count <> subLines Then Return Nothing
                   Return Sub() openItem(mull)
               End Function
    End Function

    ''' <summary>The builder's Windows button, which opens the item window on a new sub-line.</summary>
    Private Shared Sub ClickWindows(mull As Form)
        CType(Member(mull, "uxToolBar"), ToolStrip).Items.OfType(Of ToolStripButton)().Single(Function(b) b.Text = "Windows").PerformClick()
    End Sub

    <Fact>
    Public Sub AMulledUnitOfTwoSubLinesIsPricedAndSavedOnTheQuote()
        Using session As New ProgramSession()
            Dim quoteWindow As Form = NewQuote(session)
            Dim unexpected As New List(Of String)
            Dim rules As New List(Of String), pages As New List(Of String)
            Dim placed As System.Drawing.Rectangle() = Nothing
            Dim steps As New List(Of Func(Of Action))
            ' The first sub-line through the Windows button, made bronze before OK; the second by
            ' a double-click on the builder.
            steps.Add(OpenSubLine(0, AddressOf ClickWindows))
            Dim casement As List(Of Func(Of Action)) = ItemSteps("Casement Window", "CS2436").ToList()
            casement.Insert(casement.Count - 1, Function()
                                                    Dim item As Form = Shown("FItem")
                                                    If Not CType(Member(item, "uxOkButton"), Button).Enabled OrElse CType(Member(item, "m_attrChangedTimer"), System.Windows.Forms.Timer).Enabled Then Return Nothing
                                                    Dim color As ComboBox = CatalogDataTests.Controls(item).OfType(Of ComboBox)().Single(Function(c) c.Name.StartsWith("uxComboBox-COLOR") AndAlso c.Visible)
                                                    If color.Text = "Bronze" Then Return Sub() Return
                                                    color.SelectedIndex = color.FindStringExact("Bronze")
                                                    Raise(color, "OnSelectionChangeCommitted", EventArgs.Empty)
                                                    Return Nothing
                                                End Function)
            steps.AddRange(casement)
            steps.Add(OpenSubLine(1, Sub(mull) Raise(Find(Of Control)(mull, "uxPicturesPanel"), "OnDoubleClick", EventArgs.Empty)))
            steps.AddRange(ItemSteps("Double-Hung Window", "DH3048"))
            ' The rules of the mull's pattern, from the View menu.
            steps.Add(Function()
                          Dim mull As Form = Shown("FItemMull")
                          If Shown("FItem") IsNot Nothing OrElse CType(Member(mull, "m_lineitem"), ILineItem).MullSubLines.Count <> 2 Then Return Nothing
                          Return Sub() CType(Member(mull, "uxViewMullRulesMenuItem"), ToolStripMenuItem).DropDownItems(0).PerformClick()
                      End Function)
            steps.Add(Function()
                          Dim window As Form = Shown("FMullRules")
                          If window Is Nothing Then Return Nothing
                          Return Sub()
                                     rules.Add(Find(Of Label)(window, "uxHeaderLabel").Text)
                                     rules.AddRange(CatalogDataTests.Controls(Find(Of Panel)(window, "uxPanel")).OfType(Of Label)().Select(Function(l) l.Text))
                                     Find(Of Button)(window, "uxOkButton").PerformClick()
                                 End Sub
                      End Function)
            ' Comments, which opens the unit's properties on their Comments tab.
            steps.AddRange(PropertiesSteps("FItemMull", Function(mull) Shown("FMullRules") Is Nothing, Sub(mull) CType(Member(mull, "uxCommentsToolStripButton"), ToolStripButton).PerformClick(), pages))
            ' Price, then the first sub-line opened with Edit and closed; Mull > Save, and Mull > Close
            ' answered No.
            steps.Add(Function()
                          Dim price As Button = CType(Member(Shown("FItemMull"), "uxPriceButton"), Button)
                          If Shown("FLineItemProperties") IsNot Nothing OrElse Not price.Enabled Then Return Nothing
                          Return Sub() price.PerformClick()
                      End Function)
            steps.Add(OpenSubLine(2, Sub(mull)
                                         ' The builder's boxes of the two windows, placed as no position was saved for them.
                                         placed = CType(Member(Member(mull, "ctlMullBuilder"), "m_pictures"), List(Of PictureBox)).Select(Function(box) box.Bounds).ToArray()
                                         CType(Member(mull, "uxSubLinesListView"), ListView).Items(0).Selected = True
                                         CType(Member(mull, "uxEditToolStripButton"), ToolStripButton).PerformClick()
                                     End Sub))
            steps.Add(Function()
                          Dim item As Form = Shown("FItem")
                          If item Is Nothing OrElse CBool(Member(item, "m_isLoading")) OrElse CType(Member(item, "m_startupTimer"), System.Windows.Forms.Timer).Enabled Then Return Nothing
                          Return Sub() Find(Of Button)(item, "uxCancelButton").PerformClick()
                      End Function)
            steps.Add(OpenSubLine(2, Sub(mull)
                                         CType(Member(mull, "uxMullSaveMenuItem"), ToolStripMenuItem).PerformClick()
                                         CType(Member(mull, "uxMullCloseMenuItem"), ToolStripMenuItem).PerformClick()
                                     End Sub))
            steps.Add(Function()
                          Dim question As Form = Shown("MessageBoxForm")
                          If question Is Nothing Then Return Nothing
                          Return Sub() ButtonWithText(question, "No").PerformClick()
                      End Function)
            Drive(steps, {"FItemMull", "FItem", "FMullRules", "FLineItemProperties", "MessageBoxForm"}, unexpected)
            Find(Of ToolStrip)(quoteWindow, "uxProductGroupsToolBar").Items("M").PerformClick()
            ' A new unit with a casement, cancelled.
            Dim cancelled As New List(Of Func(Of Action)) From {OpenSubLine(0, AddressOf ClickWindows)}
            cancelled.AddRange(ItemSteps("Casement Window", "CS2436"))
            cancelled.Add(OpenSubLine(1, Sub(mull) CType(Member(mull, "uxCancelButton"), Button).PerformClick()))
            Drive(cancelled, {"FItemMull", "FItem"}, unexpected)
            Find(Of ToolStrip)(quoteWindow, "uxProductGroupsToolBar").Items("M").PerformClick()

            Assert.Empty(unexpected)
            ' Side by side: the second window right of the first, on the same row.
            Assert.Equal(placed(0).Top, placed(1).Top)
            Assert.True(placed(1).Left >= placed(0).Right, String.Join(" ", placed))
            Assert.Equal({"uxCommentsTabPage"}, pages)
            Assert.Equal({"Rules for a Side-by-side unit", "Up to four windows side by side.", "Casement and double-hung windows only.", "A unit costs its windows and the joining."}, rules)
            Dim lines As DataRow() = SavedLines(session, quoteWindow)
            ' The unit, then its sub-lines: casement 185 + 2.50 x 60 united inches, double-hung
            ' 160 + 2.25 x 78, each with 45 for the bronze, which the double-hung inherits as its
            ' code; joined for 20.
            Assert.Equal({"MULL", "CSMT", "DHNG"}, lines.Select(Function(l) CStr(l("GenericCode"))))
            Assert.True(CBool(lines(0)("IsMull")))
            Assert.Equal({"CS2436", "DH3048"}, lines.Skip(1).Select(Function(l) CStr(l("Bookcode"))))
            Assert.Contains("WIDTH=24", CStr(lines(1)("ResString")))
            Assert.Contains("COLOR=BRZ,", CStr(lines(2)("ResString")))
            Assert.Equal({780.5, 380.0, 380.5}, lines.Select(Function(l) CDbl(l("QtyListPrice"))))
        End Using
    End Sub

    <Fact>
    Public Sub AMulledUnitTakesItsBookCodeFromTheListAndFromTheLookup()
        Using session As New ProgramSession()
            Dim quoteWindow As Form = NewQuote(session)
            Dim unexpected As New List(Of String), listed As New List(Of String)
            Dim steps As New List(Of Func(Of Action))
            ' A code chosen from the list (which fills when it drops down) builds its unit.
            steps.Add(Function()
                          Dim mull As Form = Shown("FItemMull")
                          If mull Is Nothing OrElse CBool(Member(mull, "m_isLoading")) OrElse Member(mull, "m_lineitem") Is Nothing OrElse Not CType(Member(mull, "uxOkButton"), Button).Enabled Then Return Nothing
                          Dim codes As ComboBox = CType(Member(mull, "uxBookCodeComboBox"), ComboBox)
                          If codes.FindStringExact("MX6660") < 0 Then
                              codes.DroppedDown = True
                              Return Nothing
                          End If
                          Return Sub()
                                     codes.SelectedIndex = codes.FindStringExact("MX6660")
                                     codes.DroppedDown = False
                                 End Sub
                      End Function)
            ' Another through the lookup, which lists the units' sizes, builds its unit instead.
            steps.Add(OpenSubLine(2, Sub(mull) CType(Member(mull, "uxBookCodeLookupButton"), Button).PerformClick()))
            steps.Add(Function()
                          Dim lookup As Form = Shown("FBookCodeLookup")
                          If lookup Is Nothing Then Return Nothing
                          Dim buttons As List(Of ToolStripItem) = Find(Of Panel)(lookup, "uxToolStripPanel").Controls.OfType(Of ToolStrip)().SelectMany(Function(strip) strip.Items.Cast(Of ToolStripItem)()).ToList()
                          listed.AddRange(buttons.Select(Function(button) button.Name & " " & button.Text))
                          Return Sub() LayoutTests.Click(buttons.Single(Function(button) button.Name = "MX5448"))
                      End Function)
            steps.Add(Function()
                          Dim mull As Form = Shown("FItemMull")
                          Dim ok As Button = CType(Member(mull, "uxOkButton"), Button)
                          If CType(Member(mull, "m_lineitem"), ILineItem).BookCodeID <> "MX5448" OrElse Not ok.Enabled Then Return Nothing
                          Return Sub() ok.PerformClick()
                      End Function)
            Drive(steps, {"FItemMull", "FBookCodeLookup"}, unexpected)
            Find(Of ToolStrip)(quoteWindow, "uxProductGroupsToolBar").Items("M").PerformClick()

            Assert.Empty(unexpected)
            Assert.Equal({"MX5448 54 x 48", "MX6660 66 x 60"}, listed)
            ' The unit keeps the code of the lookup, and only the windows of that code, priced
            ' as in the test above without the bronze.
            Dim lines As DataRow() = SavedLines(session, quoteWindow)
            Assert.Equal({"MX5448", "CS2436", "DH3048"}, lines.Select(Function(l) CStr(l("Bookcode"))))
            Assert.Equal({690.5, 335.0, 335.5}, lines.Select(Function(l) CDbl(l("QtyListPrice"))))
            Assert.Contains(",BookCode=MX5448,", CStr(lines(0)("ResString")))
        End Using
    End Sub

    ''' <summary>
    ''' With the sub-lines' attribute panels shown (View > Display style > Mainline and sublines, a
    ''' choice the next mull window keeps): a new unit of two sub-lines cancelled, then another saved
    ''' and closed answered No, with no error window; the quote holds the saved unit alone.
    ''' </summary>
    <Fact>
    Public Sub TheSubLinesPanelsLeaveNoErrorOnCancelOrClose()
        Using session As New ProgramSession()
            Dim quoteWindow As Form = NewQuote(session)
            Dim unexpected As New List(Of String)
            Dim closings As Action(Of Form)() = {
                Sub(mull) CType(Member(mull, "uxCancelButton"), Button).PerformClick(),
                Sub(mull)
                    CType(Member(mull, "uxMullSaveMenuItem"), ToolStripMenuItem).PerformClick()
                    CType(Member(mull, "uxMullCloseMenuItem"), ToolStripMenuItem).PerformClick()
                End Sub}
            ' The error windows that the closing raises once the mull has left the screen, where the
            ' steps no longer answer them.
            Using errors As New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler errors.Tick,
                    Sub()
                        For Each open As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.GetType().Name = "FError").ToList()
                            unexpected.Add("FError: " & LabelText(open))
                            open.DialogResult = DialogResult.OK
                        Next
                    End Sub
                errors.Start()
                For Each closing As Action(Of Form) In closings
                    Dim steps As New List(Of Func(Of Action)) From {
                        OpenSubLine(0, Sub(mull)
                                           Dim style As ToolStripMenuItem = CType(Member(mull, "uxViewDisplayStyleMainlineAndSublinesMenuItem"), ToolStripMenuItem)
                                           If Not style.Checked Then style.PerformClick()
                                           ClickWindows(mull)
                                       End Sub)}
                    steps.AddRange(ItemSteps("Casement Window", "CS2436"))
                    steps.Add(OpenSubLine(1, AddressOf ClickWindows))
                    steps.AddRange(ItemSteps("Double-Hung Window", "DH3048"))
                    steps.Add(OpenSubLine(2, closing))
                    steps.Add(Function()
                                  Dim question As Form = Shown("MessageBoxForm")
                                  If question Is Nothing Then Return Nothing
                                  Return Sub() ButtonWithText(question, "No").PerformClick()
                              End Function)
                    Drive(steps, {"FItemMull", "FItem", "MessageBoxForm"}, unexpected)
                    Find(Of ToolStrip)(quoteWindow, "uxProductGroupsToolBar").Items("M").PerformClick()
                Next
            End Using

            Assert.Empty(unexpected)
            Assert.Equal({"MULL", "CSMT", "DHNG"}, SavedLines(session, quoteWindow).Select(Function(l) CStr(l("GenericCode"))))
        End Using
    End Sub

    ''' <summary>
    ''' The stand-in catalog lists no locations, so the builder offers its free-text location box,
    ''' which takes the catalog's location length (30).
    ''' </summary>
    <Fact>
    Public Sub TheLocationBoxTakesTheCatalogsLengthLimit()
        Using session As New ProgramSession()
            Dim quoteWindow As Form = NewQuote(session)
            Dim unexpected As New List(Of String)
            Dim boxShown As Boolean, maxLength As Integer
            Dim steps As New List(Of Func(Of Action)) From {
                OpenSubLine(0, Sub(mull)
                                   Dim location As TextBox = CType(Member(mull, "uxLocationTextBox"), TextBox)
                                   boxShown = location.Visible
                                   maxLength = location.MaxLength
                                   CType(Member(mull, "uxCancelButton"), Button).PerformClick()
                               End Sub)}
            Drive(steps, {"FItemMull"}, unexpected)
            Find(Of ToolStrip)(quoteWindow, "uxProductGroupsToolBar").Items("M").PerformClick()

            Assert.Empty(unexpected)
            Assert.True(boxShown)
            Assert.Equal(30, maxLength)
        End Using
    End Sub

End Class
