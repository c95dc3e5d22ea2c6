Imports WW.Cad.Model.Entities

Partial Module modUtils

    ''' <summary>
    ''' Scans every entity in g_oDXFReader for the LINE nearest dAxisVal. For Horizontal and
    ''' Vertical it picks the nearest line of that orientation. For Offset it picks a sloped line
    ''' with an end at X = dAxisVal and an end at Y = dAxisVal2. The chosen line is normalized
    ''' through SetupLineValues and written back. The function returns the high or low end
    ''' coordinate of that line. With no match, it returns 0 and oLineEntity is left as passed.
    ''' </summary>
    Public Function FindClosestOutsideLine(dAxisVal As Double, eLineType As MidevioLineTypes, Optional dAxisVal2 As Double = 0.0, Optional ByRef oLineEntity As WW.Cad.Model.Entities.DxfLine = Nothing, Optional dTOL As Double = tol, Optional bReturnHigh As Boolean = True, Optional bReturnY As Boolean = True) As Double

        'USE dAxisVal2 if you want to find a non-standard offset line, or specify eLineType = Offset
        'You can request either high or low value (default = high)
        'the return values are based solely on the request for the high or low value of either X or Y
        'LineType Offset will determine if you want High/Low X or Y from the offset point.
        'LineType Offset with reverse parameters will NOT apply.  The Horizontal/Vertical IS important with Offset Line Types.
        'If you want the Offset Low Y return != dAxisVal IF AND ONLY IF the dAxisVal < dAxisVal2 then SWITCH the parameters or the return values:
        'DO NOT USE: FindClosestOutsideLine(512.78,eLineType.Offset, 247.56, oLine)   'LOW Y
        'just to get the low Y
        'oLine will have the positive offset from 512.78.  Use:
        'FindClosestOutsideLine(247.56,eLineType.Offset,512.78,oLine)
        'oLine will have the positive offset from 2xRadius 247.56
        '   **if you specify a non-offset LineType like Vertical or Horizontal, the LineTypes are always based solely on the range of their axis, negative or positive

        On Error GoTo ErrHandler

        Dim bLineFound As Boolean

        'UPGRADE_WARNING: The state of the object is being checked to determine if it is valid. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="FBD32ACB-63E2-403D-9A38-5031820857BD"'
        If oLineEntity Is Nothing Then
            bLineFound = False
        Else
            bLineFound = True
        End If

        dTOL = tol

        Dim dDiff As Double
        Dim dDiff2 As Double
        Dim x1, y1, x2, y2 As Double
        Dim oLine As WW.Cad.Model.Entities.DxfLine

        ' Only a strictly smaller distance replaces the current best, so the first of equally near
        ' lines wins. nLine stays −1 when no LINE qualifies.
        Dim dMinimum As Double = 999999999.0#
        Dim nLine As Integer = -1

        'UPGRADE_NOTE: Object oEntity may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Dim oEntity As WW.Cad.Model.Entities.DxfEntity
        For i = 0 To g_oDXFReader.Entities.Count - 1
            oEntity = g_oDXFReader.Entities(i)
            'UPGRADE_WARNING: Couldn't resolve default property of object oEntity.EntityType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            Select Case oEntity.EntityType
                Case "LINE"
                    'UPGRADE_WARNING: Couldn't resolve default property of object oEntity. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Dim oCurrentLine As WW.Cad.Model.Entities.DxfLine = oEntity

                    'if Horizontal Line is close to the same passed Y Value
                    If eLineType = MidevioLineTypes.Horizontal Then
                        ' A line counts as horizontal when its two Y values differ by no more than
                        ' tol (0.05).
                        If CompareEQ(oCurrentLine.Start.Y, oCurrentLine.End.Y, dTOL) Then
                            dDiff = System.Math.Abs(dAxisVal - oCurrentLine.Start.Y)
                            If dDiff < dMinimum Then
                                dMinimum = dDiff
                                'UPGRADE_WARNING: Couldn't resolve default property of object oEntity. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                nLine = i
                            End If
                        End If
                    End If

                    'if Vertical Line is close to the same passed X Value
                    If eLineType = MidevioLineTypes.Vertical Then
                        If CompareEQ(oCurrentLine.Start.X, oCurrentLine.End.X, dTOL) Then
                            dDiff = System.Math.Abs(dAxisVal - oCurrentLine.Start.X)
                            If dDiff < dMinimum Then
                                dMinimum = dDiff
                                'UPGRADE_WARNING: Couldn't resolve default property of object oEntity. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                nLine = i
                            End If
                        End If
                    End If

                    'UPGRADE_WARNING: Couldn't resolve default property of object eLineType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If eLineType = MidevioLineTypes.Offset Then
                        ' Offset considers only sloped lines. Lines that are vertical or
                        ' horizontal within tol are skipped.
                        If Not (CompareEQ(oCurrentLine.Start.X, oCurrentLine.End.X, dTOL) OrElse CompareEQ(oCurrentLine.Start.Y, oCurrentLine.End.Y, dTOL)) Then
                            'if sloped, the line must touch the passed Y value (dAxisVal2) and the passed X value (dAxisVal)
                            If Not ((CompareEQ(oCurrentLine.Start.Y, dAxisVal2, dTOL) _
                                    OrElse CompareEQ(oCurrentLine.End.Y, dAxisVal2, dTOL)) _
                                    AndAlso (CompareEQ(oCurrentLine.Start.X, dAxisVal, dTOL) _
                                    OrElse CompareEQ(oCurrentLine.End.X, dAxisVal, dTOL))) Then
                                ' The X match and the Y match may come from different ends of the
                                ' line.
                                Continue For
                            End If

                            'Get the Difference between the dAxisVal (Y-Offset or X-Offset from an offset Point) and the line's remaining X or Y point
                            If bReturnY Then
                                dDiff = System.Math.Abs(dAxisVal2 - oCurrentLine.Start.Y)
                                dDiff2 = System.Math.Abs(dAxisVal2 - oCurrentLine.End.Y)
                            Else
                                dDiff = System.Math.Abs(dAxisVal - oCurrentLine.Start.X)
                                dDiff2 = System.Math.Abs(dAxisVal - oCurrentLine.End.X)
                            End If
                            'NewPoint MAY ONLY BE INCONSISTENT IF YOU PASS A dAxisVal of eLineType = Offset and bReturnY = True WHEN BodyHigh < BodyWide
                            'just SWAP dDiff and dDiff2 to SWAP NewYStart and NewYEnd  in ReflectObjects
                            SwapValueM(dDiff, dDiff2)
                            If dDiff < dMinimum Then
                                dMinimum = dDiff
                                nLine = i
                            End If
                        End If
                    End If
            End Select
        Next

        If ValidPointer(nLine) Then
            oLine = GetLineEntity(nLine)
            'UPGRADE_WARNING: Couldn't resolve default property of object oLine.Start. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            x1 = oLine.Start.X
            'UPGRADE_WARNING: Couldn't resolve default property of object oLine.Start. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            y1 = oLine.Start.Y
            'UPGRADE_WARNING: Couldn't resolve default property of object oLine.End. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            x2 = oLine.End.X
            'UPGRADE_WARNING: Couldn't resolve default property of object oLine.End. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            y2 = oLine.End.Y
            ' x1..y2 are read back after this call and become the line's new Start and End, with Z
            ' set to 0.
            SetupLineValues(x1, y1, x2, y2)

            'UPGRADE_WARNING: Couldn't resolve default property of object oLine.Start. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            oLine.Start = New WW.Math.Point3D(x1, y1, 0)
            'UPGRADE_WARNING: Couldn't resolve default property of object oLine.End. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            oLine.End = New WW.Math.Point3D(x2, y2, 0)

            'UPGRADE_WARNING: Couldn't resolve default property of object oLineEntity. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            oLineEntity = oLine

            ' LineLen holds an end coordinate, not a length. Example: a horizontal line from (10,
            ' 50) to (90, 50) gives 90 for high and 10 for low. If eLineType is none of the three
            ' types, it stays 0.
            Dim LineLen As Double
            'UPGRADE_WARNING: Couldn't resolve default property of object eLineType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If eLineType = MidevioLineTypes.Horizontal Then
                If bReturnHigh Then
                    If x1 > x2 Then
                        LineLen = x1
                    Else
                        LineLen = x2
                    End If
                Else
                    If x1 > x2 Then
                        LineLen = x2
                    Else
                        LineLen = x1
                    End If
                End If
                'UPGRADE_WARNING: Couldn't resolve default property of object eLineType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ElseIf eLineType = MidevioLineTypes.Vertical Then
                If bReturnHigh Then
                    If y1 > y2 Then
                        LineLen = y1
                    Else
                        LineLen = y2
                    End If
                Else
                    If y1 > y2 Then
                        LineLen = y2
                    Else
                        LineLen = y1
                    End If
                End If
                'UPGRADE_WARNING: Couldn't resolve default property of object eLineType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ElseIf eLineType = MidevioLineTypes.Offset Then
                If bReturnY Then
                    If bReturnHigh Then
                        If y1 > y2 Then
                            LineLen = y1
                        Else
                            LineLen = y2
                        End If
                    Else
                        If y1 > y2 Then
                            LineLen = y2
                        Else
                            LineLen = y1
                        End If
                    End If
                Else
                    If bReturnHigh Then
                        If x1 > x2 Then
                            LineLen = x1
                        Else
                            LineLen = x2
                        End If
                    Else
                        If x1 > x2 Then
                            LineLen = x2
                        Else
                            LineLen = x1
                        End If
                    End If
                End If
            End If

            'UPGRADE_WARNING: Couldn't resolve default property of object FindClosestOutsideLine. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            FindClosestOutsideLine = LineLen

        End If
        ' This exit keeps the success path from falling into the error handler.
        Exit Function
ErrHandler:
        ' Resume re-runs the statement that raised the error.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modUtils.FindClosestOutsideLine(dAxisVal,eLineType,dAxisVal2,oLineEntity,dTOL,bReturnHigh,bReturnY)", New Object() {dAxisVal, eLineType, dAxisVal2, oLineEntity, dTOL, bReturnHigh, bReturnY}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Moves line end points that sat on the old arc onto the new arc, keeping the line vertical or
    ''' horizontal. It returns True only if some coordinate changed. A line on a different layer
    ''' from the arc is left alone and gives False.
    ''' </summary>
    Private Function AdjustLineToArc(oldArcEntity As DxfArc, newArcEntity As DxfArc, oldLineEntity As DxfLine, ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double) As Boolean

        On Error GoTo ErrHandler

        Dim newcenterX As Double = 0.0#
        Dim newcenterY As Double = 0.0#

        Dim newRadius As Double = 0.0#

        Dim waslinechanged As Boolean
        Dim x1start As Double = x1
        Dim y1start As Double = y1
        Dim x2start As Double = x2
        Dim y2start As Double = y2

        waslinechanged = False

        If (oldArcEntity.Layer.Name = oldLineEntity.Layer.Name) Then
            ' The vertical and horizontal tests use the passed x1..y2. The old-arc tests use the
            ' line entity's stored points, while the new-arc tests use the passed values.
            If CompareEQ(x1, x2, tol) Then 'line is vertical
                newcenterX = newArcEntity.Center.X
                newcenterY = newArcEntity.Center.Y

                If IsPartOfArc(oldArcEntity, oldLineEntity.Start.X, oldLineEntity.Start.Y) Then
                    If Not IsPartOfArc(newArcEntity, x1, y1) Then
                        newRadius = System.Math.Abs(newcenterX - x1)
                        ' When the line's X is at or beyond the new circle's X reach, the end
                        ' snaps to the center's Y. That point is the circle's left or right
                        ' extreme, and it keeps Sqrt off a negative argument, which would give
                        ' NaN.
                        If CompareLE(newArcEntity.Radius, newRadius, tol) Then
                            y1 = newcenterY
                        Else
                            If y1 > newcenterY Then
                                'we are on the top of the arc
                                y1 = newcenterY + System.Math.Sqrt((newArcEntity.Radius ^ 2) - (newRadius ^ 2))
                            Else 'we are on the bottom of the arc
                                y1 = newcenterY - System.Math.Sqrt((newArcEntity.Radius ^ 2) - (newRadius ^ 2))
                            End If
                        End If
                    End If
                End If
                If IsPartOfArc(oldArcEntity, oldLineEntity.End.X, oldLineEntity.End.Y) Then
                    If Not IsPartOfArc(newArcEntity, x2, y2) Then
                        newRadius = System.Math.Abs(newcenterX - x2)
                        If CompareLE(newArcEntity.Radius, newRadius, tol) Then
                            y2 = newcenterY
                        Else
                            If y2 > newcenterY Then
                                'we are on the top of the arc
                                y2 = newcenterY + System.Math.Sqrt((newArcEntity.Radius ^ 2) - (newRadius ^ 2))
                            Else 'we are on the bottom of the arc
                                y2 = newcenterY - System.Math.Sqrt((newArcEntity.Radius ^ 2) - (newRadius ^ 2))
                            End If
                        End If
                    End If
                End If
            ElseIf CompareEQ(y1, y2, tol) Then     'line is horizontal
                newcenterX = newArcEntity.Center.X
                newcenterY = newArcEntity.Center.Y
                If IsPartOfArc(oldArcEntity, oldLineEntity.Start.X, oldLineEntity.Start.Y) Then
                    If Not IsPartOfArc(newArcEntity, x1, y1) Then
                        newRadius = System.Math.Abs(newcenterY - y1)
                        ' The horizontal branch allows 0.5 here, not tol.
                        If CompareLE(newArcEntity.Radius, newRadius, 0.5) Then
                            x1 = newcenterX
                        Else
                            If x1 > newcenterX Then
                                'we are on the right side of the arc
                                x1 = newcenterX + System.Math.Sqrt((newArcEntity.Radius ^ 2) - (newRadius ^ 2))
                            Else 'we are on the left side of the arc
                                x1 = newcenterX - System.Math.Sqrt((newArcEntity.Radius ^ 2) - (newRadius ^ 2))
                            End If
                        End If
                    End If
                End If
                If IsPartOfArc(oldArcEntity, oldLineEntity.End.X, oldLineEntity.End.Y) Then
                    If Not IsPartOfArc(newArcEntity, x2, y2) Then
                        newRadius = System.Math.Abs(newcenterY - y2)
                        If CompareLE(newArcEntity.Radius, newRadius, 0.5) Then
                            x2 = newcenterX
                        Else
                            If x2 < newcenterX Then
                                'we are on the left side of the arc
                                x2 = newcenterX - System.Math.Sqrt((newArcEntity.Radius ^ 2) - (newRadius ^ 2))
                            Else 'we are on the right side of the arc
                                x2 = newcenterX + System.Math.Sqrt((newArcEntity.Radius ^ 2) - (newRadius ^ 2))
                            End If
                        End If
                    End If
                End If
            End If

            'if any of the x or y values were changed, the line came "in" as the new arc
            If ((x1start <> x1) OrElse (y1start <> y1) OrElse (x2start <> x2) OrElse (y2start <> y2)) Then
                waslinechanged = True
            End If
        End If

        Return waslinechanged
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modUtils.AdjustLineToArc(oldArcEntity,newArcEntity,oldLineEntity,x1,y1,x2,y2)", New Object() {oldArcEntity, newArcEntity, oldLineEntity, x1, y1, x2, y2}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Rebuilds an axis-aligned door ellipse after a stretch. oEntity is changed only on the
    ''' bUseOffset path. On that path the new center and radii come from the matching outer arc, and
    ''' the start and end parameters are recomputed from the repositioned end points.
    ''' </summary>
    Public Sub ResizeEllipse(oEntity As DxfEllipse, wAnchor() As Anchor, VertAnc() As Integer, HorzAnc() As Integer, vaOuterArcInfo As List(Of OuterArcInfo), bUseOffset As Boolean)

        On Error GoTo ErrHandler

        ' A Nothing or empty list forces the offset path off, so vaOuterArcInfo is never indexed
        ' when it is empty.
        If vaOuterArcInfo Is Nothing OrElse vaOuterArcInfo.Count = 0 Then bUseOffset = False

        Dim wCenterX, wCenterY As Double
        Dim ln As Double
        Dim wStartOffset As Double
        Dim nCt As Integer
        Dim oNewEllipseEntity As DxfEllipse

        wCenterX = oEntity.Center.X
        wCenterY = oEntity.Center.Y

        wStartOffset = oEntity.StartParameter
        ln = oEntity.EndParameter

        Dim dXR As Double = GetEllipseXRadiusEx(oEntity.MajorAxisEndPoint.X, oEntity.MajorAxisEndPoint.Y, oEntity.MinorToMajorRatio)
        Dim dYR As Double = GetEllipseYRadiusEx(oEntity.MajorAxisEndPoint.X, oEntity.MajorAxisEndPoint.Y, oEntity.MinorToMajorRatio)

        wStartOffset = wStartOffset  'Don't need to rotate, doors have no TorsionAngle, ellipses
        ln = ln

        ' An end point is the center plus (dXR·cos t, dYR·sin t). Example: center (100, 50), dXR
        ' 40, dYR 20 and t = π/2 give (100, 70).
        Dim dX1 As Double = wCenterX + dXR * System.Math.Cos(wStartOffset)
        Dim dY1 As Double = wCenterY + dYR * System.Math.Sin(wStartOffset)
        Dim dX2 As Double = wCenterX + dXR * System.Math.Cos(ln)
        Dim dY2 As Double = wCenterY + dYR * System.Math.Sin(ln)

        RepositionX(VertAnc, wAnchor, dX1, bUseOffset)
        RepositionX(VertAnc, wAnchor, dX2, bUseOffset)
        RepositionY(HorzAnc, wAnchor, dY1, bUseOffset)
        RepositionY(HorzAnc, wAnchor, dY2, bUseOffset)
        ' The two end points are ordered so the one with the larger X becomes the start. X and Y
        ' are swapped together so each point keeps its own pair.
        If dX2 > dX1 Then
            SwapValue(dX2, dX1)
            SwapValue(dY2, dY1)
        End If

        ' Values within 0.05 of zero are snapped to exactly 0 before the 3-decimal rounding below.
        If CompareEQ(0.0#, dX1, tol) Then dX1 = 0.0#
        If CompareEQ(0.0#, dX2, tol) Then dX2 = 0.0#
        If CompareEQ(0.0#, dY1, tol) Then dY1 = 0.0#
        If CompareEQ(0.0#, dY2, tol) Then dY2 = 0.0#

        Dim dStartX As Double = RndDbl(dX1, 3)
        Dim dStartY As Double = RndDbl(dY1, 3)
        Dim dEndX As Double = RndDbl(dX2, 3)
        Dim dEndY As Double = RndDbl(dY2, 3)
        Dim dRadius As Double = Double.MinValue
        If bUseOffset Then
            For nCt = 0 To vaOuterArcInfo.Count - 1
                If CompareEQ(wCenterX, vaOuterArcInfo(nCt).CenterX, 1.0) AndAlso CompareEQ(wCenterY, vaOuterArcInfo(nCt).CenterY, 1.0) Then
                    ' The radial gap between the outer arc and this ellipse is kept across the
                    ' resize. Example: OldRadius 500 and dXR 460 give a gap of 40, so a NewRadius
                    ' of 600 makes the new dXR 560.
                    dRadius = vaOuterArcInfo(nCt).OldRadius - dXR
                    Exit For
                End If
            Next nCt

            ' When no outer arc's center lies within 1.0 of this ellipse's center, the first entry
            ' supplies the new center and radii.
            If nCt >= vaOuterArcInfo.Count Then
                nCt = 0
                dRadius = 0
            End If
            dXR = vaOuterArcInfo(nCt).NewRadius - dRadius
            ' The same gap taken from the X radius is also taken off the outer arc's new Y radius.
            dYR = vaOuterArcInfo(nCt).NewYRadius - dRadius
            wCenterX = vaOuterArcInfo(nCt).NewCenterX
            wCenterY = vaOuterArcInfo(nCt).NewCenterY

            ' Ends whose Y values are within tol are made equal, so a flat chord stays flat when
            ' the angles are computed.
            If CompareEQ(dStartY, dEndY, tol) Then dEndY = dStartY
            ' A start point straight above the center gets π/2, straight below it 3π/2. One level
            ' with the center gets π on the left and 0 on the right. These cases avoid dividing by a
            ' zero X difference below.
            If CompareEQ(dStartX, wCenterX, tol) Then
                If dStartY < wCenterY Then
                    wStartOffset = 3 * System.Math.PI / 2
                Else
                    wStartOffset = NinetyDegreesInRadians
                End If
            ElseIf CompareEQ(dStartY, wCenterY, tol) Then
                If dStartX < wCenterX Then
                    wStartOffset = System.Math.PI
                Else
                    wStartOffset = 0.0#
                End If
            Else
                wStartOffset = System.Math.Abs(dStartY - wCenterY) / System.Math.Abs(dStartX - wCenterX)
                ' For a point (rx·cos t, ry·sin t) about the center, tan t = (dy/ry)/(dx/rx), so
                ' the parametric angle is atan(|dy|/|dx| · dXR/dYR). Example: dXR 40, dYR 20, dx
                ' 20, dy 17.32 gives atan(0.866 · 2) = 60°, and 40·cos 60° = 20, 20·sin 60° =
                ' 17.32.
                wStartOffset = System.Math.Atan(wStartOffset * (dXR / dYR))
                wStartOffset = AdjustAngleToQuadrant(wCenterX, wCenterY, dStartX, dStartY, wStartOffset, AngleMeasurement.amRadians)
            End If

            If CompareEQ(dEndX, wCenterX, tol) Then
                If dEndY < wCenterY Then
                    ln = 3 * System.Math.PI / 2
                Else
                    ln = NinetyDegreesInRadians
                End If
            ElseIf CompareEQ(dEndY, wCenterY, tol) Then
                If dEndX < wCenterX Then
                    ln = System.Math.PI
                Else
                    ln = 0.0#
                End If
            Else
                ln = System.Math.Abs(dEndY - wCenterY) / System.Math.Abs(dEndX - wCenterX)
                ln = System.Math.Atan(ln * (dXR / dYR))
                ln = AdjustAngleToQuadrant(wCenterX, wCenterY, dEndX, dEndY, ln, AngleMeasurement.amRadians)
            End If

            ' Start and end angles equal within tol are treated as a closed ellipse, 0 to 2π, not
            ' an empty sweep.
            If CompareEQ(wStartOffset, ln, tol) Then
                wStartOffset = 0.0#
                ln = 2 * System.Math.PI
            End If

            oNewEllipseEntity = New DxfEllipse
            oNewEllipseEntity.Center = New WW.Math.Point3D(wCenterX, wCenterY, 0.0#)
            ' DXF parameters are measured from the major axis. When Y is the longer radius, the
            ' major axis points along +Y, so π/2 is subtracted to keep the same end points.
            ' Example: the top point, t = π/2, becomes parameter 0. The ratio is always at most 1
            ' here.
            If dXR > dYR Then
                oNewEllipseEntity.MajorAxisEndPoint = New WW.Math.Vector3D(dXR, 0.0#, 0.0#)
                oNewEllipseEntity.MinorToMajorRatio = RndDbl(dYR / dXR, 6)
                oNewEllipseEntity.StartParameter = RndDbl(wStartOffset, 6)
                oNewEllipseEntity.EndParameter = RndDbl(ln, 6)
            Else
                oNewEllipseEntity.MajorAxisEndPoint = New WW.Math.Vector3D(0.0#, dYR, 0.0#)
                oNewEllipseEntity.MinorToMajorRatio = RndDbl(dXR / dYR, 6)
                oNewEllipseEntity.StartParameter = RndDbl(wStartOffset - NinetyDegreesInRadians, 6)
                oNewEllipseEntity.EndParameter = RndDbl(ln - NinetyDegreesInRadians, 6)
            End If
        Else
            oNewEllipseEntity = Nothing
        End If

        If Not oNewEllipseEntity Is Nothing Then
            ' The properties are copied onto oEntity rather than replacing it, so every holder of
            ' this oEntity reference sees the new shape. The temporary ellipse is then disposed.
            oEntity.Center = oNewEllipseEntity.Center
            oEntity.MajorAxisEndPoint = oNewEllipseEntity.MajorAxisEndPoint
            oEntity.MinorToMajorRatio = oNewEllipseEntity.MinorToMajorRatio
            oEntity.StartParameter = oNewEllipseEntity.StartParameter
            oEntity.EndParameter = oNewEllipseEntity.EndParameter

            oNewEllipseEntity.Dispose()
            oNewEllipseEntity = Nothing
        End If

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modUtils.ResizeEllipse(oEntity,wAnchor,VertAnc,HorzAnc,vaOuterArcInfo,bUseOffset)", New Object() {oEntity, wAnchor, VertAnc, HorzAnc, vaOuterArcInfo, bUseOffset}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Returns the ellipse whose computed end points fit the given bounds, or Nothing. With
    ''' bExactMatch and not bBaseOnX, both end Ys must each sit on dLowY or dHighY, and the widest X
    ''' radius wins. With bBaseOnX, both end Xs must sit on dLowX or dHighX, and the largest Y
    ''' radius wins. Without bExactMatch, both ends must lie inside the box, and the widest X radius
    ''' wins. nEntIndex is set only when an ellipse is chosen.
    ''' </summary>
    Public Function FindOutsideEllipse(dLowX As Double, dHighX As Double, Optional ByRef nEntIndex As Integer = 0, Optional dLowY As Double = -99999999.99999, Optional dHighY As Double = 99999999.99999, Optional bBaseOnX As Boolean = True, Optional bExactMatch As Boolean = True) As DxfEllipse

        'Finds the reference ellipse for comparing a resize operation
        'If you pass bBaseOnX = True, then the high and low X parameters are returned
        'If you pass bBaseOnX = False, then the high and low Y parameters are returned
        'If you do not specify ByRef nEntIndex, then you can return just the first ellipse, otherwise it will find the widest ellipse
        On Error GoTo ErrHandler

        Dim dXRadius, dYRadius As Double

        'UPGRADE_NOTE: Object oEntity may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Dim oEntity As WW.Cad.Model.Entities.DxfEntity
        Dim oCurrentEllipse As WW.Cad.Model.Entities.DxfEllipse
        Dim oEllipse As DxfEllipse = Nothing
        ' dLongestDiff starts at 0, so an ellipse with a zero radius is never chosen. On equal
        ' radii, the first one found is kept.
        Dim cux, cuy, sx, sy, ex, ey, sa, ea, dLongestDiff As Double

        For i = 0 To g_oDXFReader.Entities.Count - 1
            oEntity = g_oDXFReader.Entities(i)
            'UPGRADE_WARNING: Couldn't resolve default property of object oEntity.EntityType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            Select Case oEntity.EntityType
                Case "ELLIPSE"
                    'UPGRADE_WARNING: Couldn't resolve default property of object oEntity. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    oCurrentEllipse = oEntity
                    cux = oCurrentEllipse.Center.X
                    cuy = oCurrentEllipse.Center.Y
                    sa = oCurrentEllipse.StartParameter
                    ea = oCurrentEllipse.EndParameter
                    dXRadius = GetEllipseXRadius(oCurrentEllipse)
                    dYRadius = GetEllipseYRadius(oCurrentEllipse)
                    ' The end points assume an axis-aligned ellipse: center plus radius times cos
                    ' or sin of the parameter.
                    sx = cux + (System.Math.Cos(sa) * dXRadius)
                    sy = cuy + (System.Math.Sin(sa) * dYRadius)
                    ex = cux + (System.Math.Cos(ea) * dXRadius)
                    ey = cuy + (System.Math.Sin(ea) * dYRadius)

                    'if compare has already happened at bBaseOnX, then don't do it again
                    If bExactMatch Then
                        If Not bBaseOnX Then
                            'if beginning of ellipse Start Y or End Y is >= dLowY And the Y is <= dHighY
                            If (CompareEQ(sy, dLowY, tol) OrElse CompareEQ(sy, dHighY, tol)) AndAlso (CompareEQ(ey, dLowY, tol) OrElse CompareEQ(ey, dHighY, tol)) Then
                                'if beginning of ellipse Start X and End X is => dLowX and the X is <= dHigh X
                                If CompareGE(sx, dLowX, tol) AndAlso CompareGE(ex, dLowX, tol) AndAlso CompareLE(sx, dHighX, tol) AndAlso CompareLE(ex, dHighX, tol) Then
                                    'y will always be diff 0, so we're keeping the max xRadius// wider.
                                    If dXRadius > dLongestDiff Then
                                        oEllipse = oCurrentEllipse
                                        nEntIndex = i
                                        dLongestDiff = dXRadius
                                    End If
                                End If
                            End If
                        Else
                            If CompareEQ(sx, dLowX, tol) OrElse CompareEQ(sx, dHighX, tol) Then
                                If CompareEQ(ex, dLowX, tol) OrElse CompareEQ(ex, dHighX, tol) Then
                                    If CompareGE(sy, dLowY, tol) AndAlso CompareGE(ey, dLowY, tol) AndAlso CompareLE(sy, dHighY, tol) AndAlso CompareLE(ey, dHighY, tol) Then
                                        If dYRadius > dLongestDiff Then
                                            oEllipse = oCurrentEllipse
                                            nEntIndex = i
                                            dLongestDiff = dYRadius
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                        If (CompareGE(sx, dLowX, tol) AndAlso CompareGE(ex, dLowX, tol) AndAlso CompareLE(sx, dHighX, tol) AndAlso CompareLE(ex, dHighX, tol)) AndAlso (CompareGE(sy, dLowY, tol) AndAlso CompareGE(ey, dLowY, tol) AndAlso CompareLE(sy, dHighY, tol) AndAlso CompareLE(ey, dHighY, tol)) Then
                            If dXRadius > dLongestDiff Then
                                oEllipse = oCurrentEllipse
                                nEntIndex = i
                                dLongestDiff = dXRadius
                            End If
                        End If
                    End If
            End Select
            oEntity = Nothing
        Next

        'UPGRADE_WARNING: Couldn't resolve default property of object FindOutsideEllipse. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Return oEllipse
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modUtils.FindOutsideEllipse(dLowX,dHighX,nEntIndex,dLowY,dHighY,bBaseOnX,bExactMatch)", New Object() {dLowX, dHighX, nEntIndex, dLowY, dHighY, bBaseOnX, bExactMatch}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        ' After an error, the best ellipse found so far is returned, or Nothing.
        Return oEllipse
    End Function

    ''' <summary>
    ''' The ellipse counterpart of AdjustLineToArc, without the layer check. An end on the old
    ''' ellipse but off the new one is moved along the line's fixed axis onto the new ellipse.
    ''' Sloped lines are left unchanged.
    ''' </summary>
    Private Sub AdjustLineToEllipse(oOldEllipseEntity As DxfEllipse, oNewEllipseEntity As DxfEllipse, oOldLineEntity As DxfLine, ByRef dX1 As Double, ByRef dY1 As Double, ByRef dX2 As Double, ByRef dY2 As Double)

        On Error GoTo ErrHandler

        Dim dNewCenterX As Double = oNewEllipseEntity.Center.X
        Dim dNewCenterY As Double = oNewEllipseEntity.Center.Y

        If CompareEQ(dX1, dX2, tol) Then 'line is vertical
            If IsPartOfEllipse(oOldEllipseEntity, oOldLineEntity.Start.X, oOldLineEntity.Start.Y) Then
                If Not IsPartOfEllipse(oNewEllipseEntity, dX1, dY1) Then
                    ' Within 0.5, an end level with the center counts as the upper half. In the
                    ' horizontal branch, an end in line with the center counts as the right side.
                    If CompareGE(dY1, dNewCenterY, 0.5) Then
                        dY1 = modMathUtils.EllipseYPointEx(oNewEllipseEntity, dX1, True, -1)
                    Else
                        dY1 = modMathUtils.EllipseYPointEx(oNewEllipseEntity, dX1, False, -1)
                    End If
                End If
            End If
            If IsPartOfEllipse(oOldEllipseEntity, oOldLineEntity.End.X, oOldLineEntity.End.Y) Then
                If Not IsPartOfEllipse(oNewEllipseEntity, dX2, dY2) Then
                    If CompareGE(dY2, dNewCenterY, 0.5) Then
                        dY2 = modMathUtils.EllipseYPointEx(oNewEllipseEntity, dX2, True, -1)
                    Else
                        dY2 = modMathUtils.EllipseYPointEx(oNewEllipseEntity, dX2, False, -1)
                    End If
                End If
            End If
        ElseIf CompareEQ(dY1, dY2, tol) Then 'line is horizontal
            If IsPartOfEllipse(oOldEllipseEntity, oOldLineEntity.Start.X, oOldLineEntity.Start.Y) Then
                If Not IsPartOfEllipse(oNewEllipseEntity, dX1, dY1) Then
                    If CompareGE(dX1, dNewCenterX, 0.5) Then
                        dX1 = modMathUtils.EllipseXPointEx(oNewEllipseEntity, dY1, True, -1)
                    Else
                        dX1 = modMathUtils.EllipseXPointEx(oNewEllipseEntity, dY1, False, -1)
                    End If
                End If
            End If
            If IsPartOfEllipse(oOldEllipseEntity, oOldLineEntity.End.X, oOldLineEntity.End.Y) Then
                If Not IsPartOfEllipse(oNewEllipseEntity, dX2, dY2) Then
                    If CompareGE(dX2, dNewCenterX, 0.5) Then
                        dX2 = modMathUtils.EllipseXPointEx(oNewEllipseEntity, dY2, True, -1)
                    Else
                        dX2 = modMathUtils.EllipseXPointEx(oNewEllipseEntity, dY2, False, -1)
                    End If
                End If
            End If
        End If

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("modUtils.AdjustLineToEllipse(oOldEllipseEntity,oNewEllipseEntity,oOldLineEntity,dX1,dY1,dX2,dY2)", New Object() {oOldEllipseEntity, oNewEllipseEntity, oOldLineEntity, dX1, dY1, dX2, dY2}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub


End Module
