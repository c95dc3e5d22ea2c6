' Builds the hub bar of a grille for the current window shape and adds it to the drawing as CAD
' entities. Do_Hubs reads the pattern, hub type and hub size from the temp array, takes the center
' and radius of the curved entity at ptrTop, and sizes the hub radius by hub type. It then
' branches on g_WinType. Many branches draw an outer arc, circle or ellipse through g_cTGData,
' draw a second one a bar width inside it, and register the two together with SaveBarPartnership.
' Reeded and solid hubs often get nested repeats or a hatch in place of the inner outline. The
' outer or last-drawn entity index goes back through barPtr, the inner one through barPtr2, and
' the result is True only when the end of the Select is reached.
Imports EltaVex.QuickQuote.CustomMath
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports EltaVex.CAD
Partial Friend Class clsBus_BarRules
#Region " DEFAULT VARIABLES "
#End Region

#Region " DEFAULT METHODS "
#End Region

#Region " DEFAULT STATES "
#End Region

    ''' <summary>
    ''' temp carries the request as numbers. temp(1) is cast to GrillePatterns and temp(3) to
    ''' HubTypes. temp(4) is the hub size, read as a radius, an inset or a percentage depending on
    ''' the hub type, and for wtRadial temp(2) + 1 is the lite count. barPtr receives an entity
    ''' index only in branches that create one. barPtr2 is written only where an inner bar is drawn,
    ''' so a caller that omits it loses that index.
    ''' </summary>
    Private Function Do_Hubs(ByVal temp() As Double, ByRef barPtr As Integer, Optional ByRef barPtr2 As Integer = 0) As Boolean
        ' Any runtime error jumps to ERRH at the end, which either resumes the failing statement
        ' or reports it.
        On Error GoTo ERRH

        Dim dist, lpw, rpw, tpw, topw, risw, larisw, yisw, topw1 As Double
        Dim idx3 As Integer
        Dim hubStartX, hubStartY, hubEndX, hubEndY, halfBar As Double
        Dim ptrBottom, ptrBottom2 As Integer
        'x and y are coordinates of center of hub
        Dim x, y, dim2, r As Double
        Dim ell As DxfEllipse
        Dim fromTheLeft As Double
        Dim ent As DxfEntity
        Dim ang1 As Double
        Dim cut As Boolean
        Dim type As GrillePatterns
        Dim t As HubTypes
        Dim i, hifabw, vifabw As Double
        Dim ent2 As DxfEntity
        Dim ptloc, ptlSwp As Integer
        Dim hlp, vOpp As Double
        Dim L As DxfLine
        Dim rp, haw, vaw, ang2, percent, Sloperistic As Double
        Dim prloc, prlSwp As Integer
        Dim hOpp, fromTheRight, pro As Double
        Dim idx1, idx2 As Integer
        Dim dim1, inset As Double
        ' Every local is set to zero, False or Nothing before use because some branches read
        ' values that only other paths would set. rxp is still 0 when the side-sash reeded loops
        ' accumulate into it. percent is still 0 in the radial apex and vector branches unless the
        ' hub type is trapezoid or reeded.
        Dim le As Double = 0
        Dim re, srp As Double
        Dim ly As Double = 0
        re = 0
        Dim ry As Double = 0
        ptloc = 0
        ptlSwp = 0
        prloc = 0
        prlSwp = 0
        Dim ptrTop As Integer = 0
        Dim ptrTop2 As Integer = 0
        ptrBottom = 0
        ptrBottom2 = 0
        halfBar = 0
        Dim pl As Double = 0
        Dim pr As Double = 0
        Dim rxp, eXp As Double
        Dim pb As Double = 0
        Dim pt As Double = 0
        x = 0
        y = 0
        rp = 0
        hlp = 0
        vOpp = 0
        hOpp = 0
        ang1 = 0
        ang2 = 0
        dim2 = 0
        fromTheRight = 0
        fromTheLeft = 0
        vaw = 0
        haw = 0
        vifabw = 0
        hifabw = 0
        r = 0
        dim1 = 0
        idx1 = 0
        inset = 0
        srp = 0
        hubStartX = 0
        hubEndX = 0
        hubStartY = 0
        hubEndY = 0
        idx3 = 0
        idx2 = 0
        pro = 0
        dist = 0
        percent = 0
        rxp = 0
        Dim ryp As Double = 0
        Dim eYp As Double = 0
        eXp = 0
        lpw = 0
        tpw = 0
        rpw = 0
        topw = 0
        risw = 0
        yisw = 0
        larisw = 0
        topw1 = 0
        i = 0
        cut = False
        Sloperistic = 0
        L = Nothing
        ent2 = Nothing
        ell = Nothing
        ent = Nothing

        ' halfBar is half the current bar width, passed through RndDbl with three as the second
        ' argument.
        halfBar = RndDbl(g_dCurrentBarSize / 2, 3)
        SetCurrDLO(0)

        Dim testArc As DxfArc
        Dim sp, center As Point2D
        Dim FT As FacingTypes
        Dim ep As Point2D
        Dim ang2e, ang1e As Double
        Dim larc As DxfArc
        Dim arcMnr As Double
        Dim arc As DxfArc
        Dim arcIdx As Integer
        Dim RA As RadiusSectorOps
        Dim numLites As Integer
        Dim lt As List(Of Tuple(Of Double, Double))
        Dim ctRt As Double
        Dim leftSide As Boolean
        Dim maxSizeRc, spc2 As Double
        Dim cLites As Object(,)
        Dim spc1 As Double
        Dim lis As List(Of Double)
        Dim endX, offset As Double
        Dim lef, rig As List(Of Double)
        Dim cRc As Double
        Dim cnt As Integer
        Dim [cObj] As Object
        Dim jj As Integer
        Dim l_tp1 As Tuple(Of Double, Double)
        Dim barArc As DxfArc
        Dim cp2 As Point3D
        Dim outLine As DxfLine
        Dim outY As Double
        Dim leftLine As DxfLine
        Dim rin As Double
        Dim barLine As DxfLine
        Dim ctrX, hubRad As Double
        Dim spokes As List(Of Double)
        Dim riseHt As Double
        Dim botLine As DxfLine
        Dim halfLen As Double
        Dim sideLine As DxfLine
        Dim botLen, pct, arcL, arcR, rise, chordInset As Double
        Dim moonArc, hrc As DxfArc
        Dim elli As DxfEllipse
        Dim browArc As DxfArc
        Dim temp1, temp2 As Double
        Dim hTpIs, hTpOs As Double
        Dim isXMajor As Boolean
        Dim ellXRad, ellYRad As Double
        Dim tp1, tp2 As Point2D
        Dim ep1, ep2 As DxfHatch.BoundaryPath.EllipseEdge
        Dim eh As DxfHatch
        Dim bp As DxfHatch.BoundaryPath

        ' The pointers of g_DLOData(0), the same index given to SetCurrDLO just above, are copied
        ' once here. ptrTop is then read as a circle, arc or ellipse, and ptrBottom, ptloc and
        ' prloc are read as lines.
        With g_DLOData(0)
            prloc = .ptr_Right
            prlSwp = .ptr_Right2
            ptloc = .ptr_Left
            ptlSwp = .ptr_Left2
            ptrTop = .ptr_Top
            ptrTop2 = .ptr_Top2
            ptrBottom = .ptr_Bottom
            ptrBottom2 = .ptr_Bottom2
        End With
        ' pl, pr, pb and pt start as copies of the light's edges, but several branches reuse pl,
        ' pr and pb as heights or offsets. They only hold edges until a branch overwrites them.
        pl = m_dLightLeft
        pr = m_dLightRight
        pb = m_dLightBottom
        pt = m_dLightTop

        ' The hub center (x, y) comes from the entity at ptrTop. If the type is not wtJWCircle and
        ' neither ArcFlg nor EllipseFlg is set, x and y stay 0 unless a later branch replaces
        ' them.
        If g_WinType = WindowTypes.wtJWCircle Then
            With GetCircleEntity(ptrTop)
                x = .Center.X
                y = .Center.Y
            End With
        ElseIf g_DLOData(0).ArcFlg Then
            With GetArcEntity(ptrTop)
                x = .Center.X
                y = .Center.Y
            End With
        ElseIf g_DLOData(0).EllipseFlg Then
            With GetEllipseEntity(ptrTop)
                x = .Center.X
                y = .Center.Y
            End With
        End If

        ' r is the value the hub is sized against. The ellipse and eyebrow types use what
        ' GetEllipseMinorAxis returns and wtJWCircle uses the circle radius. Every other type
        ' takes an arc radius, so Case Else needs an arc at ptrTop.
        Select Case g_WinType
            Case WindowTypes.wtEllipse, WindowTypes.wtJWEyebrow, WindowTypes.wtJWCirclePak, WindowTypes.wtJWTallEyebrowLeft, WindowTypes.wtJWTallEyebrowRight, WindowTypes.wtJWEyebrowLeft, WindowTypes.wtJWEyebrowRight
                r = GetEllipseMinorAxis(ptrTop)
            Case WindowTypes.wtJWCircle
                r = GetCircleEntity(ptrTop).Radius
            Case Else
                r = GetArcEntity(ptrTop).Radius
        End Select

        ' The enum values arrive as Doubles and are cast directly, so a value outside either enum
        ' simply matches no Case below.
        type = CType(temp(1), GrillePatterns)

        t = CType(temp(3), HubTypes)


        'Calculate Hub to be drawn

        Select Case t
            ' A round or solid hub uses temp(4) as its radius and needs a gap of more than 2
            ' between it and r. With r = 30 and temp(4) = 29 the gap is 1, so the method exits at
            ' once, returning False and drawing nothing.
            Case HubTypes.htRound, HubTypes.htSolid
                If (r - temp(4)) <= 2 Then
                    Exit Function
                Else
                    rp = temp(4)
                    dist = r - temp(4)
                End If
            ' For a rectangle hub, temp(4) is the distance kept from the outline, so r = 30 and
            ' temp(4) = 4 give rp = 26.
            Case HubTypes.htRectangle
                rp = r - temp(4)
                dist = temp(4)
            ' Trapezoid and reeded hubs treat temp(4) as a percentage removed from r. temp(4) = 25
            ' gives percent = 0.75, and with r = 30 that makes rp = 22.5 and dist = 7.5. Hub types
            ' not listed leave rp and percent at 0.
            Case HubTypes.htTrapazoid, HubTypes.htReeded
                percent = 1 - (temp(4) / 100)
                rp = r * percent
                dist = r - rp
        End Select


        ' g_WinType picks the construction. A window type listed in no Case draws nothing, yet the
        ' method still returns True.
        Select Case g_WinType
            Case WindowTypes.wtJWCircle
                If t <> HubTypes.htReeded Then
                    ' A full circle of radius rp is drawn, then one a bar width smaller on the
                    ' same center, and the two indices are registered together.
                    barPtr = g_cTGData.CreateCircle(x, y, rp, False)
                    barPtr2 = g_cTGData.CreateCircle(x, y, rp - g_dCurrentBarSize, False)
                    g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                Else
                    ly = GetEntityInfoDouble(ptrBottom, EntityInfoTypes.itEndPointY)
                    ' A reeded hub becomes 100 concentric circles at 1% steps of rp; rp = 20 gives
                    ' radii 0.2, 0.4 and so on up to 20. barPtr ends as the outermost circle, and
                    ' barPtr2 is not set.
                    For i = 1 To 100
                        srp = rp * (i / 100)
                        barPtr = g_cTGData.CreateCircle(x, y, srp, False)
                    Next
                End If
            Case WindowTypes.wtEllipse
                ' The ellipse branch sizes the hub per axis from the outline's own x and y radii,
                ' replacing the single rp computed above.
                rxp = GetEllipseXRadius(ptrTop)
                ryp = GetEllipseYRadius(ptrTop)

                Select Case t
                    Case HubTypes.htRound
                        ' A round hub ignores the outline and uses temp(4) for both radii, so the
                        ' CompareEQ test below passes and a circle is drawn.
                        rxp = temp(4)
                        ryp = temp(4)
                    Case HubTypes.htRectangle
                        rxp = rxp - temp(4)
                        ryp = ryp - temp(4)
                    Case HubTypes.htTrapazoid, HubTypes.htReeded
                        percent = 1 - (temp(4) / 100)
                        ' A concave pattern shrinks only the smaller radius and copies it to the
                        ' other, which always yields a circle here. rxp = 40, ryp = 20 and percent
                        ' = 0.5 give 10 for both.
                        If type = GrillePatterns.gpConcave Then
                            If rxp < ryp Then
                                rxp = rxp * percent
                                ryp = rxp
                            Else
                                ryp = ryp * percent
                                rxp = ryp
                            End If
                        Else
                            rxp = rxp * percent
                            ryp = ryp * percent
                        End If
                End Select

                ' Radii within 0.05 of each other are treated as a circle and drawn with rxp
                ' alone.
                If CompareEQ(rxp, ryp, 0.05) Then
                    If t <> HubTypes.htReeded Then
                        barPtr = g_cTGData.CreateCircle(x, y, rxp, False)
                        barPtr2 = g_cTGData.CreateCircle(x, y, rxp - g_dCurrentBarSize, False)
                        g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                    Else
                        For i = 1 To 100
                            lpw = x - (rxp * (i / 100))
                            rpw = x + (rxp * (i / 100))
                            barPtr = g_cTGData.CreateCircle(x, y, rxp * (i / 100), False)
                        Next
                    End If
                Else
                    ' cut is True when the y radius is at least the x radius, judged before the
                    ' swap below.
                    If rxp > ryp Then
                        cut = False
                    Else
                        cut = True
                    End If

                    ' SwapValueM is applied to the two radii whenever the light is wider than it
                    ' is tall, whichever radius is currently larger.
                    If (m_dLightRight - m_dLightLeft) > (m_dLightTop - m_dLightBottom) Then
                        SwapValueM(ryp, rxp)
                    End If

                    If t <> HubTypes.htReeded Then
                        ' Full ellipses run from 0 to 2π. The inner one subtracts the bar width
                        ' from both radii, so the ring is one bar wide along each axis.
                        barPtr = g_cTGData.CreateEllipse(x, y, rxp, ryp, 0, 2 * Math.PI)
                        barPtr2 = g_cTGData.CreateEllipse(x, y, rxp - g_dCurrentBarSize, ryp - g_dCurrentBarSize, 0, 2 * Math.PI)
                        g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                    Else
                        ' Reeded ellipses repeat 100 times at 1% steps of both radii, keeping the
                        ' hub's aspect ratio.
                        For i = 1 To 100
                            eXp = rxp * (i / 100)
                            eYp = ryp * (i / 100)
                            barPtr = g_cTGData.CreateEllipse(x, y, eXp, eYp, 0, 2 * Math.PI)
                        Next
                    End If
                End If
            Case WindowTypes.wtArch, WindowTypes.wtIswcArch, WindowTypes.wtArchTopQtr, WindowTypes.wtJWSgdArch, WindowTypes.wtJWSgdArchTopQtr

                ' An oval hub in an arch ignores the rp from the sizing step and builds an arc on
                ' the light bottom across the middle third of the width.
                If t = HubTypes.htOval Then
                    ly = m_dLightBottom
                    ry = m_dLightBottom
                    rp = m_dLightRight - m_dLightLeft
                    rp = rp / 3
                    le = rp + m_dLightLeft
                    re = (rp * 2) + m_dLightLeft

                    ' ArcFrom3Points takes the middle point second, while CreateArcFrom3Points
                    ' below takes both ends first and the middle point last; the same points go
                    ' into both. With left 0, right 90 and top 60, the first try spans x = 30 to
                    ' 60 on the bottom and passes through (45, 30).
                    testArc = ArcFrom3Points(le, ly, ((m_dLightRight) / 2) + m_dLightLeft, ((m_dLightTop) / 2), re, ry)
                    ' When the test arc's start angle exceeds 90°, the span widens to the middle
                    ' half of the width (22.5 to 67.5 in the example) and a new arc is created.
                    ' Otherwise the test arc itself is kept.
                    If testArc.StartAngle > NinetyDegreesInRadians Then
                        rp = m_dLightRight - m_dLightLeft
                        rp = rp / 4
                        le = rp + m_dLightLeft
                        re = (rp * 3) + m_dLightLeft
                        barPtr = g_cTGData.CreateArcFrom3Points(le, ly, re, ry, ((m_dLightRight) / 2) + m_dLightLeft, ((m_dLightTop) / 2))
                    Else
                        ' The kept test arc is added straight to the drawing in blue on BARLAYER
                        ' and given a handle, and its position in the entity list becomes barPtr.
                        testArc.Color = EntityColors.Blue
                        testArc.Layer = g_oDXFReader.Layers("BARLAYER")
                        g_oDXFReader.Entities.Add(testArc)
                        g_oDXFReader.SetHandle(testArc)
                        barPtr = g_oDXFReader.Entities.IndexOf(testArc)
                    End If
                    ' The inner arc starts one bar in from each end on the same bottom line. Its
                    ' radius is the outer arc's radius, read back from the entity, minus the bar
                    ' width.
                    barPtr2 = g_cTGData.CreateArc(le + g_dCurrentBarSize, ly, re - g_dCurrentBarSize, ly, GetEntityInfoDouble(barPtr, EntityInfoTypes.itRadius) - g_dCurrentBarSize, False, True, False)
                    g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                    ' Exit Select skips the chord construction below, which serves every other
                    ' arch hub type.
                    Exit Select

                End If

                ' The hub is cut by the bottom line. Its end y gives the chord height, vOpp is the
                ' vertical distance from the center, and the half chord hlp is √(rp² − vOpp²).
                ' With rp = 10 and vOpp = 6, hlp = 8, so the arc runs from x − 8 to x + 8.
                ry = GetEntityInfoDouble(ptrBottom, EntityInfoTypes.itEndPointY)
                vOpp = Math.Abs(ry - y)
                ' Math.Abs keeps Sqrt defined when the line misses the circle. Values within 0.005
                ' of zero snap to 0, so a tangent line gives an exact zero half chord.
                hOpp = (Math.Abs((rp ^ 2) - (vOpp ^ 2)))
                If CompareEQ(hOpp, 0, 0.005) Then
                    hOpp = 0
                End If
                hlp = Math.Sqrt(hOpp)
                re = x + hlp
                ly = ry
                le = x - hlp

                barPtr = g_cTGData.CreateArc(le, ly, re, ly, rp, False, True, False)
                ' Reeded and solid hubs pass the arc and both chord ends to CreateSolidArcHubHatch
                ' instead of getting an inner arc.
                If t = HubTypes.htReeded OrElse t = HubTypes.htSolid Then
                    g_cTGData.CreateSolidArcHubHatch(barPtr, le, ly, re, ly)
                Else
                    ' The inner arc keeps vOpp, so it meets the same bottom line; only the radius
                    ' drops by one bar and the half chord is recomputed. rp = 9 with vOpp = 6
                    ' gives hlp ≈ 6.71.
                    rp = rp - g_dCurrentBarSize
                    hOpp = (Math.Abs((rp ^ 2) - (vOpp ^ 2)))
                    If CompareEQ(hOpp, 0, 0.005) Then
                        hOpp = 0
                    End If
                    hlp = Math.Sqrt(hOpp)
                    re = hlp + x
                    le = x - hlp
                    barPtr2 = g_cTGData.CreateArc(le, ly, re, ly, rp, False, True, False)
                    g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                End If

            ' Circle sash, circle flip and the side sashes share this case. The inner Select draws
            ' round and solid hubs for the circle types and measures the line heights for the side
            ' sashes. The If chain after it draws the remaining combinations.
            Case WindowTypes.wtCircleSash, WindowTypes.wtCircleFlip, WindowTypes.wtSideSash1, WindowTypes.wtSideSash2, WindowTypes.wtJWSgdCircleSash, WindowTypes.wtJWSgdCircleFlip
                Select Case g_WinType
                    Case WindowTypes.wtCircleSash, WindowTypes.wtCircleFlip, WindowTypes.wtJWSgdCircleSash, WindowTypes.wtJWSgdCircleFlip
                        ' Sash types face left and draw around the bottom-right corner; flip types
                        ' face right and draw around the bottom-left corner.
                        If g_WinType = WindowTypes.wtCircleSash OrElse g_WinType = WindowTypes.wtJWSgdCircleSash Then
                            FT = FacingTypes.ftLeft
                        Else
                            FT = FacingTypes.ftRight
                        End If

                        If t = HubTypes.htRound OrElse t = HubTypes.htSolid Then
                            If FT = FacingTypes.ftLeft Then
                                ' A quarter arc of radius rp is centered on the corner. With right
                                ' = 50, bottom = 0 and rp = 12 it runs from (38, 0) to (50, 12).
                                sp = New Point2D(m_dLightRight - rp, m_dLightBottom)
                                center = New Point2D(m_dLightRight, m_dLightBottom)
                                ep = New Point2D(m_dLightRight, m_dLightBottom + rp)
                            Else
                                sp = New Point2D(m_dLightLeft + rp, m_dLightBottom)
                                center = New Point2D(m_dLightLeft, m_dLightBottom)
                                ep = New Point2D(m_dLightLeft, m_dLightBottom + rp)
                            End If
                            barPtr = g_cTGData.CreateArc(sp.X, sp.Y, ep.X, ep.Y, rp, False, True, False)

                            Select Case t
                                Case HubTypes.htSolid
                                    g_cTGData.CreateSolidArcHubHatch(barPtr, sp.X, sp.Y, center.X, center.Y, ep.X, ep.Y)
                                Case Else
                                    ' The inner arc moves its start one bar toward the corner and
                                    ' its end one bar down, matching radius rp − bar. A bar of 1
                                    ' in the example gives (39, 0) to (50, 11) at radius 11.
                                    If FT = FacingTypes.ftLeft Then
                                        sp.X = sp.X + g_dCurrentBarSize
                                    Else
                                        sp.X = sp.X - g_dCurrentBarSize
                                    End If
                                    ep.Y = ep.Y - g_dCurrentBarSize
                                    barPtr2 = g_cTGData.CreateArc(sp.X, sp.Y, ep.X, ep.Y, rp - g_dCurrentBarSize, False, True, False)
                                    g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                            End Select

                        End If
                    Case WindowTypes.wtSideSash1
                        ' For side sash 1, ly becomes the length of the left line and dim2 the
                        ' light height above it. pro, bottom plus that length, is the height the
                        ' hub arcs start from, so a left line from 0 to 30 puts pro at 30.
                        ly = GetEntityInfoDouble(ptloc, EntityInfoTypes.itStartPointY) 'lineStart
                        ry = GetEntityInfoDouble(ptloc, EntityInfoTypes.itEndPointY) 'lineEnd
                        ly = Math.Abs(ly - ry)
                        dim2 = Math.Abs(m_dLightTop - m_dLightBottom) - ly
                        pro = m_dLightBottom + ly
                    Case WindowTypes.wtSideSash2
                        ' Side sash 2 measures the right line instead. pb and pt still hold the
                        ' light bottom and top at this point.
                        ly = GetEntityInfoDouble(prloc, EntityInfoTypes.itStartPointY) 'lineStart
                        ry = GetEntityInfoDouble(prloc, EntityInfoTypes.itEndPointY) 'lineEnd
                        ly = Math.Abs(ly - ry)
                        dim2 = Math.Abs(pb - pt) - ly
                        pro = m_dLightBottom + ly
                End Select

                If g_WinType = WindowTypes.wtCircleSash OrElse g_WinType = WindowTypes.wtJWSgdCircleSash Then
                    Select Case t
                        Case HubTypes.htRound, HubTypes.htSolid
                        Case Else
                            ' pb and pr become the distances of the hub center from the bottom and
                            ' right edges, and they shorten the arc's reach along each edge. rp =
                            ' 20, pr = 3 and pb = 4 put the ends at (right − 17, bottom) and
                            ' (right, bottom + 16).
                            pb = Math.Abs(m_dLightBottom - y)
                            pr = Math.Abs(m_dLightRight - x)

                            le = m_dLightRight - rp + pr
                            ly = m_dLightBottom
                            re = m_dLightRight
                            ry = m_dLightBottom + rp - pb

                            ' A reeded hub is hatched from this single arc. Other hub types get an
                            ' inner arc one bar smaller, with its ends recomputed from the same
                            ' offsets.
                            barPtr = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                            Select Case t
                                Case HubTypes.htReeded, HubTypes.htSolid
                                    g_cTGData.CreateSolidArcHubHatch(barPtr, le, m_dLightBottom, re, ry)
                                Case Else
                                    rp = rp - g_dCurrentBarSize
                                    le = m_dLightRight - rp + pr
                                    ry = m_dLightBottom + rp - pb
                                    barPtr2 = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                                    g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                            End Select
                    End Select
                ElseIf g_WinType = WindowTypes.wtCircleFlip OrElse g_WinType = WindowTypes.wtJWSgdCircleFlip Then
                    Select Case t
                        Case HubTypes.htRound, HubTypes.htSolid
                        Case Else
                            ' The flip mirrors the sash. Offsets are measured from the left edge,
                            ' and the arc runs from the left edge at height bottom + rp − pb down
                            ' to the bottom at left + rp − pr.
                            pb = Math.Abs(m_dLightBottom - y)
                            pr = Math.Abs(m_dLightLeft - x)

                            le = m_dLightLeft
                            ly = m_dLightBottom + rp - pb
                            re = m_dLightLeft + rp - pr
                            ry = m_dLightBottom

                            If t = HubTypes.htReeded OrElse t = HubTypes.htSolid Then
                                barPtr = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                                g_cTGData.CreateSolidArcHubHatch(barPtr, le, ly, re, ry)
                            Else
                                barPtr = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                                rp = rp - g_dCurrentBarSize
                                re = m_dLightLeft + rp - pr
                                ly = m_dLightBottom + rp - pb
                                barPtr2 = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                                g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                            End If
                    End Select
                ElseIf g_WinType = WindowTypes.wtSideSash1 Then
                    ' A round hub in side sash 1 is a quarter arc from (right − rp, pro) to
                    ' (right, pro + rp). Its inner partner is one bar smaller with both ends
                    ' pulled in to match.
                    If t = HubTypes.htRound Then
                        le = m_dLightRight - rp
                        ly = pro
                        re = m_dLightRight
                        ry = pro + rp
                        barPtr = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                        rp = rp - g_dCurrentBarSize
                        le = m_dLightRight - rp
                        ry = pro + rp
                        barPtr2 = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                        g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                    Else
                        ' Other hub types reuse the circle-sash offset scheme, measured from pro
                        ' instead of the light bottom.
                        pb = Math.Abs(pro - y)
                        pr = Math.Abs(m_dLightRight - x)
                        le = m_dLightRight - rp + pr
                        ly = pro
                        re = m_dLightRight
                        ry = pro + rp - pb

                        hubStartX = le
                        hubStartY = ly
                        If t <> HubTypes.htReeded Then
                            barPtr = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                            rp = rp - g_dCurrentBarSize
                            le = m_dLightRight - rp + pr
                            ry = pro + rp - pb
                            barPtr2 = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                            g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                        Else
                            ' The reeded fill starts at (right, pro) and grows by increasing steps
                            ' of rp·i/800. After i steps, both ends and the radius rxp (starting
                            ' from 0) have moved by rp·i(i+1)/1600. At i = 40 the total reaches
                            ' rp, so the loop exits before drawing and 39 arcs are drawn; rp = 16
                            ' gives a last radius of 15.6.
                            le = m_dLightRight
                            ry = pro

                            For i = 1 To 800
                                le = le - (rp * (i / 800))
                                ry = ry + (rp * (i / 800))
                                rxp = rxp + (rp * (i / 800))

                                ' Or evaluates both tests, and either end reaching the full
                                ' quarter-arc size stops the loop. If rp is zero or negative, the
                                ' test holds at i = 1 and nothing is drawn, leaving barPtr
                                ' unchanged.
                                If le <= m_dLightRight - rp Or ry >= pro + rp Then
                                    Exit For
                                End If

                                barPtr = g_cTGData.CreateArc(le, ly, re, ry, rxp, False, True, False)
                            Next
                        End If
                        hubEndX = re
                        hubEndY = ry
                    End If

                ElseIf g_WinType = WindowTypes.wtSideSash2 Then
                    ' Side sash 2 mirrors side sash 1 onto the left edge, with the round arc
                    ' running from (left, pro + rp) down to (left + rp, pro).
                    If t = HubTypes.htRound Then
                        le = m_dLightLeft
                        ly = pro + rp
                        re = m_dLightLeft + rp
                        ry = pro
                        barPtr = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                        rp = rp - g_dCurrentBarSize
                        re = m_dLightLeft + rp
                        ly = pro + rp
                        barPtr2 = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                        g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                    Else
                        pb = Math.Abs(pro - y)
                        pr = Math.Abs(m_dLightLeft - x)
                        le = m_dLightLeft
                        ly = pro + rp - pb
                        re = m_dLightLeft + rp - pr
                        ry = pro

                        hubStartX = re
                        hubStartY = ry
                        If t <> HubTypes.htReeded Then
                            barPtr = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                            rp = rp - g_dCurrentBarSize
                            re = m_dLightLeft + rp - pr
                            ly = pro + rp - pb
                            barPtr2 = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                            g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                        Else
                            re = m_dLightLeft
                            ly = pro

                            ' Same growth as the side sash 1 loop: the right end moves outward
                            ' along pro and the upper end rises along the left edge, again
                            ' stopping after 39 arcs.
                            For i = 1 To 800
                                re = re + (rp * (i / 800))
                                ly = ly + (rp * (i / 800))
                                rxp = rxp + (rp * (i / 800))

                                If re >= m_dLightLeft + rp Or ly >= pro + rp Then
                                    Exit For
                                End If

                                barPtr = g_cTGData.CreateArc(le, ly, re, ry, rxp, False, True, False)
                            Next
                        End If
                        hubEndX = re
                        hubEndY = ry
                    End If
                End If
            Case WindowTypes.wtApex, WindowTypes.wtApex2
                ' A radial pattern in apex 2 uses an arc around (x, y) of radius r − inset, where
                ' inset is (1 − percent) of the light width. percent is whatever the sizing step
                ' left, 0 unless the hub is trapezoid or reeded. ArcYPoint2 gives the arc's y at
                ' the inset left end and at the right edge.
                If type = GrillePatterns.gpRadial AndAlso g_WinType = WindowTypes.wtApex2 Then
                    inset = ((m_dLightRight - m_dLightLeft) * (1 - percent))
                    rp = r - inset
                    le = m_dLightLeft + inset
                    ly = ArcYPoint2(x, y, rp, le, True, -1)
                    re = m_dLightRight
                    ry = ArcYPoint2(x, y, rp, re, True, -1)
                    barPtr = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                    ' The outer arc is read back as its center and its start and end angles in
                    ' radians, with le, ly, re and ry reused to hold them. These go to CreateArc
                    ' with True as the sixth argument, so the inner arc, one bar smaller, shares
                    ' the outer arc's center and angles.
                    le = GetEntityInfoDouble(barPtr, EntityInfoTypes.itCenterX)
                    ly = GetEntityInfoDouble(barPtr, EntityInfoTypes.itCenterY)
                    re = GetEntityStartAngle(barPtr, AngleMeasurement.amRadians)
                    ry = GetEntityEndAngle(barPtr, AngleMeasurement.amRadians)
                    barPtr2 = g_cTGData.CreateArc(le, ly, re, ry, rp - g_dCurrentBarSize, True, True, False)
                    g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                Else
                    ' Every non-radial apex hub ends at the right edge; the left end and both
                    ' heights depend on the hub type and the apex variant.
                    re = m_dLightRight
                    If t = HubTypes.htRound Then
                        ' Apex puts a round hub's quarter arc on the light bottom, from (right −
                        ' rp, bottom) to (right, bottom + rp). Apex 2 starts it at the y where the
                        ' left line ends.
                        If g_WinType = WindowTypes.wtApex Then
                            le = m_dLightRight - rp
                            ly = m_dLightBottom
                            ry = m_dLightBottom + rp
                        ElseIf g_WinType = WindowTypes.wtApex2 Then
                            le = m_dLightRight - rp
                            ly = GetEntityInfoDouble(ptloc, EntityInfoTypes.itEndPointY) 'lineEnd
                            ry = ly + rp
                        End If
                    ElseIf t = HubTypes.htTrapazoid Then
                        ' The trapezoid hub starts from the distance between the center and a
                        ' bottom-line end, then moves toward r by percent. r = 40, a distance of
                        ' 10 and temp(4) = 25 give dim1 = 30 and rp = 10 + 30·0.75 = 32.5.
                        percent = 1 - (temp(4) / 100)
                        If g_WinType = WindowTypes.wtApex Then
                            L = GetLineEntity(ptrBottom)
                            rp = FindDistanceBetweenPoints(x, y, L.End.X, L.End.Y)
                            L = Nothing
                        ElseIf g_WinType = WindowTypes.wtApex2 Then
                            rp = FindDistanceBetweenPoints(x, y, GetLineEntity(ptrBottom).End.X, GetLineEntity(ptloc).End.Y)
                        End If
                        dim1 = r - rp
                        rp = rp + (dim1 * percent)

                        ' Apex pulls the ends in from the left and the top by r − rp, 7.5 in the
                        ' example. Apex 2 instead raises the upper end percent of the way from the
                        ' left line's end to the light top, and sets the left end the same
                        ' distance from the top.
                        If g_WinType = WindowTypes.wtApex Then
                            le = m_dLightLeft + (r - rp)
                            ly = m_dLightBottom
                            ry = m_dLightTop - (r - rp)
                        ElseIf g_WinType = WindowTypes.wtApex2 Then
                            ly = GetEntityInfoDouble(ptloc, EntityInfoTypes.itEndPointY) 'lineEnd
                            ry = ly + ((m_dLightTop - ly) * percent)
                            le = m_dLightLeft + (m_dLightTop - ry)
                        End If
                    End If
                    dim1 = rp
                    Select Case t
                        ' Reeded and solid hubs redraw the arc from the right line's start height
                        ' y0, from (right − rp, y0) to (right, y0 + rp). The hatch is given the
                        ' bottom-right corner as its middle point.
                        Case HubTypes.htReeded, HubTypes.htSolid
                            le = m_dLightRight - rp
                            ly = GetEntityInfoDouble(prloc, EntityInfoTypes.itStartPointY) 'lineStart
                            ry = ly + rp
                            barPtr = g_cTGData.CreateArc(le, ly, re, ry, dim1, False, True, False)
                            g_cTGData.CreateSolidArcHubHatch(barPtr, le, ly, m_dLightRight, m_dLightBottom, re, ry)
                        Case Else
                            ' The inner arc starts one bar right of the outer start and ends one
                            ' bar below the outer end, with a radius one bar smaller.
                            barPtr = g_cTGData.CreateArc(le, ly, re, ry, dim1, False, True, False)
                            barPtr2 = g_cTGData.CreateArc(le + g_dCurrentBarSize, ly, re, ry - g_dCurrentBarSize, dim1 - g_dCurrentBarSize, False, True, False)
                            g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                    End Select
                End If
            Case WindowTypes.wtVector, WindowTypes.wtVectorRight
                ' The vector cases mirror the apex cases onto the left edge. Radial vector-right
                ' keeps the left end at the light left and pulls the right end in by inset; other
                ' hubs end at the left edge, and the hatch uses the bottom-left corner.
                If type = GrillePatterns.gpRadial AndAlso g_WinType = WindowTypes.wtVectorRight Then
                    inset = ((m_dLightRight - m_dLightLeft) * (1 - percent))
                    rp = r - inset
                    le = m_dLightLeft
                    ly = ArcYPoint2(x, y, rp, le, True, -1)
                    re = m_dLightRight - inset
                    ry = ArcYPoint2(x, y, rp, re, True, -1)
                    barPtr = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                    le = GetEntityInfoDouble(barPtr, EntityInfoTypes.itCenterX)
                    ly = GetEntityInfoDouble(barPtr, EntityInfoTypes.itCenterY)
                    re = GetEntityStartAngle(barPtr, AngleMeasurement.amRadians)
                    ry = GetEntityEndAngle(barPtr, AngleMeasurement.amRadians)
                    barPtr2 = g_cTGData.CreateArc(le, ly, re, ry, rp - g_dCurrentBarSize, True, True, False)
                    g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                Else
                    le = m_dLightLeft
                    If t = HubTypes.htRound Then
                        If g_WinType = WindowTypes.wtVector Then
                            re = m_dLightLeft + rp
                            ly = m_dLightBottom + rp
                            ry = m_dLightBottom
                        ElseIf g_WinType = WindowTypes.wtVectorRight Then
                            re = m_dLightLeft + rp
                            ry = GetEntityInfoDouble(prloc, EntityInfoTypes.itEndPointY) 'lineEnd
                            ly = ry + rp
                        End If
                    ElseIf t = HubTypes.htTrapazoid Then
                        ' Same trapezoid sizing as apex, measured to the start of the bottom line;
                        ' vector-right takes its y from the right line's end.
                        percent = 1 - (temp(4) / 100)
                        If g_WinType = WindowTypes.wtVector Then
                            L = GetLineEntity(ptrBottom)
                            rp = FindDistanceBetweenPoints(x, y, L.Start.X, L.Start.Y)
                            L = Nothing
                        ElseIf g_WinType = WindowTypes.wtVectorRight Then
                            rp = FindDistanceBetweenPoints(x, y, GetLineEntity(ptrBottom).Start.X, GetLineEntity(prloc).End.Y)
                        End If
                        dim1 = r - rp
                        rp = rp + (dim1 * percent)

                        If g_WinType = WindowTypes.wtVector Then
                            re = m_dLightRight - (r - rp)
                            ly = m_dLightTop - (r - rp)
                            ry = m_dLightBottom
                        ElseIf g_WinType = WindowTypes.wtVectorRight Then
                            ry = GetEntityInfoDouble(prloc, EntityInfoTypes.itEndPointY) 'lineEnd
                            ly = ry + ((m_dLightTop - ry) * percent)
                            re = m_dLightRight - (m_dLightTop - ly)
                        End If
                    End If
                    dim1 = rp
                    Select Case t
                        Case HubTypes.htReeded, HubTypes.htSolid
                            re = m_dLightLeft + rp
                            ly = GetEntityInfoDouble(ptloc, EntityInfoTypes.itStartPointY) 'lineStart
                            ry = ly + rp
                            ' The y values are passed crossed, from (le, ry) to (re, ly), so the
                            ' arc runs from the upper point on the left edge down to (left + rp,
                            ' y0) at the left line's start height.
                            barPtr = g_cTGData.CreateArc(le, ry, re, ly, dim1, False, True, False)
                            g_cTGData.CreateSolidArcHubHatch(barPtr, re, ly, m_dLightLeft, m_dLightBottom, le, ry)
                        Case Else
                            barPtr = g_cTGData.CreateArc(le, ly, re, ry, dim1, False, True, False)
                            ' The inner arc drops its left end by one bar and pulls its right end
                            ' in by one bar.
                            barPtr2 = g_cTGData.CreateArc(le, ly - g_dCurrentBarSize, re - g_dCurrentBarSize, ry, dim1 - g_dCurrentBarSize, False, True, False)
                            g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                    End Select
                End If
            Case WindowTypes.wtNeckDown, WindowTypes.wtCircle
                If g_WinType = WindowTypes.wtCircle Then
                    ' A radial circle hub is drawn like the top-radius types: outer and inner arcs
                    ' on one center, then vertical bars from each outer arc end down to the light
                    ' bottom.
                    If temp(1) = 9 OrElse temp(1) = 13 Then   'Radial vector or Radialcenter
                        inset = r - rp
                        le = m_dLightLeft + inset
                        ly = ArcYPoint2(x, y, rp, le, True, -1)
                        re = m_dLightRight - inset
                        ry = ArcYPoint2(x, y, rp, re, True, -1)
                        barPtr = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                        le = GetEntityInfoDouble(barPtr, EntityInfoTypes.itCenterX)
                        ly = GetEntityInfoDouble(barPtr, EntityInfoTypes.itCenterY)
                        re = GetEntityStartAngle(barPtr, AngleMeasurement.amRadians)
                        ry = GetEntityEndAngle(barPtr, AngleMeasurement.amRadians)
                        barPtr2 = g_cTGData.CreateArc(le, ly, re, ry, rp - g_dCurrentBarSize, True, True, False)
                        g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                        ' At the arc start, CreateBarsHVA gets two vertical lines from the start y
                        ' to m_dLightBottom: one at the start x and one a bar width to its left.
                        ' At the end, the second line lies a bar width to the right. StartArcX,
                        ' StartArcY, EndArcX and EndArcY read the outer arc.
                        le = StartArcX(barPtr, 0)
                        ly = StartArcY(barPtr, 0)
                        re = le - g_dCurrentBarSize
                        g_cTGData.CreateBarsHVA(re, ly, re, m_dLightBottom, le, ly, le, m_dLightBottom, BarWorkTypes.bwVertical)
                        le = EndArcX(barPtr, 0)
                        ly = EndArcY(barPtr, 0)
                        re = le + g_dCurrentBarSize
                        g_cTGData.CreateBarsHVA(re, ly, re, m_dLightBottom, le, ly, le, m_dLightBottom, BarWorkTypes.bwVertical)
                        Exit Select

                    End If
                End If
                ' Neck-down and non-radial circle hubs sit on the height of the left line. pl is
                ' its length and pb = bottom + pl becomes the chord y. A left line of length 20,
                ' center y = 5 and rp = 25 give vOpp = 15 and a half chord of 20.
                ly = GetEntityInfoDouble(ptloc, EntityInfoTypes.itStartPointY) 'lineStart
                ry = GetEntityInfoDouble(ptloc, EntityInfoTypes.itEndPointY) 'lineEnd
                pl = Math.Abs(ly - ry)
                pb = m_dLightBottom + pl
                ry = pb

                vOpp = Math.Abs(ry - y)
                hOpp = (Math.Abs((rp ^ 2) - (vOpp ^ 2)))
                If CompareEQ(hOpp, 0, 0.005) Then
                    hOpp = 0
                End If
                hlp = Math.Sqrt(hOpp)
                re = hlp + x
                ly = ry
                le = x - hlp
                hubStartX = le
                hubStartY = ly
                barPtr = g_cTGData.CreateArc(le, ly, re, ly, rp, False, True, False)
                If t = HubTypes.htReeded OrElse t = HubTypes.htSolid Then
                    g_cTGData.CreateSolidArcHubHatch(barPtr, le, ly, re, ly)
                Else
                    rp = rp - g_dCurrentBarSize
                    hOpp = (Math.Abs((rp ^ 2) - (vOpp ^ 2)))
                    If CompareEQ(hOpp, 0, 0.005) Then
                        hOpp = 0
                    End If
                    hlp = Math.Sqrt(hOpp)
                    re = hlp + x
                    le = x - hlp
                    barPtr2 = g_cTGData.CreateArc(le, ly, re, ly, rp, False, True, False)
                    g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                End If
                hubEndX = re
                hubEndY = ry
            Case WindowTypes.wtRadial
                ' numLites is one more than temp(2), and the top arc's sweep is split into that
                ' many equal angles. ang1e and ang2e sit one division inside each end, so a sweep
                ' of π with temp(2) = 3 gives divisions of π/4.
                numLites = CInt(temp(2) + 1)
                arc = GetArcEntity(ptrTop)
                arcMnr = (arc.EndAngle - arc.StartAngle) / (numLites)
                ang1e = arc.StartAngle + arcMnr
                ang2e = arc.EndAngle - arcMnr
                larc = Nothing
                ' Round and rectangle radial hubs call RA in this order: vertical bars, then arcs
                ' to those verticals, then side supports or open-bottom bars. Every call shares
                ' the same rig and lef lists.
                RA = New RadiusSectorOps

                arcIdx = 0
                If (t = HubTypes.htRound OrElse t = HubTypes.htRectangle) Then

                    lef = New List(Of Double)
                    rig = New List(Of Double)
                    lt = New List(Of Tuple(Of Double, Double))
                    spc1 = 0
                    spc2 = 0
                    offset = 0
                    maxSizeRc = 0
                    ' RadiusLights is a two-dimensional Object array indexed by (field, lite). Row
                    ' 3 of the first lite decides leftSide by comparison with
                    ' RadiusPatterns.Sector, and row 6 holds a distance per lite; empty row-6
                    ' cells are skipped.
                    cLites = CType(g_clsLineItems(g_sKeyName).RadiusLights, Object(,))
                    leftSide = (CInt(cLites(3, 0)) = RadiusPatterns.Sector)
                    For cnt = 0 To cLites.GetUpperBound(1)
                        If cLites(6, cnt) Is Nothing = True Then
                            Continue For
                        End If
                        ' Each positive value adds two x positions to rig: the left edge plus the
                        ' value, then the right edge minus it. With left 0, right 60 and a value
                        ' of 10, rig gains 10 and 50. maxSizeRc tracks the largest value, zero or
                        ' negative values add nothing, and a non-numeric cell raises an error
                        ' handled at ERRH.
                        cRc = CDbl(cLites(6, cnt).ToString)
                        If cRc > 0 Then
                            spc1 = m_dLightRight - cRc
                            spc2 = m_dLightLeft + cRc
                            rig.Add(spc2)
                            rig.Add(spc1)
                            If cRc > maxSizeRc Then
                                maxSizeRc = cRc
                            End If
                        End If
                    Next cnt
                    'function below also will add single verticals to the right side of the DLO for odd number
                    'of mutins set into a sector or fan configuration

                    RA.DrawVertBarsAtDistanceToDlo(rig, lef)
                    RA.DrawArcsToVerticalLines(rig, lef)
                    ' A sector pattern draws side support bars using LitesHA from the same line
                    ' item. Otherwise For Each visits every cell of the two-dimensional cLites,
                    ' and each GrillePatterns cell equal to gpOpenBottom triggers the open-bottom
                    ' bars.
                    If leftSide Then
                        RA.DrawSideSupportBars(rig, lef, g_clsLineItems(g_sKeyName).LitesHA)
                    Else
                        'Locate open section of patterns and draw horiz bars at
                        'manual and exact location from the bottom of radius opening
                        For Each [cObj] In cLites
                            If TypeOf [cObj] Is GrillePatterns Then
                                Select Case CInt([cObj])
                                    Case GrillePatterns.gpOpenBottom
                                        RA.DrawOpenBottomSectorHorzLines(lef)
                                End Select
                            End If
                        Next [cObj]
                    End If

                    lis = New List(Of Double)
                    ctRt = m_dLightLeft + (m_dLightRight * 0.5)
                    endX = 0
                    ' Each rig entry is paired with the lef entry at the same index, so lef must
                    ' hold at least as many items as rig by now. An entry is kept when it lies
                    ' more than maxSizeRc from the left edge, or when right − maxSizeRc exceeds
                    ' it. Each comparison uses 0.5 as its tolerance argument.
                    For jj = 0 To rig.Count - 1
                        endX = ctRt - rig(jj)
                        If ComparisonFunctions.CompareNumbers(rig(jj) - m_dLightLeft, ComparisonFunctions.OperTypes.GreaterThan, maxSizeRc, 0.5) OrElse ComparisonFunctions.CompareNumbers(m_dLightRight - maxSizeRc, ComparisonFunctions.OperTypes.GreaterThan, rig(jj), 0.5) Then
                            l_tp1 = New Tuple(Of Double, Double)(rig(jj), lef(jj))
                            lt.Add(l_tp1)
                        End If
                    Next jj

                    ' m_sectorBarsDrawn is set only on this round/rectangle path, after the sector
                    ' bars have been drawn.
                    m_sectorBarsDrawn = True
                ElseIf (t = HubTypes.htArched) Then
                    ' An arched hub is centered at the light's middle x on the outside horizontal
                    ' line. Its radius is half the distance from center to right edge, capped at
                    ' the left line's end y: left 0 and right 80 give rin = 20, cut to 15 if the
                    ' left line ends at y = 15.
                    ctrX = (m_dLightLeft + m_dLightRight) * 0.5
                    rin = (m_dLightRight - ctrX) / 2
                    leftLine = GetLineEntity(ptloc)
                    If rin > leftLine.End.Y Then
                        rin = leftLine.End.Y
                    End If
                    outLine = Nothing
                    outY = FindOutsideLine(m_dLightBottom, MidevioLineTypes.Horizontal, 0, outLine, 3, True, True)
                    cp2 = New Point3D(ctrX, outLine.Start.Y, 0)
                    ' This arc from 0 to 3.14 radians is never added to the drawing. It only finds
                    ' the crossing with the bottom line, and the crossing line's two ends plus the
                    ' center define the arc that is created.
                    barArc = New DxfArc(cp2, rin, 0, 3.14)
                    barLine = CType(GetIntersectionOfArcAndLine(barArc, GetLineEntity(ptrBottom)), DxfLine)
                    barPtr = g_cTGData.CreateArcFrom2PointsAndCP(barLine.Start.X, barLine.Start.Y, barLine.End.X, barLine.End.Y, cp2.X, cp2.Y)
                ElseIf (t = HubTypes.htSolid) Then
                    ' A solid radial hub uses temp(4) directly as the hub radius and has RA draw
                    ' the hub and its spokes; spokes starts empty.
                    hubRad = temp(4)
                    spokes = New List(Of Double)
                    RA.DrawCenterRadiusHub(hubRad)
                    RA.DrawSpokesOnly(spokes, m_barsTerminateAtShoulder, False, Nothing, 0)
                ElseIf (t = HubTypes.htTrapazoid) Then
                    ' The trapezoid hub is an arc through three points. Both ends sit at the left
                    ' line's end height, inset from the bottom line's ends, and the third point
                    ' rises above the bottom line's middle. A bottom line from 0 to 100 with
                    ' temp(4) = 40 gives halfLen 50, chordInset 30 and ends at 30 and 70, and a
                    ' rise height of 50 lifts the middle by 20.
                    sideLine = GetLineEntity(ptloc)
                    botLine = GetLineEntity(ptrBottom)
                    riseHt = m_dLightTop - sideLine.End.Y
                    pct = temp(4) / 100
                    rise = riseHt * pct
                    botLen = botLine.End.X - botLine.Start.X
                    halfLen = botLen / 2
                    chordInset = halfLen - halfLen * pct
                    arcL = botLine.Start.X + chordInset
                    arcR = botLine.End.X - chordInset
                    barPtr = g_cTGData.CreateArcFrom3Points(arcL, sideLine.End.Y, arcR, sideLine.End.Y, botLine.Start.X + halfLen, sideLine.End.Y + rise)
                    larc = GetArcEntity(barPtr)
                    ' The inner arc narrows each end by one bar and lowers the top point by one
                    ' bar. Only this trapezoid path sets barPtr2 in the radial case, and the
                    ' partnership line below is limited to it.
                    barPtr2 = g_cTGData.CreateArcFrom3Points(arcL + g_dCurrentBarSize, sideLine.End.Y, arcR - g_dCurrentBarSize, sideLine.End.Y, botLine.Start.X + halfLen, rise + sideLine.End.Y - g_dCurrentBarSize)
                End If
                If t = HubTypes.htTrapazoid Then g_cTGData.SaveBarPartnership(barPtr, barPtr2)
            ' Top-radius types draw the same concentric arcs and vertical bar pairs as the radial
            ' circle case. inset = r − rp sets how far the arc ends sit inside the left and right
            ' edges.
            Case WindowTypes.wtJWTopRadius1 To WindowTypes.wtJWTopRadius9, WindowTypes.wtJWTopRadiusCustom
                inset = r - rp
                le = m_dLightLeft + inset
                ly = ArcYPoint2(x, y, rp, le, True, -1)
                re = m_dLightRight - inset
                ry = ArcYPoint2(x, y, rp, re, True, -1)
                barPtr = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                le = GetEntityInfoDouble(barPtr, EntityInfoTypes.itCenterX)
                ly = GetEntityInfoDouble(barPtr, EntityInfoTypes.itCenterY)
                re = GetEntityStartAngle(barPtr, AngleMeasurement.amRadians)
                ry = GetEntityEndAngle(barPtr, AngleMeasurement.amRadians)
                barPtr2 = g_cTGData.CreateArc(le, ly, re, ry, rp - g_dCurrentBarSize, True, True, False)
                g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                le = StartArcX(barPtr, 0)
                ly = StartArcY(barPtr, 0)
                re = le - g_dCurrentBarSize
                g_cTGData.CreateBarsHVA(re, ly, re, m_dLightBottom, le, ly, le, m_dLightBottom, BarWorkTypes.bwVertical)
                le = EndArcX(barPtr, 0)
                ly = EndArcY(barPtr, 0)
                re = le + g_dCurrentBarSize
                g_cTGData.CreateBarsHVA(re, ly, re, m_dLightBottom, le, ly, le, m_dLightBottom, BarWorkTypes.bwVertical)
            ' Half-moon hubs sit on the light bottom; a round or solid hub is a half circle of
            ' radius temp(4) centered on x.
            Case WindowTypes.wtHalfMoon
                ly = m_dLightBottom
                ry = m_dLightBottom
                If t = HubTypes.htRound OrElse t = HubTypes.htSolid Then
                    rp = temp(4)
                    le = x - rp
                    re = x + rp
                    barPtr = g_cTGData.CreateArc(le, ly, re, ly, rp, False, True, False)
                ElseIf t = HubTypes.htOval Then
                    rp = m_dLightRight - m_dLightLeft
                    rp = rp / 3
                    le = rp + m_dLightLeft
                    re = (rp * 2) + m_dLightLeft

                    moonArc = ArcFrom3Points(le, ly, ((m_dLightRight) / 2) + m_dLightLeft, ((m_dLightTop) / 2), re, ry)
                    If moonArc.StartAngle > NinetyDegreesInRadians Then
                        rp = m_dLightRight - m_dLightLeft
                        rp = rp / 4
                        le = rp + m_dLightLeft
                        re = (rp * 3) + m_dLightLeft
                        barPtr = g_cTGData.CreateArcFrom3Points(le, ly, re, ry, ((m_dLightRight) / 2) + m_dLightLeft, ((m_dLightTop) / 2))
                    Else
                        moonArc.Color = EntityColors.Blue
                        moonArc.Layer = g_oDXFReader.Layers("BARLAYER")
                        g_oDXFReader.Entities.Add(moonArc)
                        g_oDXFReader.SetHandle(moonArc)
                        barPtr = g_oDXFReader.Entities.IndexOf(moonArc)
                    End If
                Else
                    ' vOpp is signed here: the light bottom minus the center y, so it is 0 when
                    ' the center lies on the bottom.
                    vOpp = (ry - y)

                    ' Except for a rectangle hub, which keeps rp from above, rp moves from vOpp
                    ' toward r by percent. For example, with r = 30, vOpp = 0
                    ' and percent = 0.75, rp = 22.5.
                    If t <> HubTypes.htRectangle Then
                        rp = vOpp + (r + y - ry) * percent
                    End If

                    ' A negative or near-zero hOpp becomes 0, so Sqrt never sees a negative number
                    ' and the arc collapses to the point x.
                    hOpp = (rp ^ 2) - (vOpp ^ 2)
                    If CompareEQ(hOpp, 0, 0.005) OrElse hOpp < 0 Then
                        hOpp = 0
                    End If
                    hlp = Math.Sqrt(hOpp)
                    re = hlp + x
                    le = x - hlp
                    barPtr = g_cTGData.CreateArc(le, ly, re, ly, rp, False, True, False)
                End If
                ' Every non-solid half-moon hub, the oval included, gets an inner arc one bar in
                ' at each end, with the stored radius less one bar. Solid hubs are hatched along
                ' the bottom instead.
                If t <> HubTypes.htSolid Then
                    barPtr2 = g_cTGData.CreateArc(le + g_dCurrentBarSize, ly, re - g_dCurrentBarSize, ly, GetEntityInfoDouble(barPtr, EntityInfoTypes.itRadius) - g_dCurrentBarSize, False, True, False)
                    g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                Else
                    g_cTGData.CreateSolidArcHubHatch(barPtr, le, m_dLightBottom, re, m_dLightBottom)
                End If
            Case WindowTypes.wtJWEyebrow, WindowTypes.wtJWCirclePak, WindowTypes.wtJWTallEyebrowLeft, WindowTypes.wtJWTallEyebrowRight, WindowTypes.wtJWEyebrowLeft, WindowTypes.wtJWEyebrowRight

                ' A circle-pak with equal panes replaces the ellipse with a circular arc. The arc
                ' runs through the ellipse's two ends and the light-top point above its center,
                ' and its radius and center become r, x and y.
                If g_WinType = WindowTypes.wtJWCirclePak AndAlso type = GrillePatterns.gpPaneEq Then
                    'Package hub with Pane = Equal

                    elli = GetEllipseEntity(ptrTop)
                    hrc = ArcFrom3Points(StartEllipseX(elli), StartEllipseY(elli), elli.Center.X, m_dLightTop, EndEllipseX(elli), EndEllipseY(elli))
                    r = hrc.Radius
                    x = hrc.Center.X
                    y = hrc.Center.Y

                    Select Case t
                        Case HubTypes.htRound
                            ' This repeats the main hub sizing on the new r, with reeded grouped
                            ' with rectangle. A hub type not listed keeps the rp and dist from the
                            ' first sizing.
                            If (r - temp(4)) <= 2 Then
                                Exit Function
                            Else
                                rp = temp(4)
                                dist = r - temp(4)
                            End If
                        Case HubTypes.htRectangle, HubTypes.htReeded
                            rp = r - temp(4)
                            dist = temp(4)
                        Case HubTypes.htTrapazoid
                            percent = 1 - (temp(4) / 100)
                            rp = r * percent
                            dist = r - rp
                    End Select

                    ' The arc pair and the vertical bars are then drawn exactly as in the
                    ' top-radius case.
                    inset = r - rp
                    le = m_dLightLeft + inset
                    ly = ArcYPoint2(x, y, rp, le, True, -1)
                    re = m_dLightRight - inset
                    ry = ArcYPoint2(x, y, rp, re, True, -1)
                    barPtr = g_cTGData.CreateArc(le, ly, re, ry, rp, False, True, False)
                    le = GetEntityInfoDouble(barPtr, EntityInfoTypes.itCenterX)
                    ly = GetEntityInfoDouble(barPtr, EntityInfoTypes.itCenterY)
                    re = GetEntityStartAngle(barPtr, AngleMeasurement.amRadians)
                    ry = GetEntityEndAngle(barPtr, AngleMeasurement.amRadians)
                    barPtr2 = g_cTGData.CreateArc(le, ly, re, ry, rp - g_dCurrentBarSize, True, True, False)
                    g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                    le = StartArcX(barPtr, 0)
                    ly = StartArcY(barPtr, 0)
                    re = le - g_dCurrentBarSize
                    g_cTGData.CreateBarsHVA(re, ly, re, m_dLightBottom, le, ly, le, m_dLightBottom, BarWorkTypes.bwVertical)
                    le = EndArcX(barPtr, 0)
                    ly = EndArcY(barPtr, 0)
                    re = le + g_dCurrentBarSize
                    g_cTGData.CreateBarsHVA(re, ly, re, m_dLightBottom, le, ly, le, m_dLightBottom, BarWorkTypes.bwVertical)
                    Exit Select

                End If
                ' In the remaining eyebrow-style cases, an oval hub repeats the oval construction
                ' and every other hub type is sized from the top ellipse's radii.
                Select Case t
                    Case HubTypes.htOval
                        ly = m_dLightBottom
                        ry = m_dLightBottom
                        rp = m_dLightRight - m_dLightLeft
                        rp = rp / 3
                        le = rp + m_dLightLeft
                        re = (rp * 2) + m_dLightLeft
                        browArc = ArcFrom3Points(le, ly, ((m_dLightRight) / 2) + m_dLightLeft, ((m_dLightTop) / 2), re, ry)
                        If browArc.StartAngle > NinetyDegreesInRadians Then
                            rp = m_dLightRight - m_dLightLeft
                            rp = rp / 4
                            le = rp + m_dLightLeft
                            re = (rp * 3) + m_dLightLeft
                            barPtr = g_cTGData.CreateArcFrom3Points(le, ly, re, ry, ((m_dLightRight) / 2) + m_dLightLeft, ((m_dLightTop) / 2))
                        Else
                            browArc.Color = EntityColors.Blue
                            browArc.Layer = g_oDXFReader.Layers("BARLAYER")
                            g_oDXFReader.Entities.Add(browArc)
                            g_oDXFReader.SetHandle(browArc)
                            barPtr = g_oDXFReader.Entities.IndexOf(browArc)
                        End If
                        barPtr2 = g_cTGData.CreateArc(le + g_dCurrentBarSize, m_dLightBottom, re - g_dCurrentBarSize, m_dLightBottom, GetEntityInfoDouble(barPtr, EntityInfoTypes.itRadius) - g_dCurrentBarSize, False, True, False)
                        g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                    Case Else
                        temp2 = 0
                        temp1 = 0
                        hTpOs = 0
                        hTpIs = 0
                        isXMajor = True
                        ellXRad = 0
                        ellYRad = 0
                        ' temp1 takes the larger of the ellipse's x and y radii and temp2 the
                        ' smaller. isXMajor records which axis was larger so the results can be
                        ' put back on the right axes afterwards.
                        ellXRad = GetEllipseXRadius(ptrTop)
                        ellYRad = GetEllipseYRadius(ptrTop)
                        If ellXRad > ellYRad Then
                            temp1 = ellXRad
                            temp2 = ellYRad
                        Else
                            isXMajor = False
                            temp1 = ellYRad
                            temp2 = ellXRad
                        End If

                        Select Case t
                            ' Round and solid hubs use temp(4) for both radii and move the center
                            ' to the light bottom.
                            Case HubTypes.htRound, HubTypes.htSolid
                                hTpIs = temp(4)
                                hTpOs = temp(4)
                                y = m_dLightBottom
                            Case HubTypes.htRectangle
                                ' For a rectangle, hTpIs becomes the major radius minus (minor −
                                ' temp(4)), and hTpOs scales the minor radius by the same percent.
                                ' Major 50, minor 25 and temp(4) = 5 give percent 0.4, hTpIs = 30
                                ' and hTpOs = 15.
                                percent = (temp2 - temp(4)) / temp1
                                hTpIs = Math.Abs((temp1 - (temp1 * percent)))
                                hTpOs = Math.Abs((temp2 - (temp2 * percent)))
                            Case HubTypes.htTrapazoid, HubTypes.htReeded
                                ' Trapezoid and reeded hubs take temp(4) percent of each radius,
                                ' so temp(4) = 40 turns 50 and 25 into 20 and 10.
                                percent = 1 - (temp(4) / 100)
                                hTpIs = Math.Abs((temp1 - (temp1 * percent)))
                                hTpOs = Math.Abs((temp2 - (temp2 * percent)))
                        End Select

                        If isXMajor Then
                            rxp = hTpIs
                            ryp = hTpOs
                        Else
                            rxp = hTpOs
                            ryp = hTpIs
                        End If

                        ' pb is the height the hub ends on: the light bottom for plain eyebrows,
                        ' otherwise the end y of the left or right line. A circle-pak also moves
                        ' the center down to that height.
                        Select Case g_WinType
                            Case WindowTypes.wtJWEyebrow, WindowTypes.wtJWEyebrowLeft, WindowTypes.wtJWEyebrowRight
                                pb = m_dLightBottom
                            Case WindowTypes.wtJWCirclePak
                                pb = GetLineEntity(ptloc).End.Y
                                y = pb
                            Case WindowTypes.wtJWTallEyebrowLeft
                                pb = GetLineEntity(ptloc).End.Y
                            Case WindowTypes.wtJWTallEyebrowRight
                                pb = GetLineEntity(prloc).End.Y
                        End Select

                        Dim LeftCorners(2) As Double
                        Select Case g_WinType
                            Case WindowTypes.wtJWEyebrow, WindowTypes.wtJWCirclePak
                                ' The hub ellipse is crossed with a long horizontal line at pb,
                                ' and the crossings land in le, ly, re and ry. The atan of the
                                ' slope times rxp/ryp turns a crossing into the ellipse parameter.
                                ' With rxp = 40, ryp = 20 and a crossing 34.64 right of and 10
                                ' above the center, atan(10/34.64·2) = 30°.
                                If GetIntersectionOfEllipseAndLineEx(x, y, rxp, ryp, -99999, pb, 99999, pb, le, ly, re, ry) Then
                                    vaw = Math.Abs(ry - y) / Math.Abs(re - x)
                                    vaw = Math.Atan(vaw * (rxp / ryp))
                                    haw = Math.Abs(ry - y) / Math.Abs(le - x)
                                    haw = Math.Atan(haw * (rxp / ryp))
                                    LeftCorners(0) = le
                                    LeftCorners(1) = re
                                    ' A wider ellipse has its angles moved into the crossing's
                                    ' quadrant by AdjustAngleToQuadrant. A taller one derives the
                                    ' left angle from the right one and shifts the right one by
                                    ' 90°. Equal radii or no crossing give the whole upper half, 0
                                    ' to π.
                                    If rxp > ryp Then
                                        vaw = AdjustAngleToQuadrant(x, y, re, ly, vaw, AngleMeasurement.amRadians)
                                        haw = AdjustAngleToQuadrant(x, y, le, ry, haw, AngleMeasurement.amRadians)
                                    ElseIf ryp > rxp Then
                                        haw = 3.141592653589793 - vaw - NinetyDegreesInRadians
                                        vaw = vaw - NinetyDegreesInRadians
                                    Else
                                        vaw = 0
                                        haw = 3.141592653589793
                                    End If
                                Else
                                    vaw = 0
                                    haw = 3.141592653589793
                                End If
                                ' A solid hub's ellipses run between the same ends.
                                fromTheRight = vaw
                                fromTheLeft = haw
                                tp1 = New Point2D(le, ly)
                                tp2 = New Point2D(re, ry)
                                ' The inner ellipse, one bar smaller on both radii, is crossed
                                ' with the same line. Its start and end angles are derived the
                                ' same way, using rxp/ryp for the ratio.
                                If GetIntersectionOfEllipseAndLineEx(x, y, rxp - g_dCurrentBarSize, ryp - g_dCurrentBarSize, -99999, pb, 99999, pb, le, ly, re, ry) Then

                                    vifabw = Math.Abs(ry - y) / Math.Abs(re - x)
                                    vifabw = Math.Atan(vifabw * (rxp / ryp))
                                    hifabw = Math.Abs(ry - y) / Math.Abs(le - x)
                                    hifabw = Math.Atan(hifabw * (rxp / ryp))
                                    If rxp > ryp Then
                                        vifabw = AdjustAngleToQuadrant(x, y, re, ly, vifabw, AngleMeasurement.amRadians)
                                        hifabw = AdjustAngleToQuadrant(x, y, le, ry, hifabw, AngleMeasurement.amRadians)
                                    ElseIf ryp > rxp Then
                                        hifabw = 3.141592653589793 - vifabw - NinetyDegreesInRadians
                                        vifabw = vifabw - NinetyDegreesInRadians
                                    Else
                                        vifabw = 0
                                        hifabw = 3.141592653589793
                                    End If
                                Else
                                    vifabw = 0
                                    hifabw = 3.141592653589793
                                End If
                            Case WindowTypes.wtJWEyebrowLeft, WindowTypes.wtJWTallEyebrowLeft
                                ' Left eyebrows divide the slope by Sloperistic = ryp/rxp, the
                                ' same parameter conversion as above, and put the left angle in
                                ' the second quadrant, so the 30° example gives 150°. The right
                                ' angle comes from a second crossing with the vertical line at the
                                ' light right; that call overwrites le, ly, re and ry and falls
                                ' back to 90° when there is no crossing.
                                Sloperistic = ryp / rxp
                                If GetIntersectionOfEllipseAndLineEx(x, y, rxp, ryp, -99999, pb, 99999, pb, le, ly, re, ry) Then
                                    fromTheLeft = 3.141592653589793 - (Math.Atan(Math.Abs(y - ly) / Math.Abs(x - le) / Sloperistic))
                                Else
                                    fromTheLeft = 3.141592653589793
                                End If

                                If GetIntersectionOfEllipseAndLineEx(x, y, rxp, ryp, m_dLightRight, -99999, m_dLightRight, 99999, le, ly, re, ry) Then
                                    fromTheRight = 3.141592653589793 - (Math.Atan(Math.Abs(y - ry) / Math.Abs(x - re) / Sloperistic))
                                Else
                                    fromTheRight = NinetyDegreesInRadians
                                End If
                            Case WindowTypes.wtJWEyebrowRight, WindowTypes.wtJWTallEyebrowRight
                                ' Right eyebrows mirror this. The right angle comes from the
                                ' horizontal crossing in the first quadrant, falling back to 0,
                                ' and the left angle from the vertical line at the light left,
                                ' falling back to 90°.
                                Sloperistic = ryp / rxp
                                If GetIntersectionOfEllipseAndLineEx(x, y, rxp, ryp, -99999, pb, 99999, pb, le, ly, re, ry) Then
                                    fromTheRight = (Math.Atan(Math.Abs(y - ry) / Math.Abs(x - re) / Sloperistic))
                                Else
                                    fromTheRight = 0
                                End If

                                If GetIntersectionOfEllipseAndLineEx(x, y, rxp, ryp, m_dLightLeft, -99999, m_dLightLeft, 99999, le, ly, re, ry) Then
                                    fromTheLeft = (Math.Atan(Math.Abs(y - ly) / Math.Abs(x - le) / Sloperistic))
                                Else
                                    fromTheLeft = NinetyDegreesInRadians
                                End If
                        End Select

                        ' A hub whose radii are within 0.05 of each other is drawn as circular
                        ' arcs of radius rxp instead of ellipses.
                        If CompareEQ(rxp, ryp, 0.05) Then

                            Select Case g_WinType
                                Case WindowTypes.wtJWEyebrow, WindowTypes.wtJWCirclePak
                                    ' Plain eyebrows and circle-paks span the two crossings at
                                    ' height ry, with the inner arc one bar in at each end.
                                    lpw = le
                                    tpw = ry
                                    rpw = re
                                    topw = ry
                                    risw = lpw + g_dCurrentBarSize
                                    yisw = ry
                                    larisw = rpw - g_dCurrentBarSize
                                    topw1 = ry
                                Case WindowTypes.wtJWEyebrowLeft, WindowTypes.wtJWTallEyebrowLeft
                                    ' Left eyebrows draw a quarter arc from (re − rxp, ry) up to
                                    ' (re, ry + rxp); the inner arc starts one bar right and ends
                                    ' one bar lower.
                                    lpw = re - rxp
                                    tpw = ry
                                    rpw = re
                                    topw = ry + rxp
                                    risw = lpw + g_dCurrentBarSize
                                    yisw = ry
                                    larisw = re
                                    topw1 = topw - g_dCurrentBarSize
                                Case WindowTypes.wtJWEyebrowRight, WindowTypes.wtJWTallEyebrowRight
                                    ' Right eyebrows mirror it, from (re, ry + rxp) down to (re +
                                    ' rxp, ry); the inner start is one bar lower and the inner end
                                    ' one bar left.
                                    lpw = re
                                    tpw = ry + rxp
                                    rpw = re + rxp
                                    topw = ry
                                    risw = re
                                    yisw = tpw - g_dCurrentBarSize
                                    larisw = rpw - g_dCurrentBarSize
                                    topw1 = ry

                            End Select

                            Select Case t
                                ' Reeded and solid circular hubs are one arc between the
                                ' crossings, hatched along the light bottom.
                                Case HubTypes.htReeded, HubTypes.htSolid
                                    barPtr = g_cTGData.CreateArc(le, ly, re, ly, rxp, False, True, False)
                                    g_cTGData.CreateSolidArcHubHatch(barPtr, le, m_dLightBottom, re, m_dLightBottom)
                                Case Else
                                    barPtr = g_cTGData.CreateArc(lpw, tpw, rpw, topw, rxp, False, True, False)
                                    barPtr2 = g_cTGData.CreateArc(risw, yisw, larisw, topw1, rxp - g_dCurrentBarSize, False, True, False)
                                    g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                            End Select
                        Else  'not a perfect circle
                            If rxp > ryp Then
                                cut = False
                            Else
                                cut = True
                            End If

                            ' Non-solid elliptical hubs draw outer and inner ellipse arcs between
                            ' the angles found above. Outside the plain eyebrow and circle-pak,
                            ' both arcs use the single pair fromTheRight and fromTheLeft.
                            If t <> HubTypes.htSolid Then
                                If g_WinType <> WindowTypes.wtJWEyebrow AndAlso g_WinType <> WindowTypes.wtJWCirclePak Then
                                    vaw = fromTheRight
                                    haw = fromTheLeft
                                    vifabw = fromTheRight
                                    hifabw = fromTheLeft
                                End If
                                barPtr = g_cTGData.CreateEllipse(x, y, rxp, ryp, vaw, haw)
                                barPtr2 = g_cTGData.CreateEllipse(x, y, rxp - g_dCurrentBarSize, ryp - g_dCurrentBarSize, vifabw, hifabw)

                                'draw fillet
                                eh = New DxfHatch
                                eh.Color = EntityColors.Blue
                                eh.Layer = g_oDXFReader.Layers("BARLAYER")
                                ' The fillet hatch has one boundary path: two counter-clockwise
                                ' ellipse edges, outer then inner, plus two line edges at pb, each
                                ' one bar long, at x − rxp and at x + rxp − bar.
                                bp = New DxfHatch.BoundaryPath
                                bp.Type = BoundaryPathType.Default
                                eh.BoundaryPaths.Add(bp)
                                ep1 = New DxfHatch.BoundaryPath.EllipseEdge
                                ep1.CounterClockWise = True
                                ' The edge's major axis points along x when rxp is larger and
                                ' along y otherwise, with the minor-to-major ratio set to match.
                                ' AngleToParameter converts the angles found above into parameters
                                ' for that ratio.
                                If rxp > ryp Then
                                    ep1.Center = New Point2D(x, y)
                                    ep1.MajorAxisEndPoint = New Vector2D(rxp, 0)
                                    ep1.MinorToMajorRatio = CDbl(ryp / rxp)
                                    ep1.StartAngle = AngleToParameter(vaw, ep1.MinorToMajorRatio)
                                    ep1.EndAngle = AngleToParameter(haw, ep1.MinorToMajorRatio)
                                Else
                                    ep1.Center = New Point2D(x, y)
                                    ep1.MajorAxisEndPoint = New Vector2D(0, ryp)
                                    ep1.MinorToMajorRatio = CDbl(rxp / ryp)
                                    ep1.StartAngle = AngleToParameter(vaw, ep1.MinorToMajorRatio)
                                    ep1.EndAngle = AngleToParameter(haw, ep1.MinorToMajorRatio)
                                End If
                                bp.Edges.Add(ep1)

                                ep2 = New DxfHatch.BoundaryPath.EllipseEdge
                                ep2.CounterClockWise = True
                                If rxp > ryp Then
                                    ep2.Center = New Point2D(x, y)
                                    ep2.MajorAxisEndPoint = New Vector2D(rxp - g_dCurrentBarSize, 0)
                                    ep2.MinorToMajorRatio = CDbl(((ryp - g_dCurrentBarSize) / (rxp - g_dCurrentBarSize)))
                                    ' For a wider ellipse the inner edge's parameters are trimmed
                                    ' by 0.02 at each end; the taller case uses them as computed.
                                    ep2.StartAngle = AngleToParameter(vifabw, ep2.MinorToMajorRatio) + 0.02
                                    ep2.EndAngle = AngleToParameter(hifabw, ep2.MinorToMajorRatio) - 0.02

                                Else
                                    ep2.Center = New Point2D(x, y)
                                    ep2.MajorAxisEndPoint = New Vector2D(0, ryp - g_dCurrentBarSize)
                                    ep2.MinorToMajorRatio = CDbl(((rxp - g_dCurrentBarSize) / (ryp - g_dCurrentBarSize)))
                                    ep2.StartAngle = AngleToParameter(vifabw, ep2.MinorToMajorRatio)
                                    ep2.EndAngle = AngleToParameter(hifabw, ep2.MinorToMajorRatio)

                                End If
                                bp.Edges.Add(ep2)

                                'fillet connection
                                bp.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(x - rxp, pb), New Point2D(x - rxp + g_dCurrentBarSize, pb)))
                                bp.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(x + rxp - g_dCurrentBarSize, pb), New Point2D(x + rxp, pb)))
                                ' The hatch goes onto the drawing as its own entity with a handle.
                                ' Only the two ellipses are registered as partners.
                                g_oDXFReader.Entities.Add(eh)
                                g_oDXFReader.SetHandle(eh)

                                g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                            Else
                                ' Solid elliptical hubs become 100 nested partial ellipses at 1%
                                ' steps of both radii, all between fromTheRight and fromTheLeft;
                                ' barPtr ends as the full-size one.
                                For i = 1 To 100
                                    eXp = rxp * (i / 100)
                                    eYp = ryp * (i / 100)
                                    barPtr = g_cTGData.CreateEllipse(x, y, eXp, eYp, fromTheRight, fromTheLeft)
                                Next
                            End If
                        End If
                End Select

            Case WindowTypes.wtJWCOEQtrRndBR, WindowTypes.wtJWCOEQtrRndBL, WindowTypes.wtJWCOEQtrRndTR, WindowTypes.wtJWCOEQtrRndTL, WindowTypes.wtJWCOEHalfRndRight, WindowTypes.wtJWCOEHalfRndLeft, WindowTypes.wtJWCOEHalfRndTop, WindowTypes.wtJWCOEHalfRndBot

                ' Quarter- and half-round corner shapes size the hub from eXp, the smaller of the
                ' light's width and height. A 60 by 40 light gives eXp = 40. A round hub then has
                ' dim1 = temp(4), a rectangle has dim1 = width − temp(4), and trapezoid or reeded
                ' with temp(4) = 25 give dim1 = 30.
                rxp = m_dLightRight - m_dLightLeft
                ryp = m_dLightTop - m_dLightBottom
                If rxp > ryp Then
                    eXp = ryp
                Else
                    eXp = rxp
                End If
                Select Case t
                    Case HubTypes.htRound
                        percent = (temp(4) / eXp)
                    Case HubTypes.htRectangle
                        percent = (rxp - temp(4)) / eXp
                    Case HubTypes.htTrapazoid, HubTypes.htReeded
                        percent = 1 - (temp(4) / 100)
                End Select
                dim1 = eXp * percent
                If t <> HubTypes.htReeded Then
                    Select Case g_WinType
                        ' Right-hand corners draw from (right − dim1, bottom) to (right, bottom +
                        ' dim1), and left-hand corners from (left, bottom + dim1) to (left + dim1,
                        ' bottom). Top and bottom half rounds span the middle x ± dim1 on the
                        ' bottom. Each inner arc is one bar smaller, with its ends pulled in to
                        ' match.
                        Case WindowTypes.wtJWCOEQtrRndBR, WindowTypes.wtJWCOEQtrRndTR, WindowTypes.wtJWCOEHalfRndRight
                            lpw = m_dLightRight - dim1
                            tpw = m_dLightBottom
                            rpw = m_dLightRight
                            topw = m_dLightBottom + dim1
                            risw = lpw + g_dCurrentBarSize
                            yisw = tpw
                            larisw = rpw
                            topw1 = topw - g_dCurrentBarSize
                        Case WindowTypes.wtJWCOEQtrRndBL, WindowTypes.wtJWCOEQtrRndTL, WindowTypes.wtJWCOEHalfRndLeft
                            lpw = m_dLightLeft
                            tpw = m_dLightBottom + dim1
                            rpw = m_dLightLeft + dim1
                            topw = m_dLightBottom
                            risw = lpw
                            yisw = tpw - g_dCurrentBarSize
                            larisw = rpw - g_dCurrentBarSize
                            topw1 = topw
                        Case WindowTypes.wtJWCOEHalfRndTop, WindowTypes.wtJWCOEHalfRndBot
                            lpw = ((m_dLightRight + m_dLightLeft) / 2) - dim1
                            tpw = m_dLightBottom
                            rpw = ((m_dLightRight + m_dLightLeft) / 2) + dim1
                            topw = m_dLightBottom
                            risw = lpw + g_dCurrentBarSize
                            yisw = tpw
                            larisw = rpw - g_dCurrentBarSize
                            topw1 = topw
                    End Select
                    barPtr = g_cTGData.CreateArc(lpw, tpw, rpw, topw, dim1, False, True, False)
                    barPtr2 = g_cTGData.CreateArc(risw, yisw, larisw, topw1, dim1 - g_dCurrentBarSize, False, True, False)
                    g_cTGData.SaveBarPartnership(barPtr, barPtr2)
                Else
                    ' Reeded corner hubs repeat the same layout 100 times at 1% steps of dim1,
                    ' leaving barPtr at the full-size arc.
                    For i = 1 To 100
                        Select Case g_WinType
                            Case WindowTypes.wtJWCOEQtrRndBR, WindowTypes.wtJWCOEQtrRndTR, WindowTypes.wtJWCOEHalfRndRight
                                lpw = m_dLightRight - (dim1 * (i / 100))
                                tpw = m_dLightBottom
                                rpw = m_dLightRight
                                topw = m_dLightBottom + (dim1 * (i / 100))
                            Case WindowTypes.wtJWCOEQtrRndBL, WindowTypes.wtJWCOEQtrRndTL, WindowTypes.wtJWCOEHalfRndLeft
                                lpw = m_dLightLeft
                                tpw = m_dLightBottom + (dim1 * (i / 100))
                                rpw = m_dLightLeft + (dim1 * (i / 100))
                                topw = m_dLightBottom
                            Case WindowTypes.wtJWCOEHalfRndTop, WindowTypes.wtJWCOEHalfRndBot
                                lpw = ((m_dLightRight + m_dLightLeft) / 2) - (dim1 * (i / 100))
                                tpw = m_dLightBottom
                                rpw = ((m_dLightRight + m_dLightLeft) / 2) + (dim1 * (i / 100))
                                topw = m_dLightBottom
                        End Select
                        barPtr = g_cTGData.CreateArc(lpw, tpw, rpw, topw, (dim1 * (i / 100)), False, True, False)
                    Next
                End If
        End Select
        ' Reaching this line is the only way to return True, and the Return also keeps normal flow
        ' out of the handler below.
        Return True
ERRH:
        ' ErrMustStop decides whether to Resume, which retries the statement that failed.
        If ErrMustStop() Then Resume
        ' Otherwise the error is reported with the method name and its three arguments. If ErrorIn
        ' returns, the function ends with its default result, False.
        ErrorIn("clsBus_BarRules.Do_Hubs(temp,barPtr,barPtr2)", New Object() {temp, barPtr, barPtr2}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
End Class
