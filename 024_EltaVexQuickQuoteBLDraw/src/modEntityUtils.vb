Imports System.Math
Imports WW.Math
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model
Imports WW.Cad.Model.Tables
Imports EltaVex.QuickQuote.Interfaces.BLDraw

''' <summary>
''' An entity index in this module is a position in g_oDXFReader.Entities, and angles stored on arcs
''' are in radians.
''' </summary>
Module modEntityUtils

    Private Const kmsModuleName As String = "modEntityUtils."

    ''' <summary>
    ''' Decimal places passed to RndDbl by the ellipse radius helpers.
    ''' </summary>
    Private Const MAX_DEC As Integer = 6

    ''' <summary>
    ''' The centre is where the perpendicular bisectors of the chords P1-P2 and P2-P3 meet, and the
    ''' radius is measured to P1. Returns Nothing when either chord is horizontal or vertical, since
    ''' one of its two slopes would need a division by zero.
    ''' </summary>
    Public Function ArcFrom3Points( _
                    ByVal dX1 As Double, _
                    ByVal dY1 As Double, _
                    ByVal dX2 As Double, _
                    ByVal dY2 As Double, _
                    ByVal dX3 As Double, _
                    ByVal dY3 As Double _
                    ) As DxfArc

        'PURPOSE: Create a DXF Arc by inputting 3 Points
        'RETURNS: The created Arc Entity (DxfArc)
        'INPUTS: dX1, dY1 => Starting Point
        '        dX2, dY2 => Intermediate Point
        '        dX3, dY3 => Ending Point

        'Define Local Variables
        Dim dP1deg As Double
        Dim dP3deg As Double
        Dim dCPx As Double
        Dim dCPy As Double
        Dim dM1slope As Double
        Dim dM2slope As Double
        Dim dC1slope As Double
        Dim dC2slope As Double
        Dim dSEGSlope As Double
        Dim dRad As Double
        Dim pt As Point3D

        On Error GoTo PROC_ERR

        'Check for invalid data
        If (dY2 = dY1) OrElse (dX2 = dX1) OrElse (dY3 = dY2) OrElse (dX3 = dX2) Then
            ' Collinear points pass this test but give equal bisector slopes. The centre division
            ' then has a zero denominator and, since Double division does not raise, yields an
            ' infinite or NaN centre instead of an error.
            Return Nothing
        End If

        'Get Slope of Line 1
        dSEGSlope = (dY2 - dY1) / (dX2 - dX1)

        'Get Slope of Chord 1 (Perpendicular to Line 1)
        dC1slope = -1 * (1 / dSEGSlope)

        'Get the Midpoint of Line 1
        Dim MP1x = (dX1 + dX2) / 2
        Dim MP1y = (dY1 + dY2) / 2

        'Get the equation of Line 1
        Dim bSeg1 = dY1 - dSEGSlope * dX1

        'Get Y intercept of Chord 1
        Dim bChord1 = MP1y - dC1slope * MP1x

        'Get Slop and Y intercept of Line 2
        Dim dSEG2slope = (dY3 - dY2) / (dX3 - dX2)
        Dim bSeg2 = dY2 - dSEG2slope * dX2

        'Get Slope of Chord 2 (Perpendicular to Line 2)
        dC2slope = -1 * (1 / dSEG2slope)

        'Get the Midpoint of Line 2
        Dim MP2x = (dX2 + dX3) / 2
        ' Worked example for the centre below: (0,0), (1,1) and (2,0) give bisector slopes -1 and
        ' 1 through (0.5,0.5) and (1.5,0.5). That gives dCPx = -2/-2 = 1 and dCPy = 0, so the
        ' centre is (1,0) with radius 1.
        Dim MP2y = (dY2 + dY3) / 2
        'Get Y intercept of Chord 2
        Dim bChord2 = MP2y - dC2slope * MP2x

        'Find center of Arc
        'Given Chord Equations and solving for X
        dCPx = ((MP2y - MP1y) + (dC1slope * MP1x) - _
               (dC2slope * MP2x)) / (dC1slope - dC2slope)
        ' Given Chord Equation and X solving for Y
        dCPy = (dC1slope * (dCPx - MP1x)) + MP1y

        'Calculate Radius
        dRad = Math.Sqrt((dX1 - dCPx) ^ 2 + (dY1 - dCPy) ^ 2)

        'Calculate Rotation Angle of Chord 1 (In Between Endpoint 1 & 3 of the Arc)
        dP1deg = (Math.Abs(dY1 - dCPy) / Math.Abs(dX1 - dCPx))
        ' The ratio uses absolute values, so Atan gives 0 to pi/2, and the quadrant is set from
        ' the centre and the point. A point straight above or below the centre makes the ratio
        ' infinite, and Atan then gives pi/2.
        dP1deg = Atan(dP1deg)
        'Adjust Angle
        dP1deg = modUtils.AdjustAngleToQuadrant(dCPx, dCPy, dX1, dY1, _
                                              dP1deg, modBLDGlobals.AngleMeasurement.amRadians)


        dP3deg = (Math.Abs(dY3 - dCPy) / Math.Abs(dX3 - dCPx))
        dP3deg = Atan(dP3deg)
        dP3deg = modUtils.AdjustAngleToQuadrant(dCPx, dCPy, dX3, dY3, _
                                              dP3deg, modBLDGlobals.AngleMeasurement.amRadians)

        'AutoCAD swaps the start and end points if the end point is
        'smaller than the start
        SwapValueM(dP1deg, dP3deg)

        'Check for an arc that crosses zero AutoCAD does not handle
        'arcs greater than Pi. It breaks them into 2 arcs instead

        If dP3deg - dP1deg > Math.PI Then
            ' When the end angle exceeds the start by more than pi, exchanging them makes the
            ' counter-clockwise arc cross angle zero instead. For example, start 0.2 and end 5.0
            ' become start 5.0 and end 0.2, a sweep of 2*pi - 4.8, about 1.48.
            SwapValue(dP1deg, dP3deg)
        End If

        '' Get arc center
        pt = New Point3D(dCPx, dCPy, 0)

        'Now Create the Arc
        Return New DxfArc(pt, dRad, dP1deg, dP3deg)

