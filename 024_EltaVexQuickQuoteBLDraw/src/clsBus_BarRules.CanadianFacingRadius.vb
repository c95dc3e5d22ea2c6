' Draws radial grid bars for extended rounded door frames: one or two hub arcs near a bottom
' corner, and one or two spokes running outward from them. The single method reads the first DLO's
' left, right, top and bottom entities. If the pattern asks for it, it hatches a small solid hub.
' It then adds a pair of hub arcs for each configured fraction through g_cTGData, and finally adds
' each spoke as a radial bar clipped against the frame. Which corner is used, and which way the
' spokes lean, depends on g_WinType; each type belongs to either a right-side or a left-side
' group. The index of the first hub arc returned by CreateArc is later read back from
' g_oDXFReader.Entities, so both must address the same entity list.
Imports WW.Cad.Base
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Math
Imports WW.Math
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' Works entirely from global state (g_WinType, g_DLOData, g_dCurrentBarSize) and writes
    ''' through g_cTGData. patternString is tested by case-insensitive substring, so tokens overlap:
    ''' ONESPOKE also matches ONESPOKETOHUB and ONESPOKEHUBTOSHOULDER, and SOLIDHUB, ONEHUB, CORNER
    ''' and SHOULDER can appear together in one pattern.
    ''' </summary>
    Private Sub CanadianExtendedFacingRadiusGrids(patternString As String)
        ' Holds half of g_dCurrentBarSize whatever its name says. It is taken off every ray
        ' distance and is the inset of the second arc in each pair.
        Dim dBarThird As Double 'Half Bar Thickness
        Dim oDXFEnt As DxfEntity
        Dim iRadGridPtr As Integer
        Dim c2dStart As New Point2D
        Dim c2dCorn As New Point2D
        Dim iRadGridPtr2 As Integer

        Dim c2dEnd As New Point2D

        Dim iLeftPtr As Integer
        Dim cDXF_RadGridLineL As DxfLine
        Dim iRightPtr As Integer
        Dim cDXF_RadGridLineR As DxfLine
        Dim oDXFEntTheta As DxfEntity
        Dim iTopPtr As Integer
        Dim iBottomPtr As Integer
        Dim cDXF_RadGridLineB As DxfLine

        Dim iArcCount As Integer
        Dim iArcline As Integer
        Dim dTheta As Double
        Dim iWWArcCnt As Integer
        Dim iRepeatCnt As Integer
        Dim v As Double

        Dim c2dT As Point3D
        Dim cDXF_Arc2 As DxfArc
        Dim cDXF_Arc3 As DxfArc
        Dim cDXF_Pt1 As DxfPoint
        Dim cDXF_Pt2 As DxfPoint
        Dim cDXF_Pt4 As DxfPoint
        Dim oDXFEnt3 As DxfEntity
        Dim cDXF_Line2 As DxfLine
        Dim cDXF_Ln2 As DxfLine
        Dim c2dPanner As Point2D
        Dim aBar_Points(,) As Double

        'This function creates Radius Grids for Canadian Extended Rounded Frames

        iRadGridPtr = 0
        iRadGridPtr2 = 0

        dBarThird = g_dCurrentBarSize / 2.0#

        'Check the DLOs for radius grids---
        Dim oDLO As clsDat_DLO

        ' Only the first DLO is used, so g_DLOData must hold at least one entry. Its four pointers
        ' identify the frame entities for the whole method.
        oDLO = g_DLOData.Item(0)
        iLeftPtr = oDLO.ptr_Left
        iRightPtr = oDLO.ptr_Right
        iTopPtr = oDLO.ptr_Top
        iBottomPtr = oDLO.ptr_Bottom
        oDLO = Nothing

        ' Left, right and bottom are fetched as lines. The top is fetched later as either an arc
        ' or an ellipse, after its entity type has been tested.
        cDXF_RadGridLineL = GetLineEntity(iLeftPtr)
        cDXF_RadGridLineR = GetLineEntity(iRightPtr)
        oDXFEntTheta = Nothing
        cDXF_RadGridLineB = GetLineEntity(iBottomPtr)  'bottom

        'Hub treatment
        If patternString.IndexOf("SOLIDHUB", StringComparison.OrdinalIgnoreCase) > -1 Then
            ' The hub sits at the bottom line's End for right-side types and at its Start for
            ' left-side types. The start point lies along the bottom edge, the corner point is the
            ' bottom endpoint itself, and the end point lies straight above the corner. Single
            ' doors offset by 1.5 and the bubble and bar-door types by 3. A type in none of these
            ' lists leaves the three points at their initial values.
            Select Case g_WinType
                Case WindowTypes.tw_doorSingleRTextend
                    c2dStart.X = cDXF_RadGridLineB.End.X - 1.5
                    c2dStart.Y = cDXF_RadGridLineB.End.Y
                    c2dCorn.X = cDXF_RadGridLineB.End.X
                    c2dCorn.Y = cDXF_RadGridLineB.End.Y
                    c2dEnd.X = cDXF_RadGridLineB.End.X
                    c2dEnd.Y = cDXF_RadGridLineB.End.Y + 1.5
                Case WindowTypes.tw_doorSingleLTextend
                    c2dStart.X = cDXF_RadGridLineB.Start.X + 1.5
                    c2dStart.Y = cDXF_RadGridLineB.Start.Y
                    c2dCorn.X = cDXF_RadGridLineB.Start.X
                    c2dCorn.Y = cDXF_RadGridLineB.Start.Y
                    c2dEnd.X = cDXF_RadGridLineB.Start.X
                    c2dEnd.Y = cDXF_RadGridLineB.Start.Y + 1.5
                Case WindowTypes.tw_doorHALFBUBBLERT, WindowTypes.tw_doorASYMBUBBLERT, WindowTypes.tw_BarDoorFOURTextend, WindowTypes.tw_doorHALFBUBBLERTextend, WindowTypes.tw_doorASYMBUBBLERTextend
                    c2dStart.X = cDXF_RadGridLineB.End.X - 3
                    c2dStart.Y = cDXF_RadGridLineB.End.Y
                    c2dCorn.X = cDXF_RadGridLineB.End.X
                    c2dCorn.Y = cDXF_RadGridLineB.End.Y
                    c2dEnd.X = cDXF_RadGridLineB.End.X
                    c2dEnd.Y = cDXF_RadGridLineB.End.Y + 3
                Case WindowTypes.tw_doorHALFBUBBLELT, WindowTypes.tw_doorASYMBUBBLELT, WindowTypes.tw_BarDoorTHREETextend, WindowTypes.tw_doorHALFBUBBLELTextend, WindowTypes.tw_doorASYMBUBBLELTextend
                    c2dStart.X = cDXF_RadGridLineB.Start.X + 3
                    c2dStart.Y = cDXF_RadGridLineB.Start.Y
                    c2dCorn.X = cDXF_RadGridLineB.Start.X
                    c2dCorn.Y = cDXF_RadGridLineB.Start.Y
                    c2dEnd.X = cDXF_RadGridLineB.Start.X
                    c2dEnd.Y = cDXF_RadGridLineB.Start.Y + 3
            End Select

            'Add the hub hatches
            iRadGridPtr = g_cTGData.CreateArc(c2dStart.X, c2dStart.Y, c2dEnd.X, c2dEnd.Y, 3.0#, False, True, False)
            ' The hub arc is created with radius 3.0 for every type, and the hatch is filled
            ' between that arc and the corner point.
            g_cTGData.CreateSolidArcHubHatch(iRadGridPtr, c2dStart.X, c2dStart.Y, c2dCorn.X, c2dCorn.Y, c2dEnd.X, c2dEnd.Y)
        End If

        Dim dConfigArray As List(Of Double) = New List(Of Double)


        ' ONEHUB gives one arc pair at half the reference span; any other pattern gives two pairs,
        ' at 0.34 and 0.67 of it.
        If patternString.IndexOf("ONEHUB", StringComparison.OrdinalIgnoreCase) > -1 Then
            dConfigArray.Add(0.5)
        Else
            dConfigArray.Add(0.34)
            dConfigArray.Add(0.67)
        End If

        iArcCount = 0


        Dim dFillet As Double = 0
        Dim dRayDistance As Double = 0
        Dim dOffset As Double = 0

        For Each dArcOffset As Double In dConfigArray
            ' All fractions added above are positive, so this guard passes for each of them.
            If dArcOffset > 0 Then
                ' The reference span is the right line's height for a right single door, the left
                ' line's height for a left single door, and the bottom line's width otherwise.
                ' Half a bar is then subtracted. Example: a bottom line from X=0 to X=36 with
                ' fraction 0.5 and bar size 1 gives 36·0.5 − 0.5 = 17.5.
                Select Case g_WinType
                    Case WindowTypes.tw_doorSingleRTextend
                        dRayDistance = (cDXF_RadGridLineR.End.Y - cDXF_RadGridLineR.Start.Y) * dArcOffset - dBarThird
                    Case WindowTypes.tw_doorSingleLTextend
                        dRayDistance = (cDXF_RadGridLineL.End.Y - cDXF_RadGridLineL.Start.Y) * dArcOffset - dBarThird
                    Case Else
                        dRayDistance = (cDXF_RadGridLineB.End.X - cDXF_RadGridLineB.Start.X) * dArcOffset - dBarThird
                End Select

                ' For most types the start point lies on the bottom edge, one ray distance in from
                ' the corner, and the end point lies above the corner at the same distance. The
                ' non-extended bubble and bar-door types set end Y to the ray distance itself
                ' rather than adding it to the bottom's Y.
                Select Case g_WinType
                    Case WindowTypes.tw_doorSingleRTextend
                        c2dStart.X = (cDXF_RadGridLineB.End.X) - dRayDistance
                        c2dStart.Y = (cDXF_RadGridLineR.Start.Y)
                        c2dEnd.X = (cDXF_RadGridLineR.End.X)
                        c2dEnd.Y = cDXF_RadGridLineR.Start.Y + dRayDistance
                    Case WindowTypes.tw_doorSingleLTextend
                        c2dStart.X = (cDXF_RadGridLineB.Start.X) + dRayDistance
                        c2dStart.Y = (cDXF_RadGridLineL.Start.Y)
                        c2dEnd.X = (cDXF_RadGridLineL.End.X)
                        c2dEnd.Y = cDXF_RadGridLineL.Start.Y + dRayDistance
                    Case WindowTypes.tw_doorHALFBUBBLERT, WindowTypes.tw_doorASYMBUBBLERT, WindowTypes.tw_BarDoorFOURTextend
                        c2dStart.X = (cDXF_RadGridLineB.End.X) - dRayDistance
                        c2dStart.Y = (cDXF_RadGridLineB.Start.Y)
                        c2dEnd.X = (cDXF_RadGridLineB.End.X)
                        c2dEnd.Y = dRayDistance
                    Case WindowTypes.tw_doorHALFBUBBLELT, WindowTypes.tw_doorASYMBUBBLELT, WindowTypes.tw_BarDoorTHREETextend
                        c2dStart.X = (cDXF_RadGridLineB.Start.X) + dRayDistance
                        c2dStart.Y = (cDXF_RadGridLineB.End.Y)
                        c2dEnd.X = (cDXF_RadGridLineB.Start.X)
                        c2dEnd.Y = dRayDistance
                    Case WindowTypes.tw_doorASYMBUBBLERTextend, WindowTypes.tw_doorHALFBUBBLERTextend
                        c2dStart.X = (cDXF_RadGridLineB.End.X) - dRayDistance
                        c2dStart.Y = (cDXF_RadGridLineB.Start.Y)
                        ' The three points are symmetric about the corner X. Two lie on the bottom
                        ' at ± the ray distance, and the middle one sits at the fraction of the
                        ' side line's height, less half a bar. For a circle through such points
                        ' with half-width d and rise h above the bottom, the radius is (d² +
                        ' h²)/(2h); for example, d=10 and h=20 give 12.5.
                        Dim r As DxfArc = ArcFrom3Points(cDXF_RadGridLineB.End.X - dRayDistance, cDXF_RadGridLineB.Start.Y, cDXF_RadGridLineB.End.X, cDXF_RadGridLineR.Start.Y + (cDXF_RadGridLineR.End.Y - cDXF_RadGridLineR.Start.Y) * dArcOffset - dBarThird, cDXF_RadGridLineB.End.X + dRayDistance, cDXF_RadGridLineB.Start.Y)
                        c2dEnd.X = cDXF_RadGridLineB.End.X
                        c2dEnd.Y = cDXF_RadGridLineR.Start.Y + (cDXF_RadGridLineR.End.Y - cDXF_RadGridLineR.Start.Y) * dArcOffset - dBarThird
                        ' The fitted radius replaces the ray distance, because start and end are
                        ' no longer equally far from the corner and CreateArc needs one radius
                        ' that joins them.
                        dRayDistance = r.Radius
                    Case WindowTypes.tw_doorASYMBUBBLELTextend, WindowTypes.tw_doorHALFBUBBLELTextend
                        c2dStart.X = (cDXF_RadGridLineB.Start.X) + dRayDistance
                        c2dStart.Y = (cDXF_RadGridLineB.End.Y)
                        Dim r As DxfArc = ArcFrom3Points(cDXF_RadGridLineB.Start.X + dRayDistance, cDXF_RadGridLineB.Start.Y, cDXF_RadGridLineB.Start.X, cDXF_RadGridLineL.Start.Y + (cDXF_RadGridLineL.End.Y - cDXF_RadGridLineL.Start.Y) * dArcOffset - dBarThird, cDXF_RadGridLineB.Start.X - dRayDistance, cDXF_RadGridLineB.Start.Y)
                        c2dEnd.X = cDXF_RadGridLineB.Start.X
                        c2dEnd.Y = cDXF_RadGridLineL.Start.Y + (cDXF_RadGridLineL.End.Y - cDXF_RadGridLineL.Start.Y) * dArcOffset - dBarThird
                        dRayDistance = r.Radius
                End Select

                ' Each pair is created from the same start, end and radius. The second arc moves
                ' start X by +dBarThird, lowers end Y by dBarThird and reduces the radius by the
                ' same amount.
                iRadGridPtr = g_cTGData.CreateArc(c2dStart.X, c2dStart.Y, c2dEnd.X, c2dEnd.Y, dRayDistance, False, True, False)
                iRadGridPtr2 = g_cTGData.CreateArc(c2dStart.X + dBarThird, c2dStart.Y, c2dEnd.X, c2dEnd.Y - dBarThird, dRayDistance - dBarThird, False, True, False)
                '*****ONE EXTENDED BAR****
                If patternString.IndexOf("TWOSPOKESTOHUB", StringComparison.OrdinalIgnoreCase) > -1 OrElse
                        patternString.IndexOf("ONESPOKETOHUB", StringComparison.OrdinalIgnoreCase) > -1 OrElse
                        patternString.IndexOf("ONESPOKEHUBTOSHOULDER", StringComparison.OrdinalIgnoreCase) > -1 OrElse
                        patternString.IndexOf("TWOSPOKESHUBTOSHOULDER", StringComparison.OrdinalIgnoreCase) > -1 Then
                    ' Only the first arc created is kept, and only while iArcCount is still 0; the
                    ' spokes start on that arc. Without a spoke-to-hub token iArcCount stays 0,
                    ' and the non-CORNER branch below then reads entity 0.
                    If iArcCount = 0 Then
                        iArcCount = iRadGridPtr
                    End If
                End If
            End If
        Next

        iRepeatCnt = 0
        oDXFEnt = Nothing
        iWWArcCnt = 0

        dTheta = 0
        cDXF_Pt1 = Nothing
        ' Because this is a substring test, every pattern containing ONESPOKE, including its hub
        ' and shoulder forms, draws one spoke; every other pattern draws two.
        If patternString.IndexOf("ONESPOKE", StringComparison.OrdinalIgnoreCase) > -1 Then
            iRepeatCnt = 1
        Else
            iRepeatCnt = 2
        End If

        For iArcline = 1 To iRepeatCnt
            If iRepeatCnt = 1 Then
                ' Right-side types lean spokes past 90 degrees and left-side types below it,
                ' mirrored about the vertical. One spoke is drawn at 135 or 45 degrees; two spokes
                ' at 150 and 120, or at 30 and 60. A type in neither group keeps the previous
                ' dTheta, which starts at 0.
                Select Case g_WinType
                    Case WindowTypes.tw_doorHALFBUBBLERT, WindowTypes.tw_doorASYMBUBBLERT, WindowTypes.tw_BarDoorFOURTextend, WindowTypes.tw_doorHALFBUBBLERTextend, WindowTypes.tw_doorASYMBUBBLERTextend, WindowTypes.tw_doorSingleRTextend
                        dTheta = 135.0#
                    Case WindowTypes.tw_doorHALFBUBBLELT, WindowTypes.tw_doorASYMBUBBLELT, WindowTypes.tw_BarDoorTHREETextend, WindowTypes.tw_doorHALFBUBBLELTextend, WindowTypes.tw_doorASYMBUBBLELTextend, WindowTypes.tw_doorSingleLTextend
                        dTheta = 45.0#
                End Select
            ElseIf iRepeatCnt = 2 Then
                Select Case g_WinType
                    Case WindowTypes.tw_doorHALFBUBBLERT, WindowTypes.tw_doorASYMBUBBLERT, WindowTypes.tw_BarDoorFOURTextend, WindowTypes.tw_doorHALFBUBBLERTextend, WindowTypes.tw_doorASYMBUBBLERTextend, WindowTypes.tw_doorSingleRTextend
                        If iArcline = 1 Then
                            dTheta = 150.0#
                        Else
                            dTheta = 120.0#
                        End If
                    Case WindowTypes.tw_doorHALFBUBBLELT, WindowTypes.tw_doorASYMBUBBLELT, WindowTypes.tw_BarDoorTHREETextend, WindowTypes.tw_doorHALFBUBBLELTextend, WindowTypes.tw_doorASYMBUBBLELTextend, WindowTypes.tw_doorSingleLTextend
                        If iArcline = 1 Then
                            dTheta = 30.0#
                        Else
                            dTheta = 60.0#
                        End If
                End Select
            End If
            ' The top entity is looked up on each pass. If it is neither ARC nor ELLIPSE,
            ' oDXFEntTheta keeps whatever value it already held.
            If GetEntityInfo(iTopPtr, EntityInfoTypes.EI_ENTITY_TYPE).Equals("ARC") Then
                oDXFEntTheta = GetArcEntity(iTopPtr)
            ElseIf GetEntityInfo(iTopPtr, EntityInfoTypes.EI_ENTITY_TYPE).Equals("ELLIPSE") Then
                oDXFEntTheta = GetEllipseEntity(iTopPtr)
            End If

            ' With CORNER, the spoke starts at the bottom corner point itself instead of on the
            ' hub arc.
            If patternString.IndexOf("CORNER", StringComparison.OrdinalIgnoreCase) > -1 Then
                'determine which DLO arc this is
                Select Case g_WinType
                    Case WindowTypes.tw_doorHALFBUBBLERT, WindowTypes.tw_doorASYMBUBBLERT, WindowTypes.tw_BarDoorFOURTextend, WindowTypes.tw_doorHALFBUBBLERTextend, WindowTypes.tw_doorASYMBUBBLERTextend, WindowTypes.tw_doorSingleRTextend
                        cDXF_Pt1 = New DxfPoint(cDXF_RadGridLineB.End.X, cDXF_RadGridLineB.Start.Y)
                    Case WindowTypes.tw_doorHALFBUBBLELT, WindowTypes.tw_doorASYMBUBBLELT, WindowTypes.tw_BarDoorTHREETextend, WindowTypes.tw_doorHALFBUBBLELTextend, WindowTypes.tw_doorASYMBUBBLELTextend, WindowTypes.tw_doorSingleLTextend
                        cDXF_Pt1 = New DxfPoint(cDXF_RadGridLineB.Start.X, cDXF_RadGridLineB.Start.Y)
                End Select
            Else
                ' The entity at iArcCount must be a DxfArc; CType throws if it is any other entity
                ' type.
                oDXFEnt = g_oDXFReader.Entities(iArcCount)
                cDXF_Arc3 = CType(oDXFEnt, DxfArc)
                Select Case oDXFEntTheta.EntityType
                    Case "ARC"
                        ' With a circular top, the start point on the hub arc is taken at dTheta
                        ' converted from degrees to radians.
                        cDXF_Pt1 = ArcCoord(cDXF_Arc3, dTheta * (Math.PI / 180.0#))
                    Case "ELLIPSE"
                        v = 0.0#

                        ' With an elliptical top, the angle is instead a share of the hub arc's
                        ' own angular span. Left-side types count from the arc's StartAngle and
                        ' right-side types from ninety degrees. Example: a right arc spanning π/2
                        ' to π with dTheta 135 gives π/2 + (π/2)·0.5 = 3π/4. A left arc spanning 0
                        ' to π/2 with dTheta 30 gives about 0.524. Any other dTheta leaves v at 0.
                        Select Case dTheta
                            Case 30
                                v = cDXF_Arc3.StartAngle + (cDXF_Arc3.EndAngle - cDXF_Arc3.StartAngle) * 0.3337
                            Case 45
                                v = cDXF_Arc3.StartAngle + (cDXF_Arc3.EndAngle - cDXF_Arc3.StartAngle) * 0.5
                            Case 60
                                v = cDXF_Arc3.StartAngle + (cDXF_Arc3.EndAngle - cDXF_Arc3.StartAngle) * 0.6667
                            Case 120
                                v = NinetyDegreesInRadians + (cDXF_Arc3.EndAngle - cDXF_Arc3.StartAngle) * 0.3337
                            Case 135
                                v = NinetyDegreesInRadians + (cDXF_Arc3.EndAngle - cDXF_Arc3.StartAngle) * 0.5
                            Case 150
                                v = NinetyDegreesInRadians + (cDXF_Arc3.EndAngle - cDXF_Arc3.StartAngle) * 0.6667
                        End Select

                        cDXF_Pt1 = ArcCoord(cDXF_Arc3, v)
                End Select

            End If

            cDXF_Pt2 = Nothing
            ' SHOULDER applies to the first spoke only. It ends the bar at the top of the opposite
            ' side line: the left line for right-side asymmetric, bar-door-four and single types,
            ' and the right line for their left counterparts. Other types leave cDXF_Pt2 as
            ' Nothing, so that spoke is not drawn.
            If patternString.IndexOf("SHOULDER", StringComparison.OrdinalIgnoreCase) > -1 AndAlso iArcline = 1 Then
                Select Case g_WinType
                    Case WindowTypes.tw_doorASYMBUBBLERT, WindowTypes.tw_BarDoorFOURTextend, WindowTypes.tw_doorSingleRTextend
                        cDXF_Pt2 = New DxfPoint(cDXF_RadGridLineL.End.X, cDXF_RadGridLineL.End.Y)
                    Case WindowTypes.tw_doorASYMBUBBLELT, WindowTypes.tw_BarDoorTHREETextend, WindowTypes.tw_doorSingleLTextend
                        cDXF_Pt2 = New DxfPoint(cDXF_RadGridLineR.End.X, cDXF_RadGridLineR.End.Y)
                End Select

            Else
                c2dT = New Point3D()
                ' dOffset becomes the radius of a guide arc spanning 0 to π, centred on the bottom
                ' corner. Its point at dTheta is the far end of a line from the spoke start, and
                ' the frame then clips that line.
                Select Case g_WinType
                    Case WindowTypes.tw_doorASYMBUBBLERT, WindowTypes.tw_BarDoorFOURTextend, WindowTypes.tw_doorHALFBUBBLERT, WindowTypes.tw_doorASYMBUBBLERTextend, WindowTypes.tw_doorSingleRTextend
                        dOffset = cDXF_RadGridLineR.End.Y
                        c2dT = New Point3D(cDXF_RadGridLineB.End.X, cDXF_RadGridLineB.End.Y, 0)
                    Case WindowTypes.tw_doorASYMBUBBLELT, WindowTypes.tw_BarDoorTHREETextend, WindowTypes.tw_doorHALFBUBBLELT, WindowTypes.tw_doorASYMBUBBLELTextend, WindowTypes.tw_doorSingleLTextend  'LEFT
                        dOffset = cDXF_RadGridLineL.End.Y
                        c2dT = New Point3D(cDXF_RadGridLineB.Start.X, cDXF_RadGridLineB.Start.Y, 0)
                    Case WindowTypes.tw_doorHALFBUBBLERTextend
                        ' Keeps the larger of the side line's top Y and the bottom line's End X as
                        ' the guide radius.
                        If (cDXF_RadGridLineR.End.Y > cDXF_RadGridLineB.End.X) Then
                            dOffset = cDXF_RadGridLineR.End.Y
                        Else
                            dOffset = cDXF_RadGridLineB.End.X
                        End If
                        c2dT = New Point3D(cDXF_RadGridLineB.End.X, cDXF_RadGridLineB.End.Y, 0)
                    Case WindowTypes.tw_doorHALFBUBBLELTextend
                        If (cDXF_RadGridLineL.End.Y > cDXF_RadGridLineB.End.X) Then
                            dOffset = cDXF_RadGridLineL.End.Y
                        Else
                            dOffset = cDXF_RadGridLineB.End.X
                        End If
                        c2dT = New Point3D(cDXF_RadGridLineB.Start.X, cDXF_RadGridLineB.Start.Y, 0)
                End Select

                cDXF_Arc2 = New DxfArc(c2dT, dOffset, 0, Math.PI)
                cDXF_Pt4 = ArcCoord(cDXF_Arc2, dTheta * (Math.PI / 180.0#))

                ' Pt1 must already be set at this point; on this path it comes either from the
                ' corner point or from the hub arc.
                c2dPanner = New Point2D(cDXF_Pt1.Position.X, cDXF_Pt1.Position.Y)

                cDXF_Line2 = New DxfLine(c2dPanner, New Point2D(cDXF_Pt4.Position.X, cDXF_Pt4.Position.Y))

                oDXFEnt3 = Nothing

                Select Case oDXFEntTheta.EntityType
                    Case "ARC"
                        ' Asymmetric and single types first intersect the opposite side line. When
                        ' that hit lies above the line's top end, the spoke is cut against the top
                        ' arc instead. Half-bubble and extended asymmetric types use the top arc
                        ' directly. Any other type gets no intersection, and so no bar.
                        Select Case g_WinType
                            Case WindowTypes.tw_doorASYMBUBBLERT, WindowTypes.tw_doorSingleRTextend
                                oDXFEnt3 = GetIntersectionOf2Lines(cDXF_Line2, cDXF_RadGridLineL)
                                If CType(oDXFEnt3, DxfPoint).Position.Y > cDXF_RadGridLineL.End.Y Then
                                    oDXFEnt3 = GetIntersectionOfArcAndLine(CType(oDXFEntTheta, DxfArc), cDXF_Line2)
                                End If
                            Case WindowTypes.tw_doorASYMBUBBLELT, WindowTypes.tw_doorSingleLTextend
                                oDXFEnt3 = GetIntersectionOf2Lines(cDXF_Line2, cDXF_RadGridLineR)
                                If CType(oDXFEnt3, DxfPoint).Position.Y > cDXF_RadGridLineR.End.Y Then
                                    oDXFEnt3 = GetIntersectionOfArcAndLine(CType(oDXFEntTheta, DxfArc), cDXF_Line2)
                                End If
                            Case WindowTypes.tw_doorHALFBUBBLERT, WindowTypes.tw_doorHALFBUBBLELT, WindowTypes.tw_doorASYMBUBBLERTextend, WindowTypes.tw_doorASYMBUBBLELTextend
                                oDXFEnt3 = GetIntersectionOfArcAndLine(CType(oDXFEntTheta, DxfArc), cDXF_Line2)
                        End Select
                        If Not oDXFEnt3 Is Nothing Then

                            ' The result may be a point or a line. For a line, right-side types
                            ' take its Start and left-side types its End.
                            If oDXFEnt3.EntityType.Equals("POINT") Then
                                cDXF_Pt2 = CType(oDXFEnt3, DxfPoint)
                            ElseIf oDXFEnt3.EntityType.Equals("LINE") Then
                                cDXF_Ln2 = CType(oDXFEnt3, DxfLine)
                                Select Case g_WinType
                                    Case WindowTypes.tw_doorHALFBUBBLERT, WindowTypes.tw_doorASYMBUBBLERT, WindowTypes.tw_doorASYMBUBBLERTextend, WindowTypes.tw_doorSingleRTextend
                                        cDXF_Pt2 = New DxfPoint(cDXF_Ln2.Start.X, cDXF_Ln2.Start.Y)
                                    Case WindowTypes.tw_doorHALFBUBBLELT, WindowTypes.tw_doorASYMBUBBLELT, WindowTypes.tw_doorASYMBUBBLELTextend, WindowTypes.tw_doorSingleLTextend
                                        cDXF_Pt2 = New DxfPoint(cDXF_Ln2.End.X, cDXF_Ln2.End.Y)
                                End Select

                            End If
                        End If
                    Case "ELLIPSE"
                        ' With an elliptical top, bar-door-four and bar-door-three apply the same
                        ' side-line-then-top rule against the ellipse. Extended half-bubble types
                        ' use the ellipse only, and every other type draws no bar.
                        Select Case g_WinType
                            Case WindowTypes.tw_BarDoorFOURTextend
                                oDXFEnt3 = GetIntersectionOf2Lines(cDXF_Line2, cDXF_RadGridLineL)
                                If CType(oDXFEnt3, DxfPoint).Position.Y > cDXF_RadGridLineL.End.Y Then
                                    oDXFEnt3 = GetIntersectionOfEllipseAndLine(CType(oDXFEntTheta, DxfEllipse), cDXF_Line2)
                                End If
                            Case WindowTypes.tw_BarDoorTHREETextend
                                oDXFEnt3 = GetIntersectionOf2Lines(cDXF_Line2, cDXF_RadGridLineR)
                                If CType(oDXFEnt3, DxfPoint).Position.Y > cDXF_RadGridLineR.End.Y Then
                                    oDXFEnt3 = GetIntersectionOfEllipseAndLine(CType(oDXFEntTheta, DxfEllipse), cDXF_Line2)
                                End If
                            Case WindowTypes.tw_doorHALFBUBBLERTextend, WindowTypes.tw_doorHALFBUBBLELTextend
                                oDXFEnt3 = GetIntersectionOfEllipseAndLine(CType(oDXFEntTheta, DxfEllipse), cDXF_Line2)
                        End Select
                        If Not oDXFEnt3 Is Nothing Then
                            If oDXFEnt3.EntityType.Equals("POINT") Then
                                cDXF_Pt2 = CType(oDXFEnt3, DxfPoint)
                            ElseIf oDXFEnt3.EntityType.Equals("LINE") Then
                                cDXF_Ln2 = CType(oDXFEnt3, DxfLine)
                                Select Case g_WinType
                                    Case WindowTypes.tw_doorHALFBUBBLERTextend, WindowTypes.tw_BarDoorFOURTextend
                                        cDXF_Pt2 = New DxfPoint(cDXF_Ln2.Start.X, cDXF_Ln2.Start.Y)
                                    Case WindowTypes.tw_doorHALFBUBBLELTextend, WindowTypes.tw_BarDoorTHREETextend
                                        cDXF_Pt2 = New DxfPoint(cDXF_Ln2.End.X, cDXF_Ln2.End.Y)
                                End Select
                            End If
                        End If
                End Select

            End If
            ' A bar is added only when both ends were found. Bar_Points turns the two ends into a
            ' 2×4 array, and column k is passed as the k-th coordinate pair, with row 0 first and
            ' row 1 second.
            If Not cDXF_Pt1 Is Nothing AndAlso Not cDXF_Pt2 Is Nothing Then
                aBar_Points = Bar_Points(cDXF_Pt1.Position.X, cDXF_Pt1.Position.Y, cDXF_Pt2.Position.X, cDXF_Pt2.Position.Y)
                g_cTGData.CreateBarsHVA(aBar_Points(0, 0), aBar_Points(1, 0), aBar_Points(0, 1), aBar_Points(1, 1), aBar_Points(0, 2), aBar_Points(1, 2), aBar_Points(0, 3), aBar_Points(1, 3), BarWorkTypes.bw_radial)
            End If
        Next
    End Sub
End Class
