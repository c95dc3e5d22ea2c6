' Builds the bar outlines for an eight-sided frame from the eight perimeter entities recorded in
' g_DLOData(0). Both routines read the edge endpoints through GetEntityInfoDouble, turn the four
' angled edges into slope and intercept form, and pass each bar to g_cTGData.CreateBarsHVA as two
' point pairs: one long side first, then the other. DrawPrairie_Octagon places eight bars, each
' running parallel to one edge and inset by a clearance. DrawSpokes_Octagon places four bars that
' join the midpoints of opposite edges. Both need g_DLOData(0) and g_dCurrentBarSize set before
' they are called, and both send errors to HuntERR31.
Option Strict Off
Option Explicit On

Imports System.Math
Imports U2 = EltaVex.QuickQuote.HuntERR31.HuntERR31

Imports EltaVex.QuickQuote.Interfaces.BLDraw

Imports NLog


Partial Friend Class clsBus_BarRules

	''' <summary>
	''' Runs all eight edges clockwise from the top. For each edge it finds an outer line at the
	''' clearance distance and an inner line a further bar width inward. Each line is trimmed where
	''' it meets the neighbouring edges, or the lines through their endpoints, and the two lines
	''' together form one bar.
	''' </summary>
	Private Sub DrawPrairie_Octagon(ByVal dloInfo As Object())
		'------------------------------------------------------------------------
		'Draw bars for window type "Prairie_Octagon"
		'dloInfo: 0-SashClearance

		'Variables
		On Error GoTo PROC_ERR
		Dim nTPos As Integer
		Dim nT2Pos As Integer
		Dim nRPos As Integer
		Dim nR2Pos As Integer
		Dim nBPos As Integer
		Dim nB2Pos As Integer
		Dim nLPos As Integer
		Dim nL2Pos As Integer
		Dim dX1 As Double
		Dim dY1 As Double
		Dim dX2 As Double
		Dim dY2 As Double
		Dim dX3 As Double
		Dim dY3 As Double
		Dim dX4 As Double
		Dim dY4 As Double
		Dim dSashClearance As Double
		Dim dClearance As Double
		Dim dBarSize As Double
		Dim dAngle As Double
		Dim dXTemp As Double
		Dim dYTemp As Double
		' Each angled edge is held as y = slope * x + intercept. The code below treats L2 as the
		' top-left edge, T2 as top-right, R2 as bottom-right and B2 as bottom-left.
		Dim dL2Slope As Double
		Dim dL2Int As Double
		Dim dT2Slope As Double
		Dim dT2Int As Double
		Dim dB2Slope As Double
		Dim dB2Int As Double
		Dim dR2Slope As Double
		Dim dR2Int As Double

		'Width of bar
		dBarSize = modMathUtils.RndDbl(g_dCurrentBarSize, 3)

		'Clearance from the frame edges
		dSashClearance = CDbl(dloInfo(0))
		' A zero or negative clearance, including the value 0 from an empty entry, falls back to
		' 2. A non-numeric dloInfo(0) makes CDbl raise an error, which jumps to PROC_ERR.
		If dSashClearance > 0 Then
			dClearance = dSashClearance
		Else
			dClearance = 2
		End If

		'-----------------------------------------------------------------
		'Retrieve Perimeter Entity pointers
		With g_DLOData(0)
			' These pointers are entity indexes, not coordinates. Every later GetEntityInfoDouble
			' call uses them to read the P1 and P2 endpoints of an edge.
			nTPos = .ptr_Top
			nT2Pos = .ptr_Top2
			nRPos = .ptr_Right
			nR2Pos = .ptr_Right2
			nBPos = .ptr_Bottom
			nB2Pos = .ptr_Bottom2
			nLPos = .ptr_Left
			nL2Pos = .ptr_Left2
		End With

		'Calculate slope and intercept of each angled edge
		'Left
		dX1 = modEntityUtils.GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP1X)
		dY1 = modEntityUtils.GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP1Y)
		dX2 = modEntityUtils.GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP2X)
		dY2 = modEntityUtils.GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP2Y)
		' The two endpoints must differ in both X and Y. Equal X divides by zero here, and a zero
		' slope later divides by zero in the Atan/Sin and x = (y - intercept) / slope steps. For
		' example, P1 (0,10) and P2 (10,20) give slope 1 and intercept 10.
		dL2Slope = (dY1 - dY2) / (dX1 - dX2)
		dL2Int = dY1 - (dL2Slope * dX1)

		'Top
		dX1 = modEntityUtils.GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP1X)
		dY1 = modEntityUtils.GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP1Y)
		dX2 = modEntityUtils.GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP2X)
		dY2 = modEntityUtils.GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP2Y)
		dT2Slope = (dY1 - dY2) / (dX1 - dX2)
		dT2Int = dY1 - (dT2Slope * dX1)

		'Bottom
		dX1 = modEntityUtils.GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP1X)
		dY1 = modEntityUtils.GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP1Y)
		dX2 = modEntityUtils.GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP2X)
		dY2 = modEntityUtils.GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP2Y)
		dB2Slope = (dY1 - dY2) / (dX1 - dX2)
		dB2Int = dY1 - (dB2Slope * dX1)

		'Right
		dX1 = modEntityUtils.GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP1X)
		dY1 = modEntityUtils.GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP1Y)
		dX2 = modEntityUtils.GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP2X)
		dY2 = modEntityUtils.GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP2Y)
		dR2Slope = (dY1 - dY2) / (dX1 - dX2)
		dR2Int = dY1 - (dR2Slope * dX1)

		'----------------------------------------------
		'Top edge
		dY1 = GetEntityInfoDouble(nTPos, EntityInfoTypes.PtrP1Y)
		' Y grows upward, so subtracting the clearance moves the line inward from the top. The
		' line's ends are found by solving the top-left and top-right edge lines for that Y.
		' Example: top Y 50 with clearance 2 gives Y 48; on a top-left line of slope 1 and
		' intercept 10, that gives X 38.
		dY1 = dY1 - dClearance
		dY2 = dY1
		dX1 = (dY1 - dL2Int) / dL2Slope
		dX2 = (dY2 - dT2Int) / dT2Slope
		'Offset
		dY3 = dY1 - dBarSize
		dY4 = dY3
		dX3 = (dY3 - dL2Int) / dL2Slope
		dX4 = (dY4 - dT2Int) / dT2Slope
		' The points go in order: outer start, outer end, inner start, inner end. Every edge below
		' keeps this pairing, though the start end differs between edges.
		g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dX3, dY3, dX4, dY4)

		'----------------------------------------------
		'Top right angled edge
		dY1 = GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP1Y)
		dX2 = GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP2X)
		' A parallel line at perpendicular distance c from a line at angle a is shifted c/|sin a|
		' along X and c/|cos a| along Y. At 45 degrees with c = 2, both shifts are about 2.83. Abs
		' keeps the size of the shift independent of the slope's sign, and the + or - chosen at
		' each corner points it inward.
		dAngle = Atan(dT2Slope)
		dXTemp = GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP1X)
		' The outer line is cut by the horizontal through P1 and the vertical through P2. This
		' gives a point on each of those two lines.
		dX1 = dXTemp - Abs(dClearance / Sin(dAngle))
		dYTemp = GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP2Y)
		dY2 = dYTemp - Abs(dClearance / Cos(dAngle))
		'Offset
		dY3 = dY1
		' The inner line reuses the same horizontal and vertical, shifted by clearance plus bar
		' size. With bar size 1 at 45 degrees, that is 3/0.707, or about 4.24.
		dX4 = dX2
		dXTemp = GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP1X)
		dX3 = dXTemp - Abs((dClearance + dBarSize) / Sin(dAngle))
		dYTemp = GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP2Y)
		dY4 = dYTemp - Abs((dClearance + dBarSize) / Cos(dAngle))
		g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dX3, dY3, dX4, dY4)

		'----------------------------------------------
		'Right edge
		dX1 = GetEntityInfoDouble(nRPos, EntityInfoTypes.PtrP1X) - dClearance
		dX2 = dX1
		' The right bar is vertical, inset from the right edge's X. Its ends are the Y values of
		' the top-right and bottom-right lines at that X, and the inner line repeats this one bar
		' width to the left.
		dY1 = dT2Slope * dX1 + dT2Int
		dY2 = dR2Slope * dX2 + dR2Int
		'Offset
		dX3 = dX1 - dBarSize
		dX4 = dX3
		dY3 = dT2Slope * dX3 + dT2Int
		dY4 = dR2Slope * dX4 + dR2Int
		g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dX3, dY3, dX4, dY4)

		'----------------------------------------------
		'Bottom right angled edge
		dY2 = GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP1Y)
		dX1 = GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP2X)
		' At the bottom-right corner the X shift is still subtracted but the Y shift is added,
		' since inward here means left and up. The endpoint roles are swapped compared with the
		' top-right corner, and P1 supplies the horizontal.
		dAngle = Atan(dR2Slope)
		dXTemp = GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP1X)
		dX2 = dXTemp - Abs(dClearance / Sin(dAngle))
		dYTemp = GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP2Y)
		dY1 = dYTemp + Abs(dClearance / Cos(dAngle))
		'Offset
		dY4 = dY2
		dX3 = dX1
		dXTemp = GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP1X)
		dX4 = dXTemp - Abs((dClearance + dBarSize) / Sin(dAngle))
		dYTemp = GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP2Y)
		dY3 = dYTemp + Abs((dClearance + dBarSize) / Cos(dAngle))
		g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dX3, dY3, dX4, dY4)

		'----------------------------------------------
		'Bottom edge
		dY1 = GetEntityInfoDouble(nBPos, EntityInfoTypes.PtrP1Y)
		' The bottom edge mirrors the top edge: the clearance and bar width are added to move up.
		' The ends are solved against the bottom-left and bottom-right lines.
		dY1 = dY1 + dClearance
		dY2 = dY1
		dX1 = (dY1 - dB2Int) / dB2Slope
		dX2 = (dY2 - dR2Int) / dR2Slope
		'Offset
		dY3 = dY1 + dBarSize
		dY4 = dY3
		dX3 = (dY3 - dB2Int) / dB2Slope
		dX4 = (dY4 - dR2Int) / dR2Slope
		g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dX3, dY3, dX4, dY4)

		'----------------------------------------------
		'Bottom left angled edge
		dY2 = GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP2Y)
		dX1 = GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP1X)
		dAngle = Atan(dB2Slope)
		dXTemp = GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP2X)
		' At the bottom-left corner both shifts are added, because inward means right and up. P2
		' supplies the X anchor and P1 the Y anchor.
		dX2 = dXTemp + Abs(dClearance / Sin(dAngle))
		dYTemp = GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP1Y)
		dY1 = dYTemp + Abs(dClearance / Cos(dAngle))
		'Offset
		dY4 = dY2
		dX3 = dX1
		dXTemp = GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP2X)
		dX4 = dXTemp + Abs((dClearance + dBarSize) / Sin(dAngle))
		dYTemp = GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP1Y)
		dY3 = dYTemp + Abs((dClearance + dBarSize) / Cos(dAngle))
		g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dX3, dY3, dX4, dY4)

		'----------------------------------------------
		'Left edge
		dX1 = GetEntityInfoDouble(nLPos, EntityInfoTypes.PtrP1X) + dClearance
		dX2 = dX1
		dY1 = dL2Slope * dX1 + dL2Int
		dY2 = dB2Slope * dX2 + dB2Int
		'Offset
		dX3 = dX1 + dBarSize
		dX4 = dX3
		dY3 = dL2Slope * dX3 + dL2Int
		dY4 = dB2Slope * dX4 + dB2Int
		g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dX3, dY3, dX4, dY4)

		'----------------------------------------------
		'Top left angled edge
		dY2 = GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP2Y)
		dX1 = GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP1X)
		dAngle = Atan(dL2Slope)
		dXTemp = GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP2X)
		' At the top-left corner the X shift is added and the Y shift subtracted, because inward
		' means right and down. Changing any sign at one corner moves only that bar outward.
		dX2 = dXTemp + Abs(dClearance / Sin(dAngle))
		dYTemp = GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP1Y)
		dY1 = dYTemp - Abs(dClearance / Cos(dAngle))
		'Offset
		dY4 = dY2
		dX3 = dX1
		dXTemp = GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP2X)
		dX4 = dXTemp + Abs((dClearance + dBarSize) / Sin(dAngle))
		dYTemp = GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP1Y)
		dY3 = dYTemp - Abs((dClearance + dBarSize) / Cos(dAngle))
		g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dX3, dY3, dX4, dY4)

		' This keeps the normal path from falling into the error handler.
		Exit Sub

