' Builds spoke point tables between an outer arc or ellipse and a hub, and draws outside grill
' bars for a small set of window types. The bars are placed from the first DLO record's edge
' pointers, entity geometry and the light bounds m_dLightLeft, m_dLightRight and m_dLightBottom.
' GetSectSpokes samples both curves in the same number of steps and returns all the coordinates in
' one array. The three drawing functions call SetCurrDLO(0) before reading g_DLOData(0), depend on
' g_WinType, g_dCurrentBarSize and the current line item's LitesHA, and place bars through
' DrawBarSegment or g_cTGData.CreateBarsHVA, releasing each one with DeselectBar. All four send
' runtime errors to a handler that either retries the failing statement or passes the error to
' ErrorIn and returns Nothing or False.
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model.Entities

Partial Friend Class clsBus_BarRules

       ''' <summary>
       ''' Returns a 6 by (pointCount+1) array: rows 0 and 1 hold points on the prtDlo curve, rows 2
       ''' and 3 points on the prtHub curve, and rows 4 and 5 hub points with the radius reduced by
       ''' g_dCurrentBarSize. Columns 1 to pointCount are filled and column 0 stays zero. Arc DLO
       ''' points are taken around cPx, cPy, while hub points use the hub's own center. Returns
       ''' Nothing when pointCount is zero or after a handled error.
       ''' </summary>
       Private Function GetSectSpokes(ByVal pointCount As Integer, ByVal cPx As Double, ByVal cPy As Double, ByVal prtHub As Integer, ByVal prtDlo As Integer) As Double(,)
           On Error GoTo ErrHandler

           Dim iCnt As Integer 'Count of segments found
           Dim bIsEllipse As Boolean
           Dim dRadius As Double
           Dim dEnd As Double
           Dim cDLO As DxfEntity
           Dim cHUB As DxfEntity
           Dim dEndHub As Double
           Dim bIsElipseHUB As Boolean
           Dim dRadiusHB As Double
           Dim dStartHub As Double
           Dim dDeltaHB As Double 'Step between the hub's points
           Dim dSpanB As Double
           Dim dSpanA As Double
           Dim dRtrn(,) As Double
           Dim dStart As Double
           Dim dDlta As Double 'Step between the DLO's points
           Dim dCenterX As Double
           Dim dCenterY As Double
           Dim oEllipse As DxfEllipse
           Dim oArc As DxfArc
           Dim dNewX As Double
           Dim dNewY As Double
           Dim i As Double
           Dim dHubAngle As Double

           'Initialize values
           dStart = 0
           dEnd = 0
           dStartHub = 0
           dEndHub = 0
           dDeltaHB = 0
           iCnt = 0
           dSpanB = 0
           dRadius = 0
           dRadiusHB = 0
           dSpanA = 0
           dDlta = 0
           dCenterX = 0
           dCenterY = 0

           'Must have some points
           If pointCount = 0 Then Return Nothing

           ' Both entities are looked up by index in g_oDXFReader.Entities. Anything whose
           ' EntityType is not ELLIPSE is treated as an arc and assigned to a DxfArc variable, so
           ' any other entity type fails that conversion and lands in ErrHandler.
           cDLO = g_oDXFReader.Entities.Item(prtDlo)
           bIsEllipse = (cDLO.EntityType = "ELLIPSE")

           cHUB = g_oDXFReader.Entities.Item(prtHub)
           bIsElipseHUB = (cHUB.EntityType = "ELLIPSE")

           'Get Starting and ending parameters
           If Not bIsEllipse Then
               oArc = cDLO
               dStart = oArc.StartAngle
               dEnd = oArc.EndAngle
               dRadius = oArc.Radius
               oArc = Nothing
           Else
               ' For an ellipse, start and end come from its parameters rather than from angles,
               ' and the radius comes from GetEllipseMinorAxis.
               oEllipse = cDLO
               dStart = oEllipse.StartParameter
               dEnd = oEllipse.EndParameter
               dRadius = GetEllipseMinorAxis(oEllipse)
           End If

           If Not bIsElipseHUB Then
               oArc = cHUB
               dStartHub = oArc.StartAngle
               dEndHub = oArc.EndAngle
               dRadiusHB = oArc.Radius
               ' This center is used for every hub point, both the outer and the reduced-radius
               ' ones.
               dCenterX = oArc.Center.X
               dCenterY = oArc.Center.Y
               oArc = Nothing
           Else
               oEllipse = cHUB
               dStartHub = oEllipse.StartParameter
               dEndHub = oEllipse.EndParameter
               dCenterX = oEllipse.Center.X
               dCenterY = oEllipse.Center.Y
               dRadiusHB = GetEllipseMinorAxis(oEllipse)
           End If

           ' The step is the span divided by pointCount and carries the sign of the direction of
           ' travel, so a curve whose start value exceeds its end value is walked backwards.
           ' Example: start 0, end 90 and pointCount 3 give a step of 30; start 90, end 0 give
           ' -30.
           dSpanA = Math.Abs(dStart - dEnd)
           If dStart > dEnd Then
               dDlta = -(dSpanA / pointCount)
           Else
               dDlta = dSpanA / pointCount
           End If

           ' dSpanA is reused for the hub's span. The hub gets its own step, so both curves are
           ' cut into the same number of pieces even when their spans differ.
           dSpanA = Math.Abs(dStartHub - dEndHub)
           If dStartHub > dEndHub Then
               dDeltaHB = -(dSpanA / pointCount)
           Else
               dDeltaHB = dSpanA / pointCount
           End If

           'Initialize array
           dRtrn = Nothing
           ' ReDim clears the array. Its upper bounds are inclusive, so the columns run from 0 to
           ' pointCount.
           ReDim dRtrn(5, pointCount)

           'Iterate for each segment found in the original
           For i = dStart To dEnd Step dDlta
               ' The For range includes the end value, so it would visit pointCount+1 values. The
               ' counter stops it after pointCount of them, so the end point of the curve is never
               ' stored. With start 0, end 90 and 3 points, i takes 0, 30 and 60, and the pass at
               ' 90 exits. If start equals end the step is zero, and every column gets the start
               ' point until the counter stops the loop.
               iCnt = iCnt + 1
               If iCnt > pointCount Then
                   Exit For
               End If

               If Not bIsEllipse Then
                   'Get a point on the arc
                   Using cPT As DxfPoint = ArcCoord(cPx, cPy, dRadius, i)

                       ' Only the X and Y of the returned point are copied out before Using
                       ' disposes it.
                       dRtrn(0, iCnt) = cPT.Position.X
                       dRtrn(1, iCnt) = cPT.Position.Y

                   End Using
               Else

                   'Get a point on the ellipse
                   Using cPT As DxfPoint = EllipseCoord(CType(cDLO, DxfEllipse), i)

                       dRtrn(0, iCnt) = cPT.Position.X
                       dRtrn(1, iCnt) = cPT.Position.Y

                   End Using

               End If

           Next

           ' Resetting the counter makes the hub loop fill the same columns 1 to pointCount.
           ' Column n of the hub rows therefore pairs with column n of the DLO rows, and the hub's
           ' own end point is likewise left out.
           iCnt = 0

           'Iterate hub segments 
           For dHubAngle = dStartHub To dEndHub Step dDeltaHB
               iCnt = iCnt + 1
               If iCnt > pointCount Then
                   Exit For
               End If

               'Get the points on the hub
               If Not bIsElipseHUB Then
                   ' The first call gives the point at the hub radius. The second repeats the same
                   ' angle at the hub radius less g_dCurrentBarSize, so rows 4 and 5 lie one bar
                   ' size closer to the center.
                   Using cPT1 As DxfPoint = ArcCoord(dCenterX, dCenterY, dRadiusHB, dHubAngle)
                       dRtrn(2, iCnt) = cPT1.Position.X
                       dRtrn(3, iCnt) = cPT1.Position.Y
                   End Using
                   Using cPT1 As DxfPoint = ArcCoord(dCenterX, dCenterY, dRadiusHB - g_dCurrentBarSize, dHubAngle)
                       dRtrn(4, iCnt) = cPT1.Position.X
                       dRtrn(5, iCnt) = cPT1.Position.Y
                   End Using
               Else
                   dNewX = 0
                   dNewY = 0
                   oEllipse = cHUB

                   ' For an elliptical hub the semi-axes are rebuilt from the major-axis end
                   ' point. A positive X component is taken as a horizontal major axis and the
                   ' other axis is scaled by MinorToMajorRatio. Failing that, a positive Y
                   ' component is taken as vertical. If neither is positive, both values stay
                   ' zero. Example: end point X 10 with ratio 0.5 gives dNewX 10 and dNewY 5.
                   If oEllipse.MajorAxisEndPoint.X > 0 Then
                       dNewX = oEllipse.MajorAxisEndPoint.X
                       dNewY = oEllipse.MajorAxisEndPoint.X * oEllipse.MinorToMajorRatio

                   ElseIf oEllipse.MajorAxisEndPoint.Y > 0 Then
                       dNewX = oEllipse.MajorAxisEndPoint.Y * oEllipse.MinorToMajorRatio
                       dNewY = oEllipse.MajorAxisEndPoint.Y
                   End If

                   Using cPT1 As DxfPoint = EllipseCoord(dCenterX, dCenterY, dNewX, dNewY, dHubAngle)
                       dRtrn(2, iCnt) = cPT1.Position.X
                       dRtrn(3, iCnt) = cPT1.Position.Y
                   End Using

                   ' The inner point subtracts the bar size from both semi-axes. With axes 10 and
                   ' 5 and a bar size of 1, it samples a 9 by 4 ellipse at the same parameter.
                   Using cPT1 As DxfPoint = EllipseCoord(dCenterX, dCenterY, dNewX - g_dCurrentBarSize, dNewY - g_dCurrentBarSize, dHubAngle)
                       dRtrn(4, iCnt) = cPT1.Position.X
                       dRtrn(5, iCnt) = cPT1.Position.Y
                   End Using
               End If

           Next

           ' Returning here keeps normal flow out of the handler below.
           Return dRtrn

ErrHandler:
           ' ErrMustStop decides whether Resume retries the statement that failed. Otherwise the
           ' error goes to ErrorIn and Nothing is returned, so callers have to test for Nothing
           ' before indexing the array.
           If ErrMustStop() Then
               Resume
           End If
           ErrorIn("clsBus_BarRules.GetSectSpokes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
           Return Nothing

       End Function

       ''' <summary>
       ''' This will draw the OS Grills
       ''' </summary>
       Private Function Draw_OS_Grill(ByVal temp() As Double, ByVal hubPtr As Integer) As Boolean
           ' Bars are drawn only for the Castle 1710 and 2710 OSG and OSR types and
           ' Castle_2706PlainSquareBar. For any other g_WinType the function skips the Select and
           ' still returns True.
           On Error GoTo ErrHandler

           Dim iLite As Integer
           Dim dVertEndCenter As Double
           Dim iBar As Integer 'Pointer of a placed bar
           Dim dBarRadius As Double
           Dim iDloBottom As Integer
           Dim iDloBottom2 As Integer
           Dim iBarNo As Integer
           Dim dCenterX As Double
           Dim dCenterY As Double
           Dim dRadiusY As Double
           Dim dSideSpaceTopLft As Double
           Dim dRadiusX As Double
           Dim iDloLeft As Integer 'DLO Pointer the  left side Main Leg
           Dim iDloLeft2 As Integer 'DLO Pointer the  left side sash leg
           Dim iGroup As Integer
           Dim dRadiusHB As Double
           Dim dRightLegLength As Double
           Dim iDloRight As Integer 'DLO Pointer the right side Main Leg
           Dim iDloRight2 As Integer 'DLO Pointer the right side sash leg
           Dim cPrtCapture As Integer 'Used to capture an entity pointer
           Dim dBarGap As Double
           Dim dPt1X As Double
           Dim dPt2X As Double
           Dim dPt1Y As Double
           Dim dPt2Y As Double
           Dim dPt3X As Double
           Dim dPt4X As Double
           Dim dPt3Y As Double
           Dim dPt4Y As Double
           Dim dDloLeft As Double
           Dim dDloRight As Double
           Dim dLeftBarX As Double
           Dim iPtrTop As Integer
           Dim dHubMajorY As Double
           Dim dRightBarX As Double
           Dim dTopStartRight As Double
           Dim dHorzEndCenter As Double
           Dim dBarY As Double
           Dim iDloTop As Integer
           Dim iDloTop2 As Integer
           Dim dBarSpace As Double
           Dim dLiteArea As Double
           Dim dLiteWide As Double
           Dim dFirstBar As Double
           Dim dTopBar As Double

           dTopStartRight = 0
           dBarY = 0
           dHorzEndCenter = 0
           iPtrTop = 0
           iDloLeft = 0
           iDloLeft2 = 0
           iDloRight = 0
           iDloRight2 = 0
           iDloTop = 0
           iDloTop2 = 0
           iDloBottom = 0
           iDloBottom2 = 0
           dPt1X = 0
           dPt2X = 0
           dPt1Y = 0
           dPt2Y = 0
           dPt3X = 0
           dPt4X = 0
           dPt3Y = 0
           dPt4Y = 0
           dBarRadius = 0
           dLiteArea = 0
           dLiteWide = 0
           dFirstBar = 0
           dTopBar = 0
           dCenterX = 0
           dCenterY = 0
           dRadiusHB = 0
           dRadiusY = 0
           dHubMajorY = 0
           iBarNo = 0
           cPrtCapture = 0
           iGroup = 0
           dSideSpaceTopLft = 0
           dBarSpace = 0
           dBarGap = 0
           dDloLeft = 0
           dDloRight = 0
           dRadiusX = 0
           iLite = 0
           dRightLegLength = 0
           iBar = 0
           dLeftBarX = 0
           dRightBarX = 0
           dVertEndCenter = 0

           'Half of the bar size, used at the bar ends
           dBarRadius = RndDbl(g_dCurrentBarSize / 2, 3)

           ' temp must hold at least three elements; a shorter array raises an error that reaches
           ' ErrHandler.
           cPrtCapture = temp(2)

           'Mark that we are working the Upper Glass by changing the current xREC
           SetCurrDLO(0)

           ' Only the first DLO record is read, and its pointers index the entities measured
           ' below.
           With g_DLOData(0)
               iDloRight = .ptr_Right
               iDloRight2 = .ptr_Right2
               iDloLeft = .ptr_Left
               iDloLeft2 = .ptr_Left2
               iDloTop = .ptr_Top
               iDloTop2 = .ptr_Top2
               iDloBottom = .ptr_Bottom
               iDloBottom2 = .ptr_Bottom2

               iPtrTop = .ptr_Top
           End With

           ' The inset of the vertical bars from the light edges starts as the gap between the top
           ' DLO's radius and the hub's radius, then is reduced by the horizontal distance between
           ' their centers. Example: top radius 20, hub radius 8 and centers 3 apart give 20 - 8 -
           ' 3 = 9.
           dHubMajorY = GetEntityInfoDouble(iDloTop, EntityInfoTypes.ENT_Radius)

           dRadiusHB = Math.Abs(dHubMajorY - GetEntityInfoDouble(hubPtr, EntityInfoTypes.ENT_Radius))

           dLiteArea = GetEntityInfoDouble(iDloTop, EntityInfoTypes.ENT_CenterX)
           dLiteWide = GetEntityInfoDouble(hubPtr, EntityInfoTypes.ENT_CenterX)
           dRadiusHB -= Math.Abs(dLiteArea - dLiteWide)

           dLiteArea = m_dLightLeft
           dLiteWide = m_dLightRight
           dFirstBar = m_dLightBottom
           dTopBar = m_dLightTop

           dCenterX = GetEntityInfoDouble(iDloTop, EntityInfoTypes.ENT_CenterX)
           dCenterY = GetEntityInfoDouble(iDloTop, EntityInfoTypes.ENT_CenterY)
           dRadiusY = GetEntityInfoDouble(iDloTop, EntityInfoTypes.ENT_Radius)

           dDloLeft = GetEntityInfoDouble(iDloLeft, EntityInfoTypes.ENT_StartY)
           dDloRight = GetEntityInfoDouble(iDloLeft, EntityInfoTypes.ENT_EndY)
           dRadiusX = Math.Abs(dDloLeft - dDloRight)

           dDloLeft = GetEntityInfoDouble(iDloRight, EntityInfoTypes.ENT_StartY)
           dDloRight = GetEntityInfoDouble(iDloRight, EntityInfoTypes.ENT_EndY)
           dRightLegLength = Math.Abs(dDloLeft - dDloRight)

           Select Case g_WinType
               Case WindowTypes.Window_Castle_1710_OSG, WindowTypes.Window_Castle_1710_OSR, WindowTypes.Window_Castle_2710_OSG, WindowTypes.Window_Castle_2710_OSR, WindowTypes.Castle_2706PlainSquareBar

                   ' g_BarWork is switched while this case draws and is set back to wbDefault at
                   ' both of its normal exits.
                   g_BarWork = BarWorkTypes.bwSawCutsEndSpkPMA

                   If g_WinType = WindowTypes.Window_Castle_1710_OSR OrElse g_WinType = WindowTypes.Window_Castle_2710_OSR Then
                       ' The vertical bars reach the end Y of the right leg for the OSR types and
                       ' of the left leg for all other types, plus dBarRadius, half a bar size.
                       dVertEndCenter = GetEntityInfoDouble(iDloRight, EntityInfoTypes.ENT_EndY)
                   Else
                       dVertEndCenter = GetEntityInfoDouble(iDloLeft, EntityInfoTypes.ENT_EndY)
                   End If

                   ' The left bar's edge sits dRadiusHB inside the left light edge and its points
                   ' extend one bar size to the right. The right bar mirrors this from the right
                   ' light edge, extending to the left.
                   dHorzEndCenter = m_dLightLeft + dRadiusHB
                   dTopStartRight = m_dLightRight - dRadiusHB

                   'Make the vertical bars
                   If Not (g_WinType = WindowTypes.Window_Castle_1710_OSR OrElse g_WinType = WindowTypes.Window_Castle_2710_OSR) Then
                       ' This bar is skipped for the OSR types, so the 2706 type and the OSG types
                       ' get the left bar.
                       dPt1X = dHorzEndCenter
                       dPt1Y = m_dLightBottom
                       dPt2X = dHorzEndCenter + g_dCurrentBarSize
                       dPt2Y = m_dLightBottom
                       dPt3X = dPt1X
                       dPt3Y = dVertEndCenter + dBarRadius
                       dPt4X = dPt2X
                       dPt4Y = dVertEndCenter + dBarRadius
                       dLeftBarX = dHorzEndCenter
                       g_cTGData.CreateBarsHVA(dPt1X, dPt1Y, dPt2X, dPt2Y, dPt3X, dPt3Y, dPt4X, dPt4Y, BarWorkTypes.bwSawCuts)
                   End If
                   If Not (g_WinType = WindowTypes.Window_Castle_1710_OSG OrElse g_WinType = WindowTypes.Window_Castle_2710_OSG) Then
                       ' This bar is skipped for the OSG types, so the 2706 type and the OSR types
                       ' get the right bar. The X of the side not drawn stays zero, and the cases
                       ' below read only the side that was set.
                       dPt1X = dTopStartRight
                       dPt1Y = m_dLightBottom
                       dPt2X = dTopStartRight - g_dCurrentBarSize
                       dPt2Y = m_dLightBottom
                       dPt3X = dPt1X
                       dPt3Y = dVertEndCenter + dBarRadius
                       dPt4X = dPt2X
                       dPt4Y = dVertEndCenter + dBarRadius
                       dRightBarX = dTopStartRight
                       g_cTGData.CreateBarsHVA(dPt1X, dPt1Y, dPt2X, dPt2Y, dPt3X, dPt3Y, dPt4X, dPt4Y, BarWorkTypes.bwSawCuts)
                   End If

                   ' A LitesHA of one or less is used as it is, and larger counts are reduced by
                   ' one to give the number of intermediate bars. Example: LitesHA 4 gives 3 bars,
                   ' while LitesHA 1 stays 1.
                   iLite = g_clsLineItems(g_sKeyName).LitesHA

                   If iLite > 1 Then
                       iLite -= 1
                   End If

                   ' Leaves with False after the vertical bars are drawn, with g_BarWork put
                   ' back to wbDefault.
                   If iLite <= 0 Then
                       g_BarWork = BarWorkTypes.wbDefault
                       Exit Function
                   End If

                   ' Before the intermediate bars, a mode 3 segment runs at height dVertEndCenter
                   ' from the light edge to the vertical bar's X, on each side that has a vertical
                   ' bar.
                   Select Case g_WinType
                       Case WindowTypes.Window_Castle_1710_OSG, WindowTypes.Window_Castle_1710_OSR, WindowTypes.Window_Castle_2710_OSG, WindowTypes.Window_Castle_2710_OSR, WindowTypes.Castle_2706PlainSquareBar
                           Select Case g_WinType
                               Case WindowTypes.Castle_2706PlainSquareBar
                                   iBar = DrawBarSegment(m_dLightLeft, dLeftBarX, dVertEndCenter, 3)
                                   g_cTGData.DeselectBar(iBar)
                                   iBar = DrawBarSegment(m_dLightRight, dRightBarX, dVertEndCenter, 3)
                                   g_cTGData.DeselectBar(iBar)
                               Case WindowTypes.Window_Castle_1710_OSG, WindowTypes.Window_Castle_2710_OSG
                                   iBar = DrawBarSegment(m_dLightLeft, dLeftBarX, dVertEndCenter, 3)
                                   g_cTGData.DeselectBar(iBar)
                               Case WindowTypes.Window_Castle_1710_OSR, WindowTypes.Window_Castle_2710_OSR
                                   iBar = DrawBarSegment(m_dLightRight, dRightBarX, dVertEndCenter, 3)
                                   g_cTGData.DeselectBar(iBar)
                           End Select
                   End Select

                   'Find the unallocated space
                   dSideSpaceTopLft = Math.Abs(dVertEndCenter - m_dLightBottom)

                   'Find the space needed for the bars
                   dBarSpace = iLite * g_dCurrentBarSize

                   'Find the space between bars
                   dBarGap = (dSideSpaceTopLft - dBarSpace) / (iLite + 1)

                   'Make the bars for the entire lite section
                   If g_clsLineItems(g_sKeyName).LitesHA > 1 Then
                       ' This block runs only when LitesHA is above one. A LitesHA of 1 therefore
                       ' yields the segment at the top height but none between it and the bottom.
                       For iBarNo = 1 To iLite
                           ' The free height less the thickness of all bars is cut into iLite+1
                           ' equal gaps, so bar n sits at bottom + n gaps + (n-1) bar sizes.
                           ' Example: height 30, bar size 1 and iLite 2 give a gap of 28/3, about
                           ' 9.333, placing the bars about 9.333 and 19.667 above the bottom.
                           dBarY = m_dLightBottom + (dBarGap + g_dCurrentBarSize) * iBarNo

                           dBarY = dBarY - g_dCurrentBarSize

                           Select Case g_WinType
                               Case WindowTypes.Castle_2706PlainSquareBar
                                   iBar = DrawBarSegment(m_dLightLeft, dLeftBarX, dBarY, 3)
                                   g_cTGData.DeselectBar(iBar)
                                   iBar = DrawBarSegment(m_dLightRight, dRightBarX, dBarY, 3)
                                   g_cTGData.DeselectBar(iBar)
                               Case WindowTypes.Window_Castle_1710_OSG, WindowTypes.Window_Castle_2710_OSG
                                   iBar = DrawBarSegment(m_dLightLeft, dLeftBarX, dBarY, 3)
                                   g_cTGData.DeselectBar(iBar)
                               Case WindowTypes.Window_Castle_1710_OSR, WindowTypes.Window_Castle_2710_OSR
                                   iBar = DrawBarSegment(m_dLightRight, dRightBarX, dBarY, 3)
                                   g_cTGData.DeselectBar(iBar)
                           End Select

                       Next
                   End If

                   g_BarWork = BarWorkTypes.wbDefault

           End Select

           ' Unmatched window types also reach this point, so True does not mean that any bar was
           ' drawn.
           Draw_OS_Grill = True
           Exit Function
