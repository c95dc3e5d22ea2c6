' Geometry and lookup helpers for the drawing held in g_oDXFReader. They test whether a point lies
' on a line or ellipse entity, measure the visible extent of the drawing, move lines and arcs
' after their anchor points have been repositioned, and find the longest sloped line or the hub
' arcs and ellipses on BARLAYER. Most routines address entities by their index in
' g_oDXFReader.Entities, so an index returned by FindHub, GetHubs, FindOuterHub or
' FindLongestOffsetLine stays meaningful only while that collection keeps its order; removing
' entities, as RemoveHandings does on the model it is given, shifts every later index. Point tests
' compare through CompareEQ, CompareLE and CompareGE with the shared tol. The path helpers
' normalise Windows paths before matching them against g_asDrawings, and the last functions handle
' bar spacing and conversion between ellipse angles and parameters.
#Region "Imports"

Imports System.Text
Imports WW.Cad.Base
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Drawing
Imports WW.Math
Imports System
Imports WW.Cad.Exchange
Imports EltaVex.QuickQuote.Interfaces.BLDraw


#End Region ' Imports

Partial Module modUtils

#Region "Constants"

#End Region 'Constants

#Region "Enums"

    ''' <summary>
    ''' None is -1, outside the 0 to 5 range of the real directions, so it can mark the absence of a
    ''' direction without clashing with Left = 0.
    ''' </summary>
    Public Enum HandingDirections
        None = -1
        Left = 0
        Right = 1
        Up = 2
        Down = 3
        LeftSolid = 4
        RightSolid = 5
    End Enum

#End Region 'Enums

