' Resizes a four-pane picture-over window drawing by pairing points of the current geometry with
' target positions and handing them to ResizeAll. Resize does work only when g_WinType is
' FiberglassPictureOver, and then calls ResizeDFPicOver4W. That method reads the current window
' extents and fills in defaults for a zero DimC or DimD. It then builds six anchors: the two outer
' corners, a point one third up the left edge, and three points along the bottom at a quarter,
' half and three quarters of the width. Two index lists give the order of these anchors across and
' up.
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Friend Class clsPicOver4W
    Inherits clsBase_Window
    Private Const MOD_NAME As String = "[clsPicOver4W."

''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
' Pic over 4w
'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
Private Sub ResizeDFPicOver4W(DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double)
    On Error GoTo ErrHandler
    
    Dim wAnchor(0 To 5) As Anchor
    Dim wSort(0 To 4) As Integer
    Dim wOneWLines(0 To 2) As Integer
    Dim Lx As Double, By As Double, Rx As Double, Ty As Double
    Dim sSource As String
    
    ' wSort lists the anchors left to right (corner, three muntin points, corner), and wOneWLines
    ' lists them bottom to top (corner, point on the jamb, top corner); each index must name a
    ' filled entry of wAnchor.
    wSort(0) = 0
    wSort(1) = 3
    wSort(2) = 4
    wSort(3) = 5
    wSort(4) = 1
    wOneWLines(0) = 0
    wOneWLines(1) = 2
    wOneWLines(2) = 1
    
    Call GetCurrentWindowDimensions(Lx, By, Rx, Ty)
    
    ' A zero DimC puts the middle muntin at the centre. With DimA = 48 it becomes 24, so the
    ' muntin anchors land at 12, 24 and 36.
    If DimC = 0 Then
        DimC = DimA / 2
    End If

    ' A zero DimD falls back to one third of the height. It is the new height of the point one third up
    ' the stored left jamb.
    If DimD = 0 Then
        DimD = DimB / 3
    End If

    ' bottom left corner
    wAnchor(0).RefX = Lx
    wAnchor(0).RefY = By
    wAnchor(0).NewRefX = 0
    wAnchor(0).NewRefY = 0

    ' top right corner
    wAnchor(1).RefX = Rx
    wAnchor(1).RefY = Ty
    wAnchor(1).NewRefX = DimA
    wAnchor(1).NewRefY = DimB

    ' left jamb vertical
    wAnchor(2).RefX = Lx
    wAnchor(2).RefY = By + (Ty - By) / 3
    wAnchor(2).NewRefX = 0
    wAnchor(2).NewRefY = DimD

    ' first muntin vertical
    wAnchor(3).RefX = Lx + (Rx - Lx) / 4
    wAnchor(3).RefY = By
    ' The muntin targets scale with DimC, not DimA: DimC = 20 places them at 10, 20 and 30
    ' whatever the width.
    wAnchor(3).NewRefX = DimC / 2
    wAnchor(3).NewRefY = 0

    ' Second Muntin vertical
    wAnchor(4).RefX = Rx - (Rx - Lx) / 2
    wAnchor(4).RefY = By
    wAnchor(4).NewRefX = DimC
    wAnchor(4).NewRefY = 0

    ' third muntin vertical
    wAnchor(5).RefX = Rx - (Rx - Lx) / 4
    wAnchor(5).RefY = By
    wAnchor(5).NewRefX = DimC * 1.5
    wAnchor(5).NewRefY = 0

    Call ResizeAll(wAnchor, wSort, wOneWLines, Nothing, True)

    Exit Sub
ErrHandler:
    ' An error whose source is BLDraw gets a fixed class tag as its source; any other source is
    ' kept, and the error is raised again with the same number and description.
    If Err.Source = "BLDraw" Then
        sSource = "[clsPicOver4W.ResizeWWPicOver3W]"
    Else
        sSource = Err.Source
    End If
    Err.Raise(Err.Number, sSource, Err.Description)
End Sub

Public Overrides Sub DrawCasement _
(ByVal dTrim As Double, _
ByVal llcX As Double, _
ByVal llcY As Double, _
ByVal urcX As Double, _
ByVal urcY As Double, _
ByVal DimA As Double, _
ByVal DimB As Double, _
ByVal DimC As Double, _
ByVal DimD As Double, _
ByVal DimE As Double, _
ByVal DimF As Double, _
ByVal DimV As Object)

End Sub
Public Overrides Sub Resize _
(ByVal llcX As Double, _
ByVal llcY As Double, _
ByVal urcX As Double, _
ByVal urcY As Double, _
ByVal DimA As Double, _
ByVal DimB As Double, _
ByVal DimC As Double, _
ByVal DimD As Double, _
ByVal DimE As Double, _
ByVal DimF As Double, _
ByVal DimV As Object)

    ' Any other window type leaves the drawing untouched.
    Select Case g_WinType
    Case WindowTypes.FiberglassPictureOver
        Call ResizeDFPicOver4W(DimA, DimB, DimC, DimD, DimE, DimF)
    End Select

End Sub

End Class
