' Refits a window outline topped by one arc to new dimensions. Resize drops DimC when it does not
' clearly exceed DimB. DXF_Anc_Ref then finds the lines near llcX and urcX and the arc between
' them, maps three anchors to (0,0), (DimA,DimD) and (0,DimB), and stores the arc's old and new
' center and radius in m_vaOuterArcInfo. ResizeAll consumes the anchors, the index lists and that
' arc list, so DXF_Anc_Ref must run first.
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports EltaVex.QuickQuote.BLDraw.modGlobalConstants
Imports EltaVex.QuickQuote.BLDraw.modEntityUtils
Friend Class clsOBHandSecLeft_Win
	Inherits clsBase_Window
	Private Const MOD_NAME As String = "[clsOBHandSecLeft_Win."
	''' <summary>
	''' Puts the far third point at x = 2·DimA in the wide fallback arc.
	''' </summary>
	Const RADIUS_ADJUSTMENT_FACTOR As Double = 2
	Const TOLERANCE As Double = 0.1

	Dim m_vaOuterArcInfo As List(Of OuterArcInfo)
	Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
		Dim wAni(2) As Anchor
		Dim vaVerts(1) As Integer
		Dim vaHorzs(2) As Integer

		vaVerts(0) = 0 : vaVerts(1) = 1
		vaHorzs(0) = 0 : vaHorzs(1) = 2 : vaHorzs(2) = 1

		' DimC survives only when it exceeds DimB by at least 10% of DimC. DimB=19, DimC=20 gives
		' 0.05 and is dropped; DimB=20, DimC=25 gives 0.2 and is kept.
		If DimB > DimC Then
			DimC = 0
		ElseIf Math.Abs(1 - (DimB / DimC)) < TOLERANCE Then
			DimC = 0 ' there is no radius.
		End If
		DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, wAni)
		Call ResizeAll(wAni, vaVerts, vaHorzs, m_vaOuterArcInfo, True)

		' Runs after ResizeAll and pushes the header's maximum X out by 0.05, keeping Y and
		' setting Z to 0.
		g_oDXFReader.Header.ExtMax = New WW.Math.Point3D(g_oDXFReader.Header.ExtMax.X + 0.05, g_oDXFReader.Header.ExtMax.Y, 0)

	End Sub
	Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
	End Sub
	Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, wAnchor() As Anchor)
		Dim iArc As Integer
		On Error GoTo Err_Handler
		m_vaOuterArcInfo = New List(Of OuterArcInfo)
		Dim oArcInfo As OuterArcInfo
		Dim oArc As DxfArc = Nothing
		Dim oLine1 As DxfLine = Nothing
		Dim oLine2 As DxfLine = Nothing
		Dim oNewArc As DxfArc
		Dim xDelta As Double
		Dim yDelta As Double

		Dim x1 As Double
		Dim y1 As Double
		Dim x2 As Double
		Dim y2 As Double
		Dim x3 As Double
		Dim y3 As Double

		FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, oLine1, 0.05, True, True)
		FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, oLine2, 0.05, True, True)
		' The arc search is bounded by the two lines' start X values.
		FindOutsideArc(oLine1.Start.X, oLine2.Start.X, oArc, 0.05, iArc, -99999999.99999, 99999999.99999, True, True)

		wAnchor(0).RefX = oLine1.Start.X : wAnchor(0).RefY = oLine1.Start.Y
		wAnchor(0).NewRefX = 0 : wAnchor(0).NewRefY = 0

		wAnchor(1).RefX = oLine2.Start.X : wAnchor(1).RefY = oLine2.End.Y
		wAnchor(1).NewRefX = DimA : wAnchor(1).NewRefY = DimD

		wAnchor(2).RefX = wAnchor(0).RefX : wAnchor(2).RefY = oLine1.End.Y
		wAnchor(2).NewRefX = 0 : wAnchor(2).NewRefY = DimB

		oArcInfo.CenterX = oArc.Center.X : oArcInfo.CenterY = oArc.Center.Y
		oArcInfo.NewCenterX = 0 : oArcInfo.NewCenterY = 0
		oArcInfo.EntityIndex = iArc
		oArcInfo.NewRadius = 0
		oArcInfo.OldRadius = oArc.Radius

		oNewArc = Nothing
		' A positive DimC is tried as the radius from (DimA,DimD) to (0,DimB). A Nothing result
		' falls through to the cases below.
		If DimC > 0 Then
			x1 = 0
			y1 = DimB
			x2 = DimA
			y2 = DimD
			oNewArc = ArcFrom2PointsAndRadius(x2, y2, x1, y1, DimC, False)
		End If

		If oNewArc Is Nothing Then
			xDelta = Math.Abs(wAnchor(1).NewRefX - wAnchor(2).NewRefX)
			yDelta = Math.Abs(wAnchor(1).NewRefY - wAnchor(2).NewRefY)

			' When both spans match within 0.05, the result is a half circle centered at
			' (DimA,DimB) with radius DimA.
			If CompareEQ(xDelta, yDelta, 0.05) Then
				oNewArc = New DxfArc(New Point3D(DimA, DimB, 0), DimA, 0, 180)
			ElseIf (xDelta > yDelta) Then
				x1 = 0
				y1 = DimB

				x3 = DimA
				y3 = DimD

				x2 = DimA * RADIUS_ADJUSTMENT_FACTOR
				y2 = DimB

				oNewArc = ArcFrom3Points(x2, y2, x3, y3, x1, y1)

			ElseIf (xDelta < yDelta) Then
				x1 = DimA
				y1 = DimB - (DimD - DimB)

				x3 = 0
				y3 = DimB

				x2 = DimA
				y2 = DimD

				oNewArc = ArcFrom3Points(x2, y2, x3, y3, x1, y1)

			End If
		End If
		' If no arc was produced, the entry is still added, with NewRadius and the new center left
		' at 0.
		If Not oNewArc Is Nothing Then
			With oArcInfo
				 .NewRadius = oNewArc.Radius
				 .NewCenterX = oNewArc.Center.X : .NewCenterY = oNewArc.Center.Y
			End With
			oNewArc.Dispose()
			oNewArc = Nothing
		End If
		m_vaOuterArcInfo.Add(oArcInfo)
		Exit Sub
Err_Handler:
		Dim sSource As String

		' Errors from BLDraw are re-raised naming this class and method as source; other sources
		' pass through unchanged.
		If Err.Source = "BLDraw" Then
			sSource = MOD_NAME & "DXF_Anc_Ref]"
		Else
			sSource = Err.Source
		End If

		Err.Raise(Err.Number, sSource, Err.Description)
	End Sub
End Class
