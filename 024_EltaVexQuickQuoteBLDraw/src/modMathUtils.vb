Imports WW.Cad.Model.Entities

Module modMathUtils
    ''' <summary>
    ''' Endpoints of the last line passed to SetAngleValues, truncated to 6 places. They are module
    ''' level, so every caller shares them.
    ''' </summary>
    Dim m_dStartX As Double
    Dim m_dStartY As Double
    Dim m_dEndX As Double
    Dim m_dEndY As Double

    Const MOD_NAME As String = "[modMathUtils."

    ''' <summary>
    ''' Number of decimal places that RndDbl truncation keeps for returned coordinates.
    ''' </summary>
    Const MAX_DEC As Int32 = 6
    ''' <summary>
    ''' Tolerance used by CompareDbl.
    ''' </summary>
    Const TG_ROUNDIT As Double = 0.0001

    Public Function FCCos(ByVal dAngle As Double) As Double
        Dim dRDegrees As Double

        ' The angle is given in degrees and converted here. Example: FCCos(60) and FCSin(30) are
        ' both 0.5, up to floating point error.
        dRDegrees = dAngle * modBLDGlobals.DegreesToRadiansMultiplier
        FCCos = System.Math.Cos(dRDegrees)
    End Function

    Public Function FCSin(ByVal dAngle As Double) As Double
        Dim dRDegrees As Double

        dRDegrees = dAngle * modBLDGlobals.DegreesToRadiansMultiplier
        FCSin = System.Math.Sin(dRDegrees)
    End Function


    '******************************************************************************
    'Procedure:     Bar_Points
    'Description:   Compute the top left, top right, bottom left, and bottom right
    '               points of a line if it were drawn as a bar.
    'Input Params:  (2) X,Y coordinate of the start point
    '               (2) X,Y coordinate of the end point
    'Date:          10/20/05
    '******************************************************************************
    Function Bar_Points(dP1x As Double, dP1y As Double, _
                        dP2x As Double, dP2y As Double) As Double(,)
        Dim dImg As Double(,)
        Dim dAngle As Double
        Dim dRadiansAngle As Double
        Dim dHalfBarSize As Double
        Dim dCosAngle As Double
        Dim dSinAngle As Double

        ' Row 0 holds X and row 1 holds Y. Columns 0 to 3 are the four corners, in the order
        ' written below.
        ReDim dImg(1, 4)
        ' The bar width comes from the shared g_dCurrentBarSize, so that value must be set before
        ' this call. Example: a bar size of 2 gives a half size of 1 for the offsets.
        dHalfBarSize = modBLDGlobals.g_dCurrentBarSize * 0.5

        'The points must always flow upwards towards the left.  If they do not, then swap them.
        '(going from 3 o'clock to 10 o'clock)
        If dP1x <= dP2x Then
            SwapValue(dP1x, dP2x)
            SwapValue(dP1y, dP2y)
        End If

        'NEED TO BE CONCERNED BECAUSE THIS FINDS THE ARC ANGLE
        dAngle = ArcAngle(dP1x, dP1y, dP2x, dP2y, modBLDGlobals.AngleMeasurement.amRadians)
        ' The offset direction is the complement of the line's angle, taken as an absolute value.
        ' Example: if ArcAngle returns 0 for a horizontal line, the offset angle is π/2. The X
        ' offset is then 0 and the Y offset is the full half bar size, so the corners sit directly
        ' above and below each end.
        dRadiansAngle = Math.Abs(modBLDGlobals.NinetyDegreesInRadians - dAngle)
        dCosAngle = System.Math.Cos(dRadiansAngle) * dHalfBarSize
        dSinAngle = System.Math.Sin(dRadiansAngle) * dHalfBarSize

        '1 --------------------------------- 2
        'Top Left Corner - 1
        dImg(0, 0) = dP1x - dCosAngle
        dImg(1, 0) = dP1y - dSinAngle

        'Top right corner - 2
        dImg(0, 1) = dP1x + dCosAngle
        dImg(1, 1) = dP1y + dSinAngle

        '2 --------------------------------- 1
        'Bottom left corner - 3
        dImg(0, 2) = dP2x - dCosAngle
        dImg(1, 2) = dP2y - dSinAngle

        'Bottom right corner - 4
        dImg(0, 3) = dP2x + dCosAngle
        dImg(1, 3) = dP2y + dSinAngle

        Return dImg
    End Function

    ' ********************************************************************************************
    ' Function--ArcCoord
    ' Purpose: Calculates the X Y coordinates on a arc projected from the center point at a at a
    '   specified angle.
    ' Dependencies: NONE
    ' Parameters: arc - The arc to find the X,Y coordinates of.
    '   angle - The angle of the point (in radians)
    ' Returns: The dX and dY coordinates (in a dt type) of a point defined by the angle and radius.
    '   NOTE: These coordinates are based upon the center point of the arc specified.
    ' ********************************************************************************************
    Public Function ArcCoord(ByVal arc As WW.Cad.Model.Entities.DxfArc, ByVal angle As Double) As DxfPoint
        On Error GoTo ROUTINE_ERROR

        ' The angle is not checked against the arc's StartAngle and EndAngle, so points on the
        ' circle outside the drawn arc are returned as well.
        Return ArcCoord(arc.Center.X, arc.Center.Y, arc.Radius, angle)

        Exit Function

ROUTINE_ERROR:

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modMathUtils.ArcCoord(arc,angle)", New Object() {arc, angle}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ' ********************************************************************************************
    ' Function--ArcCoord
    ' Purpose: Gets the X and Y coordinates on an arc at a specified angle.
    ' Dependencies: NONE
    ' Parameters: centerX - The X coordinate of the center of the arc.
    '             centerY - The Y coordinate of the center of the arc.
    '             radius - The radius of the arc.
    '             angle - The angle of the point (in radians)
    ' Returns: The dX and dY coordinates (in a dt type) of a point defined by the angle and radius.
    '   NOTE: These coordinates are based upon the center point of the arc specified.
    ' ********************************************************************************************
    Public Function ArcCoord(ByVal centerX As Double, ByVal centerY As Double, ByVal radius As Double, ByVal angle As Double) As DxfPoint
        On Error GoTo ROUTINE_ERROR

        Dim x, y As Double

        'CALCULATE X & Y POINTS BASED ON VALUES OF THETA AND THE EQUATION
        x = centerX + radius * System.Math.Cos(angle)
        y = centerY + radius * System.Math.Sin(angle)
        Return New DxfPoint(x, y)

        Exit Function

ROUTINE_ERROR:

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modMathUtils.ArcCoord(centerX,centerY,radius,angle)", New Object() {centerX, centerY, radius, angle}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    '------------------------------------------------------------------------------
    '' Name:       XArcCoord
    '' Function: Calculates the x coordinate on an arc at a given Y value
    '' Inputs:   dCPx one endpoint
    ''           dCPy
    ''           dRadius
    ''           dY
    ''           dSA
    '' NOTE: Returns the value to the right of the center point
    ''       of the arc
    '------------------------------------------------------------------------------
    Public Function XArcCoord(ByVal dCPx As Double, ByVal dCPy As Double, ByVal dRadius As Double, ByVal dYArcCoord As Double, ByVal dSA As Double) As Double
        Dim dAngle As Double
        Dim dTemp As Double
        Dim dY As Double

        On Error GoTo ROUTINE_ERROR

        ' A zero radius returns the centre X.
        If dRadius = 0 Then
            XArcCoord = dCPx
            Exit Function
        End If

        dY = dYArcCoord - dCPy
        dAngle = dY / dRadius

        ' Only ratios from 1 to 1.001, or from -1 to -1.001, are pulled back to ±1. This absorbs a
        ' Y a hair past the top or bottom of the circle. A ratio beyond 1.001 reaches ArcSine
        ' unchanged.
        If dAngle >= 1.0# And dAngle <= 1.001 Then
            dAngle = 1.0#
        ElseIf dAngle <= -1.0# And dAngle >= -1.001 Then
            dAngle = -1.0#
        End If

        ' A ratio of exactly 1 is the top of the circle. The angle is set straight to 90°, where
        ' the cosine is 0 and X equals the centre whatever dSA is.
        If dAngle = 1.0# Then
            dTemp = NinetyDegreesInRadians
        Else
            dTemp = modMathUtils.ArcSine(dAngle, modBLDGlobals.AngleMeasurement.amRadians)

            If dSA > 90 Then
                dTemp = Math.PI - dTemp
            End If
        End If

        ' With dSA at 90 or less the angle lies in -π/2..π/2 and its cosine is not negative, so
        ' the result is at or right of the centre. A dSA above 90 mirrors the angle to π minus the
        ' angle and the point to the left. Example: centre (0,0), radius 10, Y = 6 give ratio 0.6
        ' and cosine 0.8, so X = 8, or -8 when dSA is above 90.
        XArcCoord = dCPx + dRadius * System.Math.Cos(dTemp)
        Exit Function

