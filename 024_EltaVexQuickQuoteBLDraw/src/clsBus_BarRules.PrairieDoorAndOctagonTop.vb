' Draws grille bars inside arched, radius-headed and octagon-topped window openings and hands each
' bar to g_cTGData or DrawBarSegment. Each routine picks an opening with SetCurrDLO, usually
' recomputes its lites with DoLiteBreaks, and then reads the shared lite bounds (m_dLightLeft,
' m_dLightRight, m_dLightTop, m_dLightBottom) and column/row counts, so those calls must come
' before any coordinate is computed. Boundary entities come from the pointer fields of g_DLOData
' and are read as DXF lines, arcs or ellipses to find where bars meet curved or slanted edges. A
' bar is described by its two long edges, one bar width (g_dCurrentBarSize) apart, and paired arc
' edges are linked with SaveBarPartnership. The Prairie routines share one error pattern that
' either retries the failing statement or reports it through ErrorIn.
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31
Imports WW.Cad.Model.Entities

Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' Draws back-type vertical bars for two- and three-lite line and special windows, each rising
    ''' from the lite bottom to a curved head. With matchHubs and a hub list, bars are paired with
    ''' every second hub's arc or ellipse end points, and then an optional centre bar or a set of
    ''' bars following a circle is added. Otherwise the bars are spaced evenly between startX and
    ''' endX and all stop at one height. Every created bar is deselected right after it is drawn.
    ''' </summary>
    Private Sub DrawVerticalBarsInRadius(ByVal startX As Double, ByVal endX As Double, ByVal matchHubs As Boolean, ByVal hubs As List(Of Integer))

        ' please refer to the conspec written for this update

        Dim lRight As Integer = 0
        Dim lLeft As Integer = 0
        Dim lTop As Integer = 0
        Dim lBottom As Integer = 0
        Dim lLitesWide As Integer = 0
        Dim dBarRadius As Double = 0.0#
        Dim lAddedBar As Integer = 0
        Dim dHorizSpace As Double = 0.0#
        Dim dVertSpace As Double = 0.0#
        Dim dX As Double = 0.0#
        Dim dX1 As Double
        Dim dY1 As Double
        Dim dX2 As Double
        Dim dY2 As Double
        Dim lTargetHub As Integer
        Dim dY As Double
        Dim dCircleCenterY As Double

        SetCurrDLO(0)

        ' Pointers come from opening 0. lTop supplies the circle centre in the hub path, and lLeft
        ' supplies the flat-top height in the even-spacing path.
        With g_DLOData(0)
            lRight = .ptr_Right
            lLeft = .ptr_Left
            lTop = .ptr_Top
            lBottom = .ptr_Bottom

        End With

        ' lLitesWide starts as the lite count and becomes the count of dividing bars. Three lites
        ' give 2 bars, two lites give 1, and one lite also stays 1. Zero or negative exits at the
        ' next check.
        lLitesWide = g_clsLineItems(g_sKeyName).LitesWA
        ' Half a bar width, used to turn the lite midpoint into the left edge of a centred bar.
        dBarRadius = g_dCurrentBarSize / 2.0#

        If lLitesWide > 1 Then lLitesWide -= 1

        If lLitesWide <= 0 Then Exit Sub

        ' Only these three window types get bars here; any other type returns without drawing.
        Select Case g_WinType
            Case WindowTypes.wtLine2, WindowTypes.wtSpecial2, WindowTypes.wtLine3

                If matchHubs And (Not hubs Is Nothing) Then

                    ' Because / is floating-point division in VB, hubs.Count / 2 * 2 evaluates to
                    ' hubs.Count. The branch therefore runs when the bar count equals the hub
                    ' count, exceeds it by one, or the first hub lies in the sector. For example,
                    ' with 4 hubs an lLitesWide of 4 or 5 matches.
                    If lLitesWide = (hubs.Count / 2 * 2) OrElse lLitesWide = (hubs.Count / 2 * 2 + 1) OrElse (hubs.Count > 0 AndAlso IsHubInSector(hubs(0))) Then

                        Dim dArc_End_Y As Double = 0.0#
                        Dim dArc_End_X As Double = 0.0#
                        Dim dArc_Start_X As Double = 0.0#
                        Dim lFromHub As Integer = 0
                        Dim iAddedBarTopID As Integer


                        ' Indices 0, 2, 4… each give one pair of bars: one at the curve's end X
                        ' and one a bar width left of its start X. Both rise from m_dLightBottom
                        ' to the curve's end Y. An entity that is neither ARC nor ELLIPSE keeps
                        ' the previous iteration's values.
                        For lBar As Integer = 0 To hubs.Count - 1 Step 2

                            lFromHub = hubs(lBar)

                            If g_oDXFReader.Entities(lFromHub).EntityType = "ARC" Then
                                dArc_End_Y = EndArcY(lFromHub)
                                dArc_End_X = EndArcX(lFromHub)
                                dArc_Start_X = StartArcX(lFromHub) - g_dCurrentBarSize
                            ElseIf g_oDXFReader.Entities(hubs(lBar)).EntityType = "ELLIPSE" Then
                                dArc_End_Y = EndEllipseY(lFromHub)
                                dArc_End_X = EndEllipseX(lFromHub)
                                dArc_Start_X = StartEllipseX(lFromHub) - g_dCurrentBarSize
                            End If

                            ' DrawBarSegment returns the new bar's id, which is used at once to
                            ' deselect that bar.
                            iAddedBarTopID = DrawBarSegment(m_dLightBottom, dArc_End_Y, dArc_End_X, BarWorkTypes.BAR_BACK)
                            g_cTGData.DeselectBar(iAddedBarTopID)

                            iAddedBarTopID = DrawBarSegment(m_dLightBottom, dArc_End_Y, dArc_Start_X, BarWorkTypes.BAR_BACK)
                            g_cTGData.DeselectBar(iAddedBarTopID)

                        Next lBar

                        ' When there is one more bar than hubs, the extra bar is centred in the
                        ' lite, since the midpoint minus half a bar width gives its left edge. It
                        ' stops at the end Y left by the last hub processed.
                        If lLitesWide = (hubs.Count / 2 * 2 + 1) Then
                            lAddedBar = DrawBarSegment(m_dLightBottom, dArc_End_Y, (m_dLightLeft + m_dLightRight) * 0.5 - dBarRadius, BarWorkTypes.BAR_BACK)
                            g_cTGData.DeselectBar(lAddedBar)
                        ElseIf IsHubInSector(FindOuterHub(hubs)) And (lLitesWide > 2) Then

                            'more bars?

                            CalculateVerticalBarWorkInformation(startX, endX, lLitesWide - 2, dHorizSpace, dVertSpace)

                            ' Reached when the outer hub lies in the sector and there are more
                            ' than two bars. The lLitesWide - 2 middle bars are spaced across
                            ' startX..endX, and their tops follow a circle whose radius is the
                            ' outer hub's radius.
                            dX2 = 0.0#
                            dY2 = 0.0#
                            lTargetHub = FindOuterHub(hubs)
                            dCircleCenterY = 0.0#
                            dY = 0.0#

                            ' dY2 stays 0 when FindOuterHub returns 0, which makes every height
                            ' below come from a zero-radius circle.
                            If lTargetHub <> 0 Then dY2 = GetEntityInfoDouble(lTargetHub, EntityInfoTypes.entR)

                            ' dX1 acts as the circle's centre X in the loop, and the magnitude of
                            ' dY1 is subtracted from each bar height.
                            dX1 = GetEntityInfoDouble(lTop, EntityInfoTypes.entX1)
                            dY1 = GetEntityInfoDouble(lTop, EntityInfoTypes.entY1)
                            dX2 = GetEntityInfoDouble(lTop, EntityInfoTypes.entR)

                            dCircleCenterY = dX2 - dY2 - g_dCurrentBarSize

                            For lBar As Integer = 1 To lLitesWide - 2

                                ' Bar n sits n steps of (gap + bar width) right of startX. For
                                ' example, startX 10, gap 8 and bar 1 give 19, 28 and so on.
                                dX = startX + (dVertSpace + g_dCurrentBarSize) * lBar

                                ' Both branches square the same horizontal distance, so they give
                                ' the same height, sqrt(r² - dx²). With r 20 and dx 12, dY is 16,
                                ' and the bar then ends at 16 - |dY1| - bar width. If dx exceeds
                                ' r, Math.Sqrt returns NaN instead of raising an error.
                                If dX > dX1 Then ' right of top arc center
                                    dY = Math.Sqrt(Math.Pow(dY2, 2) - Math.Pow(Math.Abs(dX - dX1), 2))
                                Else ' left of top arc center
                                    dY = Math.Sqrt(Math.Pow(dY2, 2) - Math.Pow(Math.Abs(dX1 - dX), 2))
                                End If

                                lAddedBar = DrawBarSegment(m_dLightBottom, dY - Math.Abs(dY1) - g_dCurrentBarSize, dX, BarWorkTypes.BAR_BACK)
                                g_cTGData.DeselectBar(lAddedBar)

                            Next lBar

                        End If
                    End If

                ElseIf g_clsLineItems(g_sKeyName).LitesWA > 1 Then

                    ' Used when hubs are not matched and the item has more than one lite.
                    ' lLitesWide bars are spaced evenly and all end at the left entity's Y2, so
                    ' every bar has the same height.
                    CalculateVerticalBarWorkInformation(startX, endX, lLitesWide, dHorizSpace, dVertSpace)


                    For lBar As Integer = 1 To lLitesWide

                        dX = startX + (dVertSpace + g_dCurrentBarSize) * lBar
                        lAddedBar = DrawBarSegment(m_dLightBottom, GetEntityInfoDouble(lLeft, EntityInfoTypes.entY2), dX, BarWorkTypes.BAR_BACK)
                        g_cTGData.DeselectBar(lAddedBar)

                    Next lBar

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Draws prairie bars in two openings, with every bar inset dDistFromSide from the lite edges.
    ''' Opening 0 has an arched head: it gets two side bars whose tops meet the head arc, a bottom
    ''' horizontal, and a pair of arc edges copying the head. Opening 2 gets a rectangular frame of
    ''' four bars.
    ''' </summary>
    Private Sub DrawPrairie_DHHS(ByVal dloInfo() As Object)

        On Error GoTo ErrHandler

        Dim lBottomArc As Integer = 0
        Dim lBottomArc2 As Integer = 0
        Dim lLeftArc As Integer = 0
        Dim lLeftArc2 As Integer = 0
        Dim lRightArc As Integer = 0
        Dim lRightArc2 As Integer = 0
        Dim lTopArc As Integer = 0
        Dim lTopArc2 As Integer = 0

        Dim lX1Top As Double = 0.0#
        Dim lX1Bottom As Double = 0.0#
        Dim lY1Top As Double = 0.0#
        Dim lY1Bottom As Double = 0.0#
        Dim lX2Top As Double = 0.0#
        Dim lX2Bottom As Double = 0.0#
        Dim lY2Top As Double = 0.0#
        Dim lY2Bottom As Double = 0.0#

        Dim dCenterX As Double = 0.0#
        Dim dCenterY As Double = 0.0#
        Dim lRightOfArc As Double = 0.0#
        Dim lLeftOfArc As Double = 0.0#
        Dim dDefault As Double = 0.0#
        Dim dDefault2 As Double = 0.0#
        Dim dArcRadius As Double = 0.0#
        Dim dArcStart As Double = 0.0#
        Dim dArcEnd As Double = 0.0#

        Dim dDistFromSide As Double = 0.0# 'sides bar to circle bar distance
        Dim dBarSize As Double = 0.0#
        Dim dShape As Double

        'round off the decimals so comparison wont be as messed
        dBarSize = RndDbl(g_dCurrentBarSize, 3)
        dShape = CDbl(dloInfo(0))

        ' dloInfo(0) sets the inset. A zero or negative value falls back to 2.0, and a value CDbl
        ' cannot convert goes to ErrHandler.
        If dShape > 0 Then
            dDistFromSide = dShape
        Else
            dDistFromSide = 2.0
        End If

        Dim topId As Integer
        Dim rightId As Integer
        With g_DLOData(0)
            lTopArc = .ptr_Top
            lTopArc2 = .ptr_Top2
            lRightArc = .ptr_Right
            lRightArc2 = .ptr_Right2
            lBottomArc = .ptr_Bottom
            lBottomArc2 = .ptr_Bottom2
            lLeftArc = .ptr_Left
            lLeftArc2 = .ptr_Left2
        End With

        SetCurrDLO(0)
        DoLiteBreaks(0)
        ' Nothing is drawn in the opening when its lite breaks give zero columns or zero rows.
        If m_lLitesWideA > 0 AndAlso m_lLitesHighA > 0 Then

            'left vertical bars
            lX1Top = GetLineEntity(lLeftArc).Start.X + dDistFromSide
            lX1Bottom = lX1Top
            lY1Bottom = m_dLightBottom
            'get the y values
            With GetArcEntity(lTopArc)
                dArcRadius = .Radius
                dCenterX = .Center.X
                dCenterY = .Center.Y
            End With

            ' Each edge's top is the upper crossing of its vertical line with the head circle, cy
            ' + sqrt(r² - (cx - x)²). With r 30, cx 0, cy 10 and x -18, the top is 10 + 24 = 34.
            ' The second edge, a bar width further in, gets its own height so the bar's top
            ' follows the curve.
            lY1Top = dCenterY + Math.Sqrt((dArcRadius ^ 2) - ((dCenterX - lX1Top) ^ 2))
            lX2Top = lX1Top + dBarSize
            lX2Bottom = lX2Top
            lY2Bottom = lY1Bottom
            lY2Top = dCenterY + Math.Sqrt((dArcRadius ^ 2) - ((dCenterX - lX2Top) ^ 2))

            ' CreateBarsHVA takes the bar's two long edges, each as a top point followed by a
            ' bottom point. Side bars use BAR_BACK and horizontals use BAR_MIDDLE.
            g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                    lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                    BarWorkTypes.BAR_BACK)


            'right vertical bars
            lX1Top = GetLineEntity(lRightArc).Start.X - dDistFromSide
            lX1Bottom = lX1Top
            lY1Bottom = m_dLightBottom
            With GetArcEntity(lTopArc)
                dArcRadius = .Radius
                dCenterX = .Center.X
                dCenterY = .Center.Y
            End With

            ' This mirrors the left bar. x is measured in from the right line's start, and the
            ' second edge lies a bar width further left.
            lY1Top = dCenterY + Math.Sqrt((dArcRadius ^ 2) - ((lX1Top - dCenterX) ^ 2))
            lX2Top = lX1Top - dBarSize
            lX2Bottom = lX2Top
            lY2Bottom = lY1Bottom
            lY2Top = dCenterY + Math.Sqrt((dArcRadius ^ 2) - ((lX2Top - dCenterX) ^ 2))

            g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                    lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                    BarWorkTypes.BAR_BACK)

            'horizontal bars
            lX1Top = m_dLightLeft
            lX1Bottom = m_dLightRight
            ' The horizontal bar's lower edge sits dDistFromSide above the lite bottom, and its
            ' upper edge is one bar width higher. The "Top" names hold its left end and the
            ' "Bottom" names hold its right end.
            lY1Top = m_dLightBottom + dDistFromSide
            lY1Bottom = lY1Top
            lX2Top = lX1Top
            lX2Bottom = lX1Bottom
            lY2Top = lY1Top + dBarSize
            lY2Bottom = lY2Top

            g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                    lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                    BarWorkTypes.BAR_MIDDLE)


            'curve parts
            With GetArcEntity(lTopArc)
                dArcRadius = .Radius
                dCenterX = .Center.X
                dCenterY = .Center.Y
                dArcStart = .StartAngle
                dArcEnd = .EndAngle
            End With

            ' StartArcX and EndArcX give the X of the head arc's ends. When the arc reaches past
            ' the lite, its angles are replaced so the arc bar stops at the lite sides.
            lRightOfArc = StartArcX(lTopArc, dDefault)
            lLeftOfArc = EndArcX(lTopArc, dDefault2)

            If lRightOfArc > m_dLightRight Then
                ' The new start angle is where the circle's x equals the lite right, in radians.
                ' For example, cx 0, r 10 and right 6 give arccos(0.6) ≈ 0.927. The end angle
                ' mirrors this on the left as π minus the same form.
                dArcStart = ArcCosine(Math.Abs(dCenterX - m_dLightRight) / dArcRadius, AngleMeasurement.amRadians)
            End If

            If lLeftOfArc < m_dLightLeft Then
                dArcEnd = Math.PI - ArcCosine(Math.Abs(dCenterX - m_dLightLeft) / dArcRadius, AngleMeasurement.amRadians)
            End If

            ' Both arc edges keep the head radius and angles, and only their centres drop, by the
            ' inset and by the inset plus one bar width. This makes them shifted copies of the
            ' head, not concentric arcs. Partnering joins them into one bar.
            topId = g_cTGData.CreateArc(dCenterX, dCenterY - dDistFromSide, dArcStart, dArcEnd, dArcRadius, True, True, False)

            rightId = g_cTGData.CreateArc(dCenterX, dCenterY - dDistFromSide - dBarSize, dArcStart, dArcEnd, dArcRadius, True, True, False)
            g_cTGData.SaveBarPartnership(topId, rightId)

        End If

        ' Opening 2 is treated as rectangular: after its own lite breaks, its four bars use only
        ' the lite bounds.
        SetCurrDLO(2)
        DoLiteBreaks(2)


        If m_lLitesWideA > 0 AndAlso m_lLitesHighA > 0 Then

            'left

            lX1Top = m_dLightLeft + dDistFromSide
            lX1Bottom = lX1Top
            lY1Top = m_dLightTop
            lY1Bottom = m_dLightBottom
            lX2Top = lX1Top + dBarSize
            lX2Bottom = lX2Top
            lY2Top = lY1Top
            lY2Bottom = lY1Bottom

            g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                    lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                    BarWorkTypes.BAR_BACK)


            'right

            lX1Top = m_dLightRight - dDistFromSide
            lX1Bottom = lX1Top
            lY1Top = m_dLightTop
            lY1Bottom = m_dLightBottom
            lX2Top = lX1Top - dBarSize
            lX2Bottom = lX2Top
            lY2Top = lY1Top
            lY2Bottom = lY1Bottom

            g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                    lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                    BarWorkTypes.BAR_BACK)

            'horizontal top

            lX1Top = m_dLightLeft
            lX1Bottom = m_dLightRight
            ' The top bar's edges run downward from the lite top, at the inset and then at the
            ' inset plus one bar width.
            lY1Top = m_dLightTop - dDistFromSide
            lY1Bottom = lY1Top
            lX2Top = lX1Top
            lX2Bottom = lX1Bottom
            lY2Top = lY1Top - dBarSize
            lY2Bottom = lY2Top

            g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                    lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                    BarWorkTypes.BAR_MIDDLE)

            'horizontal bottom

            lX1Top = m_dLightLeft
            lX1Bottom = m_dLightRight
            lY1Top = m_dLightBottom + dDistFromSide
            lY1Bottom = lY1Top
            lX2Top = lX1Top
            lX2Bottom = lX1Bottom
            lY2Top = lY1Top + dBarSize
            lY2Bottom = lY2Top

            g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                    lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                    BarWorkTypes.BAR_MIDDLE)

        End If

        Exit Sub

    ' ErrMustStop chooses the path. Resume re-executes the statement that raised the error;
    ' otherwise ErrorIn reports it under this routine's name and the Sub ends.
    ErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.DrawPrairie_DHHS", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub


    ''' <summary>
    ''' Draws prairie bars in every opening flagged with ArcFlg and skips all other openings. Each
    ''' flagged opening gets two side bars topped by the head arc, a bottom horizontal, and a pair
    ''' of arc edges concentric with the head. The side bars are left out when the opening has
    ''' exactly one column.
    ''' </summary>
    Private Sub DrawPrairie_RDoor(ByVal dloInfo() As Object)

        On Error GoTo ErrHandler

        Dim lBottomArc As Integer = 0
        Dim lLeftArc As Integer = 0
        Dim lRightArc As Integer = 0
        Dim lTopArc As Integer = 0

        Dim lX1Top As Double = 0.0#
        Dim lX1Bottom As Double = 0.0#
        Dim lY1Top As Double = 0.0#
        Dim lY1Bottom As Double = 0.0#
        Dim lX2Top As Double = 0.0#
        Dim lX2Bottom As Double = 0.0#
        Dim lY2Top As Double = 0.0#
        Dim lY2Bottom As Double = 0.0#

        Dim dCenterX As Double = 0.0#
        Dim dCenterY As Double = 0.0#

        Dim dTemp1 As Double = 0.0#
        Dim dTemp2 As Double = 0.0#
        Dim dTemp3 As Double = 0.0#
        Dim dTemp4 As Double = 0.0#

        Dim dArcRadius As Double = 0.0#
        Dim dUseRadius As Double = 0.0#

        Dim dDistFromSide As Double = 0.0# 'sides bar to circle bar distance
        Dim dBarSize As Double = 0.0#

        Dim iDLO As Integer = 0
        Dim iUseBar As Boolean = False

        Dim dShape As Double
        Dim bIsArcType As Boolean
        Dim oArc As DxfArc
        Dim lOuterArc As Integer
        Dim lInnerArc As Integer

        'round up the decimals so comparison wont be as messed
        dBarSize = RndDbl(g_dCurrentBarSize, 3)
        dShape = CDbl(dloInfo(0))

        If dShape > 0 Then
            dDistFromSide = dShape
        Else
            dDistFromSide = 2.0
        End If

        bIsArcType = False

        For iDLO = 0 To g_DLOData.Count - 1

            With g_DLOData(iDLO)
                lTopArc = .ptr_Top
                lRightArc = .ptr_Right
                lBottomArc = .ptr_Bottom
                lLeftArc = .ptr_Left
                bIsArcType = .ArcFlg

            End With

            ' Each arched opening is selected and its lite breaks recomputed before its bounds are
            ' read.
            If bIsArcType = False Then Continue For

            SetCurrDLO(iDLO)
            DoLiteBreaks(iDLO)

            ' Only exactly one column drops the side bars; the horizontal and the arc bars are
            ' drawn regardless.
            If m_lLitesWideA = 1 Then 'only one column
                iUseBar = False
            Else
                iUseBar = True
            End If

            'left
            lX1Top = GetLineEntity(lLeftArc).Start.X + dDistFromSide
            lX1Bottom = lX1Top
            lY1Bottom = m_dLightBottom
            oArc = GetArcEntity(lTopArc)
            ' If the top entity is not an arc, the radius and centre from the previous opening are
            ' kept, or zero on the first opening.
            If oArc IsNot Nothing Then
                With oArc
                    dArcRadius = .Radius
                    dCenterX = .Center.X
                    dCenterY = .Center.Y
                End With
            End If

            lY1Top = dCenterY + Math.Sqrt((dArcRadius ^ 2) - ((dCenterX - lX1Top) ^ 2))
            lX2Top = lX1Top + dBarSize
            lX2Bottom = lX2Top
            lY2Bottom = lY1Bottom
            lY2Top = dCenterY + Math.Sqrt((dArcRadius ^ 2) - ((dCenterX - lX2Top) ^ 2))

            If iUseBar = True Then
                g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                        lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                        BarWorkTypes.BAR_BACK)
            End If

            'right
            lX1Top = GetLineEntity(lRightArc).Start.X - dDistFromSide
            lX1Bottom = lX1Top
            lY1Bottom = m_dLightBottom

            ' The right side bar reuses the arc read for the left bar.
            lY1Top = dCenterY + Math.Sqrt((dArcRadius ^ 2) - ((lX1Top - dCenterX) ^ 2))
            lX2Top = lX1Top - dBarSize
            lX2Bottom = lX2Top
            lY2Bottom = lY1Bottom
            lY2Top = dCenterY + Math.Sqrt((dArcRadius ^ 2) - ((lX2Top - dCenterX) ^ 2))

            If iUseBar = True Then
                g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                        lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                        BarWorkTypes.BAR_BACK)
            End If

            'horizontal
            lX1Top = m_dLightLeft
            lX1Bottom = m_dLightRight
            lY1Top = m_dLightBottom + dDistFromSide
            lY1Bottom = lY1Top
            lX2Top = lX1Top
            lX2Bottom = lX1Bottom
            lY2Top = lY1Top + dBarSize
            lY2Bottom = lY2Top

            g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                    lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                    BarWorkTypes.BAR_MIDDLE)

            'outer arc bar
            dArcRadius -= dDistFromSide
            ' Unlike DrawPrairie_DHHS, these arc edges are concentric with the head. The outer
            ' edge uses the head radius minus the inset, and the inner edge is a further bar width
            ' smaller. Their endpoints are taken at the lite left and right.
            dTemp1 = m_dLightLeft
            dTemp2 = m_dLightRight
            ' dTemp3 is r² - dx² at the lite left, and a negative value keeps Math.Sqrt away from
            ' a point the circle never reaches. For example, a head radius of 20 with inset 2
            ' gives 18, and with cx 0 and left -10 that is 324 - 100 = 224, so y = cy + 14.97.
            dTemp3 = Math.Pow(dArcRadius, 2) - Math.Pow(dCenterX - dTemp1, 2)

            If dTemp3 < 0 Then
                'end lies outside the circle
                dUseRadius = GetArcEntity(lTopArc).Radius
                ' When the left end misses, both endpoints drop to cy minus the inset and the full
                ' head radius is passed; the right end is not checked.
                dTemp3 = dCenterY - dDistFromSide
                dTemp4 = dTemp3
            Else
                dUseRadius = dArcRadius
                dTemp3 = dCenterY + Math.Sqrt(dTemp3)
                dTemp4 = Math.Pow(dArcRadius, 2) - Math.Pow(dTemp2 - dCenterX, 2)
                ' If the left end hits but the right end misses, only the right endpoint falls
                ' back to cy minus the inset and the full head radius is used. The left endpoint
                ' keeps its circle value.
                If dTemp4 < 0 Then
                    'end lies outside the circle
                    dUseRadius = GetArcEntity(lTopArc).Radius
                    dTemp4 = dCenterY - dDistFromSide
                Else
                    dUseRadius = dArcRadius
                    dTemp4 = dCenterY + Math.Sqrt(dTemp4)
                End If
            End If

            ' This CreateArc call passes two endpoints and a radius, not the centre and angles
            ' used in DrawPrairie_DHHS.
            lOuterArc = g_cTGData.CreateArc(dTemp1, dTemp3, dTemp2, dTemp4, dUseRadius, False, True, False)

            'inner arc bar
            dArcRadius -= dBarSize
            ' The inner edge repeats the same checks with a radius one bar width smaller. Its
            ' fallback height is lowered by the inset plus one bar width.
            dTemp3 = Math.Pow(dArcRadius, 2) - Math.Pow(dCenterX - dTemp1, 2)

            If dTemp3 < 0 Then
                'end lies outside the circle
                dUseRadius = GetArcEntity(lTopArc).Radius
                dTemp3 = dCenterY - dDistFromSide - dBarSize
                dTemp4 = dTemp3
            Else
                dUseRadius = dArcRadius
                dTemp3 = dCenterY + Math.Sqrt(dTemp3)
                dTemp4 = Math.Pow(dArcRadius, 2) - Math.Pow(dTemp2 - dCenterX, 2)
                If dTemp4 < 0 Then
                    'end lies outside the circle
                    dUseRadius = GetArcEntity(lTopArc).Radius
                    dTemp4 = dCenterY - dDistFromSide - dBarSize
                Else
                    dUseRadius = dArcRadius
                    dTemp4 = dCenterY + Math.Sqrt(dTemp4)
                End If
            End If

            lInnerArc = g_cTGData.CreateArc(dTemp1, dTemp3, dTemp2, dTemp4, dUseRadius, False, True, False)

            ' Pairing the outer and inner edges makes them the two sides of one arc bar.
            g_cTGData.SaveBarPartnership(lOuterArc, lInnerArc)


        Next iDLO

        Exit Sub

    ErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.DrawPrairie_RDoor", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Draws prairie bars for opening 0, whose upper corners are slanted lines, with every bar
    ''' inset dDistFromSide and created as BAR_ANGLE_LEFT. The bars are a top horizontal clipped to
    ''' both slanted lines, a bottom horizontal, two side verticals topped where they meet the
    ''' slanted lines, and two bars parallel to the slanted corners. It calls SetCurrDLO without
    ''' DoLiteBreaks.
    ''' </summary>
    Private Sub DrawPrairie_OctagonTop(ByVal dloInfo() As Object)

        On Error GoTo ErrHandler

        Dim lBottomArc As Integer = 0
        Dim lBottomArc2 As Integer = 0
        Dim lLeftArc As Integer = 0
        Dim lLeftArc2 As Integer = 0
        Dim lRightArc As Integer = 0
        Dim lRightArc2 As Integer = 0
        Dim lTopArc As Integer = 0
        Dim lTopArc2 As Integer = 0

        Dim lX1Top As Double = 0.0#
        Dim lX1Bottom As Double = 0.0#
        Dim lY1Top As Double = 0.0#
        Dim lY1Bottom As Double = 0.0#
        Dim lX2Top As Double = 0.0#
        Dim lX2Bottom As Double = 0.0#
        Dim lY2Top As Double = 0.0#
        Dim lY2Bottom As Double = 0.0#

        Dim dTempX As Double = 0.0#
        Dim dTempY As Double = 0.0#

        Dim dDistFromSide As Double = 0.0# 'sides bar to circle bar distance
        Dim dBarSize As Double = 0.0#
        Dim dAngle As Double = 0.0# 'angle of the corner side
        Dim bIsImperial As Boolean = False

        Dim dX_to_Y As Double = 0.0#
        Dim dY_to_X As Double = 0.0#

        Dim dShape As Double

        'round off the decimals so comparison wont be as messed
        dBarSize = RndDbl(g_dCurrentBarSize, 3)
        dShape = CDbl(dloInfo(0))

        If dShape > 0 Then
            dDistFromSide = dShape
        Else
            dDistFromSide = 2.0
        End If

        SetCurrDLO(0)

        'get the array bits
        With g_DLOData(0)
            ' The left and right pointers are read below as line entities, the slanted corner
            ' sides.
            lTopArc = .ptr_Top
            lTopArc2 = .ptr_Top2
            lRightArc = .ptr_Right
            lRightArc2 = .ptr_Right2
            lBottomArc = .ptr_Bottom
            lBottomArc2 = .ptr_Bottom2
            lLeftArc = .ptr_Left
            lLeftArc2 = .ptr_Left2
        End With

        'top left/right

        lY1Top = m_dLightTop - dDistFromSide
        lY1Bottom = lY1Top


        With GetLineEntity(lLeftArc)
            ' The slanted line is intersected with a horizontal line at the bar's y that spans
            ' ±99999. The returned flag, held in bIsImperial, gates the X: if no intersection is
            ' found, the prior value (0 at first) stays.
            bIsImperial = GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, -99999.0#, lY1Top, 99999.0#, lY1Top, dTempX, dTempY)
        End With

        If bIsImperial = True Then
            lX1Top = dTempX
        End If

        With GetLineEntity(lRightArc)
            bIsImperial = GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, -99999.0#, lY1Top, 99999.0#, lY1Top, dTempX, dTempY)
        End With

        If bIsImperial = True Then
            lX1Bottom = dTempX
        End If

        'bottom left/right
        lY2Top = lY1Top - dBarSize
        ' The second edge is one bar width lower, so its ends are recomputed on the slanted lines
        ' at that height and the bar's ends follow the slope.
        lY2Bottom = lY2Top


        With GetLineEntity(lLeftArc)
            bIsImperial = GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, -99999.0#, lY2Top, 99999.0#, lY2Top, dTempX, dTempY)
        End With

        If bIsImperial = True Then
            lX2Top = dTempX
        End If

        With GetLineEntity(lRightArc)
            bIsImperial = GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, -99999.0#, lY2Top, 99999.0#, lY2Top, dTempX, dTempY)
        End With

        If bIsImperial = True Then
            lX2Bottom = dTempX
        End If

        ' For this horizontal bar the "Top" and "Bottom" point names hold its left and right ends.
        g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                BarWorkTypes.BAR_ANGLE_LEFT)

        'bottom
        lY1Top = m_dLightBottom + dDistFromSide
        lY1Bottom = lY1Top
        lX1Top = m_dLightLeft
        lX1Bottom = m_dLightRight
        lY2Top = lY1Top + dBarSize
        lY2Bottom = lY2Top
        lX2Top = m_dLightLeft
        lX2Bottom = m_dLightRight

        g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                BarWorkTypes.BAR_ANGLE_LEFT)

        'left side

        lX1Top = m_dLightLeft + dDistFromSide
        lX1Bottom = lX1Top
        lY1Bottom = m_dLightBottom

        With GetLineEntity(lLeftArc)
            ' Side bars use a vertical line at the bar's x, and the crossing with the slanted line
            ' gives each edge's top. The two edges therefore end at different heights that follow
            ' the slope.
            bIsImperial = GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, lX1Top, -99999.0#, lX1Top, 99999.0#, dTempX, dTempY)
        End With

        If bIsImperial = True Then
            lY1Top = dTempY
        End If

        lX2Top = lX1Top + dBarSize
        lX2Bottom = lX2Top
        lY2Bottom = m_dLightBottom

        With GetLineEntity(lLeftArc)
            bIsImperial = GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, lX2Top, -99999.0#, lX2Top, 99999.0#, dTempX, dTempY)
        End With

        If bIsImperial = True Then
            lY2Top = dTempY
        End If

        g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                BarWorkTypes.BAR_ANGLE_LEFT)

        'right side

        lX1Top = m_dLightRight - dDistFromSide
        lX1Bottom = lX1Top
        lY1Bottom = m_dLightBottom

        With GetLineEntity(lRightArc)
            bIsImperial = GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, lX1Top, -99999.0#, lX1Top, 99999.0#, dTempX, dTempY)
        End With

        If bIsImperial = True Then
            lY1Top = dTempY
        End If


        lX2Top = lX1Top - dBarSize
        lX2Bottom = lX2Top
        lY2Bottom = m_dLightBottom

        With GetLineEntity(lRightArc)
            bIsImperial = GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, lX2Top, -99999.0#, lX2Top, 99999.0#, dTempX, dTempY)
        End With

        If bIsImperial = True Then
            lY2Top = dTempY
        End If

        g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                BarWorkTypes.BAR_ANGLE_LEFT)

        'top corner bars
        'opposite, adjacent

        With GetLineEntity(lLeftArc)
            ' dAngle is the left line's slope in radians. Offsetting a line by a perpendicular
            ' distance d moves it d / cos(angle) vertically and d / sin(angle) horizontally, so at
            ' 45° with inset 2 both shifts are about 2.83. The start point moves down and the end
            ' point moves right, so the offset edge stays between the vertical through the start
            ' and the horizontal through the end.
            dAngle = ArcAngle(.Start.X, .Start.Y, .End.X, .End.Y, AngleMeasurement.amRadians)

            dX_to_Y = dDistFromSide / Math.Cos(dAngle)
            dY_to_X = dDistFromSide / Math.Sin(dAngle)

            lX1Top = .Start.X
            lY1Top = .Start.Y - dX_to_Y
            lX1Bottom = .End.X + dY_to_X
            lY1Bottom = .End.Y

            'additional bar +1 bar
            dX_to_Y = (dDistFromSide + dBarSize) / Math.Cos(dAngle)
            dY_to_X = (dDistFromSide + dBarSize) / Math.Sin(dAngle)

            ' The inner edge uses the inset plus one bar width and keeps the same start X and end
            ' Y, so the two edges are parallel.
            lX2Top = .Start.X
            lY2Top = .Start.Y - dX_to_Y
            lX2Bottom = .End.X + dY_to_X
            lY2Bottom = .End.Y
        End With

        g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                BarWorkTypes.BAR_ANGLE_LEFT)

        'then the opposite one
        With GetLineEntity(lRightArc)
            dAngle = ArcAngle(.Start.X, .Start.Y, .End.X, .End.Y, AngleMeasurement.amRadians)

            ' Absolute values make the right line's shifts independent of the sign of its cos and
            ' sin. Its start moves left and its end moves down, mirroring the left corner.
            dX_to_Y = Math.Abs(dDistFromSide / Math.Cos(dAngle))
            dY_to_X = Math.Abs(dDistFromSide / Math.Sin(dAngle))

            lX1Top = .Start.X - dY_to_X
            lY1Top = .Start.Y
            lX1Bottom = .End.X
            lY1Bottom = .End.Y - dX_to_Y

            dX_to_Y = Math.Abs((dDistFromSide + dBarSize) / Math.Cos(dAngle))
            dY_to_X = Math.Abs((dDistFromSide + dBarSize) / Math.Sin(dAngle))

            lX2Top = .Start.X - dY_to_X
            lY2Top = .Start.Y
            lX2Bottom = .End.X
            lY2Bottom = .End.Y - dX_to_Y
        End With

        g_cTGData.CreateBarsHVA(lX1Top, lY1Top, lX1Bottom, lY1Bottom,
                                lX2Top, lY2Top, lX2Bottom, lY2Bottom,
                                BarWorkTypes.BAR_ANGLE_LEFT)


        Exit Sub

    ErrHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.DrawPrairie_OctagonTop", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub


    ''' <summary>
    ''' Forwards to the three-argument DrawRadiusAristocrat overload with both flags set to True.
    ''' </summary>
    Private Sub DrawRadiusAristocrat(ByVal dloInfo() As Object)
        DrawRadiusAristocrat(dloInfo, True, True)
    End Sub


End Class
