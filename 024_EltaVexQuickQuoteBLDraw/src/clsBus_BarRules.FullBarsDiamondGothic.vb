' Draws grille bars into the daylight openings (DLOs) of the current window: diamond and gothic
' layouts across whole DLOs, one full-width horizontal or full-height vertical bar at a picked
' point, and an offset bar bounded by a DLO's edge geometry. Each routine calls SetCurrDLO to pick
' a DLO, reads that DLO's bounds from the shared fields m_dLightLeft, m_dLightRight, m_dLightTop
' and m_dLightBottom, and hands two edge lines per bar to g_cTGData.CreateBarsHVA. DrawGothic
' reuses DrawFullBar in a set order: it sets g_BarWork to BarWorkFullLH and writes the target
' point into g_cTGData.MouseX and MouseY. DrawFullBar then reads that stored point instead of
' asking GetPoint for one. Runtime errors go to ErrMustStop and ErrorIn, and the routine then
' returns quietly.
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31
Imports WW.Cad.Model.Entities
Imports WW.Math

Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' Builds diamond bars in every DLO of the window. dloInfo(0) selects whether the existing bars
    ''' are deleted first; the bar geometry itself comes from CalcDiamondBars, fed with each DLO's
    ''' lite counts and rounded size.
    ''' </summary>
    Private Sub DrawDiamond(ByVal dloInfo() As Object)

        On Error GoTo ErrorHandler

        Dim dHeight As Double
        Dim i As Integer
        Dim dWidth As Double

        dHeight = 0
        dWidth = 0
        i = 0

        Select Case g_WinType

            ' Window types 120 through 129 get no diamond bars at all, and the existing bars are
            ' not cleared either.
            Case CType(120, WindowTypes) To CType(129, WindowTypes)
                GoTo ExitHandler

            Case Else
                'DrawDiamond Code Below
                If CInt(dloInfo(0)) Then
                    ' A nonzero dloInfo(0) selects and deletes every existing bar before any new
                    ' bar is drawn.
                    g_cTGData.SelectAllBars()
                    g_cTGData.DeleteBar(False, Integer.MinValue)
                End If

                For i = 0 To g_DLOCount - 1
                    ' SetCurrDLO has to run before the lite break so that the m_ fields read below
                    ' describe DLO i and not the previous one.
                    SetCurrDLO(i)
                    Call DoLiteBreaksWithCorrectDloIndex(i)

                    ' DLOs with no lites across or no lites down are skipped, so CalcDiamondBars
                    ' only ever receives positive counts.
                    If m_lLitesWideA > 0 AndAlso m_lLitesHighA > 0 Then
                        ' Size is taken as an absolute difference rounded to 3 places, so the
                        ' order of the edges does not matter. For example, left 34.5 and right 10
                        ' give a width of 24.5.
                        dWidth = RndDbl(System.Math.Abs(m_dLightLeft - m_dLightRight), 3)
                        dHeight = RndDbl(System.Math.Abs(m_dLightTop - m_dLightBottom), 3)
                        CalcDiamondBars(m_lLitesWideA, m_lLitesHighA, dWidth, dHeight)
                    End If
                Next
        End Select

ExitHandler:
        Exit Sub

ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again. Otherwise the
        ' error is reported and the sub ends.
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.DrawDiamond", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        GoTo ExitHandler


    End Sub

    ''' <summary>
    ''' Chooses the lite index for a DLO that may be one of several virtual units. When element 17
    ''' of the line item's rail array is true, the index is fixed by the unit's position and type:
    ''' top door 0, bottom door 1, top non-door 2, bottom non-door 3. In every other case the parent
    ''' DLO's index is returned unchanged.
    ''' </summary>
    Private Function DloLiteIndexForVirtualDloUnits(ByVal parentAndVirtualDLOs As ParentAndVirtualDLOs, ByVal currentDloIndex As Integer) As Integer

        Dim bDLOsAreStackedOrTwoD As Boolean = False
        Dim railArray As Object()
        Dim railArrayUpperBound As Integer

        With parentAndVirtualDLOs
            railArray = g_clsLineItems.Item(g_sKeyName).RailArray
            ' A rail array with fewer than 18 elements leaves the stacked flag False, so those
            ' items always fall through to ParentDloIndex.
            railArrayUpperBound = railArray.Length - 1
            If railArrayUpperBound >= 17 Then
                bDLOsAreStackedOrTwoD = CBool(railArray(17))
            End If

            If bDLOsAreStackedOrTwoD Then
                'Bay/Bow windows have two virtual units: Top and Bottom.
                'And Bay/Bow windows have three Daylight Openings in each unit: left, middle, and right.
                'The Unit type (Top or Bottom) is independent from the Daylight Opening.

                If .IsTopDLO Then  'Then you are seeing the top unit
                    If .DloType = clsDat_TGDocs.UnitTypes.Door Then
                        Return 0
                    Else
                        Return 2
                    End If
                Else
                    If .DloType = clsDat_TGDocs.UnitTypes.Door Then
                        Return 1
                    Else
                        Return 3
                    End If
                End If
            Else
                Return .ParentDloIndex
            End If
        End With

    End Function

    ''' <summary>
    ''' These overloads fill the missing specialType or dloToUse with Nothing. Nothing means a plain
    ''' full-length bar, tested in every DLO.
    ''' </summary>
    Public Function DrawFullBar(ByVal barWork As BarWorkTypes) As Integer

        Return DrawFullBar(barWork, Nothing, Nothing)

    End Function

    Public Function DrawFullBar(ByVal barWork As BarWorkTypes, ByVal specialType As String) As Integer

        Return DrawFullBar(barWork, specialType, Nothing)

    End Function

    Public Function DrawFullBar(ByVal barWork As BarWorkTypes, ByVal dloToUse As Integer?) As Integer

        Return DrawFullBar(barWork, Nothing, dloToUse)

    End Function

    ''' <summary>
    ''' Places one horizontal or vertical bar through a point, spanning the full width or height of
    ''' each DLO that contains it. When dloToUse is given, only that DLO is tested. The return value
    ''' is the bar ID from the last CreateBarsHVA call. It is 0 when no point is obtained, the point
    ''' lies in no DLO, the bar is refused, or an error occurs.
    ''' </summary>
    Public Function DrawFullBar(ByVal barWork As BarWorkTypes, ByVal specialType As String, ByVal dloToUse As Integer?) As Integer

        On Error GoTo ErrorHandler

        Dim bResult As String()
        Dim dEdge1StartX As Double
        Dim dEdge1EndX As Double
        Dim dEdge1StartY As Double
        Dim dEdge1EndY As Double
        Dim dCurrY As Double
        Dim dBarSizeDiv2 As Double
        Dim dEdge2StartX As Double
        Dim dEdge2EndX As Double
        Dim dEdge2StartY As Double
        Dim dEdge2EndY As Double
        Dim dLeftX As Double
        Dim dLeftY As Double
        Dim bDrawBar As Boolean
        Dim bInsideDLO As Boolean
        Dim iCount As Integer
        Dim iLitePtrIndex As Integer
        Dim dMiddleTopX As Double
        Dim dMiddleTopY As Double
        Dim bGOTMousePosition As Boolean
        Dim bDrawInThisDLO As Boolean
        Dim dYMouse, dXMouse As Single
        Dim lDLOIndex As Integer
        Dim dLeftOldY As Double
        Dim lPtrTop As Integer
        Dim dMiddleBottomX As Double
        Dim dMiddleBottomY As Double

        dLeftX = 0
        dLeftY = 0
        dMiddleTopX = 0
        dMiddleTopY = 0
        dLeftOldY = 0
        bInsideDLO = False
        dEdge1StartX = 0
        dEdge1EndX = 0
        dEdge1StartY = 0
        dEdge1EndY = 0
        dEdge2StartX = 0
        dEdge2EndX = 0
        dEdge2StartY = 0
        dEdge2EndY = 0
        iCount = 0
        lPtrTop = 0
        bGOTMousePosition = False
        dMiddleBottomX = 0
        dMiddleBottomY = 0
        iLitePtrIndex = 0
        lDLOIndex = 0
        dBarSizeDiv2 = 0
        bResult = Nothing
        dCurrY = 0
        bDrawInThisDLO = False
        DrawFullBar = 0
        ' Half the current bar size, rounded to 3 places. It is used only to offset the bottom of
        ' a vertical bar when specialType is given.
        dBarSizeDiv2 = RndDbl((g_dCurrentBarSize / 2), 3)

        dXMouse = g_cTGData.MouseX
        dYMouse = g_cTGData.MouseY

        ' The branch tests the shared g_BarWork, not the barWork argument. Under BarWorkFullLH,
        ' the coordinates already in MouseX and MouseY count as the picked point. Any other mode
        ' asks GetPoint, and its Boolean result decides whether anything is drawn.
        If g_BarWork <> BarWorkTypes.BarWorkFullLH Then
            bGOTMousePosition = g_cTGData.GetPoint(dXMouse, dYMouse)
        ElseIf g_BarWork = BarWorkTypes.BarWorkFullLH Then
            bGOTMousePosition = True
        End If

        If bGOTMousePosition Then
            dLeftX = RndDbl(dXMouse, 3)
            dLeftY = RndDbl(dYMouse, 3)

            dMiddleTopX = 0
            dMiddleTopY = 0

            ' A negative index means the point lies in no DLO, so nothing is drawn and the result
            ' stays 0.
            lDLOIndex = GetDloFromPoint(dLeftX, dLeftY)

            If lDLOIndex >= 0 Then
                SetCurrDLO(lDLOIndex)

                dMiddleTopX = dLeftX - m_dLightLeft
                dMiddleTopY = dLeftY - m_dLightBottom

                ' The point's position as a fraction of the DLO's width and height. For example,
                ' with left 0, right 40 and x 10, the fraction is 0.25. These fractions let the
                ' same relative spot be found in the other DLOs below.
                dMiddleBottomX = ((dLeftX - m_dLightLeft) / (m_dLightRight - m_dLightLeft))
                dMiddleBottomY = ((dLeftY - m_dLightBottom) / (m_dLightTop - m_dLightBottom))

                ' The loop runs over every DLO, not just the one that was hit. Without dloToUse,
                ' the same click can therefore create a bar in several DLOs.
                For iCount = 0 To g_DLOData.Count - 1
                    If dloToUse Is Nothing Then
                        bDrawInThisDLO = True
                    Else
                        bDrawInThisDLO = iCount = dloToUse.Value
                    End If

                    If (bDrawInThisDLO = True) Then
                        SetCurrDLO(iCount)

                        If g_bCopyDLO Then
                            ' With g_bCopyDLO set, the saved fractions are mapped into the current
                            ' DLO. For example, a DLO from 50 to 70 with fraction 0.25 gives x =
                            ' 20 * 0.25 + 50 = 55. Without this step, the absolute point stays
                            ' where it was and fails the bounds test in other DLOs.
                            dLeftY = (m_dLightTop - m_dLightBottom) * dMiddleBottomY + m_dLightBottom
                            dLeftX = (m_dLightRight - m_dLightLeft) * dMiddleBottomX + m_dLightLeft
                        End If

                        'verify that x,y is in this DLO
                        If dLeftX > m_dLightLeft AndAlso dLeftX < m_dLightRight AndAlso dLeftY > m_dLightBottom AndAlso dLeftY < m_dLightTop Then

                            ' The bounds test above is strict, so a point lying exactly on a DLO
                            ' edge draws nothing.
                            Select Case barWork

                                Case BarWorkTypes.BarWorkHor
                                    ' ValidatePosition returns the coordinate used for the first
                                    ' edge. It reports through bInsideDLO whether the point was
                                    ' acceptable, and that flag is checked before drawing.
                                    dLeftOldY = ValidatePosition(barWork, m_dLightTop, m_dLightBottom, dLeftY, bInsideDLO)

                                    ' AdjustHorzBar may move the requested y. The second edge is
                                    ' derived from the requested y, not from this adjusted value.
                                    dEdge1StartY = AdjustHorzBar(iCount, dLeftOldY, Double.MinValue, Double.MinValue)
                                    dEdge1EndY = dEdge1StartY

                                    dEdge1StartX = m_dLightLeft
                                    dEdge1EndX = m_dLightRight

                                    ' The second edge sits one full bar width below the first. For
                                    ' example, y 30 with bar size 0.75 gives 29.25 before
                                    ' adjustment.
                                    dLeftOldY = dLeftOldY - g_dCurrentBarSize

                                    dEdge2StartY = AdjustHorzBar(iCount, dLeftOldY, Double.MinValue, Double.MinValue)
                                    dEdge2EndY = dEdge2StartY

                                    dEdge2StartX = m_dLightLeft
                                    dEdge2EndX = m_dLightRight

                                    ' All eight coordinates are rounded to 4 places before the bar
                                    ' is created, which is finer than the 3-place rounding used
                                    ' for the point.
                                    dEdge1StartX = RndDbl(dEdge1StartX, 4)
                                    dEdge1StartY = RndDbl(dEdge1StartY, 4)
                                    dEdge1EndX = RndDbl(dEdge1EndX, 4)
                                    dEdge1EndY = RndDbl(dEdge1EndY, 4)
                                    dEdge2StartX = RndDbl(dEdge2StartX, 4)
                                    dEdge2StartY = RndDbl(dEdge2StartY, 4)
                                    dEdge2EndX = RndDbl(dEdge2EndX, 4)
                                    dEdge2EndY = RndDbl(dEdge2EndY, 4)

                                    ' When the point failed validation, MsgInvalidBar decides
                                    ' whether the bar is drawn anyway. A True result here means
                                    ' "draw".
                                    If bInsideDLO = False Then
                                        bDrawBar = MsgInvalidBar()
                                    Else
                                        bDrawBar = True
                                        ' An accepted position clears any earlier bar-rule error
                                        ' code.
                                        m_BLErrorCode = 0
                                    End If

                                    If bDrawBar = True Then
                                        ' Both edges run the full DLO width, from m_dLightLeft to
                                        ' m_dLightRight. The assignment is repeated for each DLO,
                                        ' so only the last bar's ID is returned.
                                        DrawFullBar = g_cTGData.CreateBarsHVA(dEdge1StartX, dEdge1StartY, dEdge1EndX, dEdge1EndY, dEdge2StartX, dEdge2StartY, dEdge2EndX, dEdge2EndY, BarWorkTypes.BarWorkHor)
                                    End If

                                Case BarWorkTypes.BarWorkVert
                                    ' For vertical bars the x coordinate is validated against the
                                    ' left and right bounds. dLeftOldY holds an x value in this
                                    ' branch.
                                    dLeftOldY = ValidatePosition(barWork, m_dLightLeft, m_dLightRight, dLeftX, bInsideDLO)

                                    dEdge1StartX = AdjustVertBar(iCount, dLeftOldY, Double.MinValue, Double.MinValue)
                                    dEdge1EndX = dEdge1StartX

                                    ' Under an arched top, each edge's top is read from the arc at
                                    ' that edge's own x, so the two edges can end at different
                                    ' heights. This also overwrites m_dLightTop for the current
                                    ' DLO.
                                    If m_bArcTop Then
                                        'call correct group of function to get arc value
                                        lPtrTop = g_DLOData(iCount).ptr_Top
                                        m_dLightTop = ArcYPoint(lPtrTop, dEdge1EndX, True, -1)
                                    End If

                                    dEdge1StartY = m_dLightTop

                                    If String.IsNullOrEmpty(specialType) Then
                                        dEdge1EndY = m_dLightBottom
                                    Else
                                        'if there is a stacker then find the top of the bottom pane "-:79-" for example
                                        'else it is the m_dLightBottom; -: 80-" for example
                                        bResult = Split(specialType, ":")
                                        ' specialType is split on ":" and the second part is read
                                        ' with Val, which stops at the first character that is not
                                        ' part of a number, so "-:79-" gives 79. For example, with
                                        ' top 100, bottom 20 and half bar 0.375, the end y is (100
                                        ' - 20) / 2 + 79.375 = 119.375. A specialType with no ":"
                                        ' raises an error here and the function returns 0.
                                        dEdge1EndY = (dEdge1StartY - m_dLightBottom) / 2 + (Val(bResult(1)) + dBarSizeDiv2)
                                    End If

                                    ' The second vertical edge sits one bar width to the right of
                                    ' the requested x.
                                    dLeftOldY = dLeftOldY + g_dCurrentBarSize

                                    dEdge2StartX = AdjustVertBar(iCount, dLeftOldY, Double.MinValue, Double.MinValue)
                                    dEdge2EndX = dEdge2StartX

                                    If m_bArcTop Then
                                        lPtrTop = g_DLOData(iCount).ptr_Top
                                        m_dLightTop = ArcYPoint(lPtrTop, dEdge2StartX, True, -1)
                                    End If

                                    dEdge2StartY = m_dLightTop

                                    If String.IsNullOrEmpty(specialType) Then
                                        dEdge2EndY = m_dLightBottom
                                    Else
                                        ' With specialType set, both edges end at the same
                                        ' computed y and do not follow m_dLightBottom.
                                        dEdge2EndY = dEdge1EndY
                                    End If

                                    dEdge1StartX = RndDbl(dEdge1StartX, 4)
                                    dEdge1StartY = RndDbl(dEdge1StartY, 4)
                                    dEdge1EndX = RndDbl(dEdge1EndX, 4)
                                    dEdge1EndY = RndDbl(dEdge1EndY, 4)
                                    dEdge2StartX = RndDbl(dEdge2StartX, 4)
                                    dEdge2StartY = RndDbl(dEdge2StartY, 4)
                                    dEdge2EndX = RndDbl(dEdge2EndX, 4)
                                    dEdge2EndY = RndDbl(dEdge2EndY, 4)

                                    If Not bInsideDLO Then
                                        bDrawBar = MsgInvalidBar()
                                    Else
                                        bDrawBar = True
                                        m_BLErrorCode = 0
                                    End If

                                    If bDrawBar = True Then
                                        ' Same creation call as the horizontal case, tagged
                                        ' BarWorkVert, so the last DLO drawn decides the returned
                                        ' ID.
                                        DrawFullBar = g_cTGData.CreateBarsHVA(dEdge1StartX, dEdge1StartY, dEdge1EndX, dEdge1EndY, dEdge2StartX, dEdge2StartY, dEdge2EndX, dEdge2EndY, BarWorkTypes.BarWorkVert)
                                    End If
                            End Select
                        End If
                    End If
                Next
            End If
        End If

ExitHandler:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.DrawFullBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        ' After an error the result is forced to 0, even if a bar was created earlier in the loop.
        DrawFullBar = 0
        GoTo ExitHandler


    End Function


    ''' <summary>
    ''' A dlo value of -1 draws gothic bars in every DLO.
    ''' </summary>
    Private Sub DrawGothic(ByVal dloInfo() As Object)

        DrawGothic(dloInfo, -1)

    End Sub

    'gothic arc bars
    Private Sub DrawGothic(ByVal dloInfo() As Object, ByVal dlo As Integer)


        ' Draws gothic bars in one DLO or in all of them. Each DLO gets a set of horizontal border
        ' bars made through DrawFullBar, then arcs from DrawGothicArc, then segments from
        ' DrawBarSegment, all built from the arrays that CalcGothicSegments fills. dloInfo(0)
        ' selects clearing, and dloInfo(1) and dloInfo(2) give the lite counts across and down.
        On Error GoTo ErrorHandler

        Dim aStruc(,) As Double
        Dim lBarID As Integer
        Dim dSqr As Double
        Dim lHowManyHigh As Integer
        Dim dShape As Double
        Dim dHeight As Double
        Dim x As Integer
        Dim i As Integer
        Dim iCount As Integer
        Dim iY As Integer
        Dim dWidth As Double
        Dim bDrawDLO As Boolean
        Dim aSegArry(,) As Double
        Dim dFirstY As Double
        Dim dHieght As Double
        Dim dLength As Double
        Dim dCenterX As Double
        Dim dNextY As Double
        Dim lHowManyWide As Integer

        lHowManyWide = 0
        lHowManyHigh = 0
        dCenterX = 0
        dNextY = 0
        dWidth = 0
        dHeight = 0

        'clear the current mesh array
        ReDim aStruc(1, -1)
        ' Both arrays start empty, with an upper bound of -1 in the second dimension, before
        ' CalcGothicSegments fills them.
        ReDim aSegArry(1, -1)

        iY = 0
        x = 0
        iCount = 0
        i = 0
        dSqr = 0
        dShape = 0
        dLength = 0
        dFirstY = 0
        dHieght = 0
        lBarID = 0
        bDrawDLO = False


        ' Clearing happens before the count check, so a clear request with zero lites still
        ' removes all bars.
        If CInt(dloInfo(0)) Then
            g_cTGData.SelectAllBars()
            g_cTGData.DeleteBar(False, Integer.MinValue)
        End If

        'get panel counts
        lHowManyWide = CInt(dloInfo(1))
        ' Counts are read as given. If either is zero or negative, the sub exits at once and no
        ' bars are drawn.
        lHowManyHigh = CInt(dloInfo(2))

        'if no panels then just exit the sub
        If lHowManyWide <= 0 OrElse lHowManyHigh <= 0 Then Exit Sub

        'Get the current Bar Size and cut in half for the working bar size
        dSqr = RndDbl((g_dCurrentBarSize / 2), 3)

        ' Round-topped window types hand off to their own routines and skip the per-DLO loop
        ' entirely.
        Select Case g_WinType
            Case WindowTypes.FullRnd
                DrawGothic_FullRnd()
                Exit Sub

            Case WindowTypes.HalfRnd
                DrawGothic_HalfRnd()
                Exit Sub

            Case WindowTypes.ExtHalfRnd
                DrawGothic_ExtHalfRnd()
                Exit Sub

            ' Only the window types listed here get gothic bars from the per-DLO loop. Every other
            ' type falls to Case Else and draws nothing.
            Case CType(1, WindowTypes) To CType(13, WindowTypes), CType(137, WindowTypes), CType(16, WindowTypes) To CType(20, WindowTypes), CType(135, WindowTypes) To CType(136, WindowTypes), CType(49, WindowTypes) To CType(83, WindowTypes), CType(700, WindowTypes), CType(702, WindowTypes), CType(721, WindowTypes)

                'loop through each DLO and break its lites if needed with one of the break lite functions
                For iY = 0 To g_DLOCount - 1
                    'decides if we are drawing just one dlo or multiple dlos
                    If dlo = -1 Then
                        bDrawDLO = True
                    Else
                        bDrawDLO = (iY = dlo)
                    End If

                    'see if we should draw the bars in this dlo.
                    If bDrawDLO Then
                        'if so then set the currdlo
                        SetCurrDLO(iY)

                        'then break the lites into glass and bar areas if there is any such lites
                        DoLiteBreaksWithCorrectDloIndex(iY)

                        'then, see if we have these lites.
                        If m_drawLitesInCurrentDLO = False Then
                            'no lites in this DLO, go on with the next one
                        Else
                            If lHowManyWide < 1 Then lHowManyWide = m_lLitesWideA
                            If lHowManyHigh < 1 Then lHowManyHigh = m_lLitesHighA

                            'get dimension values
                            dWidth = System.Math.Abs(m_dLightLeft - m_dLightRight)
                            ' The width and height are left unrounded here, unlike in DrawDiamond.
                            dHeight = System.Math.Abs(m_dLightTop - m_dLightBottom)

                            ' CalcGothicSegments fills aStruc with arc rows and aSegArry with
                            ' segment rows. Every later step reads those two arrays.
                            CalcGothicSegments(lHowManyWide, lHowManyHigh, dHeight, dWidth, aStruc, aSegArry)

                            'draw the bars depending on the type and shape of the bars drawn.
                            If dWidth > dHeight Then
                                ' dShape is the long side divided by the short side, so it is
                                ' always at least 1. For example, a 30 by 60 DLO gives 2.
                                dShape = dWidth / dHeight
                            ElseIf dWidth < dHeight Then
                                dShape = dHeight / dWidth
                            ElseIf dWidth = dHeight Then
                                dShape = 1
                            End If

                            ' This mode makes DrawFullBar use the MouseX and MouseY set below,
                            ' without asking the user for a point.
                            g_BarWork = BarWorkTypes.BarWorkFullLH

                            ' The first border bar's height comes from the larger of the first
                            ' segment's two y values.
                            If aSegArry(0, 1) > aSegArry(0, 3) Then
                                dFirstY = aSegArry(0, 1)
                            Else
                                dFirstY = aSegArry(0, 3)
                            End If

                            'this is the bottom the bars will be drawn to.
                            dLength = m_dLightBottom
                            'this is the inc in y that a bar will be drawn from.
                            dHieght = dFirstY - dLength
                            If (lHowManyHigh - 1) <= 0 Then
                                dHieght = 0
                            Else
                                ' The border bars are spaced evenly between the DLO bottom and
                                ' dFirstY. For example, bottom 10, dFirstY 70 and 4 lites down
                                ' give a spacing of 20. With a single lite down the spacing is 0
                                ' and the loop below does not run.
                                dHieght = dHieght / (lHowManyHigh - 1)
                            End If

                            'this x coord will not be changing for any of the bars
                            dCenterX = (m_dLightRight + m_dLightLeft) * 0.5

                            'draw the border bars
                            For i = 1 To lHowManyHigh - 1
                                ' Bar i sits at bottom + spacing * i, lowered by half a bar and
                                ' snapped. Continuing the example, the bars are requested at 30,
                                ' 50 and 70, each minus half the bar size.
                                dNextY = dLength + dHieght * i
                                dNextY = dNextY - dSqr
                                dNextY = SnapCoords(dNextY)
                                g_cTGData.MouseX = dCenterX
                                g_cTGData.MouseY = dNextY
                                ' Passing iY keeps DrawFullBar from placing the same border bar in
                                ' the other DLOs.
                                lBarID = DrawFullBar(BarWorkTypes.BarWorkHor, New Integer?(iY))
                                ' Each new bar is deselected at once, so later steps do not act on
                                ' it.
                                g_cTGData.DeselectBar(lBarID)
                            Next i

                            'change the barwork for the arcs
                            g_BarWork = BarWorkTypes.BarWorkGsicArcStckr

                            For x = 0 To UBound(aStruc)
                                ' Each row of aStruc supplies four values to one DrawGothicArc
                                ' call, together with the lite count, the DLO index and the shape
                                ' ratio.
                                DrawGothicArc(lHowManyHigh, aStruc(x, 0), aStruc(x, 1), aStruc(x, 2), aStruc(x, 3), iY, dShape)
                            Next x

                            For iCount = 0 To UBound(aSegArry)
                                ' Each segment row's column 0 is lowered by half a bar before
                                ' being passed on, with columns 1 and 3 as the other two values
                                ' and 4 as the last argument.
                                DrawBarSegment(aSegArry(iCount, 1), aSegArry(iCount, 3), aSegArry(iCount, 0) - dSqr, 4)
                            Next iCount

                        End If

                    End If

                Next

            Case Else

        End Select

