' Draws the evenly spaced radial bars of a half-round grid whose top header is an arc, reading the
' four header entity indices from the first DLO record. Bars fan out across the half circle from a
' centre point, or from a small solid hub arc when the pattern asks for one. Each ray is clipped
' against the top arc, falling back to the side lines, and the clipped result picks the bar's
' outer end. Each bar is then emitted through g_cTGData as a centre-chopped bar.
Imports WW.Cad.Model.Entities
Imports WW.Math

Imports EltaVex.QuickQuote.Interfaces.BLDraw


Partial Friend Class clsBus_BarRules

    Private Enum ExtendedGridTypes
        SunburstEx = 0
        Renaissance = 1
    End Enum

#Disable Warning IDE0051 ' Remove unused private members
    ''' <summary>
    ''' Expects g_DLOData(0) to hold valid left, right, top and bottom header indices, and the
    ''' pattern to end in a single digit after its last colon.
    ''' </summary>
    Private Sub CanadianExtendedHalfRoundRadiusGrids(ByVal patternString As String)

        Dim dblX1 As Double
        Dim dxfArcBar As DxfArc
        Dim dxfEntBarPos As DxfEntity
        Dim t As Integer
        Dim dxfLineHeader As DxfLine
        Dim dxfPtCenter As DxfPoint
        Dim ptCenterCir As Point3D
        Dim dblRadius As Double, blnShoulder As Boolean
        Dim k As Integer
        Dim dxfLineStud1 As DxfLine
        Dim dxfLineStud2 As DxfLine
        Dim pt2File As New Point2D
        Dim pt2File2 As New Point2D
        Dim dblHalfBase As Double = 0
        Dim lngJoin As Integer = 0
        Dim z As Integer = 0
        Dim dblBarRad As Double = g_dCurrentBarSize / 2
        Dim headerLoc As Integer = 0        'Index of Header Array
        Dim x As Integer = 0
        Dim dblBarCount As Double
        Dim dblSections As Double
        Dim dblHalfBaseOfArc As Double
        Dim dblBaseOfArc As Double
        Dim dblEndOfCut As Double
        Dim dxfLineStud As DxfLine
        Dim dblAngleStart As Double
        Dim dblTestAngle As Double
        Dim dxfArcFrame As DxfArc
        Dim entFrame As DxfEntity
        Dim lngArc As Integer = 0
        Dim y As Integer = 0
        Dim dxfPointBar As DxfPoint
        Dim dblOffset As Double
        Dim dblLengthY As Double
        Dim dblStudAngle As Double
        Dim dblAngle As Double
        Dim entPoint As DxfEntity
        Dim dxfArcBarPt As DxfPoint
        Dim dxfArcFramePt As DxfPoint
        Dim dxfPointTemp As DxfPoint
        Dim dxfLineTemp As DxfLine
        Dim dxfLineInter As DxfLine
        Dim tmpArray(,) As Double
        Dim DLO As clsDat_DLO

        'Assign values to entities
        DLO = g_DLOData(0)
        'Header Member Values
        headerLoc = DLO.ptr_Left
        x = DLO.ptr_Right 'Right header Location
        lngArc = DLO.ptr_Top    'Vertical Header Location
        y = DLO.ptr_Bottom   'Bottom Header Location
        DLO = Nothing

        'Assign entities based on values
        dxfLineStud1 = GetLineEntity(headerLoc)
        dxfLineStud2 = GetLineEntity(x)
        'Top Header is an arc
        entFrame = Nothing
        'Bottom Header piece
        dxfLineHeader = GetLineEntity(y)
        ' X midpoint of the bottom header, used as the centre of both the hub and the frame arc.
        dblHalfBase = (dxfLineHeader.Start.X + dxfLineHeader.End.X) * 0.5

        ' The hub check is case-insensitive, so "solidhub" also matches.
        If patternString.IndexOf("SOLIDHUB", System.StringComparison.OrdinalIgnoreCase) > -1 Then

            Select Case g_WinType

                Case WindowTypes.Feather_Hatch
                    ' Hub endpoints sit 3 units either side of the base midpoint, matching the
                    ' radius 3 passed to CreateArc below, so the hub is a 6-unit-wide half circle.
                    pt2File = New Point2D(dblHalfBase - 3, dxfLineHeader.Start.Y)
                    pt2File2 = New Point2D(dblHalfBase + 3, dxfLineHeader.Start.Y)

            End Select

            lngJoin = g_cTGData.CreateArc _
            (pt2File.X, pt2File.Y, pt2File2.X, pt2File2.Y, 3, False, True, False)

            ' The hatch fills the hub arc just created, using its index lngJoin.
            g_cTGData.CreateSolidArcHubHatch(lngJoin, pt2File.X, pt2File.Y, pt2File2.X, pt2File2.Y)

        End If

        k = 0
        dblOffset = 0.0
        dblRadius = 0.0
        dblLengthY = 0.0

        'Gets center line for grid
        If (k = 0) Then
            ' k is always 0 here, so the hub arc is lngJoin, which stays 0 without SOLIDHUB.
            k = lngJoin
        End If

        dblBarCount = 0
        dblSections = 0
        dxfEntBarPos = Nothing
        t = 0
        dblX1 = 0
        dxfArcBarPt = Nothing
        blnShoulder = Not (patternString.IndexOf("shoulder", System.StringComparison.OrdinalIgnoreCase) = -1)
        dblTestAngle = 0
        'Get amount of arcs
        'Collects last character of pattern (the number of arcs or bars) and converts to number
        dblBarCount = CDbl(patternString.Chars(patternString.LastIndexOf(":"c) + 1).ToString())
        dblSections = dblBarCount + 1
        dblHalfBaseOfArc = Math.PI

        ' With n bars the half circle is cut into n+1 equal wedges. For 4 bars the step is PI/5
        ' (36 degrees), giving bars at 36, 72, 108 and 144 degrees.
        dblBaseOfArc = dblHalfBaseOfArc / dblSections
        dblAngleStart = dblBaseOfArc

        dblEndOfCut = Math.PI - dblBaseOfArc
        If blnShoulder Then
            Dim dblStud1Angle As Double = 0.0
            ' Shoulder mode narrows the sweep so the outermost bars meet the side headers.
            ' Example: half base 10 and right line end Y 20 give Asin(0.5) = 30 degrees, so the
            ' bars start at 60 degrees.
            If dxfLineStud2.End.Y > dblHalfBase Then
                dblStud1Angle = dblHalfBase / dxfLineStud2.End.Y
                dblStudAngle = Math.Asin(dblStud1Angle)
                dblAngleStart = modBLDGlobals.NinetyDegreesInRadians - dblStudAngle
            Else
                dblStud1Angle = dxfLineStud2.End.Y / dblHalfBase
                dblStudAngle = Math.Sin(dblStud1Angle)
            End If

            dblEndOfCut = Math.PI - dblAngleStart
            dblHalfBaseOfArc = dblEndOfCut - dblAngleStart

            ' Dividing by sections-2, that is n-1, places n bars from dblAngleStart to dblEndOfCut
            ' inclusive. For 3 bars from 60 to 120 degrees the step is 30 degrees.
            dblBaseOfArc = dblHalfBaseOfArc / (dblSections - 2)
        End If
        '------------------

        If k = 0 Then
            ' Without a hub the bars start at the centre of the bottom header.
            dxfArcBar = New DxfArc(New Point3D(dblHalfBase, dxfLineHeader.End.Y, 0), 0, 0, Math.PI)
        Else
            ' With a hub, bars start on the hub arc's rim rather than at its centre.
            dxfEntBarPos = g_oDXFReader.Entities(k)
            dxfArcBar = CType(dxfEntBarPos, DxfArc)
        End If
        dxfPointBar = Nothing
        ptCenterCir = Nothing

        dblRadius = GetArcEntity(lngArc).Radius

        ' The frame arc shares the hub's centre but takes its radius from the top header arc, so
        ' each ray points at the header along the same angle.
        ptCenterCir = New Point3D(dblHalfBase, dxfLineHeader.End.Y, 0)

        dxfArcFrame = New DxfArc(ptCenterCir, dblRadius, 0, Math.PI)


        ' The tiny tolerance keeps the last bar at dblEndOfCut from being lost to rounding in the
        ' repeated step additions.
        For dblAngle = dblAngleStart To dblEndOfCut + 0.000001 Step dblBaseOfArc

            dxfArcBarPt = ArcCoord(dxfArcBar, dblAngle)

            dxfArcFramePt = ArcCoord(dxfArcFrame, dblAngle)

            pt2File = New Point2D(dxfArcBarPt.Position.X, dxfArcBarPt.Position.Y)
            pt2File2 = New Point2D(dxfArcFramePt.Position.X, dxfArcFramePt.Position.Y)
            ' The ray runs from the inner point out to the frame radius. It is used only to find
            ' where the bar meets the real header geometry.
            dxfLineStud = New DxfLine(pt2File, pt2File2)

            entPoint = Nothing
            dxfPointBar = Nothing

            'Get intersection of arc and line
            entFrame = GetArcEntity(lngArc)
            ' The top header entity is fetched again on every pass and clipped against the ray.
            entPoint = GetIntersectionOfArcAndLine(CType(entFrame, DxfArc), dxfLineStud)

            dxfPtCenter = New DxfPoint
            If entPoint Is Nothing Then
                'Use the left side line instead
                entPoint = GetIntersectionOf2Lines(dxfLineStud, dxfLineStud1)
                dxfPtCenter = CType(entPoint, DxfPoint)
            End If

            ' dxfPtCenter is only replaced when the left-line fallback ran. A hit below Y=0 there
            ' means the ray crosses on the other side, so the right line is used instead.
            If dxfPtCenter.Position.Y < 0 Then
                entPoint = GetIntersectionOf2Lines(dxfLineStud, dxfLineStud2)
            End If

            'KICK OUT IF NO POINT WAS FOUND - not likely
            If Not entPoint Is Nothing Then

                'now pull the end point out of that
                If blnShoulder Then
                    'Use top two lines for calculations
                    If entPoint.EntityType.Equals("LINE") Then
                        dxfLineTemp = CType(entPoint, DxfLine)
                    Else
                        dxfPointTemp = CType(entPoint, DxfPoint)
                        ' A point hit is turned into a line from the origin to that point, so its
                        ' End is the hit itself.
                        pt2File = New Point2D(0, 0)
                        pt2File2 = New Point2D(dxfPointTemp.Position.X, dxfPointTemp.Position.Y)
                        dxfLineTemp = New DxfLine(pt2File, pt2File2)

                    End If
                    Select Case g_WinType

                        Case WindowTypes.Feather_Hatch

                            ' 1.58 rad is just past 90 degrees, so this branch handles bars on the
                            ' left half of the arch.
                            If dblAngle > 1.58 Then

                                ' The final bar snaps to the end of the left side line so it
                                ' closes against the shoulder exactly.
                                If CompareEQ(dblAngle, dblEndOfCut, 0.0000001) Then

                                    dxfPointBar = New DxfPoint(dxfLineStud1.End.X, dxfLineStud1.End.Y)

                                Else

                                    dxfPointBar = New DxfPoint(dxfLineTemp.Start.X, dxfLineTemp.Start.Y)

                                End If

                            ElseIf dblAngle = dblAngleStart Then

                                ' Exact equality holds only on the first pass, because dblAngle
                                ' starts at dblAngleStart. That first bar snaps to the end of the
                                ' right side line.
                                dxfPointBar = New DxfPoint(dxfLineStud2.End.X, dxfLineStud2.End.Y)

                            Else
                                dxfPointBar = New DxfPoint(dxfLineTemp.End.X, dxfLineTemp.End.Y)

                            End If
                    End Select

                Else

                    If entPoint.EntityType.Equals("POINT") Then
                        dxfPointBar = CType(entPoint, DxfPoint)

                    ElseIf entPoint.EntityType.Equals("LINE") Then

                        dxfLineInter = CType(entPoint, DxfLine)

                        Select Case g_WinType

                            Case WindowTypes.Feather_Hatch
                                If dblAngle > 1.58 Then

                                    If CompareEQ(dblAngle, dblEndOfCut, 0.0000001) Then
                                        dxfPointBar = New DxfPoint(dxfLineStud1.End.X, dxfLineStud1.End.Y)
                                    Else
                                        dxfPointBar = New DxfPoint(dxfLineInter.Start.X, dxfLineInter.Start.Y)
                                    End If

                                ElseIf (dblAngle = dblAngleStart) AndAlso dblBarCount <> 1 Then
                                    ' The right-line snap is skipped for a single bar, which
                                    ' instead takes the intersection's End.
                                    dxfPointBar = New DxfPoint(dxfLineStud2.End.X, dxfLineStud2.End.Y)
                                Else
                                    dxfPointBar = New DxfPoint(dxfLineInter.End.X, dxfLineInter.End.Y)

                                End If

                        End Select

                    End If

                End If

            End If

            ' An angle whose intersection produced no outer point draws nothing.
            If dxfArcBarPt IsNot Nothing AndAlso dxfPointBar IsNot Nothing Then

                tmpArray = Bar_Points(dxfArcBarPt.Position.X, dxfArcBarPt.Position.Y, dxfPointBar.Position.X, dxfPointBar.Position.Y)

                ' The four corners returned by Bar_Points are passed as x,y pairs, column by
                ' column.
                g_cTGData.CreateBarsHVA(tmpArray(0, 0), tmpArray(1, 0), tmpArray(0, 1), tmpArray(1, 1), tmpArray(0, 2), tmpArray(1, 2), tmpArray(0, 3), tmpArray(1, 3), BarWorkTypes.CenterChop)

            End If

        Next dblAngle

    End Sub
#Enable Warning IDE0051 ' Remove unused private members


End Class
