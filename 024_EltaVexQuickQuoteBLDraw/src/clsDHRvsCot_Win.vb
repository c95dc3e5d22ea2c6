' Resizes a window drawing through ResizeAll using six anchors: four at the lower y with x at the
' left, one third, one half and two thirds of the width, one at the upper right corner, and one on
' the left edge at 40% of the height. Resize defaults DimC and builds the index lists, DXF_Anc_Ref
' fills the anchors from the window extents, and DrawCasement is empty.
Imports EltaVex.QuickQuote.Classes
Imports EltaVex.QuickQuote.Interfaces


Friend Class clsDHRvsCot_Win : Inherits clsBase_Window

  Private Const MOD_NAME As String = "[clsDHRvsCot_Win."
  Public Sub New()
  End Sub
  Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
    Dim Anc(5) As Anchor
    ' Bottom-to-top order: anchor 0, anchor 5 at 40% of height, anchor 1.
    Dim VertAnc() As Integer = {0, 5, 1}
    Dim HorzAnc() As Integer = {0, 2, 3, 4, 1}

    ' Without a DimC, anchor 5's target is 33% of DimB; DimB 60 gives 19.8.
    If DimC = 0 Then
      DimC = DimB * 0.33
    End If

    Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, Anc)
    Call ResizeAll(Anc, HorzAnc, VertAnc, Nothing, True)
  End Sub
  Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
  End Sub

  Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor)
    Const PROC_NAME As String = MOD_NAME & "DXF_Anc_Ref]"
    Dim sSource As String
    On Error GoTo ErrorHandler

    Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

    wAnchor(0).RefX = llcX
    wAnchor(0).RefY = llcY
    wAnchor(0).NewRefX = 0
    wAnchor(0).NewRefY = 0

    wAnchor(1).RefX = urcX
    wAnchor(1).RefY = urcY
    wAnchor(1).NewRefX = DimA
    wAnchor(1).NewRefY = DimB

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
    ' Anchor 5 keeps the left x and sits 40% of the way up, e.g. drawing y from 0 to 50 gives RefY
    ' 20, which is moved to DimC.
    wAnchor(5).RefY = wAnchor(0).RefY + ((wAnchor(1).RefY - wAnchor(0).RefY) * 0.4)
    wAnchor(5).NewRefX = 0
    wAnchor(5).NewRefY = DimC

    Exit Sub

ErrorHandler:
    ' A BLDraw error is relabelled with this procedure's name; any other source passes through
    ' unchanged on the re-raise.
    If Err.Source = "BLDraw" Then
      sSource = PROC_NAME
    Else
      sSource = Err.Source
    End If
    Err.Raise(Err.Number, sSource, Err.Description)
  End Sub 'DXF_Anc_Ref

End Class
