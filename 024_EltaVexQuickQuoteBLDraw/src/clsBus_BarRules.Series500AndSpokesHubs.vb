' Builds grille bars inside the current light of a window drawing by creating, reading back,
' deleting and recreating bars through g_cTGData and the entities held by g_oDXFReader.
' Do_Spokes_Hubs is the public entry point: it takes a pattern code from temp(1), remaps it when
' sector work is on, and hands off to hub, spoke, sector and segmented routines. DrawSeries_500
' draws three bars from the bottom centre and rebuilds each one cut at an arc, reading corners
' back through Get_BarsPnts. Ext_Seg_SunGrills lays out a bar grid with spokes above it. Shared
' state includes the light bounds m_dLightLeft/Right/Top/Bottom, m_bSectorWork, m_ptrSectRadi,
' g_BarWork and the mouse position, which is set just before each DrawFullBar call.
Option Strict Off
Option Explicit On

Imports System.Math
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports WW.Cad.Drawing
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports WW.Math.Geometry

Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' Draws three bars that all start at the bottom centre of the light and run to the top-left
    ''' corner, straight up, and to the top-right corner. Each bar is then rebuilt with its upper
    ''' end cut at the entity at arcIndex. If either edge of a bar misses the arc, that bar is not
    ''' recreated and stays deleted.
    ''' </summary>
    Private Sub DrawSeries_500(arcIndex As Integer, topIndex As Integer, bottomIndex As Integer)


        ' On any error, ErrMustStop decides between rerunning the failing statement with Resume
        ' and logging the error through ErrorIn. The other routines here handle errors the same
        ' way.
        On Error GoTo Error_Renamed

        Dim MaxInt As Integer
        Dim dLastX As Double
        Dim dLastY As Double
        Dim dFirstX As Double
        Dim dFirstY As Double
        Dim vBarPnts() As Double
        Dim x1 As Double
        Dim x2 As Double
        Dim Y1 As Double
        Dim Y2 As Double
        Dim nInters As Integer, nInters2 As Integer
        Dim Line1 As Integer
        Dim Line2 As Integer
        Dim nPtsInters As Boolean
        Dim nPtsInters2 As Boolean
        Dim dX As Double
        Dim dY As Double

        Dim vSpokeAngles(,) As Double

        ' g_BarWork is still BAR_SPLIT_UP_DOWN when this routine returns, so later bar calls see
        ' this value.
        g_BarWork = BarWorkTypes.BAR_SPLIT_UP_DOWN

        ' Row 0 is the start point and row 1 the end point of a bar passed to DoOffsetBars. For a
        ' light with left 0, right 100, bottom 0 and top 80, the first bar runs from (50,0) to
        ' (0,80). Changing row 1 below gives a second bar from (50,0) to (100,80).
        ReDim vSpokeAngles(1, 1)

        dX = (m_dLightLeft + m_dLightRight) * 0.5
        dY = m_dLightBottom
        dFirstX = m_dLightLeft
        dFirstY = m_dLightTop

        vSpokeAngles(0, 0) = dX
        vSpokeAngles(0, 1) = dY
        vSpokeAngles(1, 0) = dFirstX
        vSpokeAngles(1, 1) = dFirstY

        nInters = DoOffsetBars(vSpokeAngles, BarWorkTypes.BAR_SPLIT)

        g_cTGData.MouseX = (m_dLightRight + m_dLightLeft) * 0.5
        g_cTGData.MouseY = (m_dLightBottom + m_dLightTop) * 0.5

        MaxInt = DrawFullBar(BarWorkTypes.BAR_UP_DOWN)

        dFirstX = m_dLightRight
        vSpokeAngles(1, 0) = dFirstX
        nInters2 = DoOffsetBars(vSpokeAngles, BarWorkTypes.BAR_SPLIT)


        ' Corner order 1 fits the left diagonal. In every order, the second point of each edge
        ' (indexes 2-3 and 6-7) is the end that gets replaced by the arc intersection.
        ReDim vBarPnts(7)
        Get_BarsPnts(nInters, 1, vBarPnts)

        ' The bar is deleted first and its two long edges are drawn as temporary lines, so each
        ' edge can be intersected with the arc on its own.
        g_cTGData.DeleteBar(False, nInters)

        Line1 = g_cTGData.DrawTempLine(vBarPnts(0), vBarPnts(1), vBarPnts(2), vBarPnts(3), False)
        Line2 = g_cTGData.DrawTempLine(vBarPnts(4), vBarPnts(5), vBarPnts(6), vBarPnts(7), False)

        dFirstX = vBarPnts(0)
        dFirstY = vBarPnts(1)
        dLastX = vBarPnts(2)
        dLastY = vBarPnts(3)
        x1 = vBarPnts(4)
        Y1 = vBarPnts(5)
        x2 = vBarPnts(6)
        Y2 = vBarPnts(7)

        ' Only the start point of the returned DxfLine is used as the cut point. Only the last
        ' point of each edge is replaced (dLastX/dLastY for Line1, x2/Y2 for Line2), so the first
        ' points keep their positions.
        Using oInt As DxfEntity = GetIntersectionOfArcAndLine(g_oDXFReader.Entities(arcIndex), g_oDXFReader.Entities(Line1))
            If oInt IsNot Nothing Then
                nPtsInters = True
                With CType(oInt, DxfLine)
                    dLastX = .Start.X
                    dLastY = .Start.Y
                End With
            Else
                nPtsInters = False
            End If
        End Using

        'Line2
        Using iLine1Pt2 As DxfEntity = GetIntersectionOfArcAndLine(g_oDXFReader.Entities(arcIndex), g_oDXFReader.Entities(Line2))
            If iLine1Pt2 IsNot Nothing Then
                nPtsInters2 = True
                With CType(iLine1Pt2, DxfLine)
                    x2 = .Start.X
                    Y2 = .Start.Y
                End With
            Else
                nPtsInters2 = False
            End If
        End Using

        ' A bar is recreated only when both edges hit the arc. Both flags are reassigned on every
        ' pass, so a hit from an earlier bar never carries over.
        If nPtsInters Then
            If nPtsInters2 Then
                g_cTGData.CreateBarsHVA(dFirstX, dFirstY,
                    dLastX, dLastY, x1, Y1, x2, Y2, BarWorkTypes.BAR_SPLIT)
            End If
        End If

        ' The vertical bar is read with corner order 2 and rebuilt as BAR_UP_DOWN rather than
        ' BAR_SPLIT.
        Get_BarsPnts(MaxInt, 2, vBarPnts)

        g_cTGData.DeleteBar(False, MaxInt)

        Line1 = g_cTGData.DrawTempLine(vBarPnts(0), vBarPnts(1), vBarPnts(2), vBarPnts(3), False)
        Line2 = g_cTGData.DrawTempLine(vBarPnts(4), vBarPnts(5), vBarPnts(6), vBarPnts(7), False)

        dFirstX = vBarPnts(0)
        dFirstY = vBarPnts(1)
        dLastX = vBarPnts(2)
        dLastY = vBarPnts(3)
        x1 = vBarPnts(4)
        Y1 = vBarPnts(5)
        x2 = vBarPnts(6)
        Y2 = vBarPnts(7)

        Using iLine2Pt1 As DxfEntity = GetIntersectionOfArcAndLine(g_oDXFReader.Entities(arcIndex), g_oDXFReader.Entities(Line1))
            If iLine2Pt1 IsNot Nothing Then
                nPtsInters = True
                With CType(iLine2Pt1, DxfLine)
                    dLastX = .Start.X
                    dLastY = .Start.Y
                End With
            Else
                nPtsInters = False
            End If
        End Using

        'Line2
        Using iLine2Pt2 As DxfEntity = GetIntersectionOfArcAndLine(g_oDXFReader.Entities(arcIndex), g_oDXFReader.Entities(Line2))
            If iLine2Pt2 IsNot Nothing Then
                nPtsInters2 = True
                With CType(iLine2Pt2, DxfLine)
                    x2 = .Start.X
                    Y2 = .Start.Y
                End With
            Else
                nPtsInters2 = False
            End If
        End Using

        If nPtsInters Then
            If nPtsInters2 Then
                g_cTGData.CreateBarsHVA(dFirstX, dFirstY,
                    dLastX, dLastY, x1, Y1, x2, Y2, BarWorkTypes.BAR_UP_DOWN)
            End If
        End If

        ' The top-right diagonal is read with corner order 3.
        Get_BarsPnts(nInters2, 3, vBarPnts)

        g_cTGData.DeleteBar(False, nInters2)

        Line1 = g_cTGData.DrawTempLine(vBarPnts(0), vBarPnts(1), vBarPnts(2), vBarPnts(3), False)
        Line2 = g_cTGData.DrawTempLine(vBarPnts(4), vBarPnts(5), vBarPnts(6), vBarPnts(7), False)

        dFirstX = vBarPnts(0)
        dFirstY = vBarPnts(1)
        dLastX = vBarPnts(2)
        dLastY = vBarPnts(3)
        x1 = vBarPnts(4)
        Y1 = vBarPnts(5)
        x2 = vBarPnts(6)
        Y2 = vBarPnts(7)

        Using iLine3Pt1 As DxfEntity = GetIntersectionOfArcAndLine(g_oDXFReader.Entities(arcIndex), g_oDXFReader.Entities(Line1))
            If iLine3Pt1 IsNot Nothing Then
                nPtsInters = True
                With CType(iLine3Pt1, DxfLine)
                    dLastX = .Start.X
                    dLastY = .Start.Y
                End With
            Else
                nPtsInters = False
            End If
        End Using

        'Line2
        Using iLine3Pt2 As DxfEntity = GetIntersectionOfArcAndLine(g_oDXFReader.Entities(arcIndex), g_oDXFReader.Entities(Line2))
            If iLine3Pt2 IsNot Nothing Then
                nPtsInters2 = True
                With CType(iLine3Pt2, DxfLine)
                    x2 = .Start.X
                    Y2 = .Start.Y
                End With
            Else
                nPtsInters2 = False
            End If
        End Using

        If nPtsInters Then
            If nPtsInters2 Then
                g_cTGData.CreateBarsHVA(dFirstX, dFirstY,
                    dLastX, dLastY, x1, Y1, x2, Y2, BarWorkTypes.BAR_SPLIT)
            End If
        End If

        g_cTGData.DeleteBar(False, -1)

        Exit Sub

