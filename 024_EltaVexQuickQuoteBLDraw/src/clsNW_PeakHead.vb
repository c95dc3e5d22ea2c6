' Stretches a drawing held in g_oDXFReader, whose top rises to a peak, to new dimensions by moving
' the endpoints of its LINE entities in place. Resize first fixes five anchor points, each pairing
' an old drawing coordinate with a new one built from zero and DimA to DimE. It then adjusts
' slanted lines, vertical lines and horizontal lines in that order, and finally resets the drawing
' extents. The slanted-line pass records every slanted line's old and new endpoints in
' m_daEndPnts, and the vertical pass matches vertical line ends against that table, so
' AdjOffsetLines must run before AdjVertLines. Each private routine re-raises its errors, adding a
' routine tag to the source when the source is "BLDraw".
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Math

Friend Class clsNW_PeakHead

#Region "Dependencies"

    Inherits clsBase_Window

#End Region

#Region "Constants"

    ''' <summary>
    ''' Error-source prefix; each handler appends its own routine name and a closing bracket.
    ''' </summary>
    Private Const MOD_NAME As String = "[clsNW_PeakHead.cls."
    ''' <summary>
    ''' Serves as the search width passed to FindOutsideLine and as the match tolerance for the two
    ''' inner-slope branches in AdjOffsetLines, looser than the 0.05 and 0.5 tolerances used for the
    ''' other tests.
    ''' </summary>
    Private Const ANC_WIDTH As Double = 7
    Private Const ANC_HEIGHT As Double = 7

