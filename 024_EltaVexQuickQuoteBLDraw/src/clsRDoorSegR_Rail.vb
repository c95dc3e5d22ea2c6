' Resizes a drawing made of outer left, top and right lines and one outer arc, with one, two or
' three extra height anchors chosen by g_WinType, to width DimA and heights DimB and DimC. Resize
' first decides whether DimD can serve as the arc radius. It then calls one of three builders.
' Each builder finds the existing outer lines and arc, pairs their old coordinates with target
' positions in an Anchor array, and stores the arc's old and new centre and radius in
' m_vaOuterArcInfo. ResizeAll reads that field, so the builder must run before it.
Option Compare Binary
Option Explicit On
Option Strict On

Imports WW.Cad.Model.Entities
Imports WW.Math
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Friend Class clsRDoorSegR_Rail
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsRDoorSegR_Rail."
    Private Const RADIUS_ADJUSTMENT_FACTOR As Double = 2
    Private Const TOLERANCE As Double = 0.1

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Rebuilt as a new list by every builder, holding exactly one entry for the outer arc;
    ''' ResizeAll reads it after the builder returns.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        Dim wAnchor(-1) As Anchor
        Dim VertAnc(-1) As Integer
        Dim HorzAnc(-1) As Integer

        ' DimD is only kept as a radius when it clearly exceeds DimC. For example, DimC = 50 and
        ' DimD = 52 gives 1 - 50/52 = 0.038, which is below TOLERANCE, so DimD becomes 0; DimD =
        ' 60 gives 0.167 and is kept. When DimD is 0 the builders fall back to fitting the arc
        ' from DimA, DimB and DimC.
        If DimC > DimD Then
            DimD = 0
        Else
            If Math.Abs(1 - DimC / DimD) < TOLERANCE Then DimD = 0
        End If

        ' If g_WinType matches none of the cases, the anchor arrays stay empty and
        ' m_vaOuterArcInfo keeps what the previous call left, Nothing on first use.
        Select Case g_WinType
            Case WindowTypes.midevioSegR_1_Rail
                ' Arguments bind by position, so the builder's VertAnc parameter receives this
                ' HorzAnc and its HorzAnc parameter receives this VertAnc. ResizeAll therefore
                ' gets {0, 4, 1}, ordered by new X (0, DimA/2, DimA), as horizontal order, and {0,
                ' 3, 2, 1}, ordered by new Y, as vertical order.
                DXF_Anc_Ref_1Rail(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, wAnchor, HorzAnc, VertAnc)
            Case WindowTypes.midevioSegR_2_Rail
                DXF_Anc_Ref_2Rail(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, wAnchor, HorzAnc, VertAnc)
            Case WindowTypes.midevioSegR_3_Rail
                DXF_Anc_Ref_3Rail(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, wAnchor, HorzAnc, VertAnc)

        End Select

        ResizeAll(wAnchor, HorzAnc, VertAnc, m_vaOuterArcInfo, True)
    End Sub


    Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
    End Sub

    Private Sub DXF_Anc_Ref_1Rail(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByRef Anc As Anchor(), ByRef VertAnc As Integer(), ByRef HorzAnc As Integer())
        On Error GoTo ErrHandler

        Dim iArc As Integer

        ' Replacing the list stops arc data from an earlier resize from reaching ResizeAll.
        m_vaOuterArcInfo = New List(Of OuterArcInfo)
        ReDim Anc(4)
        ReDim HorzAnc(3)
        HorzAnc = {0, 3, 2, 1}
        ReDim VertAnc(2)
        VertAnc = {0, 4, 1}
        Dim pOuterArcs As DxfArc = Nothing
        Dim pOuterLeftLine As DxfLine = Nothing
        Dim pOuterTopLine As DxfLine = Nothing
        Dim pOuterRightLine As DxfLine = Nothing

        ' The right line is searched at the top line's end X, and the arc between the top line's
        ' two X ends. Every anchor below depends on these lookups, and any runtime error from a
        ' missing result goes to ErrHandler.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, pOuterLeftLine, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, pOuterTopLine, 0.05, True, True)
        FindOutsideLine(pOuterTopLine.End.X, MidevioLineTypes.Vertical, 0, pOuterRightLine, 0.05, True, True)
        FindOutsideArc(pOuterTopLine.Start.X, pOuterTopLine.End.X, pOuterArcs, 0.05, iArc, -99999999.99999, 99999999.99999, True, True)

        Anc(0).RefX = pOuterLeftLine.Start.X
        Anc(0).RefY = pOuterLeftLine.Start.Y
        Anc(0).NewRefX = 0
        Anc(0).NewRefY = 0
        ' Combines the right line's X with the left line's end Y, so this corner maps to (DimA,
        ' DimB).
        Anc(1).RefX = pOuterRightLine.Start.X
        Anc(1).RefY = pOuterLeftLine.End.Y
        Anc(1).NewRefX = DimA
        Anc(1).NewRefY = DimB
        ' Combines the left line's X with the right line's end Y and maps it to (0, DimC).
        Anc(2).RefX = Anc(0).RefX
        Anc(2).RefY = pOuterRightLine.End.Y
        Anc(2).NewRefX = 0
        Anc(2).NewRefY = DimC
        Anc(3).RefX = Anc(0).RefX
        ' Scales the old absolute Y of anchor 1. A positive DimE sets the new height directly;
        ' otherwise the same 0.389 ratio of DimB is used, for example DimB = 100 puts it at 38.9.
        Anc(3).RefY = Anc(1).RefY * 0.389#
        Anc(3).NewRefX = 0
        If DimE <= 0 Then
            Anc(3).NewRefY = DimB * 0.389#
        Else
            Anc(3).NewRefY = DimE
        End If
        ' Halfway along the bottom, mapped to DimA/2 at height 0.
        Anc(4).RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.5
        Anc(4).RefY = Anc(0).RefY
        Anc(4).NewRefX = DimA * 0.5
        Anc(4).NewRefY = 0

        ' New centre and radius start at 0, so they stay 0 if no arc can be fitted.
        Dim curArc As OuterArcInfo = New OuterArcInfo()
        curArc.CenterX = pOuterArcs.Center.X
        curArc.CenterY = pOuterArcs.Center.Y
        curArc.NewCenterX = 0
        curArc.NewCenterY = 0
        curArc.EntityIndex = iArc
        curArc.NewRadius = 0
        curArc.OldRadius = pOuterArcs.Radius

        Dim newArc As DxfArc = Nothing
        If DimD > 0 Then
            Dim sx, sy, ex, ey As Double

            sx = 0 : sy = DimB
            ex = DimA : ey = DimC
            ' Asks for an arc of radius DimD from (DimA, DimC) to (0, DimB). A Nothing result
            ' drops through to the fallback below.
            newArc = ArcFrom2PointsAndRadius(ex, ey, sx, sy, DimD, False)
        End If
        If newArc Is Nothing Then
            ' Here dx is always DimA and dy is |DimB - DimC|, the height difference between the
            ' two arc ends.
            Dim dx As Double = Math.Abs(Anc(1).NewRefX - Anc(2).NewRefX)
            Dim dy As Double = Math.Abs(Anc(1).NewRefY - Anc(2).NewRefY)


            If CompareEQ(dx, dy, 0.05) Then
                ' When the rise equals the width, for example DimA = 30, DimB = 80 and DimC = 50,
                ' the circle centred at (0, 50) with radius 30 passes through both (30, 50) and
                ' (0, 80). Only its centre and radius are used, so the 0–180 sweep does not
                ' matter.
                newArc = New DxfArc(New Point3D(0, DimC, 0), DimA, 0, 180)
            ElseIf dx > dy Then
                Dim sx, sy, ex, ey, tcx, tcy As Double

                ' Adding the mirror point (-DimA, DimC) forces the centre onto x = 0, which makes
                ' (0, DimB) the apex. For example, DimA = 40, DimB = 70 and DimC = 50 gives centre
                ' (0, 20) and radius 50.
                sx = -DimA : sy = DimC
                ex = 0 : ey = DimB
                tcx = DimA : tcy = DimC
                newArc = ArcFrom3Points(tcx, tcy, ex, ey, sx, sy)
            ElseIf dx < dy Then
                Dim sx, sy, ex, ey, tcx, tcy As Double

                sx = 0 : sy = DimB
                ex = DimA : ey = DimC
                ' Mirroring (0, DimB) about y = DimC forces the centre onto y = DimC, so (DimA,
                ' DimC) is the rightmost point. For example, DimA = 20, DimB = 80 and DimC = 50
                ' uses (0, 20) and gives centre (-12.5, 50) and radius 32.5.
                tcx = 0 : tcy = DimC - (DimB - DimC)
                newArc = ArcFrom3Points(tcx, tcy, ex, ey, sx, sy)
            End If

        End If
        If (newArc Is Nothing) = False Then
            ' Only the numbers are copied into curArc; the temporary arc entity is then disposed.
            curArc.NewRadius = newArc.Radius
            curArc.NewCenterX = newArc.Center.X
            curArc.NewCenterY = newArc.Center.Y
            newArc.Dispose()
            newArc = Nothing
        End If
        m_vaOuterArcInfo.Add(curArc)
        Exit Sub
ErrHandler:
        ' Rethrows with the original number and description. A Source of "BLDraw" is replaced with
        ' this procedure's tag, and any other Source is passed on unchanged.
        Dim sMsg As String = Err.Source
        If sMsg = "BLDraw" Then sMsg = "[clsRDoorSegR_Rail.DXF_Anc_Ref_1Rail]"
        Err.Raise(Err.Number, sMsg, Err.Description)
    End Sub

    Private Sub DXF_Anc_Ref_2Rail(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByRef Anc As Anchor(), ByRef VertAnc As Integer(), ByRef HorzAnc As Integer())
        On Error GoTo ErrHandler

        Dim iArc As Integer

        ' Six anchors: the same four corner and edge anchors as one rail, two height anchors at
        ' indices 3 and 4, and the bottom midpoint moved to index 5. The ordering arrays are
        ' swapped by position as in Resize.
        ReDim Anc(5)
        ReDim HorzAnc(4)
        HorzAnc = {0, 4, 3, 2, 1}
        ReDim VertAnc(2)
        VertAnc = {0, 5, 1}
        m_vaOuterArcInfo = New List(Of OuterArcInfo)
        Dim pOuterArcs As DxfArc = Nothing
        Dim pOuterLeftLine As DxfLine = Nothing
        Dim pOuterTopLine As DxfLine = Nothing
        Dim pOuterRightLine As DxfLine = Nothing

        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, pOuterLeftLine, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, pOuterTopLine, 0.05, True, True)
        FindOutsideLine(pOuterTopLine.End.X, MidevioLineTypes.Vertical, 0, pOuterRightLine, 0.05, True, True)
        FindOutsideArc(pOuterTopLine.Start.X, pOuterTopLine.End.X, pOuterArcs, 0.05, iArc, -99999999.99999, 99999999.99999, True, True)

        Anc(0).RefX = pOuterLeftLine.Start.X
        Anc(0).RefY = pOuterLeftLine.Start.Y
        Anc(0).NewRefX = 0
        Anc(0).NewRefY = 0
        Anc(1).RefX = pOuterRightLine.Start.X
        Anc(1).RefY = pOuterLeftLine.End.Y
        Anc(1).NewRefX = DimA
        Anc(1).NewRefY = DimB
        Anc(2).RefX = Anc(0).RefX
        Anc(2).RefY = pOuterRightLine.End.Y
        Anc(2).NewRefX = 0
        Anc(2).NewRefY = DimC
        Anc(3).RefX = Anc(0).RefX
        ' The upper height anchor sits at about two thirds of anchor 1's old Y. A positive DimE
        ' places it at DimE and the lower one at DimE/2, for example 90 and 45.
        Anc(3).RefY = Anc(1).RefY * 0.6667#
        Anc(3).NewRefX = 0
        If DimE <= 0 Then
            Anc(3).NewRefY = DimB * 0.6667
        Else
            Anc(3).NewRefY = DimE
        End If

        Anc(4).RefX = Anc(0).RefX
        Anc(4).RefY = Anc(1).RefY * 0.3333#
        Anc(4).NewRefX = 0
        If DimE <= 0 Then
            ' Without DimE both height anchors keep the thirds of DimB, for example 66.67 and
            ' 33.33 when DimB = 100.
            Anc(4).NewRefY = DimB * 0.3333
        Else
            Anc(4).NewRefY = 0.5 * DimE
        End If

        Anc(5).RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.5
        Anc(5).RefY = Anc(0).RefY
        Anc(5).NewRefX = DimA * 0.5
        Anc(5).NewRefY = 0

        Dim curArc As OuterArcInfo = New OuterArcInfo()
        curArc.CenterX = pOuterArcs.Center.X
        curArc.CenterY = pOuterArcs.Center.Y
        curArc.NewCenterX = 0
        curArc.NewCenterY = 0
        curArc.EntityIndex = iArc
        curArc.NewRadius = 0
        curArc.OldRadius = pOuterArcs.Radius

        Dim newArc As DxfArc = Nothing
        If DimD > 0 Then
            Dim sx, sy, ex, ey As Double

            sx = 0 : sy = DimB
            ex = DimA : ey = DimC
            newArc = ArcFrom2PointsAndRadius(ex, ey, sx, sy, DimD, False)
        End If
        If newArc Is Nothing Then
            Dim dx As Double = Math.Abs(Anc(1).NewRefX - Anc(2).NewRefX)
            Dim dy As Double = Math.Abs(Anc(1).NewRefY - Anc(2).NewRefY)


            If CompareEQ(dx, dy, 0.05) Then
                newArc = New DxfArc(New Point3D(0, DimC, 0), DimA, 0, 180)
            ElseIf dx > dy Then
                Dim sx, sy, ex, ey, tcx, tcy As Double

                sx = -DimA : sy = DimC
                ex = 0 : ey = DimB
                tcx = DimA : tcy = DimC
                newArc = ArcFrom3Points(tcx, tcy, ex, ey, sx, sy)
            ElseIf dx < dy Then
                Dim sx, sy, ex, ey, tcx, tcy As Double

                sx = 0 : sy = DimB
                ex = DimA : ey = DimC
                tcx = 0 : tcy = DimC - (DimB - DimC)
                newArc = ArcFrom3Points(tcx, tcy, ex, ey, sx, sy)
            End If

        End If
        If (newArc Is Nothing) = False Then
            curArc.NewRadius = newArc.Radius
            curArc.NewCenterX = newArc.Center.X
            curArc.NewCenterY = newArc.Center.Y
            newArc.Dispose()
            newArc = Nothing
        End If
        m_vaOuterArcInfo.Add(curArc)

        Exit Sub
ErrHandler:
        Dim sMsg As String = Err.Source
        If sMsg = "BLDraw" Then sMsg = "[clsRDoorSegR_Rail.DXF_Anc_Ref_2Rail]"
        Err.Raise(Err.Number, sMsg, Err.Description)
    End Sub

    Private Sub DXF_Anc_Ref_3Rail(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByRef Anc As Anchor(), ByRef VertAnc As Integer(), ByRef HorzAnc As Integer())
        On Error GoTo ErrHandler

        Dim iArc As Integer

        ' Seven anchors, with three height anchors at indices 3 to 5. Their vertical order 5, 4, 3
        ' follows the rising ratios 0.2947, 0.5157 and 0.7473.
        ReDim Anc(6)
        ReDim HorzAnc(5)
        HorzAnc = {0, 5, 4, 3, 2, 1}
        ReDim VertAnc(2)
        VertAnc = {0, 6, 1}
        m_vaOuterArcInfo = New List(Of OuterArcInfo)
        Dim pOuterArcs As DxfArc = Nothing
        Dim pOuterLeftLine As DxfLine = Nothing
        Dim pOuterTopLine As DxfLine = Nothing
        Dim pOuterRightLine As DxfLine = Nothing

        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, pOuterLeftLine, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, pOuterTopLine, 0.05, True, True)
        FindOutsideLine(pOuterTopLine.End.X, MidevioLineTypes.Vertical, 0, pOuterRightLine, 0.05, True, True)
        FindOutsideArc(pOuterTopLine.Start.X, pOuterTopLine.End.X, pOuterArcs, 0.05, iArc, -99999999.99999, 99999999.99999, True, True)

        Anc(0).RefX = pOuterLeftLine.Start.X
        Anc(0).RefY = pOuterLeftLine.Start.Y
        Anc(0).NewRefX = 0
        Anc(0).NewRefY = 0
        Anc(1).RefX = pOuterRightLine.Start.X
        Anc(1).RefY = pOuterLeftLine.End.Y
        Anc(1).NewRefX = DimA
        Anc(1).NewRefY = DimB
        Anc(2).RefX = Anc(0).RefX
        Anc(2).RefY = pOuterRightLine.End.Y
        Anc(2).NewRefX = 0
        Anc(2).NewRefY = DimC
        Anc(3).RefX = Anc(0).RefX
        ' With DimB = 100 and DimE not positive, the three height anchors land at 74.73, 51.57 and
        ' 29.47.
        Anc(3).RefY = Anc(1).RefY * 0.7473
        Anc(3).NewRefX = 0
        If DimE <= 0 Then
            Anc(3).NewRefY = DimB * 0.7473
        Else
            Anc(3).NewRefY = DimE
        End If

        Anc(4).RefX = Anc(0).RefX
        Anc(4).RefY = Anc(1).RefY * 0.5157
        Anc(4).NewRefX = 0
        If DimE <= 0 Then
            Anc(4).NewRefY = DimB * 0.5157
        Else
            ' A positive DimE spaces the anchors at DimE, 0.66·DimE and 0.33·DimE, for example 90,
            ' 59.4 and 29.7, instead of using the fixed ratios.
            Anc(4).NewRefY = 0.66 * DimE
        End If

        Anc(5).RefX = Anc(0).RefX
        Anc(5).RefY = Anc(1).RefY * 0.2947
        Anc(5).NewRefX = 0
        If DimE <= 0 Then
            Anc(5).NewRefY = DimB * 0.2947
        Else
            Anc(5).NewRefY = 0.33 * DimE
        End If

        Anc(6).RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.5
        Anc(6).RefY = Anc(0).RefY
        Anc(6).NewRefX = DimA * 0.5
        Anc(6).NewRefY = 0

        Dim curArc As OuterArcInfo = New OuterArcInfo()
        curArc.CenterX = pOuterArcs.Center.X
        curArc.CenterY = pOuterArcs.Center.Y
        curArc.NewCenterX = 0
        curArc.NewCenterY = 0
        curArc.EntityIndex = iArc
        curArc.NewRadius = 0
        curArc.OldRadius = pOuterArcs.Radius

        Dim newArc As DxfArc = Nothing
        If DimD > 0 Then
            Dim sx, sy, ex, ey As Double

            sx = 0 : sy = DimB
            ex = DimA : ey = DimC
            newArc = ArcFrom2PointsAndRadius(ex, ey, sx, sy, DimD, False)
        End If
        If newArc Is Nothing Then
            Dim dx As Double = Math.Abs(Anc(1).NewRefX - Anc(2).NewRefX)
            Dim dy As Double = Math.Abs(Anc(1).NewRefY - Anc(2).NewRefY)


            If CompareEQ(dx, dy, 0.05) Then
                newArc = New DxfArc(New Point3D(0, DimC, 0), DimA, 0, 180)
            ElseIf dx > dy Then
                Dim sx, sy, ex, ey, tcx, tcy As Double

                sx = -DimA : sy = DimC
                ex = 0 : ey = DimB
                tcx = DimA : tcy = DimC
                newArc = ArcFrom3Points(tcx, tcy, ex, ey, sx, sy)
            ElseIf dx < dy Then
                Dim sx, sy, ex, ey, tcx, tcy As Double

                sx = 0 : sy = DimB
                ex = DimA : ey = DimC
                tcx = 0 : tcy = DimC - (DimB - DimC)
                newArc = ArcFrom3Points(tcx, tcy, ex, ey, sx, sy)
            End If

        End If
        If (newArc Is Nothing) = False Then
            curArc.NewRadius = newArc.Radius
            curArc.NewCenterX = newArc.Center.X
            curArc.NewCenterY = newArc.Center.Y
            newArc.Dispose()
            newArc = Nothing
        End If
        m_vaOuterArcInfo.Add(curArc)

        Exit Sub
ErrHandler:
        Dim sMsg As String = Err.Source
        If sMsg = "BLDraw" Then sMsg = "[clsRDoorSegR_Rail.DXF_Anc_Ref_3Rail]"
        Err.Raise(Err.Number, sMsg, Err.Description)
    End Sub
End Class
