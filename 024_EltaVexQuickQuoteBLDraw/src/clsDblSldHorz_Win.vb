''' <summary>
''' Resizes a window drawing by mapping four anchors taken from the current window extents onto new
''' sizes. The lower-left corner maps to the origin and the upper-right corner to (DimA, DimB). Two
''' bottom-edge anchors, a quarter of the current width in from each side, map to DimC from the left
''' and to DimA - DimC. DimC 0 becomes 23, so DimA 96 gives x 23 and 73. DXF_Anc_Ref first calls
''' GetCurrentWindowDimensions, and it re-raises errors whose source is "BLDraw" under its own
''' procedure name. ResizeAll then receives the anchors, the dimension order 0, 2, 3, 1 and the
''' connectors 0 and 1.
''' </summary>
Friend Class clsDblSldHorz_Win
    Inherits clsBase_Window
    Const MOD_NAME As String = "[clsDblSldHorz_Win."
    Const dTOL As Double = 0.005
    Const ANC_WIDTH As Double = 9
    Const ANC_HEIGHT As Double = 9

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

        Dim wAnchor(3) As Anchor
        Dim iConnector() As Integer
        Dim iDimension() As Integer

        ReDim iConnector(1)
        iConnector(0) = 0
        iConnector(1) = 1

        ReDim iDimension(3)
        iDimension(0) = 0
        iDimension(1) = 2
        iDimension(2) = 3
        iDimension(3) = 1

        If DimC = 0 Then DimC = 23

        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)
        ResizeAll(wAnchor, iDimension, iConnector, Nothing, True)

    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor)
        Dim sProcName As String

        On Error GoTo Error_Handler

        Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)
        ' GENERAL PROPERTIES
        wAnchor(0).RefX = llcX
        wAnchor(0).RefY = llcY

        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        wAnchor(1).RefX = urcX
        wAnchor(1).RefY = urcY

        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimB

        wAnchor(2).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.25
        wAnchor(2).RefY = wAnchor(0).RefY

        wAnchor(2).NewRefX = DimC
        wAnchor(2).NewRefY = 0

        wAnchor(3).RefX = wAnchor(1).RefX - (wAnchor(1).RefX - wAnchor(0).RefX) * 0.25
        wAnchor(3).RefY = wAnchor(0).RefY

        wAnchor(3).NewRefX = wAnchor(1).NewRefX - DimC
        wAnchor(3).NewRefY = 0

        Exit Sub
Error_Handler:
        If Err.Source = "BLDraw" Then
            sProcName = "[clsDblSldHorz_Win.DXF_Anc_Ref]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

End Class
