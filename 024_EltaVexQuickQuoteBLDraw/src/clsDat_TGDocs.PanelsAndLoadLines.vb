' Builds the drawing documents for window line items and draws their panel geometry into the
' shared DXF model held in g_oDXFReader. Add looks up the line item by key, loads its DXF and adds
' the doc to the keyed collection. It then resizes the working window, draws bars, casement and
' rails, copies DLO entities onto ORIGINAL_DLOS and stores the glass line. DrawLRLines and
' DrawLRArcs either move an existing entity chosen by index or append a new one styled by layer.
' Load_Lines rebuilds TempEntityInfo arrays whose EntityIndex is the position in the entity list,
' so DrawVerticalPanels reruns it after appending lines. The drawing and loading routines send
' runtime errors to HuntERR31, which may retry the failing statement.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports Microsoft.VisualBasic.Strings
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports EltaVex.QuickQuote.HuntERR31

Partial Friend Class clsDat_TGDocs
    Inherits Collections.ObjectModel.KeyedCollection(Of String, clsDat_TGDoc)

#Region "   Variables"


#End Region


    ''' <summary>
    ''' * Used in TG , Split28, Split31 windows
    ''' * Used only to draw verticals on the outside panels
    '''   on split or split 3+1 or triple window line items.
    ''' </summary>
    ''' <param name="dloCollection">An array of line information.  Should be TempEntityInfo type but should always be a DLO.</param>
    ''' <param name="dloBottom"></param>
    ''' <param name="dloTop"></param>
    ''' <param name="layerToDrawOn">This will be a glass layer.</param>
    ''' <remarks></remarks>
    Private Sub DrawVerticalPanels(ByRef dloCollection() As TempEntityInfo,
                                   dloBottom As Double,
                                   dloTop As Double,
                                   layerToDrawOn As String,
                                   Optional unitTypeToSkip As UnitTypes = UnitTypes.Sidelite)

        ' x3, y3, x4 and lY receive the outputs of both intersection calls below; lY is read only
        ' after a call that returned True.
        Dim x3 As Double
        Dim y3 As Double
        Dim x4 As Double
        Dim lY As Double
        On Error GoTo derp

        Dim lX As Double

        OrderXAndYValues(dloCollection)

        For count As Integer = 0 To dloCollection.Length - 1 Step 1
            Dim isArc = False
            Dim lowerX = dloCollection(count).X1
            Dim upperX = dloCollection(count).X2
            Dim lowerY = dloCollection(count).Y1
            Dim upperY = dloCollection(count).Y2
            Dim skip = False

            ' Integer division by four groups the segments: segments 0–3 belong to unit 0 and 4–7
            ' to unit 1, so count 9 gives Int(2.25) = 2.
            Dim unitIndex = CInt(Int(count / 4))
            ' A segment is skipped when any parent/virtual DLO entry for its unit has the DloType
            ' given by unitTypeToSkip (Sidelite by default); with no map, nothing is skipped.
            If m_parentAndVirtualDLOs IsNot Nothing Then
                For i = 0 To m_parentAndVirtualDLOs.Length - 1 Step 1
                    If m_parentAndVirtualDLOs(i).VirtualDloIndex = unitIndex Then
                        If m_parentAndVirtualDLOs(i).DloType = unitTypeToSkip Then
                            skip = True
                            Exit For
                        End If
                    End If
                Next
            End If

            Dim topOfPanel As Double
            If Not skip Then
                topOfPanel = dloTop
                ' An arc counts as the top only when both its endpoints are at or below dloTop,
                ' within 0.05.
                If GetEntityInfoString(dloCollection(count).EntityIndex, EntityInfoTypes.Type) = "ARC" Then
                    If CompareLE(lowerY, topOfPanel, 0.05) AndAlso CompareLE(upperY, topOfPanel, 0.05) Then
                        isArc = True
                    End If
                End If
                Dim followLowerX As Double = 0
                Dim followUpperX As Double = 0

                ' Picks the segment that forms the top of the unit. That is either such an arc, or
                ' a straight segment that is horizontal (both Y within 0.05) and lies at dloTop.
                ' Its X ends are then ordered low to high.
                If (isArc AndAlso (CompareLE(lowerY, topOfPanel, 0.05) AndAlso CompareLE(upperY, topOfPanel, 0.05))) _
                    OrElse (Not isArc AndAlso CompareEQ(lowerY, topOfPanel, 0.05) AndAlso CompareEQ(lowerY, upperY, 0.05)) Then
                    If lowerX > upperX Then
                        followLowerX = upperX
                        followUpperX = lowerX
                    Else
                        followLowerX = lowerX
                        followUpperX = upperX
                    End If
                End If
                ' Both values stay 0 when no top segment was found, so nothing is drawn. A top
                ' segment whose lower X is 0 or less is also passed over.
                If followLowerX > 0 AndAlso followUpperX > 0 Then
                    lX = followUpperX - followLowerX

                    'X value of midpoint of panel plus/minus (width of panel) / 2
                    Dim x1PanelLeft As Double = followLowerX + ((lX) * 0.5) - 2.3125
                    Dim x1PanelRight As Double = followUpperX - ((lX) * 0.5) + 2.3125

                    ' lX is reused as half the width left over after panelWidth. Verticals are
                    ' drawn only when this is between 5.0625 and 22.0625 inclusive. Example: width
                    ' 40 with panelWidth 20 gives 10 and draws; width 30 gives 5 and draws
                    ' nothing.
                    lX = (lX - panelWidth) * 0.5
                    Dim leftPanelTop = 0.0
                    Dim rightPanelTop = 0.0

                    If lX >= 5.0625 AndAlso lX <= 22.0625 Then
                        If isArc Then
                            ' For an arched top, the centre and radius are taken from the arc
                            ' entity. Each vertical line from dloBottom to topOfPanel is then
                            ' intersected with that arc to find where the vertical should stop.
                            Dim arc = GetArcEntity(dloCollection(count).EntityIndex)
                            Dim centerX = arc.Center.X
                            Dim centerY = arc.Center.Y
                            Dim radius = arc.Radius
                            arc = Nothing

                            If GetIntersectionOfArcAndLineEx(centerX, centerY, radius,
                                                           x1PanelLeft, dloBottom,
                                                           x1PanelLeft, topOfPanel,
                                                           x3,
                                                           x4,
                                                           y3,
                                                           lY) Then
                                ' An intersection within 0.5 of dloTop is ignored, so the vertical
                                ' runs to dloTop; otherwise the vertical stops at the intersection
                                ' height.
                                If Not CompareEQ(lY, dloTop, 0.5) Then
                                    leftPanelTop = lY
                                End If
                            End If

                            If GetIntersectionOfArcAndLineEx(centerX, centerY, radius,
                                                           x1PanelRight, dloBottom,
                                                           x1PanelRight, topOfPanel,
                                                           x3,
                                                           x4,
                                                           y3,
                                                           lY) Then
                                If Not CompareEQ(lY, dloTop, 0.5) Then
                                    rightPanelTop = lY
                                End If
                            End If
                        End If

                        ' The right vertical is drawn first with its own clipped top. topOfPanel
                        ' is then reset to dloTop so the right height does not carry over to the
                        ' left vertical. Both calls pass -1 rather than an existing entity index.
                        If rightPanelTop > 0 Then
                            topOfPanel = rightPanelTop
                        End If
                        DrawLRLines(-1, x1PanelRight, x1PanelRight, dloBottom, topOfPanel, layerToDrawOn)
                        topOfPanel = dloTop
                        If leftPanelTop > 0 Then
                            topOfPanel = leftPanelTop
                        End If
                        DrawLRLines(-1, x1PanelLeft, x1PanelLeft, dloBottom, topOfPanel, layerToDrawOn)
                    End If
                End If
            End If
        Next
        ' The new lines were appended to g_oDXFReader.Entities, so dloCollection is rebuilt from
        ' the DLO layer and sorted again to match the current entities and their indexes.
        Load_Lines(dloCollection, Nothing)
        SortAllLinesAndPointers(dloCollection)
        Exit Sub