Error_Renamed:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.DrawSeries_500", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Copies the four corners of the solid at barIndex into point() as two edges: indexes 0-3 are
    ''' edge A (start x,y then end x,y) and indexes 4-7 are edge B. Edge A always ends at corner 0.
    ''' For example, type 2 gives A = corner 2 to corner 0 and B = corner 3 to corner 1. Type 4
    ''' repeats the order of type 1, and any other type leaves all eight values at zero.
    ''' </summary>
    Private Sub Get_BarsPnts(barIndex As Integer, type As Integer, ByRef point() As Double)

        On Error GoTo Error_Renamed

        ' point is ByRef, so this ReDim gives the caller a fresh, zeroed eight-element array
        ' whatever it passed in.
        ReDim point(7)

        Dim sBar = GetSolidEntity(barIndex)

        With sBar
            Select Case type
                Case 1
                    point(0) = .Points(1).X
                    point(1) = .Points(1).Y
                    point(2) = .Points(0).X
                    point(3) = .Points(0).Y
                    point(4) = .Points(2).X
                    point(5) = .Points(2).Y
                    point(6) = .Points(3).X
                    point(7) = .Points(3).Y
                Case 2
                    point(0) = .Points(2).X
                    point(1) = .Points(2).Y
                    point(2) = .Points(0).X
                    point(3) = .Points(0).Y
                    point(4) = .Points(3).X
                    point(5) = .Points(3).Y
                    point(6) = .Points(1).X
                    point(7) = .Points(1).Y
                Case 3
                    point(0) = .Points(3).X
                    point(1) = .Points(3).Y
                    point(2) = .Points(0).X
                    point(3) = .Points(0).Y
                    point(4) = .Points(1).X
                    point(5) = .Points(1).Y
                    point(6) = .Points(2).X
                    point(7) = .Points(2).Y
                Case 4
                    point(0) = .Points(1).X
                    point(1) = .Points(1).Y
                    point(2) = .Points(0).X
                    point(3) = .Points(0).Y
                    point(4) = .Points(2).X
                    point(5) = .Points(2).Y
                    point(6) = .Points(3).X
                    point(7) = .Points(3).Y
            End Select
        End With

        sBar = Nothing

        Exit Sub

