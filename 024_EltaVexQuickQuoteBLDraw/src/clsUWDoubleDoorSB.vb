' Resizes a double-door drawing with a centre mullion by setting five anchor points and passing
' them to ResizeAll. Anchors are filled only for the US_48x36 window type. The new-size map orders
' the anchors by new X: 0, left mullion edge, centre, right mullion edge, full width. The fixed
' map names the two corners.
Imports WW.Math
Imports WW.Cad.Base
Imports WW.Cad.Drawing
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model.Tables
Imports EltaVex.QuickQuote.Interfaces.BLDraw


Class clsUWDoubleDoorSB
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[cls_UWSingleDoorSB."

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                       ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                       ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        Dim lFixedPnts(4) As Anchor
        Dim lFixedMap() As Integer = {0, 1}
        Dim lNewSizeMap() As Integer = {0, 2, 3, 4, 1}


        Select Case g_WinType
            Case WindowTypes.US_48x36
                Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, lFixedPnts)

        End Select

        ' need to run other code to find adjacent lines to resize which have service
        '   number 0
        Call ResizeAll(lFixedPnts, lNewSizeMap, lFixedMap, Nothing, True)
    End Sub


    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler

        Dim dMullionWidthHalf As Double
        Dim dDoorWidth As Double
        Dim sSource As String

        ' This runs before the corners are read, so the anchors use whatever values it leaves in
        ' these local copies.
        Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        ' The mullion keeps width DimC in both the old and the new drawing and stays centred. For
        ' DimA 48 and DimC 4, the anchors' new X values run 0, 22, 24, 26, 48.
        dMullionWidthHalf = DimC * 0.5
        dDoorWidth = DimA * 0.5

        'left/bottom anchor pt
        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY
            .NewRefX = 0
            .NewRefY = 0
        End With

        'right/top anchor pt
        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        'mullion left anchor pt
        With wAnchor(2)
            .RefX = (urcX * 0.5) - dMullionWidthHalf
            .RefY = wAnchor(0).RefY
            .NewRefX = dDoorWidth - dMullionWidthHalf
            .NewRefY = 0
        End With

        'mullion right anchor pt
        With wAnchor(3)
            .RefX = (urcX * 0.5)
            .RefY = wAnchor(0).RefY
            .NewRefX = dDoorWidth
            .NewRefY = 0
        End With

        'right anchor pt
        With wAnchor(4)
            ' Measured from the centre anchor, so the right mullion edge is half of DimC right of
            ' centre in both drawings.
            .RefX = wAnchor(3).RefX + dMullionWidthHalf
            .RefY = wAnchor(0).RefY
            .NewRefX = dDoorWidth + dMullionWidthHalf
            .NewRefY = 0
        End With

        Exit Sub
ErrHandler:
        ' Errors from this library get a module and method tag added to their source before being
        ' raised again.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub
End Class
