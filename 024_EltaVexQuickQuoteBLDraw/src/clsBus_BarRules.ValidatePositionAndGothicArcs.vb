Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports WW.Math.Geometry

Partial Friend Class clsBus_BarRules

    Public Function ValidatePosition(ByVal barType As BarWorkTypes, ByVal tmpPoint1 As Double, ByVal tmpPoint2 As Double, ByVal location As Double, ByRef lineFlag As Boolean) As Double
        ' Turns a rule bar's centre into one of its edges: the top edge for HorizRule (centre plus
        ' half a bar) and the left edge for VertRule (centre minus half). For HorizRule tmpPoint1
        ' is the upper limit and tmpPoint2 the lower one; for VertRule tmpPoint1 is the left limit
        ' and tmpPoint2 the right one. On error it returns 0 after logging.
        On Error GoTo derp

        'sets the validation criterea and returns the validated "location" value if the
        'location is execeedingly close to another bar or the edge of the jamb
        Dim startOffsetCheck As Double = 0
        Dim stepOffsetValue As Double = 0
        Dim diffLocation As Double = 0
        Dim tmpReturnLocation As Double = 0
        Dim tmpBarHalf As Double = 0

        ' lineFlag stays True unless the bar had to be snapped to an edge.
        lineFlag = True
        ValidatePosition = 0

        'Get the location that is at the center of the first and second point
        'this will also be the center of the current bar based on the bar type
        tmpBarHalf = RndDbl((g_dCurrentBarSize / 2), 3)
        startOffsetCheck = (tmpPoint1 + tmpPoint2) * 0.5

        If startOffsetCheck < location Then
            startOffsetCheck = Math.Abs(startOffsetCheck - tmpPoint2)
        Else
            startOffsetCheck = startOffsetCheck + tmpPoint2
        End If

        'perform specific calcs during the appropriate time
        'for this bar type
        Select Case barType
            'Horizontal Rule
            Case BarWorkTypes.HorizRule
                If location >= startOffsetCheck Then
                    'negative offset is on the top
                    stepOffsetValue = RndDbl(tmpPoint1 - location - tmpBarHalf, 8)

                    ' 2 is the least clearance kept between the bar edge and tmpPoint1. Below it
                    ' the bar is snapped 2 in from the light top and lineFlag reports the move.
                    ' Example: tmpPoint1 30, location 29 and bar 0.75 give 30 - 29 - 0.375 =
                    ' 0.625, so the result is m_dLightTop - 2.
                    If stepOffsetValue < 2 Then
                        'then adjust the location to just below
                        'the line with the bar on top of everything
                        diffLocation = m_dLightTop - 2
                        lineFlag = False
                        ValidatePosition = diffLocation
                    Else
                        ValidatePosition = location + tmpBarHalf
                    End If
                ElseIf location < startOffsetCheck Then
                    'negative offset is on the bottom
                    stepOffsetValue = RndDbl(location - tmpPoint2 - tmpBarHalf, 8)

                    ' The same 2 clearance is checked against tmpPoint2 below. The snapped value
                    ' adds a full bar so that the lower edge, not the returned top edge, lands 2
                    ' above the light bottom.
                    If stepOffsetValue < 2 Then
                        'then adjust the location to just below
                        'the line with the bar on top of everything
                        diffLocation = m_dLightBottom + 2
                        lineFlag = False
                        ValidatePosition = diffLocation + g_dCurrentBarSize  'add one extra bar
                    Else
                        ValidatePosition = location + tmpBarHalf
                    End If
                End If

                'Vertical Rule
            Case BarWorkTypes.VertRule
                If location >= startOffsetCheck Then
                    'negative offset is on the right
                    'save the location of the bar before it has been adjusted
                    'to the rule, so the opposite bar can correctly be set
                    tmpReturnLocation = tmpPoint2 - 2

                    stepOffsetValue = (tmpPoint2 - location - tmpBarHalf)

                    ' This is the clearance to tmpPoint2 on the right. When snapped, a full bar is
                    ' taken off so the right edge lands 2 in from the light right while the left
                    ' edge is returned.
                    If stepOffsetValue < 2 Then
                        'then adjust the location to just below
                        'the line with the bar on top of everything
                        diffLocation = m_dLightRight - 2
                        lineFlag = False
                        ValidatePosition = diffLocation - g_dCurrentBarSize  'add one extra bar
                    Else
                        ValidatePosition = location - tmpBarHalf
                    End If
                ElseIf location < startOffsetCheck Then
                    'negative offset is on the left
                    stepOffsetValue = (location - tmpPoint1 - tmpBarHalf)

                    If stepOffsetValue < 2 Then
                        'then adjust the location to just below
                        'the line with the bar on top of everything
                        diffLocation = m_dLightLeft + 2
                        lineFlag = False
                        ValidatePosition = diffLocation
                    Else
                        ValidatePosition = location - tmpBarHalf
                    End If
                End If
        End Select

        ' A result of exactly 0 falls back to the raw location. So bar types other than the two
        ' rules, and any branch that happens to compute 0, return location unchanged.
        If ValidatePosition = 0 Then ValidatePosition = location
        Exit Function
derp:

        ' Resume re-runs the statement that raised the error. Otherwise the error is logged and 0
        ' is returned.
        If ErrMustStop() Then Resume

        ErrorIn("clsBus_BarRules.ValidatePosition")

        Return 0
    End Function

    ''' <summary>
    ''' Reflects a Y across the middle of the current light: its distance from the bottom is
    ''' measured down from the top. Example: bottom 10, top 50 and point 14 give 46. Abs makes a
    ''' point below the bottom mirror the same as one equally far above it.
    ''' </summary>
    Private Function MirrorYPoint(ByVal point As Double) As Double
        Dim dDiff As Double = 0

        'sets the locations of the bars for the new mirror bar that
        'is to be created.
        dDiff = Math.Abs(point - m_dLightBottom)
        Return m_dLightTop - dDiff
    End Function

    ''' <summary>
    ''' Draws one gothic bar as two arcs half a bar apart, from (p2x, p2y) to (p1x, p1y), then pairs
    ''' them as one bar.
    ''' </summary>
    Private Sub DrawGothicArc(ByVal high As Integer, ByVal p1x As Double, ByVal p1y As Double, ByVal p2x As Double, ByVal p2y As Double, ByVal dloIndex As Integer, ByVal hwRatio As Double)
        On Error GoTo derp

        Dim lLineIndex As Integer
        Dim lArcA As Integer
        Dim lArcB As Integer

        Dim dAcuteSiteAngle As Double = 0.0
        Dim dP1X As Double = 0
        Dim dP1Y As Double = 0
        Dim dP2X As Double = 0
        Dim dP2Y As Double = 0
        Dim dBarHalf As Double = 0

        ' The ratio is capped at 2, so the sweep angle is at most 120 (60 x 2).
        If hwRatio > 2 Then hwRatio = 2

        'this function draws half of the gothic window
        'it then reflects that information for the other side
        'only facory bars are drawn here, so I can control which values widths
        'need to be set to what.
        '
        'figure out what to set the Arc Site Angle to based on the height of the
        'the window
        Select Case high
            ' The base angle falls by 5 per step of high, from 60 at 1 to 30 at 7. Any other
            ' value, including 0 or more than 7, uses 30. Example: high 3 with ratio 1.5 gives 75.
            Case 1
                dAcuteSiteAngle = 60
                dAcuteSiteAngle = dAcuteSiteAngle * hwRatio
            Case 2
                dAcuteSiteAngle = 55
                dAcuteSiteAngle = dAcuteSiteAngle * hwRatio
            Case 3
                dAcuteSiteAngle = 50
                dAcuteSiteAngle = dAcuteSiteAngle * hwRatio
            Case 4
                dAcuteSiteAngle = 45
                dAcuteSiteAngle = dAcuteSiteAngle * hwRatio
            Case 5
                dAcuteSiteAngle = 40
                dAcuteSiteAngle = dAcuteSiteAngle * hwRatio
            Case 6
                dAcuteSiteAngle = 35
                dAcuteSiteAngle = dAcuteSiteAngle * hwRatio
            Case 7
                dAcuteSiteAngle = 30
                dAcuteSiteAngle = dAcuteSiteAngle * hwRatio
            Case Else
                dAcuteSiteAngle = 30
                dAcuteSiteAngle = dAcuteSiteAngle * hwRatio
        End Select

        dBarHalf = RndDbl((g_dCurrentBarSize / 2), 3)
        'offset the points by the amount of one full line width
        'to the left for the left bar.
        lLineIndex = GetDLOLine(dloIndex, p2x, p2y)
        'this line represents the bar on the left
        'make sure that all tmp vars have a valid value before using them
        'this point is set 1/2 ldw left of the linedata arc
        dP2X = p2x
        dP2Y = p2y
        dP1X = p1x
        dP1Y = p1y

        ' Both arcs are shifted only in X, left edge first, so they share the same Y ends.
        lArcA = g_cTGData.CreateArc((dP2X - dBarHalf), dP2Y, (dP1X - dBarHalf), dP1Y, dAcuteSiteAngle, False, True, False)
        lArcB = g_cTGData.CreateArc((dP2X + dBarHalf), dP2Y, (dP1X + dBarHalf), dP1Y, dAcuteSiteAngle, False, True, False)

        g_cTGData.SaveBarPartnership(lArcA, lArcB)
        Exit Sub
derp:

        If ErrMustStop() Then Resume

        ErrorIn("clsBus_BarRules.DrawGothicArc")
    End Sub
    ''' <summary>
    ''' Reads the lite counts from the current line item. LitesWA and LitesHA drive the round top
    ''' pattern, LitesHB the horizontal bars below it and LitesWB the vertical columns.
    ''' </summary>
    Private Sub DrawGothic_ExtHalfRnd()
        On Error GoTo derp
        'this pattern fits light openings with a half round top
        'set into holes cut into a rectangle. EXCLUSIVELY
        Dim dStart As Double = 0
        Dim dleftP1X As Double = 0
        Dim dleftP1Y As Double = 0
        Dim drightP1X As Double = 0
        Dim drightP1Y As Double = 0
        Dim dHalfBarWidth As Double = 0
        Dim dP2X As Double = 0
        Dim dP2Y As Double = 0
        Dim dLeftP2X As Double = 0
        Dim dLeftP2Y As Double = 0
        Dim dRightP2X As Double = 0
        Dim dRightP2Y As Double = 0
        Dim llIndex As Integer
        Dim lBarRndEnd As Integer
        Dim lBarRndStart As Integer
        Dim lBarRndCenter As Integer
        Dim tmpRndEntity As DxfArc = Nothing
        Dim lLeftTmp As Integer
        Dim lRightTmp As Integer
        Dim dDiff As Double = 0.0

        SetCurrDLO(0)

        With g_clsLineItems.Item(g_sKeyName)
            lBarRndStart = .LitesWA
            lBarRndEnd = .LitesWB
            lBarRndCenter = .LitesHA
            llIndex = .LitesHB
        End With

        'lop off the section of the lite which is to be the round
        tmpRndEntity = GetArcEntity(g_DLOData(0).ptr_Top)
        DrawGothicHalfRndPattern(tmpRndEntity, lBarRndCenter, lBarRndStart)

        'get the start Y of the left line of the DLO
        dStart = GetLineEntity(g_DLOData(0).ptr_Left).End.Y

        dHalfBarWidth = RndDbl((g_dCurrentBarSize / 2), 3)

        'draw the horizontal lines first
        If llIndex > 0 Then
            dleftP1X = m_dLightLeft
            drightP1X = m_dLightRight
            dLeftP2X = dleftP1X
            dRightP2X = drightP1X
            dDiff = (dStart - m_dLightBottom) / llIndex
            For lRightTmp = 0 To llIndex - 1
                dP2X = dStart - (lRightTmp * dDiff)
                ' dP2X holds a Y value here, and both ends of the rule get the same height.
                dP2Y = dP2X
                dLeftP2Y = dP2X - g_dCurrentBarSize
                dRightP2Y = dLeftP2Y

                g_cTGData.CreateBarsHVA(dleftP1X, dP2X, drightP1X, dP2Y, dLeftP2X, dLeftP2Y, dRightP2X, dRightP2Y, BarWorkTypes.HorizRule)
            Next
        End If

        'left line is handled, lets do the vertical pieces
        If lBarRndEnd > 0 Then
            dP2X = dStart
            dP2Y = dP2X
            dLeftP2Y = m_dLightBottom
            dRightP2Y = dLeftP2Y
            dDiff = (m_dLightRight - m_dLightLeft) / lBarRndEnd

            For lLeftTmp = 1 To lBarRndEnd - 1
                dleftP1X = (m_dLightLeft + (lLeftTmp * dDiff)) - dHalfBarWidth
                drightP1X = (m_dLightLeft + (lLeftTmp * dDiff)) + dHalfBarWidth
                dLeftP2X = dleftP1X
                dRightP2X = drightP1X

                g_cTGData.CreateBarsHVA(dleftP1X, dP2X, drightP1X, dP2Y, dLeftP2X, dLeftP2Y, dRightP2X, dRightP2Y, BarWorkTypes.ArcSegment)
            Next
        End If
        Exit Sub
derp:

        If ErrMustStop() Then Resume

        ErrorIn("clsBus_BarRules.DrawGothic_ExtHalfRnd")
    End Sub

    ''' <summary>
    ''' Full round lite: a ring one bar wide at the centre, plus twelve arcs between six points on
    ''' the ring and six on an outer circle. The points are spaced 60 degrees apart, starting on the
    ''' +X axis.
    ''' </summary>
    Private Sub DrawGothic_FullRnd()
        On Error GoTo derp

        Dim dOuterHorizLineWidth As Double = 0
        Dim dOuterVertLineWidth As Double = 0
        Dim dOuterCircleRadius As Double = 0
        Dim dInnerCircleRadius As Double = 0
        Dim dArcCenterX As Double = 0
        Dim dArcCenterY As Double = 0
        Dim dArcStartX As Double = 0
        Dim dArcStartY As Double = 0

        Dim dHalfBarWidth As Double = 0
        Dim ag(0 To 1, 0 To 5) As Double
        Dim ai(0 To 1, 0 To 5) As Double
        Dim dOuterCircleRadiusCenterX As Double = 0
        Dim dOuterCircleRadiusCenterY As Double = 0
        Dim dFullRadius As Double = 0
        Dim iTmpIndex As Integer = 0
        Dim bComplete As Boolean = False
        Dim lTmp As Integer = 0

        Dim CircleCenterX As Double = 0
        Dim CircleCenterY As Double = 0

        Dim listOfTempBars(12) As Integer

        'bar length on every light beside those straight above and below the
        'must be the same.


        dHalfBarWidth = RndDbl((g_dCurrentBarSize / 2), 3)

        SetCurrDLO(0)

        'ok, this drawing can be done without the CornerPositions Array.
        'we are using the old school ability to define the bar lines wrt the face of the jamb
        '
        'get the center of the DLO set so the original can be abandoned to where
        'the line work is going in the drawing
        dOuterCircleRadiusCenterX = (m_dLightLeft + m_dLightRight) * 0.5
        dOuterCircleRadiusCenterY = (m_dLightTop + m_dLightBottom) * 0.5

        CircleCenterX = dOuterCircleRadiusCenterX
        CircleCenterY = dOuterCircleRadiusCenterY

        dOuterHorizLineWidth = Math.Abs(m_dLightRight - m_dLightLeft)
        dOuterVertLineWidth = Math.Abs(m_dLightTop - m_dLightBottom)
        ' Both radii come from the light height only, not its width. Example: height 48 gives an
        ' outer radius of 24 and an inner radius of 10.
        dOuterCircleRadius = (dOuterVertLineWidth * 0.5)
        dInnerCircleRadius = dOuterCircleRadius / 2.4

        g_cTGData.CreateCircle(dOuterCircleRadiusCenterX, dOuterCircleRadiusCenterY, dInnerCircleRadius, bComplete)
        ' This circle is one bar size smaller, so the two circles form the edges of the ring bar.
        g_cTGData.CreateCircle(dOuterCircleRadiusCenterX, dOuterCircleRadiusCenterY, dInnerCircleRadius - g_dCurrentBarSize, bComplete)
        'fit "heart" pattern bars in, needs to adjust with Bar Size
        For lTmp = 0 To 5
            ' ag holds the six inner points and ai the six outer ones, with index k at k x 60
            ' degrees.
            ag(0, lTmp) = (dInnerCircleRadius * Math.Cos(lTmp * Math.PI / 3)) + CircleCenterX
            ag(1, lTmp) = (dInnerCircleRadius * Math.Sin(lTmp * Math.PI / 3)) + CircleCenterY
            ai(0, lTmp) = (dOuterCircleRadius * Math.Cos(lTmp * Math.PI / 3)) + CircleCenterX
            ai(1, lTmp) = (dOuterCircleRadius * Math.Sin(lTmp * Math.PI / 3)) + CircleCenterY
        Next lTmp

        '1
        dFullRadius = ((dOuterCircleRadius + dInnerCircleRadius) / 2) * 0.85

        ' Every arc uses the same radius, 85% of the mean of the two circle radii; with radii 24
        ' and 10 that is 14.45. Arcs 1 to 6 join inner point k to outer point k - 1, and arcs 7 to
        ' 12 join outer point k to inner point k - 1, wrapping 0 to 5, so each set mirrors the
        ' other.
        dArcStartX = ag(0, 1)
        dArcStartY = ag(1, 1)
        dArcCenterX = ai(0, 0)
        dArcCenterY = ai(1, 0)
        iTmpIndex = g_cTGData.CreateTmpArc(dArcStartX, dArcStartY, dArcCenterX, dArcCenterY, dFullRadius, 1, False)
        listOfTempBars(1) = iTmpIndex
        '2
        dArcStartX = ag(0, 2)
        dArcStartY = ag(1, 2)
        dArcCenterX = ai(0, 1)
        dArcCenterY = ai(1, 1)

        iTmpIndex = g_cTGData.CreateTmpArc(dArcStartX, dArcStartY, dArcCenterX, dArcCenterY, dFullRadius, 1, False)
        listOfTempBars(2) = iTmpIndex
        '3
        dArcStartX = ag(0, 3)
        dArcStartY = ag(1, 3)
        dArcCenterX = ai(0, 2)
        dArcCenterY = ai(1, 2)

        iTmpIndex = g_cTGData.CreateTmpArc(dArcStartX, dArcStartY, dArcCenterX, dArcCenterY, dFullRadius, 1, True)
        listOfTempBars(3) = iTmpIndex
        '4
        dArcStartX = ag(0, 4)
        dArcStartY = ag(1, 4)
        dArcCenterX = ai(0, 3)
        dArcCenterY = ai(1, 3)

        iTmpIndex = g_cTGData.CreateTmpArc(dArcStartX, dArcStartY, dArcCenterX, dArcCenterY, dFullRadius, 1, True)
        listOfTempBars(4) = iTmpIndex
        '5
        dArcStartX = ag(0, 5)
        dArcStartY = ag(1, 5)
        dArcCenterX = ai(0, 4)
        dArcCenterY = ai(1, 4)

        iTmpIndex = g_cTGData.CreateTmpArc(dArcStartX, dArcStartY, dArcCenterX, dArcCenterY, dFullRadius, 1, True)
        listOfTempBars(5) = iTmpIndex
        '6
        dArcStartX = ag(0, 0)
        dArcStartY = ag(1, 0)
        dArcCenterX = ai(0, 5)
        dArcCenterY = ai(1, 5)

        iTmpIndex = g_cTGData.CreateTmpArc(dArcStartX, dArcStartY, dArcCenterX, dArcCenterY, dFullRadius, 1, False)
        ' Only arc 6 gets this check. dArcStartY and dArcCenterY are reused as scratch, first for
        ' its end heights and then for its angles.
        dArcStartY = StartArcY(iTmpIndex, 0)
        dArcCenterY = EndArcY(iTmpIndex, 0)
        If dArcStartY > dArcCenterY Then
            Dim swapArc As DxfArc = GetArcEntity(iTmpIndex)

            dArcStartY = swapArc.StartAngle
            dArcCenterY = swapArc.EndAngle
            ' A DXF arc runs counterclockwise from StartAngle to EndAngle, so swapping the two
            ' draws the other part of the circle.
            SwapValue(dArcStartY, dArcCenterY)

            swapArc.StartAngle = dArcStartY
            swapArc.EndAngle = dArcCenterY
            swapArc = Nothing
        End If
        listOfTempBars(6) = iTmpIndex
        '7
        dArcCenterX = ag(0, 5)
        dArcCenterY = ag(1, 5)
        dArcStartX = ai(0, 0)
        dArcStartY = ai(1, 0)

        iTmpIndex = g_cTGData.CreateTmpArc(dArcStartX, dArcStartY, dArcCenterX, dArcCenterY, dFullRadius, 1, True)
        listOfTempBars(7) = iTmpIndex
        '8
        dArcCenterX = ag(0, 4)
        dArcCenterY = ag(1, 4)
        dArcStartX = ai(0, 5)
        dArcStartY = ai(1, 5)

        iTmpIndex = g_cTGData.CreateTmpArc(dArcStartX, dArcStartY, dArcCenterX, dArcCenterY, dFullRadius, 1, True)
        listOfTempBars(8) = iTmpIndex
        '9
        dArcCenterX = ag(0, 3)
        dArcCenterY = ag(1, 3)
        dArcStartX = ai(0, 4)
        dArcStartY = ai(1, 4)

        iTmpIndex = g_cTGData.CreateTmpArc(dArcStartX, dArcStartY, dArcCenterX, dArcCenterY, dFullRadius, 1, False)
        listOfTempBars(9) = iTmpIndex
        '10
        dArcCenterX = ag(0, 2)
        dArcCenterY = ag(1, 2)
        dArcStartX = ai(0, 3)
        dArcStartY = ai(1, 3)

        iTmpIndex = g_cTGData.CreateTmpArc(dArcStartX, dArcStartY, dArcCenterX, dArcCenterY, dFullRadius, 1, False)
        listOfTempBars(10) = iTmpIndex
        '11
        dArcCenterX = ag(0, 1)
        dArcCenterY = ag(1, 1)
        dArcStartX = ai(0, 2)
        dArcStartY = ai(1, 2)

        iTmpIndex = g_cTGData.CreateTmpArc(dArcStartX, dArcStartY, dArcCenterX, dArcCenterY, dFullRadius, 1, False)
        listOfTempBars(11) = iTmpIndex
        '12
        dArcCenterX = ag(0, 0)
        dArcCenterY = ag(1, 0)
        dArcStartX = ai(0, 1)
        dArcStartY = ai(1, 1)

        iTmpIndex = g_cTGData.CreateTmpArc(dArcStartX, dArcStartY, dArcCenterX, dArcCenterY, dFullRadius, 1, True)
        listOfTempBars(12) = iTmpIndex

        Exit Sub
derp:

        If ErrMustStop() Then Resume

        ErrorIn("clsBus_BarRules.DrawGothic_FullRnd")
    End Sub

    Private Sub DrawGothic_HalfRnd()
        On Error GoTo derp
        Dim rndEntity As DxfArc

        rndEntity = GetArcEntity(g_DLOData(0).ptr_Top)

        SetCurrDLO(0)

        DoLiteBreaks(0)

        ' Takes its counts from the m_lLitesHighA and m_lLitesWideA fields, unlike
        ' DrawGothic_ExtHalfRnd, which reads the line item.
        DrawGothicHalfRndPattern(rndEntity, m_lLitesHighA, m_lLitesWideA)

        Exit Sub
derp:

        If ErrMustStop() Then Resume

        ErrorIn("clsBus_BarRules.DrawGothic_HalfRnd")
    End Sub
    ''' <summary>
    ''' For each column divider across the arch, draws two bars curving in opposite directions from
    ''' the arch's start height up to the arch. Each bar is a pair of arcs half a bar either side of
    ''' the divider.
    ''' </summary>
    Private Sub DrawGothicHalfRndPattern(ByVal halfRndEntity As DxfArc, ByVal litesHigh As Integer, ByVal litesWide As Integer)
        On Error GoTo derp

        Dim tmpHalfRadiusEntity As DxfCircle = Nothing
        Dim tmpHalfRadiusEntityB As DxfCircle = Nothing
        Dim backInHalfCircle As DxfCircle
        Dim tmpIntersectionAx As Double = 0
        Dim tmpIntersectionAy As Double = 0
        Dim tmpIntersectionBx As Double = 0
        Dim tmpIntersectionBy As Double = 0

        Dim locationY As Double = 0
        Dim endArcY As Double = 0
        Dim startArcX As Double = 0
        Dim endArcX As Double = 0
        Dim llIndex As Integer = 0
        Dim litesDiff As Double = 0

        Dim tmpIndex As Integer = 0
        Dim tmpIntersectionAEntity As DxfLine = Nothing
        Dim tmpIntersectionBEntity As DxfLine = Nothing
        Dim liSecond As Integer = 0
        Dim lIndex As Integer = 0
        Dim littlec As Integer = 0
        Dim tmpBarHalf As Double = 0
        Dim arcHighPoint As Double = 0

        'this function will draw the commonly assumed "guided
        'gothic" pattern extended to a concentric portion of
        'a typical gothic style. This function only cares about
        'LHA and LHB

        'build the base lines of the pattern
        'find the high point of the arc passed the arc entity
        'set, then construct appropriately
        arcHighPoint = ArcHighPointEx(halfRndEntity)

        endArcY = StartArcYEx(halfRndEntity, 0)
        endArcX = EndArcXEx(halfRndEntity, 0)
        startArcX = StartArcXEx(halfRndEntity, 0)

        tmpBarHalf = RndDbl((g_dCurrentBarSize / 2), 3)

        backInHalfCircle = New DxfCircle(halfRndEntity.Center, halfRndEntity.Radius)
        'figure the number of lite to draw on the X Plane
        Select Case litesWide
            Case 3
                llIndex = litesWide - 1
            Case 4
                llIndex = litesWide - 1
            Case 5
                llIndex = litesWide - 1
            Case 6
                llIndex = litesWide - 1
        End Select

        ' This is the column width across the arch, stepped from endArcX. Example: startArcX 36,
        ' endArcX 0 and 4 wide give dividers at 9, 18 and 27. A width of 0 gives a non-finite step
        ' but draws nothing, since llIndex stays 0.
        litesDiff = (startArcX - endArcX) / litesWide
        For littlec = 1 To llIndex
            For lIndex = 1 To 2
                Select Case lIndex
                    Case 1
                        ' locationY holds an X value here. Each helper circle has the arch radius
                        ' and is centred one radius left (case 1) or right (case 2) of the
                        ' divider, shifted half a bar either way for the two bar edges.
                        locationY = (endArcX + litesDiff) - halfRndEntity.Radius
                        tmpIndex = g_cTGData.CreateCircle((locationY - tmpBarHalf), halfRndEntity.Center.Y, halfRndEntity.Radius, False)
                        liSecond = g_cTGData.CreateCircle((locationY + tmpBarHalf), halfRndEntity.Center.Y, halfRndEntity.Radius, False)
                    Case 2
                        locationY = (endArcX + litesDiff) + halfRndEntity.Radius

                        tmpIndex = g_cTGData.CreateCircle((locationY - tmpBarHalf), halfRndEntity.Center.Y, halfRndEntity.Radius, False)
                        liSecond = g_cTGData.CreateCircle((locationY + tmpBarHalf), halfRndEntity.Center.Y, halfRndEntity.Radius, False)
                End Select

                'This circle represents the encompassing ellipse for half of the arch
                tmpHalfRadiusEntity = GetCircleEntity(tmpIndex)
                tmpHalfRadiusEntityB = GetCircleEntity(liSecond)

                tmpIntersectionAEntity = GetIntersectionOf2Circles(backInHalfCircle, tmpHalfRadiusEntity)
                tmpIntersectionBEntity = GetIntersectionOf2Circles(backInHalfCircle, tmpHalfRadiusEntityB)


                ' Keep the higher of the two crossing points, the one on the upper arch.
                If tmpIntersectionAEntity.Start.Y > tmpIntersectionAEntity.End.Y Then
                    tmpIntersectionAx = tmpIntersectionAEntity.Start.X
                    tmpIntersectionAy = tmpIntersectionAEntity.Start.Y
                Else
                    tmpIntersectionAx = tmpIntersectionAEntity.End.X
                    tmpIntersectionAy = tmpIntersectionAEntity.End.Y
                End If

                If tmpIntersectionBEntity.Start.Y > tmpIntersectionBEntity.End.Y Then
                    tmpIntersectionBx = tmpIntersectionBEntity.Start.X
                    tmpIntersectionBy = tmpIntersectionBEntity.Start.Y
                Else
                    tmpIntersectionBx = tmpIntersectionBEntity.End.X
                    tmpIntersectionBy = tmpIntersectionBEntity.End.Y
                End If

                ' The helper circles are construction geometry only and are taken out of the
                ' drawing entities once crossed.
                g_oDXFReader.Entities.Remove(tmpHalfRadiusEntity)
                g_oDXFReader.Entities.Remove(tmpHalfRadiusEntityB)

                tmpIndex = g_cTGData.CreateArc((endArcX + litesDiff) - tmpBarHalf, endArcY, tmpIntersectionAx, tmpIntersectionAy, halfRndEntity.Radius, False, True, False)
                liSecond = g_cTGData.CreateArc((endArcX + litesDiff) + tmpBarHalf, endArcY, tmpIntersectionBx, tmpIntersectionBy, halfRndEntity.Radius, False, True, False)

                ' Pairs the two edge arcs so they are handled as one bar.
                g_cTGData.SaveBarPartnership(tmpIndex, liSecond)
            Next lIndex
            ' Move on to the next divider.
            litesDiff = litesDiff + (((startArcX - endArcX) / litesWide))
        Next littlec
        Exit Sub
derp:

        If ErrMustStop() Then Resume

        ErrorIn("clsBus_BarRules.DrawGothicHalfRndPattern(irHalfRndEntity,iiLitesHigh,iiLitesWide)", New Object() {halfRndEntity, litesHigh, litesWide})
    End Sub

    ''' <summary>
    ''' Returns the bar array for the given entity with its coordinates turned into distances from
    ''' the edges of the light it falls in. It returns -1 if there is no bar array or after an error
    ''' is logged. Indexes 2 to 5 hold X1, Y1, X2 and Y2.
    ''' </summary>
    Public Function GetBars_DLO(ByVal entityIndex As Integer) As Object
        On Error GoTo derp

        Dim iTmpArray() As Object = Nothing
        Dim tmpBarWorkType As BarWorkTypes
        Dim locXX As Double = 0
        Dim tmpX1 As Double = 0
        Dim tmpY1 As Double = 0
        Dim tmpX2 As Double = 0
        Dim tmpY2 As Double = 0
        Dim boolHVAbar As Boolean = False
        Dim locYY As Double = 0
        Dim tmpLHA As Single = 0
        Dim tmpLHB As Single = 0
        Dim tmpDLO As Integer = 0
        Dim iTmp As Integer = 0
        Dim dTmpX1 As Double = 0
        Dim dTmpY1 As Double = 0
        Dim dTmpX2 As Double = 0
        Dim dTmpY2 As Double = 0

        'given a CAD entity in the DLO, this function
        'returns the bar information in an array
        iTmpArray = g_cTGData.BarArray
        If (iTmpArray IsNot Nothing) AndAlso (iTmpArray.Length > 0) Then
            tmpBarWorkType = g_cTGData.GetBarType(entityIndex)

            Select Case tmpBarWorkType
                Case BarWorkTypes.HorizRule,
                     BarWorkTypes.VertRule,
                     BarWorkTypes.AngleRule,
                     BarWorkTypes.ArcSegment,
                     BarWorkTypes.LineSeg,
                     BarWorkTypes.ArcSeg
                    dTmpX1 = iTmpArray(2)
                    dTmpY1 = iTmpArray(3)
                    dTmpX2 = iTmpArray(4)
                    dTmpY2 = iTmpArray(5)

                    SwapValueM(dTmpX1, dTmpX2)
                    SwapValueM(dTmpY1, dTmpY2)

                    tmpX1 = dTmpX2 - dTmpX1
                    tmpY1 = dTmpY2 - dTmpY1

                    ' A probe point inside the bar finds its light. When the X extent exactly
                    ' equals the bar size the probe sits at X1 and mid Y, when the Y extent does
                    ' it sits at Y1 and mid X, and otherwise it sits at the middle.
                    If tmpX1 = g_dCurrentBarSize Then
                        locXX = dTmpX1
                        locYY = (dTmpY1 + dTmpY2) * 0.5
                    ElseIf tmpY1 = g_dCurrentBarSize Then
                        locYY = dTmpY1
                        locXX = (dTmpX1 + dTmpX2) * 0.5
                    Else
                        locYY = (dTmpY1 + dTmpY2) * 0.5
                        locXX = (dTmpX1 + dTmpX2) * 0.5
                    End If

                ' Circles and full arcs leave the probe at (0, 0).
                Case BarWorkTypes.Circle,
                     BarWorkTypes.FullArc
                    'no rider in circles or full arc

                Case BarWorkTypes.Rider
                    'riders need to be set by their centers.
                    'smooth out the collection of their data

                    locXX = iTmpArray(2)
                    locYY = iTmpArray(3)
            End Select

            'just about every piece I have is being setup to work with a concentric (apparently) inner/outer circle for a gothic arch (LLIndex -gt 0). That means the GetDLOFromPoint function will be able to find the correct appropriate dlo using the information
            tmpDLO = GetDloFromPoint(locXX, locYY)

            ' With no light found (less than 0) the array is returned with raw drawing coordinates.
            If tmpDLO >= 0 Then
                'set the realworld variables and light information
                SetCurrDLO(tmpDLO)

                Select Case True
                    ' For horizontal bars both X values are measured from the left edge, the upper
                    ' Y down from the top and the lower Y up from the bottom.
                    Case g_cTGData.IsHorzFullBar(entityIndex), g_cTGData.IsHorzSegmentBar(entityIndex)
                        ' Positions are rounded to 4 places. Example: left edge 10 and X 12.5 give
                        ' 2.5.
                        tmpX1 = RndDbl(iTmpArray(2), 4)
                        tmpX2 = RndDbl(iTmpArray(4), 4)
                        SwapValueM(tmpX1, tmpX2)
                        iTmpArray(2) = RndDbl(Math.Abs(tmpX1 - m_dLightLeft), 4)
                        iTmpArray(4) = tmpX2 - m_dLightLeft
                        tmpY1 = RndDbl(iTmpArray(3), 4)
                        tmpY2 = RndDbl(iTmpArray(5), 4)
                        SwapValueM(tmpY1, tmpY2)
                        iTmpArray(3) = m_dLightTop - tmpY2
                        iTmpArray(5) = tmpY1 - m_dLightBottom

                    ' For vertical bars X1 is measured from the left, X2 in from the right, and
                    ' both Y values up from the bottom.
                    Case g_cTGData.IsVertFullBar(entityIndex), g_cTGData.IsVertSegmentBar(entityIndex)
                        tmpX1 = RndDbl(iTmpArray(2), 4)
                        tmpX2 = RndDbl(iTmpArray(4), 4)
                        SwapValueM(tmpX1, tmpX2)
                        iTmpArray(2) = tmpX1 - m_dLightLeft
                        iTmpArray(4) = m_dLightRight - tmpX2
                        tmpY1 = RndDbl(iTmpArray(3), 4)
                        tmpY2 = iTmpArray(5)
                        SwapValueM(tmpY1, tmpY2)
                        iTmpArray(3) = RndDbl(Math.Abs(tmpY1 - m_dLightBottom), 4)
                        iTmpArray(5) = tmpY2 - m_dLightBottom

                    ' Offset bars are not reordered; all four values are measured from the left
                    ' and the bottom.
                    Case g_cTGData.IsOffsetFullBar(entityIndex)
                        tmpX1 = RndDbl(iTmpArray(2), 4)
                        tmpX2 = RndDbl(iTmpArray(4), 4)
                        iTmpArray(2) = RndDbl(Math.Abs(tmpX1 - m_dLightLeft), 4)
                        iTmpArray(4) = tmpX2 - m_dLightLeft
                        tmpY1 = RndDbl(iTmpArray(3), 4)
                        tmpY2 = RndDbl(iTmpArray(5), 4)
                        iTmpArray(3) = RndDbl(Math.Abs(tmpY1 - m_dLightBottom), 4)
                        iTmpArray(5) = tmpY2 - m_dLightBottom

                    ' For arc, arc segment and circle bars only the point at indexes 2 and 3 is
                    ' shifted to the left and bottom. Index 4 is only rounded and index 5 is left
                    ' as stored.
                    Case g_cTGData.IsArcFullBar(entityIndex)
                        tmpX1 = RndDbl(iTmpArray(2), 4)
                        iTmpArray(2) = RndDbl(Math.Abs(tmpX1 - m_dLightLeft), 4)
                        tmpX2 = RndDbl(iTmpArray(4), 4)
                        iTmpArray(4) = tmpX2
                        tmpY1 = RndDbl(iTmpArray(3), 4)
                        iTmpArray(3) = RndDbl(Math.Abs(tmpY1 - m_dLightBottom), 4)

                    Case g_cTGData.IsArcSegmentBar(entityIndex)
                        tmpX1 = RndDbl(iTmpArray(2), 4)
                        iTmpArray(2) = RndDbl(Math.Abs(tmpX1 - m_dLightLeft), 4)
                        tmpX2 = RndDbl(iTmpArray(4), 4)
                        iTmpArray(4) = tmpX2
                        tmpY1 = RndDbl(iTmpArray(3), 4)
                        iTmpArray(3) = RndDbl(Math.Abs(tmpY1 - m_dLightBottom), 4)


                    Case g_cTGData.IsCircleBar(entityIndex)
                        tmpX1 = RndDbl(iTmpArray(2), 4)
                        iTmpArray(2) = RndDbl(Math.Abs(tmpX1 - m_dLightLeft), 4)
                        tmpX2 = RndDbl(iTmpArray(4), 4)
                        iTmpArray(4) = tmpX2
                        tmpY1 = RndDbl(iTmpArray(3), 4)
                        iTmpArray(3) = RndDbl(Math.Abs(tmpY1 - m_dLightBottom), 4)

                End Select
            End If
            Return iTmpArray
        Else
            'there is no barArray for the DLO
            Return -1
        End If

derp:

        If ErrMustStop() Then Resume

        ErrorIn("clsBus_BarRules.GetBars_DLO")

        Return -1
    End Function

End Class
