' Works out how far a vertical bar may run inside one light. For the bar's X position it finds the
' Y of the light's top and bottom edges and stores them in m_dLightTop and m_dLightBottom. The
' edge entities are located through the pointer indexes in g_DLOData, read from the shared
' g_oDXFReader, and evaluated at that X as lines, arcs or ellipses, with the rule picked by the
' global g_WinType. Afterwards the mode flags m_bBarEndDLO, m_bBarStartDLO, m_bBreakActive and
' m_bMirrorActive decide whether the caller's barEnd and barStart are replaced or clamped by those
' edges. g_WinType, g_DLOData, the DXF reader and the flags must be set before the call, and
' callers read the two fields afterwards.
Option Strict Off
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model.Entities

Partial Friend Class clsBus_BarRules

#Region "AdjustVertBar"
    ''' <summary>
    ''' Takes a light index and a bar X, and returns that X after RndDbl. The edge Ys are not
    ''' returned but left in m_dLightTop and m_dLightBottom. barStart and barEnd default to
    ''' Double.MinValue, which the final block reads as "not supplied", so a caller passing
    ''' Double.MinValue as a real value is treated the same as one passing nothing.
    ''' </summary>
    Private Function AdjustVertBar(ByVal dlo As Integer, ByVal tmpMouseValue As Double, Optional ByRef barStart As Double = Double.MinValue, Optional ByRef barEnd As Double = Double.MinValue) As Double
        ' Any runtime failure below, such as a bad entity index, jumps to ProcError instead of
        ' propagating, and the edge fields may then be only partly updated.
        On Error GoTo ProcError

        'Adjusts the BarTop and BarBottom based on Bar Rules
        '   m_dLightTop, m_dLightBottom

        Dim lngBottom, lngFrameBot, lngTopLeft, lngFrameLeft As Integer
        Dim dBreak1 As Double
        Dim bIntersect As Boolean
        Dim lngTopRight, lngFrameRight As Integer
        Dim dAnotherBar, dLightLeft, dBreak2, htmp As Double
        Dim lngArcTop As Integer = 0

        dAnotherBar = 0.0#
        lngTopLeft = 0 : lngFrameLeft = 0 : lngTopRight = 0 : lngFrameRight = 0

        ' dStartBarX and dLightPosY double as the output slots of every GetIntersectionOf2LinesEx
        ' call. In branches that first load a boundary X into dStartBarX, the comparison therefore
        ' has to happen before an intersection call overwrites it.
        Dim dThisBarXStart, dStartBarX, dEndBarX, dArcStartX, dLightPosY, dArcEndX As Double
        Dim lngTop As Integer = 0
        Dim lngFrameTop As Integer = 0

        lngBottom = 0 : lngFrameBot = 0
        dStartBarX = 0.0# : dEndBarX = 0.0#
        dLightPosY = 0.0# : dArcEndX = 0.0# : dArcStartX = 0.0#
        dThisBarXStart = 0.0#
        dLightLeft = 0.0# : dBreak2 = 0.0# : htmp = 0.0#
        bIntersect = False
        dBreak1 = 0.0#

        ' The ptr_ fields are indexes into g_oDXFReader.Entities for this light's own edges. The
        ' 2-suffixed ones point at the surrounding frame lines, which the branches below switch to
        ' when the bar X falls beyond the light's own edge.
        With g_DLOData(dlo)
            lngTopRight = .ptr_Right
            lngFrameRight = .ptr_Right2
            lngTopLeft = .ptr_Left
            lngFrameLeft = .ptr_Left2
            lngTop = .ptr_Top
            lngFrameTop = .ptr_Top2
            lngBottom = .ptr_Bottom
            lngFrameBot = .ptr_Bottom2
            ' lngArcTop starts as the same top index as lngTop.
            lngArcTop = .ptr_Top
        End With

        ' The bar X goes through RndDbl with 6 before any comparison, so every boundary test,
        ' every curve evaluation and the return value all use the same processed value.
        tmpMouseValue = RndDbl(tmpMouseValue, 6)

        ' Window types are matched partly by enum ranges (A To B), so these cases depend on the
        ' declared order of WindowTypes; a new member inserted inside one of these ranges joins
        ' this group. Each case sets only the edges it names, and any edge a case leaves alone
        ' keeps the value it held from an earlier call.
        Select Case g_WinType
            Case WindowTypes.physOrdGrd To WindowTypes.physOrd_60,
                WindowTypes.physOrd1_4_60,
                WindowTypes.physOrd1_4 To WindowTypes.physRadGrd,
                WindowTypes.physRad1_4_60 To WindowTypes.physRad1_4,
                WindowTypes.physRadGrd_60 To WindowTypes.circlehead,
                WindowTypes.physOpsq1_4 To WindowTypes.physOpsq1_4_60,
                WindowTypes.physOpsqre To WindowTypes.physOpsqre_60,
                WindowTypes.physRectGrd To WindowTypes.physRectGrd_60,
                WindowTypes.physOpSemC,
                WindowTypes.physOpSemC_60,
                WindowTypes.physOpSemTP,
                WindowTypes.physX, WindowTypes.physX_60, WindowTypes.physPentagon, WindowTypes.physPentagon_60, WindowTypes.h_physEyebrow

                'Get the location of the mouse using points from the dxfLines.
                Dim et As DxfEntity = g_oDXFReader.Entities(lngTop)
                ' The entity's DXF type name is checked before casting, so the DirectCast matches
                ' the real type. For any other type m_dLightTop is left unchanged. For a LINE only
                ' its start Y is used, whatever the bar X.
                If et.EntityType = "LINE" Then
                    m_dLightTop = DirectCast(et, DxfLine).Start.Y
                ElseIf et.EntityType = "ARC" Then
                    m_dLightTop = ArcYPoint(DirectCast(et, DxfArc), tmpMouseValue, True, -1.0#)
                ElseIf et.EntityType = "ELLIPSE" Then
                    m_dLightTop = EllipseYPointEx(DirectCast(et, DxfEllipse), tmpMouseValue, True, -1.0#)
                End If

                ' In this group the bottom is always taken as a line's start Y, regardless of the
                ' bar X.
                m_dLightBottom = GetLineEntity(lngBottom).Start.Y
            ' Unlike its neighbours, this case hands the current m_dLightBottom to EllipseYPoint
            ' as the last argument instead of -1.0. It does not set m_dLightBottom itself, so the
            ' bottom comes from whatever an earlier step left there.
            Case WindowTypes.physOr_Oct_90
                'This is an Oct and needs to be done by ELLIPSE
                m_dLightTop = EllipseYPoint(lngTop, tmpMouseValue, True, m_dLightBottom)
            ' Straight bottom line plus elliptical top: the bottom is the line's start Y and the
            ' top is the ellipse evaluated at the bar X. The octagon and eyebrow cases that follow
            ' use the same two steps.
            Case WindowTypes.physdoor_bat3parts
                m_dLightBottom = GetLineEntity(lngBottom).Start.Y
                m_dLightTop = EllipseYPoint(lngTop, tmpMouseValue, True, -1.0#)

            Case WindowTypes.physOpOct_90, WindowTypes.physOpOct_90Withmullions
                m_dLightBottom = GetLineEntity(lngBottom).Start.Y
                m_dLightTop = EllipseYPoint(lngTop, tmpMouseValue, True, -1.0#)

            Case WindowTypes.physOpOct_45, WindowTypes.physOpOct_45Withmullions
                m_dLightBottom = GetLineEntity(lngBottom).Start.Y
                m_dLightTop = EllipseYPoint(lngTop, tmpMouseValue, True, -1.0#)
            Case WindowTypes.physEyeb1_2Rad, WindowTypes.h_physEyebrow1_2Rad
                'Bracket Arched Top(2)
                m_dLightBottom = GetLineEntity(lngBottom).Start.Y
                m_dLightTop = EllipseYPoint(lngTop, tmpMouseValue, True, -1.0#)
            Case WindowTypes.h_physOpeyebrow1_2Rad, WindowTypes.physOpeyebrow1_2Rad
                'Op Eyebrow 1/2 Rad
                'Bracket Arched Top(3)
                m_dLightBottom = GetLineEntity(lngBottom).Start.Y
                m_dLightTop = EllipseYPoint(lngTop, tmpMouseValue, True, -1.0#)
            Case WindowTypes.physEyeb1_4Rad, WindowTypes.h_physEyebrow1_4Rad
                'Bracket Arched Top (4)
                m_dLightBottom = GetLineEntity(lngBottom).Start.Y
                m_dLightTop = EllipseYPoint(lngTop, tmpMouseValue, True, -1.0#)

            Case WindowTypes.physBowright
                ' As in the Oct_90 case, the current m_dLightBottom is passed in place of -1.0,
                ' and the bottom is not recomputed here.
                m_dLightTop = ArcYPoint(lngTop, tmpMouseValue, True, m_dLightBottom)

            Case WindowTypes.physBowleft, WindowTypes.h_physBowleft
                m_dLightTop = ArcYPoint(lngTop, tmpMouseValue, True, -1.0#)
            ' Double Bay Eleven has two top arcs. The frame arc is used over the span between its
            ' own start and end X, and the light's arc is used at or left of the frame arc's end
            ' X.
            Case WindowTypes.PhysdoubleBayEleven, WindowTypes.h_PhysdoubleBayEleven

                'START Double Bay Eleven
                dStartBarX = StartArcX(lngFrameTop, 0.0#)
                dEndBarX = EndArcX(lngFrameTop, 0.0#)
                ' The first test only matches when the frame arc's start X is greater than its end
                ' X. With start 40 and end 10, a bar at 25 reads the frame arc and a bar at 8
                ' reads the lngTop arc. A bar at 40 or more matches neither branch and the top is
                ' not changed.
                If tmpMouseValue < dStartBarX AndAlso tmpMouseValue > dEndBarX Then
                    m_dLightTop = ArcYPoint(lngFrameTop, tmpMouseValue, True, -1.0#)
                ElseIf tmpMouseValue <= dEndBarX Then
                    m_dLightTop = ArcYPoint(lngTop, tmpMouseValue, True, -1.0#)
                End If
                'END Double Bay Eleven

            Case WindowTypes.physLongDiamond, WindowTypes.physOrd_Dia_60, WindowTypes.physOrd_Round_60

                Dim lineTopLong As DxfLine = GetLineEntity(lngTop)
                ' The bar is modelled as a vertical segment at the bar X from Y -99999 to 99999,
                ' long enough to cross any edge in the drawing, and the crossing point comes back
                ' in dStartBarX and dLightPosY. For a top line from (0,10) to (20,30) and a bar at
                ' X 5, the crossing is (5,15) and m_dLightTop becomes 15. When no crossing is
                ' reported the top stays as it was.
                If GetIntersectionOf2LinesEx(
                        lineTopLong.Start.X, lineTopLong.Start.Y, lineTopLong.[End].X, lineTopLong.[End].Y,
                        tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                        dStartBarX, dLightPosY) Then
                    m_dLightTop = dLightPosY
                End If
                lineTopLong = Nothing

            ' The same vertical-segment intersection against the top line, for the short diamond
            ' and circle types.
            Case WindowTypes.physShortDiamond, WindowTypes.Circle, WindowTypes.D_Circle

                Dim lineTopShort As DxfLine = GetLineEntity(lngTop)
                If GetIntersectionOf2LinesEx(
                        lineTopShort.Start.X, lineTopShort.Start.Y, lineTopShort.[End].X, lineTopShort.[End].Y,
                        tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                        dStartBarX, dLightPosY) Then
                    m_dLightTop = dLightPosY
                End If
                lineTopShort = Nothing

            ' These types use the intersection on the bottom line instead, so only m_dLightBottom
            ' is found and the top is left as it was.
            Case WindowTypes.D_Rad_Circle, WindowTypes.physCirc_barst

                Dim lineBottomCircle As DxfLine = GetLineEntity(lngBottom)
                If GetIntersectionOf2LinesEx(
                        lineBottomCircle.Start.X, lineBottomCircle.Start.Y, lineBottomCircle.[End].X, lineBottomCircle.[End].Y,
                        tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                        dStartBarX, dLightPosY) Then
                    m_dLightBottom = dLightPosY
                End If
                lineBottomCircle = Nothing

            ' The bottom only changes when the bar is right of the bottom line's end X, where the
            ' lngTopRight line serves as the bottom edge. Otherwise this case does not set
            ' m_dLightBottom.
            Case WindowTypes.physD_notchedLTTRB

                dEndBarX = GetLineEntity(lngBottom).[End].X
                If tmpMouseValue > dEndBarX Then
                    Dim lineBottomBarleft As DxfLine = GetLineEntity(lngTopRight)
                    If GetIntersectionOf2LinesEx(
                            lineBottomBarleft.Start.X, lineBottomBarleft.Start.Y, lineBottomBarleft.[End].X, lineBottomBarleft.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightBottom = dLightPosY
                    End If
                    lineBottomBarleft = Nothing
                End If

            ' The bottom defaults to the bottom line's start Y. It is replaced by the lngTopLeft
            ' crossing only when the bar lies left of that start X, mirroring the previous case
            ' except that here the default is written first.
            Case WindowTypes.physD_notchedRTTLTB    'Notch DBL French
                m_dLightBottom = GetLineEntity(lngBottom).Start.Y
                dEndBarX = GetLineEntity(lngBottom).Start.X
                If tmpMouseValue < dEndBarX Then
                    Dim lineBottomBarRleft As DxfLine = GetLineEntity(lngTopLeft)
                    If GetIntersectionOf2LinesEx(
                            lineBottomBarRleft.Start.X, lineBottomBarRleft.Start.Y, lineBottomBarRleft.[End].X, lineBottomBarRleft.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightBottom = dLightPosY
                    End If
                    lineBottomBarRleft = Nothing
                End If

            ' Only the top is adjusted, and only right of the bottom line's end X, using the
            ' lngTopRight line.
            Case WindowTypes.physD_notchedLTTRT    'Notch DBL French

                dEndBarX = GetLineEntity(lngBottom).[End].X
                If tmpMouseValue > dEndBarX Then
                    Dim lineBottomBarRtop As DxfLine = GetLineEntity(lngTopRight)
                    If GetIntersectionOf2LinesEx(
                            lineBottomBarRtop.Start.X, lineBottomBarRtop.Start.Y, lineBottomBarRtop.[End].X, lineBottomBarRtop.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineBottomBarRtop = Nothing
                End If

            ' The top defaults to the end Y of the lngTopLeft line. It is replaced by the crossing
            ' with that same line when the bar is left of the bottom line's start X.
            Case WindowTypes.physD_notchedRTTLT    'Notch DBL French
                Dim lineBottomBarLtop As DxfLine = GetLineEntity(lngTopLeft)
                m_dLightTop = GetLineEntity(lngTopLeft).[End].Y
                dEndBarX = GetLineEntity(lngBottom).Start.X
                If tmpMouseValue < dEndBarX Then
                    If GetIntersectionOf2LinesEx(
                            lineBottomBarLtop.Start.X, lineBottomBarLtop.Start.Y, lineBottomBarLtop.[End].X, lineBottomBarLtop.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                End If
                lineBottomBarLtop = Nothing

            ' Left of the top line's start X the top edge is the frame's left line; elsewhere it
            ' is the top line's start Y.
            Case WindowTypes.physArchOMSR
                dThisBarXStart = GetLineEntity(lngTop).Start.X
                If tmpMouseValue < dThisBarXStart Then
                    Dim lineFrameL As DxfLine = GetLineEntity(lngFrameLeft)
                    If GetIntersectionOf2LinesEx(
                            lineFrameL.Start.X, lineFrameL.Start.Y, lineFrameL.[End].X, lineFrameL.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineFrameL = Nothing
                Else
                    m_dLightTop = GetLineEntity(lngTop).Start.Y
                End If

            ' Mirror of physArchOMSR: right of the top line's end X the frame top line gives the
            ' top, otherwise the top line's start Y.
            Case WindowTypes.physArchOOGR
                dThisBarXStart = GetLineEntity(lngTop).[End].X
                If tmpMouseValue > dThisBarXStart Then
                    Dim lineFrameT As DxfLine = GetLineEntity(lngFrameTop)
                    If GetIntersectionOf2LinesEx(
                            lineFrameT.Start.X, lineFrameT.Start.Y, lineFrameT.[End].X, lineFrameT.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineFrameT = Nothing
                Else
                    m_dLightTop = GetLineEntity(lngTop).Start.Y
                End If

            Case WindowTypes.physSandLBot
                Dim lineBottomL As DxfLine = GetLineEntity(lngBottom)
                ' Math.Min picks the bottom line's left end whichever way the line was drawn, so
                ' the test below works for either direction.
                dStartBarX = Math.Min(lineBottomL.Start.X, lineBottomL.[End].X)
                m_dLightBottom = lineBottomL.[End].Y
                lineBottomL = Nothing
                If tmpMouseValue < dStartBarX Then
                    ' A frame bottom index of -1 marks that there is no frame bottom line. The If
                    ' operator evaluates only the chosen branch, so GetLineEntity is never called
                    ' with -1, and the inner test keeps the intersection from running on Nothing.
                    ' Without a frame line the bottom stays at the bottom line's end Y.
                    Dim lineFrameBotL As DxfLine = If(lngFrameBot > -1, GetLineEntity(lngFrameBot), Nothing)
                    If lngFrameBot > -1 Then
                        If GetIntersectionOf2LinesEx(
                                lineFrameBotL.Start.X, lineFrameBotL.Start.Y, lineFrameBotL.[End].X, lineFrameBotL.[End].Y,
                                tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                                dStartBarX, dLightPosY) Then
                            m_dLightBottom = dLightPosY
                        End If
                    End If
                    lineFrameBotL = Nothing
                End If

            Case WindowTypes.physSandRBot
                Dim lineBottomR As DxfLine = GetLineEntity(lngBottom)
                ' Math.Max takes the right end of the bottom line whatever its direction; bars
                ' right of it fall onto the frame bottom line when one exists.
                dStartBarX = Math.Max(lineBottomR.Start.X, lineBottomR.[End].X)
                m_dLightBottom = lineBottomR.[End].Y
                lineBottomR = Nothing
                If tmpMouseValue > dStartBarX Then
                    Dim lineFrameBotR As DxfLine = If(lngFrameBot > -1, GetLineEntity(lngFrameBot), Nothing)
                    If lngFrameBot > -1 Then
                        If GetIntersectionOf2LinesEx(
                                lineFrameBotR.Start.X, lineFrameBotR.Start.Y, lineFrameBotR.[End].X, lineFrameBotR.[End].Y,
                                tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                                dStartBarX, dLightPosY) Then
                            m_dLightBottom = dLightPosY
                        End If
                    End If
                    lineFrameBotR = Nothing
                End If

            ' The cottage light is split at the start X of the frame top line. To its right, the
            ' top comes from the frame top line and the bottom from the frame right line; at or to
            ' its left, the top comes from the frame left line and the bottom from the frame
            ' bottom line.
            Case WindowTypes.physCottage
                dStartBarX = GetLineEntity(lngFrameTop).Start.X
                If tmpMouseValue > dStartBarX Then
                    Dim lineTopRLeft As DxfLine = GetLineEntity(lngFrameTop)
                    If GetIntersectionOf2LinesEx(
                            lineTopRLeft.Start.X, lineTopRLeft.Start.Y, lineTopRLeft.[End].X, lineTopRLeft.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineTopRLeft = Nothing

                    ' dStartBarX may now hold the X written by the previous intersection call, but
                    ' here it is only an output slot, so the overwrite does not affect this second
                    ' lookup.
                    Dim lineTopRrite As DxfLine = GetLineEntity(lngFrameRight)
                    If GetIntersectionOf2LinesEx(
                            lineTopRrite.Start.X, lineTopRrite.Start.Y, lineTopRrite.[End].X, lineTopRrite.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightBottom = dLightPosY
                    End If
                    lineTopRrite = Nothing
                ElseIf tmpMouseValue <= dStartBarX Then
                    Dim lineTopLLeft As DxfLine = GetLineEntity(lngFrameLeft)
                    If GetIntersectionOf2LinesEx(
                            lineTopLLeft.Start.X, lineTopLLeft.Start.Y, lineTopLLeft.[End].X, lineTopLLeft.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineTopLLeft = Nothing

                    Dim lineFrameBotLeft As DxfLine = GetLineEntity(lngFrameBot)
                    If GetIntersectionOf2LinesEx(
                            lineFrameBotLeft.Start.X, lineFrameBotLeft.Start.Y, lineFrameBotLeft.[End].X, lineFrameBotLeft.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightBottom = dLightPosY
                    End If
                    lineFrameBotLeft = Nothing
                End If

            ' There are three zones by the top line's X range. Within it, the edges are the top
            ' line's start Y and the bottom line's start Y. Right of it, the frame top and frame
            ' right lines are used, and left of it the frame left and frame bottom lines.
            Case WindowTypes.physEyebrow
                Dim lineBTop As DxfLine = GetLineEntity(lngTop)
                dStartBarX = lineBTop.Start.X
                dLightPosY = lineBTop.Start.Y
                dEndBarX = lineBTop.[End].X
                lineBTop = Nothing

                ' And does not short-circuit, but both operands are plain comparisons, so
                ' evaluating both has no side effect. For a top line from X 10 to 50, a bar at 50
                ' takes this branch, 51 the right branch and 9 the left branch.
                If tmpMouseValue >= dStartBarX And tmpMouseValue <= dEndBarX Then
                    m_dLightTop = dLightPosY
                    m_dLightBottom = GetLineEntity(lngBottom).Start.Y
                ElseIf tmpMouseValue > dEndBarX Then
                    'point of light is in frame
                    Dim lineFrameEyebr1 As DxfLine = GetLineEntity(lngFrameTop)
                    If GetIntersectionOf2LinesEx(
                            lineFrameEyebr1.Start.X, lineFrameEyebr1.Start.Y, lineFrameEyebr1.[End].X, lineFrameEyebr1.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineFrameEyebr1 = Nothing
                    'Bottom
                    Dim lineBottRight As DxfLine = GetLineEntity(lngFrameRight)
                    If GetIntersectionOf2LinesEx(
                            lineBottRight.Start.X, lineBottRight.Start.Y, lineBottRight.[End].X, lineBottRight.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightBottom = dLightPosY
                    End If
                    lineBottRight = Nothing
                ElseIf tmpMouseValue < dStartBarX Then
                    'point of light is in frame
                    Dim lineFrameEyebr2 As DxfLine = GetLineEntity(lngFrameLeft)
                    If GetIntersectionOf2LinesEx(
                            lineFrameEyebr2.Start.X, lineFrameEyebr2.Start.Y, lineFrameEyebr2.[End].X, lineFrameEyebr2.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineFrameEyebr2 = Nothing
                    'Bottom
                    Dim lineBottLeft As DxfLine = GetLineEntity(lngFrameBot)
                    If GetIntersectionOf2LinesEx(
                            lineBottLeft.Start.X, lineBottLeft.Start.Y, lineBottLeft.[End].X, lineBottLeft.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightBottom = dLightPosY
                    End If
                    lineBottLeft = Nothing
                End If

            ' The half-round variants take the top from a single sloped line, lngTopLeft for this
            ' type and lngTopRight for the next, and leave the bottom untouched.
            Case WindowTypes.physHalfRoundR
                Dim lineBottomHalfR As DxfLine = GetLineEntity(lngTopLeft)
                If GetIntersectionOf2LinesEx(
                        lineBottomHalfR.Start.X, lineBottomHalfR.Start.Y, lineBottomHalfR.[End].X, lineBottomHalfR.[End].Y,
                        tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                        dStartBarX, dLightPosY) Then
                    m_dLightTop = dLightPosY
                End If
                lineBottomHalfR = Nothing

            Case WindowTypes.physHalfRound
                Dim lineBottomHalf As DxfLine = GetLineEntity(lngTopRight)
                If GetIntersectionOf2LinesEx(
                        lineBottomHalf.Start.X, lineBottomHalf.Start.Y, lineBottomHalf.[End].X, lineBottomHalf.[End].Y,
                        tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                        dStartBarX, dLightPosY) Then
                    m_dLightTop = dLightPosY
                End If
                lineBottomHalf = Nothing

            ' The crossing with lngTopRight becomes the bottom and is also written straight into
            ' the caller's barStart. This write has no Double.MinValue check like the one at the
            ' end, so it happens even when barStart was omitted.
            Case WindowTypes.physRadLowBowR
                Dim lineTopRArcLLeft As DxfLine = GetLineEntity(lngTopRight)
                If GetIntersectionOf2LinesEx(
                        lineTopRArcLLeft.Start.X, lineTopRArcLLeft.Start.Y, lineTopRArcLLeft.[End].X, lineTopRArcLLeft.[End].Y,
                        tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                        dStartBarX, dLightPosY) Then
                    m_dLightBottom = dLightPosY
                    barStart = m_dLightBottom
                End If
                lineTopRArcLLeft = Nothing

            ' Left-handed counterpart of physRadLowBowR, using lngTopLeft for both the bottom and
            ' barStart.
            Case WindowTypes.physRadLowBowL
                Dim lineTopLArcLLeft As DxfLine = GetLineEntity(lngTopLeft)
                If GetIntersectionOf2LinesEx(
                        lineTopLArcLLeft.Start.X, lineTopLArcLLeft.Start.Y, lineTopLArcLLeft.[End].X, lineTopLArcLLeft.[End].Y,
                        tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                        dStartBarX, dLightPosY) Then
                    m_dLightBottom = dLightPosY
                    barStart = m_dLightBottom
                End If
                lineTopLArcLLeft = Nothing

            Case WindowTypes.physPWind2ocr
                ' Bars left of the frame left line's end X take their top from that line; all
                ' others take it from the frame top line. Neither PWind case changes the bottom.
                If tmpMouseValue < GetLineEntity(lngFrameLeft).[End].X Then
                    Dim lineTopL As DxfLine = GetLineEntity(lngFrameLeft)
                    If GetIntersectionOf2LinesEx(
                            lineTopL.Start.X, lineTopL.Start.Y, lineTopL.[End].X, lineTopL.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineTopL = Nothing
                Else
                    Dim lineTopR As DxfLine = GetLineEntity(lngFrameTop)
                    If GetIntersectionOf2LinesEx(
                            lineTopR.Start.X, lineTopR.Start.Y, lineTopR.[End].X, lineTopR.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineTopR = Nothing
                End If

            ' Same split and lines as physPWind2ocr.
            Case WindowTypes.physPWind1ocr, WindowTypes.physPWind1ocrBot
                If tmpMouseValue < GetLineEntity(lngFrameLeft).[End].X Then
                    Dim lineTopL As DxfLine = GetLineEntity(lngFrameLeft)
                    If GetIntersectionOf2LinesEx(
                            lineTopL.Start.X, lineTopL.Start.Y, lineTopL.[End].X, lineTopL.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineTopL = Nothing
                Else
                    Dim lineTopR As DxfLine = GetLineEntity(lngFrameTop)
                    If GetIntersectionOf2LinesEx(
                            lineTopR.Start.X, lineTopR.Start.Y, lineTopR.[End].X, lineTopR.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineTopR = Nothing
                End If

            ' Both edges are found by intersection: the top from the top line and the bottom from
            ' the bottom line, in turn.
            Case WindowTypes.physNotch1, WindowTypes.physNotch
                Dim lineNotchYLeft As DxfLine = GetLineEntity(lngTop)
                If GetIntersectionOf2LinesEx(
                        lineNotchYLeft.Start.X, lineNotchYLeft.Start.Y, lineNotchYLeft.[End].X, lineNotchYLeft.[End].Y,
                        tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                        dStartBarX, dLightPosY) Then
                    m_dLightTop = dLightPosY
                End If
                lineNotchYLeft = Nothing

                Dim lineNotchMouse As DxfLine = GetLineEntity(lngBottom)
                If GetIntersectionOf2LinesEx(
                        lineNotchMouse.Start.X, lineNotchMouse.Start.Y, lineNotchMouse.[End].X, lineNotchMouse.[End].Y,
                        tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                        dStartBarX, dLightPosY) Then
                    m_dLightBottom = dLightPosY
                End If
                lineNotchMouse = Nothing

            ' Top and bottom are decided independently. The top switches to lngTopLeft left of the
            ' top line's start X, and the bottom switches to lngTopRight right of the bottom
            ' line's end X; each otherwise falls back to its own line's start Y.
            Case WindowTypes.physDblFrText
                dStartBarX = GetLineEntity(lngTop).Start.X
                If tmpMouseValue < dStartBarX Then
                    'point of light is in frame
                    Dim lineFrameLeft As DxfLine = GetLineEntity(lngTopLeft)
                    If GetIntersectionOf2LinesEx(
                            lineFrameLeft.Start.X, lineFrameLeft.Start.Y, lineFrameLeft.[End].X, lineFrameLeft.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineFrameLeft = Nothing
                Else
                    m_dLightTop = GetLineEntity(lngTop).Start.Y
                End If

                dEndBarX = GetLineEntity(lngBottom).[End].X
                If tmpMouseValue > dEndBarX Then
                    'Right
                    Dim lineTopRight As DxfLine = GetLineEntity(lngTopRight)
                    If GetIntersectionOf2LinesEx(
                            lineTopRight.Start.X, lineTopRight.Start.Y, lineTopRight.[End].X, lineTopRight.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightBottom = dLightPosY
                    End If
                    lineTopRight = Nothing
                Else
                    m_dLightBottom = GetLineEntity(lngBottom).Start.Y
                End If

            ' Double External swaps the sides of the previous case. The top switches to
            ' lngTopRight right of the top line's end X, and the bottom switches to lngTopLeft
            ' left of the bottom line's start X.
            Case WindowTypes.D_external
                'Double External
                dEndBarX = GetLineEntity(lngTop).[End].X
                If tmpMouseValue > dEndBarX Then
                    Dim lineFrameYtopRR As DxfLine = GetLineEntity(lngTopRight)
                    If GetIntersectionOf2LinesEx(
                            lineFrameYtopRR.Start.X, lineFrameYtopRR.Start.Y, lineFrameYtopRR.[End].X, lineFrameYtopRR.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineFrameYtopRR = Nothing
                Else
                    m_dLightTop = GetLineEntity(lngTop).Start.Y
                End If

                dStartBarX = GetLineEntity(lngBottom).Start.X
                If tmpMouseValue < dStartBarX Then
                    Dim lineFrameYtopRL As DxfLine = GetLineEntity(lngTopLeft)
                    If GetIntersectionOf2LinesEx(
                            lineFrameYtopRL.Start.X, lineFrameYtopRL.Start.Y, lineFrameYtopRL.[End].X, lineFrameYtopRL.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightBottom = dLightPosY
                    End If
                    lineFrameYtopRL = Nothing
                Else
                    m_dLightBottom = GetLineEntity(lngBottom).Start.Y
                End If

            ' The top comes from lngTopLeft up to and including that line's end X, and from
            ' lngTopRight beyond it. The bottom has three zones set by the bottom line's X range,
            ' using the frame left and right lines outside it.
            Case WindowTypes.physHalfroundTA

                Dim lineBottomR As DxfLine = GetLineEntity(lngBottom)
                dStartBarX = lineBottomR.Start.X
                dEndBarX = lineBottomR.[End].X
                lineBottomR = Nothing

                If tmpMouseValue <= GetLineEntity(lngTopLeft).[End].X Then
                    Dim lineTopTL As DxfLine = GetLineEntity(lngTopLeft)
                    If GetIntersectionOf2LinesEx(
                            lineTopTL.Start.X, lineTopTL.Start.Y, lineTopTL.[End].X, lineTopTL.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineTopTL = Nothing
                Else
                    Dim lineTopTR As DxfLine = GetLineEntity(lngTopRight)
                    If GetIntersectionOf2LinesEx(
                            lineTopTR.Start.X, lineTopTR.Start.Y, lineTopTR.[End].X, lineTopTR.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineTopTR = Nothing
                End If

                ' The bottom line's X range is read again because the intersection calls above may
                ' have written their crossing X into dStartBarX.
                Dim lineBottomRR As DxfLine = GetLineEntity(lngBottom)
                dStartBarX = lineBottomRR.Start.X
                dEndBarX = lineBottomRR.[End].X
                lineBottomRR = Nothing
                dThisBarXStart = GetLineEntity(lngTopLeft).[End].X

                ' With a bottom line from X 20 to 60, a bar at 20 or 60 keeps the bottom line's
                ' start Y, a bar at 15 uses the frame left line and a bar at 65 the frame right
                ' line.
                If tmpMouseValue >= dStartBarX And tmpMouseValue <= dEndBarX Then
                    m_dLightBottom = GetLineEntity(lngBottom).Start.Y
                ElseIf tmpMouseValue < dStartBarX Then
                    Dim lineBottomRT As DxfLine = GetLineEntity(lngFrameLeft)
                    If GetIntersectionOf2LinesEx(
                            lineBottomRT.Start.X, lineBottomRT.Start.Y, lineBottomRT.[End].X, lineBottomRT.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightBottom = dLightPosY
                    End If
                    lineBottomRT = Nothing
                ElseIf tmpMouseValue > dEndBarX Then
                    Dim lineBottomTL As DxfLine = GetLineEntity(lngFrameRight)
                    If GetIntersectionOf2LinesEx(
                            lineBottomTL.Start.X, lineBottomTL.Start.Y, lineBottomTL.[End].X, lineBottomTL.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightBottom = dLightPosY
                    End If
                    lineBottomTL = Nothing
                End If

            ' Inside the top line's X range, both edges are the top and bottom lines' start Ys.
            ' Left of it, the top comes from lngTopLeft and the bottom from the frame left line;
            ' right of it, from lngTopRight and the frame right line.
            Case WindowTypes.physHalfroundBA

                Dim lineTopBARB As DxfLine = GetLineEntity(lngTop)
                dStartBarX = lineTopBARB.Start.X
                dEndBarX = lineTopBARB.[End].X
                lineTopBARB = Nothing
                If tmpMouseValue >= dStartBarX And tmpMouseValue <= dEndBarX Then
                    m_dLightTop = GetLineEntity(lngTop).Start.Y
                    m_dLightBottom = GetLineEntity(lngBottom).Start.Y
                ElseIf tmpMouseValue < dStartBarX Then
                    Dim lineFrameTopL As DxfLine = GetLineEntity(lngTopLeft)
                    If GetIntersectionOf2LinesEx(
                            lineFrameTopL.Start.X, lineFrameTopL.Start.Y, lineFrameTopL.[End].X, lineFrameTopL.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineFrameTopL = Nothing
                    Dim lineFrameBotL As DxfLine = GetLineEntity(lngFrameLeft)
                    If GetIntersectionOf2LinesEx(
                            lineFrameBotL.Start.X, lineFrameBotL.Start.Y, lineFrameBotL.[End].X, lineFrameBotL.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightBottom = dLightPosY
                    End If
                    lineFrameBotL = Nothing
                ElseIf tmpMouseValue > dEndBarX Then
                    Dim lineFrameTopR As DxfLine = GetLineEntity(lngTopRight)
                    If GetIntersectionOf2LinesEx(
                            lineFrameTopR.Start.X, lineFrameTopR.Start.Y, lineFrameTopR.[End].X, lineFrameTopR.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightTop = dLightPosY
                    End If
                    lineFrameTopR = Nothing
                    Dim lineFrameBotR As DxfLine = GetLineEntity(lngFrameRight)
                    If GetIntersectionOf2LinesEx(
                            lineFrameBotR.Start.X, lineFrameBotR.Start.Y, lineFrameBotR.[End].X, lineFrameBotR.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY) Then
                        m_dLightBottom = dLightPosY
                    End If
                    lineFrameBotR = Nothing
                End If

            ' The top index is read from g_DLOData again and the arc is evaluated at the bar X;
            ' the bottom is not set here.
            Case WindowTypes.physDLO_TR_Bow
                lngArcTop = g_DLOData(dlo).ptr_Top
                m_dLightTop = ArcYPoint(lngArcTop, tmpMouseValue, True, -1.0#)

            ' For the symmetric arch, the lngTopLeft line gives the top left of the top line and
            ' the lngTopRight line right of it. Between its ends, inclusive, the top line's start
            ' Y is used.
            Case WindowTypes.physArchSym
                If tmpMouseValue < GetLineEntity(lngTop).Start.X Then
                    Dim lineRightArach As DxfLine = GetLineEntity(lngTopLeft)
                    bIntersect = GetIntersectionOf2LinesEx(
                            lineRightArach.Start.X, lineRightArach.Start.Y, lineRightArach.[End].X, lineRightArach.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY)
                    lineRightArach = Nothing
                    If bIntersect Then
                        m_dLightTop = dLightPosY
                    End If
                ElseIf tmpMouseValue > GetLineEntity(lngTop).[End].X Then
                    Dim lineRightFrame As DxfLine = GetLineEntity(lngTopRight)
                    bIntersect = GetIntersectionOf2LinesEx(
                            lineRightFrame.Start.X, lineRightFrame.Start.Y, lineRightFrame.[End].X, lineRightFrame.[End].Y,
                            tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                            dStartBarX, dLightPosY)
                    lineRightFrame = Nothing
                    If bIntersect Then
                        m_dLightTop = dLightPosY
                    End If
                Else
                    m_dLightTop = GetLineEntity(lngTop).Start.Y
                End If

            ' Only the bottom is recomputed, from the crossing with the bottom line.
            Case WindowTypes.physHalfRoundTilt, WindowTypes.physHalfRoundOpEyW
                Dim lineFrameLeftHRT As DxfLine = GetLineEntity(lngBottom)
                If GetIntersectionOf2LinesEx(
                        lineFrameLeftHRT.Start.X, lineFrameLeftHRT.Start.Y, lineFrameLeftHRT.[End].X, lineFrameLeftHRT.[End].Y,
                        tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                        dStartBarX, dLightPosY) Then
                    m_dLightBottom = dLightPosY
                End If
                lineFrameLeftHRT = Nothing

            ' Four related types share one frame line and differ only in which side (left or
            ' right) and which edge (top or bottom) switches to that line. At most one of the two
            ' flags below is set.
            Case WindowTypes.physArchOMSRS, WindowTypes.physArchOMSRSBot, WindowTypes.physArchOOGBSR, WindowTypes.physArchOOGBSRBot
                Dim lineFrame As DxfLine = Nothing
                Dim bTopInFrame As Boolean = False
                Dim bBottomInFrame As Boolean = False

                Select Case g_WinType
                    Case WindowTypes.physArchOMSRS
                        lineFrame = GetLineEntity(lngTopLeft)
                        ' Math.Max gives the inner end of the left frame line regardless of
                        ' drawing direction, and bars left of it are in the frame zone. The
                        ' Math.Min tests below do the same for the right frame line.
                        bTopInFrame = tmpMouseValue < Math.Max(lineFrame.Start.X, lineFrame.[End].X)
                    Case WindowTypes.physArchOMSRSBot
                        lineFrame = GetLineEntity(lngTopLeft)
                        bBottomInFrame = tmpMouseValue < Math.Max(lineFrame.Start.X, lineFrame.[End].X)
                    Case WindowTypes.physArchOOGBSR
                        lineFrame = GetLineEntity(lngTopRight)
                        bTopInFrame = tmpMouseValue > Math.Min(lineFrame.Start.X, lineFrame.[End].X)
                    Case WindowTypes.physArchOOGBSRBot
                        lineFrame = GetLineEntity(lngTopRight)
                        bBottomInFrame = tmpMouseValue > Math.Min(lineFrame.Start.X, lineFrame.[End].X)
                End Select

                ' AndAlso skips the intersection when the flag is off, so the default edge is
                ' used. The default also applies when the flag is on but no crossing is reported,
                ' so this case always writes both edges.
                If bTopInFrame AndAlso GetIntersectionOf2LinesEx(
                        lineFrame.Start.X, lineFrame.Start.Y, lineFrame.[End].X, lineFrame.[End].Y,
                        tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                        dStartBarX, dLightPosY) Then
                    m_dLightTop = dLightPosY
                Else
                    m_dLightTop = GetLineEntity(lngTop).Start.Y
                End If

                If bBottomInFrame AndAlso GetIntersectionOf2LinesEx(
                        lineFrame.Start.X, lineFrame.Start.Y, lineFrame.[End].X, lineFrame.[End].Y,
                        tmpMouseValue, -99999.0#, tmpMouseValue, 99999.0#,
                        dStartBarX, dLightPosY) Then
                    m_dLightBottom = dLightPosY
                Else
                    m_dLightBottom = GetLineEntity(lngBottom).Start.Y
                End If

            ' For every other window type, the top is recomputed only when the light's ArcFlg is
            ' set and it has no frame top index (0 or less). It is then the lngTop arc evaluated
            ' at the bar X.
            Case Else
                'This is an boards only
                If g_DLOData(dlo).ArcFlg And lngFrameTop <= 0 Then
                    m_dLightTop = ArcYPoint(lngTop, tmpMouseValue, True, -1.0#)
                End If
        End Select

        ' Set values for boards locks
        If barEnd <> Double.MinValue AndAlso m_bBarEndDLO Then
            barEnd = m_dLightTop
        ElseIf m_bBreakActive Then
            ' With a break active, barEnd is only pulled down to the top edge, never raised: 80
            ' with a top of 72 becomes 72, while 60 stays 60. An omitted barEnd (Double.MinValue)
            ' is never greater than the top, so it stays omitted.
            If barEnd > m_dLightTop Then
                barEnd = m_dLightTop
            End If
        ElseIf barEnd <> Double.MinValue AndAlso m_bMirrorActive Then
            ' In mirror mode the caller's barEnd is left exactly as passed.
            barEnd = barEnd
        End If

        ' barStart follows the same rules against the bottom edge, using m_bBarStartDLO in place
        ' of m_bBarEndDLO; there is no mirror branch for it.
        If barStart <> Double.MinValue AndAlso m_bBarStartDLO Then
            barStart = m_dLightBottom
        ElseIf m_bBreakActive Then
            ' Same downward clamp: a barStart of 30 with a bottom edge of 25 becomes 25, while 20
            ' stays 20.
            If barStart > m_dLightBottom Then barStart = m_dLightBottom
        End If

        ' Returns the processed bar X, not an edge; callers get the edges from m_dLightTop,
        ' m_dLightBottom and the ByRef arguments.
        Return tmpMouseValue

ProcError:
        ' When HuntERR31.ErrMustStop returns True, Resume re-runs the statement that raised the
        ' error.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' Otherwise the error is reported under this procedure's name. If ErrorIn returns,
        ' execution reaches End Function without a Return, so the function yields 0 instead of the
        ' bar X and the bar arguments are not adjusted.
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.AdjustVertBar", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
#End Region

End Class
