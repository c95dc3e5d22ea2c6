' Builds the spoke bars of a window grille for the shape held in g_WinType and hands each finished
' bar to g_cTGData. Do_Spokes copies the shape's entity pointers out of g_DLOData(0) and takes a
' hub point from the centre of the top circle, arc or ellipse entity. It then branches first on
' the window type and then on the grille pattern in temp(1). In most branches GetSpokes supplies
' the spoke end points, each end is paired with a hub or second point, Bar_Points turns the pair
' into bar geometry, and CreateBarsHVA records it; the rest pass point pairs to DoOffsetBars or
' hand the octagon to DrawSpokes_Octagon. The V-jog branches change the shared g_WinType while
' their calls run and set it back afterwards, and the error handler restores it too.
#Region "Imports"

Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model.Entities

#End Region 'Imports

Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' Returns True once the branch for the current window type has run, including when no branch
    ''' matches and nothing is drawn, and False after an error has been reported. temp(1) is read as
    ''' the grille pattern and temp(2) as the spoke count. barPtr goes unchanged to GetSpokes and
    ''' IsHubInSector, except in the sector V-jog branch, which passes 0 instead. Results go to
    ''' g_cTGData rather than to a return value, so a caller sees the bars only through that shared
    ''' object.
    ''' </summary>
    Private Function Do_Spokes(ByVal temp() As Double, ByVal barPtr As Integer) As Boolean
        ' Any runtime error below jumps to ErrHandler. That includes an index outside the bounds
        ' of uSpokes or dblPts, or a Nothing entity coming back from GetCircleEntity,
        ' GetArcEntity, GetEllipseEntity or GetLineEntity. The method then reports the error and
        ' returns False instead of throwing to its caller.
        On Error GoTo ErrHandler

        Dim offset As Double
        Dim i As Integer
        Dim sng As Double
        Dim dblPts(,) As Double
        Dim intI As Integer
        Dim intJ As Integer
        Dim tar0 As Double, tar1 As Double, tar2 As Double, tar3 As Double
        Dim tar4 As Double, tar5 As Double
        Dim offX As Double
        Dim offY1 As Double, offY2 As Double
        Dim barBX As Double, barBY As Double
        Dim barEX As Double, barEY As Double

        Dim ptrL As Integer, ptrR As Integer, ptrT As Integer, ptrB As Integer
        Dim ptrL2 As Integer, ptrR2 As Integer, ptrT2 As Integer, ptrB2 As Integer
        Dim dblLeftBarX As Double
        Dim dblTopY As Double
        Dim dblBottomY As Double
        Dim dblRightY As Double
        Dim dblLeft As Double, dblTop As Double, dblRight As Double
        Dim TopArcX As Double, LeftArcX As Double, RightArcX As Double
        Dim BottomArcX As Double, Radius As Double
        Dim local_dJogSize As Double
        Dim lRtnPtr As Integer
        Dim uRtnPts(,) As Double
        Dim uChkPts(,) As Double
        Dim i2 As Integer, s As Integer
        Dim uSpokes(,) As Double
        Dim tempWinType As WindowTypes
        Dim newVerticalOffset As Double
        Dim intPattern As GrillePatterns

        offset = 0#
        offY1 = 0.0#
        offY2 = 0.0#
        uChkPts = Nothing
        ptrL = 0
        ptrL2 = 0
        ptrR = 0
        ptrR2 = 0
        ptrT = 0
        ptrT2 = 0
        ptrB = 0
        ptrB2 = 0
        i2 = 0
        s = 0
        Dim dblPackingLeft As Double = 0.0#
        Dim dblPackingRight As Double = 0.0#
        Dim dblPackingTop As Double = 0.0#
        Dim dblPackingBottom As Double = 0.0#
        dblLeft = 0#
        dblRight = 0#
        TopArcX = 0#
        LeftArcX = 0#
        RightArcX = 0#
        BottomArcX = 0#
        dblTop = 0#
        Radius = 0#
        tar0 = 0#
        tar1 = 0#
        tar2 = 0#
        tar3 = 0#
        i = 0
        lRtnPtr = 0
        uSpokes = Nothing
        uRtnPts = Nothing
        local_dJogSize = 0#
        intJ = 0
        intI = 0
        offX = 0#
        newVerticalOffset = 0

        ' Half of the current bar size, passed through RndDbl with 3. For example, a bar size of
        ' 0.75 gives 0.375. Only the right-triangle and half-round asterisk and horizontal
        ' branches use it, to lower their hub by this amount below the arc centre.
        sng = RndDbl(g_dCurrentBarSize / 2.0#, 3)

        ' Implicit Double to Integer conversion, so a fractional temp(2) is rounded by the usual
        ' Visual Basic rules before 1 is added. With temp(2) = 6, i2 is 7. Branches that loop from
        ' 2 to i2 then draw six bars. The round branch first takes i2 back to 6 and loops from 1.
        ' The V-jog branches recompute i2 from temp(2) themselves.
        i2 = temp(2) + 1
        ' Index 0 is selected before its fields are read. Of the pointers copied here, the
        ' branches below pass only ptrL, ptrR, ptrT and ptrB to GetSpokes, GetEntityInfoDouble and
        ' GetLineEntity.
        Call SetCurrDLO(0)
        With g_DLOData(0)
            ptrR = .ptr_Right
            ptrR2 = .ptr_Right2
            ptrL = .ptr_Left
            ptrL2 = .ptr_Left2
            ptrT = .ptr_Top
            ptrT2 = .ptr_Top2
            ptrB = .ptr_Bottom
            ptrB2 = .ptr_Bottom2
        End With

        'if user selected packing then adjust lightwall
        dblPackingLeft = m_dLightLeft
        ' These locals only copy the m_dLight edges. The sector V-jog branch is the only one that
        ' places its hub with them; every other branch reads the m_dLight fields directly.
        dblPackingRight = m_dLightRight
        dblPackingBottom = m_dLightBottom
        dblPackingTop = m_dLightTop

        'Set centerpt
        Select Case g_WinType
        ' For a round window the hub is the centre of the circle entity at ptrT, so ptrT must
        ' point to a circle here or the error handler takes over.
        Case WindowTypes.wtRound
            With GetCircleEntity(ptrT)
                tar0 = .Center.X
                tar1 = .Center.Y
            End With
        ' For other shapes the arc flag is tested before the ellipse flag, so a shape with both
        ' set takes its centre from the arc. When neither flag is set, tar0 and tar1 stay at 0
        ' from the start of the method. Branches that use them as a hub, and every GetSpokes call,
        ' then work from the origin.
        Case Else
            If g_DLOData(0).ArcFlg = True Then
                With GetArcEntity(ptrT)
                    tar0 = .Center.X
                    tar1 = .Center.Y
                End With
            ElseIf g_DLOData(0).EllipseFlg = True Then
                With GetEllipseEntity(ptrT)
                    tar0 = .Center.X
                    tar1 = .Center.Y
                End With
            End If
        End Select

        ' temp holds Doubles, so the pattern code is converted to the enum once here. Most inner
        ' Select blocks test this value.
        intPattern = CType(temp(1), GrillePatterns)

        ' Window types without a Case below fall through without drawing anything and still return
        ' True.
        Select Case g_WinType

    '''''''''''''***************************''''''''''''''''''''''''''''''''''''
    '''''''''''''**********Round**************''''''''''''''''''''''''''''''''''''
    '''''''''''''***************************''''''''''''''''''''''''''''''''''''
        Case WindowTypes.wtRound
            ' The round window undoes the +1 so its loop can start at index 1. With temp(2) = 6,
            ' i2 is 6 and six spokes are drawn from uSpokes columns 1 to 6.
            i2 -= 1
            Select Case intPattern
            ' Each spoke runs from the point in uSpokes rows 0 and 1 to the circle centre. This
            ' branch reads uSpokes without the Nothing check used elsewhere, so an empty result
            ' raises an error at the first read and ends in ErrHandler.
            Case GrillePatterns.gpPermuted_Asterisk, GrillePatterns.gpPermuted_VerticalSpokes
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                For i = 1 To i2
                    tar4 = uSpokes(0, i)
                    tar5 = uSpokes(1, i)
                    tar2 = tar0
                    tar3 = tar1
                    ' Bar_Points takes two points as x, y pairs. Its result is read as a 2 by 4
                    ' array: columns 0 and 1 give the begin and end points (row 0 is x, row 1 is
                    ' y), and columns 2 and 3 give four further values that are passed on to
                    ' CreateBarsHVA unchanged.
                    dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                    barBX = dblPts(0, 0)
                    barBY = dblPts(1, 0)
                    barEX = dblPts(0, 1)
                    barEY = dblPts(1, 1)
                    dblLeftBarX = dblPts(0, 2)
                    dblTopY = dblPts(1, 2)
                    dblRightY = dblPts(0, 3)
                    dblBottomY = dblPts(1, 3)
                    ' One CreateBarsHVA call per spoke, tagged BarWorkTypes.Spoke. The same
                    ' eight-value handoff is repeated in every loop of this method, so a change to
                    ' the layout Bar_Points returns has to be made in each of them.
                    g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                Next
            ' For radial spokes both ends come from GetSpokes: rows 0 and 1 give one end and rows
            ' 2 and 3 the other. The circle centre serves only as input to GetSpokes.
            Case GrillePatterns.gpPermuted_Radial_Spoke
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                For i = 1 To i2
                    tar4 = uSpokes(0, i)
                    tar5 = uSpokes(1, i)
                    tar2 = uSpokes(2, i)
                    tar3 = uSpokes(3, i)
                    dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                    barBX = dblPts(0, 0)
                    barBY = dblPts(1, 0)
                    barEX = dblPts(0, 1)
                    barEY = dblPts(1, 1)
                    dblLeftBarX = dblPts(0, 2)
                    dblTopY = dblPts(1, 2)
                    dblRightY = dblPts(0, 3)
                    dblBottomY = dblPts(1, 3)
                    g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                Next
            ' Horizontal spokes read their outer point from rows 4 and 5 instead of rows 0 and 1,
            ' and still end at the circle centre.
            Case GrillePatterns.gpPermuted_HorizontalSpoke
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                For i = 1 To i2
                    tar4 = uSpokes(4, i)
                    tar5 = uSpokes(5, i)
                    tar2 = tar0
                    tar3 = tar1
                    dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                    barBX = dblPts(0, 0)
                    barBY = dblPts(1, 0)
                    barEX = dblPts(0, 1)
                    barEY = dblPts(1, 1)
                    dblLeftBarX = dblPts(0, 2)
                    dblTopY = dblPts(1, 2)
                    dblRightY = dblPts(0, 3)
                    dblBottomY = dblPts(1, 3)
                    g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                Next
            ' Round windows draw no bars for any other pattern, including the second radial
            ' pattern and the V-jog pattern.
            Case Else
            End Select

    '''''''''''''***************************''''''''''''''''''''''''''''''''''''
    '''''''''''''*********Octagon*************'''''''''''''''''''''''''''''''''''''
    '''''''''''''***************************''''''''''''''''''''''''''''''''''''
        Case WindowTypes.wtOctagn
            ' Octagon spokes are drawn by DrawSpokes_Octagon with the whole temp array, and only
            ' when exactly eight spokes are requested. Any other count leaves the octagon without
            ' spokes and the method still returns True.
            If temp(2) = 8.0# Then
                Call DrawSpokes_Octagon(temp)
            End If

    '''''''''''''***************************''''''''''''''''''''''''''''''''''''
    '''''''''''''**********ARC**************''''''''''''''''''''''''''''''''''''
    '''''''''''''***************************''''''''''''''''''''''''''''''''''''
        Case WindowTypes.wtArchEllip, WindowTypes.wtDome, WindowTypes.wtRot_ArchEllip, WindowTypes.wtRot_ArchEllip_SDL, WindowTypes.wtArchEllip_SDL
            ' Arched and elliptical tops share one block. Their hub sits at the x of the arc or
            ' ellipse centre found above but on the light's bottom edge, not at the centre itself.
            Select Case intPattern
            ' From here on, most loops run i from 2 to i2, so uSpokes column 1 is not drawn. With
            ' temp(2) = 6, columns 2 to 7 give six bars.
            Case GrillePatterns.gpPermuted_Asterisk, GrillePatterns.gpPermuted_VerticalSpokes
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                ' Skips drawing when GetSpokes returns Nothing or an empty array. Bounds are not
                ' checked against i2, so a shorter array still raises an error inside the loop.
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        tar2 = tar0
                        tar3 = m_dLightBottom
                        ' The hub pair is passed first and the spoke point second, the reverse of
                        ' the order used by the round and radial branches. Bar_Points therefore
                        ' receives the hub as its first point here; keep this order when editing
                        ' so the begin and end columns it returns do not swap.
                        dblPts = Bar_Points(tar2, tar3, tar4, tar5)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' Radial spokes ignore the hub and take both ends from uSpokes rows 0 to 3, exactly as
            ' in the round case, but starting at column 2.
            Case GrillePatterns.gpPermuted_Radial_Spoke
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        tar2 = uSpokes(2, i)
                        tar3 = uSpokes(3, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' Horizontal spokes use uSpokes rows 4 and 5 as the outer point and the same
            ' bottom-centre hub as the asterisk case. Here the spoke point is passed first, unlike
            ' the asterisk branch above.
            Case GrillePatterns.gpPermuted_HorizontalSpoke
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(4, i)
                        tar5 = uSpokes(5, i)
                        tar2 = tar0
                        tar3 = m_dLightBottom

                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            Case Else
            End Select

    '''''''''''''***************************''''''''''''''''''''''''''''''''''''
    '''''''''''**********Sidelights***********''''''''''''''''''''''''''''''''''
    '''''''''''***************************''''''''''''''''''''''''''''''''''''
        Case WindowTypes.wtMulled_RightSidelight, WindowTypes.wtMulled_LeftSidelight, WindowTypes.wtMulled_RightSidelight_SDL, WindowTypes.wtMulled_LeftSidelight_SDL
            ' A sidelight's hub x is the light edge on the side named by the window type: the
            ' right edge for right sidelights, the left edge for left ones. tar2 is set once,
            ' before the pattern is chosen.
            If g_WinType = WindowTypes.wtMulled_RightSidelight OrElse g_WinType = WindowTypes.wtMulled_RightSidelight_SDL Then
                tar2 = m_dLightRight
            ElseIf g_WinType = WindowTypes.wtMulled_LeftSidelight OrElse g_WinType = WindowTypes.wtMulled_LeftSidelight_SDL Then
                tar2 = m_dLightLeft
            End If

            ' tar0 and tar1 are still the arc or ellipse centre, or 0 when neither flag is set,
            ' and only feed GetSpokes in this block.
            Select Case intPattern
            Case GrillePatterns.gpPermuted_Asterisk, GrillePatterns.gpPermuted_VerticalSpokes
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    ' Each spoke ends at (tar2, light bottom). tar2 comes from the side test above
                    ' and is not changed inside the loop.
                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        tar3 = m_dLightBottom
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' The radial case overwrites tar2 on every pass with uSpokes row 2. The side edge
            ' chosen above is therefore not used for this pattern.
            Case GrillePatterns.gpPermuted_Radial_Spoke
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        tar2 = uSpokes(2, i)
                        tar3 = uSpokes(3, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' Horizontal sidelight spokes take rows 4 and 5 as their outer points and share the
            ' hub at the chosen side edge on the light bottom.
            Case GrillePatterns.gpPermuted_HorizontalSpoke
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(4, i)
                        tar5 = uSpokes(5, i)
                        tar3 = m_dLightBottom
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            Case Else
            End Select

    '''''''''''''***************************''''''''''''''''''''''''''''''''''''
    '''''''''''''**********Half_Ellip***********''''''''''''''''''''''''''''''''''
    '''''''''''''***************************''''''''''''''''''''''''''''''''''''
        Case WindowTypes.wtHalfEllipAPS, WindowTypes.wtHalfEllipBPS
            ' The hub height is the light bottom raised by the height of the straight side entity:
            ' the left entity for wtHalfEllipAPS and the right one for wtHalfEllipBPS. Math.Abs
            ' keeps the height positive whichever of top and bottom is larger. For example, a
            ' light bottom of 10 and a side entity from 10 to 40 give offset = 10 + 30 = 40.
            Select Case g_WinType
            Case WindowTypes.wtHalfEllipAPS
                tar5 = GetEntityInfoDouble(ptrL, EntityInfoTypes.Top_of_Entity)
                tar3 = GetEntityInfoDouble(ptrL, EntityInfoTypes.Bottom_of_Entity)
                tar5 = Math.Abs(tar5 - tar3)
                offset = m_dLightBottom + tar5
            Case WindowTypes.wtHalfEllipBPS
                tar5 = GetEntityInfoDouble(ptrR, EntityInfoTypes.Top_of_Entity)
                tar3 = GetEntityInfoDouble(ptrR, EntityInfoTypes.Bottom_of_Entity)
                tar5 = Math.Abs(tar5 - tar3)
                offset = m_dLightBottom + tar5
            End Select

            ' The hub x is on the opposite side from the entity measured above: the right light
            ' edge for APS and the left edge for BPS.
            If g_WinType = WindowTypes.wtHalfEllipAPS Then
                tar2 = m_dLightRight
            ElseIf g_WinType = WindowTypes.wtHalfEllipBPS Then
                tar2 = m_dLightLeft
            End If

            Select Case intPattern
            Case GrillePatterns.gpPermuted_Asterisk, GrillePatterns.gpPermuted_VerticalSpokes
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        ' Every asterisk spoke ends at the same hub (tar2, offset). tar5 was
                        ' reused above for the side height, but it is overwritten here with the
                        ' spoke's y before Bar_Points reads it.
                        tar3 = offset

                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' Unlike the round, arch, sidelight and TrapU blocks, this block also handles the
            ' second radial pattern in the same way as the first.
            Case GrillePatterns.gpPermuted_Radial_Spoke, GrillePatterns.gpPermuted_Radial_Spoke2
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        tar2 = uSpokes(2, i)
                        tar3 = uSpokes(3, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' The horizontal case takes its outer point from rows 4 and 5 and shares the asterisk
            ' hub at (tar2, offset).
            Case GrillePatterns.gpPermuted_HorizontalSpoke
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(4, i)
                        tar5 = uSpokes(5, i)
                        tar3 = offset

                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            Case Else
            End Select

    '''''''''''''***************************''''''''''''''''''''''''''''''''''''
    '''''''''''''**********Triangle**************''''''''''''''''''''''''''''''''
    '''''''''''''***************************''''''''''''''''''''''''''''''''''''
        Case WindowTypes.wtRightTriangle, WindowTypes.wtHalfRound
            ' Right triangles and half rounds place the hub at the arc or ellipse centre, lowered
            ' by half a bar (sng).
            Select Case intPattern
            Case GrillePatterns.gpPermuted_Asterisk, GrillePatterns.gpPermuted_VerticalSpokes
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        tar2 = tar0
                        ' Example: with a centre y of 24 and a bar size of 0.75, the hub y is 24 −
                        ' 0.375 = 23.625.
                        tar3 = tar1 - sng

                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' Radial spokes here again read both ends from uSpokes rows 0 to 3 and do not use the
            ' lowered hub.
            Case GrillePatterns.gpPermuted_Radial_Spoke, GrillePatterns.gpPermuted_Radial_Spoke2
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        tar2 = uSpokes(2, i)
                        tar3 = uSpokes(3, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            Case GrillePatterns.gpPermuted_HorizontalSpoke
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(4, i)
                        tar5 = uSpokes(5, i)
                        tar2 = tar0
                        tar3 = tar1 - sng

                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            Case GrillePatterns.gpPermuted_Horizontol_VJogs
                'Create spokes
                tempWinType = g_WinType
                ' g_WinType holds -200 while GetSpokes and DoOffsetBars run below, and is set back
                ' at the end of this block. An error between the two assignments jumps to
                ' ErrHandler, which sets it back as well. Keep the restore directly after the last
                ' call that needs the changed value.
                g_WinType = -200

                ' The V-jog pattern asks GetSpokes for one fewer spoke than the count: temp(2) = 6
                ' gives i2 = 5, while the other branches pass 7.
                i2 = temp(2) - 1
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    ' The loop runs one past i2, from column 1 to temp(2), so temp(2) = 6 gives
                    ' six DoOffsetBars calls. The array from GetSpokes must reach column temp(2)
                    ' for this.
                    For i = 1 To i2 + 1
                        ' Unlike Bar_Points, DoOffsetBars receives a 2 by 2 array with one point
                        ' per row: row 0 is the hub at the centre x on the light bottom, and row 1
                        ' is the spoke point from uSpokes rows 0 and 1.
                        DoOffsetBars(New Double(,) {{tar0, m_dLightBottom}, {uSpokes(0, i), uSpokes(1, i)}}, BarWorkTypes.Spoke)
                    Next i
                End If
                g_WinType = tempWinType

            Case Else
            End Select

    '''''''''''''***************************'''''''''''''''''''''''''''''''''''''
    '''''''''''''*********Sector**************'''''''''''''''''''''''''''''''''''
    '''''''''''''***************************'''''''''''''''''''''''''''''''''''''
        Case WindowTypes.wtSector
            Select Case intPattern
            Case GrillePatterns.gpPermuted_Asterisk, GrillePatterns.gpPermuted_VerticalSpokes
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    ' When IsHubInSector accepts barPtr, each spoke goes straight from the sector
                    ' centre (tar0, tar1) to its point through DoOffsetBars. Otherwise it is built
                    ' with Bar_Points toward a hub on the sector's bottom line.
                    If IsHubInSector(barPtr) Then
                        For i = 2 To i2
                            uChkPts = New Double(,) {{tar0, tar1}, {uSpokes(0, i), uSpokes(1, i)}}
                            DoOffsetBars(uChkPts, BarWorkTypes.Spoke)
                        Next
                    Else
                        ' ptrB and ptrL must point to line entities here. The line lookups are
                        ' done once, outside the loop.
                        Dim botLine As DxfLine = GetLineEntity(ptrB)
                        Dim leftLine As DxfLine = GetLineEntity(ptrL)
                        For i = 2 To i2
                            tar4 = uSpokes(0, i)
                            tar5 = uSpokes(1, i)
                            ' End.X − (End.X − Start.X) / 2 equals the midpoint of the bottom line
                            ' whichever end is further left. For example, Start.X = 0 and End.X =
                            ' 48 give 24. It is recomputed on every pass, but the value never
                            ' changes.
                            tar2 = botLine.End.X - ((botLine.End.X - botLine.Start.X) / 2.0#)
                            tar3 = leftLine.End.Y
                            dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                            barBX = dblPts(0, 0)
                            barBY = dblPts(1, 0)
                            barEX = dblPts(0, 1)
                            barEY = dblPts(1, 1)
                            dblLeftBarX = dblPts(0, 2)
                            dblTopY = dblPts(1, 2)
                            dblRightY = dblPts(0, 3)
                            dblBottomY = dblPts(1, 3)
                            g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                        Next
                    End If
                End If

            ' The sector V-jog branch follows the triangle one: the same count rule, the same loop
            ' from 1 to temp(2), and the same temporary g_WinType. Here GetSpokes gets 0 instead
            ' of barPtr.
            Case GrillePatterns.gpPermuted_Horizontol_VJogs
                'Create spokes
                tempWinType = g_WinType
                ' The same temporary value as in the triangle V-jog branch. wtSector is one of the
                ' types ErrHandler restores, so an error before the restore below does not leave
                ' g_WinType changed.
                g_WinType = -200

                i2 = temp(2) - 1
                uSpokes = GetSpokes(i2, tar0, tar1, 0, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 1 To i2 + 1
                        ' The hub is the midpoint of the packing-adjusted light, on its bottom
                        ' edge. For example, left 2 and right 30 put it at x = 16 on
                        ' dblPackingBottom.
                        uChkPts = New Double(,) {{(dblPackingLeft + dblPackingRight) * 0.5, dblPackingBottom}, {uSpokes(0, i), uSpokes(1, i)}}
                        DoOffsetBars(uChkPts, BarWorkTypes.Spoke)
                    Next
                End If
                g_WinType = tempWinType

            Case GrillePatterns.gpPermuted_Radial_Spoke, GrillePatterns.gpPermuted_Radial_Spoke2
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    ' The shoulder path runs only when both m_barsTerminateAtShoulder and
                    ' m_barsStartAtHubShoulder are set. It pairs uSpokes rows 0 and 1 with rows 4
                    ' and 5 instead of rows 2 and 3.
                    If m_barsTerminateAtShoulder AndAlso m_barsStartAtHubShoulder Then
                        ' This loop runs from 1 to i2 − 1, not from 2 to i2. With temp(2) = 6 it
                        ' reads columns 1 to 6, which still gives six bars.
                        For i = 1 To i2 - 1
                            tar4 = uSpokes(0, i)
                            tar5 = uSpokes(1, i)
                            tar2 = uSpokes(4, i)
                            tar3 = uSpokes(5, i)
                            dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                            barBX = dblPts(0, 0)
                            barBY = dblPts(1, 0)
                            barEX = dblPts(0, 1)
                            barEY = dblPts(1, 1)
                            dblLeftBarX = dblPts(0, 2)
                            dblTopY = dblPts(1, 2)
                            dblRightY = dblPts(0, 3)
                            dblBottomY = dblPts(1, 3)
                            g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                        Next
                        ' Both flags are cleared after use, so the shoulder path applies to this
                        ' call only; the next radial sector call takes the plain path unless they
                        ' are set again.
                        m_barsTerminateAtShoulder = False
                        m_barsStartAtHubShoulder = False
                    Else
                        ' Plain radial path: rows 0 to 3 of columns 2 to i2, as in the other
                        ' shapes.
                        For i = 2 To i2
                            tar4 = uSpokes(0, i)
                            tar5 = uSpokes(1, i)
                            tar2 = uSpokes(2, i)
                            tar3 = uSpokes(3, i)
                            dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                            barBX = dblPts(0, 0)
                            barBY = dblPts(1, 0)
                            barEX = dblPts(0, 1)
                            barEY = dblPts(1, 1)
                            dblLeftBarX = dblPts(0, 2)
                            dblTopY = dblPts(1, 2)
                            dblRightY = dblPts(0, 3)
                            dblBottomY = dblPts(1, 3)
                            g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                        Next
                    End If
                End If

            ' Sector horizontal spokes end at the arc or ellipse centre itself, not at a point on
            ' the bottom line.
            Case GrillePatterns.gpPermuted_HorizontalSpoke
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(4, i)
                        tar5 = uSpokes(5, i)
                        tar2 = tar0
                        tar3 = tar1
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            Case Else
            End Select

    '''''''''''''***************************''''''''''''''''''''''''''''''''''''
    ''''''Trapezoids UP******
    '''''''''''''***************************''''''''''''''''''''''''''''''''''''
        Case WindowTypes.wtTrapU
            ' Upward trapezoids match the arch block: the hub is at the centre x on the light
            ' bottom, and the asterisk case passes the hub to Bar_Points first.
            Select Case intPattern
            Case GrillePatterns.gpPermuted_Asterisk, GrillePatterns.gpPermuted_VerticalSpokes
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        tar2 = tar0
                        tar3 = m_dLightBottom
                        ' Hub first, spoke point second, as in the arch asterisk case; the other
                        ' TrapU patterns pass the spoke point first.
                        dblPts = Bar_Points(tar2, tar3, tar4, tar5)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If
            ' TrapU handles only the first radial pattern; the second one falls to Case Else and
            ' draws nothing.
            Case GrillePatterns.gpPermuted_Radial_Spoke
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        tar2 = uSpokes(2, i)
                        tar3 = uSpokes(3, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If
            ' Horizontal TrapU spokes go from rows 4 and 5 to the same bottom-centre hub, with the
            ' spoke point passed first.
            Case GrillePatterns.gpPermuted_HorizontalSpoke
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(4, i)
                        tar5 = uSpokes(5, i)
                        tar2 = tar0
                        tar3 = m_dLightBottom
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If
            Case Else
            End Select

    '''''''''''''***************************'''''''''''''''''''''''''''''''''''''
    '''''''''''''**********Trapezoids*Parallelograms*Diamond*****''''''''''''''''''
    '''''''''''''***************************'''''''''''''''''''''''''''''''''''''
        Case WindowTypes.wtTrapD, WindowTypes.wtParD, WindowTypes.wtTrapUL, WindowTypes.wtTrapUR, WindowTypes.wtTrapDL, WindowTypes.wtTrapDR, WindowTypes.wtDiamond
            ' In this group the hub for the asterisk pattern depends on the exact shape, so it is
            ' chosen in an inner Select after the Nothing check.
            Select Case intPattern
            Case GrillePatterns.gpPermuted_Asterisk, GrillePatterns.gpPermuted_VerticalSpokes
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    Select Case g_WinType
                    Case WindowTypes.wtDiamond
                        For i = 2 To i2
                            tar4 = uSpokes(0, i)
                            tar5 = uSpokes(1, i)
                            ' A diamond's hub is the centre of the light box. For example, left 0,
                            ' right 40, bottom 0 and top 60 give (20, 30).
                            tar2 = (m_dLightLeft + m_dLightRight) / 2.0#
                            tar3 = (m_dLightBottom + m_dLightTop) / 2.0#
                            dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                            barBX = dblPts(0, 0)
                            barBY = dblPts(1, 0)
                            barEX = dblPts(0, 1)
                            barEY = dblPts(1, 1)
                            dblLeftBarX = dblPts(0, 2)
                            dblTopY = dblPts(1, 2)
                            dblRightY = dblPts(0, 3)
                            dblBottomY = dblPts(1, 3)
                            g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                        Next
                    ' TrapD uses the arc or ellipse centre x. TrapUL uses the right light edge and
                    ' TrapUR the left one. All three use the light bottom as the hub y.
                    Case WindowTypes.wtTrapD, WindowTypes.wtTrapUL, WindowTypes.wtTrapUR
                        If g_WinType = WindowTypes.wtTrapD Then
                            tar2 = tar0
                        ElseIf g_WinType = WindowTypes.wtTrapUL Then
                            tar2 = m_dLightRight
                        ElseIf g_WinType = WindowTypes.wtTrapUR Then
                            tar2 = m_dLightLeft
                        End If
                        For i = 2 To i2
                            tar4 = uSpokes(0, i)
                            tar5 = uSpokes(1, i)
                            tar3 = m_dLightBottom
                            dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                            barBX = dblPts(0, 0)
                            barBY = dblPts(1, 0)
                            barEX = dblPts(0, 1)
                            barEY = dblPts(1, 1)
                            dblLeftBarX = dblPts(0, 2)
                            dblTopY = dblPts(1, 2)
                            dblRightY = dblPts(0, 3)
                            dblBottomY = dblPts(1, 3)
                            g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                        Next
                    ' The hub y comes from the bottom of a side entity rather than the light
                    ' bottom: the left entity for ParD and TrapDL, and the right entity for
                    ' TrapDR.
                    Case WindowTypes.wtParD, WindowTypes.wtTrapDL, WindowTypes.wtTrapDR
                        If g_WinType = WindowTypes.wtParD Then
                            tar2 = tar0
                            tar3 = GetEntityInfoDouble(ptrL, EntityInfoTypes.Bottom_of_Entity)
                        ElseIf g_WinType = WindowTypes.wtTrapDL Then
                            tar2 = m_dLightRight
                            tar3 = GetEntityInfoDouble(ptrL, EntityInfoTypes.Bottom_of_Entity)
                        ElseIf g_WinType = WindowTypes.wtTrapDR Then
                            tar2 = m_dLightLeft
                            tar3 = GetEntityInfoDouble(ptrR, EntityInfoTypes.Bottom_of_Entity)
                        End If
                        For i = 2 To i2
                            tar4 = uSpokes(0, i)
                            tar5 = uSpokes(1, i)
                            dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                            barBX = dblPts(0, 0)
                            barBY = dblPts(1, 0)
                            barEX = dblPts(0, 1)
                            barEY = dblPts(1, 1)
                            dblLeftBarX = dblPts(0, 2)
                            dblTopY = dblPts(1, 2)
                            dblRightY = dblPts(0, 3)
                            dblBottomY = dblPts(1, 3)
                            g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                        Next
                    Case Else
                    End Select
                End If

            ' The radial case applies to every shape in this group, with both ends read from
            ' uSpokes rows 0 to 3.
            Case GrillePatterns.gpPermuted_Radial_Spoke
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        tar2 = uSpokes(2, i)
                        tar3 = uSpokes(3, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' The north-south pattern reads uSpokes exactly as the radial case does; any
            ' difference between them comes only from what GetSpokes returns for this pattern.
            Case GrillePatterns.gpPermuted_NorthSouthBars
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        tar2 = uSpokes(2, i)
                        tar3 = uSpokes(3, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' Horizontal spokes for this group run from rows 4 and 5 to the arc or ellipse centre
            ' x on the light bottom.
            Case GrillePatterns.gpPermuted_HorizontalSpoke
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(4, i)
                        tar5 = uSpokes(5, i)
                        tar2 = tar0
                        tar3 = m_dLightBottom
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            Case Else
            End Select

    '''''''''''''***************************'''''''''''''''''''''''''''''''''''''
    ''''''''''''*********Right angle / right side****************'''''''''''''''''
    '''''''''''''***************************'''''''''''''''''''''''''''''''''''''
        Case WindowTypes.wtTrap_RtAngle_RB, WindowTypes.wtTriSTR, WindowTypes.wtTrap_RtAngle_RB_SDL
            ' This block selects on temp(1) itself rather than on intPattern. The Case values are
            ' compared with the Double numerically, so the same patterns are matched.
            Select Case temp(1)
            Case GrillePatterns.gpPermuted_Asterisk, GrillePatterns.gpPermuted_VerticalSpokes
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    ' For these right-side shapes the hub x is the right light edge. The
                    ' trapezoids use the light bottom for y, and wtTriSTR uses the top of the left
                    ' entity.
                    tar2 = m_dLightRight
                    Select Case g_WinType
                    Case WindowTypes.wtTrap_RtAngle_RB, WindowTypes.wtTrap_RtAngle_RB_SDL
                        tar3 = m_dLightBottom
                    Case WindowTypes.wtTriSTR
                        tar3 = GetEntityInfoDouble(ptrL, EntityInfoTypes.Top_of_Entity)
                    End Select
                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' The V-jog pattern here does not change g_WinType. It draws the spokes the same way
            ' as the asterisk case and then adds one closing bar.
            Case GrillePatterns.gpPermuted_Horizontol_VJogs
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    tar2 = m_dLightRight
                    Select Case g_WinType
                    Case WindowTypes.wtTrap_RtAngle_RB, WindowTypes.wtTrap_RtAngle_RB_SDL
                        tar3 = m_dLightBottom
                    Case WindowTypes.wtTriSTR
                        tar3 = GetEntityInfoDouble(ptrL, EntityInfoTypes.Top_of_Entity)
                    End Select
                    ' With temp(2) = 6 this loop draws six spokes, and the bar after the loop
                    ' makes seven for the pattern.
                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                    ' After the spokes, one more bar is built from the point (tar2, bottom of the
                    ' left entity) and the hub (tar2, tar3). It relies on tar2 and tar3 still
                    ' holding the values set above the loop, so nothing may change them in
                    ' between.
                    tar4 = tar2
                    tar5 = GetEntityInfoDouble(ptrL, EntityInfoTypes.Bottom_of_Entity)
                    dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                    barBX = dblPts(0, 0)
                    barEX = dblPts(0, 1)
                    barBY = dblPts(1, 0)
                    barEY = dblPts(1, 1)
                    dblLeftBarX = dblPts(0, 2)
                    dblTopY = dblPts(1, 2)
                    dblRightY = dblPts(0, 3)
                    dblBottomY = dblPts(1, 3)
                    g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                End If

            ' Both radial patterns read both ends from uSpokes rows 0 to 3.
            Case GrillePatterns.gpPermuted_Radial_Spoke, GrillePatterns.gpPermuted_Radial_Spoke2
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        tar2 = uSpokes(2, i)
                        tar3 = uSpokes(3, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' Horizontal right-side spokes end at the arc or ellipse centre, not at the right-edge
            ' hub.
            Case GrillePatterns.gpPermuted_HorizontalSpoke
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(4, i)
                        tar5 = uSpokes(5, i)
                        tar2 = tar0
                        tar3 = tar1
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            Case Else
            End Select

    '''''''''''''***************************'''''''''''''''''''''''''''''''''''''
    ''''''''''''*********Right angle / left side****************''''''''''''''''''
    '''''''''''''***************************'''''''''''''''''''''''''''''''''''''
        Case WindowTypes.wtTrap_RtAngle_LB, WindowTypes.wtTriSTL, WindowTypes.wtTrap_RtAngle_LB_SDL
            ' This block mirrors the right-side one: the hub x is the left light edge, and
            ' wtTriSTL takes its hub y from the top of the right entity.
            Select Case intPattern
            Case GrillePatterns.gpPermuted_Asterisk, GrillePatterns.gpPermuted_VerticalSpokes
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    tar2 = m_dLightLeft
                    Select Case g_WinType
                    Case WindowTypes.wtTrap_RtAngle_LB, WindowTypes.wtTrap_RtAngle_LB_SDL
                        tar3 = m_dLightBottom
                    Case WindowTypes.wtTriSTL
                        tar3 = GetEntityInfoDouble(ptrR, EntityInfoTypes.Top_of_Entity)
                    End Select
                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            Case GrillePatterns.gpPermuted_Horizontol_VJogs
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    tar2 = m_dLightLeft
                    Select Case g_WinType
                    Case WindowTypes.wtTrap_RtAngle_LB, WindowTypes.wtTrap_RtAngle_LB_SDL
                        tar3 = m_dLightBottom
                    Case WindowTypes.wtTriSTL
                        tar3 = GetEntityInfoDouble(ptrR, EntityInfoTypes.Top_of_Entity)
                    End Select
                    ' Unlike the right-side V-jog case, this loop starts at column 1 and adds no
                    ' closing bar. With temp(2) = 6 it draws seven spokes from columns 1 to 7.
                    For i = 1 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' Both radial patterns use both ends from uSpokes rows 0 to 3, as on the right side.
            Case GrillePatterns.gpPermuted_Radial_Spoke, GrillePatterns.gpPermuted_Radial_Spoke2
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        tar2 = uSpokes(2, i)
                        tar3 = uSpokes(3, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' Horizontal spokes from rows 4 and 5 end at the arc or ellipse centre.
            Case GrillePatterns.gpPermuted_HorizontalSpoke
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(4, i)
                        tar5 = uSpokes(5, i)
                        tar2 = tar0
                        tar3 = tar1
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            Case Else
            End Select

    '''''''''''''***************************''''''''''''''''''''''''''''''''''''
    ''''''''''''*********All Trapezoids**********'''''''''''''''''''''''''''''''
    '''''''''''''***************************'''''''''''''''''''''''''''''''''''''
        Case WindowTypes.wtTrapDRR, WindowTypes.wtTrapDRL, WindowTypes.wtTrapURR, WindowTypes.wtTrapURL, WindowTypes.wtTrapDRT, WindowTypes.wtTrapULB
            ' For the remaining trapezoids the asterisk hub sits on the light bottom, at the right
            ' edge, the left edge or the middle depending on the exact type.
            Select Case intPattern
            Case GrillePatterns.gpPermuted_Asterisk, GrillePatterns.gpPermuted_VerticalSpokes
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    Select Case g_WinType
                    Case WindowTypes.wtTrapDRR, WindowTypes.wtTrapURR
                        tar2 = m_dLightRight
                        tar3 = m_dLightBottom
                    Case WindowTypes.wtTrapDRL, WindowTypes.wtTrapURL
                        tar2 = m_dLightLeft
                        tar3 = m_dLightBottom
                    ' For example, left 0 and right 36 put the hub at x = 18 on the light bottom.
                    Case WindowTypes.wtTrapDRT, WindowTypes.wtTrapULB
                        tar2 = (m_dLightRight + m_dLightLeft) / 2.0#
                        tar3 = m_dLightBottom
                    End Select
                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' Only the first radial pattern is handled here; the second falls to Case Else.
            Case GrillePatterns.gpPermuted_Radial_Spoke
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        tar2 = uSpokes(2, i)
                        tar3 = uSpokes(3, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' North-south bars read uSpokes the same way as the radial case above.
            Case GrillePatterns.gpPermuted_NorthSouthBars
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(0, i)
                        tar5 = uSpokes(1, i)
                        tar2 = uSpokes(2, i)
                        tar3 = uSpokes(3, i)
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            ' Horizontal spokes here end at the arc or ellipse centre x on the light bottom.
            Case GrillePatterns.gpPermuted_HorizontalSpoke
                'Create spokes
                uSpokes = GetSpokes(i2, tar0, tar1, barPtr, ptrT)
                If Not uSpokes Is Nothing AndAlso uSpokes.Length > 0 Then

                    For i = 2 To i2
                        tar4 = uSpokes(4, i)
                        tar5 = uSpokes(5, i)
                        tar2 = tar0
                        tar3 = m_dLightBottom
                        dblPts = Bar_Points(tar4, tar5, tar2, tar3)
                        barBX = dblPts(0, 0)
                        barBY = dblPts(1, 0)
                        barEX = dblPts(0, 1)
                        barEY = dblPts(1, 1)
                        dblLeftBarX = dblPts(0, 2)
                        dblTopY = dblPts(1, 2)
                        dblRightY = dblPts(0, 3)
                        dblBottomY = dblPts(1, 3)
                        g_cTGData.CreateBarsHVA(barBX, barBY, barEX, barEY, dblLeftBarX, dblTopY, dblRightY, dblBottomY, BarWorkTypes.Spoke)
                    Next
                End If

            Case Else
            End Select

        End Select

        ' Exit Function keeps a successful run from falling through into ErrHandler.
        Do_Spokes = True
        Exit Function

ErrHandler:
        ' When ErrMustStop is true, Resume runs the failing statement again, so the restore and
        ' report below run only when it is false.
        If EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrMustStop Then Resume

        ' Put back the window type changed by the V-jog branches.
        If g_WinType = -200 AndAlso (tempWinType = WindowTypes.wtRightTriangle OrElse tempWinType = WindowTypes.wtHalfRound OrElse tempWinType = WindowTypes.wtSector) Then
            ' The restore checks both values. g_WinType holds the temporary value only while a
            ' V-jog branch runs, and tempWinType is set only in those branches; an error anywhere
            ' else leaves g_WinType as it is.
            g_WinType = tempWinType
        End If

        ' The error is reported under the method's name with default options, after g_WinType has
        ' been put back.
        Call EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.Do_Spokes", Nothing, EltaVex.QuickQuote.HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        ' False tells the caller that the spokes may be only partly drawn: any bars already passed
        ' to CreateBarsHVA or DoOffsetBars before the error are not removed.
        Do_Spokes = False

    End Function
End Class
