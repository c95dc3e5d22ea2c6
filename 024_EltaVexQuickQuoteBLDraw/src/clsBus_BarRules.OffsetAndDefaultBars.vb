' Lays out glazing bars inside the daylight openings (DLOs) of the current window drawing and
' hands the geometry to g_cTGData or the DXF model. DoOffsetBars turns a user-drawn two-point line
' into a pair of parallel edge lines for DrawOffsetBars. DrawBarSegment builds one break bar.
' DrawDefaultBars spaces evenly divided horizontal and vertical bars across each opening. DrawSMR
' adds hatched bands to the DXF model. Most routines call SetCurrDLO first and then read the lite
' bounds m_dLightLeft/Right/Top/Bottom, so that call must come before the bounds are used.
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model.Entities
Imports WW.Math

Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' Returns the DrawOffsetBars result for the line given by rows 0 and 1 of pointArray. It
    ''' returns -1 when pointArray is not an array or when an error is raised. barType is not read.
    ''' </summary>
    Public Function DoOffsetBars(ByVal pointArray As Double(,), barType As BarWorkTypes) As Integer

        On Error GoTo ErrHandler

        Dim body_DLO_Index As Integer
        Dim xOffsetDistance As Double
        Dim yOffsetDistance As Double
        Dim triangleLength As Double
        Dim xStart As Double
        Dim yStart As Double
        Dim xEnd As Double
        Dim yEnd As Double
        Dim startX As Double = 0.0
        Dim startY As Double = 0.0
        Dim endX As Double = 0.0
        Dim endY As Double = 0.0
        Dim liteWidth As Double = 0.0
        Dim liteHeight As Double = 0.0
        Dim lengthOfYOffsetSide As Double
        Dim stickOffset As Double
        Dim startDLO As Integer
        Dim endDLO As Integer

        Dim currHeight As Double
        Dim currWidth As Double

        Dim drawingArea As Double
        Dim barArea As Double

        startDLO = 0
        endDLO = 0

        body_DLO_Index = 0

        ' Stays -1 unless the DrawOffsetBars call below is reached.
        DoOffsetBars = -1

        If IsArray(pointArray) Then

            currWidth = g_cTGData.DrawingWidth
            currHeight = g_cTGData.DrawingHeight

            SwapValueM(currWidth, currHeight)

            drawingArea = currHeight + currWidth

            ' Only rows 0 and 1 are read, as the start and end points, each passed through RndDbl
            ' with 8 digits before any comparison.
            xStart = RndDbl(pointArray(0, 0), 8)
            yStart = RndDbl(pointArray(0, 1), 8)
            xEnd = RndDbl(pointArray(1, 0), 8)
            yEnd = RndDbl(pointArray(1, 1), 8)

            ' Both endpoints must resolve to the same non-negative DLO. Otherwise the Else branch
            ' raises an error.
            startDLO = GetDloFromPoint(xStart, yStart)
            endDLO = GetDloFromPoint(xEnd, yEnd)

            ' Default distance the bar is stretched past each endpoint: half the horizontal span,
            ' e.g. x 0 to 10 gives 5. A vertical line gives 0 here.
            barArea = System.Math.Abs(xEnd - xStart) / 2

            If startDLO >= 0 AndAlso startDLO = endDLO Then

                SetCurrDLO(startDLO)

                liteWidth = System.Math.Abs(m_dLightLeft - m_dLightRight)
                liteHeight = System.Math.Abs(m_dLightBottom - m_dLightTop)

                ' If either lite dimension exceeds the default, the stretch becomes 1.1 times
                ' liteHeight after the SwapValueM call, so the bar always overruns the opening.
                If liteWidth > barArea OrElse liteHeight > barArea Then
                    SwapValueM(liteWidth, liteHeight)
                    barArea = liteHeight * 1.1
                End If

                body_DLO_Index = startDLO

                ' Half the current bar size, rounded by RndDbl to 3 digits; each edge line sits
                ' this far from the drawn centre line.
                stickOffset = RndDbl(g_dCurrentBarSize / 2, 3)

                ' Points within 0.05 in x count as vertical, which also avoids dividing by a
                ' near-zero run in the slope below.
                If CompareEQ(xStart, xEnd, 0.05) Then                        'VERTICAL LINE
                    triangleLength = 0.0
                    startX = RndDbl(xStart, 8)
                    startY = RndDbl(m_dLightTop + barArea, 8)
                    endX = RndDbl(xStart, 8)
                    endY = RndDbl(m_dLightBottom - barArea, 8)
                Else                                                        'NON VERTICAL LINE
                    ' Slope of the drawn line, used to stretch both ends by barArea along the same
                    ' line. E.g. (0,0) to (10,5) with barArea 5 gives slope 0.5, start (15, 7.5)
                    ' and end (-5, -2.5).
                    triangleLength = RndDbl((yEnd - yStart) / (xEnd - xStart), 8)
                    startX = RndDbl(xEnd + barArea, 8)
                    startY = RndDbl(triangleLength * (startX - xEnd) + yEnd, 8)
                    endX = RndDbl(xStart - barArea, 8)
                    endY = RndDbl(triangleLength * (endX - xStart) + yStart, 8)
                End If

                ' In the example above startX 15 > endX -5, so the pair is swapped and both edge
                ' lines run left to right.
                If startX > endX Then   'Make sure start/end point order doesn't switch.
                    SwapValue(startX, endX)
                    SwapValue(startY, endY)
                End If

                yOffsetDistance = stickOffset
                xOffsetDistance = yOffsetDistance * triangleLength

                ' Vertical shift that puts the edge line stickOffset away at right angles:
                ' stickOffset × √(1+slope²). With bar size 1 and slope 1: 0.5 × 1.4142 ≈ 0.7071,
                ' whose perpendicular distance is 0.5.
                lengthOfYOffsetSide = System.Math.Sqrt(System.Math.Pow(yOffsetDistance, 2) + System.Math.Pow(xOffsetDistance, 2))

                If CompareEQ(xStart, xEnd, 0.05) Then    'VERT LINE
                    ' A vertical bar's edges are offset in x instead: first the left edge at
                    ' xStart - stickOffset.
                    startX = xStart - stickOffset
                    endX = startX
                Else 'NON VERTICAL LINE
                    ' The first edge line lies above the centre line by the full shift.
                    startY = startY + lengthOfYOffsetSide
                    endY = endY + lengthOfYOffsetSide
                End If

                ' Both DxfLine objects live only inside these Using blocks, so DrawOffsetBars must
                ' finish with them before they are disposed.
                Using dxfLine As New DxfLine(New Point2D(startX, startY), New Point2D(endX, endY))

                    If CompareEQ(xStart, xEnd, 0.05) Then    'VERT LINE
                        startX = xStart + stickOffset
                        endX = startX
                    Else 'NON VERTICAL LINE
                        ' Going down by twice the shift puts the second edge the same distance
                        ' below the centre line as the first is above it.
                        startY = startY - (lengthOfYOffsetSide * 2)
                        endY = endY - (lengthOfYOffsetSide * 2)
                    End If

                    Using dxfLine2 As New DxfLine(New Point2D(startX, startY), New Point2D(endX, endY))
                        ' The result of DrawOffsetBars is returned directly from inside both Using
                        ' blocks.
                        DoOffsetBars = DrawOffsetBars(body_DLO_Index, dxfLine, dxfLine2)
                        Return DoOffsetBars
                    End Using
                End Using
            Else
                ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.clsBus_BarRules.DoOffsetBars"
                ' Raising sends control to ErrHandler, which logs the error and leaves the return
                ' value at -1.
                Err.Raise(-2147215503, ErrorCodes.gsErrSource, "The start and end points are in two different daylight openings." & vbCrLf & vbCrLf & "This is not allowed." & vbCrLf & vbCrLf & "Please try again.")
            End If

        End If

        Exit Function