#End Region

    ''' <summary>
    ''' One column per slanted line, in entity order. Rows 0 to 3 hold the old left X, left Y, right
    ''' X and right Y, and rows 4 to 7 hold the same after adjustment. AdjOffsetLines fills it,
    ''' AdjVertLines reads it through MatchPnt, and Resize empties it.
    ''' </summary>
    Private m_daEndPnts(,) As Double

#Region "Overrides"

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, DimV As Object)

        ' Five anchors, indices 0 to 4; DXF_Anc_Ref fills all of them before any line is moved.
        Dim tAnc(4) As Anchor

        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, tAnc)
        ' Must come before AdjVertLines, because it builds m_daEndPnts, which AdjVertLines matches
        ' vertical line ends against.
        Call AdjOffsetLines(tAnc)
        Call AdjVertLines(tAnc)
        ' Reads only anchors 0 and 1, and moves horizontal lines in X alone.
        Call AdjHorzLines(tAnc)

        ' The labels go between the new extents, which are set below.
        PlaceTextInNewExtents(tAnc)

        ' The extents become (0,0) to (DimA,DimB), the new positions of anchors 0 and 1.
        g_oDXFReader.Header.ExtMin = New WW.Math.Point3D(tAnc(0).NewRefX, tAnc(0).NewRefY, 0) ' get the min and max values to reset viewport
        g_oDXFReader.Header.ExtMax = New WW.Math.Point3D(tAnc(1).NewRefX, tAnc(1).NewRefY, 0)

        tAnc = Nothing
        ' Emptying the table makes the next Resize rebuild it from column 0 instead of keeping
        ' stale entries.
        m_daEndPnts = Nothing
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, DimV As Object)

    End Sub

#End Region

#Region "Basic Elements"

    ''' <summary>
    ''' Looks up the bottom horizontal line at llcY, then the two side lines from that line's start
    ''' and end X up to urcY. Each found line comes back through the fifth argument, which starts as
    ''' Nothing and is read right after the call.
    ''' </summary>
    Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double,
        DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, wAnchor As Anchor())
        ' finds the new location of the anchor point and the neighboring lines
        On Error GoTo ErrorHandler

        Dim lX1 As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim lY1 As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim lY2 As WW.Cad.Model.Entities.DxfLine = Nothing


        ' llc horiz line
        Call FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, lX1, ANC_WIDTH, True, True)
        ' llc vert line
        Call FindOutsideLine(lX1.Start.X, MidevioLineTypes.Offset, urcY, lY1, ANC_WIDTH, True, True)
        ' urc vert line
        Call FindOutsideLine(lX1.End.X, MidevioLineTypes.Offset, urcY, lY2, ANC_WIDTH, True, True)

        ' New positions: anchor 0 at (0,0), anchor 1 at (DimA,DimB), anchor 2 at (DimE,0), anchor
        ' 3 at (0,DimC), and anchor 4 on the right edge at DimA with a Y taken from DimD.
        With wAnchor(0) ' llc
            ' Taking the smaller X keeps anchor 0 at the left end even when the line runs right to
            ' left; the IfElse calls below pick the low or high end the same way.
            .RefX = ComparisonFunctions.IfElse(lX1.Start.X > lX1.End.X, lX1.End.X, lX1.Start.X) ' checks for mirroring
            .RefY = lX1.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With
        With wAnchor(1) ' urc
            .RefX = ComparisonFunctions.IfElse(lX1.Start.X > lX1.End.X, lX1.Start.X, lX1.End.X) ' checks for mirroring
            .RefY = ComparisonFunctions.IfElse(lY1.Start.Y > lY1.End.Y, lY1.Start.Y, lY1.End.Y) ' checks for mirroring
            .NewRefX = DimA
            .NewRefY = DimB
        End With
        ' Anchor 2 takes the larger X of the left side line and anchor 0's Y. Anchor 3 takes
        ' anchor 0's X and the low end of the left side line. Anchor 4 takes anchor 1's X and the
        ' low end of the right side line.
        With wAnchor(2) ' romvnhmvh
            .RefX = ComparisonFunctions.IfElse(lY1.Start.X > lY1.End.X, lY1.Start.X, lY1.End.X) ' checks for mirroring
            .RefY = wAnchor(0).RefY
            .NewRefX = DimE
            .NewRefY = 0
        End With
        With wAnchor(3) ' romvhmvnh
            .RefX = wAnchor(0).RefX
            .RefY = ComparisonFunctions.IfElse(lY1.Start.Y > lY1.End.Y, lY1.End.Y, lY1.Start.Y) ' checks for mirroring
            .NewRefX = 0
            .NewRefY = DimC
        End With
        With wAnchor(4) ' romvmvnh
            .RefX = wAnchor(1).RefX
            .RefY = ComparisonFunctions.IfElse(lY2.Start.Y > lY2.End.Y, lY2.End.Y, lY2.Start.Y) ' checks for mirroring
            .NewRefX = DimA
            ' A DimD of at least DimB is lowered by 0.5: DimB 40 with DimD 40 gives 39.5, while
            ' DimD 30 stays 30.
            .NewRefY = If(DimD >= DimB, DimD - 0.5, DimD)
        End With

        Exit Sub
