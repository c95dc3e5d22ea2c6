''' <summary>
''' Reshapes a trapezoid window drawing already loaded in g_oDXFReader so that it fills a box DimA
''' wide and DimC tall. Resize picks one of four anchor routines by g_WinType. Each routine finds
''' the outermost edge lines and pairs three drawing points with their target coordinates. Passes
''' over the sloped, vertical and horizontal LINE entities then move each line in place, keeping its
''' gaps to the matching anchors. The sloped pass must run first: it records old and new sloped
''' endpoints in m_daEndPnts, and a later pass searches that record through MatchPnt to join its
''' line ends to the moved slopes. Errors are re-raised with this module and procedure named as
''' their source.
''' </summary>
Friend Class clsTrapLeft_Win
    Inherits clsBase_Window

    ''' <summary>
    ''' Prefix for the error Source text; each handler appends its procedure name and a closing
    ''' bracket, giving for example "[clsTrapLeft_Win.DXF_Anc_Ref]".
    ''' </summary>
    Private Const MOD_NAME As String = "[clsTrapLeft_Win."
    ''' <summary>
    ''' Loose match distance, in drawing units, for recognising an inner sloped line lying near the
    ''' outer anchors; the outer sloped line itself is tested first with the tight 0.05 tolerance.
    ''' ANC_HEIGHT plays the same role for heights.
    ''' </summary>
    Private Const ANC_WIDTH As Double = 7
    Private Const ANC_HEIGHT As Double = 7

    ''' <summary>
    ''' Record of sloped lines, one column per line: rows 0 to 3 hold the original left and right
    ''' ends (X1, Y1, X2, Y2), rows 4 to 7 the same ends after moving. The line index is the second
    ''' dimension because ReDim Preserve can only resize the last one.
    ''' </summary>
    Private m_daEndPnts(,) As Double

    ''' <summary>
    ''' DimB and DimC are passed by value, so the defaults set below stay local; they leave DimB set
    ''' and no larger than DimC for positive inputs.
    ''' </summary>
    Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
        Dim wAnchor(2) As Anchor

        ' Set defaults
        If CompareEQ(DimB, 0) Then DimB = 3
        ' Worked cases: DimB 0 and DimC 0 become 3 and 3.3; DimB 5 and DimC 4 are swapped to 4 and
        ' 5; DimB 2 and DimC 4 are left as they are.
        If CompareEQ(DimC, 0) And DimB > DimC Then
            DimC = DimB * 1.1
        ElseIf DimB > DimC Then
            SwapValue(DimB, DimC)
        End If

        ' Calc the fixed screen anchor points
        Select Case g_WinType
            ' tlBow and tlBottomRakeLeft take their anchors from the outer vertical lines and use
            ' the passes without a suffix. The two side-rake types take anchors from the outer
            ' horizontal lines and use the "1" passes, which branch on g_WinType themselves.
            Case Interfaces.BLDraw.WindowTypes.tlBow
                ' AdjOffsetLines has to run before AdjVertLines, which looks up the moved sloped
                ' endpoints in m_daEndPnts; AdjHorzLines only needs the anchors.
                DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)

                ' Adjust each of the offset lines
                AdjOffsetLines(wAnchor)
                AdjVertLines(wAnchor)
                AdjHorzLines(wAnchor)

            Case Interfaces.BLDraw.WindowTypes.tlSideRakeTopLeft
                ' For the side rakes it is the horizontal pass that reads m_daEndPnts, so
                ' AdjOffsetLines1 still has to come first.
                DXF_Anc_Ref_SideRakeTopLeft(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)

                ' Adjust each of the offset lines
                AdjOffsetLines1(wAnchor)
                AdjVertLines1(wAnchor)
                AdjHorzLines1(wAnchor)

            Case Interfaces.BLDraw.WindowTypes.tlSideRakeBottomRight
                ' Same sequence as the top-left rake; only the anchor routine differs.
                DXF_Anc_Ref_SideRakeBottomRight(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)

                ' Adjust each of the offset lines
                AdjOffsetLines1(wAnchor)
                AdjVertLines1(wAnchor)
                AdjHorzLines1(wAnchor)

            Case Interfaces.BLDraw.WindowTypes.tlBottomRakeLeft
                DXF_Anc_Ref_BottomRakeLeft(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)

                ' Adjust each of the offset lines
                AdjOffsetLines(wAnchor)
                AdjVertLines(wAnchor)
                AdjHorzLines(wAnchor)

        End Select

        ' Reset the extents of the drawing
        g_oDXFReader.Header.ExtMin = New WW.Math.Point3D(wAnchor(0).NewRefX, wAnchor(0).NewRefY, 0)
        g_oDXFReader.Header.ExtMax = New WW.Math.Point3D(wAnchor(1).NewRefX, wAnchor(1).NewRefY, 0)

        wAnchor = Nothing
    End Sub

    ''' <summary>
    ''' Empty body: for this shape the call leaves the drawing as it is.
    ''' </summary>
    Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)

    End Sub

    ''' <summary>
    ''' Fills the caller's three-element array in place; RefX/RefY are drawing positions and
    ''' NewRefX/NewRefY are their targets. The left outer line's start maps to (0, 0) and its end to
    ''' (0, DimB). The right line's X with its end Y maps to (DimA, DimC), so the left edge is DimB
    ''' tall and the top slopes up to DimC.
    ''' </summary>
    Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double, ByVal DimA As Double, DimB As Double, DimC As Double, wAnchor() As Anchor)
        On Error GoTo ErrHandler

        Dim wDxfLineL As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim wDxfLineR As WW.Cad.Model.Entities.DxfLine = Nothing

        ' If either line is left as Nothing, the property reads below fail and the error is
        ' re-raised through ErrHandler.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, wDxfLineL, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, wDxfLineR, 0.05, True, True)

        ' Reference points
        wAnchor(0).RefX = wDxfLineL.Start.X
        wAnchor(0).RefY = wDxfLineL.Start.Y
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        wAnchor(1).RefX = wDxfLineR.Start.X
        wAnchor(1).RefY = wDxfLineR.End.Y
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC

        wAnchor(2).RefX = wAnchor(0).RefX
        wAnchor(2).RefY = wDxfLineL.End.Y
        wAnchor(2).NewRefX = 0
        wAnchor(2).NewRefY = DimB

        Exit Sub
' An error whose Source is still "BLDraw" is relabelled with this module and procedure. One
' already carrying another source keeps it, so the first procedure to relabel it stays named as
' the error passes up through callers' handlers. Number and description pass through unchanged.
ErrHandler:
        Dim strProcName As String
        If Err.Source = "BLDraw" Then
            strProcName = MOD_NAME & "DXF_Anc_Ref]"
        Else
            strProcName = Err.Source
        End If
        Err.Raise(Err.Number, strProcName, Err.Description)

    End Sub

    ''' <summary>
    ''' The left line's start maps to (0, 0). The right line's X with its end Y maps to (DimA,
    ''' DimC), and with its start Y to (DimA, DimC - DimB). The right edge is therefore DimB tall
    ''' from the top, and the bottom slopes from (0, 0) up to anchor 2. Example: DimA 60, DimB 20,
    ''' DimC 40 put anchor 2 at (60, 20).
    ''' </summary>
    Private Sub DXF_Anc_Ref_BottomRakeLeft(llcX As Double, llcY As Double, urcX As Double, urcY As Double, ByVal DimA As Double, DimB As Double, DimC As Double, wAnchor() As Anchor)
        On Error GoTo ErrHandler

        Dim wDxfLineL As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim wDxfLineR As WW.Cad.Model.Entities.DxfLine = Nothing

        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, wDxfLineL, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, wDxfLineR, 0.05, True, True)

        ' Reference points
        wAnchor(0).RefX = wDxfLineL.Start.X
        wAnchor(0).RefY = wDxfLineL.Start.Y
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        wAnchor(1).RefX = wDxfLineR.Start.X
        wAnchor(1).RefY = wDxfLineR.End.Y
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC

        wAnchor(2).RefX = wAnchor(1).RefX
        wAnchor(2).RefY = wDxfLineR.Start.Y
        wAnchor(2).NewRefX = DimA
        wAnchor(2).NewRefY = DimC - DimB

        Exit Sub
ErrHandler:
        Dim strProcName As String
        If Err.Source = "BLDraw" Then
            strProcName = MOD_NAME & "DXF_Anc_Ref_BottomRakeLeft]"
        Else
            strProcName = Err.Source
        End If
        Err.Raise(Err.Number, strProcName, Err.Description)

    End Sub

    ''' <summary>
    ''' Uses the outermost horizontal lines near urcY and llcY. The top line's start X with the
    ''' bottom Y maps to (0, 0). The bottom line's end X with the top end Y maps to (DimA, DimC).
    ''' The bottom line's start maps to (DimA - DimB, 0); for 60, 20, 40 that is (40, 0).
    ''' </summary>
    Private Sub DXF_Anc_Ref_SideRakeBottomRight(llcX As Double, llcY As Double, urcX As Double, urcY As Double, ByVal DimA As Double, DimB As Double, DimC As Double, wAnchor() As Anchor)
        On Error GoTo ErrHandler

        Dim wDxfLineB As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim wDxfLineT As WW.Cad.Model.Entities.DxfLine = Nothing

        FindOutsideLine(urcY, MidevioLineTypes.Horizontal, 0, wDxfLineT, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, wDxfLineB, 0.05, True, True)

        ' Reference points
        wAnchor(0).RefX = wDxfLineT.Start.X
        wAnchor(0).RefY = wDxfLineB.Start.Y
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        wAnchor(1).RefX = wDxfLineB.End.X
        wAnchor(1).RefY = wDxfLineT.End.Y
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC

        wAnchor(2).RefX = wDxfLineB.Start.X
        wAnchor(2).RefY = wDxfLineB.Start.Y
        wAnchor(2).NewRefX = DimA - DimB
        wAnchor(2).NewRefY = 0

        Exit Sub
