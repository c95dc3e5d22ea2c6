' Rebuilds the anchor and outer-arc data that ResizeAll uses to resize a drawing made of a
' rectangle with a round top. DXF_Anc_Ref finds the outside vertical line, the outside horizontal
' line and the outside arc. From these it fills four anchors, each pairing an old reference point
' with its new position for width DimA and height DimB. It also replaces m_vaOuterArcInfo with one
' entry that holds the old arc and a new circle fitted to the resized opening. Resize must run
' DXF_Anc_Ref before ResizeAll, because ResizeAll reads both the anchors and that list.
Imports WW.Math
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Class clsRHRDoor2_Win : Inherits clsBase_Window
    Private Const MOD_NAME As String = "[clsOBHalfRnd_Win."

    ' array that returns info about the outer arc
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double,
                                ByVal urcX As Double, ByVal urcY As Double,
                                ByVal DimA As Double, ByVal DimB As Double,
                                ByVal DimC As Double, ByVal DimD As Double,
                                ByVal DimE As Double, ByVal DimF As Double,
                                ByVal DimV As Object)

        ' Four anchors are used: 0 at the origin, 1 at (DimA, DimB), 2 on the left edge where the
        ' arc meets it, and 3 at the bottom middle.
        Dim wAnchor(3) As Anchor

        ' Anchors 0 and 2 share a reference X, and anchors 0 and 3 share a reference Y; these
        ' index lists pass those groupings to ResizeAll, with anchor 1 last in each.
        Dim daXAxisAnchs() As Integer = {0, 2, 1}
        Dim daYAxisAnchs() As Integer = {0, 3, 1}

        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)

        ResizeAll(wAnchor,
                  daYAxisAnchs,
                  daXAxisAnchs,
                  m_vaOuterArcInfo,
                  True)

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

        Dim index As Integer

        On Error GoTo Err_

        ' The list is recreated on every call, so it holds only the arc found in this pass.
        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        Dim uArcInfo As OuterArcInfo
        Dim dX As Double
        Dim dY As Double

        Dim dX1 As Double
        Dim dY1 As Double
        Dim dX3 As Double
        Dim dY3 As Double

        Dim oArc As DxfArc = Nothing
        Dim oLineVert As DxfLine = Nothing
        Dim oLineHorz As DxfLine = Nothing
        Dim sSource As String

        ' Lines are located from llcX and llcY within 0.05. The arc is then searched only between
        ' the horizontal line's ends, and the index it returns feeds ArcHighPoint below.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, oLineVert, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, oLineHorz, 0.05, True, True)

        FindOutsideArc(oLineHorz.Start.X, oLineHorz.End.X, oArc, 0.05, index, -99999999.99999, 99999999.99999, True, True)

        With wAnchor(0)
            .RefX = oLineHorz.Start.X
            .RefY = oLineVert.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With
        With wAnchor(1)
            .RefX = oLineHorz.End.X
            ' The top anchor takes its old Y from the arc's highest point, so the arc apex maps to
            ' DimB.
            .RefY = ArcHighPoint(index)
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        With wAnchor(2)
            .RefX = wAnchor(0).RefX
            .RefY = oLineVert.End.Y
            .NewRefX = 0
            ' The arc springs from the sides at DimB - DimA/2, so the round top is a half circle
            ' of diameter DimA.
            .NewRefY = DimB - DimA / 2
        End With

        With wAnchor(3)
            ' Anchor 3 lies halfway along the bottom and maps to DimA/2, the arc's new center X.
            .RefX = (wAnchor(0).RefX + wAnchor(1).RefX) / 2
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA / 2
            .NewRefY = 0
        End With

        uArcInfo = New OuterArcInfo
        With uArcInfo
            .CenterX = CType(oArc, DxfCircle).Center.X
            .CenterY = CType(oArc, DxfCircle).Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = index
            .NewRadius = 0
            .OldRadius = CType(oArc, DxfCircle).Radius

            'dX3,dY3 is the point where the arc intersects the cross cut
            'used for top and bottom as they are the same for left and right
            dX3 = wAnchor(0).NewRefX
            dY3 = wAnchor(2).NewRefY

            ' The three points are the two spring points and the apex. For DimA=36 and DimB=80
            ' they are (36,62), (18,80) and (0,62), so the circle through them has center (18,62)
            ' and radius 18.
            dX1 = wAnchor(3).NewRefX
            dY1 = wAnchor(1).NewRefY
            dX = wAnchor(1).NewRefX
            dY = wAnchor(2).NewRefY

            ' Using disposes the temporary arc once its radius and center have been copied.
            Using oArcTemp As DxfArc = ArcFrom3Points(dX, dY, dX1, dY1, dX3, dY3)

                .NewRadius = CType(oArcTemp, DxfCircle).Radius
                .NewCenterX = CType(oArcTemp, DxfCircle).Center.X
                .NewCenterY = CType(oArcTemp, DxfCircle).Center.Y
            End Using
        End With

        m_vaOuterArcInfo.Add(uArcInfo)

        Exit Sub

Err_:
        ' Errors tagged "BLDraw" are re-raised under this routine's name; others keep their
        ' source. The number and description are unchanged.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)

    End Sub
End Class