ErrHandler:
           ' ErrMustStop chooses a retry through Resume. Otherwise the error goes to ErrorIn and
           ' False is returned, with g_BarWork left as it was when the error occurred.
           If ErrMustStop() Then
               Resume
           End If
           ErrorIn("clsBus_BarRules.Draw_OS_Grill", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
           Draw_OS_Grill = False

       End Function

       ''' <summary>
       ''' This will draw a section grill for the OS
       ''' </summary>
       Private Function Draw_OSSect_Grill(ByVal temp() As Double, ByVal hubPtr As Integer) As Boolean
           ' Unlike Draw_OS_Grill, this returns False for any type outside the three handled
           ' below. It locates the hub through its start and end points rather than through radii.
           On Error GoTo ErrHandler

           Dim bDrawLeft As Boolean
           Dim bDrawRight As Boolean
           Dim iLite As Integer
           Dim i As Integer
           Dim iBarPtr As Integer
           Dim iDloRight As Integer 'DLO Pointer the right side Main Leg
           Dim iDloRight2 As Integer 'DLO Pointer the right side sash leg
           Dim iDloLeft As Integer 'DLO Pointer the  left side Main Leg
           Dim iDloLeft2 As Integer 'DLO Pointer the  left side sash leg
           Dim iDloTop As Integer
           Dim iDloTop2 As Integer
           Dim iDloBottom As Integer
           Dim iDloBottom2 As Integer
           Dim dDloLeft As Double
           Dim dDloRight As Double
           Dim dStartX As Double
           Dim dStartY As Double
           Dim dBarY As Double
           Dim dSpoke As Double
           Dim dTemp As Double
           Dim dHubEndX As Double
           Dim dHubStartX As Double

           dBarY = 0
           iDloLeft = 0
           iDloLeft2 = 0
           iDloRight = 0
           iDloRight2 = 0
           iDloTop = 0
           iDloTop2 = 0
           iDloBottom = 0
           iDloBottom2 = 0
           i = 0
           dTemp = 0
           dSpoke = 0
           dStartX = 0
           dStartY = 0
           dDloLeft = 0
           iLite = 0
           dDloRight = 0
           iBarPtr = 0
           dHubEndX = 0
           dHubStartX = 0
           bDrawLeft = False
           bDrawRight = False

           ' TCut_480 draws both sides, the 2710 OSG type only the left and the 2710 OSR type only
           ' the right.
           Select Case g_WinType
               Case WindowTypes.Window_TCut_480
                   bDrawLeft = True
                   bDrawRight = True
               Case WindowTypes.Window_Castle_2710_OSG
                   bDrawLeft = True
                   bDrawRight = False

               Case WindowTypes.Window_Castle_2710_OSR
                   bDrawLeft = False
                   bDrawRight = True

               Case Else
                   Draw_OSSect_Grill = False
                   Exit Function
           End Select

           ' This is the same reduction as in Draw_OS_Grill: more than one lite gives one fewer
           ' bar. There is no zero guard here; a count of zero leaves the bar loops empty and only
           ' the mode 4 segments are drawn.
           iLite = g_clsLineItems(g_sKeyName).LitesHA

           If iLite > 1 Then
               iLite -= 1
           End If

           'Mark that we are working the Upper Glass by changing the current xRec
           SetCurrDLO(0)

           With g_DLOData(0)
               iDloRight = .ptr_Right
               iDloRight2 = .ptr_Right2
               iDloLeft = .ptr_Left
               iDloLeft2 = .ptr_Left2
               iDloTop = .ptr_Top
               iDloTop2 = .ptr_Top2
               iDloBottom = .ptr_Bottom
               iDloBottom2 = .ptr_Bottom2

           End With

           ' Here dStartX and dStartY hold a leg's start and end Y. dDloLeft and dDloRight become
           ' the leg heights that serve as the free height for spacing on each side.
           dStartX = GetEntityInfoDouble(iDloLeft, EntityInfoTypes.ENT_StartY)
           dStartY = GetEntityInfoDouble(iDloLeft, EntityInfoTypes.ENT_EndY)

           dDloLeft = Math.Abs(dStartX - dStartY)

           dStartX = GetEntityInfoDouble(iDloRight, EntityInfoTypes.ENT_StartY)
           dStartY = GetEntityInfoDouble(iDloRight, EntityInfoTypes.ENT_EndY)

           dDloRight = Math.Abs(dStartX - dStartY)
           ' dTemp is the combined thickness of all intermediate bars on one side.
           dTemp = iLite * g_dCurrentBarSize


           If bDrawLeft = True Then
               ' DrawBarSegment gets the light bottom and the hub end's Y as its first two values
               ' and the hub end's X as the third, in mode 4.
               dHubEndX = EndArcX(hubPtr, 0)
               dBarY = EndArcY(hubPtr, 0)
               iBarPtr = DrawBarSegment(m_dLightBottom, dBarY, dHubEndX, 4)
               g_cTGData.DeselectBar(iBarPtr)

               ' The spacing follows the same formula as Draw_OS_Grill but uses the left leg's
               ' height, and each bar spans from the left light edge to the hub end's X. Example:
               ' leg 40, bar size 1 and iLite 3 give a gap of 37/4 = 9.25, placing the bars 9.25,
               ' 19.5 and 29.75 above the bottom.
               dSpoke = (dDloLeft - dTemp) / (iLite + 1)
               ' MouseX is set once to the middle of the span, and MouseY is set to each bar's Y
               ' before its DrawBarSegment call.
               g_cTGData.MouseX = (dHubEndX + m_dLightLeft) * 0.5

               For i = 1 To iLite
                   dBarY = m_dLightBottom + (dSpoke + g_dCurrentBarSize) * i
                   dBarY -= g_dCurrentBarSize
                   g_cTGData.MouseY = dBarY

                   iBarPtr = DrawBarSegment(m_dLightLeft, dHubEndX, dBarY, 3)
                   g_cTGData.DeselectBar(iBarPtr)

               Next

           End If

           If bDrawRight = True Then
               ' The right side uses the hub's start point. Its mode 4 segment is placed one bar
               ' size left of that X, while the mode 3 bars run to the start X itself.
               dHubStartX = StartArcX(hubPtr, 0)
               dBarY = StartArcY(hubPtr, 0)
               iBarPtr = DrawBarSegment(m_dLightBottom, dBarY, dHubStartX - g_dCurrentBarSize, 4)
               g_cTGData.DeselectBar(iBarPtr)

               ' The spacing uses the right leg's height, so the two sides get different spacing
               ' when the legs differ in length.
               dSpoke = (dDloRight - dTemp) / (iLite + 1)
               g_cTGData.MouseX = (m_dLightRight + dHubStartX) * 0.5

               For i = 1 To iLite
                   dBarY = m_dLightBottom + (dSpoke + g_dCurrentBarSize) * i
                   dBarY -= g_dCurrentBarSize
                   g_cTGData.MouseY = dBarY

                   iBarPtr = DrawBarSegment(m_dLightRight, dHubStartX, dBarY, 3)
                   g_cTGData.DeselectBar(iBarPtr)
               Next

           End If


           ' This resets g_BarWork even though nothing in this function changes it.
           g_BarWork = BarWorkTypes.wbDefault

           'Send the points so these bars will be set up to cut
           Draw_OSSect_Grill = True
           Exit Function
ErrHandler:
           ' ErrMustStop chooses a retry through Resume. Otherwise the error goes to ErrorIn and
           ' False is returned.
           If ErrMustStop() Then
               Resume
           End If
           ErrorIn("clsBus_BarRules.Draw_OSSect_Grill", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
           Draw_OSSect_Grill = False

       End Function

       ''' <summary>
       ''' Special Out Side grill required for Summit LP08
       ''' </summary>
       Private Function Draw_SpecialOutSideSectGrillForSummitLP08(ByVal temp() As Double, ByVal hubPtr As Integer) As Boolean
           ' This draws only for TCut_480. For any other type it leaves at once with the default
           ' False, before SetCurrDLO is called and without changing g_BarWork.
           On Error GoTo ErrHandler

           Dim bDrawLeft As Boolean
           Dim bDrawRight As Boolean
           Dim iLite As Integer
           Dim i As Integer
           Dim iBarPtr As Integer
           Dim iDloRight As Integer 'DLO Pointer the right side Main Leg
           Dim iDloRight2 As Integer 'DLO Pointer the right side sash leg
           Dim iDloLeft As Integer 'DLO Pointer the  left side Main Leg
           Dim iDloLeft2 As Integer 'DLO Pointer the  left side sash leg
           Dim iDloTop As Integer
           Dim iDloTop2 As Integer
           Dim iDloBottom As Integer
           Dim iDloBottom2 As Integer
           Dim dDloLeft As Double
           Dim dDloRight As Double
           Dim dStartX As Double
           Dim dStartY As Double
           Dim dSpoke As Double
           Dim dTemp As Double
           Dim dHubEndX As Double
           Dim dHubStartX As Double
           Dim dHubX_2 As Double
           Dim dHubY As Double
           Dim dBarHorz As Double

           dHubX_2 = 0
           dHubY = 0
           dBarHorz = 0
           iDloLeft = 0
           iDloLeft2 = 0
           iDloRight = 0
           iDloRight2 = 0
           iDloTop = 0
           iDloTop2 = 0
           iDloBottom = 0
           iDloBottom2 = 0
           i = 0
           dTemp = 0
           dSpoke = 0
           dStartX = 0
           dStartY = 0
           dDloLeft = 0
           iLite = 0
           dDloRight = 0
           iBarPtr = 0
           dHubEndX = 0
           dHubStartX = 0
           bDrawLeft = False
           bDrawRight = False

           'If not TCUT 480 return
           If g_WinType <> WindowTypes.Window_TCut_480 Then
               Exit Function
           End If

           'Mark that we are working the Upper Glass by changing the current xRec
           SetCurrDLO(0)

           With g_DLOData(0)
               iDloRight = .ptr_Right
               iDloRight2 = .ptr_Right2
               iDloLeft = .ptr_Left
               iDloLeft2 = .ptr_Left2
               iDloTop = .ptr_Top
               iDloTop2 = .ptr_Top2
               iDloBottom = .ptr_Bottom
               iDloBottom2 = .ptr_Bottom2

           End With

           'Left Side
           dHubX_2 = EndArcX(hubPtr, 0)
           ' The left bar runs from the left light edge to the hub end's X, six units below the
           ' hub end's Y. Example: a hub end at Y 50 places the bar at Y 44.
           dHubY = EndArcY(hubPtr, 0)
           'Hard coded distance below the hub
           dBarHorz = dHubY - 6
           ' MouseX is set to the middle of the bar's span and MouseY to its height before
           ' DrawBarSegment is called.
           g_cTGData.MouseX = (dHubX_2 + m_dLightLeft) * 0.5
           g_cTGData.MouseY = dBarHorz
           iBarPtr = DrawBarSegment(m_dLightLeft, dHubX_2, dBarHorz, 3)
           g_cTGData.DeselectBar(iBarPtr)

           'Right Side
           dHubX_2 = StartArcX(hubPtr, 0)
           ' The right bar is built the same way from the hub's start point, six units below its
           ' Y.
           dHubY = StartArcY(hubPtr, 0)

           dBarHorz = dHubY - 6
           g_cTGData.MouseX = (dHubX_2 + m_dLightRight) * 0.5
           g_cTGData.MouseY = dBarHorz

           ' Here the X values are passed as the hub start first and the right light edge second.
           iBarPtr = DrawBarSegment(dHubX_2, m_dLightRight, dBarHorz, 3)

           g_cTGData.DeselectBar(iBarPtr)

           ' This resets g_BarWork even though nothing in this function changed it.
           g_BarWork = BarWorkTypes.wbDefault

           'Send the points so these bars will be set up to cut
           Draw_SpecialOutSideSectGrillForSummitLP08 = True
           Exit Function
ErrHandler:
           ' ErrMustStop chooses a retry through Resume. Otherwise the error goes to ErrorIn and
           ' False is returned.
           If ErrMustStop() Then
               Resume
           End If
           ErrorIn("clsBus_BarRules.Draw_SpecialOutSideSectGrillForSummitLP08", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
           Draw_SpecialOutSideSectGrillForSummitLP08 = False

       End Function


End Class
