' Draws the border-glass bars around one glass opening of the current window, chosen by index into
' g_DLOData, as part of the partial clsBus_BarRules class. Border_Glass tags the work as
' bwtBorderGlass, then branches on the global g_WinType. Most shapes call the class's BF_TopBar,
' BF_LeftBar, BF_BottomBar and BF_RightBar helpers, passing per-shape offset flags from
' IS_DLO_OffsetVert or IS_DLO_OffsetHorz. Arched shapes replace the top bar with two arcs copied
' from the opening's top arc and stored as a pair with SaveBarPartnership. Shapes with one sloped
' edge compute a perpendicular shift from that edge's angle and pass both bar lines to
' CreateBarsHVA.
Option Strict Off
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31


Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' index selects the g_DLOData entry whose top, bottom, left or right entity handles feed the
    ''' arc and line cases, and the BF_* helpers receive the same index. A window type that matches
    ''' no Case draws nothing.
    ''' </summary>
    Private Sub Border_Glass(ByVal index As Integer)
        On Error GoTo Error_Handler

        ' c1 and the arc locals below are used only by the ArchTopX_FP_ES case; the other arc
        ' cases use block-scoped variables instead.
        Dim c1 As Double
        Dim nStart As Double
        Dim nEnd As Double
        Dim nRadius As Double

        Dim lArcCenterX As Double
        Dim lArcCenterY As Double

        Dim lArcHandle As Integer
        Dim lArcHandle2 As Integer
        Dim lnewhandle As Integer

        ' Set before any drawing, so it holds bwtBorderGlass for the whole Select, even when no
        ' case matches.
        g_BarWork = BarWorkTypes.bwtBorderGlass

        Select Case g_WinType

            ' Only the top and bottom bars receive the vertical offset flag for this opening; the
            ' side bars are never offset here.
            Case WindowTypes.TrapArch, WindowTypes.Trapezoid, WindowTypes.ArchTop2, WindowTypes.Octagon, WindowTypes.Segmental, WindowTypes.Demilune, WindowTypes.Wedge, WindowTypes.Triangle, WindowTypes.Triangle2, WindowTypes.Pentagon,
                 WindowTypes.Trapezoid_LB, WindowTypes.Octagon_LB, WindowTypes.Pentagon_LB, WindowTypes.Pentagon_LBR, WindowTypes.TrapArch_LB, WindowTypes.TrapArch_LBR, WindowTypes.Trapezoid_LBR, WindowTypes.ArchTop2_LB, WindowTypes.ArchTop2_LBR, WindowTypes.CirclePie

                'Paint Bars for Frame
                'Paint Top Bar
                Me.BF_TopBar(index, IS_DLO_OffsetVert(index))

                'Paint left vertical bar
                Me.BF_LeftBar(index, False, Nothing)

                'Paint Bottom Bar
                Me.BF_BottomBar(index, IS_DLO_OffsetVert(index), Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, False, Nothing)

            ' Every bar is drawn without an offset, and the arched top is left to BF_TopBar rather
            ' than drawn directly as in the arc cases further down.
            Case WindowTypes.RectArchTop, WindowTypes.ArchTopX, WindowTypes.HalfRound, WindowTypes.ArchTopTriX, WindowTypes.ArchTopTriX_2, WindowTypes.ArchTopTriX_3,
                 WindowTypes.RectArchTop_LB, WindowTypes.ArchTopX_LB, WindowTypes.ArchTopX_2LB, WindowTypes.ArchTopX_LBR, WindowTypes.CirclePie_LB, WindowTypes.RectArchTop_LBR,
                 WindowTypes.Round_Top, WindowTypes.Elongated_Round_Top, WindowTypes.RectArchTop_Seg, WindowTypes.RectArchTop_Seg_ES

                'Paint Bars for Frame
                'Paint Top Bar
                Me.BF_TopBar(index, False)

                'Paint left vertical bar
                Me.BF_LeftBar(index, False, Nothing)

                'Paint Bottom Bar
                Me.BF_BottomBar(index, False, Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, False, Nothing)

            Case WindowTypes.Rectangle, WindowTypes.Rectangle_451, WindowTypes.Rectangle_452, WindowTypes.Rectangle_453, WindowTypes.Circle, WindowTypes.Full_Round, WindowTypes.Oval, WindowTypes.Oval_under, WindowTypes.BayBowAWS
                'these window types border glass will consist of 4 line bars, one top, one left, one bottom, one right

                'Paint Bars for Frame
                'Paint Top Bar
                Me.BF_TopBar(index, False)

                'Paint left vertical bar
                Me.BF_LeftBar(index, False, Nothing)

                'Paint Bottom Bar
                Me.BF_BottomBar(index, False, Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, False, Nothing)

            ' Only the side bars take the vertical offset flag, while top and bottom stay
            ' unshifted. Rectangle_864, the Rectangle_779 group and Polygon_715 below follow the
            ' same pattern.
            Case WindowTypes.Rectangle_687, WindowTypes.Rectangle_691, WindowTypes.Rectangle_863
                Me.BF_TopBar(index, False)

                'Paint left vertical bar
                Me.BF_LeftBar(index, IS_DLO_OffsetVert(index), Nothing)
                'Paint Bottom Bar
                Me.BF_BottomBar(index, False, Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, IS_DLO_OffsetVert(index), Nothing)

            Case WindowTypes.Quarter_Round, WindowTypes.Quarter_Round_2

                'Paint Bars for Frame
                'Paint Top Bar
                Me.BF_TopBar(index, False)

                'Paint left vertical bar
                Me.BF_LeftBar(index, False, Nothing)

                'Paint Bottom Bar
                Me.BF_BottomBar(index, False, Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, False, Nothing)

            ' Both flags apply here: the horizontal offset for the top and bottom bars and the
            ' vertical offset for the sides, the same as Polygon_714.
            Case WindowTypes.Rectangle_857, WindowTypes.Rectangle_856, WindowTypes.Rectangle_858, WindowTypes.Rectangle_1101, WindowTypes.Rectangle_1100, WindowTypes.Rectangle_1099
                Me.BF_TopBar(index, IS_DLO_OffsetHorz(index))

                'Paint left vertical bar
                Me.BF_LeftBar(index, IS_DLO_OffsetVert(index), Nothing)
                'Paint Bottom Bar
                Me.BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, IS_DLO_OffsetVert(index), Nothing)

            Case WindowTypes.Polygon_714 '13if 6 sided polygon()
                'Paint top bar
                Me.BF_TopBar(index, IS_DLO_OffsetHorz(index))

                'Paint left vertical bar
                Me.BF_LeftBar(index, IS_DLO_OffsetVert(index), Nothing)

                'Paint bottom bar
                Me.BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, IS_DLO_OffsetVert(index), Nothing)

            Case WindowTypes.Rectangle_864 'rectangle with special lite 2
                Me.BF_TopBar(index, False)

                'Paint left vertical bar
                Me.BF_LeftBar(index, IS_DLO_OffsetVert(index), Nothing)
                'Paint Bottom Bar
                Me.BF_BottomBar(index, False, Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, IS_DLO_OffsetVert(index), Nothing)

            Case WindowTypes.Rectangle_779,
                 WindowTypes.Rectangle_780,
                 WindowTypes.Hexagon, WindowTypes.Hexagon2, WindowTypes.Trapezoid_2, WindowTypes.Rectangle_781, WindowTypes.Trapezoid_3, WindowTypes.Trapezoid_4,
                 WindowTypes.Rectangle_838,
                 WindowTypes.Rectangle_836,
                 WindowTypes.Rectangle_835,
                 WindowTypes.Rectangle_837,
                 WindowTypes.Rectangle_834,
                 WindowTypes.Rectangle_840,
                 WindowTypes.Rectangle_1104, WindowTypes.Rectangle_18, WindowTypes.Rectangle_45
                Me.BF_TopBar(index, False)

                'Paint left vertical bar
                Me.BF_LeftBar(index, IS_DLO_OffsetVert(index), Nothing)
                'Paint Bottom Bar
                Me.BF_BottomBar(index, False, Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, IS_DLO_OffsetVert(index), Nothing)

            Case WindowTypes.Polygon_715 '16if 8 sided polygon()
                'Paint top bar
                Me.BF_TopBar(index, False)

                'Paint left vertical bar
                Me.BF_LeftBar(index, IS_DLO_OffsetVert(index), Nothing)

                'Paint bottom bar
                Me.BF_BottomBar(index, False, Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, IS_DLO_OffsetVert(index), Nothing)

            ' Every bar, including the two sides, is passed the horizontal offset flag.
            Case WindowTypes.Rectangle_259
                'Paint top bar
                Me.BF_TopBar(index, IS_DLO_OffsetHorz(index))

                'Paint bottom bar
                Me.BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)

                'Paint left vertical bar
                Me.BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)

            ' The common path has no BF_TopBar call because the top depends on index. Only
            ' openings 0 and 1 get a top, so any higher index ends with just side and bottom bars.
            Case WindowTypes.Elliptical_Bottom, WindowTypes.Half_Elliptical_Bottom

                '380 and 381
                'Paint left vertical bar
                Me.BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)

                'Paint bottom bar
                Me.BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                If index = 0 Then
                    Dim arcEntity = modEntityUtils.GetArcEntity(g_DLOData(0).ptr_Top)
                    ' Both copies keep the arc's center X, radius and angles; only center Y moves.
                    ' For example, center Y 50 and bar size 1 give arcs centred at 47 and 46.
                    Dim tempArcHandle1 = g_cTGData.CreateArc(arcEntity.Center.X, arcEntity.Center.Y - 3, arcEntity.StartAngle, arcEntity.EndAngle, arcEntity.Radius, True, True, False)
                    Dim tempArcHandle2 = g_cTGData.CreateArc(arcEntity.Center.X, arcEntity.Center.Y - 3 - g_dCurrentBarSize, arcEntity.StartAngle, arcEntity.EndAngle, arcEntity.Radius, True, True, False)
                    ' The two arc handles are registered together so they are kept as one double
                    ' bar rather than two unrelated arcs.
                    g_cTGData.SaveBarPartnership(tempArcHandle1, tempArcHandle2)
                    arcEntity = Nothing
                ElseIf index = 1 Then
                    ' Opening 1 gets an ordinary straight top bar with the horizontal offset flag
                    ' instead of the arc pair.
                    Me.BF_TopBar(index, IS_DLO_OffsetHorz(index))
                End If

            ' Uses the same per-index top handling as the elliptical-bottom group above: an arc
            ' pair for opening 0 and a straight top bar for opening 1.
            Case WindowTypes.RectArchTop_FP, WindowTypes.RectArchTop_FP_ES, WindowTypes.Ellipse_Full, WindowTypes.Ellipse_Half, WindowTypes.Ellipse_Qtr, WindowTypes.Full_Round_3Lite

                'Paint left vertical bar
                Me.BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)

                'Paint bottom bar
                Me.BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)

                If index = 0 Then
                    Dim arcEntity = modEntityUtils.GetArcEntity(g_DLOData(0).ptr_Top)
                    Dim tempArcHandle1 = g_cTGData.CreateArc(arcEntity.Center.X, arcEntity.Center.Y - 3, arcEntity.StartAngle, arcEntity.EndAngle, arcEntity.Radius, True, True, False)
                    Dim tempArcHandle2 = g_cTGData.CreateArc(arcEntity.Center.X, arcEntity.Center.Y - 3 - g_dCurrentBarSize, arcEntity.StartAngle, arcEntity.EndAngle, arcEntity.Radius, True, True, False)
                    g_cTGData.SaveBarPartnership(tempArcHandle1, tempArcHandle2)
                    arcEntity = Nothing
                ElseIf index = 1 Then
                    Me.BF_TopBar(index, IS_DLO_OffsetHorz(index))
                End If

            Case WindowTypes.Delta_LeftSide, WindowTypes.Delta_RightSide

                'Paint left vertical bar
                Me.BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)

                'Paint bottom bar
                Me.BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                ' Even openings 0, 2 and 4 get the doubled arc from their own top arc, and odd
                ' openings 1, 3 and 5 get a straight top bar. An index above 5 gets no top at all.
                Select Case index
                    Case 0, 2, 4
                        Dim arc1 = modEntityUtils.GetArcEntity(g_DLOData(index).ptr_Top)
                        Dim tempArcHandle1 = g_cTGData.CreateArc(arc1.Center.X, arc1.Center.Y - 3, arc1.StartAngle, arc1.EndAngle, arc1.Radius, True, True, False)
                        Dim tempArcHandle2 = g_cTGData.CreateArc(arc1.Center.X, arc1.Center.Y - 3 - g_dCurrentBarSize, arc1.StartAngle, arc1.EndAngle, arc1.Radius, True, True, False)
                        g_cTGData.SaveBarPartnership(tempArcHandle1, tempArcHandle2)
                        arc1 = Nothing
                    Case 1, 3, 5
                        Me.BF_TopBar(index, IS_DLO_OffsetHorz(index))
                End Select

            ' Every opening gets the doubled arc from its own top entity, whatever its index.
            Case WindowTypes.HalfRound_251_4PointArc, WindowTypes.HalfRound_251_5PointArc 'half round shape with no top or bottom bars
                Me.BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)
                Me.BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)
                Me.BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                Dim arce = modEntityUtils.GetArcEntity(g_DLOData(index).ptr_Top)
                Dim tempArcHandle1 = g_cTGData.CreateArc(arce.Center.X, arce.Center.Y - 3, arce.StartAngle, arce.EndAngle, arce.Radius, True, True, False)
                Dim tempArcHandle2 = g_cTGData.CreateArc(arce.Center.X, arce.Center.Y - 3 - g_dCurrentBarSize, arce.StartAngle, arce.EndAngle, arce.Radius, True, True, False)
                g_cTGData.SaveBarPartnership(tempArcHandle1, tempArcHandle2)
                arce = Nothing

            Case WindowTypes.ArchTopX_FP_ES
                ' c1 is the first arc's downward shift, the same 3 units that the other arc cases
                ' write inline.
                c1 = 3

                'Paint left vertical bar
                Me.BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing) 'note that the right bar needs to be measured from radius that has been offset from the center

                'Paint bottom bar
                Me.BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                'Paint the arch bar
                'and its double bar

                With g_DLOData(index)
                    lnewhandle = .ptr_Top
                End With
                ' The arc's geometry is copied into locals before the reference is dropped, so the
                ' two CreateArc calls read only the locals.
                Dim objectArc = modEntityUtils.GetArcEntity(lnewhandle)
                lArcCenterX = objectArc.Center.X
                lArcCenterY = objectArc.Center.Y
                nRadius = objectArc.Radius
                nStart = objectArc.StartAngle
                nEnd = objectArc.EndAngle
                objectArc = Nothing

                lArcHandle = g_cTGData.CreateArc(lArcCenterX, lArcCenterY - c1, nStart, nEnd, nRadius, True, True, False)

                ' The second arc sits a further g_dCurrentBarSize below the first. For example,
                ' center Y 20 and bar size 0.75 give arcs centred at 17 and 16.25.
                lArcHandle2 = g_cTGData.CreateArc(lArcCenterX, lArcCenterY - c1 - g_dCurrentBarSize, nStart, nEnd, nRadius, True, True, False)
                g_cTGData.SaveBarPartnership(lArcHandle, lArcHandle2)

            ' All four bars are drawn unshifted. The calls differ from the plain rectangle group
            ' only in order, with top and bottom drawn before the sides.
            Case WindowTypes.Rectangle_852,
                 WindowTypes.Rectangle_853,
                 WindowTypes.Rectangle_854,
                 WindowTypes.Rectangle_855,
                 WindowTypes.Rectangle_50,
                 WindowTypes.Rectangle_19

                'Paint the top bar.
                Me.BF_TopBar(index, False)

                'Paint the bottom bar.
                Me.BF_BottomBar(index, False, Nothing)

                'Paint the left bar.
                Me.BF_LeftBar(index, False, Nothing)

                'Paint the right bar.
                Me.BF_RightBar(index, False, Nothing)

            Case WindowTypes.ArchTopX_LB_NES 'arch top x no even space lower bar
                'Paint the top bar.
                Me.BF_TopBar(index, False)

                'Paint the bottom bar.
                Me.BF_BottomBar(index, False, Nothing)

                'Paint the left bar.
                Me.BF_LeftBar(index, False, Nothing)

                'Paint the right bar.
                Me.BF_RightBar(index, False, Nothing)

            Case WindowTypes.Circle_Pie_40, WindowTypes.Circle_Pie_41, WindowTypes.Circle_Pie_42
                'Paint left vertical bar
                Me.BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)

                'Paint bottom bar
                Me.BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)

                'Paint the arch bar
                'and its double bar
                Dim arc1 = modEntityUtils.GetArcEntity(g_DLOData(index).ptr_Top)
                Dim tempArcHandle1 = g_cTGData.CreateArc(arc1.Center.X, arc1.Center.Y - 3, arc1.StartAngle, arc1.EndAngle, arc1.Radius, True, True, False)
                Dim tempArcHandle2 = g_cTGData.CreateArc(arc1.Center.X, arc1.Center.Y - 3 - g_dCurrentBarSize, arc1.StartAngle, arc1.EndAngle, arc1.Radius, True, True, False)
                g_cTGData.SaveBarPartnership(tempArcHandle1, tempArcHandle2)
                arc1 = Nothing

            ' Each type here has one sloped horizontal edge. The sides and the straight edge go
            ' through BF_* calls, while the edge not given to a BF_* call is read as a line and
            ' its bar pair is computed here.
            Case WindowTypes.Rectangle_32,
                 WindowTypes.Rectangle_33,
                 WindowTypes.Rectangle_1807,
                 WindowTypes.Rectangle_1808

                'Paint left vertical bar
                Me.BF_LeftBar(index, False, Nothing)

                'Paint right vertical bar
                Me.BF_RightBar(index, False, Nothing)

                'Do the lights first and flip them based on if they are slanted in the negative direction.
                Dim x1 As Double
                Dim y1 As Double

                Dim lsx1 As Double
                Dim lsy1 As Double
                Dim lsx2 As Double
                Dim lsy2 As Double


                ' Both bar lines span from the light's left edge to its right edge. Despite their
                ' names, lsy1 and lsy2 repeat those same X values for the second line.
                lsx1 = Me.m_dLightLeft
                lsx2 = Me.m_dLightRight

                lsy1 = Me.m_dLightLeft
                lsy2 = Me.m_dLightRight

                ' Set by the inner Select, which covers all four outer window types, so it always
                ' holds a line before its endpoints are read.
                Dim LineSide As WW.Cad.Model.Entities.DxfLine = Nothing
                Select Case g_WinType
                    Case WindowTypes.Rectangle_1807, WindowTypes.Rectangle_1808
                        'Paint the top.
                        Me.BF_TopBar(index, False)
                        LineSide = modEntityUtils.GetLineEntity(g_DLOData(index).ptr_Bottom)
                    Case WindowTypes.Rectangle_32, WindowTypes.Rectangle_33
                        'Paint the bottom.
                        Me.BF_BottomBar(index, False, Nothing)
                        LineSide = modEntityUtils.GetLineEntity(g_DLOData(index).ptr_Top)
                End Select

                Dim dCurrentAngle As Double = 0
                Dim dStartX As Double = 0
                Dim dStartY As Double = 0
                Dim dEndX As Double = 0
                Dim dEndY As Double = 0
                ' The endpoints are ordered left to right, so the angle is always measured from
                ' the leftmost point whichever way the line was stored.
                If LineSide.Start.X > LineSide.[End].X Then
                    dStartX = LineSide.[End].X
                    dStartY = LineSide.[End].Y
                    dEndX = LineSide.Start.X
                    dEndY = LineSide.Start.Y
                Else
                    dStartX = LineSide.Start.X
                    dStartY = LineSide.Start.Y
                    dEndX = LineSide.[End].X
                    dEndY = LineSide.[End].Y
                End If

                dCurrentAngle = modTGLineUtils.ArcAngle(dStartX, dStartY, dEndX, dEndY, modBLDGlobals.AngleMeasurement.amRadians)
                Dim dAngleOffset As Double = 0
                ' Each type adds a quarter or three-quarter turn to aim the shift across the edge.
                ' With dCurrentAngle = 0, Rectangle_32 gives 270° and Rectangle_33 gives -90°,
                ' both with sine -1, moving the bars down from the top edge. Rectangle_1807 gives
                ' -270° and Rectangle_1808 gives 90°, both with sine +1, moving them up from the
                ' bottom edge.
                Select Case g_WinType
                    Case WindowTypes.Rectangle_1807
                        dAngleOffset = dCurrentAngle - (TwoHundredSeventyDegreesInRadians)
                    Case WindowTypes.Rectangle_1808
                        dAngleOffset = dCurrentAngle + NinetyDegreesInRadians
                    Case WindowTypes.Rectangle_32
                        dAngleOffset = dCurrentAngle + TwoHundredSeventyDegreesInRadians
                    Case WindowTypes.Rectangle_33
                        dAngleOffset = dCurrentAngle - NinetyDegreesInRadians
                End Select
                y1 = Math.Sin(dAngleOffset) * 3
                x1 = Math.Sin(dAngleOffset) * g_dCurrentBarSize

                ' Both endpoints move by the same amount, so the bar lines stay parallel to the
                ' sloped edge. x1temp and x2temp hold Y values despite their names.
                Dim y1temp As Double = dStartY + y1
                Dim y2temp As Double = dEndY + y1
                Dim x1temp As Double = y1temp + x1
                Dim x2temp As Double = y2temp + x1

                ' The X values come from the light's left and right edges and the Y values from
                ' the shifted edge, passed with bwtTopBarsOnSide rather than bwtBorderGlass.
                g_cTGData.CreateBarsHVA(lsx1, y1temp, lsx2, y2temp, lsy1, x1temp, lsy2, x2temp, BarWorkTypes.bwtTopBarsOnSide)

            ' Mirrors the previous group for a sloped vertical side. Top, bottom and one side bar
            ' go through BF_* calls, and the other side's DLO line yields the shifted bar pair.
            Case WindowTypes.Rectangle_1809,
                 WindowTypes.Rectangle_1810,
                 WindowTypes.Rectangle_1811,
                 WindowTypes.Rectangle_1812

                'Paint the top.
                Me.BF_TopBar(index, False)

                'Paint the bottom.
                Me.BF_BottomBar(index, False, Nothing)

                'Do the lights first and flip them based on if they are slanted in the negative direction.
                Dim x1 As Double = 0
                ' The bar lines run vertically from the light's bottom to its top, so only their X
                ' values are computed below.
                Dim y1 As Double = m_dLightBottom
                Dim x2 As Double = 0
                Dim y2 As Double = m_dLightTop
                Dim lsx1 As Double = 0
                Dim lsy1 As Double = m_dLightBottom
                Dim lsx2 As Double = 0
                Dim lsy2 As Double = m_dLightTop

                Dim LineSide As WW.Cad.Model.Entities.DxfLine = Nothing

                Select Case g_WinType
                    Case WindowTypes.Rectangle_1809, WindowTypes.Rectangle_1811
                        'Paint the right bar.
                        Me.BF_RightBar(index, False, Nothing)
                        ' The right bar is drawn normally, and the left edge is the sloped one to
                        ' offset.
                        LineSide = modEntityUtils.GetLineEntity(g_DLOData(index).ptr_Left)


                    Case WindowTypes.Rectangle_1810, WindowTypes.Rectangle_1812
                        'Paint the left bar.
                        Me.BF_LeftBar(index, False, Nothing)
                        LineSide = modEntityUtils.GetLineEntity(g_DLOData(index).ptr_Right)
                End Select

                Dim dCurrentAngle As Double = 0
                Dim dStartX As Double = 0
                Dim dStartY As Double = 0
                Dim dEndX As Double = 0
                Dim dEndY As Double = 0
                ' The endpoints are ordered bottom to top, so the angle is always measured from
                ' the lower point.
                If LineSide.Start.Y > LineSide.[End].Y Then
                    dStartX = LineSide.[End].X
                    dStartY = LineSide.[End].Y
                    dEndX = LineSide.Start.X
                    dEndY = LineSide.Start.Y
                Else
                    dStartX = LineSide.Start.X
                    dStartY = LineSide.Start.Y
                    dEndX = LineSide.[End].X
                    dEndY = LineSide.[End].Y
                End If

                dCurrentAngle = modTGLineUtils.ArcAngle(dStartX, dStartY, dEndX, dEndY, modBLDGlobals.AngleMeasurement.amRadians)
                Dim dAngleOffset As Double = 0
                ' With dCurrentAngle = π/2, Rectangle_1809 gives 2π and Rectangle_1811 gives 0,
                ' both with cosine +1, shifting right from the left edge. Rectangle_1810 and
                ' Rectangle_1812 give π, with cosine -1, shifting left from the right edge.
                Select Case g_WinType
                    Case WindowTypes.Rectangle_1809
                        dAngleOffset = dCurrentAngle + TwoHundredSeventyDegreesInRadians
                    Case WindowTypes.Rectangle_1811
                        dAngleOffset = dCurrentAngle - NinetyDegreesInRadians
                    Case WindowTypes.Rectangle_1810, WindowTypes.Rectangle_1812
                        dAngleOffset = dCurrentAngle + NinetyDegreesInRadians
                End Select

                ' For example, cosine -1 and bar size 1 give dOffset -3 and dBarOffset -1, so the
                ' lines sit 3 and 4 units left of the edge.
                Dim dOffset As Double = Math.Cos(dAngleOffset) * 3
                Dim dBarOffset As Double = Math.Cos(dAngleOffset) * g_dCurrentBarSize

                x1 = dStartX + dOffset
                x2 = dEndX + dOffset
                lsx1 = x1 + dBarOffset
                lsx2 = x2 + dBarOffset

                ' The Y range ignores the sloped edge's own endpoint heights and uses the light's
                ' bottom and top instead.
                g_cTGData.CreateBarsHVA(x1, y1, x2, y2, lsx1, lsy1, lsx2, lsy2, BarWorkTypes.bwtTopBarsOnSide)

        End Select

        ' Keeps normal completion from falling through into the error handler.
        Exit Sub

Error_Handler:
        ' If ErrMustStop returns True, Resume re-runs the statement that failed. Otherwise ErrorIn
        ' is called with this method's qualified name.
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.Border_Glass")
    End Sub

End Class
