' Splits a bar into pieces at the bars that cross it, recentres a bar inside the light that holds
' its centre, and builds the diagonal grids used for diamond and gothic patterns. Breaking and
' centring work from the shared drawing data: they read a bar's type and geometry from g_cTGData
' and the entity list of g_oDXFReader, derive new corner points, ask g_cTGData to create the
' replacement bars, then delete the original. BreakBar relies on CreateTempLines to turn each bar
' into two helper lines whose intersections mark the cut points. The diamond and gothic
' calculators place every point relative to the current light's edges in m_dLightLeft,
' m_dLightBottom and their partners, so those must describe the intended light before they run.
' Each method traps errors with ErrMustStop, which can retry the failing line, and otherwise
' reports through ErrorIn.
Imports EltaVex.Attributer.Common
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31
Imports WW.Cad.Model.Entities

Partial Friend Class clsBus_BarRules

    Public ReadOnly Property BLErrorCode() As Integer
        Get
            BLErrorCode = m_BLErrorCode
            ' Reading the code clears it, so a second read returns 0 until a new error is stored;
            ' BLErrorDesc keeps its text after being read.
            m_BLErrorCode = 0
        End Get
    End Property

    Public ReadOnly Property BLErrorDesc() As String
        Get
            BLErrorDesc = m_BLErrorDesc
        End Get
    End Property


    ''' <summary>
    ''' Cuts the bar at barIndex into separate pieces between the bars listed by ReturnBarArray,
    ''' then deletes the original. Each column of vTempLine holds one point on each of the bar's two
    ''' helper lines: rows 0 and 1 for the line at nBtmIdx, rows 2 and 3 for the line at nTopIdx.
    ''' </summary>
    Public Sub BreakBar(ByVal barIndex As Integer)
        On Error GoTo ErrSection
        Dim x1 As Double, x2 As Double, y1 As Double, y2 As Double
        Dim vBarData As Integer()
        Dim vVTemp As Integer()
        Dim vTemp As Integer(,)
        Dim vHTemp As Integer(,)
        Dim vTempLine As Double(,)
        Dim col As Integer
        Dim vTmpPnt As Integer
        Dim nTmpPntCnt As Integer
        Dim nHWidePnt As Integer
        Dim nVWidePnt As Integer
        Dim nXAddr As Integer
        Dim nYAddr As Integer
        Dim nBtmIdx As Integer
        Dim nTopIdx As Integer
        Dim barType As Integer
        Dim cutPnt1 As Double
        Dim createHT As BarWorkTypes
        Dim x1t As Double, x2t As Double, y1t As Double, y2t As Double, x3t As Double, x4t As Double, y3t As Double, y4t As Double

        barType = 0
        cutPnt1 = 0
        nBtmIdx = 0
        nTopIdx = 0
        nXAddr = 0
        nYAddr = 0
        nVWidePnt = 0
        col = 0
        nTmpPntCnt = 0
        nHWidePnt = 0

        barType = g_cTGData.GetBarType(barIndex)
        Select Case barType
            ' createHT is the type given to every new piece; both types of a pair map to one type,
            ' so a wtType1 bar is rebuilt from wtType3 pieces, and wtType3 from wtType3.
            Case BarWorkTypes.wtType1, BarWorkTypes.wtType3 : createHT = BarWorkTypes.wtType3
            Case BarWorkTypes.wtType2, BarWorkTypes.wtType4 : createHT = BarWorkTypes.wtType4
            Case BarWorkTypes.wtType7, BarWorkTypes.wtType8 : createHT = BarWorkTypes.wtType8
            Case BarWorkTypes.wtType5, BarWorkTypes.wtType6 : createHT = BarWorkTypes.wtType6
        End Select

        ' A zero type means there is nothing to break; createHT is not used in that case.
        If barType = 0 Then Exit Sub

        vBarData = g_cTGData.ReturnBarArray(barIndex, barType)
        If vBarData IsNot Nothing Then

            ReDim vVTemp(0)
            vVTemp(0) = barIndex
            ' Helper lines are built for the bar itself (one column) and for each crossing bar
            ' (one column each); rows 0 and 1 of each column hold the entity indices of its two
            ' lines.
            vTemp = CreateTempLines(vVTemp)
            vHTemp = CreateTempLines(vBarData)

            nBtmIdx = vTemp(0, 0)
            nTopIdx = vTemp(1, 0)

            ' One pass of the loop below per crossing bar.
            nVWidePnt = UBound(vHTemp, 2)

            For col = 0 To nVWidePnt
                nXAddr = vHTemp(0, col)
                nYAddr = vHTemp(1, col)
                Select Case barType
                    Case BarWorkTypes.wtType1, BarWorkTypes.wtType3
                        x1 = GetEntityInfoDouble(nXAddr, EntityInfoTypes.EnityStartPosX)
                        x2 = GetEntityInfoDouble(nYAddr, EntityInfoTypes.EntityEndPosX)
                    Case BarWorkTypes.wtType2, BarWorkTypes.wtType4
                        y1 = GetEntityInfoDouble(nXAddr, EntityInfoTypes.EntityStartPosY)
                        y2 = GetEntityInfoDouble(nYAddr, EntityInfoTypes.EntityEndPosY)
                End Select

                ' ReDim Preserve can only grow the last dimension, so columns are the second
                ' index; new columns start as zeros, so a missing intersection leaves (0,0) in
                ' that column.
                ReDim Preserve vTempLine(3, nHWidePnt)

                ' Each edge line of the crossing bar is intersected with both helper lines of the
                ' bar being broken, giving the two points where that edge crosses it; the
                ' intersection object is disposed once its position is copied.
                Using cutPnt = GetIntersectionOf2Lines(g_oDXFReader.Entities(nBtmIdx), g_oDXFReader.Entities(nXAddr))
                    If cutPnt IsNot Nothing Then
                        vTempLine(0, nHWidePnt) = cutPnt.Position.X
                        vTempLine(1, nHWidePnt) = cutPnt.Position.Y
                    End If
                End Using
                Using cutPnt = GetIntersectionOf2Lines(g_oDXFReader.Entities(nTopIdx), g_oDXFReader.Entities(nXAddr))
                    If cutPnt IsNot Nothing Then
                        vTempLine(2, nHWidePnt) = cutPnt.Position.X
                        vTempLine(3, nHWidePnt) = cutPnt.Position.Y
                    End If
                End Using
                ' Two columns per crossing bar: the first for its row-0 edge line, the second for
                ' its row-1 edge line.
                nHWidePnt += 1
                ReDim Preserve vTempLine(3, nHWidePnt)

                Using cutPnt = GetIntersectionOf2Lines(g_oDXFReader.Entities(nBtmIdx), g_oDXFReader.Entities(nYAddr))
                    If cutPnt IsNot Nothing Then
                        vTempLine(0, nHWidePnt) = cutPnt.Position.X
                        vTempLine(1, nHWidePnt) = cutPnt.Position.Y
                    End If
                End Using
                Using cutPnt = GetIntersectionOf2Lines(g_oDXFReader.Entities(nTopIdx), g_oDXFReader.Entities(nYAddr))
                    If cutPnt IsNot Nothing Then
                        vTempLine(2, nHWidePnt) = cutPnt.Position.X
                        vTempLine(3, nHWidePnt) = cutPnt.Position.Y
                    End If
                End Using
                nHWidePnt += 1
            Next

            ' The start and end points of the bar's own helper lines become the outer bounds, so
            ' the pieces reach the original ends; with n crossing bars there are now 2n+2 columns.
            With GetLineEntity(nBtmIdx)
                x1 = .Start.X
                y1 = .Start.Y
            End With

            With GetLineEntity(nTopIdx)
                x2 = .Start.X
                y2 = .Start.Y
            End With

            ReDim Preserve vTempLine(3, nHWidePnt)
            vTempLine(0, nHWidePnt) = x1
            vTempLine(1, nHWidePnt) = y1
            vTempLine(2, nHWidePnt) = x2
            vTempLine(3, nHWidePnt) = y2

            nHWidePnt = nHWidePnt + 1
            With GetLineEntity(nBtmIdx)
                x1 = .End.X
                y1 = .End.Y
            End With
            With GetLineEntity(nTopIdx)
                x2 = .End.X
                y2 = .End.Y
            End With
            ReDim Preserve vTempLine(3, nHWidePnt)
            vTempLine(0, nHWidePnt) = x1
            vTempLine(1, nHWidePnt) = y1
            vTempLine(2, nHWidePnt) = x2
            vTempLine(3, nHWidePnt) = y2

            nTmpPntCnt = UBound(vTempLine, 2)
            Select Case barType
                Case BarWorkTypes.wtType1, BarWorkTypes.wtType3, BarWorkTypes.wtType7, BarWorkTypes.wtType8
                    ' Columns go to the horizontal or vertical sort by type family; the pairing
                    ' below takes consecutive columns, so it depends on the order this sort
                    ' leaves.
                    modTGLineUtils.SortHLines(vTempLine)
                Case BarWorkTypes.wtType2, BarWorkTypes.wtType4, BarWorkTypes.wtType5, BarWorkTypes.wtType6
                    modTGLineUtils.SortVLines(vTempLine)
            End Select

            g_cTGData.DeleteBar(False, -1)

            ' The column count 2n+2 is even, so the upper bound is odd and reading column
            ' vTmpPnt+1 on even steps never passes the end.
            nTmpPntCnt = UBound(vTempLine, 2)

            nHWidePnt = 0
            ' Each even column and the next one bound one piece, two corners on each helper line.
            ' Example with one crossing bar and columns ordered start, edge A, edge B, end: pieces
            ' are start to A and B to end, leaving the crossing bar's width uncovered.
            For vTmpPnt = 0 To nTmpPntCnt Step 2
                x1t = vTempLine(0, vTmpPnt)
                y1t = vTempLine(1, vTmpPnt)
                x2t = vTempLine(2, vTmpPnt)
                y2t = vTempLine(3, vTmpPnt)
                x3t = vTempLine(0, vTmpPnt + 1)
                y3t = vTempLine(1, vTmpPnt + 1)
                x4t = vTempLine(2, vTmpPnt + 1)
                y4t = vTempLine(3, vTmpPnt + 1)

                Select Case barType
                    Case BarWorkTypes.wtType1, BarWorkTypes.wtType3
                        cutPnt1 = (y1t + y2t) * 0.5
                    Case BarWorkTypes.wtType2, BarWorkTypes.wtType4
                        cutPnt1 = (x1t + x2t) * 0.5
                End Select

                g_cTGData.CreateBarsHVA(x1t, y1t, x2t, y2t, x3t, y3t, x4t, y4t, createHT)
            Next

            ' The original is deleted only after its pieces exist; g_BarWork is then set to
            ' wtType20 for every nonzero type, even when ReturnBarArray returned Nothing.
            g_cTGData.DeleteBar(False, barIndex)
        End If

        g_BarWork = BarWorkTypes.wtType20

        Exit Sub

' ErrMustStop chooses between retrying the failing statement with Resume and reporting through
' ErrorIn; after a report the Sub ends, keeping any bars already created or deleted.
ErrSection:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.BreakBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Lays a lattice of diagonals across the current light: the width is cut into wide equal parts
    ''' and the height into high equal parts, each diagonal joins division points on two edges, and
    ''' 2*(wide+high-1) bars go to DoOffsetBars as wtType7. vSegment rows 1 to 4 hold x1, y1, x2, y2
    ''' of each diagonal.
    ''' </summary>
    Private Sub CalcDiamondBars(ByVal wide As Integer, ByVal high As Integer, ByVal xWidth As Double, ByVal yHeight As Double)
        On Error GoTo ErrSection

        Dim vWidePtr As Double()
        Dim vHighPtr As Double()
        Dim vSegment As Double(,)

        Dim h As Integer
        Dim LeftPtSetBack As Integer
        Dim RightPtSetBack As Integer
        Dim BarSegmentCnt As Integer
        Dim dx1 As Double
        Dim dStep As Double
        Dim dStep2 As Double
        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim BreakSoftware As Boolean
        Dim BarVCnt As Integer

        dStep = 0
        dStep2 = 0
        dx1 = 0
        x1 = 0
        y1 = 0
        x2 = 0
        y2 = 0
        BreakSoftware = False
        BarVCnt = 0

        ' Both counts are divisors below, so a zero count exits before any division.
        If high = 0 Or wide = 0 Then Exit Sub

        ' dx1 serves as a y coordinate throughout: first the light's bottom, later each diagonal's
        ' start y.
        dx1 = m_dLightBottom
        x1 = m_dLightLeft

        ReDim vHighPtr(high)
        ReDim vWidePtr(wide)

        vHighPtr(0) = 0
        vWidePtr(0) = 0

        vHighPtr(high) = yHeight
        vWidePtr(wide) = xWidth

        ' Example: yHeight 10 and high 2 give vHighPtr 0, 5, 10; the last entry is set directly,
        ' so rounding in the running sum cannot shift the far edge.
        dStep = yHeight / high
        For h = 1 To high - 1
            vHighPtr(h) = vHighPtr(h - 1) + dStep
        Next

        dStep2 = xWidth / wide
        For h = 1 To wide - 1
            vWidePtr(h) = vWidePtr(h - 1) + dStep2
        Next

        ' Worked case wide 2, high 1, xWidth 20, yHeight 10, light corner (L,B): BarVCnt is 4; bar
        ' 0 runs (L+10,B) to (L,B+10), bar 1 (L+20,B) to (L+10,B+10), bar 2 (L+10,B+10) to (L,B),
        ' bar 3 (L+20,B+10) to (L+10,B), two crossing pairs.
        BarVCnt = 2 * (wide + high - 1)
        ReDim vSegment(4, BarVCnt - 1)
        ' When the light has at least as many width parts as height parts, one diagonal starts at
        ' each bottom division (index h) and one at each top division (index h+wide); those beyond
        ' the left edge's divisions end on the opposite horizontal edge instead.
        If wide >= high Then
            For h = 0 To wide - 1
                vSegment(1, h) = vWidePtr(h + 1) + x1
                vSegment(2, h) = dx1

                vSegment(1, h + wide) = vWidePtr(h + 1) + x1
                vSegment(2, h + wide) = yHeight + dx1

                If h <= high - 1 Then
                    vSegment(3, h) = x1
                    vSegment(4, h) = vHighPtr(h + 1) + dx1

                    vSegment(3, h + wide) = x1
                    vSegment(4, h + wide) = vHighPtr(high - 1 - h) + dx1
                Else
                    ' RightPtSetBack counts the diagonals that no longer fit on the left edge,
                    ' stepping their end along the width; it starts at 0 and keeps counting in the
                    ' next loop.
                    RightPtSetBack = RightPtSetBack + 1
                    vSegment(3, h) = vWidePtr(RightPtSetBack) + x1
                    vSegment(4, h) = yHeight + dx1

                    vSegment(3, h + wide) = vWidePtr(RightPtSetBack) + x1
                    vSegment(4, h + wide) = dx1
                End If
            Next

            ' The remaining diagonals start on the right edge at interior height divisions and
            ' fill indices 2*wide to BarVCnt-1 from both ends, so every column of vSegment is set
            ' exactly once.
            LeftPtSetBack = wide * 2 - 1
            For h = 1 To high - 1
                vSegment(1, h + LeftPtSetBack) = xWidth + x1
                vSegment(2, h + LeftPtSetBack) = vHighPtr(h) + dx1

                vSegment(1, BarVCnt - h) = xWidth + x1
                vSegment(2, BarVCnt - h) = vHighPtr(h) + dx1

                RightPtSetBack = RightPtSetBack + 1
                vSegment(3, h + LeftPtSetBack) = vWidePtr(wide - h) + x1
                vSegment(4, h + LeftPtSetBack) = dx1

                vSegment(3, BarVCnt - h) = vWidePtr(RightPtSetBack) + x1
                vSegment(4, BarVCnt - h) = yHeight + dx1
            Next

        ElseIf wide < high Then
            ' The taller case swaps the roles of x and y: diagonals start at every height division
            ' on the left and right edges, then at interior width divisions on the top edge.
            For h = 0 To high - 1
                vSegment(2, h) = vHighPtr(h + 1) + dx1
                vSegment(1, h) = x1

                vSegment(2, h + high) = vHighPtr(h + 1) + dx1
                vSegment(1, h + high) = xWidth + x1

                If h <= wide - 1 Then
                    vSegment(4, h) = dx1
                    vSegment(3, h) = vWidePtr(h + 1) + x1

                    vSegment(4, h + high) = dx1
                    vSegment(3, h + high) = vWidePtr(wide - 1 - h) + x1
                Else
                    RightPtSetBack = RightPtSetBack + 1
                    vSegment(4, h) = vHighPtr(RightPtSetBack) + dx1
                    vSegment(3, h) = xWidth + x1

                    vSegment(4, h + high) = vHighPtr(RightPtSetBack) + dx1
                    vSegment(3, h + high) = x1
                End If
            Next

            LeftPtSetBack = high * 2 - 1
            For h = 1 To wide - 1 'Skip the First and Last point
                vSegment(2, h + LeftPtSetBack) = yHeight + dx1
                vSegment(1, h + LeftPtSetBack) = vWidePtr(h) + x1

                vSegment(2, BarVCnt - h) = yHeight + dx1
                vSegment(1, BarVCnt - h) = vWidePtr(h) + x1

                RightPtSetBack = RightPtSetBack + 1
                vSegment(4, h + LeftPtSetBack) = vHighPtr(high - h) + dx1
                vSegment(3, h + LeftPtSetBack) = 0 + x1

                vSegment(4, BarVCnt - h) = vHighPtr(RightPtSetBack) + dx1
                vSegment(3, BarVCnt - h) = xWidth + x1
            Next
        End If

        ' Endpoints that CompareLE or CompareGE place at or beyond a light edge, with a 0.05
        ' tolerance, are moved onto that edge, so rounding in the step sums cannot leave a bar end
        ' just outside or short of the light.
        For h = 0 To BarVCnt - 1
            x1 = vSegment(1, h)
            dx1 = vSegment(2, h)
            x2 = vSegment(3, h)
            y2 = vSegment(4, h)
            If CompareLE(x1, m_dLightLeft, 0.05) Then x1 = m_dLightLeft
            If CompareGE(x1, m_dLightRight, 0.05) Then x1 = m_dLightRight
            If CompareLE(dx1, m_dLightBottom, 0.05) Then dx1 = m_dLightBottom
            If CompareGE(dx1, m_dLightTop, 0.05) Then dx1 = m_dLightTop
            If CompareLE(x2, m_dLightLeft, 0.05) Then x2 = m_dLightLeft
            If CompareGE(x2, m_dLightRight, 0.05) Then x2 = m_dLightRight
            If CompareLE(y2, m_dLightBottom, 0.05) Then y2 = m_dLightBottom
            If CompareGE(y2, m_dLightTop, 0.05) Then y2 = m_dLightTop

            ' Each diagonal goes to DoOffsetBars as a two-row array of start and end point, typed
            ' wtType7.
            DoOffsetBars({
                             {x1, dx1},
                             {x2, y2}
                         }, BarWorkTypes.wtType7)
        Next

        Exit Sub

ErrSection:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.CalcDiamondBars", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Computes, without drawing, crossing chords in the first height band and vertical bars above
    ''' it, returning them through arcArray and segArray as rows of x1, y1, x2, y2 with each y
    ''' passed through MirrorYPoint. Positions are offsets from m_dLightLeft and m_dLightBottom; the
    ''' first band is twice the size of the others and the outer width points are pulled in by half
    ''' of g_dCurrentBarSize.
    ''' </summary>
    Private Sub CalcGothicSegments(ByVal wide As Integer, ByVal high As Integer, ByVal yHigh As Double, ByVal xWidth As Double, ByRef arcArray As Double(,), ByRef segArray As Double(,))
        On Error GoTo ErrSection

        Dim vWidePtr As Double()
        Dim vHighPtr As Double()
        Dim vSTarcs As Double(,)
        Dim vSTsegs As Double(,)

        Dim h As Integer
        Dim iTmpCnt As Integer
        Dim nArcCounter As Integer
        Dim dx1 As Double
        Dim m_dCurrentBarSize2 As Double
        Dim dStep As Double
        Dim dStep2 As Double
        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim nBarPointCount As Integer
        Dim nArcPointCount As Integer
        Dim BarVCnt As Integer

        dStep = 0
        dStep2 = 0
        dx1 = 0
        x1 = 0
        y1 = 0
        x2 = 0
        y2 = 0
        h = 0
        iTmpCnt = 0
        nArcCounter = 0
        nArcPointCount = 0
        BarVCnt = 0
        nBarPointCount = 0
        vHighPtr = Nothing
        vWidePtr = Nothing
        vSTsegs = Nothing
        vSTarcs = Nothing
        m_dCurrentBarSize2 = 0

        ' Non-positive counts exit before any division and leave arcArray and segArray as the
        ' caller passed them.
        If high <= 0 Or wide <= 0 Then Exit Sub

        m_dCurrentBarSize2 = g_dCurrentBarSize / 2

        ReDim vHighPtr(high)
        ReDim vWidePtr(wide)

        vHighPtr(0) = 0
        vHighPtr(high) = yHigh
        ' The height is divided into high+1 steps, the first band taking two. Example: yHigh 40
        ' and high 3 give dStep 10 and vHighPtr 0, 20, 30, 40.
        dStep = yHigh / (high + 1)
        vHighPtr(1) = dStep * 2
        For h = 2 To high - 1
            vHighPtr(h) = vHighPtr(h - 1) + dStep
        Next

        ' The outer points sit half a bar inside the light edges, interior points are plain
        ' multiples of the step. Example: xWidth 30, wide 2, bar size 2 give 1, 15, 29.
        vWidePtr(0) = m_dCurrentBarSize2
        vWidePtr(wide) = xWidth - m_dCurrentBarSize2
        dStep2 = xWidth / wide
        For h = 1 To wide - 1
            vWidePtr(h) = dStep2 * h
        Next

        BarVCnt = wide + high - 2
        nBarPointCount = 2 * wide
        ReDim vSTsegs(3, BarVCnt)
        ReDim vSTarcs(3, nBarPointCount)

        ' For each bay h, column h runs from its right-hand point on the bottom to its left-hand
        ' point at the top of the first band, and column h+wide runs the other diagonal, giving a
        ' crossing pair per bay.
        For h = 0 To wide - 1
            vSTarcs(0, h) = vWidePtr(h + 1) + m_dLightLeft
            vSTarcs(1, h) = m_dLightBottom
            vSTarcs(2, h) = vWidePtr(h) + m_dLightLeft
            vSTarcs(3, h) = vHighPtr(1) + m_dLightBottom

            vSTarcs(0, h + wide) = vWidePtr(h + 1) + m_dLightLeft
            vSTarcs(1, h + wide) = vHighPtr(1) + m_dLightBottom
            vSTarcs(2, h + wide) = vWidePtr(h) + m_dLightLeft
            vSTarcs(3, h + wide) = m_dLightBottom
        Next

        ' One vertical per interior width division, from the top of the first band to the top of
        ' the light; iTmpCnt ends as the last index used.
        For h = 0 To wide - 2
            vSTsegs(0, h) = vWidePtr(h + 1) + m_dLightLeft
            vSTsegs(1, h) = vHighPtr(1) + m_dLightBottom

            vSTsegs(2, h) = vWidePtr(h + 1) + m_dLightLeft
            vSTsegs(3, h) = m_dLightBottom + yHigh
            iTmpCnt = h
        Next

        ' Horizontals across the full width at interior height divisions are stored after the
        ' verticals.
        For h = 1 To high - 1
            vSTsegs(0, h + iTmpCnt) = m_dLightLeft
            vSTsegs(1, h + iTmpCnt) = vHighPtr(h) + m_dLightBottom

            vSTsegs(2, h + iTmpCnt) = m_dLightLeft + xWidth
            vSTsegs(3, h + iTmpCnt) = vHighPtr(h) + m_dLightBottom
        Next

        ' arcArray gets one row per chord, 2*wide rows, with coordinates in columns 0 to 3, the
        ' transpose of the working layout.
        ReDim arcArray(0 To nBarPointCount - 1, 0 To 3)
        For h = 0 To nBarPointCount - 1
            x1 = vSTarcs(0, h)
            dx1 = vSTarcs(1, h)
            arcArray(h, 0) = x1
            arcArray(h, 1) = MirrorYPoint(dx1)

            x2 = vSTarcs(2, h)
            y2 = vSTarcs(3, h)
            arcArray(h, 2) = x2
            arcArray(h, 3) = MirrorYPoint(y2)
        Next

        ' With one bay there is no interior vertical; segArray then gets a single row the loop
        ' below never fills, so it stays zero.
        If wide < 2 Then
            ReDim segArray(0 To 0, 0 To 3)
        Else
            ReDim segArray(0 To wide - 2, 0 To 3)
        End If
        ' Only the first wide-1 columns of vSTsegs, the verticals, are copied out.
        For h = 0 To wide - 2
            x1 = vSTsegs(0, h)
            dx1 = vSTsegs(1, h)
            segArray(h, 0) = x1
            segArray(h, 1) = MirrorYPoint(dx1)

            x2 = vSTsegs(2, h)
            y2 = vSTsegs(3, h)
            segArray(h, 2) = x2
            segArray(h, 3) = MirrorYPoint(y2)
        Next

        Exit Sub

