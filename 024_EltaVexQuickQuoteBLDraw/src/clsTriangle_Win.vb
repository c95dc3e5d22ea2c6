' Stretches a triangular window drawing held in g_oDXFReader to a new width DimA and height DimB,
' keeping the apex over the middle of the new width. Resize first takes three anchors from the
' drawing's outer lines: the lower-left corner, the upper-right reference and the apex X on the
' base. It then moves every sloped line and records each line's old and new end points in
' m_daEndPnts. Only after that does it move the horizontal lines whose ends sit on those recorded
' points. The order matters because AdjHorzLines reads the table that AdjOffsetLines fills.
' Vertical lines are not moved here.
Imports WW.Math
Imports WW.Cad.Base
Imports WW.Cad.Drawing
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model.Tables
Imports EltaVex.QuickQuote.Interfaces.BLDraw


Class clsTriangle_Win
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsTriangle_Win."
    ''' <summary>
    ''' Looser tolerances, in drawing units, for spotting an offset line that runs near a triangle
    ''' side rather than on it. The outer sides themselves are matched first at 0.05.
    ''' </summary>
    Private Const ANC_WIDTH As Double = 9
    Private Const ANC_HEIGHT As Double = 9
    ''' <summary>
    ''' Table of sloped-line end points, one column per line. Rows 0 to 3 hold the original left X,
    ''' left Y, right X and right Y, and rows 4 to 7 hold the new values in the same order.
    ''' </summary>
    Private m_daEndPnts(,) As Double

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                       ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                       ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        Dim saAncs(2) As Anchor
        ' Clears the table left by any earlier resize. ReDim Preserve can grow only the last
        ' dimension, which is why each line is stored as a column.
        ReDim m_daEndPnts(7, 0)
        'order of operations:
        ' 1) DXF_Anc_Ref - converts left side of triangle to points on 3 side 
        ' 2) AdjOffsetLines - converts left side offset lines to points on 3 side
        ' 3) AdjHorzLines - converts original top & bottom points to offset points

        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, saAncs)

        Call AdjOffsetLines(saAncs)
        Call AdjHorzLines(saAncs)

        ' The extents become (0,0) to (DimA, DimB), the new positions of anchors 0 and 1.
        g_oDXFReader.Header.ExtMin = New Point3D(saAncs(0).NewRefX, saAncs(0).NewRefY, 0)
        g_oDXFReader.Header.ExtMax = New Point3D(saAncs(1).NewRefX, saAncs(1).NewRefY, 0)

    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler

        Dim dnIndexV As DxfLine = Nothing
        Dim dnIndexH As DxfLine = Nothing
        Dim sSource As String
        ' The horizontal outer line at llcY comes back in dnIndexV, and a vertical outer line
        ' found from its start point comes back in dnIndexH. The anchors below therefore read X
        ' from dnIndexV and Y from dnIndexH.
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, dnIndexV, 0.05, True, True)
        FindOutsideLine(dnIndexV.Start.X, MidevioLineTypes.Vertical, dnIndexV.Start.Y, dnIndexH, 0.05, True, True)

        With wAnchor(0)
            .RefX = dnIndexV.Start.X
            .RefY = dnIndexH.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        ' Anchor 1's Y is the apex height that every case in AdjOffsetLines compares against, and
        ' it maps to DimB.
        With wAnchor(1)
            .RefX = dnIndexV.End.X
            .RefY = dnIndexH.End.Y
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        ' This anchor is the base point under the apex and maps to the middle of the new width.
        ' For DimA 30, the apex lands at X 15.
        With wAnchor(2)
            .RefX = dnIndexH.End.X
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.5
            .NewRefY = 0
        End With

        Exit Sub
