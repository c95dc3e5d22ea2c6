''' <summary>
''' Maps a three-part window drawing onto DimA by DimB with four anchors. Two are the lower-left and
''' upper-right corners, and two are bottom points inset from each side by a third of the width
''' times ANGLE_45. Each inset uses the same fraction for old and new X. ResizeAll takes X order 0,
''' 2, 3, 1 and Y order 0, 1.
''' </summary>
Friend Class clsNW_Bay45_3_Win
    Inherits clsBase_Window

    Private Const MOD_NAME = "[clsNW_Bay45_3_Win."
    Private Const ANGLE_45 = 0.7074

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, _
                                ByVal urcX As Double, ByVal urcY As Double, _
                                ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, _
                                ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, _
                                ByVal DimV As Object)

        Dim Anchor(3) As Anchor
        Dim vaHorz, vaVert As Integer()

        vaHorz = {0, 2, 3, 1}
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
        ' The width is taken after the corner update, so the insets track the refreshed corners.
        dWinWidth = urcX - llcX

        ' Anchor 0 pins the lower-left corner to the new origin and anchor 1 pins the upper-right
        ' to (DimA, DimB). The inset anchors stay on the bottom edge with NewRefY 0.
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
            ' 0.3333 * ANGLE_45 is about 0.2358. A width of 100 gives llcX + 23.58, and DimA 150
            ' gives 35.37.
            .RefX = wAnchor(0).RefX + dWinWidth * 0.3333 * ANGLE_45
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.3333 * ANGLE_45
            .NewRefY = 0
        End With

        With wAnchor(3)
            ' Mirrors anchor 2 from the right edge: 150 - 35.37 = 114.63 for DimA 150.
            .RefX = wAnchor(1).RefX - dWinWidth * 0.3333 * ANGLE_45
            .RefY = wAnchor(0).RefY
            .NewRefX = wAnchor(1).NewRefX - DimA * 0.3333 * ANGLE_45
            .NewRefY = 0
        End With

        Exit Sub
HandleErr:
        ' Errors from BLDraw get this class's method tag as their source; all others keep theirs.
        If Err.Source = "BLDraw" Then
            i = MOD_NAME & "DXF_Anc_Ref]"
        Else
            i = Err.Source
        End If
        Err.Raise(Err.Number, i, Err.Description)
    End Sub
End Class
