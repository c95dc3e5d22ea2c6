' Resizes a window drawing whose width is divided at its sixths. DXF_Anc_Ref sets the two outline
' corners and five anchors spaced across the width, each paired with the same fraction of DimA in
' a new outline from 0,0 to DimA,DimB. Resize passes all seven, ordered left to right, to the
' inherited ResizeAll.
Imports EltaVex.QuickQuote.BLDraw.modBLDGlobals
Imports EltaVex.QuickQuote.BLDraw.modUtils

Class clsBow6_Win : Inherits clsBase_Window
    Const MOD_NAME As String = "[clsBow6_Win."

#Region "Overriden Class Procedures"

    Public Overrides Sub Resize(ByVal llcX#, ByVal llcY#, ByVal urcX#, ByVal urcY#, _
                ByVal DimA#, ByVal DimB#, ByVal DimC#, ByVal DimD#, ByVal DimE#, _
                     ByVal DimF#, ByVal DimV As Object)
        Dim wAnchor(6) As Anchor
        ' Division anchors 2 to 6 lie between the corners, so the right corner, index 1, is listed
        ' last.
        Dim wVert() As Integer = {0, 2, 3, 4, 5, 6, 1}
        Dim wHoriz() As Integer = {0, 1}
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)
        ResizeAll(wAnchor, wVert, wHoriz, Nothing, True)
    End Sub
    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX#, ByVal llcY#, ByVal urcX#, ByVal urcY#, ByVal DimA#, ByVal DimB#, ByVal DimC#, ByVal DimD#, ByVal DimE#, ByVal DimF#, ByVal DimV As Object)

    End Sub
#End Region

#Region "Reference Anchors"

    Private Sub DXF_Anc_Ref(ByVal llcX#, ByVal llcY#, ByVal urcX#, ByVal urcY#, _
                ByVal DimA#, ByVal DimB#, ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler
        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)
        ' with original win
        wAnchor(0).RefX = llcX
        wAnchor(0).RefY = llcY
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0
        wAnchor(1).RefX = urcX
        wAnchor(1).RefY = urcY
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimB
        ' The factors 0.166667, 0.333333, 0.666667 and 0.833333 are sixths rounded to six places,
        ' so points land close to, but not exactly on, the sixths. With llcX 0, urcX 120 and DimA
        ' 60, RefX is 20.00004 and NewRefX is 10.00002.
        wAnchor(2).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.166667
        wAnchor(2).RefY = wAnchor(0).RefY
        wAnchor(2).NewRefX = DimA * 0.166667
        wAnchor(2).NewRefY = 0
        wAnchor(3).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.333333
        wAnchor(3).RefY = wAnchor(0).RefY
        wAnchor(3).NewRefX = DimA * 0.333333
        wAnchor(3).NewRefY = 0
        ' The middle division uses an exact 0.5, so it sits precisely at half the width.
        wAnchor(4).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
        wAnchor(4).RefY = wAnchor(0).RefY
        wAnchor(4).NewRefX = DimA * 0.5
        wAnchor(4).NewRefY = 0
        wAnchor(5).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.666667
        wAnchor(5).RefY = wAnchor(0).RefY
        wAnchor(5).NewRefX = DimA * 0.666667
        wAnchor(5).NewRefY = 0
        wAnchor(6).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.833333
        wAnchor(6).RefY = wAnchor(0).RefY
        wAnchor(6).NewRefX = DimA * 0.833333
        wAnchor(6).NewRefY = 0
        Exit Sub
ErrHandler:
        ' Errors from "BLDraw" get this class and method as their source before being raised
        ' again.
        If (Err.Source = "BLDraw") Then Err.Source = MOD_NAME & "DXF_Anc_Ref]" Else Err.Source = Err.Source
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub
#End Region

End Class
