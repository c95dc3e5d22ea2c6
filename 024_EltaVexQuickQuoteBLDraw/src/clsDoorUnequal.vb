' Resizes a door drawing made of three or four side-by-side sections whose widths may differ.
' Resize chooses the three- or four-section anchor builder from g_WinType, with an x offset of 18
' or 30 drawing units between each outer line and its nearest joint. Each builder first completes
' any zero widths from the overall width DimA. It then finds the outer vertical lines and sets
' anchors at the corners and joints, and ResizeAll applies them. Errors go through ErrMustStop and
' ErrorIn.
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Classes
Friend Class clsDoorUnequal : Inherits clsBase_Window
  Private Const MOD_NAME As String = "[clsDoorUnequal."
  Public Sub New()
    ' nop
  End Sub

  Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
  End Sub
  Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    On Error GoTo ErrorHandler

    ' These start empty and the chosen builder replaces them ByRef; if g_WinType matches no case
    ' they reach ResizeAll still empty.
    Dim Anc() As Anchor = {}
    Dim VertAnc() As Integer = {}
    Dim HorzAnc() As Integer = {}

    ' DHSD and PSD types get three sections, DHSQ and PSQ four; the 18 or 30 is the drawing offset
    ' from each outer line to the nearest joint.
    Select Case g_WinType
    Case WindowTypes.ewtDHSD_Door
      Call DXF_Anc_Ref_3W(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, DimF, 18, Anc, VertAnc, HorzAnc)
    Case WindowTypes.ewtDHSQ_Door
      Call DXF_Anc_Ref_4W(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, DimF, 18, Anc, VertAnc, HorzAnc)
    Case WindowTypes.ewtPSD_Door
      Call DXF_Anc_Ref_3W(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, DimF, 30, Anc, VertAnc, HorzAnc)
    Case WindowTypes.ewtPSQ_Door
      Call DXF_Anc_Ref_4W(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, DimF, 30, Anc, VertAnc, HorzAnc)
    End Select

    ' The x-ordered list is built in VertAnc and passed as the second argument, ahead of HorzAnc,
    ' which lists only the two corners.
    Call ResizeAll(Anc, VertAnc, HorzAnc, Nothing, True)

    Exit Sub
