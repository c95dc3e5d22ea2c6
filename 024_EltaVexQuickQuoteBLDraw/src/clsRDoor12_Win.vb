''' <summary>
''' Resizes a round-top door that has a side panel of fixed width 16 at each jamb. Resize fills in a
''' peak height and calls DXF_Anc_Ref, which finds the outer jambs and arc and builds six anchors:
''' corners, panel edges, mid-width, the left jamb top, and the arc peak. DXF_Anc_Ref also fills the
''' arc list field with the new circle through the jamb tops and peak. ResizeAll then applies
''' anchors and arc together.
''' </summary>
Friend Class clsRDoor12_Win
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsRDoor12_Win."

    ''' <summary>
    ''' Resize assigns 16 here, ahead of DXF_Anc_Ref, which offsets the panel anchors by this amount
    ''' on both sides.
    ''' </summary>
    Private PANEL_WID As Double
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
    Dim wAnchor(0 To 5) As Anchor
    Dim wSort() As Integer
    Dim wOneWLines() As Integer

    ' Without a peak height, the arc top is placed at 1.15 times the jamb height: DimB = 70 gives
    ' 80.5.
    If DimC = 0 Then DimC = DimB * 1.15
    ' Equal heights would put the three arc points on one line; the jambs drop to DimC * 0.85, as in clsRDoor1_Win.
    If DimB = DimC Then DimB = DimC * 0.85

    ReDim wSort(0 To 2)
    ReDim wOneWLines(0 To 4)

    ' wSort carries the vertical order (bottom, left jamb top, peak) and wOneWLines the horizontal
    ' one. ResizeAll takes the horizontal list second and the vertical list third, so the call
    ' passes the variables swapped to match.
    wSort(0) = 0
    wSort(1) = 5
    wSort(2) = 1
    wOneWLines(0) = 0
    wOneWLines(1) = 2
    wOneWLines(2) = 3
    wOneWLines(3) = 4
    wOneWLines(4) = 1

    PANEL_WID = 16

    Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)
    Call ResizeAll(wAnchor, wOneWLines, wSort, m_vaOuterArcInfo, True)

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
    Dim wX1 As Double, wX2 As Double, wY1 As Double, wY2 As Double, wX3 As Double, wY3 As Double
    Dim dEntIdx As Integer
    Dim wOuterArcR As WW.Cad.Model.Entities.DxfArc = Nothing
    Dim sSource As String

    m_vaOuterArcInfo = New List(Of OuterArcInfo)

    wLL_Vertical = Nothing
    wLR_Vertical = Nothing

    Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, wLL_Vertical, 0.05, True, True)
    Call FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, wLR_Vertical, 0.05, True, True)

    Call FindOutsideArc(wLL_Vertical.Start.X, wLR_Vertical.Start.X, wOuterArc, 0.05, dEntIdx, -99999999.99999, 99999999.99999, True, True)

    wAnchor(0).RefX = wLL_Vertical.Start.X
    wAnchor(0).RefY = wLL_Vertical.Start.Y
    wAnchor(0).NewRefX = 0
    wAnchor(0).NewRefY = 0

    wAnchor(1).RefX = wLR_Vertical.Start.X
    ' The arc's highest point is the old reference height that maps onto DimC.
    wAnchor(1).RefY = ArcHighPoint(dEntIdx)
    wAnchor(1).NewRefX = DimA
    wAnchor(1).NewRefY = DimC

    wAnchor(2).RefX = wAnchor(0).RefX + PANEL_WID
    wAnchor(2).RefY = wAnchor(0).RefY
    wAnchor(2).NewRefX = PANEL_WID
    wAnchor(2).NewRefY = 0

    wAnchor(3).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
    wAnchor(3).RefY = wAnchor(0).RefY
    wAnchor(3).NewRefX = DimA * 0.5
    wAnchor(3).NewRefY = 0

    ' Anchor 4 keeps its distance from the right jamb: with DimA = 40 the targets run 0, 16, 20,
    ' 24 and 40.
    wAnchor(4).RefX = wAnchor(1).RefX - PANEL_WID
    wAnchor(4).RefY = wAnchor(0).RefY
    wAnchor(4).NewRefX = wAnchor(1).NewRefX - PANEL_WID
    wAnchor(4).NewRefY = 0

    wAnchor(5).RefX = wAnchor(0).RefX
    wAnchor(5).RefY = wLL_Vertical.End.Y
    wAnchor(5).NewRefX = 0
    wAnchor(5).NewRefY = DimB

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
    ' With DimA = 40, DimB = 70 and DimC = 80.5, the rise is 10.5 over a half chord of 20. The
    ' radius is (400 + 110.25) / 21 ≈ 24.3 and the centre is about (20, 56.2).
    wOuterArcR = ArcFrom3Points(wX3, wY3, wX2, wY2, wX1, wY1)

        wOuterArcInfoType.NewRadius = wOuterArcR.Radius
        wOuterArcInfoType.NewCenterX = wOuterArcR.Center.X
        wOuterArcInfoType.NewCenterY = wOuterArcR.Center.Y
        ' The radius and centre are copied out before the temporary arc is disposed.
        If wOuterArcR IsNot Nothing Then wOuterArcR.Dispose()
    m_vaOuterArcInfo.Add(wOuterArcInfoType)

    Exit Sub
ErrHandler:
    If Err.Source = "BLDraw" Then
        sSource = "[clsRDoor12_Win.DXF_Anc_Ref]"
    Else
        sSource = Err.Source
    End If
    Err.Raise(Err.Number, sSource, Err.Description)

End Sub
End Class
