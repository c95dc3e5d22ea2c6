' Resizes a window drawing by pairing six points in the current drawing with target positions
' taken from the requested dimensions and passing them to ResizeAll. Resize fills in a default
' DimC and the two index lists, then DXF_Anc_Ref fills the anchors. DrawCasement draws nothing.
Imports EltaVex.QuickQuote.Classes
Imports EltaVex.QuickQuote.Interfaces

Friend Class clsDHCot_Win : Inherits clsBase_Window
  Private Const MOD_NAME As String = "[clsDHCot_Win."
  Public Sub New()
    'nop
  End Sub

  Public Overrides Sub Resize( _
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
    Dim Anc(5) As Anchor
    ' Anchor indices in increasing x: the left corner 0, then 2, 3 and 4 at one third, one half
    ' and two thirds of the width, then the right corner 1.
    Dim HorzAnc() As Integer = {0, 2, 3, 4, 1}
    ' Anchor indices in increasing y: 0, then 5 at 60% of the drawing height, then 1.
    Dim VertAnc() As Integer = {0, 5, 1}

    ' With no DimC, anchor 5's target height becomes 66% of DimB, e.g. DimB 60 gives 39.6.
    If DimC = 0 Then
      DimC = DimB * 0.66
    End If

    Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, Anc)
    Call ResizeAll(Anc, HorzAnc, VertAnc, Nothing, True)
  End Sub

  Public Overrides Sub DrawCasement( _
        ByVal dTrim As Double, _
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
    'nop
  End Sub

  Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor)
    Const PROC_NAME As String = MOD_NAME & "DXF_Anc_Ref]"
    Dim sSource As String

    On Error GoTo ErrorHandler

    ' Runs before any corner value is read, so whatever it leaves in llcX..urcY is what the
    ' anchors use.
    Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

    wAnchor(0).RefX = llcX
    wAnchor(0).RefY = llcY
    wAnchor(0).NewRefX = 0
    wAnchor(0).NewRefY = 0

    wAnchor(1).RefX = urcX
    wAnchor(1).RefY = urcY
    wAnchor(1).NewRefX = DimA
    wAnchor(1).NewRefY = DimB

    ' Example: drawing x from 10 to 40 and DimA 36 give RefX 19.99999 and NewRefX 11.999988.
    wAnchor(2).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.333333
    wAnchor(2).RefY = wAnchor(0).RefY
    wAnchor(2).NewRefX = DimA * 0.333333
    wAnchor(2).NewRefY = 0

    wAnchor(3).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
    wAnchor(3).RefY = wAnchor(0).RefY
    wAnchor(3).NewRefX = DimA * 0.5
    wAnchor(3).NewRefY = 0

    wAnchor(4).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.666667
    wAnchor(4).RefY = wAnchor(0).RefY
    wAnchor(4).NewRefX = DimA * 0.666667
    wAnchor(4).NewRefY = 0

    wAnchor(5).RefX = wAnchor(0).RefX
    wAnchor(5).RefY = wAnchor(0).RefY + ((wAnchor(1).RefY - wAnchor(0).RefY) * 0.6)
    wAnchor(5).NewRefX = 0
    wAnchor(5).NewRefY = DimC

    Exit Sub

ErrorHandler:
    ' A BLDraw error is relabelled with this procedure's name before being re-raised; any other
    ' source is kept.
    If Err.Source = "BLDraw" Then
      sSource = PROC_NAME
    Else
      sSource = Err.Source
    End If
    Err.Raise(Err.Number, sSource, Err.Description)
  End Sub 'DXF_Anc_Ref
End Class
