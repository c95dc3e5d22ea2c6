' Resizes an octagon-top window drawing. DXF_Anc_Ref finds the outermost left, right, bottom and
' top lines near the window's bounding box. It then builds anchors that pair reference points in
' the existing geometry with new positions, where DimA is the new right edge and DimB the new top.
' Resize runs DXF_Anc_Ref first, then passes the filled anchors to the inherited ResizeAll with
' index lists giving their horizontal and vertical order. Both top corners are cut with equal
' horizontal and vertical legs, each DimA times the top line's inset ratio.
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math

Friend Class clsOctagonTop
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsOctagonTop."

    Public Sub New()

    End Sub
    Public Overrides Sub Resize(
                                  llcX As Double,
                                  llcY As Double,
                                  urcX As Double,
                                  urcY As Double,
                                  DimA As Double,
                                  DimB As Double,
                                  DimC As Double,
                                  DimD As Double,
                                  DimE As Double,
                                  DimF As Double,
                                  DimV As Object)

        Dim wAnchor(5) As Anchor
        Dim vaXpos() As Integer
        Dim vaYpos() As Integer

        ' Anchors ordered by new X are 0 (0), 2 (DimA*ratio), 3 (DimA - DimA*ratio) and 1 (DimA);
        ' by new Y they are 0 (0), 4 (DimB - DimA*ratio) and 1 (DimB). These stay ascending while
        ' the ratio is under 0.5 and DimA*ratio is below DimB.
        vaXpos = {0, 2, 3, 1}
        vaYpos = {0, 4, 1}

        'Find the references
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)

        'do the horizontal
        ResizeAll(wAnchor, vaXpos, vaYpos, Nothing, True)

    End Sub
    Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
    End Sub


    Private Sub DXF_Anc_Ref(
                           llcX As Double,
                           llcY As Double,
                           urcX As Double,
                           urcY As Double,
                           DimA As Double,
                           DimB As Double,
                           DimC As Double,
                           wAnchor() As Anchor)

        'Purpose:   Find Anchors (Reference or Base Points) for PreScaled Entities
        '           and sets the  appropritate Reference Points
        'Inputs:    DimA    [in]    Desingnated set of dimensions (A,B,C,D,E,F) from gridlist
        '           DimB    [in]    - same -
        '           DimC    [in]    - same -
        'Outputs:   wAnchor Array  [out ] Of anchor Minimum REF, Max  Offsets
        '***********************************************************************************

        On Error GoTo ErrorHandler

        Dim dPRAA As Double
        Dim dPRBA As Double

        Dim LineVertLeft As DxfLine = Nothing
        Dim LineVertRight As DxfLine = Nothing
        Dim LineHorzTop As DxfLine = Nothing

        Const NEW_LINE As String = vbNewLine

        '*************
        '   Main Code
        '*************

        Dim LineHorzBot As DxfLine = Nothing
        'Get the outside lines
        FindOutsideLine(
            llcX,
            MidevioLineTypes.Vertical,
            0,
            LineVertLeft,
            0.05,
            True,
            True
        )

        FindOutsideLine(
            urcX,
            MidevioLineTypes.Vertical,
            0,
            LineVertRight,
            0.05,
            True,
            True
        )

        FindOutsideLine(
            llcY,
            MidevioLineTypes.Horizontal,
            0,
            LineHorzBot,
            0.05,
            True,
            True
        )

        FindOutsideLine(
            urcY,
            MidevioLineTypes.Horizontal,
            0,
            LineHorzTop,
            0.05,
            True,
            True
        )

        'get the horizontal ratio of the location of the top line
        dPRAA = (LineHorzTop.Start.X - llcX) / (urcX - llcX)
        'get the vertical ratio of the location of the left line
        dPRBA = (LineVertLeft.End.Y - llcY) / (urcY - llcY)

        ' The lower-left anchor is pinned to the new origin. It takes the bottom line's Start X
        ' and the left line's Start Y, so the code relies on those ends being the left and lower
        ' ones.
        wAnchor(0).RefX = LineHorzBot.Start.X
        wAnchor(0).RefY = LineVertLeft.Start.Y
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        ' The upper-right anchor maps the bottom line's End X and the top line's Y to (DimA,
        ' DimB).
        wAnchor(1).RefX = LineHorzBot.End.X
        wAnchor(1).RefY = LineHorzTop.Start.Y
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimB

        'Anchor(CtlIdxStart + 2) - left end of the top
        '****************************************************************************
        wAnchor(2).RefX = LineHorzTop.Start.X
        ' Anchors 2 and 3 copy anchor 0's Y and get a new Y of 0, so they differ from it only in
        ' X, marking the ends of the top line.
        wAnchor(2).RefY = wAnchor(0).RefY
        ' Example: a bounding box from X 0 to 40 with the top line starting at X 10 gives a ratio
        ' of 0.25. With DimA 60 and DimB 80, anchor 2 moves to X 15, anchor 3 to X 45 and anchor 4
        ' to Y 65.
        wAnchor(2).NewRefX = DimA * dPRAA
        wAnchor(2).NewRefY = 0

        wAnchor(3).RefX = LineHorzTop.End.X
        wAnchor(3).RefY = wAnchor(0).RefY
        ' Mirrors anchor 2, taking the same inset in from the new right edge.
        wAnchor(3).NewRefX = wAnchor(1).NewRefX - DimA * dPRAA
        wAnchor(3).NewRefY = 0

        wAnchor(4).RefX = wAnchor(0).RefX
        ' The left line's End is taken as its upper end, where the top-left corner cut begins.
        wAnchor(4).RefY = LineVertLeft.End.Y
        wAnchor(4).NewRefX = 0
        ' DimA, not DimB, times the ratio is subtracted, so the top corner's vertical drop equals
        ' the horizontal inset of anchors 2 and 3 and the cut keeps equal legs whatever the aspect
        ' ratio.
        wAnchor(4).NewRefY = wAnchor(1).NewRefY - DimA * dPRAA
        Exit Sub

ErrorHandler:
        Dim sERR_MODULE As String
        ' Errors with Source BLDraw are relabelled with this module-qualified name; other sources
        ' pass through unchanged. Number and description are re-raised as they are.
        If Err.Source = "BLDraw" Then
            sERR_MODULE = "[clsOctagonTop.DXF_Anc_Ref]"
        Else
            sERR_MODULE = Err.Source
        End If
        Err.Raise(Err.Number, sERR_MODULE, Err.Description)
    End Sub

End Class
