' Resizes and outlines four trapezoid window shapes, plus their _ADSLMeeting variants, chosen by
' the global g_WinType. Resize picks one of four private routines. Each routine reads the current
' extents with GetCurrentWindowDimensions and fills three anchors: anchor 0 targets 0, anchor 1
' targets DimA and DimB, and anchor 2 is an intermediate point whose target comes from DimC. It
' then passes the anchors and two index lists to ResizeAll. BuildDlo is shared and separate: it
' rebuilds g_aDLOArray as one entry from horizontal, vertical and offset line arrays, also chosen
' by g_WinType, so g_WinType must be set before either is called.
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Friend Class Trapezoids
  Inherits clsBase_Window

  Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

  End Sub

  Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
    On Error GoTo ErrHandler
    ' Any g_WinType not listed matches no case and leaves the window unchanged; each _ADSLMeeting
    ' type shares the plain sideways routine.
    Select Case g_WinType
      Case WindowTypes.wtInvertedTrapezoidLeft : ResizeInvertedTrapezoidLeft(DimA, DimB, DimC, DimD, DimE, DimF)
      Case WindowTypes.wtInvertedTrapezoidRight : ResizeInvertedTrapezoidRight(DimA, DimB, DimC, DimD, DimE, DimF)
      Case WindowTypes.wtSidewaysTrapezoidLeft, WindowTypes.wtSidewaysTrapezoidLeft_ADSLMeeting : ResizeSidewaysTrapezoidLeft(DimA, DimB, DimC, DimD, DimE, DimF)
      Case WindowTypes.wtSidewaysTrapezoidRight, WindowTypes.wtSidewaysTrapezoidRight_ADSLMeeting : ResizeSidewaysTrapezoidRight(DimA, DimB, DimC, DimD, DimE, DimF)
    End Select
    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop Then Resume
    HuntERR31.ErrorIn("Trapezoids.Resize(llcX,llcY,urcX,urcY,DimA,DimB,DimC,DimD,DimE,DimF,DimV)", New Object() {llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, DimF, DimV}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Private Sub ResizeInvertedTrapezoidLeft(DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double)
    On Error GoTo ErrHandler
    ' A zero DimC defaults to three quarters of DimB, so DimB 40 gives DimC 30; DimC then serves
    ' as the divisor in the ratio test below.
    If DimC = 0 Then DimC = DimB * 0.75

    Dim arrAnchor(2) As modBLDGlobals.Anchor
    Dim aH() As Integer = {0, 1}
    ' aV includes anchor 2 between anchors 0 and 1, while aH holds only the outer anchors, so the
    ' intermediate point reaches ResizeAll only in the vertical list.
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
      ' DimB/DimC below 1.3 picks the point 26% along the old OldB-to-OldR span, otherwise the
      ' midpoint. DimB 40 with DimC 30 gives 1.33 and the midpoint; DimC 35 gives 1.14 and 26%. If
      ' both are zero, the Double division yields NaN, the test is false and the midpoint is used.
      If DimB / DimC < 1.3 Then
        .RefY = OldB + (OldR - OldB) * 0.26
      Else
        .RefY = OldB + (OldR - OldB) * 0.5
      End If
      .NewRefX = 0
      ' The chosen point moves to DimB minus DimC, e.g. 40 - 30 = 10.
      .NewRefY = DimB - DimC
    End With

    ResizeAll(arrAnchor, aH, aV)
    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop Then Resume
    HuntERR31.ErrorIn("Trapezoids.ResizeInvertedTrapezoidLeft(DimA,DimB,DimC,DimD,DimE,DimF)", New Object() {DimA, DimB, DimC, DimD, DimE, DimF}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Private Sub ResizeInvertedTrapezoidRight(DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double)
    On Error GoTo ErrHandler
    If DimC = 0 Then DimC = DimB * 0.75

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
      ' Identical to the left variant except that the intermediate anchor's RefX is OldL rather
      ' than OldT.
      .RefX = OldL
      If DimB / DimC < 1.3 Then
        .RefY = OldB + (OldR - OldB) * 0.26
      Else
        .RefY = OldB + (OldR - OldB) * 0.5
      End If
      .NewRefX = 0
      .NewRefY = DimB - DimC
    End With

    ResizeAll(arrAnchor, aH, aV)
    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop Then Resume
    HuntERR31.ErrorIn("Trapezoids.ResizeInvertedTrapezoidRight(DimA,DimB,DimC,DimD,DimE,DimF)", New Object() {DimA, DimB, DimC, DimD, DimE, DimF}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Private Sub ResizeSidewaysTrapezoidLeft(DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double)
    On Error GoTo ErrHandler
    If DimC = 0 Then DimC = DimA * 0.75

    Dim arrAnchor(2) As modBLDGlobals.Anchor
    ' The sideways shapes swap the lists: aH carries anchor 2 between 0 and 1, and aV holds only
    ' the outer anchors.
    Dim aH() As Integer = {0, 2, 1}
    Dim aV() As Integer = {0, 1}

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
      ' A zero DimC defaulted to three quarters of DimA above. The point 26% of the way from OldT
      ' to OldL moves to DimA minus DimC, so DimA 40 with DimC 30 lands at 10.
      .RefX = OldT + (OldL - OldT) * 0.26
      .RefY = OldR
      .NewRefX = DimA - DimC
      .NewRefY = DimB
    End With

    ResizeAll(arrAnchor, aH, aV)
    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop Then Resume
    HuntERR31.ErrorIn("Trapezoids.ResizeSidewaysTrapezoidLeft(DimA,DimB,DimC,DimD,DimE,DimF)", New Object() {DimA, DimB, DimC, DimD, DimE, DimF}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Private Sub ResizeSidewaysTrapezoidRight(DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double)
    On Error GoTo ErrHandler
    If DimC = 0 Then DimC = DimA * 0.75

    Dim arrAnchor(2) As modBLDGlobals.Anchor
    Dim aH() As Integer = {0, 2, 1}
    Dim aV() As Integer = {0, 1}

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
      ' This mirrors the left variant: the 74% point moves to DimC itself, so DimA 40 with DimC 30
      ' lands at 30, 10 short of DimA.
      .RefX = OldT + (OldL - OldT) * 0.74
      .RefY = OldR
      .NewRefX = DimC
      .NewRefY = DimB
    End With

    ResizeAll(arrAnchor, aH, aV)
    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop Then Resume
    HuntERR31.ErrorIn("Trapezoids.ResizeSidewaysTrapezoidRight(DimA,DimB,DimC,DimD,DimE,DimF)", New Object() {DimA, DimB, DimC, DimD, DimE, DimF}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub
  ''' <summary>
  ''' Index 0 of every array is read, plus vaHorz(1) for the sideways types and vaVert(1) for the
  ''' inverted types. A shorter array raises an error that goes to the handler. Arrays are
  ''' references, so whatever the sort routines do to vaHorz and vaVert is visible to the caller;
  ''' vaOffset goes to no sort routine here.
  ''' </summary>
  Public Shared Sub BuildDlo(ByVal vaHorz() As Integer, ByVal vaVert() As Integer, ByVal vaOffset() As Integer)
    On Error GoTo ErrHandler

    SortHorzDLOLines(vaHorz)
    SortVertDLOLines(vaVert)
    ' ReDim without Preserve drops every earlier entry and leaves one empty slot, which is then
    ' filled with a new DLOEntities.
    ReDim g_aDLOArray(0)
    g_aDLOArray(0) = New DLOEntities

    With g_aDLOArray(0)
      Select Case g_WinType
        ' In the inverted types the offset line is Bottom and two vertical lines are the sides;
        ' the right variant swaps which of vaVert(0) and vaVert(1) becomes Left.
        Case WindowTypes.wtInvertedTrapezoidLeft
          .Top = vaHorz(0)
          .Bottom = vaOffset(0)
          .Left = vaVert(0)
          .Right = vaVert(1)
          .ArcFlag = False
          .AngleFlag = True

        Case WindowTypes.wtInvertedTrapezoidRight
          .Top = vaHorz(0)
          .Bottom = vaOffset(0)
          .Left = vaVert(1)
          .Right = vaVert(0)
          .ArcFlag = False
          .AngleFlag = True

        ' The sideways types use both horizontal lines, and the offset line takes the Left side
        ' here and the Right side in the next case.
        Case WindowTypes.wtSidewaysTrapezoidLeft, WindowTypes.wtSidewaysTrapezoidLeft_ADSLMeeting
          .Top = vaHorz(0)
          .Bottom = vaHorz(1)
          .Left = vaOffset(0)
          .Right = vaVert(0)
          .ArcFlag = False
          .AngleFlag = True

        Case WindowTypes.wtSidewaysTrapezoidRight, WindowTypes.wtSidewaysTrapezoidRight_ADSLMeeting
          .Top = vaHorz(0)
          .Bottom = vaHorz(1)
          .Left = vaVert(0)
          .Right = vaOffset(0)
          .ArcFlag = False
          .AngleFlag = True

        ' Other types keep the new entry with the default values DLOEntities gives its fields.
        Case Else
      End Select
    End With
    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop Then Resume
    HuntERR31.ErrorIn("Trapezoids.BuildDlo(vaHorz,vaVert,vaOffset)", New Object() {vaHorz, vaVert, vaOffset}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub
End Class
