''' <summary>
''' Resizes a round-top door without side panels. DXF_Anc_Ref builds three anchors and one arc
''' record computed for the new sizes, and Resize passes them to ResizeAll. The anchors are the
''' bottom left corner, a top-right point at the arc peak, and the top of the left jamb. DXF_Anc_Ref
''' rebuilds the arc list field on each call, so it must run before ResizeAll.
''' </summary>
Friend Class clsRDoor1_Win
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsRDoor1_Win."

    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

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
    Dim wAnchor(0 To 2) As Anchor
    Dim wSort() As Integer
    Dim wOneWLines() As Integer

    ReDim wSort(0 To 1)
    ReDim wOneWLines(0 To 2)

    ' Across, the order is bottom left then the right anchor; up, it is bottom, jamb top (anchor
    ' 2), then peak.
    wSort(0) = 0
    wSort(1) = 1
    wOneWLines(0) = 0
    wOneWLines(1) = 2
    wOneWLines(2) = 1

    ' Equal jamb and peak heights would give three points on one line and no circle through them,
    ' so the jambs drop to 85%: 70 and 70 become 59.5 and 70. A zero DimC gets no default here and
    ' is used as given.
    If DimB = DimC Then DimB = DimC * 0.85

    Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)
    Call ResizeAll(wAnchor, wSort, wOneWLines, m_vaOuterArcInfo, True)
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

Private Sub DXF_Anc_Ref _
(llcX As Double, _
llcY As Double, _
urcX As Double, _
urcY As Double, _
DimA As Double, _
DimB As Double, _
DimC As Double, _
ByRef wAnchor() As Anchor)
    On Error GoTo ErrHandler

    Dim wOuterArcInfoType As OuterArcInfo
    Dim wLL_Vertical As WW.Cad.Model.Entities.DxfLine
    Dim wLR_Vertical As WW.Cad.Model.Entities.DxfLine
    Dim wOuterArc As WW.Cad.Model.Entities.DxfArc = Nothing
    Dim dEntIdx As Integer
    Dim wOuterArcR As WW.Cad.Model.Entities.DxfArc = Nothing
    Dim wX1 As Double, wX2 As Double, wY1 As Double, wY2 As Double, wX3 As Double, wY3 As Double
    Dim sSource As String

    m_vaOuterArcInfo = New List(Of OuterArcInfo)

    wLL_Vertical = Nothing
    wLR_Vertical = Nothing

    ' Both jambs are found at the outer left and right edges, and the arc is then searched between
    ' their X values.
    Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, wLL_Vertical, 0.05, True, True)
    Call FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, wLR_Vertical, 0.05, True, True)

    Call FindOutsideArc(wLL_Vertical.Start.X, wLR_Vertical.Start.X, wOuterArc, 0.05, dEntIdx, -99999999.99999, 99999999.99999, True, True)

    wAnchor(0).RefX = wLL_Vertical.Start.X
    wAnchor(0).RefY = wLL_Vertical.Start.Y
    wAnchor(0).NewRefX = 0
    wAnchor(0).NewRefY = 0

    wAnchor(1).RefX = wLR_Vertical.Start.X
    wAnchor(1).RefY = ArcHighPoint(dEntIdx)
    wAnchor(1).NewRefX = DimA
    wAnchor(1).NewRefY = DimC

    ' Anchor 2 shares the left X and maps the old top of the left jamb to DimB, so jamb height and
    ' peak height move separately.
    wAnchor(2).RefX = wAnchor(0).RefX
    wAnchor(2).RefY = wLL_Vertical.End.Y
    wAnchor(2).NewRefX = 0
    wAnchor(2).NewRefY = DimB

    wOuterArcInfoType.CenterX = wOuterArc.Center.X
    wOuterArcInfoType.CenterY = wOuterArc.Center.Y
    wOuterArcInfoType.NewCenterX = 0
    wOuterArcInfoType.NewCenterY = 0
    wOuterArcInfoType.EntityIndex = dEntIdx
    wOuterArcInfoType.NewRadius = 0
    wOuterArcInfoType.OldRadius = wOuterArc.Radius

    wX1 = 0
    wY1 = DimB
    wX2 = DimA * 0.5
    wY2 = DimC
    wX3 = DimA
    wY3 = DimB
    ' With DimA = 30, DimB = 60 and DimC = 70, the rise is 10 over a half chord of 15. The radius
    ' is (225 + 100) / 20 = 16.25 and the centre is (15, 53.75).
    wOuterArcR = ArcFrom3Points(wX3, wY3, wX2, wY2, wX1, wY1)

        wOuterArcInfoType.NewRadius = wOuterArcR.Radius
        wOuterArcInfoType.NewCenterX = wOuterArcR.Center.X
        wOuterArcInfoType.NewCenterY = wOuterArcR.Center.Y
        If wOuterArcR IsNot Nothing Then wOuterArcR.Dispose()
    m_vaOuterArcInfo.Add(wOuterArcInfoType)

    Exit Sub
ErrHandler:
    If Err.Source = "BLDraw" Then
        sSource = "[clsRDoor1_Win.DXF_Anc_Ref]"
    Else
        sSource = Err.Source
    End If
    Err.Raise(Err.Number, sSource, Err.Description)

End Sub

End Class
