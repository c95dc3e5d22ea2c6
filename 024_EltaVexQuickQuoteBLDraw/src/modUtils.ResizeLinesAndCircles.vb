' Resizes DXF lines and circles after a window drawing's anchors move, and provides geometric
' lookups over the entity list of the global reader g_oDXFReader. ResizeLine moves each endpoint
' through RepositionX and RepositionY. When offsets are in use, it then lets relocated arcs and
' ellipses adjust the line, matching them to their previous state by handle. It normalises and
' writes the endpoints back, and for lines on layer "DLO" it calls RecalculateAngles, which keeps
' a Y value in the module field m_adjustedYCoord across calls. ResizeCircle either follows a
' matching OuterArcInfo entry or scales the radius by the anchors' Y span. The Find functions scan
' entities in list order and return a coordinate of the first match; the line searches fall back
' to FindClosestOutsideLine, and the angle helpers map reference angles into the full circle.
Imports System.Math
Imports WW.Math
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Partial Module modUtils

    ''' <summary>
    ''' Decides whether (dX, dY) lies on an arc or circle within 0.5. It builds a bounding box, then
    ''' solves the circle's Y at dX and compares it with dY. The answer depends on g_WinType: the
    ''' Circle window type uses the full square around the center and accepts either Y solution.
    ''' </summary>
    Public Function IsPartOfArc(ByVal oArcEntity As DxfEntity, ByVal dX As Double, ByVal dY As Double) As Boolean
        'Purpose: This tells if an X,Y coordinate is part of an Arc's radius
        Dim dMidAngle As Double
        Dim dCX As Double
        Dim dCY As Double
        Dim dSARadX As Double
        Dim dSARadY As Double
        Dim dEARadX As Double
        Dim dEARadY As Double
        Dim dHighX As Double
        Dim dLowX As Double
        Dim dHighY As Double
        Dim dLowY As Double
        Dim dDistX As Double
        Dim dR As Double
        Dim dSA As Double
        Dim dEA As Double
        Dim dCoord1 As Double
        Dim dCoord2 As Double
        Dim bFound As Boolean = False
        Dim oArc As DxfArc
        Dim oCircle As DxfCircle

        ' Any entity other than an arc or circle returns False here, so the casts below only run
        ' for these two entity types.
        If oArcEntity.EntityType <> "ARC" AndAlso
           oArcEntity.EntityType <> "CIRCLE" Then
            Return False
        End If

        ' Used for comparison functions
        Dim tolerance As Double = 0.5

        ' Retrieve required variables
        If oArcEntity.EntityType = "ARC" Then
            ' The start and end angles are fed to Cos and Sin below, so the code treats them as
            ' radians.
            oArc = CType(oArcEntity, DxfArc)
            dCX = oArc.Center.X
            dCY = oArc.Center.Y
            dR = oArc.Radius
            dSA = oArc.StartAngle
            dEA = oArc.EndAngle
        Else
            oCircle = CType(oArcEntity, DxfCircle)
            dCX = oCircle.Center.X
            dCY = oCircle.Center.Y
            dR = oCircle.Radius
            ' A circle is handled as an arc from 0 to 2π radians, which reuses every arc step
            ' below.
            dSA = 0
            dEA = 2 * PI
        End If

        ' Find middle angle
        dMidAngle = (dSA + dEA) / 2
        ' When the end angle is below the start, the arc runs through zero and the plain average
        ' lands on the opposite side. Example: start 3π/2 and end π/2 average to π, and adding π
        ' gives 2π, which is the zero direction that the arc actually passes through.
        If dEA < dSA Then dMidAngle = dMidAngle + PI

        ' Find coordinates for starting and ending angles
        dSARadX = dCX + dR * Cos(dSA)
        dSARadY = dCY + dR * Sin(dSA)
        dEARadX = dCX + dR * Cos(dEA)
        dEARadY = dCY + dR * Sin(dEA)

        ' Endpoint is directly above/below X coordinate
        If CompareEQ(dSARadY, dEARadY, tolerance) Then
            ' Equal end-point Y values would give a box of zero height. Example: a semicircle from
            ' 0 to π around (0,0) with R 10 has both ends at Y 0. The mid angle π/2 then supplies
            ' Y 10, so the box spans Y 0..10 and X -10..10.
            dEARadY = dCY + dR * Sin(dMidAngle)
        End If

        ' Create bounding box
        If g_WinType = WindowTypes.Circle Then
            ' The Circle window type ignores the arc's angles and uses the full square of side 2R
            ' around the center.
            dHighX = dCX + dR
            dLowX = dCX - dR
            dHighY = dCY + dR
            dLowY = dCY - dR
        Else
            ' Other window types use the rectangle spanned by the start point and the (possibly
            ' substituted) end point.
            If dSARadX > dEARadX Then
                dHighX = dSARadX
                dLowX = dEARadX
            Else
                dHighX = dEARadX
                dLowX = dSARadX
            End If
            If dSARadY > dEARadY Then
                dHighY = dSARadY
                dLowY = dEARadY
            Else
                dHighY = dEARadY
                dLowY = dSARadY
            End If

        End If

        ' Check coordinate against bounding box
        If CompareLE(dX, dHighX, tolerance) AndAlso
           CompareGE(dX, dLowX, tolerance) AndAlso
           CompareLE(dY, dHighY, tolerance) AndAlso
           CompareGE(dY, dLowY, tolerance) Then

            ' Check that the difference between the centerpoint
            ' and X coordinate is within one radius length
            dDistX = Abs(dCX - dX)
            ' All four box edges use the 0.5 tolerance.
            If Not CompareLE(dDistX, dR, tolerance) Then
                ' An X farther than one radius from the center, beyond the tolerance, has no point
                ' on the circle.
                bFound = False
            Else
                ' At the horizontal extreme the circle has a single Y, the center's, so both
                ' candidates take dCY.
                If CompareEQ(dDistX, dR, tol) Then
                    ' Coordinate X lies at the horizontal extreme of the arc.
                    dCoord1 = dCY
                    dCoord2 = dCY
                Else
                    ' Inside the radius the circle has two Y values at this X. Example: center
                    ' (0,0), R 10 and X 6 give Y 8 and Y -8. ArcYPoint2 returns one of them and is
                    ' handed dCoord2 for the other.
                    dCoord1 = ArcYPoint2(dCX, dCY, dR, dX, True, dCoord2)
                End If
                ' The Circle window type accepts a match with either Y solution. Every other
                ' window type checks only dCoord1, so a point matching just dCoord2 yields False
                ' there.
                If g_WinType = WindowTypes.Circle Then
                    If CompareEQ(dY, dCoord1, tolerance) OrElse CompareEQ(dY, dCoord2, tolerance) Then
                        bFound = True
                    Else
                        bFound = False
                    End If
                Else
                    If CompareEQ(dY, dCoord1, tolerance) Then
                        bFound = True
                    Else
                        bFound = False
                    End If
                End If

            End If
        Else
            bFound = False
        End If

        Return bFound

    End Function
    ''' <summary>
    ''' Recomputes a line's endpoints on local copies and writes them to newLine once, after every
    ''' adjustment has run. RepositionX and RepositionY are applied first, then the arc and ellipse
    ''' adjustments when useOffset is set. Any run-time error goes to ProcErr.
    ''' </summary>
    Public Sub ResizeLine(ByVal oldArcs As SortedList(Of ULong, DxfArc),
                          ByVal oldEllipses As SortedList(Of ULong, DxfEllipse),
                          ByVal newLine As DxfLine, ByVal anchors() As Anchor, ByVal vertAnc() As Integer,
                          ByVal horzAnc() As Integer, ByRef outerArcInfoList As List(Of OuterArcInfo),
                          ByVal useOffset As Boolean)
        ' A run-time error jumps to ProcErr, where HuntERR31 either resumes the failing statement
        ' or logs it under this routine's name.
        On Error GoTo ProcErr
        Dim entInd As Integer = 0
        Dim lineSX As Double
        Dim lineSY As Double
        Dim lineEX As Double
        Dim lineEY As Double
        Dim arcEntity As DxfArc
        Dim ellipseEntity As DxfEllipse
        Dim bLineIsAdjusted As Boolean

        ' Get current line coordinates
        lineSX = newLine.Start.X
        lineEX = newLine.End.X
        lineSY = newLine.Start.Y
        lineEY = newLine.End.Y

        ' This flag only ends the arc loop early; the ellipse loop ignores it.
        bLineIsAdjusted = False

        ' Move all X coordinates for vertical anchors
        RepositionX(vertAnc, anchors, lineSX, useOffset)
        RepositionX(vertAnc, anchors, lineEX, useOffset)

        ' Move all Y coordinates for horizontal anchors
        RepositionY(horzAnc, anchors, lineSY, useOffset)
        RepositionY(horzAnc, anchors, lineEY, useOffset)

        ' Adjust length and placement of line segments
        ' connected to existing arcs
        If useOffset Then

            ' Move all vertical/horizontal line coordinates
            ' based on relocation of connected arcs
            If oldArcs.Count > 0 Then
                ' Every entity index of the global reader is visited; GetArcEntity gives Nothing
                ' for indexes that are skipped. oldArcs.Item throws KeyNotFoundException for a
                ' handle it does not hold, and that exception goes to ProcErr.
                For entInd = 0 To g_oDXFReader.Entities.Count - 1
                    arcEntity = GetArcEntity(entInd)
                    If arcEntity IsNot Nothing Then
                        bLineIsAdjusted = AdjustLineToArc(oldArcs.Item(arcEntity.Handle),
                                                          arcEntity, newLine,
                                                          lineSX, lineSY, lineEX, lineEY)
                        If bLineIsAdjusted Then
                            ' The first arc that reports an adjustment ends the arc search, so at
                            ' most one arc changes the coordinates.
                            Exit For
                        End If
                    End If
                Next entInd
            End If

            If oldEllipses.Count > 0 Then
                ' Ellipses are processed even when an arc has already adjusted the line, and the
                ' result of AdjustLineToEllipse is not checked. Every ellipse therefore acts in
                ' turn on the same coordinates.
                For entInd = 0 To g_oDXFReader.Entities.Count - 1
                    ellipseEntity = GetEllipseEntity(entInd)
                    If ellipseEntity IsNot Nothing Then
                        AdjustLineToEllipse(oldEllipses.Item(ellipseEntity.Handle),
                                            ellipseEntity, newLine,
                                            lineSX, lineSY, lineEX, lineEY)
                    End If
                Next entInd
            End If
        End If

        ' Normalize line values
        SetupLineValues(lineSX, lineSY, lineEX, lineEY)

        ' Re-assign line segment coordinates
        newLine.Start = New Point3D(lineSX, lineSY, 0)
        newLine.End = New Point3D(lineEX, lineEY, 0)

        ' Adjust angles, if needed
        If newLine.Layer.Name = "DLO" Then
            ' Only lines on the "DLO" layer get their Y recalculated, and this runs after the new
            ' endpoints are stored because RecalculateAngles reads them from newLine.
            RecalculateAngles(anchors, newLine)
        End If

        Exit Sub

