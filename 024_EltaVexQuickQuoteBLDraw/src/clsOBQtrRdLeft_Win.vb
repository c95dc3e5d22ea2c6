' Refits a window outline whose corner is a quarter-round arc to width DimA and height DimB.
' DXF_Anc_Ref locates a left vertical line, a bottom horizontal line, a second vertical line at
' that line's end and the arc over its span. It then maps three anchors and sets the new arc
' directly from DimA and DimB, without fitting. Resize passes the anchors, index lists and
' m_vaOuterArcInfo to ResizeAll.
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports EltaVex.QuickQuote.BLDraw.modGlobalConstants
Imports EltaVex.QuickQuote.BLDraw.modEntityUtils
Friend Class clsOBQtrRdLeft_Win
	Inherits clsBase_Window
	Private Const MOD_NAME As String = "[clsOBQtrRdLeft_Win."

	Dim m_vaOuterArcInfo As List(Of OuterArcInfo)
	Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
		Dim wAni(2) As Anchor
		Dim vaVerts() As Integer
		Dim vaHorzs() As Integer

		ReDim vaVerts(1) : vaVerts(0) = 0 : vaVerts(1) = 1
		ReDim vaHorzs(2) : vaHorzs(0) = 0 : vaHorzs(1) = 2 : vaHorzs(2) = 1

		DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAni)
		Call ResizeAll(wAni, vaVerts, vaHorzs, m_vaOuterArcInfo, True)

	End Sub
	Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
	End Sub
	Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, wAnchor() As Anchor)
		Dim iArc As Integer
		On Error GoTo Err_Handler
		m_vaOuterArcInfo = New List(Of OuterArcInfo)
		Dim o As OuterArcInfo
		Dim oArc As DxfArc = Nothing
		Dim oLine1 As DxfLine = Nothing
		Dim oLine2 As DxfLine = Nothing
		Dim oHorLine As DxfLine = Nothing


		FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, oLine1, 0.05, True, True)
		FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, oHorLine, 0.05, True, True)
		' The second vertical line is looked up at the horizontal line's end X, so the horizontal
		' line must be found first.
		FindOutsideLine(oHorLine.End.X, MidevioLineTypes.Vertical, 0, oLine2, 0.05, True, True)
		FindOutsideArc(oHorLine.Start.X, oHorLine.End.X, oArc, 0.05, iArc, -99999999.99999, 99999999.99999, True, True)

		wAnchor(0).RefX = oHorLine.Start.X : wAnchor(0).RefY = oLine1.Start.Y
		wAnchor(0).NewRefX = 0 : wAnchor(0).NewRefY = 0

		wAnchor(1).RefX = oHorLine.End.X : wAnchor(1).RefY = oLine2.End.Y
		wAnchor(1).NewRefX = DimA : wAnchor(1).NewRefY = DimB

		wAnchor(2).RefX = wAnchor(0).RefX : wAnchor(2).RefY = oLine1.End.Y
		' Anchor 2's new Y is DimB - DimA; if DimB is below DimA, it falls below 0.
		wAnchor(2).NewRefX = 0 : wAnchor(2).NewRefY = DimB - DimA

		o.CenterX = oArc.Center.X : o.CenterY = oArc.Center.Y
		o.NewCenterX = 0 : o.NewCenterY = 0
		o.EntityIndex = iArc
		o.NewRadius = 0
		o.OldRadius = oArc.Radius

		' The new arc is centered at (DimA, DimB-DimA) with radius DimA. DimA=20, DimB=50 gives
		' center (20,30), touching anchor 2 at (0,30) and anchor 1 at (20,50).
		o.NewRadius = DimA
		o.NewCenterX = DimA
		o.NewCenterY = DimB - DimA

		m_vaOuterArcInfo.Add(o)
		Exit Sub
Err_Handler:
		Dim sSource As String

		' BLDraw errors are re-raised naming this class and method; others keep their source.
		If Err.Source = "BLDraw" Then
			sSource = MOD_NAME & "DXF_Anc_Ref]"
		Else
			sSource = Err.Source
		End If

		Err.Raise(Err.Number, sSource, Err.Description)
	End Sub
End Class