ErrHandler:
        ' ErrMustStop decides whether to Resume, which retries the failing statement. Otherwise
        ' the error is logged under this routine's name and -1 is returned.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DoOffsetBars")

        DoOffsetBars = -1

    End Function
    ''' <summary>
    ''' Parses tmp as a series number and draws that series only for the first group of window
    ''' types. The second group gets a message, and any other type does nothing.
    ''' </summary>
    Private Sub DoSeries(ByVal tmp As String)

        On Error GoTo ErrHandler

        Dim iWindowStyle As Integer

        Select Case g_WinType

            Case WindowTypes.HaloSDH,
                 WindowTypes.HaloDH,
                 WindowTypes.HaloSH,
                 WindowTypes.Slider,
                 WindowTypes.CasementDoor,
                 WindowTypes.TripleCasementSX              'Single hung, single slide, cx door.

                ' Val reads the leading numeric part of tmp. Text with no number gives 0, which
                ' matches no series below, so nothing is drawn.
                iWindowStyle = Val(tmp)

                ' Only the seven listed series values are drawn, each passed straight to
                ' DrawSeries. Any other number is ignored silently.
                Select Case iWindowStyle

                    Case 200
                        DrawSeries(200)
                    Case 400
                        DrawSeries(400)
                    Case 500
                        DrawSeries(500)
                    Case 600
                        DrawSeries(600)
                    Case 800
                        DrawSeries(800)
                    Case 900
                        DrawSeries(900)
                    Case 1200
                        DrawSeries(1200)

                End Select

            Case WindowTypes.FixedSashDDH,
                 WindowTypes.DoorSideLight,
                 WindowTypes.VinylPicWindow,
                 WindowTypes.PictureWindow,
                 WindowTypes.PictureOverTransom,
                 WindowTypes.PictureOverSidelites,
                 WindowTypes.SidelightsOverTransom,
                 WindowTypes.CathedralRightSHTrap,
                 WindowTypes.CathedralLeftSHTrap,
                 WindowTypes.FanSHWdwTrapFrontHinge,
                 WindowTypes.FanSHWdwTrapBackHinge,
                 WindowTypes.FanSHWdwTrapRake,
                 WindowTypes.TripleTransom,
                 WindowTypes.DoubleTransom,
                 WindowTypes.PictureDouble,
                 WindowTypes.DoubleSashDD,
                 WindowTypes.PictureSDH,
                 WindowTypes.TriWindow,
                 WindowTypes.AwnWin,
                 WindowTypes.DBLGBDHLC,
                 WindowTypes.TripleRectLeftOX,
                 WindowTypes.TripleRectBotOX,
                 WindowTypes.quadwindowRectLeft,
                 WindowTypes.quadwindowRectBot,
                 WindowTypes.TripleRectLeftXO,
                 WindowTypes.TripleRectBotXO,
                 WindowTypes.TripleEXO,
                 WindowTypes.TripleEOX,
                 WindowTypes.TripleXXOLEFT,
                 WindowTypes.TripleXOXLEFT,
                 WindowTypes.TripleXXOBOTTOM,
                 WindowTypes.TripleXOXBOTTOM,
                 WindowTypes.ShutterDDH,
                 WindowTypes.TripleRectBotOOX,
                 WindowTypes.P349,
                 WindowTypes.P351,
                 WindowTypes.P359,
                 WindowTypes.P360,
                 WindowTypes.P361,
                 WindowTypes.P362,
                 WindowTypes.P363,
                 WindowTypes.P364,
                 WindowTypes.P365

                ' These window types cannot take series lites, so the user is told and nothing is
                ' drawn.
                MsgBox("Series lites not available for this window type.")

            Case Else
        End Select
        Exit Sub

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DoSeries")

    End Sub

    ''' <summary>
    ''' Either deletes an existing bar or creates an arc, depending on delete. A positive delete is
    ''' the bar index to remove, and the return value is then always -1.
    ''' </summary>
    Public Function DrawArc(ByVal startX As Double, ByVal startY As Double,
                            ByVal endX As Double, ByVal endY As Double,
                            ByVal radi As Double, ByVal type As Boolean,
                            ByVal delete As Integer) As Integer

        On Error GoTo ErrHandler

        ' delete is the index
        If delete > 0 Then
            ' Deletes the bar at index delete. Zero or negative values fall through to arc
            ' creation instead.
            g_cTGData.DeleteBar(False, delete)
            Return -1
        Else
            ' Returns whatever CreateArc reports for the new arc.
            Return g_cTGData.CreateArc(startX, startY, endX, endY, radi, type, True, False)
        End If

