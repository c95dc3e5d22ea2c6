' Resizes the drawing loaded in g_oDXFReader to new dimensions by mapping each coordinate through
' anchors, each of which pairs an old reference point (RefX, RefY) with its new place (NewRefX,
' NewRefY). ResizeAll takes copies of the arcs, ellipses, lines and circles first, then resizes
' the entities type by type, circles first and lines last. It then places text and writes new
' header extents from anchors(0) and anchors(1). RepositionX and RepositionY do the per-ordinate
' mapping: they find the tightest pair of anchors that brackets the value and either interpolate
' linearly or, in offset mode, shift it by the nearer anchor's move. ResizeArc sends an arc's
' endpoints through those two methods and rebuilds the arc. It uses three points, or, when outer
' arc data is given, a new center and a radius kept at the same inset from its outer arc.
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Partial Module modUtils

    ''' <summary>
    ''' The result is 1 on both the normal path and the error path. anchors needs at least two
    ''' entries, because anchors(0) and anchors(1) supply the new minimum and maximum extents
    ''' written to the header at the end.
    ''' </summary>
    Public Function ResizeAll(anchors() As Anchor, vertAnc() As Integer, horzAnc() As Integer, Optional ByVal outerArcInfoList As List(Of OuterArcInfo) = Nothing, Optional ByVal useOffset As Boolean = False) As Integer
        On Error GoTo cleanup

        'anchors      = anchors. Relationship between old and new X and Y co-ordinates
        'vertAnc      = array with the index of the row for each anchor vertices
        'horzAnc      = array with the index of the column for each anchor vertices
        'outerArcInfoList = A list of OuterArcInfo objects that holds information about the outer circles (or glass outter arc)
        '                   and for bottom glass on the awning, it also holds information about the outer bottom arc.

        Dim I As Integer
        Dim J As Integer
        Dim Ent As DxfEntity
        Dim DLOSArcs As SortedList(Of ULong, DxfArc)
        Dim DLOSEllipses As SortedList(Of ULong, DxfEllipse)
        Dim DLOSCircles As SortedList(Of ULong, DxfCircle)
        Dim arrDLOSLines As List(Of DxfLine)
        Dim lIndexArc As ULong
        Dim lIndexCircle As ULong
        Dim lIndexEllipse As ULong
        Dim oDLOSCircleEntity As DxfCircle
        Dim oDLOSEntity As DxfArc
        Dim oDLOSEntityEllipse As DxfEllipse
        Dim oDLOSLine As DxfLine
        Dim arrListIndex As Dictionary(Of DxfEntity, Integer)
        Dim lCounter As Integer

        DLOSArcs = New SortedList(Of ULong, DxfArc)
        DLOSEllipses = New SortedList(Of ULong, DxfEllipse)
        arrDLOSLines = New List(Of DxfLine)
        DLOSCircles = New SortedList(Of ULong, DxfCircle)

        lCounter = 0
        arrListIndex = New Dictionary(Of DxfEntity, Integer)

        Dim cloneContext As CloneContext
        ' One clone context tied to g_oDXFReader is shared by every CopyFrom call in the loop
        ' below.
        cloneContext = New CloneContext(g_oDXFReader, ReferenceResolutionType.CloneMissing)

        ' These counters key entities on the ORIGINAL_DLOS layer in the order they are met (0, 1,
        ' 2, ...), while entities on other layers are keyed by handle. SortedList orders by key,
        ' so the resize loops visit entries in ascending key order rather than drawing order. For
        ' example, two ORIGINAL_DLOS circles and one other circle with handle 500 get keys 0, 1
        ' and 500.
        lIndexArc = 0
        lIndexCircle = 0
        lIndexEllipse = 0

        ' All copies are made in this loop before any resize call runs.
        For I = 0 To g_oDXFReader.Entities.Count - 1
            Ent = g_oDXFReader.Entities(I)
            Select Case Ent.EntityType
                Case "ARC"
                    oDLOSEntity = New DxfArc()
                    oDLOSEntity.CopyFrom(CType(Ent, DxfArc), cloneContext)

                    ' The layer match ignores case. A repeated key makes SortedList.Add raise an
                    ' error, which jumps to cleanup.
                    If String.Equals("ORIGINAL_DLOS", Ent.Layer.Name, StringComparison.OrdinalIgnoreCase) Then
                        DLOSArcs.Add(lIndexArc, oDLOSEntity)
                        lIndexArc += 1
                    Else
                        DLOSArcs.Add(Ent.Handle, oDLOSEntity)
                    End If

                    arrListIndex.Add(oDLOSEntity, I)
                Case "ELLIPSE"
                    oDLOSEntityEllipse = New DxfEllipse()
                    oDLOSEntityEllipse.CopyFrom(CType(Ent, DxfEllipse), cloneContext)

                    If String.Equals("ORIGINAL_DLOS", Ent.Layer.Name, StringComparison.OrdinalIgnoreCase) Then
                        DLOSEllipses.Add(lIndexEllipse, oDLOSEntityEllipse)
                        lIndexEllipse += 1
                    Else
                        DLOSEllipses.Add(Ent.Handle, oDLOSEntityEllipse)
                    End If
                    arrListIndex.Add(oDLOSEntityEllipse, I)

                Case "LINE"
                    oDLOSLine = New DxfLine()
                    oDLOSLine.CopyFrom(CType(Ent, DxfLine), cloneContext)
                    arrDLOSLines.Add(oDLOSLine)
                    arrListIndex.Add(oDLOSLine, I)
                Case "CIRCLE"
                    oDLOSCircleEntity = New DxfCircle()
                    oDLOSCircleEntity.CopyFrom(CType(Ent, DxfCircle), cloneContext)

                    If String.Equals("ORIGINAL_DLOS", Ent.Layer.Name, StringComparison.OrdinalIgnoreCase) Then
                        DLOSCircles.Add(lIndexCircle, oDLOSCircleEntity)
                        lIndexCircle += 1
                    Else
                        DLOSCircles.Add(Ent.Handle, oDLOSCircleEntity)
                    End If
                    arrListIndex.Add(oDLOSCircleEntity, I)
            End Select
        Next

        ' Each loop looks up the copy's original index and passes the entity that modEntityUtils
        ' returns for that index, not the copy held in the sorted list.
        For J = 0 To DLOSCircles.Count - 1
            I = arrListIndex.Item(DLOSCircles.Values(J))
            ResizeCircle(modEntityUtils.GetCircleEntity(I), anchors, vertAnc, horzAnc, outerArcInfoList, useOffset)
        Next

        For J = 0 To DLOSArcs.Count - 1
            I = arrListIndex.Item(DLOSArcs.Values(J))
            ResizeArc(modEntityUtils.GetArcEntity(I), anchors, vertAnc, horzAnc, outerArcInfoList, useOffset)
        Next

        For J = 0 To DLOSEllipses.Count - 1
            I = arrListIndex.Item(DLOSEllipses.Values(J))
            ResizeEllipse(modEntityUtils.GetEllipseEntity(I), anchors, vertAnc, horzAnc, outerArcInfoList, useOffset)
        Next

        For J = 0 To arrDLOSLines.Count - 1
            I = arrListIndex.Item(arrDLOSLines(J))
            ' Lines also receive the arc and ellipse copies, which were filled before the curve
            ' loops above changed anything.
            ResizeLine(DLOSArcs, DLOSEllipses, modEntityUtils.GetLineEntity(I), anchors, vertAnc, horzAnc, outerArcInfoList, useOffset)
        Next

        ' Text is placed only after all geometry is resized, from the new extents in anchors(0)
        ' and anchors(1).
        PlaceTextInNewExtents(anchors)

        ' clean up
        DLOSArcs.Clear()
        DLOSEllipses.Clear()
        arrDLOSLines.Clear()

        ' finally, set the new header extents based on revised drawing, not original drawing
        m_adjustedYCoord = 0
        ' ExtMin and ExtMax come straight from the new reference points of anchors(0) and
        ' anchors(1), so those two anchors set the lower-left and upper-right corners of the
        ' header extents.
        g_oDXFReader.Header.ExtMin = New Point3D(CDbl(anchors(0).NewRefX), CDbl(anchors(0).NewRefY), 0)
        g_oDXFReader.Header.ExtMax = New Point3D(CDbl(anchors(1).NewRefX), CDbl(anchors(1).NewRefY), 0)
        ResizeAll = 1
        Exit Function
cleanup:
        ' When ErrMustStop returns True, Resume retries the statement that failed. Otherwise the
        ' error goes to ErrorIn and the function still returns 1.
        If ErrMustStop() Then Resume
        ErrorIn("modUtils.ResizeAll]", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        ResizeAll = 1
    End Function

    ''' <summary>
    ''' Places every TEXT and MTEXT at 45% and 55% of the new extents held in anchors(0) and
    ''' anchors(1), measured from anchors(0), and keeps MTEXT horizontal. For example, minimum
    ''' (10,0) and maximum (110,60) give AlignmentPoint1 (55,27) and AlignmentPoint2 (65,33).
    ''' </summary>
    Friend Sub PlaceTextInNewExtents(anchors() As Anchor)
        Dim minX As Double = anchors(0).NewRefX
        Dim minY As Double = anchors(0).NewRefY
        ' spanX and spanY are negative when anchors(1) lies left of or below anchors(0). The 45%
        ' and 55% points still fall between the two corners in that case.
        Dim spanX As Double = anchors(1).NewRefX - minX
        Dim spanY As Double = anchors(1).NewRefY - minY
        For J As Integer = 0 To g_oDXFReader.Entities.Count - 1
            Select Case g_oDXFReader.Entities(J).EntityType
                Case "TEXT"
                    Dim oText As DxfText = CType(g_oDXFReader.Entities(J), DxfText)
                    oText.AlignmentPoint1 = New Point3D(minX + spanX * 0.45, minY + spanY * 0.45, 0)
                    oText.AlignmentPoint2 = New Point3D(minX + spanX * 0.55, minY + spanY * 0.55, 0)
                Case "MTEXT"
                    Dim oMText As DxfMText = CType(g_oDXFReader.Entities(J), DxfMText)
                    oMText.InsertionPoint = New Point3D(minX + spanX * 0.45, minY + spanY * 0.45, 0)
                    oMText.XAxis = New Vector3D(1, 0, 0)
            End Select
        Next
    End Sub


    ''' <summary>
    ''' Maps dX in place from old to new coordinates. A pair is accepted only if its earlier entry
    ''' has the smaller RefX, so the bracket search expects VertAnc in ascending RefX order. The
    ''' fallback reads the last two entries, so VertAnc needs at least two.
    ''' </summary>
    Public Sub RepositionX(ByVal VertAnc() As Integer, ByVal wAnchor() As Anchor, ByRef dX As Double, ByVal bUseOffset As Boolean)
        On Error GoTo WhoaNelly

        ' NOTE: If bUseOffset is True, then repositioning from the centerline, and dX represents
        ' the offset from the centerline, rather than the actual X ordinate.

        ' VertAnc   = array with the index of the column for each anchor
        ' wAnchor   = reference to array with X & Y ancor information
        ' dX        = original X ordinate
        ' bUseOffset= Indicated if this is the centerline of a reflected window

        Dim bFlag As Boolean = False
        Dim dDX1 As Double
        Dim dDX2 As Double
        Dim dSlope As Double
        Dim I As Integer
        Dim J As Integer
        Dim lIndex1 As Integer
        Dim lIndex2 As Integer
        ' J is the gap between the two positions tested. It starts at 1, so adjacent anchors are
        ' tried first, and wider gaps only when no adjacent pair brackets dX. Example: entries
        ' with RefX 0, 50 and 100 and dX 70 fail at I=0 (70 > 50) and match at I=1 (50..100).
        For J = 1 To VertAnc.Length - 1
            ' --- locate X value in between 2 reference anchor points
            ' NOTE: If bUseOffset is True, then repositioning from the centerline, and dX already represents
            ' the offset from the centerline, rather than the actual X ordinate.
            If bFlag Then Exit For
            For I = 0 To VertAnc.Length - 1
                lIndex1 = VertAnc(I)
                ' Once I+J runs past the end, no pair exists at this gap, so the inner loop ends.
                If I + J < VertAnc.Length Then
                    lIndex2 = VertAnc(I + J)
                    ' Both bounds allow tol, so a value slightly outside an anchor still counts as
                    ' bracketed.
                    If (CompareGE(dX, wAnchor(lIndex1).RefX, tol)) And (CompareLE(dX, wAnchor(lIndex2).RefX, tol)) Then
                        ' In offset mode distances are kept: dX moves by the shift of whichever
                        ' bracketing anchor is nearer. Example: RefX 0 and 100 moved to 0 and 150
                        ' leave dX 30 at 30, while dX 80 becomes 150 + (80 - 100) = 130.
                        If bUseOffset Then
                            dDX1 = Math.Abs(dX - wAnchor(lIndex1).RefX)
                            dDX2 = Math.Abs(dX - wAnchor(lIndex2).RefX)
                            ' Distances under tol count as zero, so a value on an anchor maps
                            ' exactly through it. An exact tie goes to the first anchor.
                            If (dDX1 < tol) Then dDX1 = 0
                            If (dDX2 < tol) Then dDX2 = 0
                            If (dDX1 < dDX2) Then
                                dX = wAnchor(lIndex1).NewRefX + (dX - wAnchor(lIndex1).RefX)
                            ElseIf (dDX1 > dDX2) Then
                                dX = wAnchor(lIndex2).NewRefX + (dX - wAnchor(lIndex2).RefX)
                            Else
                                dX = wAnchor(lIndex1).NewRefX + (dX - wAnchor(lIndex1).RefX)
                            End If
                        Else
                            ' Linear interpolation between the pair. Example: RefX 0 and 100
                            ' mapped to 0 and 150 give slope 1.5, so dX 40 becomes 60.
                            dSlope = (wAnchor(lIndex2).NewRefX - wAnchor(lIndex1).NewRefX) / (wAnchor(lIndex2).RefX - wAnchor(lIndex1).RefX)
                            dX = (dX - wAnchor(lIndex1).RefX) * dSlope + wAnchor(lIndex1).NewRefX
                        End If
                        ' bFlag ends both loops at the first match, so the pair with the smallest
                        ' gap and the lowest start position wins.
                        bFlag = True
                        Exit For
                    End If
                Else
                    Exit For
                End If
            Next I
        Next J

        ' No pair brackets dX, so the last two entries of VertAnc are used, whether dX lies past
        ' the last anchor or before the first. Example: RefX 0 and 100 mapped to 0 and 150 send dX
        ' 120 to 180 and dX -10 to -15.
        If (Not bFlag) Then
            lIndex2 = VertAnc(VertAnc.Length - 1)
            lIndex1 = VertAnc(VertAnc.Length - 2)
            If bUseOffset Then
                dDX1 = Math.Abs(dX - wAnchor(lIndex1).RefX)
                dDX2 = Math.Abs(dX - wAnchor(lIndex2).RefX)
                If (dDX1 < tol) Then dDX1 = 0
                If (dDX2 < tol) Then dDX2 = 0
                If (dDX1 < dDX2) Then
                    dX = wAnchor(lIndex1).NewRefX + (dX - wAnchor(lIndex1).RefX)
                ElseIf (dDX1 > dDX2) Then
                    dX = wAnchor(lIndex2).NewRefX + (dX - wAnchor(lIndex2).RefX)
                Else
                    dX = wAnchor(lIndex1).NewRefX + (dX - wAnchor(lIndex1).RefX)
                End If
            Else
                dSlope = (wAnchor(lIndex2).NewRefX - wAnchor(lIndex1).NewRefX) / (wAnchor(lIndex2).RefX - wAnchor(lIndex1).RefX)
                dX = (dX - wAnchor(lIndex1).RefX) * dSlope + wAnchor(lIndex1).NewRefX
            End If
        End If

        Exit Sub

WhoaNelly:
        If ErrMustStop() Then Resume
        ErrorIn("modUtils.RepositionX(VertAnc,wAnchor,dX,bUseOffset)", New Object() {VertAnc, wAnchor, dX, bUseOffset}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Same search and mapping as RepositionX, applied to dY with RefY and NewRefY, so HorzAnc is
    ''' expected in ascending RefY order with at least two entries. Example: RefY 0 and 60 mapped to
    ''' 0 and 90 send dY 20 to 30 when interpolating. In offset mode dY 20 stays 20, because the
    ''' first anchor is nearer.
    ''' </summary>
    Public Sub RepositionY(ByVal HorzAnc() As Integer, ByVal wAnchor() As Anchor, ByRef dY As Double, ByVal bUseOffset As Boolean)

        On Error GoTo WhoaNelly

        ' NOTE: If bUseOffset is True, then repositioning from the centerline, and dY represents
        ' the offset from the centerline, rather than the actual Y ordinate.

        ' HorzAnc   = array with the index of the row for each anchor
        ' wAnchor   = reference to array with X & Y ancor information
        ' dY        = original Y ordinate
        ' bUseOffset= Indicated if this is the centerline of a reflected window

        Dim bFlag As Boolean = False
        Dim dDY1 As Double
        Dim dDY2 As Double
        Dim dSlope As Double
        Dim I As Integer
        Dim J As Integer
        Dim lIndex1 As Integer
        Dim lIndex2 As Integer
        For J = 1 To HorzAnc.Length - 1
            ' --- locate Y value in between 2 reference anchor points
            If bFlag Then Exit For
            For I = 0 To HorzAnc.Length - 1
                lIndex1 = HorzAnc(I)
                If I + J < HorzAnc.Length Then
                    lIndex2 = HorzAnc(I + J)
                    ' AndAlso skips the upper bound test when the lower one fails. The match
                    ' itself follows the same rule as in RepositionX.
                    If (CompareGE(dY, wAnchor(lIndex1).RefY, tol)) AndAlso (CompareLE(dY, wAnchor(lIndex2).RefY, tol)) Then
                        If bUseOffset Then
                            dDY1 = Math.Abs(dY - wAnchor(lIndex1).RefY)
                            dDY2 = Math.Abs(dY - wAnchor(lIndex2).RefY)
                            If (dDY1 < tol) Then dDY1 = 0
                            If (dDY2 < tol) Then dDY2 = 0
                            If (dDY1 < dDY2) Then
                                dY = wAnchor(lIndex1).NewRefY + (dY - wAnchor(lIndex1).RefY)
                            ElseIf (dDY1 > dDY2) Then
                                dY = wAnchor(lIndex2).NewRefY + (dY - wAnchor(lIndex2).RefY)
                            Else
                                dY = wAnchor(lIndex1).NewRefY + (dY - wAnchor(lIndex1).RefY)
                            End If
                        Else
                            dSlope = (wAnchor(lIndex2).NewRefY - wAnchor(lIndex1).NewRefY) / (wAnchor(lIndex2).RefY - wAnchor(lIndex1).RefY)
                            dY = (dY - wAnchor(lIndex1).RefY) * dSlope + wAnchor(lIndex1).NewRefY
                        End If
                        bFlag = True
                        Exit For
                    End If
                Else
                    Exit For
                End If
            Next I
        Next J

        ' Fallback extrapolation from the last two entries of HorzAnc, as in RepositionX.
        If (Not bFlag) Then
            lIndex2 = HorzAnc(HorzAnc.Length - 1)
            lIndex1 = HorzAnc(HorzAnc.Length - 2)
            If bUseOffset Then
                dDY1 = Math.Abs(dY - wAnchor(lIndex1).RefY)
                dDY2 = Math.Abs(dY - wAnchor(lIndex2).RefY)
                If (dDY1 < tol) Then dDY1 = 0
                If (dDY2 < tol) Then dDY2 = 0
                If (dDY1 < dDY2) Then
                    dY = wAnchor(lIndex1).NewRefY + (dY - wAnchor(lIndex1).RefY)
                ElseIf (dDY1 > dDY2) Then
                    dY = wAnchor(lIndex2).NewRefY + (dY - wAnchor(lIndex2).RefY)
                Else
                    dY = wAnchor(lIndex1).NewRefY + (dY - wAnchor(lIndex1).RefY)
                End If
            Else
                dSlope = (wAnchor(lIndex2).NewRefY - wAnchor(lIndex1).NewRefY) / (wAnchor(lIndex2).RefY - wAnchor(lIndex1).RefY)
                dY = (dY - wAnchor(lIndex1).RefY) * dSlope + wAnchor(lIndex1).NewRefY
            End If
        End If

        Exit Sub

WhoaNelly:
        If ErrMustStop() Then Resume
        ErrorIn("modUtils.RepositionX(HorzAnc,wAnchor,dY,bUseOffset)", New Object() {HorzAnc, wAnchor, dY, bUseOffset}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Rewrites the center, radius and angles of oEntity from endpoints moved through RepositionX
    ''' and RepositionY. Offset mode with outer arc data builds the arc from two endpoints and a
    ''' center taken from that data. Otherwise a third repositioned point on the old arc fixes its
    ''' shape.
    ''' </summary>
    Public Sub ResizeArc(ByRef oEntity As DxfArc, ByRef wAnchor() As Anchor, ByRef VertAnc() As Integer, _
        ByRef HorzAnc() As Integer, ByRef vaOuterArcInfo As List(Of OuterArcInfo), ByVal bUseOffset As Boolean)

        'oEntity    = current DXO.Arc entity
        'wAnchor      = array containing anchor start vertex, anchor end vertex, anchor marker
        'VertAnc   = array containing positions of column indices
        'HorzAnc   = array containing positions of row indices
        'bUseOffset = Indicated if this is the centerline of a reflected window

        On Error GoTo WhoaNelly

        ' This block needs to then compute how much to move the centerline toward the right or left...

        If vaOuterArcInfo Is Nothing OrElse vaOuterArcInfo.Count = 0 Then
            bUseOffset = False
        End If

        Dim dX As Double
        Dim dY As Double
        Dim dAng As Double
        Dim dCenterX As Double
        Dim dCenterY As Double
        Dim dEndAngle As Double
        Dim dArcEndX As Double
        Dim dArcEndY As Double
        Dim dRadiusDiff As Double
        Dim dNewRadius As Double
        Dim dStartAngle As Double
        Dim dArcStartX As Double
        Dim dArcStartY As Double
        Dim dStartX As Double
        Dim dEndX As Double
        Dim dStartY As Double
        Dim dEndY As Double
        Dim lIndex As Integer
        Dim oDLOSEntity As DxfArc

        dCenterX = oEntity.Center.X
        dCenterY = oEntity.Center.Y
        dStartAngle = oEntity.StartAngle
        dEndAngle = oEntity.EndAngle
        dNewRadius = oEntity.Radius
        dAng = FindCenterAngle(dStartAngle, dEndAngle)

        ' StartAngle and EndAngle go into Math.Cos and Math.Sin, so they are used as radians. The
        ' endpoints come from the original center and radius.
        dStartX = dCenterX + dNewRadius * Math.Cos(dStartAngle)
        dStartY = dCenterY + dNewRadius * Math.Sin(dStartAngle)
        dEndX = dCenterX + dNewRadius * Math.Cos(dEndAngle)
        dEndY = dCenterY + dNewRadius * Math.Sin(dEndAngle)

        RepositionX(VertAnc, wAnchor, dStartX, bUseOffset)
        RepositionX(VertAnc, wAnchor, dEndX, bUseOffset)
        RepositionY(HorzAnc, wAnchor, dStartY, bUseOffset)
        RepositionY(HorzAnc, wAnchor, dEndY, bUseOffset)

        ' The endpoints are put in order so that start has the smaller new X, and their Y values
        ' swap with them.
        If dEndX < dStartX Then
            SwapValue(dEndX, dStartX)
            SwapValue(dEndY, dStartY)
        End If

        If CompareEQ(0, dStartX, tol) Then dStartX = 0
        If CompareEQ(0, dEndX, tol) Then dEndX = 0
        If CompareEQ(0, dStartY, tol) Then dStartY = 0
        If CompareEQ(0, dEndY, tol) Then dEndY = 0

        ' Store off original values
        dArcStartX = dStartX
        dArcStartY = dStartY
        dArcEndX = dEndX
        dArcEndY = dEndY
        dRadiusDiff = 0

        ' Outer arc entries are matched by old center within 1 unit in X and Y. dRadiusDiff keeps
        ' this arc's inset from its outer arc: old outer radius 50 and arc radius 45 with new
        ' outer radius 80 give a new radius of 75.
        If bUseOffset AndAlso vaOuterArcInfo IsNot Nothing Then
            For lIndex = 0 To vaOuterArcInfo.Count - 1
                If CompareEQ(dCenterX, vaOuterArcInfo(lIndex).CenterX, 1) AndAlso _
                    CompareEQ(dCenterY, vaOuterArcInfo(lIndex).CenterY, 1) Then

                    dRadiusDiff = vaOuterArcInfo(lIndex).OldRadius - dNewRadius

                    Exit For
                End If
            Next

            ' After a loop with no match, lIndex equals Count, so the first entry is used.
            ' dRadiusDiff is still 0 in that case, so the arc takes that entry's NewRadius
            ' unchanged.
            If (lIndex >= vaOuterArcInfo.Count) Then lIndex = 0

            dNewRadius = vaOuterArcInfo(lIndex).NewRadius - dRadiusDiff
            ' The center comes from the outer arc data, not from repositioning.
            dCenterX = vaOuterArcInfo(lIndex).NewCenterX
            dCenterY = vaOuterArcInfo(lIndex).NewCenterY

            ' Each g_WinType case puts endpoints back onto the new circle by keeping one ordinate
            ' and solving for the other. x = cx ± √(r² − (y − cy)²) keeps Y; y = cy + √(r² − (x −
            ' cx)²) keeps X and picks the upper half. Example: center (0,0), radius 5 and start Y
            ' 3 give start X 4 with the plus sign.
            Select Case g_WinType
                Case 44, 21
                    ' This guard keeps both square-root arguments non-negative. When it fails, the
                    ' endpoints keep their repositioned values.
                    If dNewRadius >= Math.Abs(dCenterY - dArcStartY) AndAlso dNewRadius >= Math.Abs(dCenterY - dArcEndY) Then
                        dArcStartX = dCenterX + Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcStartY) ^ 2)
                        dArcEndX = dCenterX - Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcEndY) ^ 2)
                    End If

                ' When either endpoint lies too far out horizontally for the new radius, both
                ' endpoints are placed at center height instead.
                Case 42
                    If dNewRadius >= (dCenterX - dArcStartX) AndAlso dNewRadius >= (dArcEndX - dCenterX) Then
                        dArcStartY = dCenterY + Math.Sqrt(dNewRadius ^ 2 - (dCenterX - dArcStartX) ^ 2)
                        dArcEndY = dCenterY + Math.Sqrt(dNewRadius ^ 2 - (dCenterX - dArcEndX) ^ 2)
                    Else
                        dArcStartY = dCenterY
                        dArcEndY = dCenterY
                    End If
                Case 39
                    ' This case and the next choose by whether the new extents are wider than
                    ' tall: one endpoint is solved in X when wider, the other in Y otherwise.
                    If (wAnchor(1).NewRefX - wAnchor(0).NewRefX) > (wAnchor(1).NewRefY - wAnchor(0).NewRefY) Then
                        dArcEndX = dCenterX + Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcEndY) ^ 2)
                    Else
                        dArcStartY = dCenterY + Math.Sqrt(dNewRadius ^ 2 - (dCenterX - dArcStartX) ^ 2)
                    End If
                Case 38
                    If (wAnchor(1).NewRefX - wAnchor(0).NewRefX) > (wAnchor(1).NewRefY - wAnchor(0).NewRefY) Then
                        dArcStartX = dCenterX - Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcStartY) ^ 2)
                    Else
                        dArcEndY = dCenterY + Math.Sqrt(dNewRadius ^ 2 - (dCenterX - dArcEndX) ^ 2)
                    End If
                ' These types keep the repositioned endpoints unchanged.
                Case 41, 40
                Case 1051
                    If dNewRadius <= Math.Abs(dCenterX - dArcStartX) Then dArcStartX = dCenterX - Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcStartY) ^ 2)
                    If dNewRadius <= Math.Abs(dCenterX - dArcEndX) Then dArcEndX = dCenterX - Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcEndY) ^ 2)
                Case 1052
                    If dNewRadius <= Math.Abs(dCenterX - dArcStartX) Then dArcStartX = dCenterX + Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcStartY) ^ 2)
                    If dNewRadius <= Math.Abs(dCenterX - dArcEndX) Then dArcEndX = dCenterX + Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcEndY) ^ 2)
                Case 48
                    If dNewRadius >= Math.Abs(dCenterX - dArcStartX) Then
                        dArcStartY = dCenterY + Math.Sqrt(dNewRadius ^ 2 - (dCenterX - dArcStartX) ^ 2)
                    End If
                    If dNewRadius >= Math.Abs(dCenterX - dArcEndX) Then
                        dArcEndY = dCenterY + Math.Sqrt(dNewRadius ^ 2 - (dCenterX - dArcEndX) ^ 2)
                    End If
                Case 1050, 1054
                    dArcStartX = dCenterX + Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcStartY) ^ 2)
                    dArcEndX = dCenterX - Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcEndY) ^ 2)
                Case 1055
                    If dNewRadius >= dCenterX - dArcStartX AndAlso dNewRadius >= dArcEndX - dCenterX Then
                        dArcStartY = dCenterY + Math.Sqrt(dNewRadius ^ 2 - (dCenterX - dArcStartX) ^ 2)
                        dArcEndY = dCenterY + Math.Sqrt(dNewRadius ^ 2 - (dCenterX - dArcEndX) ^ 2)
                    Else
                        dArcStartY = dCenterY
                        dArcEndY = dCenterY
                    End If
                Case 22
                    dArcStartX = dCenterX - Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcStartY) ^ 2)
                    dArcEndY = dCenterY + Math.Sqrt(dNewRadius ^ 2 - (dCenterX - dArcEndX) ^ 2)
                Case 23
                    dArcEndX = dCenterX + Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcEndY) ^ 2)
                    dArcStartY = dCenterY + Math.Sqrt(dNewRadius ^ 2 - (dCenterX - dArcStartX) ^ 2)
                Case 1805
                    ' Only arcs narrower than half of anchors(1).NewRefX are changed. If that
                    ' half-width mark lies right of the start, the start X is solved; otherwise
                    ' the end X is solved.
                    If (dArcEndX - dArcStartX) < (wAnchor(1).NewRefX / 2) Then
                        If wAnchor(1).NewRefX / 2 > dArcStartX Then
                            dArcStartX = dCenterX - Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcStartY) ^ 2)
                        Else
                            dArcEndX = dCenterX + Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcEndY) ^ 2)
                        End If
                    End If
                Case 1806
                    If (dArcEndX - dArcStartX) < (wAnchor(1).NewRefX / 2) Then
                        ' Both endpoints left of the center move the start along X, and both right
                        ' move the end along X. Endpoints on opposite sides get their Y solved on
                        ' the upper half.
                        If dArcStartX < dCenterX AndAlso dArcEndX < dCenterX Then
                            dArcStartX = dCenterX - Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcStartY) ^ 2)
                        ElseIf dArcStartX > dCenterX AndAlso dArcEndX > dCenterX Then
                            dArcEndX = dCenterX + Math.Sqrt(dNewRadius ^ 2 - (dCenterY - dArcEndY) ^ 2)
                        Else
                            dArcStartY = dCenterY + Math.Sqrt(dNewRadius ^ 2 - (dCenterX - dArcStartX) ^ 2)
                            dArcEndY = dCenterY + Math.Sqrt(dNewRadius ^ 2 - (dCenterX - dArcEndX) ^ 2)
                        End If
                    End If
                ' A radius of 0 is passed on to ArcFrom2PointsAndCP together with the endpoints
                ' and center.
                Case 360
                    dNewRadius = 0
            End Select

            oDLOSEntity = modEntityUtils.ArcFrom2PointsAndCP(dArcStartX, dArcStartY, dArcEndX, dArcEndY, dCenterX, dCenterY, dNewRadius)
        Else
            ' The third point sits on the original arc at the angle FindCenterAngle returned and
            ' is repositioned like the endpoints. The arc through the three points then sets the
            ' new center and radius.
            dX = dCenterX + dNewRadius * Math.Cos(dAng)
            dY = dCenterY + dNewRadius * Math.Sin(dAng)

            RepositionX(VertAnc, wAnchor, dX, bUseOffset)
            RepositionY(HorzAnc, wAnchor, dY, bUseOffset)

            oDLOSEntity = modEntityUtils.ArcFrom3Points(dArcStartX, dArcStartY, dX, dY, dArcEndX, dArcEndY)
        End If

        ' Only center, radius and angles are copied back to oEntity, and the temporary arc is
        ' disposed afterwards.
        oEntity.Center = oDLOSEntity.Center
        oEntity.Radius = oDLOSEntity.Radius
        oEntity.StartAngle = oDLOSEntity.StartAngle
        oEntity.EndAngle = oDLOSEntity.EndAngle

        oDLOSEntity.Dispose()
        oDLOSEntity = Nothing

        Exit Sub

WhoaNelly:
        ' When ErrMustStop returns True, Resume retries the failing statement. Otherwise ErrorIn
        ' receives the arguments, and oEntity keeps whatever values were set before the error.
        If ErrMustStop() Then Resume
        ErrorIn("modUtils.ResizeArc(oEntity,wAnchor,VertAnc,HorzAnc,vaOuterArcInfo,bUseOffset)", New Object() {oEntity, wAnchor, VertAnc, HorzAnc, vaOuterArcInfo, bUseOffset}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub


End Module
