' Finds where a horizontal bar at a given Y meets the outline of one light of the current drawing,
' and stores the bar's left and right X limits in the class fields m_dLightLeft and m_dLightRight.
' AdjustHorzBar reads the entity pointers of light dlo from g_DLOData and picks a geometry rule by
' the shared window type g_WinType. Each rule either intersects a wide horizontal line with edge
' lines or the top arc, or asks ArcXPoint and EllipseXPoint for the crossing. Many rules change
' only one edge, or none, so each field keeps whatever value it held before the call for any edge
' a rule leaves alone. After the rule runs, the optional barStart and barEnd arguments are
' adjusted from the new edges under the bar start, end, break and mirror flags, and the function
' returns the Y it used.
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Partial Class clsBus_BarRules

    ' The lights of a two-light unit by index, left first.
    Private Const LEFT_SIDE As Integer = 0
    ''' <summary>
    ''' Only these two light indexes are named; the gothic rules below also compare dlo with the
    ''' literals 2 and 4, so a light index is not limited to 0 and 1.
    ''' </summary>
    Private Const MIDDLE_SIDE As Integer = 1

    ''' <summary>
    ''' dlo indexes g_DLOData and tmpMouseValue is the bar's Y. barStart and barEnd are ByRef and
    ''' default to Double.MinValue, which the tail of the method treats as "not supplied". The real
    ''' results are the m_dLightLeft and m_dLightRight fields. The return value is the Y after
    ''' RndDbl, or 0 when the error handler finishes without resuming, because AdjustHorzBar is then
    ''' never assigned.
    ''' </summary>
    Private Function AdjustHorzBar(ByVal dlo As Integer, ByVal tmpMouseValue As Double, Optional ByRef barStart As Double = Double.MinValue, Optional ByRef barEnd As Double = Double.MinValue) As Double

        ' Any failure below jumps to ErrHand. This includes the Err.Raise for a bad top pointer
        ' and any failure inside a GetLineEntity, GetArcEntity or intersection call. The edge
        ' fields may then hold values from a rule that was only partly done.
        On Error GoTo ErrHand

        Dim xypoint As Double
        Dim ARC As WW.Cad.Model.Entities.DxfArc 'DxfArc 'AcadArc
        Dim arcR As Double
        Dim ptr_Bottom As Integer
        Dim ptr_Bottom2 As Integer
        Dim BarBotStart As Double
        Dim PeakArcY As Double
        Dim ptr_Left As Integer
        Dim ptr_Left2 As Integer
        Dim Line As WW.Cad.Model.Entities.DxfLine 'AcadLine
        Dim PeakLineY As Double
        Dim PeakArcX As Double
        Dim pnt As WW.Cad.Model.Entities.DxfPoint
        Dim HitBoolean As Boolean
        Dim BarBotEnd As Double
        Dim ptr_Right As Integer
        Dim ptr_Right2 As Integer
        Dim peakX1 As Double
        Dim peakX2 As Double
        Dim oldX As Double
        Dim oldY As Double
        Dim peakArcX2 As Double
        Dim BarTopStart As Integer
        Dim pp As Double
        Dim BarTopEnd As Double = 0
        pp = 0
        peakX2 = 0
        peakX1 = 0
        Dim peakY1 As Double = 0
        Dim peakY2 As Double = 0
        BarTopStart = 0
        ptr_Left = 0
        ptr_Left2 = 0
        ptr_Right = 0
        ptr_Right2 = 0
        ' BarLeftTopStart and ArcStart are reused as scratch output arguments for the intersection
        ' helpers. After a successful call they hold the X and Y of the crossing, which is why
        ' ArcStart sometimes means a Y limit and sometimes a crossing Y within one case.
        Dim BarLeftTopStart As Double
        Dim BarLeftTopEnd As Double
        Dim BarLeftBotEnd As Double
        ' ArcStart and ArcEnd hold the lower and upper Y limits that decide which edge of the
        ' outline a bar meets. Depending on the case, they come from the ends of an arc or of a
        ' straight side line.
        Dim ArcStart As Double
        Dim ArcEnd As Double
        Dim ptr_Top As Integer = 0
        Dim ptr_Top2 As Integer = 0
        ptr_Bottom = 0
        ptr_Bottom2 = 0
        BarLeftTopStart = 0
        BarLeftTopEnd = 0
        ArcStart = 0
        ArcEnd = 0
        oldX = 0
        oldY = 0
        BarLeftBotEnd = 0
        HitBoolean = False
        peakArcX2 = 0
        PeakLineY = 0
        PeakArcX = 0
        BarBotStart = 0
        BarBotEnd = 0
        PeakArcY = 0
        pnt = Nothing
        ARC = Nothing
        Line = Nothing
        arcR = 0
        xypoint = 0

        ' All entity pointers for this light are copied once, so every rule below works on the
        ' same snapshot. ptr_Top2, ptr_Left2, ptr_Right2 and ptr_Bottom2 name the second edge on a
        ' side, which shapes with more than four sides need.
        With g_DLOData(dlo)
            ptr_Right = .ptr_Right
            ptr_Right2 = .ptr_Right2
            ptr_Left = .ptr_Left
            ptr_Left2 = .ptr_Left2
            ptr_Top = .ptr_Top
            ptr_Top2 = .ptr_Top2
            ptr_Bottom = .ptr_Bottom
            ptr_Bottom2 = .ptr_Bottom2
            ' BarTopStart is an Integer copy of ptr_Top. The DXF arc, triangle, trapezoid and
            ' oval-left rules pass it as the top entity index, while the other rules pass ptr_Top
            ' directly.
            BarTopStart = .ptr_Top
        End With

        ' The Y goes through RndDbl with 6 before any comparison. Every threshold test below, and
        ' the value returned to the caller, then uses the same Y.
        tmpMouseValue = RndDbl(tmpMouseValue, 6)

        ' A negative top pointer is accepted only when the light's AngleFlg is set. Otherwise
        ' error 6002 is raised, which sends control straight to ErrHand before any edge is
        ' touched.
        If BarTopStart < 0 AndAlso Not g_DLOData(dlo).AngleFlg Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.clsBus_BarRules.AdjustHorzBar"
            'It seems to be intermittent but quite common: errors about invalid entity pointer
            Err.Raise(vbObjectError + 6002, "EltaVex.QuickQuote.Drawing.clsBus_BarRules.AdjustHorzBar", "Invalid Entity Pointer =< 0")
        End If

        ' Each branch sets the light edges for one family of window shapes. A window type not
        ' listed falls to Case Else, which acts only for arcs that span both sides.
        Select Case g_WinType

            Case WindowTypes.vinyl_folding_door_1, WindowTypes.vinyl_folding_door_2, WindowTypes.drawSLIDERWINDOW, WindowTypes.drawSHADESCREEN,
                    WindowTypes.drawSHADOWBOX, WindowTypes.drawFRENCHDOOR, WindowTypes.drawBAY, WindowTypes.drawBOW, WindowTypes.frwd_Patio_door,
                    WindowTypes.left_Patio_door, WindowTypes.right_Patio_door, WindowTypes.frwd_Specialty_Patio_door, WindowTypes.left_specialty_Patio_door,
                    WindowTypes.right_specialty_Patio_door, WindowTypes.patio_fold_2r, WindowTypes.french_patio_3w, WindowTypes.frwd_frne_Patio_door,
                    WindowTypes.left_frne_Patio_door, WindowTypes.right_frne_Patio_door, WindowTypes.frwd_frne_Specialty_Patio_door, WindowTypes.left_frne_specialty_Patio_door,
                    WindowTypes.right_frne_specialty_Patio_door, WindowTypes.patio_frne_fold_2r, WindowTypes.french_frne_patio_3w, WindowTypes.arch_frne_SliderWindow,
                    WindowTypes.arch_frne_BayWindow, WindowTypes.arch_frne_BowWindow, WindowTypes.drawAWNING, WindowTypes.drawCOTTAGE_HINGED,
                    WindowTypes.drawGARDENWINDOW, WindowTypes.SLIDING_PATIO_DOOR_MULTI_LEAF, WindowTypes.SLIDING_PATIO_DOOR_MULTI_LEAF_FRENCH, WindowTypes.SLIDING_PATIO_DOOR_MULTI_LEAF_2_X_2, WindowTypes.SLIDING_PATIO_DOOR_MULTI_LEAF_2_X_2_FRENCH,
                    WindowTypes.SLIDING_PATIO_DOOR_MULTI_LEAF_2_X_3, WindowTypes.SLIDING_PATIO_DOOR_MULTI_LEAF_2_X_3_FRENCH,
                    WindowTypes.DXFARCWINDOW

                ' For these mostly rectangular types, the edges are reset from the left and right
                ' side lines only when this light is both the bar's start and its end light. In
                ' every other case, both fields keep their values from earlier calls.
                If m_bBarEndDLO AndAlso m_bBarStartDLO Then
                    m_dLightLeft = GetLineEntity(ptr_Left).Start.X
                    m_dLightRight = GetLineEntity(ptr_Right).Start.X
                End If

                ' Of the types in this group, only DXFARCWINDOW has a curved top. It narrows the
                ' edges further when the bar rises into the arc.
                If g_WinType = WindowTypes.DXFARCWINDOW Then
                    BarTopStart = g_DLOData(dlo).ptr_Top
                    ' StrComp with CompareMethod.Text matches "ARC" regardless of case. A top
                    ' entity of any other kind leaves the DXFARCWINDOW edges as set above.
                    If StrComp(g_oDXFReader.Entities(BarTopStart).EntityType, "ARC", CompareMethod.Text) = 0 Then
                        BarBotStart = GetLineEntity(g_DLOData(dlo).ptr_Bottom).Start.X
                        BarBotEnd = GetLineEntity(g_DLOData(dlo).ptr_Bottom).End.X
                        ' arcR is the Y that ArcYPoint gives for the top entity at the X where the
                        ' bottom line ends. Only a bar at or above that Y is treated as crossing
                        ' the arc.
                        arcR = ArcYPoint(BarTopStart, BarBotEnd, True, xypoint)
                        If tmpMouseValue >= arcR Then
                            ' The True call returns the right-hand X. PeakArcY, passed fourth, is
                            ' read back afterwards and stored as the left edge, so despite its
                            ' name it carries an X value here.
                            PeakArcX = ArcXPoint(BarTopStart, tmpMouseValue, True, PeakArcY)
                            PeakLineY = PeakArcY
                            ' The left crossing is accepted only when it is non-negative and not
                            ' left of the bottom line's start. For example, with a bottom line
                            ' from 2 to 30, a crossing at 1.5 is rejected and m_dLightLeft keeps
                            ' its earlier value.
                            If PeakLineY >= 0 Then
                                If PeakLineY >= BarBotStart Then
                                    m_dLightLeft = PeakLineY
                                End If
                            End If
                            ' The right crossing is accepted only when it is non-negative and not
                            ' past the bottom line's end. For example, with a bottom line ending
                            ' at 30, a crossing at 28 becomes m_dLightRight and a crossing at 31
                            ' is ignored.
                            If PeakArcX >= 0 Then
                                If PeakArcX <= BarBotEnd Then
                                    m_dLightRight = PeakArcX
                                End If
                            End If
                        End If
                    End If
                End If

            Case WindowTypes.drawUP_TRIANGLE, WindowTypes.drawDOWN_TRIANGLE, WindowTypes.DXFTRIANGLEWINDOW
                ' For triangles, a single ArcXPoint call on the top entity sets the right edge.
                ' m_dLightLeft goes in the same fourth position that the DXFARCWINDOW branch reads
                ' back as the left edge.
                m_dLightRight = ArcXPoint(BarTopStart, tmpMouseValue, True, m_dLightLeft)

            Case WindowTypes.drawTRAPAZOID, WindowTypes.drawTRAPAZOID_L
                'The line below corrects the trapazoid with a multi window
                If dlo = LEFT_SIDE Then
                    ' Only light 0 of a trapezoid is recalculated. Other lights of a multi-light
                    ' trapezoid keep the edges they already had.
                    m_dLightRight = ArcXPoint(BarTopStart, tmpMouseValue, True, m_dLightLeft)
                End If

            Case WindowTypes.drawTRAPAZOID_R, WindowTypes.drawTRAPAZOID_L_ANG
                'The line below corrects the trapazoid with a multi window
                If dlo = LEFT_SIDE Then
                    m_dLightRight = ArcXPoint(BarTopStart, tmpMouseValue, True, m_dLightLeft)
                End If

            Case WindowTypes.dome_tri
                m_dLightRight = ArcXPoint(ptr_Top, tmpMouseValue, True, m_dLightLeft)

            Case WindowTypes.drawDOME_TRI 'special shape-no DXF
                ' This shape uses EllipseXPoint rather than ArcXPoint for its top, with the same
                ' argument pattern as the triangle rule.
                m_dLightRight = EllipseXPoint(ptr_Top, tmpMouseValue, True, m_dLightLeft)

            Case WindowTypes.drawDrawBOW_TRI
                ' When the bar is above the top end of the left side line, the ellipse top sets
                ' the edges. At or below it, the bar spans the full bottom line from its start X
                ' to its end X.
                If tmpMouseValue > GetLineEntity(ptr_Left).End.Y Then
                    m_dLightRight = EllipseXPoint(ptr_Top, tmpMouseValue, True, m_dLightLeft)
                Else
                    Line = GetLineEntity(ptr_Bottom)
                    m_dLightLeft = Line.Start.X
                    m_dLightRight = Line.End.X
                    Line = Nothing
                End If

            Case WindowTypes.arch_tri_1_arch_sash, WindowTypes.arch_tri_2_arch_sash
                ' The curved top is on the left for these sash types. Above the left line's end Y,
                ' the right edge stays on the straight right side and the left edge comes from the
                ' ellipse, with False selecting the left-hand crossing.
                If tmpMouseValue > GetLineEntity(ptr_Left).End.Y Then
                    m_dLightRight = GetLineEntity(ptr_Right).Start.X
                    m_dLightLeft = EllipseXPoint(ptr_Top, tmpMouseValue, False, -1)
                Else
                    Line = GetLineEntity(ptr_Bottom)
                    m_dLightLeft = Line.Start.X
                    m_dLightRight = Line.End.X
                    Line = Nothing
                End If

            Case WindowTypes.arch_tri_1_vert_sash, WindowTypes.arch_tri_2_vert_sash
                ' This is the mirror of the arch-sash rule. The threshold is the right line's end
                ' Y, the ellipse gives the right edge with True, and the left edge stays on the
                ' left side line.
                If tmpMouseValue > GetLineEntity(ptr_Right).End.Y Then
                    m_dLightRight = EllipseXPoint(ptr_Top, tmpMouseValue, True, -1)
                    m_dLightLeft = GetLineEntity(ptr_Left).Start.X
                Else
                    Line = GetLineEntity(ptr_Bottom)
                    m_dLightLeft = Line.Start.X
                    m_dLightRight = Line.End.X
                    Line = Nothing
                End If

            Case WindowTypes.drawDERBY_PATIO_DOOR, WindowTypes.arch_DERBY_PATIO_DOOR

                ' This sets the right edge from the ellipse top with no Y threshold. m_dLightLeft
                ' is passed in the position that the DXFARCWINDOW branch reads back.
                m_dLightRight = EllipseXPoint(ptr_Top, tmpMouseValue, True, m_dLightLeft)

            Case WindowTypes.drawARCH_LEFT_PATIO, WindowTypes.arch_LEFT_PATIO

                m_dLightRight = GetLineEntity(ptr_Right).Start.X
                ' The arch falls on the left for a left patio. The right edge is always the right
                ' side line's start X, and the left edge always comes from the ellipse.
                m_dLightLeft = EllipseXPoint(ptr_Top, tmpMouseValue, False, -1)

            Case WindowTypes.drawARCH_RIGHT_PATIO, WindowTypes.arch_RIGHT_PATIO

                m_dLightRight = EllipseXPoint(ptr_Top, tmpMouseValue, True, -1)
                m_dLightLeft = GetLineEntity(ptr_Left).Start.X

            Case WindowTypes.drawBARREL_CENTER_FIXED, WindowTypes.drawBARREL_CENTER_FIXED_VENT, WindowTypes.arch_barrel_FIXED,
                    WindowTypes.UniversalGothic_FIXED, WindowTypes.UniversalGothic_VENT

                ' The Y values at both ends of the top arc bound the band in which the bar meets
                ' the curve.
                ArcStart = StartArcY(ptr_Top, 0)
                ArcEnd = EndArcY(ptr_Top, 0)

                ' The range test that follows can pass only when ArcStart is the lower of the two
                ' values, and SwapValueM is relied on to arrange that. For example, with arc ends
                ' at Y 80 and 50, a bar at 65 lies in the range and takes the arc crossing as its
                ' right edge.
                SwapValueM(ArcStart, ArcEnd)
                If tmpMouseValue >= ArcStart AndAlso tmpMouseValue <= ArcEnd Then
                    ' Outside the arc's Y band, neither edge changes. Inside it, the arc gives the
                    ' right edge and the straight left side gives the left edge.
                    m_dLightRight = ArcXPoint(ptr_Top, tmpMouseValue, True, -1)
                    m_dLightLeft = GetLineEntity(ptr_Left).Start.X
                End If

            Case WindowTypes.drawPIE_WIN_PT1, WindowTypes.drawPIE_WIN_PT1_VENT, WindowTypes.drawPIE_WIN_PT2,
                    WindowTypes.arch_pie_pt2, WindowTypes.universalGothicPt1, WindowTypes.universalGothicPt2

                ' This is the pie version of the band test. The arc sits on the left, so False
                ' gives the left edge, and the right side line fixes the right edge.
                ArcStart = StartArcY(ptr_Top, 0)
                ArcEnd = EndArcY(ptr_Top, 0)
                SwapValueM(ArcStart, ArcEnd)
                If tmpMouseValue >= ArcStart AndAlso tmpMouseValue <= ArcEnd Then
                    m_dLightLeft = ArcXPoint(ptr_Top, tmpMouseValue, False, -1)
                    m_dLightRight = GetLineEntity(ptr_Right).Start.X
                End If

            Case WindowTypes.drawOVAL_LEFT, WindowTypes.drawARCH_TOP_LEFT, WindowTypes.drawOVAL_LEFT_VENT

                ' For an oval-left type, light 0 carries the curve. Its left edge follows the arc
                ' only once the bar reaches the arc's end Y, and every other light takes its left
                ' edge from its straight left side.
                If dlo = LEFT_SIDE Then
                    If tmpMouseValue >= EndArcY(BarTopStart, 0) Then
                        m_dLightLeft = ArcXPoint(BarTopStart, tmpMouseValue, False, -1)
                    End If
                Else
                    m_dLightLeft = GetLineEntity(ptr_Left).Start.X
                End If

            Case WindowTypes.drawOVAL_RIGHT, WindowTypes.drawARCH_TOP_RIGHT, WindowTypes.drawOVAL_RIGHT_VENT
                If dlo = LEFT_SIDE Then
                    ' This mirrors the oval-left rule. On light 0, the right edge follows the arc
                    ' from the arc's start Y upward, and other lights use their right side line.
                    If tmpMouseValue >= StartArcY(ptr_Top, 0) Then
                        m_dLightRight = ArcXPoint(ptr_Top, tmpMouseValue, True, -1)
                    End If
                Else
                    m_dLightRight = GetLineEntity(ptr_Right).Start.X
                End If

            Case WindowTypes.drawGOTHIC_SIDELITES
                ' Light 0 takes the arc's left-hand crossing and light 2 the right-hand crossing,
                ' each gated by the matching arc end Y. Any other light resets only its right edge
                ' to its right side line.
                If dlo = LEFT_SIDE Then
                    If tmpMouseValue >= EndArcY(ptr_Top, 0) Then
                        m_dLightLeft = ArcXPoint(ptr_Top, tmpMouseValue, False, -1)
                    End If
                ElseIf dlo = 2 Then
                    If tmpMouseValue >= StartArcY(ptr_Top, 0) Then
                        m_dLightRight = ArcXPoint(ptr_Top, tmpMouseValue, True, -1)
                    End If
                Else
                    m_dLightRight = GetLineEntity(ptr_Right).Start.X
                End If

            Case WindowTypes.drawGOTHIC_CENTERLITE
                ' Lights 0 and 2 take left-hand arc crossings and light 4 a right-hand one. Every
                ' other light is reset to both straight sides.
                If dlo = LEFT_SIDE Then
                    If tmpMouseValue >= EndArcY(ptr_Top, 0) Then
                        m_dLightLeft = ArcXPoint(ptr_Top, tmpMouseValue, False, -1)
                    End If
                ElseIf dlo = 2 Then
                    ' Light 2 passes m_dLightRight as the fourth argument of a False call, the
                    ' reverse of the pairing used elsewhere. Both edges may come from this one
                    ' call.
                    If tmpMouseValue >= EndArcY(ptr_Top, 0) Then
                        'Upper left arch does not tie to the side left
                        m_dLightLeft = ArcXPoint(ptr_Top, tmpMouseValue, False, m_dLightRight)
                    End If
                ElseIf dlo = 4 Then
                    If tmpMouseValue >= StartArcY(ptr_Top, 0) Then
                        m_dLightRight = ArcXPoint(ptr_Top, tmpMouseValue, True, -1)
                    End If
                Else
                    m_dLightLeft = GetLineEntity(ptr_Left).Start.X
                    m_dLightRight = GetLineEntity(ptr_Right).Start.X
                End If

            Case WindowTypes.drawQUARTER_ARCH_RIGHT, WindowTypes.arch_quarter_arch_right
                ' A right quarter arch changes only the right edge, and only when the bar is at or
                ' above the arc's start Y. Below that, the edge keeps its previous value.
                If tmpMouseValue >= StartArcY(ptr_Top, 0) Then
                    m_dLightRight = ArcXPoint(ptr_Top, tmpMouseValue, True, -1)
                End If

            Case WindowTypes.drawQUARTER_ARCH_LEFT
                ' A left quarter arch uses the arc's end Y as the threshold and changes only the
                ' left edge.
                If tmpMouseValue >= EndArcY(ptr_Top, 0) Then
                    m_dLightLeft = ArcXPoint(ptr_Top, tmpMouseValue, False, -1)
                End If

            Case WindowTypes.drawEYE_BROW_ARCH_TRANSOM, WindowTypes.drawEYE_OVAL_ARCH_TRANSOM, WindowTypes.drawEquarch_Patio_Door,
                    WindowTypes.EquarchSideLite, WindowTypes.drawARCH_ENTRY
                ' Each edge is tested on its own against its own arc end. A bar between the two
                ' end heights moves only one edge, and a bar below both moves neither.
                If tmpMouseValue >= EndArcY(ptr_Top, 0) Then
                    m_dLightLeft = ArcXPoint(ptr_Top, tmpMouseValue, False, -1)
                End If

                If tmpMouseValue >= StartArcY(ptr_Top, 0) Then
                    m_dLightRight = ArcXPoint(ptr_Top, tmpMouseValue, True, -1)
                End If

            Case WindowTypes.arch_top_upper_right_circle
                ' The straight sides are set first as a fallback. When the top entity is an ARC
                ' and the bar reaches the arc, the arc crossings then override them, one edge at a
                ' time.
                m_dLightLeft = GetLineEntity(ptr_Left).Start.X
                m_dLightRight = GetLineEntity(ptr_Right).Start.X

                If g_oDXFReader.Entities(ptr_Top).EntityType = "ARC" Then

                    If tmpMouseValue >= EndArcY(ptr_Top, 0) Then
                        m_dLightLeft = ArcXPoint(ptr_Top, tmpMouseValue, False, -1)
                    End If

                    If tmpMouseValue >= StartArcY(ptr_Top, 0) Then
                        m_dLightRight = ArcXPoint(ptr_Top, tmpMouseValue, True, -1)
                    End If

                End If

            Case WindowTypes.drawGOTHIC_TRANSOM_RIGHT,
                                WindowTypes.drawGOTHIC_TRANSOM_CENTER,
                                WindowTypes.drawGOTHIC_TRANSOM_LEFT,
                                WindowTypes.drawARCH_TOP_LEFT_CIRCLE, WindowTypes.arch_top_left_circle_R,
                                WindowTypes.drawARCH_TOP_RIGHT_CIRCLE, WindowTypes.arch_top_right_circle_R,
                                WindowTypes.drawOVAL_CENTER, WindowTypes.drawelliptical_deluxe_half

                ' The top entity must be an ARC for these transom, circle-top and oval shapes to
                ' change at all. Otherwise both edges keep their earlier values, with no fallback
                ' to the side lines.
                If g_oDXFReader.Entities(ptr_Top).EntityType = "ARC" Then

                    If tmpMouseValue >= EndArcY(ptr_Top, 0) Then

                        m_dLightLeft = ArcXPoint(ptr_Top, tmpMouseValue, False, -1)

                    End If

                    If tmpMouseValue >= StartArcY(ptr_Top, 0) Then

                        m_dLightRight = ArcXPoint(ptr_Top, tmpMouseValue, True, -1)

                    End If

                End If

            Case WindowTypes.drawTERRACE_1_ARCH_SASH, WindowTypes.drawTERRACE_2_ARCH_SASH
                ' With one light, the whole curved head belongs to it. With two lights, each light
                ' owns one half of the arc.
                If g_DLOCount = 1 Then
                    Line = GetLineEntity(ptr_Right)
                    ArcStart = Line.Start.Y
                    ArcEnd = Line.End.Y
                    Line = Nothing

                    ' A bar above the right side line's end Y meets the head arc. Lower bars leave
                    ' both edges as they were.
                    If tmpMouseValue > ArcEnd Then

                        ARC = GetArcEntity(ptr_Top)

                        ' The arc is handled as a full circle from its center and radius, crossed
                        ' by a horizontal line from X -99999 to 99999 at the bar's Y. On a hit,
                        ' BarLeftTopStart and BarLeftTopEnd receive the two crossing X values,
                        ' which become the left and right edges.
                        If GetIntersectionOfArcAndLineEx(ARC.Center.X, ARC.Center.Y, ARC.Radius,
                                                    -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                    BarLeftTopStart, ArcStart, BarLeftTopEnd, ArcEnd) Then
                            m_dLightLeft = BarLeftTopStart
                            m_dLightRight = BarLeftTopEnd
                        End If
                        ARC = Nothing
                    End If
                ElseIf g_DLOCount = 2 Then
                    BarTopEnd = GetLineEntity(ptr_Right).End.Y
                    ' Light 0 takes the left-hand crossing of the arc and light 1 the right-hand
                    ' one. Any other light index leaves both edges unchanged.
                    Select Case dlo

                        Case LEFT_SIDE
                            If tmpMouseValue >= EndArcY(ptr_Top, 0) Then
                                m_dLightLeft = ArcXPoint(ptr_Top, tmpMouseValue, False, -1)
                            End If

                        Case MIDDLE_SIDE 'NON RECT
                            If tmpMouseValue >= StartArcY(ptr_Top, 0) Then
                                m_dLightRight = ArcXPoint(ptr_Top, tmpMouseValue, True, -1)
                            End If
                    End Select

                End If

            Case WindowTypes.drawCURTAINWALL_ARCH_TOP_RIGHT, WindowTypes.arch_curtain_top_right_23
                ' The curtain-wall head is built from two arcs: ptr_Top bounds the left edge and
                ' ptr_Top2 bounds the right edge. Each edge is gated by the matching end Y of its
                ' own arc.
                ArcStart = StartArcY(ptr_Top2, 0)
                ArcEnd = EndArcY(ptr_Top, 0)
                If tmpMouseValue >= ArcEnd Then
                    m_dLightLeft = ArcXPoint(ptr_Top, tmpMouseValue, False, -1)
                End If
                If tmpMouseValue >= ArcStart Then
                    m_dLightRight = ArcXPoint(ptr_Top2, tmpMouseValue, True, -1)
                End If

            Case WindowTypes.drawSIDE_VISION_RIGHT_TRAP, WindowTypes.arch_side_vision_trap_r, WindowTypes.arch_side_vision_trap_r_vent
                ArcEnd = GetLineEntity(ptr_Left).End.Y
                ' Only a bar above the left side's top end reaches the sloped head. Below that
                ' point, the left edge keeps its previous value.
                If tmpMouseValue > ArcEnd Then

                    ' Find Boolean & Insert Point

                    Line = GetLineEntity(ptr_Top)
                    ' The horizontal line from X -99999 to 99999 at the bar's Y is intersected
                    ' with the sloped top line. On a hit, BarLeftTopStart holds the crossing X,
                    ' which becomes the left edge.
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightLeft = BarLeftTopStart
                    End If

                    Line = Nothing

                End If

            Case WindowTypes.drawSIDE_VISION_LEFT_TRAP, WindowTypes.arch_side_vision_trap_l, WindowTypes.arch_side_vision_trap_l_vent
                ArcEnd = GetLineEntity(ptr_Right).End.Y
                ' This mirrors the right-trap rule. The threshold is the right side's top end, and
                ' the top-line crossing sets the right edge.
                If tmpMouseValue > ArcEnd Then

                    ' Find Boolean & Insert Point

                    Line = GetLineEntity(ptr_Top)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightRight = BarLeftTopStart
                    End If
                    Line = Nothing

                End If

            Case WindowTypes.drawSLOPED_SILL_RIGHT
                ' The right edge starts at the bottom line's end X. A bar below the right side's
                ' start Y sits over the sloped sill, so the right edge moves in to where the bar
                ' crosses the bottom line.
                ArcEnd = GetLineEntity(ptr_Right).Start.Y
                m_dLightRight = GetLineEntity(ptr_Bottom).End.X
                If tmpMouseValue < ArcEnd Then
                    Line = GetLineEntity(ptr_Bottom)
                    ' For example, with a bottom line sloping from (0,0) to (40,10), a bar at Y 5
                    ' crosses it at X 20. That is less than the default of 40, so the right edge
                    ' becomes 20.
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightRight = BarLeftTopStart
                    End If
                    Line = Nothing
                End If

            Case WindowTypes.drawSLOPED_SILL_LEFT
                ' This mirrors the right sloped sill: the bottom line's start X is the default
                ' left edge, and it moves only for bars below the left side's start Y.
                ArcEnd = GetLineEntity(ptr_Left).Start.Y
                m_dLightLeft = GetLineEntity(ptr_Bottom).Start.X
                If tmpMouseValue < ArcEnd Then
                    Line = GetLineEntity(ptr_Bottom)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightLeft = BarLeftTopStart
                    End If
                    Line = Nothing
                End If

            Case WindowTypes.arch_SLOPED_HEAD_RIGHT
                Line = GetLineEntity(ptr_Right)
                ' Sloped-head rules intersect the bar with the side line on every call, with no Y
                ' test. When the helper reports no crossing, the right edge keeps its previous
                ' value.
                If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                             -99999, tmpMouseValue, 99999, tmpMouseValue,
                                             BarLeftTopStart, ArcStart) Then
                    m_dLightRight = BarLeftTopStart
                End If
                Line = Nothing

            Case WindowTypes.arch_SLOPED_HEAD_LEFT
                Line = GetLineEntity(ptr_Left)
                ' This is the left-hand form: the bar's crossing with the left side line replaces
                ' the left edge only when the helper reports a hit.
                If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                             -99999, tmpMouseValue, 99999, tmpMouseValue,
                                             BarLeftTopStart, ArcStart) Then
                    m_dLightLeft = BarLeftTopStart
                End If
                Line = Nothing

            Case WindowTypes.drawSLOPED_HEAD_RIGHT
                Line = GetLineEntity(ptr_Right)
                If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                             -99999, tmpMouseValue, 99999, tmpMouseValue,
                                             BarLeftTopStart, ArcStart) Then
                    m_dLightRight = BarLeftTopStart
                End If
                Line = Nothing

            Case WindowTypes.drawSLOPED_HEAD_LEFT
                Line = GetLineEntity(ptr_Left)
                If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                             -99999, tmpMouseValue, 99999, tmpMouseValue,
                                             BarLeftTopStart, ArcStart) Then
                    m_dLightLeft = BarLeftTopStart
                End If
                Line = Nothing

            Case WindowTypes.drawOCTAGON
                ' The left side line's Y span splits the octagon into three bands. The middle band
                ' uses the vertical sides, the upper band the two upper slanted edges, and the
                ' lower band the two lower slanted edges.
                Line = GetLineEntity(ptr_Left)
                ArcStart = Line.Start.Y
                ArcEnd = Line.End.Y
                Line = Nothing
                ' A bar exactly at ArcStart or ArcEnd falls in the middle band. For example, with
                ' the left side spanning Y 20 to 60, a bar at 60 uses the vertical sides and a bar
                ' at 70 uses the upper edges.
                If tmpMouseValue <= ArcEnd And tmpMouseValue >= ArcStart Then
                    m_dLightLeft = GetLineEntity(ptr_Left).Start.X
                    m_dLightRight = GetLineEntity(ptr_Right).Start.X
                ElseIf tmpMouseValue > ArcEnd Then
                    ' In the upper band, ptr_Left2 gives the left edge and ptr_Top2 gives the
                    ' right edge. ArcStart is overwritten by the first crossing's Y, but that
                    ' value is not read again in this branch.
                    Line = GetLineEntity(ptr_Left2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightLeft = BarLeftTopStart
                    End If
                    Line = Nothing
                    Line = GetLineEntity(ptr_Top2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightRight = BarLeftTopStart
                    End If
                    Line = Nothing
                ElseIf tmpMouseValue < ArcStart Then
                    ' In the lower band, ptr_Bottom2 gives the left edge and ptr_Right2 gives the
                    ' right edge, each only on a reported hit.
                    Line = GetLineEntity(ptr_Bottom2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightLeft = BarLeftTopStart
                    End If
                    Line = Nothing
                    Line = GetLineEntity(ptr_Right2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightRight = BarLeftTopStart
                    End If
                    Line = Nothing
                End If

            Case WindowTypes.drawHEXAGON
                ' The hexagon uses the same three-band rule as the octagon, with the same pointer
                ' pairing for its upper and lower slanted edges.
                Line = GetLineEntity(ptr_Left)
                ArcStart = Line.Start.Y
                ArcEnd = Line.End.Y
                Line = Nothing
                If tmpMouseValue <= ArcEnd And tmpMouseValue >= ArcStart Then
                    m_dLightLeft = GetLineEntity(ptr_Left).Start.X
                    m_dLightRight = GetLineEntity(ptr_Right).Start.X
                ElseIf tmpMouseValue > ArcEnd Then
                    Line = GetLineEntity(ptr_Left2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightLeft = BarLeftTopStart
                    End If
                    Line = Nothing
                    Line = GetLineEntity(ptr_Top2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightRight = BarLeftTopStart
                    End If
                    Line = Nothing
                ElseIf tmpMouseValue < ArcStart Then
                    Line = GetLineEntity(ptr_Bottom2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightLeft = BarLeftTopStart
                    End If
                    Line = Nothing
                    Line = GetLineEntity(ptr_Right2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightRight = BarLeftTopStart
                    End If
                    Line = Nothing
                End If

            Case WindowTypes.arch_PENTAGON_INVERTED
                ' Above the end of the second left line, the bar meets the slanted upper sides
                ' ptr_Left and ptr_Right. At or below it, the straight lower sides ptr_Left2 and
                ' ptr_Right2 fix both edges.
                If tmpMouseValue > GetLineEntity(ptr_Left2).End.Y Then
                    Line = GetLineEntity(ptr_Left)
                    ' The hit result is kept in HitBoolean so that Line can be released before the
                    ' edge is written. The effect is the same as testing the call directly.
                    HitBoolean = GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                           -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                           BarLeftTopStart, ArcStart)
                    Line = Nothing
                    If HitBoolean Then
                        m_dLightLeft = BarLeftTopStart
                    End If
                    Line = GetLineEntity(ptr_Right)
                    HitBoolean = GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                           -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                           BarLeftTopStart, ArcStart)
                    Line = Nothing
                    If HitBoolean Then
                        m_dLightRight = BarLeftTopStart
                    End If
                Else
                    m_dLightLeft = GetLineEntity(ptr_Left2).Start.X
                    m_dLightRight = GetLineEntity(ptr_Right2).Start.X
                End If

            Case WindowTypes.drawROMAN_LEFT_FIXED
                Line = GetLineEntity(ptr_Left)
                ' The Roman left fixed light changes only its left edge, from its left side line,
                ' and the center light below changes only its right edge, from its right side
                ' line.
                If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                             -99999, tmpMouseValue, 99999, tmpMouseValue,
                                             BarLeftTopStart, ArcStart) Then
                    m_dLightLeft = BarLeftTopStart
                End If
                Line = Nothing

            Case WindowTypes.drawROMAN_CENTER_FIXED
                Line = GetLineEntity(ptr_Right)
                If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                             -99999, tmpMouseValue, 99999, tmpMouseValue,
                                             BarLeftTopStart, ArcStart) Then
                    m_dLightRight = BarLeftTopStart
                End If
                Line = Nothing

            Case WindowTypes.universalTrapRightBar
                Line = GetLineEntity(ptr_Right)
                ' As well as moving the right edge, a hit writes it into barStart. The final
                ' barStart logic can then still replace that value with m_dLightLeft when this
                ' light is the bar's start light.
                If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                             -99999, tmpMouseValue, 99999, tmpMouseValue,
                                             BarLeftTopStart, ArcStart) Then
                    m_dLightRight = BarLeftTopStart
                    barStart = m_dLightRight
                End If
                Line = Nothing

            Case WindowTypes.universalTrapLeftBar
                Line = GetLineEntity(ptr_Left)
                If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                             -99999, tmpMouseValue, 99999, tmpMouseValue,
                                             BarLeftTopStart, ArcStart) Then
                    m_dLightLeft = BarLeftTopStart
                    ' The left-bar form writes the new left edge into barStart straight away. The
                    ' tail logic may later overwrite it with the same value when this light is the
                    ' bar's start light.
                    barStart = m_dLightLeft
                End If
                Line = Nothing

            Case WindowTypes.drawPENTAGON
                ' The pentagon always intersects the two upper slanted edges, with no band test. A
                ' bar below the peak region that misses those edges leaves both fields unchanged.
                Line = GetLineEntity(ptr_Left2)
                If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                             -99999, tmpMouseValue, 99999, tmpMouseValue,
                                             BarLeftTopStart, ArcStart) Then
                    m_dLightLeft = BarLeftTopStart
                End If
                Line = Nothing
                Line = GetLineEntity(ptr_Top2)
                If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                             -99999, tmpMouseValue, 99999, tmpMouseValue,
                                             BarLeftTopStart, ArcStart) Then
                    m_dLightRight = BarLeftTopStart
                End If
                Line = Nothing

            Case WindowTypes.drawPENTAGON_LEFT
                ' The left pentagon's slanted edge is used only above the left side line's top
                ' end. The right pentagon below uses the right side line's top end and ptr_Top2 in
                ' the same way.
                If tmpMouseValue > GetLineEntity(ptr_Left).End.Y Then
                    Line = GetLineEntity(ptr_Left2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightLeft = BarLeftTopStart
                    End If
                    Line = Nothing
                End If

            Case WindowTypes.drawPENTAGON_RIGHT
                If tmpMouseValue > GetLineEntity(ptr_Right).End.Y Then
                    Line = GetLineEntity(ptr_Top2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightRight = BarLeftTopStart
                    End If
                    Line = Nothing
                End If

            Case WindowTypes.drawPARALLELOGRAM_LEFT
                ' BarLeftBotEnd first holds the left side's top Y. Above it, the bar meets the top
                ' line, and the crossing X is written straight into m_dLightLeft, with the Boolean
                ' result not checked.
                BarLeftBotEnd = GetLineEntity(ptr_Left).End.Y
                If tmpMouseValue > BarLeftBotEnd Then
                    Line = GetLineEntity(ptr_Top)
                    GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                              -99999, tmpMouseValue, 99999, tmpMouseValue,
                                              m_dLightLeft, BarLeftBotEnd)
                    Line = Nothing
                Else
                    m_dLightLeft = GetLineEntity(ptr_Left).Start.X
                End If
                ' BarLeftBotEnd is reused for the right side's start Y. Below it, the bar meets
                ' the bottom line, and the crossing is written straight into m_dLightRight.
                ' Otherwise both edges fall back to the side lines' start X.
                BarLeftBotEnd = GetLineEntity(ptr_Right).Start.Y
                If tmpMouseValue < BarLeftBotEnd Then
                    Line = GetLineEntity(ptr_Bottom)
                    GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                              -99999, tmpMouseValue, 99999, tmpMouseValue,
                                              m_dLightRight, BarLeftBotEnd)
                    Line = Nothing
                Else
                    m_dLightRight = GetLineEntity(ptr_Right).Start.X
                End If

            Case WindowTypes.drawPARALLELOGRAM_RIGHT
                ' The right-leaning parallelogram swaps the tests. The left edge moves onto the
                ' bottom line for bars below the left side's start Y, and the right edge moves
                ' onto the top line for bars above the right side's end Y.
                BarLeftBotEnd = GetLineEntity(ptr_Left).Start.Y
                If tmpMouseValue < BarLeftBotEnd Then
                    Line = GetLineEntity(ptr_Bottom)
                    GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                              -99999, tmpMouseValue, 99999, tmpMouseValue,
                                              m_dLightLeft, BarLeftBotEnd)
                    Line = Nothing
                Else
                    m_dLightLeft = GetLineEntity(ptr_Left).Start.X
                End If
                BarLeftBotEnd = GetLineEntity(ptr_Right).End.Y
                If tmpMouseValue > BarLeftBotEnd Then
                    Line = GetLineEntity(ptr_Top)
                    GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                              -99999, tmpMouseValue, 99999, tmpMouseValue,
                                              m_dLightRight, BarLeftBotEnd)
                    Line = Nothing
                Else
                    m_dLightRight = GetLineEntity(ptr_Right).Start.X
                End If

            Case WindowTypes.arch_parallelogram_left, WindowTypes.arch_parallelogram_right
                Line = GetLineEntity(ptr_Left)
                ' Both arch parallelogram types take their edges from the two slanted sides on
                ' every call. The crossings are written directly into the edge fields, and
                ' BarLeftBotEnd only receives the crossing Y.
                GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                          -99999, tmpMouseValue, 99999, tmpMouseValue,
                                          m_dLightLeft, BarLeftBotEnd)
                Line = Nothing
                Line = GetLineEntity(ptr_Right)
                GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                          -99999, tmpMouseValue, 99999, tmpMouseValue,
                                          m_dLightRight, BarLeftBotEnd)
                Line = Nothing

            Case WindowTypes.drawHOUSE, WindowTypes.arch_house
                ' At or above the left wall's top end, the bar is under the roof. ptr_Left2 and
                ' ptr_Top2 are the roof edges for the left and right sides, and bars lower down
                ' keep their previous edges.
                If tmpMouseValue >= GetLineEntity(ptr_Left).End.Y Then
                    Line = GetLineEntity(ptr_Left2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightLeft = BarLeftTopStart
                    End If
                    Line = Nothing
                    Line = GetLineEntity(ptr_Top2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightRight = BarLeftTopStart
                    End If
                    Line = Nothing
                End If

            Case WindowTypes.drawDIAMOND
                ' The left line's start Y is the diamond's widest point. At or above it, the upper
                ' edges ptr_Left and ptr_Right are used, and below it the lower edges ptr_Left2
                ' and ptr_Right2.
                ArcStart = GetLineEntity(ptr_Left).Start.Y
                If tmpMouseValue >= ArcStart Then
                    Line = GetLineEntity(ptr_Left)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightLeft = BarLeftTopStart
                    End If
                    Line = Nothing
                    Line = GetLineEntity(ptr_Right)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightRight = BarLeftTopStart
                    End If
                    Line = Nothing
                Else
                    Line = GetLineEntity(ptr_Left2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightLeft = BarLeftTopStart
                    End If
                    Line = Nothing
                    Line = GetLineEntity(ptr_Right2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightRight = BarLeftTopStart
                    End If
                    Line = Nothing
                End If

            Case WindowTypes.drawDIAMOND_VENT
                ' The vent version repeats the diamond rule with the same pointers and the same
                ' threshold.
                ArcStart = GetLineEntity(ptr_Left).Start.Y
                If tmpMouseValue >= ArcStart Then
                    Line = GetLineEntity(ptr_Left)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightLeft = BarLeftTopStart
                    End If
                    Line = Nothing
                    Line = GetLineEntity(ptr_Right)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightRight = BarLeftTopStart
                    End If
                    Line = Nothing
                Else
                    Line = GetLineEntity(ptr_Left2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightLeft = BarLeftTopStart
                    End If
                    Line = Nothing
                    Line = GetLineEntity(ptr_Right2)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightRight = BarLeftTopStart
                    End If
                    Line = Nothing
                End If

            Case WindowTypes.universalTrapSillLeft
                Line = GetLineEntity(ptr_Left)
                ' Math.Min picks the lower end of the left side, whichever way the line is stored.
                ' Below that Y, the bar meets the sloped bottom line, and otherwise the left edge
                ' stays on the left side line's start X.
                ArcStart = Math.Min(Line.Start.Y, Line.End.Y)
                Line = Nothing
                If tmpMouseValue < ArcStart Then
                    Line = GetLineEntity(ptr_Bottom)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightLeft = BarLeftTopStart
                    End If
                    Line = Nothing
                Else
                    m_dLightLeft = GetLineEntity(ptr_Left).Start.X
                End If

            Case WindowTypes.universalTrapSillRight
                Line = GetLineEntity(ptr_Right)
                ' This mirrors the left sill rule, using the lower end of the right side line and
                ' moving only the right edge.
                ArcStart = Math.Min(Line.Start.Y, Line.End.Y)
                Line = Nothing
                If tmpMouseValue < ArcStart Then
                    Line = GetLineEntity(ptr_Bottom)
                    If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                 -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                 BarLeftTopStart, ArcStart) Then
                        m_dLightRight = BarLeftTopStart
                    End If
                    Line = Nothing
                Else
                    m_dLightRight = GetLineEntity(ptr_Right).Start.X
                End If

            Case WindowTypes.universalTrapLeft, WindowTypes.universalTrapLeftVent
                Line = GetLineEntity(ptr_Left)
                ' A universal trapezoid left light always intersects its left side line. A miss
                ' leaves the left edge as it was.
                If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                             -99999, tmpMouseValue, 99999, tmpMouseValue,
                                             BarLeftTopStart, ArcStart) Then
                    m_dLightLeft = BarLeftTopStart
                End If
                Line = Nothing

            Case WindowTypes.universalTrapRight, WindowTypes.universalTrapRightVent
                Line = GetLineEntity(ptr_Right)
                If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                             -99999, tmpMouseValue, 99999, tmpMouseValue,
                                             BarLeftTopStart, ArcStart) Then
                    m_dLightRight = BarLeftTopStart
                End If
                Line = Nothing

            Case WindowTypes.universalSlopeLeft
                Line = GetLineEntity(ptr_Left)
                ' The left edge defaults to the left line's end X. Below the line's lower end, it
                ' moves onto the second bottom line, but only when ptr_Bottom2 is not -1 or less.
                ArcStart = Math.Min(Line.Start.Y, Line.End.Y)
                m_dLightLeft = Line.End.X
                Line = Nothing
                If tmpMouseValue < ArcStart Then
                    Line = GetLineEntity(ptr_Bottom2)
                    If ptr_Bottom2 > -1 Then
                        If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                     -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                     BarLeftTopStart, ArcStart) Then
                            m_dLightLeft = BarLeftTopStart
                        End If
                    End If
                    Line = Nothing
                End If

            Case WindowTypes.universalSlopeRight
                Line = GetLineEntity(ptr_Right)
                ' This mirrors the slope-left rule for the right edge, with the same ptr_Bottom2
                ' guard.
                ArcStart = Math.Min(Line.Start.Y, Line.End.Y)
                m_dLightRight = Line.End.X
                Line = Nothing
                If tmpMouseValue < ArcStart Then
                    Line = GetLineEntity(ptr_Bottom2)
                    If ptr_Bottom2 > -1 Then
                        If GetIntersectionOf2LinesEx(Line.Start.X, Line.Start.Y, Line.End.X, Line.End.Y,
                                                     -99999, tmpMouseValue, 99999, tmpMouseValue,
                                                     BarLeftTopStart, ArcStart) Then
                            m_dLightRight = BarLeftTopStart
                        End If
                    End If
                    Line = Nothing
                End If

            Case Else
                ' The fallback acts only when m_bArcBoth is set and both side pointers are above
                ' 0, so index 0 also counts as absent here. Both edges start from the straight
                ' sides before the arc tests narrow them.
                If m_bArcBoth AndAlso ptr_Right > 0 AndAlso ptr_Left > 0 Then
                    ArcStart = EndArcY(ptr_Top, 0)
                    ArcEnd = StartArcY(ptr_Top, 0)
                    m_dLightRight = GetLineEntity(ptr_Right).Start.X
                    m_dLightLeft = GetLineEntity(ptr_Left).Start.X
                    ' ArcStart holds the arc's end Y and ArcEnd its start Y. For example, with 60
                    ' and 70, a bar at 75 takes both edges from the arc, a bar at 65 moves only
                    ' the left edge, and a bar at 50 keeps the straight sides.
                    If tmpMouseValue >= ArcEnd AndAlso tmpMouseValue >= ArcStart Then
                        m_dLightRight = ArcXPoint(ptr_Top, tmpMouseValue, True, m_dLightLeft)
                    ElseIf tmpMouseValue < ArcEnd AndAlso tmpMouseValue >= ArcStart Then
                        m_dLightLeft = ArcXPoint(ptr_Top, tmpMouseValue, False, -1)
                    ElseIf tmpMouseValue >= ArcEnd AndAlso tmpMouseValue < ArcStart Then
                        m_dLightRight = ArcXPoint(ptr_Top, tmpMouseValue, True, -1)
                    End If
                End If

        End Select

        ' A supplied barEnd on the bar's end light becomes the new right edge. When only
        ' m_bBreakActive is set, barEnd is lowered to the right edge if it lies beyond it. For
        ' example, 40 with a right edge of 35.5 gives 35.5, and an unsupplied Double.MinValue
        ' never changes.
        If barEnd <> Double.MinValue AndAlso m_bBarEndDLO Then
            barEnd = m_dLightRight
        ElseIf m_bBreakActive Then
            If barEnd > m_dLightRight Then barEnd = m_dLightRight
        End If

        ' A supplied barStart on the bar's start light becomes the new left edge. During a break
        ' on the start light, barStart is lowered to the left edge if it is greater. An unsupplied
        ' Double.MinValue passes through both tests unchanged.
        If barStart <> Double.MinValue AndAlso m_bBarStartDLO Then
            barStart = m_dLightLeft
        ElseIf m_bBreakActive AndAlso m_bBarStartDLO Then
            If barStart > m_dLightLeft Then barStart = m_dLightLeft
        ElseIf barStart <> Double.MinValue AndAlso m_bMirrorActive Then
            If m_bBarStartDLO Then barStart = m_dLightLeft
        End If

        ' The rounded Y is returned, so the caller can place the bar at the same height that was
        ' used to find the edges.
        AdjustHorzBar = tmpMouseValue
        Exit Function
ErrHand:
        ' When ErrMustStop answers True, Resume runs the failing statement again. Otherwise
        ' ErrorIn reports the error under this method's name, and the function ends without
        ' setting its return value.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.AdjustHorzBar", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

End Class