' UnknownError decides whether the source is relabelled with this function's name. If
' Raise_an_Error returns instead of raising, Resume re-runs the statement that failed.
PROC_ERR:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing." & kmsModuleName & "ArcFrom3Points]"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
        End Select

        ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing." & kmsModuleName & "ArcFrom3Points]")
        Resume

    End Function

    ''' <summary>
    ''' When the two endpoint distances agree by CompareEQ with 0.5, returns the first endpoint's
    ''' distance. Otherwise it calls SwapValueM on them, sets swapped and returns what is then in
    ''' check1Rad. swapped is only ever set to True, so callers must start it at False. Endpoints
    ''' (3,4) and (6,8) about (0,0) give 5 and 10 and set swapped.
    ''' </summary>
    Public Function GetMoreAccurateRadius(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal centerPointX As Double, ByVal centerPointY As Double, ByRef swapped As Boolean) As Double
        Dim check1Rad As Double = 0R
        Dim check2Rad As Double = 0R

        'Get the radius from each of the 2 end points to the center point
        check1Rad = Math.Sqrt((x1 - centerPointX) ^ 2 + (y1 - centerPointY) ^ 2)
        check2Rad = Math.Sqrt((x2 - centerPointX) ^ 2 + (y2 - centerPointY) ^ 2)

        If Not CompareEQ(check2Rad, check1Rad, 0.5) Then
            SwapValueM(check1Rad, check2Rad)
            swapped = True
        End If

        Return check1Rad
    End Function


    ''' <summary>
    ''' A radius of 0 or below, including the default -Double.MaxValue, means the radius is derived
    ''' from the endpoints. An explicit radius is used as given in the Acos ratios, without checking
    ''' it against the endpoints.
    ''' </summary>
    Public Function ArcFrom2PointsAndCP(ByVal x1 As Double, _
                                           ByVal y1 As Double, _
                                           ByVal x2 As Double, _
                                           ByVal y2 As Double, _
                                           ByVal centerPointX As Double, _
                                           ByVal centerPointY As Double, _
                                           Optional ByVal radius As Double = -Double.MaxValue) As DxfArc
        'PURPOSE: Create a DXF Arc by inputting 2 Points and a Center Point
        'ASSUMES: x1, y1, x2, y2 are the Coordinates of 2 Points that make
        '         up the Starting and Ending Endpoints of the Arc.
        '         centerPointX, centerPointY is the Center Point
        'RETURNS: The created Arc Entity (DxfArc)
        'INPUTS: x1, y1 => 1st Endpoint (Start or End)
        '        x2, y2 => 2nd Endpoint (Start or End)

        Dim tRad As Double     'Make Sure we have a valid SwingLength

        Dim tP1deg As Double
        Dim tP3deg As Double

        On Error GoTo PROC_ERR

        'Make sure we get the most accurate radius if the
        'radius passed in is invalid
        If radius <= 0R Then

            ' Must start False, because GetMoreAccurateRadius only ever sets it to True.
            Dim swapped = False
            radius = GetMoreAccurateRadius(x1, y1, x2, y2, centerPointX, centerPointY, swapped)

            'If the end points are not the same distance from the center point,
            'treat the param end points as opposite ends of the arc, and the
            'math below will correctly find the proper mid point
            If swapped Then
                ' When the endpoint distances disagree, the given centre is dropped: the arc is
                ' rebuilt from the two points and the derived radius, using the lower centre.
                Return ArcFrom2PointsAndRadius(x1, y1, x2, y2, radius, False)
            End If
        End If

        'Select Case Condition point 1 for correct 1st Point Angle
        If CompareEQ(x1, centerPointX, 0.05) Then
            ' the swing line is vertical
            'we could have a 90 degree angle in first or 4th quad,
            'The 1st Quad is pi/2 and the 4th Quad is 3 pi/2
            If y1 < centerPointY Then
                tP1deg = 3 * Math.PI / 2
            Else
                tP1deg = NinetyDegreesInRadians
            End If
        ElseIf CompareEQ(y1, centerPointY, 0.05) Then
            If x1 < centerPointX Then
                tP1deg = Math.PI
            Else
                tP1deg = 0
            End If
        Else
            ' |dx|/radius is the cosine of the point's angle from the horizontal through the
            ' centre. The clamp keeps rounding from pushing it over 1, where Math.Acos returns
            ' NaN. Centre (0,0), radius 5 and point (3,4) give 0.6, about 0.927 radians before
            ' AdjustAngleToQuadrant.
            tP1deg = Math.Abs(x1 - centerPointX) / radius
            'verify tP1deg is between -1 and 1, so the arcCos(tP1deg) function will work

            If tP1deg > 1 Then
                tP1deg = 1
            ElseIf tP1deg < -1 Then
                tP1deg = -1
            End If

            'Get the Angle by getting the Inverse Cosign of tP1deg
            tP1deg = Math.Acos(tP1deg)
            'Now Add or Subtract Angle depending if Point is Above/Below
            'then the swing line
            tP1deg = modUtils.AdjustAngleToQuadrant(centerPointX, centerPointY, x1, y1, tP1deg, modBLDGlobals.AngleMeasurement.amRadians)
        End If

        'tP1deg holds the angle of the first point.

        'Select Case Condition point 2 for correct 2nd Point Angle
        If CompareEQ(x2, centerPointX, 0.05) Then
            ' the swing line is vertical
            'we could have a 90 degree angle in first or 4th quad,
            'The 1st Quad is pi/2 and the 4th Quad is 3 pi/2
            If y2 < centerPointY Then
                tP3deg = 3 * Math.PI / 2
            Else
                tP3deg = NinetyDegreesInRadians
            End If
        ElseIf CompareEQ(y2, centerPointY, 0.05) Then
            If x2 < centerPointX Then
                tP3deg = Math.PI
            Else
                tP3deg = 0
            End If
        Else
            tP3deg = Math.Abs(x2 - centerPointX) / radius
            'verify tP3deg is between -1 and 1, so the arcCos(tP3deg) function will work

            If tP3deg > 1 Then
                tP3deg = 1
            ElseIf tP3deg < -1 Then
                tP3deg = -1
            End If
            ''Get the Angle by getting the Inverse Cosign of tP3deg
            tP3deg = Math.Acos(tP3deg)
            ''Now Add or Subtract Angle depending if Point is Above/Below
            ''then the swing line
            tP3deg = modUtils.AdjustAngleToQuadrant(centerPointX, centerPointY, x2, y2, tP3deg, modBLDGlobals.AngleMeasurement.amRadians)
        End If

        'correction for 2pi Radians U1.1092
        If CompareEQ(tP3deg, 2 * Math.PI, 0.05) Then tP3deg = 0.0

        'AutoCAD swaps the start and end points if the end point is
        'smaller than the start
        SwapAngles(tP1deg, tP3deg)

        'Check for an arc that crosses zero AutoCAD does not handle
        'arcs greater than Pi. It breaks them into 2 arcs instead
        If tP3deg - tP1deg > Math.PI Then
            ' Same over-pi exchange as in ArcFrom3Points.
            SwapValue(tP1deg, tP3deg)
        End If

        ' convert to point

        Dim pt = New Point3D(centerPointX, centerPointY, 0)
        'Now Define/Map Arc
        Return New DxfArc(pt, radius, tP1deg, tP3deg)

PROC_ERR:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing." & kmsModuleName & "ArcFrom2PointsAndCP]"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
        End Select

        ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing." & kmsModuleName & "ArcFrom2PointsAndCP]")
        Resume

    End Function

    ''' <summary>
    ''' Builds an arc of radius dRad through two points. Of the two centres that fit, bUseUpperCP
    ''' picks the one above the chord (True) or below it (False). Points (0,0) and (8,0) with radius
    ''' 5 give the candidate centres (4,3) and (4,-3); True picks (4,3) and False picks (4,-3). It
    ''' also reads g_clsLineItems(g_sKeyName), so the current line item must exist.
    ''' </summary>
    Public Function ArcFrom2PointsAndRadius( _
                    ByVal dX1 As Double, _
                    ByVal dY1 As Double, _
                    ByVal dX2 As Double, _
                    ByVal dY2 As Double, _
                    ByVal dRad As Double, _
                    Optional ByVal bUseUpperCP As Boolean = False _
                    ) As DxfArc

        'PURPOSE: Create a DXF Arc by inputting 2 Points and a Radius
        'RETURNS: The created Arc Entity (DxfArc)
        'INPUTS: dX1, dY1 => 1st Endpoint (Start or End)
        '        dX2, dY2 => 2nd Endpoint (Start or End)
        '        dRad     => The Radius of the Arc
        '        bUseUpperCP  => If 1st & 2nd Endpoints have same Y Coordinates,
        '                        TRUE indicates that the top CP should be used
        Dim dCPx As Double
        Dim dCPy As Double
        Dim dSPx As Double
        Dim dSPy As Double
        Dim dP1deg As Double
        Dim dP3deg As Double
        Dim dReversePerpSlope As Double
        Dim dReversePerpAngle As Double
        Dim dCP1x As Double
        Dim dCP1y As Double
        Dim dCP2x As Double
        Dim dCP2y As Double
        Dim dHYP As Double
        Dim dHalfSPlen As Double
        Dim dSlope As Double

        Dim pt As Point3D


        On Error GoTo PROC_ERR

        'Re-arrange points to simplify rotation angle checking
        If dX1 > dX2 Then
            ' Orders the points left to right so the centre tests below can use dX1 as the left
            ' end and dX2 as the right end. The parameters are ByVal, so the caller's values stay
            ' as passed.
            SwapValue(dX1, dX2)
            SwapValue(dY1, dY2)
        End If

        'Find the length of the Swaing Point Line
        Dim dSPlen = Math.Sqrt((dX1 - dX2) ^ 2 + (dY1 - dY2) ^ 2)

        'Find Midpoint of the Swaing Point Line
        Dim dMPx = (dX1 + dX2) / 2
        Dim dMPy = (dY1 + dY2) / 2

        dHalfSPlen = dSPlen / 2

        'Calculate Hypotenuse(From 3-4-5 Pythagorean Theorem)
        If CompareEQ(dRad, dHalfSPlen, 0.05) Then
            ' When CompareEQ matches the radius to half the chord, the centre is the chord
            ' midpoint and the arc is a half circle. This also keeps a slightly negative root
            ' argument caused by rounding away from Math.Sqrt.
            dHYP = 0
        Else
            ' A radius shorter than half the chord makes the root argument negative. Math.Sqrt
            ' returns NaN for that rather than raising, and the NaN flows into both centres. Any
            ' error that is raised in this statement goes to PROC_ERR2, which returns Nothing
            ' without reporting it.
            On Error GoTo PROC_ERR2
            dHYP = Math.Sqrt(dRad ^ 2 - dHalfSPlen ^ 2)
            On Error GoTo PROC_ERR
        End If

        'CALCULATE SLOPES
        '----------------
        'Calculate Slope of Swaing Point Line
        If dX2 <> dX1 Then
            dSlope = (dY2 - dY1) / (dX2 - dX1)
        Else
            dSlope = 0
        End If

        'Calculate Reverse Perpendicular Slope
        If dY2 <> dY1 Then
            ' This is the direction of the perpendicular bisector. Math.Atan returns an angle
            ' between -pi/2 and pi/2, whose cosine is positive, so CP1 is never left of the
            ' midpoint and CP2 is its mirror. A vertical chord gives slope 0, which puts CP1
            ' straight to the right.
            dReversePerpSlope = -1 * ((dX2 - dX1) / (dY2 - dY1))
            'Calculate Angle of Perpendicular
            dReversePerpAngle = Math.Atan(dReversePerpSlope)
        Else
            dReversePerpSlope = 0
            ' A horizontal chord has a vertical bisector, so pi/2 puts CP1 directly above the
            ' midpoint and CP2 directly below it.
            dReversePerpAngle = NinetyDegreesInRadians
        End If

        dCP1x = dMPx + dHYP * Math.Cos(dReversePerpAngle)
        dCP1y = dMPy + dHYP * Math.Sin(dReversePerpAngle)
        dCP2x = dMPx + dHYP * Math.Cos(dReversePerpAngle + Math.PI)
        dCP2y = dMPy + dHYP * Math.Sin(dReversePerpAngle + Math.PI)

        ' get upper CP 
        If bUseUpperCP Then
            'Houses DXF SwaingPoint is Above(##Based on the MP Of SwaingLength##)
            If dY1 = dY2 Then
                ' Each branch tests CP1 and otherwise takes CP2, so a centre is always chosen even
                ' when neither candidate meets the test. For a horizontal chord this is simply the
                ' higher candidate.
                If dCP1y > dY2 Then
                    ''Use CP1 as Center, Rad is Positive
                    dCPx = dCP1x
                    dCPy = dCP1y
                Else
                    ''Use CP2 as Center, Rad is Negative
                    dCPx = dCP2x
                    dCPy = dCP2y
                End If

            ElseIf dY1 < dY2 Then
                'point 1 (x1,y1) should be on the left side of the swing length
                If dCP1x < dX2 And dCP1y > dY1 Then
                    ''Use CP1 as Center, Rad is Positive
                    dCPx = dCP1x
                    dCPy = dCP1y
                Else
                    'Use CP2 as Center, Rad is Negative
                    dCPx = dCP2x
                    dCPy = dCP2y
                End If

            ElseIf dY1 > dY2 Then
                'point 1 (x1,y1) should be on the right side of the swing length
                If dCP1x > dX1 And dCP1y > dY2 Then
                    ''Use CP1 as Center, Rad is Positive
                    dCPx = dCP1x
                    dCPy = dCP1y
                Else
                    ''Use CP2 as Center, Rad is Negative
                    dCPx = dCP2x
                    dCPy = dCP2y
                End If
            End If
        Else
            ' get lower CP

            If dY1 = dY2 Then
                ' The lower choice mirrors the upper one; for a horizontal chord it is the lower
                ' candidate.
                If dCP1y < dY2 Then
                    ''Use CP1 as Center, Rad is Positive
                    dCPx = dCP1x
                    dCPy = dCP1y
                Else
                    ''Use CP2 as Center, Rad is Negative
                    dCPx = dCP2x
                    dCPy = dCP2y
                End If

            ElseIf dY1 < dY2 Then
                'point 1 (x1,y1) should be on the left side of the swing length
                If dCP1x > dX1 And dCP1y < dY2 Then
                    ''Use CP1 as Center, Rad is Positive
                    dCPx = dCP1x
                    dCPy = dCP1y
                Else
                    ''Use CP2 as Center, Rad is Negative
                    dCPx = dCP2x
                    dCPy = dCP2y
                End If

            ElseIf dY1 > dY2 Then
                'point 1 (x1,y1) should be on the right side of the swing length
                If dCP1x < dX2 And dCP1y < dY1 Then
                    ' Even when CP1 passes the lower test, CP2 is used if it is both left of CP1
                    ' and below it.
                    If dCP2x < dCP1x And dCP2y < dCP1y Then
                        ''Use CP2 as Center, Rad is Negative
                        dCPx = dCP2x
                        dCPy = dCP2y
                    Else
                        dCPx = dCP1x
                        dCPy = dCP1y
                    End If

                Else
                    ''Use CP2 as Center, Rad is Negative
                    dCPx = dCP2x
                    dCPy = dCP2y
                End If
            End If
        End If

        'Select Case Condition point 1 for correct 1st Point Angle
        If Not CompareEQ(dX1, dCPx, 0.05) Then
            ' With |dy|/|dx| the Atan result lies between 0 and pi/2, and AdjustAngleToQuadrant
            ' gets the centre and the point to place it. A point that CompareEQ puts level in X
            ' with the centre skips the division and gets pi/2.
            dP1deg = Math.Abs(dY1 - dCPy) / Math.Abs(dX1 - dCPx)
            'For Smaller angle
            dP1deg = Math.Atan(dP1deg)
            dP1deg = modUtils.AdjustAngleToQuadrant(dCPx, dCPy, dX1, dY1, dP1deg, modBLDGlobals.AngleMeasurement.amRadians)
        Else
            dP1deg = modBLDGlobals.NinetyDegreesInRadians
        End If

        ''Select Case Condition point 2 for correct 2nd Point Angle
        If Not CompareEQ(dX2, dCPx, 0.05) Then
            dP3deg = Math.Abs(dY2 - dCPy) / Math.Abs(dX2 - dCPx)
            'For Smaller angle
            dP3deg = Math.Atan(dP3deg)
            dP3deg = modUtils.AdjustAngleToQuadrant(dCPx, dCPy, dX2, dY2, dP3deg, modBLDGlobals.AngleMeasurement.amRadians)
        Else
            dP3deg = modBLDGlobals.NinetyDegreesInRadians
        End If

        'AutoCAD swaps the start and end points if the end point is
        'smaller than the start
        SwapAngles(dP1deg, dP3deg)

        ' Line items whose LiteType contains DragonEye get their start and end exchanged when the
        ' start angle after SwapAngles is below 1.5. No other reordering follows; unlike the other
        ' two arc builders, there is no exchange here for sweeps over pi.
        If g_clsLineItems(g_sKeyName).LiteType.Contains("DragonEye") AndAlso dP1deg < 1.5 Then
            Dim dummyP1Deg = dP1deg
            dP1deg = dP3deg
            dP3deg = dummyP1Deg
        End If

        ' convert to point
        pt = New Point3D(dCPx, dCPy, 0)

        'Now Define/Map Arc
        Return New DxfArc(pt, dRad, dP1deg, dP3deg)

PROC_EXIT:
        Exit Function

PROC_ERR2:
        Exit Function

PROC_ERR:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing." & kmsModuleName & "ArcFrom2PointsAndRadius]"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
        End Select

        ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing." & kmsModuleName & "ArcFrom2PointsAndRadius]")
        Resume

    End Function


    ''' <summary>
    ''' Adds a four-corner DxfSolid to g_oDXFReader.Entities and returns its index there. The
    ''' corners pass through SetupSolidValues first, so the stored order can differ from the
    ''' argument order. FindClosestEntity, Do2BarsIntersect and GetEntityInfo read Points(0) to
    ''' Points(3) by position.
    ''' </summary>
    Public Function ConstructSolid( _
                    ByVal dP1x As Double, _
                    ByVal dP1y As Double, _
                    ByVal dP2x As Double, _
                    ByVal dP2y As Double, _
                    ByVal dP3x As Double, _
                    ByVal dP3y As Double, _
                    ByVal dP4x As Double, _
                    ByVal dP4y As Double, _
                    ByVal nColor As EntityColor, _
                    ByVal sLayerName As String _
                    ) As Integer

        'PURPOSE: Create a DxfSolid from four points
        'RETURNS: The Entity Index of the new Solid
        'INPUTS: dP1x, dP1y => the 1st Point of the Solid
        '        dP2x, dP2y => the 2nd Point of the Solid
        '        dP3x, dP3y => the 3rd Point of the Solid
        '        dP4x, dP4y => the 4th Point of the Solid
        '        nColor => color index to use for the new Solid
        '        sLayerName => layer name to use for the new Solid

        On Error GoTo PROC_ERR

        'Instantiate a new Solid object
        Dim oSolidEntity As New DxfSolid

        'Add the new Solid to the Entities Collection
        g_oDXFReader.Entities.Add(oSolidEntity)
        ' The solid is already in the collection when SetHandle is called, and before its layer,
        ' colour and points are set.
        g_oDXFReader.SetHandle(oSolidEntity)

        'Set the solid properties
        oSolidEntity.Layer = g_oDXFReader.Layers(sLayerName)
        oSolidEntity.Color = nColor

        ' Must run before the points are added, because it rearranges the eight ByRef locals in
        ' place and those rearranged values are what get stored.
        SetupSolidValues(dP1x, dP1y, dP2x, dP2y, dP3x, dP3y, dP4x, dP4y)

        'Set the four corner points of the solid
        oSolidEntity.Points.Add(New Point3D(dP1x, dP1y, 0))
        oSolidEntity.Points.Add(New Point3D(dP2x, dP2y, 0))
        oSolidEntity.Points.Add(New Point3D(dP3x, dP3y, 0))
        oSolidEntity.Points.Add(New Point3D(dP4x, dP4y, 0))

        ' This index is what the other functions in this module take as an entity pointer.
        Return g_oDXFReader.Entities.IndexOf(oSolidEntity)

PROC_ERR:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing." & kmsModuleName & "ConstructSolid]"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
        End Select

        ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing." & kmsModuleName & "ConstructSolid]")
        Resume

    End Function

    ''' <summary>
    ''' Returns 0 for entity types other than ARC and ELLIPSE, and for an eMeasurement other than
    ''' the two handled. No ValidPointer check is made, so an index outside the collection goes to
    ''' PROC_ERR. For an ellipse the value is StartParameter, the ellipse parameter rather than the
    ''' polar angle of the start point; the two agree on the axes and when the radii are equal.
    ''' </summary>
    Public Function GetEntityStartAngle(ByVal nEntIndex As Integer, _
        Optional ByVal eMeasurement As AngleMeasurement = AngleMeasurement.amDegrees) As Double
        'PURPOSE: Get the Start Angle for the specified Entity
        'RETURNS: The Start Angle (or 0)
        'INPUTS: nEntIndex => Entity Index of an entity in the
        '                     global Entity Collection.
        '        eMeasurement => DEGREE or RADIAN measurement
        Dim oEntity As DxfEntity

        On Error GoTo PROC_ERR

        'Reference the entity to the passed-in index
        oEntity = g_oDXFReader.Entities(nEntIndex)

        'Define the Angle for the entity
        Select Case oEntity.EntityType
            Case "ARC"
                'Define the Start Angle for an Arc
                With CType(oEntity, DxfArc)
                    Select Case eMeasurement
                        Case AngleMeasurement.amDegrees
                            GetEntityStartAngle = .StartAngle * RadiansToDegreesMultiplier
                        Case AngleMeasurement.amRadians
                            GetEntityStartAngle = .StartAngle
                    End Select
                End With
            Case "ELLIPSE"
                'Define the Start Angle for an Ellipse
                With CType(oEntity, DxfEllipse)
                    Select Case eMeasurement
                        Case AngleMeasurement.amDegrees
                            GetEntityStartAngle = .StartParameter * RadiansToDegreesMultiplier
                        Case AngleMeasurement.amRadians
                            GetEntityStartAngle = .StartParameter
                    End Select
                End With
        End Select

PROC_EXIT:
        Exit Function

PROC_ERR:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing." & kmsModuleName & "GetEntityStartAngle]"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
        End Select

        ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing." & kmsModuleName & "GetEntityStartAngle]")
        Resume

    End Function

    ''' <summary>
    ''' Same rules as GetEntityStartAngle. Return Nothing in a Double function returns 0.
    ''' </summary>
    Public Function GetEntityEndAngle(ByVal nEntIndex As Integer, _
        Optional ByVal eMeasurement As AngleMeasurement = AngleMeasurement.amDegrees) As Double
        'PURPOSE: Get the End Angle for the specified Entity
        'RETURNS: The End Angle (or 0)
        'INPUTS: nEntIndex => Entity Index of an entity in the
        '                     global Entity Collection.
        '        eMeasurement => DEGREE or RADIAN measurement
        Dim oEntity As DxfEntity

        On Error GoTo PROC_ERR

        'Reference the entity to the passed-in index
        oEntity = g_oDXFReader.Entities(nEntIndex)

        'Define the Angle for the entity
        Select Case oEntity.EntityType
            Case "ARC"
                'Define the End Angle for an Arc
                With CType(oEntity, DxfArc)
                    Select Case eMeasurement
                        Case AngleMeasurement.amDegrees
                            Return .EndAngle * RadiansToDegreesMultiplier
                        Case AngleMeasurement.amRadians
                            Return .EndAngle
                    End Select
                End With
            Case "ELLIPSE"
                'Define the End Angle for an Ellipse
                With CType(oEntity, DxfEllipse)
                    Select Case eMeasurement
                        Case AngleMeasurement.amDegrees
                            Return .EndParameter * RadiansToDegreesMultiplier
                        Case AngleMeasurement.amRadians
                            Return .EndParameter
                    End Select
                End With
        End Select

        Return Nothing

