Friend Class clsDHSec_Win : Inherits clsBase_Window
  Private Const MOD_NAME As String = "[clsDHSec_Win."
  Private m_vaOuterArcInfo As List(Of OuterArcInfo)

  Public Sub New()
  End Sub

  Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
    Dim Anc(3) As Anchor
    Dim HorzAnc() As Integer = {0, 1}
    ' Vertical order is bottom, half of the full stored height, top of the left side line, then
    ' the arc's high point.
    Dim VertAnc() As Integer = {0, 2, 3, 1}

    'DimB is the desired distance between the high point of the DH and the sill(low point)
    'DimC is the desired distance between the high point of the DH and the head(high point)
    'If dimC = 0 the sash is drawn with same radius arc for the bottom rail and the top bead
    If DimC = 0 Then
      ' With DimA 36 and DimB 60 this gives DimC 42. After the swap DimB is 42 and DimC is 60, so
      ' the arc rises DimA/2 above the sides.
      DimC = DimB - (DimA / 2)
      SwapValueM(DimB, DimC)
    End If

    ' If DimC is not above DimB, the head takes DimB and the sides drop by DimA/2. DimA 36, DimB
    ' 60, DimC 50 becomes DimB 42, DimC 60. With DimA 0 the two end up equal.
    If DimB >= DimC Then
      DimC = DimB
      DimB = DimC - (DimA / 2)
    End If

    Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, Anc)
    Call ResizeAll(Anc, HorzAnc, VertAnc, m_vaOuterArcInfo, True)
  End Sub

  Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
    'Do nothing
  End Sub

  Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor)
    Const PROC_NAME As String = MOD_NAME & "DXF_Anc_Ref]"
    Dim iArcFound As Integer
    On Error GoTo ErrorHandler

    Dim arcMain As WW.Cad.Model.Entities.DxfArc = Nothing
    Dim linMAin_Left As WW.Cad.Model.Entities.DxfLine = Nothing
    Dim linMain_Right As WW.Cad.Model.Entities.DxfLine = Nothing

    Dim CurrArcInfo As OuterArcInfo
    Dim x1 As Double
    Dim y1 As Double
    Dim x2 As Double
    Dim y2 As Double
    Dim x3 As Double
    Dim y3 As Double
    Dim sSource As String

    ' The list is rebuilt on each call, so ResizeAll only gets this call's arc.
    m_vaOuterArcInfo = New List(Of OuterArcInfo)

    ' Both lines and arcMain are read below. If one is Nothing, the member access fails and the
    ' error handler raises it again.
    Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, linMAin_Left, 0.05, True, True)
    Call FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, linMain_Right, 0.05, True, True)

    Call FindOutsideArc(linMAin_Left.Start.X, linMain_Right.Start.X, arcMain, 0.05, iArcFound, -99999999.99999, 99999999.99999, True, True)

    wAnchor(0).RefX = linMAin_Left.Start.X
    wAnchor(0).RefY = linMAin_Left.Start.Y
    wAnchor(0).NewRefX = 0
    wAnchor(0).NewRefY = 0

    wAnchor(1).RefX = linMain_Right.Start.X
    ' The right anchor's height is the arc's high point, which maps to DimC, the head height.
    wAnchor(1).RefY = ArcHighPoint(iArcFound)
    wAnchor(1).NewRefX = DimA
    wAnchor(1).NewRefY = DimC

    'vert position of rail top locked so pulling top rail doesn't move it
    'this had a downstream affect on customer finger ute for stiles welded at rail
    wAnchor(2).RefX = wAnchor(0).RefX
    wAnchor(2).RefY = wAnchor(0).RefY + ((wAnchor(1).RefY - wAnchor(0).RefY) * 0.5)
    wAnchor(2).NewRefX = 0
    wAnchor(2).NewRefY = DimC * 0.5

    wAnchor(3).RefX = wAnchor(0).RefX
    ' The top of the left side line maps to DimB, the new side height.
    wAnchor(3).RefY = linMAin_Left.End.Y
    wAnchor(3).NewRefX = 0
    wAnchor(3).NewRefY = DimB

    CurrArcInfo = New OuterArcInfo

    CurrArcInfo.CenterX = arcMain.Center.X
    CurrArcInfo.CenterY = arcMain.Center.Y
    CurrArcInfo.NewCenterX = 0
    CurrArcInfo.NewCenterY = 0
    CurrArcInfo.EntityIndex = iArcFound
    CurrArcInfo.NewRadius = 0 'updated inside below
    CurrArcInfo.OldRadius = arcMain.Radius

    ' The new arc passes through both side tops and the apex. DimA 36, DimB 42, DimC 50 gives a
    ' rise of 8, radius 24.25 and centre (18, 25.75).
    x3 = 0
    y3 = DimB
    x2 = DimA * 0.5
    y2 = DimC
    x1 = DimA
    y1 = DimB

    Using arcTemp As WW.Cad.Model.Entities.DxfArc = ArcFrom3Points(x1, y1, x2, y2, x3, y3)
      CurrArcInfo.NewRadius = arcTemp.Radius
      CurrArcInfo.NewCenterX = arcTemp.Center.X
      CurrArcInfo.NewCenterY = arcTemp.Center.Y
    End Using

    m_vaOuterArcInfo.Add(CurrArcInfo)

    Exit Sub

ErrorHandler:
    If Err.Source = "BLDraw" Then
      sSource = PROC_NAME
    Else
      sSource = Err.Source
    End If
    Err.Raise(Err.Number, sSource, Err.Description)
  End Sub 'DXF_Anc_Ref

End Class
