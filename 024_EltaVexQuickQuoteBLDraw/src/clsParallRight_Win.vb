Imports EltaVex.QuickQuote.Interfaces.BLDraw

''' <summary>
''' CLASS:	clsParallRight_Win
''' 
''' PURPOSE:    This derived class provides the unique details for parallelogram 
'''             windows facing right.
''' </summary>
''' 
Friend Class clsParallRight_Win : Inherits clsBase_Window

    Const MOD_NAME As String = "[clsParallRight_Win."
    ''' <summary>
    ''' This is the tolerance, in drawing units, for treating a diagonal as an inner line lying
    ''' alongside an outer edge. It is much wider than the 0.05 used for exact matches.
    ''' </summary>
    Const ANC_WIDTH As Double = 7
    Const ANC_HEIGHT As Double = 7

    ''' <summary>
    ''' Rows 0 to 3 hold a diagonal line's old left x, y and right x, y. Rows 4 to 7 hold the same
    ''' points after the move. AdjOffsetLines1 and AdjOffsetLines2 fill it, and AdjVertLines and
    ''' AdjHorzLines read it through MatchPnt to snap other lines onto the moved end points.
    ''' </summary>
    Private m_daEndPnts As Double(,)

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

        'Dimension the local array
        Dim RefPnts(3) As Anchor  '0 = llc, 1 = urc, 2 = ulc, 3 = lrc

        ' The array is passed ByVal, but only the reference is copied, so the anchors written by
        ' the DXF_Anc_Ref routines are the ones read here.
        If g_WinType = WindowTypes.widParallUser Then
            DXF_Anc_Ref1(llcX, llcY, urcX, urcY, DimA, DimB, DimC, RefPnts)
            'AdjOffsetLines called before AdjVertLines so match pnt works
            AdjOffsetLines1(RefPnts)
            AdjVertLines(RefPnts)
        ElseIf g_WinType = WindowTypes.widParallRight Then
            DXF_Anc_Ref2(llcX, llcY, urcX, urcY, DimA, DimB, DimC, RefPnts)
            ' AdjHorzLines snaps against the m_daEndPnts written by AdjOffsetLines2 in this same
            ' call. If the two were swapped, it would match against the points left by an earlier
            ' resize.
            AdjOffsetLines2(RefPnts)
            AdjHorzLines(RefPnts)
        ElseIf g_WinType = WindowTypes.widParallThreeMullEqn Then
            DXF_Anc_Ref3(llcX, llcY, urcX, urcY, DimA, DimB, DimC, RefPnts)
            AdjOffsetLines2(RefPnts)
            AdjHorzLines(RefPnts)
        End If

        'Save the new extents
        g_oDXFReader.Header.ExtMin = New WW.Math.Point3D(RefPnts(0).NewRefX, RefPnts(0).NewRefY, 0.0#)
        ' The drawing extents are always anchor 0 at (0, 0) and anchor 1 at (DimA, DimC). For
        ' example, DimA 36 and DimC 48 give extents (0, 0) to (36, 48). If g_WinType is none of
        ' the three types, no line moves and these come from anchors that were never filled.
        g_oDXFReader.Header.ExtMax = New WW.Math.Point3D(RefPnts(1).NewRefX, RefPnts(1).NewRefY, 0.0#)

    End Sub
    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        'dTrim     = the float amount of square trim not considered in picture box
        'llcX      = the logical X coord of the lower left corner
        'llcY      = the logical Y coord of the lower left corner
        'urcX      = the logical X coord of the upper right corner
        'urcY      = the logical Y coord of the upper right corner
        'DimA      = the Active Limit for DimA
        'DimB      = the Active Limit for DimB
        'DimC      = the Active Limit for DimC
    End Sub

    Private Sub DXF_Anc_Ref1(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor)
        'llcX      = the logical X coord of the lower left corner
        'llcY      = the logical Y coord of the lower left corner
        'urcX      = the logical X coord of the upper right corner
        'urcY      = the logical Y coord of the upper right corner
        'DimA      = the Active Limit for DimA
        'DimB      = the Active Limit for DimB
        'DimC      = the Active Limit for DimC

        On Error GoTo ProcError

        'Get line for window width
        Dim dlCCWUp As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim dlCWDown As WW.Cad.Model.Entities.DxfLine = Nothing
        ' If no outer line is returned, the variable stays Nothing. The first property read below
        ' then fails, and the error leaves through ProcError.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0.0#, dlCCWUp, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0.0#, dlCWDown, 0.05, True, True)
        Dim sSource As String

        'Save the proper points in the array
        wAnchor(0).RefX = dlCCWUp.Start.X
        ' Start is read as the bottom and End as the top of each vertical outer edge. Both
        ' vertical edges come out DimB tall. For example, DimA 36, DimB 12 and DimC 48 put the
        ' left edge from 36 to 48 and the right edge from 0 to 12.
        wAnchor(0).RefY = dlCWDown.Start.Y
        wAnchor(0).NewRefX = 0.0#
        wAnchor(0).NewRefY = 0.0#

        wAnchor(1).RefX = dlCWDown.Start.X
        wAnchor(1).RefY = dlCCWUp.End.Y
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC

        wAnchor(2).RefX = wAnchor(0).RefX
        wAnchor(2).RefY = dlCCWUp.Start.Y
        wAnchor(2).NewRefX = 0.0#
        wAnchor(2).NewRefY = wAnchor(1).NewRefY - DimB

        wAnchor(3).RefX = wAnchor(0).RefX
        wAnchor(3).RefY = dlCWDown.End.Y
        wAnchor(3).NewRefX = DimA
        wAnchor(3).NewRefY = DimB

        Exit Sub

ProcError:
        ' Only errors whose source is still BLDraw get this routine's name. An error already
        ' tagged deeper keeps its own source, so callers using the same pattern pass the innermost
        ' location through.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref1]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

    Private Sub DXF_Anc_Ref2(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor)
        'llcX      = the logical X coord of the lower left corner
        'llcY      = the logical Y coord of the lower left corner
        'urcX      = the logical X coord of the upper right corner
        'urcY      = the logical Y coord of the upper right corner
        'DimA      = the Active Limit for DimA
        'DimB      = the Active Limit for DimB
        'DimC      = the Active Limit for DimC

        On Error GoTo ProcError

        'Get line for window width
        Dim dlCCWUp As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim dlCWDown As WW.Cad.Model.Entities.DxfLine = Nothing
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0.0#, dlCCWUp, 0.05, True, True)
        FindOutsideLine(urcY, MidevioLineTypes.Horizontal, 0.0#, dlCWDown, 0.05, True, True)
        Dim sSource As String

        'Save the proper points in the array
        wAnchor(0).RefX = dlCWDown.Start.X
        ' Start is read as the left end and End as the right end of each horizontal outer edge.
        ' Both horizontal edges come out DimB long, offset by DimA - DimB. For example, DimA 60,
        ' DimB 40 and DimC 30 put the bottom edge from 20 to 60 and the top edge from 0 to 40.
        wAnchor(0).RefY = dlCCWUp.Start.Y
        wAnchor(0).NewRefX = 0.0#
        wAnchor(0).NewRefY = 0.0#

        wAnchor(1).RefX = dlCCWUp.End.X
        wAnchor(1).RefY = dlCWDown.Start.Y
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC

        wAnchor(2).RefX = dlCCWUp.Start.X
        wAnchor(2).RefY = dlCCWUp.Start.Y
        wAnchor(2).NewRefX = DimA - DimB
        wAnchor(2).NewRefY = 0.0#

        wAnchor(3).RefX = dlCWDown.End.X
        wAnchor(3).RefY = dlCWDown.Start.Y
        wAnchor(3).NewRefX = DimB
        wAnchor(3).NewRefY = DimC


        Exit Sub

ProcError:
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref2]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

    Private Sub DXF_Anc_Ref3(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor)
        'llcX      = the logical X coord of the lower left corner
        'llcY      = the logical Y coord of the lower left corner
        'urcX      = the logical X coord of the upper right corner
        'urcY      = the logical Y coord of the upper right corner
        'DimA      = the Active Limit for DimA
        'DimB      = the Active Limit for DimB
        'DimC      = the Active Limit for DimC

        On Error GoTo ProcError

        'Get line for window width
        Dim dlCCWUp As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim dlCWDown As WW.Cad.Model.Entities.DxfLine = Nothing
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0.0#, dlCCWUp, 0.05, True, True)
        FindOutsideLine(urcY, MidevioLineTypes.Horizontal, 0.0#, dlCWDown, 0.05, True, True)
        Dim sSource As String

        ' This offset is taken from the drawing as it stands, in drawing units, and is not scaled
        ' to the new size. For example, a bottom edge starting at x 15 and a top edge at x 5 give
        ' an offset of 10. With DimA 60 that makes DimB 50, anchor 2 NewRefX 10 and anchor 3
        ' NewRefX 50.
        Dim dNewOffset As Double = dlCCWUp.Start.X - dlCWDown.Start.X
        ' The DimB passed in is ignored and replaced here. It is ByVal, so the caller's value is
        ' unchanged.
        DimB = DimA - dNewOffset

        'Save the proper points in the array
        wAnchor(0).RefX = dlCWDown.Start.X
        wAnchor(0).RefY = dlCCWUp.Start.Y
        wAnchor(0).NewRefX = 0.0#
        wAnchor(0).NewRefY = 0.0#

        wAnchor(1).RefX = dlCCWUp.End.X
        wAnchor(1).RefY = dlCWDown.Start.Y
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC

        wAnchor(2).RefX = dlCCWUp.Start.X
        wAnchor(2).RefY = dlCCWUp.Start.Y
        wAnchor(2).NewRefX = DimA - DimB
        wAnchor(2).NewRefY = 0.0#

        wAnchor(3).RefX = dlCWDown.End.X
        wAnchor(3).RefY = dlCWDown.Start.Y
        wAnchor(3).NewRefX = DimB
        wAnchor(3).NewRefY = DimC

        Exit Sub

ProcError:
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref3]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

    Private Sub AdjOffsetLines1(ByVal wAnchor() As Anchor)

        Dim dNewX1 As Double
        Dim dNewY1 As Double

        On Error GoTo ProcError

        'Check all lines outside points to
        '   make sure they are the outer line
        '   make sure they line starts or ends at an existing point match
        '   if the line is being adjusted vertically then correct  the length of the upper seg to maintain the proper offset
        '   if the line is being adjusted horizontally then correct the length of the lower seg to maintain the proper offset

        Dim dSin1 As Double
        Dim dSin2 As Double
        Dim dDist As Double
        Dim dX1 As Double
        Dim dY1 As Double
        Dim dX2 As Double
        Dim dY2 As Double
        Dim dCX As Double
        Dim dCY As Double
        Dim dNX As Double
        Dim dNY As Double
        Dim sSource As String

        Dim iNewUB As Int32 = 0
        For i As Int32 = 0 To g_oDXFReader.Entities.Count - 1
            Dim dxfE As WW.Cad.Model.Entities.DxfEntity = g_oDXFReader.Entities(i)
            Select Case dxfE.EntityType

                Case "LINE"
                    Dim dl As WW.Cad.Model.Entities.DxfLine = dxfE

                    ' Only lines that are neither vertical nor horizontal within 0.05 are moved
                    ' here. The straight inner lines are left for AdjVertLines.
                    If Not CompareEQ(dl.Start.X, dl.End.X, 0.05) Then

                        If Not CompareEQ(dl.Start.Y, dl.End.Y, 0.05) Then

                            ' Each diagonal is read left end first, so the branch tests below can
                            ' compare point 1 with the left anchors whatever the line's stored
                            ' direction.
                            If dl.End.X >= dl.Start.X Then
                                dX1 = dl.Start.X
                                dY1 = dl.Start.Y
                                dX2 = dl.End.X
                                dY2 = dl.End.Y
                            Else
                                dX1 = dl.End.X
                                dY1 = dl.End.Y
                                dX2 = dl.Start.X
                                dY2 = dl.Start.Y
                            End If

                            'Save the original values
                            ReDim Preserve m_daEndPnts(7, iNewUB)
                            m_daEndPnts(0, iNewUB) = dX1
                            m_daEndPnts(1, iNewUB) = dY1
                            m_daEndPnts(2, iNewUB) = dX2
                            m_daEndPnts(3, iNewUB) = dY2

                            ' Outer top diagonal: its left end is at the top anchor height and its
                            ' right end is on the right outer edge. It is set exactly to (0, DimC)
                            ' and (DimA, DimB).
                            If CompareEQ(dY1, wAnchor(1).RefY, 0.05) And CompareEQ(dX2, wAnchor(1).RefX, 0.05) Then
                                dX1 = wAnchor(0).NewRefX
                                dY1 = wAnchor(1).NewRefY
                                dX2 = wAnchor(1).NewRefX
                                dY2 = wAnchor(3).NewRefY

                            ElseIf CompareEQ(dY1, wAnchor(1).RefY, ANC_HEIGHT) And CompareEQ(dX1, wAnchor(0).RefX, ANC_WIDTH) And CompareEQ(dX2, wAnchor(1).RefX, ANC_WIDTH) Then
                                ' The exact 0.05 test above must stay ahead of this 7-unit test,
                                ' because the outer top edge also lies within ANC_WIDTH and
                                ' ANC_HEIGHT of the anchors and would otherwise be handled as an
                                ' inner parallel line. Lines caught here are inner lines near the
                                ' outer edge. They are moved so they follow the edge's change of
                                ' slope: AngXYCompute gets the old and new edge angles and the old
                                ' corner, and its results are applied relative to the new corner.
                                dSin1 = Math.PI - Math.Atan((wAnchor(1).RefX - wAnchor(0).RefX) / (wAnchor(1).RefY - wAnchor(3).RefY))
                                ' A zero rise raises no error here, since Double division gives
                                ' infinity or NaN, and that value passes on into AngXYCompute.
                                dSin2 = Math.PI - Math.Atan((wAnchor(1).NewRefX - wAnchor(0).NewRefX) / (wAnchor(1).NewRefY - wAnchor(3).NewRefY))

                                dCX = wAnchor(1).RefX
                                dCY = wAnchor(3).RefY
                                dNX = dX2
                                dNY = dY2

                                AngXYCompute(dSin1, dSin2, dCX, dCY, dNX, dNY, CornerTypes.crtLowerRight, dNewX1, dNewY1)

                                'Save the new coror  of 1 and move L2 up to it
                                dY2 = wAnchor(3).NewRefY - dNewY1

                                'Move the left coord of the L1  over to match the move of the upper
                                dDist = wAnchor(1).RefX - dX2
                                dX2 = wAnchor(1).NewRefX - dDist

                                'If the next line is being pulled up then pull L1 over 
                                dSin1 = Math.Atan((wAnchor(1).RefX - wAnchor(0).RefX) / (wAnchor(1).RefY - wAnchor(3).RefY))
                                dSin2 = Math.Atan((wAnchor(1).NewRefX - wAnchor(0).NewRefX) / (wAnchor(1).NewRefY - wAnchor(3).NewRefY))

                                dCX = wAnchor(0).RefX
                                dCY = wAnchor(1).RefY
                                dNX = dX1
                                dNY = dY1

                                AngXYCompute(dSin1, dSin2, dCX, dCY, dNX, dNY, CornerTypes.crtLowerLeft, dNewX1, dNewY1)

                                'Save the new corner and move L1 over to it
                                dY1 = wAnchor(1).NewRefY - dNewY1

                                'Move the right coord of the L1  over to match the move of the next line over to it
                                dDist = wAnchor(0).RefX - dX1
                                dX1 = wAnchor(0).NewRefX - dDist

                            ElseIf CompareEQ(dX1, wAnchor(0).RefX, 0.05) And CompareEQ(dY2, wAnchor(0).RefY, 0.05) Then
                                dX1 = wAnchor(0).NewRefX
                                dY1 = wAnchor(2).NewRefY
                                dX2 = wAnchor(1).NewRefX
                                dY2 = wAnchor(0).NewRefY

                            ElseIf CompareEQ(dX1, wAnchor(0).RefX, ANC_WIDTH) And CompareEQ(dY1, wAnchor(2).RefY, ANC_HEIGHT) And CompareEQ(dX2, wAnchor(1).RefX, ANC_WIDTH) Then
                                dSin1 = Math.PI - Math.Atan((wAnchor(1).RefX - wAnchor(0).RefX) / (wAnchor(2).RefY - wAnchor(0).RefY))
                                dSin2 = Math.PI - Math.Atan((wAnchor(1).NewRefX - wAnchor(0).NewRefX) / (wAnchor(2).NewRefY - wAnchor(0).NewRefY))

                                dCX = wAnchor(0).RefX
                                dCY = wAnchor(2).RefY
                                dNX = dX1
                                dNY = dY1

                                'Save the new coror  of 1 and move L1 up to it
                                AngXYCompute(dSin1, dSin2, dCX, dCY, dNX, dNY, CornerTypes.crtUpperLeft, dNewX1, dNewY1)

                                dY1 = wAnchor(2).NewRefY + dNewY1

                                'Move the left coord of the L2 over to match the move of the upper
                                dDist = wAnchor(0).RefX - dX1
                                dX1 = wAnchor(0).NewRefX - dDist

                                'First move the line up to the correct location
                                dSin1 = Math.Atan((wAnchor(1).RefX - wAnchor(0).RefX) / (wAnchor(2).RefY - wAnchor(0).RefY))
                                dSin2 = Math.Atan((wAnchor(1).NewRefX - wAnchor(0).NewRefX) / (wAnchor(2).NewRefY - wAnchor(0).NewRefY))

                                dCX = wAnchor(1).RefX
                                dCY = wAnchor(0).RefY
                                dNX = dX2
                                dNY = dY2

                                'Save the new corner  of 1 and move L1 left to it
                                AngXYCompute(dSin1, dSin2, dCX, dCY, dNX, dNY, CornerTypes.crtUpperRight, dNewX1, dNewY1)

                                dY2 = wAnchor(0).NewRefY + dNewY1

                                'Move the right coord of the L2 over to match the move of the next line over to it
                                dDist = wAnchor(1).RefX - dX2
                                dX2 = wAnchor(1).NewRefX - dDist
                            End If

                            'Save the new values
                            m_daEndPnts(4, iNewUB) = dX1
                            m_daEndPnts(5, iNewUB) = dY1
                            m_daEndPnts(6, iNewUB) = dX2
                            m_daEndPnts(7, iNewUB) = dY2
                            iNewUB += 1

                            'Need to make sure the line is Left To Right
                            If dl.End.X >= dl.Start.X Then
                                dl.Start = New WW.Math.Point3D(dX1, dY1, 0.0#)
                                dl.End = New WW.Math.Point3D(dX2, dY2, 0.0#)
                            Else
                                dl.End = New WW.Math.Point3D(dX1, dY1, 0.0#)
                                dl.Start = New WW.Math.Point3D(dX2, dY2, 0.0#)
                            End If
                        End If
                    End If

            End Select
        Next i

        Exit Sub

ProcError:
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "AdjOffsetLines1]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

    Private Sub AdjOffsetLines2(ByVal wAnchor() As Anchor)

        Dim dNewX1 As Double
        Dim dNewY1 As Double

        On Error GoTo ProcError

        'Check all lines outside points to
        '   make sure they are the outer line
        '   make sure they line starts or ends at an existing point match
        '   if the line is being adjusted vertically then correct  the length of the upper seg to maintain the proper offset
        '   if the line is being adjusted horizontally then correct the length of the lower seg to maintain the proper offset

        Dim dSin1 As Double
        Dim dSin2 As Double
        Dim dDist As Double
        Dim dX1 As Double
        Dim dY1 As Double
        Dim dX2 As Double
        Dim dY2 As Double
        Dim dCX As Double
        Dim dCY As Double
        Dim dNX As Double
        Dim dNY As Double
        Dim sSource As String

        Dim iNewUB As Int32 = 0
        For i As Int32 = 0 To g_oDXFReader.Entities.Count - 1
            Dim dxfE As WW.Cad.Model.Entities.DxfEntity = g_oDXFReader.Entities(i)
            Select Case dxfE.EntityType

                Case "LINE"
                    Dim dl As WW.Cad.Model.Entities.DxfLine = dxfE

                    If Not CompareEQ(dl.Start.X, dl.End.X, 0.05) Then

                        If Not CompareEQ(dl.Start.Y, dl.End.Y, 0.05) Then

                            If dl.End.X >= dl.Start.X Then
                                dX1 = dl.Start.X
                                dY1 = dl.Start.Y
                                dX2 = dl.End.X
                                dY2 = dl.End.Y
                            Else
                                dX1 = dl.End.X
                                dY1 = dl.End.Y
                                dX2 = dl.Start.X
                                dY2 = dl.Start.Y
                            End If

                            'Save the original values
                            ReDim Preserve m_daEndPnts(7, iNewUB)
                            m_daEndPnts(0, iNewUB) = dX1
                            m_daEndPnts(1, iNewUB) = dY1
                            m_daEndPnts(2, iNewUB) = dX2
                            m_daEndPnts(3, iNewUB) = dY2

                            ' Outer left slanted edge: it is set to (0, DimC) and (DimA - DimB,
                            ' 0). With the example above that is (0, 30) to (20, 0).
                            If CompareEQ(dY1, wAnchor(1).RefY, 0.05) And CompareEQ(dX2, wAnchor(2).RefX, 0.05) Then
                                dX1 = wAnchor(0).NewRefX
                                dY1 = wAnchor(1).NewRefY
                                dX2 = wAnchor(2).NewRefX
                                dY2 = wAnchor(2).NewRefY

                            ElseIf CompareEQ(dY1, wAnchor(1).RefY, ANC_HEIGHT) And CompareEQ(dX1, wAnchor(0).RefX, ANC_WIDTH) And CompareEQ(dX2, wAnchor(2).RefX, ANC_WIDTH) Then
                                ' The exact 0.05 test above must stay ahead of this 7-unit test,
                                ' because the outer left edge also lies within ANC_WIDTH and
                                ' ANC_HEIGHT of the anchors and would otherwise be treated as an
                                ' inner line. For these Horz corner types the result in dNewX1 is
                                ' the one applied to the Y coordinates below.
                                dSin1 = Math.PI - Math.Atan((wAnchor(2).RefX - wAnchor(0).RefX) / (wAnchor(1).RefY - wAnchor(2).RefY))
                                dSin2 = Math.PI - Math.Atan((wAnchor(2).NewRefX - wAnchor(0).NewRefX) / (wAnchor(1).NewRefY - wAnchor(2).NewRefY))

                                dCX = wAnchor(2).RefX
                                dCY = wAnchor(2).RefY
                                dNX = dX2
                                dNY = dY2

                                AngXYCompute(dSin1, dSin2, dCX, dCY, dNX, dNY, CornerTypes.crtLowerLeftHorz, dNewX1, dNewY1)

                                'Save the new coror  of 1 and move L2 up to it
                                dY2 = wAnchor(2).NewRefY - dNewX1

                                'Move the left coord of the L1  over to match the move of the upper
                                dDist = wAnchor(2).RefX - dX2
                                dX2 = wAnchor(2).NewRefX - dDist

                                'If the next line is being pulled up then pull L1 over 
                                dSin1 = Math.Atan((wAnchor(2).RefX - wAnchor(0).RefX) / (wAnchor(1).RefY - wAnchor(2).RefY))
                                dSin2 = Math.Atan((wAnchor(2).NewRefX - wAnchor(0).NewRefX) / (wAnchor(1).NewRefY - wAnchor(2).NewRefY))

                                dCX = wAnchor(0).RefX
                                dCY = wAnchor(1).RefY
                                dNX = dX1
                                dNY = dY1

                                AngXYCompute(dSin1, dSin2, dCX, dCY, dNX, dNY, CornerTypes.crtUpperLeftHorz, dNewX1, dNewY1)

                                'Save the new corner and move L1 over to it
                                dY1 = wAnchor(1).NewRefY - dNewX1

                                'Move the right coord of the L1  over to match the move of the next line over to it
                                dDist = wAnchor(0).RefX - dX1
                                dX1 = wAnchor(0).NewRefX - dDist

                            ElseIf CompareEQ(dX1, wAnchor(3).RefX, 0.05) And CompareEQ(dY2, wAnchor(0).RefY, 0.05) Then
                                dX1 = wAnchor(3).NewRefX
                                dY1 = wAnchor(1).NewRefY
                                dX2 = wAnchor(1).NewRefX
                                dY2 = wAnchor(0).NewRefY

                            ElseIf CompareEQ(dX1, wAnchor(3).RefX, ANC_WIDTH) And CompareEQ(dY1, wAnchor(1).RefY, ANC_HEIGHT) And CompareEQ(dX2, wAnchor(1).RefX, ANC_WIDTH) Then
                                dSin1 = Math.PI - Math.Atan((wAnchor(1).RefX - wAnchor(3).RefX) / (wAnchor(1).RefY - wAnchor(0).RefY))
                                dSin2 = Math.PI - Math.Atan((wAnchor(1).NewRefX - wAnchor(3).NewRefX) / (wAnchor(1).NewRefY - wAnchor(0).NewRefY))

                                dCX = wAnchor(3).RefX
                                dCY = wAnchor(1).RefY
                                dNX = dX1
                                dNY = dY1

                                'Save the new coror  of 1 and move L1 up to it
                                AngXYCompute(dSin1, dSin2, dCX, dCY, dNX, dNY, CornerTypes.crtUpperRightHorz, dNewX1, dNewY1)

                                dY1 = wAnchor(1).NewRefY + dNewX1

                                'Move the left coord of the L2 over to match the move of the upper
                                dDist = wAnchor(3).RefX - dX1
                                dX1 = wAnchor(3).NewRefX - dDist

                                'First move the line up to the correct location
                                dSin1 = Math.Atan((wAnchor(1).RefX - wAnchor(3).RefX) / (wAnchor(1).RefY - wAnchor(0).RefY))
                                dSin2 = Math.Atan((wAnchor(1).NewRefX - wAnchor(3).NewRefX) / (wAnchor(1).NewRefY - wAnchor(0).NewRefY))

                                dCX = wAnchor(1).RefX
                                dCY = wAnchor(0).RefY
                                dNX = dX2
                                dNY = dY2

                                'Save the new corner  of 1 and move L1 left to it
                                AngXYCompute(dSin1, dSin2, dCX, dCY, dNX, dNY, CornerTypes.crtLowerRightHorz, dNewX1, dNewY1)

                                dY2 = wAnchor(0).NewRefY + dNewX1

                                'Move the right coord of the L2 over to match the move of the next line over to it
                                dDist = wAnchor(1).RefX - dX2
                                dX2 = wAnchor(1).NewRefX - dDist
                            End If

                            'Save the new values
                            m_daEndPnts(4, iNewUB) = dX1
                            m_daEndPnts(5, iNewUB) = dY1
                            m_daEndPnts(6, iNewUB) = dX2
                            m_daEndPnts(7, iNewUB) = dY2
                            iNewUB += 1

                            'Need to make sure the line is Left To Right
                            If dl.End.X >= dl.Start.X Then
                                dl.Start = New WW.Math.Point3D(dX1, dY1, 0.0#)
                                dl.End = New WW.Math.Point3D(dX2, dY2, 0.0#)
                            Else
                                dl.End = New WW.Math.Point3D(dX1, dY1, 0.0#)
                                dl.Start = New WW.Math.Point3D(dX2, dY2, 0.0#)
                            End If
                        End If
                    End If
            End Select
        Next i

        Exit Sub

ProcError:
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "AdjOffsetLines2]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

    Private Sub AdjVertLines(ByVal wAnchor() As Anchor)

        Dim dNewX As Double
        Dim dNewY As Double

        On Error GoTo ProcError

        'Check all vertical inside lines
        '   make sure they line starts or ends at an existing point match

        Dim dX1 As Double
        Dim dY1 As Double
        Dim dX2 As Double
        Dim dY2 As Double
        Dim sSource As String

        For i As Int32 = 0 To g_oDXFReader.Entities.Count - 1
            Dim dxfE As WW.Cad.Model.Entities.DxfEntity = g_oDXFReader.Entities(i)
            Select Case dxfE.EntityType

                Case "LINE"
                    Dim dl As WW.Cad.Model.Entities.DxfLine = dxfE

                    ' Both ends of each vertical line are snapped independently. An end that
                    ' MatchPnt does not pair with an old diagonal end point stays where it was.
                    If CompareEQ(dl.Start.X, dl.End.X, 0.05) Then
                        If dl.End.Y >= dl.Start.Y Then
                            dX1 = dl.Start.X
                            dY1 = dl.Start.Y
                            dX2 = dl.End.X
                            dY2 = dl.End.Y
                        Else
                            dX1 = dl.End.X
                            dY1 = dl.End.Y
                            dX2 = dl.Start.X
                            dY2 = dl.Start.Y
                        End If

                        If MatchPnt(dX1, dY1, m_daEndPnts, dNewX, dNewY) Then
                            dX1 = dNewX
                            dY1 = dNewY
                        End If

                        If MatchPnt(dX2, dY2, m_daEndPnts, dNewX, dNewY) Then
                            dX2 = dNewX
                            dY2 = dNewY
                        End If

                        If dl.End.Y >= dl.Start.Y Then
                            dl.Start = New WW.Math.Point3D(dX1, dY1, 0.0#)
                            dl.End = New WW.Math.Point3D(dX2, dY2, 0.0#)
                        Else
                            dl.End = New WW.Math.Point3D(dX1, dY1, 0.0#)
                            dl.Start = New WW.Math.Point3D(dX2, dY2, 0.0#)
                        End If
                    End If

            End Select
        Next i

        Exit Sub

ProcError:
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "AdjVertLines]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

    Private Sub AdjHorzLines(ByVal wAnchor() As Anchor)

        Dim dNewX As Double
        Dim dNewY As Double

        On Error GoTo ProcError

        'Check all horizontal inside lines
        '   make sure they line starts or ends at an existing point match

        Dim dX1 As Double
        Dim dY1 As Double
        Dim dX2 As Double
        Dim dY2 As Double
        Dim sSource As String

        For i As Int32 = 0 To g_oDXFReader.Entities.Count - 1
            Dim dxfE As WW.Cad.Model.Entities.DxfEntity = g_oDXFReader.Entities(i)
            Select Case dxfE.EntityType

                Case "LINE"
                    Dim dl As WW.Cad.Model.Entities.DxfLine = dxfE

                    ' The outer horizontal edges found by DXF_Anc_Ref2 also pass this test. They
                    ' move only where MatchPnt pairs an end with an old diagonal end point.
                    If CompareEQ(dl.Start.Y, dl.End.Y, 0.05) Then
                        If dl.End.X >= dl.Start.X Then
                            dX1 = dl.Start.X
                            dY1 = dl.Start.Y
                            dX2 = dl.End.X
                            dY2 = dl.End.Y
                        Else
                            dX1 = dl.End.X
                            dY1 = dl.End.Y
                            dX2 = dl.Start.X
                            dY2 = dl.Start.Y
                        End If

                        If MatchPnt(dX1, dY1, m_daEndPnts, dNewX, dNewY) Then
                            dX1 = dNewX
                            dY1 = dNewY
                        End If

                        If MatchPnt(dX2, dY2, m_daEndPnts, dNewX, dNewY) Then
                            dX2 = dNewX
                            dY2 = dNewY
                        End If

                        If dl.End.X >= dl.Start.X Then
                            dl.Start = New WW.Math.Point3D(dX1, dY1, 0.0#)
                            dl.End = New WW.Math.Point3D(dX2, dY2, 0.0#)
                        Else
                            dl.End = New WW.Math.Point3D(dX1, dY1, 0.0#)
                            dl.Start = New WW.Math.Point3D(dX2, dY2, 0.0#)
                        End If
                    End If

            End Select
        Next i

        Exit Sub

ProcError:
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "AdjHorzLines]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub


End Class