ErrHandler:
        ' Errors raised inside this library get the class and method name added to their source;
        ' any other source is kept. The error is then raised again to the caller.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

    Private Sub AdjOffsetLines(ByVal wAnchor() As Anchor)
        ' resizes offset lines on  diagnol side pattern

        On Error GoTo ErrHandler
        Dim dTanAng As Double
        Dim dXDist As Double
        Dim dYDist As Double
        Dim dXLen As Double
        Dim dYLen As Double
        Dim dAng As Double
        Dim dTempY As Double
        Dim dOrigRefX As Double
        Dim dOrigRefY As Double
        Dim dOrigX As Double
        Dim dOrigY As Double
        Dim sSource As String

        Dim lPntCnt As Integer

        lPntCnt = 0
        ' Each sloped LINE entity gets one new table column, in entity order. Lines that are
        ' vertical or horizontal within 0.05 fall through the empty branches unchanged.
        For Each dn As DxfEntity In g_oDXFReader.Entities
            If dn.EntityType = "LINE" Then
                With DirectCast(dn, DxfLine)
                    If CompareEQ(.Start.X, .End.X, 0.05) = True Then
                    ElseIf CompareEQ(.Start.Y, .End.Y, 0.05) = True Then
                    Else
                        ' Each line is read left end first, so the cases below can test the left
                        ' end against the left anchors and the right end against the right ones.
                        If .End.X >= .Start.X Then
                            dOrigRefX = .Start.X
                            dOrigRefY = .Start.Y
                            dOrigX = .End.X
                            dOrigY = .End.Y
                        Else
                            dOrigRefX = .End.X
                            dOrigRefY = .End.Y
                            dOrigX = .Start.X
                            dOrigY = .Start.Y
                        End If

                        ' load original values for point replacement
                        ReDim Preserve m_daEndPnts(7, lPntCnt)
                        m_daEndPnts(0, lPntCnt) = dOrigRefX
                        m_daEndPnts(1, lPntCnt) = dOrigRefY
                        m_daEndPnts(2, lPntCnt) = dOrigX
                        m_daEndPnts(3, lPntCnt) = dOrigY

                        ' Left outer side: the left end is on the corner and the right end is at
                        ' apex height, so the line becomes (0,0) to (DimA/2, DimB). This exact
                        ' test comes before the 9-unit test, so the outer side is never treated as
                        ' an offset line.
                        If (CompareEQ(dOrigRefX, wAnchor(0).RefX, 0.05) = True) And (CompareEQ(dOrigY, wAnchor(1).RefY, 0.05) = True) Then
                            dOrigRefX = wAnchor(0).NewRefX
                            dOrigRefY = wAnchor(0).NewRefY
                            dOrigX = wAnchor(2).NewRefX
                            dOrigY = wAnchor(1).NewRefY
                        ElseIf (CompareEQ(dOrigRefX, wAnchor(0).RefX, ANC_WIDTH) = True) And (CompareEQ(dOrigRefY, wAnchor(0).RefY, ANC_HEIGHT) = True) And (CompareEQ(dOrigY, wAnchor(1).RefY, ANC_HEIGHT) = True) Then
                            dTanAng = Math.Atan(((wAnchor(1).RefY - wAnchor(0).RefY) / (wAnchor(2).RefX - wAnchor(0).RefX)))
                            dAng = Math.Atan(((wAnchor(1).NewRefY - wAnchor(0).NewRefY) / (wAnchor(2).NewRefX - wAnchor(0).NewRefX)))

                            'Figure x,y distance from ref point to start of offset line
                            Call AngXYCompute(dTanAng, dAng, wAnchor(0).RefX, wAnchor(0).RefY, dOrigRefX, dOrigRefY, CornerTypes.UR, dYDist, dXDist)
                            dOrigRefX = wAnchor(0).NewRefX + dXDist
                            dOrigRefY = wAnchor(0).NewRefY + dYDist

                            'now figure y offset on new offset line at ending point of original offset line
                            dXLen = (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
                            dYLen = wAnchor(1).RefY - wAnchor(0).RefY
                            ' The old slope is stored as run over rise, using half the full
                            ' reference width.
                            dTanAng = dXLen / dYLen
                            dXDist = wAnchor(1).RefY - dOrigY
                            dYDist = dTanAng * dXDist

                            dXLen = (wAnchor(1).NewRefX - wAnchor(0).NewRefX) * 0.5
                            dYLen = wAnchor(1).NewRefY - wAnchor(0).NewRefY
                            dAng = dXLen / dYLen
                            ' The end's distance below the top is scaled by the ratio of the
                            ' old to the new (half width / height). For example, with an
                            ' old half width of 18 and height of 36, and a new half width of
                            ' 24 and height of 24, a point 4 below the top ends up 4 * 0.5
                            ' / 1 = 2 below the new top.
                            dXDist = dYDist / dAng
                            dOrigY = wAnchor(1).NewRefY - dXDist
                            dOrigX = wAnchor(2).NewRefX

                        ElseIf CompareEQ(dOrigRefY, wAnchor(1).RefY, 0.05) And CompareEQ(dOrigX, wAnchor(1).RefX, 0.05) Then
                            dOrigRefX = wAnchor(2).NewRefX
                            dOrigRefY = wAnchor(1).NewRefY
                            dOrigX = wAnchor(1).NewRefX
                            dOrigY = wAnchor(0).NewRefY

                        ElseIf (CompareEQ(dOrigRefY, wAnchor(1).RefY, ANC_HEIGHT) = True) And (CompareEQ(dOrigRefX, wAnchor(2).RefX, ANC_WIDTH) = True) And (CompareEQ(dOrigY, wAnchor(0).RefY, ANC_HEIGHT) = True) Then
                            dTanAng = Math.Atan(((wAnchor(1).RefY - wAnchor(0).RefY) / (wAnchor(1).RefX - wAnchor(2).RefX)))
                            dAng = Math.Atan(((wAnchor(1).NewRefY - wAnchor(0).NewRefY) / (wAnchor(1).NewRefX - wAnchor(2).NewRefX)))

                            'Figure x,y distance from ref point to start of offset line
                            Call AngXYCompute(dTanAng, dAng, wAnchor(1).RefX, wAnchor(0).RefY, dOrigX, dOrigY, CornerTypes.UL, dYDist, dXDist)
                            ' dXDist from AngXYCompute is counted leftward from the new right edge
                            ' DimA.
                            dOrigX = wAnchor(1).NewRefX - dXDist
                            dTempY = wAnchor(0).RefY - dOrigY
                            ' The right end keeps its height relative to the base. A point 2 above
                            ' the old base gives dTempY -2 and a new Y of 2.
                            dOrigY = wAnchor(0).NewRefY - dTempY

                            'now figure y offset on new offset line at ending point of original offset line
                            dXLen = (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
                            dYLen = wAnchor(1).RefY - wAnchor(0).RefY
                            dTanAng = dXLen / dYLen
                            dXDist = wAnchor(1).RefY - dOrigRefY
                            dYDist = dTanAng * dXDist

                            dXLen = (wAnchor(1).NewRefX - wAnchor(0).NewRefX) * 0.5
                            dYLen = wAnchor(1).NewRefY - wAnchor(0).NewRefY
                            dAng = dXLen / dYLen
                            dXDist = dYDist / dAng
                            dOrigRefY = wAnchor(1).NewRefY - dXDist
                            dOrigRefX = wAnchor(2).NewRefX
                        End If

                        'assign new points
                        m_daEndPnts(4, lPntCnt) = dOrigRefX
                        ' A sloped line that matched no case still holds its original values here.
                        ' It is written back unmoved, and its old and new columns are equal.
                        m_daEndPnts(5, lPntCnt) = dOrigRefY
                        m_daEndPnts(6, lPntCnt) = dOrigX
                        m_daEndPnts(7, lPntCnt) = dOrigY

                        lPntCnt = lPntCnt + 1

                        'change original points
                        If .End.X >= .Start.X Then
                            ' Writing back in the line's own direction means a line drawn right to
                            ' left keeps its start on the right.
                            .Start = New Point3D(dOrigRefX, dOrigRefY, 0)
                            .End = New Point3D(dOrigX, dOrigY, 0)
                        Else
                            .End = New Point3D(dOrigRefX, dOrigRefY, 0)
                            .Start = New Point3D(dOrigX, dOrigY, 0)
                        End If
                    End If
                End With
            End If
        Next dn

        Exit Sub
ErrHandler:
        ' Errors from this library get the class and method name added to their source before
        ' being raised again.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "AdjOffsetLines]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
        Resume
    End Sub

    Private Sub AdjHorzLines(ByVal wAnchor() As Anchor)

        On Error GoTo ErrHandler

        Dim dOrigRefX As Double
        Dim dOrigRefY As Double
        Dim dOrigX As Double
        Dim dOrigY As Double
        Dim dNewRefX As Double
        Dim dNewRefY As Double
        Dim dNewX As Double
        Dim dNewY As Double
        Dim sSource As String

        'look only for horizontal lines
        For lIndex As Integer = 0 To g_oDXFReader.Entities.Count - 1
            With g_oDXFReader.Entities(lIndex)
                If .EntityType = "LINE" Then
                    With DirectCast(g_oDXFReader.Entities(lIndex), DxfLine)
                        ' Only lines that are horizontal within 0.05 are changed. Each end is
                        ' looked up separately in m_daEndPnts and moved to the point MatchPnt
                        ' returns when it reports a match. An end with no match keeps its original
                        ' drawing coordinates.
                        If CompareEQ(.Start.Y, .End.Y, 0.05) = True Then
                            If .End.X >= .Start.X Then
                                dOrigRefX = .Start.X
                                dOrigRefY = .Start.Y
                                dOrigX = .End.X
                                dOrigY = .End.Y
                            Else
                                dOrigRefX = .End.X
                                dOrigRefY = .End.Y
                                dOrigX = .Start.X
                                dOrigY = .Start.Y
                            End If

                            If MatchPnt(dOrigRefX, dOrigRefY, m_daEndPnts, dNewRefX, dNewRefY) = True Then
                                dOrigRefX = dNewRefX
                                dOrigRefY = dNewRefY
                            End If

                            If (MatchPnt(dOrigX, dOrigY, m_daEndPnts, dNewX, dNewY)) = True Then
                                dOrigX = dNewX
                                dOrigY = dNewY
                            End If

                            If .End.X >= .Start.X Then
                                .Start = New Point3D(dOrigRefX, dOrigRefY, 0)
                                .End = New Point3D(dOrigX, dOrigY, 0)
                            Else
                                .End = New Point3D(dOrigRefX, dOrigRefY, 0)
                                .Start = New Point3D(dOrigX, dOrigY, 0)
                            End If
                        End If
                    End With
                End If
            End With
        Next lIndex

        Exit Sub
ErrHandler:
        If Err.Source = "BLDraw" Then
            ' Errors from this library get the class and method name added to their source before
            ' being raised again.
            sSource = MOD_NAME & "AdjHorzLines]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

End Class