' If ErrMustStop returns True, Resume re-executes the statement that failed; otherwise ErrorIn
' receives the routine name and its arguments.
derp:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("clsDat_TGDocs.DrawVerticalPanels(dloLayer,dloBottom,dloTop,layerToDrawOn,unitTypeToSkip)",
                                    New Object() {dloCollection, dloBottom, dloTop, layerToDrawOn, unitTypeToSkip},
                                    HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Sets an arc between (x1,y1) and (x2,y2): it either re-angles the existing arc at entIndex,
    ''' or adds a new arc around the centre of the arc at originalArcIndex.
    ''' </summary>
    Private Sub DrawLRArcs(entIndex As Int32, x1 As Double, x2 As Double, y1 As Double, y2 As Double, layer As String, ByRef arcRadius As Double, originalArcIndex As Int32)
        On Error GoTo derp

        ' Nothing is drawn when the model has no entities, or when both points coincide.
        If g_oDXFReader.Entities.Count <= 0 Then
            Exit Sub
        End If
        If x1 = x2 AndAlso y1 = y2 Then
            Exit Sub
        End If

        SetupLineValues(x1, y1, x2, y2)

        Dim Point1 As DxfArc
        Dim Point2 As DxfArc

        Dim arc As New DxfArc

        Select Case True
            ' For an existing arc, its radius is returned through arcRadius. New start and end
            ' angles are computed from the two points around the arc's own centre, and only those
            ' angles are copied, so the centre and radius stay as they were. arcRadius is written
            ' only on this path.
            Case ValidPointer(entIndex)
                Point1 = GetArcEntity(entIndex)
                arcRadius = Point1.Radius
                arc = ArcFrom2PointsAndCP(x1, y1, x2, y2, Point1.Center.X, Point1.Center.Y, 0)
                Point1.StartAngle = arc.StartAngle
                Point1.EndAngle = arc.EndAngle
                Point1 = Nothing
            Case Else
                ' Otherwise a new arc is built through the two points, using the centre of the arc
                ' at originalArcIndex. It is put on the layer looked up by name, then appended and
                ' given a handle.
                Point2 = GetArcEntity(originalArcIndex)
                arc = ArcFrom2PointsAndCP(x1, y1, x2, y2, Point2.Center.X, Point2.Center.Y, 0)
                Point2 = Nothing
                arc.Layer = g_oDXFReader.Layers(layer)
                ' GLASS arcs are cyan and hidden; DLO and any other layer get black visible arcs.
                Select Case layer
                    Case "GLASS"
                        arc.Color = EntityColors.Cyan
                        arc.Visible = False
                    Case "DLO"
                        arc.Color = EntityColors.Black
                        arc.Visible = True
                    Case Else
                        arc.Color = EntityColors.Black
                        arc.Visible = True
                End Select
                g_oDXFReader.Entities.Add(arc)
                g_oDXFReader.SetHandle(arc)
        End Select

        Exit Sub
derp:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("clsDat_TGDocs.DrawLRArcs(entIndex,x1,x2,y1,y2,layer,arcRadius)",
                                    New Object() {entIndex, x1, x2, y1, y2, layer, arcRadius},
                                    HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Used in TG , Split28, Split31
    ''' </summary>
    ''' <param name="nEntIndex">if 0 then draw else its the entity of type DXFLine</param>
    ''' <param name="x1"></param>
    ''' <param name="x2"></param>
    ''' <param name="y1"></param>
    ''' <param name="y2"></param>
    ''' <param name="sLayer"></param>
    ''' <remarks></remarks>
    Private Sub DrawLRLines(nEntIndex As Int32, x1 As Double, x2 As Double, y1 As Double, y2 As Double, sLayer As String)
        On Error GoTo derp
        Dim l As DxfLine

        If g_oDXFReader.Entities.Count <= 0 Then
            Exit Sub
        End If

        ' A zero-length request draws nothing.
        If x1 = x2 AndAlso y1 = y2 Then
            Exit Sub
        End If

        SetupLineValues(x1, y1, x2, y2)

        Select Case True
            Case ValidPointer(nEntIndex)
                Dim Point1 As DxfLine
                Point1 = GetLineEntity(nEntIndex)
                Point1.Start = New WW.Math.Point3D(x1, y1, 0)
                Point1.End = New WW.Math.Point3D(x2, y2, 0)
                Point1 = Nothing
            Case Else
                l = New DxfLine(New WW.Math.Point2D(x1, y1), New WW.Math.Point2D(x2, y2))
                l.Layer = g_oDXFReader.Layers(sLayer)
                ' Styling matches DrawLRArcs: GLASS lines are cyan and hidden, and every other
                ' layer is black and visible.
                Select Case sLayer
                    Case "GLASS"
                        l.Color = EntityColors.Cyan
                        l.Visible = False
                    Case "DLO"
                        l.Color = EntityColors.Black
                        l.Visible = True
                    Case Else
                        l.Color = EntityColors.Black
                        l.Visible = True
                End Select
                g_oDXFReader.Entities.Add(l)
                g_oDXFReader.SetHandle(l)
        End Select
        Exit Sub
derp:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("clsDat_TGDocs.DrawLRLines(nEntIndex,dX1,dX2,dY1,dY2,sLayer)",
                                    New Object() {nEntIndex, x1, x2, y1, y2, sLayer},
                                    HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns True only when DimensionA is positive and at least one of B, C or D is positive; a
    ''' Nothing item returns False. Example: A 36, B 0, C 0, D 12 gives True; A 0 gives False
    ''' whatever the others are.
    ''' </summary>
    Private Function ValidDims(objTest As IBLLineItem) As Boolean
        On Error GoTo derp
        Dim dDimA As Double
        Dim dDimB As Double
        Dim dDimC As Double
        Dim dDimD As Double

        If objTest Is Nothing Then
            Exit Function
        End If

        With objTest
            dDimA = .DimensionA
            dDimB = .DimensionB
            dDimC = .DimensionC
            dDimD = .DimensionD
        End With

        If dDimA > 0 Then
            If dDimB > 0 OrElse dDimC > 0 OrElse dDimD > 0 Then
                ValidDims = True
            End If
        End If
        Exit Function
derp:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("clsDat_TGDocs.ValidDims(objTest)",
                                    New Object() {objTest},
                                    HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function


    ''' <summary>
    ''' Loads from the "DLO" layer.
    ''' </summary>
    Private Sub Load_Lines(ByRef vDLO As TempEntityInfo(), Optional ByRef vZero As TempEntityInfo() = Nothing)
        Load_Lines(vDLO, "DLO", vZero)
    End Sub

    ''' <summary>
    ''' Scans every entity in g_oDXFReader and collects lines, arcs and ellipses on layerName into
    ''' vDLO, with their endpoints and list position. Lines on layer "0" are collected into vZero.
    ''' </summary>
    Private Sub Load_Lines(ByRef vDLO As TempEntityInfo(), layerName As String, ByRef vZero As TempEntityInfo())
        On Error GoTo derp
        Dim e As DxfEntity
        Dim l As DxfLine
        Dim nCount As Int32
        Dim nDLO_Ctr As Int32, nZero_Ctr As Int32
        Dim e_y1 As Double
        Dim e_y2 As Double

        If g_oDXFReader.Entities.Count <= 0 Then
            Exit Sub
        End If

        nDLO_Ctr = 0
        nZero_Ctr = 0
        ' Both output arrays start empty on each call, including one passed as Nothing, so each
        ' call rebuilds them wholly from the current entity list.
        ReDim vDLO(-1)
        ReDim vZero(-1)
        For nCount = 0 To g_oDXFReader.Entities.Count - 1
            e = g_oDXFReader.Entities(nCount)
            ' Entities with no layer are skipped.
            If e.Layer Is Nothing Then Continue For
            Select Case True
                Case TypeOf e Is DxfLine
                    l = e
                    ' layerName is tested before "0", so when layerName is "0" those lines go to
                    ' vDLO.
                    Select Case e.Layer.Name
                        Case layerName
                            If vDLO IsNot Nothing Then
                                ' Zero-length lines on the target layer are dropped. Layer "0"
                                ' lines are kept as they are, and their EntityType is not set.
                                If Not (l.Start.X = l.End.X AndAlso l.Start.Y = l.End.Y) Then
                                    ReDim Preserve vDLO(nDLO_Ctr)
                                    ' EntityIndex is the entity's position in
                                    ' g_oDXFReader.Entities; it matches only while that list is
                                    ' unchanged.
                                    vDLO(nDLO_Ctr).EntityIndex = nCount

                                    vDLO(nDLO_Ctr).X1 = l.Start.X
                                    vDLO(nDLO_Ctr).Y1 = l.Start.Y
                                    vDLO(nDLO_Ctr).X2 = l.End.X
                                    vDLO(nDLO_Ctr).Y2 = l.End.Y
                                    vDLO(nDLO_Ctr).EntityType = l.EntityType

                                    nDLO_Ctr = nDLO_Ctr + 1
                                End If
                            End If
                        Case "0"
                            If vZero IsNot Nothing Then
                                ReDim Preserve vZero(nZero_Ctr)

                                vZero(nZero_Ctr).EntityIndex = nCount
                                vZero(nZero_Ctr).X1 = l.Start.X
                                vZero(nZero_Ctr).Y1 = l.Start.Y
                                vZero(nZero_Ctr).X2 = l.End.X
                                vZero(nZero_Ctr).Y2 = l.End.Y

                                nZero_Ctr = nZero_Ctr + 1
                            End If
                    End Select
                Case TypeOf e Is DxfArc
                    Select Case e.Layer.Name
                        Case layerName
                            If vDLO IsNot Nothing Then
                                ReDim Preserve vDLO(nDLO_Ctr)

                                vDLO(nDLO_Ctr).EntityIndex = nCount
                                ' StartArcXEx and EndArcXEx return the X of the arc's start or end
                                ' point and fill its Y through the second argument.
                                vDLO(nDLO_Ctr).X1 = StartArcXEx(e, e_y1)
                                vDLO(nDLO_Ctr).Y1 = e_y1
                                vDLO(nDLO_Ctr).X2 = EndArcXEx(e, e_y2)
                                vDLO(nDLO_Ctr).Y2 = e_y2
                                vDLO(nDLO_Ctr).EntityType = "ARC"

                                nDLO_Ctr = nDLO_Ctr + 1
                            End If
                    End Select
                Case TypeOf e Is DxfEllipse
                    Select Case e.Layer.Name
                        Case layerName
                            If vDLO IsNot Nothing Then
                                Dim ellipse As DxfEllipse = e


                                ReDim Preserve vDLO(nDLO_Ctr)

                                vDLO(nDLO_Ctr).EntityIndex = nCount
                                ' Ellipse endpoints are evaluated at the ellipse's start and end
                                ' parameters.
                                Dim startPoint As WW.Math.Point3D = EllipseCoord(ellipse, ellipse.StartParameter).Position
                                vDLO(nDLO_Ctr).X1 = startPoint.X
                                vDLO(nDLO_Ctr).Y1 = startPoint.Y
                                Dim endPoint As WW.Math.Point3D = EllipseCoord(ellipse, ellipse.EndParameter).Position
                                vDLO(nDLO_Ctr).X2 = endPoint.X
                                vDLO(nDLO_Ctr).Y2 = endPoint.Y
                                vDLO(nDLO_Ctr).EntityType = "ELLIPSE"


                                nDLO_Ctr = nDLO_Ctr + 1
                            End If
                    End Select
            End Select
        Next
        Exit Sub
derp:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("clsDat_TGDocs.Load_Lines(vDLO,vZero)",
                                    New Object() {vDLO, vZero},
                                    HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Creates and draws the document for the line item keyed by key and returns its FileSaveName;
    ''' returns Nothing when no line item exists for the key.
    ''' </summary>
    Public Function Add(picBox As Windows.Forms.PictureBox, fileName As String, Optional key As String = Nothing) As String

        g_sKeyName = key ' Set public for passing to Load_BL_Drawing

        Dim dDimA As Double
        Dim dDimB As Double
        Dim dDimC As Double
        Dim dDimD As Double
        Dim dDimE As Double
        Dim dDimF As Double
        Dim vDimV As Object
        Dim dExtTrim As Double

        Dim objnew As New clsDat_TGDoc

        ' Get drawing window variables from calling app via g_colLineItems class
        Dim objLI As IBLLineItem = g_clsLineItems(g_sKeyName)
        If objLI Is Nothing Then Return Nothing

        ' The bar size global is set before the dimension check, so it changes even when no
        ' document is added.
        g_dCurrentBarSize = objLI.LiteSpecs

        ' With invalid dimensions no DXF is loaded and nothing is added; the new doc's
        ' FileSaveName is returned as it was constructed.
        If ValidDims(objLI) Then
            With objnew
                .PicBox = picBox
                .FileLoadName = fileName
                .FileSaveName = fileName
                .KeyName = key
            End With

            ' LoadDXF runs first because the line numbers and g_WinType copied next are read
            ' afterwards. The line item's WinType is updated to the same value.
            LoadDXF(objnew)

            With objnew
                .LineNumber = g_sLineNumber
                .SubLineNumber = g_sSubLineNumber
                .BarType = objLI.LiteType
                .WinType = g_WinType
            End With
            objLI.WinType = g_WinType

            ' 4/27/09 - Add doc object to collection now because that could bring up Split Parts and manipulate this current,
            '           individual doc object directly
            MyBase.Add(objnew)

            ' Drawing size and corner come from class fields and are copied onto the doc after it
            ' joins the collection.
            With objnew
                .DrawingHeight = m_dDrawingSize_H
                .DrawingWidth = m_dDrawingSize_W
                .CornerX = m_dCornerX
                .CornerY = m_dCornerY
            End With

            ' The working document is selected before any drawing steps run.
            SetWorkingDoc(key)
            With objLI
                dDimA = .DimensionA
                dDimB = .DimensionB
                dDimC = .DimensionC
                dDimD = .DimensionD
                dDimE = .DimensionE
                dDimF = .DimensionF
                vDimV = .DimensionV
                ' Val reads only a leading number, so text without one gives 0 and no casement is
                ' drawn.
                dExtTrim = Val(.ExtTrim)
            End With

            If m_WorkingWindow IsNot Nothing Then m_WorkingWindow = Nothing

            Select Case g_WinType
                Case WindowTypes.Undefined, WindowTypes.Profile
                    SetWorldDisplay(False)
                Case Else
                    ' g_bDimC records whether DimensionC is positive.
                    If dDimC > 0 Then
                        g_bDimC = True
                    Else
                        g_bDimC = False
                    End If
                    ' Count DLOs
                    Call DLO_Count()
                    ' When no base window is returned, g_WinType becomes Undefined; the calls on
                    ' m_WorkingWindow below are each guarded by g_WinType > 0.
                    m_WorkingWindow = clsPickSizeClass.GetBaseWindow()
                    If m_WorkingWindow Is Nothing Then
                        g_WinType = WindowTypes.Undefined
                    End If
                    'This activity in the Draw (clicking the TAG button more than one time repeatedly) results in barway coordinates re-appearing in the DRAW object causing Barway spread across the entire screen. Resolved this issue by checking whether the file is a Temp file or not,only if its not a temp file, we can create the new draw for the barway.
                    If g_bSizeChange = True OrElse Not objnew.FileSaveName.EndsWith("TMP", StringComparison.OrdinalIgnoreCase) Then
                        If g_bShowSectional = False Then
                            ' This holds unless BarType contains "Special" or "UnEven", ignoring case.
                            ' Either word takes the Else branch, which resizes without deleting the bars.
                            If 0 = InStr(1, objnew.BarType, "Special", CompareMethod.Text) AndAlso 0 = InStr(1, objnew.BarType, "UnEven", CompareMethod.Text) Then
                                ' With g_bBarWork set, bars are deleted both before and after the
                                ' resize. The Special/UnEven branch resizes without deleting.
                                If g_bBarWork Then
                                    'Delete barway during resize
                                    DeleteBar(False, -1)
                                    ' Determine if Parent or Slave Drawing and if its the right Barway type then do the resize
                                    If g_WinType > 0 Then
                                        m_WorkingWindow.Resize(m_dX1, m_dY1, m_dX2, m_dY2, dDimA, dDimB, dDimC, dDimD, dDimE, dDimF, vDimV)
                                    End If
                                    ' g_bSizeChange is cleared after a resize, so the rails test
                                    ' further down then depends only on the file name.
                                    g_bSizeChange = False
                                    DeleteBar(False, -1)
                                End If
                            Else
                                ' Determine if Parent or Slave Drawing and if its the right Barway type then do the resize
                                If g_WinType > 0 Then
                                    m_WorkingWindow.Resize(m_dX1, m_dY1, m_dX2, m_dY2, dDimA, dDimB, dDimC, dDimD, dDimE, dDimF, vDimV)
                                End If
                                g_bSizeChange = False
                            End If
                            ' The casement is drawn only when ExtTrim is positive and No_Casement
                            ' returns True.
                            If dExtTrim > 0 AndAlso No_Casement() Then
                                If g_WinType > 0 Then
                                    Call m_WorkingWindow.DrawCasement(dExtTrim, m_dX1, m_dY1, m_dX2, m_dY2, dDimA, dDimB, dDimC, dDimD, dDimE, dDimF, vDimV)
                                End If
                            End If
                        End If
                        ' When ORIGINAL_DLOS exists, every entity on layer DLO (any case) is
                        ' cloned onto it. Clones are gathered in a separate collection and
                        ' appended only after the loop, so the loop never enumerates a list it is
                        ' changing. The handing collection is then built from ORIGINAL_DLOS, or
                        ' from DLO when that layer is absent.
                        If g_oDXFReader.Layers.Contains("ORIGINAL_DLOS") Then
                            Dim tempDXFEntityCollection = New DxfEntityCollection()
                            Dim context As CloneContext
                            context = New CloneContext(g_oDXFReader.Model, ReferenceResolutionType.CloneMissing)

                            For Each entity As DxfEntity In g_oDXFReader.Entities
                                If entity.Layer IsNot Nothing AndAlso String.Equals(entity.Layer.Name, "DLO", StringComparison.OrdinalIgnoreCase) Then
                                    Dim clonedEntity As DxfEntity = entity.Clone(context)
                                    clonedEntity.Layer = g_oDXFReader.Layers("ORIGINAL_DLOS")
                                    tempDXFEntityCollection.Add(clonedEntity)
                                End If
                            Next
                            ' References are resolved before the clones are added to the model.
                            context.ResolveReferences()
                            g_oDXFReader.Entities.AddRange(tempDXFEntityCollection)
                            CreateCollectionOfHandingDLO("ORIGINAL_DLOS")
                        Else
                            CreateCollectionOfHandingDLO("DLO")
                        End If

                        'create rails
                        If Not_TempFile(objnew.FileSaveName) OrElse g_bSizeChange = True Then
                            ' Rails come from the line item stored under g_sKeyName.
                            Do_Rails(g_clsLineItems(g_sKeyName).RailArray)
                        End If
                        SetWorldDisplay(False)
                    End If
                    ' The glass line is stored for every window type except Undefined and Profile,
                    ' even when the redraw above was skipped.
                    StoreGlassLine(objnew)
            End Select

            If g_bShowSectional Then Call Show_Section_Info()
            ' Sizes are copied again so the doc holds the values as they stand after all drawing
            ' steps.
            objnew.DrawingHeight = m_dDrawingSize_H
            objnew.DrawingWidth = m_dDrawingSize_W
        End If

        Return objnew.FileSaveName
    End Function

    ''' <summary>
    ''' Returns True for Nothing, for an empty name, or for a name not ending in "TMP" in any case.
    ''' Example: "A.TMP" gives False and "plan.dxf" gives True.
    ''' </summary>
    Private Function Not_TempFile(sTempName As String) As Boolean
        ' Determine if its a Temp File or not
        Not_TempFile = Not (Not String.IsNullOrEmpty(sTempName) AndAlso sTempName.EndsWith("TMP", StringComparison.OrdinalIgnoreCase))
    End Function


    ''' <summary>
    ''' Returns m_vaEllipseDLO only while m_bCurrentSetFlg is set, otherwise Nothing.
    ''' </summary>
    Public ReadOnly Property EllipseDLOArray() As Integer()
        Get
            If m_bCurrentSetFlg Then
                EllipseDLOArray = m_vaEllipseDLO
            Else
                EllipseDLOArray = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns m_vaArcDLO under the same m_bCurrentSetFlg condition.
    ''' </summary>
    Public ReadOnly Property ArcDLOArray() As Integer()
        Get
            If m_bCurrentSetFlg Then
                ArcDLOArray = m_vaArcDLO
            Else
                ArcDLOArray = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Unlike the two arrays above, bar info is returned without checking m_bCurrentSetFlg.
    ''' </summary>
    Public ReadOnly Property BarArray() As Object()
        Get
            Return m_vBarInfo
        End Get
    End Property

End Class