#Region "Public Functions"

    ''' <summary>
    ''' Returns True only when the point lies on the drawn part of an ELLIPSE entity; any other
    ''' entity type gives False at once. The point is first checked against a bounding box, then
    ''' against the ellipse equation, and finally against the Y that EllipseYPointEx gives for dX.
    ''' </summary>
    Public Function IsPartOfEllipse(
            ByVal oEllipseEntity As DxfEntity,
            ByVal dX As Double,
            ByVal dY As Double) As Boolean

        Dim dXCenter As Double
        Dim dYCenter As Double
        Dim dDistance As Double
        Dim dStartParameter As Double
        Dim dEndParameter As Double
        Dim dMidParameter As Double
        Dim dXstart As Double
        Dim dYStart As Double
        Dim dXend As Double
        Dim dYEnd As Double
        Dim dXmax As Double
        Dim dXmin As Double
        Dim dYmax As Double
        Dim dYmin As Double
        Dim dRatio As Double
        Dim dXradius As Double
        Dim dYRadius As Double
        Dim dXtoCenter As Double
        Dim dYtoCenter As Double
        Dim dEllipseResult As Double
        Dim lreturnval As Boolean
        Dim TempDistance As Double
        Dim oEllipse As DxfEllipse
        Dim dTopYPoint As Double
        Dim dBottomYPoint As Double

        lreturnval = False

        ' This type check is case-sensitive, unlike the one in IsPartOfLine.
        If oEllipseEntity.EntityType <> "ELLIPSE" Then
            Return False
        End If

        oEllipse = DirectCast(oEllipseEntity, DxfEllipse)

        dXCenter = oEllipse.Center.X
        dYCenter = oEllipse.Center.Y

        ' Both radii come from the major axis end point and the minor-to-major ratio, so the
        ' equation test below uses the ellipse's own radii.
        dXradius = GetEllipseXRadiusEx(oEllipse.MajorAxisEndPoint.X, oEllipse.MajorAxisEndPoint.Y,
                                       oEllipse.MinorToMajorRatio)
        dYRadius = GetEllipseYRadiusEx(oEllipse.MajorAxisEndPoint.X, oEllipse.MajorAxisEndPoint.Y,
                                       oEllipse.MinorToMajorRatio)

        dStartParameter = oEllipse.StartParameter
        dEndParameter = oEllipse.EndParameter
        dRatio = oEllipse.MinorToMajorRatio

        dMidParameter = (dStartParameter + dEndParameter) / 2

        ' Start and end points come from the parametric form, centre plus (rx·cos t, ry·sin t).
        ' For radii 10 and 5 with parameters 0 and π, they are (10,0) and (-10,0).
        dXstart = dXCenter + (dXradius * Math.Cos(dStartParameter))
        dYStart = dYCenter + (dYRadius * Math.Sin(dStartParameter))
        dXend = dXCenter + (dXradius * Math.Cos(dEndParameter))
        dYEnd = dYCenter + (dYRadius * Math.Sin(dEndParameter))

        ' When both ends share a Y, as in the half ellipse above, the Y range would be zero height
        ' and reject every point off the chord. The end Y is therefore replaced by
        ' EllipseHighPointEx's value to give the box some height.
        If CompareEQ(dYStart, dYEnd, tol) Then
            dYEnd = EllipseHighPointEx(oEllipse)
        End If

        ' Arched-top half-circle windows test against the full bounding box of the whole ellipse.
        ' Other window types use only the box spanned by the two end points.
        If g_WinType = WindowTypes.ARCHED_TOP_HALF_CIRCLE Then
            dXmax = dXCenter + dXradius
            dXmin = dXCenter - dXradius
            dYmax = dYCenter + dYRadius
            dYmin = dYCenter - dYRadius
        Else
            If dXstart > dXend Then
                dXmax = dXstart
                dXmin = dXend
            Else
                dXmax = dXend
                dXmin = dXstart
            End If

            If dYStart > dYEnd Then
                dYmax = dYStart
                dYmin = dYEnd
            Else
                dYmax = dYEnd
                dYmin = dYStart
            End If
        End If

        ' The box test is only a cheap pre-filter with tolerance. It admits points inside the
        ' curve, so the equation test below makes the real decision.
        If CompareLE(dX, dXmax, tol) AndAlso
            CompareGE(dX, dXmin, tol) AndAlso
            CompareLE(dY, dYmax, tol) AndAlso
            CompareGE(dY, dYmin, tol) Then

            dDistance = Math.Abs(dXCenter - dX)
            TempDistance = Math.Abs(dYCenter - dY)

            ' This is the normalised ellipse equation (dx/rx)² + (dy/ry)², which equals 1 on the
            ' curve. For radii 10 and 5 and the point (6,4) it gives 36/100 + 16/25 = 0.36 + 0.64
            ' = 1.
            dEllipseResult = Math.Pow(dDistance, 2) / Math.Pow(dXradius, 2) +
                             Math.Pow(TempDistance, 2) / Math.Pow(dYRadius, 2)

            If CompareEQ(dEllipseResult, 1, tol) Then
                ' The function returns the upper Y for dX and fills dBottomYPoint with the lower Y
                ' through its ByRef argument. Both are needed because a point that meets the
                ' equation may sit on either half.
                dTopYPoint = EllipseYPointEx(oEllipseEntity, dX, True, dBottomYPoint)

                ' Arched-top half-circle windows accept a point on either the top or the bottom
                ' half. Every other window type accepts only the top Y.
                If g_WinType = WindowTypes.ARCHED_TOP_HALF_CIRCLE Then
                    If CompareEQ(dY, dTopYPoint, tol) OrElse
                        CompareEQ(dY, dBottomYPoint, tol) Then
                        lreturnval = True
                    End If
                Else
                    If CompareEQ(dY, dTopYPoint, tol) Then
                        lreturnval = True
                    End If
                End If
            End If
        End If
        Return lreturnval
    End Function

    ''' <summary>
    ''' Thin wrapper around IsPartOfLineEx that unpacks the line's end points. Non-LINE entities
    ''' give False, and the type name is matched without regard to case.
    ''' </summary>
    Public Function IsPartOfLine(
            ByVal entity As DxfEntity,
            ByVal dX As Double,
            ByVal dY As Double) As Boolean

        If Not String.Equals(entity.EntityType, "LINE", StringComparison.OrdinalIgnoreCase) Then
            Return False
        End If
        Dim line As DxfLine = DirectCast(entity, DxfLine)
        Return IsPartOfLineEx(line.Start.X, line.Start.Y, line.End.X, line.End.Y, dX, dY)
    End Function

    ''' <summary>
    ''' Tests whether (dX,dY) lies on the segment P1–P2. Vertical, horizontal and sloped segments
    ''' are handled separately, because a slope cannot be computed for a vertical segment and the
    ''' bounding box of an axis-aligned segment has zero width or height.
    ''' </summary>
    Public Function IsPartOfLineEx(
            ByVal dP1x As Double,
            ByVal dP1y As Double,
            ByVal dP2x As Double,
            ByVal dP2y As Double,
            ByVal dX As Double,
            ByVal dY As Double) As Boolean

        Dim dXmax As Double
        Dim dYmax As Double
        Dim dXmin As Double
        Dim dYmin As Double
        Dim dSlope As Double
        Dim dB As Double
        Dim dYpoint As Double

        ' Vertical branch, where X must match within tol. Here the ends are taken in order: dY
        ' must be at or above P1 and at or below P2, each with a slack of 1 unit.
        If CompareEQ(dP1x, dP2x, tol) Then
            If CompareEQ(dX, dP1x, tol) Then
                If dY > dP1y OrElse Math.Abs(dY - dP1y) < 1 Then 'cuz of fuzzy tol there were situations like dY-dP1y=-1.819 where a strict check returned False
                    If dY < dP2y OrElse Math.Abs(dY - dP2y) < 1 Then
                        Return True
                    End If
                End If
            End If
            Return False
        End If

        ' Near-horizontal line. X is tested between the two ends without tolerance, in either
        ' order.
        If CompareEQ(dP1y, dP2y, tol) Then
            If CompareEQ(dY, dP1y, tol) Then
                If dX >= Math.Min(dP1x, dP2x) AndAlso dX <= Math.Max(dP1x, dP2x) Then
                    Return True
                End If
            End If
            Return False
        End If

        ' Sloped branch: a strict bounding-box check without tolerance, followed by comparing dY
        ' with y = m·x + b. For P1(0,0), P2(10,5) and the point (4,2), m = 0.5 and b = 0, so y = 2
        ' and the result is True.
        If dP1x > dP2x Then
            dXmax = dP1x
            dXmin = dP2x
        Else
            dXmax = dP2x
            dXmin = dP1x
        End If
        If dP1y > dP2y Then
            dYmax = dP1y
            dYmin = dP2y
        Else
            dYmax = dP2y
            dYmin = dP1y
        End If

        If dX >= dXmin AndAlso dX <= dXmax AndAlso
           dY >= dYmin AndAlso dY <= dYmax Then
            dSlope = (dP1y - dP2y) / (dP1x - dP2x)
            dB = dP1y - (dSlope * dP1x)
            dYpoint = (dSlope * dX) + dB
            If CompareEQ(dYpoint, dY, tol) Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Computes the lower-left and upper-right corners of everything visible in g_oDXFReader by
    ''' widening a box entity by entity. If a coordinate is never updated, it falls back to the
    ''' header's ExtMin or ExtMax.
    ''' </summary>
    Public Sub GetCurrentWindowDimensions(ByRef llcX As Double, ByRef llcY As Double,
                                          ByRef urcX As Double, ByRef urcY As Double)
        Dim iStart As Integer
        Dim dXposition As Double
        Dim iCount As Integer
        Dim oEntity As DxfEntity
        Dim oLine As DxfLine
        Dim oCircle As DxfCircle
        Dim oText As DxfText
        Dim oMText As DxfMText
        Dim lPtr As Integer
        Dim sEntitytype As String
        Dim tmpPoint As Point3D

        ' These sentinels start the box inverted, so the first coordinate seen replaces them. They
        ' are also how the code below detects "nothing found".
        llcX = 99999
        llcY = 99999
        urcX = -99999
        urcY = -99999
        iStart = 0

        For iCount = iStart To g_oDXFReader.Entities.Count - 1
            oEntity = g_oDXFReader.Entities.Item(iCount)
            lPtr = iCount

            ' Hidden entities and entities on disabled layers are left out of the extent.
            If oEntity.Visible = False Then
                Continue For
            End If
            If False = oEntity.Layer.Enabled Then
                Continue For
            End If
            sEntitytype = oEntity.EntityType

            Select Case sEntitytype

                Case "LINE"
                    oLine = DirectCast(oEntity, DxfLine)
                    If oLine.Start.X > urcX Then
                        urcX = oLine.Start.X
                    End If
                    If oLine.End.X > urcX Then
                        urcX = oLine.End.X
                    End If
                    If oLine.Start.X < llcX Then
                        llcX = oLine.Start.X
                    End If
                    If oLine.End.X < llcX Then
                        llcX = oLine.End.X
                    End If

                    If oLine.Start.Y > urcY Then
                        urcY = oLine.Start.Y
                    End If
                    If oLine.End.Y > urcY Then
                        urcY = oLine.End.Y
                    End If
                    If oLine.Start.Y < llcY Then
                        llcY = oLine.Start.Y
                    End If
                    If oLine.End.Y < llcY Then
                        llcY = oLine.End.Y
                    End If

                ' Arcs contribute only their top Y and the X of both ends, looked up by entity
                ' index through ArcHighPoint, EndArcX and StartArcX. They never lower llcY.
                Case "ARC"
                    dXposition = ArcHighPoint(lPtr)
                    If dXposition > urcY Then
                        urcY = dXposition
                    End If
                    dXposition = EndArcX(lPtr, 0)
                    If dXposition > urcX Then
                        urcX = dXposition
                    End If
                    If dXposition < llcX Then
                        llcX = dXposition
                    End If
                    dXposition = StartArcX(lPtr, 0)
                    If dXposition > urcX Then
                        urcX = dXposition
                    End If
                    If dXposition < llcX Then
                        llcX = dXposition
                    End If

                ' Ellipses follow the same pattern as arcs, using the index-based ellipse helpers.
                Case "ELLIPSE"
                    dXposition = EllipseHighPoint(lPtr)
                    If dXposition > urcY Then
                        urcY = dXposition
                    End If
                    dXposition = EndEllipseX(lPtr)
                    If dXposition > urcX Then
                        urcX = dXposition
                    End If
                    If dXposition < llcX Then
                        llcX = dXposition
                    End If
                    dXposition = StartEllipseX(lPtr)
                    If dXposition > urcX Then
                        urcX = dXposition
                    End If
                    If dXposition < llcX Then
                        llcX = dXposition
                    End If

                ' Circles contribute their full box, centre ± radius on both axes. A circle at
                ' (5,5) with radius 2 spans 3 to 7 in X and Y.
                Case "CIRCLE"
                    oCircle = DirectCast(oEntity, DxfCircle)

                    dXposition = oCircle.Center.X + (oCircle.Radius)
                    If dXposition > urcX Then
                        urcX = dXposition
                    End If
                    dXposition = (oCircle.Center.X - oCircle.Radius)
                    If dXposition < llcX Then
                        llcX = dXposition
                    End If

                    dXposition = oCircle.Center.Y + (oCircle.Radius)
                    If dXposition > urcY Then
                        urcY = dXposition
                    End If
                    dXposition = (oCircle.Center.Y - oCircle.Radius)
                    If dXposition < llcY Then
                        llcY = dXposition
                    End If

                ' Text affects only the Y bounds, through its alignment points. Because ElseIf is
                ' used, a single point can raise urcY or lower llcY but not both.
                Case "TEXT"
                    oText = DirectCast(oEntity, DxfText)
                    dXposition = oText.AlignmentPoint1.Y
                    If dXposition > urcY Then
                        urcY = dXposition
                    ElseIf dXposition < llcY Then
                        llcY = dXposition
                    End If
                    ' AlignmentPoint2 is nullable, so it is read only when present.
                    If oText.AlignmentPoint2 IsNot Nothing Then
                        dXposition = oText.AlignmentPoint2.Value.Y
                        If dXposition > urcY Then
                            urcY = dXposition
                        ElseIf dXposition < llcY Then
                            llcY = dXposition
                        End If
                    End If

                ' MText contributes only the Y of its insertion point.
                Case "MTEXT"
                    oMText = DirectCast(oEntity, DxfMText)
                    dXposition = oMText.InsertionPoint.Y
                    If dXposition > urcY Then
                        urcY = dXposition
                    ElseIf dXposition < llcY Then
                        llcY = dXposition
                    End If
            End Select
        Next

        ' A value still at its sentinel means no counted entity set that side, so the drawing
        ' header's extents are used for that side instead.
        With g_oDXFReader
            If llcX = 99999 Then
                llcX = .Header.ExtMin.X
            End If

            If llcY = 99999 Then
                llcY = .Header.ExtMin.Y
            End If

            If urcX = -99999 Then
                urcX = .Header.ExtMax.X
            End If

            If urcY = -99999 Then
                urcY = .Header.ExtMax.Y
            End If
        End With
    End Sub

    ''' <summary>
    ''' Deletes every entity on the layer named HANDING from the given model. Entities without a
    ''' layer are kept.
    ''' </summary>
    Public Sub RemoveHandings(ByVal model As DxfModel)
        On Error GoTo ErrorHandler
        ' The loop walks backwards, so RemoveAt only shifts entities that have already been
        ' visited and none are skipped.
        For iCount As Integer = model.Entities.Count - 1 To 0 Step -1
            Dim tmpEntity = model.Entities.Item(iCount)
            If tmpEntity.Layer IsNot Nothing AndAlso tmpEntity.Layer.Name = "HANDING" Then
                model.Entities.RemoveAt(iCount)
            End If
        Next
        Exit Sub
' If ErrMustStop returns True, Resume re-runs the statement that raised the error. Otherwise the
' error is passed to ErrorIn together with the routine name and its arguments.
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modUtils.RemoveHandings(model)", model, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Moves every LINE and ARC in g_oDXFReader so that each end point keeps its offset from its
    ''' nearest anchor after that anchor moves from Ref to NewRef. Arcs are then rebuilt around a
    ''' new centre with an adjusted radius.
    ''' </summary>
    Public Sub ResizeByAnchorPoints(
            ByVal wAnchor() As Anchor,
            ByVal vaArcInfo As List(Of OuterArcInfo))

        Dim dXdistance As Double
        Dim dYdistance As Double
        Dim dNewRadius As Double
        Dim dRadius As Double
        Dim dCenterX As Double
        Dim dCenterY As Double
        Dim dX1 As Double
        Dim dY1 As Double
        Dim dX2 As Double
        Dim dY2 As Double
        Dim dEX1 As Double
        Dim dEY1 As Double
        Dim dEX2 As Double
        Dim dEY2 As Double
        Dim dNewDistance1 As Double
        Dim dNewDistance2 As Double
        Dim lCount_I As Integer
        Dim dDistance As Double
        Dim dShortDistance As Double
        Dim lStart As Integer
        Dim lEnd As Integer
        Dim oLineEntity As DxfLine
        Dim newArc As DxfArc
        Dim oArcEntity As DxfArc
        Dim iArcIndex As Integer
        Dim newArcInfo As OuterArcInfo
        Dim dOldArcRadiusDif As Double
        Dim iEntityType As String

        On Error GoTo ErrorHandler
        ' A single clone context is shared by every CopyFrom below, so references are resolved
        ' against g_oDXFReader.
        Dim cloneConext As New CloneContext(g_oDXFReader, ReferenceResolutionType.CloneMissing)
        For Each oEntity As DxfEntity In g_oDXFReader.Entities
            iEntityType = oEntity.EntityType
            Select Case iEntityType
                Case "LINE"
                    oLineEntity = DirectCast(oEntity, DxfLine)
                    ' Finds the anchor whose old reference point is nearest the line start, using
                    ' strict less-than so the first anchor wins a tie. The same search is then run
                    ' for the line end.
                    dShortDistance = 99999.99
                    For lCount_I = 0 To wAnchor.Length - 1
                        dDistance = FindDistanceBetweenPoints(wAnchor(lCount_I).RefX,
                                                              wAnchor(lCount_I).RefY,
                                                              oLineEntity.Start.X,
                                                              oLineEntity.Start.Y)
                        If dDistance < dShortDistance Then
                            dShortDistance = dDistance
                            lStart = lCount_I
                        End If
                    Next

                    dShortDistance = 99999.99
                    For lCount_I = 0 To wAnchor.Length - 1
                        dDistance = FindDistanceBetweenPoints(wAnchor(lCount_I).RefX,
                                                              wAnchor(lCount_I).RefY,
                                                              oLineEntity.[End].X,
                                                              oLineEntity.[End].Y)

                        If dDistance < dShortDistance Then
                            dShortDistance = dDistance
                            lEnd = lCount_I
                        End If
                    Next

                    ' The offset from the old anchor is reapplied at the new anchor. With Ref
                    ' (10,0), NewRef (15,0) and a start at (12,3), the offset is (2,3) and the new
                    ' start is (17,3). Z is forced to 0.
                    dXdistance = oLineEntity.Start.X - wAnchor(lStart).RefX
                    dYdistance = oLineEntity.Start.Y - wAnchor(lStart).RefY

                    oLineEntity.Start = New Point3D(wAnchor(lStart).NewRefX + dXdistance,
                                                    wAnchor(lStart).NewRefY + dYdistance, 0)

                    dXdistance = oLineEntity.[End].X - wAnchor(lEnd).RefX
                    dYdistance = oLineEntity.[End].Y - wAnchor(lEnd).RefY

                    oLineEntity.[End] = New Point3D(wAnchor(lEnd).NewRefX + dXdistance,
                                                    wAnchor(lEnd).NewRefY + dYdistance, 0)

                Case "ARC"
                    oArcEntity = DirectCast(oEntity, DxfArc)
                    ' The arc's end X values come back as results and its end Y values through the
                    ' ByRef arguments. They are then matched to their nearest anchors exactly as
                    ' line ends are.
                    dX1 = StartArcXEx(oEntity, dY1)
                    dX2 = EndArcXEx(oEntity, dY2)

                    dShortDistance = 99999.99
                    For lCount_I = 0 To wAnchor.Length - 1
                        dDistance = FindDistanceBetweenPoints(wAnchor(lCount_I).RefX,
                                                              wAnchor(lCount_I).RefY,
                                                              dX1,
                                                              dY1)
                        If dDistance < dShortDistance Then
                            dShortDistance = dDistance
                            lStart = lCount_I
                        End If
                    Next

                    dShortDistance = 99999.99
                    For lCount_I = 0 To wAnchor.Length - 1
                        dDistance = FindDistanceBetweenPoints(wAnchor(lCount_I).RefX,
                                                              wAnchor(lCount_I).RefY,
                                                              dX2,
                                                              dY2)

                        If dDistance < dShortDistance Then
                            dShortDistance = dDistance
                            lEnd = lCount_I
                        End If
                    Next

                    ' Picks the arc-info entry whose OldRadius is closest to this arc's radius, so
                    ' concentric arcs are each paired with their own record.
                    dShortDistance = 99999.99
                    For lCount_I = 0 To vaArcInfo.Count - 1
                        newArcInfo = vaArcInfo(lCount_I)
                        dDistance = Math.Abs(newArcInfo.OldRadius - oArcEntity.Radius)
                        If dDistance < dShortDistance Then
                            dShortDistance = dDistance
                            iArcIndex = lCount_I
                        End If
                    Next

                    dXdistance = dX1 - wAnchor(lStart).RefX
                    dYdistance = dY1 - wAnchor(lStart).RefY
                    dX1 = wAnchor(lStart).NewRefX + dXdistance
                    dY1 = wAnchor(lStart).NewRefY + dYdistance

                    dXdistance = dX2 - wAnchor(lEnd).RefX
                    dYdistance = dY2 - wAnchor(lEnd).RefY
                    dX2 = wAnchor(lEnd).NewRefX + dXdistance
                    dY2 = wAnchor(lEnd).NewRefY + dYdistance

                    ' The new centre is always read from entry 1 of vaArcInfo, so the list must
                    ' hold at least two entries.
                    newArcInfo = vaArcInfo(1)
                    dCenterX = newArcInfo.NewCenterX

                    newArcInfo = vaArcInfo(1)
                    dCenterY = newArcInfo.NewCenterY
                    newArcInfo = vaArcInfo(iArcIndex)
                    ' The arc keeps its distance from the matched radius. With OldRadius 20, an
                    ' arc radius of 19 and NewRadius 25, the difference is 1 and the new radius is
                    ' 24.
                    dOldArcRadiusDif = newArcInfo.OldRadius - oArcEntity.Radius
                    newArcInfo = vaArcInfo(iArcIndex)
                    dNewRadius = newArcInfo.NewRadius - dOldArcRadiusDif
                    dNewDistance1 = FindDistanceBetweenPoints(dX1, dY1, dCenterX, dCenterY)
                    dNewDistance2 = FindDistanceBetweenPoints(dX2, dY2, dCenterX, dCenterY)
                    ' If the moved end points are not equidistant from the new centre within tol,
                    ' the adjusted radius is passed to ArcFrom2PointsAndCP. Otherwise
                    ' Double.MinValue is passed in its place.
                    If Math.Abs(dNewDistance1 - dNewDistance2) > tol Then
                        Using arc = ArcFrom2PointsAndCP(
                            dX1, dY1, dX2, dY2, dCenterX, dCenterY, dNewRadius)

                            ' CopyFrom overwrites the existing entity with the temporary arc's
                            ' data, so the entity keeps its index in Entities. Using then disposes
                            ' the temporary arc.
                            oArcEntity.CopyFrom(arc, cloneConext)
                        End Using
                    Else
                        Using arc = ArcFrom2PointsAndCP(
                            dX1, dY1, dX2, dY2, dCenterX, dCenterY, Double.MinValue)

                            oArcEntity.CopyFrom(arc, cloneConext)
                        End Using
                    End If
            End Select
        Next
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modUtils.ResizeByAnchorPoints(wAnchor,vaArcInfo)",
                                    New Object() {wAnchor, vaArcInfo}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns the index of the longest sloped LINE whose two ends both lie inside the given
    ''' bounds, or -1 if none qualifies. A tie keeps the earlier line, because the comparison is
    ''' strict.
    ''' </summary>
    Public Function FindLongestOffsetLine(
            ByVal dLowerBoundX As Double,
            ByVal dLowerBoundY As Double,
            ByVal dUpperBoundX As Double,
            ByVal dUpperBoundY As Double) As Integer

        On Error GoTo ErrorHandler
        Dim dDistance As Double
        Dim dLongDistance As Double = -99999.99
        Dim lListPtr As Integer
        Dim lLineEnd As Integer = -1
        Dim oEntity As DxfEntity
        Dim oLine As DxfLine

        Dim sEntitytype As String
        For lListPtr = 0 To g_oDXFReader.Entities.Count - 1
            oEntity = g_oDXFReader.Entities(lListPtr)
            sEntitytype = oEntity.EntityType
            Select Case sEntitytype
                Case "LINE"

                    oLine = DirectCast(oEntity, DxfLine)

                    ' filter for any obviously unsuitable lines
                    If CompareEQ(oLine.Start.X, oLine.[End].X, tol) _
                            OrElse CompareEQ(oLine.Start.Y, oLine.[End].Y, tol) Then
                        Continue For
                    End If

                    ' filter for the window area
                    If CompareGE(oLine.Start.X, dLowerBoundX, tol) AndAlso
                            CompareGE(oLine.Start.Y, dLowerBoundY, tol) AndAlso
                            CompareGE(oLine.[End].X, dLowerBoundX, tol) AndAlso
                            CompareGE(oLine.[End].Y, dLowerBoundY, tol) AndAlso
                            CompareLE(oLine.Start.X, dUpperBoundX, tol) AndAlso
                            CompareLE(oLine.Start.Y, dUpperBoundY, tol) AndAlso
                            CompareLE(oLine.[End].X, dUpperBoundX, tol) AndAlso
                            CompareLE(oLine.[End].Y, dUpperBoundY, tol) Then

                        ' For example, lines of lengths 5 and 13 inside the bounds return the
                        ' index of the 13-unit line.
                        dDistance = FindDistanceBetweenPoints(oLine.Start.X, oLine.Start.Y,
                                                              oLine.[End].X, oLine.[End].Y)
                        If dDistance > dLongDistance Then
                            dLongDistance = dDistance
                            lLineEnd = lListPtr
                        End If
                    End If
            End Select
        Next
        Return lLineEnd
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn(
            "modUtils.FindLongestOffsetLine(dLowerBoundX,dLowerBoundY,dUpperBoundX,dUpperBoundY)",
            New Object() {dLowerBoundX, dLowerBoundY, dUpperBoundX, dUpperBoundY}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function


    ''' <summary>
    ''' Returns True only when both paths resolve, through GetShortPathName, to short forms that
    ''' match without regard to case. If either call fails, the result stays False.
    ''' </summary>
    Public Function IsPathSamePath(ByVal isPath1 As String, ByVal isPath2 As String) As Boolean
        On Error GoTo ErrorHandler

        '            A function to figure out of two Microsoft Windows filing/folder
        '            system paths refer to the same place.

        Dim lBufferSize As Integer = 1024

        Dim sBuffer1 As New StringBuilder(lBufferSize)
        Dim sBuffer2 As New StringBuilder(lBufferSize)
        ' Assigning to the function name sets the default result that Exit Function returns.
        IsPathSamePath = False
        '            try to change any short names into long names, e.g. turn C:\PROGRA~1 into C:\Program Files.
        '            Doing this avoids a possible problem comparing:
        '              C:\PROGRA~1\BLDRAW\CATALOG\Sample.dwg   (short)
        '            and
        '              C:\Program Files\BLDRAW\CATALOG\Sample.dwg or    (long)
        '              C:\Program Files (x86)\BLDRAW\CATALOG\Sample.dwg (long)

        If GetShortPathName(isPath1, sBuffer1, lBufferSize) Then
            If GetShortPathName(isPath2, sBuffer2, lBufferSize) Then
                '                (will only reach here if both paths actually exist; if one doesn't then GetShortPathName() will fail, i.e.
                '                return 0, and so the code will exit this If block. The result will therefore still be
                '                False, so as expected because it's not possible for two paths, one of which doesn't exist, to refer
                '                to the same location.)
                IsPathSamePath = (StrComp(sBuffer1.ToString(), sBuffer2.ToString(), vbTextCompare) = 0)
            End If
        End If

        Exit Function

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modUtils.IsPathSamePath(isPath1,isPath2)",
                                    New Object() {isPath1, isPath2}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns True as soon as any entry of g_asDrawings refers to the same place as sPath, as
    ''' judged by IsPathSamePath. It stops at the first match.
    ''' </summary>
    Public Function IsCatalogFolder(ByVal sPath As String) As Boolean
        On Error GoTo ErrorHandler

        Dim lCount_I As Integer

        IsCatalogFolder = False

        For lCount_I = 0 To g_asDrawings.Length - 1
            If IsPathSamePath(g_asDrawings(lCount_I), sPath) Then
                IsCatalogFolder = True
                Exit For
            End If
        Next

        Exit Function

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modUtils.IsCatalogFolder(sPath)", sPath, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Both Nothing and a zero-length array give False.
    ''' </summary>
    Public Function IsValidArray(ByVal vtmpArray() As Integer) As Boolean
        ' used to determine if the passed array needs to have RemoveEmptyArrayElements() called
        ' Array lowerbound assumed to be 0

        If vtmpArray IsNot Nothing AndAlso vtmpArray.Length > 0 Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Treats an ARC or ELLIPSE hub as lying in a sector when its end Y differs, beyond tol, from
    ''' the end Y of the left line recorded in g_DLOData(0). Any other entity type, and index 0,
    ''' give False.
    ''' </summary>
    Public Function IsHubInSector(ByVal hubPtr As Integer) As Boolean

        Dim dY As Double
        Dim iRight As Integer
        Dim iLeft As Integer

        Dim bReturnVar As Boolean

        bReturnVar = False
        With g_DLOData(0)
            iRight = .ptr_Right
            iLeft = .ptr_Left
        End With
        ' The left line's end Y is the reference height that the hub's end is compared against.
        dY = GetLineEntity(iLeft).End.Y
        If g_oDXFReader.Entities.Item(hubPtr).EntityType = "ARC" Then
            If Not CompareEQ(EndArcY(hubPtr, 0), dY, tol) Then
                If Not hubPtr = 0 Then
                    bReturnVar = True
                End If
            End If
        ElseIf g_oDXFReader.Entities.Item(hubPtr).EntityType = "ELLIPSE" Then
            If Not CompareEQ(EndEllipseY(hubPtr), dY, tol) Then
                If Not hubPtr = 0 Then
                    bReturnVar = True
                End If
            End If
        End If

        IsHubInSector = bReturnVar

    End Function

    ''' <summary>
    ''' Scans Entities in order and stops at the first ARC or ELLIPSE on BARLAYER. If none is found,
    ''' hubPtr is left untouched and the function returns False.
    ''' </summary>
    Public Function FindHub(ByRef hubPtr As Integer) As Boolean
        '  returns the DOs enitity ptr for the first circle or arc
        '              entity found on the BARLAYER layer.
        'assumes bars were built CCW starting at 12 oclock (PI/2) IN THE DO

        Dim lCount As Integer
        Dim oDxfEntity As DxfEntity = Nothing
        Dim bReturned As Boolean

        bReturned = False
        For lCount = 0 To g_oDXFReader.Entities.Count - 1

            oDxfEntity = g_oDXFReader.Entities.Item(lCount)

            With oDxfEntity
                ' Entities without a layer are skipped before the name is read. Layer and type
                ' names are compared case-sensitively.
                If .Layer IsNot Nothing Then
                    If .Layer.Name = "BARLAYER" Then
                        If oDxfEntity.EntityType.Equals("ARC") OrElse oDxfEntity.EntityType.Equals("ELLIPSE") Then
                            hubPtr = lCount
                            bReturned = True
                            Exit For
                        End If
                    End If
                End If
            End With

        Next

        FindHub = bReturned

    End Function

    ''' <summary>
    ''' Same filter as FindHub, but collects every match in drawing order. It returns an empty list
    ''' when there is none.
    ''' </summary>
    Public Function GetHubs() As List(Of Integer)
        '  returns the Dashboard Objects (DOs) enitity ptr for the
        '              circle or arc entities found on the BARLAYER layer.
        'assumes bars were built CCW starting at 12 oclock (PI/2) IN THE DO

        Dim lCount As Integer
        Dim oDxfEntity As DxfEntity = Nothing
        Dim hubPtrs As New List(Of Integer)

        For lCount = 0 To g_oDXFReader.Entities.Count - 1

            oDxfEntity = g_oDXFReader.Entities.Item(lCount)

            With oDxfEntity
                If .Layer IsNot Nothing Then
                    If .Layer.Name = "BARLAYER" Then
                        If oDxfEntity.EntityType.Equals("ARC") OrElse oDxfEntity.EntityType.Equals("ELLIPSE") Then
                            hubPtrs.Add(lCount)
                        End If
                    End If
                End If
            End With

        Next

        Return hubPtrs

    End Function

    ''' <summary>
    ''' Of the given entity indexes, returns the one with the largest size. Arcs are measured by
    ''' radius and ellipses by the length of the major axis end point vector. An empty list, or
    ''' sizes that are all zero, give 0.
    ''' </summary>
    Public Function FindOuterHub(ByVal hubs As List(Of Integer)) As Integer
        '  returns the DO enitity ptr for the outer hub using the raidus as reference

        Dim oArc As DxfArc
        Dim oEllipse As DxfEllipse
        Dim oDxfEntity As DxfEntity = Nothing
        Dim dRadius As Double
        Dim outerHub As Integer = 0
        Dim outerRadius As Double = 0.0
        Dim ellipseLength As Double

        oDxfEntity = Nothing
        oArc = Nothing
        oEllipse = Nothing

        dRadius = 0.0
        ellipseLength = 0.0
        For Each hubPtr As Integer In hubs

            oDxfEntity = g_oDXFReader.Entities.Item(hubPtr)

            If oDxfEntity.EntityType = "ARC" Then
                oArc = DirectCast(oDxfEntity, DxfArc)

                ' The strict greater-than means the earlier hub wins a tie.
                If oArc.Radius > outerRadius Then
                    outerRadius = oArc.Radius
                    outerHub = hubPtr
                End If

            ElseIf oDxfEntity.EntityType = "ELLIPSE" Then

                oEllipse = DirectCast(oDxfEntity, DxfEllipse)

                ellipseLength = oEllipse.MajorAxisEndPoint.GetLength()
                If ellipseLength > outerRadius Then
                    outerRadius = ellipseLength
                    outerHub = hubPtr
                End If
            End If
        Next
        Return outerHub

    End Function

    ''' <summary>Calculates and sets vertical bar worksheet information for the current bar.</summary>
    ''' <param name="startX">The x value of the starting point of the bar.</param>
    ''' <param name="endX">The x value of the ending point of the bar.</param>
    ''' <param name="barCount">The total number of bars.</param>
    ''' <param name="workWidth">Return The width of the working area of the current sector.</param>
    ''' <param name="stepValue">Returns The center to center of bar measurement OR the gap between bars.</param>
    Public Sub CalculateVerticalBarWorkInformation(
            ByVal startX As Double,
            ByVal endX As Double,
            ByVal barCount As Integer,
            ByRef workWidth As Double,
            ByRef stepValue As Double)

        ' The gap is the width left after the bars, divided among barCount + 1 spaces, which
        ' include both edges. With startX 0, endX 40, 3 bars and a bar size of 2, the width is 40,
        ' the bars take up 6 and the step is 34 / 4 = 8.5.
        Dim thickness As Double

        workWidth = Math.Abs(startX - endX)
        thickness = barCount * g_dCurrentBarSize
        stepValue = (workWidth - thickness) / (barCount + 1)
    End Sub

    ''' <summary>
    ''' Converts a polar angle into the ellipse parameter t, using tan t = tan(angle) / ratio. Atan2
    ''' keeps the quadrant. For ratio 0.5 and angle 45°, x = 0.7071 and y = 1.414, which gives about
    ''' 63.43°.
    ''' </summary>
    Public Function AngleToParameter(ByVal angle As Double, ByVal minorToMajorRatio As Double) As Double
        Dim x As Double = Math.Cos(angle)
        Dim y As Double = Math.Sin(angle) / minorToMajorRatio
        Return Math.Atan2(y, x)
    End Function

    ''' <summary>
    ''' Inverse of AngleToParameter, using tan(angle) = ratio · tan t. For parameter 63.43° and
    ''' ratio 0.5, x = 0.447 and y = 0.447, which gives back 45°.
    ''' </summary>
    Public Function ParameterToAngle(ByVal parameter As Double, ByVal minorToMajorRatio As Double) As Double
        Dim x As Double = Math.Cos(parameter)
        Dim y As Double = Math.Sin(parameter) * minorToMajorRatio
        Return Math.Atan2(y, x)
    End Function

#End Region 'Public Functions

End Module