ErrorHandler:
    ' If ErrMustStop returns True, Resume re-runs the failing statement; otherwise ErrorIn
    ' receives the procedure name and every argument.
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("clsDoorUnequal.clsBase_Window_Resize(llcX,llcY,urcX,urcY,DimA,DimB,DimC,DimD,DimE,DimF,DimV)", New Object() {llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, DimF, DimV}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub 'Resize

  Private Sub DXF_Anc_Ref_3W(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal idDxfPanelWidth As Double, ByRef Anc() As Anchor, ByRef VertAnc() As Integer, ByRef HorzAnc() As Integer)
    On Error GoTo ErrorHandler

    ' Before the anchors are set, zero widths among DimC, DimD and DimE are filled in from DimA.
    Dim linLeft As WW.Cad.Model.Entities.DxfLine
    Dim linRight As WW.Cad.Model.Entities.DxfLine

    'all open
    If DimC = 0 And DimD = 0 And DimE = 0 Then
      ' With DimA 180, each width becomes 60.
      DimC = DimA / 3
      DimD = DimC
      DimE = DimC

      'one or two specified
    ElseIf DimC <> 0 And DimD = 0 And DimE = 0 Then
      ' One width given: the remainder splits between the other two, e.g. DimA 180 and DimC 80
      ' give DimD = DimE = 50.
      DimD = (DimA - DimC) / 2
      DimE = DimD

    ElseIf DimC = 0 And DimD <> 0 And DimE = 0 Then
      DimC = (DimA - DimD) / 2
      DimE = DimC

    ElseIf DimC = 0 And DimD = 0 And DimE <> 0 Then
      DimC = (DimA - DimE) / 2
      DimD = DimC

      'two and they don't add to 180
    ElseIf DimC <> 0 And DimD <> 0 And DimE = 0 Then
      ' Two given: the third takes the remainder, e.g. 180 - 50 - 60 = 70.
      DimE = DimA - DimC - DimD

    ElseIf DimC <> 0 And DimD = 0 And DimE <> 0 Then
      DimD = DimA - DimC - DimE

    ElseIf DimC = 0 And DimD <> 0 And DimE <> 0 Then
      DimC = DimA - DimD - DimE

      'all sizes are 180 or greater
    ElseIf DimA < DimC + DimD + DimE Then
      ' Since DimA is ByVal, the larger sum only moves the right corner's target.
      DimA = DimC + DimD + DimE

      'All sizes are less than 180
    ElseIf DimA > DimC + DimD + DimE Then
      ' The middle width absorbs the gap, e.g. DimA 180, DimC 50, DimE 50 give DimD 80. When the
      ' three sum exactly to DimA, no branch runs.
      DimD = DimA - DimC - DimE

    End If

    ' Anchors: 0 at the left line's start, 1 at the right line's x and end y, 2 and 3 at the two
    ' joints.
    ReDim Anc(3)

    ReDim VertAnc(3)
    VertAnc(0) = 0
    VertAnc(1) = 2
    VertAnc(2) = 3
    VertAnc(3) = 1

    ReDim HorzAnc(1)
    HorzAnc(0) = 0
    HorzAnc(1) = 1

    linLeft = Nothing
    linRight = Nothing
    ' If either line stays Nothing, reading its Start below raises and control moves to
    ' ErrorHandler.
    Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, linLeft, 0.05, True, True)
    Call FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, linRight, 0.05, True, True)

    Anc(0).RefX = linLeft.Start.X
    Anc(0).RefY = linLeft.Start.Y
    Anc(0).NewRefX = 0
    Anc(0).NewRefY = 0

    Anc(1).RefX = linRight.Start.X
    Anc(1).RefY = linRight.End.Y
    Anc(1).NewRefX = DimA
    Anc(1).NewRefY = DimB

    ' The first joint lies idDxfPanelWidth right of the left line and maps to DimC, e.g. left x 0
    ' and width 30 give RefX 30.
    Anc(2).RefX = Anc(0).RefX + idDxfPanelWidth
    Anc(2).RefY = Anc(0).RefY
    Anc(2).NewRefX = DimC
    Anc(2).NewRefY = 0

    ' The second joint lies idDxfPanelWidth left of the right line and maps to DimA - DimE, e.g.
    ' 180 - 50 = 130.
    Anc(3).RefX = Anc(1).RefX - idDxfPanelWidth
    Anc(3).RefY = Anc(0).RefY
    Anc(3).NewRefX = DimA - DimE
    Anc(3).NewRefY = 0

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("clsDoorUnequal.DXF_Anc_Ref_3W(llcX,llcY,urcX,urcY,DimA,DimB,DimC,DimD,DimE,DimF,VertAnc,HorzAnc)", New Object() {llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, DimF, VertAnc, HorzAnc}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub 'DXF_Anc_Ref_3W

  Private Sub DXF_Anc_Ref_4W(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal idDxfPanelWidth As Double, ByRef Anc() As Anchor, ByRef VertAnc() As Integer, ByRef HorzAnc() As Integer)
    On Error GoTo ErrorHandler

    Dim linLeft As WW.Cad.Model.Entities.DxfLine
    Dim linRight As WW.Cad.Model.Entities.DxfLine

    ' Zero widths are completed toward DimC + DimD + DimE + DimF = DimA; with none given, each is
    ' a quarter, 45 for 180.
    If DimC = 0 And DimD = 0 And DimE = 0 And DimF = 0 Then
      DimC = DimA / 4
      DimD = DimC
      DimE = DimC
      DimF = DimC

      'if one is specified
    ElseIf DimC <> 0 And DimD = 0 And DimE = 0 And DimF = 0 Then
      ' One given: the rest splits three ways, e.g. 180 with DimC 60 gives 40 each.
      DimD = (DimA - DimC) / 3
      DimE = DimD
      DimF = DimD

    ElseIf DimC = 0 And DimD <> 0 And DimE = 0 And DimF = 0 Then
      DimC = (DimA - DimD) / 3
      DimE = DimC
      DimF = DimC

    ElseIf DimC = 0 And DimD = 0 And DimE <> 0 And DimF = 0 Then
      DimC = (DimA - DimE) / 3
      DimD = DimC
      DimF = DimC

    ElseIf DimC = 0 And DimD = 0 And DimE = 0 And DimF <> 0 Then
      DimC = (DimA - DimF) / 3
      DimD = DimC
      DimE = DimC

      'if two are specified
    ElseIf DimC <> 0 And DimD <> 0 And DimE = 0 And DimF = 0 Then
      ' Two given: the remainder splits between the other two, e.g. 180 with DimC 60 and DimD 40
      ' gives DimE = DimF = 40.
      DimE = (DimA - DimC - DimD) / 2
      DimF = DimE

    ElseIf DimC <> 0 And DimD = 0 And DimE <> 0 And DimF = 0 Then
      DimD = (DimA - DimC - DimE) / 2
      DimF = DimD

    ElseIf DimC <> 0 And DimD = 0 And DimE = 0 And DimF <> 0 Then
      DimD = (DimA - DimC - DimF) / 2
      DimE = DimD

    ElseIf DimC = 0 And DimD <> 0 And DimE <> 0 And DimF = 0 Then
      DimC = (DimA - DimD - DimE) / 2
      DimF = DimC

    ElseIf DimC = 0 And DimD <> 0 And DimE = 0 And DimF <> 0 Then
      DimC = (DimA - DimD - DimF) / 2
      DimE = DimC

    ElseIf DimC = 0 And DimD = 0 And DimE <> 0 And DimF <> 0 Then
      DimC = (DimA - DimE - DimF) / 2
      DimD = DimC

      'If three were specified and don't add exactly to 180
    ElseIf DimC = 0 And DimD <> 0 And DimE <> 0 And DimF <> 0 Then
      ' Three given: the missing width takes the remainder.
      DimC = DimA - DimD - DimE - DimF

    ElseIf DimC <> 0 And DimD = 0 And DimE <> 0 And DimF <> 0 Then
      DimD = DimA - DimC - DimE - DimF

    ElseIf DimC <> 0 And DimD <> 0 And DimE = 0 And DimF <> 0 Then
      DimE = DimA - DimC - DimD - DimF

    ElseIf DimC <> 0 And DimD <> 0 And DimE <> 0 And DimF = 0 Then
      DimF = DimA - DimC - DimD - DimE

      'All sizes are 180 or greater
    ElseIf DimA < DimC + DimD + DimE + DimF Then
      DimA = DimC + DimD + DimE + DimF

      'All sizes are less than 180 ... (split in the middle)
    ElseIf DimA > DimC + DimD + DimE + DimF Then
      ' The given DimD and DimE are replaced by equal halves of what DimC and DimF leave, e.g.
      ' 180, 40 and 40 give 50 each.
      DimD = (DimA - DimC - DimF) / 2
      DimE = DimD

    End If

    ReDim Anc(4)

    ' x order: left line, first joint, midpoint, last joint, right line.
    ReDim VertAnc(4)
    VertAnc(0) = 0
    VertAnc(1) = 2
    VertAnc(2) = 3
    VertAnc(3) = 4
    VertAnc(4) = 1

    ReDim HorzAnc(1)
    HorzAnc(0) = 0
    HorzAnc(1) = 1

    linLeft = Nothing
    linRight = Nothing
    Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, linLeft, 0.05, True, True)
    Call FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, linRight, 0.05, True, True)

    Anc(0).RefX = linLeft.Start.X
    Anc(0).RefY = linLeft.Start.Y
    Anc(0).NewRefX = 0
    Anc(0).NewRefY = 0

    Anc(1).RefX = linRight.Start.X
    Anc(1).RefY = linRight.End.Y
    Anc(1).NewRefX = DimA
    Anc(1).NewRefY = DimB

    Anc(2).RefX = Anc(0).RefX + idDxfPanelWidth
    Anc(2).RefY = Anc(0).RefY
    Anc(2).NewRefX = DimC
    Anc(2).NewRefY = 0

    ' The middle joint is the drawing's horizontal midpoint rather than an offset, mapped to DimC
    ' + DimD, e.g. 60 + 40 = 100.
    Anc(3).RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) / 2
    Anc(3).RefY = Anc(0).RefY
    Anc(3).NewRefX = DimC + DimD
    Anc(3).NewRefY = 0

    ' Mirrors anchor 2 from the right, mapped to DimA - DimF.
    Anc(4).RefX = Anc(1).RefX - idDxfPanelWidth
    Anc(4).RefY = Anc(0).RefY
    Anc(4).NewRefX = DimA - DimF
    Anc(4).NewRefY = 0

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("clsDoorUnequal.DXF_Anc_Ref_4W(llcX,llcY,urcX,urcY,DimA,DimB,DimC,DimD,DimE,DimF,VertAnc,HorzAnc)", New Object() {llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, DimF, VertAnc, HorzAnc}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub 'DXF_Anc_Ref_4W

End Class '[clsDoorUnequal]
