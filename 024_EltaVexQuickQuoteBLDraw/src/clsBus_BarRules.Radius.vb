' Draws circular and elliptical bars inside the current light (DLO) area: one routine from two
' points the user picks, the other automatically for every DLO. Each routine creates an outer
' shape and an inner shape one bar width smaller through g_cTGData, then links the pair with
' SaveBarPartnership. The routines rely on SetCurrDLO (and DoLiteBreaks for the automatic case) to
' set the m_dLight* bounds and lite counts before they read them. Errors either retry the failing
' statement or go to ErrorIn.
Imports EltaVex.QuickQuote.BLDraw.modBLDGlobals
Imports EltaVex.QuickQuote.BLDraw.modDHtmlDraw
Imports EltaVex.QuickQuote.BLDraw.modDrawUtils
Imports EltaVex.QuickQuote.BLDraw.modGlassRules
Imports EltaVex.QuickQuote.BLDraw.modHingeRules
Imports EltaVex.QuickQuote.BLDraw.modMathUtils
Imports EltaVex.QuickQuote.BLDraw.modUtils
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Partial Class clsBus_BarRules

    ''' <summary>
    ''' Builds a circle whose diameter is the segment between the two picked points. It draws only
    ''' when both points fall in the same DLO and the circle, with a 2-unit margin, stays inside
    ''' that DLO's light bounds; otherwise it shows a message.
    ''' </summary>
    Private Sub DrawUserRadius(ByVal dloInfo(,) As Double)
        On Error GoTo PROC_ERR
        Dim lDLO As Integer
        Dim lCurrentDLO As Integer
        Dim dLineLen As Double


        Dim lPoint1X As Integer
        Dim lPoint2X As Integer
        Dim lPoint1Y As Integer
        Dim lPoint2Y As Integer


        Dim dRadius As Double

        Dim bClockwise As Boolean
        bClockwise = False
        '------------------------------------------

        Dim dTemp As Double
        Dim dScale As Double

        Dim dPoint1X As Double
        Dim dPoint2X As Double
        Dim dPoint1Y As Double
        Dim dPoint2Y As Double


        Dim dMidx As Double
        Dim dMidy As Double

        Dim lCirNum As Integer
        Dim lCirInnerNum As Integer
        Dim dStartAngle As Double
        Dim dSweepAngle As Double

        Dim dX As Double
        Dim dY As Double
        Dim dStartX As Double
        Dim dStartY As Double

        Dim bIsInside As Boolean
        Dim lDLOStart As Integer
        Dim lDLOEnd As Integer
        Dim bBadCircle As Boolean

        Dim lTempLBC As Integer
        Dim lTempBLineSegments As Integer

        lTempLBC = 0
        lTempBLineSegments = 0
        bBadCircle = False

        '****************************************************
        'DLO Info
        'run through the dlo collection for a match on points

        dRadius = RndDbl(g_dCurrentBarSize / 2, 3)

        ' Row 0 holds the first point and row 1 the second; column 0 is X and column 1 is Y.
        dPoint1X = dloInfo(0, 0)
        dPoint1Y = dloInfo(0, 1)
        dPoint2X = dloInfo(1, 0)
        dPoint2Y = dloInfo(1, 1)

        ' Both variables hold the DLO index found for each point, not an X coordinate.
        lPoint1X = GetDloFromPoint(dPoint1X, dPoint1Y)
        lPoint2X = GetDloFromPoint(dPoint2X, dPoint2Y)
        'in the same dlo

        If lPoint1X = lPoint2X Then
            'make sure the matched dlo is the active one - else then find it corresponding dlo
            SetCurrDLO(lPoint1X)

            ' The snapped segment length is halved to give the radius. For example, a length of 20
            ' that SnapCoords leaves unchanged gives a radius of 10.
            dLineLen = modMathUtils.GetLineLen(0, dloInfo)

            dLineLen = SnapCoords(dLineLen) / 2

            dMidx = dPoint1X
            dMidy = dPoint1Y
            dStartX = dPoint2X
            dStartY = dPoint2Y
            ' The midpoint of the two points is returned in dX and dY and becomes the circle
            ' centre.
            Call GetMidPointOfALine(dMidx, dMidy, dStartX, dStartY, dX, dY)


            ' Each side must keep 2 units inside the light, and Top is the larger Y. For example,
            ' centre X 50, radius 10 and left 45 give 40 < 47, so the circle is rejected.
            If dX - dLineLen < m_dLightLeft + 2 Then
                bBadCircle = True
            End If

            If dX + dLineLen > m_dLightRight - 2 Then
                bBadCircle = True
            End If

            If dY - dLineLen < m_dLightBottom + 2 Then
                bBadCircle = True
            End If

            If dY + dLineLen > m_dLightTop - 2 Then
                bBadCircle = True
            End If

            'bad point?
            If Not bBadCircle Then

                ' The inner circle is one bar width smaller, so the band between the two circles
                ' forms the bar.
                lCirNum = g_cTGData.CreateCircle(dX, dY, dLineLen, bClockwise)
                lCirInnerNum = g_cTGData.CreateCircle(dX, dY, dLineLen - g_dCurrentBarSize, bClockwise)
                g_cTGData.SaveBarPartnership(lCirNum, lCirInnerNum)

            Else
                'X) Selected points cause Circle bar to exceed dimensions for the DLO.
                MsgBox("Selected points cause Circle bar to exceed dimensions for the DLO.", MsgBoxStyle.Information, "Invalid Points")
            End If
        Else
            MsgBox("Selected points must be contained in the same DLO for the Circle bar.", MsgBoxStyle.Information, "Invalid Points")
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        ' If ErrMustStop is true, Resume re-runs the statement that failed; otherwise the error
        ' goes to ErrorIn under this routine's name.
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.DrawUserRadius", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' For each DLO with lites, draws a centred circle (or an ellipse when the light is clearly not
    ''' square) plus four straight bars joining it to the light edges.
    ''' </summary>
    Private Sub DrawRadius(ByVal dloInfo() As Object)
        On Error GoTo PROC_ERR
        Dim lDLO As Integer
        Dim dRadius As Double

        Dim bClockwise As Boolean
        '------------------------------------------

        Dim dCenterX As Double
        Dim dCenterY As Double
        Dim dHalfX As Double
        Dim dHalfY As Double
        Dim dMinRadius As Double
        Dim dCircleRadius As Double
        Dim dWidth As Double
        Dim dHeight As Double
        Dim dRatio As Double

        Dim lCirNum As Integer
        Dim lCirInnerNum As Integer
        Dim lEllNum As Integer
        Dim lEllInnerNum As Integer

        'clear existing bars first if requested
        If CInt(dloInfo(0)) = 1 Then
            g_cTGData.SelectAllBars()
            g_cTGData.DeleteBar(False, Integer.MinValue)
        End If

        ' Half the bar width, so straight bars placed at centre minus this straddle the centre
        ' line.
        dRadius = RndDbl(g_dCurrentBarSize / 2, 3)

        Select Case g_WinType
            ' Only these window types get bars; any other type leaves the drawing unchanged.
            Case 1 To 13, 137, 16 To 20, 135 To 136, 46, 26, 25, 83, 700, 702
                For lDLO = 0 To g_DLOData.Count - 1
                    SetCurrDLO(lDLO)
                    DoLiteBreaks(lDLO)
                    ' DoLiteBreaks sets the lite counts; a DLO with zero lites in either direction
                    ' is skipped.
                    If m_lLitesWideA > 0 And m_lLitesHighA > 0 Then
                        dCenterX = (m_dLightLeft + m_dLightRight) * 0.5
                        dCenterY = (m_dLightTop + m_dLightBottom) * 0.5
                        ' The radius keeps 4 units clear of the light edge, and the smaller
                        ' half-extent is used so the circle fits both ways.
                        dHalfX = dCenterX - m_dLightLeft - 4
                        dHalfY = dCenterY - m_dLightBottom - 4
                        If dHalfX >= dHalfY Then
                            dMinRadius = dHalfY
                        Else
                            dMinRadius = dHalfX
                        End If
                        dCircleRadius = dMinRadius

                        dWidth = Math.Abs(m_dLightRight - m_dLightLeft)
                        dHeight = Math.Abs(m_dLightTop - m_dLightBottom)
                        ' dWidth is reused as the long semi-axis. A tall light sets bClockwise,
                        ' which later puts the long axis on Y; a square light keeps ratio 1.
                        If dWidth < dHeight Then
                            dRatio = dWidth / dHeight
                            dWidth = dHeight * 0.5 - 4
                            bClockwise = True
                        ElseIf dWidth > dHeight Then
                            dRatio = dHeight / dWidth
                            dWidth = dWidth * 0.5 - 4
                            bClockwise = False
                        Else
                            dRatio = dWidth / dHeight
                        End If

                        ' For example, a light 100 wide by 80 high gives ratio 0.8, so it gets an
                        ' ellipse. A light 100 by 97 gives 0.97, so it gets a circle of radius
                        ' min(46, 44.5) = 44.5.
                        Select Case dRatio
                            Case Is >= 0.95
                                lCirNum = g_cTGData.CreateCircle(dCenterX, dCenterY, dCircleRadius, bClockwise)
                                lCirInnerNum = g_cTGData.CreateCircle(dCenterX, dCenterY, dCircleRadius - g_dCurrentBarSize, bClockwise)
                                g_cTGData.SaveBarPartnership(lCirNum, lCirInnerNum)
                                ' Code 3 pairs an X range with a fixed Y, and code 4 pairs a Y
                                ' range with a fixed X. Each bar runs from the light edge to the
                                ' circle.
                                DrawBarSegment(m_dLightLeft, dCenterX - dCircleRadius, dCenterY - dRadius, 3)
                                DrawBarSegment(dCenterX + dCircleRadius, m_dLightRight, dCenterY - dRadius, 3)
                                DrawBarSegment(m_dLightBottom, dCenterY - dCircleRadius, dCenterX - dRadius, 4)
                                DrawBarSegment(dCenterY + dCircleRadius, m_dLightTop, dCenterX - dRadius, 4)
                            Case Else
                                ' The ellipse sweeps a full turn from 0 to 2π. In the 100 by 80
                                ' example, the X semi-axis is 46 and the Y semi-axis is 36.
                                lEllNum = g_cTGData.CreateEllipse(dCenterX, dCenterY, If(bClockwise, dCircleRadius, dWidth), If(bClockwise, dWidth, dCircleRadius), 0, 6.283185307179586)
                                lEllInnerNum = g_cTGData.CreateEllipse(dCenterX, dCenterY, If(bClockwise, dCircleRadius, dWidth) - g_dCurrentBarSize, If(bClockwise, dWidth, dCircleRadius) - g_dCurrentBarSize, 0, 6.283185307179586)
                                g_cTGData.SaveBarPartnership(lEllNum, lEllInnerNum)
                                ' The ellipse reaches to within 4 units of each edge, so only
                                ' 4-unit stubs are needed to join it to the frame.
                                DrawBarSegment(m_dLightLeft, m_dLightLeft + 4, dCenterY - dRadius, 3)
                                DrawBarSegment(m_dLightRight - 4, m_dLightRight, dCenterY - dRadius, 3)
                                DrawBarSegment(m_dLightBottom, m_dLightBottom + 4, dCenterX - dRadius, 4)
                                DrawBarSegment(m_dLightTop - 4, m_dLightTop, dCenterX - dRadius, 4)
                        End Select
                    End If
                Next lDLO
        End Select

PROC_EXIT:
        Exit Sub

PROC_ERR:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.DrawRadius", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub
End Class