ErrSection:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.CalcGothicSegments", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Redraws the bar at barIndex centred in the light containing its centre point, then deletes
    ''' the original. The result is nNewConst: the mid y for wtType1 and wtType3, the mid x for
    ''' wtType2 and wtType4, and 0 for arcs, circles, other types, non-positive indices or a
    ''' reported error.
    ''' </summary>
    Public Function CenterBar(ByVal barIndex As Integer) As Double
        On Error GoTo ErrSection

        Dim newXCenter As Double
        Dim newYCenter As Double
        Dim nNewConst As Double

        Dim dRadius As Double
        Dim lCenterBar As Integer
        Dim barTypeToCenter As BarWorkTypes
        Dim vArray As Double(,)
        Dim barE As DxfEntity

        nNewConst = 0
        newXCenter = 0
        newYCenter = 0
        lCenterBar = 0
        vArray = Nothing
        dRadius = 0

        ' Indices of zero or below are rejected before any lookup.
        If barIndex <= 0 Then Return 0

        barTypeToCenter = g_cTGData.GetBarType(barIndex)
        Select Case barTypeToCenter
            Case BarWorkTypes.wtType9
                barE = g_oDXFReader.Entities(barIndex)
                ' wtType9 entities are read as an arc when their entity type is ARC, in any case,
                ' and as a circle otherwise; both give Center and Radius.
                If String.Equals(barE.EntityType, "ARC", StringComparison.OrdinalIgnoreCase) Then
                    With DirectCast(barE, DxfArc)
                        newXCenter = .Center.X
                        newYCenter = .Center.Y
                        dRadius = .Radius
                    End With
                Else
                    With DirectCast(barE, DxfCircle)
                        newXCenter = .Center.X
                        newYCenter = .Center.Y
                        dRadius = .Radius
                    End With
                End If
                ' The light is found from the old centre; the light edges read after SetCurrDLO
                ' give the new centre.
                lCenterBar = GetDloFromPoint(newXCenter, newYCenter)
                SetCurrDLO(lCenterBar)
                newYCenter = (m_dLightBottom + m_dLightTop) * 0.5
                newXCenter = (m_dLightLeft + m_dLightRight) * 0.5

                ' Row 0 is the new centre and row 1 a point one radius to its right, the two
                ' points passed to DrawUserRadius.
                ReDim vArray(1, 1)
                vArray(0, 0) = newXCenter
                vArray(0, 1) = newYCenter
                vArray(1, 0) = newXCenter + dRadius
                vArray(1, 1) = newYCenter

                DrawUserRadius(vArray)

                g_cTGData.DeleteBar(False, barIndex)

            Case Else

                ' Straight bars keep one coordinate of their centre and take the light's midpoint
                ' in the other: wtType1 and wtType3 keep x and take mid y, wtType2 and wtType4
                ' keep y and take mid x. Example: a light with bottom 100 and top 300 sets MouseY
                ' to 200 for wtType1.
                newXCenter = CenterXPosBar(barIndex)
                newYCenter = CenterYPosBar(barIndex)
                lCenterBar = GetDloFromPoint(newXCenter, newYCenter)

                SetCurrDLO(lCenterBar)

                ' MouseX and MouseY are set before each draw call, which receives only the type.
                barTypeToCenter = g_cTGData.GetBarType(barIndex)

                Select Case barTypeToCenter
                    Case BarWorkTypes.wtType1
                        nNewConst = (m_dLightBottom + m_dLightTop) * 0.5
                        g_cTGData.MouseX = newXCenter
                        g_cTGData.MouseY = nNewConst
                        CenterBar = DrawFullBar(BarWorkTypes.wtType1)

                    Case BarWorkTypes.wtType2
                        nNewConst = (m_dLightLeft + m_dLightRight) * 0.5
                        g_cTGData.MouseX = nNewConst
                        g_cTGData.MouseY = newYCenter
                        CenterBar = DrawFullBar(BarWorkTypes.wtType2)

                    Case BarWorkTypes.wtType3
                        nNewConst = (m_dLightBottom + m_dLightTop) * 0.5
                        g_cTGData.MouseX = newXCenter
                        g_cTGData.MouseY = nNewConst
                        CenterBar = DoBarSegments(BarWorkTypes.wtType3)

                    Case BarWorkTypes.wtType4
                        nNewConst = (m_dLightLeft + m_dLightRight) * 0.5
                        g_cTGData.MouseX = nNewConst
                        g_cTGData.MouseY = newYCenter

                        CenterBar = DoBarSegments(BarWorkTypes.wtType4)

                End Select

                g_cTGData.DeleteBar(False, barIndex)
        End Select

        Return nNewConst