ErrHandler:
        Dim strProcName As String
        If Err.Source = "BLDraw" Then
            strProcName = MOD_NAME & "DXF_Anc_Ref_SideRakeBottomRight]"
        Else
            strProcName = Err.Source
        End If
        Err.Raise(Err.Number, strProcName, Err.Description)

    End Sub

    ''' <summary>
    ''' The bottom line's start maps to (0, 0). The bottom end X with the top end Y maps to (DimA,
    ''' DimC). The top line's end maps to (DimB, DimC), so the top edge ends DimB from the left.
    ''' </summary>
    Private Sub DXF_Anc_Ref_SideRakeTopLeft(llcX As Double, llcY As Double, urcX As Double, urcY As Double, ByVal DimA As Double, DimB As Double, DimC As Double, wAnchor() As Anchor)
        On Error GoTo ErrHandler

        Dim wDxfLineB As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim wDxfLineT As WW.Cad.Model.Entities.DxfLine = Nothing

        FindOutsideLine(urcY, MidevioLineTypes.Horizontal, 0, wDxfLineT, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, wDxfLineB, 0.05, True, True)

        ' Reference points
        wAnchor(0).RefX = wDxfLineB.Start.X
        wAnchor(0).RefY = wDxfLineB.Start.Y
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        wAnchor(1).RefX = wDxfLineB.End.X
        wAnchor(1).RefY = wDxfLineT.End.Y
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC

        wAnchor(2).RefX = wDxfLineT.End.X
        wAnchor(2).RefY = wDxfLineT.End.Y
        wAnchor(2).NewRefX = DimB
        wAnchor(2).NewRefY = DimC

        Exit Sub
