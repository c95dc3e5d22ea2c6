''' <summary>
''' Builds five anchors that map a hexagon drawing's existing coordinates onto a new width DimA and
''' height DimB, then hands them to ResizeAll. Anchors 0 and 1 pin the lower-left and upper-right
''' corners, and anchor 2 pins the bottom midpoint. Anchors 3 and 4 pin the ends of the vertical
''' line found at llcX, scaled so they keep their share of the height.
''' </summary>
Friend Class clsHexagon_Win
    Inherits clsBase_Window

    Private Const MOD_NAME = "[clsHexagon_Win."

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, _
                                ByVal urcX As Double, ByVal urcY As Double, _
                                ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, _
                                ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, _
                                ByVal DimV As Object)

        Dim Anchor(4) As Anchor
        Dim vaHorz, vaVert As Integer()

        ' vaHorz lists the anchors spread in Y (0, 3, 4, 1) and vaVert those spread in X (0, 2,
        ' 1). ResizeAll receives vaVert first.
        vaHorz = {0, 3, 4, 1}
        vaVert = {0, 2, 1}

        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, Anchor)
        Call ResizeAll(Anchor, vaVert, vaHorz, Nothing, True)

    End Sub
    Public Overrides Sub DrawCasement(ByVal dTrim As Double, _
                                    ByVal llcX As Double, ByVal llcY As Double, _
                                    ByVal urcX As Double, ByVal urcY As Double, _
                                    ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, _
                                    ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, _
                                    ByVal DimV As Object)

    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, _
                            ByVal urcX As Double, ByVal urcY As Double, _
                            ByVal DimA As Double, ByVal DimB As Double, _
                            ByVal wAnchor() As Anchor)

        On Error GoTo HandleErr

        Dim d As Double
        Dim i As String
        Dim DxfLineAllCenter, DxfLineAllRight As WW.Cad.Model.Entities.DxfLine
        Dim DxfLineAllLeft, DxfLineAllTop As WW.Cad.Model.Entities.DxfLine
        DxfLineAllCenter = Nothing
        DxfLineAllLeft = Nothing
        DxfLineAllRight = Nothing
        DxfLineAllTop = Nothing

        ' Each FindOutsideLine call fills the line variable passed to it. The lines at llcX and
        ' urcX are vertical; the other two use the Offset type keyed on llcY and urcY.
        Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, DxfLineAllCenter, 0.05, True, True)
        Call FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, DxfLineAllRight, 0.05, True, True)

        Call FindOutsideLine(llcX, MidevioLineTypes.Offset, llcY, DxfLineAllLeft, 0.05, True, True)
        Call FindOutsideLine(llcX, MidevioLineTypes.Offset, urcY, DxfLineAllTop, 0.05, True, True)

        With wAnchor(0)
            .RefX = DxfLineAllCenter.Start.X
            .RefY = DxfLineAllLeft.End.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        With wAnchor(1)
            .RefX = DxfLineAllRight.Start.X
            .RefY = DxfLineAllTop.End.Y
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        With wAnchor(2)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.5)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.5
            .NewRefY = 0
        End With

        With wAnchor(3)
            .RefX = wAnchor(0).RefX
            .RefY = DxfLineAllCenter.Start.Y
            .NewRefX = 0
            ' d is the fraction of the old height lying below the line's start. With llcY 0, urcY
            ' 100, start Y 25 and DimB 60, d is 0.25 and NewRefY is 15.
            d = (.RefY - llcY) / (urcY - llcY)
            .NewRefY = DimB * d
        End With

        With wAnchor(4)
            .RefX = wAnchor(0).RefX
            .RefY = DxfLineAllCenter.End.Y
            .NewRefX = 0
            ' This one is measured down from the top. In the same box an end Y of 75 gives d 0.25,
            ' so NewRefY is 60 - 15 = 45.
            d = (urcY - .RefY) / (urcY - llcY)
            .NewRefY = wAnchor(1).NewRefY - (DimB * d)
        End With

        Exit Sub
HandleErr:
        ' Only a BLDraw source is replaced by this class and method tag before the error is raised
        ' again.
        If Err.Source = "BLDraw" Then
            i = MOD_NAME & "DXF_Anc_Ref]"
        Else
            i = Err.Source
        End If
        Err.Raise(Err.Number, i, Err.Description)
    End Sub
End Class
