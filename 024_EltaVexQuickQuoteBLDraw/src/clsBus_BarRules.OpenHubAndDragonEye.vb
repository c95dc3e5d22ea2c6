' Draws the bar layouts for an open-hub pattern and a dragon-eye pattern inside the current light.
' The light edges and arc end heights come from class fields, and each bar goes to g_cTGData or to
' the class drawing helpers. Draw_OpenHub_Spokebars places spokes at even angle steps between a
' top arc and a primary radial arc, and it hands back, by reference, the base spoke line built
' from the first spoke. Draw_OpenHub_RadialBars intersects concentric arcs with that base line, so
' it needs the line the spoke pass sets. Draw_DragonEye builds an eye from paired arcs and adds
' crossing bars chosen by spoke count.
Imports System.Runtime.InteropServices
Imports System.Math
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports EltaVex.CustomDrawOptions
Imports EltaVex.CADShapes
Imports EltaVex.CADCircle
Imports EltaVex.MathUtils
Imports EltaVex.EntityUtils
Imports EltaVex.LoggingUtils
Imports EltaVex.CADPanel
Imports EltaVex.CADLine
Imports EltaVex.CADDimensions
Imports EltaVex.CADImages
Imports EltaVex.QuickQuote.GlassOptionBLL
Imports EltaVex.TextUtils
Imports EltaVex.CADEntity
Imports EltaVex.StandardGlassTypes
Imports EltaVex.QuickQuote.Barlaypututilities
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.BLDraw.CADHingedDoorEntity
Imports EltaVex.QuickQuote.BLDraw.CADSlidingDoorEntity
Imports EltaVex.QuickQuote.BLDraw.CADDoorEntityBL
Imports EltaVex.QuickQuote.BLDraw.clsBus_BarRules
Imports EltaVex.QuickQuote.BLDraw.DoorOptionsBL

