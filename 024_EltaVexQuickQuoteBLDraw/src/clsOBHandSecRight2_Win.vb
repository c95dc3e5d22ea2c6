' Refits a window outline with one arc to new dimensions, using four anchors. Resize derives DimB
' and DimC when DimC is 0. DXF_Anc_Ref finds the vertical line near llcX, the horizontal line near
' llcY and the arc over that line's span. It maps the anchors and stores the arc's old center and
' radius together with a new arc fitted through three points. ResizeAll then consumes the anchors,
' the index lists and m_vaOuterArcInfo.
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports EltaVex.QuickQuote.BLDraw.modGlobalConstants
Imports EltaVex.QuickQuote.BLDraw.modEntityUtils
Friend Class clsOBHandSecRight2_Win
	Inherits clsBase_Window
	Private Const MOD_NAME As String = "[clsOBHandSecRight2_Win."

	Dim m_vaOuterArcInfo As List(Of OuterArcInfo)
	Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
		Dim wAni() As Anchor
		Dim vaVerts() As Integer
		Dim vaHorzs() As Integer
		Dim t As Double
		' With DimC at 0, the two values are rebuilt and swapped. DimA=40, DimB=60 leaves
		' DimB=60-20=40 and DimC=60.
		If DimC = 0 Then
			DimC = DimB - (DimA * 0.5)
			t = DimB
			DimB = DimC
			DimC = t
		End If

		ReDim wAni(3)
		' Index lists into the four anchors, passed to ResizeAll with vaHorzs ahead of vaVerts.
		ReDim vaHorzs(2) : vaHorzs(0) = 0 : vaHorzs(1) = 2 : vaHorzs(2) = 1
		ReDim vaVerts(2) : vaVerts(0) = 0 : vaVerts(1) = 3 : vaVerts(2) = 1
		Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAni)
		Call ResizeAll(wAni, vaHorzs, vaVerts, m_vaOuterArcInfo, True)
	End Sub

	Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
	End Sub
	Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, wAnchor() As Anchor)
		Dim iArc As Integer
		On Error GoTo Err_Handler
		m_vaOuterArcInfo = New List(Of OuterArcInfo)
		Dim oArc As DxfArc = Nothing
		Dim o As OuterArcInfo
		Dim x1 As Double
		Dim y1 As Double
		Dim x2 As Double
		Dim y2 As Double
		Dim yAdj As Double
		Dim xAdj As Double
		Dim oHorLine As DxfLine = Nothing
		Dim oVerLineLeft As DxfLine = Nothing

		FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, oVerLineLeft, 0.05, True, True)
		FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, oHorLine, 0.05, True, True)
		FindOutsideArc(oHorLine.Start.X, oHorLine.End.X, oArc, 0.05, iArc, -99999999.99999, 99999999.99999, True, True)

		wAnchor(0).RefX = oHorLine.Start.X : wAnchor(0).RefY = oVerLineLeft.Start.Y
		wAnchor(0).NewRefX = 0 : wAnchor(0).NewRefY = 0

		' Anchor 1's old Y comes from ArcHighPoint for the found arc, and maps to DimC.
		wAnchor(1).RefX = oHorLine.End.X : wAnchor(1).RefY = ArcHighPoint(iArc)
		wAnchor(1).NewRefX = DimA : wAnchor(1).NewRefY = DimC

		' Anchor 2 sits halfway between anchors 0 and 1 on the bottom, mapping to DimA/2 at height
		' 0.
		wAnchor(2).RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.5)
		wAnchor(2).RefY = wAnchor(0).RefY
		wAnchor(2).NewRefX = DimA * 0.5
		wAnchor(2).NewRefY = 0

		wAnchor(3).RefX = wAnchor(0).RefX : wAnchor(3).RefY = oVerLineLeft.End.Y
		wAnchor(3).NewRefX = 0 : wAnchor(3).NewRefY = DimB

		o.CenterX = oArc.Center.X : o.CenterY = oArc.Center.Y
		o.NewCenterX = 0 : o.NewCenterY = 0
		o.EntityIndex = iArc
		o.NewRadius = 0
		o.OldRadius = oArc.Radius

		' The new arc runs through (DimA,DimB), (0.43·DimA, 0.97·DimC) and (0,DimC). DimA=40,
		' DimB=40, DimC=60 gives (40,40), (17.2,58.2) and (0,60).
		x1 = 0 : y1 = DimC
		xAdj = DimA * 0.43 : yAdj = DimC * 0.97
		x2 = DimA : y2 = DimB
		Using oNewArc As DxfArc = ArcFrom3Points(x2, y2, xAdj, yAdj, x1, y1)
			With o
				.NewRadius = oNewArc.Radius
				.NewCenterX = oNewArc.Center.X : .NewCenterY = oNewArc.Center.Y
			End With
		End Using

		m_vaOuterArcInfo.Add(o)
		Exit Sub
Err_Handler:
		Dim sSource As String

		' Errors from BLDraw are re-raised naming this class and method as source; others keep
		' their own source.
		If Err.Source = "BLDraw" Then
			sSource = MOD_NAME & "DXF_Anc_Ref]"
		Else
			sSource = Err.Source
		End If

		Err.Raise(Err.Number, sSource, Err.Description)
	End Sub
End Class