PROC_ERR:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing." & kmsModuleName & "GetEntityEndAngle]"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
        End Select

        ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing." & kmsModuleName & "GetEntityEndAngle]")
        Resume

    End Function


    ''' <summary>
    ''' Gets the ellipse x radius.
    ''' </summary>
    ''' <param name="entityIndex">Index of the entity.</param>
    ''' <returns></returns>
    Public Function GetEllipseXRadius(entityIndex As Integer) As Double
        ' An index that fails ValidPointer, a Nothing entity or a non-ellipse gives 0.
        If Not ValidPointer(entityIndex) Then Return 0.0
        Return GetEllipseXRadius(g_oDXFReader.Entities(entityIndex))
    End Function

    ''' <summary>
    ''' Gets the ellipse x radius.
    ''' </summary>
    ''' <param name="entity">The entity.</param>
    ''' <returns></returns>
    Public Function GetEllipseXRadius(entity As DxfEntity) As Double
        If entity Is Nothing Then Return 0.0R
        If entity.EntityType <> "ELLIPSE" Then Return 0.0R
        Dim dxfEllipse = CType(entity, DxfEllipse)
        Dim majorAxisEndPoint = dxfEllipse.MajorAxisEndPoint
        Return GetEllipseXRadiusEx(majorAxisEndPoint.X, dxfEllipse.MajorAxisEndPoint.Y, dxfEllipse.MinorToMajorRatio)
    End Function

    ''' <summary>
    ''' Gets the ellipse x radius.
    ''' </summary>
    ''' <param name="dXRad">The d x rad.</param>
    ''' <param name="dYRad">The d y rad.</param>
    ''' <param name="dRatio">The Ellipse's minor to major Ratio.</param>
    ''' <returns></returns>
    Public Function GetEllipseXRadiusEx(dXRad As Double,
                                             dYRad As Double,
                                             dRatio As Double) As Double
        ' dXRad and dYRad are the major axis end point's X and Y, which DXF gives relative to the
        ' centre. A positive X is taken as the X radius directly; otherwise the X radius is Y
        ' times the ratio, rounded to MAX_DEC places. End point (0,8) with ratio 0.25 gives 2, and
        ' (10,0) gives 10.
        If dXRad > 0 Then Return dXRad

        Return RndDbl(dYRad * dRatio, MAX_DEC)
    End Function

    ''' <summary>
    ''' Gets the ellipse y radius.
    ''' </summary>
    ''' <param name="entityIndex">Index of the entity.</param>
    ''' <returns></returns>
    Public Function GetEllipseYRadius(entityIndex As Integer) As Double
        If Not ValidPointer(entityIndex) Then Return 0.0
        Return GetEllipseYRadius(g_oDXFReader.Entities(entityIndex))
    End Function

    ''' <summary>
    ''' Gets the ellipse y radius.
    ''' </summary>
    ''' <param name="entity">The entity.</param>
    ''' <returns></returns>
    Public Function GetEllipseYRadius(entity As DxfEntity) As Double
        If entity Is Nothing Then Return 0.0R
        If entity.EntityType <> "ELLIPSE" Then Return 0.0R
        Dim dxfEllipse = CType(entity, DxfEllipse)
        Dim majorAxisEndPoint = dxfEllipse.MajorAxisEndPoint
        Return GetEllipseYRadiusEx(majorAxisEndPoint.X, dxfEllipse.MajorAxisEndPoint.Y, dxfEllipse.MinorToMajorRatio)
    End Function

    ''' <summary>
    ''' Gets the ellipse y radius.
    ''' </summary>
    ''' <param name="dXRad">The d x rad.</param>
    ''' <param name="dYRad">The d y rad.</param>
    ''' <param name="dRatio">The Ellipse's minor to major Ratio.</param>
    ''' <returns></returns>
    Public Function GetEllipseYRadiusEx(dXRad As Double,
                                             dYRad As Double,
                                             dRatio As Double) As Double
        ' Mirror of GetEllipseXRadiusEx: end point (10,0) with ratio 0.5 gives a Y radius of 5,
        ' and (0,8) gives 8.
        If dYRad > 0 Then Return dYRad
        Return RndDbl(dXRad * dRatio, MAX_DEC)
    End Function

    ''' <summary>
    ''' Gets the major axis of the ellipse.
    ''' </summary>
    ''' <param name="ellipseIndex">Entity index, or handle, of an ellipse in the collection.</param>
    ''' <returns></returns>
    Public Function GetEllipseMajorAxis(ellipseIndex As Integer) As Double

        On Error GoTo PROC_ERR

        If Not ValidPointer(ellipseIndex) Then Return 0.0R

        Dim dxfEntity As DxfEntity = g_oDXFReader.Entities(ellipseIndex)

        If dxfEntity.EntityType <> "ELLIPSE" Then Return 0.0R

        Return GetEllipseMajorAxis(CType(dxfEntity, DxfEllipse))

PROC_ERR:
        ' When ErrMustStop is True, Resume re-runs the failing statement. Otherwise ErrorIn is
        ' called and the function returns 0.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn(kmsModuleName & "GetEllipseMinorAxis(ellipseIndex)", ellipseIndex, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Gets the major axis of the passed in ellipse.
    ''' </summary>
    ''' <param name="ellipse">The ellipse.</param>
    ''' <returns></returns>
    Public Function GetEllipseMajorAxis(ellipse As DxfEllipse) As Double
        On Error GoTo PROC_ERR

        Dim majorAxis As Double

        ' Returns the positive Y of the major axis end point, otherwise its X. That is the half
        ' length along an axis-aligned major axis, so (0,6) and (6,0) both give 6.
        Dim majorAxisEndPoint = ellipse.MajorAxisEndPoint

        If majorAxisEndPoint.Y > 0 Then
            Return ellipse.MajorAxisEndPoint.Y
        End If
        Return ellipse.MajorAxisEndPoint.X

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn(kmsModuleName & "GetEllipseMinorAxis(ellipse)", ellipse, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Return majorAxis

    End Function

    ''' <summary>
    ''' Gets the minor axis of the ellipse.
    ''' </summary>
    ''' <param name="ellipseIndex">Entity index, or handle, of an ellipse in the collection.</param>
    ''' <returns></returns>
    Public Function GetEllipseMinorAxis(ellipseIndex As Integer) As Double

        On Error GoTo PROC_ERR

        If Not ValidPointer(ellipseIndex) Then Return 0.0R

        Dim dxfEntity As DxfEntity = g_oDXFReader.Entities(ellipseIndex)

        If dxfEntity.EntityType <> "ELLIPSE" Then Return 0.0R

        Return GetEllipseMinorAxis(CType(dxfEntity, DxfEllipse))

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn(kmsModuleName & "GetEllipseMinorAxis(ellipseIndex)", ellipseIndex, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Gets the minor axis of the passed in ellipse.
    ''' </summary>
    ''' <param name="ellipse">The ellipse.</param>
    ''' <returns></returns>
    Public Function GetEllipseMinorAxis(ellipse As DxfEllipse) As Double

        On Error GoTo PROC_ERR

        Dim minorAxis As Double

        Dim majorAxisEndPoint = ellipse.MajorAxisEndPoint

        ' The minor half length is the chosen component times MinorToMajorRatio, so (0,6) with
        ' ratio 0.5 gives 3.
        If majorAxisEndPoint.Y > 0 Then
            Return (ellipse.MajorAxisEndPoint.Y * ellipse.MinorToMajorRatio)
        End If
        Return (ellipse.MajorAxisEndPoint.X * ellipse.MinorToMajorRatio)

PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn(kmsModuleName & "GetEllipseMinorAxis(ellipse)", ellipse, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Return minorAxis
    End Function

    ''' <summary>
    ''' Returns the index of the LINE, ARC, CIRCLE, ELLIPSE or SOLID nearest the point. It searches
    ''' one layer, compared ignoring case, or every layer when sLayerName is Nothing or empty.
    ''' </summary>
    Public Function FindClosestEntity(ByVal dPointX As Double, _
            ByVal dPointY As Double, _
            Optional ByVal sLayerName As String = "BARLAYER") As Integer
        'PURPOSE: Find the closest Entity on the passed-in layer
        'RETURNS: the Entity Index for the closest Entity
        '         or -1 for failure
        'INPUTS: dPointX, dPointY => the location of the specified point
        '        sLayerName => the layer to search (empty for all layers)
        Dim oEntity As DxfEntity
        Dim oLine As DxfLine
        Dim oArc As DxfArc
        Dim oCircle As DxfCircle
        Dim oEllipse As DxfEllipse
        Dim oSolid As DxfSolid
        Dim dXRad As Double
        Dim dYRad As Double
        Dim dEPx As Double
        Dim dEPy As Double
        Dim dX2 As Double
        Dim dX3 As Double
        Dim dDistance As Double
        Dim dDistanceS As Double
        Dim dDistanceE As Double
        Dim I As Integer
        Dim nEntStartIndex As Integer
        Dim nSmallestDistanceIndex As Integer
        Dim dSmallestDistance As Double
        Dim dASxR As Double
        Dim dBSyR As Double
        Dim dX2R As Double
        Dim dY2R As Double
        Dim dAEpsilon As Double
        Dim dAX2 As Double
        Dim dAY2 As Double
        Dim dC0 As Double
        Dim dC1 As Double
        Dim dC2 As Double
        Dim dA As Double
        Dim dB As Double
        Dim dAPrev As Double
        Dim dF As Double
        Dim dDF As Double
        Dim dX As Double
        Dim dY As Double
        Dim dXE As Double
        Dim dYE As Double
        Dim dDist As Double
        Dim dXRadYRad As Double
        Dim nK As Integer
        Dim nNumIter As Integer
        Dim nEllipseIndex As Integer
        Dim bIgnore As Boolean

        On Error GoTo PROC_ERR

        'Initialize the smallest distance, which will be compared to entities'
        'point-to-point distance, and if that distance is smaller, it will become
        'the new smallest distance
        dSmallestDistance = 99999999.0
        ' Stays -1 when the collection is empty or no entity scores below the initial 99999999.
        nSmallestDistanceIndex = -1

        'Check all Entities on the passed-in layer...
        nEntStartIndex = 0

        For I = nEntStartIndex To g_oDXFReader.Entities.Count - 1

            'Reference the entity at the current index
            oEntity = g_oDXFReader.Entities(I)

            bIgnore = False

            'Ignore entities that are not on the specified layer
            If Not String.IsNullOrEmpty(sLayerName) AndAlso _
                Not String.Equals(sLayerName, oEntity.Layer.Name, StringComparison.OrdinalIgnoreCase) Then
                bIgnore = True
            End If

            If Not bIgnore Then

                Select Case oEntity.EntityType

                    Case "LINE"
                        oLine = CType(oEntity, DxfLine)
                        dDistance = FindDistanceBetweenPointAndLine( _
                                    oLine.Start.X, oLine.Start.Y, _
                                    oLine.End.X, oLine.End.Y, _
                                    dPointX, dPointY)

                        ' FindDistanceBetweenPointAndLine returns 0 both for a zero-length line
                        ' and when the point projects beyond the ends. Raising 0 above the current
                        ' best keeps such a line from winning. It also drops a point that lies
                        ' exactly on the line.
                        If dDistance <= 0 Then
                            dDistance = dSmallestDistance + 1
                        End If


                    Case "ARC"
                        oArc = CType(oEntity, DxfArc)

                        'Find the distance between the point and the Arc

                        'Calculate Rotation Angle
                        If CompareEQ(oArc.Center.X, dPointX, 0.05) Then
                            ' the line is vertical
                            'we could have a 90 degree angle in first or 4th quad,
                            'The 1st Quad is pi/2 and the 4th Quad is 3 pi/2
                            If dPointY < oArc.Center.Y Then
                                dEPx = 4.71238898038469 '3/2 * pi
                            Else
                                dEPx = 1.5707963267948966 'pi/2
                            End If
                        Else
                            dEPx = Math.Abs((oArc.Center.Y - dPointY) / (oArc.Center.X - dPointX))
                            dEPx = Math.Atan(dEPx)
                            'Now Adjust Angle to correct Cartesian Quadrant
                            dEPx = modUtils.AdjustAngleToQuadrant(oArc.Center.X, oArc.Center.Y, _
                                                                  dPointX, dPointY, dEPx,
                                                                  modBLDGlobals.AngleMeasurement.amRadians)
                        End If

                        ' The scratch variables take different roles in each branch. Here dASxR
                        ' and dY2R are the start and end angles, dAX2 and dAY2 the centre, and dF
                        ' the radius.
                        dASxR = oArc.StartAngle
                        dY2R = oArc.EndAngle
                        dAX2 = oArc.Center.X
                        dAY2 = oArc.Center.Y
                        dF = oArc.Radius

                        'Check if the angle falls in the arc's angular range
                        'NOTE: This assumes that we are not checking along the
                        '      Y-axis (in which case the angle would be 90 degrees)

                        'Check if angle is outside of arc's angular range
                        If dEPx < dASxR OrElse dEPx > dY2R Then

                            'Angle is outside the rang of the arc

                            'Find Start Point (P3)
                            dEPx = dAX2 + Math.Cos(dASxR) * dF
                            ' Outside the angular range the candidates are the arc's two end
                            ' points. dEPx and dEPy now hold the start point rather than an angle.
                            dEPy = dAY2 + Math.Sin(dASxR) * dF

                            'Find End Point (P4)
                            dX2R = dAX2 + Math.Cos(dY2R) * dF
                            ' dX2R must be computed before this line, because dY2R holds the end
                            ' angle until it is overwritten here.
                            dY2R = dAY2 + Math.Sin(dY2R) * dF

                            'Find distance from start point to point
                            dDistance = FindDistanceBetweenPoints( _
                                         dPointX, dPointY, _
                                         dEPx, dEPy)

                            If dDistance <= 0 Then
                                dDistance = dSmallestDistance + 1
                            End If

                            'Find distance from end point to point
                            dDistanceS = FindDistanceBetweenPoints( _
                                         dPointX, dPointY, _
                                         dX2R, dY2R)

                            If dDistanceS <= 0 Then
                                dDistanceS = dSmallestDistance + 1
                            End If

                            'Set distance to smallest distance
                            SwapValueM(dDistance, dDistanceS)

                        Else
                            'Angle is in the arc's angular range

                            'Find Intersection Point
                            dASxR = dAX2 + Math.Cos(dEPx) * dF
                            ' Inside the range, the nearest arc point lies on the ray from the
                            ' centre through the point, at the radius. Centre (0,0), radius 5 and
                            ' point (6,8) give (3,4) and distance 5.
                            dY2R = dAY2 + Math.Sin(dEPx) * dF

                            'Find distance from intersection point to point
                            dDistance = FindDistanceBetweenPoints( _
                                         dPointX, dPointY, _
                                         dASxR, dY2R)

                            If dDistance <= 0 Then
                                dDistance = dSmallestDistance + 1
                            End If
                        End If

                    Case "CIRCLE"

                        'Find the distance between the point and the Circle
                        oCircle = CType(oEntity, DxfCircle)

                        'Calculate Rotation Angle
                        If CompareEQ(oCircle.Center.X, dPointX, 0.05) Then
                            ' the line is vertical
                            'we could have a 90 degree angle in first or 4th quad,
                            'The 1st Quad is pi/2 and the 4th Quad is 3 pi/2
                            If dPointY < oCircle.Center.Y Then
                                dEPx = 4.71238898038469 '3/2 * pi
                            Else
                                dEPx = 1.5707963267948966 'pi/2
                            End If
                        Else
                            dEPx = Math.Abs((oCircle.Center.Y - dPointY) / (oCircle.Center.X - dPointX))
                            dEPx = Math.Atan(dEPx)
                            dEPx = modUtils.AdjustAngleToQuadrant(oCircle.Center.X, oCircle.Center.Y, _
                                                                  dPointX, dPointY, dEPx,
                                                                  modBLDGlobals.AngleMeasurement.amRadians)
                        End If

                        dAX2 = oCircle.Center.X
                        dAY2 = oCircle.Center.Y
                        dF = oCircle.Radius

                        'Get the intersection point of the angle and the circle

                        dASxR = dAX2 + Math.Cos(dEPx) * dF
                        ' Same ray construction as for an arc; a circle has no angular range to
                        ' test.
                        dY2R = dAY2 + Math.Sin(dEPx) * dF

                        'Find the distance between the Point and the Circle
                        dDistance = FindDistanceBetweenPoints( _
                                        dPointX, dPointY, _
                                        dASxR, dY2R)

                        If dDistance <= 0 Then
                            dDistance = dSmallestDistance + 1
                        End If

                    Case "ELLIPSE"

                        'Find the distance between the point and the Ellipse
                        oEllipse = CType(oEntity, DxfEllipse)

                        dASxR = oEllipse.StartParameter 'Start Angle (in radians)
                        dY2R = oEllipse.EndParameter    'End Angle (in radians)
                        dAX2 = oEllipse.Center.X        'Ellipse Center X Coordinate
                        dAY2 = oEllipse.Center.Y        'Ellipse Center Y Coordinate

                        ' The distance formulas below treat the ellipse as x^2/dA + y^2/dB = 1,
                        ' about the origin and axis aligned, and use dPointX and dPointY as given.
                        ' The radii come from the axis-aligned X and Y radius helpers.
                        dXRad = GetEllipseXRadius(I)    'Ellipse X Radius
                        dYRad = GetEllipseYRadius(I)    'Ellipse Y Radius
                        dXRadYRad = GetEllipseMinorAxis(I)
                        dDist = GetEllipseMajorAxis(I)

                        'Set values for other parts of the algorithm
                        dA = dXRad ^ 2
                        ' dA and dB are the squared X and Y radii. dC2 and c3 are the squared
                        ' coordinates weighted by them, as used in F(t) below.
                        dB = dYRad ^ 2
                        dC0 = dPointX ^ 2
                        dC1 = dPointY ^ 2
                        dC2 = dA * dC0
                        Dim c3 = dB * dC1

                        ' Math.Exp(-12), about 6.1E-6, decides when the point counts as lying on
                        ' the Y axis (next test) or on the X axis.
                        dAEpsilon = Math.Exp(-12)

                        ' Handle special cases of point on the major or minor axes
                        If Math.Abs(dPointX) <= dAEpsilon Then
                            ' On the Y axis the nearest point is the vertex (0, +/-dYRad), unless
                            ' the Y radius is the longer one and the point is close to the centre.
                            ' With radii 4 (X) and 2 (Y), the point (0,1) is 1 from (0,2). These
                            ' axis branches do not apply the zero-distance exclusion used for the
                            ' other shapes, so a point exactly on a vertex scores 0.
                            If dXRad >= dYRad OrElse Math.Abs(dPointY) >= dYRad - dA / dYRad Then
                                dEPx = 0
                                If dPointY >= 0 Then
                                    dEPy = dYRad
                                Else
                                    dEPy = -dYRad
                                End If
                                dY = dEPy - dPointY
                                dDistance = Math.Abs(dY)
                            Else
                                ' This is the off-vertex case for a tall ellipse. Radii 2 (X) and
                                ' 4 (Y) with the point (0,1) give dEPy = 16/12, about 1.333, dEPx
                                ' about 1.886 and a distance of about 1.915, shorter than the 3 to
                                ' the vertex. Only the positive-X foot is taken; its mirror is
                                ' equally near.
                                dEPy = dB * dPointY / (dB - dA)
                                dY = dEPy - dPointY
                                dXE = dEPy / dYRad
                                dEPx = dXRad * Math.Sqrt(Math.Abs(1 - dXE ^ 2))
                                dDistance = Math.Sqrt(dEPx ^ 2 + dY ^ 2)
                            End If
                        ElseIf Math.Abs(dPointY) <= dAEpsilon Then
                            ' Same rule on the X axis, with the roles of the two radii exchanged.
                            If dYRad >= dXRad OrElse Math.Abs(dPointX) >= dXRad - dB / dXRad Then
                                If dPointX >= 0 Then
                                    dEPx = dXRad
                                Else
                                    dEPx = -dXRad
                                End If
                                dEPy = 0
                                dX = dEPx - dPointX
                                dDistance = Math.Abs(dX)
                            Else
                                dEPx = dA * dPointX / (dA - dB)
                                dX = dEPx - dPointX
                                dYE = dEPx / dXRad
                                dEPy = dYRad * Math.Sqrt(Math.Abs(1 - dYE ^ 2))
                                dDistance = Math.Sqrt(dX ^ 2 + dEPy ^ 2)
                            End If
                        Else

                            ' Point is not on the major or minor axes
                            Dim dAPProduct As Double

                            Dim dBPProduct As Double

                            Dim dAPSquared As Double

                            Dim dBPSquared As Double

                            Dim dDeriv As Double

                            ' dX and dY are the point scaled by the radii. A sum of squares below
                            ' 1 means the point is inside the ellipse and t starts at 0. Otherwise
                            ' t starts at the larger radius times the point's distance from the
                            ' origin, which is 50 for radius 5 and point (6,8). dXRadYRad is
                            ' overwritten with that larger radius.
                            dX = dPointX / dXRad
                            dY = dPointY / dYRad

                            ' Find initial estimate of distance
                            If dX ^ 2 + dY ^ 2 < 1 Then
                                dAPrev = 0
                            Else
                                dXRadYRad = dXRad
                                If dYRad > dXRadYRad Then dXRadYRad = dYRad
                                dAPrev = dXRadYRad * Math.Sqrt(dPointX ^ 2 + dPointY ^ 2)
                            End If

                            ' Iterate to find actual value of distance, with a maximum of 62
                            ' iterations using Newton's Method
                            nNumIter = 62
                            ' dF is reused here as the limit on |F|. Math.Exp(-6) is about 0.0025,
                            ' and it bounds the value of F, not the step in t.
                            dF = Math.Exp(-6)

                            ' Newton's method on F(t) = (t+dA)^2(t+dB)^2 - dC2(t+dB)^2 -
                            ' c3(t+dA)^2. Its root t gives the nearest ellipse point as
                            ' (dA*x/(t+dA), dB*y/(t+dB)). dDeriv is F'(t), written with dAPProduct
                            ' + dBPProduct = 2t + dA + dB. Check with radii 5 and 5 and the point
                            ' (6,8): t starts at 50 and converges to 25, giving the point (3,4) at
                            ' distance 5.
                            For nK = 0 To nNumIter - 1
                                dAPProduct = dAPrev + dA
                                dBPProduct = dAPrev + dB
                                dAPSquared = dAPProduct ^ 2
                                dBPSquared = dBPProduct ^ 2
                                dDF = dAPSquared * dBPSquared - dC2 * dBPSquared - c3 * dAPSquared

                                ' Test for convergence
                                If Math.Abs(dDF) < dF Then Exit For

                                ' Newton step using the analytic derivative of the function
                                dDeriv = 2 * (dAPProduct * dBPProduct * (dAPProduct + dBPProduct) - dC2 * dBPProduct - c3 * dAPProduct)
                                dAPrev = dAPrev - dDF / dDeriv
                            Next nK

                            ' After Exit For, dAPProduct and dBPProduct belong to the t that
                            ' passed the test. If all 62 passes run, they belong to the t before
                            ' the last Newton update, and that is the t used here.
                            dEPx = dA * dPointX / dAPProduct
                            dEPy = dB * dPointY / dBPProduct

                            'Find distance from intersection point to point
                            dDistance = FindDistanceBetweenPoints( _
                                         dPointX, dPointY, _
                                         dEPx, dEPy)

                            If dDistance <= 0 Then
                                dDistance = dSmallestDistance + 1
                            End If

                        End If

                    ' The edges are 0-1, 1-2, 2-3 and 3-0 in stored order, which ConstructSolid
                    ' sets through SetupSolidValues. Each edge uses the same zero exclusion as a
                    ' line. A solid with fewer than four points raises through PROC_ERR.
                    Case "SOLID"

                        'Find the distance between the point and the Solid
                        'NOTE: We have to find the distances between each side of the
                        '      Solid and get the smallest distance
                        'NOTE: The points of the Solid are set up in polygonal 
                        '      order, which is what the following code relies on
                        oSolid = CType(oEntity, DxfSolid)

                        'Get the distance of the first two points
                        dDistance = FindDistanceBetweenPointAndLine( _
                                    oSolid.Points(0).X, oSolid.Points(0).Y, _
                                    oSolid.Points(1).X, oSolid.Points(1).Y, _
                                    dPointX, dPointY)

                        If dDistance <= 0 Then
                            dDistance = dSmallestDistance + 1
                        End If

                        'Get the distance of the next two points
                        dDistanceS = FindDistanceBetweenPointAndLine( _
                                    oSolid.Points(1).X, oSolid.Points(1).Y, _
                                    oSolid.Points(2).X, oSolid.Points(2).Y, _
                                    dPointX, dPointY)

                        If dDistanceS <= 0 Then
                            dDistanceS = dSmallestDistance + 1
                        End If

                        'Make sure that the smallest distance is set
                        'for DDistance
                        SwapValueM(dDistance, dDistanceS)

                        'Get the distance of the next two points
                        dDistanceS = FindDistanceBetweenPointAndLine( _
                                    oSolid.Points(2).X, oSolid.Points(2).Y, _
                                    oSolid.Points(3).X, oSolid.Points(3).Y, _
                                    dPointX, dPointY)

                        If dDistanceS <= 0 Then
                            dDistanceS = dSmallestDistance + 1
                        End If

                        'Make sure that the smallest distance is set
                        'for DDistance
                        SwapValueM(dDistance, dDistanceS)

                        'Get the distance of the last and the first points
                        dDistanceS = FindDistanceBetweenPointAndLine( _
                                    oSolid.Points(3).X, oSolid.Points(3).Y, _
                                    oSolid.Points(0).X, oSolid.Points(0).Y, _
                                    dPointX, dPointY)

                        If dDistanceS <= 0 Then
                            dDistanceS = dSmallestDistance + 1
                        End If

                        'Make sure that the smallest distance is set
                        'for DDistance
                        SwapValueM(dDistance, dDistanceS)

                End Select

                'Check if the current distance checked is the new smallest distance
                If dDistance < dSmallestDistance Then
                    'We have a new smallest distance
                    nSmallestDistanceIndex = I
                    ' The test is strictly smaller, so on a tie the entity with the lower index is
                    ' kept.
                    dSmallestDistance = dDistance
                End If
            End If
        Next I

        'Return the closest entity index
        Return nSmallestDistanceIndex

PROC_ERR:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing." & kmsModuleName & "FindClosestEntity]"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
        End Select

        ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing." & kmsModuleName & "FindClosestEntity]")
        Resume

    End Function

    Public Function FindDistanceBetweenPoints(ByVal dX1 As Double, _
        ByVal dY1 As Double, _
        ByVal dX2 As Double, _
        ByVal dY2 As Double) As Double
        'PURPOSE: Find the distance between a two points
        'RETURNS: The distance
        'INPUTS: dX1, dY1 => the 1st Point to test
        '        dX2, dY2 => the 2nd Point to test

        Return Math.Sqrt((dX2 - dX1) ^ 2 + (dY2 - dY1) ^ 2)

    End Function


    ''' <summary>
    ''' Find the distance between a point and a line
    ''' </summary>
    ''' <param name="dLineP1x">  example:.12125</param>
    ''' <param name="dLineP1y">example: 0 as a Double</param>
    ''' <param name="dLineP2x">as a Double</param>
    ''' <param name="dLineP2y">as a Double</param>
    ''' <param name="dPointX">as a Double</param>
    ''' <param name="dPointY">as a Double</param>
    Public Function FindDistanceBetweenPointAndLine(ByVal dLineP1x As Double, _
        ByVal dLineP1y As Double, _
        ByVal dLineP2x As Double, _
        ByVal dLineP2y As Double, _
        ByVal dPointX As Double, _
        ByVal dPointY As Double) As Double
        'RETURNS: The minimum distance from a point to a line
        'INPUTS: dLineP1x, dLineP1y => the 1st Point on the Line
        '        dLineP2x, dLineP2y => the 2nd Point on the Line
        '        dPointX, dPointY   => the X,Y coordinates of the Point to test

        'Define local variables
        Dim dD As Double
        ' dScalarUnitVector is the projection parameter t = ((P-A).(B-A))/|B-A|^2, which is 0 at
        ' the first point and 1 at the second. A(0,0), B(10,0) and P(4,3) give t = 0.4, foot (4,0)
        ' and distance 3. P(12,3) gives t = 1.2 and returns 0, as does a zero-length line, so 0
        ' also stands for "out of range".
        Dim dScalarUnitVector As Double
        Dim dProjectionPointX As Double
        Dim dProjectionPointY As Double


        'Define D so that we can tell if the line is zero length
        dD = FindDistanceBetweenPoints(dLineP1x, dLineP1y, dLineP2x, dLineP2y)

        'Create a projection point
        If dD = 0 Then
            'Line is zero length
            Return 0
        Else
            'Line is normal length
            'Define the scalar which is the unit vector
            'SEE: http://www.cchs.net/tip/trig_tips_2.html for details as to the
            '     math contained below
            dScalarUnitVector = ((dPointX - dLineP1x) * (dLineP2x - dLineP1x) + (dPointY - dLineP1y) * (dLineP2y - dLineP1y)) _
                                / dD ^ 2

            'Determine if the unit vector is valid or not
            If dScalarUnitVector < 0 OrElse dScalarUnitVector > 1 Then
                'Unit vector does not fall withing the length of the Line
                Return 0
            End If

            'Determine projection point
            dProjectionPointX = dLineP1x + dScalarUnitVector * (dLineP2x - dLineP1x)
            dProjectionPointY = dLineP1y + dScalarUnitVector * (dLineP2y - dLineP1y)

            'Return the distance between the projection point and the given point
            Return FindDistanceBetweenPoints(dPointX, dPointY, _
                                            dProjectionPointX, dProjectionPointY)

        End If

    End Function


    ''' <summary>
    ''' Returns a DxfLine between the two crossing points. Returns Nothing when the circles are
    ''' apart, when one is inside the other, or when the centre distance equals the radius sum
    ''' exactly. Only Center and Radius are read, so any angular limits play no part. Centres (0,0)
    ''' and (8,0) with radius 5 each give d = 8, a = 4, h = 3 and the points (4,-3) and (4,3), which
    ''' SetupLineValues may then reorder.
    ''' </summary>
    Public Function GetIntersectionOf2Circles(ByVal oCircle0 As DxfCircle,
                                              ByVal oCircle1 As DxfCircle) As DxfLine

        'PURPOSE: Get the intersection of two circles (points)
        'ASSUMES: That oCircle0 and oCircle1 are circles (may also be arcs)
        'RETURNS: A new DxfLine object of the two intersection points for the
        '         two circles
        'INPUTS: oCircle0 => 1st circle object
        '        oCircle1 => 2nd circle object

        'NOTE: Solution of the equation provided by Paul Bourke
        'SEE:  http://astronomy.swin.edu.au/~pbourke/geometry/2circle/

        'Define local variables
        Dim Rad0 As Double
        Dim Rad1 As Double
        Dim a As Double
        Dim h As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim oLineEntity As DxfLine
        Dim dPx As Double
        Dim dPy As Double
        Dim d As Double
        Dim dx As Double
        Dim dy As Double
        Dim ErrSource As String

        On Error GoTo PROC_ERR
        Rad0 = oCircle0.Radius
        Rad1 = oCircle1.Radius

        'Definitions:
        '  oCircle0 => Circle 0
        '  oCircle1 => Circle 1

        '(x0, y0) and (x1, y1) are coordinates for oCircle0 and oCircle1 (respectively)
        '(x3, y3) and (x4, y4) are the intersection points for the two circles

        '(x0, y0) --- (x3, y3)----(x2, y2)-----(x4, y4) --- (x1, y1)
        'And h is the distance from (x2,y2) to (x3,y3) as well as to (x4, y4)

        dx = oCircle1.Center.X - oCircle0.Center.X
        dy = oCircle1.Center.Y - oCircle0.Center.Y

        d = Math.Sqrt(dx ^ 2 + dy ^ 2)

        oLineEntity = Nothing

        'First, see if the circles intersect
        If d > (Rad0 + Rad1) Then
            'Circles do not intersect
            Return oLineEntity
        End If

        If d < Math.Abs(Rad0 - Rad1) Then
            'One circle is contained within the other
            Return oLineEntity
        End If

        If d = (Rad0 + Rad1) Then
            'Return a null entity --- The line would be the same point
            Return oLineEntity
        End If

        'Use the facts given in the website to find algebraic unknowns
        a = ((Rad0 ^ 2 - Rad1 ^ 2 + d ^ 2) / (2 * d))
        ' a is the distance from centre 0 to the chord midpoint along the line between the
        ' centres; h is half the chord length.
        h = Math.Sqrt(Rad0 ^ 2 - a ^ 2)

        x2 = oCircle0.Center.X + a * (oCircle1.Center.X - oCircle0.Center.X) / d
        y2 = oCircle0.Center.Y + a * (oCircle1.Center.Y - oCircle0.Center.Y) / d

        'This will be the first point
        dPx = x2 + h * (oCircle1.Center.Y - oCircle0.Center.Y) / d
        dPy = y2 - h * (oCircle1.Center.X - oCircle0.Center.X) / d

        'This will be the second point
        x2 = x2 - h * (oCircle1.Center.Y - oCircle0.Center.Y) / d
        y2 = y2 + h * (oCircle1.Center.X - oCircle0.Center.X) / d

        SetupLineValues(dPx, dPy, x2, y2)

        'We have our Point(s), so we can now create our entity.
        Return New DxfLine(CType(New Point2D(dPx, dPy), Point2D), New Point2D(x2, y2))