ROUTINE_ERROR:
        ' Errors whose Source is "BLDraw" are raised again with the source set to this routine's
        ' name in the "[modMathUtils." form. Errors from any other source are raised unchanged, so
        ' the caller still sees where they started.
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "XArcCoord]", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    '------------------------------------------------------------------------------
    '' Name:       YArcCoord
    '' Function: Calculates the y coordinate on an arc at a given X value.
    '' Inputs:   dCPx the center point of the arc
    ''           dCPy
    ''           dRadius the radius of the arc
    ''           dX
    '' NOTE: Returns the value above the center point of the arc
    '------------------------------------------------------------------------------
    Public Function YArcCoord(ByVal dCPx As Double, ByVal dCPy As Double, ByVal dRadius As Double, ByVal dXArcCoord As Double, _
        Optional ByVal bUpperPntsOnly As Boolean = False) As Double

        Dim dAngle As Double
        Dim dTemp As Double
        Dim dX As Double

        On Error GoTo ROUTINE_ERROR

        ' A zero or negative radius describes no circle, so the centre Y is returned.
        If dRadius <= 0 Then
            YArcCoord = dCPy
            Exit Function
        End If

        dX = dXArcCoord - dCPx
        dAngle = dX / dRadius

        ' Ratios that CompareEQ judges within 0.05 of ±1 are set to exactly ±1. The next test maps
        ' them to angle 0 or π, so the result is the centre height. Example: radius 10 and an X
        ' offset of 9.6 give ratio 0.96 and return dCPy.
        If CompareEQ(dAngle, 1.0#, 0.05) Then
            dAngle = 1.0#
        ElseIf CompareEQ(dAngle, -1.0#, 0.05) Then
            dAngle = -1.0#
        End If

        If CompareEQ(dAngle, 1.0#, 0.05) Then
            dTemp = 0#
        ElseIf CompareEQ(dAngle, 0#, 0.05) Then
            dTemp = NinetyDegreesInRadians
        ElseIf CompareEQ(dAngle, -1.0#, 0.05) Then
            dTemp = Math.PI
        Else
            ' For a negative ratio ArcCosine returns an angle between π/2 and π (for example -0.5
            ' gives 2π/3), whose Sin puts the point above the centre.
            dTemp = modMathUtils.ArcCosine(dAngle, modBLDGlobals.AngleMeasurement.amRadians)
        End If

        If Not bUpperPntsOnly Then
            YArcCoord = dCPy + dRadius * System.Math.Sin(dTemp)
        Else
            ' The angle is never negative here, so Abs leaves it as it is and the point is at or
            ' above the centre. Example: centre (0,0), radius 10 and X = -5 give ratio -0.5 and
            ' angle 2π/3, so Y = 10·sin(2π/3) ≈ 8.66, as in the other branch.
            YArcCoord = dCPy + dRadius * System.Math.Sin(Math.Abs(dTemp))
        End If

        Exit Function

ROUTINE_ERROR:
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "YArcCoord", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    '------------------------------------------------------------------------------
    '' Name:       ArcHighPoint
    '' Function:   returns the highest Y coordinate of the specified arc.
    '' Inputs:     nEntIndex, the subscript of the ARC desired (Just the number without
    ''             the "_ARC")
    '' Notes:      It is assumed that the tg.g_oDXFReader object has been instansiated
    ''             before entering this routine. (Conditions are not checked to reinitialize
    ''             before attempting to keep a constant check)
    ''------------------------------------------------------------------------------
    Public Function ArcHighPoint(ByVal nEntIndex As Integer) As Double
        On Error GoTo RoutineError
        Return ArcHighPointEx(g_oDXFReader.Entities(nEntIndex))
        Exit Function

RoutineError:
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "ArcHighPoint", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    '------------------------------------------------------------------------------
    '' Name:       ArcHighPointEx
    '' Function:   returns the highest Y coordinate of the specified arc.
    '' Inputs:     oArcEntity, the ARC entity desired.
    '' Notes:      Returns 0 if the entity is missing or is not an arc.
    ''------------------------------------------------------------------------------
    Public Function ArcHighPointEx(ByVal oArcEntity As WW.Cad.Model.Entities.DxfEntity) As Double
        On Error GoTo RoutineError

        ' 0 is also a real coordinate, so a 0 result does not by itself mean the entity was
        ' rejected.
        If oArcEntity Is Nothing Then
            Return 0.0#
        End If

        If oArcEntity.EntityType = "ARC" Then
            Dim dAngle As Double = 0.0#
            Dim pt As DxfPoint

            With CType(oArcEntity, WW.Cad.Model.Entities.DxfArc)
                ' Angles are compared as stored, in radians, against π/2. Only an arc with
                ' StartAngle below and EndAngle above π/2 is taken to pass the top of its circle,
                ' and that top is then its highest point.
                If .StartAngle < NinetyDegreesInRadians AndAlso .EndAngle > NinetyDegreesInRadians Then
                    dAngle = NinetyDegreesInRadians
                ' Between 90° and 180° the height falls as the angle grows, so such an arc is
                ' highest at its start. Within 0° to 90° the height rises, so the end is highest.
                ElseIf .StartAngle > NinetyDegreesInRadians Then
                    dAngle = .StartAngle
                Else
                    dAngle = .EndAngle
                End If

                'NOW FIND THE XY COORDINATE OF THE DAngle
                pt = ArcCoord(.Center.X, .Center.Y, .Radius, dAngle)
            End With

            ' The caller owns each DxfPoint from ArcCoord.
                If Not pt Is Nothing Then
                    Return RndDbl(pt.Position.Y, MAX_DEC)
                End If
                If Not pt Is Nothing Then
                    pt.Dispose()
                End If
        End If

        Return 0.0#
        Exit Function

RoutineError:
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "ArcHighPointEx", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    '------------------------------------------------------------------------------
    '' Name:       ArcYPoint
    '' Function:   returns the first Y coordinate intersecting the specified arc and
    ''             and line at the dX X value.
    '' Inputs:     (1) dX, the x coordinate of the points on the arc
    ''             (1) bReturnHigh, if true the highest Y value is returned. Otherwise
    ''                 the low Y value is returned.
    ''             (1) dOtherPnt, an OUT variable which contains the high or low (depending
    ''                 on the bReturnHigh flag).
    '' Notes:      It is assumed that the tg.g_oDXFReader object has been instansiated
    ''             before entering this routine. (Conditions are not checked to reinitialize
    ''             before attempting to keep a constant check)
    ''------------------------------------------------------------------------------
    Public Function ArcYPoint(ByVal nEntIndex As Integer, ByVal dX As Double, _
                              Optional ByVal bReturnHighPnt As Boolean = True, Optional ByRef dOtherPnt As Double = -1) As Double
        Dim oEntity As WW.Cad.Model.Entities.DxfEntity

        Dim dCircleX As Double
        Dim dCircleY As Double
        Dim dRadius As Double

        On Error GoTo RoutineError

        'GET THE ARC VALUE
        oEntity = g_oDXFReader.Entities(nEntIndex)

        With oEntity
            ' An entity that is neither ARC nor CIRCLE leaves the centre and radius at 0, and
            ' ArcYPoint2 is still called with them.
            Select Case .EntityType
                Case "ARC"
                    Dim arc As WW.Cad.Model.Entities.DxfArc = DirectCast(oEntity, WW.Cad.Model.Entities.DxfArc)
                    dCircleX = arc.Center.X
                    dCircleY = arc.Center.Y
                    dRadius = arc.Radius
                Case "CIRCLE"
                    Dim circle As WW.Cad.Model.Entities.DxfCircle = DirectCast(oEntity, WW.Cad.Model.Entities.DxfCircle)
                    dCircleX = circle.Center.X
                    dCircleY = circle.Center.Y
                    dRadius = circle.Radius
            End Select

            ArcYPoint = ArcYPoint2(dCircleX, dCircleY, dRadius, dX, bReturnHighPnt, dOtherPnt)
        End With

        Exit Function

RoutineError:
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "ArcYPoint", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    '------------------------------------------------------------------------------
    '' Name:       ArcYPoint
    '' Function:   returns the first Y coordinate intersecting the specified arc and
    ''             and line at the dX X value.
    '' Inputs:     (1) dX, the x coordinate of the points on the arc
    ''             (1) bReturnHigh, if true the highest Y value is returned. Otherwise
    ''                 the low Y value is returned.
    ''             (1) dOtherPnt, an OUT variable which contains the high or low (depending
    ''                 on the bReturnHigh flag).
    ''------------------------------------------------------------------------------
    Public Function ArcYPoint(ByVal arc As WW.Cad.Model.Entities.DxfArc, ByVal dX As Double, _
                              Optional ByVal bReturnHighPnt As Boolean = True, Optional ByRef dOtherPnt As Double = -1) As Double
        On Error GoTo ROUTINE_ERROR

        Return ArcYPoint2(arc.Center.X, arc.Center.Y, arc.Radius, dX, bReturnHighPnt, dOtherPnt)

        Exit Function

ROUTINE_ERROR:

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modMathUtils.ArcYPoint(arc,dX,bReturnHighPnt,dOtherPnt)", New Object() {arc, dX, bReturnHighPnt, dOtherPnt}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    '------------------------------------------------------------------------------
    '' Name:       ArcYPoint2
    '' Function:   returns the first Y coordinate intersecting the specified arc and
    ''             and line at the dX X value.
    '' Inputs:     (3) dCPx, dCPy and dRadius, the center point and radius of the arc
    ''             (1) dX, the x coordinate of the points on the arc
    ''             (1) bReturnHigh, if true the highest Y value is returned. Otherwise
    ''                 the low Y value is returned.
    ''             (1) dOtherPnt, an OUT variable which contains the high or low (depending
    ''                 on the bReturnHigh flag).
    ''------------------------------------------------------------------------------
    Public Function ArcYPoint2(ByVal dCPx As Double, ByVal dCPy As Double, ByVal dRadius As Double, ByVal dX As Double, _
                              Optional ByVal bReturnHighPnt As Boolean = True, Optional ByRef dOtherPnt As Double = -1) As Double
        Dim dX1 As Double, dY1 As Double, dX2 As Double, dY2 As Double

        On Error GoTo RoutineError

        ' The probe is the vertical line X = dX, running from Y -99999 to 99999, so only
        ' intersections in that range are found. Only the centre and radius are passed, so an
        ' arc's start and end angles play no part here.
        If GetIntersectionOfArcAndLineEx(dCPx, dCPy, dRadius, dX, -99999.0#, dX, 99999.0#, dX1, dY1, dX2, dY2) = False Then
            ' -1 marks "no intersection" for both the result and dOtherPnt. -1 is also a reachable
            ' coordinate, so a caller comparing against -1 cannot tell the two apart.
            ArcYPoint2 = -1.0#
            dOtherPnt = -1.0#
        ElseIf CompareEQ(dX1, dX2, 0.05) AndAlso CompareEQ(dY1, dY2, 0.05) Then
            ArcYPoint2 = dY1
            dOtherPnt = -1
        Else
            ' Example: a circle with centre (0,0) and radius 5 meets dX = 3 at Y = 4 and -4. True
            ' returns 4 with dOtherPnt -4; False returns -4 with dOtherPnt 4.
            If bReturnHighPnt Then
                If dY1 > dY2 Then
                    ArcYPoint2 = dY1
                    dOtherPnt = dY2
                Else
                    ArcYPoint2 = dY2
                    dOtherPnt = dY1
                End If
            Else
                If dY1 > dY2 Then
                    ArcYPoint2 = dY2
                    dOtherPnt = dY1
                Else
                    ArcYPoint2 = dY1
                    dOtherPnt = dY2
                End If
            End If
        End If

        Exit Function

RoutineError:
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "ArcYPoint2", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    '------------------------------------------------------------------------------
    '' Name:       ArcXPoint
    '' Function:   returns the first X coordinate intersecting the specified arc and
    ''             and line at the dY Y coordinate.
    '' Inputs:     (1) dY, the y coordinate of the points on the arc
    ''             (1) bReturnHigh, if true the highest X value is returned. Otherwise
    ''                 the lowest value is returned.
    ''             (1) dOtherPnt, an OUT variable which contains the high or low (depending
    ''                 on the bReturnHigh flag).
    '' Notes:      It is assumed that the tg.g_oDXFReader object has been instansiated
    ''             before entering this routine. (Conditions are not checked to reinitialize
    ''             before attempting to keep a constant check)
    ''------------------------------------------------------------------------------
    Public Function ArcXPoint(ByVal nEntIndex As Integer, ByVal dY As Double, _
                              Optional ByVal bReturnHighPnt As Boolean = True, Optional ByRef dOtherPnt As Double = -1) As Double
        Dim oEntity As WW.Cad.Model.Entities.DxfEntity

        Dim dCircleX As Double
        Dim dCircleY As Double
        Dim dRadius As Double

        On Error GoTo RoutineError

        'GET THE ARC VALUE
        oEntity = g_oDXFReader.Entities(nEntIndex)

        With oEntity
            ' As in ArcYPoint, any other entity type reaches ArcXPoint2 with a zero centre and
            ' radius.
            Select Case .EntityType
                Case "ARC"
                    Dim arc As WW.Cad.Model.Entities.DxfArc = DirectCast(oEntity, WW.Cad.Model.Entities.DxfArc)
                    dCircleX = arc.Center.X
                    dCircleY = arc.Center.Y
                    dRadius = arc.Radius
                Case "CIRCLE"
                    Dim circle As WW.Cad.Model.Entities.DxfCircle = DirectCast(oEntity, WW.Cad.Model.Entities.DxfCircle)
                    dCircleX = circle.Center.X
                    dCircleY = circle.Center.Y
                    dRadius = circle.Radius
            End Select

            ArcXPoint = ArcXPoint2(dCircleX, dCircleY, dRadius, dY, bReturnHighPnt, dOtherPnt)
        End With

        Exit Function

RoutineError:
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "ArcXPoint", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    '------------------------------------------------------------------------------
    '' Name:       ArcXPoint2
    '' Function:   returns the first X coordinate intersecting the specified arc and
    ''             and line at the dY Y coordinate.
    '' Inputs:     (3) dCPx, dCPy and dRadius, the center point and radius of the arc
    ''             (1) dY, the y coordinate of the points on the arc
    ''             (1) bReturnHigh, if true the highest X value is returned. Otherwise
    ''                 the lowest value is returned.
    ''             (1) dOtherPnt, an OUT variable which contains the highest or lowest (depending
    ''                 on the bReturnHigh flag).
    ''------------------------------------------------------------------------------
    Public Function ArcXPoint2(ByVal dCPx As Double, ByVal dCPy As Double, ByVal dRadius As Double, ByVal dY As Double, _
                              Optional ByVal bReturnHighPnt As Boolean = True, Optional ByRef dOtherPnt As Double = -1) As Double
        Dim dX1 As Double, dY1 As Double, dX2 As Double, dY2 As Double

        On Error GoTo RoutineError
        ' The probe is the horizontal line Y = dY, running from X -99999 to 99999. The same -1
        ' result for no intersection and the same 0.05 single-point rule as ArcYPoint2 apply, and
        ' the arc's angular span plays no part.
        If GetIntersectionOfArcAndLineEx(dCPx, dCPy, dRadius, -99999.0#, dY, 99999.0#, dY, dX1, dY1, dX2, dY2) = False Then
            ArcXPoint2 = -1.0#
            dOtherPnt = -1.0#
        ElseIf CompareEQ(dX1, dX2, 0.05) AndAlso CompareEQ(dY1, dY2, 0.05) Then
            ArcXPoint2 = dX1
            dOtherPnt = -1
        Else
            If bReturnHighPnt Then
                If dX1 > dX2 Then
                    ArcXPoint2 = dX1
                    dOtherPnt = dX2
                Else
                    ArcXPoint2 = dX2
                    dOtherPnt = dX1
                End If
            Else
                If dX1 > dX2 Then
                    ArcXPoint2 = dX2
                    dOtherPnt = dX1
                Else
                    ArcXPoint2 = dX1
                    dOtherPnt = dX2
                End If
            End If
        End If

        Exit Function

RoutineError:
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "ArcXPoint2", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    '------------------------------------------------------------------------------
    '' Name:       StartArcX
    '' Function:   returns the X coordinate of the start of an Arc.
    '' Inputs:     nEntIndex, the entity subscript number of the desired arc.
    '' Outputs:    dStartArcY, holds the start of the arcs Y coordinate.
    ''------------------------------------------------------------------------------
    Public Function StartArcX(ByVal nEntIndex As Integer, Optional ByRef dStartArcY As Double = 0.0#) As Double
        On Error GoTo RoutineError
        Return StartArcXEx(g_oDXFReader.Entities(nEntIndex), dStartArcY)
        Exit Function

RoutineError:
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "StartArcX", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    Public Function StartArcXEx(ByVal oArcEntity As WW.Cad.Model.Entities.DxfEntity, Optional ByRef dStartArcY As Double = 0.0#) As Double
        Dim dValue As Double = 0.0#

        If oArcEntity Is Nothing Then
            Return 0.0#
        End If

        ' TryCast gives Nothing for anything that is not a DxfArc. The method then returns 0 and
        ' leaves dStartArcY as the caller passed it.
        Dim arc As WW.Cad.Model.Entities.DxfArc = TryCast(oArcEntity, WW.Cad.Model.Entities.DxfArc)
        If arc Is Nothing Then
            Return 0.0#
        End If

        'FOR DXF'S AN ARC GOES COUNTERCLOCKWISE FROM THE STARTING ANGLE TO THE END ANGLE
        Dim pt As DxfPoint = ArcCoord(arc.Center.X, arc.Center.Y, arc.Radius, arc.StartAngle)
        Try
            dValue = pt.Position.X
            dStartArcY = pt.Position.Y
        Finally
            If Not pt Is Nothing Then
                pt.Dispose()
            End If
        End Try

        Return dValue
    End Function

    '------------------------------------------------------------------------------
    '' Name:       EndArcX
    '' Function:   returns the X coordinate of the end of an Arc.
    '' Inputs:     nEntIndex, the entity subscript number of the desired arc.
    '' Outputs:    dEndArcY, holds the end of the arcs Y coordinate.
    ''------------------------------------------------------------------------------
    Public Function EndArcX(ByVal nEntIndex As Integer, Optional ByRef dEndArcY As Double = 0.0#) As Double
        On Error GoTo RoutineError
        Return EndArcXEx(g_oDXFReader.Entities(nEntIndex), dEndArcY)
        Exit Function

RoutineError:
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "EndArcX", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    Public Function EndArcXEx(ByVal oArcEntity As WW.Cad.Model.Entities.DxfEntity, Optional ByRef dEndArcY As Double = 0.0#) As Double
        Dim dValue As Double = 0.0#

        If oArcEntity Is Nothing Then
            Return 0.0#
        End If

        ' A non-arc entity returns 0 and leaves dEndArcY untouched.
        Dim arc As WW.Cad.Model.Entities.DxfArc = TryCast(oArcEntity, WW.Cad.Model.Entities.DxfArc)
        If arc Is Nothing Then
            Return 0.0#
        End If

        'FOR DXF'S AN ARC GOES COUNTERCLOCKWISE FROM THE STARTING ANGLE TO THE END ANGLE
        Dim pt As DxfPoint = ArcCoord(arc.Center.X, arc.Center.Y, arc.Radius, arc.EndAngle)
        Try
            ' Both coordinates are truncated to MAX_DEC places before they are copied out.
            dValue = RndDbl(pt.Position.X, MAX_DEC)
            dEndArcY = RndDbl(pt.Position.Y, MAX_DEC)
        Finally
            If Not pt Is Nothing Then
                pt.Dispose()
            End If
        End Try

        Return dValue
    End Function

    '------------------------------------------------------------------------------
    '' Name:       StartArcY
    '' Function:   returns the Y coordinate at the start of an Arc.
    '' Inputs:     nEntIndex, the entity subscript number of the desired arc.
    '' Outputs:    dStartArcX, holds the start X value of the arc.
    '' Note:       This is the Y value at the starting angle for th arc
    ''------------------------------------------------------------------------------
    Public Function StartArcY(ByVal nEntIndex As Integer, Optional ByRef dStartArcX As Double = 0.0#) As Double
        On Error GoTo RoutineError
        Return StartArcYEx(g_oDXFReader.Entities(nEntIndex), dStartArcX)
        Exit Function

RoutineError:
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "StartArcY", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    '------------------------------------------------------------------------------
    '' Name:       StartArcYEx
    '' Function:   returns the Y coordinate at the start of an Arc.
    '' Inputs:     oArcEntity, the desired arc entity.
    '' Outputs:    dStartArcX, holds the start X value of the arc.
    '' Note:       This is the Y value at the starting angle for th arc
    ''------------------------------------------------------------------------------
    Public Function StartArcYEx(ByVal oArcEntity As WW.Cad.Model.Entities.DxfEntity, Optional ByRef dStartArcX As Double = 0.0#) As Double
        On Error GoTo RoutineError

        If oArcEntity Is Nothing Then
            Return 0.0#
        End If

        Dim dVal As Double
        ' A non-ARC entity returns 0 and leaves dStartArcX as the caller passed it.
        If oArcEntity.EntityType = "ARC" Then
            Dim arc As WW.Cad.Model.Entities.DxfArc = CType(oArcEntity, WW.Cad.Model.Entities.DxfArc)
            Dim pt As DxfPoint = ArcCoord(arc.Center.X, arc.Center.Y, arc.Radius, arc.StartAngle)
                dVal = RndDbl(pt.Position.Y, MAX_DEC)
                dStartArcX = RndDbl(pt.Position.X, MAX_DEC)
                If Not pt Is Nothing Then
                    pt.Dispose()
                End If
        End If

        Return dVal
        Exit Function

RoutineError:
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "StartArcYEx", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Return dVal
    End Function

    '------------------------------------------------------------------------------
    '' Name:       EndArcY
    '' Function:   returns the Y coordinate at the end of an Arc.
    '' Inputs:     nEntIndex, the entity subscript number of the desired arc.
    '' Outputs:    dEndArcX, holds the end X value of the arc.
    ''------------------------------------------------------------------------------
    Public Function EndArcY(ByVal nEntIndex As Integer, Optional ByRef dEndArcX As Double = 0.0#) As Double
        On Error GoTo RoutineError
        Return EndArcYEx(g_oDXFReader.Entities(nEntIndex), dEndArcX)
        Exit Function

RoutineError:
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "EndArcY", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    '------------------------------------------------------------------------------
    '' Name:       EndArcYEx
    '' Function:   returns the Y coordinate at the end of an Arc.
    '' Inputs:     oArcEntity, the desired arc entity.
    '' Outputs:    dEndArcX, holds the end X value of the arc.
    ''------------------------------------------------------------------------------
    Public Function EndArcYEx(ByVal oArcEntity As WW.Cad.Model.Entities.DxfEntity, Optional ByRef dEndArcX As Double = 0.0#) As Double
        On Error GoTo RoutineError
        If oArcEntity Is Nothing Then
            Return 0.0#
        End If

        Dim dVal As Double
        ' A non-ARC entity returns 0 and leaves dEndArcX untouched.
        If oArcEntity.EntityType = "ARC" Then
            Dim arc As WW.Cad.Model.Entities.DxfArc = CType(oArcEntity, WW.Cad.Model.Entities.DxfArc)
            Dim pt As DxfPoint = ArcCoord(arc.Center.X, arc.Center.Y, arc.Radius, arc.EndAngle)

                dVal = RndDbl(pt.Position.Y, MAX_DEC)
                dEndArcX = RndDbl(pt.Position.X, MAX_DEC)
                If Not pt Is Nothing Then
                    pt.Dispose()
                End If
        End If

        Return dVal
        Exit Function

RoutineError:
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "EndArcYEx", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    Public Function CompareDbl(ByVal dX1 As Double, ByVal dX2 As Double) As Boolean

        On Error GoTo ROUTINE_ERROR

        ' This uses the tight TG_ROUNDIT tolerance of 0.0001, while the arc routines compare with
        ' 0.05.
        CompareDbl = CompareEQ(dX1, dX2, TG_ROUNDIT)
        Exit Function

ROUTINE_ERROR:

        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "CompareDbl", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function

    End Function

    '------------------------------------------------------------------------------
    '' Name:       RndDbl
    '' Function:
    '' Inputs:     dX,
    ''             dPlaces,
    '' Output:     None
    '' Subs/Funcs
    '' Called:     None
    '' Date/Rev:   2/12/01, Rev 1.0
    '' Comments:   This will round so many decimal places.
    ''             NOTE: There was a problem with Microsoft's round function.
    ''             It does not always round accurately. In the case of
    ''             10.28*100=1028 and rounded becomes x.x8
    '------------------------------------------------------------------------------
    Public Function RndDbl(ByVal dX As Double, Optional ByVal dPlaces As Double = 4) As Double

        On Error GoTo ROUTINE_ERROR
        ' Int takes the floor, so this truncates rather than rounds, and negative values move away
        ' from zero. Examples: 2.999 to 2 places gives 2.99, and -1.0000005 to 6 places gives
        ' -1.000001.
        dX = dX * (10 ^ dPlaces)
        dX = Int(dX)
        RndDbl = dX / (10 ^ dPlaces)

        Exit Function

ROUTINE_ERROR:

        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "RndDbl", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function

    End Function

    '------------------------------------------------------------------------------
    '' Name:       RndDbl
    '' Function:
    '' Inputs:     dX,
    ''             dPlaces,
    '' Output:     None
    '' Subs/Funcs
    '' Called:     None
    '' Date/Rev:   2/12/01, Rev 1.0
    '' Comments:   This will round so many decimal places.
    ''             NOTE: There was a problem with Microsoft's round function.
    ''             It does not always round accurately. In the case of
    ''             10.28*100=1028 and rounded becomes x.x8
    '------------------------------------------------------------------------------
    Public Function RndDbl(ByVal dX As Single, ByVal dPlaces As Single) As Double
        Dim dValue As Double

        On Error GoTo ROUTINE_ERROR
        ' 10 ^ dPlaces is a Double, so the product and the truncation are done in Double after the
        ' Single value widens.
        dValue = dX * (10 ^ dPlaces)
        dValue = Int(dValue)
        RndDbl = dValue / (10 ^ dPlaces)

        Exit Function

ROUTINE_ERROR:

        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "RndDbl", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function

    End Function


    '-----------------------------------------------------------------------------
    'Name:       ArcSine
    'Function:   Returns the arc sine of the given value in the set Angle format.
    'Inputs:     sinResultInRadians, which is the radfians multiplied in by System.Math.Sin().
    '            measurementType, the type of measurement to be returned (degrees
    '                             or radians).
    'Date:       4/4/2000, Revision 1.0
    'Outputs:    None
    'Calls:      None
    'Comments:   Does the reverse of Microsoft's Sin() funciton, returning radians.
    '            To convert to degrees you can multiply by RadiansToDegreesMultiplier.
    '------------------------------------------------------------------------------
    Public Function ArcSine(ByVal sinResultInRadians As Double, ByVal measurementType As modBLDGlobals.AngleMeasurement) As Double
        Dim dAngleInRadians As Double = 0.0#

        If sinResultInRadians = 1.0# Then
            ' ARCSIN(1) = 90, SOMETIMES WHEN IT RE-EVALUATES dSinGreaterThan1 IT
            ' ACCIDENTALLY BECOMES GREATER THAN 1, STILL NEED THIS ROUTINE TO WORK AND
            ' RESULT IN 90
            dAngleInRadians = modBLDGlobals.NinetyDegreesInRadians
        ElseIf sinResultInRadians = 0.0# Then
            dAngleInRadians = 0.0#
        Else
            ' On -1 < x < 1 this equals the arcsine, with results between -π/2 and π/2. Example:
            ' 0.5 gives 0.5 / 0.866 = 0.577, and Atan of that is π/6. x = -1 divides -1 by 0,
            ' giving -Infinity and an Atan of -π/2. Beyond ±1 the Sqrt of a negative number is
            ' NaN, so the result is NaN.
            dAngleInRadians = System.Math.Atan(sinResultInRadians / System.Math.Sqrt(1.0# - System.Math.Pow(sinResultInRadians, 2.0#)))
        End If

        ' Any measurementType other than these two falls out of the Select and returns the default
        ' 0.
        Select Case measurementType
            Case modBLDGlobals.AngleMeasurement.amDegrees
                Return dAngleInRadians * modBLDGlobals.RadiansToDegreesMultiplier

            Case modBLDGlobals.AngleMeasurement.amRadians
                Return dAngleInRadians
        End Select

    End Function

    '-----------------------------------------------------------------------------
    'Name:       ArcCosine
    'Function:   Returns the arc cosine for a given cosine ratio in the set Angle format.
    'Inputs:     cosResultInRadians, which is the radians multiplied in by Math.Cos().
    '            measurementType, the type of measurement to be returned (degrees
    '                             or radians).
    'Date:       4/4/2000, Revision 1.0
    'Outputs:    None
    'Calls:      None
    '------------------------------------------------------------------------------
    Public Function ArcCosine(ByVal cosResultInRadians As Double, ByVal measurementType As modBLDGlobals.AngleMeasurement) As Double
        Dim dAngleInRadians As Double = 0.0#

        If cosResultInRadians > 1.0# Then
            dAngleInRadians = 0.0#
        ElseIf cosResultInRadians < -1.0# Then
            dAngleInRadians = Math.PI
        Else
            ' Range of this formula: 0 < x ≤ 1 gives an angle in [0, π/2), x = 0 gives π/2, and
            ' x < 0 gives an angle between π/2 and π (-1 gives π). Inputs past ±1 are handled
            ' above as 0 and π.
            dAngleInRadians = System.Math.Atan2(System.Math.Sqrt(1.0# - System.Math.Pow(cosResultInRadians, 2.0#)), cosResultInRadians)
        End If

        Select Case measurementType
            Case modBLDGlobals.AngleMeasurement.amDegrees
                Return dAngleInRadians * modBLDGlobals.RadiansToDegreesMultiplier

            Case modBLDGlobals.AngleMeasurement.amRadians
                Return dAngleInRadians
        End Select

    End Function
    '-----------------------------------------------------------------------------
    'Name:       GetTanAngle
    'Function:   returns the tangent (rise over run) of the line specified in
    '            nHorzEntIndex. The orientation is relative to the X axis.
    'Date:       4/5/00
    'Inputs:     nHorzEntIndex, the subscript of the tg.g_oDXFReader.Entity array
    '            that specifies the line we are interested in.
    'Outputs:    (1) Tangent of the angle (Real)
    'Calls:      modEntityUtils.GetLineEntity()
    '------------------------------------------------------------------------------
    Public Function GetTanAngle(ByVal nHorzEntIndex As Integer, ByVal nVertEntIndex As Integer) As Double
        Dim x, y As Double

        On Error GoTo ROUTINE_ERROR

        With modEntityUtils.GetLineEntity(nHorzEntIndex)
            ' Both differences are absolute, so the slope is never negative and the line's
            ' direction is lost. Example: a line from (0,0) to (4,-3) gives 0.75. A zero run
            ' divides by zero in Double and returns Infinity, or NaN when the rise is also 0,
            ' instead of raising.
            x = System.Math.Abs(.End.X - .Start.X)
        End With
        With modEntityUtils.GetLineEntity(nHorzEntIndex)
            y = System.Math.Abs(.End.Y - .Start.Y)
        End With
        Return y / x

        Exit Function

ROUTINE_ERROR:

        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "GetTanAngle]", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    '******************************************************************************
    'Procedure:     GetXOnLAngle
    'Description:   Calculates an X coord on a line from its slope and a Y value,
    '               measured from the start point of the line.
    'Input Params:  (1) Integer - TG (Transplant Geometry) Array Index #
    '               (2) Double - Angle to measure
    '               (3) Double - Y value
    'Output:        Double - X coord
    'Date:          4/4/01
    '******************************************************************************
    Public Function GetXOnLAngle(ByVal nEntIndex As Integer, ByVal dAngle As Double, ByVal dY As Double) As Double
        On Error GoTo ROUTINE_ERROR

        Dim p As WW.Math.Point3D = modEntityUtils.GetLineEntity(nEntIndex).Start
        ' dAngle is used as a slope (rise over run, the form GetTanAngle returns), and dY as a
        ' rise measured from the start point. Example: start X 10, slope 0.5 and dY 2 give 14. A
        ' slope of 0 divides by zero.
        Return (dY / dAngle) + p.X

        Exit Function

ROUTINE_ERROR:

        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "GetXOnLAngle]", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    '------------------------------------------------------------------------------
    '' Name:       GetXOnRAngle
    '' Purpose:    calculates an X coord from an angle, a Y coord, & assuming we already
    ''             know the entity index for the X coord & the angle.
    '' Inputs:     (3) nEntIndex, an index to the DXF reader object for this
    ''             image, the angle & Y coord
    '' Outputs:    This function will return the desired X coord.
    ''------------------------------------------------------------------------------
    Public Function GetXOnRAngle(ByVal nEntIndex As Integer, ByVal dAngle As Double, ByVal dY As Double) As Double
        On Error GoTo ROUTINE_ERROR

        Dim p As WW.Math.Point3D

        'Call the routine that sets up the angle values to be seached by the
        'routine that calls this one.
        SetAngleValues(nEntIndex)
        p = modEntityUtils.GetLineEntity(nEntIndex).End
        ' Measured back from the end point. Abs keeps the result non-negative. Example: end X 20,
        ' slope 0.5 and dY 4 give 12.
        GetXOnRAngle = System.Math.Abs(p.X - (dY / dAngle))

        Exit Function

ROUTINE_ERROR:

        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "GetXOnRAngle]", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    '-----------------------------------------------------------------------------
    'Name:       GetYOnLAngle
    'Function:   Calculate the Y value at the end of a line from a length,
    '            angle, and X coordinate of the end return value is the lengthwise Y
    '------------------------------------------------------------------------------
    Public Function GetYOnLAngle(ByVal nEntIndex As Integer, ByVal dAngle As Double, ByVal dX As Double) As Double
        Dim p As WW.Math.Point3D

        On Error GoTo ROUTINE_ERROR

        p = modEntityUtils.GetLineEntity(nEntIndex).Start
        ' dAngle is a slope here too, so Y is the start Y plus dX times the slope. Example: start
        ' Y 3, slope 0.5 and dX 4 give 5.
        Return (dX * dAngle) + p.Y

        Exit Function

ROUTINE_ERROR:

        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "GetYOnLAngle]", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    '------------------------------------------------------------------------------
    '' Name:       GetYOnRAngle
    '' Purpose:    Calculates the Y coordinate of a point along a line.
    '' Inputs:     nEntIndex - the Index to the dxf entity array.
    ''             dAngle - The angle of the line.
    ''             dX     - The X coordinate of the point along the line.
    '' Outputs:    This function will return the desired Y coordinate of the point.
    ''------------------------------------------------------------------------------
    Public Function GetYOnRAngle(ByVal nEntIndex As Integer, ByVal dAngle As Double, ByVal dX As Double) As Double
        Dim p As WW.Math.Point3D

        On Error GoTo ROUTINE_ERROR

        p = modEntityUtils.GetLineEntity(nEntIndex).Start
        ' The rise is subtracted from the start Y and the absolute value is taken, so the result
        ' is never negative. Example: start Y 10, slope 0.5 and dX 4 give 8. With a start Y of 1,
        ' the raw -1 becomes 1.
        Return System.Math.Abs(p.Y - (dX * dAngle))

        Exit Function

ROUTINE_ERROR:

        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "GetYOnRAngle]", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    '------------------------------------------------------------------------------
    '' Name:       GetLineLen
    '' Purpose:    Calculates the distance between two point.
    '' Inputs:     (1) nEntIndex, an index to the DXF reader object for this
    ''                 line.
    ''             (1) dArray: this is an optional array which contains the
    ''                 start and end Xs and Y in dArray(0,0), dArray(0,1)
    ''                 and dArray(1,0) and dArray(1,1) respectively. If
    ''                 this value is found to have a value, then the nEntIndx
    ''                 value is not reviewed.
    '' Outputs:    This function will return the length for valid lines, if
    ''             the entity is missing or not a line, a zero length is
    ''             returned.
    ''------------------------------------------------------------------------------
    Public Function GetLineLen(ByVal nEntIndex As Integer, Optional ByVal dArray As Double(,) = Nothing) As Double
        On Error GoTo ROUTINE_ERROR

        If dArray Is Nothing Then
            Dim oEntity As WW.Cad.Model.Entities.DxfEntity = g_oDXFReader.Entities(nEntIndex)
            ' Zero comes back for a missing or non-LINE entity, the same value as a line of zero
            ' length.
            If oEntity Is Nothing OrElse oEntity.EntityType <> "LINE" Then
                'INVALID ENTITY TYPE, NO INFO TO DRAW- RETURN TO MAIN PROGRAM
                Return 0
            End If
            Dim line As WW.Cad.Model.Entities.DxfLine = DirectCast(oEntity, WW.Cad.Model.Entities.DxfLine)
            Return modEntityUtils.FindDistanceBetweenPoints(line.Start.X, line.Start.Y, line.End.X, line.End.Y)
        Else
            ' dArray(0,0) and dArray(0,1) are read as the start X and Y, and dArray(1,0) and
            ' dArray(1,1) as the end X and Y. This matches the argument order of the line branch
            ' above. Rows here are points, not axes as in Bar_Points. nEntIndex is ignored on this
            ' path.
            Return modEntityUtils.FindDistanceBetweenPoints(dArray(0, 0), dArray(0, 1), dArray(1, 0), dArray(1, 1))
        End If

        Exit Function

ROUTINE_ERROR:

        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "GetLineLen]", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

        Exit Function
    End Function

    ''' <summary>
    ''' Stores this line's endpoints, truncated to 6 places, in the module fields. These are shared
    ''' state and every call overwrites them.
    ''' </summary>
    Private Sub SetAngleValues(ByVal nEntIndex As Integer)
        Dim p As WW.Math.Point3D
        On Error GoTo ROUTINE_ERROR

        With modEntityUtils.GetLineEntity(nEntIndex)
            p = .Start
            m_dStartX = RndDbl(p.X, 6)

            p = .End
            m_dEndX = RndDbl(p.X, 6)

            p = .Start
            m_dStartY = RndDbl(p.Y, 6)

            p = .End
            m_dEndY = RndDbl(p.Y, 6)
        End With

        Exit Sub

ROUTINE_ERROR:

        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "SetAngleValues", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

    End Sub

    Public Sub GetMidPointOfALine(ByVal dP1x As Double, ByVal dP1y As Double, ByVal dP2x As Double, ByVal dP2y As Double, _
                                  ByRef dMPx As Double, ByRef dMPy As Double)

        dMPx = (dP1x + dP2x) / 2
        dMPy = (dP1y + dP2y) / 2

    End Sub

    Public Function EllipseCoord(ByVal ellipse As WW.Cad.Model.Entities.DxfEllipse, ByVal angle As Double) As DxfPoint
        On Error GoTo ROUTINE_ERROR
        Dim xAxisLength As Double = 0.0#
        Dim yAxisLength As Double = 0.0#
        Dim dAngleOffset As Double = 0.0#

        ' MajorAxisEndPoint is relative to the centre. A positive X makes the major axis
        ' horizontal, with the minor axis as the Y length. Any Y part of such an axis is ignored.
        If ellipse.MajorAxisEndPoint.X > 0.0# Then
            xAxisLength = ellipse.MajorAxisEndPoint.X
            yAxisLength = ellipse.MajorAxisEndPoint.X * ellipse.MinorToMajorRatio
        ElseIf ellipse.MajorAxisEndPoint.Y > 0.0# Then
            xAxisLength = ellipse.MajorAxisEndPoint.Y * ellipse.MinorToMajorRatio
            yAxisLength = ellipse.MajorAxisEndPoint.Y
            ' The parameter is measured from the major axis, so a vertical major axis needs 90°
            ' added to measure it from +X. Example: centre (0,0), end point (0,4) and ratio 0.5
            ' give an X length of 2 and a Y length of 4. Parameter 0 then maps to angle π/2 and
            ' the point (0,4).
            dAngleOffset = NinetyDegreesInRadians
        End If

        ' When neither component is positive, both lengths stay 0 and every parameter yields the
        ' centre point.
        Return EllipseCoord(ellipse.Center.X, ellipse.Center.Y, xAxisLength, yAxisLength, angle + dAngleOffset)

        Exit Function

ROUTINE_ERROR:

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modMathUtils.EllipseCoord(ellipse,angle)", New Object() {ellipse, angle}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function EllipseCoord(ByVal centerX As Double, ByVal centerY As Double, ByVal xAxisLength As Double, _
                                 ByVal yAxisLength As Double, ByVal angle As Double) As DxfPoint
        On Error GoTo ROUTINE_ERROR

        Dim dXVal As Double
        Dim dYVal As Double

        'CALCULATE X & Y POINTS BASED ON VALUES OF THETA AND THE EQUATION
        dXVal = centerX + xAxisLength * System.Math.Cos(angle)
        dYVal = centerY + yAxisLength * System.Math.Sin(angle)

        ' Both coordinates are truncated to MAX_DEC places before the point is built. The caller
        ' owns the returned DxfPoint and disposes it.
        Return New DxfPoint(RndDbl(dXVal, MAX_DEC), RndDbl(dYVal, MAX_DEC))

        Exit Function

ROUTINE_ERROR:

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modMathUtils.EllipseCoord(centerX,centerY,xAxisLength,yAxisLength,angle)", New Object() {centerX, centerY, xAxisLength, yAxisLength, angle}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function EllipseHighPoint(ByVal nEntIndex As Integer) As Double
        On Error GoTo ROUTINE_ERROR

        ' An index that ValidPointer rejects leaves through Exit Function with the default 0.
        If Not ValidPointer(nEntIndex) Then
            Exit Function
        End If

        Return EllipseHighPointEx(g_oDXFReader.Entities(nEntIndex))

        Exit Function

ROUTINE_ERROR:
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "EllipseHighPoint", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If
        Resume

    End Function

    Public Function EllipseHighPointEx(ByVal entity As WW.Cad.Model.Entities.DxfEntity) As Double
        On Error GoTo ROUTINE_ERROR

        If entity Is Nothing Then
            Return 0.0#
        End If

        If entity.EntityType <> "ELLIPSE" Then
            Return 0.0#
        End If

        With DirectCast(entity, WW.Cad.Model.Entities.DxfEllipse)
            Dim dStartAngle As Double = .StartParameter
            Dim dEndAngle As Double = .EndParameter
            Dim dEllipseYPos As Double = .Center.Y
            Dim dYRadius As Double
            Dim dHighPoint As Double
            Dim dEndingPoint As Double

            dYRadius = GetEllipseYRadiusEx(.MajorAxisEndPoint.X, .MajorAxisEndPoint.Y, .MinorToMajorRatio)

            ' Parameters are compared as stored against π/2. Only a span from below to above π/2
            ' is taken to include the top, where Y is the centre plus the Y radius.
            If dStartAngle < NinetyDegreesInRadians AndAlso dEndAngle > NinetyDegreesInRadians Then
                'PASSES THROUGH 90 DEGREES
                dHighPoint = dEllipseYPos + dYRadius
            Else
                dHighPoint = dEllipseYPos + dYRadius * System.Math.Sin(dStartAngle)
                dEndingPoint = dEllipseYPos + dYRadius * System.Math.Sin(dEndAngle)
                SwapValueM(dEndingPoint, dHighPoint)
            End If

            Return RndDbl(dHighPoint, MAX_DEC)
        End With

        Exit Function

ROUTINE_ERROR:

        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "EllipseHighPointEx", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If
        Resume

    End Function

    Public Function StartEllipseX(ByVal ellipseIndex As Integer) As Double
        On Error GoTo ROUTINE_ERROR

        If Not ValidPointer(ellipseIndex) Then
            Return 0.0#
        End If

        Dim entity As WW.Cad.Model.Entities.DxfEntity = g_oDXFReader.Entities(ellipseIndex)

        ' An entity of another type returns 0, which is also a valid X, so a 0 result alone does
        ' not show a rejected entity.
        If entity.EntityType <> "ELLIPSE" Then
            Return 0.0#
        End If

        Return StartEllipseX(DirectCast(entity, WW.Cad.Model.Entities.DxfEllipse))

        Exit Function

ROUTINE_ERROR:

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modMathUtils.StartEllipseX(ellipseIndex)", ellipseIndex, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function StartEllipseX(ByVal ellipse As WW.Cad.Model.Entities.DxfEllipse) As Double
        On Error GoTo ROUTINE_ERROR

        Dim pt As DxfPoint = EllipseCoord(ellipse, ellipse.StartParameter)
            Return RndDbl(pt.Position.X, MAX_DEC)
            If Not pt Is Nothing Then
                pt.Dispose()
            End If

        Exit Function

ROUTINE_ERROR:

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modMathUtils.StartEllipseX(ellipse)", ellipse, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function EndEllipseX(ByVal ellipseIndex As Integer) As Double
        On Error GoTo ROUTINE_ERROR

        If Not ValidPointer(ellipseIndex) Then
            Return 0.0#
        End If

        Dim entity As WW.Cad.Model.Entities.DxfEntity = g_oDXFReader.Entities(ellipseIndex)

        If entity.EntityType <> "ELLIPSE" Then
            Return 0.0#
        End If

        Return EndEllipseX(DirectCast(entity, WW.Cad.Model.Entities.DxfEllipse))

        Exit Function

ROUTINE_ERROR:

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modMathUtils.EndEllipseX(ellipseIndex)", ellipseIndex, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function EndEllipseX(ByVal ellipse As WW.Cad.Model.Entities.DxfEllipse) As Double
        On Error GoTo ROUTINE_ERROR

        Dim pt As DxfPoint = EllipseCoord(ellipse, ellipse.EndParameter)

            Return RndDbl(pt.Position.X, MAX_DEC)
            If Not pt Is Nothing Then
                pt.Dispose()
            End If

        Exit Function

ROUTINE_ERROR:

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modMathUtils.EndEllipseX(ellipse)", ellipse, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function StartEllipseY(ByVal ellipseIndex As Integer) As Double
        On Error GoTo ROUTINE_ERROR

        If Not ValidPointer(ellipseIndex) Then
            Return 0.0#
        End If

        Dim entity As WW.Cad.Model.Entities.DxfEntity = g_oDXFReader.Entities(ellipseIndex)

        If entity.EntityType <> "ELLIPSE" Then
            Return 0.0#
        End If

        Return StartEllipseY(DirectCast(entity, WW.Cad.Model.Entities.DxfEllipse))

        Exit Function

ROUTINE_ERROR:

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modMathUtils.StartEllipseY(ellipseIndex)", ellipseIndex, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function StartEllipseY(ByVal ellipse As WW.Cad.Model.Entities.DxfEllipse) As Double
        On Error GoTo ROUTINE_ERROR

        Dim pt As DxfPoint = EllipseCoord(ellipse, ellipse.StartParameter)
            Return RndDbl(pt.Position.Y, MAX_DEC)
            If Not pt Is Nothing Then
                pt.Dispose()
            End If

        Exit Function

ROUTINE_ERROR:

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modMathUtils.StartEllipseY(ellipse)", ellipse, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    Public Function EndEllipseY(ByVal ellipseIndex As Integer) As Double
        On Error GoTo ROUTINE_ERROR

        If Not ValidPointer(ellipseIndex) Then
            Return 0.0#
        End If

        Dim entity As WW.Cad.Model.Entities.DxfEntity = g_oDXFReader.Entities(ellipseIndex)

        If entity.EntityType <> "ELLIPSE" Then
            Return 0.0#
        End If

        Return EndEllipseY(DirectCast(entity, WW.Cad.Model.Entities.DxfEllipse))

        Exit Function

ROUTINE_ERROR:

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modMathUtils.EndEllipseY(ellipseIndex)", ellipseIndex, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function EndEllipseY(ByVal ellipse As WW.Cad.Model.Entities.DxfEllipse) As Double
        On Error GoTo ROUTINE_ERROR

        Dim pt As DxfPoint = EllipseCoord(ellipse, ellipse.EndParameter)
            Return RndDbl(pt.Position.Y, MAX_DEC)
            If Not pt Is Nothing Then
                pt.Dispose()
            End If

        Exit Function

ROUTINE_ERROR:

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modMathUtils.EndEllipseY(ellipse)", ellipse, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function EllipseYPoint(ByVal nEntIndex As Integer, ByVal dX As Double, Optional ByVal bReturnHigh As Boolean = True, _
                                  Optional ByRef dOtherPnt As Double = -1.0#) As Double
        On Error GoTo ROUTINE_ERROR

        Return EllipseYPointEx(g_oDXFReader.Entities(nEntIndex), dX, bReturnHigh, dOtherPnt)

        Exit Function

ROUTINE_ERROR:

        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "EllipseYPoint", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If
        Resume

    End Function

    Public Function EllipseYPointEx(ByVal entity As WW.Cad.Model.Entities.DxfEntity, ByVal dX As Double, Optional ByVal bReturnHigh As Boolean = True, _
                                    Optional ByRef dOtherPnt As Double = -1.0#) As Double
        On Error GoTo ROUTINE_ERROR

        ' A non-ELLIPSE entity returns 0, while a line that misses the ellipse returns -1.
        If entity.EntityType <> "ELLIPSE" Then
            Return 0.0#
        End If

        With DirectCast(entity, WW.Cad.Model.Entities.DxfEllipse)
            Dim dEllipseXRadius As Double = GetEllipseXRadiusEx(.MajorAxisEndPoint.X, .MajorAxisEndPoint.Y, .MinorToMajorRatio)
            Dim dEllipseYRadius As Double = GetEllipseYRadiusEx(.MajorAxisEndPoint.X, .MajorAxisEndPoint.Y, .MinorToMajorRatio)

            Return EllipseYPointEx(.Center.X, .Center.Y, dEllipseXRadius, dEllipseYRadius, dX, bReturnHigh, dOtherPnt)
        End With

        Exit Function

ROUTINE_ERROR:

        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "EllipseYPointEx", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If
        Resume

    End Function

    Public Function EllipseXPoint(ByVal nEntIndex As Integer, ByVal dY As Double, _
                                  Optional ByVal bReturnHigh As Boolean = True, Optional ByRef dOtherPnt As Double = -1) As Double
        On Error GoTo ROUTINE_ERROR

        Return EllipseXPointEx(g_oDXFReader.Entities(nEntIndex), dY, bReturnHigh, dOtherPnt)

        Exit Function

ROUTINE_ERROR:

        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "EllipseXPoint", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If
        Exit Function
    End Function

    Public Function EllipseXPointEx(ByVal entity As WW.Cad.Model.Entities.DxfEntity, ByVal dY As Double, _
                                    Optional ByVal bReturnHigh As Boolean = True, Optional ByRef dOtherPnt As Double = -1) As Double
        On Error GoTo ROUTINE_ERROR

        If entity.EntityType <> "ELLIPSE" Then
            Return 0.0#
        End If

        With DirectCast(entity, WW.Cad.Model.Entities.DxfEllipse)
            Dim dEllipseXRadius As Double = GetEllipseXRadiusEx(.MajorAxisEndPoint.X, .MajorAxisEndPoint.Y, .MinorToMajorRatio)
            Dim dEllipseYRadius As Double = GetEllipseYRadiusEx(.MajorAxisEndPoint.X, .MajorAxisEndPoint.Y, .MinorToMajorRatio)

            Return EllipseXPointEx(.Center.X, .Center.Y, dEllipseXRadius, dEllipseYRadius, dY, bReturnHigh, dOtherPnt)
        End With

        Exit Function

ROUTINE_ERROR:

        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, "[modMathUtils." & "EllipseXPointEx", Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If
        Resume

    End Function

    Public Function EllipseXPointEx(ByVal centerX As Double, ByVal centerY As Double, ByVal xRadius As Double, ByVal yRadius As Double, ByVal dY As Double, _
                                    Optional ByVal bReturnHigh As Boolean = True, Optional ByRef dOtherPnt As Double = -1.0#) As Double
        On Error GoTo ROUTINE_ERROR
        Dim dX1 As Double, dY1 As Double, dX2 As Double, dY2 As Double

        If GetIntersectionOfEllipseAndLineEx(centerX, centerY, xRadius, yRadius, -99999.0#, dY, 99999.0#, dY, dX1, dY1, dX2, dY2) = False Then
            EllipseXPointEx = -1.0#
            dOtherPnt = -1.0#
            Exit Function
        End If

        ' Unlike ArcXPoint2 there is no single-point case, so dOtherPnt always receives the second
        ' intersection. Example: centre (0,0), radii 4 and 2, and dY = 0 cross at X = 4 and -4.
        ' bReturnHigh True then returns 4 with dOtherPnt -4.
        If bReturnHigh Then
            If dX1 > dX2 Then
                dOtherPnt = dX2
                Return dX1
            Else
                dOtherPnt = dX1
                Return dX2
            End If
        Else
            If dX1 > dX2 Then
                dOtherPnt = dX1
                Return dX2
            Else
                dOtherPnt = dX2
                Return dX1
            End If
        End If

        Exit Function

ROUTINE_ERROR:

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modMathUtils.EllipseXPointEx(centerX,centerY,xRadius,yRadius,dY,bReturnHigh,dOtherPnt)", New Object() {centerX, centerY, xRadius, yRadius, dY, bReturnHigh, dOtherPnt}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function EllipseYPointEx(ByVal centerX As Double, ByVal centerY As Double, _
                                    ByVal xRadius As Double, ByVal yRadius As Double, _
                                    ByVal dX As Double, _
                                    Optional ByVal bReturnHigh As Boolean = True, _
                                    Optional ByRef dOtherPnt As Double = -1.0#) As Double
        On Error GoTo ROUTINE_ERROR
        Dim dX1 As Double, dY1 As Double, dX2 As Double, dY2 As Double

        If GetIntersectionOfEllipseAndLineEx(centerX, centerY, xRadius, yRadius, dX, -99999.0#, dX, 99999.0#, dX1, dY1, dX2, dY2) = False Then
            EllipseYPointEx = -1.0#
            dOtherPnt = -1.0#
            Exit Function
        End If

        ' Same ordering rule as EllipseXPointEx. Example: centre (0,0), radii 4 and 2, and dX = 0
        ' cross at Y = 2 and -2. False returns -2 with dOtherPnt 2.
        If bReturnHigh Then
            If dY1 > dY2 Then
                dOtherPnt = dY2
                Return dY1
            Else
                dOtherPnt = dY1
                Return dY2
            End If
        Else
            If dY1 > dY2 Then
                dOtherPnt = dY1
                Return dY2
            Else
                dOtherPnt = dY2
                Return dY1
            End If
        End If

        Exit Function

ROUTINE_ERROR:

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modMathUtils.EllipseYPointEx(centerX,centerY,xRadius,yRadius,dX,bReturnHigh,dOtherPnt)", New Object() {centerX, centerY, xRadius, yRadius, dX, bReturnHigh, dOtherPnt}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
End Module
