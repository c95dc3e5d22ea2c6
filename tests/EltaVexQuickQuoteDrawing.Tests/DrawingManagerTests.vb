Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.IO
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports Xunit

''' <summary>
''' The drawing manager as StartUp creates it and the item form uses it: a catalog folder holding
''' a window template, a temporary folder, and one 36 by 48 item drawn from the template.
''' </summary>
Public Class DrawingManagerTests
    Implements IDisposable

    Private ReadOnly m_root As String = Path.Combine(Path.GetTempPath(), "qqdraw-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_catalog As String = Path.Combine(m_root, "catalog")
    Private ReadOnly m_temp As String = Path.Combine(m_root, "temp")
    Private ReadOnly m_export As String = Path.Combine(m_root, "export")
    Private ReadOnly m_manager As IBLDrawManager
    Private ReadOnly m_item As TestDetail

    Public Sub New()
        Directory.CreateDirectory(m_catalog)
        Directory.CreateDirectory(m_temp)
        Directory.CreateDirectory(m_export)
        ' Window type 1 is the standard rectangular window.
        TestDetail.WriteTemplate(Path.Combine(m_catalog, "standard.dxf"), 1)
        m_item = New TestDetail("Q1-1", Path.Combine(m_catalog, "standard.dxf"), "36", "48")

        m_manager = New EltaVex.QuickQuote.Drawing.DrawingManager()
        m_manager.SetCatalogDrawingFolders({m_catalog})
        m_manager.SetTemporaryFolder(m_temp)
        m_manager.SetImageSize(300, 300)
        m_manager.AddDetail(m_item.Detail)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_root, True)
    End Sub

    ''' <summary>
    ''' The lines of a layer as (min X, min Y, max X, max Y).
    ''' </summary>
    Private Shared Function Extents(ByVal model As DxfModel, ByVal layer As String) As Double()
        Dim lines = model.Entities.OfType(Of DxfLine)().Where(Function(l) l.Layer.Name = layer).ToList()
        Return {lines.Min(Function(l) Math.Min(l.Start.X, l.End.X)), lines.Min(Function(l) Math.Min(l.Start.Y, l.End.Y)),
                lines.Max(Function(l) Math.Max(l.Start.X, l.End.X)), lines.Max(Function(l) Math.Max(l.Start.Y, l.End.Y))}
    End Function

    <Fact>
    Public Sub DrawsTheItemFromItsTemplateAtItsSize()
        ' Three lites wide and two high, evenly spaced.
        m_item.Values("BLLiteType") = "Even"
        m_item.Values("BLLitesWideA") = "3"
        m_item.Values("BLLitesHighA") = "2"
        m_manager.AddDetail(m_item.Detail)
        m_manager.RefreshDrawing(m_item.Detail, False, True)

        Assert.Equal(WindowTypes.wtStandard, m_manager.CurrentDrawingEnumeration)
        ' The drawing keeps the item's proportions, 36 wide to 48 high.
        Dim shown As System.Drawing.Image = m_manager.Image
        Assert.InRange(shown.Width / shown.Height, 0.72, 0.78)

        ' The preview is a PNG at 96 pixels an inch for scale 1.
        Dim preview As String = m_manager.CreateMetaFile(m_item.Detail, m_catalog, 1.0)
        Using picture As New System.Drawing.Bitmap(preview)
            Assert.Equal(36 * 96, picture.Width)
            Assert.Equal(48 * 96, picture.Height)
        End Using

        Dim exported As String = Path.Combine(m_export, "item.dxf")
        m_manager.SaveDxfFileAs(m_item.Detail, exported, m_temp)
        Dim model As DxfModel = DxfReader.Read(exported)
        Assert.Equal({0.0, 0.0, 36.0, 48.0}, Extents(model, "0"))
        ' The opening keeps its inch of frame around it.
        Assert.Equal({1.0, 1.0, 35.0, 47.0}, Extents(model, "DLO"))
        ' Two upright bars and one across, inside the opening.
        Dim bars = model.Entities.OfType(Of DxfSolid)().ToList()
        Assert.Equal(3, bars.Count)
        Assert.All(bars.SelectMany(Function(b) b.Points), Sub(p) Assert.InRange(p.Y, 1.0, 47.0))
    End Sub

    <Fact>
    Public Sub DrawsEverySimulatedMuntinStrip()
        ' Ten panes high in an opening 46 high: nine strips, the last one step of 4.6 below the
        ' top, which the stepped loop reaches only past rounding error.
        m_item.Values("BLLiteType") = "None"
        m_item.Values("BLSmrType") = "EVENHIGH"
        m_item.Values("BLSmrSpec") = "0.5"
        m_item.Values("BLSmrHighA") = "10"
        m_manager.AddDetail(m_item.Detail)
        m_manager.RefreshDrawing(m_item.Detail, False, True)

        Dim exported As String = Path.Combine(m_export, "smr.dxf")
        m_manager.SaveDxfFileAs(m_item.Detail, exported, m_temp)
        Assert.Equal(9, DxfReader.Read(exported).Entities.OfType(Of DxfHatch)().Count(Function(h) h.Layer.Name = "BARLAYER"))
    End Sub

    <Fact>
    Public Sub DrawsTheStandInCatalogsCasementFromItsOwnTemplate()
        ' The catalog's drawing folder as the build lays it into build/app; its casement
        ' template is 24 by 36, drawn here at that size.
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(folder, "build", "app", "QQSI", "Drawings"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim drawings As String = Path.Combine(folder, "build", "app", "QQSI", "Drawings")
        Dim casement As New TestDetail("Q1-5", Path.Combine(drawings, "CSMT.DXF"), "24", "36")
        m_manager.SetCatalogDrawingFolders({drawings})
        m_manager.AddDetail(casement.Detail)

        m_manager.RefreshDrawing(casement.Detail, False, True)

        Assert.Equal(WindowTypes.wtStandard, m_manager.CurrentDrawingEnumeration)
        Dim exported As String = Path.Combine(m_export, "casement.dxf")
        m_manager.SaveDxfFileAs(casement.Detail, exported, m_temp)
        Dim model As DxfModel = DxfReader.Read(exported)
        Assert.Equal({0.0, 0.0, 24.0, 36.0}, Extents(model, "0"))
        Assert.Equal({3.0, 3.0, 21.0, 33.0}, Extents(model, "DLO"))
    End Sub

    <Fact>
    Public Sub DrawsTheSectorTopAtTheOrderedHeightWhenTheSidesAreAsHigh()
        ' Window type 3533: sides, a flat bottom and a half round top, 10 wide and 15 high.
        Dim template As String = Path.Combine(m_catalog, "sector.dxf")
        TestDetail.WriteTemplate(template, 3533)
        File.WriteAllText(template, File.ReadAllText(template) _
            .Replace("LINE" & vbLf & "8" & vbLf & "0" & vbLf & "10" & vbLf & "10" & vbLf & "20" & vbLf & "10" & vbLf & "11" & vbLf & "0" & vbLf & "21" & vbLf & "10",
                     "ARC" & vbLf & "8" & vbLf & "0" & vbLf & "10" & vbLf & "5" & vbLf & "20" & vbLf & "10" & vbLf & "40" & vbLf & "5" & vbLf & "50" & vbLf & "0" & vbLf & "51" & vbLf & "180"))
        ' Side height and overall height both 48: the top keeps 48 and the sides are lowered.
        Dim sector As New TestDetail("Q1-6", template, "36", "48")
        sector.Values("BLDimensionC") = "48"
        m_manager.AddDetail(sector.Detail)
        m_manager.RefreshDrawing(sector.Detail, False, True)

        Dim exported As String = Path.Combine(m_export, "sector.dxf")
        m_manager.SaveDxfFileAs(sector.Detail, exported, m_temp)
        Dim arc As DxfArc = DxfReader.Read(exported).Entities.OfType(Of DxfArc)().Single()
        Assert.Equal(18.0, arc.Center.X, 3)
        Assert.Equal(48.0, arc.Center.Y + arc.Radius, 3)
    End Sub

    ''' <summary>
    ''' Writes an opening whose sides (from 1 up) differ in height, under an arc from the one top
    ''' to the other, and returns its path.
    ''' </summary>
    Private Function QuarterOpening(leftTop As String, rightTop As String, centerX As String, startAngle As String, endAngle As String) As String
        Dim template As String = Path.Combine(m_catalog, "quarter.dxf")
        TestDetail.WriteTemplate(template, 1)
        File.WriteAllText(template, File.ReadAllText(template) _
            .Replace(String.Join(vbLf, {"LINE", "8", "DLO", "10", "9", "20", "9", "11", "1", "21", "9"}),
                     String.Join(vbLf, {"ARC", "8", "DLO", "10", centerX, "20", "3", "40", "6.32455532", "50", startAngle, "51", endAngle})) _
            .Replace(String.Join(vbLf, {"LINE", "8", "DLO", "10", "1", "20", "9", "11", "1", "21", "1"}),
                     String.Join(vbLf, {"LINE", "8", "DLO", "10", "1", "20", "1", "11", "1", "21", leftTop})) _
            .Replace(String.Join(vbLf, {"LINE", "8", "DLO", "10", "9", "20", "1", "11", "9", "21", "9"}),
                     String.Join(vbLf, {"LINE", "8", "DLO", "10", "9", "20", "1", "11", "9", "21", rightTop})))
        Return template
    End Function

    <Theory>
    <InlineData("L", "5", "9", "7", "71.56505118", "161.56505118")>
    <InlineData("R", "9", "5", "3", "18.43494882", "108.43494882")>
    Public Sub DrawsEachArcOfAQuarterRadiusGridAtItsOwnStep(side As String, leftTop As String, rightTop As String, centerX As String, startAngle As String, endAngle As String)
        ' From the lower side: two arcs of two edges each, three lites wide.
        Dim item As New TestDetail("Q1-7", QuarterOpening(leftTop, rightTop, centerX, startAngle, endAngle), "10", "10")
        item.Values("BLLiteType") = "EXT_QTR_ELLIPSE_RADIUS^" & side & "^2^0"
        item.Values("BLLitesWideA") = "3"
        m_manager.AddDetail(item.Detail)
        m_manager.RefreshDrawing(item.Detail, False, True)

        Dim exported As String = Path.Combine(m_export, "quarter.dxf")
        m_manager.SaveDxfFileAs(item.Detail, exported, m_temp)
        ' The arcs step a third of the height down the higher side and a third of the width along
        ' the lower top; the edges of each arc lie a bar (0.75) apart.
        Dim radii = DxfReader.Read(exported).Entities.OfType(Of DxfArc)().Where(Function(a) a.Layer.Name = "BARLAYER").Select(Function(a) Math.Round(a.Radius, 3)).OrderBy(Function(r) r)
        Assert.Equal({4.958, 5.708, 6.292, 7.042}, radii)
        ' Three lites wide: two upright bars.
        Assert.Equal(2, DxfReader.Read(exported).Entities.OfType(Of DxfSolid)().Count(Function(b) b.Points.Max(Function(p) p.X) - b.Points.Min(Function(p) p.X) < 1))
    End Sub

    <Fact>
    Public Sub DrawsAQuarterRadiusGridOfNoArcs()
        ' The opening above with its left side to 5, and a grid of no arcs and no spokes.
        Dim item As New TestDetail("Q1-9", QuarterOpening("5", "9", "7", "71.56505118", "161.56505118"), "10", "10")
        item.Values("BLLiteType") = "EXT_QTR_ELLIPSE_RADIUS^L^0^0"
        item.Values("BLLitesWideA") = "2"
        m_manager.AddDetail(item.Detail)
        m_manager.RefreshDrawing(item.Detail, False, True)

        ' The drawing shows, not the notice that stands in for a drawing that failed.
        Assert.NotEqual(New System.Drawing.Size(250, 100), m_manager.Image.Size)
    End Sub

    <Theory>
    <InlineData(WindowTypes.DrSL10)>
    <InlineData(WindowTypes.DrSR10)>
    Public Sub ResizesASideliteDoorToItsSize(doorType As WindowTypes)
        ' A door of 30 with a sidelite of 10, drawn 70 wide and 80 high.
        Dim template As String = Path.Combine(m_catalog, "sidelite.dxf")
        TestDetail.WriteTemplate(template, doorType, 40)
        Dim door As New TestDetail("Q1-8", template, "70", "80")
        m_manager.AddDetail(door.Detail)
        m_manager.RefreshDrawing(door.Detail, False, True)

        Dim exported As String = Path.Combine(m_export, "sidelite.dxf")
        m_manager.SaveDxfFileAs(door.Detail, exported, m_temp)
        Assert.Equal({0.0, 0.0, 70.0, 80.0}, Extents(DxfReader.Read(exported), "0"))
    End Sub

    <Theory>
    <InlineData(WindowTypes.RDoor10)>
    <InlineData(WindowTypes.RDoor5)>
    Public Sub DrawsARoundTopDoorWhoseTotalHeightIsItsJambHeight(doorType As WindowTypes)
        ' A half round top over jambs 10 high, drawn 36 wide with total and jamb height both 80.
        Dim template As String = Path.Combine(m_catalog, "rdoor.dxf")
        TestDetail.WriteTemplate(template, doorType, 40)
        ' The door is found between the extents that the header gives.
        File.WriteAllText(template, String.Join(vbLf, {"0", "SECTION", "2", "HEADER", "9", "$EXTMIN", "10", "0", "20", "0", "9", "$EXTMAX", "10", "40", "20", "30", "0", "ENDSEC", ""}) &
                          File.ReadAllText(template).Replace(String.Join(vbLf, {"LINE", "8", "0", "10", "40", "20", "10", "11", "0", "21", "10"}),
                                                             String.Join(vbLf, {"ARC", "8", "0", "10", "20", "20", "10", "40", "20", "50", "0", "51", "180"})))
        Dim door As New TestDetail("Q1-9", template, "36", "80")
        door.Values("BLDimensionC") = "80"
        m_manager.AddDetail(door.Detail)
        m_manager.RefreshDrawing(door.Detail, False, True)

        Dim exported As String = Path.Combine(m_export, "rdoor.dxf")
        m_manager.SaveDxfFileAs(door.Detail, exported, m_temp)
        ' The crown keeps the total height; the jambs stand lower.
        Dim arc As DxfArc = DxfReader.Read(exported).Entities.OfType(Of DxfArc)().Single()
        Assert.Equal(18.0, arc.Center.X, 3)
        Assert.Equal(80.0, arc.Center.Y + arc.Radius, 3)
        Assert.InRange(arc.Center.Y + arc.Radius * Math.Sin(arc.StartAngle), 60.0, 75.0)
    End Sub

    <Fact>
    Public Sub BarEditorSavesTheBarDrawnIntoTheOpening()
        ' Bars are edited by hand only in a drawing whose lites are "Uneven" or "Special".
        m_item.Values("BLLiteType") = "Uneven"
        m_manager.AddDetail(m_item.Detail)
        m_manager.RefreshDrawing(m_item.Detail, False, True)
        Dim engine As IBEBarEditorEngine = m_manager.GetBarEditor(TestDetail.Create(Of IQuote)(), m_item.Detail,
                                                                TestDetail.Create(Of ILineItem)("LineItemID", "Q1-1"), m_export)
        Dim renamed As IBEBarEditorEngineEventArgs = Nothing
        AddHandler engine.DrawingNameChanged, Sub(sender, e) renamed = e

        ' Once the editor shows, a click on the middle of the drawing with the full horizontal
        ' bar tool, then OK. Should the editor fail, it is closed, so that the test cannot hang.
        Dim failure As Exception = Nothing
        Dim clicker As New Timer With {.Interval = 200}
        AddHandler clicker.Tick,
            Sub()
                Dim editor As Form = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "FBarEditorMain")
                If editor Is Nothing Then Exit Sub
                clicker.Stop()
                Try
                    Dim member = Function(name As String) editor.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(editor)
                    DirectCast(member("uxDrawHorizontalBarToolStripButton"), ToolStripButton).PerformClick()
                    DirectCast(member("uxDrawFullBarToolStripButton"), ToolStripButton).PerformClick()
                    Dim picture As PictureBox = DirectCast(member("m_picDraw"), PictureBox)
                    Dim click As New MouseEventArgs(MouseButtons.Left, 1, picture.Width \ 2, picture.Height \ 2, 0)
                    editor.GetType().GetMethod("m_picDraw_MouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(editor, {picture, click})
                    editor.GetType().GetMethod("m_picDraw_MouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(editor, {picture, click})
                    DirectCast(member("uxOkButton"), Button).PerformClick()
                Catch ex As Exception
                    failure = ex
                    editor.Close()
                End Try
            End Sub
        clicker.Start()
        engine.ShowEditor()
        clicker.Dispose()
        If failure IsNot Nothing Then Throw failure

        Dim saved As String = Path.Combine(m_export, "Q1-1.dxf")
        Assert.False(renamed.Cancelled)
        Assert.Equal(saved, m_item.Detail.BLDrawName)
        Dim bar As DxfSolid = DxfReader.Read(saved).Entities.OfType(Of DxfSolid)().Single()
        Assert.Equal("BARLAYER", bar.Layer.Name)
        ' The bar runs across the opening from side to side, at its middle.
        Assert.Equal(1.0, bar.Points.Min(Function(p) p.X), 3)
        Assert.Equal(35.0, bar.Points.Max(Function(p) p.X), 3)
        Assert.InRange(bar.Points.Average(Function(p) p.Y), 20.0, 28.0)
    End Sub

    <Fact>
    Public Sub ResizesAnUnevenItemWhoseDrawingHoldsABar()
        ' An "Uneven" item's drawing as the bar editor leaves it: a blue bar on BARLAYER.
        Dim drawing As String = Path.Combine(m_catalog, "withbar.dxf")
        TestDetail.WriteTemplate(drawing, 1)
        Dim solid As String = String.Join(vbLf, {"0", "SOLID", "8", "BARLAYER", "62", "5", "10", "1", "20", "5", "11", "9", "21", "5",
                                                 "12", "1", "22", "5.5", "13", "9", "23", "5.5", "0", "TEXT", ""})
        File.WriteAllText(drawing, File.ReadAllText(drawing).Replace("0" & vbLf & "TEXT" & vbLf, solid))
        Dim item As New TestDetail("Q1-6", drawing, "36", "48")
        item.Values("BLLiteType") = "Uneven"
        m_manager.AddDetail(item.Detail)

        m_manager.RefreshDrawing(item.Detail, False, True)

        Dim exported As String = Path.Combine(m_export, "withbar.dxf")
        m_manager.SaveDxfFileAs(item.Detail, exported, m_temp)
        Assert.Equal({0.0, 0.0, 36.0, 48.0}, Extents(DxfReader.Read(exported), "0"))
    End Sub

    <Fact>
    Public Sub MeasuresAnArcTopOpeningFromItsBottomEdge()
        ' An opening from Y 5 up to an arc top whose ends lie at Y 7; no arc entity is at hand, so
        ' the top's ends are used: two high.
        Dim opening As New EltaVex.QuickQuote.BLDraw.JWDlo()
        For Each edge As Double() In {({1.0, 5, 9, 5}), ({9.0, 5, 9, 7}), ({9.0, 7, 1, 7}), ({1.0, 7, 1, 5})}
            opening.AddLine(New EltaVex.QuickQuote.BLDraw.JWLine With {.X1 = edge(0), .Y1 = edge(1), .X2 = edge(2), .Y2 = edge(3),
                                                                       .MyLinetype = If(edge(1) = 7 AndAlso edge(3) = 7, "ARC", "LINE"), .EntityIndex = -1})
        Next

        Assert.Equal(2.0, opening.DLOHeight, 3)
    End Sub

    <Fact>
    Public Sub StitchesTheMullPartsIntoOnePicture()
        ' Two parts side by side, each 10 by 10 at scale 0.5: 480 pixels square.
        Dim files(1) As String
        For i As Integer = 0 To 1
            files(i) = Path.Combine(m_temp, "part" & i & ".png")
            Using part As New System.Drawing.Bitmap(20, 20)
                Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(part)
                    g.Clear(If(i = 0, System.Drawing.Color.Red, System.Drawing.Color.Blue))
                End Using
                part.Save(files(i), System.Drawing.Imaging.ImageFormat.Png)
            End Using
        Next

        Dim mull As String = m_manager.StitchPicture(m_temp, 0.5, 20, 10, 0, 0, {0.0, 10.0}, {0.0, 0.0}, {10.0, 10.0}, {10.0, 10.0}, files)

        Assert.Equal(Path.Combine(m_temp, "MULL.PNG"), mull)
        Using picture As New System.Drawing.Bitmap(mull)
            Assert.Equal(New System.Drawing.Size(960, 480), picture.Size)
            Assert.Equal(System.Drawing.Color.Red.ToArgb(), picture.GetPixel(240, 240).ToArgb())
            Assert.Equal(System.Drawing.Color.Blue.ToArgb(), picture.GetPixel(720, 240).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub ShowsTheNoticeForAnItemWithoutDrawing()
        Dim noDrawing As New TestDetail("Q1-2", "N/A", "36", "48")
        m_manager.AddDetail(noDrawing.Detail)

        m_manager.RefreshDrawing(noDrawing.Detail, False, True)

        Assert.Equal(New System.Drawing.Size(250, 100), m_manager.Image.Size)
        ' Without a drawing file there is nothing to export, and without a width nothing to draw.
        Assert.Null(m_manager.CreateDxfFile(New TestDetail("Q1-3", Path.Combine(m_catalog, "missing.dxf"), "36", "48").Detail, m_catalog))
        Assert.False(m_manager.IsDrawingInfoValid(New TestDetail("Q1-4", "", "0", "48").Detail))
    End Sub
End Class