' Only errors whose Source is the literal BLDraw are renamed to this function; others are
' re-raised unchanged. Err.Raise leaves the handler, so nothing after it runs.
PROC_ERR:
        If Err.Source = "BLDraw" Then
            ErrSource = kmsModuleName & "GetIntersectionOf2Circles]"
        Else
            ErrSource = Err.Source
        End If
        Err.Raise(Err.Number, ErrSource, Err.Description)
        Return oLineEntity

    End Function

    ''' <summary>
    ''' Returns where the infinite lines through the two LINE entities cross, even when that point
    ''' is outside both segments. Returns Nothing for parallel lines or for entities that are not
    ''' LINEs.
    ''' </summary>
    Public Function GetIntersectionOf2Lines(ByVal lineEntity1 As DxfEntity, ByVal lineEntity2 As DxfEntity) As DxfPoint

        'NOTE: Solution of the equation provided by Paul Bourke

        Dim dX As Double
        Dim dY As Double
        Dim ErrSource As String

        On Error GoTo PROC_ERR

        If lineEntity1.EntityType <> "LINE" OrElse lineEntity2.EntityType <> "LINE" Then Return Nothing

        Dim line1 As DxfLine = CType(lineEntity1, DxfLine)
        Dim line2 As DxfLine = CType(lineEntity2, DxfLine)

        If GetIntersectionOf2LinesEx(line1.Start.X, line1.Start.Y, line1.End.X, line1.End.Y, line2.Start.X, line2.Start.Y, line2.End.X, line2.End.Y, dX, dY) Then
            Return New DxfPoint(dX, dY, 0)
        End If

PROC_EXIT:
        Return Nothing
PROC_ERR:
        If Err.Source = "BLDraw" Then
            ErrSource = kmsModuleName & "GetIntersectionOf2Lines]"
        Else
            ErrSource = Err.Source
        End If
        Err.Raise(Err.Number, ErrSource, Err.Description)

    End Function

    Public Function GetIntersectionOf2LinesEx(ByVal dLine1P1x As Double, _
            ByVal dLine1P1y As Double, _
            ByVal dLine1P2x As Double, _
            ByVal dLine1P2y As Double, _
            ByVal dLine2P1x As Double, _
            ByVal dLine2P1y As Double, _
            ByVal dLine2P2x As Double, _
            ByVal dLine2P2y As Double, _
            ByRef dPointX As Double, _
            ByRef dPointY As Double) As Boolean

        Dim bIsIntersection As Boolean = True
        Dim ua As Double
        Dim ub As Double
        Dim dScale As Double
        Dim ErrSource As String

        On Error GoTo PROC_ERR

        ua = (dLine2P2x - dLine2P1x) * (dLine1P1y - dLine2P1y) - _
             (dLine2P2y - dLine2P1y) * (dLine1P1x - dLine2P1x)

        ub = (dLine2P2y - dLine2P1y) * (dLine1P2x - dLine1P1x) - _
             (dLine2P2x - dLine2P1x) * (dLine1P2y - dLine1P1y)

        ' ub is 0 for parallel or collinear lines. The output parameters are then left as the
        ' caller passed them.
        If ub = 0 Then
            'includes case where both lines are the same point
            bIsIntersection = False
        Else
            dScale = ua / ub
            dPointX = dLine1P1x + dScale * (dLine1P2x - dLine1P1x)
            dPointY = dLine1P1y + dScale * (dLine1P2y - dLine1P1y)
        End If

        Return bIsIntersection

PROC_ERR:
        If Err.Source = "BLDraw" Then
            ErrSource = kmsModuleName & "GetIntersectionOf2LinesEx]"
        Else
            ErrSource = Err.Source
        End If
        Err.Raise(Err.Number, ErrSource, Err.Description)
        Resume

    End Function


    ''' <summary>
    ''' Get point(s), or line of intersection between an arc and a line.
    ''' Value will be points contained in DxfPoint or DxfLine object
    ''' </summary>
    ''' <param name="oArcEntity"></param>
    ''' <param name="oLineEntity"></param>
    ''' <returns></returns>
    Public Function GetIntersectionOfArcAndLine(ByVal oArcEntity As DxfEntity,
                                                ByVal oLineEntity As DxfEntity) As DxfEntity

        ' Only the centre and radius are used, so an ARC counts as its full circle, and the line
        ' counts as infinite. Returns a DxfPoint when the two solutions coincide by CompareEQ with
        ' 0.05, otherwise a DxfLine between them.
        Dim line As DxfLine
        Dim bIntersect As Boolean
        Dim dCPx As Double
        Dim dCPy As Double
        Dim dR As Double
        Dim dX2 As Double
        Dim dY2 As Double
        Dim dX3 As Double
        Dim dY3 As Double
        Dim ErrSource As String


        On Error GoTo PROC_ERR

        'First test for missing entities
        If oLineEntity Is Nothing OrElse oArcEntity Is Nothing Then Return Nothing

        'Test the object type
        If oArcEntity.EntityType <> "ARC" AndAlso oArcEntity.EntityType <> "CIRCLE" Then Return Nothing

        If oLineEntity.EntityType <> "LINE" Then Return Nothing

        If String.Equals(oArcEntity.EntityType, "ARC", StringComparison.OrdinalIgnoreCase) Then
            'Assign the arc's values
            Dim arc As DxfArc = CType(oArcEntity, DxfArc)
            dCPx = arc.Center.X
            dCPy = arc.Center.Y
            dR = arc.Radius
            arc = Nothing

        Else

            'Assign the circle's values
            Dim circle As DxfCircle = CType(oArcEntity, DxfCircle)
            dCPx = circle.Center.X
            dCPy = circle.Center.Y
            dR = circle.Radius
            circle = Nothing

        End If

        'Get the line values
        line = CType(oLineEntity, DxfLine)

        bIntersect = GetIntersectionOfArcAndLineEx(dCPx, dCPy, dR, _
                        line.Start.X, line.Start.Y, _
                        line.End.X, line.End.Y, _
                        dX2, dY2, dX3, dY3)

        'If there is an intersection, define the new entity values
        If Not bIntersect Then Return Nothing

        'Check for an intersection at a point only
        If CompareEQ(dX2, dX3, 0.05) AndAlso CompareEQ(dY2, dY3, 0.05) Then
            Return New DxfPoint(dX2, dY2)
        End If

        'Otherwise, return a new DxfLine of the intersection
        Return New DxfLine(CType(New Point2D(dX2, dY2), Point2D), New Point2D(dX3, dY3))

