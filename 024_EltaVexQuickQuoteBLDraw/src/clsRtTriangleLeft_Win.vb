' Resizes a right-triangle window drawing in the shared g_oDXFReader to width DimA and height
' DimB. Resize first sets two anchors from the outside lines it finds. It then adjusts sloped
' lines, then vertical lines, then horizontal lines, and finally resets the drawing extents. The
' sloped pass records each sloped line's old and new endpoints in m_daEndPnts. The vertical and
' horizontal passes look up their endpoints in that table through MatchPnt, so the three passes
' must run in this order. Each routine re-raises errors tagged with its own name.
Imports WW.Math
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Class clsRtTriangleLeft_Win : Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsRtTriangleLeft_Win."
    ''' <summary>
    ''' This is the distance allowed when deciding that a sloped line's ends sit near the anchors,
    ''' far wider than the 0.05 used for exact matches. It lets inner lines running alongside the
    ''' hypotenuse be recognized.
    ''' </summary>
    Private Const ANC_WIDTH As Double = 11
    Private Const ANC_HEIGHT As Double = 11
    'End points for all objects.  Index:0=StartX 1=StartY 2=EndX 3=EndY 4=NewStartX 5=NewStartY 6=NewEndX 7=NewEndY
    Private m_daEndPnts(,) As Double

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double,
                                ByVal urcX As Double, ByVal urcY As Double,
                                ByVal DimA As Double, ByVal DimB As Double,
                                ByVal DimC As Double, ByVal DimD As Double,
                                ByVal DimE As Double, ByVal DimF As Double,
                                ByVal DimV As Object)

        Dim wAnchor(1) As Anchor

        ' This clears the table left by any earlier resize, leaving one column so that ReDim
        ' Preserve can grow it.
        ReDim m_daEndPnts(7, 0)
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)

        ' The sloped pass must come first, because the vertical and horizontal passes match their
        ' ends against the table it fills.
        AdjOffsetLines(wAnchor)
        AdjVertLines(wAnchor)
        AdjHorzLines(wAnchor)

        'reset header info
        g_oDXFReader.Header.ExtMin = New Point3D(wAnchor(0).NewRefX, wAnchor(0).NewRefY, 0)
        g_oDXFReader.Header.ExtMax = New Point3D(wAnchor(1).NewRefX, wAnchor(1).NewRefY, 0)

    End Sub
    Public Overrides Sub DrawCasement(ByVal dTrim As Double,
                                       ByVal llcX As Double, ByVal llcY As Double,
                                       ByVal urcX As Double, ByVal urcY As Double,
                                       ByVal DimA As Double, ByVal DimB As Double,
                                       ByVal DimC As Double, ByVal DimD As Double,
                                       ByVal DimE As Double, ByVal DimF As Double,
                                       ByVal DimV As Object)


    End Sub
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double,
                            ByVal urcX As Double, ByVal urcY As Double,
                            ByVal DimA As Double, ByVal DimB As Double,
                            ByVal wAnchor() As Anchor)

        On Error GoTo Err_

        Dim oLineHorz As DxfLine = Nothing
        Dim oLineVert As DxfLine = Nothing
        Dim sSource As String

        ' The vertical line is located from the right edge urcX and the horizontal line from the
        ' bottom edge llcY, each within 0.05.
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, oLineVert, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, oLineHorz, 0.05, True, True)

        'LEFT, TOP, START LOCATION OF OBJECT==============================================
        With wAnchor(0)
            ' Anchor 0 is the start of the located horizontal line and maps to the origin.
            .RefX = oLineHorz.Start.X
            .RefY = oLineHorz.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        'RIGHT, BOTTOM, CORNER LOCATION ==================================================
        With wAnchor(1)
            ' Anchor 1 combines the horizontal line's end X with the vertical line's end Y and
            ' maps to (DimA, DimB). Every offset kept below is measured from these two anchors.
            .RefX = oLineHorz.End.X
            .RefY = oLineVert.End.Y
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        Exit Sub

Err_:
        ' Errors tagged "BLDraw" are re-raised under this routine's name; others keep their
        ' source.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)

    End Sub
    Private Sub AdjOffsetLines(ByVal wAnchor() As Anchor)

        Dim oValue As Double
        Dim oDist As Double  'Result

        On Error GoTo Err_

        Dim x1 As Double 'new lefthand endpoit
        Dim y1 As Double 'new lefthand endpoint
        Dim x2 As Double 'new rhs endpoit
        Dim y2 As Double 'new rhs endpoint

        Dim pX0 As Double  'point of rotation
        Dim pY0 As Double  'point of rotation
        Dim pX As Double  'point before rotation
        Dim pY As Double  'point before rotation
        Dim oAng1 As Double  'Angle of rotation
        Dim oAng2 As Double  'Angle of rotation
        Dim dLength As Double
        Dim iCnt As Integer = 0
        Dim index As Integer
        Dim oEntityCopy As DxfEntity
        Dim oLine As DxfLine
        Dim sSource As String

        'processes all entities but filters for lines
        For index = 0 To g_oDXFReader.Entities.Count - 1

            'sets incoming object
            oEntityCopy = g_oDXFReader.Entities(index)

            ' Only LINE entities are adjusted; other entity types pass through untouched.
            If oEntityCopy.EntityType = "LINE" Then

                oLine = CType(oEntityCopy, DxfLine)

                'only process lines that are not perfectly veritcal or horizontal
                If Not CompareEQ(oLine.Start.X, oLine.End.X, 0.05) Then

                    ' A line is handled here only if both its X values and its Y values differ by
                    ' more than 0.05.
                    If Not CompareEQ(oLine.Start.Y, oLine.End.Y, 0.05) Then

                        'ensure ccw rotation from 0 to (-)180
                        If oLine.End.X >= oLine.Start.X Then
                            ' Ordering the ends by X makes x1 the left end, so the tests below
                            ' compare the left end with anchor 0 and the right end with anchor 1.
                            x1 = oLine.Start.X
                            y1 = oLine.Start.Y
                            x2 = oLine.End.X
                            y2 = oLine.End.Y
                        Else
                            x1 = oLine.End.X
                            y1 = oLine.End.Y
                            x2 = oLine.Start.X
                            y2 = oLine.Start.Y
                        End If

                        'Add the incoming line to the list of processed lines, so
                        'processed enpoints can be used to adjust other lines.
                        ReDim Preserve m_daEndPnts(7, iCnt)
                        ' Preserve can resize only the last dimension, which is why each line is a
                        ' column. Rows 0 to 3 keep the ends as they were before any change.
                        m_daEndPnts(0, iCnt) = x1
                        m_daEndPnts(1, iCnt) = y1
                        m_daEndPnts(2, iCnt) = x2
                        m_daEndPnts(3, iCnt) = y2

                        'LEFT HAND EDGE, moved onto the new anchors.
                        If CompareEQ(x1, wAnchor(0).RefX, 0.05) And CompareEQ(y2, wAnchor(1).RefY, 0.05) Then
                            ' A line whose left X and right Y match the anchors within 0.05 is the
                            ' hypotenuse itself, and it is placed exactly on the new anchors.
                            x1 = wAnchor(0).NewRefX
                            y1 = wAnchor(0).NewRefY
                            x2 = wAnchor(1).NewRefX
                            y2 = wAnchor(1).NewRefY

                            'TOP EDGE, offset from the anchors.
                        ElseIf CompareEQ(x1, wAnchor(0).RefX, ANC_WIDTH) And _
                               CompareEQ(y1, wAnchor(0).RefY, ANC_HEIGHT) And _
                               CompareEQ(y2, wAnchor(1).RefY, ANC_HEIGHT) _
                        Then

                            ' The second case is for a line alongside the hypotenuse. oAng1 is the
                            ' old slope angle and oAng2 the new one. For old anchors
                            ' (10,10)-(50,40) and new ones (0,0)-(30,60), these are Atan(0.75) and
                            ' Atan(2). AngXYCompute, pivoting at anchor 0, returns oDist, which
                            ' becomes the left end's new X offset from the origin.
                            oAng1 = Math.Atan((wAnchor(1).RefY - wAnchor(0).RefY) / _
                                             (wAnchor(1).RefX - wAnchor(0).RefX))

                            oAng2 = Math.Atan((wAnchor(1).NewRefY - wAnchor(0).NewRefY) / _
                                             (wAnchor(1).NewRefX - wAnchor(0).NewRefX))

                            pX0 = wAnchor(0).RefX
                            pY0 = wAnchor(0).RefY
                            pX = x1
                            pY = y1
                            bldraw.modUtils.AngXYCompute(oAng1, oAng2, pX0, pY0, pX, pY, 6, oValue, oDist)

                            x1 = wAnchor(0).NewRefX + oDist
                            ' The left end keeps its vertical gap below anchor 0. With RefY=10 and
                            ' y1=8 the gap is 2, so y1 becomes 0-2 = -2.
                            dLength = wAnchor(0).RefY - y1
                            y1 = wAnchor(0).NewRefY - dLength

                            ' The right end uses run over rise instead and pivots at anchor 1, so
                            ' its oDist is a vertical distance below the new top.
                            oAng1 = Math.Atan((wAnchor(1).RefX - wAnchor(0).RefX) / _
                                             (wAnchor(1).RefY - wAnchor(0).RefY))

                            oAng2 = Math.Atan((wAnchor(1).NewRefX - wAnchor(0).NewRefX) / _
                                             (wAnchor(1).NewRefY - wAnchor(0).NewRefY))

                            pX0 = wAnchor(1).RefX
                            pY0 = wAnchor(1).RefY
                            pX = x2
                            pY = y2
                            bldraw.modUtils.AngXYCompute(oAng1, oAng2, pX0, pY0, pX, pY, 3, oValue, oDist)

                            y2 = wAnchor(1).NewRefY - oDist
                            ' The right end keeps its horizontal gap from anchor 1. With RefX=50,
                            ' x2=48 and DimA=30, x2 becomes 28.
                            dLength = wAnchor(1).RefX - x2
                            x2 = wAnchor(1).NewRefX - dLength
                        End If

                        'used to store processed endpoints
                        m_daEndPnts(4, iCnt) = x1
                        ' Rows 4 to 7 hold the resulting ends. A sloped line that matched neither
                        ' case stores the same values as rows 0 to 3.
                        m_daEndPnts(5, iCnt) = y1
                        m_daEndPnts(6, iCnt) = x2
                        m_daEndPnts(7, iCnt) = y2

                        'Increment the counter used to dimension the array
                        iCnt += 1

                        ' The line is rewritten with its left end as Start even when it was not
                        ' moved, so its direction may be reversed.
                        SetupLineValues(x1, y1, x2, y2)

                        'set line end points with new values for line starts
                        oLine.Start = New Point3D(x1, y1, 0)
                        oLine.End = New Point3D(x2, y2, 0)
                    End If
                End If
            End If
        Next index

        Exit Sub

Err_:
        ' Errors tagged "BLDraw" are re-raised under this routine's name; others keep their
        ' source.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "AdjOffsetLines]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)

    End Sub
    Private Sub AdjVertLines(ByVal wAnchor() As Anchor)

        Dim pX As Double  'matched point
        Dim pY As Double  'matched point

        On Error GoTo Err_

        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim index As Integer
        Dim oEntityCopy As DxfEntity
        Dim oLine As DxfLine
        Dim lLeftLength As Double
        Dim sSource As String

        'processes all entities but filters for lines
        For index = 0 To g_oDXFReader.Entities.Count - 1

            'sets incoming object
            oEntityCopy = g_oDXFReader.Entities(index)

            If oEntityCopy.EntityType = "LINE" Then

                oLine = CType(oEntityCopy, DxfLine)

                'Swap points to always have line start lower than endpoint
                If CompareEQ(oLine.Start.X, oLine.End.X, 0.05) Then

                    ' Ordering by Y makes (x1, y2) the top end, which is the point tested against
                    ' the sloped lines below.
                    If oLine.End.Y >= oLine.Start.Y Then
                        x1 = oLine.Start.X
                        y1 = oLine.Start.Y
                        x2 = oLine.End.X
                        y2 = oLine.End.Y
                    Else
                        x1 = oLine.End.X
                        y1 = oLine.End.Y
                        x2 = oLine.Start.X
                        y2 = oLine.Start.Y
                    End If

                    'Locate a processed line that an endpoint of this vertical
                    'lies on and move the vertical onto it.
                    If MatchPnt(x1, y2, m_daEndPnts, pX, pY) Then

                        ' When MatchPnt reports a match, the line moves to the matched X, and its
                        ' top moves to the matched Y.
                        y2 = pY
                        x1 = pX
                        x2 = pX
                        ' The bottom keeps its distance below anchor 0. With RefY=10 and y1=4 the
                        ' distance is 6, so y1 becomes -6 on the new origin.
                        lLeftLength = wAnchor(0).RefY - y1
                        y1 = wAnchor(0).NewRefY - lLeftLength

                    End If

                    'set line end points with modified values for line enpoints
                    SetupLineValues(x1, y1, x2, y2)
                    ' Unmatched verticals are still rewritten bottom-first, with their coordinates
                    ' unchanged.
                    oLine.Start = New Point3D(x1, y1, 0)
                    oLine.End = New Point3D(x2, y2, 0)
                End If
            End If
        Next index

        Exit Sub

Err_:
        ' Errors tagged "BLDraw" are re-raised under this routine's name; others keep their
        ' source.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "AdjVertLines]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)

    End Sub
    Private Sub AdjHorzLines(ByVal wAnchor() As Anchor)

        Dim pX As Double  'matched point
        Dim pY As Double  'matched point

        On Error GoTo Err_

        Dim lTopLength As Double
        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim index As Integer
        Dim oEntityCopy As DxfEntity
        Dim oLine As DxfLine
        Dim sSource As String


        'processes all entities but filters for lines
        For index = 0 To g_oDXFReader.Entities.Count - 1

            'sets incoming object
            oEntityCopy = g_oDXFReader.Entities(index)

            If oEntityCopy.EntityType = "LINE" Then

                oLine = CType(oEntityCopy, DxfLine)

                'Swap points to always have line start left of endpoint
                If CompareEQ(oLine.Start.Y, oLine.End.Y, 0.05) Then
                    ' Ordering by X makes (x1, y1) the left end, which is the point tested against
                    ' the sloped lines.
                    If oLine.End.X >= oLine.Start.X Then
                        x1 = oLine.Start.X
                        y1 = oLine.Start.Y
                        x2 = oLine.End.X
                        y2 = oLine.End.Y
                    Else
                        x1 = oLine.End.X
                        y1 = oLine.End.Y
                        x2 = oLine.Start.X
                        y2 = oLine.Start.Y
                    End If

                    'Locate a processed line that an endpoint of this horizontal
                    'lies on and move the horizontal onto it.
                    If MatchPnt(x1, y1, m_daEndPnts, pX, pY) Then
                        ' On a match the left end moves to the matched point, and the whole line
                        ' takes the matched Y so it stays horizontal.
                        x1 = pX
                        ' The right end keeps its distance from anchor 1's X. With RefX=50, x2=47
                        ' and DimA=30, x2 becomes 27.
                        lTopLength = wAnchor(1).RefX - x2
                        x2 = wAnchor(1).NewRefX - lTopLength
                        y1 = pY
                        y2 = pY
                    End If

                    'set line end points with modified values for line enpoints
                    SetupLineValues(x1, y1, x2, y2)
                    ' Unmatched horizontals are still rewritten left-first, with their coordinates
                    ' unchanged.
                    oLine.Start = New Point3D(x1, y1, 0)
                    oLine.End = New Point3D(x2, y2, 0)

                End If
            End If
        Next index

        Exit Sub

Err_:
        ' Errors tagged "BLDraw" are re-raised under this routine's name; others keep their
        ' source.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "AdjHorzLines]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)

    End Sub
End Class
