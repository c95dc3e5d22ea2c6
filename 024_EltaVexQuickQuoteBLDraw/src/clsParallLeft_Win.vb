' Stretches a loaded DXF window template of a left-leaning parallelogram to new dimensions by
' moving the LINE entities held in the shared g_oDXFReader, with DimA as the new width and DimC as
' the new height. Resize picks one of three anchor builders by g_WinType. Each builder finds the
' template's outside lines and fills four anchors, pairing an old point (RefX/RefY) with its
' target point (NewRefX/NewRefY). A sloped-line pass then moves each sloped LINE onto the new
' anchors and records its old and new endpoints in m_daEndPnts. A following vertical or horizontal
' pass reads that table to move the straight lines whose endpoints met a sloped line, so the
' sloped pass must run first in the same Resize call.
Imports WW.Cad.Base
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports System.Math

Friend Class clsParallLeft_Win
    Inherits clsBase_Window
    ''' <summary>
    ''' Prefix of the Err.Source label that each error handler builds; the handler appends the
    ''' method name and a closing bracket, giving for example "[clsParallLeft_Win.AdjVertLines]".
    ''' </summary>
    Const MOD_NAME As String = "[clsParallLeft_Win."

    ''' <summary>
    ''' Loose match distance, in drawing units, that catches lines running parallel to an outside
    ''' sloped edge but lying up to 7 units off it; the outside edges themselves are matched with
    ''' the tight 0.05 tolerance.
    ''' </summary>
    Const ANC_WIDTH As Double = 7
    Const ANC_HEIGHT As Double = 7

    ''' <summary>
    ''' Table with 8 rows and one column per sloped line: rows 0-3 hold the old left and right
    ''' endpoints, ordered by X, and rows 4-7 hold where those endpoints were moved. The
    ''' AdjOffsetLines passes fill it and AdjVertLines or AdjHorzLines read it, and it lives on in
    ''' the instance between calls.
    ''' </summary>
    Private m_daEndPnts(,) As Double

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Builds the anchors for the current window type, moves the lines, then sets the drawing
    ''' extents; DimD, DimE, DimF and DimV are not read here.
    ''' </summary>
    Public Overrides Sub Resize _
                    (ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                     ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double,
                     ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double,
                     ByVal DimV As Object)

        ' Anchor 0 is the new origin and anchor 1 the new top-right corner (DimA, DimC); anchors 2
        ' and 3 mark the ends of the two short sides. A builder fills them, and the adjust passes
        ' only read them.
        Dim this_Anchor(3) As Anchor

        ' Left variant: the short sides are vertical, so once the sloped lines are moved, the
        ' vertical lines are snapped to their new ends.
        If g_WinType = Interfaces.BLDraw.WindowTypes.Parallelogram_Left Then
            DXF_Anc_Ref1(llcX, llcY, urcX, urcY, DimA, DimB, DimC, this_Anchor)
            AdjOffsetLines1(this_Anchor)
            AdjVertLines(this_Anchor)

        ElseIf g_WinType = Interfaces.BLDraw.WindowTypes.Parallelogram_LeftDown2 Then
            ' LeftDown2 variant: the short sides are horizontal, each DimB long, so the horizontal
            ' lines follow the sloped ones.
            DXF_Anc_Ref2(llcX, llcY, urcX, urcY, DimA, DimB, DimC, this_Anchor)
            AdjOffsetLines2(this_Anchor)
            AdjHorzLines(this_Anchor)

        ElseIf g_WinType = Interfaces.BLDraw.WindowTypes.Parallelogram_LeftDown Then
            ' LeftDown uses the same passes as LeftDown2, but its builder derives DimB from the
            ' template instead of using the caller's DimB.
            DXF_Anc_Ref3(llcX, llcY, urcX, urcY, DimA, DimB, DimC, this_Anchor)
            AdjOffsetLines2(this_Anchor)
            AdjHorzLines(this_Anchor)

        End If

        ' Anchor 0 maps to (0,0) and anchor 1 to (DimA, DimC) in every builder, so the extents
        ' become the new bounding box.
        g_oDXFReader.Header.ExtMin = New Point3D(this_Anchor(0).NewRefX, this_Anchor(0).NewRefY, 0)
        g_oDXFReader.Header.ExtMax = New Point3D(this_Anchor(1).NewRefX, this_Anchor(1).NewRefY, 0)
    End Sub

    Public Overrides Sub DrawCasement _
                        (ByVal dTrim As Double,
                         ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                         ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double,
                         ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double,
                         ByVal DimV As Object)
    End Sub

    ''' <summary>
    ''' Anchors for vertical short sides. Each vertical line's Start is taken as its lower end and
    ''' its End as its upper end, so the template lines must run upward.
    ''' </summary>
    Private Sub DXF_Anc_Ref1(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                             ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double,
                             ByVal wAnchor() As Anchor)
        ' Any runtime error, including reading the Start of a line the lookups left as Nothing,
        ' jumps to ErrHandler.
        On Error GoTo ErrHandler
        Dim LL_Vert As DxfLine = Nothing
        Dim UR_Vert As DxfLine = Nothing
        Dim sSource As String

        ' The outside verticals are looked up near the left and right X with a 0.05 tolerance, and
        ' the lines come back through the ByRef argument; llcY and urcY are not needed for this
        ' shape.
        FindOutsideLine(llcX, modBLDGlobals.MidevioLineTypes.Vertical, 0, LL_Vert, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, UR_Vert, 0.05, True, True)

        '*****************************************************************************
        ' Major Anchor A first anchor at lower left
        ' Major anchor at (left,bottom)
        ' to anchor the old drawing
        '*****************************************************************************
        wAnchor(0).RefX = LL_Vert.Start.X
        wAnchor(0).RefY = LL_Vert.Start.Y
        'to point this anchor to the new drawing
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        '*****************************************************************************
        'Major anchor at (right,top)
        '*****************************************************************************
        wAnchor(1).RefX = UR_Vert.Start.X
        wAnchor(1).RefY = UR_Vert.End.Y
        'to point this anchor to the new drawing
        wAnchor(1).NewRefX = DimA
        ' Worked example: DimA 1000, DimB 400 and DimC 1500 give anchors 0 (0,0), 1 (1000,1500), 2
        ' (0,1100) and 3 (0,400). The left side then runs from 0 to 400 and the right side from
        ' 1100 to 1500, both DimB tall.
        wAnchor(1).NewRefY = DimC

        '*****************************************************************************
        'Major anchor at (left,top-W)
        '*****************************************************************************
        wAnchor(2).RefX = wAnchor(0).RefX
        ' Only the Y of anchor 2 is read later, as the bottom of the right side; its X is copied
        ' from anchor 0 and plays no part.
        wAnchor(2).RefY = UR_Vert.Start.Y
        'to point this anchor to the new drawing
        wAnchor(2).NewRefX = 0
        wAnchor(2).NewRefY = DimC - DimB

        '*****************************************************************************
        'Major anchor at (left,bottom+W)
        '*****************************************************************************
        wAnchor(3).RefX = wAnchor(0).RefX
        wAnchor(3).RefY = LL_Vert.End.Y
        'to point this anchor to the new drawing
        wAnchor(3).NewRefX = 0
        wAnchor(3).NewRefY = DimB

        Exit Sub
' Errors whose source is "BLDraw" are relabelled with this module and method, while others keep
' their own source; in both cases the error is raised again with the same number and description.
ErrHandler:
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref1]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

    ''' <summary>
    ''' Anchors for horizontal short sides. Each horizontal line's Start is taken as its left end
    ''' and its End as its right end.
    ''' </summary>
    Private Sub DXF_Anc_Ref2(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                             ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double,
                             ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler
        Dim UR_Horz As DxfLine = Nothing
        Dim LL_Horz As DxfLine = Nothing
        Dim sSource As String

        ' The top and bottom outside horizontals are looked up near urcY and llcY with a 0.05
        ' tolerance.
        FindOutsideLine(urcY, modBLDGlobals.MidevioLineTypes.Horizontal, 0, UR_Horz, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, LL_Horz, 0.05, True, True)

        '*****************************************************************************
        ' Major Anchor A first anchor at lower left
        ' Minor anchor at (left,horizontal cut line)
        ' And change to the NEW  drawing
        '*****************************************************************************
        wAnchor(0).RefX = LL_Horz.Start.X
        wAnchor(0).RefY = LL_Horz.Start.Y
        'to point this anchor to the new drawing
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        '*****************************************************************************
        ' Major Anchor B is the second anchor at upper right
        '*****************************************************************************
        wAnchor(1).RefX = UR_Horz.End.X
        ' Anchor 1 combines the right end of the top line with that line's height.
        wAnchor(1).RefY = UR_Horz.Start.Y
        'to point this anchor to the new drawing
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC

        '*****************************************************************************
        'Major anchor at (vertical cutline,Top)
        '*****************************************************************************
        wAnchor(2).RefX = UR_Horz.Start.X
        wAnchor(2).RefY = UR_Horz.Start.Y
        'to point this anchor to the new drawing
        wAnchor(2).NewRefX = wAnchor(1).NewRefX - DimB
        wAnchor(2).NewRefY = DimC

        '*****************************************************************************
        'Major anchor at (vertical cutline,Bot)
        '*****************************************************************************
        wAnchor(3).RefX = LL_Horz.End.X
        wAnchor(3).RefY = LL_Horz.Start.Y
        'to point this anchor to the new drawing
        wAnchor(3).NewRefX = DimB
        wAnchor(3).NewRefY = 0

        Exit Sub
ErrHandler:
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref2]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

    ''' <summary>
    ''' Same anchors as DXF_Anc_Ref2, except that DimB is computed from the template, so the
    ''' caller's DimB has no effect for this window type.
    ''' </summary>
    Private Sub DXF_Anc_Ref3(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                             ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double,
                             ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler
        Dim UR_Horz As DxfLine = Nothing
        Dim LL_Horz As DxfLine = Nothing
        Dim sSource As String

        FindOutsideLine(urcY, MidevioLineTypes.Horizontal, 0, UR_Horz, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, LL_Horz, 0.05, True, True)

        'need to calculate offset value from OA dimension
        Dim dSlope As Double

        ' Horizontal run of the template's left sloped edge, from the start of the bottom line to
        ' the start of the top line.
        dSlope = UR_Horz.Start.X - LL_Horz.Start.X
        ' DimB is derived so that the template's run is kept. Example: run 300 and DimA 1200 give
        ' DimB 900, so anchor 2 goes to x=300 and anchor 3 to x=900. DimB is ByVal, so the
        ' caller's value is unchanged.
        DimB = DimA - dSlope

        '*****************************************************************************
        ' Major Anchor A first anchor at lower left
        ' Minor anchor at (left,horizontal cut line)
        ' And change to the NEW  drawing
        '*****************************************************************************
        wAnchor(0).RefX = LL_Horz.Start.X
        wAnchor(0).RefY = LL_Horz.Start.Y
        'to point this anchor to the new drawing
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        '*****************************************************************************
        ' Major Anchor B is the second anchor at upper right
        '*****************************************************************************
        wAnchor(1).RefX = UR_Horz.End.X
        wAnchor(1).RefY = UR_Horz.Start.Y
        'to point this anchor to the new drawing
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC

        '*****************************************************************************
        'Major anchor at (vertical cutline,Top)
        '*****************************************************************************
        wAnchor(2).RefX = UR_Horz.Start.X
        wAnchor(2).RefY = UR_Horz.Start.Y
        'to point this anchor to the new drawing
        wAnchor(2).NewRefX = wAnchor(1).NewRefX - DimB
        wAnchor(2).NewRefY = DimC

        '*****************************************************************************
        'Major anchor at (vertical cutline,Bot)
        '*****************************************************************************
        wAnchor(3).RefX = LL_Horz.End.X
        wAnchor(3).RefY = LL_Horz.Start.Y
        'to point this anchor to the new drawing
        wAnchor(3).NewRefX = DimB
        wAnchor(3).NewRefY = 0

        Exit Sub
ErrHandler:
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref3]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

    ''' <summary>
    ''' Moves the sloped lines of the vertical-sided shape. The outside top and bottom edges are
    ''' snapped straight to the anchors, and lines lying within 7 units of them are moved so they
    ''' keep their offset from those edges. Every sloped line is recorded in m_daEndPnts for
    ''' AdjVertLines.
    ''' </summary>
    Private Sub AdjOffsetLines1(ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler

        'This subroutine adjust the lines to fit into the new drawing
        'The new end points for each line is stored in the 2D array
        'This array is then compared with every LINE entity to adjust the points

        Dim iCtr As Integer
        Dim iUB As Integer

        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double

        Dim dAngle1 As Double
        Dim dAngle2 As Double
        Dim dDist1 As Double
        Dim dDist2 As Double
        Dim dX_Ref As Double
        Dim dY_Ref As Double
        Dim x_new As Double
        Dim y_new As Double
        Dim sSource As String

        ' Column index into m_daEndPnts; it starts again at 0 on each call, so the columns are
        ' rewritten from the first one.
        iUB = 0
        For iCtr = 0 To g_oDXFReader.Entities.Count - 1
            With g_oDXFReader.Entities(iCtr)
                If .EntityType = "LINE" Then
                    With CType(g_oDXFReader.Entities(iCtr), DxfLine)
                        ' Only lines that are neither vertical nor horizontal within 0.05 are
                        ' treated as sloped; straight lines are left for the later pass.
                        If Not CompareEQ(.Start.X, .End.X, 0.05) Then
                            If Not CompareEQ(.Start.Y, .End.Y, 0.05) Then
                                ' Orders the ends by X so that (x1,y1) is always the left end,
                                ' which the anchor tests below rely on.
                                If .End.X >= .Start.X Then
                                    x1 = .Start.X
                                    y1 = .Start.Y
                                    x2 = .End.X
                                    y2 = .End.Y
                                Else
                                    x1 = .End.X
                                    y1 = .End.Y
                                    x2 = .Start.X
                                    y2 = .Start.Y
                                End If
                                ' ReDim Preserve may only grow the last dimension, which is why
                                ' each line is a column rather than a row.
                                ReDim Preserve m_daEndPnts(7, iUB)
                                m_daEndPnts(0, iUB) = x1
                                m_daEndPnts(1, iUB) = y1
                                m_daEndPnts(2, iUB) = x2
                                m_daEndPnts(3, iUB) = y2

                                '--------------------LEFT SIDE-----------------------------
                                If CompareEQ(x1, wAnchor(0).RefX, 0.05) And
                               CompareEQ(y2, wAnchor(1).RefY, 0.05) Then
                                    x1 = wAnchor(0).NewRefX
                                    y1 = wAnchor(3).NewRefY
                                    x2 = wAnchor(1).NewRefX
                                    y2 = wAnchor(1).NewRefY

                                ElseIf CompareEQ(x1, wAnchor(0).RefX, ANC_WIDTH) And
                                       CompareEQ(y1, wAnchor(3).RefY, ANC_HEIGHT) And
                                       CompareEQ(y2, wAnchor(1).RefY, ANC_HEIGHT) Then
                                    ' Angles come from Atan(run/rise), measured from the vertical,
                                    ' for the old and the new edge, and the left end uses the
                                    ' supplementary angle. For example, a new run of 1000 and rise
                                    ' of 1100 give Atan ≈ 0.738 and PI minus that ≈ 2.404.
                                    dAngle1 = PI - Atan((wAnchor(1).RefX - wAnchor(0).RefX) / (wAnchor(1).RefY - wAnchor(3).RefY))
                                    dAngle2 = PI - Atan((wAnchor(1).NewRefX - wAnchor(0).NewRefX) / (wAnchor(1).NewRefY - wAnchor(3).NewRefY))

                                    dX_Ref = wAnchor(0).RefX
                                    dY_Ref = wAnchor(3).RefY
                                    x_new = x1
                                    y_new = y1
                                    ' AngXYCompute takes both angles, the corner and the point,
                                    ' and returns two distances by reference; here only dDist2 is
                                    ' used, as the drop below the new corner's Y.
                                    AngXYCompute(dAngle1, dAngle2, dX_Ref, dY_Ref, x_new, y_new, Interfaces.BLDraw.CornerTypes.bl, dDist1, dDist2)
                                    y1 = wAnchor(3).NewRefY - dDist2
                                    ' The end keeps its horizontal distance from the edge. For
                                    ' example, an x1 that was 5 units right of the old left edge
                                    ' has dDist1 of -5 and lands at x=5.
                                    dDist1 = wAnchor(0).RefX - x1
                                    x1 = wAnchor(0).NewRefX - dDist1

                                    dAngle1 = Atan((wAnchor(1).RefX - wAnchor(0).RefX) / (wAnchor(1).RefY - wAnchor(3).RefY))
                                    dAngle2 = Atan((wAnchor(1).NewRefX - wAnchor(0).NewRefX) / (wAnchor(1).NewRefY - wAnchor(3).NewRefY))

                                    dX_Ref = wAnchor(1).RefX
                                    dY_Ref = wAnchor(1).RefY
                                    x_new = x2
                                    y_new = y2
                                    ' The right end is handled in the same way against anchor 1
                                    ' with the plain angle, so both ends sit the same way inside
                                    ' the stretched edge.
                                    AngXYCompute(dAngle1, dAngle2, dX_Ref, dY_Ref, x_new, y_new, Interfaces.BLDraw.CornerTypes.br, dDist1, dDist2)
                                    y2 = wAnchor(1).NewRefY - dDist2
                                    dDist1 = wAnchor(1).RefX - x2
                                    x2 = wAnchor(1).NewRefX - dDist1

                                    '--------------------HEADER-----------------------------
                                ElseIf CompareEQ(y1, wAnchor(0).RefY, 0.05) And
                               CompareEQ(x2, wAnchor(1).RefX, 0.05) Then
                                    x1 = wAnchor(0).NewRefX
                                    y1 = wAnchor(0).NewRefY
                                    x2 = wAnchor(1).NewRefX
                                    y2 = wAnchor(2).NewRefY

                                ElseIf CompareEQ(x2, wAnchor(1).RefX, ANC_WIDTH) And
                                       CompareEQ(y2, wAnchor(2).RefY, ANC_HEIGHT) And
                                       CompareEQ(x1, wAnchor(0).RefX, ANC_WIDTH) Then
                                    dAngle1 = PI - Atan((wAnchor(1).RefX - wAnchor(0).RefX) / (wAnchor(2).RefY - wAnchor(0).RefY))
                                    dAngle2 = PI - Atan((wAnchor(1).NewRefX - wAnchor(0).NewRefX) / (wAnchor(2).NewRefY - wAnchor(0).NewRefY))

                                    dX_Ref = wAnchor(1).RefX
                                    dY_Ref = wAnchor(2).RefY
                                    x_new = x2
                                    y_new = y2
                                    AngXYCompute(dAngle1, dAngle2, dX_Ref, dY_Ref, x_new, y_new, Interfaces.BLDraw.CornerTypes.tr, dDist1, dDist2)
                                    y2 = wAnchor(2).NewRefY + dDist2
                                    dDist1 = wAnchor(1).RefX - x2
                                    x2 = wAnchor(1).NewRefX - dDist1

                                    dAngle1 = Atan((wAnchor(1).RefX - wAnchor(0).RefX) / (wAnchor(2).RefY - wAnchor(0).RefY))
                                    dAngle2 = Atan((wAnchor(1).NewRefX - wAnchor(0).NewRefX) / (wAnchor(2).NewRefY - wAnchor(0).NewRefY))

                                    dX_Ref = wAnchor(0).RefX
                                    dY_Ref = wAnchor(0).RefY
                                    x_new = x1
                                    y_new = y1
                                    AngXYCompute(dAngle1, dAngle2, dX_Ref, dY_Ref, x_new, y_new, Interfaces.BLDraw.CornerTypes.tl, dDist1, dDist2)
                                    y1 = wAnchor(0).NewRefY + dDist2
                                    dDist1 = wAnchor(0).RefX - x1
                                    x1 = wAnchor(0).NewRefX - dDist1
                                End If

                                ' A line that matched no case keeps its coordinates, so its new
                                ' columns equal its old ones and MatchPnt still finds it
                                ' unchanged.
                                m_daEndPnts(4, iUB) = x1
                                m_daEndPnts(5, iUB) = y1
                                m_daEndPnts(6, iUB) = x2
                                m_daEndPnts(7, iUB) = y2
                                iUB = iUB + 1

                                ' The entity's Start and End have not been changed yet, so this
                                ' test picks the same branch as the ordering above and keeps the
                                ' line's original direction.
                                If .End.X >= .Start.X Then
                                    .Start = New Point3D(x1, y1, 0)
                                    .End = New Point3D(x2, y2, 0)
                                Else
                                    .End = New Point3D(x1, y1, 0)
                                    .Start = New Point3D(x2, y2, 0)
                                End If
                            End If
                        End If
                    End With
                End If
            End With
        Next

        Exit Sub
' Because the loop stops at the first failing entity, the lines before it have already been moved
' when the error is raised again.
ErrHandler:
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "AdjOffsetLines1]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

    ''' <summary>
    ''' Same scheme as AdjOffsetLines1, but for horizontal short sides: the left sloped edge runs
    ''' from anchor 0 to anchor 2 and the right one from anchor 3 to anchor 1, and the *_Horz corner
    ''' types are used.
    ''' </summary>
    Private Sub AdjOffsetLines2(ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler

        'this subroutine adjust the lines to fit into the new drawing
        'the new end points for each line is stored in the 2D array
        'this array is then compared with every LINE entity to adjust the points

        Dim iCtr As Integer
        Dim iUB As Integer

        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double

        Dim dAngle1 As Double
        Dim dAngle2 As Double
        Dim dDist1 As Double
        Dim dDist2 As Double
        Dim dX_Ref As Double
        Dim dY_Ref As Double
        Dim x_new As Double
        Dim y_new As Double
        Dim sSource As String

        iUB = 0
        For iCtr = 0 To g_oDXFReader.Entities.Count - 1
            With g_oDXFReader.Entities(iCtr)
                If .EntityType = "LINE" Then
                    With CType(g_oDXFReader.Entities(iCtr), DxfLine)
                        If Not CompareEQ(.Start.X, .End.X, 0.05) Then
                            If Not CompareEQ(.Start.Y, .End.Y, 0.05) Then
                                If .End.X >= .Start.X Then
                                    x1 = .Start.X
                                    y1 = .Start.Y
                                    x2 = .End.X
                                    y2 = .End.Y
                                Else
                                    x1 = .End.X
                                    y1 = .End.Y
                                    x2 = .Start.X
                                    y2 = .Start.Y
                                End If
                                ReDim Preserve m_daEndPnts(7, iUB)
                                m_daEndPnts(0, iUB) = x1
                                m_daEndPnts(1, iUB) = y1
                                m_daEndPnts(2, iUB) = x2
                                m_daEndPnts(3, iUB) = y2

                                '--------------------LEFT SIDE-----------------------------
                                If CompareEQ(x1, wAnchor(0).RefX, 0.05) And
                               CompareEQ(y2, wAnchor(2).RefY, 0.05) Then
                                    x1 = wAnchor(0).NewRefX
                                    y1 = wAnchor(0).NewRefY
                                    x2 = wAnchor(2).NewRefX
                                    y2 = wAnchor(2).NewRefY

                                ElseIf CompareEQ(x1, wAnchor(0).RefX, ANC_WIDTH) And
                                       CompareEQ(y1, wAnchor(0).RefY, ANC_HEIGHT) And
                                       CompareEQ(y2, wAnchor(2).RefY, ANC_HEIGHT) Then
                                    dAngle1 = PI - Atan((wAnchor(2).RefX - wAnchor(0).RefX) / (wAnchor(2).RefY - wAnchor(0).RefY))
                                    dAngle2 = PI - Atan((wAnchor(2).NewRefX - wAnchor(0).NewRefX) / (wAnchor(2).NewRefY - wAnchor(0).NewRefY))

                                    dX_Ref = wAnchor(0).RefX
                                    dY_Ref = wAnchor(0).RefY
                                    x_new = x1
                                    y_new = y1
                                    AngXYCompute(dAngle1, dAngle2, dX_Ref, dY_Ref, x_new, y_new, Interfaces.BLDraw.CornerTypes.tl_Horz, dDist1, dDist2)
                                    ' For the *_Horz corners, the vertical offset is read from
                                    ' dDist1 rather than dDist2, and dDist1 is then reused for the
                                    ' X offset.
                                    y1 = wAnchor(0).NewRefY - dDist1
                                    dDist1 = wAnchor(0).RefX - x1
                                    x1 = wAnchor(0).NewRefX - dDist1

                                    dAngle1 = Atan((wAnchor(2).RefX - wAnchor(0).RefX) / (wAnchor(2).RefY - wAnchor(0).RefY))
                                    dAngle2 = Atan((wAnchor(2).NewRefX - wAnchor(0).NewRefX) / (wAnchor(2).NewRefY - wAnchor(0).NewRefY))

                                    dX_Ref = wAnchor(2).RefX
                                    dY_Ref = wAnchor(2).RefY
                                    x_new = x2
                                    y_new = y2
                                    AngXYCompute(dAngle1, dAngle2, dX_Ref, dY_Ref, x_new, y_new, Interfaces.BLDraw.CornerTypes.br_Horz, dDist1, dDist2)
                                    y2 = wAnchor(2).NewRefY - dDist1
                                    dDist1 = wAnchor(2).RefX - x2
                                    x2 = wAnchor(2).NewRefX - dDist1

                                    '--------------------HEADER-----------------------------
                                ElseIf CompareEQ(y1, wAnchor(3).RefY, 0.05) And
                               CompareEQ(x2, wAnchor(1).RefX, 0.05) Then
                                    x1 = wAnchor(3).NewRefX
                                    y1 = wAnchor(3).NewRefY
                                    x2 = wAnchor(1).NewRefX
                                    y2 = wAnchor(1).NewRefY

                                ElseIf CompareEQ(x2, wAnchor(1).RefX, ANC_WIDTH) And
                                       CompareEQ(y2, wAnchor(1).RefY, ANC_HEIGHT) And
                                       CompareEQ(x1, wAnchor(3).RefX, ANC_WIDTH) Then
                                    dAngle1 = PI - Atan((wAnchor(1).RefX - wAnchor(3).RefX) / (wAnchor(1).RefY - wAnchor(3).RefY))
                                    dAngle2 = PI - Atan((wAnchor(1).NewRefX - wAnchor(3).NewRefX) / (wAnchor(1).NewRefY - wAnchor(3).NewRefY))

                                    dX_Ref = wAnchor(1).RefX
                                    dY_Ref = wAnchor(1).RefY
                                    x_new = x2
                                    y_new = y2
                                    AngXYCompute(dAngle1, dAngle2, dX_Ref, dY_Ref, x_new, y_new, Interfaces.BLDraw.CornerTypes.tr_Horz, dDist1, dDist2)
                                    ' At the top-right corner the offset is added to the new
                                    ' corner Y.
                                    y2 = wAnchor(1).NewRefY + dDist1
                                    dDist1 = wAnchor(1).RefX - x2
                                    x2 = wAnchor(1).NewRefX - dDist1

                                    dAngle1 = Atan((wAnchor(1).RefX - wAnchor(3).RefX) / (wAnchor(1).RefY - wAnchor(3).RefY))
                                    dAngle2 = Atan((wAnchor(1).NewRefX - wAnchor(3).NewRefX) / (wAnchor(1).NewRefY - wAnchor(3).NewRefY))

                                    dX_Ref = wAnchor(3).RefX
                                    dY_Ref = wAnchor(3).RefY
                                    x_new = x1
                                    y_new = y1
                                    AngXYCompute(dAngle1, dAngle2, dX_Ref, dY_Ref, x_new, y_new, Interfaces.BLDraw.CornerTypes.bl_Horz, dDist1, dDist2)
                                    y1 = wAnchor(3).NewRefY + dDist1
                                    dDist1 = wAnchor(3).RefX - x1
                                    x1 = wAnchor(3).NewRefX - dDist1
                                End If

                                ' The new ends go into rows 4-7 of the same column, so
                                ' AdjHorzLines can map each old end to its new spot.
                                m_daEndPnts(4, iUB) = x1
                                m_daEndPnts(5, iUB) = y1
                                m_daEndPnts(6, iUB) = x2
                                m_daEndPnts(7, iUB) = y2
                                iUB = iUB + 1

                                If .End.X >= .Start.X Then
                                    .Start = New Point3D(x1, y1, 0)
                                    .End = New Point3D(x2, y2, 0)
                                Else
                                    .End = New Point3D(x1, y1, 0)
                                    .Start = New Point3D(x2, y2, 0)
                                End If
                            End If
                        End If
                    End With
                End If
            End With
        Next

        Exit Sub
ErrHandler:
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "AdjOffsetLines2]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

    ''' <summary>
    ''' Snaps the vertical lines of the vertical-sided shape to the ends of the sloped lines moved
    ''' by AdjOffsetLines1. An end that is not found in m_daEndPnts keeps its old position.
    ''' </summary>
    Private Sub AdjVertLines(ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler

        'this subroutine adjust the Vertical lines to fit into the new drawing
        'the new end points for each line is stored in the 2D array
        'this array is then compared with every VERT LINE entity to adjust the points

        Dim iCtr As Integer
        Dim dX_New As Double
        Dim dY_New As Double

        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim sSource As String

        For iCtr = 0 To g_oDXFReader.Entities.Count - 1
            With g_oDXFReader.Entities(iCtr)
                If .EntityType = "LINE" Then
                    With CType(g_oDXFReader.Entities(iCtr), DxfLine)
                        ' Lines are treated as vertical when their X values agree within 0.05; all
                        ' other lines are skipped.
                        If CompareEQ(.Start.X, .End.X, 0.05) Then  'this must be a VERT line
                            ' Orders the ends by Y so that (x1,y1) is the lower end.
                            If .End.Y >= .Start.Y Then
                                x1 = .Start.X
                                y1 = .Start.Y
                                x2 = .End.X
                                y2 = .End.Y
                            Else
                                x1 = .End.X
                                y1 = .End.Y
                                x2 = .Start.X
                                y2 = .Start.Y
                            End If
                            ' MatchPnt is given the old end and the table, and when it reports a
                            ' match the new coordinates come back through dX_New and dY_New.
                            If MatchPnt(x1, y1, m_daEndPnts, dX_New, dY_New) Then
                                x1 = dX_New
                                y1 = dY_New
                            End If
                            If MatchPnt(x2, y2, m_daEndPnts, dX_New, dY_New) Then
                                x2 = dX_New
                                y2 = dY_New
                            End If

                            ' The entity has not been touched yet, so this repeats the earlier
                            ' test and keeps the line's direction.
                            If .End.Y >= .Start.Y Then
                                .Start = New Point3D(x1, y1, 0)
                                .End = New Point3D(x2, y2, 0)
                            Else
                                .End = New Point3D(x1, y1, 0)
                                .Start = New Point3D(x2, y2, 0)
                            End If
                        End If
                    End With
                End If
            End With
        Next

        Exit Sub
ErrHandler:
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "AdjVertLines]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

    ''' <summary>
    ''' Snaps the horizontal lines of the horizontal-sided shapes to the ends of the sloped lines
    ''' moved by AdjOffsetLines2. Ends that are not found in m_daEndPnts stay where they were.
    ''' </summary>
    Private Sub AdjHorzLines(ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler

        'this subroutine adjust the Jamb lines to fit into the new drawing
        'the new end points for each line is stored in the 2D array
        'this array is then compared with every JAMB LINE entity to adjust the points

        Dim iCtr As Integer
        Dim dX_New As Double
        Dim dY_New As Double

        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim sSource As String

        For iCtr = 0 To g_oDXFReader.Entities.Count - 1
            With g_oDXFReader.Entities(iCtr)
                If .EntityType = "LINE" Then
                    With CType(g_oDXFReader.Entities(iCtr), DxfLine)
                        ' Lines are treated as horizontal when their Y values agree within 0.05.
                        If CompareEQ(.Start.Y, .End.Y, 0.05) Then  'this must be a HORZ line
                            ' Orders the ends by X, as the sloped pass did when it built the
                            ' table.
                            If .End.X >= .Start.X Then
                                x1 = .Start.X
                                y1 = .Start.Y
                                x2 = .End.X
                                y2 = .End.Y
                            Else
                                x1 = .End.X
                                y1 = .End.Y
                                x2 = .Start.X
                                y2 = .Start.Y
                            End If
                            ' Each end is looked up on its own, so a line can have one end moved
                            ' and the other left in place.
                            If MatchPnt(x1, y1, m_daEndPnts, dX_New, dY_New) Then
                                x1 = dX_New
                                y1 = dY_New
                            End If
                            If MatchPnt(x2, y2, m_daEndPnts, dX_New, dY_New) Then
                                x2 = dX_New
                                y2 = dY_New
                            End If

                            ' Writes back in the original direction; the test gives the same
                            ' answer as before because Start and End are still unchanged.
                            If .End.X >= .Start.X Then
                                .Start = New Point3D(x1, y1, 0)
                                .End = New Point3D(x2, y2, 0)
                            Else
                                .End = New Point3D(x1, y1, 0)
                                .Start = New Point3D(x2, y2, 0)
                            End If
                        End If
                    End With
                End If
            End With
        Next

        Exit Sub
ErrHandler:
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "AdjHorzLines]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

End Class
