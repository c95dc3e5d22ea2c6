''' <summary>
''' Recomputes the window's geometry for new dimensions. Resize passes DimA to DimF on to
''' ResizeSideliteWithPetDoor. That routine pairs the current extents from
''' GetCurrentWindowDimensions with target values in three anchors and hands them to ResizeAll.
''' Errors in either routine go to HuntERR31 together with the call's argument values.
''' </summary>
Friend Class SideliteWithPetDoor
  Inherits clsBase_Window

  Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

  End Sub

  Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
    On Error GoTo ErrHandler
   ResizeSideliteWithPetDoor(DimA, DimB, DimC, DimD, DimE, DimF)

    Exit Sub
ErrHandler:
    ' When HuntERR31.ErrMustStop is true, Resume runs the failing statement again; otherwise the
    ' failure goes to ErrorIn with the method name and every argument value.
    If HuntERR31.ErrMustStop Then Resume
    HuntERR31.ErrorIn("SideliteWithPetDoor.Resize(llcX,llcY,urcX,urcY,DimA,DimB,DimC,DimD,DimE,DimF,DimV)", New Object() {llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, DimF, DimV}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Private Sub ResizeSideliteWithPetDoor(DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double)
    On Error GoTo ErrHandler
    ' A zero DimC defaults to a quarter of DimB, so DimB 40 gives DimC 10, matching the quarter
    ' fraction used for anchor 2 below.
    If DimC = 0 Then DimC = DimB * 0.25

    Dim arrAnchor(2) As modBLDGlobals.Anchor
    Dim aH() As Integer = {0, 1}
    Dim aV() As Integer = {0, 2, 1}

    Dim OldT As Double, OldB As Double, OldL As Double, OldR As Double
    GetCurrentWindowDimensions(OldT, OldB, OldL, OldR)

    With arrAnchor(0)
      .RefX = OldT
      .RefY = OldB
      .NewRefX = 0
      .NewRefY = 0
    End With

    With arrAnchor(1)
      .RefX = OldL
      .RefY = OldR
      .NewRefX = DimA
      .NewRefY = DimB
    End With

    With arrAnchor(2)
      .RefX = OldT
      ' Anchor 2 takes the point a quarter of the way from OldB to OldR; with OldB 0 and OldR 80
      ' that is 20, and ResizeAll is given DimC as its new value.
      .RefY = OldB + (OldR - OldB) * 0.25
      .NewRefX = 0
      .NewRefY = DimC
    End With

    ResizeAll(arrAnchor, aH, aV)
    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop Then Resume
    HuntERR31.ErrorIn("SideliteWithPetDoor.ResizeSideliteWithPetDoor(DimA,DimB,DimC,DimD,DimE,DimF)", New Object() {DimA, DimB, DimC, DimD, DimE, DimF}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub
End Class