ErrorHandler:
        ' Errors raised with source "BLDraw" are tagged with this routine, e.g.
        ' "[clsNW_PeakHead.cls.DXF_Anc_Ref]". Any other source is passed up unchanged, so the
        ' innermost location survives.
        Dim ErrorMsg As String = If(Err.Source = "BLDraw", MOD_NAME & "DXF_Anc_Ref]", Err.Source)

        'clean up
        Err.Raise(Err.Number, ErrorMsg, Err.Description)
        Resume
    End Sub

    ''' <summary>
    ''' Each near-vertical line is ordered bottom to top. Each end that MatchPnt pairs with the
    ''' endpoint table moves to the point MatchPnt returns, and both ends then take that X so the
    ''' line stays vertical. Anchors are not read, and a line with no matched end is written back
    ''' with its own coordinates.
    ''' </summary>
    Private Sub AdjVertLines(wAnchor As Anchor())
        'adjusts the connected vertical lines to the anchor
        On Error GoTo ErrorHandler

        Dim llcX As Double
        Dim llcY As Double
        Dim urcX As Double
        Dim urcY As Double

        ' find the ends
        For p As Integer = 0 To g_oDXFReader.Entities.Count - 1
            Dim eEnt As WW.Cad.Model.Entities.DxfEntity = g_oDXFReader.Entities(p)
            Select Case eEnt.EntityType
                Case "LINE"
                    Dim lnetemp As WW.Cad.Model.Entities.DxfLine = CType(eEnt, WW.Cad.Model.Entities.DxfLine)

                    If CompareEQ(lnetemp.Start.X, lnetemp.End.X, 0.05) Then ' vertical line

                        If lnetemp.End.Y >= lnetemp.Start.Y Then
                            llcX = lnetemp.Start.X
                            llcY = lnetemp.Start.Y
                            urcX = lnetemp.End.X
                            urcY = lnetemp.End.Y
                        Else
                            llcX = lnetemp.End.X
                            llcY = lnetemp.End.Y
                            urcX = lnetemp.Start.X
                            urcY = lnetemp.Start.Y
                        End If

                        ' check endpoint list 'and extend
                        Dim xP As Double
                        Dim yP As Double
                        If MatchPnt(llcX, llcY, m_daEndPnts, xP, yP) Then
                            llcY = yP
                            llcX = xP
                            urcX = xP
                        End If
                        ' The top end is checked with llcX, which the bottom-end match may already
                        ' have replaced. A line matched at both ends therefore keeps the X from
                        ' the top match.
                        If MatchPnt(llcX, urcY, m_daEndPnts, xP, yP) Then
                            urcY = yP
                            llcX = xP
                            urcX = xP
                        End If

                        ' Writing back keeps Start at the lower-Y end, as every pass in this class
                        ' does.
                        If urcY >= llcY Then
                            lnetemp.Start = New WW.Math.Point3D(llcX, llcY, 0)
                            lnetemp.End = New WW.Math.Point3D(urcX, urcY, 0)
                        Else
                            lnetemp.End = New WW.Math.Point3D(llcX, llcY, 0)
                            lnetemp.Start = New WW.Math.Point3D(urcX, urcY, 0)
                        End If
                    End If
            End Select
        Next p

        Exit Sub
ErrorHandler:
        Dim ErrorMsg As String = If(Err.Source = "BLDraw", MOD_NAME & "AdjVertLines]", Err.Source)

        'clean up
        Err.Raise(Err.Number, ErrorMsg, Err.Description)
    End Sub

    ''' <summary>
    ''' Near-horizontal lines, where the two Y values agree within 0.05, are ordered left to right
    ''' and moved only in X against anchors 0 and 1. Their Y values are written back unchanged.
    ''' </summary>
    Private Sub AdjHorzLines(wAnchor As Anchor())
        ' adjusts the connected horizontal lines to the anchor
        On Error GoTo ErrorHandler

        Dim ldAdd As Double
        Dim lLlcX, lLlcY, lUrcX, lUrcy As Double
        For p As Integer = 0 To g_oDXFReader.Entities.Count - 1
            Dim eEnt As WW.Cad.Model.Entities.DxfEntity = g_oDXFReader.Entities(p)
            Select Case eEnt.EntityType
                Case "LINE"
                    Dim lnetemp As WW.Cad.Model.Entities.DxfLine = CType(eEnt, WW.Cad.Model.Entities.DxfLine)

                    If CompareEQ(lnetemp.Start.Y, lnetemp.End.Y, 0.05) Then ' horizontal line

                        If lnetemp.End.X >= lnetemp.Start.X Then
                            lLlcX = lnetemp.Start.X
                            lLlcY = lnetemp.Start.Y
                            lUrcX = lnetemp.End.X
                            lUrcy = lnetemp.End.Y
                        Else
                            lLlcX = lnetemp.End.X
                            lLlcY = lnetemp.End.Y
                            lUrcX = lnetemp.Start.X
                            lUrcy = lnetemp.Start.Y
                        End If

                        If CompareEQ(lLlcX, wAnchor(0).RefX, 0.05) _
                           And CompareEQ(lUrcX, wAnchor(1).RefX, 0.05) Then
                            ldAdd = wAnchor(1).RefX - lUrcX
                            lUrcX = wAnchor(1).NewRefX - ldAdd
                        Else
                            ' The left end keeps its offset from anchor 0 and the right end its
                            ' offset from anchor 1. With anchors at X 10 and 60 moving to 0 and
                            ' 80, a line from 12 to 58 becomes 2 to 78.
                            ldAdd = wAnchor(0).RefX - lLlcX
                            lLlcX = wAnchor(0).NewRefX - ldAdd
                            ldAdd = wAnchor(1).RefX - lUrcX
                            lUrcX = wAnchor(1).NewRefX - ldAdd
                        End If

                        If lUrcy >= lLlcY Then
                            lnetemp.Start = New WW.Math.Point3D(lLlcX, lLlcY, 0)
                            lnetemp.End = New WW.Math.Point3D(lUrcX, lUrcy, 0)
                        Else
                            lnetemp.End = New WW.Math.Point3D(lLlcX, lLlcY, 0)
                            lnetemp.Start = New WW.Math.Point3D(lUrcX, lUrcy, 0)
                        End If
                    End If
            End Select
        Next p

        Exit Sub
