' Resizes a window drawing whose width is divided at its fifths. DXF_Anc_Ref sets the two outline
' corners and four anchors at 0.2, 0.4, 0.6 and 0.8 of the width, pairing each current point with
' its place in a new outline from 0,0 to DimA,DimB. Resize hands all six, ordered left to right,
' to the inherited ResizeAll.
Imports EltaVex.QuickQuote.BLDraw.modBLDGlobals
Imports EltaVex.QuickQuote.BLDraw.modUtils

Class clsBow5_Win : Inherits clsBase_Window
    Const MOD_NAME As String = "[clsBow5_Win."

#Region "Overriden Class Procedures"

    Public Overrides Sub Resize(ByVal llcX#, ByVal llcY#, ByVal urcX#, ByVal urcY#, _
                ByVal DimA#, ByVal DimB#, ByVal DimC#, ByVal DimD#, ByVal DimE#, _
                     ByVal DimF#, ByVal DimV As Object)
        ' Six anchors: index 0 and index 1 are the corners, indices 2 to 5 are the division
        ' points.
        Dim wAnchor(5) As Anchor
        Dim wVert() As Integer = {0, 2, 3, 4, 5, 1}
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
        ' Both corners come from llcX through urcY after GetCurrentWindowDimensions has been
        ' called with them.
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
        ' Each division keeps its fraction of the width. With llcX 0, urcX 150 and DimA 100,
        ' anchor 2 maps 30 to 20 and anchor 5 maps 120 to 80.
        wAnchor(2).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.2
        wAnchor(2).RefY = wAnchor(0).RefY
        wAnchor(2).NewRefX = DimA * 0.2
        wAnchor(2).NewRefY = 0
        wAnchor(3).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.4
        wAnchor(3).RefY = wAnchor(0).RefY
        wAnchor(3).NewRefX = DimA * 0.4
        wAnchor(3).NewRefY = 0
        wAnchor(4).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.6
        wAnchor(4).RefY = wAnchor(0).RefY
        wAnchor(4).NewRefX = DimA * 0.6
        wAnchor(4).NewRefY = 0
        wAnchor(5).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.8
        wAnchor(5).RefY = wAnchor(0).RefY
        wAnchor(5).NewRefX = DimA * 0.8
        wAnchor(5).NewRefY = 0
        Exit Sub
ErrHandler:
        ' Errors tagged "BLDraw" are renamed to this class and method; all errors are raised again
        ' unchanged otherwise.
        If (Err.Source = "BLDraw") Then Err.Source = MOD_NAME & "DXF_Anc_Ref]" Else Err.Source = Err.Source
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub
#End Region

End Class