PROC_EXIT:
        Return Nothing

PROC_ERR:
        If Err.Source = "BLDraw" Then
            ErrSource = kmsModuleName & "GetIntersectionOfArcAndLine]"
        Else
            ErrSource = Err.Source
        End If
        Err.Raise(Err.Number, ErrSource, Err.Description)
        Resume

    End Function


    ''' <summary>
    ''' Substitutes P = P1 + u(P2-P1) into the circle equation, giving dA*u^2 + dB*u + dC = 0 with
    ''' dU as its discriminant; u is not limited to 0..1. Centre (0,0), radius 5 and the line
    ''' (-10,3)-(10,3) give dA = 400, dB = -400, dC = 84 and dU = 25600. That yields u = 0.7 and
    ''' 0.3, so the points (4,3) and (-4,3). The output parameters are written only when True is
    ''' returned.
    ''' </summary>
    Public Function GetIntersectionOfArcAndLineEx(ByVal centerPointX As Double, _
            ByVal centerPointY As Double, _
            ByVal radius As Double, _
            ByVal x1 As Double, _
            ByVal y1 As Double, _
            ByVal x2 As Double, _
            ByVal y2 As Double, _
            ByRef x1Intersect As Double, _
            ByRef y1Intersect As Double, _
            ByRef x2Intersect As Double, _
            ByRef y2Intersect As Double) As Boolean

        'PURPOSE: Get the intersection of a circle and a line
        'ASSUMES: centerPointX and centerPointY are the coordinates of a circle or arc center
        '         i.e. this only works for arcs, not ellipses
        'RETURNS: True if any values have been set for the intersection points
        'INPUTS: centerPointX, centerPointY => the circle or arc center
        '        radius => the radius of the circle or arc
        '        x1, y1 => 1st point of the line segment (or line)
        '        x2, y2 => 2nd point of the line segment (or line)
        '        x1Intersect, y1Intersect => the 1st point of the intersection
        '        x2Intersect, y2Intersect => the 2nd point of the intersection

        'SEE:  http://astronomy.swin.edu.au/~pbourke/geometry/2circle/

        Dim dA As Double = 0
        Dim dB As Double = 0
        Dim dC As Double = 0
        Dim dU As Double = 0
        Dim PX0 As Double = 0
        Dim PY0 As Double = 0
        Dim PX1 As Double = 0
        Dim PY1 As Double = 0
        Dim ErrSource As String


        On Error GoTo PROC_ERR

        'Are we dealing with a single point?
        dA = (x2 - x1) ^ 2 + (y2 - y1) ^ 2
        dB = 2 * ((x2 - x1) * (x1 - centerPointX) + (y2 - y1) * (y1 - centerPointY))
        dC = (centerPointX ^ 2) + (centerPointY ^ 2) + (x1 ^ 2) + (y1 ^ 2) _
             - 2 * (centerPointX * x1 + centerPointY * y1) - radius ^ 2
        dU = dB ^ 2 - 4 * dA * dC

        ' A discriminant that CompareEQ puts at 0 with 0.0001 is treated as a touching line, and
        ' that one point goes into both outputs.
        If CompareEQ(dU, 0, 0.0001) Then dU = 0

        If dU < 0 Then
            'No value for the point: Return no coordinates set
            Return False
        End If

        GetIntersectionOfArcAndLineEx = True

        If dU = 0 Then
            'Set value of a single line point intersection
            dU = -(dB / (2 * dA))
            x1Intersect = x1 + dU * (x2 - x1)
            y1Intersect = y1 + dU * (y2 - y1)
            x2Intersect = x1Intersect
            y2Intersect = y1Intersect

        ElseIf dU > 0 Then

            'circle goes through 2 points and creates a "chord" Line
            'Set the 1st value of the line intersection
            dU = (-dB + Math.Sqrt(dB ^ 2 - 4 * dA * dC)) / (2 * dA)
            PX0 = x1 + dU * (x2 - x1)
            PY0 = y1 + dU * (y2 - y1)

            'Set the 2nd value of the line intersection
            dU = (-dB - Math.Sqrt(dB ^ 2 - 4 * dA * dC)) / (2 * dA)
            PX1 = x1 + dU * (x2 - x1)
            PY1 = y1 + dU * (y2 - y1)

            'Setup Line Points so AutoCAD doesn't flip them later
            SetupLineValues(PX0, PY0, PX1, PY1)

            x1Intersect = PX0
            y1Intersect = PY0
            x2Intersect = PX1
            y2Intersect = PY1
        End If

        Return True

PROC_ERR:
        If Err.Source = "BLDraw" Then
            ErrSource = kmsModuleName & "GetIntersectionOfArcAndLineEx"
        Else
            ErrSource = Err.Source
        End If
        Err.Raise(Err.Number, ErrSource, Err.Description)
        Resume

    End Function


    ''' <summary>
    ''' Gets the intersection point or line between an ellipse and a line.
    ''' </summary>
    ''' <param name="oEllipse">The o ellipse.</param>
    ''' <param name="oLine">The o line.</param>
    ''' <returns></returns>
    Public Function GetIntersectionOfEllipseAndLine(oEllipse As DxfEntity, oLine As DxfEntity) As DxfEntity

        Dim bolIntersection As Boolean
        Dim dCPx As Double
        Dim dCPy As Double
        Dim dXRad As Double
        Dim dYRad As Double
        Dim dP1x As Double
        Dim dP1y As Double
        Dim dP2x As Double
        Dim dP2y As Double
        Dim ErrSource As String

        On Error GoTo PROC_ERR

        If oEllipse.EntityType <> "ELLIPSE" OrElse _
                oLine.EntityType <> "LINE" Then Return Nothing

        'Recast the ellipse and line objects
        Dim ellipse As DxfEllipse = CType(oEllipse, DxfEllipse)
        Dim line As DxfLine = CType(oLine, DxfLine)


        'Ellipse Values
        dCPx = ellipse.Center.X
        dCPy = ellipse.Center.Y
        ' Both radii come from the axis-aligned helpers, so the ellipse is treated as unrotated.
        dXRad = GetEllipseXRadiusEx(ellipse.MajorAxisEndPoint.X, ellipse.MajorAxisEndPoint.Y, ellipse.MinorToMajorRatio)
        dYRad = GetEllipseYRadiusEx(ellipse.MajorAxisEndPoint.X, ellipse.MajorAxisEndPoint.Y, ellipse.MinorToMajorRatio)

        'Line Values
        dP1x = line.Start.X
        dP1y = line.Start.Y
        dP2x = line.End.X
        dP2y = line.End.Y

        ' The same four variables go in as the line and come back as the intersection. The inputs
        ' are ByVal copies taken at the call, so the Ex function reads the original line while it
        ' writes its results into these variables. When it returns False they may be partly
        ' overwritten, and only the Return Nothing follows.
        bolIntersection = GetIntersectionOfEllipseAndLineEx(dCPx, dCPy, _
                            dXRad, dYRad, dP1x, dP1y, dP2x, dP2y, _
                            dP1x, dP1y, dP2x, dP2y)

        If Not bolIntersection Then Return Nothing

        'NOTE: It does not matter whether the point (or points) is/are left as is, 
        '      or if they are swapped...All are taken care of by the entity defintions
        'Check if it points or a line
        If CompareEQ(dP1x, dP2x, 0.05) AndAlso _
           CompareEQ(dP1y, dP2y, 0.05) Then
            'Point
            Return New DxfPoint(dP1x, dP1y)

        Else
            'Line
            Return New DxfLine(CType(New Point2D(dP1x, dP1y), Point2D), New Point2D(dP2x, dP2y))

        End If

PROC_ERR:
        If Err.Source = "BLDraw" Then
            ErrSource = kmsModuleName & "GetIntersectionOfEllipseAndLine]"
        Else
            ErrSource = Err.Source
        End If
        Err.Raise(Err.Number, ErrSource, Err.Description)
        Resume

    End Function

    ''' <summary>
    ''' Compares edge 0-1 of one solid with edge 0-1 of the other, then edge 2-3 with edge 2-3.
    ''' GetIntersectionOf2LinesEx tests infinite lines, so True means one of these pairs is not
    ''' parallel, wherever the lines meet.
    ''' </summary>
    Public Function Do2BarsIntersect( _
            ByVal oBarEntity1 As DxfEntity, _
            ByVal oBarEntity2 As DxfEntity) As Boolean
        'PURPOSE: Check and see if any segment of the two given lines
        '         intersect each other.
        'RETURNS: True if the two bars intersect
        'INPUTS: oBarEntity1 => the 1st Line to test
        '        oBarEntity2 => the 2nd Line to test

        'Define local variables
        Dim A1X As Double
        Dim A1Y As Double
        Dim A2X As Double
        Dim A2Y As Double
        Dim A3X As Double
        Dim A3Y As Double
        Dim A4X As Double
        Dim A4Y As Double
        Dim dPointX As Double
        Dim dPointY As Double
        Dim sELine As DxfSolid
        Dim sWLine As DxfSolid
        Dim ErrSource As String


        On Error GoTo PROC_ERR

        'Quick check if two objects are both bar types
        If oBarEntity1.EntityType <> "SOLID" OrElse _
            oBarEntity2.EntityType <> "SOLID" Then Return False

        'Recast the entities
        sELine = CType(oBarEntity1, DxfSolid)
        sWLine = CType(oBarEntity2, DxfSolid)

        'Find all possible intersections
        'Side0 to Side0
        A1X = sELine.Points(0).X
        A1Y = sELine.Points(0).Y
        A2X = sELine.Points(1).X
        A2Y = sELine.Points(1).Y
        A3X = sWLine.Points(0).X
        A3Y = sWLine.Points(0).Y
        A4X = sWLine.Points(1).X
        A4Y = sWLine.Points(1).Y
        dPointX = 0
        dPointY = 0

        If GetIntersectionOf2LinesEx(A1X, A1Y, A2X, A2Y, _
                                   A3X, A3Y, A4X, A4Y, _
                                   dPointX, dPointY) Then

            'Line is intersecting
            Return True
        End If
        'Side1 to Side1
        A1X = sELine.Points(2).X
        A1Y = sELine.Points(2).Y
        A2X = sELine.Points(3).X
        A2Y = sELine.Points(3).Y
        A3X = sWLine.Points(2).X
        A3Y = sWLine.Points(2).Y
        A4X = sWLine.Points(3).X
        A4Y = sWLine.Points(3).Y
        dPointY = 0
        dPointX = 0

        If GetIntersectionOf2LinesEx(A1X, A1Y, A2X, A2Y, _
                                   A3X, A3Y, A4X, A4Y, _
                                   dPointX, dPointY) Then
            Return True
        End If

        Return False