ExitHandler:
        Exit Sub

ErrorHandler:
        ' As elsewhere, ErrMustStop can send control back to the failing statement. Otherwise the
        ' error is logged and the sub ends.
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.DrawGothic", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        GoTo ExitHandler

    End Sub

    ''' <summary>
    ''' Finds where topLine and btmLine cross the DLO's boundary lines, arcs, circles and ellipses,
    ''' and makes one bar of type 7 between the two pairs of crossings. Returns -1 when either line
    ''' crosses fewer than two times.
    ''' </summary>
    Private Function DrawOffsetBars(ByVal dloIndex As Integer, ByVal topLine As DxfEntity,
                                    ByVal btmLine As DxfEntity) As Integer

        On Error GoTo ErrorHandler

        Dim topOfBarX As Double
        Dim botOfBarX As Double
        Dim topOfBarY As Double
        Dim botOfBarY As Double
        Dim listOfIntersection2 As List(Of Point3D)
        Dim barTopX As Double
        Dim barBottomX As Double
        Dim barTopY As Double
        Dim barBottomY As Double
        Dim iIndex As Integer
        Dim barID As Integer
        Dim intersectionEntity As DxfEntity
        Dim iPtrIndex() As Integer
        Dim listOfIntersection As List(Of Point3D)

        barID = 0

        listOfIntersection = New List(Of Point3D)
        listOfIntersection2 = New List(Of Point3D)
        intersectionEntity = Nothing

        ' FillDLOArray supplies eight entity pointers for the DLO's boundary. Invalid pointers are
        ' skipped.
        iPtrIndex = FillDLOArray(dloIndex)

        ' The scan stops once two crossings are found. If the line crosses more than two boundary
        ' pieces, the order of the pointer array decides which two are used.
        For iIndex = 0 To 7
            If ValidPointer(iPtrIndex(iIndex)) Then

                intersectionEntity = g_oDXFReader.Entities(iPtrIndex(iIndex))

                Select Case intersectionEntity.EntityType
                    Case "LINE"
                        ' A line-to-line crossing counts only if it lies on the boundary segment
                        ' itself, not on its extension.
                        Using intersection As DxfPoint = GetIntersectionOf2Lines(intersectionEntity, topLine)
                            If intersection IsNot Nothing Then
                                If IsPartOfLine(intersectionEntity, intersection.Position.X,
                                                intersection.Position.Y) Then
                                    listOfIntersection.Add(intersection.Position)
                                End If
                            End If
                        End Using

                        If listOfIntersection.Count = 2 Then
                            Exit For
                        End If

                    Case "ARC", "CIRCLE"
                        ' The arc or circle helper returns a LINE whose two ends are the two
                        ' crossing points, or a single point. Each candidate is kept only if it
                        ' lies on the arc itself.
                        Using obj As DxfEntity = GetIntersectionOfArcAndLine(intersectionEntity, topLine)
                            If obj IsNot Nothing Then
                                If obj.EntityType = "LINE" Then
                                    ' A single arc can add two points in one pass, so it alone can
                                    ' satisfy the count check below.
                                    Dim objIntersection As DxfLine = obj

                                    If IsPartOfArc(intersectionEntity, objIntersection.Start.X, objIntersection.Start.Y) Then
                                        listOfIntersection.Add(objIntersection.Start)
                                    End If

                                    If IsPartOfArc(intersectionEntity, objIntersection.End.X, objIntersection.End.Y) Then
                                        listOfIntersection.Add(objIntersection.End)
                                    End If

                                    objIntersection = Nothing
                                Else
                                    Dim objIntersection As DxfPoint = obj
                                    If IsPartOfArc(intersectionEntity, objIntersection.Position.X, objIntersection.Position.Y) Then
                                        listOfIntersection.Add(objIntersection.Position)
                                    End If
                                    objIntersection = Nothing
                                End If
                            End If
                        End Using

                        If listOfIntersection.Count = 2 Then
                            Exit For
                        End If
                    Case "ELLIPSE"

                        ' Ellipses follow the same pattern as arcs, but use the ellipse helper and
                        ' membership test.
                        Using obj As DxfEntity = GetIntersectionOfEllipseAndLine(intersectionEntity, topLine)
                            If obj IsNot Nothing Then
                                If obj.EntityType = "LINE" Then
                                    Dim objIntersection As DxfLine = obj
                                    If IsPartOfEllipse(intersectionEntity, objIntersection.Start.X, objIntersection.Start.Y) Then
                                        listOfIntersection.Add(objIntersection.Start)
                                    End If

                                    If IsPartOfEllipse(intersectionEntity, objIntersection.End.X, objIntersection.End.Y) Then
                                        listOfIntersection.Add(objIntersection.End)
                                    End If
                                    objIntersection = Nothing
                                Else
                                    Dim objIntersection As DxfPoint = obj
                                    If IsPartOfEllipse(intersectionEntity, objIntersection.Position.X, objIntersection.Position.Y) Then
                                        listOfIntersection.Add(objIntersection.Position)
                                    End If
                                    objIntersection = Nothing
                                End If
                            End If
                        End Using

                        If listOfIntersection.Count = 2 Then
                            Exit For
                        End If
                End Select
            End If

        Next

        ' Fewer than two crossings with the top line means no bar is made.
        If listOfIntersection.Count < 2 Then
            Return -1
        End If

        ' By this point there are at least two crossings, so both points are always filled.
        If listOfIntersection.Count > 0 Then
            topOfBarX = listOfIntersection(0).X
            topOfBarY = listOfIntersection(0).Y
        End If

        If listOfIntersection.Count > 1 Then
            botOfBarX = listOfIntersection(1).X
            botOfBarY = listOfIntersection(1).Y
        End If

        ' The crossings are ordered left to right by x, and each y moves with its x.
        If topOfBarX > botOfBarX Then
            'set the left most dloArray() value to be the barTop
            Call SwapValue(topOfBarX, botOfBarX)
            Call SwapValue(topOfBarY, botOfBarY)
        End If

        ' Same scan as above, run again for the bottom line. The two crossing lists are kept
        ' separate.
        For iIndex = 0 To 7
            If ValidPointer(iPtrIndex(iIndex)) Then
                intersectionEntity = g_oDXFReader.Entities(iPtrIndex(iIndex))

                Select Case intersectionEntity.EntityType
                    Case "LINE"
                        Using intersection As DxfPoint = GetIntersectionOf2Lines(intersectionEntity, btmLine)
                            If intersection IsNot Nothing Then
                                If IsPartOfLine(intersectionEntity, intersection.Position.X, intersection.Position.Y) Then
                                    listOfIntersection2.Add(intersection.Position)
                                End If
                            End If
                        End Using

                        If listOfIntersection2.Count = 2 Then
                            Exit For
                        End If

                    Case "ARC", "CIRCLE"
                        Using obj As DxfEntity = GetIntersectionOfArcAndLine(intersectionEntity, btmLine)
                            If obj IsNot Nothing Then
                                If obj.EntityType = "LINE" Then
                                    Dim objIntersection As DxfLine = obj

                                    If IsPartOfArc(intersectionEntity, objIntersection.Start.X, objIntersection.Start.Y) Then
                                        listOfIntersection2.Add(objIntersection.Start)
                                    End If

                                    If IsPartOfArc(intersectionEntity, objIntersection.End.X, objIntersection.End.Y) Then
                                        listOfIntersection2.Add(objIntersection.End)
                                    End If
                                    objIntersection = Nothing
                                Else
                                    Dim objIntersection As DxfPoint = obj
                                    If IsPartOfArc(intersectionEntity, objIntersection.Position.X, objIntersection.Position.Y) Then
                                        listOfIntersection2.Add(objIntersection.Position)
                                    End If
                                    objIntersection = Nothing
                                End If
                            End If
                        End Using

                        If listOfIntersection2.Count = 2 Then
                            Exit For
                        End If
                    Case "ELLIPSE"

                        Using obj As DxfEntity = GetIntersectionOfEllipseAndLine(intersectionEntity, btmLine)
                            If obj IsNot Nothing Then
                                If obj.EntityType = "LINE" Then
                                    Dim objIntersection As DxfLine = obj
                                    If IsPartOfEllipse(intersectionEntity, objIntersection.Start.X, objIntersection.Start.Y) Then
                                        listOfIntersection2.Add(objIntersection.Start)
                                    End If

                                    If IsPartOfEllipse(intersectionEntity, objIntersection.End.X, objIntersection.End.Y) Then
                                        listOfIntersection2.Add(objIntersection.End)
                                    End If
                                    objIntersection = Nothing
                                Else
                                    Dim objIntersection As DxfPoint = obj
                                    If IsPartOfEllipse(intersectionEntity, objIntersection.Position.X, objIntersection.Position.Y) Then
                                        listOfIntersection2.Add(objIntersection.Position)
                                    End If
                                    objIntersection = Nothing
                                End If
                            End If
                        End Using

                        If listOfIntersection2.Count = 2 Then
                            Exit For
                        End If
                End Select
            End If
        Next

        ' The bar is abandoned if the bottom line also crosses fewer than two times. Any crossings
        ' already found for the top line are discarded.
        If listOfIntersection2.Count < 2 Then
            Return -1
        End If

        If listOfIntersection2.Count > 0 Then
            barTopX = listOfIntersection2(0).X
            barTopY = listOfIntersection2(0).Y
        End If

        If listOfIntersection2.Count > 1 Then
            barBottomX = listOfIntersection2(1).X
            barBottomY = listOfIntersection2(1).Y
        End If

        ' The bottom line's crossings are ordered left to right as well, so the two edges pass to
        ' CreateBarsHVA in matching order.
        If barTopX > barBottomX Then
            'set the left most dloArray() value to be the barTop
            Call SwapValue(barTopX, barBottomX)
            Call SwapValue(barTopY, barBottomY)
        End If

        ' The top line's two crossings form the first edge and the bottom line's two form the
        ' second. The new bar's ID is returned directly, so the handler below runs only after an
        ' error.
        Return g_cTGData.CreateBarsHVA(topOfBarX, topOfBarY, botOfBarX, botOfBarY, barTopX, barTopY,
                                       barBottomX, barBottomY, CType(7, BarWorkTypes))

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.DrawOffsetBars", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        ' Any runtime error makes the function return -1, the same value used when there are too
        ' few crossings.
        Return -1

    End Function

    ''' <summary>
    ''' Both overloads forward to the four-argument DrawPrairie with True for the last two
    ''' arguments. This one passes Nothing as the DLO.
    ''' </summary>
    Private Sub DrawPrairie(ByVal dloInfo() As Object)

        DrawPrairie(dloInfo, Nothing, True, True)

    End Sub

    Private Sub DrawPrairie(ByVal dloInfo() As Object, ByVal dlo As Integer?)

        ' Passes the given DLO through unchanged, with the same two True arguments.
        DrawPrairie(dloInfo, dlo, True, True)

    End Sub

End Class
