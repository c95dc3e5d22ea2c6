Imports EltaVex.QuickQuote.BLDraw.modGlobalConstants
Imports EltaVex.QuickQuote.BLDraw.modBLDGlobals
Imports WW.Math
Imports WW.Cad.Model.Entities

''' <summary>
''' Resizes the three-section arched outline for window types 122, 126 and 129 by moving anchor
''' points and rescaling the outer and inner arcs.
''' </summary>
Friend Class clsNW_HR3
	Inherits clsBase_Window
	Private Const MOD_NAME As String = "[clsNW_HR3."
	''' <summary>
	''' Holds the outer arc first and the inner arc second; each builder starts a new list, so only
	''' the last resize's arcs are kept.
	''' </summary>
	Dim m_vaArcInfo As List(Of OuterArcInfo)

	''' <summary>
	''' DimE, DimF and DimV are not read here; only DimA to DimD shape the outline.
	''' </summary>
	Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double,
																		ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

		Dim Anchors(-1) As modBLDGlobals.Anchor '     initialize with zero size to allow redimension

		' DimD must make DimC + DimD equal DimB. A conflicting pair drops DimD and recomputes it:
		' DimB=40, DimC=15, DimD=20 gives DimD=25. With DimC=0 it becomes half of DimB: 40 gives
		' 20.
		If DimC <> 0 And DimD <> 0 Then
			If DimC + DimD <> DimB Then
				DimD = 0
			End If
		End If
		If DimD = 0 Then
			If DimC = 0 Then
				DimD = DimB * 0.5
			Else
				DimD = DimB - DimC
			End If
		End If

		' Any other type leaves Anchors empty and m_vaArcInfo as the previous resize left it.
		Select Case g_WinType
			Case 122
				DXF_Anc_RefHR3(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, Anchors)
			Case 126
				DXF_Anc_RefQRL3(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, Anchors)
			Case 129
				DXF_Anc_RefQRR3(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, Anchors)
		End Select

		ResizeByAnchorPoints(Anchors, m_vaArcInfo)

		' New coordinates all start at the origin, so the extents run from (0,0) to (DimA, DimB)
		' for every type.
		g_oDXFReader.Header.ExtMin = New Point3D(0, 0, 0)
		g_oDXFReader.Header.ExtMax = New Point3D(DimA, DimB, 0)

	End Sub
	Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double,
																		ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

	End Sub

	''' <summary>
	''' Half-round: both arcs share the centre (DimA/2, 0). The outer radius is DimA/2, the inner
	''' radius is DimD, and there is a bottom segment on each side of the inner arc.
	''' </summary>
	Private Sub DXF_Anc_RefHR3(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, urcY As Double, ByVal DimA As Double, ByVal DimB As Double,
														 ByVal DimC As Double, ByVal DimD As Double, ByRef wAnchor() As modBLDGlobals.Anchor) 'TOP
		On Error GoTo errHand 'TOP
		' Starts a new list so arcs from an earlier resize are not applied again.
		m_vaArcInfo = New List(Of OuterArcInfo) 'TOP SDL
		Dim iIdx As Integer 'TOP
		ReDim wAnchor(7) 'TOP
		Dim oArc As DxfArc = Nothing 'TOP
		Dim oLine1 As DxfLine = Nothing 'TOP
		Dim oLine2 As DxfLine = Nothing 'TOP
		Dim oArc2 As DxfArc = Nothing 'TOP
		Dim oDiagLine As DxfLine = Nothing 'TOP
		Dim oDiagLine2 As DxfLine = Nothing 'TOP
		Dim arcinfo As OuterArcInfo 'TOP
		Dim arcinfo2 As OuterArcInfo 'TOP

		'Find LINES
		FindOutsideLineInBounds(llcY, MidevioLineTypes.Horizontal, llcX, (llcX + urcX) / 2, 0, oLine1, 0.05, True, True) 'ALLOWING VARIANCE SEARCH FROM LLCX
		' The bottom is split at the box's horizontal middle, so oLine1 is the left segment and
		' oLine2 the right one.
		FindOutsideLineInBounds(llcY, MidevioLineTypes.Horizontal, (llcX + urcX) / 2, urcX, 0, oLine2, 0.05, True, True)
		' Each diagonal is searched only in its own half of the box, so the left and right bars
		' are not mixed up.
		iIdx = FindLongestOffsetLine(llcX, llcY, (llcX + urcX) / 2, urcY) 'TOP
		oDiagLine = GetLineEntity(iIdx) 'TOP
		iIdx = FindLongestOffsetLine((llcX + urcX) / 2, llcY, urcX, urcY) 'TOP
		oDiagLine2 = GetLineEntity(iIdx) 'TOP


		wAnchor(0).RefX = RndDbl(oLine1.Start.X, 6) 'TOP
		wAnchor(0).RefY = RndDbl(oLine1.Start.Y, 6) 'TOP
		wAnchor(0).NewRefX = 0 'TOP
		wAnchor(0).NewRefY = 0 'TOP
		wAnchor(1).RefX = RndDbl(oLine1.[End].X, 6) 'TOP
		' The line was searched as horizontal, so the start Y also serves as the end anchor's Y.
		wAnchor(1).RefY = RndDbl(oLine1.Start.Y, 6) 'TOP
		wAnchor(1).NewRefX = DimA / 2 - DimD 'TOP
		wAnchor(1).NewRefY = 0 'TOP

		wAnchor(2).RefX = RndDbl(oDiagLine.Start.X, 6)
		wAnchor(2).RefY = RndDbl(oDiagLine.Start.Y, 6)
		' Angles are in radians. With DimA=60 and DimD=20, anchors 2 and 3 land near (15, 25.98)
		' and (20, 17.32) on the outer and inner arcs.
		wAnchor(2).NewRefX = DimA / 2 + (Math.Cos(2.094499822148315)) * (DimA / 2)
		wAnchor(2).NewRefY = (Math.Sin(2.094499822148315)) * (DimA / 2)
		wAnchor(3).RefX = RndDbl(oDiagLine.[End].X, 6)
		wAnchor(3).RefY = RndDbl(oDiagLine.[End].Y, 6)
		wAnchor(3).NewRefX = DimA / 2 + (Math.Cos(2.094499822148315)) * DimD
		wAnchor(3).NewRefY = (Math.Sin(2.094499822148315)) * DimD

		' On the right diagonal the end maps to the outer arc and the start to the inner arc, the
		' reverse of the left diagonal.
		wAnchor(4).RefX = RndDbl(oDiagLine2.[End].X, 6)
		wAnchor(4).RefY = RndDbl(oDiagLine2.[End].Y, 6)
		wAnchor(4).NewRefX = DimA / 2 + (Math.Cos(1.047092831441478)) * (DimA / 2)
		wAnchor(4).NewRefY = (Math.Sin(1.047092831441478)) * (DimA / 2)
		wAnchor(5).RefX = RndDbl(oDiagLine2.Start.X, 6)
		wAnchor(5).RefY = RndDbl(oDiagLine2.Start.Y, 6)
		wAnchor(5).NewRefX = DimA / 2 + (Math.Cos(1.047092831441478)) * DimD
		wAnchor(5).NewRefY = (Math.Sin(1.047092831441478)) * DimD

		wAnchor(6).RefX = RndDbl(oLine2.Start.X, 6)
		wAnchor(6).RefY = RndDbl(oLine2.Start.Y, 6)
		wAnchor(6).NewRefX = DimA / 2 + DimD
		wAnchor(6).NewRefY = 0

		wAnchor(7).RefX = RndDbl(oLine2.[End].X, 6)
		wAnchor(7).RefY = RndDbl(oLine2.[End].Y, 6)
		wAnchor(7).NewRefX = DimA
		wAnchor(7).NewRefY = 0


		'Find ARCS
		FindOutsideArc(oLine1.Start.X, oLine2.[End].X, oArc, 0.05, iIdx, -99999999.99999, 99999999.99999, True, True) 'TOP
		arcinfo = New OuterArcInfo() 'TOP
		arcinfo.CenterX = oArc.Center.X 'TOP
		arcinfo.CenterY = oArc.Center.Y 'TOP
		arcinfo.NewCenterX = 0 'TOP
		arcinfo.NewCenterY = 0 'TOP
		arcinfo.EntityIndex = iIdx 'TOP
		arcinfo.NewRadius = 0 'TOP
		arcinfo.OldRadius = oArc.Radius 'TOP
		FindOutsideArc(oLine1.[End].X, oLine2.Start.X, oArc2, 0.05, iIdx, -99999999.99999, 99999999.99999, True, True) 'TOP
		arcinfo2 = New OuterArcInfo() 'TOP
		arcinfo2.CenterX = oArc2.Center.X 'TOP
		arcinfo2.CenterY = oArc2.Center.Y 'TOP
		arcinfo2.NewCenterX = 0 'TOP
		arcinfo2.NewCenterY = 0 'TOP
		arcinfo2.EntityIndex = iIdx 'TOP
		arcinfo2.NewRadius = 0 'TOP
		arcinfo2.OldRadius = oArc2.Radius

		' Example: DimA=60 and DimD=20 give the outer radius 30 and the inner radius 20, both
		' centred at (30, 0).
		arcinfo.NewRadius = DimA / 2 'TOP
		arcinfo.NewCenterX = DimA / 2 'TOP
		arcinfo.NewCenterY = 0 'TOP

		arcinfo2.NewRadius = DimD 'TOP
		arcinfo2.NewCenterX = DimA / 2 'TOP
		arcinfo2.NewCenterY = 0 'TOP

		m_vaArcInfo.Add(arcinfo) 'TOP SDL
		m_vaArcInfo.Add(arcinfo2) 'TOP SDL

		Exit Sub 'TOP
errHand:  'TOP
		Dim sProcName As String = "[clsNW_HR3.DXF_Anc_RefHR3]" 'TOP
		' An error raised with source "BLDraw" is re-raised under this method's name; any other
		' source is kept as it came.
		If Err.Source = "BLDraw" Then 'TOP
			Err.Raise(Err.Number, sProcName, Err.Description) 'TOP
		Else 'TOP
			sProcName = Err.Source 'TOP
			Err.Raise(Err.Number, sProcName, Err.Description) 'TOP
		End If 'TOP
		Resume 'TOP
	End Sub

	''' <summary>
	''' Left quarter-round: the arcs are centred at the lower right corner (DimA, 0). The outer
	''' radius is DimA, the inner radius is DimD, and the right edge is a vertical line.
	''' </summary>
	Private Sub DXF_Anc_RefQRL3(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, urcY As Double, ByVal DimA As Double, ByVal DimB As Double,
													 ByVal DimC As Double, ByVal DimD As Double, ByRef wAnchor() As modBLDGlobals.Anchor) 'TOP
		On Error GoTo errHand 'TOP
		m_vaArcInfo = New List(Of OuterArcInfo) 'TOP SDL
		Dim iIdx As Integer 'TOP
		ReDim wAnchor(7) 'TOP
		Dim oArc As DxfArc = Nothing 'TOP
		Dim oLine1 As DxfLine = Nothing 'TOP
		Dim oLine2 As DxfLine = Nothing 'TOP
		Dim oArc2 As DxfArc = Nothing 'TOP
		Dim oDiagLine As DxfLine = Nothing 'TOP

		Dim oDiagLine3 As DxfLine = Nothing 'TOP
		Dim arcinfo As OuterArcInfo 'TOP
		Dim arcinfo2 As OuterArcInfo 'TOP

		'Find LINES
		FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, oLine1, 0.05, True, True) 'TOP
		FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, oLine2, 0.05, True, True) 'TOP
		' The search box runs from the point at that angle on a radius of the box width, pushed 2
		' units outward, to the right edge.
		iIdx = FindLongestOffsetLine(urcX + Math.Cos(2.6178891582363746) * (urcX - llcX) - 2, oLine1.Start.Y, oLine2.Start.X, llcY + Math.Sin(2.6178891582363746) * (urcX - llcX) + 2) 'TOP
		oDiagLine = GetLineEntity(iIdx) 'TOP
		iIdx = FindLongestOffsetLine(urcX + Math.Cos(2.094499822148315) * (urcX - llcX) - 2, oLine1.Start.Y, oLine2.Start.X, llcY + Math.Sin(2.094499822148315) * (urcX - llcX) + 2) 'TOP
		oDiagLine3 = GetLineEntity(iIdx) 'TOP

		wAnchor(0).RefX = RndDbl(oLine1.Start.X, 6) 'TOP
		wAnchor(0).RefY = RndDbl(oLine1.Start.Y, 6) 'TOP
		wAnchor(0).NewRefX = 0 'TOP
		wAnchor(0).NewRefY = 0 'TOP
		wAnchor(1).RefX = RndDbl(oLine1.End.X, 6) 'TOP
		wAnchor(1).RefY = RndDbl(oLine1.Start.Y, 6) 'TOP
		wAnchor(1).NewRefX = DimA - DimD 'TOP
		wAnchor(1).NewRefY = 0 'TOP

		wAnchor(2).RefX = RndDbl(oDiagLine.Start.X, 6) 'TOP
		wAnchor(2).RefY = RndDbl(oDiagLine.Start.Y, 6) 'TOP
		' With DimA=60, anchor 2 lands near (8.04, 30) on the outer arc.
		wAnchor(2).NewRefX = DimA + (Math.Cos(2.6178891582363746)) * DimA 'TOP
		wAnchor(2).NewRefY = (Math.Sin(2.6178891582363746)) * DimA 'TOP
		wAnchor(3).RefX = RndDbl(oDiagLine.[End].X, 6) 'TOP
		wAnchor(3).RefY = RndDbl(oDiagLine.[End].Y, 6) 'TOP
		wAnchor(3).NewRefX = DimA + (Math.Cos(2.6178891582363746)) * DimD 'TOP
		wAnchor(3).NewRefY = (Math.Sin(2.6178891582363746)) * DimD 'TOP

		wAnchor(4).RefX = RndDbl(oDiagLine3.Start.X, 6) 'TOP
		wAnchor(4).RefY = RndDbl(oDiagLine3.Start.Y, 6) 'TOP
		wAnchor(4).NewRefX = DimA + (Math.Cos(2.094499822148315)) * DimA 'TOP
		wAnchor(4).NewRefY = (Math.Sin(2.094499822148315)) * DimA 'TOP
		wAnchor(5).RefX = RndDbl(oDiagLine3.[End].X, 6) 'TOP
		wAnchor(5).RefY = RndDbl(oDiagLine3.[End].Y, 6) 'TOP
		wAnchor(5).NewRefX = DimA + (Math.Cos(2.094499822148315)) * DimD 'TOP
		wAnchor(5).NewRefY = (Math.Sin(2.094499822148315)) * DimD 'TOP

		wAnchor(6).RefX = RndDbl(oLine2.Start.X, 6) 'TOP
		wAnchor(6).RefY = RndDbl(oLine2.Start.Y, 6) 'TOP
		' The right edge runs from the top of the inner arc (height DimD) up to DimB.
		wAnchor(6).NewRefX = DimA 'TOP
		wAnchor(6).NewRefY = DimD 'TOP

		wAnchor(7).RefX = RndDbl(oLine2.Start.X, 6) 'TOP
		wAnchor(7).RefY = RndDbl(oLine2.[End].Y, 6) 'TOP
		wAnchor(7).NewRefX = DimA 'TOP
		wAnchor(7).NewRefY = DimB 'TOP

		'Find ARCS
		FindOutsideArc(oLine1.Start.X, oLine2.Start.X, oArc, 0.05, iIdx, -99999999.99999, 99999999.99999, True, True) 'TOP
		arcinfo = New OuterArcInfo() 'TOP
		arcinfo.CenterX = oArc.Center.X 'TOP
		arcinfo.CenterY = oArc.Center.Y 'TOP
		arcinfo.NewCenterX = 0 'TOP
		arcinfo.NewCenterY = 0 'TOP
		arcinfo.EntityIndex = iIdx 'TOP
		arcinfo.NewRadius = 0 'TOP
		arcinfo.OldRadius = oArc.Radius 'TOP
		FindOutsideArc(oLine1.[End].X, oLine2.Start.X, oArc2, 0.05, iIdx, -99999999.99999, 99999999.99999, True, True) 'TOP
		arcinfo2 = New OuterArcInfo() 'TOP
		arcinfo2.CenterX = oArc2.Center.X 'TOP
		arcinfo2.CenterY = oArc2.Center.Y 'TOP
		arcinfo2.NewCenterX = 0 'TOP
		arcinfo2.NewCenterY = 0 'TOP
		arcinfo2.EntityIndex = iIdx 'TOP
		arcinfo2.NewRadius = 0 'TOP
		arcinfo2.OldRadius = oArc2.Radius

		' Both arcs are centred at (DimA, 0); the outer radius is the full width.
		arcinfo.NewRadius = DimA 'TOP
		arcinfo.NewCenterX = DimA 'TOP
		arcinfo.NewCenterY = 0 'TOP

		arcinfo2.NewRadius = DimD 'TOP
		arcinfo2.NewCenterX = DimA 'TOP
		arcinfo2.NewCenterY = 0 'TOP

		m_vaArcInfo.Add(arcinfo) 'TOP SDL
		m_vaArcInfo.Add(arcinfo2) 'TOP SDL

		Exit Sub 'TOP
errHand:  'TOP
		Dim sProcName As String = "[clsNW_HR3.DXF_Anc_RefQRL3]" 'TOP
		If Err.Source = "BLDraw" Then 'TOP
			Err.Raise(Err.Number, sProcName, Err.Description) 'TOP
		Else 'TOP
			sProcName = Err.Source 'TOP
			Err.Raise(Err.Number, sProcName, Err.Description) 'TOP
		End If 'TOP
		Resume 'TOP
	End Sub

	''' <summary>
	''' Right quarter-round: the arcs are centred at the origin. The outer radius is DimA, the inner
	''' radius is DimD, and the left edge is a vertical line.
	''' </summary>
	Private Sub DXF_Anc_RefQRR3(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, urcY As Double, ByVal DimA As Double, ByVal DimB As Double,
														ByVal DimC As Double, ByVal DimD As Double, ByRef wAnchor() As modBLDGlobals.Anchor) 'TOP
		On Error GoTo errHand 'TOP
		m_vaArcInfo = New List(Of OuterArcInfo) 'TOP SDL
		Dim iIdx As Integer 'TOP
		ReDim wAnchor(7) 'TOP
		Dim oArc As DxfArc = Nothing 'TOP
		Dim oLine1 As DxfLine = Nothing 'TOP
		Dim oLine2 As DxfLine = Nothing 'TOP
		Dim oArc2 As DxfArc = Nothing 'TOP
		Dim oDiagLine As DxfLine = Nothing 'TOP
		Dim oDiagLine3 As DxfLine = Nothing 'TOP
		Dim arcinfo As OuterArcInfo 'TOP
		Dim arcinfo2 As OuterArcInfo 'TOP

		'Find LINES
		FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, oLine2, 0.05, True, True) 'TOP
		' Here oLine1 is the vertical left edge and oLine2 the bottom, swapped from the left
		' quarter-round.
		FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, oLine1, 0.05, True, True) 'TOP
		iIdx = FindLongestOffsetLine(llcX, llcY, llcX + Math.Cos(0.5237034953534184) * (urcX - llcX) + 2, llcY + Math.Sin(0.5237034953534184) * (urcX - llcX) + 2) 'TOP
		oDiagLine = GetLineEntity(iIdx) 'TOP
		iIdx = FindLongestOffsetLine(llcX, llcY, llcX + Math.Cos(1.047092831441478) * (urcX - llcX) + 2, llcY + Math.Sin(1.047092831441478) * (urcX - llcX) + 2) 'TOP
		oDiagLine3 = GetLineEntity(iIdx) 'TOP

		wAnchor(0).RefX = RndDbl(oLine1.Start.X, 6) 'TOP
		' The vertical line's end maps to height DimB and its start to DimD, where it meets the
		' inner arc.
		wAnchor(0).RefY = RndDbl(oLine1.[End].Y, 6) 'TOP
		wAnchor(0).NewRefX = 0 'TOP
		wAnchor(0).NewRefY = DimB 'TOP
		wAnchor(1).RefX = RndDbl(oLine1.Start.X, 6) 'TOP
		wAnchor(1).RefY = RndDbl(oLine1.Start.Y, 6) 'TOP
		wAnchor(1).NewRefX = 0 'TOP
		wAnchor(1).NewRefY = DimD 'TOP

		wAnchor(2).RefX = RndDbl(oDiagLine3.[End].X, 6) 'TOP
		wAnchor(2).RefY = RndDbl(oDiagLine3.[End].Y, 6) 'TOP
		' With DimA=60, anchor 2 lands near (30, 51.96).
		wAnchor(2).NewRefX = (Math.Cos(1.047092831441478)) * DimA 'TOP
		wAnchor(2).NewRefY = (Math.Sin(1.047092831441478)) * DimA 'TOP
		wAnchor(3).RefX = RndDbl(oDiagLine3.Start.X, 6) 'TOP
		wAnchor(3).RefY = RndDbl(oDiagLine3.Start.Y, 6) 'TOP
		wAnchor(3).NewRefX = (Math.Cos(1.047092831441478)) * DimD 'TOP
		wAnchor(3).NewRefY = (Math.Sin(1.047092831441478)) * DimD 'TOP

		wAnchor(4).RefX = RndDbl(oDiagLine.[End].X, 6) 'TOP
		wAnchor(4).RefY = RndDbl(oDiagLine.[End].Y, 6) 'TOP
		wAnchor(4).NewRefX = (Math.Cos(0.5237034953534184)) * DimA 'TOP
		wAnchor(4).NewRefY = (Math.Sin(0.5237034953534184)) * DimA 'TOP
		wAnchor(5).RefX = RndDbl(oDiagLine.Start.X, 6) 'TOP
		wAnchor(5).RefY = RndDbl(oDiagLine.Start.Y, 6) 'TOP
		wAnchor(5).NewRefX = (Math.Cos(0.5237034953534184)) * DimD 'TOP
		wAnchor(5).NewRefY = (Math.Sin(0.5237034953534184)) * DimD 'TOP

		wAnchor(6).RefX = RndDbl(oLine2.Start.X, 6) 'TOP
		wAnchor(6).RefY = RndDbl(oLine2.Start.Y, 6) 'TOP
		wAnchor(6).NewRefX = DimD 'TOP
		wAnchor(6).NewRefY = 0 'TOP

		wAnchor(7).RefX = RndDbl(oLine2.[End].X, 6) 'TOP
		wAnchor(7).RefY = RndDbl(oLine2.Start.Y, 6) 'TOP
		wAnchor(7).NewRefX = DimA 'TOP
		wAnchor(7).NewRefY = 0 'TOP

		'Find ARCS
		FindOutsideArc(oLine1.Start.X, oLine2.[End].X, oArc, 0.05, iIdx, -99999999.99999, 99999999.99999, True, True) 'TOP
		arcinfo = New OuterArcInfo() 'TOP
		arcinfo.CenterX = oArc.Center.X 'TOP
		arcinfo.CenterY = oArc.Center.Y 'TOP
		arcinfo.NewCenterX = 0 'TOP
		arcinfo.NewCenterY = 0 'TOP
		arcinfo.EntityIndex = iIdx 'TOP
		arcinfo.NewRadius = 0 'TOP
		arcinfo.OldRadius = oArc.Radius 'TOP
		FindOutsideArc(oLine1.Start.X, oLine2.Start.X, oArc2, 0.05, iIdx, -99999999.99999, 99999999.99999, True, True) 'TOP
		arcinfo2 = New OuterArcInfo() 'TOP
		arcinfo2.CenterX = oArc2.Center.X 'TOP
		arcinfo2.CenterY = oArc2.Center.Y 'TOP
		arcinfo2.NewCenterX = 0 'TOP
		arcinfo2.NewCenterY = 0 'TOP
		arcinfo2.EntityIndex = iIdx 'TOP
		arcinfo2.NewRadius = 0 'TOP
		arcinfo2.OldRadius = oArc2.Radius

		' Both arcs stay centred at the origin, and only the radii change.
		arcinfo.NewRadius = DimA 'TOP
		arcinfo.NewCenterX = 0 'TOP
		arcinfo.NewCenterY = 0 'TOP

		arcinfo2.NewRadius = DimD 'TOP
		arcinfo2.NewCenterX = 0 'TOP
		arcinfo2.NewCenterY = 0 'TOP

		m_vaArcInfo.Add(arcinfo) 'TOP SDL
		m_vaArcInfo.Add(arcinfo2) 'TOP SDL

		Exit Sub 'TOP
errHand:  'TOP
		Dim sProcName As String = "[clsNW_HR3.DXF_Anc_RefQRR3]" 'TOP
		If Err.Source = "BLDraw" Then 'TOP
			Err.Raise(Err.Number, sProcName, Err.Description) 'TOP
		Else 'TOP
			sProcName = Err.Source 'TOP
			Err.Raise(Err.Number, sProcName, Err.Description) 'TOP
		End If 'TOP
		Resume 'TOP
	End Sub
End Class
