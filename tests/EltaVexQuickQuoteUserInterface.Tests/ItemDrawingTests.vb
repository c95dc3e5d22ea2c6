Imports System.IO
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UserInterface.Tests.CatalogDataTests
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports WW.Cad.IO
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports Xunit

''' <summary>
''' The drawings of items of the stand-in catalog (stubs/Catalog) in the item window, as a user
''' adds an item from FMain's quote list: New quote, the product group's button, generic, book
''' code, options, Price. The steps run from timers on the dialogs' own message loops; after two
''' minutes the open dialogs are closed, so that a test cannot hang.
''' </summary>
Public Class ItemDrawingTests

    Private m_timedOut As String

    Private Shared Function Shown(typeName As String) As Form
        Return Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = typeName)
    End Function

    ''' <summary>
    ''' Runs the steps in turn, each once it gives its action, from a timer of its own on the
    ''' message loop that is running then (a window that a step opens runs the next ones).
    ''' </summary>
    Private Sub Steps(all As IList(Of Func(Of Action)), deadline As Date)
        If all.Count = 0 Then Return
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                If Date.Now > deadline Then
                    timer.Dispose()
                    m_timedOut = String.Format("timed out with {0} steps left; open: {1}", all.Count,
                                               String.Join(", ", Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).Select(Function(f) f.GetType().Name & " " & MessageText(f))))
                    For Each open As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).Reverse().ToList()
                        open.Close()
                    Next
                    Return
                End If
                Dim act As Action = all(0)()
                If act Is Nothing Then Return
                timer.Dispose()
                Steps(all.Skip(1).ToList(), deadline)
                act()
            End Sub
        timer.Start()
    End Sub

    ''' <summary>Runs the steps and waits until the last has run or the time is up.</summary>
    Private Sub Run(all As List(Of Func(Of Action)))
        Dim done As Boolean
        all.Add(Function() Sub() done = True)
        Steps(all, Date.Now.AddMinutes(2))
        WaitFor(Function() done OrElse m_timedOut IsNot Nothing, 180)
        Assert.True(m_timedOut Is Nothing, m_timedOut)
    End Sub

    ''' <summary>The item window once it is waiting for the user: loaded, and no lookup pending.</summary>
    Private Shared Function ItemWindow() As Form
        Dim item As Form = Shown("FItem")
        If item Is Nothing OrElse CBool(Member(item, "m_isLoading")) Then Return Nothing
        For Each timer As String In {"m_startupTimer", "m_genericTimer", "m_bookCodeTimer", "m_attrChangedTimer"}
            If CType(Member(item, timer), System.Windows.Forms.Timer).Enabled Then Return Nothing
        Next
        Return item
    End Function

    ''' <summary>The item window once its item is priced.</summary>
    Private Shared Function PricedItem() As Form
        Dim item As Form = ItemWindow()
        If item Is Nothing OrElse String.IsNullOrEmpty(Find(Of TextBox)(item, "uxBaseListPriceTextBox").Text) Then Return Nothing
        Return item
    End Function

    ''' <summary>
    ''' The steps that add an item to a new quote as a user does: New quote in the quote list (its
    ''' building and construction type answered), the product group's button, the generic, the
    ''' book code, then in each pick list (named by its attribute and number, e.g. "COLOR-3") the
    ''' option that follows its name, Price.
    ''' </summary>
    Private Shared Function NewItem(session As ProgramSession, group As String, generic As String, bookCode As String, ParamArray picks As String()) As List(Of Func(Of Action))
        Dim list As Form = session.Main.MdiChildren.First(Function(f) f.GetType().Name = "FOpenQuotes")
        Dim all As New List(Of Func(Of Action)) From {
            Function() Sub()
                           WhenConstructionTypeAsked()
                           CType(Member(list, "uxFileNewQuoteMenuItem"), ToolStripMenuItem).PerformClick()
                       End Sub,
            Function()
                Dim quote As Form = Shown("FQuote")
                If quote Is Nothing OrElse Shown("FQuoteSetupConstructionType") IsNot Nothing Then Return Nothing
                Return Sub() Find(Of ToolStrip)(quote, "uxProductGroupsToolBar").Items(group).PerformClick()
            End Function,
            Function()
                Dim item As Form = ItemWindow()
                If item Is Nothing Then Return Nothing
                Dim generics As ToolStripComboBox = CType(Member(item, "uxGenericComboBox"), ToolStripComboBox)
                Return Sub() generics.SelectedIndex = generics.FindStringExact(generic)
            End Function,
            Function()
                ' The book code typed in, then Enter.
                Dim item As Form = ItemWindow()
                If item Is Nothing OrElse Member(item, "m_lineItem") Is Nothing Then Return Nothing
                Dim bookCodes As ComboBox = CType(Member(item, "uxBookCodeComboBox"), ToolStripComboBox).ComboBox
                Return Sub()
                           bookCodes.Text = bookCode
                           Raise(bookCodes, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                       End Sub
            End Function}
        For i As Integer = 0 To picks.Length - 1 Step 2
            Dim pickList As String = "uxComboBox-" & picks(i), text As String = picks(i + 1)
            Dim choice As ComboBox = Nothing
            all.Add(Function()
                        Dim item As Form = ItemWindow()
                        If item Is Nothing OrElse CType(Member(item, "m_lineItem"), ILineItem).BookCodeID <> bookCode Then Return Nothing
                        choice = Find(Of ComboBox)(item, pickList)
                        Return Sub() choice.DroppedDown = True
                    End Function)
            all.Add(Function()
                        If choice.FindStringExact(text) < 0 Then Return Nothing
                        Return Sub()
                                   choice.SelectedIndex = choice.FindStringExact(text)
                                   Raise(choice, "OnSelectionChangeCommitted", EventArgs.Empty)
                                   choice.DroppedDown = False
                               End Sub
                    End Function)
        Next
        all.Add(Function()
                    Dim item As Form = ItemWindow()
                    If item Is Nothing OrElse Not CType(Member(item, "m_lineItem"), ILineItem).VisibleAttributesHaveValues Then Return Nothing
                    Return Sub() Find(Of Button)(item, "uxPriceButton").PerformClick()
                End Function)
        Return all
    End Function

    ''' <summary>The lines of a layer as (min X, min Y, max X, max Y).</summary>
    Private Shared Function Extents(model As DxfModel, layer As String) As Double()
        Dim lines As List(Of DxfLine) = model.Entities.OfType(Of DxfLine)().Where(Function(l) l.Layer.Name = layer).ToList()
        Return {lines.Min(Function(l) Math.Min(l.Start.X, l.End.X)), lines.Min(Function(l) Math.Min(l.Start.Y, l.End.Y)),
                lines.Max(Function(l) Math.Max(l.Start.X, l.End.X)), lines.Max(Function(l) Math.Max(l.Start.Y, l.End.Y))}
    End Function

    <Fact>
    Public Sub TheElevationOfACatalogItemIsDrawnFromItsTemplate()
        Using session As New ProgramSession()
            Dim drawName As String = Nothing
            Dim drawing As System.Drawing.Size
            Dim all As List(Of Func(Of Action)) = NewItem(session, "W", "Casement Window", "CS3048", "COLOR-3", "White", "GLASS-4", "Clear Glass", "HANDING-5", "Left Hand")
            all.Add(Function()
                        Dim item As Form = PricedItem()
                        If item Is Nothing Then Return Nothing
                        Return Sub()
                                   drawName = CType(Member(item, "m_detail"), IDetail).BLDrawName
                                   drawing = Find(Of PictureBox)(item, "uxDrawingPictureBox").Image.Size
                                   Find(Of Button)(item, "uxCancelButton").PerformClick()
                               End Sub
                    End Function)
            Run(all)

            Assert.Equal(Path.Combine(session.App, "QQSI", "Drawings", "CSMT.DXF"), drawName)
            ' The casement, 30 wide and 48 high, not the 250 by 100 notice of a missing drawing.
            Assert.InRange(drawing.Width / drawing.Height, 0.58, 0.67)
        End Using
    End Sub

    <Fact>
    Public Sub ExportDxfWritesTheItemAtItsSize()
        Using session As New ProgramSession()
            ' The user's desktop, where the save dialog opens (the user folders of this session).
            Dim desktop As String = Directory.CreateDirectory(Path.Combine(session.Home, "Desktop")).FullName
            File.WriteAllText(Path.Combine(session.Home, "user-dirs.dirs"), "XDG_DESKTOP_DIR=""" & desktop & """" & vbLf)
            Dim exported As String = Nothing
            Dim all As List(Of Func(Of Action)) = NewItem(session, "W", "Double-Hung Window", "DH3660", "COLOR-3", "White", "GLASS-4", "Clear Glass", "GRILLE-5", "No Grilles")
            all.Add(Function()
                        Dim item As Form = PricedItem()
                        If item Is Nothing Then Return Nothing
                        Return Sub() CType(Member(item, "uxItemExportDxfMenuItem"), ToolStripMenuItem).PerformClick()
                    End Function)
            all.Add(Function()
                        Dim save As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.Text = "Export to DXF file")
                        If save Is Nothing Then Return Nothing
                        Return Sub()
                                   exported = Path.Combine(desktop, save.Controls.OfType(Of ComboBox)().Single(Function(c) c.Text.EndsWith(".dxf")).Text)
                                   ButtonWithText(save, "Save").PerformClick()
                               End Sub
                    End Function)
            all.Add(Function()
                        Dim item As Form = ItemWindow()
                        If item Is Nothing OrElse Not File.Exists(exported) Then Return Nothing
                        Return Sub() Find(Of Button)(item, "uxCancelButton").PerformClick()
                    End Function)
            Run(all)

            ' The double-hung template is 30 by 48; the item is 36 by 60, its openings inside.
            Dim model As DxfModel = DxfReader.Read(exported)
            Assert.Equal({0.0, 0.0, 36.0, 60.0}, Extents(model, "0"))
            Dim openings As Double() = Extents(model, "DLO")
            Assert.True(openings(0) > 0 AndAlso openings(1) > 0 AndAlso openings(2) < 36 AndAlso openings(3) < 60)
        End Using
    End Sub

    <Fact>
    Public Sub ABarMovedInTheBarEditorStaysWithTheItem()
        Using session As New ProgramSession()
            Dim drawnAt As Double
            Dim quote As IQuote = Nothing
            Dim all As List(Of Func(Of Action)) = NewItem(session, "W", "Double-Hung Window", "DH3660", "COLOR-3", "White", "GLASS-4", "Clear Glass", "GRILLE-5", "Colonial Grilles")
            all.Add(Function()
                        Dim item As Form = PricedItem()
                        If item Is Nothing OrElse Not CType(Member(item, "uxCustomBarEditorToolStripButton"), ToolStripButton).Enabled Then Return Nothing
                        Return Sub() CType(Member(item, "uxCustomBarEditorToolStripButton"), ToolStripButton).PerformClick()
                    End Function)
            ' In the editor: a full horizontal bar across the upper sash, then the bar dragged up
            ' by 50 pixels with the select tool, then OK.
            all.Add(Function()
                        Dim editor As Form = Shown("FBarEditorMain")
                        If editor Is Nothing Then Return Nothing
                        Return Sub()
                                   Dim picture As PictureBox = CType(Member(editor, "m_picDraw"), PictureBox)
                                   Dim x As Integer = picture.Width \ 2, y As Integer = picture.Height \ 4
                                   CType(Member(editor, "uxDrawHorizontalBarToolStripButton"), ToolStripButton).PerformClick()
                                   CType(Member(editor, "uxDrawFullBarToolStripButton"), ToolStripButton).PerformClick()
                                   Raise(picture, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
                                   Raise(picture, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
                                   Raise(picture, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
                                   Dim selected As Object() = CType(Member(editor, "m_selectedEntityInfo"), Object())
                                   drawnAt = (CDbl(selected(3)) + CDbl(selected(5))) / 2
                                   Raise(picture, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 1, x, y - 50, 0))
                                   Raise(picture, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, y - 50, 0))
                                   CType(Member(editor, "uxOkButton"), Button).PerformClick()
                               End Sub
                    End Function)
            all.Add(Function()
                        Dim item As Form = ItemWindow()
                        If item Is Nothing OrElse Shown("FBarEditorMain") IsNot Nothing Then Return Nothing
                        quote = CType(Member(item, "m_quote"), IQuote)
                        Return Sub() Find(Of Button)(item, "uxOkButton").PerformClick()
                    End Function)
            all.Add(Function()
                        If Shown("FItem") IsNot Nothing Then Return Nothing
                        Return Sub() Return
                    End Function)
            Run(all)

            ' The quote's item keeps its drawing with the bar where it was moved to: above where it
            ' was drawn, in the upper opening; the bar that was drawn with it in the lower one stays.
            Dim saved As String = Path.Combine(session.Home, "saved.dxf")
            File.WriteAllBytes(saved, CType(quote.Details.Cast(Of IDetail)().Single().PictureDXF, Byte()))
            Dim bars As List(Of Double) = DxfReader.Read(saved).Entities.OfType(Of DxfSolid)().Where(Function(b) b.Layer.Name = "BARLAYER").
                Select(Function(b) b.Points.Average(Function(p) p.Y)).OrderBy(Function(y) y).ToList()
            Assert.Equal(2, bars.Count)
            Assert.True(bars(0) < 30 AndAlso bars(1) > drawnAt + 2 AndAlso bars(1) < 57, String.Join(", ", bars) & " drawn at " & drawnAt)
        End Using
    End Sub

End Class
