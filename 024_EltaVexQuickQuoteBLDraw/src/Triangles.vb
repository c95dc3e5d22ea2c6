' Resizes and outlines the two inverted right-triangle window types chosen by g_WinType. Resize
' forwards to one of two private routines. Each reads the current extents with
' GetCurrentWindowDimensions and maps them to 0 and to DimA and DimB through just two anchors,
' with no intermediate point. ResizeAll then receives two identical two-entry index lists.
' BuildDlo is shared and separate: it replaces g_aDLOArray with a single entry built from
' horizontal, vertical and offset line arrays after handing each array to its sort routine.
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Friend Class Triangles
  Inherits clsBase_Window

  Public Overrides Sub DrawCasement(ByVal trim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

  End Sub

  Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
    On Error GoTo ErrHandler
    ' Any other window type matches no case and nothing is resized.
    Select Case g_WinType
      Case WindowTypes.wtInvertedRightTriangle_Left : ResizeInvertedRightTriangle_Left(DimA, DimB, DimC, DimD, DimE, DimF)
      Case WindowTypes.wtInvertedRightTriangle_Right : ResizeInvertedRightTriangle_Right(DimA, DimB, DimC, DimD, DimE, DimF)
    End Select
    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop Then Resume
    HuntERR31.ErrorIn("Triangles.Resize(llcX,llcY,urcX,urcY,DimA,DimB,DimC,DimD,DimE,DimF,DimV)", New Object() {llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, DimF, DimV}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Private Sub ResizeInvertedRightTriangle_Left(DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double)
    On Error GoTo ErrHandler
    Dim aV() As Integer
    Dim aH() As Integer
    Dim OldT As Double = 0
    Dim OldL As Double = 0
    Dim OldR As Double = 0
    Dim OldB As Double = 0
    Dim arrAnchor(1) As Anchor    'Declare our anchor points

    ReDim aV(1)    'Declare which points to 'move' (0 and 1) and which are 'resizable' (at this point, all are)
    aV(0) = 0
    aV(1) = 1
    ReDim aH(1)
    aH(0) = 0
    aH(1) = 1

    Call GetCurrentWindowDimensions(OldT, OldB, OldL, OldR)    'Gets the current window dimensions

    With arrAnchor(0)    'Fill array with old dimensions
      .RefX = OldT
      .RefY = OldB
      .NewRefX = 0
      .NewRefY = 0
    End With

    ' With only these two anchors, ResizeAll gets no third reference point, unlike the sidelite
    ' and trapezoid routines.
    With arrAnchor(1)
      .RefX = OldL
      .RefY = OldR
      .NewRefX = DimA
      .NewRefY = DimB
    End With

    Call ResizeAll(arrAnchor, aH, aV)
    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop Then Resume
    HuntERR31.ErrorIn("Triangles.ResizeInvertedRightTriangle_Left(DimA,DimB,DimC,DimD,DimE,DimF)", New Object() {DimA, DimB, DimC, DimD, DimE, DimF}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' The anchor setup matches the left variant line for line; the two triangle types differ only in
  ''' how BuildDlo assigns the sides.
  ''' </summary>
  Private Sub ResizeInvertedRightTriangle_Right(DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double)
    On Error GoTo ErrHandler
    Dim aV() As Integer
    Dim aH() As Integer
    Dim OldT As Double = 0
    Dim OldL As Double = 0
    Dim OldR As Double = 0
    Dim OldB As Double = 0
    Dim arrAnchor(1) As Anchor    'Declare our anchor points

    ReDim aV(1)    'Declare which points to 'move' (0 and 1) and which are 'resizable' (at this point, all are)
    aV(0) = 0
    aV(1) = 1
    ReDim aH(1)
    aH(0) = 0
    aH(1) = 1

    Call GetCurrentWindowDimensions(OldT, OldB, OldL, OldR)    'Gets the current window dimensions

    With arrAnchor(0)    'Fill array with old dimensions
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

    Call ResizeAll(arrAnchor, aH, aV)
    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop Then Resume
    HuntERR31.ErrorIn("Triangles.ResizeInvertedRightTriangle_Right(DimA,DimB,DimC,DimD,DimE,DimF)", New Object() {DimA, DimB, DimC, DimD, DimE, DimF}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub
  ''' <summary>
  ''' horz, vert and offset each need at least one element, since index 0 of each is read; a shorter
  ''' array raises an error that reaches the handler.
  ''' </summary>
  Public Shared Sub BuildDlo(ByVal horz() As Integer, ByVal vert() As Integer, ByVal offset() As Integer)
    On Error GoTo ErrHandler
    SortHorzDLOLines(horz)
    SortVertDLOLines(vert)
    SortAngleDLOLines(offset)
    ' ReDim without Preserve discards any earlier entries and leaves one slot, which gets a new
    ' DLOEntities.
    ReDim g_aDLOArray(0)
    g_aDLOArray(0) = New DLOEntities

    With g_aDLOArray(0)
      Select Case g_WinType
        ' The offset line is the Right side and the vertical line the Left; neither case assigns
        ' Bottom or ArcFlag.
        Case WindowTypes.wtInvertedRightTriangle_Left
          .Top = horz(0)
          .Left = vert(0)
          .Right = offset(0)
          .AngleFlag = True

        ' This mirrors the left type: the offset line becomes Left and the vertical line Right.
        Case WindowTypes.wtInvertedRightTriangle_Right
          .Left = offset(0)
          .Right = vert(0)
          .Top = horz(0)
          .AngleFlag = True

        ' Other types keep the new entry with its default field values.
        Case Else
      End Select
    End With
    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop Then Resume
    HuntERR31.ErrorIn("Triangles.BuildDlo(horz,vert,offset)", New Object() {horz, vert, offset}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub
End Class
