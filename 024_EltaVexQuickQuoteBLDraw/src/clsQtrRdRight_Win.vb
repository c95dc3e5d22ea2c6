''' <summary>
''' Resizes a right quarter-round window, as the mirror of the left-hand shape. DXF_Anc_Ref finds
''' the sill, the left jamb and the outer arc, and takes the anchor X values from the arc's own end
''' points. It stores one arc record in a field, which Resize then passes with the two anchors to
''' ResizeAll. The field is replaced on every call, so the anchor step must come first.
''' </summary>
Friend Class clsQtrRdRight_Win
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsQtrRdRight_Win."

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
    ' Only anchors 0 and 1 are filled, and both order lists name just those two.
    Dim wAnchor(0 To 2) As Anchor
    Dim wSort() As Integer
    Dim wOneWLines() As Integer

    ReDim wSort(0 To 1)
    ReDim wOneWLines(0 To 1)

    wSort(0) = 0
    wSort(1) = 1
    wOneWLines(0) = 0
    wOneWLines(1) = 1

    Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)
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
ByRef wAnchor() As Anchor)
    On Error GoTo ErrHandler

    Dim wOuterArcInfoType As OuterArcInfo
    Dim wOuterArc As WW.Cad.Model.Entities.DxfArc = Nothing
    Dim wStartX As Double
    Dim wEndX As Double
    Dim wLL_Horiz As WW.Cad.Model.Entities.DxfLine
    Dim wLL_Vertical As WW.Cad.Model.Entities.DxfLine
    Dim dEntIdx As Integer
    Dim sSource As String

    ' Both sizes take the larger value so the quarter circle keeps equal width and height: 20 by
    ' 26 becomes 26 by 26.
    If DimA >= DimB Then DimB = DimA Else DimA = DimB

    m_vaOuterArcInfo = New List(Of OuterArcInfo)

    wLL_Horiz = Nothing
    wLL_Vertical = Nothing

    Call FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, wLL_Horiz, 0.05, True, True)
    ' wLL_Vertical is the jamb found at llcX, the left edge.
    Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, wLL_Vertical, 0.05, True, True)

    Call FindOutsideArc(wLL_Horiz.Start.X, wLL_Horiz.End.X, wOuterArc, 0.05, dEntIdx, -99999999.99999, 99999999.99999, True, True)

    ' The horizontal span comes from the arc's end points rather than the sill. SwapValueM is
    ' applied to the pair before they become the left and right reference X.
    wStartX = StartArcXEx(wOuterArc, 0)
    wEndX = EndArcXEx(wOuterArc, 0)

    SwapValueM(wStartX, wEndX)

    wAnchor(0).RefX = wStartX
    wAnchor(0).RefY = wLL_Horiz.Start.Y
    wAnchor(0).NewRefX = 0
    wAnchor(0).NewRefY = 0

    wAnchor(1).RefX = wEndX
    wAnchor(1).RefY = wLL_Vertical.End.Y
    wAnchor(1).NewRefX = DimA
    wAnchor(1).NewRefY = DimB

    wOuterArcInfoType.CenterX = wOuterArc.Center.X
    wOuterArcInfoType.CenterY = wOuterArc.Center.Y
    wOuterArcInfoType.NewCenterX = 0
    wOuterArcInfoType.NewCenterY = 0
    wOuterArcInfoType.EntityIndex = dEntIdx
    wOuterArcInfoType.NewRadius = 0
    wOuterArcInfoType.OldRadius = wOuterArc.Radius

    ' The centre (0, 0) is the bottom left corner, so a radius of DimA takes the arc from (DimA,
    ' 0) to (0, DimA), the top of the left jamb. With DimA = 26 the arc ends at (0, 26).
    wOuterArcInfoType.NewRadius = DimA
    wOuterArcInfoType.NewCenterX = 0
    wOuterArcInfoType.NewCenterY = 0
    m_vaOuterArcInfo.Add(wOuterArcInfoType)

    Exit Sub
ErrHandler:
    If Err.Source = "BLDraw" Then
        sSource = "[clsQtrRdRight_Win.DXF_Anc_Ref]"
    Else
        sSource = Err.Source
    End If
    Err.Raise(Err.Number, sSource, Err.Description)

End Sub


End Class
