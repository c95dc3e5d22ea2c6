' Resizes a window drawing with a 24-unit strip at each end. Resize gets four anchors from
' DXF_Anc_Ref and passes them, with index lists, to the inherited ResizeAll. Each anchor pairs a
' point of the current outline with a point of a new outline that runs from 0,0 to DimA,DimB.
Imports EltaVex.QuickQuote.BLDraw.modBLDGlobals
Imports EltaVex.QuickQuote.BLDraw.modUtils

Class clsBay24_Win : Inherits clsBase_Window
    Const MOD_NAME As String = "[clsBay24_Win."

#Region "Overriden Class Procedures"

    Public Overrides Sub Resize(ByVal llcX#, ByVal llcY#, ByVal urcX#, ByVal urcY#, _
                ByVal DimA#, ByVal DimB#, ByVal DimC#, ByVal DimD#, ByVal DimE#, _
                     ByVal DimF#, ByVal DimV As Object)
        Dim wAnchor(3) As Anchor
        ' Anchor indices in ascending RefX order: left corner, left strip edge, right strip edge,
        ' right corner.
        Dim wVert() As Integer = {0, 2, 3, 1}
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
        ' Both strips keep their width. With llcX 0, urcX 100 and DimA 80, anchor 2 maps 24 to 24
        ' and anchor 3 maps 76 to 56, so only the middle shrinks, from 52 to 32.
        wAnchor(2).RefX = wAnchor(0).RefX + 24
        wAnchor(2).RefY = wAnchor(0).RefY
        wAnchor(2).NewRefX = wAnchor(0).NewRefX + 24
        wAnchor(2).NewRefY = 0
        wAnchor(3).RefX = wAnchor(1).RefX - 24
        wAnchor(3).RefY = wAnchor(0).RefY
        wAnchor(3).NewRefX = wAnchor(1).NewRefX - 24
        wAnchor(3).NewRefY = 0
        Exit Sub
ErrHandler:
        If (Err.Source = "BLDraw") Then Err.Source = MOD_NAME & "DXF_Anc_Ref]" Else Err.Source = Err.Source
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub
#End Region


End Class
