' Draws the light bars, sash bars, hub segments and spokes inside each daylight opening of a
' radius or arched window, with a separate drawing sequence for each window type in g_WinType. The
' lite counts of the current line item are copied into class fields, and the bar size and
' light-bar width are fixed once before the loop over g_DLOData. For each opening, SetCurrDLO(i)
' is called before the m_dLight bounds are read. Bars are placed in two ways: by setting
' g_cTGData.MouseX/MouseY and calling DrawFullBar or DoBarSegments, or by creating arcs and bars
' directly, with inner and outer arcs paired through SaveBarPartnership. Spoke layout is passed as
' a small array to Do_Spokes or Do_Spokes_Hubs.
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' dloInfo(0) supplies the light-bar width. drawBottomBar and drawMiddleSpoke are read only in
    ''' the RADIUS_TOPS branch. Nothing is returned; all output goes through g_cTGData and the
    ''' drawing helpers.
    ''' </summary>
    Private Sub DrawRadiusAristocrat(ByVal dloInfo() As Object, ByVal drawBottomBar As Boolean, ByVal drawMiddleSpoke As Boolean)
        ' Any runtime error, including a failed CDbl on dloInfo(0), jumps to ErrHandler and skips
        ' the rest of the loop unless the handler resumes.
        On Error GoTo ErrHandler
        Dim dX1 As Double, dLeft1 As Double, dRight1 As Double, dTop1 As Double, dBot1 As Double
        Dim dLightBar As Double
        Dim dSashBarSize As Double
        Dim lNext_Bottom As Integer
        Dim lNextBot2 As Integer
        Dim dX As Double, dWid As Double, dY As Double, dHt As Double
        Dim dCXL As Double, dCYL As Double
        Dim i As Integer
        Dim dSashBarTape As Double
        Dim dAngle As Double
        Dim lArc As Integer
        Dim lNext_Left As Integer
        Dim lNext_Left2 As Integer
        Dim dCX1 As Double
        Dim lNextRight As Integer
        Dim lNextRight2 As Integer
        Dim dCY1 As Double
        Dim dBrickPoint As Double
        Dim lArc2 As Integer
        Dim dCR As Double
        Dim dArcHeight As Double
        Dim dCTL As Double
        Dim dCTR As Double
        Dim dYL As Double
        Dim dYR As Double
        Dim lNextTop As Integer
        Dim lNextTop2 As Integer
        Dim lFullBar As Integer

        ' These locals are declared outside the loop, so a value left by one iteration is still
        ' there in the next unless a case overwrites it.
        lNext_Bottom = 0
        lNextBot2 = 0
        lArc2 = 0
        lArc = 0
        dLeft1 = 0
        dRight1 = 0
        dTop1 = 0
        dBot1 = 0
        dX = 0
        dWid = 0
        dY = 0
        dHt = 0
        dCXL = 0
        dCYL = 0
        dCTL = 0
        dCTR = 0
        dYL = 0
        dYR = 0
        dCX1 = 0
        dCY1 = 0
        dAngle = 0
        dCR = 0
        dArcHeight = 0
        dBrickPoint = 0
        dLightBar = 0
        dSashBarSize = 0
        dX1 = 0
        i = 0
        ' Six slots (0 to 5), of which each case fills 0 to 4 before a spoke call. Slot 2 comes
        ' from the lite count and slot 4 is the light-bar width or twice it. Slot 5 is never
        ' assigned here.
        Dim lSpokes(5) As Double

        ' Lite counts for the line item keyed by g_sKeyName go into class fields, because the
        ' branches below test m_lLitesWideA, m_lLitesWideB and m_lLitesHighA.
        With g_clsLineItems(g_sKeyName)
            m_lLitesWideA = .LitesWA
            m_lLitesWideB = .LitesWB
            m_lLitesWideC = .LitesWC
            m_lLitesWideD = .LitesWD
            m_lLitesHighA = .LitesHA
            m_lLitesHighB = .LitesHB
            m_lLitesHighC = .LitesHC
            m_lLitesHighD = .LitesHD
        End With
        ' This is the rounded size. Some branches use it, while others add or subtract the
        ' unrounded g_dCurrentBarSize directly.
        dSashBarSize = RndDbl(g_dCurrentBarSize, 3)

        ' A positive tape width is used as is, for example 1.5 gives a light bar of 1.5. Zero or a
        ' negative value falls back to 2.
        dSashBarTape = CDbl(dloInfo(0))
        If dSashBarTape > 0 Then
            dLightBar = dSashBarTape
        Else
            dLightBar = 2
        End If

        ' One pass per opening; an empty g_DLOData draws nothing.
        For i = 0 To g_DLOData.Count - 1
            With g_DLOData.Item(i)
                ' Boundary entity handles of this opening. lArc2 is preset to the top pointer, but
                ' every branch that reads lArc2 assigns it first.
                lNextRight = .ptr_Right
                lNextRight2 = .ptr_Right2
                lNext_Left = .ptr_Left
                lNext_Left2 = .ptr_Left2
                lNextTop = .ptr_Top
                lNextTop2 = .ptr_Top2
                lNext_Bottom = .ptr_Bottom
                lNextBot2 = .ptr_Bottom2
                lArc2 = .ptr_Top
            End With
            ' g_WinType does not change inside the loop, so every opening takes the same branch.
            ' Window types not listed here draw nothing.
            Select Case g_WinType
                Case WindowTypes.DBL_TRAP
                    SetCurrDLO(i)
                    ' Half the light height is compared with an absolute bottom coordinate. With
                    ' top 30, bottom 10, light bar 2 and bar size 1.5, 10 < 13.5, so the light bar
                    ' drops to 1. Because dLightBar lives outside the loop, the reduction carries
                    ' into later openings and can repeat there.
                    If (m_dLightTop - m_dLightBottom) / 2 < m_dLightBottom + dLightBar + dSashBarSize Then dLightBar = dLightBar - 1
                    If m_lLitesWideB > 0 Then
                        ' DrawFullBar gets its location only through MouseX/MouseY, so both are
                        ' set before each call. Y is the middle of the bar band sitting on the
                        ' light bar: with bottom 0, light bar 2 and bar size 1, Y = 2.5.
                        g_cTGData.MouseX = CSng(((m_dLightRight + m_dLightLeft) * 0.5))
                        g_cTGData.MouseY = CSng((m_dLightBottom + dLightBar + dSashBarSize * 0.5))
                        DrawFullBar(BarWorkTypes.wt_Rect)
                    End If
                    ' The X of the top arc's centre positions the short vertical segment drawn
                    ' when m_lLitesWideB is 4.
                    dCXL = GetArcEntity(lNextTop).Center.X
                    If m_lLitesWideB = 4 Then
                        ' In the DrawBarSegment calls with code 4, the first two arguments are a Y
                        ' range and the third is an X. With code 3 they are an X range and a Y.
                        DrawBarSegment(m_dLightBottom, (m_dLightBottom + dLightBar), dCXL - dSashBarSize, 4)
                    End If
                    lSpokes(0) = 0
                    lSpokes(1) = 1
                    If m_lLitesWideA > 3 Then
                        ' This branch subtracts 3 where the arched branches subtract 1: 5 lites
                        ' wide gives 2, and 3 or fewer gives 1.
                        lSpokes(2) = (m_lLitesWideA - 3)
                    Else
                        lSpokes(2) = 1
                    End If
                    lSpokes(3) = 1
                    ' The arched branches pass twice the light-bar width in slot 4; the trapezoid
                    ' branches pass it once.
                    lSpokes(4) = (dLightBar * 2.0#)
                    Do_Spokes_Hubs(lSpokes)
                Case WindowTypes.CONST_TRAP
                    SetCurrDLO(i)
                    g_cTGData.MouseX = CSng(((m_dLightRight + m_dLightLeft) * 0.5))
                    g_cTGData.MouseY = CSng((m_dLightBottom + dLightBar + dSashBarSize * 0.5))
                    DrawFullBar(BarWorkTypes.wt_Rect)
                    ' The vertical full bar is placed from the right edge: with right 50, light
                    ' bar 2 and bar size 1, X = 47.
                    g_cTGData.MouseX = CSng((m_dLightRight - dLightBar - dSashBarSize))
                    g_cTGData.MouseY = CSng(((m_dLightBottom + m_dLightTop) * 0.5))
                    DrawFullBar(BarWorkTypes.wt_Left)
                    If m_lLitesWideB = 4 Then
                        ' X is the horizontal centre of the light less one bar size.
                        DrawBarSegment(m_dLightBottom, (m_dLightBottom + dLightBar), m_dLightLeft + ((m_dLightRight - m_dLightLeft) / 2) - dSashBarSize, 4)
                    End If
                    If m_lLitesHighA = 4 Then
                        ' The Y expression equals the vertical midpoint, less one bar size. The
                        ' segment runs from the right edge inward by one light-bar width.
                        DrawBarSegment(m_dLightRight, (m_dLightRight - dLightBar), (m_dLightTop - (m_dLightTop - m_dLightBottom) / 2) - dSashBarSize, 3)
                    End If
                    lSpokes(0) = 0
                    lSpokes(1) = 1
                    lSpokes(2) = 1
                    lSpokes(3) = 1
                    lSpokes(4) = dLightBar
                    Do_Spokes_Hubs(lSpokes)
                ' This mirrors CONST_TRAP, with the vertical bar and the optional horizontal
                ' segment taken from the left edge instead.
                Case WindowTypes.CONST_TRAP_RIGHT
                    SetCurrDLO(i)
                    g_cTGData.MouseX = CSng(((m_dLightRight + m_dLightLeft) * 0.5))
                    g_cTGData.MouseY = CSng((m_dLightBottom + dLightBar + dSashBarSize * 0.5))
                    DrawFullBar(BarWorkTypes.wt_Rect)
                    g_cTGData.MouseX = CSng((m_dLightLeft + dLightBar + dSashBarSize))
                    g_cTGData.MouseY = CSng(((m_dLightBottom + m_dLightTop) * 0.5))
                    DrawFullBar(BarWorkTypes.wt_Left)
                    If m_lLitesWideB = 4 Then
                        DrawBarSegment(m_dLightBottom, (m_dLightBottom + dLightBar), m_dLightLeft + ((m_dLightRight - m_dLightLeft) / 2) - dSashBarSize, 4)
                    End If
                    If m_lLitesHighA = 4 Then
                        DrawBarSegment(m_dLightLeft, (m_dLightLeft + dLightBar), (m_dLightTop - (m_dLightTop - m_dLightBottom) / 2) - dSashBarSize, 3)
                    End If
                    lSpokes(0) = 0
                    lSpokes(1) = 1
                    lSpokes(2) = 1
                    lSpokes(3) = 1
                    lSpokes(4) = dLightBar
                    Do_Spokes_Hubs(lSpokes)
                Case WindowTypes.STICK_RADIUS
                    SetCurrDLO(i)
                    ' This branch uses the end-point form of CreateArc: two end points, then
                    ' radius, with the sixth argument False. RADIUS_TOPS and SAWTOOTH pass centre,
                    ' angles and radius with True.
                    dCR = GetArcEntity(lNextTop).Radius
                    dCTL = m_dLightLeft + dLightBar
                    dCTR = m_dLightRight - dLightBar
                    dYL = m_dLightBottom
                    dYR = m_dLightBottom
                    'arc radius minus the width of light bar is the sash bar arc
                    dCR = dCR - dLightBar

                    lArc = g_cTGData.CreateArc(dCTL, dYL, dCTR, dYR, dCR, False, True, False)
                    'sash bar arc
                    dCTL = m_dLightLeft + dLightBar + g_dCurrentBarSize
                    dCTR = m_dLightRight - dLightBar - g_dCurrentBarSize
                    dCR = dCR - g_dCurrentBarSize
                    'another arc
                    lArc2 = g_cTGData.CreateArc(dCTL, dYL, dCTR, dYR, dCR, False, True, False)
                    ' In every SaveBarPartnership call in this method, the larger-radius arc is
                    ' passed first.
                    g_cTGData.SaveBarPartnership(lArc, lArc2)
                    lSpokes(0) = 0
                    lSpokes(1) = 1
                    If m_lLitesWideA > 3 Then
                        ' 5 lites wide gives 4 spokes in slot 2; 3 or fewer gives 1.
                        lSpokes(2) = (m_lLitesWideA - 1)
                    Else
                        lSpokes(2) = 1
                    End If
                    lSpokes(3) = 1
                    lSpokes(4) = (dLightBar * 2.0#)
                    Do_Spokes(lSpokes, lArc)
                Case WindowTypes.RADIUS_TOPS    'Arc tops
                    SetCurrDLO(i)
                    ' The bottom horizontal bar is optional only for this window type.
                    If drawBottomBar = True Then
                        g_cTGData.MouseX = CSng(((m_dLightRight + m_dLightLeft) * 0.5))
                        g_cTGData.MouseY = CSng((m_dLightBottom + dLightBar + (dSashBarSize * 0.5)))
                        DrawFullBar(BarWorkTypes.wt_Rect)
                    End If
                    With GetArcEntity(lNextTop)
                        dCXL = .Center.X
                        dCYL = .Center.Y
                        dCR = .Radius
                        dCTL = .StartAngle
                        dCTR = .EndAngle
                    End With

                    ' Both arcs are concentric with the top frame arc and keep its start and end
                    ' angles. lArc2 is inset by the light bar, and lArc by one more bar size.
                    lArc2 = g_cTGData.CreateArc(dCXL, dCYL, dCTL, dCTR, (dCR - dLightBar), True, True, False)
                    lArc = g_cTGData.CreateArc(dCXL, dCYL, dCTL, dCTR, (dCR - dLightBar - g_dCurrentBarSize), True, True, False)
                    g_cTGData.SaveBarPartnership(lArc2, lArc)
                    dCTL = m_dLightLeft + dLightBar
                    ' This is the height of the outer sash arc at the left inner edge, so the
                    ' vertical segment from the bottom stops where it meets the arc.
                    dYL = ArcYPoint(lArc2, dCTL, True, -1)
                    DrawBarSegment(m_dLightBottom, dYL, dCTL, 4)

                    ' The left frame line's start X and end Y, extended by half a bar size each
                    ' way, give CreateBarsHVA the small area it receives for the hub.
                    With GetLineEntity(lNext_Left)
                        dRight1 = dCTL + g_dCurrentBarSize
                        dX = .Start.X
                        dWid = dX + (g_dCurrentBarSize * 0.5)
                        dY = .End.Y
                        dHt = dY + (g_dCurrentBarSize * 0.5)
                    End With
                    'Sash bar
                    g_cTGData.CreateBarsHVA(dCTL, dYL, dRight1, dYL, dX, dY, dWid, dHt, BarWorkTypes.wt_Hub)

                    ' The right side is mirrored: the inner edge sits one bar size further in, and
                    ' the hub bar extends leftward from it.
                    dCTR = m_dLightRight - dLightBar - g_dCurrentBarSize
                    dYR = ArcYPoint(lArc2, dCTR, True, -1)
                    DrawBarSegment(m_dLightBottom, dYR, dCTR, 4)
                    With GetLineEntity(lNextRight)
                        dRight1 = dCTR - g_dCurrentBarSize
                        dX = .Start.X
                        dWid = dX + (g_dCurrentBarSize * 0.5)
                        dY = .End.Y
                        dHt = dY + (g_dCurrentBarSize * 0.5)
                    End With
                    g_cTGData.CreateBarsHVA(dCTR, dYR, dRight1, dYL, dX, dY, dWid, dHt, BarWorkTypes.wt_Hub)
                    'Draw Spokes
                    lSpokes(0) = 0
                    lSpokes(1) = 1
                    ' Above 3 lites wide, slot 2 is one less than the count (5 gives 4). Otherwise
                    ' drawMiddleSpoke chooses between no middle spoke (0) and one (1).
                    If m_lLitesWideA > 3 Then
                        lSpokes(2) = (m_lLitesWideA - 1)
                    Else
                        If drawMiddleSpoke = False Then
                            lSpokes(2) = 0
                        Else
                            lSpokes(2) = 1
                        End If
                    End If
                    lSpokes(3) = 1
                    lSpokes(4) = (dLightBar * 2.0#)
                    Do_Spokes(lSpokes, lArc)

                    ' dCXL still holds the top arc's centre X read above.
                    If m_lLitesWideB = 4 Then
                        DrawBarSegment(m_dLightBottom, (m_dLightBottom + dLightBar), dCXL - dSashBarSize, 4)
                    End If
                    If m_lLitesHighA = 3 Then
                        ' The midpoint between the light bottom and the left arc height: bottom 0
                        ' and arc height 40 give 20. Both horizontal segments use this Y.
                        dYL = m_dLightBottom + (dYL - m_dLightBottom) / 2
                        DrawBarSegment(m_dLightLeft, dCTL, dYL, 3)
                        DrawBarSegment(m_dLightRight, dCTR, dYL, 3)
                    End If
                Case WindowTypes.SAWTOOTH   'Bay
                    SetCurrDLO(i)
                    dLeft1 = m_dLightLeft
                    dRight1 = m_dLightRight
                    With GetArcEntity(lNextTop)
                        dCXL = .Center.X
                        dCYL = .Center.Y
                        dCR = .Radius
                    End With
                    dCR = dCR - dLightBar
                    ' The two half-circle arcs always span 0 to π around the top arc's centre,
                    ' whatever that arc's own angles are.
                    lArc2 = g_cTGData.CreateArc(dCXL, dCYL, 0.0#, Math.PI, dCR, True, True, False)
                    dCR = dCR - g_dCurrentBarSize
                    lFullBar = g_cTGData.CreateArc(dCXL, dCYL, 0.0#, Math.PI, dCR, True, True, False)
                    g_cTGData.SaveBarPartnership(lArc2, lFullBar)
                    lSpokes(0) = 0
                    lSpokes(1) = 1
                    If m_lLitesWideA > 3 Then
                        lSpokes(2) = (m_lLitesWideA - 1)
                    Else
                        lSpokes(2) = 1
                    End If
                    lSpokes(3) = 1
                    lSpokes(4) = (dLightBar * 2.0#)
                    Do_Spokes(lSpokes, lArc2)
                    ' SetCurrDLO(i) is called again before the m_dLight bounds are read for the
                    ' straight bars.
                    SetCurrDLO(i)
                    g_cTGData.MouseX = CSng(((m_dLightRight + m_dLightLeft) * 0.5))
                    g_cTGData.MouseY = CSng(GetLineEntity(lNext_Left).End.Y + g_dCurrentBarSize)
                    ' lArc is reused for the handle DrawFullBar returns. The first point's Y of
                    ' that solid serves as the upper reference height (dArcHeight).
                    lArc = DrawFullBar(BarWorkTypes.wt_Rect)
                    dYL = GetSolidEntity(lArc).Points.Item(0).Y
                    dArcHeight = dYL
                    g_cTGData.MouseX = CSng(((m_dLightRight + m_dLightLeft) * 0.5))
                    g_cTGData.MouseY = CSng((m_dLightBottom + dLightBar + (dSashBarSize * 0.5)))
                    lArc2 = DrawFullBar(BarWorkTypes.wt_Rect)
                    ' The lower full bar's Y becomes dBrickPoint, the lower reference for the
                    ' vertical segments and the optional middle hubs.
                    dYR = GetEntityInfoDouble(lArc2, EntityInfoTypes.eiEntityY)
                    dBrickPoint = dYR
                    g_cTGData.MouseX = CSng((m_dLightLeft + dLightBar + g_dCurrentBarSize * 0.5))
                    ' The click is halfway between the two bars, for example (40 + 5) / 2 = 22.5,
                    ' so DoBarSegments works on the stretch between them.
                    g_cTGData.MouseY = CSng(((dYL + dYR) * 0.5))
                    DoBarSegments(BarWorkTypes.wt_VertHub_SashBar)

                    'Now right side.
                    g_cTGData.MouseX = CSng((m_dLightRight - dLightBar - g_dCurrentBarSize * 0.5))
                    g_cTGData.MouseY = CSng(((dYL + dYR) * 0.5))
                    DoBarSegments(BarWorkTypes.wt_VertHub_SashBar)

                    'Lower Left Corner Edge 
                    g_cTGData.MouseX = CSng((m_dLightLeft + dLightBar + g_dCurrentBarSize * 0.5))
                    ' The click sits 2 units above the light bottom, a fixed offset that does not
                    ' depend on the light-bar width.
                    g_cTGData.MouseY = CSng((m_dLightBottom + 2))
                    DoBarSegments(BarWorkTypes.wt_VertHub_SashBar)

                    'Lower Right Corner Edge 
                    g_cTGData.MouseX = CSng((m_dLightRight - dLightBar - g_dCurrentBarSize * 0.5))
                    g_cTGData.MouseY = CSng((m_dLightBottom + 2))
                    DoBarSegments(BarWorkTypes.wt_VertHub_SashBar)

                    ' The upper bar's height is read once more here, so this must stay before
                    ' DeleteBar removes that bar below.
                    dYL = GetSolidEntity(lArc).Points.Item(0).Y - dSashBarSize
                    g_cTGData.MouseX = CSng((m_dLightLeft + dLightBar * 0.5))
                    g_cTGData.MouseY = CSng(dYL)
                    DoBarSegments(BarWorkTypes.wt_VertHub)

                    g_cTGData.MouseX = CSng((m_dLightRight - dLightBar * 0.5))
                    g_cTGData.MouseY = CSng(dYL)
                    DoBarSegments(BarWorkTypes.wt_VertHub)

                    ' The upper full bar served only as a reference for the segments above and is
                    ' removed after they are drawn.
                    g_cTGData.DeleteBar(False, lArc)
                    If m_lLitesHighA = 3 Then
                        g_cTGData.MouseX = CSng((m_dLightLeft + dLightBar * 0.5))
                        ' Midway between the two reference heights: dBrickPoint 5 and dArcHeight
                        ' 45 give 25.
                        g_cTGData.MouseY = CSng((dBrickPoint + ((dArcHeight - dBrickPoint) / 2.0#)))
                        DoBarSegments(BarWorkTypes.wt_VertHub)
                        g_cTGData.MouseX = CSng((m_dLightRight - dLightBar * 0.5))
                        g_cTGData.MouseY = CSng((dBrickPoint + ((dArcHeight - dBrickPoint) / 2.0#)))
                        DoBarSegments(BarWorkTypes.wt_VertHub)
                    End If
                    If m_lLitesWideB = 4 Then
                        DrawBarSegment(m_dLightBottom, (m_dLightBottom + dLightBar), dCXL - dSashBarSize, 4)
                    End If
                Case WindowTypes.ARC_TOP
                    SetCurrDLO(i)
                    ' The Y of the left frame line sets the height of the horizontal segments that
                    ' close off each side.
                    dYL = GetEntityInfoDouble(lNext_Left, EntityInfoTypes.eiEntityY)
                    dCTL = m_dLightLeft + dLightBar
                    dCTR = m_dLightRight - dLightBar
                    g_cTGData.MouseX = CSng(((m_dLightRight + m_dLightLeft) * 0.5))
                    g_cTGData.MouseY = CSng((m_dLightBottom + dLightBar + (dSashBarSize * 0.5)))
                    DrawFullBar(BarWorkTypes.wt_Rect)
                    g_cTGData.MouseX = CSng(dCTR)
                    g_cTGData.MouseY = CSng(((m_dLightBottom + m_dLightTop) * 0.5))
                    DrawFullBar(BarWorkTypes.wt_Left)
                    If m_lLitesWideB = 4 Then
                        DrawBarSegment(m_dLightBottom, (m_dLightBottom + dLightBar), m_dLightLeft + ((m_dLightRight - m_dLightLeft) / 2) - dSashBarSize, 4)
                    End If
                    DrawBarSegment(m_dLightRight, dCTR, dYL, 3)
                    DrawBarSegment(m_dLightLeft, dCTL, dYL, 3)
                    If m_lLitesHighA = 3 Then
                        ' With bottom 0, dYL 30 and light bar 2, the extra segments sit at 0 + (30
                        ' − 2) / 2 = 14.
                        DrawBarSegment(m_dLightRight, dCTR, (m_dLightBottom + ((dYL - dLightBar) / 2)), 3)
                        DrawBarSegment(m_dLightLeft, dCTL, (m_dLightBottom + ((dYL - dLightBar) / 2)), 3)
                    End If
                    lSpokes(0) = 0
                    lSpokes(1) = 1
                    lSpokes(2) = 1
                    lSpokes(3) = 1
                    lSpokes(4) = dLightBar
                    Do_Spokes_Hubs(lSpokes)
                    ' The closing vertical segment on the left inner edge runs up to the
                    ' side-segment height.
                    DrawBarSegment(m_dLightBottom, dYL, dCTL, 4)
                Case WindowTypes.ARC_BOTTOM
                    SetCurrDLO(i)
                    ' ARC_BOTTOM mirrors ARC_TOP, taking its height from the right frame line and
                    ' placing the vertical full bar on the left.
                    dYR = GetEntityInfoDouble(lNextRight, EntityInfoTypes.eiEntityY)
                    dCTL = m_dLightLeft + dLightBar
                    dCTR = m_dLightRight - dLightBar
                    g_cTGData.MouseX = CSng(((m_dLightRight + m_dLightLeft) * 0.5))
                    g_cTGData.MouseY = CSng((m_dLightBottom + dLightBar + (dSashBarSize * 0.5)))
                    DrawFullBar(BarWorkTypes.wt_Rect)
                    g_cTGData.MouseX = CSng(dCTL)
                    g_cTGData.MouseY = CSng(((m_dLightBottom + m_dLightTop) * 0.5))
                    DrawFullBar(BarWorkTypes.wt_Left)
                    If m_lLitesWideB = 4 Then
                        DrawBarSegment(m_dLightBottom, (m_dLightBottom + dLightBar), m_dLightLeft + ((m_dLightRight - m_dLightLeft) / 2) - dSashBarSize, 4)
                    End If
                    DrawBarSegment(m_dLightRight, dCTR, dYR, 3)
                    DrawBarSegment(m_dLightLeft, dCTL, dYR, 3)
                    If m_lLitesHighA = 3 Then
                        DrawBarSegment(m_dLightLeft, dCTL, (m_dLightBottom + ((dYR - dLightBar) / 2)), 3)
                        DrawBarSegment(m_dLightRight, dCTR, (m_dLightBottom + ((dYR - dLightBar) / 2)), 3)
                    End If
                    lSpokes(0) = 0
                    lSpokes(1) = 1
                    lSpokes(2) = 1
                    lSpokes(3) = 1
                    lSpokes(4) = dLightBar
                    Do_Spokes_Hubs(lSpokes)
                    ' The closing vertical segment sits one bar size left of the right inner edge.
                    DrawBarSegment(m_dLightBottom, dYR, (dCTR - g_dCurrentBarSize), 4)
                Case WindowTypes.STICK_ARC
                    SetCurrDLO(i)
                    dCTL = m_dLightLeft + dLightBar
                    dCTR = m_dLightRight - dLightBar
                    ' The arc end points sit one light-bar width below the top ends of the left
                    ' and right frame lines.
                    dYL = GetLineEntity(lNext_Left).End.Y - dLightBar
                    dYR = GetLineEntity(lNextRight).End.Y - dLightBar
                    g_cTGData.MouseX = CSng(((m_dLightRight + m_dLightLeft) * 0.5))
                    g_cTGData.MouseY = CSng((m_dLightBottom + dLightBar + (dSashBarSize * 0.5)))
                    DrawFullBar(BarWorkTypes.wt_Rect)
                    DrawBarSegment(m_dLightBottom, dYL, dCTL, 4)
                    g_cTGData.MouseX = CSng(dCTR)
                    g_cTGData.MouseY = CSng(((m_dLightBottom + m_dLightTop) * 0.5))
                    DrawFullBar(BarWorkTypes.wt_Left)
                    With GetArcEntity(lNextTop)
                        dCXL = .Center.X
                        dCYL = .Center.Y
                        dCR = .Radius
                    End With
                    ' dCTR is widened to the light's right edge for both arcs, so the arc runs
                    ' from the inset left edge to the frame's right side. It is reset before the
                    ' m_lLitesHighA check below.
                    dCTR = m_dLightRight
                    ' The outer sash arc's radius is the top arc's radius less the light bar; the
                    ' inner arc below loses one more bar size, and its ends drop by one bar size.
                    dCR = dCR - dLightBar
                    lArc = g_cTGData.CreateArc(dCTL, dYL, dCTR, dYR, dCR, False, True, False)

                    With GetLineEntity(lNext_Left)
                        dRight1 = dCTL + g_dCurrentBarSize
                        dX = .Start.X
                        dWid = dX + (g_dCurrentBarSize * 0.5)
                        dY = .End.Y
                        dHt = dY + (g_dCurrentBarSize * 0.5)
                    End With
                    'Sash bar
                    g_cTGData.CreateBarsHVA(dCTL, dYL, dRight1, dYL, dX, dY, dWid, dHt, BarWorkTypes.wt_Hub)


                    'sash bar arc
                    dYL = GetLineEntity(lNext_Left).End.Y - dLightBar - g_dCurrentBarSize
                    dYR = GetLineEntity(lNextRight).End.Y - dLightBar - g_dCurrentBarSize

                    dCR = dCR - g_dCurrentBarSize
                    lArc2 = g_cTGData.CreateArc(dCTL, dYL, dCTR, dYR, dCR, False, True, False)
                    g_cTGData.SaveBarPartnership(lArc, lArc2)
                    ' Unlike the other arched branches, spokes are drawn here only when there is
                    ' at least one lite wide in A.
                    If (m_lLitesWideA > 0) Then
                        lSpokes(0) = 0
                        lSpokes(1) = 1
                        If m_lLitesWideA > 3 Then
                            lSpokes(2) = (m_lLitesWideA - 1)
                        Else
                            lSpokes(2) = 1
                        End If
                        lSpokes(3) = 1
                        lSpokes(4) = (dLightBar * 2.0#)
                        Do_Spokes(lSpokes, lArc)
                    End If
                    If m_lLitesWideB = 4 Then
                        DrawBarSegment(m_dLightBottom, (m_dLightBottom + dLightBar), ((m_dLightRight + m_dLightLeft) * 0.5), 4)
                    End If
                    ' dCTR is restored to the inset right edge, which the side segments below rely
                    ' on.
                    dCTR = m_dLightRight - dLightBar
                    If m_lLitesHighA = 3 Then
                        DrawBarSegment(m_dLightRight, dCTR, (m_dLightBottom + ((dYR - dLightBar) / 2.0#)), 3)
                        DrawBarSegment(m_dLightLeft, dCTL, (m_dLightBottom + ((dYR - dLightBar) / 2.0#)), 3)
                    End If
                ' STICK_RADICAL mirrors STICK_ARC: the arcs run from the light's left edge to the
                ' inset right edge, and the hub bar is built off the right frame line.
                Case WindowTypes.STICK_RADICAL      'Stick radical
                    SetCurrDLO(i)
                    dCTL = m_dLightLeft + dLightBar
                    dCTR = m_dLightRight - dLightBar
                    dYL = GetLineEntity(lNext_Left).End.Y - dLightBar
                    dYR = GetLineEntity(lNextRight).End.Y - dLightBar
                    g_cTGData.MouseX = CSng(((m_dLightRight + m_dLightLeft) * 0.5))
                    g_cTGData.MouseY = CSng((m_dLightBottom + dLightBar + (dSashBarSize * 0.5)))
                    DrawFullBar(BarWorkTypes.wt_Rect)
                    g_cTGData.MouseX = CSng(dCTL)
                    g_cTGData.MouseY = CSng(((m_dLightBottom + m_dLightTop) * 0.5))
                    DrawFullBar(BarWorkTypes.wt_Left)
                    DrawBarSegment(m_dLightBottom, dYR, dCTR, 4)
                    With GetArcEntity(lNextTop)
                        dCXL = .Center.X
                        dCYL = .Center.Y
                        dCR = .Radius
                    End With
                    dCTL = m_dLightLeft
                    dCR = dCR - dLightBar
                    lArc = g_cTGData.CreateArc(dCTL, dYL, dCTR, dYR, dCR, False, True, False)

                    With GetLineEntity(lNextRight)
                        dRight1 = dCTR + g_dCurrentBarSize
                        dX = .Start.X
                        ' Half a bar size is subtracted here, so the hub area reaches inward from
                        ' the right frame line rather than outward.
                        dWid = dX - (g_dCurrentBarSize * 0.5)
                        dY = .End.Y
                        dHt = dY + (g_dCurrentBarSize * 0.5)
                    End With
                    'Sash bar
                    g_cTGData.CreateBarsHVA(dCTR, dYR, dRight1, dYR, dX, dHt, dWid, dY, BarWorkTypes.wt_Hub)


                    'sash bar arc
                    dYL = GetLineEntity(lNext_Left).End.Y - dLightBar - g_dCurrentBarSize
                    dYR = GetLineEntity(lNextRight).End.Y - dLightBar - g_dCurrentBarSize

                    dCR = dCR - g_dCurrentBarSize
                    lArc2 = g_cTGData.CreateArc(dCTL, dYL, dCTR, dYR, dCR, False, True, False)
                    g_cTGData.SaveBarPartnership(lArc, lArc2)
                    If (m_lLitesWideA > 0) Then
                        lSpokes(0) = 0
                        lSpokes(1) = 1
                        If m_lLitesWideA > 3 Then
                            lSpokes(2) = (m_lLitesWideA - 1)
                        Else
                            lSpokes(2) = 1
                        End If
                        lSpokes(3) = 1
                        lSpokes(4) = (dLightBar * 2.0#)
                        Do_Spokes(lSpokes, lArc)
                    End If
                    If m_lLitesWideB = 4 Then
                        DrawBarSegment(m_dLightBottom, (m_dLightBottom + dLightBar), ((m_dLightRight + m_dLightLeft) * 0.5), 4)
                    End If
                    ' dCTL was widened to the light's left edge for the arcs, and is reset here
                    ' for the left side segment.
                    dCTL = m_dLightLeft + dLightBar
                    If m_lLitesHighA = 3 Then
                        DrawBarSegment(m_dLightRight, dCTR, (m_dLightBottom + ((dYL - dLightBar) / 2.0#)), 3)
                        DrawBarSegment(m_dLightLeft, dCTL, (m_dLightBottom + ((dYL - dLightBar) / 2.0#)), 3)
                    End If

            End Select
        Next

        ' Exit Sub keeps normal completion from falling into the handler.
        Exit Sub
ErrHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again. Otherwise the
        ' error is reported under this method's name and the Sub ends with the remaining openings
        ' undrawn.
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.DrawRadiusAristocrat", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Class
