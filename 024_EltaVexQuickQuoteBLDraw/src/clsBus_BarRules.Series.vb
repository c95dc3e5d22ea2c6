' Draws series-type bars into the current window's light for a numeric series code, choosing a
' drawing path by the code and then by g_WinType. Straight bars go through DoOffsetBars or
' DrawFullBar. DrawFullBar reads its position from g_cTGData.MouseX/MouseY, so those must be set
' first. Curved bars are built as outer and inner arcs one bar width apart, and each pair is
' linked with SaveBarPartnership. Some codes only set LitesWA/LitesHA on the current line item and
' hand off to DrawDefaultBars. ExistingBarPoint, FillDLOArray and GetDLOLine find a bar or a DLO
' edge line at a given point.
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Partial Class clsBus_BarRules

#Region "  BARRULE CODE USED FOR DRAWING SERIES TYPE BARS  "

    ''' <summary>
    ''' Reads the light bounds from the m_dLight* fields and the edge-line pointers from DLO 0, then
    ''' draws the layout for type. Codes other than 200, 400, 500, 600, 800, 900 and 1200 draw
    ''' nothing. Within a code, a window type with no matching Case also draws nothing, except code
    ''' 500, which has no window-type switch.
    ''' </summary>
    Private Sub DrawSeries(ByVal type As Integer)

        On Error GoTo axErrorHandler

        Dim dOffsetX As Double, dOffsetY As Double
        Dim lngL As Integer, lngL2 As Integer
        Dim lngR As Integer, lngR2 As Integer
        Dim lngT As Integer, lngT2 As Integer
        Dim lngB As Integer, lngB2 As Integer
        Dim dLightLeft As Double, dLightRight As Double, dLightBottom As Double, dLightTop As Double
        Dim lngX As Integer, lngY As Integer, lngFlip As Integer, dPt(,) As Double
        Dim dArcRadius As Double
        Dim dSolidLengthW As Double, dSolidLengthH As Double
        Dim dBarCenterX As Double, dBarCenterY As Double
        Dim dOutArc As Double, dInArc As Double, dBarCenter As Double
        Dim dBarRise As Double, dPartnerArcHeight As Double
        Dim dCenterPt As Double, dSmallArc As Double
        Dim lngArcL As Integer, lngArcR As Integer, lngArcR2 As Integer
        Dim dBarWidth As Double, dBarHeight As Double
        Dim dBarCenterPoint As Double
        Dim dWorkX As Double, dWorkY As Double
        Dim dOffset As Double

        ' Half the current bar size. Only the code 900 picture path uses it, to pull each bar half
        ' a bar width in from the light edge.
        dOffset = modMathUtils.RndDbl(g_dCurrentBarSize / 2, 3)

        'PRELIMS...
        SetCurrDLO(0)
        ' SetCurrDLO(0) comes before this read, so every pointer below belongs to DLO 0. The later
        ' entity queries use lngT (top), lngB (bottom) and lngL (left).
        With g_DLOData(0)
            lngR = .ptr_Right
            lngR2 = .ptr_Right2
            lngL = .ptr_Left
            lngL2 = .ptr_Left2
            lngT = .ptr_Top
            lngT2 = .ptr_Top2
            lngB = .ptr_Bottom
            lngB2 = .ptr_Bottom2
            lngArcL = .ptr_Top
        End With

        ' Each code selects a fixed bar layout. Shapes that can use the default grid only set the
        ' lite counts and call DrawDefaultBars. The others draw the bars directly.
        Select Case type

            Case 200

                Select Case g_WinType
                    Case WindowTypes.DrW, WindowTypes.DlW

                        g_BarWork = BarWorkTypes.BAR

                        ' dPt holds two points: row 0 is the first point and row 1 the second,
                        ' column 0 is X and column 1 is Y. The Y values always run bottom to top.
                        ' Only the X order changes between DrW and DlW.
                        ReDim dPt(1, 1)

                        dLightBottom = m_dLightBottom
                        dLightTop = m_dLightTop
                        dPt(0, 1) = dLightBottom
                        dPt(1, 1) = dLightTop

                        ' DrW passes right then left for X, DlW passes left then right. The
                        ' segment spans the same light, but its direction is mirrored for the two
                        ' window types.
                        If g_WinType = WindowTypes.DrW Then
                            dLightRight = m_dLightRight
                            dLightLeft = m_dLightLeft
                            dPt(0, 0) = dLightRight
                            dPt(1, 0) = dLightLeft
                            DoOffsetBars(dPt, BarWorkTypes.SIDELITE)
                        ElseIf g_WinType = WindowTypes.DlW Then
                            dLightLeft = m_dLightLeft
                            dLightRight = m_dLightRight
                            dPt(0, 0) = dLightLeft
                            dPt(1, 0) = dLightRight
                            DoOffsetBars(dPt, BarWorkTypes.SIDELITE)
                        End If

                    ' LitesWA = 2 and LitesHA = 0 give two lites across and none down, so
                    ' DrawDefaultBars draws one bar across the width.
                    Case WindowTypes.EX, WindowTypes.EXO
                        With g_clsLineItems(g_sKeyName)
                            .LitesWA = 2
                            .LitesHA = 0
                        End With
                        DrawDefaultBars(-1, False, False, 0, 0)
                    Case WindowTypes.Pic, WindowTypes.Pic3

                        ' Pictures get a 2 by 1 default grid for code 200, against 2 by 0 for
                        ' EX/EXO above.
                        With g_clsLineItems(g_sKeyName)
                            .LitesWA = 2
                            .LitesHA = 1
                        End With
                        DrawDefaultBars(-1, False, False, 0, 0)
                End Select

            ' These three codes share the straight bar work. Code 800 and code 1200 then add arc
            ' pairs for EX/EXO, and code 400 stops after the straight bars.
            Case 400, 800, 1200

                Select Case g_WinType
                    Case WindowTypes.EX, WindowTypes.EXO
                        g_BarWork = BarWorkTypes.BAR

                        ReDim dPt(1, 1)

                        ' The first DoOffsetBars segment runs from the light's horizontal midpoint
                        ' to its left edge. For example, with left 0 and right 60 it spans X 30 to
                        ' 0, from bottom to top.
                        dLightRight = (m_dLightLeft + m_dLightRight) * 0.5
                        dLightBottom = m_dLightBottom
                        dLightLeft = m_dLightLeft
                        dLightTop = m_dLightTop

                        dPt(0, 0) = dLightRight
                        dPt(0, 1) = dLightBottom
                        dPt(1, 0) = dLightLeft
                        dPt(1, 1) = dLightTop
                        DoOffsetBars(dPt, BarWorkTypes.SIDELITE)

                        ' DrawFullBar takes its anchor from MouseX/MouseY, so the light's centre
                        ' is set first. TG_LEFT then draws a full bar through that point.
                        g_cTGData.MouseX = ((m_dLightRight + m_dLightLeft) * 0.5)

                        g_cTGData.MouseY = ((m_dLightBottom + m_dLightTop) * 0.5)
                        DrawFullBar(BarWorkTypes.TG_LEFT)

                        ' Only the X of the second point changes, so the second segment runs from
                        ' the midpoint to the right edge, for example X 30 to 60.
                        dLightLeft = m_dLightRight
                        dPt(1, 0) = dLightLeft
                        DoOffsetBars(dPt, BarWorkTypes.SIDELITE)

                        ' Code 800 adds one outer/inner arc pair. The arc height is a fraction of
                        ' the top entity's height: 0.75 for EXO and 0.55 for EX.
                        If type = 800 Then

                            dBarCenter = GetEntityInfoDouble(lngT, EntityInfoTypes.center_top)
                            dArcRadius = GetEntityInfoDouble(lngT, EntityInfoTypes.rad)
                            dBarHeight = GetEntityInfoDouble(lngT, EntityInfoTypes.height)

                            If g_WinType = WindowTypes.EXO Then
                                dOutArc = dBarHeight * 0.75
                            Else
                                dOutArc = dBarHeight * 0.55
                            End If

                            ' W is the vertical distance from the top arc's centre to the bottom
                            ' line's rise. The arc of radius dOutArc is cut at that depth, so its
                            ' half-chord is H = sqrt(|dOutArc² − W²|). Math.Abs keeps the Sqrt
                            ' argument non-negative. Near-zero results within 0.005 are snapped to
                            ' 0, so nearly tangent arcs collapse to a point chord.
                            dBarRise = GetEntityInfoDouble(lngB, EntityInfoTypes.rise_bottom)
                            dSolidLengthW = Math.Abs(dBarRise - dBarCenter)
                            dPartnerArcHeight = (Math.Abs((dOutArc ^ 2) - (dSolidLengthW ^ 2)))
                            If CompareEQ(dPartnerArcHeight, 0, 0.005) Then dPartnerArcHeight = 0
                            dSolidLengthH = Math.Sqrt(dPartnerArcHeight)
                            dBarCenterX = dSolidLengthH + dArcRadius ' Adding Arc Radius to Center of Arc so as not to overlap.
                            dBarCenterY = dBarRise
                            ' The chord endpoints sit symmetrically at dArcRadius − H and
                            ' dArcRadius + H, both at Y = dBarRise. Example: height 40 on EX gives
                            ' dOutArc 22. With W 10, H = sqrt(484 − 100) ≈ 19.60, so with
                            ' dArcRadius 50 the ends are X 30.40 and 69.60.
                            dBarCenterPoint = dArcRadius - dSolidLengthH

                            lngArcR = g_cTGData.CreateArc(dBarCenterPoint, dBarCenterY, dBarCenterX, dBarCenterY, dOutArc, False, True, False)

                            'CREATE INNER BAR
                            dInArc = dOutArc - g_dCurrentBarSize
                            ' The inner arc is one bar size smaller and reuses the same W and
                            ' rise. Continuing the example with bar size 2: dInArc 20 gives H =
                            ' sqrt(400 − 100) ≈ 17.32, so the ends are X 32.68 and 67.32.
                            dPartnerArcHeight = (Math.Abs((dInArc ^ 2) - (dSolidLengthW ^ 2)))
                            If CompareEQ(dPartnerArcHeight, 0, 0.005) Then dPartnerArcHeight = 0
                            dSolidLengthH = Math.Sqrt(dPartnerArcHeight)
                            dBarCenterX = dSolidLengthH + dArcRadius ' Adding Arc Radius to Center of Arc so as not to overlap.
                            dBarCenterPoint = dArcRadius - dSolidLengthH

                            lngArcR2 = g_cTGData.CreateArc(dBarCenterPoint, dBarCenterY, dBarCenterX, dBarCenterY, dInArc, False, True, False)

                            ' Links the outer arc and the inner arc as the two sides of one bar.
                            g_cTGData.SaveBarPartnership(lngArcR, lngArcR2)

                        ElseIf type = 1200 Then

                            ' Code 1200 repeats the code 800 construction twice at two heights,
                            ' giving two concentric bars. The first pair uses 0.75 (EXO) or 0.66,
                            ' and the second pair uses 0.86 or 0.33.
                            dBarCenter = GetEntityInfoDouble(lngT, EntityInfoTypes.center_top)
                            dArcRadius = GetEntityInfoDouble(lngT, EntityInfoTypes.rad)
                            dBarHeight = GetEntityInfoDouble(lngT, EntityInfoTypes.height)

                            If g_WinType = WindowTypes.EXO Then
                                dOutArc = dBarHeight * 0.75
                            Else
                                dOutArc = dBarHeight * 0.66
                            End If

                            dBarRise = GetEntityInfoDouble(lngB, EntityInfoTypes.rise_bottom)
                            dSolidLengthW = Math.Abs(dBarRise - dBarCenter)
                            dPartnerArcHeight = (Math.Abs((dOutArc ^ 2) - (dSolidLengthW ^ 2)))
                            If CompareEQ(dPartnerArcHeight, 0, 0.005) Then dPartnerArcHeight = 0
                            dSolidLengthH = Math.Sqrt(dPartnerArcHeight)
                            dBarCenterX = dSolidLengthH + dArcRadius ' Adding Arc Radius to Center of Arc so as not to overlap.
                            dBarCenterY = dBarRise
                            dBarCenterPoint = dArcRadius - dSolidLengthH

                            lngArcR = g_cTGData.CreateArc(dBarCenterPoint, dBarCenterY, dBarCenterX, dBarCenterY, dOutArc, False, True, False)

                            'CREATE INNER BAR
                            dInArc = dOutArc - g_dCurrentBarSize
                            dPartnerArcHeight = (Math.Abs((dInArc ^ 2) - (dSolidLengthW ^ 2)))
                            If CompareEQ(dPartnerArcHeight, 0, 0.005) Then dPartnerArcHeight = 0
                            dSolidLengthH = Math.Sqrt(dPartnerArcHeight)
                            dBarCenterX = dSolidLengthH + dArcRadius ' Adding Arc Radius to Center of Arc so as not to overlap.
                            dBarCenterPoint = dArcRadius - dSolidLengthH

                            lngArcR2 = g_cTGData.CreateArc(dBarCenterPoint, dBarCenterY, dBarCenterX, dBarCenterY, dInArc, False, True, False)

                            g_cTGData.SaveBarPartnership(lngArcR, lngArcR2)

                            ' The second pair reuses dSolidLengthW, dArcRadius and dBarCenterY
                            ' from the first. Only the arc height changes. lngArcR and lngArcR2
                            ' are overwritten, so the first pair's IDs survive only in the
                            ' partnership saved above.
                            If g_WinType = WindowTypes.EXO Then
                                dOutArc = dBarHeight * 0.86
                            Else
                                dOutArc = dBarHeight * 0.33
                            End If

                            dPartnerArcHeight = (Math.Abs((dOutArc ^ 2) - (dSolidLengthW ^ 2)))
                            If CompareEQ(dPartnerArcHeight, 0, 0.005) Then dPartnerArcHeight = 0
                            dSolidLengthH = Math.Sqrt(dPartnerArcHeight)
                            dBarCenterX = dSolidLengthH + dArcRadius ' Adding Arc Radius to Center of Arc so as not to overlap.
                            dBarCenterPoint = dArcRadius - dSolidLengthH

                            lngArcR = g_cTGData.CreateArc(dBarCenterPoint, dBarCenterY, dBarCenterX, dBarCenterY, dOutArc, False, True, False)

                            'CREATE INNER BAR
                            dInArc = dOutArc - g_dCurrentBarSize
                            dPartnerArcHeight = (Math.Abs((dInArc ^ 2) - (dSolidLengthW ^ 2)))
                            If CompareEQ(dPartnerArcHeight, 0, 0.005) Then dPartnerArcHeight = 0
                            dSolidLengthH = Math.Sqrt(dPartnerArcHeight)
                            dBarCenterX = dSolidLengthH + dArcRadius ' Adding Arc Radius to Center of Arc so as not to overlap.
                            dBarCenterPoint = dArcRadius - dSolidLengthH

                            lngArcR2 = g_cTGData.CreateArc(dBarCenterPoint, dBarCenterY, dBarCenterX, dBarCenterY, dInArc, False, True, False)

                            g_cTGData.SaveBarPartnership(lngArcR, lngArcR2)

                        End If

                    ' Door windows get the same split-free straight segment as code 200, followed
                    ' by a quarter-circle bar pair anchored at the bottom corner on the
                    ' hinge-opposite side.
                    Case WindowTypes.DrW, WindowTypes.DlW
                        g_BarWork = BarWorkTypes.BAR

                        ReDim dPt(1, 1)

                        dLightBottom = m_dLightBottom
                        dLightTop = m_dLightTop
                        dPt(0, 1) = dLightBottom
                        dPt(1, 1) = dLightTop

                        If g_WinType = WindowTypes.DrW Then
                            dLightRight = m_dLightRight
                            dLightLeft = m_dLightLeft
                            dPt(0, 0) = dLightRight
                            dPt(1, 0) = dLightLeft
                            DoOffsetBars(dPt, BarWorkTypes.SIDELITE)

                            'BAR RULES...
                            dArcRadius = System.Math.Abs(m_dLightRight - m_dLightLeft) * 0.5 + g_dCurrentBarSize
                            dInArc = m_dLightRight - dArcRadius
                            dOutArc = m_dLightRight
                            dBarCenter = m_dLightBottom
                            dBarCenterPoint = m_dLightBottom + dArcRadius
                            lngArcR = g_cTGData.CreateArc(dInArc, dBarCenter, dOutArc, dBarCenterPoint, dArcRadius, False, True, False)
                            ' The inner arc shrinks by one bar size. It keeps the same corner and
                            ' dOutArc X, so with r 15 it runs from (85, 0) to (100, 15).
                            dArcRadius = dArcRadius - g_dCurrentBarSize
                            dInArc = m_dLightRight - dArcRadius
                            dBarCenterPoint = m_dLightBottom + dArcRadius
                            lngArcR2 = g_cTGData.CreateArc(dInArc, dBarCenter, dOutArc, dBarCenterPoint, dArcRadius, False, True, False)
                            g_cTGData.SaveBarPartnership(lngArcR, lngArcR2)

                        ElseIf g_WinType = WindowTypes.DlW Then
                            dLightLeft = m_dLightLeft
                            dLightRight = m_dLightRight
                            dPt(0, 0) = dLightLeft
                            dPt(1, 0) = dLightRight
                            DoOffsetBars(dPt, BarWorkTypes.SIDELITE)

                            'BAR RULES...
                            dArcRadius = System.Math.Abs(m_dLightRight - m_dLightLeft) * 0.5 + g_dCurrentBarSize
                            dInArc = m_dLightLeft
                            dOutArc = m_dLightLeft + dArcRadius
                            dBarCenter = m_dLightBottom + dArcRadius
                            dBarCenterPoint = m_dLightBottom
                            lngArcR = g_cTGData.CreateArc(dInArc, dBarCenter, dOutArc, dBarCenterPoint, dArcRadius, False, True, False)
                            dArcRadius = dArcRadius - g_dCurrentBarSize
                            dOutArc = m_dLightLeft + dArcRadius
                            dBarCenter = m_dLightBottom + dArcRadius
                            lngArcR2 = g_cTGData.CreateArc(dInArc, dBarCenter, dOutArc, dBarCenterPoint, dArcRadius, False, True, False)
                            g_cTGData.SaveBarPartnership(lngArcR, lngArcR2)

                        End If

                    ' Pictures get a 2 by 2 default grid for these codes.
                    Case WindowTypes.Pic, WindowTypes.Pic3

                        With g_clsLineItems(g_sKeyName)
                            .LitesWA = 2
                            .LitesHA = 2
                        End With
                        DrawDefaultBars(-1, False, False, 0, 0)

                End Select

            ' Code 500 has no window-type switch, so it draws this arc pair for every window type.
            ' The EXO factor is 0.75 and all others use 0.45. The pair is then passed on as the
            ' top bar for DrawSeries_500.
            Case 500

                'NEED TO DRAW BARS ON 2 RADII

                dBarCenter = GetEntityInfoDouble(lngT, EntityInfoTypes.center_top)
                dArcRadius = GetEntityInfoDouble(lngT, EntityInfoTypes.rad)
                dBarHeight = GetEntityInfoDouble(lngT, EntityInfoTypes.height)

                If g_WinType = WindowTypes.EXO Then
                    dOutArc = dBarHeight * 0.75
                Else
                    dOutArc = dBarHeight * 0.45
                End If

                dBarRise = GetEntityInfoDouble(lngB, EntityInfoTypes.rise_bottom)
                dSolidLengthW = Math.Abs(dBarRise - dBarCenter)

                dPartnerArcHeight = (Math.Abs((dOutArc ^ 2) - (dSolidLengthW ^ 2)))
                If CompareEQ(dPartnerArcHeight, 0, 0.005) Then dPartnerArcHeight = 0
                dSolidLengthH = Math.Sqrt(dPartnerArcHeight)
                dBarCenterX = dSolidLengthH + dArcRadius ' Adding Arc Radius to Center of Arc so as not to overlap.
                dBarCenterY = dBarRise
                dBarCenterPoint = dArcRadius - dSolidLengthH

                ' The same chord construction as code 800: the ends are at dArcRadius ∓ H on the
                ' line Y = dBarRise, with radius dOutArc.
                lngArcR = g_cTGData.CreateArc(dBarCenterPoint, dBarCenterY, dBarCenterX, dBarCenterY, dOutArc, False, True, False)

                'CREATE INNER BAR
                dInArc = dOutArc - g_dCurrentBarSize
                dPartnerArcHeight = (Math.Abs((dInArc ^ 2) - (dSolidLengthW ^ 2)))
                If CompareEQ(dPartnerArcHeight, 0, 0.005) Then dPartnerArcHeight = 0
                dSolidLengthH = Math.Sqrt(dPartnerArcHeight)
                dBarCenterX = dSolidLengthH + dArcRadius 'Adding Arc Radius to Center of Arc so as not to overlap.
                dBarCenterPoint = dArcRadius - dSolidLengthH

                lngArcR2 = g_cTGData.CreateArc(dBarCenterPoint, dBarCenterY, dBarCenterX, dBarCenterY, dInArc, False, True, False)

                'SAVE PARTNER ID'S FOR EACH SIDE...
                g_cTGData.SaveBarPartnership(lngArcR, lngArcR2)

                'DRAW DOWN RADII...Top bar MUST be drawn first!!
                DrawSeries_500(lngArcR, lngT, lngB)

            ' Door windows get two quarter-circle bar pairs at 0.33 and 0.66 of the light width.
            ' Unlike codes 400/800/1200, no bar size is added to the outer radius. Window types
            ' other than DrW and DlW draw nothing here.
            Case 600

                Select Case g_WinType
                    Case WindowTypes.DrW, WindowTypes.DlW
                        g_BarWork = BarWorkTypes.BAR

                        ReDim dPt(1, 1)

                        dLightBottom = m_dLightBottom
                        dLightTop = m_dLightTop
                        dPt(0, 1) = dLightBottom
                        dPt(1, 1) = dLightTop

                        If g_WinType = WindowTypes.DrW Then
                            dLightRight = m_dLightRight
                            dLightLeft = m_dLightLeft
                            dPt(0, 0) = dLightRight
                            dPt(1, 0) = dLightLeft

                            DoOffsetBars(dPt, BarWorkTypes.SIDELITE)

                            'BAR RULES...
                            dArcRadius = System.Math.Abs(m_dLightRight - m_dLightLeft) * 0.33
                            dInArc = m_dLightRight - dArcRadius
                            dOutArc = m_dLightRight
                            dBarCenter = m_dLightBottom
                            dBarCenterPoint = m_dLightBottom + dArcRadius
                            lngArcR = g_cTGData.CreateArc(dInArc, dBarCenter, dOutArc, dBarCenterPoint, dArcRadius, False, True, False)
                            dArcRadius = dArcRadius - g_dCurrentBarSize
                            dInArc = m_dLightRight - dArcRadius
                            dBarCenterPoint = m_dLightBottom + dArcRadius
                            lngArcR2 = g_cTGData.CreateArc(dInArc, dBarCenter, dOutArc, dBarCenterPoint, dArcRadius, False, True, False)
                            g_cTGData.SaveBarPartnership(lngArcR, lngArcR2)

                            'BAR RULES...
                            dArcRadius = System.Math.Abs(m_dLightRight - m_dLightLeft) * 0.66
                            dInArc = m_dLightRight - dArcRadius
                            dBarCenterPoint = m_dLightBottom + dArcRadius
                            lngArcR = g_cTGData.CreateArc(dInArc, dBarCenter, dOutArc, dBarCenterPoint, dArcRadius, False, True, False)
                            dArcRadius = dArcRadius - g_dCurrentBarSize
                            dInArc = m_dLightRight - dArcRadius
                            dBarCenterPoint = m_dLightBottom + dArcRadius
                            lngArcR2 = g_cTGData.CreateArc(dInArc, dBarCenter, dOutArc, dBarCenterPoint, dArcRadius, False, True, False)
                            g_cTGData.SaveBarPartnership(lngArcR, lngArcR2)

                        ElseIf g_WinType = WindowTypes.DlW Then
                            dLightLeft = m_dLightLeft
                            dLightRight = m_dLightRight
                            dPt(0, 0) = dLightLeft
                            dPt(1, 0) = dLightRight

                            DoOffsetBars(dPt, BarWorkTypes.SIDELITE)

                            'BAR RULES...
                            dArcRadius = System.Math.Abs(m_dLightRight - m_dLightLeft) * 0.33
                            dInArc = m_dLightLeft
                            dOutArc = m_dLightLeft + dArcRadius
                            dBarCenter = m_dLightBottom + dArcRadius
                            dBarCenterPoint = m_dLightBottom
                            lngArcR = g_cTGData.CreateArc(dInArc, dBarCenter, dOutArc, dBarCenterPoint, dArcRadius, False, True, False)
                            dArcRadius = dArcRadius - g_dCurrentBarSize
                            dOutArc = m_dLightLeft + dArcRadius
                            dBarCenter = m_dLightBottom + dArcRadius
                            lngArcR2 = g_cTGData.CreateArc(dInArc, dBarCenter, dOutArc, dBarCenterPoint, dArcRadius, False, True, False)
                            g_cTGData.SaveBarPartnership(lngArcR, lngArcR2)

                            'BAR RULES...
                            dArcRadius = System.Math.Abs(m_dLightRight - m_dLightLeft) * 0.66
                            dInArc = m_dLightLeft
                            dOutArc = m_dLightLeft + dArcRadius
                            dBarCenter = m_dLightBottom + dArcRadius
                            dBarCenterPoint = m_dLightBottom
                            lngArcR = g_cTGData.CreateArc(dInArc, dBarCenter, dOutArc, dBarCenterPoint, dArcRadius, False, True, False)
                            dArcRadius = dArcRadius - g_dCurrentBarSize
                            dOutArc = m_dLightLeft + dArcRadius
                            dBarCenter = m_dLightBottom + dArcRadius
                            lngArcR2 = g_cTGData.CreateArc(dInArc, dBarCenter, dOutArc, dBarCenterPoint, dArcRadius, False, True, False)
                            g_cTGData.SaveBarPartnership(lngArcR, lngArcR2)

                        End If
                End Select

            ' Code 900 gives pictures two vertical and two horizontal bars. Pic3 uses a 3 by 3
            ' default grid instead. Other window types draw nothing.
            Case 900
                Select Case g_WinType

                    Case WindowTypes.Pic3
                        With g_clsLineItems(g_sKeyName)
                            .LitesWA = 3
                            .LitesHA = 3
                        End With
                        DrawDefaultBars(-1, False, False, 0, 0)

                    Case WindowTypes.Pic
                        g_BarWork = BarWorkTypes.BAR

                        ' The centre of the light is the fixed coordinate for all four DrawFullBar
                        ' calls below.
                        dOffsetX = (m_dLightLeft + m_dLightRight) * 0.5
                        dOffsetY = (m_dLightTop + m_dLightBottom) * 0.5

                        ' The vertical extent is taken from the left line's rise values rather
                        ' than from m_dLightTop/Bottom. SwapValueM is applied to the pair before
                        ' use.
                        dLightBottom = GetEntityInfoDouble(lngL, EntityInfoTypes.rise_top)
                        dLightTop = GetEntityInfoDouble(lngL, EntityInfoTypes.rise_bottom)
                        SwapValueM(dLightTop, dLightBottom)

                        g_cTGData.MouseX = dOffsetX
                        ' Each TG_DOWN bar is anchored dOffset (half a bar width) inside the
                        ' light's bottom or top. For example, bar size 1.75 gives an offset of
                        ' 0.875.
                        g_cTGData.MouseY = dLightBottom - dOffset
                        DrawFullBar(BarWorkTypes.TG_DOWN)

                        g_cTGData.MouseX = dOffsetX
                        g_cTGData.MouseY = dLightTop + dOffset
                        DrawFullBar(BarWorkTypes.TG_DOWN)


                        ' The horizontal extent comes from the bottom line's end X values. The two
                        ' TG_LEFT bars are anchored half a bar width inside the right and left
                        ' ends.
                        dLightRight = GetEntityInfoDouble(lngB, EntityInfoTypes.np1_x)
                        dLightLeft = GetEntityInfoDouble(lngB, EntityInfoTypes.np2_x)
                        SwapValueM(dLightLeft, dLightRight)

                        g_cTGData.MouseY = dOffsetY

                        g_cTGData.MouseX = dLightRight - dOffset
                        DrawFullBar(BarWorkTypes.TG_LEFT)

                        g_cTGData.MouseY = dOffsetY

                        g_cTGData.MouseX = dLightLeft + dOffset
                        DrawFullBar(BarWorkTypes.TG_LEFT)
                End Select

        End Select

        ' Ends the normal path before the handler so the handler only runs when an error is
        ' raised.
        Exit Sub

