' Draws vertical grille bars and radial spoke bars for sector, starburst, arched and similar
' lites, picking a layout from g_WinType. Geometry comes from the boundary entities of
' g_DLOData(0) and the lite extents in m_dLightLeft, m_dLightRight, m_dLightBottom and
' m_dLightTop. DoSectorVerticalBars spaces bars evenly across the lite: directly with
' DrawBarSegment, between hubs with DrawVerticalBarsInRadius, or as arc-clipped outlines for
' SquareLeft. Do_SectSpokes draws the spokes from GetSectSpokes and then a spoke from each jamb to
' the hub, turning each start/end pair into a four-point outline with Bar_Points before
' g_cTGData.CreateBarsHVA. Both call SetCurrDLO(0) before reading the DLO pointers, and both log
' failures through ErrorIn and return False.
Option Strict Off
Option Explicit On

Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math

Partial Friend Class clsBus_BarRules
    ''' <summary>
    ''' Bar count comes from the line item's LitesWA, reduced by one when it is above one, so that
    ''' many bars split the lite into LitesWA openings. Any early Exit Function returns False
    ''' because the result is never set before Return True, while a branch that draws nothing still
    ''' returns True.
    ''' </summary>
    Private Function DoSectorVerticalBars() As Boolean

        '--------------------------------------------
        'This subroutine will draw vertical bars in a sector
        On Error GoTo ErrorHandler
        Dim dXvalue As Double
        Dim dDiffY As Double
        Dim dStartY As Double
        Dim dOffset As Double
        Dim iCnt As Integer
        Dim lLitesWA As Integer
        Dim lBarNum As Integer
        Dim lLeft As Integer
        Dim lLeft2 As Integer
        Dim lRight As Integer
        Dim lRight2 As Integer
        Dim lTop As Integer
        Dim lTop2 As Integer
        Dim lBottom As Integer
        Dim lBottom2 As Integer
        Dim lCenterX As Double
        Dim lCenterY As Double
        Dim lRadius As Double
        Dim lOuterRadius As Double
        Dim dXS As Double
        Dim dYS As Double
        Dim dXE As Double
        Dim dYE As Double
        Dim dXS2 As Double
        Dim dYS2 As Double
        Dim dXE2 As Double
        Dim dYE2 As Double
        Dim dMouseY As Double
        Dim dUWidth As Double
        Dim dBarSegment As Double

        Dim oEntity As DxfEntity
        Dim oArc As DxfArc

        Dim cCircle As DxfCircle
        Dim clsEllipse As DxfEllipse
        Dim dWidth As Double
        Dim dLeft As Double
        Dim dRight As Double
        Dim dBottom As Double
        Dim dTop As Double
        Dim lSelBarKey As Integer
        Dim oLine As DxfLine
        Dim dYbottom As Double
        Dim dBarSize1 As Double
        Dim dArcEndY As Double
        Dim dArcStartX As Double
        Dim dArcEndX As Double
        Dim cListHub As List(Of Integer)
        Dim lListOuterHub As Integer

        ' Half the current bar width, rounded to three places, is used to drop the bar top below
        ' the shorter jamb.
        dBarSize1 = modMathUtils.RndDbl(modBLDGlobals.g_dCurrentBarSize / 2, 3)

        ' The ptr_ fields are read from index 0 right after selecting it, so this call must come
        ' first.
        SetCurrDLO(0)
        lRight = g_DLOData(0).ptr_Right
        lRight2 = g_DLOData(0).ptr_Right2
        lLeft = g_DLOData(0).ptr_Left
        lLeft2 = g_DLOData(0).ptr_Left2
        lTop = g_DLOData(0).ptr_Top
        lTop2 = g_DLOData(0).ptr_Top2
        lBottom = g_DLOData(0).ptr_Bottom
        lBottom2 = g_DLOData(0).ptr_Bottom2
        dLeft = m_dLightLeft
        dRight = m_dLightRight
        dBottom = m_dLightBottom
        dTop = m_dLightTop
        ' The top entity supplies the center and radius that only the SquareLeft branch uses; if
        ' it is not an arc, ellipse or circle they stay zero.
        oEntity = g_oDXFReader.Entities.Item(lTop)
        ' for arc start with the arc
        If oEntity.EntityType = "ARC" Then
            oArc = oEntity
            lCenterX = oArc.Center.X
            lCenterY = oArc.Center.Y
            lRadius = oArc.Radius
        ElseIf oEntity.EntityType = "ELLIPSE" Then
            clsEllipse = oEntity
            lCenterX = clsEllipse.Center.X
            lCenterY = clsEllipse.Center.Y
            lRadius = modEntityUtils.GetEllipseMinorAxis(lTop)
        ElseIf oEntity.EntityType = "CIRCLE" Then
            cCircle = oEntity
            lCenterX = cCircle.Center.X
            lCenterY = cCircle.Center.Y
            lRadius = cCircle.Radius
        End If
        lOuterRadius = lRadius

        ' Height of the left jamb line, or zero when there is no left pointer.
        If lLeft > 0 Then
            oLine = modEntityUtils.GetLineEntity(lLeft)
            dYS = oLine.Start.Y
            dYE = oLine.End.Y
            dDiffY = Math.Abs(dYS - dYE)
        Else
            dDiffY = 0
        End If
        ' dTop is overwritten here with the height of the right jamb line, so from this point it
        ' is a height, not m_dLightTop.
        If lRight > 0 Then
            oLine = modEntityUtils.GetLineEntity(lRight)
            dYS = oLine.Start.Y
            dYE = oLine.End.Y
            dTop = Math.Abs(dYS - dYE)
        Else
            dTop = 0
        End If
        Select Case g_WinType
            Case Is = WindowTypes.Picture, WindowTypes.PictureLeft, WindowTypes.Garden, WindowTypes.GardenLeft, WindowTypes.Trifold, WindowTypes.TrifoldLeft, WindowTypes.Book

                ' The bars stop at the lower of the two jamb heights so that none crosses the
                ' sloped or curved top; for example, jamb heights 20 and 24 give a bar top of
                ' bottom + 20 minus half a bar.
                If dDiffY <= dTop Then
                    dYbottom = m_dLightBottom + dDiffY
                Else
                    dYbottom = m_dLightBottom + dTop
                End If
                dWidth = (dLeft + dRight) * 0.5
                dStartY = dYbottom - dBarSize1
                lLitesWA = g_clsLineItems.Item(g_sKeyName).LitesWA
                If lLitesWA > 1 Then lLitesWA -= 1
                ' Only a LitesWA of zero or less exits here; a LitesWA of 1 passes but draws
                ' nothing because of the check below.
                If lLitesWA <= 0 Then Exit Function
                g_cTGData.MouseY = CSng(dWidth)              'assuming only one center hub here
                dUWidth = Math.Abs(m_dLightLeft - m_dLightRight)
                dMouseY = lLitesWA * g_dCurrentBarSize
                ' Gap between bars is what remains of the width after the bars, shared by n+1
                ' openings; width 30, LitesWA 4 and bar 1 give n = 3 and gap (30 - 3) / 4 = 6.75.
                dBarSegment = (dUWidth - dMouseY) / (lLitesWA + 1)
                If g_clsLineItems.Item(g_sKeyName).LitesWA > 1 Then
                    For iCnt = 1 To lLitesWA
                        ' dYbottom is reused as an x value: left + gap*i + bar*(i-1), the left
                        ' edge of bar i. With the numbers above, the bars start at 6.75, 14.5 and
                        ' 22.25, leaving 6.75 after the last one.
                        dYbottom = m_dLightLeft + (dBarSegment + g_dCurrentBarSize) * iCnt
                        dYbottom = dYbottom - g_dCurrentBarSize
                        ' Each bar runs from the lite bottom up to dStartY and is deselected at
                        ' once so the next bar starts with nothing selected.
                        lBarNum = DrawBarSegment(m_dLightBottom, dStartY, dYbottom, BarWorkTypes.VBar)
                        g_cTGData.DeselectBar(lBarNum)
                    Next iCnt
                End If
            ' Same spacing as the picture types, but the span is measured along the bottom line
            ' and counted from its start X instead of m_dLightLeft.
            Case WindowTypes.DIA, WindowTypes.DIAL
                If dDiffY <= dTop Then
                    dYbottom = m_dLightBottom + dDiffY
                Else
                    dYbottom = m_dLightBottom + dTop
                End If
                dWidth = (m_dLightLeft + m_dLightRight) * 0.5
                dStartY = dYbottom - dBarSize1
                lLitesWA = g_clsLineItems.Item(g_sKeyName).LitesWA
                If lLitesWA > 1 Then lLitesWA -= 1
                If lLitesWA <= 0 Then Exit Function
                g_cTGData.MouseY = CSng(dWidth)              'assuming only one center hub here

                oLine = modEntityUtils.GetLineEntity(lBottom)
                dXS = oLine.Start.X
                dXE = oLine.End.X
                ' Width is the absolute X span of the bottom line, so it does not depend on which
                ' way the line was drawn.
                dUWidth = Math.Abs(dXS - dXE)
                dMouseY = lLitesWA * g_dCurrentBarSize
                dBarSegment = (dUWidth - dMouseY) / (lLitesWA + 1)
                If g_clsLineItems.Item(g_sKeyName).LitesWA > 1 Then
                    For iCnt = 1 To lLitesWA
                        ' Bars are laid out from the bottom line's start point, so their direction
                        ' follows the line's start-to-end order.
                        dYbottom = dXS + (dBarSegment + g_dCurrentBarSize) * iCnt
                        dYbottom = dYbottom - g_dCurrentBarSize
                        lBarNum = DrawBarSegment(m_dLightBottom, dStartY, dYbottom, BarWorkTypes.VBar)
                        g_cTGData.DeselectBar(lBarNum)
                    Next iCnt
                End If
            ' With hubs present, bars are confined to the range of the outermost hub when the
            ' count matches the hubs or the first hub lies inside the sector; otherwise they span
            ' the whole lite.
            Case WindowTypes.StarBurstSectorLeft
                cListHub = modUtils.GetHubs()
                lLitesWA = g_clsLineItems.Item(g_sKeyName).LitesWA
                If lLitesWA > 1 Then lLitesWA -= 1
                If lLitesWA <= 0 Then Exit Function
                If cListHub.Count > 0 Then 'they put a hub in one of the corners
                    ' With Option Strict Off, "/" is floating division, so (Count / 2) * 2 equals
                    ' Count and the test is LitesWA = Count or Count + 1.
                    If lLitesWA = ((cListHub.Count / 2) * 2) OrElse lLitesWA = ((cListHub.Count / 2) * 2) + 1 OrElse modUtils.IsHubInSector(cListHub(0)) Then    'next line assumes they want so many vbars on each side
                        lListOuterHub = modUtils.FindOuterHub(cListHub)
                        dArcEndX = modMathUtils.EndEllipseX(lListOuterHub)
                        ' The start X is moved left by one bar width before it goes to
                        ' DrawVerticalBarsInRadius.
                        dArcStartX = modMathUtils.StartEllipseX(lListOuterHub) - g_dCurrentBarSize
                        DrawVerticalBarsInRadius(dArcEndX, dArcStartX, True, cListHub)    ' this makes sure the vbars dont go past the outermost hub
                    Else
                        ' This test uses the unreduced LitesWA, so a single lite draws no bars.
                        If g_clsLineItems.Item(g_sKeyName).LitesWA > 1 Then
                            dArcEndX = m_dLightLeft
                            dArcStartX = m_dLightRight
                            DrawVerticalBarsInRadius(dArcEndX, dArcStartX)
                        End If
                    End If
                Else
                    If g_clsLineItems.Item(g_sKeyName).LitesWA > 1 Then
                        dArcEndX = m_dLightLeft
                        dArcStartX = m_dLightRight
                        DrawVerticalBarsInRadius(dArcEndX, dArcStartX)
                    End If
                End If
            Case WindowTypes.StarBurstArchTopLeft, WindowTypes.StarBurstArchTopRight
                ' 1 vertical in the left sector and 1 on the right along the neares hub.  Again gotta assume that hub is close to spring line
                cListHub = modUtils.GetHubs()
                ' should have more than one
                lLitesWA = g_clsLineItems.Item(g_sKeyName).LitesWA
                If lLitesWA > 1 Then lLitesWA -= 1
                If lLitesWA <= 0 Then Exit Function
                ' find the hub with the greatest x value
                If cListHub.Count > 0 Then
                    If lLitesWA = ((cListHub.Count / 2) * 2) OrElse lLitesWA = ((cListHub.Count / 2) * 2) + 1 OrElse modUtils.IsHubInSector(cListHub(0)) Then
                        lListOuterHub = modUtils.FindOuterHub(cListHub)
                        ' Same hub rule as the sector case, but the outer hub's endpoints are read
                        ' as an arc through EndArcX and StartArcX with argument 0.
                        dArcEndX = modMathUtils.EndArcX(lListOuterHub, 0)
                        dArcStartX = modMathUtils.StartArcX(lListOuterHub, 0) - g_dCurrentBarSize
                        DrawVerticalBarsInRadius(dArcEndX, dArcStartX, True, cListHub)
                    Else
                        If g_clsLineItems.Item(g_sKeyName).LitesWA > 1 Then
                            dArcEndX = m_dLightLeft
                            dArcStartX = m_dLightRight
                            DrawVerticalBarsInRadius(dArcEndX, dArcStartX)
                        End If
                    End If
                Else
                    If g_clsLineItems.Item(g_sKeyName).LitesWA > 1 Then
                        dArcEndX = m_dLightLeft
                        dArcStartX = m_dLightRight
                        DrawVerticalBarsInRadius(dArcEndX, dArcStartX)
                    End If
                End If

            ' Here LitesWA is always reduced by one, and the center set as MouseX and MouseY comes
            ' from the top entity read above.
            Case WindowTypes.SquareLeft
                lLitesWA = g_clsLineItems.Item(g_sKeyName).LitesWA
                lLitesWA -= 1
                If lLitesWA <= 0 Then Exit Function
                dWidth = lCenterX
                g_cTGData.MouseX = CSng(lCenterX)
                g_cTGData.MouseY = CSng(lCenterY)         'assuming one has a grille hub set
                ' g_BarWork is set to SecSpokeL2 for the bars created in this branch.
                g_BarWork = BarWorkTypes.SecSpokeL2
                dUWidth = Math.Abs(m_dLightLeft - m_dLightRight)
                ' Bars here are spaced by centerline with no allowance for bar width; width 30 and
                ' LitesWA 3 give two bars centered at left + 10 and left + 20.
                dBarSegment = dUWidth / (lLitesWA + 1)
                iCnt = 1
                For iCnt = 1 To lLitesWA
                    dXvalue = m_dLightLeft + (dBarSegment * iCnt)
                    dXS = dXvalue - (g_dCurrentBarSize / 2)
                    ' Both edges of the bar, half a bar either side of the centerline, are
                    ' projected onto the top curve to get their top y values.
                    dYS = modMathUtils.YArcCoord(lCenterX, lCenterY, lRadius, dXS, True)
                    dXE = dXvalue + (g_dCurrentBarSize / 2)
                    dYE = modMathUtils.YArcCoord(lCenterX, lCenterY, lRadius, dXE, True)

                    dXS2 = dXvalue - (g_dCurrentBarSize / 2)
                    ' The lower pair is the curve point reflected through the center height when
                    ' it lies above the center, so each bar is bounded top and bottom by the same
                    ' circle.
                    dYS2 = lCenterY - (Math.Abs(dYS - lCenterY))
                    dXE2 = dXvalue + (g_dCurrentBarSize / 2)
                    dYE2 = lCenterY - (Math.Abs(dYE - lCenterY))
                    lSelBarKey = g_cTGData.CreateBarsHVA(dXS, dYS, dXE, dYE, dXS2, dYS2, dXE2, dYE2, BarWorkTypes.VBar)
                    g_cTGData.DeselectBar(lSelBarKey)
                Next iCnt

        End Select
        Return True