' After ErrorIn reports, the result is forced to 0.
ErrSection:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.CenterBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        CenterBar = 0
    End Function

    ''' <summary>
    ''' Draws two helper lines from opposite corner pairs of each listed bar's solid and returns
    ''' their entity indices in a 2 by n array, rows 0 and 1 per bar, columns in input order. An
    ''' empty input returns the starting array with no columns.
    ''' </summary>
    Private Function CreateTempLines(ByVal vTmpPtrs As Integer()) As Integer(,)
        On Error GoTo ErrSection

        Dim vTmpLInfo As Integer(,)
        Dim lToplinenum As Integer
        Dim lBottomLineNum As Integer
        Dim lTempBarCount As Integer
        Dim barType As Integer
        Dim vUBound As Integer

        Dim tmpLeftTopx As Double
        Dim tmpRightTopx As Double
        Dim tmpLeftTopy As Double
        Dim tmpRightTopy As Double

        Dim tmpLeftbtmx As Double
        Dim tmpRightbtmx As Double
        Dim tmpLeftbtmy As Double
        Dim tmpRightbtmy As Double

        Dim lBarArcCounter As Integer

        ' An upper bound of -1 in the second dimension gives zero columns, so ReDim Preserve can
        ' grow it by one column per bar.
        ReDim vTmpLInfo(1, -1)

        vUBound = 0
        lTempBarCount = 0
        tmpLeftTopx = 0
        tmpRightTopx = 0
        tmpLeftTopy = 0
        tmpRightTopy = 0
        tmpLeftbtmx = 0
        tmpRightbtmx = 0
        tmpLeftbtmy = 0
        tmpRightbtmy = 0
        lBarArcCounter = 0
        lToplinenum = 0
        lBottomLineNum = 0
        barType = 0
        vUBound = vTmpPtrs.Length - 1

        For lTempBarCount = 0 To vUBound

            lBarArcCounter = vTmpPtrs(lTempBarCount)
            barType = g_cTGData.GetBarType(lBarArcCounter)

            ' The four solid points are read in a type-specific order: wtType1, wtType7 and
            ' wtType8 take points 0 and 1 as the top pair, wtType2, wtType3 and wtType4 take
            ' points 0 and 2.
            Select Case barType
                Case BarWorkTypes.wtType1
                    With GetSolidEntity(lBarArcCounter)
                        tmpLeftTopx = .Points(0).X
                        tmpLeftTopy = .Points(0).Y
                        tmpRightTopx = .Points(1).X
                        tmpRightTopy = .Points(1).Y
                        tmpLeftbtmx = .Points(2).X
                        tmpLeftbtmy = .Points(2).Y
                        tmpRightbtmx = .Points(3).X
                        tmpRightbtmy = .Points(3).Y
                    End With

                Case BarWorkTypes.wtType3
                    With GetSolidEntity(lBarArcCounter)
                        tmpLeftTopx = .Points(0).X
                        tmpLeftTopy = .Points(0).Y
                        tmpRightTopx = .Points(2).X
                        tmpRightTopy = .Points(2).Y
                        tmpLeftbtmx = .Points(1).X
                        tmpLeftbtmy = .Points(1).Y
                        tmpRightbtmx = .Points(3).X
                        tmpRightbtmy = .Points(3).Y
                    End With

                Case BarWorkTypes.wtType2
                    With GetSolidEntity(lBarArcCounter)
                        tmpLeftTopx = .Points(0).X
                        tmpLeftTopy = .Points(0).Y
                        tmpRightTopx = .Points(2).X
                        tmpRightTopy = .Points(2).Y
                        tmpLeftbtmx = .Points(1).X
                        tmpLeftbtmy = .Points(1).Y
                        tmpRightbtmx = .Points(3).X
                        tmpRightbtmy = .Points(3).Y
                    End With

                Case BarWorkTypes.wtType4
                    With GetSolidEntity(lBarArcCounter)
                        tmpLeftTopx = .Points(0).X
                        tmpLeftTopy = .Points(0).Y
                        tmpRightTopx = .Points(2).X
                        tmpRightTopy = .Points(2).Y
                        tmpLeftbtmx = .Points(1).X
                        tmpLeftbtmy = .Points(1).Y
                        tmpRightbtmx = .Points(3).X
                        tmpRightbtmy = .Points(3).Y
                    End With

                Case BarWorkTypes.wtType7, BarWorkTypes.wtType8
                    With GetSolidEntity(lBarArcCounter)
                        tmpLeftTopx = .Points(0).X
                        tmpLeftTopy = .Points(0).Y
                        tmpRightTopx = .Points(1).X
                        tmpRightTopy = .Points(1).Y
                        tmpLeftbtmx = .Points(2).X
                        tmpLeftbtmy = .Points(2).Y
                        tmpRightbtmx = .Points(3).X
                        tmpRightbtmy = .Points(3).Y
                    End With
            End Select

            ' When the top pair runs right to left, or has equal x, both pairs are swapped so the
            ' left names hold the left corners.
            If tmpLeftTopx >= tmpRightTopx Then
                SwapValue(tmpLeftTopx, tmpRightTopx)
                SwapValue(tmpLeftTopy, tmpRightTopy)
                SwapValue(tmpLeftbtmx, tmpRightbtmx)
                SwapValue(tmpLeftbtmy, tmpRightbtmy)
            End If
            Select Case barType
                Case BarWorkTypes.wtType1, BarWorkTypes.wtType3
                    ' Equal x after the swap means the top pair stands vertically, so lines run
                    ' from top to bottom points; either way the first line is drawn level at the
                    ' top-left y.
                    If tmpLeftTopx = tmpRightTopx Then
                        lToplinenum = g_cTGData.DrawTempLine(tmpLeftTopx, tmpLeftTopy, tmpLeftbtmx, tmpLeftTopy, False)
                        lBottomLineNum = g_cTGData.DrawTempLine(tmpRightTopx, tmpRightTopy, tmpRightbtmx, tmpRightbtmy, False)
                    Else
                        lToplinenum = g_cTGData.DrawTempLine(tmpLeftTopx, tmpLeftTopy, tmpRightTopx, tmpLeftTopy, False)
                        lBottomLineNum = g_cTGData.DrawTempLine(tmpLeftbtmx, tmpLeftbtmy, tmpRightbtmx, tmpRightbtmy, False)
                    End If
                    ' Row 0 must hold the line through the upper corners; when the top-left corner
                    ' is not above the bottom-left, the two indices are exchanged, with
                    ' lBarArcCounter as the temporary.
                    If tmpLeftTopy <= tmpLeftbtmy Then
                        lBarArcCounter = lBottomLineNum
                        lBottomLineNum = lToplinenum
                        lToplinenum = lBarArcCounter
                    End If
                Case BarWorkTypes.wtType2, BarWorkTypes.wtType4
                    ' The second family mirrors this with x and y: equal y in the top pair gives
                    ' two vertical lines, at the top-left x and the bottom-right x.
                    If tmpRightTopy = tmpLeftTopy Then
                        lToplinenum = g_cTGData.DrawTempLine(tmpLeftTopx, tmpLeftTopy, tmpLeftTopx, tmpLeftbtmy, False)
                        lBottomLineNum = g_cTGData.DrawTempLine(tmpRightbtmx, tmpRightTopy, tmpRightbtmx, tmpRightbtmy, False)
                    Else
                        lToplinenum = g_cTGData.DrawTempLine(tmpLeftTopx, tmpRightTopy, tmpRightTopx, tmpLeftTopy, False)
                        lBottomLineNum = g_cTGData.DrawTempLine(tmpLeftbtmx, tmpRightbtmy, tmpRightbtmx, tmpLeftbtmy, False)
                    End If

                    ' Exchanged when the bottom-left corner is not right of the top-left, so row
                    ' order follows the geometry rather than the draw order.
                    If tmpLeftbtmx <= tmpLeftTopx Then
                        lBarArcCounter = lBottomLineNum
                        lBottomLineNum = lToplinenum
                        lToplinenum = lBarArcCounter
                    End If
                Case BarWorkTypes.wtType7, BarWorkTypes.wtType8
                    ' wtType7 and wtType8 lines join the corner pairs as read, with no reordering.
                    lToplinenum = g_cTGData.DrawTempLine(tmpLeftTopx, tmpLeftTopy, tmpRightTopx, tmpRightTopy, False)
                    lBottomLineNum = g_cTGData.DrawTempLine(tmpRightbtmx, tmpRightbtmy, tmpLeftbtmx, tmpLeftbtmy, False)
            End Select

            ' The column number matches the input position, so BreakBar reads its own bar's lines
            ' from column 0.
            ReDim Preserve vTmpLInfo(1, lTempBarCount)
            vTmpLInfo(0, lTempBarCount) = lToplinenum
            vTmpLInfo(1, lTempBarCount) = lBottomLineNum
        Next

        CreateTempLines = vTmpLInfo

        Exit Function

ErrSection:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.CreateTempLines", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

End Class
