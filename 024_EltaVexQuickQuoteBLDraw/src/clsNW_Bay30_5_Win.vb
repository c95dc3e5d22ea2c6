''' <summary>
''' Resizes a five-part window drawing to DimA by DimB with six anchors: five on the bottom edge and
''' the top-right corner. The outermost inner anchors sit 0.2 * ANGLE_30 of the width in from each
''' side, and the two middle ones sit at plain 0.4 and 0.6 of it. Each NewRefX uses the same
''' fraction of DimA, so every point keeps its relative place. ResizeAll receives the anchors in X
''' order 0, 2, 3, 4, 5, 1.
''' </summary>
Friend Class clsNW_Bay30_5_Win
    Inherits clsBase_Window

    Private Const MOD_NAME = "[clsNW_Bay30_5_Win."
    Private Const ANGLE_30 = 0.8662

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, _
                                ByVal urcX As Double, ByVal urcY As Double, _
                                ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, _
                                ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, _
                                ByVal DimV As Object)

        Dim Anchor(5) As Anchor
        Dim vaHorz, vaVert As Integer()

        vaHorz = {0, 2, 3, 4, 5, 1}
        vaVert = {0, 1}

        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, Anchor)
        Call ResizeAll(Anchor, vaHorz, vaVert, Nothing, True)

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

        Dim dWinWidth As Double
        Dim i As String

        'UPDATE TO MUNTIN CORDS
        Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)
        ' The width comes from the corners as left by GetCurrentWindowDimensions, and all four
        ' inner RefX values depend on it.
        dWinWidth = urcX - llcX

        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY
            .NewRefX = 0
            .NewRefY = 0
        End With

        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        With wAnchor(2)
            ' 0.2 * ANGLE_30 is 0.17324. A width of 100 puts this point at llcX + 17.32, and DimA
            ' 150 maps it to 25.99.
            .RefX = wAnchor(0).RefX + dWinWidth * 0.2 * ANGLE_30
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.2 * ANGLE_30
            .NewRefY = 0
        End With

        With wAnchor(3)
            ' Anchors 3 and 4 use unscaled fractions: 40 and 60 for width 100, and 60 and 90 for
            ' DimA 150.
            .RefX = wAnchor(0).RefX + dWinWidth * 0.4
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.4
            .NewRefY = 0
        End With

        With wAnchor(4)
            .RefX = wAnchor(0).RefX + dWinWidth * 0.6
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.6
            .NewRefY = 0
        End With

        With wAnchor(5)
            ' Mirrors anchor 2 from the right edge, giving 150 - 25.99 = 124.01 in the example.
            .RefX = wAnchor(1).RefX - dWinWidth * 0.2 * ANGLE_30
            .RefY = wAnchor(0).RefY
            .NewRefX = wAnchor(1).NewRefX - DimA * 0.2 * ANGLE_30
            .NewRefY = 0
        End With

        Exit Sub
HandleErr:
        ' The method tag replaces only a BLDraw source; the number and description are raised
        ' again as they were.
        If Err.Source = "BLDraw" Then
            i = MOD_NAME & "DXF_Anc_Ref]"
        Else
            i = Err.Source
        End If
        Err.Raise(Err.Number, i, Err.Description)
    End Sub
End Class