ErrHandler:
        Dim strProcName As String
        If Err.Source = "BLDraw" Then
            strProcName = MOD_NAME & "DXF_Anc_Ref_SideRakeTopLeft]"
        Else
            strProcName = Err.Source
        End If
        Err.Raise(Err.Number, strProcName, Err.Description)

    End Sub

    ''' <summary>
    ''' Moves every LINE whose X ends and Y ends both differ by more than 0.05, for tlBow and
    ''' tlBottomRakeLeft. The outer sloped line, matched tightly, is pinned onto the anchors. An
    ''' inner line within ANC_WIDTH/ANC_HEIGHT keeps its inset through the angles passed to
    ''' AngXYCompute. Any other sloped line keeps its coordinates but is still recorded in
    ''' m_daEndPnts.
    ''' </summary>
    Private Sub AdjOffsetLines(wAnchor As Anchor())
        On Error GoTo ErrHandler

        Dim dAngS As Double
        Dim dAngE As Double
        Dim wEntity As WW.Cad.Model.Entities.DxfEntity
        Dim wDxfLine As WW.Cad.Model.Entities.DxfLine
        Dim dRadiusTL As Double
        Dim dRadiusBL As Double
        Dim dRadiusTR As Double
        Dim iEndIdx As Integer
        Dim dCorM As Double
        Dim dX1 As Double
        Dim dY1 As Double
        Dim dX2 As Double
        Dim dY2 As Double
        Dim dX As Double
        Dim dY As Double
        Dim i As Integer

        iEndIdx = 0
        For i = 0 To g_oDXFReader.Entities.Count - 1
            wEntity = g_oDXFReader.Entities(i)
            If wEntity.EntityType = "LINE" Then
                wDxfLine = wEntity
                If Not CompareEQ(wDxfLine.Start.X, wDxfLine.End.X, 0.05) Then
                    If Not CompareEQ(wDxfLine.Start.Y, wDxfLine.End.Y, 0.05) Then
                        ' Ends are put in left-to-right order so that X1 <= X2; the tests below
                        ' compare the left end with the left anchor and the right end with the
                        ' right one.
                        If wDxfLine.End.X >= wDxfLine.Start.X Then
                            dX1 = wDxfLine.Start.X
                            dY1 = wDxfLine.Start.Y
                            dX2 = wDxfLine.End.X
                            dY2 = wDxfLine.End.Y
                        Else
                            dX1 = wDxfLine.End.X
                            dY1 = wDxfLine.End.Y
                            dX2 = wDxfLine.Start.X
                            dY2 = wDxfLine.Start.Y
                        End If

                        ' Add each unique endpoint to array
                        ReDim Preserve m_daEndPnts(7, iEndIdx)
                        m_daEndPnts(0, iEndIdx) = dX1
                        m_daEndPnts(1, iEndIdx) = dY1
                        m_daEndPnts(2, iEndIdx) = dX2
                        m_daEndPnts(3, iEndIdx) = dY2
                        Select Case g_WinType
                            Case Interfaces.BLDraw.WindowTypes.tlBow
                                ' Bow outer line: the left end is on the left edge and the right
                                ' end is at the top-right height. It is pinned to (0, DimB) and
                                ' (DimA, DimC).
                                If CompareEQ(wAnchor(0).RefX, dX1, 0.05) And CompareEQ(wAnchor(1).RefY, dY2, 0.05) Then
                                    dX1 = wAnchor(2).NewRefX
                                    dY1 = wAnchor(2).NewRefY
                                    dX2 = wAnchor(1).NewRefX
                                    dY2 = wAnchor(1).NewRefY

                                ElseIf (CompareEQ(wAnchor(0).RefX, dX1, ANC_WIDTH) And CompareEQ(wAnchor(2).RefY, dY1, ANC_HEIGHT) And CompareEQ(wAnchor(1).RefY, dY2, ANC_HEIGHT)) Then
                                    ' π minus the slope's angle from vertical, Atan(width / rise),
                                    ' for the original and the new shape. Equal new heights (DimB
                                    ' = DimC) make the new top flat, so π is used directly.
                                    ' Example: new width 60 and rise 20 give Atan(3) ≈ 1.249 and
                                    ' dAngE ≈ 1.893.
                                    dAngS = Math.PI - Math.Atan((wAnchor(1).RefX - wAnchor(0).RefX) / (wAnchor(1).RefY - wAnchor(2).RefY))
                                    If CompareEQ(wAnchor(1).NewRefY, wAnchor(2).NewRefY, 0.05) Then
                                        dAngE = Math.PI
                                    Else
                                        dAngE = Math.PI - Math.Atan((wAnchor(1).NewRefX - wAnchor(0).NewRefX) / (wAnchor(1).NewRefY - wAnchor(2).NewRefY))
                                    End If

                                    ' The dY that AngXYCompute returns for the original top-left
                                    ' corner is subtracted from the new top-left height to place
                                    ' the left end; the left end's X is not reassigned.
                                    AngXYCompute(dAngS, dAngE, wAnchor(0).RefX, wAnchor(2).RefY, dX1, dY1, CornerTypes.TL, dX, dY)

                                    dY1 = wAnchor(2).NewRefY - dY

                                    ' The same angle pair, without the π offset, feeds the right
                                    ' end's computation at the top-right corner; a flat new top
                                    ' gives 0.
                                    dRadiusTL = Math.Atan((wAnchor(1).RefX - wAnchor(0).RefX) / (wAnchor(1).RefY - wAnchor(2).RefY))
                                    If CompareEQ(wAnchor(1).NewRefY, wAnchor(2).NewRefY, 0.05) Then
                                        dRadiusBL = 0
                                    Else
                                        dRadiusBL = Math.Atan((wAnchor(1).NewRefX - wAnchor(0).NewRefX) / (wAnchor(1).NewRefY - wAnchor(2).NewRefY))
                                    End If

                                    AngXYCompute(dRadiusTL, dRadiusBL, wAnchor(1).RefX, wAnchor(1).RefY, dX2, dY2, CornerTypes.BL, dX, dY)

                                    dY2 = wAnchor(1).NewRefY - dY

                                    ' The right end keeps its horizontal gap from the right edge.
                                    ' With the edge at 100 and the end at 98, the gap is 2, and
                                    ' with DimA 60 the end moves to 58.
                                    dCorM = wAnchor(1).RefX - dX2
                                    dX2 = wAnchor(1).NewRefX - dCorM
                                End If

                            Case Interfaces.BLDraw.WindowTypes.tlBottomRakeLeft
                                ' Bottom-rake outer line: the left end is on the left edge and the
                                ' right end is at anchor 2's height. It is pinned to (0, 0) and
                                ' (DimA, DimC - DimB).
                                If CompareEQ(wAnchor(0).RefX, dX1, 0.05) And CompareEQ(wAnchor(2).RefY, dY2, 0.05) Then
                                    dX1 = wAnchor(0).NewRefX
                                    dY1 = wAnchor(0).NewRefY
                                    dX2 = wAnchor(2).NewRefX
                                    dY2 = wAnchor(2).NewRefY

                                ElseIf (CompareEQ(wAnchor(0).RefX, dX1, ANC_WIDTH) And CompareEQ(wAnchor(0).RefY, dY1, ANC_HEIGHT) And CompareEQ(wAnchor(2).RefY, dY2, ANC_HEIGHT)) Then
                                    ' Unlike the bow case, this angle is measured from horizontal,
                                    ' Atan(rise / run) of the bottom slope. The new rise is zero
                                    ' when DimB equals DimC, and then π is used.
                                    dAngS = Math.PI - Math.Atan((wAnchor(2).RefY - wAnchor(0).RefY) / (wAnchor(2).RefX - wAnchor(0).RefX))
                                    If CompareEQ(wAnchor(0).NewRefY, wAnchor(2).NewRefY, 0.05) Then
                                        dAngE = Math.PI
                                    Else
                                        dAngE = Math.PI - Math.Atan((wAnchor(2).NewRefY - wAnchor(0).NewRefY) / (wAnchor(2).NewRefX - wAnchor(0).NewRefX))
                                    End If

                                    ' The right end is placed from anchor 2: dX moves it left of
                                    ' DimA and dY lifts it above DimC - DimB.
                                    AngXYCompute(dAngS, dAngE, wAnchor(2).RefX, wAnchor(2).RefY, dX2, dY2, CornerTypes.BR, dX, dY)

                                    dY2 = wAnchor(2).NewRefY + dY
                                    dX2 = wAnchor(2).NewRefX - dX

                                    ' The left end uses angles from vertical (run / rise) at
                                    ' anchor 0; the result moves it right of and above (0, 0).
                                    dRadiusTR = Math.Atan((wAnchor(2).RefX - wAnchor(0).RefX) / (wAnchor(2).RefY - wAnchor(0).RefY))
                                    If CompareEQ(wAnchor(0).NewRefY, wAnchor(2).NewRefY, 0.05) Then
                                        dRadiusBL = 0
                                    Else
                                        dRadiusBL = Math.Atan((wAnchor(2).NewRefX - wAnchor(0).NewRefX) / (wAnchor(2).NewRefY - wAnchor(0).NewRefY))
                                    End If

                                    AngXYCompute(dRadiusTR, dRadiusBL, wAnchor(0).RefX, wAnchor(0).RefY, dX1, dY1, CornerTypes.TR, dX, dY)

                                    dY1 = wAnchor(0).NewRefY + dY
                                    dX1 = wAnchor(0).NewRefX + dX
                                End If
                        End Select

                        ' For sloped lines that matched no case, these rows equal rows 0 to 3.
                        m_daEndPnts(4, iEndIdx) = dX1
                        m_daEndPnts(5, iEndIdx) = dY1
                        m_daEndPnts(6, iEndIdx) = dX2
                        m_daEndPnts(7, iEndIdx) = dY2
                        iEndIdx += 1

                        ' Set new end points
                        If dX2 >= dX1 Then
                            wDxfLine.Start = New WW.Math.Point3D(dX1, dY1, 0)
                            wDxfLine.End = New WW.Math.Point3D(dX2, dY2, 0)
                        Else
                            wDxfLine.End = New WW.Math.Point3D(dX1, dY1, 0)
                            wDxfLine.Start = New WW.Math.Point3D(dX2, dY2, 0)
                        End If
                    End If
                End If
            End If
        Next

        Exit Sub
ErrHandler:
        Dim strProcName As String
        If Err.Source = "BLDraw" Then
            strProcName = MOD_NAME & "AdjOffsetLines]"
        Else
            strProcName = Err.Source
        End If
        Err.Raise(Err.Number, strProcName, Err.Description)
        Resume

    End Sub

    ''' <summary>
    ''' Same scan and record as AdjOffsetLines, for the two side rakes. Inner lines here are placed
    ''' with plain corner gaps and parallel-slope arithmetic instead of AngXYCompute.
    ''' </summary>
    Private Sub AdjOffsetLines1(wAnchor As Anchor())
        On Error GoTo ErrHandler

        Dim dAngS As Double
        Dim dAngE As Double
        Dim wEntity As WW.Cad.Model.Entities.DxfEntity
        Dim wDxfLine As WW.Cad.Model.Entities.DxfLine
        Dim dX1 As Double
        Dim dY1 As Double
        Dim dX2 As Double
        Dim dY2 As Double
        Dim dXdelta As Double
        Dim dYdelta As Double
        Dim dSide As Double
        Dim d As Double
        Dim i As Integer

        Dim iEndIdx As Integer = 0

        For i = 0 To g_oDXFReader.Entities.Count - 1
            wEntity = g_oDXFReader.Entities(i)
            If wEntity.EntityType = "LINE" Then
                wDxfLine = wEntity
                If Not CompareEQ(wDxfLine.Start.X, wDxfLine.End.X, 0.05) Then
                    If Not CompareEQ(wDxfLine.Start.Y, wDxfLine.End.Y, 0.05) Then
                        If wDxfLine.End.X >= wDxfLine.Start.X Then
                            dX1 = wDxfLine.Start.X
                            dY1 = wDxfLine.Start.Y
                            dX2 = wDxfLine.End.X
                            dY2 = wDxfLine.End.Y
                        Else
                            dX1 = wDxfLine.End.X
                            dY1 = wDxfLine.End.Y
                            dX2 = wDxfLine.Start.X
                            dY2 = wDxfLine.Start.Y
                        End If

                        ' Add each unique endpoint to array
                        ReDim Preserve m_daEndPnts(7, iEndIdx)
                        m_daEndPnts(0, iEndIdx) = dX1
                        m_daEndPnts(1, iEndIdx) = dY1
                        m_daEndPnts(2, iEndIdx) = dX2
                        m_daEndPnts(3, iEndIdx) = dY2

                        ' Reset the points on the sloped line
                        Select Case g_WinType
                            Case Interfaces.BLDraw.WindowTypes.tlSideRakeTopLeft
                                ' Top-left outer line: the left end is at anchor 2's X and the
                                ' right end is at bottom height. It is pinned to (DimB, DimC) and
                                ' (DimA, 0).
                                If CompareEQ(wAnchor(2).RefX, dX1, 0.05) And CompareEQ(wAnchor(0).RefY, dY2, 0.05) Then
                                    dX1 = wAnchor(2).NewRefX
                                    dY1 = wAnchor(2).NewRefY
                                    dX2 = wAnchor(1).NewRefX
                                    dY2 = wAnchor(0).NewRefY

                                ElseIf (CompareEQ(wAnchor(2).RefX, dX1, ANC_WIDTH) And CompareEQ(wAnchor(2).RefY, dY1, ANC_HEIGHT) And CompareEQ(wAnchor(0).RefY, dY2, ANC_HEIGHT)) Then
                                    ' The left end keeps its gaps from the anchor 2 corner. An end
                                    ' 2 left of and 2 below that corner becomes (DimB - 2, DimC -
                                    ' 2). Anchor 1's RefY is the same top-line Y as anchor 2's.
                                    dXdelta = wAnchor(2).RefX - dX1
                                    dYdelta = wAnchor(1).RefY - dY1
                                    dY1 = wAnchor(2).NewRefY - dYdelta
                                    dX1 = wAnchor(2).NewRefX - dXdelta
                                    ' Sloped angle
                                    If CompareEQ(wAnchor(1).NewRefX, wAnchor(2).NewRefX, 0.05) Then
                                        dAngS = 0
                                    Else
                                        ' The new outer slope's angle from horizontal is Atan(DimC
                                        ' / (DimA - DimB)); it is set to 0 when DimA equals DimB.
                                        dAngS = Math.Atan((wAnchor(2).NewRefY - wAnchor(0).NewRefY) / (wAnchor(1).NewRefX - wAnchor(2).NewRefX))

                                    End If

                                    ' The right end keeps its gap above the bottom edge.
                                    dYdelta = wAnchor(0).RefY - dY2
                                    dY2 = wAnchor(0).NewRefY - dYdelta

                                    ' Calc side
                                    dSide = wAnchor(2).NewRefY - (2 * dY2)

                                    ' Calc betwee anchors
                                    d = dSide / Math.Tan(dAngS)

                                    ' The vertical span is taken as DimC less twice the bottom
                                    ' gap, i.e. the same gap at top and bottom. The run is d =
                                    ' span / Tan(angle), and the right end lands at dX1 + d.
                                    ' Example: 60, 20, 40 with gaps of 2 give left end (18, 38),
                                    ' angle π/4, span 36, d 36, dYdelta 6 and dX2 54, parallel to
                                    ' the outer line from (20, 40) to (60, 0).
                                    dYdelta = wAnchor(1).NewRefX - wAnchor(2).NewRefX + dXdelta - d
                                    dX2 = wAnchor(1).NewRefX - dYdelta

                                End If

                            Case Interfaces.BLDraw.WindowTypes.tlSideRakeBottomRight
                                ' Bottom-right outer line: the right end is on anchor 2. It
                                ' becomes (DimA - DimB, 0) to (0, DimC); the first point lies
                                ' right of the second, so the write-back below swaps them.
                                If CompareEQ(wAnchor(2).RefX, dX2, 0.05) And CompareEQ(wAnchor(2).RefY, dY2, 0.05) Then
                                    dX1 = wAnchor(2).NewRefX
                                    dY1 = wAnchor(2).NewRefY
                                    dX2 = wAnchor(0).NewRefX
                                    dY2 = wAnchor(1).NewRefY

                                ElseIf CompareEQ(wAnchor(2).RefX, dX2, ANC_WIDTH) And (CompareEQ(wAnchor(2).RefY, dY2, ANC_HEIGHT) And CompareEQ(wAnchor(0).RefY, dY2, ANC_HEIGHT)) Then
                                    ' An inner line whose right end is within 7 units of anchor
                                    ' 2's X and height; anchor 2 and anchor 0 share the bottom Y.
                                    dXdelta = wAnchor(2).RefX - dX2

                                    dAngS = Math.Atan(((wAnchor(1).RefY) - (wAnchor(0).RefY)) / (wAnchor(2).RefX - wAnchor(0).RefX))
                                    ' Sloped angle
                                    If CompareEQ(wAnchor(0).NewRefX, wAnchor(2).NewRefX, 0.05) Then
                                        dAngE = 0
                                    Else
                                        ' The new slope's angle from horizontal is Atan(DimC /
                                        ' (DimA - DimB)); it is 0 when DimA equals DimB.
                                        dAngE = Math.Atan((wAnchor(1).NewRefY - wAnchor(0).NewRefY) / (wAnchor(2).NewRefX - wAnchor(0).NewRefX))

                                    End If

                                    dYdelta = wAnchor(0).RefY - dY2
                                    dY2 = wAnchor(2).NewRefY - dYdelta

                                    dX2 = wAnchor(2).NewRefX - dXdelta

                                    dYdelta = wAnchor(1).RefY - dY1
                                    dY1 = wAnchor(1).NewRefY - dYdelta

                                    ' Calc side
                                    dSide = wAnchor(1).NewRefY - (2 * dY2)

                                    ' Calc betwee anchors
                                    d = dSide / Math.Tan(dAngE)

                                    ' This reduces to anchor 2's NewRefX - dXdelta - d, i.e. dX2 -
                                    ' d, so the left end sits one run left of the right end.
                                    ' Example: 60, 20, 40 with gaps of 2 give dX2 38, dY2 2, dY1
                                    ' 38, span 36, d 36 and dX1 2, so the line runs (2, 38) to
                                    ' (38, 2), parallel to (0, 40) to (40, 0).
                                    dYdelta = wAnchor(1).NewRefX - (wAnchor(1).NewRefX - wAnchor(2).NewRefX) - dXdelta - d
                                    dX1 = wAnchor(0).NewRefX + dYdelta

                                End If

                        End Select

                        m_daEndPnts(4, iEndIdx) = dX1
                        m_daEndPnts(5, iEndIdx) = dY1
                        m_daEndPnts(6, iEndIdx) = dX2
                        m_daEndPnts(7, iEndIdx) = dY2
                        iEndIdx += 1

                        ' Set new end points
                        If dX2 >= dX1 Then
                            wDxfLine.Start = New WW.Math.Point3D(dX1, dY1, 0)
                            wDxfLine.End = New WW.Math.Point3D(dX2, dY2, 0)
                        Else
                            wDxfLine.End = New WW.Math.Point3D(dX1, dY1, 0)
                            wDxfLine.Start = New WW.Math.Point3D(dX2, dY2, 0)
                        End If
                    End If
                End If
            End If
        Next
        Exit Sub
ErrHandler:
        Dim strProcName As String
        If Err.Source = "BLDraw" Then
            strProcName = MOD_NAME & "AdjOffsetLines]"
        Else
            strProcName = Err.Source
        End If
        Err.Raise(Err.Number, strProcName, Err.Description)
        Resume

    End Sub

    ''' <summary>
    ''' Vertical LINEs (X ends within 0.05) for tlBow and tlBottomRakeLeft are put bottom end first.
    ''' An end that MatchPnt finds among the recorded sloped ends takes the point it returns, and
    ''' the other end keeps its gap to the opposite anchor. Lines with no match are written back
    ''' with their coordinates unchanged.
    ''' </summary>
    Private Sub AdjVertLines(wAnchor As Anchor())
        On Error GoTo ErrHandler
        Dim dEx1 As Double
        Dim dEy1 As Double
        Dim dEx2 As Double
        Dim dEy2 As Double
        Dim wEntity As WW.Cad.Model.Entities.DxfEntity
        Dim wDxfLine As WW.Cad.Model.Entities.DxfLine
        Dim dSide As Double
        Dim i As Integer

        ' Reset agl line Verts
        For i = 0 To g_oDXFReader.Entities.Count - 1
            wEntity = g_oDXFReader.Entities(i)
            If wEntity.EntityType = "LINE" Then
                wDxfLine = wEntity
                If CompareEQ(wDxfLine.Start.X, wDxfLine.End.X, 0.05) Then
                    ' Determine startpnt on line
                    If wDxfLine.End.Y >= wDxfLine.Start.Y Then
                        dEx1 = wDxfLine.Start.X
                        dEy1 = wDxfLine.Start.Y
                        dEx2 = wDxfLine.End.X
                        dEy2 = wDxfLine.End.Y
                    Else
                        dEx1 = wDxfLine.End.X
                        dEy1 = wDxfLine.End.Y
                        dEx2 = wDxfLine.Start.X
                        dEy2 = wDxfLine.Start.Y
                    End If

                    Dim dX As Double
                    Dim dY As Double

                    ' Ignore lines that have already been reset by the sloped lines
                    If MatchPnt(dEx1, dEy2, m_daEndPnts, dX, dY) Then
                        dEy2 = dY
                        dEx1 = dX
                        dEx2 = dX
                        dSide = wAnchor(0).RefY - dEy1
                        dEy1 = wAnchor(0).NewRefY - dSide

                    End If

                    ' The bottom-end lookup runs after the top-end one, so when both match it
                    ' searches with the X already replaced. The top then keeps its gap below
                    ' anchor 1.
                    If g_WinType = Interfaces.BLDraw.WindowTypes.tlBottomRakeLeft Then
                        If MatchPnt(dEx1, dEy1, m_daEndPnts, dX, dY) Then
                            dEy1 = dY
                            dEx1 = dX
                            dEx2 = dX
                            dSide = wAnchor(1).RefY - dEy2
                            dEy2 = wAnchor(1).NewRefY - dSide

                        End If
                    End If

                    Dim pt1, pt2 As WW.Math.Point3D

                    ' Start is rewritten as the lower end.
                    If dEy2 >= dEy1 Then
                        pt1 = New WW.Math.Point3D(dEx1, dEy1, 0)
                        pt2 = New WW.Math.Point3D(dEx2, dEy2, 0)
                        wDxfLine.Start = pt1
                        wDxfLine.End = pt2
                    Else
                        pt1 = New WW.Math.Point3D(dEx1, dEy1, 0)
                        pt2 = New WW.Math.Point3D(dEx2, dEy2, 0)
                        wDxfLine.End = pt1
                        wDxfLine.Start = pt2
                    End If
                End If
            End If
        Next

        Exit Sub
ErrHandler:
        Dim strProcName As String
        If Err.Source = "BLDraw" Then
            strProcName = MOD_NAME & "AdjVertLines]"
        Else
            strProcName = Err.Source
        End If
        Err.Raise(Err.Number, strProcName, Err.Description)

    End Sub

    ''' <summary>
    ''' For the side rakes, every vertical line is moved by anchor gaps alone, without m_daEndPnts.
    ''' Entries for which GetLineEntity returns Nothing are skipped.
    ''' </summary>
    Private Sub AdjVertLines1(wAnchor As Anchor())
        On Error GoTo ErrHandler

        Dim dEx1 As Double
        Dim dEy1 As Double
        Dim dEx2 As Double
        Dim dEy2 As Double
        Dim wDxfLine As WW.Cad.Model.Entities.DxfLine
        Dim dSide As Double

        ' Reset agl line Verts
        For i As Integer = 0 To g_oDXFReader.Entities.Count - 1
            wDxfLine = modEntityUtils.GetLineEntity(i)
            If wDxfLine IsNot Nothing Then
                If CompareEQ(wDxfLine.Start.X, wDxfLine.End.X, 0.05) Then
                    ' Determine startpnt on line
                    If wDxfLine.End.Y >= wDxfLine.Start.Y Then
                        dEx1 = wDxfLine.Start.X
                        dEy1 = wDxfLine.Start.Y
                        dEx2 = wDxfLine.End.X
                        dEy2 = wDxfLine.End.Y
                    Else
                        dEx1 = wDxfLine.End.X
                        dEy1 = wDxfLine.End.Y
                        dEx2 = wDxfLine.Start.X
                        dEy2 = wDxfLine.Start.Y
                    End If

                    Select Case g_WinType
                        Case Interfaces.BLDraw.WindowTypes.tlSideRakeTopLeft
                            ' X keeps its gap from the left anchor. Both Y ends use the gap g
                            ' below the original top: the first becomes DimC - g and the second g,
                            ' so DimC 40 and g 2 give 38 and 2, and the write-back below puts the
                            ' lower one first.
                            dSide = wAnchor(0).RefX - dEx1
                            dEx1 = wAnchor(0).NewRefX - dSide

                            dSide = wAnchor(1).RefY - dEy2
                            dEx2 = dEx1
                            dEy1 = wAnchor(2).NewRefY - dSide
                            dEy2 = wAnchor(0).NewRefY + dSide

                        Case Interfaces.BLDraw.WindowTypes.tlSideRakeBottomRight
                            dSide = wAnchor(1).RefX - dEx1
                            dEx1 = wAnchor(1).NewRefX - dSide

                            dSide = wAnchor(1).RefY - dEy2
                            dEx2 = dEx1
                            dEy1 = wAnchor(0).NewRefY + dSide
                            dEy2 = wAnchor(1).NewRefY - dSide

                    End Select

                    Dim pt1, pt2 As WW.Math.Point3D

                    If dEy2 >= dEy1 Then
                        pt1 = New WW.Math.Point3D(dEx1, dEy1, 0)
                        pt2 = New WW.Math.Point3D(dEx2, dEy2, 0)
                        wDxfLine.Start = pt1
                        wDxfLine.End = pt2
                    Else
                        pt1 = New WW.Math.Point3D(dEx1, dEy1, 0)
                        pt2 = New WW.Math.Point3D(dEx2, dEy2, 0)
                        wDxfLine.End = pt1
                        wDxfLine.Start = pt2
                    End If
                End If
            End If
        Next

        Exit Sub
ErrHandler:
        Dim strProcName As String
        If Err.Source = "BLDraw" Then
            strProcName = MOD_NAME & "AdjVertLines1]"
        Else
            strProcName = Err.Source
        End If
        Err.Raise(Err.Number, strProcName, Err.Description)

    End Sub

    ''' <summary>
    ''' Horizontal LINEs (Y ends within 0.05) for tlBow and tlBottomRakeLeft are put left end first.
    ''' Each end keeps its gap to the left or right anchor, so the line stretches or shrinks with
    ''' DimA.
    ''' </summary>
    Private Sub AdjHorzLines(wAnchor As Anchor())
        On Error GoTo ErrHandler

        Dim dEx1 As Double
        Dim dEy1 As Double
        Dim dEx2 As Double
        Dim dEy2 As Double
        Dim wDxfLine As WW.Cad.Model.Entities.DxfLine
        Dim dSide As Double
        Dim i As Integer

        ' Reset agl line Verts
        For i = 0 To g_oDXFReader.Entities.Count - 1
            wDxfLine = modEntityUtils.GetLineEntity(i)
            If wDxfLine IsNot Nothing Then
                If CompareEQ(wDxfLine.Start.Y, wDxfLine.End.Y, 0.05) Then
                    ' Determine startpnt on line
                    If wDxfLine.End.X >= wDxfLine.Start.X Then
                        dEx1 = wDxfLine.Start.X
                        dEy1 = wDxfLine.Start.Y
                        dEx2 = wDxfLine.End.X
                        dEy2 = wDxfLine.End.Y
                    Else
                        dEx1 = wDxfLine.End.X
                        dEy1 = wDxfLine.End.Y
                        dEx2 = wDxfLine.Start.X
                        dEy2 = wDxfLine.Start.Y
                    End If

                    If g_WinType = Interfaces.BLDraw.WindowTypes.tlBottomRakeLeft Then
                        dSide = wAnchor(0).RefX - dEx1
                        dEx1 = wAnchor(0).NewRefX - dSide
                        dSide = wAnchor(1).RefX - dEx2
                        dEx2 = wAnchor(1).NewRefX - dSide

                        dSide = wAnchor(1).RefY - dEy2
                        dEy1 = wAnchor(1).NewRefY - dSide
                        dEy2 = dEy1

                    Else
                        ' Otherwise the height is kept relative to the bottom. Example: left
                        ' anchor at 10 and line start at 12 give 2; right anchor at 100, end at 97
                        ' and DimA 60 give 57.
                        dSide = wAnchor(0).RefX - dEx1
                        dEx1 = wAnchor(0).NewRefX - dSide
                        dSide = wAnchor(1).RefX - dEx2
                        dEx2 = wAnchor(1).NewRefX - dSide

                        dSide = wAnchor(0).RefY - dEy1
                        dEy1 = wAnchor(0).NewRefY - dSide
                        dEy2 = dEy1
                    End If

                    Dim pt1, pt2 As WW.Math.Point3D

                    If dEx2 >= dEx1 Then
                        pt1 = New WW.Math.Point3D(dEx1, dEy1, 0)
                        pt2 = New WW.Math.Point3D(dEx2, dEy2, 0)
                        wDxfLine.Start = pt1
                        wDxfLine.End = pt2
                    Else
                        pt1 = New WW.Math.Point3D(dEx1, dEy1, 0)
                        pt2 = New WW.Math.Point3D(dEx2, dEy2, 0)
                        wDxfLine.End = pt1
                        wDxfLine.Start = pt2
                    End If
                End If
            End If
        Next
        Exit Sub