PROC_ERR:
        If Err.Source = "BLDraw" Then
            ErrSource = kmsModuleName & "Do2BarsIntersect]"
        Else
            ErrSource = Err.Source
        End If
        Err.Raise(Err.Number, ErrSource, Err.Description)

    End Function

    ''' <summary>
    ''' iSide 1 to 4 copies edge 0-1, 1-2, 2-3 or 3-0 of the solid into the line, with Z set to 0.
    ''' Any other value leaves the line unchanged.
    ''' </summary>
    Private Sub FillLineFromBar(ByVal oBarEntity As DxfSolid, _
            ByVal oLineEntity As DxfLine, _
            ByVal iSide As Integer)
        'PURPOSE: Fill in the Line Coordinates with a bar coordinates
        'ASSUMES: oBarEntity and oLineEntity are valid existing objects
        'INPUTS: oBarEntity => The Bar to get data from
        '        oLineEntity => the Line to set data
        '        iSide => The side of the bar
        'NOTES: The side is a constant value.  1 is for the ABC line,
        '       2 is for the OAC line, etc

        Select Case iSide

            Case 1
                'Setup the Start point
                oLineEntity.Start = New Point3D(oBarEntity.Points(0).X, oBarEntity.Points(0).Y, 0)

                'Setup the End point
                oLineEntity.End = New Point3D(oBarEntity.Points(1).X, oBarEntity.Points(1).Y, 0)

            Case 2
                'Setup the Start point
                oLineEntity.Start = New Point3D(oBarEntity.Points(1).X, oBarEntity.Points(1).Y, 0)

                'Setup the End point
                oLineEntity.End = New Point3D(oBarEntity.Points(2).X, oBarEntity.Points(2).Y, 0)

            Case 3
                'Setup the Start point
                oLineEntity.Start = New Point3D(oBarEntity.Points(2).X, oBarEntity.Points(2).Y, 0)

                'Setup the End point
                oLineEntity.End = New Point3D(oBarEntity.Points(3).X, oBarEntity.Points(3).Y, 0)

            Case 4
                'Setup the Start point
                oLineEntity.Start = New Point3D(oBarEntity.Points(3).X, oBarEntity.Points(3).Y, 0)

                'Setup the End point
                oLineEntity.End = New Point3D(oBarEntity.Points(0).X, oBarEntity.Points(0).Y, 0)

        End Select

    End Sub

    ''' <summary>
    ''' Returns 0 for an index that fails ValidPointer.
    ''' </summary>
    Public Function GetEntityHandle(ByVal nEntIndex As Integer) As ULong
        'PURPOSE: Get the entity's unique Handle
        'RETURNS: The Handle for the given Entity Index
        'INPUTS: nEntIndex => The Index of the desired entity

        On Error GoTo PROC_ERR

        'Make sure we're dealing a valid pointer
        If Not ValidPointer(nEntIndex) Then Return 0

        Return g_oDXFReader.Entities(nEntIndex).Handle

PROC_ERR:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing." & kmsModuleName & "GetEntityHandle"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
        End Select

        ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing." & kmsModuleName & "GetEntityHandle")
        Resume

    End Function

    ''' <summary>
    ''' A pair that CompareEQ finds level in X with 0.1 goes through SwapValueM, then dP1x is copied
    ''' from dP2x, so the result is exactly vertical; a pair level in Y likewise ends exactly
    ''' horizontal. The X test runs first, so a segment that is short in both directions is made
    ''' vertical. Otherwise the points are exchanged when the second is not to the right of the
    ''' first.
    ''' </summary>
    Public Sub SetupLineValues( _
            ByRef dP1x As Double, _
            ByRef dP1y As Double, _
            ByRef dP2x As Double, _
            ByRef dP2y As Double)

        If CompareEQ(dP1x, dP2x, 0.1) Then
            SwapValueM(dP1x, dP2x)
            SwapValueM(dP1y, dP2y)
            'Make sure the previous modification is accounted for
            dP1x = dP2x
        ElseIf CompareEQ(dP1y, dP2y, 0.1) Then
            SwapValueM(dP1x, dP2x)
            SwapValueM(dP1y, dP2y)
            'Make sure the previous modification is accounted for
            dP1y = dP2y
        ElseIf dP2x <= dP1x Then
            'Default Swap to Place the bottom left corner of the line first
            SwapValue(dP1x, dP2x)
            SwapValue(dP1y, dP2y)
        End If
    End Sub

    ''' <summary>
    ''' Finds where an unrotated ellipse meets the infinite line through the two points; the results
    ''' are not checked against the segment ends. With two points, SetupLineValues reorders them.
    ''' With a single point, both output pairs hold it.
    ''' </summary>
    Public Function GetIntersectionOfEllipseAndLineEx(dCPx As Double, _
                                                dCPy As Double, _
                                                dXRad As Double, _
                                                dYRad As Double, _
                                                dP1x As Double, _
                                                dP1y As Double, _
                                                dP2x As Double, _
                                                dP2y As Double, _
                                                ByRef dIP1x As Double, _
                                                ByRef dIP1y As Double, _
                                                ByRef dIP2x As Double, _
                                                ByRef dIP2y As Double) As Boolean

        'PURPOSE: Find out if the line defined by the points (DP1x, DP1y)
        '         and (DP2x, DP2y) intersects with the Ellipse centered
        '         at (dCPx, dCPy) with radii dXRad & dYRad, the X and Y
        '         radii of the Ellipse respectively
        'RESULT:  Boolean to indicate whether there is an intersection or not.
        '         Also, returns the coordinates of the one or two intersection
        '         points in the output paramters (dIP1x, dIP1y) and 
        '         (dIP2x, dIP2y).  If the line is tangent at only one point, 
        '         the coordinates of that point will be returned in both sets
        '         of output parameters.
        'INPUTS:  dCPx, dCPy are the coordinates of the Ellipse center
        '         dXRad, dYRad are the Ellipse's X & Y radius length
        '         dP1x, dP1y & dP2x, dP2y are the points defining the line's
        '         start and end points
        'ASSUMES: dP1x <= dP2x
        Dim bolResult As Boolean = False
        Dim nNIC As Integer = 0
        Dim dMSL As Double
        Dim dCA As Double
        Dim dCB As Double
        Dim dData As Double
        Dim dDis1 As Double
        Dim dDis2 As Double
        Dim dSign As Double
        Dim ErrSource As String


        On Error GoTo PROC_ERR


        If CompareEQ(dP1x, dP2x, 0.05) Then
            'Line is vertical

            dIP1x = dP1x
            ' The X outputs are written before the containment test, so they change even when
            ' False is returned. The horizontal branch does the same with the Y outputs.
            dIP2x = dP1x

            'See if the line penetrates the Ellipse

            If CompareGE(dIP1x, dCPx - dXRad, 0.05) AndAlso _
               CompareLE(dIP1x, dCPx + dXRad, 0.05) Then

                ' Vertical line: y = dCPy +/- dYRad*sqrt(1 - (x-dCPx)^2/dXRad^2). Radii 4 and 2
                ' about the origin with x = 2 give dData = 3 and y = +/-1.732.
                dData = (dYRad ^ 2) - ((dYRad ^ 2) * ((dIP1x - dCPx) ^ 2) / (dXRad ^ 2))

                ' Values that CompareLE accepts as not above 0 (with the 0.05 argument) become 0.
                ' Math.Sqrt then never gets a negative input, and a line near the edge yields a
                ' single point.
                If CompareLE(dData, 0, 0.05) Then dData = 0

                dData = Math.Sqrt(dData)

                dIP1y = dCPy + dData
                dIP2y = dCPy - dData

                If CompareEQ(dIP1x, dCPx + dXRad, 0.05) OrElse _
                   CompareEQ(dIP1x, dCPx - dXRad, 0.05) Then

                    'Single Point
                    nNIC = 1
                Else
                    'Double Point
                    nNIC = 2
                End If
            End If

        ElseIf CompareEQ(dP1y, dP2y, 0.05) Then

            'Line is horizontal

            dIP1y = dP1y
            dIP2y = dIP1y

            'See if the line penetrates the Ellipse
            If CompareGE(dIP1y, dCPy - dYRad, 0.05) AndAlso _
               CompareLE(dIP1y, dCPy + dYRad, 0.05) Then
                dData = (dXRad ^ 2) - ((dXRad ^ 2) * ((dP1y - dCPy) ^ 2) / (dYRad ^ 2))

                If CompareLE(dData, 0, 0.05) Then dData = 0


                dData = Math.Sqrt(dData)

                dIP1x = dCPx + dData
                dIP2x = dCPx - dData

                If CompareEQ(dIP1y, dCPy + dYRad, 0.05) OrElse _
                   CompareEQ(dIP1y, dCPy - dYRad, 0.05) Then

                    'Single Point
                    nNIC = 1
                Else
                    'Double Point
                    nNIC = 2
                End If
            End If

        Else

            'Line is angular to axises

            'Define Slope
            Dim dSlope As Double = (dP2y - dP1y) / (dP2x - dP1x)
            Dim dCAplusB As Double
            Dim dCAsubtractB As Double

            'Define Y-Intercept
            Dim dYInt As Double = dP2y - (dSlope * dP2x)

            'Set up constants for Quadratic Formula
            dCA = (dYRad ^ 2) + ((dXRad ^ 2) * (dSlope ^ 2))
            dCB = 2 * (dXRad ^ 2) * dSlope * (dYInt - dCPy) - 2 * (dYRad ^ 2) * dCPx
            dData = (dYRad ^ 2) * (dCPx ^ 2) + _
                    (dXRad ^ 2) * ((dYInt - dCPy) ^ 2) - _
                    (dXRad ^ 2) * (dYRad ^ 2)

            ' Substituting y = dSlope*x + dYInt into (x-dCPx)^2/dXRad^2 + (y-dCPy)^2/dYRad^2 = 1
            ' and multiplying by both squared radii gives dCA*x^2 + dCB*x + dData = 0; dMSL is its
            ' discriminant. Radii 4 and 2 about the origin with the line through (-4,-4) and (4,4)
            ' give dCA = 20, dCB = 0, dData = -64 and dMSL = 5120, so x = +/-1.789.
            dMSL = dCB ^ 2 - 4 * dCA * dData
            dSign = 0

            ' Only a positive discriminant is examined. At 0 or below, nNIC stays 0 and the
            ' function returns False.
            If dMSL > 0 Then

                'Obtain both points
                dIP1x = (-dCB - Math.Sqrt(dMSL)) / (2 * dCA)
                dIP1y = dSlope * dIP1x + dYInt
                dIP2x = (-dCB + Math.Sqrt(dMSL)) / (2 * dCA)
                dIP2y = dSlope * dIP2x + dYInt

                'Defines whether both coordinates are on the ellipse
                'Not worried about coincident segment nor tangent lines
                'First check if the 1st Point is on the ellipse
                dMSL = ((dIP1x - dCPx) ^ 2) / (dXRad ^ 2) + _
                       ((dIP1y - dCPy) ^ 2) / (dYRad ^ 2)

                'Now check if the 2nd Point is on the ellipse
                dSign = ((dIP2x - dCPx) ^ 2) / (dXRad ^ 2) + _
                        ((dIP2y - dCPy) ^ 2) / (dYRad ^ 2)

                ' dMSL and dSign now hold each root's ellipse-equation value, which is 1 for a
                ' point on the ellipse. If only one of the two passes, neither branch matches and
                ' nNIC stays 0. A single point is reported only when the first root matches the
                ' line's end point.
                If Not CompareEQ(1, dMSL, 0.05) AndAlso Not CompareEQ(1, dSign, 0.05) Then
                    nNIC = 0

                ElseIf CompareEQ(1, dMSL, 0.05) AndAlso CompareEQ(1, dSign, 0.05) Then
                    'They are both the same as they are both generated by the same factors

                    'First Check a Tangent line: dIP1y = dP2y & dIP1x = dP2x
                    If CompareEQ(dIP1x, dP2x, 0.05) AndAlso _
                       CompareEQ(dIP1y, dP2y, 0.05) Then

                        'Single Point
                        nNIC = 1
                    Else
                        'Double Point
                        nNIC = 2
                    End If

                End If

            End If

        End If

        'Test for amount of intersections
        Select Case nNIC
            Case 2
                'Setup Line Points so AutoCAD doesn't flip them later
                SetupLineValues(dIP1x, dIP1y, dIP2x, dIP2y)

                bolResult = True

            Case 1
                'Only 1 intersection point (Tangent Line)
                dIP2x = dIP1x
                dIP2y = dIP1y
                bolResult = True

            Case Else
                'Set value to indicate unable to find solution
                bolResult = False

        End Select

        Return bolResult

PROC_ERR:
        If Err.Source = "BLDraw" Then
            ErrSource = kmsModuleName & "GetIntersectionOfEllipseAndLineEx]"
        Else
            ErrSource = Err.Source
        End If
        Err.Raise(Err.Number, ErrSource, Err.Description)
        Resume

    End Function

    ''' <summary>
    ''' Only axis-aligned rectangles are matched: the three cases cover the ways the four points can
    ''' form two pairs of equal Y. Points that match none of them, such as a rotated rectangle, are
    ''' left untouched. In each case the X values of the pairs go through SwapValueM, then points
    ''' are exchanged depending on how the width compares with the height.
    ''' </summary>
    Public Sub SetupSolidValues( _
            ByRef dP1x As Double, _
            ByRef dP1y As Double, _
            ByRef dP2x As Double, _
            ByRef dP2y As Double, _
            ByRef dP3x As Double, _
            ByRef dP3y As Double, _
            ByRef dP4x As Double, _
            ByRef dP4y As Double)

        'PURPOSE: Arrange the Solid points so that they are in polygonal order
        'ASSUMES: Given Points are Rectangular in shape and not rotated
        'RESULT:  The given values (parameters) will be set to the following
        '         values (taken from AutoCAD  & previous coding)
        '         1) ABC (dP1x, dP1y, dP2x, dP2y, dP3x, dP3y)
        '         2) OAC (dP2x, dP2y, dP3x, dP3y, dP4x, dP4y)
        'INPUTS:  dParam1 -8 are the parameters defining the Solid entity
        'NOTE:    Data may be sorted in a different order hence the 1 - 8

        'Take a 2-Dimensional Look at values (Solid)
        'NOTE: X values need to be modified when Y values are equal and vice-versa

        'Case 0: If points 1 & 2 and points 3 & 4 have the same Y values
        '     Re-arrange the X Coordinates so AutoCAD doesn't unintentially
        '     Flip the values to something that doesn't fit the bar profile
        If CompareEQ(dP1y, dP2y, 0.05) AndAlso CompareEQ(dP3y, dP4y, 0.05) Then
            SwapValueM(dP1x, dP2x)
            SwapValueM(dP3x, dP4x)
            'Setup Line Points so AutoCAD doesn't flip them later
            If Abs(dP1x - dP2x) < Abs(dP1y - dP3y) Then
                SwapValue(dP2x, dP3x)
                SwapValue(dP2y, dP3y)
            End If

            'Case 1: If points 1 & 3 and points 2 & 4 have the same Y values
            '     Re-arrange the X Coordinates so AutoCAD doesn't unintentially
            '     Flip the values to something that doesn't fit the bar profile
        ElseIf CompareEQ(dP1y, dP3y, 0.05) AndAlso CompareEQ(dP2y, dP4y, 0.05) Then
            SwapValueM(dP1x, dP3x)
            SwapValueM(dP2x, dP4x)
            'Setup Line Points so AutoCAD doesn't flip them later
            If Abs(dP1x - dP3x) > Abs(dP1y - dP2y) Then
                SwapValue(dP2x, dP3x)
                SwapValue(dP2y, dP3y)
            End If

            'Case 2: If points 1 & 4 and points 2 & 3 have the same Y values
            '     Re-arrange the X Coordinates so AutoCAD doesn't unintentially
            '     Flip the values to something that doesn't fit the bar profile
        ElseIf CompareEQ(dP1y, dP4y, 0.05) AndAlso CompareEQ(dP2y, dP3y, 0.05) Then
            SwapValueM(dP1x, dP4x)
            SwapValueM(dP2x, dP3x)
            'Setup Line Points so AutoCAD doesn't flip them later
            If Abs(dP1x - dP4x) > Abs(dP1y - dP2y) Then
                ' Case 2 always exchanges points 3 and 4; points 2 and 3 are also exchanged when
                ' the width exceeds the height.
                SwapValue(dP3x, dP4x)
                SwapValue(dP3y, dP4y)
                SwapValue(dP2x, dP3x)
                SwapValue(dP2y, dP3y)
            Else
                SwapValue(dP3x, dP4x)
                SwapValue(dP3y, dP4y)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Gets the requested information of an entity.
    ''' </summary>
    ''' <param name="entityIndex">Index of the entity, or unique handle.</param>
    ''' <param name="infoType">Type of the entity information.</param>
    ''' <returns></returns>
    Public Function GetEntityInfo(entityIndex As Integer, infoType As EntityInfoTypes) As Object

        ' Returns Nothing for an invalid index, the boxed value for a supported pair of entity
        ' type and info type, and the string N/A otherwise. The generic info types are answered
        ' for every entity type before the type-specific ones.
        On Error GoTo PROC_ERR

        'Make sure we're dealing with an available pointer
        If Not ValidPointer(entityIndex) Then
            Return Nothing
        End If

        Dim dX0 As Double
        Dim dY0 As Double
        Dim dX1 As Double
        Dim dY1 As Double
        Dim dX2 As Double
        Dim dY2 As Double
        Dim dX3 As Double
        Dim dY3 As Double
        Dim dC As Double
        Dim oEntity As DxfEntity
        Dim dInfoValue As Object = "N/A"

        oEntity = g_oDXFReader.Entities(entityIndex)

        'Handle generic commands
        Select Case infoType
            Case EntityInfoTypes.EntityIndex
                dInfoValue = entityIndex
                Return dInfoValue
            Case EntityInfoTypes.EntityType
                dInfoValue = oEntity.EntityType
                Return dInfoValue
            Case EntityInfoTypes.EntityLayer
                dInfoValue = oEntity.Layer.Name
                Return dInfoValue
            Case EntityInfoTypes.EntityName
                dInfoValue = GetEntityName(oEntity)
                Return dInfoValue
            Case EntityInfoTypes.EntityColor
                dInfoValue = oEntity.Color
                Return dInfoValue
            Case EntityInfoTypes.EntityHandle
                dInfoValue = oEntity.Handle
                Return dInfoValue
        End Select

        'Handle specific entity commands
        Select Case oEntity.EntityType

            Case "TEXT"
                Select Case infoType
                    Case EntityInfoTypes.Text
                        dInfoValue = CType(oEntity, DxfText).Text
                End Select

            Case "MTEXT"
                Select Case infoType
                    Case EntityInfoTypes.Text
                        dInfoValue = CType(oEntity, DxfMText).Text
                End Select

            Case "LINE"
                With CType(oEntity, DxfLine)
                    Select Case infoType
                        Case EntityInfoTypes.StartX
                            dInfoValue = .Start.X

                        Case EntityInfoTypes.StartY
                            dInfoValue = .Start.Y

                        Case EntityInfoTypes.EndX
                            dInfoValue = .End.X

                        Case EntityInfoTypes.EndY
                            dInfoValue = .End.Y
                    End Select
                End With

            Case "ARC"
                With CType(oEntity, DxfArc)
                    Select Case infoType
                        Case EntityInfoTypes.CenterPointX, EntityInfoTypes.CircleX
                            dInfoValue = .Center.X

                        Case EntityInfoTypes.CenterPointY, EntityInfoTypes.CircleY
                            dInfoValue = .Center.Y

                        Case EntityInfoTypes.Radius
                            dInfoValue = .Radius

                        ' ARC angles are returned as stored, in radians, while the ELLIPSE branch
                        ' converts its angles to degrees.
                        Case EntityInfoTypes.StartAngle
                            dInfoValue = .StartAngle

                        Case EntityInfoTypes.EndAngle
                            dInfoValue = .EndAngle

                        Case EntityInfoTypes.EndX, EntityInfoTypes.Start2X, EntityInfoTypes.Start2Y, _
                             EntityInfoTypes.End2X, EntityInfoTypes.End2Y, EntityInfoTypes.XRadius, EntityInfoTypes.YRadius
                            dInfoValue = "N/A"

                        Case Else
                            dInfoValue = "N/A"
                    End Select
                End With

            Case "CIRCLE"
                With CType(oEntity, DxfCircle)
                    Select Case infoType
                        Case EntityInfoTypes.CenterPointX, EntityInfoTypes.CircleX
                            dInfoValue = .Center.X

                        Case EntityInfoTypes.CenterPointY, EntityInfoTypes.CircleY
                            dInfoValue = .Center.Y

                        Case EntityInfoTypes.Radius
                            dInfoValue = .Radius

                        Case EntityInfoTypes.EndX, EntityInfoTypes.EndY, EntityInfoTypes.Start2X, EntityInfoTypes.Start2Y, _
                                EntityInfoTypes.End2X, EntityInfoTypes.End2Y, EntityInfoTypes.XRadius, EntityInfoTypes.YRadius

                    End Select
                End With

            Case "ELLIPSE"
                With CType(oEntity, DxfEllipse)
                    Select Case infoType
                        Case EntityInfoTypes.CenterPointX, EntityInfoTypes.CircleX
                            dInfoValue = .Center.X

                        Case EntityInfoTypes.CenterPointY, EntityInfoTypes.CircleY
                            dInfoValue = .Center.Y

                        Case EntityInfoTypes.StartAngle
                            dInfoValue = .StartParameter * RadiansToDegreesMultiplier

                        Case EntityInfoTypes.EndAngle
                            dInfoValue = .EndParameter * RadiansToDegreesMultiplier

                        ' Uses the length of the major axis end point vector, so rotation is
                        ' included: (3,4) gives 5, and with ratio 0.4 MinorAxis gives 2.
                        ' GetEllipseMajorAxis and GetEllipseMinorAxis use a single component
                        ' instead.
                        Case EntityInfoTypes.MajorAxis
                            dX0 = .MajorAxisEndPoint.X
                            dY0 = .MajorAxisEndPoint.Y
                            dInfoValue = Math.Sqrt(dX0 * dX0 + dY0 * dY0)

                        Case EntityInfoTypes.MinorAxis
                            dX0 = .MajorAxisEndPoint.X
                            dY0 = .MajorAxisEndPoint.Y
                            dC = .MinorToMajorRatio
                            dInfoValue = Math.Sqrt(dX0 * dX0 + dY0 * dY0) * dC

                        Case EntityInfoTypes.Radius
                            dInfoValue = 0

                        Case EntityInfoTypes.EndX, EntityInfoTypes.EndY, EntityInfoTypes.Start2X, EntityInfoTypes.Start2Y, _
                             EntityInfoTypes.End2X, EntityInfoTypes.End2Y, EntityInfoTypes.XRadius, EntityInfoTypes.YRadius

                    End Select
                End With

            Case "SOLID"
                'Recast the bar coordinates
                With CType(oEntity, DxfSolid)
                    ' The corners are copied out and sorted in the pairs 0-1, 2-3, 0-2, 1-3, 0-1,
                    ' 2-3; the entity itself is not changed. A pair is exchanged when the first
                    ' has the larger X, or else, when its X is not larger, the larger Y. Corners
                    ' (0,0), (10,0), (10,2), (0,2) come out as Start (0,0), End (10,0), Start2
                    ' (0,2) and End2 (10,2).
                    dX0 = .Points(0).X
                    dY0 = .Points(0).Y
                    dX1 = .Points(1).X
                    dY1 = .Points(1).Y
                    dX2 = .Points(2).X
                    dY2 = .Points(2).Y
                    dX3 = .Points(3).X
                    dY3 = .Points(3).Y
                End With

                'Get what we want of the line
                If dX0 > dX1 Then
                    'Swap Values
                    SwapValue(dX0, dX1)
                    SwapValue(dY0, dY1)
                ElseIf dY0 > dY1 Then
                    'Swap Values
                    SwapValue(dY0, dY1)
                    SwapValue(dX0, dX1)
                End If

                If dX2 > dX3 Then
                    'Swap Values
                    SwapValue(dX2, dX3)
                    SwapValue(dY2, dY3)
                ElseIf dY2 > dY3 Then
                    'Swap Values
                    SwapValue(dY2, dY3)
                    SwapValue(dX2, dX3)
                End If

                If dX0 > dX2 Then
                    'Swap Values
                    SwapValue(dX0, dX2)
                    SwapValue(dY0, dY2)
                ElseIf dY0 > dY2 Then
                    'Swap Values
                    SwapValue(dY0, dY2)
                    SwapValue(dX0, dX2)
                End If

                If dX1 > dX3 Then
                    'Swap Values
                    SwapValue(dX1, dX3)
                    SwapValue(dY1, dY3)
                ElseIf dY1 > dY3 Then
                    'Swap Values
                    SwapValue(dY1, dY3)
                    SwapValue(dX1, dX3)
                End If

                If dX0 > dX1 Then
                    'Swap Values
                    SwapValue(dX0, dX1)
                    SwapValue(dY0, dY1)
                ElseIf dY0 > dY1 Then
                    'Swap Values
                    SwapValue(dY0, dY1)
                    SwapValue(dX0, dX1)
                End If

                If dX2 > dX3 Then
                    'Swap Values
                    SwapValue(dX2, dX3)
                    SwapValue(dY2, dY3)
                ElseIf dY2 > dY3 Then
                    'Swap Values
                    SwapValue(dY2, dY3)
                    SwapValue(dX2, dX3)
                End If

                'Get the rest of the Info
                Select Case infoType
                    Case EntityInfoTypes.StartX
                        dInfoValue = dX0

                    Case EntityInfoTypes.StartY
                        dInfoValue = dY0

                    Case EntityInfoTypes.EndX
                        dInfoValue = dX1

                    Case EntityInfoTypes.EndY
                        dInfoValue = dY1

                    Case EntityInfoTypes.Start2X
                        dInfoValue = dX2

                    Case EntityInfoTypes.Start2Y
                        dInfoValue = dY2

                    Case EntityInfoTypes.End2X
                        dInfoValue = dX3

                    Case EntityInfoTypes.End2Y
                        dInfoValue = dY3

                End Select
        End Select

        Return dInfoValue

PROC_ERR:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing." & kmsModuleName & "GetEntityInfo"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
        End Select

        ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing." & kmsModuleName & "GetEntityInfo")
        Resume

        Return dInfoValue

    End Function

    ''' <summary>
    ''' Only Double or Single results pass. Nothing, the N/A string and boxed Integers such as
    ''' EntityIndex all give 0, so a 0 result does not tell a real zero from an unsupported request.
    ''' </summary>
    Public Function GetEntityInfoDouble(entityIndex As Integer, infoType As EntityInfoTypes) As Double
        Dim oResult = GetEntityInfo(entityIndex, infoType)

        If oResult Is Nothing Then Return 0.0R

        If TypeOf oResult Is Double OrElse TypeOf oResult Is Single Then Return CDbl(oResult)

        Return 0.0R
    End Function

    ''' <summary>
    ''' Only a boxed Integer passes; ULong handles and EntityColor values come back as 0.
    ''' </summary>
    Public Function GetEntityInfoInt(entityIndex As Integer, infoType As EntityInfoTypes) As Integer
        Dim oResult = GetEntityInfo(entityIndex, infoType)

        If oResult Is Nothing Then Return 0

        If TypeOf oResult Is Integer Then Return CInt(oResult)

        Return 0
    End Function

    Public Function GetEntityInfoSingle(entityIndex As Integer, infoType As EntityInfoTypes) As Single
        Dim oResult = GetEntityInfo(entityIndex, infoType)

        If oResult Is Nothing Then Return 0.0!

        If TypeOf oResult Is Double OrElse TypeOf oResult Is Single Then Return CSng(oResult)

        Return 0.0!
    End Function

    ''' <summary>
    ''' Unsupported combinations give the string N/A, not Nothing. Nothing comes back only for an
    ''' invalid index or a value that is not a String.
    ''' </summary>
    Public Function GetEntityInfoString(entityIndex As Integer, infoType As EntityInfoTypes) As String
        Dim oResult = GetEntityInfo(entityIndex, infoType)

        If oResult Is Nothing Then Return Nothing

        If TypeOf oResult Is String Then Return CStr(oResult)

        Return Nothing
    End Function


    ''' <summary>
    ''' These getters return Nothing for an invalid index or for an entity of another type.
    ''' </summary>
    Public Function GetArcEntity(ByVal entityIndex As Integer) As DxfArc

        If ValidPointer(entityIndex) Then
            Return TryCast(g_oDXFReader.Entities(entityIndex), DxfArc)
        End If

        Return Nothing

    End Function

    Public Function GetCircleEntity(ByVal entityIndex As Integer) As DxfCircle

        If ValidPointer(entityIndex) Then
            Return TryCast(g_oDXFReader.Entities(entityIndex), DxfCircle)
        End If

        Return Nothing

    End Function

    Public Function GetEllipseEntity(ByVal entityIndex As Integer) As DxfEllipse

        If ValidPointer(entityIndex) Then
            Return TryCast(g_oDXFReader.Entities(entityIndex), DxfEllipse)
        End If

        Return Nothing

    End Function

    Public Function GetLineEntity(ByVal entityIndex As Integer) As DxfLine

        If ValidPointer(entityIndex) Then
            Return TryCast(g_oDXFReader.Entities(entityIndex), DxfLine)
        End If

        Return Nothing

    End Function

    Public Function GetSolidEntity(entityIndex As Integer) As DxfSolid

        If ValidPointer(entityIndex) Then
            Return TryCast(g_oDXFReader.Entities(entityIndex), DxfSolid)
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' True only for a position within g_oDXFReader.Entities; a handle value is tested as if it
    ''' were a position. The Nothing test comes before Count and OrElse stops there, so a missing
    ''' reader gives False instead of an error.
    ''' </summary>
    Public Function ValidPointer(entityIndex As Integer) As Boolean

        If entityIndex < 0 OrElse g_oDXFReader Is Nothing OrElse entityIndex >= g_oDXFReader.Entities.Count Then
            Return False
        End If

        Return True

    End Function

End Module