PROC_ERR:
		' If HuntERR31.ErrMustStop is true, Resume re-runs the statement that failed. Otherwise
		' HuntERR31.ErrorIn is handed the qualified method name.
		If (HuntERR31.ErrMustStop) Then Resume
		HuntERR31.ErrorIn("clsBus_BarRules.DrawPrairie_Octagon")
	End Sub

	''' <summary>
	''' Draws four spokes, each joining the midpoints of two opposite edges: two diagonals across
	''' the angled edges, then one vertical and one horizontal. Each end of a spoke is widened to a
	''' bar width centred on that midpoint.
	''' </summary>
	Private Sub DrawSpokes_Octagon(ByVal temp() As Double)
		'------------------------------------------------------------------------
		'Draw spokes for window type "Spokes_Octagon"

		'Variables
		On Error GoTo PROC_ERR
		Dim nTPos As Integer
		Dim nT2Pos As Integer
		Dim nRPos As Integer
		Dim nR2Pos As Integer
		Dim nBPos As Integer
		Dim nB2Pos As Integer
		Dim nLPos As Integer
		Dim nL2Pos As Integer
		Dim dX1 As Double
		Dim dY1 As Double
		Dim dX2 As Double
		Dim dY2 As Double
		Dim dX3 As Double
		Dim dY3 As Double
		Dim dX4 As Double
		Dim dY4 As Double
		Dim dXMid As Double
		Dim dYMid As Double
		Dim dBarSize As Double
		Dim dHalfBar As Double
		Dim dAngle As Double
		Dim dL2Slope As Double
		Dim dL2Int As Double
		Dim dT2Slope As Double
		Dim dT2Int As Double
		Dim dB2Slope As Double
		Dim dB2Int As Double
		Dim dR2Slope As Double
		Dim dR2Int As Double

		'Width of spoke
		dBarSize = modMathUtils.RndDbl(g_dCurrentBarSize, 3)
		' Each spoke end extends half a bar width either side of the midpoint. For example, a bar
		' size of 1.0 gives 0.5 each way.
		dHalfBar = dBarSize * 0.5

		'-----------------------------------------------------------------
		'Retrieve Perimeter Entity pointers
		With g_DLOData(0)
			nTPos = .ptr_Top
			nT2Pos = .ptr_Top2
			nRPos = .ptr_Right
			nR2Pos = .ptr_Right2
			nBPos = .ptr_Bottom
			nB2Pos = .ptr_Bottom2
			nLPos = .ptr_Left
			nL2Pos = .ptr_Left2
		End With

		'Calculate slope and intercept of each angled edge
		'Left
		dX1 = modEntityUtils.GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP1X)
		dY1 = modEntityUtils.GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP1Y)
		dX2 = modEntityUtils.GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP2X)
		dY2 = modEntityUtils.GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP2Y)
		' This uses the same two-point slope derivation as DrawPrairie_Octagon, so it has the same
		' need for angled, non-vertical edges. Only the slopes feed the spoke ends below, through
		' Atan.
		dL2Slope = (dY1 - dY2) / (dX1 - dX2)
		dL2Int = dY1 - (dL2Slope * dX1)

		'Top
		dX1 = modEntityUtils.GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP1X)
		dY1 = modEntityUtils.GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP1Y)
		dX2 = modEntityUtils.GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP2X)
		dY2 = modEntityUtils.GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP2Y)
		dT2Slope = (dY1 - dY2) / (dX1 - dX2)
		dT2Int = dY1 - (dT2Slope * dX1)

		'Bottom
		dX1 = modEntityUtils.GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP1X)
		dY1 = modEntityUtils.GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP1Y)
		dX2 = modEntityUtils.GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP2X)
		dY2 = modEntityUtils.GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP2Y)
		dB2Slope = (dY1 - dY2) / (dX1 - dX2)
		dB2Int = dY1 - (dB2Slope * dX1)

		'Right
		dX1 = modEntityUtils.GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP1X)
		dY1 = modEntityUtils.GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP1Y)
		dX2 = modEntityUtils.GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP2X)
		dY2 = modEntityUtils.GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP2Y)
		dR2Slope = (dY1 - dY2) / (dX1 - dX2)
		dR2Int = dY1 - (dR2Slope * dX1)

		'----------------------------------------------
		'Top left to bottom right spoke
		'Get midpoint coordinates
		dYMid = (GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP2Y) + GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP1Y)) / 2
		' The midpoint is the average of the edge's two endpoints.
		dXMid = (GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP1X) + GetEntityInfoDouble(nL2Pos, EntityInfoTypes.PtrP2X)) / 2
		dAngle = Atan(dL2Slope)
		' Moving +cos and +sin from the midpoint follows the edge only if its slope is positive,
		' as the top-left and bottom-right edges have here. At 45 degrees with a half bar of 0.5,
		' each end shifts about 0.354 in X and Y.
		dX1 = dXMid + Abs(dHalfBar * Cos(dAngle))
		dY1 = dYMid + Abs(dHalfBar * Sin(dAngle))
		dX2 = dXMid - Abs(dHalfBar * Cos(dAngle))
		dY2 = dYMid - Abs(dHalfBar * Sin(dAngle))

		' The bottom-right end uses the same sign pattern, so the third and fourth points match
		' the first and second in order along parallel edges.
		dYMid = (GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP1Y) + GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP2Y)) / 2
		dXMid = (GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP2X) + GetEntityInfoDouble(nR2Pos, EntityInfoTypes.PtrP1X)) / 2
		dAngle = Atan(dR2Slope)
		dX3 = dXMid + Abs(dHalfBar * Cos(dAngle))
		dY3 = dYMid + Abs(dHalfBar * Sin(dAngle))
		dX4 = dXMid - Abs(dHalfBar * Cos(dAngle))
		dY4 = dYMid - Abs(dHalfBar * Sin(dAngle))
		g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dX3, dY3, dX4, dY4)

		'----------------------------------------------
		'Top right to bottom left spoke
		'Get midpoint coordinates
		dYMid = (GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP2Y) + GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP1Y)) / 2
		dXMid = (GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP1X) + GetEntityInfoDouble(nT2Pos, EntityInfoTypes.PtrP2X)) / 2
		dAngle = Atan(dT2Slope)
		' The top-right and bottom-left edges slope downward, so X is shifted the opposite way to
		' Y to stay on the edge line.
		dX1 = dXMid - Abs(dHalfBar * Cos(dAngle))
		dY1 = dYMid + Abs(dHalfBar * Sin(dAngle))
		dX2 = dXMid + Abs(dHalfBar * Cos(dAngle))
		dY2 = dYMid - Abs(dHalfBar * Sin(dAngle))

		dYMid = (GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP2Y) + GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP1Y)) / 2
		dXMid = (GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP1X) + GetEntityInfoDouble(nB2Pos, EntityInfoTypes.PtrP2X)) / 2
		dAngle = Atan(dB2Slope)
		dX3 = dXMid - Abs(dHalfBar * Cos(dAngle))
		dY3 = dYMid + Abs(dHalfBar * Sin(dAngle))
		dX4 = dXMid + Abs(dHalfBar * Cos(dAngle))
		dY4 = dYMid - Abs(dHalfBar * Sin(dAngle))
		g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dX3, dY3, dX4, dY4)

		'----------------------------------------------
		'Top to bottom spoke
		'Get midpoint coordinates
		dYMid = (GetEntityInfoDouble(nTPos, EntityInfoTypes.PtrP2Y) + GetEntityInfoDouble(nTPos, EntityInfoTypes.PtrP1Y)) / 2
		dXMid = (GetEntityInfoDouble(nTPos, EntityInfoTypes.PtrP1X) + GetEntityInfoDouble(nTPos, EntityInfoTypes.PtrP2X)) / 2
		' The top edge is horizontal, so the spoke end is widened along X only. Its Y stays at the
		' midpoint.
		dX1 = dXMid - dHalfBar
		dY1 = dYMid
		dX2 = dXMid + dHalfBar
		dY2 = dYMid

		dYMid = (GetEntityInfoDouble(nBPos, EntityInfoTypes.PtrP2Y) + GetEntityInfoDouble(nBPos, EntityInfoTypes.PtrP1Y)) / 2
		dXMid = (GetEntityInfoDouble(nBPos, EntityInfoTypes.PtrP1X) + GetEntityInfoDouble(nBPos, EntityInfoTypes.PtrP2X)) / 2
		dX3 = dXMid - dHalfBar
		dY3 = dYMid
		dX4 = dXMid + dHalfBar
		dY4 = dYMid
		g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dX3, dY3, dX4, dY4)

		'----------------------------------------------
		'Left to right spoke
		'Get midpoint coordinates
		dYMid = (GetEntityInfoDouble(nLPos, EntityInfoTypes.PtrP2Y) + GetEntityInfoDouble(nLPos, EntityInfoTypes.PtrP1Y)) / 2
		dXMid = (GetEntityInfoDouble(nLPos, EntityInfoTypes.PtrP1X) + GetEntityInfoDouble(nLPos, EntityInfoTypes.PtrP2X)) / 2
		' The left and right edges are vertical, so here the widening is along Y only.
		dX1 = dXMid
		dY1 = dYMid - dHalfBar
		dX2 = dXMid
		dY2 = dYMid + dHalfBar

		dYMid = (GetEntityInfoDouble(nRPos, EntityInfoTypes.PtrP2Y) + GetEntityInfoDouble(nRPos, EntityInfoTypes.PtrP1Y)) / 2
		dXMid = (GetEntityInfoDouble(nRPos, EntityInfoTypes.PtrP1X) + GetEntityInfoDouble(nRPos, EntityInfoTypes.PtrP2X)) / 2
		dX3 = dXMid
		dY3 = dYMid - dHalfBar
		dX4 = dXMid
		dY4 = dYMid + dHalfBar
		g_cTGData.CreateBarsHVA(dX1, dY1, dX2, dY2, dX3, dY3, dX4, dY4)

		Exit Sub

PROC_ERR:
		' This handler works the same way as the one in DrawPrairie_Octagon, reporting under this
		' method's name.
		If (HuntERR31.ErrMustStop) Then Resume
		HuntERR31.ErrorIn("clsBus_BarRules.DrawSpokes_Octagon")
	End Sub
End Class
