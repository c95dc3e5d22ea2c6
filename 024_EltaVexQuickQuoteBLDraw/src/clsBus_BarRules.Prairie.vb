' Draws the Prairie grille bars for the current window into the shared g_cTGData drawing, for
' every DLO or only the one whose index is passed in. The global g_WinType picks the layout.
' Rectangular multi-lite types take two passes over g_DLOData: the first places horizontal bars
' and short vertical stubs, and the second places vertical bars and short horizontal stubs,
' reading light-division heights the first pass recorded. Four groups of types are handed to other
' Draw procedures of the class. The remaining shaped types read perimeter arc and line entities by
' pointer and fit straight bars, sloped offset bars or paired inner and outer arcs to them,
' calling SetCurrDLO with the loop index before they read the m_dLight* bounds.
#Region "Option Statements"

Option Explicit On

#End Region

Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model.Entities

Partial Class clsBus_BarRules

#Region "DrawPrairie"

    ''' <summary>
    ''' Draws the bars for one DLO or all of them. dloInfo carries the options: index 0 is the inset
    ''' from the light edges when above zero, and a nonzero index 1 clears all bars first when no
    ''' DLO is given. Index 2 equal to 1 picks the Aristocrat or extra-lite variants, and optional
    ''' indexes 3 and 4 set the corner and dual-division modes. When dlo has no value every DLO is
    ''' drawn, otherwise only the one at that index. drawBottomBar and drawAristocratCenterSpoke are
    ''' only passed on to DrawRadiusAristocrat.
    ''' </summary>
    Private Sub DrawPrairie(dloInfo As Object(), dlo As Integer?, drawBottomBar As Boolean, drawAristocratCenterSpoke As Boolean)

        ' Passed to ErrorIn so that a reported error names this procedure.
        Const STR_ProcName As String = "clsBus_BarRules.DrawPrairie"

        ' From here on an error jumps to ErrorHandler at the end, except inside the optional-field
        ' block below, which switches to Resume Next.
        On Error GoTo ErrorHandler

        Dim currDLO As Integer
        Dim dx As Double
        Dim Vert As Integer
        Dim Horz As Integer
        Dim dy As Double
        Dim midTop As Double
        ' Defaults to True, and only an explicit 0 in dloInfo(3) turns it off; when it is off, the
        ' first pass skips its vertical stubs.
        Dim squareCorners As Boolean
        Dim X2 As Double
        Dim arHorz As Integer
        Dim bAll As Boolean
        ' Inset distance shared by both passes. Several branches reassign it (half the light
        ' height for a two-high grid, otherwise midBtm or 2), and later stub positions and the
        ' skip check read whatever value the last branch left.
        Dim bottomRail As Double
        ' Half the current bar width. Most positions below are bar centre lines, and subtracting
        ' Bar_Size gives the bar's lower or left edge.
        Dim Bar_Size As Double
        Dim leftPtr As Integer
        Dim left2Ptr As Integer
        Dim rtPtr As Integer
        Dim rt2Ptr As Integer
        Dim prTopPtr As Integer
        Dim prBottomPtr As Integer
        Dim prTopPtr2 As Integer
        Dim prBottomPtr2 As Integer
        Dim arTopPtr As Integer
        ' In the shaped cases, arBarLenFull/mulChr and botArBarLen/arY2 serve as the X and Y
        ' coordinates of the two arc end points, whatever their names suggest.
        Dim mulChr As Double
        Dim botArBarLen As Double
        Dim arBarLenFull As Double
        Dim ptL As Double
        Dim ptR As Double
        Dim ptY As Double
        Dim ptY2 As Double
        Dim midBtm As Double
        Dim dTemp As Double
        Dim Top_Bar1 As Integer
        Dim Bottom_Bar As Integer
        Dim Top_Bar2 As Integer
        Dim arX1 As Double
        Dim arY1 As Double
        Dim arY2 As Double
        Dim arR As Double
        Dim startAng As Double
        Dim endAng As Double
        ' Set when dloInfo(3) or dloInfo(4) equals 1. When True, the first pass records
        ' light-division heights from unselected DLOs 0 and 1, and the second pass uses them for
        ' its first two horizontal stubs.
        Dim drawPrairie_DualDivision As Boolean
        ' Stays 0 unless the dual-division block runs for DLO 0; bottomLightDiv likewise needs DLO
        ' 1.
        Dim topLightDiv As Double
        Dim bottomLightDiv As Double
        ' Two-point buffer for DoOffsetBars. Rows 0 and 1 are the two end points, column 0 is X
        ' and column 1 is Y, and each sloped case ReDims it to 2 by 2 before filling it.
        Dim barPts(,) As Double

        dx = 0
        bottomRail = 0
        Bar_Size = 0

        Vert = 0
        Horz = 0
        currDLO = 0

        Dim Qnty_3 As Integer

        squareCorners = True

        drawPrairie_DualDivision = False

        topLightDiv = 0
        bottomLightDiv = 0

        ' Read before Resume Next is switched on, so a missing or non-numeric dloInfo(0) goes to
        ' ErrorHandler. A value above zero later replaces the default inset of 2.
        midBtm = CDbl(dloInfo(0))

        ' The optional indexes 3 and 4 are guarded by a Length check for short arrays and read
        ' under Resume Next, so a value CInt cannot convert does not end the procedure.
        On Error Resume Next

        ' dloInfo(3) = 0 turns square corners off, 1 turns dual division on, and any other value
        ' keeps the defaults.
        If dloInfo.Length > 3 Then
            If CInt(dloInfo(3)) = 0 Then
                squareCorners = False
            Else
                If CInt(dloInfo(3)) = 1 Then
                    drawPrairie_DualDivision = True
                End If
            End If
        End If

        ' dloInfo(4) = 1 turns dual division on independently, so it can be on even when
        ' dloInfo(3) was 0.
        If dloInfo.Length > 4 Then
            If CInt(dloInfo(4)) = 1 Then
                drawPrairie_DualDivision = True
            End If
        End If

        ' Normal error handling returns before dloInfo(1) and dloInfo(2) are read, so those
        ' entries must be present and convertible.
        On Error GoTo ErrorHandler

        ' The drawing is cleared first only for a whole-window draw (no dlo) with a nonzero
        ' dloInfo(1): every bar is selected and then deleted, so the bars added below replace the
        ' old ones instead of stacking on them. A single-DLO draw keeps the existing bars.
        If Not dlo.HasValue Then
            If CInt(dloInfo(1)) <> 0 Then
                g_cTGData.SelectAllBars()
                g_cTGData.DeleteBar(False, Integer.MinValue)
            End If
        End If

        ' g_BarWork is shared state. The sloped cases below set it back to Piece before their
        ' DoOffsetBars calls.
        g_BarWork = BarWorkTypes.Piece

        ' Rounded to three decimals. For example, a current bar size of 0.75 gives 0.375, so a bar
        ' centred at 10 spans 9.625 to 10.375.
        Bar_Size = RndDbl(g_dCurrentBarSize / 2, 3)

        ' The long first list goes through two passes over all DLOs. Four later groups hand the
        ' work to other Draw procedures, and every other type goes to the per-DLO shaped cases
        ' under Case Else.
        Select Case g_WinType

            Case WindowTypes.wt5_Lite,
                 WindowTypes.wt4_Lite,
                 WindowTypes.wt6_Lite,
                 WindowTypes.wt2_Lite,
                 WindowTypes.wtSGDL,
                 WindowTypes.wt3_Lite,
                 WindowTypes.wt3_DoorWall_Full,
                 WindowTypes.wt7_Lite_Horz,
                 WindowTypes.wt6_Lite_3_3_Horz,
                 WindowTypes.wt5_Lite_2_3_Horz,
                 WindowTypes.wt3_Lite_Horz,
                 WindowTypes.wt4_lite_Horz,
                 WindowTypes.wtUShape1,
                 WindowTypes.wtUShape2,
                 WindowTypes.wtEShape1,
                 WindowTypes.wtEShape2,
                 WindowTypes.wt7_Lite,
                 WindowTypes.wt5_Lite_2_3,
                 WindowTypes.wt8_Lite_Pyramid,
                 WindowTypes.wt8_Lite_Solar,
                 WindowTypes.wt8_Lite_3_4_Solar,
                 WindowTypes.wt7_Lite_Horz_Full,
                 WindowTypes.wt8_Lite_3_4_Pyramid,
                 WindowTypes.wt7_Lite_Horz_6_1_DH,
                 WindowTypes.wt4_Lite_Horz_3_1_DH,
                 WindowTypes.wt4_Lite_Horz_3_1,
                 WindowTypes.wt4_Lite_Horz_3_1_Equal,
                 WindowTypes.wt4_Cottage_Horz_3_1_DH,
                 WindowTypes.wt4_Cottage_Horz_3_1,
                 WindowTypes.wt4_Cottage_Horz_3_1_Equal,
                 WindowTypes.wt4_Lite_Horz_3_1_Oriels,
                 WindowTypes.wt4_Lite_Horz_3_1_Equal_Oriels,
                 WindowTypes.wt4_Cottage_Horz_3_1_Oriels,
                 WindowTypes.wt4_Cottage_Horz_3_1_Equal_Oriels,
                 WindowTypes.wt4_Lite_Horz_3_1_DH_Rev,
                 WindowTypes.wt4_Lite_Horz_3_1_Rev,
                 WindowTypes.wt4_Lite_Horz_3_1_Equal_Rev,
                 WindowTypes.wt4_Cottage_Horz_3_1_DH_Rev,
                 WindowTypes.wt4_Cottage_Horz_3_1_Rev,
                 WindowTypes.wt4_Cottage_Horz_3_1_Equal_Rev,
                 WindowTypes.wt4_Lite_Horz_3_1_Oriels_Rev,
                 WindowTypes.wt4_Lite_Horz_3_1_Equal_Oriels_Rev,
                 WindowTypes.wt4_Cottage_Horz_3_1_Oriels_Rev,
                 WindowTypes.wt4_Cottage_Horz_3_1_Equal_Oriels_Rev,
                 WindowTypes.wt2_Lite_DoorWall_full,
                 WindowTypes.wt4_Narrow_Lites_Sidelight,
                 WindowTypes.wt5_Lite_2_3_Full,
                 WindowTypes.wt4_lite_horz_DL,
                 WindowTypes.wt4_lite_horz_DL_3_1,
                 WindowTypes.wt4_lite_horz_DL_3_1_Equal,
                 WindowTypes.wt4_Lite_Horz_3_1_DL_Rev,
                 WindowTypes.wt4_lite_horz_DL_3_1_Rev,
                 WindowTypes.wt4_lite_horz_DL_3_1_Equal_Rev,
                 WindowTypes.wt4_lite_horz_DL_3_1_Oriels,
                 WindowTypes.wt4_lite_horz_DL_3_1_Equal_Oriels,
                 WindowTypes.wt4_lite_horz_DL_3_1_Oriels_Rev,
                 WindowTypes.wt4_lite_horz_DL_3_1_Equal_Oriels_Rev,
                 WindowTypes.wt2_lite_vert_2_1_Equal_DL,
                 WindowTypes.wt2_lite_vert_2_1_DL,
                 WindowTypes.wt4_lite_horz_DL_3_1_DL_Rev,
                 WindowTypes.wt8_Lite_DoorWall_Pyramid,
                 WindowTypes.wt8_Lite_Solar_DoorWall,
                 WindowTypes.wt4_Narrow_Lites_Sidelight_Lock_Rails,
                 WindowTypes.wt7_Lite_Horz_6_1_DH_Lock_Rails,
                 WindowTypes.wt8_Lite_3_4_Jordan_Middle,
                 WindowTypes.wt2_lite_vert_2_1_Equal_MLJ,
                 WindowTypes.wt2_lite_vert_2_1_Equal_MLJ_Rev,
                 WindowTypes.wt2_lite_vert_2_1_Equal_MLJ_Middle

                ' First pass: horizontal mullion bars, plus vertical stubs between them and the
                ' top and bottom light edges. It finishes for every DLO before the second pass
                ' starts, which is what lets the second pass read topLightDiv and bottomLightDiv.
                For currDLO = 0 To g_DLOData.Count - 1

                    ' bAll is True for every DLO in a whole-window draw, and otherwise only for
                    ' the DLO whose index equals dlo.
                    If Not dlo.HasValue Then
                        bAll = True
                    Else
                        bAll = currDLO = dlo.Value
                    End If

                    'Draw Top Light Div Bar
                    If drawPrairie_DualDivision AndAlso Not bAll Then
                        ' Runs only for the DLOs that are not being drawn in a single-DLO draw. It
                        ' records the centre height the bottom bar of DLO 0, or the top bar of DLO
                        ' 1, would get with a fixed inset of 2. For example, a light bottom of 10
                        ' with Bar_Size 0.375 and dy 0 gives topLightDiv 12.375. dy here is
                        ' whatever an earlier iteration left, and 0 before any was set.
                        SetCurrDLO(currDLO)
                        bottomRail = 2
                        If currDLO = 0 Then
                            topLightDiv = m_dLightBottom + bottomRail + Bar_Size + dy
                        ElseIf currDLO = 1 Then
                            bottomLightDiv = m_dLightTop - bottomRail - Bar_Size - dy
                        End If
                    End If

                    If bAll Then

                        ' Called with the loop index before any m_dLight* or m_lLites* value is
                        ' read for this DLO, and again after the bar-drawing calls below, so those
                        ' reads follow the DLO being worked on.
                        SetCurrDLO(currDLO)

                        DoLiteBreaksWithCorrectDloIndex(currDLO)

                        'Horizontal Mullion Bar
                        If m_lLitesWideA > 1 AndAlso m_lLitesHighA > 1 Then
                            If m_lLitesHighA = 2 Then 'Symmetrical
                                ' MouseX and MouseY are set immediately before every DrawFullBar
                                ' call in this procedure, to the centre point of the bar wanted;
                                ' here that is the light centre.
                                g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                                g_cTGData.MouseY = CSng((m_dLightTop + m_dLightBottom) * 0.5)

                                ' bottomRail becomes half the light height (top 40 and bottom 0
                                ' give 20). The vertical-stub step below and the second pass's
                                ' skip check read that value.
                                bottomRail = (m_dLightTop - m_dLightBottom) / 2

                                Horz = DrawFullBar(BarWorkTypes.HorzMul, dlo)
                            Else
                                ' The inset is midBtm when dloInfo(0) is above zero, else 2.
                                If midBtm > 0 Then
                                    bottomRail = midBtm
                                Else
                                    bottomRail = 2
                                End If

                                'Top Bar
                                If CInt(dloInfo(2)) = 0 Then
                                    dy = 0
                                Else
                                    midTop = m_Bar_Adjust
                                    If IS_DLO_OffsetHorz(currDLO) Then
                                        dy = m_Bar_Adjust
                                    Else
                                        dy = 0
                                    End If
                                    m_Bar_Adjust = midTop
                                End If

                                ' This check applies whatever dloInfo(2) is: a DLO that
                                ' IS_DLO_OffsetVert reports also gets dy = m_Bar_Adjust,
                                ' overriding any zero set above.
                                If IS_DLO_OffsetVert(currDLO) Then
                                    dy = m_Bar_Adjust
                                End If

                                g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                                ' Top bar centre is the light top minus the inset, half a bar and
                                ' dy. With top 40, inset 2, Bar_Size 0.375 and dy 0 it is 37.625,
                                ' so the bar's upper edge sits exactly 2 below the light top.
                                g_cTGData.MouseY = CSng(m_dLightTop - bottomRail - Bar_Size - dy)
                                Horz = DrawFullBar(BarWorkTypes.HorzMul, dlo)

                                ' Called again before the bottom bar, so its m_dLight* reads
                                ' follow currDLO after the DrawFullBar call.
                                SetCurrDLO(currDLO)
                                'Bottom Bar
                                g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                                ' Mirror of the top bar. With bottom 0 and the same values the
                                ' centre is 2.375, and the bar's lower edge sits 2 above the light
                                ' bottom.
                                g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size + dy)

                                Bottom_Bar = DrawFullBar(BarWorkTypes.HorzMul, dlo)
                            End If
                        End If

                        'vertical lights
                        SetCurrDLO(currDLO)
                        ' Runs only when dloInfo(2) is 1 and the DLO is more than three lites
                        ' wide. It spaces (lites wide minus 3) short vertical stubs evenly between
                        ' the inset lines ptL and ptR, each stub running from a light edge to the
                        ' matching mullion.
                        If CInt(dloInfo(2)) = 1 AndAlso m_lLitesWideA > 3 Then
                            ptL = m_dLightLeft + bottomRail + g_dCurrentBarSize
                            ptR = m_dLightRight - bottomRail - g_dCurrentBarSize

                            Qnty_3 = m_lLitesWideA - 3
                            ' X2 is the equal gap: the free width minus the stubs' total width,
                            ' split into Qnty_3 + 1 spaces. For example, left 0, right 30, inset 2
                            ' and bar 1 give ptL 3 and ptR 27; five lites wide gives Qnty_3 = 2
                            ' and X2 = (24 - 2) / 3 = 7.333.
                            X2 = (ptR - ptL - (Qnty_3 * g_dCurrentBarSize)) / (Qnty_3 + 1)

                            If squareCorners Then
                                For Horz = 1 To Qnty_3
                                    ' dx is the stub centre: ptL plus Horz gaps, plus Horz - 1
                                    ' earlier bars, plus half a bar. Continuing the example, Horz
                                    ' 1 gives 10.833 and Horz 2 gives 19.167, which leaves 7.333
                                    ' between every pair of edges.
                                    dx = ptL + (X2 * Horz) + (g_dCurrentBarSize * (Horz - 1)) + Bar_Size

                                    ' The upper stub runs from the top bar's upper edge line (top
                                    ' - inset - dy) to the light top, and the lower one from the
                                    ' light bottom to bottom + inset + dy. The third argument is
                                    ' the stub's left edge. Code 4 goes with every vertical
                                    ' segment in this procedure and 3 with every horizontal one.
                                    ptY = m_dLightTop - bottomRail - dy
                                    DrawBarSegment(ptY, m_dLightTop, dx - Bar_Size, 4)
                                    ptY = m_dLightBottom + bottomRail + dy
                                    DrawBarSegment(m_dLightBottom, ptY, dx - Bar_Size, 4)
                                Next
                            End If
                        End If
                    End If
                Next 'For currDLO = 0 To QntyPanels - 1

                'Draw Light Divisions on Side Lites over Door
                For currDLO = 0 To g_DLOData.Count - 1

                    ' Second pass, with the same DLO selection as the first: vertical mullion
                    ' bars, plus horizontal stubs between them and the left and right light edges.
                    If Not dlo.HasValue Then
                        bAll = True
                    Else
                        bAll = currDLO = dlo.Value
                    End If

                    If bAll Then

                        SetCurrDLO(currDLO)

                        ' Runs against the same DLO index that SetCurrDLO was just given, before
                        ' any bar of this pass is placed.
                        DoLiteBreaksWithCorrectDloIndex(currDLO)

                        'Vertical Mullion Bar
                        If m_lLitesWideA > 1 AndAlso m_lLitesHighA > 1 Then
                            ' A grid two lites wide gets one vertical bar through the light
                            ' centre, and a wider one gets a left and a right bar inset from the
                            ' side edges.
                            If m_lLitesWideA = 2 Then 'Symmetrical
                                g_cTGData.MouseX = CSng((m_dLightLeft + m_dLightRight) * 0.5)
                                g_cTGData.MouseY = CSng((m_dLightTop + m_dLightBottom) * 0.5)

                                Vert = DrawFullBar(BarWorkTypes.VertMul, dlo)
                            Else
                                ' The DLO is skipped when its width is not more than the inset
                                ' plus one bar. The test runs before bottomRail is reassigned, so
                                ' it uses the inset left by the first pass or an earlier
                                ' iteration, for example 20 after a two-high grid of height 40.
                                dTemp = Math.Abs(m_dLightLeft - m_dLightRight)

                                If dTemp <= bottomRail + g_dCurrentBarSize Then
                                    Continue For
                                End If

                                If midBtm > 0 Then
                                    bottomRail = midBtm
                                Else
                                    bottomRail = 2
                                End If

                                'Left Bar
                                If CInt(dloInfo(2)) = 0 Then
                                    dy = 0
                                Else
                                    midTop = m_Bar_Adjust
                                    If IS_DLO_OffsetVert(currDLO) Then
                                        dy = m_Bar_Adjust
                                    Else
                                        dy = 0
                                    End If
                                    m_Bar_Adjust = midTop
                                End If

                                If IS_DLO_OffsetHorz(currDLO) Then
                                    dy = m_Bar_Adjust
                                End If

                                ' Left bar centre is left + inset + half a bar + dy, and the right
                                ' bar mirrors it from the right edge. With left 0, right 30, inset
                                ' 2, Bar_Size 0.375 and dy 0 the centres are 2.375 and 27.625.
                                g_cTGData.MouseX = CSng(m_dLightLeft + bottomRail + Bar_Size + dy)
                                g_cTGData.MouseY = CSng((m_dLightTop + m_dLightBottom) * 0.5)

                                Vert = DrawFullBar(BarWorkTypes.VertMul, dlo)

                                ' Called again so that the right bar reads this DLO's bounds after
                                ' the left bar's DrawFullBar call.
                                SetCurrDLO(currDLO)
                                'Right Bar
                                g_cTGData.MouseX = CSng(m_dLightRight - bottomRail - Bar_Size - dy)
                                g_cTGData.MouseY = CSng((m_dLightTop + m_dLightBottom) * 0.5)

                                arHorz = DrawFullBar(BarWorkTypes.VertMul, dlo)
                            End If
                        End If

                        'horizontal lights

                        SetCurrDLO(currDLO)

                        ' Runs only when dloInfo(2) is 1 and the DLO is more than three lites
                        ' high. It uses the same even spacing as the vertical stubs, worked from
                        ' bottom to top between the inset lines, and gives (lites high minus 3)
                        ' horizontal stubs.
                        If CInt(dloInfo(2)) = 1 AndAlso m_lLitesHighA > 3 Then
                            ptL = m_dLightBottom + bottomRail + g_dCurrentBarSize
                            ptR = m_dLightTop - bottomRail - g_dCurrentBarSize

                            Qnty_3 = m_lLitesHighA - 3
                            X2 = (ptR - ptL - (Qnty_3 * g_dCurrentBarSize)) / (Qnty_3 + 1)

                            For Horz = 1 To Qnty_3
                                ' ptY is the stub's centre height, from the same formula the first
                                ' pass uses for dx.
                                ptY = ptL + (X2 * Horz) + (g_dCurrentBarSize * (Horz - 1)) + Bar_Size

                                ' With two lites wide the stubs run from each side to the centre
                                ' line and meet the single vertical bar. Otherwise each stub runs
                                ' from a side edge to its inset line: left + inset + dy on the
                                ' left, right - inset - dy on the right.
                                If m_lLitesWideA = 2 Then
                                    dx = (m_dLightLeft + m_dLightRight) / 2
                                Else
                                    dx = m_dLightLeft + bottomRail + dy
                                End If

                                'Accomodate Side Lites over Dly Door
                                If drawPrairie_DualDivision Then
                                    ' In dual-division mode the first stub takes bottomLightDiv
                                    ' and the second takes topLightDiv from the first pass, in
                                    ' place of the evenly spaced height; later stubs keep the
                                    ' computed height. A value the first pass never set stays 0.
                                    If Horz = 1 Then
                                        ptY = bottomLightDiv
                                    ElseIf Horz = 2 Then
                                        ptY = topLightDiv
                                    End If
                                End If

                                'Draw horizontal bar extending from the left
                                DrawBarSegment(m_dLightLeft, dx, ptY - Bar_Size, 3)

                                'Draw horizontal bar extending from the right
                                If m_lLitesWideA <> 2 Then
                                    ' Sets the start of the right stub. With two lites wide, dx
                                    ' stays at the centre, so the right stub continues from where
                                    ' the left one ended.
                                    dx = m_dLightRight - bottomRail - dy
                                End If

                                DrawBarSegment(dx, m_dLightRight, ptY - Bar_Size, 3)
                            Next Horz
                        End If
                    End If
                Next 'For currDLO = 0 To QntyPanels - 1


            ' Circle-top windows go to the octagon procedures: DrawAristocrat_Octagon when
            ' dloInfo(2) is 1, and DrawPrairie_Octagon otherwise.
            Case WindowTypes.wt2_Circle_Top

                If CInt(dloInfo(2)) = 1 Then
                    DrawAristocrat_Octagon(dloInfo)
                    Exit Sub
                End If

                DrawPrairie_Octagon(dloInfo)

            ' This group and the two below it pass only dloInfo to a dedicated procedure and draw
            ' nothing here; drawBottomBar and drawAristocratCenterSpoke are not forwarded to them.
            Case WindowTypes.wtPrarie_DHHS,
                 WindowTypes.wt6_Lite_DHHS_Pyramid,
                 WindowTypes.wtPrarie_Ovens

                DrawPrairie_DHHS(dloInfo)

            Case WindowTypes.wtPrarie_RevR_Door,
                 WindowTypes.wtPrarie_RevR_Door_Aristocrat,
                 WindowTypes.wtPrarie_RevR_Door_Primaire,
                 WindowTypes.wtPrarie_RevR_Door_Grand,
                 WindowTypes.wtPrarie_RevR_Door_Grand_Primaire,
                 WindowTypes.wtPrarie_RevR_Door_Aristocrat_Grand,
                 WindowTypes.wtPrarie_RevR_Door_Aristocrat_Primaire,
                 WindowTypes.wtPrarie_RevR_Door_Aristocrat_Half_Lite,
                 WindowTypes.wtPrarie_RevR_Door_Aristocrat_Half_Lite_Beveled

                DrawPrairie_RDoor(dloInfo)

            Case WindowTypes.wtPyramid_Top_Solar

                DrawPrairie_OctagonTop(dloInfo)

            Case Else

                ' With dloInfo(2) = 1, every remaining type except Canyon Ridge goes to
                ' DrawRadiusAristocrat and returns. Canyon Ridge matches an empty Case, so it
                ' continues into the per-DLO loop below.
                If CInt(dloInfo(2)) = 1 Then
                    'Check for Canyon Ridge
                    Select Case g_WinType
                        Case WindowTypes.wtPrairieAristocratRadiusI_Canyon_Ridge
                        Case Else
                            'Draw Aristocrat Windows
                            DrawRadiusAristocrat(dloInfo, drawBottomBar, drawAristocratCenterSpoke)
                            Exit Sub
                    End Select
                End If

                ' Per-DLO shaped cases. Each DLO's perimeter pointers are copied first; they are
                ' the handles given to GetArcEntity and GetLineEntity to read the arc centre and
                ' radius, or the line end points, that the bars are fitted to. Unlike the two
                ' passes above, this loop does not test dlo, so it visits every DLO, while the
                ' DrawFullBar calls still receive dlo.
                For currDLO = 0 To g_DLOData.Count - 1

                    With g_DLOData.Item(currDLO)
                        'Note: will be 2 elements if two arcs were stored
                        rtPtr = .ptr_Right
                        rt2Ptr = .ptr_Right2
                        leftPtr = .ptr_Left
                        left2Ptr = .ptr_Left2
                        prTopPtr = .ptr_Top 'For Prairie, Contemp Perimeters with an arc
                        prTopPtr2 = .ptr_Top2
                        prBottomPtr = .ptr_Bottom
                        prBottomPtr2 = .ptr_Bottom2
                        arTopPtr = .ptr_Top
                    End With

                    ' Inset for the shaped cases: midBtm when it is above zero, else 2.
                    If midBtm > 0 Then
                        bottomRail = midBtm
                    Else
                        bottomRail = 2
                    End If

                    Select Case g_WinType

                        Case WindowTypes.wtPrairieAristocratRadiusI_Canyon_Ridge
                            ' Writes into the caller's dloInfo array, since arrays are reference
                            ' types, before handing it to DrawRadius for each DLO. midBtm was read
                            ' at the start, so the change does not alter the inset used here.
                            dloInfo(0) = 1      'Draw right radius #1
                            dloInfo(1) = 0      'Draw bars within selected piece
                            DrawRadius(dloInfo)

                        Case WindowTypes.wtPrairieAristocratRadiusI

                            ' A full-width bottom bar, then an arched pair of arcs and a vertical
                            ' centre bar up to the arch. The arc's end angles are taken, about the
                            ' perimeter arc's centre, at x = left + inset and x = right - inset on
                            ' the light bottom line.
                            SetCurrDLO(currDLO)

                            'Bottom Bar
                            g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size)
                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            ptL = m_dLightLeft
                            ptR = m_dLightRight

                            ' The perimeter arc at ptr_Top supplies the centre and radius, and the
                            ' local reference is dropped once they are read.
                            Dim dxfArc1 = modEntityUtils.GetArcEntity(prTopPtr)
                            arX1 = dxfArc1.Center.X
                            arY1 = dxfArc1.Center.Y
                            arR = dxfArc1.Radius
                            dxfArc1 = Nothing

                            arBarLenFull = ptL + bottomRail
                            botArBarLen = ptR - bottomRail

                            mulChr = m_dLightBottom

                            'Get Full Bar Angles
                            startAng = ArcAngle(arX1, arY1, arBarLenFull, mulChr, AngleMeasurement.amRadians)
                            endAng = ArcAngle(arX1, arY1, botArBarLen, mulChr, AngleMeasurement.amRadians)

                            ' The bar's outer edge lies one inset inside the perimeter, and the
                            ' inner arc below lies one bar width further in. For example, radius
                            ' 20 with inset 2 gives 18, then 17.25 for a 0.75 bar.
                            arR = arR - bottomRail

                            'Rotate angles, so action points draw correctly and shapes are non-overlapping
                            SwapValueM(startAng, endAng)

                            ' Here CreateArc gets the centre, the exchanged start and end angles
                            ' and the radius, with True as the first flag, as every
                            ' centre-and-angle arc in this procedure does.
                            Top_Bar1 = g_cTGData.CreateArc(arX1, arY1, startAng, endAng, arR, True, True, False)

                            'Inner Arc
                            arBarLenFull = ptL + bottomRail + g_dCurrentBarSize
                            ' Inner edge: the end points move in by one more bar width on each
                            ' side and the radius shrinks by the same amount, which keeps the two
                            ' arcs one bar apart.
                            botArBarLen = ptR - bottomRail - g_dCurrentBarSize

                            'Get Inner Arc Angles
                            startAng = ArcAngle(arX1, arY1, arBarLenFull, mulChr, AngleMeasurement.amRadians)
                            endAng = ArcAngle(arX1, arY1, botArBarLen, mulChr, AngleMeasurement.amRadians)

                            arR = arR - g_dCurrentBarSize

                            SwapValueM(startAng, endAng)

                            Top_Bar2 = g_cTGData.CreateArc(arX1, arY1, startAng, endAng, arR, True, True, False)

                            ' Links the outer and inner arcs as the two edges of one curved bar.
                            ' Every arched case ends by pairing its two arcs this way.
                            g_cTGData.SaveBarPartnership(Top_Bar1, Top_Bar2)

                            'Draw Vertical Bar
                            DrawBarSegment(m_dLightTop, ArcHighPoint(Top_Bar1), arX1 - Bar_Size, 4)

                        ' Bottom and right full bars, then an arc pair from the right edge at top
                        ' - inset down to left + inset on the light bottom. These angles are not
                        ' exchanged.
                        Case WindowTypes.wtPrairieAristocratRadiusO

                            SetCurrDLO(currDLO)

                            'Bottom Bar
                            g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size)

                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            'Right Bar
                            g_cTGData.MouseX = CSng(m_dLightRight - bottomRail - Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)

                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            ptL = m_dLightLeft
                            ptR = m_dLightRight

                            Dim dxfArc2 = modEntityUtils.GetArcEntity(prTopPtr)
                            arX1 = dxfArc2.Center.X
                            arY1 = dxfArc2.Center.Y
                            arR = dxfArc2.Radius
                            dxfArc2 = Nothing

                            'Outer Arc
                            arBarLenFull = ptL + bottomRail
                            botArBarLen = m_dLightRight

                            mulChr = m_dLightBottom
                            arY2 = m_dLightTop - bottomRail

                            'Get Angles
                            startAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)
                            endAng = ArcAngle(arX1, arY1, arBarLenFull, mulChr, AngleMeasurement.amRadians)

                            arR = arR - bottomRail

                            Top_Bar1 = g_cTGData.CreateArc(arX1, arY1, startAng, endAng, arR, True, True, False)

                            'Inner Arc
                            arBarLenFull = ptL
                            botArBarLen = m_dLightRight
                            mulChr = m_dLightBottom
                            ' Inner arc end points: the right end drops one bar width, and the
                            ' left end sits on the light's left edge rather than at left + inset.
                            arY2 = m_dLightTop - bottomRail - g_dCurrentBarSize

                            'Get Angles
                            startAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)
                            endAng = ArcAngle(arX1, arY1, arBarLenFull, mulChr, AngleMeasurement.amRadians)

                            arR = arR - g_dCurrentBarSize

                            Top_Bar2 = g_cTGData.CreateArc(arX1, arY1, startAng, endAng, arR, True, True, False)

                            g_cTGData.SaveBarPartnership(Top_Bar1, Top_Bar2)

                        ' Bottom and left full bars, then an arc pair from right - inset - half a
                        ' bar on the light bottom up to the light's left edge at top - inset.
                        Case WindowTypes.wtPrairieAristocratRadiusU

                            SetCurrDLO(currDLO)

                            ' Re-reads ptr_Top for this DLO; the With block above already copied
                            ' the same value.
                            prTopPtr = g_DLOData.Item(currDLO).ptr_Top

                            'Bottom Bar
                            g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size)

                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            'Left Bar
                            g_cTGData.MouseX = CSng(m_dLightLeft + bottomRail + Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)

                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            ptL = m_dLightLeft
                            ptR = m_dLightRight

                            Dim dxfArc3 = modEntityUtils.GetArcEntity(prTopPtr)
                            arX1 = dxfArc3.Center.X
                            arY1 = dxfArc3.Center.Y
                            arR = dxfArc3.Radius
                            dxfArc3 = Nothing

                            'Outer Arc
                            arBarLenFull = ptL
                            botArBarLen = m_dLightRight - bottomRail - Bar_Size
                            mulChr = m_dLightTop - bottomRail
                            arY2 = m_dLightBottom

                            'Get Full Bar Angles
                            startAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)
                            endAng = ArcAngle(arX1, arY1, arBarLenFull, mulChr, AngleMeasurement.amRadians)

                            arR = arR - bottomRail

                            Top_Bar1 = g_cTGData.CreateArc(arX1, arY1, startAng, endAng, arR, True, True, False)

                            'Inner Arc
                            arBarLenFull = ptL
                            botArBarLen = m_dLightRight - bottomRail - g_dCurrentBarSize
                            mulChr = m_dLightTop - bottomRail - g_dCurrentBarSize
                            arY2 = m_dLightBottom

                            'Get Inner Arc Angles
                            startAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)
                            endAng = ArcAngle(arX1, arY1, arBarLenFull, mulChr, AngleMeasurement.amRadians)

                            arR = arR - g_dCurrentBarSize

                            Top_Bar2 = g_cTGData.CreateArc(arX1, arY1, startAng, endAng, arR, True, True, False)

                            g_cTGData.SaveBarPartnership(Top_Bar1, Top_Bar2)

                        ' Bottom and right full bars, then an arc pair. Its left end is where the
                        ' inset circle crosses the light bottom, and its right end is at the
                        ' light's right edge at top - inset.
                        Case WindowTypes.wtPrairieAristocratRadiusInvertI

                            SetCurrDLO(currDLO)

                            'Bottom Bar
                            g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size)

                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            'Right Bar
                            g_cTGData.MouseX = CSng(m_dLightRight - bottomRail - Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)

                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            Dim dxfArc4 = modEntityUtils.GetArcEntity(prTopPtr)
                            arX1 = dxfArc4.Center.X
                            arY1 = dxfArc4.Center.Y
                            arR = dxfArc4.Radius
                            dxfArc4 = Nothing

                            'Outer Arc
                            arR = arR - bottomRail
                            mulChr = m_dLightBottom
                            ' Left crossing of the inset circle with the line y = light bottom:
                            ' centre x - sqrt(r² - (centre y - bottom)²). For example, radius 10
                            ' with the bottom 6 below the centre gives sqrt(100 - 36) = 8, so x =
                            ' centre x - 8. The bottom must lie within one radius of the centre,
                            ' or the root is taken of a negative number and gives NaN.
                            arBarLenFull = arX1 - Math.Sqrt(arR ^ 2 - (arY1 - mulChr) ^ 2)
                            botArBarLen = m_dLightRight
                            arY2 = m_dLightTop - bottomRail

                            'Get Angles
                            startAng = ArcAngle(arX1, arY1, arBarLenFull, mulChr, AngleMeasurement.amRadians)
                            endAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)

                            SwapValueM(startAng, endAng)
                            Top_Bar1 = g_cTGData.CreateArc(arX1, arY1, startAng, endAng, arR, True, True, False)

                            'Inner Arc
                            arR = arR - g_dCurrentBarSize
                            ' Inner arc: the crossing is recomputed for the smaller radius, and
                            ' the right end drops one bar width.
                            arBarLenFull = arX1 - Math.Sqrt(arR ^ 2 - (arY1 - mulChr) ^ 2)
                            arY2 = arY2 - g_dCurrentBarSize

                            'Get Angles
                            startAng = ArcAngle(arX1, arY1, arBarLenFull, mulChr, AngleMeasurement.amRadians)
                            endAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)

                            SwapValueM(startAng, endAng)
                            Bottom_Bar = g_cTGData.CreateArc(arX1, arY1, startAng, endAng, arR, True, True, False)

                            g_cTGData.SaveBarPartnership(Top_Bar1, Bottom_Bar)

                        ' Mirror of the inverted case. A left full bar replaces the right one, the
                        ' crossing with the light bottom is taken right of the centre (plus the
                        ' root), and the other end sits at the light's left edge at top - inset.
                        Case WindowTypes.wtPrairieAristocratRadiusU1

                            SetCurrDLO(currDLO)

                            prTopPtr = g_DLOData.Item(currDLO).ptr_Top

                            'Bottom Bar
                            g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size)

                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            'Vertical Bar
                            g_cTGData.MouseX = CSng(m_dLightLeft + bottomRail + Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)

                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            Dim dxfArc5 = modEntityUtils.GetArcEntity(prTopPtr)
                            arX1 = dxfArc5.Center.X
                            arY1 = dxfArc5.Center.Y
                            arR = dxfArc5.Radius
                            dxfArc5 = Nothing

                            'Outer Arc
                            arR = arR - bottomRail
                            mulChr = m_dLightBottom
                            arBarLenFull = arX1 + Math.Sqrt(arR ^ 2 - (arY1 - mulChr) ^ 2)
                            botArBarLen = m_dLightLeft
                            arY2 = m_dLightTop - bottomRail

                            'Get Angles
                            startAng = ArcAngle(arX1, arY1, arBarLenFull, mulChr, AngleMeasurement.amRadians)
                            endAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)

                            SwapValueM(startAng, endAng)
                            Top_Bar1 = g_cTGData.CreateArc(arX1, arY1, startAng, endAng, arR, True, True, False)

                            'Inner Arc
                            arR = arR - g_dCurrentBarSize
                            arBarLenFull = arX1 + Math.Sqrt(arR ^ 2 - (arY1 - mulChr) ^ 2)
                            arY2 = arY2 - g_dCurrentBarSize

                            'Get Angles
                            startAng = ArcAngle(arX1, arY1, arBarLenFull, mulChr, AngleMeasurement.amRadians)
                            endAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)

                            SwapValueM(startAng, endAng)
                            Bottom_Bar = g_cTGData.CreateArc(arX1, arY1, startAng, endAng, arR, True, True, False)

                            g_cTGData.SaveBarPartnership(Top_Bar1, Bottom_Bar)

                        ' Bottom, left and right full bars, then an arc pair built from end points
                        ' rather than angles. For x at each light side, the height on the inset
                        ' circle above the centre is found and passed to CreateArc.
                        Case WindowTypes.wtPrairieAristocratRadiusI_DL_OP

                            SetCurrDLO(currDLO)

                            'Bottom Bar
                            g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size)
                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            'Left Bar
                            g_cTGData.MouseX = CSng(m_dLightLeft + bottomRail + Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            'Right Bar
                            g_cTGData.MouseX = CSng(m_dLightRight - bottomRail - Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            'Draw Arc
                            ptL = m_dLightLeft
                            ptR = m_dLightRight

                            Dim dxfArc8 = modEntityUtils.GetArcEntity(prTopPtr)
                            arX1 = dxfArc8.Center.X
                            arY1 = dxfArc8.Center.Y
                            arR = dxfArc8.Radius
                            dxfArc8 = Nothing

                            arBarLenFull = m_dLightLeft
                            botArBarLen = m_dLightRight

                            mulChr = modEntityUtils.GetLineEntity(leftPtr).End.Y
                            mulChr = m_dLightBottom
                            arY2 = m_dLightTop - bottomRail

                            arR = arR - bottomRail

                            ' Height on the circle above the centre at x. ArcCosine of (centre x -
                            ' x) / r gives the angle, and centre y + sin(angle) * r gives the
                            ' height. For example, centre x 10, x 4 and r 10 give cosine 0.6,
                            ' angle about 0.927 and sine 0.8, so y = centre y + 8. The ratio must
                            ' stay within -1..1 for ArcCosine.
                            startAng = (arX1 - arBarLenFull) / arR
                            startAng = ArcCosine(startAng, AngleMeasurement.amRadians)
                            mulChr = arY1 + (Math.Sin(startAng) * arR)

                            ' The right side uses the absolute offset, so its angle also lies
                            ' between 0 and pi/2, and sides equally far from the centre get equal
                            ' heights.
                            endAng = Math.Abs(arX1 - botArBarLen) / arR
                            endAng = ArcCosine(endAng, AngleMeasurement.amRadians)
                            arY2 = arY1 + (Math.Sin(endAng) * arR)

                            ' Here CreateArc receives the two end points, (left x, height) and
                            ' (right x, height), plus the radius, with False as the first flag,
                            ' unlike the centre-and-angle calls elsewhere.
                            Top_Bar1 = g_cTGData.CreateArc(arBarLenFull, mulChr, botArBarLen, arY2, arR, False, True, False)

                            'Draw smaller arc
                            arR = arR - g_dCurrentBarSize

                            ' The sides stay at the light edges and only the radius drops by one
                            ' bar, so both heights are recomputed on the smaller circle.
                            startAng = (arX1 - arBarLenFull) / arR
                            startAng = ArcCosine(startAng, AngleMeasurement.amRadians)
                            mulChr = arY1 + (Math.Sin(startAng) * arR)

                            endAng = Math.Abs(arX1 - botArBarLen) / arR
                            endAng = ArcCosine(endAng, AngleMeasurement.amRadians)
                            arY2 = arY1 + (Math.Sin(endAng) * arR)

                            Bottom_Bar = g_cTGData.CreateArc(arBarLenFull, mulChr, botArBarLen, arY2, arR, False, True, False)

                            g_cTGData.SaveBarPartnership(Top_Bar1, Bottom_Bar)

                        ' Same three full bars and end-point arc pair as the DL_OP case, but the
                        ' left ratio also takes its absolute value, so both ends use an angle
                        ' between 0 and pi/2.
                        Case WindowTypes.wtPrairieAristocratRadiusU1_DL

                            SetCurrDLO(currDLO)

                            'Bottom Bar
                            g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size)
                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            'Left Bar
                            g_cTGData.MouseX = CSng(m_dLightLeft + bottomRail + Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            'Right Bar
                            g_cTGData.MouseX = CSng(m_dLightRight - bottomRail - Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            ptL = m_dLightLeft
                            ptR = m_dLightRight

                            Dim dxfArc13 = modEntityUtils.GetArcEntity(prTopPtr)
                            arX1 = dxfArc13.Center.X
                            arY1 = dxfArc13.Center.Y
                            arR = dxfArc13.Radius
                            botArBarLen = dxfArc13.StartAngle
                            arY2 = dxfArc13.EndAngle
                            dxfArc13 = Nothing

                            'Outer Arc
                            arBarLenFull = m_dLightLeft
                            botArBarLen = m_dLightRight

                            mulChr = modEntityUtils.GetLineEntity(leftPtr).End.Y - bottomRail
                            arY2 = modEntityUtils.GetLineEntity(rtPtr).End.Y - bottomRail

                            arR = arR - bottomRail

                            startAng = Math.Abs((arX1 - arBarLenFull) / arR)
                            startAng = ArcCosine(startAng, AngleMeasurement.amRadians)
                            mulChr = arY1 + (Math.Sin(startAng) * arR)

                            endAng = Math.Abs((arX1 - botArBarLen) / arR)
                            endAng = ArcCosine(endAng, AngleMeasurement.amRadians)
                            arY2 = arY1 + (Math.Sin(endAng) * arR)

                            Top_Bar1 = g_cTGData.CreateArc(arBarLenFull, mulChr, botArBarLen, arY2, arR, False, True, False)

                            arR = arR - g_dCurrentBarSize

                            startAng = Math.Abs((arX1 - arBarLenFull) / arR)
                            startAng = ArcCosine(startAng, AngleMeasurement.amRadians)
                            mulChr = arY1 + (Math.Sin(startAng) * arR)

                            endAng = Math.Abs((arX1 - botArBarLen) / arR)
                            endAng = ArcCosine(endAng, AngleMeasurement.amRadians)
                            arY2 = arY1 + (Math.Sin(endAng) * arR)

                            Bottom_Bar = g_cTGData.CreateArc(arBarLenFull, mulChr, botArBarLen, arY2, arR, False, True, False)

                            g_cTGData.SaveBarPartnership(Top_Bar1, Bottom_Bar)

                        ' Three full bars, then either a straight top bar or an arc pair,
                        ' depending on how the inset radius compares with the light width.
                        Case WindowTypes.wtPrairieAristocratRadiusU2_DL

                            SetCurrDLO(currDLO)

                            'Bottom Bar
                            g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size)
                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            'Left Bar
                            g_cTGData.MouseX = CSng(m_dLightLeft + bottomRail + Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            'Right Bar
                            g_cTGData.MouseX = CSng(m_dLightRight - bottomRail - Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            'Draw Arc
                            ptL = m_dLightLeft
                            ptR = m_dLightRight

                            Dim dxfArc14 = modEntityUtils.GetArcEntity(prTopPtr)
                            arX1 = dxfArc14.Center.X
                            arY1 = dxfArc14.Center.Y
                            arR = dxfArc14.Radius
                            ptL = dxfArc14.StartAngle
                            ptR = dxfArc14.EndAngle
                            dxfArc14 = Nothing

                            ' If the inset radius is at most 52% of the light width, a straight
                            ' horizontal bar is drawn half a bar below the left line's end height
                            ' instead of an arc. For example, width 30 gives 15.6, and radius 17
                            ' with inset 2 is 15, so the straight bar is used.
                            If (arR - bottomRail) <= (Math.Abs(m_dLightRight - m_dLightLeft) * 0.52) Then
                                g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                                g_cTGData.MouseY = CSng(GetLineEntity(leftPtr).End.Y - Bar_Size)
                                DrawFullBar(BarWorkTypes.HorzMul, dlo)
                            Else
                                ' Otherwise the arc keeps the perimeter arc's own start and end
                                ' angles, read into ptL and ptR above, and replaces them only
                                ' where the arc's end points fall outside the light.
                                arBarLenFull = StartArcX(prTopPtr)
                                mulChr = StartArcY(prTopPtr)
                                botArBarLen = EndArcX(prTopPtr)
                                arY2 = EndArcY(prTopPtr)

                                ' A start point right of the light's right edge moves to the angle
                                ' whose cosine is that edge's distance from the centre over the
                                ' radius. An end point left of the light's left edge gets pi minus
                                ' the matching angle for the left edge.
                                If arBarLenFull > m_dLightRight Then
                                    ptL = ArcCosine(Math.Abs(arX1 - m_dLightRight) / arR, AngleMeasurement.amRadians)
                                End If

                                If botArBarLen < m_dLightLeft Then
                                    ptR = Math.PI - ArcCosine(Math.Abs(arX1 - m_dLightLeft) / arR, AngleMeasurement.amRadians)
                                End If

                                ' This pair is made by shifting the centre down, first by the
                                ' inset and then by one more bar, while both arcs keep the
                                ' perimeter radius and angles.
                                arY1 = arY1 - bottomRail
                                Top_Bar1 = g_cTGData.CreateArc(arX1, arY1, ptL, ptR, arR, True, True, False)

                                arY1 = arY1 - g_dCurrentBarSize
                                Bottom_Bar = g_cTGData.CreateArc(arX1, arY1, ptL, ptR, arR, True, True, False)

                                g_cTGData.SaveBarPartnership(Top_Bar1, Bottom_Bar)
                            End If

                        ' A full upper half-circle pair (angles 0 to pi) inset from the perimeter
                        ' arc, then the bottom bar, two vertical legs, and two short horizontal
                        ' stubs where the legs meet the arch.
                        Case WindowTypes.wtPrairieAristocratRadiusO_DL

                            SetCurrDLO(currDLO)

                            Dim dxfArc12 As DxfArc = GetArcEntity(prTopPtr)
                            arX1 = dxfArc12.Center.X
                            arY1 = dxfArc12.Center.Y
                            arR = dxfArc12.Radius
                            dxfArc12 = Nothing

                            arR = arR - bottomRail
                            Top_Bar1 = g_cTGData.CreateArc(arX1, arY1, 0, Math.PI, arR, True, True, False)

                            arR = arR - g_dCurrentBarSize
                            Top_Bar2 = g_cTGData.CreateArc(arX1, arY1, 0, Math.PI, arR, True, True, False)

                            g_cTGData.SaveBarPartnership(Top_Bar1, Top_Bar2)

                            'Bottom Bar
                            g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size)
                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            'Left Bar
                            mulChr = GetEntityInfoDouble(leftPtr, EntityInfoTypes.StartY)
                            arBarLenFull = m_dLightLeft + bottomRail

                            DrawBarSegment(m_dLightBottom, mulChr, arBarLenFull, 4)

                            'Right Bar
                            arBarLenFull = m_dLightRight - bottomRail - g_dCurrentBarSize
                            DrawBarSegment(m_dLightBottom, mulChr, arBarLenFull, 4)

                            ' The stubs sit one bar below that height and run from each light side
                            ' to its leg.
                            mulChr = mulChr - g_dCurrentBarSize
                            arBarLenFull = m_dLightLeft + bottomRail

                            DrawBarSegment(m_dLightLeft, arBarLenFull, mulChr, 3)

                            arBarLenFull = m_dLightRight - bottomRail
                            DrawBarSegment(arBarLenFull, m_dLightRight, mulChr, 3)

                        ' Left and right full bars, then top and bottom sloped bars passed to
                        ' DoOffsetBars as two end points across the full light width.
                        Case WindowTypes.wtPrairieParallelogram_Right,
                             WindowTypes.wtPrairieParallelogram_Left

                            SetCurrDLO(currDLO)

                            'Left Bar
                            g_cTGData.MouseX = CSng(m_dLightLeft + bottomRail + Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            'Right Bar
                            g_cTGData.MouseX = CSng(m_dLightRight - bottomRail - Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            ' Resets g_BarWork to Piece, the mode set before the Select, ahead of
                            ' the DoOffsetBars calls; every sloped-bar case here does the same.
                            g_BarWork = BarWorkTypes.Piece

                            ReDim barPts(1, 1)

                            'Top sloped bar
                            ptY = GetLineEntity(leftPtr).End.Y - bottomRail - Bar_Size
                            ' The top bar's end heights follow the slope: each side takes its
                            ' perimeter line's end Y minus the inset and half a bar, so the bar
                            ' runs parallel to the sloped top. The bottom bar below does the same
                            ' from the start Y, plus the inset and half a bar.
                            ptY2 = GetLineEntity(rtPtr).End.Y - bottomRail - Bar_Size
                            barPts(0, 1) = ptY
                            barPts(1, 1) = ptY2
                            ptL = m_dLightLeft
                            ptR = m_dLightRight
                            barPts(0, 0) = ptL
                            barPts(1, 0) = ptR
                            DoOffsetBars(barPts, BarWorkTypes.Offset)

                            'Bottom sloped bar
                            ptY = GetLineEntity(leftPtr).Start.Y + bottomRail + Bar_Size
                            ptY2 = GetLineEntity(rtPtr).Start.Y + bottomRail + Bar_Size
                            barPts(0, 1) = ptY
                            barPts(1, 1) = ptY2
                            ptL = m_dLightLeft
                            ptR = m_dLightRight
                            barPts(0, 0) = ptL
                            barPts(1, 0) = ptR
                            DoOffsetBars(barPts, BarWorkTypes.Offset)

                        ' Bottom and top full bars, then left and right sloped bars that follow
                        ' the slanted sides.
                        Case WindowTypes.wtPrairieParallelogram_Up,
                             WindowTypes.wtPrairieParallelogram_Down

                            SetCurrDLO(currDLO)

                            g_cTGData.MouseX = CSng((m_dLightLeft + m_dLightRight) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size)
                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            g_cTGData.MouseX = CSng((m_dLightLeft + m_dLightRight) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightTop - bottomRail - Bar_Size)
                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            g_BarWork = BarWorkTypes.Piece

                            ReDim barPts(1, 1)

                            'Left sloped bar
                            ptL = GetLineEntity(prTopPtr).Start.X + bottomRail + Bar_Size
                            ' The left bar's top X comes from the top line's start and its bottom
                            ' X from the bottom line's start, each moved right by the inset plus
                            ' half a bar. The right bar uses the line ends, moved left by the same
                            ' amount.
                            ptR = GetLineEntity(prBottomPtr).Start.X + bottomRail + Bar_Size
                            barPts(0, 0) = ptL
                            barPts(1, 0) = ptR
                            ptY = m_dLightTop
                            ptY2 = m_dLightBottom
                            barPts(0, 1) = ptY
                            barPts(1, 1) = ptY2
                            DoOffsetBars(barPts, BarWorkTypes.Offset)

                            'Right sloped bar
                            ptL = GetLineEntity(prTopPtr).End.X - bottomRail - Bar_Size
                            ptR = GetLineEntity(prBottomPtr).End.X - bottomRail - Bar_Size
                            barPts(0, 0) = ptL
                            barPts(1, 0) = ptR
                            ptY = m_dLightTop
                            ptY2 = m_dLightBottom
                            barPts(0, 1) = ptY
                            barPts(1, 1) = ptY2
                            DoOffsetBars(barPts, BarWorkTypes.Offset)

                        ' Trapezoids get side bars by variant (left only, right only, or both),
                        ' then a bottom bar and a top sloped bar.
                        Case WindowTypes.wtPrairieTrapezoid,
                             WindowTypes.wtPrairieTrapezoid_Equal,
                             WindowTypes.wtPrairieTrapezoid_Right,
                             WindowTypes.wtPrairieTrapezoid_Left,
                             WindowTypes.wtPrairieTrapezoid_DL_Rev,
                             WindowTypes.wtPrairieTrapezoid_DL_Lock_Rails_Rev,
                             WindowTypes.wtPrairieTrapezoid_DL_MC_Rev,
                             WindowTypes.wtPrairieTrapezoid_DL,
                             WindowTypes.wtPrairieTrapezoid_DL_Lock_Rails,
                             WindowTypes.wtPrairieTrapezoid_DL_MC

                            SetCurrDLO(currDLO)

                            Select Case g_WinType
                                Case WindowTypes.wtPrairieTrapezoid_Left
                                    'Left Bar
                                    g_cTGData.MouseX = CSng(m_dLightLeft + bottomRail + Bar_Size)
                                    g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                                    DrawFullBar(BarWorkTypes.VertMul, dlo)

                                Case WindowTypes.wtPrairieTrapezoid,
                                     WindowTypes.wtPrairieTrapezoid_Equal,
                                     WindowTypes.wtPrairieTrapezoid_DL_Rev,
                                     WindowTypes.wtPrairieTrapezoid_DL_Lock_Rails_Rev,
                                     WindowTypes.wtPrairieTrapezoid_DL_MC_Rev,
                                     WindowTypes.wtPrairieTrapezoid_DL,
                                     WindowTypes.wtPrairieTrapezoid_DL_Lock_Rails,
                                     WindowTypes.wtPrairieTrapezoid_DL_MC
                                    'Left Bar
                                    g_cTGData.MouseX = CSng(m_dLightLeft + bottomRail + Bar_Size)
                                    g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                                    DrawFullBar(BarWorkTypes.VertMul, dlo)

                                    'Right Bar
                                    g_cTGData.MouseX = CSng(m_dLightRight - bottomRail - Bar_Size)
                                    g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                                    DrawFullBar(BarWorkTypes.VertMul, dlo)

                                Case WindowTypes.wtPrairieTrapezoid_Right
                                    'Right Bar
                                    g_cTGData.MouseX = CSng(m_dLightRight - bottomRail - Bar_Size)
                                    g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                                    DrawFullBar(BarWorkTypes.VertMul, dlo)
                            End Select

                            'Bottom Bar
                            g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size)
                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            g_BarWork = BarWorkTypes.Piece

                            ReDim barPts(1, 1)

                            'Top sloped bar
                            ptY = GetLineEntity(leftPtr).End.Y - bottomRail - Bar_Size
                            ptY2 = GetLineEntity(rtPtr).End.Y - bottomRail - Bar_Size

                            ' A negative end height is raised to 0. The right end is checked
                            ' first, and the left end is checked only when the right one was not
                            ' negative.
                            If ptY2 < 0 Then
                                ptY2 = 0
                            ElseIf ptY < 0 Then
                                ptY = 0
                            End If

                            barPts(0, 1) = ptY
                            barPts(1, 1) = ptY2
                            ptL = m_dLightLeft
                            ptR = m_dLightRight
                            barPts(0, 0) = ptL
                            barPts(1, 0) = ptR
                            DoOffsetBars(barPts, BarWorkTypes.Offset)

                        ' Bottom bar, then two sloped bars from the light bottom (inset plus half
                        ' a bar in from each side) up to top - inset. The left bar ends right of
                        ' the centre line by the inset plus half a bar, and the right bar ends
                        ' left of it by the same amount.
                        Case WindowTypes.wtPrairieTriangle

                            SetCurrDLO(currDLO)

                            'Bottom Bar
                            g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size)
                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            g_BarWork = BarWorkTypes.Piece

                            ReDim barPts(1, 1)

                            'Left sloped bar
                            ptY = m_dLightBottom
                            ptY2 = m_dLightTop - bottomRail
                            barPts(0, 1) = ptY
                            barPts(1, 1) = ptY2
                            ptL = m_dLightLeft + bottomRail + Bar_Size
                            ptR = (m_dLightRight + m_dLightLeft) * 0.5 + bottomRail + Bar_Size
                            barPts(0, 0) = ptL
                            barPts(1, 0) = ptR
                            DoOffsetBars(barPts, BarWorkTypes.Offset)

                            'Right sloped bar
                            ptY = m_dLightBottom
                            ptY2 = m_dLightTop - bottomRail
                            barPts(0, 1) = ptY
                            barPts(1, 1) = ptY2
                            ptL = m_dLightRight - bottomRail - Bar_Size
                            ptR = (m_dLightRight + m_dLightLeft) * 0.5 - bottomRail - Bar_Size
                            barPts(0, 0) = ptL
                            barPts(1, 0) = ptR
                            DoOffsetBars(barPts, BarWorkTypes.Offset)

                        ' Bottom and both side full bars, then sloped bars whose heights span the
                        ' start and end Y of the second left perimeter line (left2Ptr), with the
                        ' same X rule as the triangle.
                        Case WindowTypes.wtPrairiePentagon

                            SetCurrDLO(currDLO)

                            'Bottom Bar
                            g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size)
                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            'Left Bar
                            g_cTGData.MouseX = CSng(m_dLightLeft + bottomRail + Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            'Right Bar
                            g_cTGData.MouseX = CSng(m_dLightRight - bottomRail - Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            g_BarWork = BarWorkTypes.Piece

                            ReDim barPts(1, 1)

                            Dim dxfLine4 As DxfLine = GetLineEntity(left2Ptr)
                            mulChr = dxfLine4.Start.Y
                            arY2 = dxfLine4.End.Y
                            dxfLine4 = Nothing

                            'Left sloped bar
                            ptY = mulChr
                            ptY2 = arY2
                            barPts(0, 1) = ptY
                            barPts(1, 1) = ptY2
                            ptL = m_dLightLeft + Bar_Size + bottomRail
                            ptR = (m_dLightRight + m_dLightLeft) * 0.5 + bottomRail + Bar_Size
                            barPts(0, 0) = ptL
                            barPts(1, 0) = ptR
                            DoOffsetBars(barPts, BarWorkTypes.Offset)

                            'Right sloped bar
                            ptY = mulChr
                            ptY2 = arY2
                            barPts(0, 1) = ptY
                            barPts(1, 1) = ptY2
                            ptL = m_dLightRight - bottomRail - Bar_Size
                            ptR = (m_dLightRight + m_dLightLeft) * 0.5 - bottomRail - Bar_Size
                            barPts(0, 0) = ptL
                            barPts(1, 0) = ptR
                            DoOffsetBars(barPts, BarWorkTypes.Offset)

                        ' Three full bars, then an arc pair whose ends are where each inset circle
                        ' crosses the left and right perimeter lines.
                        Case WindowTypes.wtPrairieAristocratRadiusI_DL_Lock_Rails,
                             WindowTypes.wtPrairieAristocratRadiusI_DL_Lock_Rails_MC

                            SetCurrDLO(currDLO)

                            'Bottom Bar
                            g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size)
                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            SetCurrDLO(currDLO)

                            'Left Bar
                            g_cTGData.MouseX = CSng(m_dLightLeft + bottomRail + Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            SetCurrDLO(currDLO)

                            'Right Bar
                            g_cTGData.MouseX = CSng(m_dLightRight - bottomRail - Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            Dim dxfArc15 As DxfArc
                            Dim dxfLine1 As DxfLine

                            dxfArc15 = GetArcEntity(prTopPtr)

                            arX1 = dxfArc15.Center.X
                            arY1 = dxfArc15.Center.Y
                            arR = dxfArc15.Radius
                            dxfArc15 = Nothing

                            arR = arR - bottomRail

                            dxfLine1 = GetLineEntity(leftPtr)
                            ' GetIntersectionOfArcAndLineEx writes two crossing points into its
                            ' last four arguments. Only the second point, (botArBarLen, arY2), is
                            ' turned into an angle, and the return value is not checked in this
                            ' case.
                            GetIntersectionOfArcAndLineEx(arX1, arY1, arR, dxfLine1.Start.X, dxfLine1.Start.Y, dxfLine1.End.X, dxfLine1.End.Y, arBarLenFull, mulChr, botArBarLen, arY2)
                            dxfLine1 = Nothing

                            'Get Full Bar Angles
                            startAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)

                            dxfLine1 = GetLineEntity(rtPtr)
                            GetIntersectionOfArcAndLineEx(arX1, arY1, arR, dxfLine1.Start.X, dxfLine1.Start.Y, dxfLine1.End.X, dxfLine1.End.Y, arBarLenFull, mulChr, botArBarLen, arY2)
                            dxfLine1 = Nothing

                            'Get Full Bar Angles
                            endAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)

                            ' The left line gives the start angle and the right line the end
                            ' angle, with no exchange, unlike the inverted case below.
                            Top_Bar1 = g_cTGData.CreateArc(arX1, arY1, startAng, endAng, arR, True, True, False)

                            ' Inner arc: both crossings are found again on the circle one bar
                            ' smaller.
                            arR = arR - g_dCurrentBarSize

                            dxfLine1 = GetLineEntity(leftPtr)
                            GetIntersectionOfArcAndLineEx(arX1, arY1, arR, dxfLine1.Start.X, dxfLine1.Start.Y, dxfLine1.End.X, dxfLine1.End.Y, arBarLenFull, mulChr, botArBarLen, arY2)
                            dxfLine1 = Nothing

                            'Get Full Bar Angles
                            startAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)

                            dxfLine1 = GetLineEntity(rtPtr)
                            GetIntersectionOfArcAndLineEx(arX1, arY1, arR, dxfLine1.Start.X, dxfLine1.Start.Y, dxfLine1.End.X, dxfLine1.End.Y, arBarLenFull, mulChr, botArBarLen, arY2)
                            dxfLine1 = Nothing

                            'Get Full Bar Angles
                            endAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)

                            Bottom_Bar = g_cTGData.CreateArc(arX1, arY1, startAng, endAng, arR, True, True, False)

                            g_cTGData.SaveBarPartnership(Top_Bar1, Bottom_Bar)

                        ' Same build as the lock-rails case above, except that the right line
                        ' gives the start angle and the left line the end, and each pair of angles
                        ' is exchanged before CreateArc.
                        Case WindowTypes.wtPrairieAristocratRadiusInvertI_DL_Lock_Rails,
                             WindowTypes.wtPrairieAristocratRadiusInvertI_DL_Lock_Rails_MC

                            SetCurrDLO(currDLO)

                            'Bottom Bar
                            g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
                            g_cTGData.MouseY = CSng(m_dLightBottom + bottomRail + Bar_Size)
                            DrawFullBar(BarWorkTypes.HorzMul, dlo)

                            SetCurrDLO(currDLO)

                            'Left Bar
                            g_cTGData.MouseX = CSng(m_dLightLeft + bottomRail + Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            SetCurrDLO(currDLO)

                            'Right Bar
                            g_cTGData.MouseX = CSng(m_dLightRight - bottomRail - Bar_Size)
                            g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
                            DrawFullBar(BarWorkTypes.VertMul, dlo)

                            SetCurrDLO(currDLO)

                            Dim dxfArc17 As DxfArc
                            Dim dxfLine3 As DxfLine

                            dxfArc17 = GetArcEntity(prTopPtr)

                            arX1 = dxfArc17.Center.X
                            arY1 = dxfArc17.Center.Y
                            arR = dxfArc17.Radius
                            dxfArc17 = Nothing

                            arR = arR - bottomRail

                            dxfLine3 = GetLineEntity(rtPtr)
                            ' The angle is updated only when the call returns True. Otherwise
                            ' startAng keeps its previous value, which can come from the outer arc
                            ' or from an earlier DLO.
                            If GetIntersectionOfArcAndLineEx(arX1, arY1, arR, dxfLine3.Start.X, dxfLine3.Start.Y, dxfLine3.End.X, dxfLine3.End.Y, arBarLenFull, mulChr, botArBarLen, arY2) Then
                                startAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)
                            End If
                            dxfLine3 = Nothing

                            dxfLine3 = GetLineEntity(leftPtr)
                            If GetIntersectionOfArcAndLineEx(arX1, arY1, arR, dxfLine3.Start.X, dxfLine3.Start.Y, dxfLine3.End.X, dxfLine3.End.Y, arBarLenFull, mulChr, botArBarLen, arY2) Then
                                endAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)
                            End If
                            dxfLine3 = Nothing

                            SwapValueM(startAng, endAng)
                            Top_Bar1 = g_cTGData.CreateArc(arX1, arY1, startAng, endAng, arR, True, True, False)

                            arR = arR - g_dCurrentBarSize

                            dxfLine3 = GetLineEntity(rtPtr)
                            If GetIntersectionOfArcAndLineEx(arX1, arY1, arR, dxfLine3.Start.X, dxfLine3.Start.Y, dxfLine3.End.X, dxfLine3.End.Y, arBarLenFull, mulChr, botArBarLen, arY2) Then
                                startAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)
                            End If
                            dxfLine3 = Nothing

                            dxfLine3 = GetLineEntity(leftPtr)
                            If GetIntersectionOfArcAndLineEx(arX1, arY1, arR, dxfLine3.Start.X, dxfLine3.Start.Y, dxfLine3.End.X, dxfLine3.End.Y, arBarLenFull, mulChr, botArBarLen, arY2) Then
                                endAng = ArcAngle(arX1, arY1, botArBarLen, arY2, AngleMeasurement.amRadians)
                            End If
                            dxfLine3 = Nothing

                            SwapValueM(startAng, endAng)
                            Bottom_Bar = g_cTGData.CreateArc(arX1, arY1, startAng, endAng, arR, True, True, False)

                            g_cTGData.SaveBarPartnership(Top_Bar1, Bottom_Bar)

                    End Select

                Next

        End Select

        ' Keeps normal completion out of the error handler below.
        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again. Otherwise
        ' ErrorIn receives the procedure name and EA_DEFAULT.
        If ErrMustStop() Then Resume
        ErrorIn(STR_ProcName, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

End Class