' Reached only through an error, because both branches above return.
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DrawArc")

        DrawArc = -1

    End Function
    ''' <summary>
    ''' Builds one break bar of width g_dCurrentBarSize, starting at position and running from start
    ''' to endPos. Returns the CreateBarsHVA result, or 0 when no DLO is found or an error occurs.
    ''' </summary>
    Private Function DrawBarSegment(ByVal start As Double, ByVal endPos As Double, ByVal position As Double, ByVal barType As Integer) As Integer

        On Error GoTo ErrHandler

        Dim y1Pos As Double = 0.0
        Dim x1Pos As Double = 0.0
        Dim y2Pos As Double = 0.0
        Dim x2Pos As Double = 0.0
        Dim x3Pos As Double = 0.0
        Dim y3Pos As Double = 0.0
        Dim x3Mark As Double = 0.0
        Dim y3Mark As Double = 0.0
        Dim x4Mark As Double = 0.0
        Dim y4Mark As Double = 0.0
        Dim stickOffset As Double = 0.0
        Dim DloIndex As Integer

        DrawBarSegment = 0
        DloIndex = 0

        'Get the offset being set to offset the break of this other bar from line removal.
        stickOffset = RndDbl(g_dCurrentBarSize / 2, 3)

        Select Case barType
            Case BarWorkTypes.BreakVert
                ' Probes half a bar width past start, just inside the run, so the DLO lookup does
                ' not land on the boundary. For BreakVert, start and endPos are x values and
                ' position is y; BreakHorz swaps the axes.
                DloIndex = GetDloFromPoint(start + stickOffset, position)
            Case BarWorkTypes.BreakHorz
                DloIndex = GetDloFromPoint(position, start + stickOffset)
        End Select

        ' Any other barType leaves DloIndex at 0. SetCurrDLO(0) then runs, but no bar is created
        ' and 0 is returned.
        If DloIndex >= 0 Then
            SetCurrDLO(DloIndex)
            Select Case barType
                Case BarWorkTypes.BreakVert
                    ' The bar's two edges are at position and position + bar size, each passed
                    ' through AdjustHorzBar within the start..endPos span.
                    y1Pos = position
                    x1Pos = AdjustHorzBar(DloIndex, y1Pos, start, endPos)
                    y3Mark = x1Pos
                    x3Mark = start
                    y4Mark = endPos

                    y2Pos = position + g_dCurrentBarSize
                    y2Pos = AdjustHorzBar(DloIndex, y2Pos, start, endPos)
                    x2Pos = start
                    y3Pos = y2Pos
                    x3Pos = endPos

                    y2Pos = RndDbl(y2Pos, 4)
                    y3Pos = RndDbl(y3Pos, 4)
                    x1Pos = RndDbl(x1Pos, 4)
                    x2Pos = RndDbl(x2Pos, 4)
                    x3Pos = RndDbl(x3Pos, 4)
                    y3Mark = RndDbl(y3Mark, 4)
                    x3Mark = RndDbl(x3Mark, 4)
                    y4Mark = RndDbl(y4Mark, 4)

                    ' Arguments are the edge at position + bar size from start to endPos, then the
                    ' edge at position over the same span. All are rounded by RndDbl to 4 digits.
                    DrawBarSegment = g_cTGData.CreateBarsHVA(x2Pos, y2Pos, x3Pos, y3Pos, x3Mark, x1Pos, y4Mark, y3Mark, BarWorkTypes.BreakVert)

                Case BarWorkTypes.BreakHorz
                    ' Same construction on the other axis: edges at x = position and position +
                    ' bar size, adjusted with AdjustVertBar.
                    y1Pos = AdjustVertBar(DloIndex, position, start, endPos)
                    x1Pos = y1Pos
                    x2Pos = endPos
                    y2Pos = start

                    y3Pos = position + g_dCurrentBarSize
                    y3Pos = AdjustVertBar(DloIndex, y3Pos, start, endPos)
                    x3Pos = y3Pos
                    y4Mark = endPos
                    x4Mark = start

                    y1Pos = RndDbl(y1Pos, 4)
                    y2Pos = RndDbl(y2Pos, 4)
                    y3Pos = RndDbl(y3Pos, 4)
                    x1Pos = RndDbl(x1Pos, 4)
                    x2Pos = RndDbl(x2Pos, 4)
                    x3Pos = RndDbl(x3Pos, 4)
                    x4Mark = RndDbl(x4Mark, 4)
                    y4Mark = RndDbl(y4Mark, 4)

                    ' Passes the two vertical edge lines, each from endPos to start: first at the
                    ' adjusted position, then at position + bar size.
                    DrawBarSegment = g_cTGData.CreateBarsHVA(y1Pos, x2Pos, x1Pos, y2Pos, y3Pos, y4Mark, x3Pos, x4Mark, BarWorkTypes.BreakHorz)
                    m_BLErrorCode = 0

            End Select
        End If

        Exit Function
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DrawBarSegment")

        DrawBarSegment = 0

    End Function
    ''' <summary>
    ''' Runs DoLiteBreaks for dloIndex, translated through the parent/virtual DLO map when that map
    ''' exists.
    ''' </summary>
    Private Sub DoLiteBreaksWithCorrectDloIndex(dloIndex As Integer)
        'If VirtualDloForParentDlo Is available then use it. This is used to figure out the correct dloIndex to use for the break/s.
        'When VirtualDloForParentDlo is not available, then fallback to not using the correct dloIndex; i.e. use as passed in dloIndex.
        If clsDat_TGDocs.m_parentAndVirtualDLOs IsNot Nothing Then
            ' dloIndex must be a valid index into m_parentAndVirtualDLOs here.
            Dim virtualIndex = DloLiteIndexForVirtualDloUnits(clsDat_TGDocs.m_parentAndVirtualDLOs(dloIndex), dloIndex)

            If virtualIndex <> dloIndex Then
                DoLiteBreaks(virtualIndex)
            Else
                DoLiteBreaks(dloIndex)
            End If
        Else
            'We wind up here if VirtualDloForParentDlo, m_parentAndVirtualDLOs, was not assigned.
            'It is assigned only when SetParentAndVirtualDlos is called.
            DoLiteBreaks(dloIndex)
        End If
    End Sub

    ''' <summary>
    ''' Draws the evenly spaced default bars in every DLO when dlo is -1, or in just that DLO
    ''' otherwise. The sdl flags and thicknesses widen the middle bar so it makes room for a
    ''' midrail.
    ''' </summary>
    Private Sub DrawDefaultBars(Optional ByVal dlo As Integer = -1, Optional sdlHorz As Boolean = False, Optional sdlVert As Boolean = False, Optional horzSdlThickness As Double = 0.0, Optional vertSdlThickness As Double = 0.0)

        On Error GoTo ErrHandler

        Dim dlo_Index As Integer = 0
        Dim liteCounter As Integer
        Dim y1Position As Double
        Dim x1Position As Double
        Dim y2Position As Double
        Dim x2Position As Double
        Dim x3Position As Double
        Dim y3Position As Double
        Dim x3Mark As Double
        Dim y3Mark As Double
        Dim stickOffset As Double
        Dim processDlo As Boolean
        Dim startPos As Double = 0.0
        Dim endPos As Double = 0.0
        Dim posLength As Double = 0.0
        Dim segment As Double = 0.0
        Dim sightSize As Double
        Dim dloCount As Integer
        Dim multipleLliteStart As Boolean
        Dim multipleLliteEnd As Boolean
        Dim dloLineItemLiteCountStop As Integer
        Dim dloLineItemLiteCount As Integer
        Dim lastX1Pos As Double = 0.0
        Dim currentLineItemLiteCount As Integer = 0
        Dim currentLineItemWideCount As Integer = 0

        stickOffset = RndDbl(g_dCurrentBarSize / 2, 3)

        processDlo = False

        ' In multiple-lite-type mode the loop body runs once, and the loop variable is redirected
        ' to dlo below.
        If m_DoMultLitetypes_In_1DLO Then
            dloCount = 1
        Else
            dloCount = g_DLOCount
        End If

        For dlo_Index = 0 To dloCount - 1
            If dlo = -1 Then           'dlo not specified

                processDlo = True

            ElseIf m_DoMultLitetypes_In_1DLO Then

                processDlo = True

                ' Reassigning the For variable means the next increment ends a one-pass loop for
                ' any dlo of 0 or more.
                If dlo_Index <> dlo Then
                    dlo_Index = dlo
                End If

                ' DLO 1 uses the B counts and DLO 2 the C counts, in place of the A counts used
                ' below.
                If m_lLitesHighB > 0 AndAlso dlo = 1 Then
                    multipleLliteStart = True
                    currentLineItemLiteCount = m_lLitesHighB
                ElseIf m_lLitesHighC > 0 AndAlso dlo = 2 Then
                    multipleLliteStart = True
                    currentLineItemLiteCount = m_lLitesHighC
                End If

                If m_lLitesWideB > 0 AndAlso dlo = 1 Then
                    multipleLliteEnd = True
                    currentLineItemWideCount = m_lLitesWideB
                ElseIf m_lLitesWideC > 0 AndAlso dlo = 2 Then
                    multipleLliteEnd = True
                    currentLineItemWideCount = m_lLitesWideC
                End If

            Else

                ' Without multi mode, only the iteration matching dlo is processed.
                processDlo = dlo_Index = dlo

            End If

            If processDlo Then
                ' Breaks are done before any bars are laid out for this DLO.
                DoLiteBreaksWithCorrectDloIndex(dlo_Index)

                'Draw the horizontal lite lines
                If m_lLitesHighA > 1 OrElse multipleLliteStart Then

                    ' Number of horizontal lites; the loop draws one fewer bar than this.
                    If multipleLliteStart Then
                        dloLineItemLiteCountStop = currentLineItemLiteCount
                    Else
                        dloLineItemLiteCountStop = m_lLitesHighA
                    End If

                    Select Case g_WinType

                        ' Window type 386 measures its spacing from DLO 1's lite height, then
                        ' restores the current DLO so the bars are still drawn in dlo_Index.
                        Case 386

                            SetCurrDLO(1)
                            startPos = m_dLightTop
                            endPos = m_dLightBottom
                            posLength = System.Math.Abs(startPos - endPos)
                            segment = posLength - (dloLineItemLiteCountStop - 1) * g_dCurrentBarSize
                            sightSize = segment / dloLineItemLiteCountStop
                            SetCurrDLO(dlo_Index)

                        Case 387

                            ' Window type 387 measures from DLO 0 in the same way.
                            SetCurrDLO(0)
                            startPos = m_dLightTop
                            endPos = m_dLightBottom
                            posLength = System.Math.Abs(startPos - endPos)
                            segment = posLength - (dloLineItemLiteCountStop - 1) * g_dCurrentBarSize
                            sightSize = segment / dloLineItemLiteCountStop
                            SetCurrDLO(dlo_Index)

                        Case Else

                            SetCurrDLO(dlo_Index)
                            startPos = m_dLightTop
                            endPos = m_dLightBottom
                            posLength = System.Math.Abs(startPos - endPos)
                            'Also consider sdl height for bars to stop at.
                            If sdlHorz Then
                                'We subtract 2 speficially to account for the horz midrail between 2 horz bars making with the mad.
                                segment = posLength - (dloLineItemLiteCountStop - 2) * g_dCurrentBarSize - horzSdlThickness
                            Else
                                segment = posLength - (dloLineItemLiteCountStop - 1) * g_dCurrentBarSize
                            End If
                            ' Lite height = space left after the bars, split evenly: height 30, 3
                            ' lites, bar 1 gives segment 28 and sightSize ≈ 9.3333. With sdlHorz,
                            ' 4 lites and thickness 2: 30 − 2 − 2 = 26, sightSize 6.5.
                            sightSize = segment / dloLineItemLiteCountStop
                    End Select

                    ' Walks up from m_dLightBottom. Each bar starts one sightSize past the
                    ' previous bar's top edge. With bottom 0 in the 3-lite example, bars span
                    ' 9.3333–10.3333 and 19.6667–20.6667.
                    For liteCounter = 1 To dloLineItemLiteCountStop - 1

                        If liteCounter = 1 Then
                            lastX1Pos = endPos + sightSize
                        Else
                            lastX1Pos += sightSize
                        End If
                        ' The first edge is passed through AdjustHorzBar, and the second edge one
                        ' bar size later.
                        x1Position = AdjustHorzBar(dlo_Index, lastX1Pos)
                        y1Position = x1Position
                        x2Position = m_dLightLeft
                        y2Position = m_dLightRight
                        lastX1Pos = lastX1Pos + g_dCurrentBarSize
                        'Add for midrail thickness.
                        If sdlHorz = True AndAlso liteCounter = dloLineItemLiteCountStop / 2 Then
                            ' Matches only for even counts, because / gives a fractional half for
                            ' odd ones. In the 4-lite example, bar 2 spans 14 to 17 instead of 14
                            ' to 15.
                            lastX1Pos += horzSdlThickness
                        End If

                        x3Position = AdjustHorzBar(dlo_Index, lastX1Pos)
                        y3Position = x3Position
                        x3Mark = m_dLightLeft
                        y3Mark = m_dLightRight
                        y1Position = RndDbl(y1Position, 4)
                        x1Position = RndDbl(x1Position, 4)
                        x2Position = RndDbl(x2Position, 4)
                        y2Position = RndDbl(y2Position, 4)
                        y3Position = RndDbl(y3Position, 4)
                        x3Position = RndDbl(x3Position, 4)
                        y3Mark = RndDbl(y3Mark, 4)
                        x3Mark = RndDbl(x3Mark, 4)
                        ' Passes two horizontal edge lines, both running from m_dLightLeft to
                        ' m_dLightRight: the lower edge first, then the upper.
                        g_cTGData.CreateBarsHVA(x2Position, x1Position, y2Position, y1Position, x3Mark, x3Position, y3Mark, y3Position, BarWorkTypes.Horz)
                        m_BLErrorCode = 0
                    Next

                    m_BLErrorCode = 0

                End If

                'Draw the vertical lite lines
                SetCurrDLO(dlo_Index)

                'Do the vertical bar
                If m_lLitesWideA > 1 OrElse multipleLliteEnd Then

                    If multipleLliteEnd Then
                        dloLineItemLiteCount = currentLineItemWideCount
                    Else
                        dloLineItemLiteCount = m_lLitesWideA
                    End If

                    ' The vertical bars are spaced from m_dLightLeft rightwards using the same
                    ' formula as the horizontal ones, with the width and vertSdlThickness.
                    startPos = m_dLightRight
                    endPos = m_dLightLeft
                    posLength = System.Math.Abs(startPos - endPos)
                    'Also consider sdl width for bars to stop at.
                    If sdlVert Then
                        'We subtract 2 speficially to account for the vertical midrail between 2 vertical bars making with the mad.
                        segment = posLength - (dloLineItemLiteCount - 2) * g_dCurrentBarSize - vertSdlThickness
                    Else
                        segment = posLength - (dloLineItemLiteCount - 1) * g_dCurrentBarSize
                    End If
                    sightSize = segment / dloLineItemLiteCount

                    For liteCounter = 1 To dloLineItemLiteCount - 1
                        If liteCounter = 1 Then
                            lastX1Pos = endPos + sightSize
                        Else
                            lastX1Pos += sightSize
                        End If

                        ' The first edge is passed through AdjustVertBar.
                        y1Position = AdjustVertBar(dlo_Index, lastX1Pos)
                        x1Position = y1Position
                        x2Position = m_dLightTop
                        y2Position = m_dLightBottom
                        lastX1Pos = lastX1Pos + g_dCurrentBarSize
                        'Add for midrail thickness.
                        If sdlVert = True AndAlso liteCounter = dloLineItemLiteCount / 2 Then
                            ' The midrail rule works as for horizontal bars: only the middle bar
                            ' of an even count is widened.
                            lastX1Pos += vertSdlThickness
                        End If

                        y3Position = AdjustVertBar(dlo_Index, lastX1Pos)
                        x3Position = y3Position
                        y3Mark = m_dLightTop
                        x3Mark = m_dLightBottom
                        y1Position = RndDbl(y1Position, 4)
                        x1Position = RndDbl(x1Position, 4)
                        x2Position = RndDbl(x2Position, 4)
                        y2Position = RndDbl(y2Position, 4)
                        y3Position = RndDbl(y3Position, 4)
                        x3Position = RndDbl(x3Position, 4)
                        y3Mark = RndDbl(y3Mark, 4)
                        x3Mark = RndDbl(x3Mark, 4)

                        ' Passes two vertical edge lines from m_dLightTop to m_dLightBottom: the
                        ' right edge at lastX1Pos first, then the left edge.
                        g_cTGData.CreateBarsHVA(y3Position, y3Mark, x3Position, x3Mark, y1Position, x2Position, x1Position, y2Position, BarWorkTypes.Vert)
                        m_BLErrorCode = 0
                    Next

                    m_BLErrorCode = 0

                End If
            End If
        Next

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DrawDefaultBars")

    End Sub

    ''' <summary>
    ''' Adds dark green hatch bands on BARLAYER into each DLO, spaced by the line item's per-DLO
    ''' counts. There is no error handler, so any exception goes to the caller.
    ''' </summary>
    Private Sub DrawSMR(lineItem As IBLLineItem)

        Dim smr As String
        Dim smrSpacing As Double
        Dim smrTotalTowards As Integer
        Dim smrTotalAcross As Integer
        Dim smrCount As Double
        Dim i As Double
        Dim j As Double
        Dim k As Double
        smrTotalTowards = 0
        smrTotalAcross = 0
        smr = lineItem.SmrType
        smrSpacing = 1.0
        Dim iDlo As Integer

        For iDlo = 0 To g_DLOCount - 1

            ' DLOs 0 to 3 use the A to D counts. A higher index keeps the counts from the previous
            ' iteration.
            Select Case iDlo
                Case 0
                    smrTotalAcross = lineItem.SmrWA
                    smrTotalTowards = lineItem.SmrHA
                Case 1
                    smrTotalAcross = lineItem.SmrWB
                    smrTotalTowards = lineItem.SmrHB
                Case 2
                    smrTotalAcross = lineItem.SmrWC
                    smrTotalTowards = lineItem.SmrHC
                Case 3
                    smrTotalAcross = lineItem.SmrWD
                    smrTotalTowards = lineItem.SmrHD
            End Select

            ' Loads this DLO's lite bounds before the positions are computed.
            SetCurrDLO(iDlo)

            If smr.Equals("EVENHIGH") OrElse smr.Equals("EVENWIDEHIGH") Then

                ' Spacing is lite height divided by the count: top 30, bottom 0, count 3 gives i =
                ' 10, j = 10, k = 20.
                i = RndDbl((m_dLightTop - m_dLightBottom) / smrTotalTowards, 4)
                j = RndDbl(m_dLightBottom + i, 4)
                k = RndDbl(m_dLightTop - i, 4)

                ' The extra half step keeps rounding from dropping the last band. With k = 20 and
                ' limit 25, bands sit at 10 and 20. A count of 1 gives j > k, so no bands.
                For smrCount = j To k + i / 2 Step i
                    ' Each band is its own hatch, registered and given a handle before its
                    ' boundary is filled in.
                    Dim dxfHatch As New DxfHatch
                    g_oDXFReader.Entities.Add(dxfHatch)
                    g_oDXFReader.SetHandle(dxfHatch)
                    dxfHatch.Color = EntityColors.DarkGreen
                    dxfHatch.Layer = g_oDXFReader.Layers("BARLAYER")

                    Dim boundaryPath1 As New DxfHatch.BoundaryPath
                    boundaryPath1.Type = BoundaryPathType.Default
                    dxfHatch.BoundaryPaths.Add(boundaryPath1)

                    ' Closed rectangle across the full lite width, extending smrSpacing (1.0)
                    ' above and below smrCount, so each band is 2 units tall.
                    boundaryPath1.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(m_dLightLeft, smrCount - smrSpacing), New Point2D(m_dLightRight, smrCount - smrSpacing)))
                    boundaryPath1.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(m_dLightRight, smrCount - smrSpacing), New Point2D(m_dLightRight, smrCount + smrSpacing)))
                    boundaryPath1.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(m_dLightRight, smrCount + smrSpacing), New Point2D(m_dLightLeft, smrCount + smrSpacing)))
                    boundaryPath1.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(m_dLightLeft, smrCount + smrSpacing), New Point2D(m_dLightLeft, smrCount - smrSpacing)))
                Next
            End If

            ' Can run in addition to the horizontal bands when the type is EVENWIDEHIGH.
            If smr.Equals("EVENWIDE") OrElse smr.Equals("EVENWIDEHIGH") Then
                Dim postSpacing As Double
                Dim stop1 As Double
                Dim stop2 As Double
                ' Same spacing rule across the width, e.g. width 40 with count 4 gives bands
                ' centred at 10, 20 and 30.
                postSpacing = RndDbl((m_dLightRight - m_dLightLeft) / smrTotalAcross, 4)
                stop1 = RndDbl(m_dLightLeft + postSpacing, 4)
                stop2 = RndDbl(m_dLightRight - postSpacing, 4)
                For smrCount = stop1 To stop2 + postSpacing / 2 Step postSpacing
                    Dim dxfHatch As New DxfHatch
                    g_oDXFReader.Entities.Add(dxfHatch)
                    g_oDXFReader.SetHandle(dxfHatch)
                    dxfHatch.Color = EntityColors.DarkGreen
                    dxfHatch.Layer = g_oDXFReader.Layers("BARLAYER")

                    Dim boundaryPath1 As New DxfHatch.BoundaryPath
                    boundaryPath1.Type = BoundaryPathType.Default
                    dxfHatch.BoundaryPaths.Add(boundaryPath1)

                    ' Closed rectangle over the full lite height, extending smrSpacing left and
                    ' right of smrCount.
                    boundaryPath1.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(smrCount - smrSpacing, m_dLightBottom), New Point2D(smrCount - smrSpacing, m_dLightTop)))
                    boundaryPath1.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(smrCount - smrSpacing, m_dLightTop), New Point2D(smrCount + smrSpacing, m_dLightTop)))
                    boundaryPath1.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(smrCount + smrSpacing, m_dLightTop), New Point2D(smrCount + smrSpacing, m_dLightBottom)))
                    boundaryPath1.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(smrCount + smrSpacing, m_dLightBottom), New Point2D(smrCount - smrSpacing, m_dLightBottom)))
                Next smrCount
            End If

        Next

    End Sub
End Class