ErrorHandler:
        ' ErrMustStop decides whether to retry the failing statement with Resume; otherwise the
        ' error is logged through ErrorIn and the function returns False.
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.DoSectorVerticalBars", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        DoSectorVerticalBars = False
        Exit Function
    End Function

    ''' <summary>
    ''' temp(1) carries the grille pattern and temp(2) the spoke count; hubPtr names the hub entity,
    ''' and zero means look it up. Window types other than the five listed return False before any
    ''' drawing.
    ''' </summary>
    Private Function Do_SectSpokes(temp() As Double, hubPtr As Integer) As Boolean
        On Error GoTo ErrorHandler
        Dim dXvalue As Double
        Dim dArr(,) As Double
        Dim dPts(,) As Double
        Dim dBarSize2 As Double
        Dim iCnt As Integer
        Dim lLeft As Integer
        Dim lLeft2 As Integer
        Dim lRight As Integer
        Dim lRight2 As Integer
        Dim lTop As Integer
        Dim lTop2 As Integer
        Dim lBottom As Integer
        Dim lBottom2 As Integer
        Dim lOuterHub As Integer
        Dim lCenterX As Double
        Dim lCenterY As Double
        Dim lRadius As Double
        Dim lGridStyle As GrillePatterns
        Dim dEstimatedBarWidth As Double
        Dim dEstimatedRadius As Double
        Dim lMoveHub As Integer
        Dim dEstimatedXDev As Double
        Dim dYsQuad As Double
        Dim dXsQuad As Double
        Dim dYeQuad As Double
        Dim dXeQuad As Double
        Dim dXstar1 As Double
        Dim dXstar2 As Double
        Dim dYstar1 As Double
        Dim dYstar2 As Double
        Dim dEstimatedBarHeight As Double
        Dim dCenterRadius As Double
        Dim dLeft As Double
        Dim dRight As Double
        Dim dBottom As Double
        Dim dTop As Double
        Dim dCurYTop As Double
        Dim dXValue2 As Double
        Dim dYValue2 As Double
        Dim bRightArc As Boolean ' Output: Use Arc
        Dim bRightEllipse As Boolean
        Dim lBarQty As Integer
        Dim oArc As DxfArc
        Dim oEllipse As DxfEllipse
        Dim dWRatio As Double
        Dim bDoRight As Boolean
        Dim bDoLeft As Boolean
        Dim bDoBar As Boolean

        Select Case g_WinType
            Case WindowTypes.StarBurstArchTopLeft, WindowTypes.StarBurstArchTopCenter, WindowTypes.Book
                bDoLeft = True
                bDoRight = True
            Case WindowTypes.Trifold 'left only
                bDoLeft = True
                bDoRight = False
            Case WindowTypes.TrifoldLeft 'right only
                bDoLeft = False
                bDoRight = True
            Case WindowTypes.StarBurstSectorLeft
                bDoLeft = True
                bDoRight = True
            Case Else
                Return False
        End Select
        ' Half the bar width, used to set bars back from spoke ends and to size the bottom
        ' footprint for pattern 13.
        dBarSize2 = modMathUtils.RndDbl(g_dCurrentBarSize / 2, 3)
        lBarQty = CInt(temp(2))
        lGridStyle = CInt(temp(1))
        SetCurrDLO(0)

        lRight = g_DLOData(0).ptr_Right
        lRight2 = g_DLOData(0).ptr_Right2
        lLeft = g_DLOData(0).ptr_Left
        lLeft2 = g_DLOData(0).ptr_Left2
        lTop = g_DLOData(0).ptr_Top
        lTop2 = g_DLOData(0).ptr_Top2
        lBottom = g_DLOData(0).ptr_Bottom
        lBottom2 = g_DLOData(0).ptr_Bottom2
        bRightArc = g_DLOData(0).ArcFlg
        bRightEllipse = g_DLOData(0).EllipseFlg
        ' Center and radius come from the top entity as an arc or ellipse according to the DLO
        ' flags; with neither flag they stay zero.
        If bRightArc = True Then
            oArc = modEntityUtils.GetArcEntity(lTop)
            lCenterX = oArc.Center.X
            lCenterY = oArc.Center.Y
            lRadius = oArc.Radius
            dCenterRadius = oArc.Radius
        ElseIf bRightEllipse = True Then
            oEllipse = modEntityUtils.GetEllipseEntity(lTop)
            lCenterX = oEllipse.Center.X
            lCenterY = oEllipse.Center.Y
            lRadius = modEntityUtils.GetEllipseMinorAxis(lTop)
            dCenterRadius = lRadius
        End If
        ' When no hub is given, hubPtr is passed to modUtils.FindHub, and every later hub lookup
        ' uses whatever value hubPtr then holds.
        If hubPtr = 0 Then
            modUtils.FindHub(hubPtr)
        End If
        dEstimatedRadius = Math.Abs(dCenterRadius - modEntityUtils.GetEntityInfoDouble(hubPtr, EntityInfoTypes.INFO_RADIUS))
        dLeft = m_dLightLeft
        dRight = m_dLightRight
        dBottom = m_dLightBottom
        dTop = m_dLightTop
        ' Despite their names, these are the midpoints of the lite's x and y extents.
        dEstimatedBarWidth = (dLeft + dRight) * 0.5
        dEstimatedBarHeight = (dBottom + dTop) * 0.5
        ' Their ratio, floored at 1, widens the bottom footprint of pattern 13 spokes: extents 0
        ' to 40 by 0 to 20 give 20 / 10 = 2, so a bar of 1 has a footprint of 20 ± 0.5 * 2.
        dWRatio = dEstimatedBarWidth / dEstimatedBarHeight
        If dWRatio < 1 Then dWRatio = 1

        '5.15.19.  needed to do this for the 42 with 2 hubs it now draws a single bar
        bDoBar = True
        ' For these types, two spokes skip the radial spokes entirely and leave only the jamb
        ' spokes below; more than two draws one fewer. ArchTopCenter only takes the reduction.
        Select Case g_WinType
            Case WindowTypes.StarBurstArchTopLeft, WindowTypes.Book, WindowTypes.StarBurstSectorLeft
                If lBarQty = 2 Then       'rules say 1 vbar with 2 hubs
                    bDoBar = False
                ElseIf lBarQty > 2 Then   'and if more than 2 then 1 vbar
                    lBarQty = lBarQty - 1
                End If
            Case WindowTypes.StarBurstArchTopCenter
                If lBarQty > 2 Then       'and if more than 2 then 1 vbar
                    lBarQty = lBarQty - 1
                End If
        End Select
        If bDoBar = True Then
            dArr = GetSectSpokes(lBarQty, lCenterX, lCenterY, hubPtr, lTop)
            If IsArray(dArr) Then
                ' Column 1 of GetSectSpokes' result is never drawn; rows 0 to 3 of each later
                ' column hold the spoke's start x, start y, end x and end y.
                For iCnt = 2 To lBarQty   'Minus one from number of bars
                    dXvalue = dArr(0, iCnt)
                    dCurYTop = dArr(1, iCnt)
                    dXValue2 = dArr(2, iCnt)
                    dYValue2 = dArr(3, iCnt)
                    ' Bar_Points turns the centerline into two point pairs: columns 0 and 1 form
                    ' the start edge and columns 2 and 3 the end edge.
                    dPts = modMathUtils.Bar_Points(dXvalue, dCurYTop, dXValue2, dYValue2)
                    dXsQuad = dPts(0, 0)
                    dYsQuad = dPts(1, 0)
                    dXeQuad = dPts(0, 1)
                    dYeQuad = dPts(1, 1)
                    dXstar1 = dPts(0, 2)
                    dYstar1 = dPts(1, 2)
                    dXstar2 = dPts(0, 3)
                    dYstar2 = dPts(1, 3)
                    Select Case lGridStyle
                        Case GrillePatterns.Variation_3
                            ' For Variation_3 only the middle spoke is drawn, at index
                            ' round((count + 2) / 2); for example, a reduced count of 4 keeps only
                            ' spoke 3.
                            lMoveHub = RndDbl((lBarQty + 2) / 2, 0)
                            If iCnt = lMoveHub Then
                                g_cTGData.CreateBarsHVA(dXsQuad, dYsQuad, dXeQuad, dYeQuad, dXstar1, dYstar1, dXstar2, dYstar2, BarWorkTypes.DoubleVBar)
                            End If
                        Case Else
                            g_cTGData.CreateBarsHVA(dXsQuad, dYsQuad, dXeQuad, dYeQuad, dXstar1, dYstar1, dXstar2, dYstar2, BarWorkTypes.DoubleVBar)

                    End Select
                    'Set Verticle segment if no split
                    If m_bSecStarBurst = True Then
                        ' The x is shifted back half a bar before DrawBarSegment, the same
                        ' left-edge convention DoSectorVerticalBars uses, so the vertical piece is
                        ' centered under the spoke end.
                        dXValue2 -= dBarSize2
                        DrawBarSegment(dYValue2, m_dLightBottom, dXValue2, BarWorkTypes.VBar)
                    End If

                Next iCnt
            End If
        End If
        ' Left jamb spoke: from the top of the left jamb line at m_dLightLeft to the end point of
        ' the hub arc or ellipse.
        If bDoLeft = True Then
            dXvalue = m_dLightLeft

            dCurYTop = modEntityUtils.GetEntityInfoDouble(lLeft, EntityInfoTypes.INFO_ENDY)
            If g_oDXFReader.Entities.Item(hubPtr).EntityType = "ARC" Then
                dXValue2 = modMathUtils.EndArcX(hubPtr, 0)
                dYValue2 = modMathUtils.EndArcY(hubPtr, 0)
            ElseIf g_oDXFReader.Entities.Item(hubPtr).EntityType = "ELLIPSE" Then
                dXValue2 = modMathUtils.EndEllipseX(hubPtr)
                dYValue2 = modMathUtils.EndEllipseY(hubPtr)
            End If

            dPts = modMathUtils.Bar_Points(dXvalue, dCurYTop, dXValue2, dYValue2)

            dXsQuad = dPts(0, 0)
            dYsQuad = dPts(1, 0)
            dXeQuad = dPts(0, 1)
            dYeQuad = dPts(1, 1)
            dXstar1 = dPts(0, 2)
            dYstar1 = dPts(1, 2)
            dXstar2 = dPts(0, 3)
            dYstar2 = dPts(1, 3)
            g_cTGData.CreateBarsHVA(dXsQuad, dYsQuad, dXeQuad, dYeQuad, dXstar1, dYstar1, dXstar2, dYstar2, BarWorkTypes.DoubleVBar)
            ' Pattern 13 adds a second bar from the same start pair down to the lite bottom,
            ' centered on the midpoint of the left and right extents, with a half-width of
            ' dBarSize2 * dWRatio.
            If temp(1) = 13 Then
                dXsQuad = dPts(0, 0)
                dYsQuad = dPts(1, 0)
                dXeQuad = dPts(0, 1)
                dYeQuad = dPts(1, 1)
                dXstar1 = (dLeft + dRight) * 0.5 - dBarSize2 * dWRatio   '1.29.20 mod per new rules
                dYstar1 = m_dLightBottom
                dXstar2 = (dLeft + dRight) * 0.5 + dBarSize2 * dWRatio '1.29.20 mod per new rules
                dYstar2 = m_dLightBottom
                ' reset bar for horz spoke w/o midrail bottom is count in dLeftquad plus half dBarsize2
                g_cTGData.CreateBarsHVA(dXsQuad, dYsQuad, dXeQuad, dYeQuad, dXstar1, dYstar1, dXstar2, dYstar2, BarWorkTypes.DoubleVBar)
            End If
        End If
        ' Right jamb spoke mirrors the left one: from the right jamb top at m_dLightRight to the
        ' hub's start point instead of its end point.
        If bDoRight = True Then   '5.15.19  per new rules on sidelites the Vbar is drawn next hub.
            dXvalue = m_dLightRight
            dCurYTop = modEntityUtils.GetEntityInfoDouble(lRight, EntityInfoTypes.INFO_ENDY)
            If g_oDXFReader.Entities.Item(hubPtr).EntityType = "ARC" Then
                dXValue2 = modMathUtils.StartArcX(hubPtr, 0)
                dYValue2 = modMathUtils.StartArcY(hubPtr, 0)
            ElseIf g_oDXFReader.Entities.Item(hubPtr).EntityType = "ELLIPSE" Then
                dXValue2 = modMathUtils.StartEllipseX(hubPtr)
                dYValue2 = modMathUtils.StartEllipseY(hubPtr)
            End If

            dPts = modMathUtils.Bar_Points(dXvalue, dCurYTop, dXValue2, dYValue2)

            dXsQuad = dPts(0, 0)
            dYsQuad = dPts(1, 0)
            dXeQuad = dPts(0, 1)
            dYeQuad = dPts(1, 1)
            dXstar1 = dPts(0, 2)
            dYstar1 = dPts(1, 2)
            dXstar2 = dPts(0, 3)
            dYstar2 = dPts(1, 3)
            g_cTGData.CreateBarsHVA(dXsQuad, dYsQuad, dXeQuad, dYeQuad, dXstar1, dYstar1, dXstar2, dYstar2, BarWorkTypes.DoubleVBar)
            ' For the right side the pattern 13 bar starts from the end pair of points and lists
            ' its bottom footprint + then -, the reverse of the left side's order.
            If temp(1) = 13 Then
                dXsQuad = dPts(0, 2)
                dYsQuad = dPts(1, 2)
                dXeQuad = dPts(0, 3)
                dYeQuad = dPts(1, 3)
                dXstar1 = (dLeft + dRight) * 0.5 + dBarSize2 * dWRatio
                dYstar1 = m_dLightBottom
                dXstar2 = (dLeft + dRight) * 0.5 - dBarSize2 * dWRatio
                dYstar2 = m_dLightBottom
                g_cTGData.CreateBarsHVA(dXsQuad, dYsQuad, dXeQuad, dYeQuad, dXstar1, dYstar1, dXstar2, dYstar2, BarWorkTypes.DoubleVBar)
            End If
        End If
        Return True
ErrorHandler:
        ' Same recovery as DoSectorVerticalBars: retry when ErrMustStop asks for it, otherwise log
        ' and return False.
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.Do_SectSpokes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Return False
    End Function


End Class
