' Reshapes a window outline stored as DXF line entities in the shared g_oDXFReader so that it fits
' new dimensions, with the lower-left reference at (0,0) and the drawing extents set to
' (0,0)-(DimA, DimC). Resize first forces DimB <= DimC. It then chooses by g_WinType, reads three
' anchor points from lines found by FindOutsideLine, and pairs each old position with a new one
' built from DimA, DimB and DimC. The lines are rewritten in three passes: sloped lines, then
' vertical lines, then horizontal lines. The sloped pass records each sloped line's old and new
' endpoints in m_daEndPnts, and the later passes search that table through MatchPnt, so this order
' must be kept. Eyebrow and BottomRakeRight use the unsuffixed adjust routines and the two
' side-rake types use the ones ending in 1; any other window type gets no anchor or adjust step.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports EltaVex.QuickQuote.Interfaces.BLDraw

''' <summary>
''' Entities are edited in place: no line is added or removed, only moved. Every line a pass
''' rewrites is stored with Start at its left end (its bottom end for vertical lines), whatever its
''' original direction.
''' </summary>
Friend Class clsTrapRight_Win
    Inherits EltaVex.QuickQuote.BLDraw.clsBase_Window

    'Constants
    Private Const MOD_NAME As String = "[clsTrapRight_Win."
    ''' <summary>
    ''' Wide tolerance for CompareEQ, used to pick out lines that lie near an anchor but not on it,
    ''' such as an offset line beside the sloped edge; exact anchor matches use 0.05 instead.
    ''' </summary>
    Private Const ANC_WIDTH As Double = 7
    Private Const ANC_HEIGHT As Double = 7

    ''' <summary>
    ''' Endpoint table for sloped lines, with one column per sloped line in entity order. Rows 0-3
    ''' hold the old left-end X, Y and right-end X, Y, and rows 4-7 hold the same values after
    ''' adjustment. AdjOffsetLines or AdjOffsetLines1 rebuild it from column 0 on each call, and
    ''' MatchPnt reads it in AdjVertLines and AdjHorzLines1.
    ''' </summary>
    Private m_daEndPnts(,) As Double
    '--------------------------------------------------------------------------------------------
    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

        ' In all four anchor routines, anchor 0 maps to (0,0) and anchor 1 to (DimA, DimC); anchor
        ' 2 marks the far end of the sloped edge, and its new position depends on the window type.
        ' The routines write into this array's elements, so Resize and the adjust routines see the
        ' values afterwards.
        Dim wAnchor(2) As Anchor

        ' A DimB of about zero (within 0.05) falls back to 3.
        If CompareEQ(DimB, 0, 0.05) = True Then DimB = 3
        ' Keeps DimB <= DimC: a zero DimC becomes 10% above DimB, and otherwise a larger DimB is
        ' swapped with DimC. Example: DimB=0, DimC=0 gives 3 and 3.3; DimB=20, DimC=10 gives 10
        ' and 20. BottomRakeRight relies on this, placing its left corner at DimC - DimB, which
        ' then stays at or above 0.
        If CompareEQ(DimC, 0, 0.05) = True And DimB > DimC Then
            DimC = DimB * 1.1
        ElseIf DimB > DimC Then
            SwapValue(DimB, DimC)
        End If

        ' Eyebrow anchors come from the left and right vertical lines; its outer sloped edge runs
        ' from (0, DimC) to (DimA, DimB).
        If g_WinType = WindowTypes.Eyebrow Then
            DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)
            'adjust offset lines
            AdjOffsetLines(wAnchor)
            ' The vertical and horizontal passes must follow AdjOffsetLines, because AdjVertLines
            ' matches line ends against the m_daEndPnts it has just filled.
            AdjVertLines(wAnchor)
            AdjHorzLines(wAnchor)
        ElseIf g_WinType = WindowTypes.SideRake_TopRight Then
            ' Side-rake anchors come from the top and bottom horizontal lines. Here the sloped
            ' left edge ends at (DimA - DimB, DimC); for example, DimA=40, DimB=30, DimC=50 gives
            ' a top running from (10,50) to (40,50).
            DXF_Anc_Ref_SideRakeTopRight(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)
            'adjust offset lines
            AdjOffsetLines1(wAnchor)
            AdjVertLines1(wAnchor)
            ' AdjHorzLines1 searches m_daEndPnts, so it has to follow AdjOffsetLines1.
            AdjHorzLines1(wAnchor)
        ElseIf g_WinType = WindowTypes.SideRake_BottomLeft Then
            ' Bottom-left side rake: the bottom edge is DimB wide, and the sloped right edge rises
            ' from (DimB, 0) to (DimA, DimC).
            DXF_Anc_Ref_SideRakeBottomLeft(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)
            'adjust offset lines
            AdjOffsetLines1(wAnchor)
            AdjVertLines1(wAnchor)
            AdjHorzLines1(wAnchor)
        ElseIf g_WinType = WindowTypes.BottomRakeRight Then
            ' Bottom rake: the left side is DimB tall and the right side DimC tall, with the
            ' sloped bottom running from (0, DimC - DimB) to (DimA, 0).
            DXF_Anc_Ref_BottomRakeRight(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)
            'adjust offset lines
            AdjOffsetLines(wAnchor)
            AdjVertLines(wAnchor)
            AdjHorzLines(wAnchor)
        End If

        ' Extents are taken from anchors 0 and 1, so for the four handled types they become (0,0)
        ' to (DimA, DimC).
        g_oDXFReader.Header.ExtMin = New WW.Math.Point3D(wAnchor(0).NewRefX, wAnchor(0).NewRefY, 0)
        g_oDXFReader.Header.ExtMax = New WW.Math.Point3D(wAnchor(1).NewRefX, wAnchor(1).NewRefY, 0)
    End Sub
    '--------------------------------------------------------------------------------------------
    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub
    '*********************************************************************************************
    'WINDOW RESIZING
    '*********************************************************************************************
    ''--------------------------------------------------------------------------------------------
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor)
        ' Any run-time error, including reading an endpoint of a line that a lookup left as
        ' Nothing, jumps to ErrHandler and is raised again to the caller.
        On Error GoTo ErrHandler
        Dim oLeftLine As WW.Cad.Model.Entities.DxfLine
        Dim oRightLine As WW.Cad.Model.Entities.DxfLine
        oLeftLine = Nothing
        oRightLine = Nothing
        ' Looks up the vertical lines at the left and right limits, llcX and urcX, with a 0.05
        ' tolerance.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, oLeftLine, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, oRightLine, 0.05, True, True)

        'window's entity coordinates
        wAnchor(0).RefX = oLeftLine.Start.X
        wAnchor(0).RefY = oLeftLine.Start.Y
        'new coordinates
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0
        ' Anchor 1 takes its X from the right line but its Y from the left line's End, and maps to
        ' (DimA, DimC). Anchor 2 takes the left X and the right line's End Y, and maps to (0,
        ' DimB). AdjOffsetLines finds the outer sloped line by its left end lying at anchor 1's Y.
        wAnchor(1).RefX = oRightLine.Start.X
        wAnchor(1).RefY = oLeftLine.End.Y
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC
        wAnchor(2).RefX = wAnchor(0).RefX
        wAnchor(2).RefY = oRightLine.End.Y
        wAnchor(2).NewRefX = 0
        wAnchor(2).NewRefY = DimB
        Exit Sub

ErrHandler:
        Dim sSource As String
        ' Only errors whose Source is "BLDraw" get this method's bracketed name as their source;
        ' others keep theirs, and the number and description pass through unchanged. The other
        ' anchor and adjust routines use the same handler.
        If Err.Source = "BLDraw" Then
            sSource = "[clsTrapRight_Win.DXF_Anc_Ref]"
        Else
            sSource = Err.Source : End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub
    '--------------------------------------------------------------------------------------------
    Private Sub DXF_Anc_Ref_BottomRakeRight(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler
        Dim oLeftLine As WW.Cad.Model.Entities.DxfLine
        Dim oRightLine As WW.Cad.Model.Entities.DxfLine

        oLeftLine = Nothing
        oRightLine = Nothing
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, oLeftLine, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, oRightLine, 0.05, True, True)

        'window's entity coordinates
        wAnchor(0).RefX = oLeftLine.Start.X
        ' Anchor 0 pairs the left line's X with the right line's Start Y, the bottom of the taller
        ' right side, and maps to (0,0).
        wAnchor(0).RefY = oRightLine.Start.Y
        'new coordinates
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0
        wAnchor(1).RefX = oRightLine.End.X
        wAnchor(1).RefY = oRightLine.End.Y
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC
        ' Anchor 2 is the left line's Start, the high end of the sloped bottom; with DimA=40,
        ' DimB=30, DimC=50 it maps to (0, 20).
        wAnchor(2).RefX = oLeftLine.Start.X
        wAnchor(2).RefY = oLeftLine.Start.Y
        wAnchor(2).NewRefX = 0
        wAnchor(2).NewRefY = DimC - DimB
        Exit Sub

ErrHandler:
        Dim sSource As String
        If Err.Source = "BLDraw" Then
            sSource = "[clsTrapRight_Win.DXF_Anc_Ref_BottomRakeRight]"
        Else
            sSource = Err.Source : End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub
    '--------------------------------------------------------------------------------------------------
    Private Sub DXF_Anc_Ref_SideRakeBottomLeft(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler
        Dim oBottomLine As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim oTopLine As WW.Cad.Model.Entities.DxfLine = Nothing
        ' Side rakes anchor on the horizontal lines at urcY and llcY instead of on vertical lines.
        FindOutsideLine(urcY, MidevioLineTypes.Horizontal, 0, oTopLine, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, oBottomLine, 0.05, True, True)

        'window's entity coordinates
        wAnchor(0).RefX = oTopLine.Start.X
        ' Anchor 0 pairs the top line's Start X with the bottom line's Y and maps to (0,0).
        wAnchor(0).RefY = oBottomLine.Start.Y
        'new coordinates
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0
        wAnchor(1).RefX = oTopLine.End.X
        wAnchor(1).RefY = oTopLine.End.Y
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC
        ' Anchor 2 is the bottom line's End, the foot of the sloped right edge. With DimA=40,
        ' DimB=30, DimC=50 it maps to (30, 0), and anchor 1, the top line's End, maps to (40, 50).
        wAnchor(2).RefX = oBottomLine.End.X
        wAnchor(2).RefY = oBottomLine.End.Y
        wAnchor(2).NewRefX = DimB
        wAnchor(2).NewRefY = 0

        Exit Sub
ErrHandler:
        Dim sSource As String
        If Err.Source = "BLDraw" Then
            sSource = "[clsTrapRight_Win.DXF_Anc_Ref_SideRakeBottomLeft]"
        Else
            sSource = Err.Source : End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub
    '--------------------------------------------------------------------------------------------
    Private Sub DXF_Anc_Ref_SideRakeTopRight(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler
        Dim oBottomLine As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim oTopLine As WW.Cad.Model.Entities.DxfLine = Nothing
        FindOutsideLine(urcY, MidevioLineTypes.Horizontal, 0, oTopLine, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, oBottomLine, 0.05, True, True)

        'window's entity coordinates
        wAnchor(0).RefX = oBottomLine.Start.X
        wAnchor(0).RefY = oBottomLine.Start.Y
        'new coordinates
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0
        wAnchor(1).RefX = oBottomLine.End.X
        ' Anchor 1 pairs the bottom line's End X with the top Y and maps to (DimA, DimC).
        wAnchor(1).RefY = oTopLine.End.Y
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC
        ' Anchor 2 is the top line's Start, the upper end of the sloped left edge; with DimA=40
        ' and DimB=30 it maps to (10, DimC).
        wAnchor(2).RefX = oTopLine.Start.X
        wAnchor(2).RefY = oTopLine.End.Y
        wAnchor(2).NewRefX = DimA - DimB
        wAnchor(2).NewRefY = DimC

        Exit Sub
ErrHandler:
        Dim sSource As String
        If Err.Source = "BLDraw" Then
            sSource = "[clsTrapRight_Win.DXF_Anc_Ref_SideRakeTopRight]"
        Else
            sSource = Err.Source : End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub
    '*********************************************************************************************
    'WINDOW ADJUSTMENT
    '*********************************************************************************************
    ''--------------------------------------------------------------------------------------------
    Private Sub AdjOffsetLines(ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler
        Dim lineMinX As Double, lineMinY As Double, lineMaxX As Double, lineMaxY As Double
        Dim idx As Integer
        Dim oElem As WW.Cad.Model.Entities.DxfLine
        Dim dTheta1 As Double, dTheta2 As Double, dNewAngX As Double, dNewAngY As Double
        Dim dLen As Double, dBaseX As Double, dBaseY As Double, dTheta As Double, dRad As Double
        Dim dX As Double, dY As Double
        Dim Idx2 As Integer

        Idx2 = 0
        ' Walks every entity, and entries for which GetLineEntity gives Nothing are passed over.
        ' Idx2 counts only sloped lines, so it indexes the m_daEndPnts columns.
        For idx = 0 To g_oDXFReader.Entities.Count - 1 'for all lines
            oElem = GetLineEntity(idx)
            If Not oElem Is Nothing Then
                ' Vertical and horizontal lines (ends within 0.05 in X or in Y) are left for
                ' AdjVertLines and AdjHorzLines.
                If CompareEQ(oElem.Start.X, oElem.End.X, 0.05) = True Then GoTo NxtOLnEnty
                If CompareEQ(oElem.Start.Y, oElem.End.Y, 0.05) = True Then GoTo NxtOLnEnty
                'determine the min and max for the current entity
                If oElem.[End].X >= oElem.Start.X Then
                    lineMinX = oElem.Start.X
                    lineMinY = oElem.Start.Y
                    lineMaxX = oElem.[End].X
                    lineMaxY = oElem.[End].Y
                Else
                    lineMinX = oElem.[End].X
                    lineMinY = oElem.[End].Y
                    lineMaxX = oElem.Start.X
                    lineMaxY = oElem.Start.Y
                End If
                '4-8-2013 'Determine Angle for lines
                ReDim Preserve m_daEndPnts(7, Idx2)
                m_daEndPnts(0, Idx2) = lineMinX
                m_daEndPnts(1, Idx2) = lineMinY
                m_daEndPnts(2, Idx2) = lineMaxX
                m_daEndPnts(3, Idx2) = lineMaxY

                ' Only Eyebrow and BottomRakeRight have cases here; a sloped line matching neither
                ' test keeps its coordinates and is only rewritten left to right below. For
                ' Eyebrow, the outer sloped line has its left end at anchor 1's Y and its right
                ' end at anchor 1's X, within 0.05. A line within ANC_WIDTH of those and of anchor
                ' 0's X is treated as an offset line and rebuilt from angles.
                Select Case g_WinType
                    Case WindowTypes.Eyebrow
                        'determine if want to adj the min or the max
                        If CompareEQ(wAnchor(1).RefY, lineMinY, 0.05) = True And CompareEQ(wAnchor(1).RefX, lineMaxX, 0.05) = True Then
                            ' The line is set to run from (0, DimC) on the left to (DimA, DimB)
                            ' on the right.
                            lineMinX = wAnchor(0).NewRefX
                            lineMinY = wAnchor(1).NewRefY
                            lineMaxX = wAnchor(1).NewRefX
                            lineMaxY = wAnchor(2).NewRefY
                        ElseIf CompareEQ(wAnchor(1).RefY, lineMinY, ANC_WIDTH) = True And CompareEQ(wAnchor(0).RefX, lineMinX, ANC_WIDTH) = True And _
                        CompareEQ(wAnchor(1).RefX, lineMaxX, ANC_WIDTH) = True Then
                            'determine dTheta1 for lines that connect the two points (i.e., if pic is side.rake_topright either min or max)
                            dTheta1 = Math.PI - Math.Atan((wAnchor(1).RefX - wAnchor(0).RefX) / (wAnchor(1).RefY - wAnchor(2).RefY))
                            'determine dTheta2 for lines that connect the two points
                            If CompareEQ(wAnchor(1).NewRefY, wAnchor(2).NewRefY, 0.05) = True Then
                                ' When the new left and right heights agree within 0.05, the new
                                ' edge is level. The angle is then set directly rather than taken
                                ' from the height ratio, whose divisor would be at or near zero.
                                dTheta2 = Math.PI  '(second perceived error)
                            Else 'second perceived error
                                dTheta2 = Math.PI - Math.Atan((wAnchor(1).NewRefX - wAnchor(0).NewRefX) / (wAnchor(1).NewRefY - wAnchor(2).NewRefY))
                            End If
                            ' Base corner for the right end: the old right X at anchor 2's old Y,
                            ' used with CornerTypes.BottomRight.
                            dBaseX = wAnchor(1).RefX
                            dBaseY = wAnchor(2).RefY
                            dX = lineMaxX
                            dY = lineMaxY
                            'determine new angle for lines that connect the two points (i.e., if pic is side.rake           
                            AngXYCompute(dTheta1, dTheta2, dBaseX, dBaseY, dX, dY, CornerTypes.BottomRight, dNewAngX, dNewAngY)
                            ' AngXYCompute turns the old and new angles, the base corner and the
                            ' end point into dNewAngX and dNewAngY. Only the Y offset is used
                            ' here, as a drop below the new right height DimB.
                            lineMaxY = wAnchor(2).NewRefY - dNewAngY
                            ' The right end keeps its horizontal distance from the right edge: an
                            ' end 2 units inside the old right line ends up at DimA - 2.
                            dLen = wAnchor(1).RefX - lineMaxX
                            lineMaxX = wAnchor(1).NewRefX - dLen
                            'determine dTheta1 for lines that connect the two points (i.e., if pic is side.rake_topright either min or max)
                            dTheta1 = Math.Atan((wAnchor(1).RefX - wAnchor(0).RefX) / (wAnchor(1).RefY - wAnchor(2).RefY))
                            'determine dTheta2 for lines that connect the two points
                            If CompareEQ(wAnchor(1).NewRefY, wAnchor(2).NewRefY, 0.05) = True Then
                                dTheta2 = 0  '(second perceived error)
                            Else 'second perceived error
                                dTheta2 = Math.Atan((wAnchor(1).NewRefX - wAnchor(0).NewRefX) / (wAnchor(1).NewRefY - wAnchor(2).NewRefY))
                            End If
                            ' Second pass, for the left end, based at the old left X and anchor
                            ' 1's Y with CornerTypes.BottomLeft.
                            dBaseX = wAnchor(0).RefX
                            dBaseY = wAnchor(1).RefY
                            dX = lineMinX
                            dY = lineMinY
                            'determine new angle for lines that connect the two points (i.e., if pic is side.rake           
                            AngXYCompute(dTheta1, dTheta2, dBaseX, dBaseY, dX, dY, CornerTypes.BottomLeft, dNewAngX, dNewAngY)
                            ' Only the left end's Y is recomputed, as a drop below DimC; its X is
                            ' kept as read.
                            lineMinY = wAnchor(1).NewRefY - dNewAngY
                        End If
                    ' A line whose left end lies on anchor 2 within 0.05 is the outer sloped
                    ' bottom. It snaps to (0, DimC - DimB)-(DimA, 0), for example (0,20)-(40,0)
                    ' for DimA=40, DimB=30, DimC=50. A line within ANC_WIDTH of anchor 2 on the
                    ' left and of anchor 0's height on the right is an offset line, rebuilt from
                    ' angles.
                    Case WindowTypes.BottomRakeRight
                        'determine if want to adj the min or the max
                        If CompareEQ(wAnchor(2).RefX, lineMinX, 0.05) = True And CompareEQ(wAnchor(2).RefY, lineMinY, 0.05) = True Then
                            lineMinX = wAnchor(0).NewRefX
                            lineMinY = wAnchor(2).NewRefY
                            lineMaxX = wAnchor(1).NewRefX
                            lineMaxY = wAnchor(0).NewRefY
                        ElseIf CompareEQ(wAnchor(2).RefX, lineMinX, ANC_WIDTH) = True And CompareEQ(wAnchor(2).RefY, lineMinY, ANC_WIDTH) = True And _
                        CompareEQ(wAnchor(0).RefY, lineMaxY, ANC_WIDTH) = True Then
                            'determine dTheta1 for lines that connect the two points (i.e., if pic is side.rake_topright either min or max)
                            dTheta1 = Math.PI - Math.Atan((wAnchor(2).RefY - wAnchor(0).RefY) / (wAnchor(1).RefX - wAnchor(0).RefX))
                            'determine dTheta2 for lines that connect the two points
                            If CompareEQ(wAnchor(2).NewRefY, wAnchor(1).NewRefY, 0.05) = True Then
                                dTheta2 = Math.PI  '(second perceived error)
                            Else 'second perceived error
                                dTheta2 = Math.PI - Math.Atan((wAnchor(2).NewRefY - wAnchor(0).NewRefY) / (wAnchor(1).NewRefX - wAnchor(0).NewRefX))
                            End If
                            ' The left end is placed relative to the old high corner of the bottom
                            ' (anchor 2), using CornerTypes.TopLeft.
                            dBaseX = wAnchor(2).RefX
                            dBaseY = wAnchor(2).RefY
                            dX = lineMinX
                            dY = lineMinY
                            'determine new angle for lines that connect the two points (i.e., if pic is side.rake           
                            AngXYCompute(dTheta1, dTheta2, dBaseX, dBaseY, dX, dY, CornerTypes.TopLeft, dNewAngX, dNewAngY)
                            ' The left end lands at anchor 2's new position shifted by (dNewAngX,
                            ' dNewAngY).
                            lineMinY = wAnchor(2).NewRefY + dNewAngY
                            lineMinX = wAnchor(2).NewRefX + dNewAngX
                            'determine dTheta1 for lines that connect the two points (i.e., if pic is side.rake_topright either min or max)
                            dTheta1 = Math.Atan((wAnchor(1).RefX - wAnchor(0).RefX) / (wAnchor(2).RefY - wAnchor(0).RefY))
                            'determine dTheta2 for lines that connect the two points
                            If CompareEQ(wAnchor(0).NewRefY, wAnchor(2).NewRefY, 0.05) = True Then
                                dTheta2 = 0  '(second perceived error)
                            Else 'second perceived error
                                dTheta2 = Math.Atan((wAnchor(1).NewRefX - wAnchor(0).NewRefX) / (wAnchor(2).NewRefY - wAnchor(0).NewRefY))
                            End If
                            ' The right end is based at the old bottom-right corner (anchor 1's X,
                            ' anchor 0's Y) with CornerTypes.TopRight.
                            dBaseX = wAnchor(1).RefX
                            dBaseY = wAnchor(0).RefY
                            dX = lineMaxX
                            dY = lineMaxY
                            'determine new angle for lines that connect the two points (i.e., if pic is side.rake           
                            AngXYCompute(dTheta1, dTheta2, dBaseX, dBaseY, dX, dY, CornerTypes.TopRight, dNewAngX, dNewAngY)
                            ' The right end becomes (DimA - dNewAngX, 0 + dNewAngY), measured
                            ' inward from the new bottom-right corner.
                            lineMaxY = wAnchor(0).NewRefY + dNewAngY
                            lineMaxX = wAnchor(1).NewRefX - dNewAngX
                        End If
                End Select
                ' Rows 4-7 are filled for every sloped line, changed or not, so MatchPnt can look
                ' up any of them.
                m_daEndPnts(4, Idx2) = lineMinX
                m_daEndPnts(5, Idx2) = lineMinY
                m_daEndPnts(6, Idx2) = lineMaxX
                m_daEndPnts(7, Idx2) = lineMaxY
                Idx2 = Idx2 + 1
                ' Writes the line back with Start on the left end; if the adjusted min end now
                ' lies right of the max end, the two ends are swapped so that Start stays
                ' leftmost.
                If lineMaxX >= lineMinX Then
                    oElem.Start = New WW.Math.Point3D(lineMinX, lineMinY, 0)
                    oElem.[End] = New WW.Math.Point3D(lineMaxX, lineMaxY, 0)
                Else
                    oElem.[End] = New WW.Math.Point3D(lineMinX, lineMinY, 0)
                    oElem.Start = New WW.Math.Point3D(lineMaxX, lineMaxY, 0)
                End If
            End If
NxtOLnEnty:
        Next idx
        Exit Sub
ErrHandler:
        Dim sSource As String
        If Err.Source = "BLDraw" Then
            sSource = "[clsTrapRight_Win.AdjOffsetLines]"
        Else
            sSource = Err.Source : End If
        Err.Raise(Err.Number, sSource, Err.Description)
        Resume
    End Sub
    '--------------------------------------------------------------------------------------------
    Private Sub AdjOffsetLines1(ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler
        Dim lineMinX As Double, lineMinY As Double, lineMaxX As Double, lineMaxY As Double
        Dim idx As Integer
        Dim oElem As WW.Cad.Model.Entities.DxfLine
        Dim dX As Double, dY As Double, dxVal As Double, dyVal As Double, dTheta As Double, dTanX As Double
        Dim Idx2 As Integer

        Idx2 = 0
        For idx = 0 To g_oDXFReader.Entities.Count - 1 'for all lines
            oElem = GetLineEntity(idx)
            If Not oElem Is Nothing Then
                If CompareEQ(oElem.Start.X, oElem.[End].X, 0.05) = True Then GoTo NxtOLnEnty
                If CompareEQ(oElem.Start.Y, oElem.[End].Y, 0.05) = True Then GoTo NxtOLnEnty
                'determine the min and max for the current entity
                If oElem.[End].X >= oElem.Start.X Then
                    lineMinX = oElem.Start.X
                    lineMinY = oElem.Start.Y
                    lineMaxX = oElem.[End].X
                    lineMaxY = oElem.[End].Y
                Else
                    lineMinX = oElem.[End].X
                    lineMinY = oElem.[End].Y
                    lineMaxX = oElem.Start.X
                    lineMaxY = oElem.Start.Y
                End If
                '4-8-2013 'Determine Angle for lines
                ReDim Preserve m_daEndPnts(7, Idx2)
                m_daEndPnts(0, Idx2) = lineMinX
                m_daEndPnts(1, Idx2) = lineMinY
                m_daEndPnts(2, Idx2) = lineMaxX
                m_daEndPnts(3, Idx2) = lineMaxY

                ' Only the side-rake types have cases here; other sloped lines keep their
                ' coordinates but still get columns in m_daEndPnts. For SideRake_TopRight, the
                ' line whose right end sits at anchor 2's X and the top Y, within 0.05, is the
                ' outer sloped left edge. It snaps to (0,0)-(DimA - DimB, DimC), for example
                ' (0,0)-(10,50) for DimA=40, DimB=30, DimC=50.
                Select Case g_WinType
                    Case WindowTypes.SideRake_TopRight
                        'determine if want to adj the min or the max
                        If CompareEQ(wAnchor(2).RefX, lineMaxX, 0.05) = True And CompareEQ(wAnchor(1).RefY, lineMaxY, 0.05) = True Then
                            'decides based on the top and bottom line for the first offset
                            lineMinX = wAnchor(0).NewRefX
                            lineMinY = wAnchor(0).NewRefY
                            lineMaxX = wAnchor(2).NewRefX
                            lineMaxY = wAnchor(2).NewRefY
                        ElseIf CompareEQ(wAnchor(2).RefX, lineMaxX, ANC_WIDTH) = True And CompareEQ(wAnchor(2).RefY, lineMaxY, ANC_WIDTH) = True And _
                        CompareEQ(wAnchor(0).RefY, lineMinY, ANC_WIDTH) = True Then
                            'determine angle using the top and bottom reference anchor
                            dxVal = wAnchor(2).RefX - lineMaxX
                            ' For an offset line, dxVal and dyVal are the old right end's offsets
                            ' from anchor 2. They are kept so that the new right end sits the same
                            ' distance from (DimA - DimB, DimC).
                            dyVal = wAnchor(2).RefY - lineMaxY
                            lineMaxY = wAnchor(1).NewRefY - dyVal
                            lineMaxX = wAnchor(2).NewRefX - dxVal
                            ' dTheta is the slope angle of the new left edge, atan(DimC / (DimA -
                            ' DimB)). When DimA - DimB is within 0.05 of zero, dTheta is set to 0
                            ' instead of being computed.
                            If CompareEQ(wAnchor(0).NewRefX, wAnchor(2).NewRefX, 0.05) = True Then
                                dTheta = 0
                            Else
                                dTheta = Math.Atan((wAnchor(2).NewRefY - wAnchor(0).NewRefY) / (wAnchor(2).NewRefX - wAnchor(0).NewRefX))
                            End If
                            ' The left end keeps its height above the bottom: its new Y equals its
                            ' old inset above anchor 0.
                            dyVal = wAnchor(0).RefY - lineMinY
                            lineMinY = wAnchor(0).NewRefY - dyVal
                            ' dX is DimC less twice the bottom inset, which is the line's rise
                            ' when its top sits as far below DimC as its bottom sits above 0; dX /
                            ' tan(dTheta) is the matching horizontal run.
                            dX = wAnchor(2).NewRefY - (2 * lineMinY)
                            dTanX = dX / Math.Tan(dTheta)
                            ' This reduces to the new right X minus that run. Example: DimA=40,
                            ' DimB=30, DimC=50 gives tan(dTheta)=5. With insets of 2 and the right
                            ' end 3 units right of anchor 2, the right end becomes (13, 48),
                            ' dX=46, the run is 9.2, and the left end is (3.8, 2).
                            dyVal = wAnchor(1).NewRefX - (wAnchor(1).NewRefX - wAnchor(2).NewRefX) - dxVal - dTanX
                            dyVal = Math.Abs(dyVal)
                            lineMinX = wAnchor(0).NewRefX + dyVal
                        End If
                    ' SideRake_BottomLeft: a line whose right end lies on anchor 1 within 0.05 is
                    ' the outer sloped edge and snaps to (DimB,0)-(DimA,DimC), for example
                    ' (30,0)-(40,50). One within ANC_WIDTH of anchor 1 is an offset line, rebuilt
                    ' below.
                    Case WindowTypes.SideRake_BottomLeft
                        'determine if want to adj the min or the max
                        If CompareEQ(wAnchor(1).RefX, lineMaxX, 0.05) = True And CompareEQ(wAnchor(1).RefY, lineMaxY, 0.05) = True Then
                            lineMinX = wAnchor(2).NewRefX
                            lineMinY = wAnchor(2).NewRefY
                            lineMaxX = wAnchor(1).NewRefX
                            lineMaxY = wAnchor(1).NewRefY
                        ElseIf CompareEQ(wAnchor(1).RefX, lineMaxX, ANC_WIDTH) = True And _
                        CompareEQ(wAnchor(1).RefY, lineMaxY, ANC_WIDTH) = True Then
                            ' dxVal is how far the old left end lies left of anchor 2, the foot of
                            ' the old sloped edge.
                            dxVal = wAnchor(2).RefX - lineMinX
                            ' dTheta is atan(DimC / (DimA - DimB)), the new edge's slope; it is
                            ' set to 0 when DimB is within 0.05 of DimA.
                            If CompareEQ(wAnchor(2).NewRefX, wAnchor(1).NewRefX, 0.05) = True Then
                                dTheta = 0
                            Else
                                dTheta = Math.Atan((wAnchor(1).NewRefY - wAnchor(0).NewRefY) / (wAnchor(1).NewRefX - wAnchor(2).NewRefX))
                            End If
                            ' The left end keeps its inset above the bottom and its distance from
                            ' anchor 2, landing at (DimB - dxVal, inset); the right end's Y keeps
                            ' its drop below the top.
                            dyVal = wAnchor(0).RefY - lineMinY
                            lineMinY = wAnchor(2).NewRefY - dyVal
                            lineMinX = wAnchor(2).NewRefX - dxVal
                            dyVal = wAnchor(1).RefY - lineMaxY
                            lineMaxY = wAnchor(1).NewRefY - dyVal
                            ' As in the top-right case, dX is the rise when the top and bottom
                            ' insets are equal, and dX / tan(dTheta) is its horizontal run.
                            dX = wAnchor(1).NewRefY - (2 * lineMinY)
                            dTanX = dX / Math.Tan(dTheta)
                            dyVal = wAnchor(1).NewRefX - wAnchor(2).NewRefX + dxVal - dTanX
                            ' This works out to the new left X plus the run. Example: DimA=40,
                            ' DimB=30, DimC=50, inset 2, and the left end 3 units left of anchor 2
                            ' give a left end of (27, 2), dX=46, a run of 9.2, and a right X of 40
                            ' - (10 + 3 - 9.2) = 36.2.
                            lineMaxX = wAnchor(1).NewRefX - dyVal
                        End If
                End Select
                m_daEndPnts(4, Idx2) = lineMinX
                m_daEndPnts(5, Idx2) = lineMinY
                m_daEndPnts(6, Idx2) = lineMaxX
                m_daEndPnts(7, Idx2) = lineMaxY
                Idx2 = Idx2 + 1
                If lineMaxX >= lineMinX Then
                    oElem.Start = New WW.Math.Point3D(lineMinX, lineMinY, 0)
                    oElem.[End] = New WW.Math.Point3D(lineMaxX, lineMaxY, 0)
                Else
                    oElem.[End] = New WW.Math.Point3D(lineMinX, lineMinY, 0)
                    oElem.Start = New WW.Math.Point3D(lineMaxX, lineMaxY, 0)
                End If
            End If
NxtOLnEnty:
        Next idx
        Exit Sub
ErrHandler:
        Dim sSource As String
        If Err.Source = "BLDraw" Then
            sSource = "[clsTrapRight_Win.AdjOffsetLines1]"
        Else
            sSource = Err.Source : End If
        Err.Raise(Err.Number, sSource, Err.Description)
        Resume
    End Sub
    '--------------------------------------------------------------------------------------------
    Private Sub AdjVertLines(ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler
        Dim lineMinX As Double, lineMinY As Double, lineMaxX As Double, lineMaxY As Double
        Dim idx As Integer
        Dim oElem As WW.Cad.Model.Entities.DxfLine
        Dim dDim As Double, dRot As Double
        Dim TstBase As Double, ReplaceBase As Double
        '4-12-2013
        For idx = 0 To g_oDXFReader.Entities.Count - 1 'for all lines
            oElem = GetLineEntity(idx)
            If Not oElem Is Nothing Then
                ' Only vertical lines (X within 0.05) are handled; the ends are ordered so that
                ' "min" is the bottom.
                If CompareEQ(oElem.Start.X, oElem.[End].X, 0.05) = True Then
                    If oElem.[End].Y >= oElem.Start.Y Then
                        lineMinX = oElem.Start.X
                        lineMinY = oElem.Start.Y
                        lineMaxX = oElem.[End].X
                        lineMaxY = oElem.[End].Y
                    Else
                        lineMinX = oElem.[End].X
                        lineMinY = oElem.[End].Y
                        lineMaxX = oElem.Start.X
                        lineMaxY = oElem.Start.Y
                    End If
                    '4-12-2013
                    If MatchPnt(lineMinX, lineMaxY, m_daEndPnts, TstBase, ReplaceBase) = True Then
                        ' MatchPnt matched the line's top against the sloped-line table. The whole
                        ' line moves to X = TstBase and its top to ReplaceBase, while its bottom
                        ' keeps its distance from anchor 0. For Eyebrow, a vertical line with no
                        ' match keeps its coordinates.
                        lineMaxY = ReplaceBase
                        lineMinX = TstBase
                        lineMaxX = TstBase '4-13-2013
                        ' Example: a bottom 1.5 above the old anchor 0 height lands at Y = 1.5.
                        dDim = wAnchor(0).RefY - lineMinY
                        lineMinY = wAnchor(0).NewRefY - dDim
                    End If
                    ' BottomRakeRight also tries the bottom end, and this check sees any X or top
                    ' Y that the first match already set. On a match, the bottom takes ReplaceBase
                    ' and the top keeps its distance below anchor 1, that is, below DimC.
                    If g_WinType = WindowTypes.BottomRakeRight Then
                        If MatchPnt(lineMinX, lineMinY, m_daEndPnts, TstBase, ReplaceBase) = True Then
                            lineMinY = ReplaceBase
                            lineMinX = TstBase
                            lineMaxX = TstBase '4-13-2013
                            dDim = wAnchor(1).RefY - lineMaxY
                            lineMaxY = wAnchor(1).NewRefY - dDim
                        End If
                    End If
                    ' Writes the line back with Start on the lower end.
                    If lineMaxY >= lineMinY Then
                        oElem.Start = New WW.Math.Point3D(lineMinX, lineMinY, 0)
                        oElem.[End] = New WW.Math.Point3D(lineMaxX, lineMaxY, 0)
                    Else
                        oElem.[End] = New WW.Math.Point3D(lineMinX, lineMinY, 0)
                        oElem.Start = New WW.Math.Point3D(lineMaxX, lineMaxY, 0)
                    End If
                End If
            End If
        Next idx
        Exit Sub
ErrHandler:
        Dim sSource As String
        If Err.Source = "BLDraw" Then
            sSource = "[clsTrapRight_Win.AdjVertLines]"
        Else
            sSource = Err.Source : End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub
    '--------------------------------------------------------------------------------------------
    Private Sub AdjVertLines1(ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler
        Dim lineMinX As Double, lineMinY As Double, lineMaxX As Double, lineMaxY As Double
        Dim idx As Integer
        Dim oElem As WW.Cad.Model.Entities.DxfLine
        Dim dDim As Double, dRot As Double

        For idx = 0 To g_oDXFReader.Entities.Count - 1 'for all lines
            oElem = GetLineEntity(idx)
            If Not oElem Is Nothing Then
                If CompareEQ(oElem.Start.X, oElem.[End].X, 0.05) = True Then
                    If oElem.[End].Y >= oElem.Start.Y Then
                        lineMinX = oElem.Start.X
                        lineMinY = oElem.Start.Y
                        lineMaxX = oElem.[End].X
                        lineMaxY = oElem.[End].Y
                    Else
                        lineMinX = oElem.[End].X
                        lineMinY = oElem.[End].Y
                        lineMaxX = oElem.Start.X
                        lineMaxY = oElem.Start.Y
                    End If
                    '4-12-2013
                    Select Case g_WinType
                        ' Top-right side rake: the line keeps its distance from the right edge
                        ' (anchor 1's X). Its top inset d is used for both ends, so the line spans
                        ' d to DimC - d. Example: with DimC=50 and a top 2 below the old top, the
                        ' ends land at 48 and 2, which the write-back orders bottom first.
                        Case WindowTypes.SideRake_TopRight
                            dDim = wAnchor(1).RefX - lineMaxX
                            lineMaxX = wAnchor(1).NewRefX - dDim
                            lineMinX = lineMaxX
                            dDim = wAnchor(1).RefY - lineMaxY
                            lineMinY = wAnchor(2).NewRefY - dDim
                            lineMaxY = wAnchor(0).NewRefY + dDim
                        ' Bottom-left side rake: the line keeps its distance from the left edge
                        ' (anchor 0's X), and its bottom inset d is reused at the top, so it spans
                        ' d to DimC - d. dDim is negative here when the bottom lies above anchor
                        ' 0.
                        Case WindowTypes.SideRake_BottomLeft
                            dDim = wAnchor(0).RefX - lineMinX
                            lineMinX = wAnchor(0).NewRefX - dDim
                            lineMaxX = lineMinX
                            dDim = wAnchor(0).RefY - lineMinY
                            lineMinY = wAnchor(0).NewRefY - dDim
                            lineMaxY = wAnchor(1).NewRefY + dDim
                    End Select
                    ' Putting Start on the lower end also covers the side-rake results above,
                    ' where the computed min Y can lie above the max Y.
                    If lineMaxY >= lineMinY Then
                        oElem.Start = New WW.Math.Point3D(lineMinX, lineMinY, 0)
                        oElem.[End] = New WW.Math.Point3D(lineMaxX, lineMaxY, 0)
                    Else
                        oElem.[End] = New WW.Math.Point3D(lineMinX, lineMinY, 0)
                        oElem.Start = New WW.Math.Point3D(lineMaxX, lineMaxY, 0)
                    End If
                End If
            End If
        Next idx
        Exit Sub
ErrHandler:
        Dim sSource As String
        If Err.Source = "BLDraw" Then
            sSource = "[clsTrapRight_Win.AdjVertLines1]"
        Else
            sSource = Err.Source : End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub
    '--------------------------------------------------------------------------------------------
    Private Sub AdjHorzLines(ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler
        Dim lineMinX As Double, lineMinY As Double, lineMaxX As Double, lineMaxY As Double
        Dim idx As Integer
        Dim oElem As WW.Cad.Model.Entities.DxfLine
        Dim dDim As Double, dRot As Double
        '4-11-2013
        For idx = 0 To g_oDXFReader.Entities.Count - 1 'for all lines
            oElem = GetLineEntity(idx)
            If Not oElem Is Nothing Then
                ' Only horizontal lines (Y within 0.05) are handled, with "min" as the left end;
                ' every such line is moved.
                If CompareEQ(oElem.Start.Y, oElem.[End].Y, 0.05) = True Then
                    If oElem.[End].X >= oElem.Start.X Then
                        lineMinX = oElem.Start.X
                        lineMinY = oElem.Start.Y
                        lineMaxX = oElem.[End].X
                        lineMaxY = oElem.[End].Y
                    Else
                        lineMinX = oElem.[End].X
                        lineMinY = oElem.[End].Y
                        lineMaxX = oElem.Start.X
                        lineMaxY = oElem.Start.Y
                    End If
                    If g_WinType = WindowTypes.BottomRakeRight Then
                        dDim = wAnchor(0).RefX - lineMinX
                        lineMinX = wAnchor(0).NewRefX - dDim
                        dDim = wAnchor(1).RefX - lineMaxX
                        lineMaxX = wAnchor(1).NewRefX - dDim
                        dDim = wAnchor(1).RefY - lineMaxY
                        lineMinY = wAnchor(1).NewRefY - dDim
                        lineMaxY = lineMinY
                    Else 'pic = side.rake.topright or Pic = side.rake.bottomleft
                        ' Resize calls this routine only for Eyebrow and BottomRakeRight, so this
                        ' branch serves Eyebrow. Here the Y keeps its height above the bottom
                        ' (anchor 0) instead.
                        dDim = wAnchor(0).RefX - lineMinX
                        lineMinX = wAnchor(0).NewRefX - dDim
                        dDim = wAnchor(1).RefX - lineMaxX
                        lineMaxX = wAnchor(1).NewRefX - dDim
                        dDim = wAnchor(0).RefY - lineMinY
                        lineMinY = wAnchor(0).NewRefY - dDim
                        lineMaxY = lineMinY
                    End If
                    If lineMaxX >= lineMinX Then
                        oElem.Start = New WW.Math.Point3D(lineMinX, lineMinY, 0)
                        oElem.[End] = New WW.Math.Point3D(lineMaxX, lineMaxY, 0)
                    Else
                        oElem.[End] = New WW.Math.Point3D(lineMinX, lineMinY, 0)
                        oElem.Start = New WW.Math.Point3D(lineMaxX, lineMaxY, 0)
                    End If
                End If
            End If
        Next idx
        Exit Sub
ErrHandler:
        Dim sSource As String
        If Err.Source = "BLDraw" Then
            sSource = "[clsTrapRight_Win.AdjHorzLines]"
        Else
            sSource = Err.Source : End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub
    '--------------------------------------------------------------------------------------------
    Private Sub AdjHorzLines1(ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler
        Dim lineMinX As Double, lineMinY As Double, lineMaxX As Double, lineMaxY As Double
        Dim idx As Integer
        Dim oElem As WW.Cad.Model.Entities.DxfLine
        Dim dDim As Double, dRot As Double
        Dim TstBase As Double, ReplaceBase As Double
        '4-12-2013
        For idx = 0 To g_oDXFReader.Entities.Count - 1 'for all lines
            oElem = GetLineEntity(idx)
            If Not oElem Is Nothing Then
                If CompareEQ(oElem.Start.Y, oElem.[End].Y, 0.05) = True Then
                    If oElem.[End].X >= oElem.Start.X Then
                        lineMinX = oElem.Start.X
                        lineMinY = oElem.Start.Y
                        lineMaxX = oElem.[End].X
                        lineMaxY = oElem.[End].Y
                    Else
                        lineMinX = oElem.[End].X
                        lineMinY = oElem.[End].Y
                        lineMaxX = oElem.Start.X
                        lineMaxY = oElem.Start.Y
                    End If
                    ' Only horizontal lines with a match in m_daEndPnts are moved; the rest keep
                    ' their coordinates and are only written left to right.
                    Select Case g_WinType
                        Case WindowTypes.SideRake_TopRight
                            ' Top-right side rake: the left end is tested against the table. On a
                            ' match, the line takes Y = ReplaceBase and left X = TstBase, and its
                            ' right end keeps its distance from the right edge (anchor 1).
                            If MatchPnt(lineMinX, lineMinY, m_daEndPnts, TstBase, ReplaceBase) = True Then
                                lineMinY = ReplaceBase
                                lineMaxY = ReplaceBase
                                lineMinX = TstBase
                                dDim = wAnchor(1).RefX - lineMaxX
                                lineMaxX = wAnchor(1).NewRefX - dDim
                            End If
                        Case WindowTypes.SideRake_BottomLeft
                            ' Bottom-left side rake: the right end is tested instead. On a match,
                            ' the right X takes TstBase and the left end keeps its distance from
                            ' the left edge (anchor 0).
                            If MatchPnt(lineMaxX, lineMaxY, m_daEndPnts, TstBase, ReplaceBase) = True Then
                                lineMinY = ReplaceBase
                                lineMaxY = ReplaceBase
                                lineMaxX = TstBase
                                dDim = wAnchor(0).RefX - lineMinX
                                lineMinX = wAnchor(0).NewRefX - dDim
                            End If
                    End Select
                    If lineMaxX >= lineMinX Then
                        oElem.Start = New WW.Math.Point3D(lineMinX, lineMinY, 0)
                        oElem.[End] = New WW.Math.Point3D(lineMaxX, lineMaxY, 0)
                    Else
                        oElem.[End] = New WW.Math.Point3D(lineMinX, lineMinY, 0)
                        oElem.Start = New WW.Math.Point3D(lineMaxX, lineMaxY, 0)
                    End If
                End If
            End If
        Next idx
        Exit Sub
ErrHandler:
        Dim sSource As String
        If Err.Source = "BLDraw" Then
            sSource = "[clsTrapRight_Win.AdjHorzLines1]"
        Else
            sSource = Err.Source : End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

End Class