ErrHandler:
        Dim strProcName As String
        If Err.Source = "BLDraw" Then
            strProcName = MOD_NAME & "AdjHorzLines]"
        Else
            strProcName = Err.Source
        End If
        Err.Raise(Err.Number, strProcName, Err.Description)

    End Sub

    ''' <summary>
    ''' For the side rakes, only horizontal lines with an end that MatchPnt finds among the recorded
    ''' sloped ends are moved; the rest keep their coordinates.
    ''' </summary>
    Private Sub AdjHorzLines1(wAnchor As Anchor())
        On Error GoTo ErrHandler

        Dim dEx1 As Double
        Dim dEy1 As Double
        Dim dEx2 As Double
        Dim dEy2 As Double
        Dim wDxfLine As WW.Cad.Model.Entities.DxfLine
        Dim dSide As Double
        Dim dEx1min As Double
        Dim dEy1min As Double
        Dim i As Integer

        ' Reset agl line Horzs
        For i = 0 To g_oDXFReader.Entities.Count - 1
            wDxfLine = modEntityUtils.GetLineEntity(i)
            If wDxfLine IsNot Nothing Then
                If CompareEQ(wDxfLine.Start.Y, wDxfLine.End.Y, 0.05) Then
                    ' Determine startpnt on line
                    If wDxfLine.End.X >= wDxfLine.Start.X Then
                        dEx1 = wDxfLine.Start.X
                        dEy1 = wDxfLine.Start.Y
                        dEx2 = wDxfLine.End.X
                        dEy2 = wDxfLine.End.Y
                    Else
                        dEx1 = wDxfLine.End.X
                        dEy1 = wDxfLine.End.Y
                        dEx2 = wDxfLine.Start.X
                        dEy2 = wDxfLine.Start.Y
                    End If

                    Select Case g_WinType
                        Case Interfaces.BLDraw.WindowTypes.tlSideRakeTopLeft
                            ' The right end is looked up; a match supplies the right end and the
                            ' height, while the left end keeps its gap from the left anchor.
                            If MatchPnt(dEx2, dEy2, m_daEndPnts, dEx1min, dEy1min) Then
                                dEy1 = dEy1min
                                dEy2 = dEy1min
                                dEx2 = dEx1min
                                dSide = wAnchor(0).RefX - dEx1
                                dEx1 = wAnchor(0).NewRefX - dSide
                            End If

                        Case Interfaces.BLDraw.WindowTypes.tlSideRakeBottomRight
                            ' The left end is looked up, using dEy2, which equals dEy1 within
                            ' tolerance on a horizontal line. The right end keeps its gap from the
                            ' right anchor.
                            If MatchPnt(dEx1, dEy2, m_daEndPnts, dEx1min, dEy1min) Then
                                dEy1 = dEy1min
                                dEy2 = dEy1min
                                dEx1 = dEx1min
                                dSide = wAnchor(1).RefX - dEx2
                                dEx2 = wAnchor(1).NewRefX - dSide
                            End If

                    End Select

                    Dim pt1, pt2 As WW.Math.Point3D

                    ' Start is rewritten as the left end.
                    If dEx2 >= dEx1 Then
                        pt1 = New WW.Math.Point3D(dEx1, dEy1, 0)
                        pt2 = New WW.Math.Point3D(dEx2, dEy2, 0)
                        wDxfLine.Start = pt1
                        wDxfLine.End = pt2
                    Else
                        pt1 = New WW.Math.Point3D(dEx1, dEy1, 0)
                        pt2 = New WW.Math.Point3D(dEx2, dEy2, 0)
                        wDxfLine.End = pt1
                        wDxfLine.Start = pt2
                    End If
                End If
            End If
        Next
        Exit Sub

ErrHandler:
        Dim strProcName As String
        If Err.Source = "BLDraw" Then
            strProcName = MOD_NAME & "AdjHorzLines1]"
        Else
            strProcName = Err.Source
        End If
        Err.Raise(Err.Number, strProcName, Err.Description)

    End Sub

End Class