' If ErrMustStop returns True, Resume re-executes the statement that failed. Otherwise ErrorIn is
' called with this procedure's name.
axErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.DrawSeries", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

#End Region

#Region "  EXISTING BAR POINT FUNCTION  "

    ''' <summary>
    ''' Checks whether the point lies on one of the given bar solids. On the first hit it moves the
    ''' coordinate along the bar's length to that bar's midpoint through the ByRef parameter and
    ''' returns True. barType 1 tests vertical bars and barType 2 tests horizontal ones. An empty
    ''' array, no match, an unknown barType or a handled error returns False.
    ''' </summary>
    Private Function ExistingBarPoint(ByVal bars() As Integer, ByVal barType As Integer, ByRef xPosition As Double, ByRef yPosition As Double) As Boolean

        On Error GoTo axErrorHandler

        Dim cntB As Integer
        Dim barCount As Integer, proCount As Integer
        Dim leftPos As Double, rightPos As Double
        Dim bottomPos As Double, topPos As Double
        Dim bUL As New WW.Math.Point3D, bUR As New WW.Math.Point3D
        Dim lngEnt As Integer

        barCount = 0
        proCount = 0

        leftPos = 0
        rightPos = 0
        topPos = 0
        bottomPos = 0
        barCount = 0
        proCount = 0
        bUL.X = 0
        bUL.Y = 0
        bUR.X = 0
        bUR.Y = 0
        lngEnt = 0

        ' For an empty array this is −1, so the loop does not run and the function returns False.
        proCount = (bars.Length - 1)

        For barCount = 0 To proCount

            lngEnt = bars(barCount)

            'GET PENET POINTS FOR BARS
            With GetSolidEntity(lngEnt)
                ' Points 0 and 1 of the solid give the left/bottom and right/top limits used by
                ' the tests below.
                leftPos = .Points(0).X
                bottomPos = .Points(0).Y
                rightPos = .Points(1).X
                topPos = .Points(1).Y

                bUL.X = .Points(2).X
                bUL.Y = .Points(2).Y
                bUR.X = .Points(3).X
                bUR.Y = .Points(3).Y
            End With

            Select Case barType
                ' The across-bar test is strict and the along-bar test is inclusive, so a point
                ' exactly on a side edge does not match. Example: left 10, right 12, top 0, bottom
                ' 50 with the point (11, 20) matches, and Y becomes 25.
                Case 1 'VERT BARS
                    If xPosition > leftPos AndAlso xPosition < rightPos Then
                        If yPosition >= topPos AndAlso yPosition <= bottomPos Then
                            yPosition = (bottomPos + topPos) * 0.5
                            Return True
                        End If
                    End If
                ' The same test with the axes swapped: Y must fall strictly inside the bar's
                ' thickness, and X is snapped to the horizontal midpoint.
                Case 2 'HORIZ BARS
                    If yPosition > topPos AndAlso yPosition < bottomPos Then
                        If xPosition >= leftPos AndAlso xPosition <= rightPos Then
                            xPosition = (leftPos + rightPos) * 0.5
                            Return True
                        End If
                    End If

            End Select
        Next barCount

        ' No bar matched, so the Boolean result keeps its default of False.
        Exit Function

axErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.ExistingBarPoint", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Returns DLO dloIndex's eight edge pointers in the order left, left2, right, right2, top,
    ''' top2, bottom, bottom2. GetDLOLine relies on both this count and this order.
    ''' </summary>
    Private Function FillDLOArray(ByVal dloIndex As Integer) As Integer()
        On Error GoTo axErrorHandler

        With g_DLOData(dloIndex)
            FillDLOArray = {.ptr_Left, .ptr_Left2, .ptr_Right, .ptr_Right2, _
                            .ptr_Top, .ptr_Top2, .ptr_Bottom, .ptr_Bottom2}
        End With

        Exit Function

axErrorHandler:
        Const cProcAlias As String = "clsBus_BarRules.FillDLOArray"
        If ErrMustStop() Then Resume
        ErrorIn(cProcAlias, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        ' After a handled error the caller gets an empty array instead of eight pointers.
        FillDLOArray = {}
    End Function

    ''' <summary>
    ''' Returns the first valid edge line of the DLO, in FillDLOArray order, that passes through (x,
    ''' y). It returns −1 when no line matches or an error is handled.
    ''' </summary>
    Private Function GetDLOLine(ByVal dloIndex As Integer, ByVal x As Double, ByVal y As Double) As Integer
        On Error GoTo axErrorHandler
        Dim lngArr() As Integer, lngPtr As Integer

        Dim lngCNT As Integer, lngTmp As Integer
        Dim posTOL As Double
        Dim xA As Double, xB As Double
        Dim yA As Double, yB As Double
        Dim xDif As Double, yDif As Double

        lngCNT = 0
        lngTmp = 0
        xA = 0
        xB = 0
        yA = 0
        yB = 0
        xDif = 0
        yDif = 0
        ' Distance tolerance for matching the point to a line's fixed coordinate. The extent check
        ' along the line uses no tolerance.
        posTOL = 2
        lngPtr = -1

        lngArr = FillDLOArray(dloIndex)

        ' The bound of 7 assumes FillDLOArray returned all eight pointers.
        For lngCNT = 0 To 7
            lngTmp = lngArr(lngCNT)

            ' Pointers that fail ValidPointer are skipped, such as an unused second edge line.
            If Not ValidPointer(lngTmp) Then Continue For

            With GetLineEntity(lngTmp)
                xA = .Start.X
                yA = .Start.Y
                xB = .End.X
                yB = .End.Y
            End With

            xDif = Math.Abs(xA - xB)
            yDif = Math.Abs(yA - yB)

            ' Only exactly vertical lines take this test. The point must be within 2 of the line's
            ' X and have Y from Start.Y up to End.Y. Example: a line at X 50 from Y 0 to 100
            ' matches (51, 40). A line stored with Start.Y above End.Y never satisfies this range.
            If xDif = 0 Then
                If CompareEQ(x, xA, posTOL) Then
                    If y >= yA AndAlso y <= yB Then
                        Return lngTmp
                    End If
                End If
            End If

            ' The horizontal counterpart: the point must be within 2 of the line's Y and have X
            ' from Start.X up to End.X. A line that is exactly a single point is tested by both
            ' branches.
            If yDif = 0 Then
                If CompareEQ(y, yA, posTOL) Then
                    If x >= xA AndAlso x <= xB Then
                        Return lngTmp
                    End If
                End If
            End If

        Next lngCNT

        ' No edge line contained the point.
        Return lngPtr

axErrorHandler:
        Const cProcAlias As String = "clsBus_BarRules.GetDLOLine"
        If ErrMustStop() Then Resume
        ErrorIn(cProcAlias, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        ' The handler also returns −1, so callers cannot tell an error from a miss.
        GetDLOLine = -1
    End Function

#End Region

End Class