Error_Renamed:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.Get_BarsPnts", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Clears m_bMirrorActive only for a positive barIndex. A zero or negative index leaves the
    ''' flag unchanged.
    ''' </summary>
    Private Sub MirrorArc(barIndex As Integer, mirrorType As BarWorkTypes)

        On Error GoTo Error_Renamed

        If barIndex > 0 Then
            m_bMirrorActive = False
        End If

        Exit Sub

Error_Renamed:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.MirrorArc", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' temp(0) = 1 clears all existing bars first. temp(1) carries the GrillePatterns code, and
    ''' temp(2) is read as spoke density by the sector branches. A pattern with no branch below, a
    ''' failed routine or an error all give False.
    ''' </summary>
    Public Function Do_Spokes_Hubs(temp() As Double) As Boolean

        On Error GoTo Error_Renamed

        Dim selected_sector_rad_hub As Integer
        Dim buildHub As Boolean
        Dim buildSpoke As Boolean
        Dim t1 As GrillePatterns

        buildHub = False
        buildSpoke = False
        selected_sector_rad_hub = 0
        t1 = 0
        Do_Spokes_Hubs = False

        If temp(0) = 1 Then
            g_cTGData.SelectAllBars()
            g_cTGData.DeleteBar(False, Int32.MinValue)
        End If

        t1 = CInt(temp(1))

        ' Under sector work, any code up to GrilleSegHorz becomes GrilleSectVert when vertical
        ' sector bar work is on, and GrilleSegHorz otherwise. GrilleArchSplitVertDownUp becomes
        ' GrilleSectVert only in the vertical case. Without sector work, t1 keeps the value from
        ' temp(1).
        If t1 <= GrillePatterns.GrilleSegHorz Then
            If m_bSectorWork Then
                If m_bVertSecBarWork Then
                    t1 = GrillePatterns.GrilleSectVert
                Else
                    t1 = GrillePatterns.GrilleSegHorz
                End If
            End If
        ElseIf t1 = GrillePatterns.GrilleArchSplitVertDownUp Then
            If m_bSectorWork Then
                If m_bVertSecBarWork Then
                    t1 = GrillePatterns.GrilleSectVert
                End If
            End If
        End If

        Select Case t1
            Case GrillePatterns.grilleRadial, GrillePatterns.GrilleVert,
                 GrillePatterns.GrilleHorz, GrillePatterns.GrilleOnSpot

                ' Spokes are attempted only when Do_Hubs leaves selected_sector_rad_hub above
                ' zero. With no hub, buildSpoke stays False, so the result is False.
                buildHub = Do_Hubs(temp, selected_sector_rad_hub, 0)
                If selected_sector_rad_hub > 0 Then
                    buildSpoke = Do_Spokes(temp, selected_sector_rad_hub)
                End If
                If buildHub AndAlso buildSpoke <> False Then 'If there are hubs
                    Do_Spokes_Hubs = True
                Else
                    Do_Spokes_Hubs = False
                End If

                If t1 = GrillePatterns.GrilleSunburst Then
                    Do_Spokes_Hubs = Draw_OS_Grill(temp, selected_sector_rad_hub)
                End If
            Case GrillePatterns.GrillePie
                buildHub = Do_Hubs(temp, selected_sector_rad_hub, 0)
                If selected_sector_rad_hub > 0 Then
                    buildSpoke = Do_Spokes(temp, selected_sector_rad_hub)
                End If
                If buildHub AndAlso buildSpoke <> False Then 'If there are hubs
                    Do_Spokes_Hubs = True
                Else
                    Do_Spokes_Hubs = False
                End If
            ' Under sector work this branch draws nothing and returns False. Otherwise, for the
            ' listed window types, the hub-and-spoke result is replaced by what Draw_OS_Grill
            ' returns.
            Case GrillePatterns.GrilleSunburst
                If Not m_bSectorWork Then
                    buildHub = Do_Hubs(temp, selected_sector_rad_hub, 0)
                    If selected_sector_rad_hub > 0 Then
                        buildSpoke = Do_Spokes(temp, selected_sector_rad_hub)
                    End If
                    If buildHub AndAlso buildSpoke <> False Then 'If there are hubs
                        Do_Spokes_Hubs = True
                    Else
                        Do_Spokes_Hubs = False
                    End If
                    Select Case g_WinType
                        Case WindowTypes.DHung,
                            WindowTypes.SHung,
                            WindowTypes.Transom,
                            WindowTypes.CasementLeft,
                            WindowTypes.CasementRight,
                            WindowTypes.AwningLift
                            Do_Spokes_Hubs = Draw_OS_Grill(temp, selected_sector_rad_hub)
                    End Select
                End If
            ' Each call overwrites the result, so the value returned comes from the last routine
            ' that ran. Do_SectSpokes runs only when the density exceeds 1, and Draw_OSSect_Grill
            ' only for GrilleArchSplitToBottom with a hub found.
            Case GrillePatterns.GrilleArchSplitToBottom, GrillePatterns.GrilleSectVertSplit
                If m_bSectorWork Then
                    Do_Spokes_Hubs = Do_Hubs(temp, selected_sector_rad_hub, 0)
                    If temp(2) > 1 Then
                        Do_Spokes_Hubs = Do_SectSpokes(temp, selected_sector_rad_hub)
                    End If
                    If t1 = GrillePatterns.GrilleArchSplitToBottom AndAlso selected_sector_rad_hub > 0 Then
                        Do_Spokes_Hubs = Draw_OSSect_Grill(temp, selected_sector_rad_hub)
                    End If
                End If
            Case GrillePatterns.GrilleExtSegSpokes
                Do_Spokes_Hubs = Ext_Seg_Grills(temp)
            Case GrillePatterns.GrilleSegSpokes
                Do_Spokes_Hubs = Seg_Grills(temp)
            Case GrillePatterns.GrilleCircle
                ' selected_sector_rad_hub is still zero here, because no hub lookup runs first.
                ' GrilleCurvVert passes zero the same way.
                Do_Spokes_Hubs = Do_Spokes(temp, selected_sector_rad_hub)
            Case GrillePatterns.GrilleArchSplitToDown
                If m_bSectorWork Then
                    Do_Spokes_Hubs = Do_Hubs(temp, selected_sector_rad_hub, 0)
                    If Val(temp(2)) > 1 Then
                        Do_Spokes_Hubs = Do_SectSpokes(temp, selected_sector_rad_hub)
                    End If
                End If
            Case GrillePatterns.GrilleCurvVert
                Do_Spokes_Hubs = Do_Spokes(temp, selected_sector_rad_hub)
            Case GrillePatterns.GrilleExtSunSpokes
                Do_Spokes_Hubs = Ext_Seg_SunGrills(temp)
            Case GrillePatterns.GrilleRect
                Do_Spokes_Hubs = Do_Hubs(temp, selected_sector_rad_hub, 0)
            Case GrillePatterns.GrilleSectVert, GrillePatterns.GrilleSegHorz
                ' A spoke count of 1 returns False at once. The inner Select reads the raw
                ' temp(1), since t1 may have been remapped. A sector or segment code builds hubs
                ' and saves the hub in m_ptrSectRadi, and calls with GrilleVertBars or a spoke
                ' code reuse that saved value.
                If m_nSpokeCount = 1 Then Exit Function
                Select Case temp(1)
                    Case GrillePatterns.GrilleSegHorz, GrillePatterns.GrilleSectVert
                        Do_Spokes_Hubs = Do_Hubs(temp, selected_sector_rad_hub, 0)
                        m_ptrSectRadi = selected_sector_rad_hub
                    Case GrillePatterns.GrilleVertBars
                        ' When m_sectorBarsDrawn is already True, the OrElse skips
                        ' DoSectorHorizontalBars and the result is True.
                        If m_sectorBarsDrawn OrElse DoSectorHorizontalBars(m_ptrSectRadi, True) Then
                            Do_Spokes_Hubs = True
                        Else
                            Do_Spokes_Hubs = False
                        End If
                    Case Else
                        ' Spokes need a density above 1; otherwise the result stays False.
                        If Val(temp(2)) > 1 Then
                            Do_Spokes_Hubs = Do_SectSpokes(temp, m_ptrSectRadi)
                        End If
                End Select
            Case GrillePatterns.GrilleVertBars
                ' The hub that FindHub fills in is used only when it lies outside a sector;
                ' otherwise 0 is passed.
                If FindHub(selected_sector_rad_hub) AndAlso Not IsHubInSector(selected_sector_rad_hub) Then
                    Do_Spokes_Hubs = DoSectorHorizontalBars(selected_sector_rad_hub, True)
                Else
                    Do_Spokes_Hubs = DoSectorHorizontalBars(0, True)
                End If
        End Select

        Exit Function

Error_Renamed:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.Do_Spokes_Hubs", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Do_Spokes_Hubs = False

        Exit Function

    End Function

    ''' <summary>
    ''' Works only for WindowTypes.SunInVert. It draws one full horizontal bar, then LitesWA - 1
    ''' vertical segments and LitesHA - 1 horizontal bars below it, then spokes from the top arc
    ''' down to that bar. Returns True when the temporary arc used for the spokes gets a positive
    ''' index.
    ''' </summary>
    Private Function Ext_Seg_SunGrills(vTemp() As Double) As Boolean

        On Error GoTo Error_Renamed

        Dim sqHeight As Double
        Dim sqWidth As Double

        Dim sqLeftX As Double
        Dim sqRightX As Double
        Dim sqTopY As Double
        Dim sqBottomY As Double
        Dim sqMidWidth1 As Double
        Dim sqMidWidth2 As Double

        Dim ptrLeft As Integer
        Dim ptrLeft2 As Integer
        Dim ptrTop As Integer
        Dim ptrTop2 As Integer
        Dim ptrRight As Integer
        Dim ptrRight2 As Integer
        Dim ptrBottom As Integer
        Dim ptrBottom2 As Integer

        Dim dLTopLeftY As Double
        Dim dLBottomRightY As Double

        Dim HLArc1X As Double
        Dim HLArc1Y As Double
        Dim HLArc2X As Double
        Dim HLArc2Y As Double

        Dim DefaultBarSize As Double
        Dim iSegCount As Integer

        Dim iBar As Integer
        Dim pntOriginX As Double

        Dim BarPoints(,) As Double

        Dim bpt1x As Double
        Dim bpt1y As Double
        Dim bpt2x As Double
        Dim bpt2y As Double
        Dim bpt3x As Double
        Dim bpt3y As Double
        Dim bpt4x As Double
        Dim bpt4y As Double

        Dim dCenterX As Double
        Dim dCenterY As Double

        Dim currentLineItem As IBLLineItem

        Dim spokes As Integer

        Dim arcIndex As Integer

        Dim radiusX As Double

        Dim dArcComp As Double

        Dim dTopArcPnt2Y As Double
        Dim dBottomArcPnt2Y As Double

        Dim radiusY As Double
        Dim arcPointsY(,) As Double

        Dim smHrzWidth As Double
        Dim smHrzSpace As Double
        Dim smVertWidth As Double

        Dim count As Integer

        currentLineItem = g_clsLineItems(g_sKeyName)
        ' Half the current bar size, rounded to three decimals; for example, a size of 0.75 gives
        ' 0.375.
        DefaultBarSize = RndDbl(g_dCurrentBarSize / 2, 3)

        SetCurrDLO(0)
        With g_DLOData(0)
            ptrRight = .ptr_Right
            ptrRight2 = .ptr_Right2
            ptrLeft = .ptr_Left
            ptrLeft2 = .ptr_Left2
            ptrTop = .ptr_Top
            ptrTop2 = .ptr_Top2
            ptrBottom = .ptr_Bottom
            ptrBottom2 = .ptr_Bottom2
        End With

        sqLeftX = m_dLightLeft
        sqRightX = m_dLightRight
        sqBottomY = m_dLightBottom
        sqTopY = m_dLightTop

        dCenterX = GetEntityInfoDouble(ptrTop, EntityInfoTypes.CenterX)
        dCenterY = GetEntityInfoDouble(ptrTop, EntityInfoTypes.CenterY)
        radiusX = GetEntityInfoDouble(ptrTop, EntityInfoTypes.Radius)

        ' sqHeight is the vertical distance between the start and end points of the left entity.
        dTopArcPnt2Y = GetEntityInfoDouble(ptrLeft, EntityInfoTypes.StartY)
        dBottomArcPnt2Y = GetEntityInfoDouble(ptrLeft, EntityInfoTypes.EndY)
        sqHeight = Abs(dTopArcPnt2Y - dBottomArcPnt2Y)

        dTopArcPnt2Y = GetEntityInfoDouble(ptrRight, EntityInfoTypes.StartY)
        dBottomArcPnt2Y = GetEntityInfoDouble(ptrRight, EntityInfoTypes.EndY)
        sqWidth = Abs(dTopArcPnt2Y - dBottomArcPnt2Y)

        ' The reads above still run for other window types, but the function then returns False
        ' without drawing anything.
        If g_WinType <> WindowTypes.SunInVert Then Exit Function

        ' Height of the main bar: h = light bottom + sqHeight, then dLTopLeftY = h - |top - h| /
        ' 2. With bottom 0, sqHeight 40, top 60 and bar size 2: h = 40, dLTopLeftY = 30, the bar
        ' sits at y = 29, and the vertical segments stop at dLBottomRightY = 28.
        HLArc1X = m_dLightBottom + sqHeight
        dLTopLeftY = HLArc1X - Abs(m_dLightTop - HLArc1X) * 0.5
        HLArc1X = dLTopLeftY

        pntOriginX = (sqLeftX + sqRightX) * 0.5

        HLArc1Y = HLArc1X - DefaultBarSize

        iSegCount = currentLineItem.LitesHA
        If iSegCount > 1 Then iSegCount = iSegCount - 1

        g_cTGData.MouseX = pntOriginX
        g_cTGData.MouseY = HLArc1Y
        dLBottomRightY = HLArc1Y - DefaultBarSize

        g_BarWork = BarWorkTypes.BAR_SPLIT_UP_DOWN
        iBar = DrawFullBar(BarWorkTypes.BAR_LEFT_RIGHT)
        g_cTGData.DeselectBar(iBar)

        ' A zero bar index ends the function with False before any segments or spokes are drawn.
        If iBar = 0 Then
            Exit Function
        End If

        iSegCount = currentLineItem.LitesWA
        If iSegCount > 1 Then iSegCount = iSegCount - 1

        g_cTGData.MouseY = pntOriginX
        ' The vertical bars share the light width with equal gaps. For width 100, LitesWA 3 and
        ' bar size 2: two bars take up 4, so each of three gaps is 96 / 3 = 32, and x comes out as
        ' 32 and 66.
        radiusY = Abs(m_dLightLeft - m_dLightRight)
        smHrzWidth = iSegCount * g_dCurrentBarSize
        smHrzSpace = (radiusY - smHrzWidth) / (iSegCount + 1)
        If currentLineItem.LitesWA > 1 Then
            For count = 1 To iSegCount
                HLArc1X = m_dLightLeft + ((smHrzSpace + g_dCurrentBarSize) * count)
                HLArc1X = HLArc1X - g_dCurrentBarSize
                iBar = DrawBarSegment(m_dLightBottom, dLBottomRightY, HLArc1X, 4)
                g_cTGData.DeselectBar(iBar)
                If count = 1 Then
                    sqMidWidth1 = HLArc1X
                End If
                If count = iSegCount Then
                    sqMidWidth2 = HLArc1X
                End If
            Next
        End If

        iSegCount = currentLineItem.LitesHA
        If iSegCount > 1 Then iSegCount = iSegCount - 1

        ' The lower bars are spaced evenly between the light bottom and the main bar. With that
        ' bar at 29, LitesHA 2 and bar size 2: the gap is (29 - 2) / 2 = 13.5, giving y = 13.5 + 2
        ' - 1 = 14.5.
        HLArc1Y = dLTopLeftY - DefaultBarSize
        smVertWidth = Abs(HLArc1Y - m_dLightBottom)
        smHrzWidth = iSegCount * g_dCurrentBarSize
        smHrzSpace = (smVertWidth - smHrzWidth) / (iSegCount + 1)
        If currentLineItem.LitesHA > 1 Then
            For count = 1 To iSegCount
                HLArc1Y = m_dLightBottom + ((smHrzSpace + g_dCurrentBarSize) * count)
                HLArc1Y = HLArc1Y - DefaultBarSize
                g_cTGData.MouseY = HLArc1Y
                iBar = DrawFullBar(BarWorkTypes.BAR_LEFT_RIGHT)
                g_cTGData.DeselectBar(iBar)
            Next
        End If

        ' The temporary arc spans from 1 unit left to 1 unit right of the light centre, at the
        ' main bar's height. It is passed to GetSectSpokes together with the top entity and
        ' deleted afterwards.
        HLArc1X = pntOriginX - 1
        HLArc2X = pntOriginX + 1
        HLArc1Y = dLTopLeftY

        dArcComp = 1

        arcIndex = g_cTGData.CreateArc(HLArc1X, HLArc1Y, HLArc2X, HLArc1Y, dArcComp, False, True, False) 'TOP LINE ARC

        ' vTemp(2) has spoke density
        spokes = CInt(vTemp(2))
        ' The loop below uses columns 2 to spokes. A density of 3 gives spokes = 4, so three spoke
        ' bars are drawn, from columns 2, 3 and 4.
        spokes = spokes + 1

        arcPointsY = GetSectSpokes(spokes, dCenterX, dCenterY, arcIndex, ptrTop)

        ' If GetSectSpokes returns no array, no spokes are drawn, yet the function can still
        ' return True.
        If IsArray(arcPointsY) Then
            For count = 2 To spokes
                HLArc1X = arcPointsY(0, count)
                HLArc1Y = arcPointsY(1, count)
                HLArc2X = arcPointsY(2, count)
                ' Rows 0 and 1 give each spoke's start point and row 2 its end x. The end y is
                ' forced to the main bar's height so every spoke stops there, and Bar_Points turns
                ' that centre line into four corners.
                HLArc2Y = dLTopLeftY

                BarPoints = Bar_Points(HLArc1X, HLArc1Y, HLArc2X, HLArc2Y)

                bpt1x = BarPoints(0, 0)
                bpt1y = BarPoints(1, 0)

                bpt2x = BarPoints(0, 1)
                bpt2y = BarPoints(1, 1)

                bpt3x = BarPoints(0, 2)
                bpt3y = BarPoints(1, 2)

                bpt4x = BarPoints(0, 3)
                bpt4y = BarPoints(1, 3)

                g_cTGData.CreateBarsHVA(bpt1x, bpt1y, bpt2x, bpt2y, bpt3x, bpt3y, bpt4x, bpt4y, BarWorkTypes.BAR_SPLIT)
            Next
        End If

        ' The result depends only on arcIndex, not on how many spokes were drawn.
        g_cTGData.DeleteBar(False, arcIndex)

        If arcIndex > 0 Then Return True

        Return False

Error_Renamed:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.Ext_Seg_SunGrills", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Return False

    End Function

End Class