ErrorHandler:
        Dim ErrorMsg As String = If(Err.Source = "BLDraw", MOD_NAME & "AdjHorzLines]", Err.Source)

        'clean up
        Err.Raise(Err.Number, ErrorMsg, Err.Description)
        Resume
    End Sub

    ''' <summary>
    ''' Handles slanted lines only, matching each one by its ends' nearness to the anchors. The four
    ''' cases are: the outer left slope, a line near it, the outer right slope, and a line near
    ''' that. Every slanted line, matched or not, gets a column in m_daEndPnts. An unmatched line's
    ''' new ends equal its old ones.
    ''' </summary>
    Private Sub AdjOffsetLines(wAnchor As Anchor())
        ' adusts the connected offset lines to the anchor
        On Error GoTo ErrorHandler

        ' Column counter for m_daEndPnts; it advances once per slanted line.
        Dim i As Integer = 0
        Dim lLlcX, lLlcY, lUrcX, lUrcy As Double
        Dim diagInt As Double
        Dim ang1, ang2 As Double
        Dim horzdisp, totdepth As Double

        For p As Integer = 0 To g_oDXFReader.Entities.Count - 1
            Dim eEnt As WW.Cad.Model.Entities.DxfEntity = g_oDXFReader.Entities(p)
            Select Case eEnt.EntityType
                Case "LINE"
                    Dim lnetemp As WW.Cad.Model.Entities.DxfLine = CType(eEnt, WW.Cad.Model.Entities.DxfLine)

                    If Not CompareEQ(lnetemp.Start.X, lnetemp.End.X, 0.05) Then
                        ' A line counts as slanted when neither its X values nor its Y values
                        ' agree within 0.05; its ends are then ordered left to right.
                        If Not CompareEQ(lnetemp.Start.Y, lnetemp.End.Y, 0.05) Then

                            'create the temp line with the lower left at the 'start'
                            If lnetemp.End.X >= lnetemp.Start.X Then
                                lLlcX = lnetemp.Start.X
                                lLlcY = lnetemp.Start.Y
                                lUrcX = lnetemp.End.X
                                lUrcy = lnetemp.End.Y
                            Else
                                lLlcX = lnetemp.End.X
                                lLlcY = lnetemp.End.Y
                                lUrcX = lnetemp.Start.X
                                lUrcy = lnetemp.Start.Y
                            End If

                            'load the endpoint list
                            ReDim Preserve m_daEndPnts(7, i)
                            ' ReDim Preserve grows only the last dimension, adding one column per
                            ' line. Rows 4 to 7 are written after the branches below.
                            m_daEndPnts(0, i) = lLlcX
                            m_daEndPnts(1, i) = lLlcY
                            m_daEndPnts(2, i) = lUrcX
                            m_daEndPnts(3, i) = lUrcy

                            If CompareEQ(lLlcX, wAnchor(0).RefX, 0.5) _
                            AndAlso CompareEQ(lUrcy, wAnchor(1).RefY, 0.5) Then 'horizontal  line at head top
                                ' Outer left slope: rebuilt from anchor 3's new point (0, DimC) up
                                ' to the peak at (DimE, DimB).
                                lLlcX = wAnchor(0).NewRefX
                                lLlcY = wAnchor(3).NewRefY
                                lUrcX = wAnchor(2).NewRefX
                                lUrcy = wAnchor(1).NewRefY

                            ElseIf CompareEQ(lLlcX, wAnchor(0).RefX, ANC_WIDTH) _
                               AndAlso CompareEQ(lLlcY, wAnchor(3).RefY, ANC_WIDTH) _
                               AndAlso CompareEQ(lUrcy, wAnchor(1).RefY, ANC_WIDTH) Then ' diagonal head top

                                ' inline window only, angle and slope of hypotenuese
                                ang1 = Math.PI - Math.Atan((wAnchor(2).RefY - wAnchor(0).RefY) _
                                                            / (wAnchor(1).RefX - wAnchor(3).RefX))
                                ' These old and new angles go to AngXYCompute together with the
                                ' top-left corner and the line's left end; the horzdisp read after
                                ' the call comes from it.
                                ang2 = Math.PI - Math.Atan((wAnchor(2).NewRefY - wAnchor(0).NewRefY) _
                                                            / (wAnchor(1).NewRefX - wAnchor(3).NewRefX))

                                'now we have to pull this to make it good at any angle
                                Call AngXYCompute(ang1, ang2,
                                        wAnchor(0).RefX, wAnchor(3).RefY,
                                        lLlcX, lLlcY, CornerTypes.cnrTL, horzdisp, totdepth)
                                ' find out new original hyp length
                                lLlcY = wAnchor(3).NewRefY - horzdisp ' this is the h....ypotenuese
                                ' Net effect of these three lines: new left Y = anchor0.NewRefY −
                                ' anchor0.RefY + anchor3.NewRefY − horzdisp. For example, anchor 0
                                ' at old Y 5, anchor 3 at new Y 30 and horzdisp 2 give 0 − 5 + 30
                                ' − 2 = 23.
                                diagInt = wAnchor(0).RefY - lLlcY ' this is the depth of triangle r...
                                lLlcY = wAnchor(0).NewRefY - diagInt ' this is the new vertical

                                ' sidehyp is the peak's height above the mean Y of anchors 3 and
                                ' 4. With anchor 1 at Y 80 and anchors 3 and 4 at 50 and 54,
                                ' trrise is 2 and sidehyp is 80 − 52 = 28. ang1 is then the
                                ' slope's angle from vertical, with half the width as the opposite
                                ' side.
                                Dim onesiderisestart As Double = (wAnchor(1).RefX - wAnchor(0).RefX) / 2
                                Dim trrise As Double = (Math.Abs(wAnchor(3).RefY - wAnchor(4).RefY)) / 2
                                Dim sidehyp As Double
                                If wAnchor(3).RefY < wAnchor(4).RefY Then
                                    sidehyp = wAnchor(1).RefY - (wAnchor(3).RefY + trrise)
                                Else
                                    sidehyp = wAnchor(1).RefY - (wAnchor(4).RefY + trrise)
                                End If
                                ang1 = Math.Atan(onesiderisestart / sidehyp)

                                ' totdepth is how far the right end sits below the peak, and
                                ' horzdisp turns it into a horizontal distance on the old slope.
                                ' For example, a depth of 3 with half width 20 over rise 10 gives
                                ' 6.
                                totdepth = wAnchor(1).RefY - lUrcy
                                horzdisp = Math.Tan(ang1) * totdepth ' horiz displacement at peak

                                ' The same quantities again, taken from the new anchor positions.
                                Dim nonesiderisestart As Double = (wAnchor(1).NewRefX - wAnchor(0).NewRefX) / 2
                                Dim ntrrise As Double = (Math.Abs(wAnchor(3).NewRefY - wAnchor(4).NewRefY)) / 2
                                Dim nsidehyp As Double
                                If wAnchor(3).NewRefY < wAnchor(4).NewRefY Then
                                    nsidehyp = wAnchor(1).NewRefY - (wAnchor(3).NewRefY + ntrrise)
                                Else
                                    nsidehyp = wAnchor(1).NewRefY - (wAnchor(4).NewRefY + ntrrise)
                                End If
                                ang2 = Math.Atan(nonesiderisestart / nsidehyp)

                                ' The line's depth below the peak is scaled by tan(ang1) / tan(ang2).
                                ' With the old and new half-slopes both at 45 degrees, a depth of 3
                                ' stays 3.
                                totdepth = horzdisp / Math.Tan(ang2)
                                ' The right end moves to the new peak X and drops below the new
                                ' peak by the rescaled depth. With a new half width of 30 over a
                                ' rise of 30, the horzdisp of 6 above gives a depth of 6.
                                lUrcX = wAnchor(2).NewRefX
                                lUrcy = wAnchor(1).NewRefY - totdepth

                            ElseIf CompareEQ(lLlcY, wAnchor(1).RefY, 0.05) _
                               AndAlso CompareEQ(lUrcX, wAnchor(1).RefX, 0.05) Then ' vertical right side
                                ' Outer right slope: rebuilt from the peak at (DimE, DimB) down to
                                ' anchor 4's new point on the right edge.
                                lLlcX = wAnchor(2).NewRefX
                                lLlcY = wAnchor(1).NewRefY
                                lUrcX = wAnchor(1).NewRefX
                                lUrcy = wAnchor(4).NewRefY

                            ElseIf CompareEQ(lLlcY, wAnchor(1).RefY, ANC_WIDTH) _
                               AndAlso CompareEQ(lLlcX, wAnchor(2).RefX, ANC_WIDTH) _
                               AndAlso CompareEQ(lUrcy, wAnchor(4).RefY, ANC_WIDTH) Then ' diagonal vertical right side

                                ' The old angle uses the right slope's width over its drop from
                                ' anchor 1 to anchor 4.
                                ang1 = Math.PI - Math.Atan((wAnchor(1).RefX - wAnchor(2).RefX) _
                                                            / (wAnchor(1).RefY - wAnchor(4).RefY))

                                ' The new denominator is the absolute Y gap between anchors 1 and
                                ' 4. When the gap is exactly zero, the bare width is used instead,
                                ' so there is no division by zero. For example, DimB 40 and DimD
                                ' 40.5 give anchor 4 a new Y of 40, which lands in this case.
                                If wAnchor(1).NewRefY - wAnchor(4).NewRefY = 0 Then
                                    ang2 = Math.PI - Math.Atan(wAnchor(1).NewRefX - wAnchor(2).NewRefX)
                                ElseIf wAnchor(4).NewRefY > wAnchor(1).NewRefY Then
                                    ang2 = Math.PI - Math.Atan((wAnchor(1).NewRefX - wAnchor(2).NewRefX) _
                                                                / (wAnchor(4).NewRefY - wAnchor(1).NewRefY))
                                Else
                                    ang2 = Math.PI - Math.Atan((wAnchor(1).NewRefX - wAnchor(2).NewRefX) _
                                                                / (wAnchor(1).NewRefY - wAnchor(4).NewRefY))
                                End If

                                Call AngXYCompute(ang1, ang2, wAnchor(1).RefX, wAnchor(4).RefY, lUrcX, lUrcy,
                                                CornerTypes.cnrTR, horzdisp, totdepth)

                                ' The right end drops totdepth below anchor 4's new Y and keeps
                                ' its old distance from the right edge: an old edge at 60 and an
                                ' end at 57, with a new edge at 80, put it at 77.
                                lUrcy = wAnchor(4).NewRefY - totdepth

                                diagInt = wAnchor(1).RefX - lUrcX
                                lUrcX = wAnchor(1).NewRefX - diagInt

                                Dim onesiderisestart As Double = (wAnchor(1).RefX - wAnchor(0).RefX) / 2
                                Dim trrise As Double = (Math.Abs(wAnchor(3).RefY - wAnchor(4).RefY)) / 2
                                Dim sidehyp As Double
                                If wAnchor(3).RefY < wAnchor(4).RefY Then
                                    sidehyp = wAnchor(1).RefY - (wAnchor(3).RefY + trrise)
                                Else
                                    sidehyp = wAnchor(1).RefY - (wAnchor(4).RefY + trrise)
                                End If
                                ang1 = Math.Atan(onesiderisestart / sidehyp)

                                ' The left end's drop below the peak is rescaled exactly as in the
                                ' inner head-top branch, and the end then moves to the new peak X.
                                totdepth = wAnchor(1).RefY - lLlcY
                                horzdisp = Math.Tan(ang1) * totdepth ' horiz displacement at peak

                                Dim nonesiderisestart As Double = (wAnchor(1).NewRefX - wAnchor(0).NewRefX) / 2
                                Dim ntrrise As Double = (Math.Abs(wAnchor(3).NewRefY - wAnchor(4).NewRefY)) / 2
                                Dim nsidehyp As Double
                                If wAnchor(3).NewRefY < wAnchor(4).NewRefY Then
                                    nsidehyp = wAnchor(1).NewRefY - (wAnchor(3).NewRefY + ntrrise)
                                Else
                                    nsidehyp = wAnchor(1).NewRefY - (wAnchor(4).NewRefY + ntrrise)
                                End If
                                ang2 = Math.Atan(nonesiderisestart / nsidehyp)

                                totdepth = horzdisp / Math.Tan(ang2)
                                lLlcY = wAnchor(1).NewRefY - totdepth

                                lLlcX = wAnchor(2).NewRefX
                            End If

                            'load the endpoint list
                            m_daEndPnts(4, i) = lLlcX
                            m_daEndPnts(5, i) = lLlcY
                            m_daEndPnts(6, i) = lUrcX
                            m_daEndPnts(7, i) = lUrcy

                            ' Rows 4 to 7 now hold the new ends, so the column is complete before
                            ' the counter moves on.
                            i = i + 1

                            ' put the new line back into the DXF lnetemp
                            If lUrcy >= lLlcY Then
                                ' Start is the lower-Y end, matching AdjVertLines and
                                ' AdjHorzLines.
                                lnetemp.Start = New WW.Math.Point3D(lLlcX, lLlcY, 0)
                                lnetemp.End = New WW.Math.Point3D(lUrcX, lUrcy, 0)
                            Else
                                lnetemp.End = New WW.Math.Point3D(lLlcX, lLlcY, 0)
                                lnetemp.Start = New WW.Math.Point3D(lUrcX, lUrcy, 0)
                            End If
                        End If
                    End If
            End Select
        Next p


        Exit Sub
ErrorHandler:
        Dim ErrorMsg As String = If(Err.Source = "BLDraw", MOD_NAME & "AdjOffsetLines]", Err.Source)

        'clean up
        Err.Raise(Err.Number, ErrorMsg, Err.Description)
        Resume
    End Sub

#End Region

End Class
