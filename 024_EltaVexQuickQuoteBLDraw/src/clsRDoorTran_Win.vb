' Resizes a drawing of outer left and right lines joined by an outer arc to width DimA, side
' height DimB and top height DimC. Resize supplies a default DimC, DXF_Anc_Ref fills three anchors
' and a single-entry m_vaOuterArcInfo from the located lines and arc, and ResizeAll then applies
' both, so the builder must run first.
Option Compare Binary
Option Explicit On
Option Strict On

Imports WW.Cad.Model.Entities
Imports WW.Math

Friend Class clsRDoorTran_Win
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsRDoorTran_Win."

    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        ' A zero DimC defaults to 15% above the sides, for example DimB = 40 gives 46.
        If DimC = 0 Then DimC = DimB * 1.15

        Dim wAnchor(2) As Anchor
        Dim HorzAnc As Integer()
        Dim VertAnc As Integer()

        ' The horizontal order lists anchors by new X (0, DimA) and the vertical order by new Y
        ' (0, DimB, DimC).
        HorzAnc = {0, 1}
        VertAnc = {0, 2, 1}
        ' The anchor array is passed ByVal, but only its reference is copied, so the element
        ' writes made in DXF_Anc_Ref show up here.
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)
        ResizeAll(wAnchor, HorzAnc, VertAnc, m_vaOuterArcInfo, True)
    End Sub


    Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor As Anchor())
        On Error GoTo ErrHandler

        Dim iArc As Integer

        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        Dim pOuterArcs As DxfArc = Nothing
        Dim pLeftLine As DxfLine = Nothing
        Dim pRightLine As DxfLine = Nothing

        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, pLeftLine, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, pRightLine, 0.05, True, True)
        FindOutsideArc(pLeftLine.Start.X, pRightLine.Start.X, pOuterArcs, 0.05, iArc, -99999999.99999, 99999999.99999, True, True)

        wAnchor(0).RefX = pLeftLine.Start.X
        wAnchor(0).RefY = pLeftLine.Start.Y
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0
        wAnchor(1).RefX = pRightLine.Start.X
        ' Uses the arc's highest Y, so the top of the arc maps to DimC.
        wAnchor(1).RefY = modMathUtils.ArcHighPoint(iArc)
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC
        wAnchor(2).RefX = wAnchor(0).RefX
        wAnchor(2).RefY = pLeftLine.End.Y
        wAnchor(2).NewRefX = 0
        wAnchor(2).NewRefY = DimB

        Dim curArc As OuterArcInfo = New OuterArcInfo()
        curArc.CenterX = pOuterArcs.Center.X
        curArc.CenterY = pOuterArcs.Center.Y
        curArc.NewCenterX = 0
        curArc.NewCenterY = 0
        curArc.EntityIndex = iArc
        curArc.NewRadius = 0
        curArc.OldRadius = pOuterArcs.Radius

        ' The three points are symmetric about DimA/2, so the fitted centre lies on that line. For
        ' example, DimA = 60, DimB = 40 and DimC = 50 gives centre (30, 0) and radius 50.
        Dim sx As Double = 0
        Dim sy As Double = DimB
        Dim ex As Double = DimA * 0.5
        Dim ey As Double = DimC
        Dim tcx As Double = DimA
        Dim tcy As Double = DimB

        ' Using disposes the temporary arc once its centre and radius have been copied.
        Using newArc As DxfArc = ArcFrom3Points(tcx, tcy, ex, ey, sx, sy)
            curArc.NewRadius = newArc.Radius
            curArc.NewCenterX = newArc.Center.X
            curArc.NewCenterY = newArc.Center.Y
        End Using

        m_vaOuterArcInfo.Add(curArc)

        Exit Sub
ErrHandler:
        ' Rethrows with the original number and description, replacing a Source of "BLDraw" with
        ' this procedure's tag.
        Dim sMsg As String = Err.Source
        If sMsg = "BLDraw" Then sMsg = "[clsRDoorTran_Win.DXF_Anc_Ref]"
        Err.Raise(Err.Number, sMsg, Err.Description)
    End Sub

End Class