ProcErr:
        ' ErrMustStop returning True re-executes the statement that raised the error; otherwise
        ' ErrorIn records it.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modUtils.ResizeLine]", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' For the NFRC2DCrossCheck and NFRC2DWorksheet window types, moves the lower endpoint of a
    ''' vertical or slanted line onto one Y value shared by all such lines. That value is derived
    ''' once from the slope between anchor 0 and anchor 1 and kept in m_adjustedYCoord. Horizontal
    ''' lines and all other window types are left unchanged.
    ''' </summary>
    Private Sub RecalculateAngles(ByVal anchor() As Anchor,
                                  ByVal newLine As DxfLine)
        On Error GoTo ProcErr
        Dim bRightAngled As Boolean
        Dim bBottomAngled As Boolean
        Dim bVertical As Boolean
        Dim dHorzAngle As Double = 0.0
        Dim dNewC1X As Double = 0.0
        Dim dNewC1Y As Double = 0.0
        Dim dNewC2X As Double = 0.0
        Dim dNewC2Y As Double = 0.0
        Dim dDeltaX As Double
        Dim dDeltaY As Double
        Dim dNewH As Double
        Dim dNewL As Double

        bRightAngled = False
        bVertical = False
        bBottomAngled = False

        ' Check whether the line is Bottom-Right, Top-Right,
        ' Top-Left or Bottom-Left angled

        If CompareEQ(newLine.Start.X, newLine.End.X, tol) Then
            bVertical = True
        ElseIf CompareEQ(newLine.Start.Y, newLine.End.Y, tol) Then
            bRightAngled = True
        Else
            bBottomAngled = True
        End If


        Select Case g_WinType

            Case WindowTypes.NFRC2DCrossCheck
                ' m_adjustedYCoord equal to 0 means no value has been stored yet. A stored value
                ' of exactly 0 is therefore computed again from the next qualifying line.
                If bBottomAngled = True OrElse bVertical = True Then
                    dNewC1X = newLine.Start.X
                    dNewC1Y = newLine.Start.Y
                    dNewC2X = newLine.End.X
                    dNewC2Y = newLine.End.Y

                    ' Get the Delta Angle
                    dHorzAngle = Atan((anchor(1).NewRefY - anchor(0).NewRefY) / (anchor(1).NewRefX - anchor(0).NewRefX))

                    ' Get the new adjusted Y coordinate
                    If m_adjustedYCoord = 0 Then

                        ' Make our Y difference value 0
                        dDeltaY = 0.0

                        ' Calculate our vertical adjustment so
                        ' we don't have to use angles
                        dDeltaX = dNewC2X - dNewC1X
                        ' Get the new y coordinate
                        dDeltaY = Tan(dHorzAngle) * dDeltaX
                        ' Computed once from the first qualifying line, then reused for every
                        ' later line in this window type. Example: anchors (0,0) to (100,10) give
                        ' Atan(0.1); for a line (0,50)-(40,80) the rise is 0.1*40 = 4, so the
                        ' stored Y is 80-4 = 76. A vertical first line has no rise, so it stores
                        ' its lower end's Y and keeps its length.
                        m_adjustedYCoord = If(bVertical, Min(dNewC1Y, dNewC2Y), dNewC2Y - dDeltaY)
                    End If

                    ' Only the endpoint with the smaller Y is moved; with equal Y values the End
                    ' point is moved. The other endpoint keeps its position.
                    If dNewC1Y < dNewC2Y Then
                        ' The exact inequality only skips the reassignment when the Y already
                        ' equals the stored value bit for bit.
                        If dNewC1Y <> m_adjustedYCoord Then
                            newLine.Start = New Point3D(dNewC1X, m_adjustedYCoord, 0)
                        End If
                    Else
                        If dNewC2Y <> m_adjustedYCoord Then
                            newLine.End = New Point3D(dNewC2X, m_adjustedYCoord, 0)
                        End If

                    End If
                End If
            Case WindowTypes.NFRC2DWorksheet

                ' Takes the same branch conditions as the cross-check case and moves the lower
                ' endpoint onto the same field m_adjustedYCoord.
                If bBottomAngled = True OrElse bVertical = True Then
                    dNewC1X = newLine.Start.X
                    dNewC1Y = newLine.Start.Y
                    dNewC2X = newLine.End.X
                    dNewC2Y = newLine.End.Y

                    ' Get the Delta Angle
                    dHorzAngle = Atan((anchor(1).NewRefY - anchor(0).NewRefY) / (anchor(1).NewRefX - anchor(0).NewRefX))

                    ' Get the new adjusted Y coordinate
                    If m_adjustedYCoord = 0 Then

                        ' Make our Y difference value 0
                        dNewL = 0.0
                        ' Calculate our vertical adjustment so
                        ' we don't have to use angles
                        dNewH = dNewC2X - dNewC1X
                        ' Get the new y coordinate
                        dNewL = Tan(dHorzAngle) * dNewH
                        ' Same rise as the cross-check case, but taken from the start Y. The
                        ' example line gives 50-4 = 46. A vertical first line stores its lower end.
                        m_adjustedYCoord = If(bVertical, Min(dNewC1Y, dNewC2Y), dNewC1Y - dNewL)
                    End If

                    ' As above, the lower endpoint is moved to the stored Y and the upper one
                    ' stays.
                    If dNewC1Y < dNewC2Y Then
                        If dNewC1Y <> m_adjustedYCoord Then
                            newLine.Start = New Point3D(dNewC1X, m_adjustedYCoord, 0)
                        End If
                    Else
                        If dNewC2Y <> m_adjustedYCoord Then
                            newLine.End = New Point3D(dNewC2X, m_adjustedYCoord, 0)
                        End If
                    End If
                End If

        End Select

        Exit Sub

ProcErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modUtils.RecalculateAngles", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Sets a circle's new center and radius. When bUseOffset holds and OuterArcInfo entries exist,
    ''' the circle follows the entry whose old center matches, keeping its radial gap to that arc.
    ''' Otherwise the center stays and the radius scales with the anchors' vertical span. VertAnc
    ''' and HorzAnc are accepted but not read.
    ''' </summary>
    Public Sub ResizeCircle(ByVal oEntity As DxfCircle,
                            ByVal wAnchor() As Anchor,
                            ByVal VertAnc() As Integer,
                            ByVal HorzAnc() As Integer,
                            ByVal vaOuterArcInfo As List(Of OuterArcInfo),
                            ByVal bUseOffset As Boolean)
        On Error GoTo ProcErr


        Dim dOldCX As Double
        Dim dOldCY As Double
        Dim ix As Integer
        Dim dRafterHeight As Double = 0.0
        Dim dNewR As Double
        Dim dScaleFactor As Double

        ' A missing or empty info list forces the scaling path, so the list is never indexed when
        ' it has no entries.
        If vaOuterArcInfo Is Nothing _
            OrElse vaOuterArcInfo.Count = 0 Then
            bUseOffset = False
        End If

        ' Get current Circle radius
        dNewR = oEntity.Radius

        ' Determine new center coordinates
        dOldCX = oEntity.Center.X
        dOldCY = oEntity.Center.Y

        If bUseOffset Then
            For ix = 0 To vaOuterArcInfo.Count - 1

                ' Centers count as equal within 1 drawing unit, and the first matching entry wins.
                If CompareEQ(dOldCX, vaOuterArcInfo(ix).CenterX, 1) _
                    AndAlso CompareEQ(dOldCY, vaOuterArcInfo(ix).CenterY, 1) Then
                    ' The gap between the outer arc's old radius and this circle is kept. Example:
                    ' old outer radius 50 and circle radius 40 give 10. A new outer radius of 60
                    ' then gives a circle radius of 50.
                    dRafterHeight = vaOuterArcInfo(ix).OldRadius - dNewR
                    dOldCX = vaOuterArcInfo(ix).NewCenterX
                    dOldCY = vaOuterArcInfo(ix).NewCenterY
                    Exit For
                End If
            Next

            ' With no match the loop leaves ix equal to Count. Resetting it to 0 makes the radius
            ' equal entry 0's NewRadius (the gap stays 0), while the center is left where it was.
            If ix >= vaOuterArcInfo.Count Then
                ix = 0
            End If

            dNewR = vaOuterArcInfo(ix).NewRadius - dRafterHeight
        Else

            ' Find scale factor using the bounding box
            dScaleFactor = (wAnchor(1).NewRefY - wAnchor(0).NewRefY) / (wAnchor(1).RefY - wAnchor(0).RefY)

            ' The radius scales by the ratio of new to old anchor Y spans. Example: RefY 0 and 100
            ' moved to 0 and 120 give a factor of 1.2, so a radius of 10 becomes 12.
            dNewR = dNewR * dScaleFactor
        End If


        ' The center is rebuilt with Z 0, whichever path chose it.
        oEntity.Center = New Point3D(dOldCX, dOldCY, 0)
        oEntity.Radius = dNewR

        Exit Sub

ProcErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modUtils.ResizeCircle(oEntity,wAnchor,VertAnc,HorzAnc,vaOuterArcInfo,bUseOffset)",
                                    New Object() {oEntity, wAnchor, VertAnc, HorzAnc, vaOuterArcInfo, bUseOffset},
                                    HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub


    Public Function AdjustAngleToQuadrant(ByVal dCPx As Double,
                                          ByVal dCPy As Double,
                                          ByVal dPx As Double,
                                          ByVal dPy As Double,
                                          ByVal dA As Double) As Double


        ' Without a measurement type the angle is treated as radians.
        Return AdjustAngleToQuadrant(dCPx, dCPy, dPx, dPy, dA, AngleMeasurement.amRadians)

    End Function


    ''' <summary>
    ''' Maps a reference angle dA into the full circle, based on where (dPx, dPy) sits relative to
    ''' the center (dCPx, dCPy). The quadrant tests run in order and the first match decides. The
    ''' tests that accept a point on the center's line use a 0.25 tolerance, so points on an axis
    ''' fall into the 1st or 2nd quadrant. Example: center (0,0) and point (-3,4) with dA =
    ''' Atan(4/3) ≈ 0.927 give π - 0.927 ≈ 2.214. When no branch assigns, Double.MinValue is
    ''' returned.
    ''' </summary>
    Public Function AdjustAngleToQuadrant(ByVal dCPx As Double,
                                          ByVal dCPy As Double,
                                          ByVal dPx As Double,
                                          ByVal dPy As Double,
                                          ByVal dA As Double,
                                          ByVal measurementType As AngleMeasurement) As Double


        ' Purpose:  To adjust an angle to the correct
        '           quadrant based on a reference coordinate

        Dim dAngle As Double = Double.MinValue

        ' Note:  You cannot rely on the value returned from Atan.  For instance, it returns
        ' 0 for two angles and 0 is certainly not a valid angle for a solution employing this function.
        If CompareGE(dPy, dCPy, 0.25) AndAlso
            CompareGE(dPx, dCPx, 0.25) Then  ' 1st quadrant
            ' 1st quadrant
            dAngle = dA
        ElseIf CompareGE(dPy, dCPy, 0.25) AndAlso dPx < dCPx Then  ' 2nd quadrant
            ' 2nd quadrant: the reference angle is measured back from the negative X axis.
            Select Case measurementType
                Case AngleMeasurement.amDegrees
                    dAngle = 180 - dA
                Case AngleMeasurement.amRadians
                    dAngle = PI - dA
            End Select
        ElseIf dPy < dCPy AndAlso dPx < dCPx Then  ' 3rd quadrant
            ' 3rd quadrant
            Select Case measurementType
                ' 3rd quadrant: the reference angle is added beyond the negative X axis.
                Case AngleMeasurement.amDegrees
                    dAngle = 180 + dA
                Case AngleMeasurement.amRadians
                    dAngle = PI + dA
            End Select
        ElseIf dPy < dCPy AndAlso CompareGE(dPx, dCPx, 0.25) Then  ' 4th quadrant
            ' 4th quadrant
            Select Case measurementType
                ' 4th quadrant: the reference angle is measured back from a full turn.
                Case AngleMeasurement.amDegrees
                    dAngle = 360 - dA
                Case AngleMeasurement.amRadians
                    dAngle = 2 * PI - dA
            End Select

        End If

        ' Return new angle
        Return dAngle

    End Function


    ''' <summary>
    ''' Returns the largest radius among CIRCLE entities and hands that circle and its entity index
    ''' back through the ByRef arguments. Arcs are not considered. With no circles the result is
    ''' Double.MinValue, nEntIndex stays -1 and oCircleEntity is not assigned.
    ''' </summary>
    Public Function FindOutsideCircle(ByRef oCircleEntity As DxfCircle,
                                      ByRef nEntIndex As Integer) As Double
        On Error GoTo ProcErr

        ' Purpose:  To find the Circle entity of largest size

        Dim dR As Double = Double.MinValue
        Dim oEntity As DxfEntity = Nothing
        Dim ix As Integer

        ' -1 marks that no circle has been found; a caller can test it before using oCircleEntity.
        nEntIndex = -1

        ' Iterate through each entity
        For ix = 0 To g_oDXFReader.Entities.Count - 1
            oEntity = g_oDXFReader.Entities.Item(ix)

            ' Get entity radius
            Select Case oEntity.EntityType
                Case "CIRCLE"
                    Dim oCircle = CType(oEntity, DxfCircle)

                    ' The strict comparison keeps the first circle when several share the largest
                    ' radius.
                    If oCircle.Radius > dR Then
                        ' Set to new radius
                        dR = oCircle.Radius
                        oCircleEntity = oCircle
                        nEntIndex = ix
                    End If
                Case Else
                    ' Do nothing
            End Select
        Next ix

        Return dR

ProcErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modUtils.FindOutsideCircle(oCircleEntity,nEntIndex)",
                                    New Object() {oCircleEntity, nEntIndex},
                                    HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function


    ''' <summary>
    ''' Works in degrees and returns the middle angle of the span between dSA and dEA after
    ''' SwapValueM. In the plain case this is the average, e.g. 40 and 100 give 70. When the start
    ''' lies below 270 and the end lies in [270, 360), the span is taken the other way, through 0. A
    ''' start in the 4th quadrant or outside 0..360 keeps the plain average.
    ''' </summary>
    Public Function FindCenterAngle(ByVal dSA As Double,
                                    ByVal dEA As Double) As Double
        Dim dDA As Double
        Dim dMID As Double


        ' Order our angles
        SwapValueM(Of Double)(dSA, dEA)

        ' Get greater angle
        dDA = dEA - dSA

        dMID = (dEA + dSA) / 2

        If dSA >= 0 AndAlso dSA < 90 Then  ' Q1
            ' Example: start 30 and end 330 give a span of 30 + 30 = 60 and a middle of 30 - 30 =
            ' 0.
            If dEA >= 270 And dEA < 360 Then  ' Q4

                ' Get new delta angle
                dDA = dSA + (360 - dEA)

                ' Get new mid angle
                dMID = dSA - (dDA / 2)
                If dMID < 0 Then
                    dMID = 360 + dMID
                End If
            End If
        ElseIf dSA >= 90 AndAlso dSA < 180 Then  ' Q2
            ' Example: start 100 and end 300 give a span of 160 and a middle of 20, the midpoint
            ' of the arc running from 300 through 0 to 100.
            If dEA >= 270 AndAlso dEA < 360 Then  ' Q4

                ' Get new delta angle
                dDA = dSA + (360 - dEA)

                ' Get new mid angle
                dMID = dSA - (dDA / 2)
                If dMID < 0 Then
                    dMID = 360 + dMID
                End If
            End If
        ElseIf dSA >= 180 AndAlso dSA < 270 Then  ' Q3
            ' Example: start 200 and end 300 give a span of 260 and a middle of 70, on the arc
            ' from 300 through 0 to 200.
            If dEA >= 270 AndAlso dEA < 360 Then  ' Q4

                ' Get new delta angle
                dDA = dSA + (360 - dEA)

                ' Get new mid angle
                dMID = dSA - (dDA / 2)
                If dMID < 0 Then
                    dMID = 360 + dMID
                End If
            End If
        ElseIf dSA >= 270 AndAlso dSA < 360 Then  ' Q4
            ' Do nothing
        End If

        Return dMID

    End Function

    ''' <summary>
    ''' After SwapValueM, checks whether the two angles are more than 180 apart, beyond the 0.5
    ''' tolerance of CompareLE. In that case it exchanges them with SwapValue. Example: 10 and 350
    ''' are 340 apart and get exchanged, while 10 and 100 stay as they are.
    ''' </summary>
    Public Sub SwapAngles(ByRef dSA As Double,
                          ByRef dEA As Double)
        Dim dAng As Double

        ' Order our angles
        SwapValueM(Of Double)(dSA, dEA)

        ' Get greater angle
        dAng = Abs(dEA - dSA)

        If CompareLE(dAng, 180, 0.5) Then
            Exit Sub
        End If

        SwapValue(Of Double)(dSA, dEA)

    End Sub

    ''' <summary>
    ''' Scans LINE entities in list order and returns a coordinate of the first line matching
    ''' eLineType. Horizontal matches a level line at Y dAxisVal and returns its high or low X.
    ''' Vertical matches an upright line at X dAxisVal and returns its high or low Y. Offset matches
    ''' a slanted line with an endpoint at Y dAxisVal2 and an endpoint at X dAxisVal, and returns X
    ''' or Y per bReturnY. The matched line goes out through oLineEntity. With no match, all
    ''' arguments pass on to FindClosestOutsideLine.
    ''' </summary>
    Public Function FindOutsideLine(ByVal dAxisVal As Double,
                                    ByVal eLineType As MidevioLineTypes,
                                    Optional ByVal dAxisVal2 As Double = 0.0,
                                    Optional ByRef oLineEntity As DxfLine = Nothing,
                                    Optional ByVal dTOL As Double = tol,
                                    Optional ByVal bReturnHigh As Boolean = True,
                                    Optional ByVal bReturnY As Boolean = True) As Double
        On Error GoTo ProcErr

        ' Purpose:  To find the line entity on the X or Y axis value
        '           that is the outside axis of the box

        Dim dX1 As Double
        Dim dX2 As Double
        Dim dY1 As Double
        Dim dY2 As Double

        ' The first qualifying line ends the search, so later lines on the same axis are never
        ' considered.
        For intEntityIndex As Integer = 0 To g_oDXFReader.Entities.Count - 1
            ' Get first entity
            Dim entity As DxfEntity = g_oDXFReader.Entities(intEntityIndex)

            ' Look for first line
            Select Case entity.EntityType
                ' Horizontal line is desired
                Case "LINE"
                    Dim line As DxfLine = CType(entity, DxfLine)

                    ' The horizontal match leaves the entity's endpoints untouched; only the
                    ' vertical and offset matches write the normalised coordinates back.
                    If eLineType = MidevioLineTypes.Horizontal Then
                        If CompareEQ(line.Start.Y, line.End.Y, dTOL) AndAlso
                            CompareEQ(line.Start.Y, dAxisVal, dTOL) Then
                            dX1 = line.Start.X
                            dY1 = line.Start.Y
                            dX2 = line.End.X
                            dY2 = line.End.Y
                            SetupLineValues(dX1, dY1, dX2, dY2)
                            oLineEntity = line
                            ' High or low is picked by explicit comparison, so the result does not
                            ' depend on the order SetupLineValues leaves the points in.
                            If bReturnHigh Then
                                If dX1 > dX2 Then
                                    Return dX1
                                Else
                                    Return dX2
                                End If
                            Else
                                If dX1 > dX2 Then
                                    Return dX2
                                Else
                                    Return dX1
                                End If
                            End If
                        End If
                    End If

                    ' Vertical line is requested
                    If eLineType = MidevioLineTypes.Vertical Then
                        If CompareEQ(line.Start.X, line.End.X, dTOL) AndAlso
                            CompareEQ(line.Start.X, dAxisVal, dTOL) Then
                            dX1 = line.Start.X
                            dY1 = line.Start.Y
                            dX2 = line.End.X
                            dY2 = line.End.Y
                            SetupLineValues(dX1, dY1, dX2, dY2)
                            ' The matched vertical line is rewritten with its normalised endpoints
                            ' and Z 0, which changes the entity in the drawing.
                            line.Start = New Point3D(dX1, dY1, 0)
                            line.End = New Point3D(dX2, dY2, 0)
                            oLineEntity = line

                            If bReturnHigh Then
                                If dY1 > dY2 Then
                                    Return dY1
                                Else
                                    Return dY2
                                End If
                            Else
                                If dY1 > dY2 Then
                                    Return dY2
                                Else
                                    Return dY1
                                End If
                            End If
                        End If
                    End If

                    ' Look for a Jamb line
                    If eLineType = MidevioLineTypes.Offset Then
                        ' The Y condition and the X condition may be met by different endpoints.
                        ' Example: with dAxisVal 10 and dAxisVal2 0, both (10,0)-(15,30) and
                        ' (12,0)-(10,30) match.
                        If Not CompareEQ(line.Start.X, line.End.X, dTOL) AndAlso
                            Not CompareEQ(line.Start.Y, line.End.Y, dTOL) AndAlso
                            (CompareEQ(line.Start.Y, dAxisVal2, dTOL) OrElse
                             CompareEQ(line.End.Y, dAxisVal2, dTOL)) AndAlso
                             (CompareEQ(line.Start.X, dAxisVal, dTOL) OrElse
                             CompareEQ(line.End.X, dAxisVal, dTOL)) Then
                            dX1 = line.Start.X
                            dY1 = line.Start.Y
                            dX2 = line.End.X
                            dY2 = line.End.Y
                            SetupLineValues(dX1, dY1, dX2, dY2)
                            line.Start = New Point3D(dX1, dY1, 0)
                            line.End = New Point3D(dX2, dY2, 0)
                            oLineEntity = line
                            ' bReturnY picks the axis and bReturnHigh picks the larger or smaller
                            ' value on it.
                            If bReturnY Then
                                If bReturnHigh Then
                                    If dY1 > dY2 Then
                                        Return dY1
                                    Else
                                        Return dY2
                                    End If
                                Else
                                    If dY1 > dY2 Then
                                        Return dY2
                                    Else
                                        Return dY1
                                    End If
                                End If
                            Else
                                If bReturnHigh Then
                                    If dX1 > dX2 Then
                                        Return dX1
                                    Else
                                        Return dX2
                                    End If
                                Else
                                    If dX1 > dX2 Then
                                        Return dX2
                                    Else
                                        Return dX1
                                    End If
                                End If
                            End If
                        End If
                    End If
            End Select
        Next intEntityIndex

        ' If search for a line on the offset failed, look for an approximation
        Return FindClosestOutsideLine(dAxisVal,
                                             eLineType,
                                             dAxisVal2,
                                             oLineEntity,
                                             dTOL,
                                             bReturnHigh,
                                             bReturnY)

ProcErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modUtils.FindOutsideLine(dAxisVal,eLineType,dAxisVal2,oLineEntity,dTOL,bReturnHigh,bReturnY)",
                                    New Object() {dAxisVal, eLineType, dAxisVal2, oLineEntity, dTOL, bReturnHigh, bReturnY},
                                    HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Same search as FindOutsideLine, except that horizontal and vertical matches also need both
    ''' endpoints inside [dLowerBound, dUpperBound] on the running axis, within dTOL. The offset
    ''' match ignores the bounds. No match, including in this routine, writes endpoints back to the
    ''' entity. The FindClosestOutsideLine fallback receives no bounds.
    ''' </summary>
    Public Function FindOutsideLineInBounds(ByVal dAxisVal As Double,
                                             ByVal eLineType As MidevioLineTypes,
                                             ByVal dLowerBound As Double,
                                             ByVal dUpperBound As Double,
                                             Optional ByVal dAxisVal2 As Double = 0.0,
                                             Optional ByRef oLineEntity As DxfLine = Nothing,
                                             Optional ByVal dTOL As Double = tol,
                                             Optional ByVal bReturnHigh As Boolean = True,
                                             Optional ByVal bReturnY As Boolean = True) As Double
        On Error GoTo ProcErr

        ' Purpose:  To find the line entity on the X or Y axis value
        '           that is within given limits and is the outside axis of the box

        Dim dX1 As Double
        Dim dX2 As Double
        Dim dY1 As Double
        Dim dY2 As Double

        For intEntityIndex As Integer = 0 To g_oDXFReader.Entities.Count - 1
            ' Get first entity
            Dim entity As DxfEntity = g_oDXFReader.Entities(intEntityIndex)

            ' Look for first line
            Select Case entity.EntityType
                ' Horizontal line is desired
                Case "LINE"
                    Dim line As DxfLine = CType(entity, DxfLine)

                    If eLineType = MidevioLineTypes.Horizontal Then
                        If CompareEQ(line.Start.Y, line.End.Y, dTOL) Then
                            ' Exit Select abandons this entity only; the loop carries on with the
                            ' next one.
                            If Not CompareEQ(line.Start.Y, dAxisVal, dTOL) Then Exit Select
                            ' Example: bounds 0..100 accept a line from X 5 to X 95 but reject one
                            ' from X 5 to X 120.
                            If Not CompareLE(line.Start.X, dUpperBound, dTOL) Then Exit Select
                            If Not CompareGE(line.Start.X, dLowerBound, dTOL) Then Exit Select
                            If Not CompareLE(line.End.X, dUpperBound, dTOL) Then Exit Select
                            If Not CompareGE(line.End.X, dLowerBound, dTOL) Then Exit Select

                            dX1 = line.Start.X
                            dY1 = line.Start.Y
                            dX2 = line.End.X
                            dY2 = line.End.Y
                            SetupLineValues(dX1, dY1, dX2, dY2)
                            oLineEntity = line
                            If bReturnHigh Then
                                If dX1 > dX2 Then
                                    Return dX1
                                Else
                                    Return dX2
                                End If
                            Else
                                If dX1 > dX2 Then
                                    Return dX2
                                Else
                                    Return dX1
                                End If
                            End If
                        End If
                    End If

                    ' Vertical line is requested
                    If eLineType = MidevioLineTypes.Vertical Then
                        If CompareEQ(line.Start.X, line.End.X, dTOL) Then
                            ' Vertical lines are tested the same way, with the bounds applied to
                            ' their Y values.
                            If Not CompareEQ(line.Start.X, dAxisVal, dTOL) Then Exit Select
                            If Not CompareLE(line.Start.Y, dUpperBound, dTOL) Then Exit Select
                            If Not CompareGE(line.Start.Y, dLowerBound, dTOL) Then Exit Select
                            If Not CompareLE(line.End.Y, dUpperBound, dTOL) Then Exit Select
                            If Not CompareGE(line.End.Y, dLowerBound, dTOL) Then Exit Select

                            dX1 = line.Start.X
                            dY1 = line.Start.Y
                            dX2 = line.End.X
                            dY2 = line.End.Y
                            SetupLineValues(dX1, dY1, dX2, dY2)
                            oLineEntity = line

                            If bReturnHigh Then
                                If dY1 > dY2 Then
                                    Return dY1
                                Else
                                    Return dY2
                                End If
                            Else
                                If dY1 > dY2 Then
                                    Return dY2
                                Else
                                    Return dY1
                                End If
                            End If
                        End If
                    End If

                    ' Look for a Jamb line
                    If eLineType = MidevioLineTypes.Offset Then
                        ' The offset test matches the one in FindOutsideLine; no bounds are
                        ' checked here.
                        If Not CompareEQ(line.Start.X, line.End.X, dTOL) AndAlso
                            Not CompareEQ(line.Start.Y, line.End.Y, dTOL) AndAlso
                            (CompareEQ(line.Start.Y, dAxisVal2, dTOL) OrElse
                             CompareEQ(line.End.Y, dAxisVal2, dTOL)) AndAlso
                             (CompareEQ(line.Start.X, dAxisVal, dTOL) OrElse
                             CompareEQ(line.End.X, dAxisVal, dTOL)) Then
                            dX1 = line.Start.X
                            dY1 = line.Start.Y
                            dX2 = line.End.X
                            dY2 = line.End.Y
                            SetupLineValues(dX1, dY1, dX2, dY2)

                            oLineEntity = line
                            ' bReturnY picks the axis and bReturnHigh picks the larger or smaller
                            ' value on it.
                            If bReturnY Then
                                If bReturnHigh Then
                                    If dY1 > dY2 Then
                                        Return dY1
                                    Else
                                        Return dY2
                                    End If
                                Else
                                    If dY1 > dY2 Then
                                        Return dY2
                                    Else
                                        Return dY1
                                    End If
                                End If
                            Else
                                If bReturnHigh Then
                                    If dX1 > dX2 Then
                                        Return dX1
                                    Else
                                        Return dX2
                                    End If
                                Else
                                    If dX1 > dX2 Then
                                        Return dX2
                                    Else
                                        Return dX1
                                    End If
                                End If
                            End If
                        End If
                    End If
            End Select
        Next intEntityIndex

        ' Since our line was not found on the original axis, let's look for a pseudo line.
        Return FindClosestOutsideLine(dAxisVal,
                                             eLineType,
                                             dAxisVal2,
                                             oLineEntity,
                                             dTOL,
                                             bReturnHigh,
                                             bReturnY)

ProcErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modUtils.FindOutsideLineInBounds(dAxisVal,eLineType,dLowerBound,dUpperBound,dAxisVal2,oLineEntity,dTOL,bReturnHigh,bReturnY)",
                                    New Object() {dAxisVal, eLineType, dLowerBound, dUpperBound, dAxisVal2, oLineEntity, dTOL, bReturnHigh, bReturnY},
                                    HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

End Module
