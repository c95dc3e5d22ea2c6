' Joins, mirrors and lays out bars, which are drawn as solid strips inside DLO regions, and holds
' the DLO lookup and state helpers those routines share. JoinBars reads the selected solids from
' g_oDXFReader and groups them by DLO and centerline. It then redraws each group of two or more as
' one full-length bar. MirrorBars reflects one bar across the centre of its DLO's light extents
' and creates the copy through g_cTGData. Both routines locate a DLO with GetDloFromPoint and then
' call SetCurrDLO, which loads the m_dLight* extents and arc and angle flags that the later
' geometry reads, so SetCurrDLO must run before those fields are used. StandardBars dispatches
' preset bar layouts, and each routine reports errors through ErrorIn and returns a neutral value.
Imports EltaVex.QuickQuote.Common
Imports EltaVex.QuickQuote.Interfaces.BLCommands
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31
Imports WW.Cad.Drawing
Imports WW.Cad.Icad
Imports WW.Cad.Base
Imports WW.Cad.IO
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Drawing.GDI
Imports WW.Math
Imports WW.GDI

Partial Friend Class clsBus_BarRules

#Region "DataMembers"



#End Region


#Region "Bars"

    ''' <summary>
    ''' Merges selected bars that lie on the same line in the same DLO into single bars. It returns
    ''' the index from the last DrawFullBar call, 0 when nothing was joined or an error was trapped,
    ''' and vbObjectError + 6010 when the selection mixes horizontal and vertical bars.
    ''' </summary>
    Public Function JoinBars() As Integer

        On Error GoTo ErrorHandler

        Dim bBarsHorz As Boolean, bBarsVert As Boolean
        Dim lBarCount As Integer, i As Integer, j As Integer, nGroup As Integer
        Dim sglX As Double, sglY As Double
        Dim oDxfEnt As DxfEntity
        Dim oDxfSol As DxfSolid
        Dim sglBarStartX As Double = 0, sglBarEndX As Double = 0, sglBarStartY As Double = 0, sglBarEndY As Double = 0
        Dim p As Point3D

        lBarCount = 0
        j = 0

        ' One column per group of collinear bars: row 0 DLO index, row 1 lowest coordinate along
        ' the bar, row 2 highest coordinate, row 3 fixed centerline coordinate across the bar, row
        ' 4 number of bars in the group. A value of 0 in rows 1 to 3 is read as "not yet set".
        Dim lJoinedBarLists(4, -1) As Double
        Dim lJoinedBarList(,) As Double = Nothing

        sglX = 0
        sglY = 0
        bBarsHorz = False
        bBarsVert = False

        Dim arrBars() As Integer
        arrBars = g_cTGData.BarsSelectedArray
        m_bJoinBarsFlag = True ' let system know we are in join bars routine - part of a kludge to keep multi-lite types into 1 dlo from happening


        If IsArray(arrBars) Then

            ' One column per selected bar: rows 0 and 1 start and end X, rows 2 and 3 start and
            ' end Y, row 4 the DLO holding the bar's midpoint.
            ReDim lJoinedBarList(4, arrBars.Length - 1)
            Dim nBarGroup(arrBars.Length - 1) As Integer

            'Get edges of all selected bars
            For i = 0 To arrBars.Length - 1

                oDxfEnt = g_oDXFReader.Entities(arrBars(i))
                ' Entities that are not solids are skipped, so their columns keep all zeros and
                ' still pass through the grouping loop below.
                If oDxfEnt.EntityType <> "SOLID" Then Continue For
                oDxfSol = CType(oDxfEnt, DxfSolid)
                ' Start X comes from corner 0. End X comes from the first of corners 1 to 3 whose
                ' X differs. For corners (2,5),(2,6),(8,6),(8,5), corner 1 repeats X 2, so corner
                ' 2 gives the end X 8.
                p = oDxfSol.Points(0) : sglBarStartX = p.X
                p = oDxfSol.Points(1) : sglBarEndX = p.X
                If sglBarStartX = sglBarEndX Then
                    p = oDxfSol.Points(2) : sglBarEndX = p.X
                End If
                If sglBarStartX = sglBarEndX Then
                    p = oDxfSol.Points(3) : sglBarEndX = p.X
                End If

                p = oDxfSol.Points(0) : sglBarStartY = p.Y
                p = oDxfSol.Points(1) : sglBarEndY = p.Y
                If sglBarStartY = sglBarEndY Then
                    p = oDxfSol.Points(2) : sglBarEndY = p.Y
                End If
                If sglBarStartY = sglBarEndY Then
                    p = oDxfSol.Points(3) : sglBarEndY = p.Y
                End If
                oDxfSol = Nothing


                lJoinedBarList(0, i) = sglBarStartX
                lJoinedBarList(1, i) = sglBarEndX
                lJoinedBarList(2, i) = sglBarStartY
                lJoinedBarList(3, i) = sglBarEndY

                'Check if horizontal or vertical bar
                sglX = (sglBarStartX + sglBarEndX) / 2
                sglY = (sglBarStartY + sglBarEndY) / 2
                ' GetDloFromPoint returns -1 when the midpoint lies in no DLO, and that -1 is then
                ' stored and grouped like any other DLO index.
                lJoinedBarList(4, i) = GetDloFromPoint(sglX, sglY)

                sglX = Math.Abs(sglBarStartX - sglBarEndX) - g_dCurrentBarSize

                ' The bar's height minus the bar size decides the orientation. With bar size 1 and
                ' Y 5 to 6, the result is 0, so the bar is horizontal. Any other result, including
                ' a tall bar, marks it vertical, and comparisons are exact on doubles.
                sglY = Math.Abs(sglBarStartY - sglBarEndY) - g_dCurrentBarSize

                If sglY = 0 Then
                    bBarsHorz = True
                Else
                    bBarsVert = True
                End If
            Next

            ' A selection holding both orientations cannot be joined, so the flag is cleared and
            ' an error code is returned without changing any bar.
            If bBarsHorz Then
                If bBarsVert Then
                    m_bJoinBarsFlag = False
                    Return vbObjectError + 6010
                End If
            End If

            j = 0
            lBarCount = 0

            ' Assigns each bar to a group and widens that group's span. nBarGroup(i) records the
            ' group so that single-bar groups can be found later.
            For i = 0 To UBound(lJoinedBarList, 2)

                If i > 0 Then
                    lBarCount = -1
                    ' Every existing group is tested, and the last one matching both DLO and
                    ' centerline wins. Centerlines must be exactly equal, so bars that differ by
                    ' any rounding end up in separate groups.
                    For nGroup = 0 To j

                        If bBarsHorz Then
                            'Does the current bar have the same DLO as a prev found bar?
                            If lJoinedBarList(4, i) = lJoinedBarLists(0, nGroup) Then
                                'Is the current bar yPos equal to a prev found bar
                                sglY = (lJoinedBarList(2, i) + lJoinedBarList(3, i)) / 2
                                If sglY = lJoinedBarLists(3, nGroup) Then
                                    lBarCount = nGroup
                                End If
                            End If

                        ElseIf bBarsVert Then
                            'Does the current bar have the same DLO as a prev found bar?
                            If lJoinedBarList(4, i) = lJoinedBarLists(0, nGroup) Then
                                'Is the current bar xPos = a prev found bar
                                sglX = (lJoinedBarList(0, i) + lJoinedBarList(1, i)) / 2
                                If sglX = lJoinedBarLists(3, nGroup) Then
                                    lBarCount = nGroup
                                End If
                            End If


                        End If

                    Next

                    ' No group matched, so a new column is appended with its span, centerline and
                    ' count zeroed to mark them as unset.
                    If lBarCount = -1 Then
                        j = j + 1
                        ReDim Preserve lJoinedBarLists(4, j)
                        lBarCount = j
                        lJoinedBarLists(0, lBarCount) = lJoinedBarList(4, i)
                        lJoinedBarLists(1, lBarCount) = 0
                        lJoinedBarLists(2, lBarCount) = 0
                        lJoinedBarLists(3, lBarCount) = 0
                        lJoinedBarLists(4, lBarCount) = 0
                    End If

                Else
                    ' The first bar always seeds group 0. lBarCount is still 0 here from the reset
                    ' above, so the zeroing writes into that same column.
                    ReDim Preserve lJoinedBarLists(4, i)
                    lJoinedBarLists(0, i) = lJoinedBarList(4, i)
                    lJoinedBarLists(1, lBarCount) = 0
                    lJoinedBarLists(2, lBarCount) = 0
                    lJoinedBarLists(3, lBarCount) = 0
                    lJoinedBarLists(4, lBarCount) = 0

                    lBarCount = 0
                End If
                nBarGroup(i) = lBarCount

                If bBarsHorz Then

                    sglX = lJoinedBarList(0, i)
                    sglY = (lJoinedBarList(2, i) + lJoinedBarList(3, i)) / 2

                    ' The group's low end moves down only while the bar shares the group
                    ' centerline, or while either value is still the zero "unset" marker. Bars on
                    ' DLO 2 at y=10 spanning x 1 to 5 and x 5 to 9 leave the group with low 1,
                    ' high 9, centerline 10 and count 2.
                    If sglX < lJoinedBarLists(1, lBarCount) Or lJoinedBarLists(1, lBarCount) = 0 Then
                        If sglY = lJoinedBarLists(3, lBarCount) Or lJoinedBarLists(3, lBarCount) = 0 Then
                            lJoinedBarLists(1, lBarCount) = sglX
                            lJoinedBarLists(3, lBarCount) = sglY
                        End If
                    End If

                    sglX = lJoinedBarList(1, i)
                    If sglX > lJoinedBarLists(2, lBarCount) Or lJoinedBarLists(2, lBarCount) = 0 Then
                        If sglY = lJoinedBarLists(3, lBarCount) Or lJoinedBarLists(3, lBarCount) = 0 Then
                            lJoinedBarLists(2, lBarCount) = sglX
                        End If
                    End If

                    lJoinedBarLists(4, lBarCount) = lJoinedBarLists(4, lBarCount) + 1


                ElseIf bBarsVert Then
                    ' The vertical case mirrors the horizontal one with the axes swapped. Row 3 of
                    ' the bar feeds the group's low end and row 2 feeds its high end.
                    sglX = (lJoinedBarList(0, i) + lJoinedBarList(1, i)) / 2
                    sglY = lJoinedBarList(3, i)

                    If sglY < lJoinedBarLists(1, lBarCount) Or lJoinedBarLists(1, lBarCount) = 0 Then
                        If sglX = lJoinedBarLists(3, lBarCount) Or lJoinedBarLists(3, lBarCount) = 0 Then
                            lJoinedBarLists(1, lBarCount) = sglY
                            lJoinedBarLists(3, lBarCount) = sglX
                        End If
                    End If

                    sglY = lJoinedBarList(2, i)

                    If sglY > lJoinedBarLists(2, lBarCount) Or lJoinedBarLists(2, lBarCount) = 0 Then
                        If sglX = lJoinedBarLists(3, lBarCount) Or lJoinedBarLists(3, lBarCount) = 0 Then
                            lJoinedBarLists(2, lBarCount) = sglY
                        End If
                    End If

                    lJoinedBarLists(4, lBarCount) = lJoinedBarLists(4, lBarCount) + 1

                End If

            Next


            ' Bars alone in their group are deselected so that the DeleteBar calls below leave
            ' them in place.
            For i = 0 To arrBars.Length - 1
                If lJoinedBarLists(4, nBarGroup(i)) <= 1 Then g_cTGData.DeselectBar(arrBars(i))
            Next

            'Check all barlistings for more than 1 bar
            For i = 0 To UBound(lJoinedBarLists, 2)
                ' Only groups with at least two bars are redrawn.
                If lJoinedBarLists(4, i) > 1 Then

                    'Draw new length bars
                    If bBarsHorz Then
                        ' The new bar is placed through the mouse position at the middle of the
                        ' joined span. For the group above that is X 5, Y 10. SetCurrDLO then
                        ' loads that group's DLO extents before drawing.
                        sglX = (lJoinedBarLists(1, i) + lJoinedBarLists(2, i)) / 2
                        sglY = lJoinedBarLists(3, i)
                        g_cTGData.MouseX = sglX
                        g_cTGData.MouseY = sglY
                        SetCurrDLO(lJoinedBarLists(0, i))
                        Dim saveBarWork As BarWorkTypes = g_BarWork
                        ' g_BarWork is switched to btBLRightLeft only for the duration of
                        ' DrawFullBar and is restored right after, so the caller's bar mode is
                        ' unchanged.
                        g_BarWork = BarWorkTypes.btBLRightLeft

                        JoinBars = DrawFullBar(BarWorkTypes.btHorizontal)
                        g_BarWork = saveBarWork

                        ' The new bar is deselected, which leaves the grouped originals as the
                        ' bars still selected when DeleteBar runs.
                        g_cTGData.DeselectBar(JoinBars)

                        'To make sure the filled regions are re-dimensioned correctly
                        g_cTGData.DeleteBar(False, Integer.MinValue)

                    ElseIf bBarsVert Then
                        ' The vertical equivalent uses the middle of the Y span and the group
                        ' centerline as X.
                        sglY = (lJoinedBarLists(1, i) + lJoinedBarLists(2, i)) / 2

                        sglX = lJoinedBarLists(3, i)
                        g_cTGData.MouseX = sglX
                        g_cTGData.MouseY = sglY
                        SetCurrDLO(lJoinedBarLists(0, i))
                        Dim saveBarWork As BarWorkTypes = g_BarWork
                        g_BarWork = BarWorkTypes.btBLRightLeft
                        JoinBars = DrawFullBar(BarWorkTypes.btVertical)
                        g_BarWork = saveBarWork

                        g_cTGData.DeselectBar(JoinBars)

                        'To make sure the filled regions are re-dimensioned correctly
                        g_cTGData.DeleteBar(False, Integer.MinValue)

                    End If

                End If

            Next

        End If

        ' The join flag is cleared on every exit path: normal, mixed orientation and error.
        m_bJoinBarsFlag = False
        Exit Function
' Trapped errors return 0 after logging, and the join flag is cleared so later drawing is not left
' in join mode.
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.JoinBars", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        m_bJoinBarsFlag = False
        Return 0
    End Function

    ''' <summary>
    ''' Creates a copy of one bar reflected across the horizontal centre (btMirrorBarTop) or
    ''' vertical centre (btMirrorBarLeft) of its DLO's light area. It returns the new bar's index
    ''' from CreateBarsHVA, -1 for arcs and unsupported types, and 0 for a non-positive index or a
    ''' trapped error.
    ''' </summary>
    Public Function MirrorBars(barIndex As Integer, mirrorType As Interfaces.BLDraw.BarWorkTypes) As Integer

        On Error GoTo ErrorHandler

        Dim barType As Interfaces.BLDraw.BarWorkTypes = BarWorkTypes.btNone
        Dim dX1 As Double = 0, dX2 As Double = 0, dY1 As Double = 0, dY2 As Double = 0
        Dim dCenterX As Double = 0, dCenterY As Double = 0
        Dim dBarStartX As Double = 0, dBarEndX As Double = 0, dBarStartY As Double = 0, dBarEndY As Double = 0
        Dim nDLO As Integer = 0
        Dim lBarCorners(,) As Double = Nothing
        Dim lBarLength As Double = 0, lBarLeft As Double = 0, lBarRight As Double = 0
        Dim sngHalfBarSize As Double = 0
        Dim dNewCenterX As Double = 0, dNewCenterY As Double = 0
        Dim lBarlengthY As Double = 0
        Dim nArcPtr As Integer = 0
        Dim dBarPos As Double

        ' Indexes of 0 or less are rejected before any state is changed.
        If barIndex <= 0 Then Return 0

        ' m_bMirrorActive stays True while the new bar is built and is cleared before each normal
        ' return.
        m_bMirrorActive = True

        m_bBarStartDLO = False
        m_bBarEndDLO = False

        barType = g_cTGData.GetBarType(barIndex)
        Select Case barType

            Case BarWorkTypes.btHorizontal, BarWorkTypes.btVertical, BarWorkTypes.btDiamond, BarWorkTypes.btDiamondPS
                dCenterX = CenterXPosBar(barIndex)
                dCenterY = CenterYPosBar(barIndex)

            Case BarWorkTypes.btUser

                ' User line bars are mirrored from their start point rather than a centre. The Y
                ' height plus one bar size gives the length passed to DrawUserRadius below.
                Dim LineX0 As Double = GetEntityInfoDouble(barIndex, Interfaces.BLDraw.EntityInfoTypes.lineX0)
                Dim LineY0 As Double = GetEntityInfoDouble(barIndex, Interfaces.BLDraw.EntityInfoTypes.lineY0)

                dCenterX = LineX0
                dCenterY = LineY0

                lBarlengthY = GetEntityInfoDouble(barIndex, Interfaces.BLDraw.EntityInfoTypes.lineYHt)

                'We add the bar size here so the full bar area will be used when drawing the full bar
                lBarlengthY = lBarlengthY + g_dCurrentBarSize

            Case BarWorkTypes.btArc

                ' Arcs are handled entirely by MirrorArc, and the shared mirror flag is cleared
                ' before returning -1.
                MirrorArc(barIndex, mirrorType)

                m_bMirrorActive = False
                Return -1

            Case Else
                'Mirroring no bars type other than horz, vert, diamond or line
                m_bMirrorActive = False
                Return -1

        End Select


        ' This must run before the light centre is computed, because SetCurrDLO fills
        ' m_dLightLeft/Right/Top/Bottom for the DLO under the bar.
        nDLO = GetDloFromPoint(dCenterX, dCenterY)
        SetCurrDLO(nDLO)

        sngHalfBarSize = g_dCurrentBarSize * 0.5

        Dim lightCenterX As Double = (m_dLightLeft + m_dLightRight) * 0.5
        Dim lightCenterY As Double = (m_dLightBottom + m_dLightTop) * 0.5
        ' Distance of the bar centre from the light centre on each axis. The reflected bar keeps
        ' this distance on the opposite side.
        Dim oDxfSolStartX As Double = Math.Abs(dCenterX - lightCenterX)
        Dim oDxfSolStartY As Double = Math.Abs(dCenterY - lightCenterY)

        Select Case mirrorType

            Case BarWorkTypes.btMirrorBarTop

                Select Case barType
                    Case BarWorkTypes.btHorizontal, BarWorkTypes.btVertical, BarWorkTypes.btDiamond, BarWorkTypes.btDiamondPS

                        If dCenterY > lightCenterY Then
                            dNewCenterX = dCenterX
                            ' Reflects across the horizontal centre, adding half a bar size for
                            ' solid bars. Light 0 to 40 (centre 20), a bar centre at 30 and bar
                            ' size 1 give 20 − 10 + 0.5 = 10.5. A bar exactly on the centre
                            ' matches neither branch, so its new centre stays 0.
                            dNewCenterY = lightCenterY - oDxfSolStartY + sngHalfBarSize
                        ElseIf dCenterY < lightCenterY Then
                            dNewCenterX = dCenterX
                            dNewCenterY = lightCenterY + oDxfSolStartY + sngHalfBarSize
                        End If

                    Case BarWorkTypes.btUser

                        If dCenterY > lightCenterY Then
                            dNewCenterX = dCenterX
                            dNewCenterY = lightCenterY - oDxfSolStartY
                        ElseIf dCenterY < lightCenterY Then
                            dNewCenterX = dCenterX
                            dNewCenterY = lightCenterY + oDxfSolStartY
                        End If

                End Select


            ' Reflects across the vertical centre. Solid bars are shifted by half a bar size the
            ' other way, and a bar on the centre again leaves the new centre at 0.
            Case BarWorkTypes.btMirrorBarLeft

                Select Case barType
                    Case BarWorkTypes.btHorizontal, BarWorkTypes.btVertical, BarWorkTypes.btDiamond, BarWorkTypes.btDiamondPS
                        If dCenterX > lightCenterX Then
                            ' move bar to the right
                            dNewCenterY = dCenterY
                            dNewCenterX = lightCenterX - oDxfSolStartX - sngHalfBarSize
                        ElseIf dCenterX < lightCenterX Then

                            ' move bar to the left
                            dNewCenterY = dCenterY
                            dNewCenterX = lightCenterX + oDxfSolStartX - sngHalfBarSize
                        End If

                    Case BarWorkTypes.btUser
                        If dCenterX > lightCenterX Then
                            dNewCenterY = dCenterY
                            dNewCenterX = lightCenterX - oDxfSolStartX
                        ElseIf dCenterX < lightCenterX Then
                            dNewCenterY = dCenterY
                            dNewCenterX = lightCenterX + oDxfSolStartX
                        End If

                End Select

        End Select

        ' Builds the two long edges of the new bar and hands both to CreateBarsHVA. Every
        ' coordinate is rounded to 4 decimals first.
        Select Case barType

            Case BarWorkTypes.btHorizontal

                ' Horizontal bars span the full light width. One edge comes from AdjustHorzBar at
                ' the new centre, and the other from AdjustHorzBar one bar size lower.
                dY1 = AdjustHorzBar(nDLO, dNewCenterY, Double.MinValue, Double.MinValue)
                dY2 = dY1
                dX1 = m_dLightLeft
                dX2 = m_dLightRight

                dNewCenterY -= g_dCurrentBarSize
                dBarStartY = AdjustHorzBar(nDLO, dNewCenterY, Double.MinValue, Double.MinValue)
                dBarEndY = dBarStartY
                dBarStartX = m_dLightLeft
                dBarEndX = m_dLightRight

                dX1 = RndDbl(dX1, 4)
                dY1 = RndDbl(dY1, 4)
                dX2 = RndDbl(dX2, 4)
                dY2 = RndDbl(dY2, 4)
                dBarStartX = RndDbl(dBarStartX, 4)
                dBarStartY = RndDbl(dBarStartY, 4)
                dBarEndX = RndDbl(dBarEndX, 4)
                dBarEndY = RndDbl(dBarEndY, 4)

                MirrorBars = g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dBarStartX, dBarStartY, dBarEndX, dBarEndY, BarWorkTypes.btHorizontal)

            Case BarWorkTypes.btVertical

                ' Vertical bars span light top to bottom. Both edges come from AdjustVertBar, the
                ' second one bar size to the right.
                dX1 = AdjustVertBar(nDLO, dNewCenterX, Double.MinValue, Double.MinValue)
                dX2 = dX1
                ' Under an arched top, the top Y is recalculated from the arc at each edge's X.
                ' This overwrites the shared m_dLightTop.
                If m_bArcTop Then
                    nArcPtr = g_DLOData(nDLO).ptr_Top
                    m_dLightTop = ArcYPoint(nArcPtr, dX2, True, -1)
                End If
                dY1 = m_dLightTop
                dY2 = m_dLightBottom

                dNewCenterX += g_dCurrentBarSize
                dBarStartX = AdjustVertBar(nDLO, dNewCenterX, Double.MinValue, Double.MinValue)
                dBarEndX = dBarStartX
                If m_bArcTop Then
                    nArcPtr = g_DLOData(nDLO).ptr_Top
                    m_dLightTop = ArcYPoint(nArcPtr, dBarStartX, True, -1)
                End If
                dBarStartY = m_dLightTop
                dBarEndY = m_dLightBottom

                dX1 = RndDbl(dX1, 4)
                dY1 = RndDbl(dY1, 4)
                dX2 = RndDbl(dX2, 4)
                dY2 = RndDbl(dY2, 4)
                dBarStartX = RndDbl(dBarStartX, 4)
                dBarStartY = RndDbl(dBarStartY, 4)
                dBarEndX = RndDbl(dBarEndX, 4)
                dBarEndY = RndDbl(dBarEndY, 4)

                MirrorBars = g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dBarStartX, dBarStartY, dBarEndX, dBarEndY, BarWorkTypes.btVertical)

            Case BarWorkTypes.btDiamond

                ' Diamond bars keep their own X length and are re-centred on the new X. Half the
                ' length is added on each side.
                lBarLeft = GetEntityInfoDouble(barIndex, Interfaces.BLDraw.EntityInfoTypes.solidX1)
                lBarRight = GetEntityInfoDouble(barIndex, Interfaces.BLDraw.EntityInfoTypes.solidX0)
                SwapValueM(lBarLeft, lBarRight)

                Select Case mirrorType
                    Case BarWorkTypes.btMirrorBarLeft
                        lBarLength = Math.Abs(lBarLeft - lBarRight) * 0.5
                        lBarLeft = dNewCenterX - lBarLength + sngHalfBarSize
                        lBarRight = dNewCenterX + lBarLength + sngHalfBarSize
                        dNewCenterY -= sngHalfBarSize
                        ' m_bBarEndDLO and m_bBarStartDLO record whether an end lands exactly on
                        ' the light edge. They stay set while AdjustHorzBar runs below and are
                        ' cleared at the end.
                        If lBarRight = m_dLightRight Then
                            m_bBarEndDLO = True
                        Else
                            m_bBarEndDLO = False
                        End If
                        If lBarLeft = m_dLightLeft Then
                            m_bBarStartDLO = True
                        Else
                            m_bBarStartDLO = False
                        End If

                    Case BarWorkTypes.btMirrorBarTop
                        lBarLength = Math.Abs(lBarLeft - lBarRight) * 0.5
                        lBarLeft = dNewCenterX - lBarLength
                        lBarRight = dNewCenterX + lBarLength
                        dNewCenterY -= g_dCurrentBarSize
                        If lBarRight = m_dLightRight Then
                            m_bBarEndDLO = True
                        Else
                            m_bBarEndDLO = False
                        End If
                        If lBarLeft = m_dLightLeft Then
                            m_bBarStartDLO = True
                        Else
                            m_bBarStartDLO = False
                        End If
                End Select

                ' The lower edge is placed at the adjusted centre and the upper edge one bar size
                ' above, both limited to lBarLeft..lBarRight.
                dBarPos = dNewCenterY
                dBarStartY = AdjustHorzBar(nDLO, dBarPos, lBarLeft, lBarRight)
                dBarEndY = dBarStartY
                dBarStartX = lBarLeft
                dBarEndX = lBarRight

                dBarPos = dNewCenterY + g_dCurrentBarSize
                dY1 = AdjustHorzBar(nDLO, dBarPos, lBarLeft, lBarRight)
                dY2 = dY1
                dX1 = lBarLeft
                dX2 = lBarRight

                dX1 = RndDbl(dX1, 4)
                dY1 = RndDbl(dY1, 4)
                dX2 = RndDbl(dX2, 4)
                dY2 = RndDbl(dY2, 4)
                dBarStartX = RndDbl(dBarStartX, 4)
                dBarStartY = RndDbl(dBarStartY, 4)
                dBarEndX = RndDbl(dBarEndX, 4)
                dBarEndY = RndDbl(dBarEndY, 4)

                MirrorBars = g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dBarStartX, dBarStartY, dBarEndX, dBarEndY, BarWorkTypes.btDiamond)

            Case BarWorkTypes.btDiamondPS

                ' Here lBarLeft and lBarRight hold Y values. The second Y is the first of corners
                ' 1 to 3 whose Y differs from corner 0.
                lBarLeft = GetEntityInfoDouble(barIndex, Interfaces.BLDraw.EntityInfoTypes.solidY1)
                lBarRight = GetEntityInfoDouble(barIndex, Interfaces.BLDraw.EntityInfoTypes.solidY0)
                If lBarLeft = lBarRight Then
                    lBarLeft = GetEntityInfoDouble(barIndex, Interfaces.BLDraw.EntityInfoTypes.solidY2)
                End If
                If lBarLeft = lBarRight Then
                    lBarLeft = GetEntityInfoDouble(barIndex, Interfaces.BLDraw.EntityInfoTypes.solidY3)
                End If
                SwapValueM(lBarLeft, lBarRight)

                ' Only a top mirror re-centres the Y span on the new centre. For a left mirror the
                ' original Y span is kept and only X moves.
                Select Case mirrorType
                    Case BarWorkTypes.btMirrorBarTop
                        lBarLength = Math.Abs(lBarLeft - lBarRight) * 0.5
                        lBarLeft = dNewCenterY + lBarLength - sngHalfBarSize
                        lBarRight = dNewCenterY - lBarLength - sngHalfBarSize
                        dNewCenterX -= sngHalfBarSize
                End Select

                ' The two vertical edges are one bar size apart in X and share the same Y span.
                dX1 = AdjustVertBar(nDLO, dNewCenterX, lBarLeft, lBarRight)
                dX2 = dX1
                dY1 = lBarRight
                dY2 = lBarLeft

                dBarPos = dNewCenterX + g_dCurrentBarSize
                dBarStartX = AdjustVertBar(nDLO, dBarPos, lBarLeft, lBarRight)
                dBarEndX = dBarStartX
                dBarStartY = lBarRight
                dBarEndY = lBarLeft

                dX1 = RndDbl(dX1, 4)
                dY1 = RndDbl(dY1, 4)
                dX2 = RndDbl(dX2, 4)
                dY2 = RndDbl(dY2, 4)
                dBarStartX = RndDbl(dBarStartX, 4)
                dBarStartY = RndDbl(dBarStartY, 4)
                dBarEndX = RndDbl(dBarEndX, 4)
                dBarEndY = RndDbl(dBarEndY, 4)

                MirrorBars = g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dBarStartX, dBarStartY, dBarEndX, dBarEndY, BarWorkTypes.btDiamondPS)

            ' Arcs returned earlier, so only user lines reach this case. They are redrawn from the
            ' new start point along X for the stored length, and no index is assigned to the
            ' return value.
            Case BarWorkTypes.btArc, BarWorkTypes.btUser

                lBarCorners = New Double(1, 1) {}
                lBarCorners(0, 0) = dNewCenterX
                lBarCorners(0, 1) = dNewCenterY
                lBarCorners(1, 0) = dNewCenterX + lBarlengthY
                lBarCorners(1, 1) = dNewCenterY
                DrawUserRadius(lBarCorners)

        End Select

        ' The mirror flag and both end flags are cleared so later drawing does not see them.
        m_bMirrorActive = False
        m_bBarStartDLO = False : m_bBarEndDLO = False

        Exit Function
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.MirrorBars", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Return 0
    End Function

    ''' <summary>
    ''' Marks the drawing for update through g_bUpdate and reports True. False is returned only when
    ''' an error is trapped.
    ''' </summary>
    Private Function MsgInvalidBar() As Boolean

        On Error GoTo ErrorHandler
        g_bUpdate = True
        Return True
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.MsgInvalidBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Return False
    End Function

#End Region


#Region "DLO Routines"

    ''' <summary>
    ''' Returns the index of the first DLO whose extents contain the point, within a 0.05 tolerance
    ''' on each side. It returns -1 when none does or on error.
    ''' </summary>
    Private Function GetDloFromPoint(x As Double, y As Double) As Integer

        Dim tY1 As Double, tX1 As Double, tX0 As Double, tY0 As Double

        On Error GoTo ErrorHandler

        Dim k As Integer

        ' With a single DLO there is nothing to search, so index 0 is returned for any point, even
        ' one outside it.
        If g_DLOData.Count = 1 Then
            Return 0
        End If

        ' Arched and circular window types always map to DLO 0 without checking the point.
        If g_WinType = WindowTypesEnum.RatioUpArc OrElse g_WinType = WindowTypesEnum.RatioLeftArc OrElse g_WinType = WindowTypesEnum.RatioRightArc OrElse
           g_WinType = WindowTypesEnum.CircleTop OrElse g_WinType = WindowTypesEnum.CircleLeft OrElse g_WinType = WindowTypesEnum.CircleRight Then
            Return 0
        End If


        For k = 0 To g_DLOData.Count - 1

            ' Of the extents, only top (tY0), bottom (tY1), left (tX1) and right (tX0) are needed
            ' here. All shape flags are passed as False.
            g_cTGData.GetDloExtents(k, False, False, False, False, False, False, False, False, False, False,
                                    tY0, tY1, tX1, tX0, 0, 0, 0, 0, 0, 0, 0, 0)

            ' Point (5, 5) with DLO left 0, right 10, bottom 0, top 10 matches. Point (10.04, 5)
            ' also matches because of the 0.05 tolerance.
            If CompareGE(x, tX1, 0.05) AndAlso CompareLE(x, tX0, 0.05) AndAlso
               CompareGE(y, tY1, 0.05) AndAlso CompareLE(y, tY0, 0.05) Then
                Return k
            End If


            ' For eyebrow windows, the top is retried at the high point of DLO 0's top arc. This
            ' lets points under the arch that lie above the straight extents still match.
            If g_WinType = WindowTypesEnum.EyeBrow Then
                tY0 = ArcHighPoint(g_DLOData(0).ptr_Top)
                If CompareGE(x, tX1, 0.05) AndAlso CompareLE(x, tX0, 0.05) AndAlso
                   CompareGE(y, tY1, 0.05) AndAlso CompareLE(y, tY0, 0.05) Then
                    Return k
                End If
            End If
        Next

        ' Callers must handle -1. SetCurrDLO ignores it, which leaves the previous DLO's extents
        ' in place.
        Return -1
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.GetDloFromPoint", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Return -1

    End Function

    ''' <summary>
    ''' Loads the extents and shape flags of one DLO into the shared m_dLight*, m_dArc* and
    ''' m_bArc/m_bAngle fields. MirrorBars and the join drawing rely on these fields.
    ''' </summary>
    Private Sub SetCurrDLO(dloIndex As Integer)

        On Error GoTo ErrorHandler

        ' A negative index, such as -1 from GetDloFromPoint, leaves all current DLO state
        ' unchanged.
        If dloIndex < 0 Then Exit Sub

        m_bArcBoth = False
        m_bArcTop = False
        m_bArcLeft = False
        m_bArcRight = False
        m_bAngle = False
        m_bAngleBoth = False
        m_bAngleLeft = False
        m_bAngleRight = False
        m_bElliptical = False


        ' Every shape flag was cleared just above, so a flag left unchanged by this call reads as
        ' False rather than keeping a value from the previously loaded DLO.
        With g_cTGData
            .GetDloExtents(dloIndex, m_bArcBoth, m_bArcTop, False, m_bArcLeft, m_bArcRight, m_bAngle, m_bAngleBoth, m_bAngleLeft, m_bAngleRight, m_bElliptical,
                           m_dLightTop, m_dLightBottom, m_dLightLeft, m_dLightRight, m_dArc1StartX, m_dArc1StartY, m_dArc1EndX, m_dArc1EndY, m_dArc2StartX, m_dArc2StartY, m_dArc2EndX, m_dArc2EndY)

        End With
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.SetCurrDLO", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Sets the liteWide and liteHigh values using the liteToggle value
    ''' </summary>
    ''' <param name="liteToggle"></param>
    ''' <remarks></remarks>
    Private Sub SetLitesHW(liteToggle As Integer)

        On Error GoTo ErrorHandler
        ' Nothing changes while multiple lite types in one DLO are enabled. The lite counts come
        ' from the line item stored under g_sKeyName.
        If m_DoMultLitetypes_In_1DLO = False Then

            With g_clsLineItems(g_sKeyName)
                m_drawLitesInCurrentDLO = True

                ' A toggle of 0 or less copies all six width and height pairs, A through F.
                If liteToggle <= 0 Then


                    m_lLitesWideA = .LitesWA
                    m_lLitesWideB = .LitesWB
                    m_lLitesWideC = .LitesWC
                    m_lLitesWideD = .LitesWD
                    m_lLitesWideE = .LitesWE
                    m_lLitesWideF = .LitesWF

                    m_lLitesHighA = .LitesHA
                    m_lLitesHighB = .LitesHB
                    m_lLitesHighC = .LitesHC
                    m_lLitesHighD = .LitesHD
                    m_lLitesHighE = .LitesHE
                    m_lLitesHighF = .LitesHF

                Else

                    ' A positive toggle copies only the matching pair into the A slots. For
                    ' example, toggle 2 puts LitesWC/LitesHC into m_lLitesWideA/m_lLitesHighA. A
                    ' toggle above 5 leaves the A slots as they were.
                    Select Case liteToggle
                        Case 0
                            m_lLitesWideA = .LitesWA
                            m_lLitesHighA = .LitesHA
                        Case 1
                            m_lLitesWideA = .LitesWB
                            m_lLitesHighA = .LitesHB
                        Case 2
                            m_lLitesWideA = .LitesWC
                            m_lLitesHighA = .LitesHC
                        Case 3
                            m_lLitesWideA = .LitesWD
                            m_lLitesHighA = .LitesHD
                        Case 4
                            m_lLitesWideA = .LitesWE
                            m_lLitesHighA = .LitesHE
                        Case 5
                            m_lLitesWideA = .LitesWF
                            m_lLitesHighA = .LitesHF
                    End Select

                    ' When the chosen pair is 0 wide and 0 high, lites are switched off for the
                    ' current DLO.
                    If m_lLitesWideA = 0 AndAlso m_lLitesHighA = 0 Then
                        m_drawLitesInCurrentDLO = False
                    End If

                End If

            End With
        End If

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.SetLitesHW", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region


#Region "Standard Bars"


    ''' <summary>
    ''' Draws a preset bar layout chosen by enumBarType, passing dloInfo to the matching drawing
    ''' routine. Types not listed are ignored.
    ''' </summary>
    Public Sub StandardBars(dloInfo() As Object, enumBarType As BarWorkTypes)
        On Error GoTo ErrorHandler

        Select Case enumBarType
            Case BarWorkTypes.btStdDiamond
                DrawDiamond(dloInfo)


            Case BarWorkTypes.btStdPrairie
                DrawPrairie(dloInfo)

            Case BarWorkTypes.btStdGothic
                DrawGothic(dloInfo)

            Case BarWorkTypes.btStdOther
                DrawRadius(dloInfo)


            Case BarWorkTypes.btStdDefault

                ' When the first dloInfo entry is non-zero, every existing bar is selected and
                ' deleted before the default bars are drawn, so the defaults replace the old bars
                ' instead of adding to them.
                If CInt(dloInfo(0)) <> 0 Then
                    g_cTGData.SelectAllBars()
                    g_cTGData.DeleteBar(False, Integer.MinValue)
                End If
                DrawDefaultBars(-1, False, False, 0, 0)
        End Select
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.StandardBars", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region


End Class