Partial Friend Class clsBus_BarRules

  ''' <summary>
  ''' Draws radialBarCount - 1 concentric arcs, because the loop starts at 2. Each arc is centred on
  ''' primaryRadialBar's centre and runs from a point on the jamb edge to where its circle meets
  ''' baseSpokeBar.
  ''' </summary>
  Private Sub Draw_OpenHub_RadialBars(ByVal radialBarCount As Integer, ByVal leftHanding As Boolean, ByVal primaryRad_Start_Y As Double,
                                      ByVal primaryRadialBar As DxfArc, ByVal baseSpokeBar As DxfLine)
    On Error GoTo ErrHandler

    Dim iLoop As Integer
    Dim arcLine As DxfArc = Nothing
    Dim intersectPt As DxfEntity = Nothing
    Dim offsetDist As Double = 0.0
    Dim radialBarRise As Double = 0.0
    Dim distV As Double = 0.0
    Dim totalDist As Double = 0.0
    Dim radialBarStartY As Double = 0.0
    Dim radialBarSpacing As Double = 0.0
    Dim intersectLine As DxfLine

    'Draw radial bar arcs
    For iLoop = 2 To radialBarCount
      If leftHanding Then
        ' Spacing grows by one step of (arc end height - primaryRad_Start_Y) / radialBarCount per
        ' pass. With count 4, start 10 and arc height 30, the arcs start at 15, 20 and 25, so the
        ' last one stops a step short of the arc end.
        radialBarSpacing += (m_dArc1StartY - primaryRad_Start_Y) / radialBarCount
      Else
        radialBarSpacing += (m_dArc1EndY - primaryRad_Start_Y) / radialBarCount
      End If

      radialBarStartY = primaryRad_Start_Y + radialBarSpacing

      If leftHanding Then
        ' Left-handed arcs start on the right light edge and right-handed arcs on the left edge;
        ' this is the squared horizontal distance from that edge to the centre.
        offsetDist = Math.Abs((m_dLightRight) - primaryRadialBar.Center.X) * (Math.Abs((m_dLightRight) - primaryRadialBar.Center.X))
      Else
        offsetDist = Math.Abs((m_dLightLeft) - primaryRadialBar.Center.X) * (Math.Abs((m_dLightLeft) - primaryRadialBar.Center.X))
      End If
      distV = ((radialBarStartY) - primaryRadialBar.Center.Y) * (radialBarStartY - primaryRadialBar.Center.Y)
      totalDist = (offsetDist + distV)
      ' radialBarRise is the radius of the circle through the jamb point (edge X, radialBarStartY)
      ' about the primary centre. With the edge 3 from the centre and the start 4 above it, 9 + 16
      ' = 25 and the radius is 5.
      radialBarRise = Math.Sqrt(totalDist)

      ' A quarter arc of that circle, from its top point to its leftmost point, is built only to
      ' find where the circle crosses baseSpokeBar.
      arcLine = modEntityUtils.ArcFrom2PointsAndRadius(primaryRadialBar.Center.X, primaryRadialBar.Center.Y + radialBarRise, primaryRadialBar.Center.X - radialBarRise, primaryRadialBar.Center.Y, radialBarRise, False)
      intersectPt = modEntityUtils.GetIntersectionOfArcAndLine(arcLine, baseSpokeBar)

      ' The intersection comes back as a line whose ends are the crossing points; left-handed arcs
      ' use Start and right-handed arcs use End. A result that cannot convert to DxfLine raises an
      ' error handled at ErrHandler.
      intersectLine = intersectPt
      If leftHanding Then
        ' Each arc is drawn as a pair with the same radius, the second shifted 0.5 up at both
        ' ends.
        DrawArc(m_dLightRight, radialBarStartY, intersectLine.Start.X, intersectLine.Start.Y, radialBarRise, False, 0)
        DrawArc(m_dLightRight, (radialBarStartY + 0.5), (intersectLine.Start.X), intersectLine.Start.Y + 0.5, radialBarRise, False, 0)
      Else
        DrawArc(m_dLightLeft, radialBarStartY, intersectLine.End.X, intersectLine.End.Y, radialBarRise, False, 0)
        DrawArc(m_dLightLeft, radialBarStartY + 0.5, (intersectLine.End.X), intersectLine.End.Y + 0.5, radialBarRise, False, 0)
      End If

      intersectLine = Nothing
    Next

    Exit Sub
ErrHandler:
    ' If ErrMustStop returns True, Resume re-runs the statement that failed; otherwise ErrorIn
    ' receives the method signature and the argument values.
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.Draw_OpenHub_RadialBars(radialBarCount,leftHanding,primaryRad_Start_Y,primaryRadialBar,baseSpokeBar)",
                      New Object() {radialBarCount, leftHanding, primaryRad_Start_Y, primaryRadialBar, baseSpokeBar}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' The first spoke runs from the baseIntersect point to the opposite jamb corner and is returned
  ''' in baseSpokeBar. Every later spoke joins matching points on primaryRadialBar and dloTopArc at
  ''' equal angle steps.
  ''' </summary>
  Private Sub Draw_OpenHub_Spokebars(ByVal dloTopArc As DxfArc, ByVal spokeBarCount As Integer, ByVal primaryRadialBar As DxfArc, ByVal leftHanding As Boolean,
                                     ByVal baseIntersect As DxfEntity, ByVal litesW_Max As Integer, ByRef baseSpokeBar As DxfLine,
                                     ByVal spokebarVertXpos() As Double
    )
    On Error GoTo ErrHandler

    Dim iLoop As Integer = 0
    Dim spokeBarArcStartY As Double = 0.0
    Dim radialBarArcStartY As Double = 0.0
    Dim currSpokeBarAngle As Double = 0.0
    Dim currRadialBarAngle As Double = 0.0
    Dim spokeBarAngle As Double = 0.0
    Dim radialBarAngle As Double = 0.0
    Dim spokeBarEndX As Double = 0.0
    Dim radialBarEndX As Double = 0.0
    Dim spokeBarEndY As Double = 0.0
    Dim radialBarEndY As Double = 0.0
    Dim baseEndX As Double
    Dim baseEndY As Double
    Dim intersectLine As DxfLine

    'Draw spoke bar lines
    For iLoop = 1 To spokeBarCount
      ' On pass 1 the step is still 0, so the angles sit at the arc ends; the outer end of that
      ' spoke is replaced by baseIntersect below.
      If iLoop < 3 Then

        If iLoop = 2 Then
          ' Each arc's sweep is split into spokeBarCount equal steps, so spoke k (k of 2 or more)
          ' lies k - 1 steps in from the start angle (right-handed) or end angle (left-handed).
          ' For a sweep S to E with 4 spokes, step = (E - S)/4 and spokes 2 to 4 fall at S + step,
          ' S + 2·step and S + 3·step.
          spokeBarArcStartY = Math.Abs(dloTopArc.StartAngle - dloTopArc.EndAngle) / spokeBarCount
          radialBarArcStartY = Math.Abs(primaryRadialBar.StartAngle - primaryRadialBar.EndAngle) / spokeBarCount
        End If

        If leftHanding Then
          currSpokeBarAngle = dloTopArc.EndAngle - spokeBarArcStartY
          currRadialBarAngle = primaryRadialBar.EndAngle - radialBarArcStartY
        Else
          currSpokeBarAngle = dloTopArc.StartAngle + spokeBarArcStartY
          currRadialBarAngle = primaryRadialBar.StartAngle + radialBarArcStartY
        End If

      Else
        If leftHanding Then
          currSpokeBarAngle -= spokeBarArcStartY
          currRadialBarAngle -= radialBarArcStartY
        Else
          currSpokeBarAngle += spokeBarArcStartY
          currRadialBarAngle += radialBarArcStartY
        End If
      End If

      spokeBarAngle = currSpokeBarAngle
      radialBarAngle = currRadialBarAngle

      ' Radius times the cosine and sine of the angle, offset by the arc centre, gives the point
      ' on each arc.
      spokeBarEndX = (dloTopArc.Radius * Math.Cos(spokeBarAngle)) + dloTopArc.Center.X
      spokeBarEndY = (dloTopArc.Radius * Math.Sin(spokeBarAngle)) + dloTopArc.Center.Y

      radialBarEndX = (primaryRadialBar.Radius * Math.Cos(radialBarAngle)) + primaryRadialBar.Center.X
      radialBarEndY = (primaryRadialBar.Radius * Math.Sin(radialBarAngle)) + primaryRadialBar.Center.Y

      If iLoop = 1 Then
        intersectLine = baseIntersect
        ' The base spoke starts at the X of the intersection line's Start and the Y of its End.
        spokeBarEndX = intersectLine.Start.X
        spokeBarEndY = intersectLine.End.Y
        intersectLine = Nothing

        If leftHanding Then
          baseEndX = m_dLightLeft
          baseEndY = m_dArc1EndY
          ' The left-handed base spoke ends at (m_dLightLeft, m_dArc1EndY) and the right-handed
          ' one at (m_dLightRight, m_dArc1StartY). Each bar is passed as its two end points plus
          ' the same points shifted 0.5 in X and Y.
          g_cTGData.CreateBarsHVA(spokeBarEndX, spokeBarEndY, m_dLightLeft, m_dArc1EndY, spokeBarEndX + 0.5, spokeBarEndY + 0.5, m_dLightLeft + 0.5, m_dArc1EndY + 0.5, BarWorkTypes.Jamb)
        Else
          baseEndX = m_dLightRight
          baseEndY = m_dArc1StartY
          g_cTGData.CreateBarsHVA(spokeBarEndX, spokeBarEndY, m_dLightRight, m_dArc1StartY, spokeBarEndX + 0.5, spokeBarEndY + 0.5, m_dLightRight + 0.5, m_dArc1StartY + 0.5, BarWorkTypes.Jamb)
        End If

        ' baseSpokeBar is the line Draw_OpenHub_RadialBars intersects its arcs with, so this pass
        ' must run before that one.
        baseSpokeBar = New DxfLine(New Point2D(spokeBarEndX, spokeBarEndY), New Point2D(baseEndX, baseEndY))
      Else

        If spokeBarCount = litesW_Max Then
          ' When the spoke count equals litesW_Max, a positive entry at index iLoop - 2 (index 0
          ' for spoke 2) overrides the inner end's X while Y stays on the arc. Zero or negative
          ' entries keep the arc point.
          If spokebarVertXpos(iLoop - 2) > 0 Then
            radialBarEndX = spokebarVertXpos(iLoop - 2)
          End If
        End If

        g_cTGData.CreateBarsHVA(radialBarEndX, radialBarEndY, spokeBarEndX, spokeBarEndY, radialBarEndX + 0.5, radialBarEndY + 0.5, spokeBarEndX + 0.5, spokeBarEndY + 0.5, BarWorkTypes.Jamb)
      End If
    Next

    Exit Sub
ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.Draw_OpenHub_Spokebars(dloTopArc,spokeBarCount,primaryRadialBar,leftHanding,baseIntersect,litesW_Max,baseSpokeBar,spokebarVertXpos)",
                      New Object() {dloTopArc, spokeBarCount, primaryRadialBar, leftHanding, baseIntersect, litesW_Max, baseSpokeBar, spokebarVertXpos}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Draws two arc pairs forming an eye across the middle of the light, plus straight bars above
  ''' and below it, then adds crossing bars chosen by totalSpokes.
  ''' </summary>
  Private Sub Draw_DragonEye(ByVal totalSpokes As Integer)
    On Error GoTo ErrHandler

    Dim lTopArc As Integer
    Dim rTopArc As Integer
    Dim lBottomArc As Integer
    Dim rBottomArc As Integer
    Dim ctrPnt As Point3D
    ' Half of DimensionA is the X of the eye's axis and half of DimensionB is the Y of the 4-spoke
    ' horizontal bar. arcHgt, half the current bar size rounded to 4 places, offsets the edges of
    ' each bar.
    Dim barHalf As Double = modBLDGlobals.g_clsLineItems.Item(modBLDGlobals.g_sKeyName).DimensionA / 2

    Dim barWidth As Double = modBLDGlobals.g_clsLineItems.Item(modBLDGlobals.g_sKeyName).DimensionB / 2
    Dim arcHgt As Double = modMathUtils.RndDbl(modBLDGlobals.g_dCurrentBarSize / 2, 4)
    Dim radialArcHgt As Double = modBLDGlobals.g_clsLineItems.Item(modBLDGlobals.g_sKeyName).DimensionB * 0.69

    SetCurrDLO(0)
    Dim tempMidPoint As Double = (m_dLightTop)
    ' The eye spans from a sixth of m_dLightTop above m_dLightBottom to the same distance below
    ' m_dLightTop. With bottom 0 and top 60, lineTopEnd is 10 and lineBottomEnd is 50, so
    ' lineTopEnd is the lower end.
    Dim tempCompDist As Double = (tempMidPoint / 6)
    Dim lineTopEnd As Double = (m_dLightBottom) + tempCompDist
    Dim lineBottomEnd As Double = (m_dLightTop) - tempCompDist

    ' The arcs sit arcHgt either side of barHalf, and the bottom pair swaps the end points of the
    ' top pair. All four share the radius radialArcHgt, which is 0.69 × DimensionB.
    lTopArc = g_cTGData.CreateArc((barHalf + arcHgt), lineTopEnd, barHalf + arcHgt, lineBottomEnd, radialArcHgt, False, True, False)
    rTopArc = g_cTGData.CreateArc((barHalf - arcHgt), lineTopEnd, barHalf - arcHgt, lineBottomEnd, radialArcHgt, False, True, False)
    lBottomArc = g_cTGData.CreateArc((barHalf + arcHgt), lineBottomEnd, barHalf + arcHgt, lineTopEnd, radialArcHgt, False, True, False)
    rBottomArc = g_cTGData.CreateArc((barHalf - arcHgt), lineBottomEnd, barHalf - arcHgt, lineTopEnd, radialArcHgt, False, True, False)
    ' Each pair is registered as partners, linking the two arcs drawn from the same end heights.
    g_cTGData.SaveBarPartnership(lTopArc, rTopArc)
    g_cTGData.SaveBarPartnership(lBottomArc, rBottomArc)

    'Draw straight bars both top and bottom
    DrawBarSegment(lineBottomEnd, m_dLightTop, barHalf - arcHgt, 4)
    ' Together with the segment above, this draws straight pieces at X barHalf - arcHgt that run
    ' from the eye ends to m_dLightTop and m_dLightBottom.
    DrawBarSegment(lineTopEnd, m_dLightBottom, barHalf - arcHgt, 4)

    ' CreateArc returns the arc's index in g_oDXFReader.Entities. The right-top and right-bottom
    ' arcs serve as the circles the crossing bars are cut against.
    Dim tmpBar As DxfArc = g_oDXFReader.Entities.Item(rTopArc)
    ctrPnt = tmpBar.Center
    Dim leftRadialArc As DxfArc = g_oDXFReader.Entities.Item(rBottomArc)
    Dim dragonEyeArc As DxfEllipse = Nothing
    'find upper DE Arc
    For Each tmpEntity As DxfEntity In g_oDXFReader.Entities
      ' The first ELLIPSE on layer DLO becomes the eye outline for case 6; if there is none,
      ' dragonEyeArc stays Nothing.
      If tmpEntity.EntityType = "ELLIPSE" AndAlso tmpEntity.Layer.Name = "DLO" Then
        dragonEyeArc = tmpEntity

        Exit For
      End If
    Next

    Dim X1 As Double
    Dim Y1 As Double
    Dim X2 As Double
    Dim Y2 As Double

    ' 4 spokes give one horizontal bar split at the eye, and 6 spokes give four angled bars. 5
    ' spokes, or any other count, add nothing.
    Select Case totalSpokes
      Case 4
        ' The bar runs from m_dLightLeft to the first crossing with the right-top arc's circle. It
        ' resumes from the second crossing with the right-bottom arc's circle and runs to
        ' m_dLightRight.
        GetIntersectionOfArcAndLineEx(ctrPnt.Item(0), ctrPnt.Item(1), tmpBar.Radius, m_dLightLeft, barWidth, m_dLightRight, barWidth, X1, Y1, X2, Y2)
        DrawBarSegment(m_dLightLeft, X1, barWidth - arcHgt, 3)

        ctrPnt = leftRadialArc.Center
        GetIntersectionOfArcAndLineEx(ctrPnt.Item(0), ctrPnt.Item(1), leftRadialArc.Radius, m_dLightLeft, barWidth, m_dLightRight, barWidth, X1, Y1, X2, Y2)
        DrawBarSegment(X2, m_dLightRight, barWidth - arcHgt, 3)
      Case 5
      Case 6
        'findmiddles
        Dim firstPanelHgt As Double = (lineBottomEnd - lineTopEnd) / 3
        Dim segHgt As Double = (m_dLightTop - m_dLightBottom) / 3

        ctrPnt = tmpBar.Center
        Dim P2 As New Point2D(m_dLightLeft, m_dLightTop - segHgt)
        Dim P3 As New Point2D(m_dLightRight, m_dLightTop - segHgt)
        Dim TempLine As New DxfLine(P2, P3)
        ' The line a third down from the top crosses the ellipse at (x11, y11) and (x22, y22), the
        ' outer ends of the upper angled bars.
        Dim tmpInt As DxfEntity = modEntityUtils.GetIntersectionOfEllipseAndLine(dragonEyeArc, TempLine)
        tmpInt = CType(tmpInt, DxfLine)
        Dim iPoint As New DxfLine
        iPoint = tmpInt
        Dim x11 As Double = iPoint.Start.X
        Dim y11 As Double = iPoint.Start.Y
        Dim x22 As Double = iPoint.End.X
        Dim y22 As Double = iPoint.End.Y
        P2.X = m_dLightLeft
        ' Their inner ends are where the line firstPanelHgt below lineBottomEnd (36.67 in the
        ' example) meets each arc circle.
        P2.Y = lineBottomEnd - firstPanelHgt
        P3.X = m_dLightRight
        P3.Y = lineBottomEnd - firstPanelHgt
        modEntityUtils.GetIntersectionOfArcAndLineEx(ctrPnt.Item(0), ctrPnt.Item(1), tmpBar.Radius, P2.X, P2.Y, P3.X, P3.Y, X1, Y1, X2, Y2)
        ' Angled bars pass both edges as the centre line shifted by +arcHgt and by -arcHgt in X
        ' and Y.
        g_cTGData.CreateBarsHVA(X1 + arcHgt, Y1 + arcHgt, x11 + arcHgt, y11 + arcHgt, X1 - arcHgt, Y1 - arcHgt, x11 - arcHgt, y11 - arcHgt, BarWorkTypes.Angled)

        ctrPnt = leftRadialArc.Center
        modEntityUtils.GetIntersectionOfArcAndLineEx(ctrPnt.Item(0), ctrPnt.Item(1), leftRadialArc.Radius, P2.X, P2.Y, P3.X, P3.Y, X1, Y1, X2, Y2)
        g_cTGData.CreateBarsHVA(X2 + arcHgt, Y2 + arcHgt, x22 + arcHgt, y22 + arcHgt, X2 - arcHgt, Y2 - arcHgt, x22 - arcHgt, y22 - arcHgt, BarWorkTypes.Angled)

        ctrPnt = tmpBar.Center
        ' Index 1 of the point is Y. The lower pair repeats the steps above using the ellipse at
        ' m_dLightBottom + segHgt (20 in the example) and the arcs at lineTopEnd + firstPanelHgt
        ' (about 23.33).
        P2(1) = (m_dLightBottom) + segHgt
        P3(1) = (m_dLightBottom) + segHgt
        TempLine.Start = P2
        TempLine.End = P3
        tmpInt = modEntityUtils.GetIntersectionOfEllipseAndLine(dragonEyeArc, TempLine)
        iPoint = tmpInt
        x11 = iPoint.Start.X
        y11 = iPoint.Start.Y
        x22 = iPoint.End.X
        y22 = iPoint.End.Y
        P2.X = m_dLightLeft
        P2.Y = lineTopEnd + firstPanelHgt
        P3.X = m_dLightRight
        P3.Y = lineTopEnd + firstPanelHgt
        modEntityUtils.GetIntersectionOfArcAndLineEx(ctrPnt.Item(0), ctrPnt.Item(1), tmpBar.Radius, P2.X, P2.Y, P3.X, P3.Y, X1, Y1, X2, Y2)
        g_cTGData.CreateBarsHVA(X1 + arcHgt, Y1 + arcHgt, x11 + arcHgt, y11 + arcHgt, X1 - arcHgt, Y1 - arcHgt, x11 - arcHgt, y11 - arcHgt, BarWorkTypes.Angled)

        ctrPnt = leftRadialArc.Center
        modEntityUtils.GetIntersectionOfArcAndLineEx(ctrPnt.Item(0), ctrPnt.Item(1), leftRadialArc.Radius, P2.X, P2.Y, P3.X, P3.Y, X1, Y1, X2, Y2)
        g_cTGData.CreateBarsHVA(X2 + arcHgt, Y2 + arcHgt, x22 + arcHgt, y22 + arcHgt, X2 - arcHgt, Y2 - arcHgt, x22 - arcHgt, y22 - arcHgt, BarWorkTypes.Angled)
    End Select

    Exit Sub
ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    ' Only totalSpokes is passed to ErrorIn as argument data.
    HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.Draw_DragonEye(totalSpokes)", totalSpokes, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub
End Class
