' Draws the "dog leg" border-frame bars inside the lites (DLOs) of a window drawing, picking which
' bars to draw from g_WinType, the lite index or g_DLOCount. Each routine first sets g_BarWork to
' BF_COMMON_DOG_LEG and then draws in three ways. It calls the BF_TopBar, BF_BottomBar, BF_LeftBar
' and BF_RightBar helpers with a lite index. It sets g_cTGData.MouseX/MouseY just inside a lite's
' edge after SetCurrDLO(i) and calls DrawFullBar. It adds two arcs below a lite's top arc and
' saves them as bar partners through g_cTGData.SaveBarPartnership. Errors go to HuntERR31, which
' either resumes the failing line or reports the routine name.
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model
Imports WW.Cad.Drawing
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports WW.Cad.Base
Imports WW.Math.Geometry

Imports UtilitiesVB
Imports EltaVex.QuickQuote.HuntERR31

Partial Class clsBus_BarRules

''' <summary>
''' Draws the bars for one lite of a Twin_Arch window: a pair of arcs that follow the lite's top
''' arc, a short segment joining them to the arc's apex, and bottom, left and right bars from the
''' helpers.
''' </summary>
Private Sub BorderFrame10Lite(ByVal index As Integer)
	On Error GoTo ErrHandler

	g_BarWork = BarWorkTypes.BF_COMMON_DOG_LEG

	' Only Twin_Arch has a case, so any other window type returns without drawing.
	Select Case g_WinType
		Case WindowTypes.mywWindowType_Twin_Arch
			Dim new_arc_entity_ID_of_bar_segment1 As Integer
			Dim new_arc_entity_ID_of_bar_segment2 As Integer
			' The arc comes from the lite's ptr_Top entity, so that entity must be an arc; if it
			' is not, the error handler takes over.
			Dim arc As WW.Cad.Model.Entities.DxfArc = modEntityUtils.GetArcEntity(g_DLOData(index).ptr_Top)
			With arc
				' Both arcs keep the top arc's radius and angles, and only the centre moves down.
				' With centre Y 100 and bar size 1.5, the first arc is centred at 97 and the
				' second at 95.5, giving a band one bar wide that starts 3 units below the top
				' arc.
				new_arc_entity_ID_of_bar_segment1 = g_cTGData.CreateArc(arc.Center.X, arc.Center.Y - 3, arc.StartAngle, arc.EndAngle, arc.Radius, True, True, False)
				new_arc_entity_ID_of_bar_segment2 = g_cTGData.CreateArc(arc.Center.X, arc.Center.Y - 3 - g_dCurrentBarSize, arc.StartAngle, arc.EndAngle, arc.Radius, True, True, False)
				g_cTGData.SaveBarPartnership(new_arc_entity_ID_of_bar_segment1, new_arc_entity_ID_of_bar_segment2)
				' Runs a vertical segment at the arc's centre X from the apex (centre Y plus
				' radius) down 3 units, which closes the gap between the top arc and the first new
				' arc.
				DrawBarSegment(arc.Center.Y + arc.Radius, arc.Center.Y + arc.Radius - 3, arc.Center.X, MullionStyleTypes.mywMullionStyleLine)
			End With
			' No BF_TopBar call is made here; the arc pair takes the place of the top bar.
			Call BF_BottomBar(index, False, Nothing)
			Call BF_LeftBar(index, False, Nothing)
			Call BF_RightBar(index, False, Nothing)
	End Select
	Exit Sub

ErrHandler:   'http://support.microsoft.com/kb/262556
	' When ErrMustStop returns True, Resume runs the failing line again. Otherwise the error is
	' logged together with the lite index.
	If HuntERR31.HuntERR31.ErrMustStop() Then
		Resume
	Else
		Call HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.BorderFrame10Lite(index)", index, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End If
End Sub

''' <summary>
''' Draws a top and a bottom bar for one lite. Any window type not listed draws nothing.
''' </summary>
Private Sub Border_Frame_3Lite(ByVal index As Integer)
	On Error GoTo ErrHandler

	g_BarWork = BarWorkTypes.BF_COMMON_DOG_LEG

	Select Case g_WinType
		Case WindowTypes.mywWindowType_Twin_Arch, WindowTypes.mywWindowType_Quad, WindowTypes.mywWindowType_5ft_7in_Window,
			WindowTypes.mywWindowType_Rectangle, WindowTypes.mywWindowType_STR, WindowTypes.mywWindowType_Twin_Rectangle,
			WindowTypes.mywWindowType_Octagon, WindowTypes.mywWindowType_Eyebrow_Rectangle, WindowTypes.mywWindowType_Pentagon,
			WindowTypes.mywWindowType_Hexagon, WindowTypes.mywWindowType_LeftHalfCircle, WindowTypes.mywWindowType_RightHalfCircle,
			WindowTypes.mywWindowType_Tall_Hexagon, WindowTypes.mywWindowType_Hexagon_Arched, WindowTypes.mywWindowType_3ft_6in_UnequalWindow
			Call BF_TopBar(index, False)
			Call BF_BottomBar(index, False, Nothing)

		' For 3L_Row only lites 0 and 1 get bars; any other index falls through and draws nothing.
		Case WindowTypes.mywWindowType_3L_Row

			Select Case index
				Case 0
					Call BF_TopBar(index, False)
					Call BF_BottomBar(index, False, Nothing)

				Case 1
					Call BF_TopBar(index, False)
					Call BF_BottomBar(index, False, Nothing)

			End Select


		Case WindowTypes.mywWindowType_bk_Door,
			WindowTypes.mywWindowType_7ft4in_A,
			WindowTypes.mywWindowType_7ft_PatioDoor_Caliente
			Call BF_TopBar(index, False)
			Call BF_BottomBar(index, False, Nothing)

		Case WindowTypes.mywWindowType_9ft_PatioDoor_Caliente,
			WindowTypes.mywWindowType_9ft_PatioDoor_7Lite
			Call BF_TopBar(index, False)
			Call BF_BottomBar(index, False, Nothing)

		Case WindowTypes.mywWindowType_Hexagon_3Lite_7Lite
			Call BF_TopBar(index, False)
			Call BF_BottomBar(index, False, Nothing)

	End Select
	Exit Sub

ErrHandler:   'http://support.microsoft.com/kb/262556
	If HuntERR31.HuntERR31.ErrMustStop() Then
		Resume
	Else
		Call HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.Border_Frame_3Lite", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End If
End Sub

''' <summary>
''' Draws the bars for a two-lite window. Every lite gets a bottom horizontal bar and an arc pair
''' under its top arc. The glass flag adds the verticals that are otherwise left out.
''' </summary>
Private Sub BF_CC2(ByVal glass As Boolean)
	On Error GoTo ErrHandler

	Dim i As Integer

	Dim FO As Double = 0
	Dim VO, Osp As Double

	Dim l, r, b, t, t2, l2, r2, b2 As Integer
	Dim t1 As Integer

	Dim arc1_ent, arc2_ent As Integer

	Dim r1rad, r1cx, r1cy As Double     ' TOP
	Dim tx, ty As Double

	' VO is the 3-unit inset of each bar from the lite edge, the same offset used for the arcs
	' further down.
	VO = 3

	g_BarWork = BarWorkTypes.BF_COMMON_DOG_LEG    '   17

	' FO is half the bar size rounded to 3 places, so the mouse point sits VO+FO inside the edge.
	' With bar size 2, the horizontal bar's point is 4 units above the lite bottom and centred
	' across the lite.
	FO = RndDbl(g_dCurrentBarSize / 2, 3)

	' The loop covers every DLO, but only lites 0 and 1 get straight bars. Each lite, whatever its
	' index, gets an arc pair.
	For i = 0 To (g_DLOCount - 1)

		With g_DLOData(i)
			r = .ptr_Right : r2 = .ptr_Right2
			l = .ptr_Left : l2 = .ptr_Left2
			t1 = .ptr_Top : t2 = .ptr_Top2
			b = .ptr_Bottom : b2 = .ptr_Bottom2
			t = .ptr_Top
		End With

		Select Case i
			Case 0

				' SetCurrDLO(i) is called before every DrawFullBar, and the m_dLight edges are
				' read right after it, so each mouse point is worked out against lite i.
				SetCurrDLO(i)
				g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
				g_cTGData.MouseY = CSng(m_dLightBottom + VO + FO)
				DrawFullBar(BarWorkTypes.BF_HORIZONTAL)

				SetCurrDLO(i)
				g_cTGData.MouseX = CSng(m_dLightLeft + VO + FO)
				g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
				DrawFullBar(BarWorkTypes.BF_VERTICAL)

				' Without glass, lite 0 gets only its left vertical; its right vertical is drawn
				' only when glass is True.
				If glass Then
					SetCurrDLO(i)
					g_cTGData.MouseX = CSng(m_dLightRight - VO - FO)
					g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
					DrawFullBar(BarWorkTypes.BF_VERTICAL)
				End If

			Case 1

				SetCurrDLO(i)
				g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
				g_cTGData.MouseY = CSng(m_dLightBottom + VO + FO)
				DrawFullBar(BarWorkTypes.BF_HORIZONTAL)

				' For lite 1 the order is reversed: its right vertical is always drawn, and its
				' left one only with glass.
				If glass Then
					SetCurrDLO(i)
					g_cTGData.MouseX = CSng(m_dLightLeft + VO + FO)
					g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
					DrawFullBar(BarWorkTypes.BF_VERTICAL)
				End If

				SetCurrDLO(i)
				g_cTGData.MouseX = CSng(m_dLightRight - VO - FO)
				g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
				DrawFullBar(BarWorkTypes.BF_VERTICAL)

		End Select

		' Reads the top arc through t1 (the lite's ptr_Top) and copies the centre, radius and
		' angles used to build the two offset arcs.
		With modEntityUtils.GetArcEntity(t1)
			r1cx = .Center.X : r1cy = .Center.Y : r1rad = .Radius
			tx = .StartAngle : ty = .EndAngle
		End With

		' This builds the same arc band as in BorderFrame10Lite (3 units and 3 plus bar size below
		' the top arc), but without the apex segment.
		arc1_ent = g_cTGData.CreateArc(r1cx, r1cy - VO, tx, ty, r1rad, True, True, False)
		arc2_ent = g_cTGData.CreateArc(r1cx, r1cy - VO - g_dCurrentBarSize, tx, ty, r1rad, True, True, False)
		g_cTGData.SaveBarPartnership(arc1_ent, arc2_ent)

	Next i

	Exit Sub

ErrHandler:   'http://support.microsoft.com/kb/262556
	If HuntERR31.HuntERR31.ErrMustStop() Then
		Resume
	Else
		Call HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.BF_CC2", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End If
End Sub

''' <summary>
''' Draws the bars for a three-lite or six-lite window. Any other g_DLOCount leaves every lite
''' untouched.
''' </summary>
Private Sub BF_CC3(ByVal glass As Boolean)
	On Error GoTo ErrHandler

	Dim i As Integer

	Dim FO As Double = 0
	Dim VO, Osp As Double

	Dim l, r, b, t, t2, l2, r2, b2 As Integer
	Dim t1 As Integer

	Dim arc1_ent, arc2_ent As Integer

	Dim r1rad, r1cx, r1cy As Double     ' TOP
	Dim tx, ty As Double

	VO = 3

	g_BarWork = BarWorkTypes.BF_COMMON_DOG_LEG

	FO = RndDbl(g_dCurrentBarSize / 2, 3)

	For i = 0 To (g_DLOCount - 1)

		With g_DLOData(i)
			r = .ptr_Right : r2 = .ptr_Right2
			l = .ptr_Left : l2 = .ptr_Left2
			t1 = .ptr_Top : t2 = .ptr_Top2
			b = .ptr_Bottom : b2 = .ptr_Bottom2
			t = .ptr_Top
		End With

		' In the three-lite layout every lite gets a bottom bar and an arc pair. Lite 0 always
		' gets its left vertical and lite 2 its right; the remaining verticals depend on glass.
		If g_DLOCount = 3 Then

			Select Case i
				Case 0

					SetCurrDLO(i)
					g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
					g_cTGData.MouseY = CSng(m_dLightBottom + VO + FO)
					DrawFullBar(BarWorkTypes.BF_HORIZONTAL)

					SetCurrDLO(i)
					g_cTGData.MouseX = CSng(m_dLightLeft + VO + FO)
					g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
					DrawFullBar(BarWorkTypes.BF_VERTICAL)

					If glass Then
						SetCurrDLO(i)
						g_cTGData.MouseX = CSng(m_dLightRight - VO - FO)
						g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
						DrawFullBar(BarWorkTypes.BF_VERTICAL)
					End If

				' Lite 1 gets verticals only when glass is True.
				Case 1

					SetCurrDLO(i)
					g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
					g_cTGData.MouseY = CSng(m_dLightBottom + VO + FO)
					DrawFullBar(BarWorkTypes.BF_HORIZONTAL)

					If glass Then
						SetCurrDLO(i)
						g_cTGData.MouseX = CSng(m_dLightLeft + VO + FO)
						g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
						DrawFullBar(BarWorkTypes.BF_VERTICAL)

						SetCurrDLO(i)
						g_cTGData.MouseX = CSng(m_dLightRight - VO - FO)
						g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
						DrawFullBar(BarWorkTypes.BF_VERTICAL)
					End If

				Case 2

					SetCurrDLO(i)
					g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) * 0.5)
					g_cTGData.MouseY = CSng(m_dLightBottom + VO + FO)
					DrawFullBar(BarWorkTypes.BF_HORIZONTAL)

					If glass Then
						SetCurrDLO(i)
						g_cTGData.MouseX = CSng(m_dLightLeft + VO + FO)
						g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
						DrawFullBar(BarWorkTypes.BF_VERTICAL)
					End If

					SetCurrDLO(i)
					g_cTGData.MouseX = CSng(m_dLightRight - VO - FO)
					g_cTGData.MouseY = CSng((m_dLightBottom + m_dLightTop) * 0.5)
					DrawFullBar(BarWorkTypes.BF_VERTICAL)

			End Select

			With modEntityUtils.GetArcEntity(t1)
				r1cx = .Center.X : r1cy = .Center.Y : r1rad = .Radius
				tx = .StartAngle : ty = .EndAngle
			End With

			arc1_ent = g_cTGData.CreateArc(r1cx, r1cy - VO, tx, ty, r1rad, True, True, False)
			arc2_ent = g_cTGData.CreateArc(r1cx, r1cy - VO - g_dCurrentBarSize, tx, ty, r1rad, True, True, False)
			g_cTGData.SaveBarPartnership(arc1_ent, arc2_ent)

		ElseIf g_DLOCount = 6 Then

			' In the six-lite layout, lites 0, 2 and 4 get an arc pair instead of a top bar.
			' Checked case by case, glass makes every lite end up with all four sides.
			Select Case i
				Case 0

					' Without glass, lites 0 and 1 get left bars, lites 4 and 5 get right bars,
					' and lites 1, 3 and 5 get bottom bars.
					Call BF_LeftBar(i, False, Nothing)

					' t1 still holds the ptr_Top read at the start of this iteration, so the arc
					' is built from lite i's own top arc.
					With modEntityUtils.GetArcEntity(t1)
						r1cx = .Center.X : r1cy = .Center.Y : r1rad = .Radius
						tx = .StartAngle : ty = .EndAngle
					End With

					arc1_ent = g_cTGData.CreateArc(r1cx, r1cy - VO, tx, ty, r1rad, True, True, False)
					arc2_ent = g_cTGData.CreateArc(r1cx, r1cy - VO - g_dCurrentBarSize, tx, ty, r1rad, True, True, False)
					g_cTGData.SaveBarPartnership(arc1_ent, arc2_ent)

					If glass Then
						Call BF_BottomBar(i, False, Nothing)

						Call BF_RightBar(i, False, Nothing) 'offset bar
					End If

				Case 1

					Call BF_LeftBar(i, False, Nothing)

					Call BF_BottomBar(i, False, Nothing)

					If glass Then
						Call BF_TopBar(i, False)

						Call BF_RightBar(i, False, Nothing)
					End If

				Case 2

					' Lite 2 gets only its arc pair unless glass is True, in which case its
					' bottom, right and left bars are added.
					With modEntityUtils.GetArcEntity(t1)
						r1cx = .Center.X : r1cy = .Center.Y : r1rad = .Radius
						tx = .StartAngle : ty = .EndAngle
					End With

					arc1_ent = g_cTGData.CreateArc(r1cx, r1cy - VO, tx, ty, r1rad, True, True, False)
					arc2_ent = g_cTGData.CreateArc(r1cx, r1cy - VO - g_dCurrentBarSize, tx, ty, r1rad, True, True, False)
					g_cTGData.SaveBarPartnership(arc1_ent, arc2_ent)

					If glass Then
						Call BF_BottomBar(i, False, Nothing)

						Call BF_RightBar(i, False, Nothing)

						Call BF_LeftBar(i, False, Nothing)
					End If

				Case 3

					' Lite 3 has no arc, so with glass its top side comes from BF_TopBar instead.
					Call BF_BottomBar(i, False, Nothing)

					If glass Then
						Call BF_TopBar(i, False)

						Call BF_RightBar(i, False, Nothing) 'offset bar

						Call BF_LeftBar(i, False, Nothing)
					End If

				Case 4

					' Lite 4 takes its right bar and arc pair first; glass then adds its bottom
					' and left bars.
					Call BF_RightBar(i, False, Nothing)

					With modEntityUtils.GetArcEntity(t1)
						r1cx = .Center.X : r1cy = .Center.Y : r1rad = .Radius
						tx = .StartAngle : ty = .EndAngle
					End With

					arc1_ent = g_cTGData.CreateArc(r1cx, r1cy - VO, tx, ty, r1rad, True, True, False)
					arc2_ent = g_cTGData.CreateArc(r1cx, r1cy - VO - g_dCurrentBarSize, tx, ty, r1rad, True, True, False)
					g_cTGData.SaveBarPartnership(arc1_ent, arc2_ent)

					If glass Then
						Call BF_BottomBar(i, False, Nothing)

						Call BF_LeftBar(i, False, Nothing)
					End If

				Case 5

					' Lite 5 always gets right and bottom bars; glass adds its top and left bars.
					Call BF_RightBar(i, False, Nothing)

					Call BF_BottomBar(i, False, Nothing)

					If glass Then
						Call BF_TopBar(i, False)

						Call BF_LeftBar(i, False, Nothing)
					End If

			End Select

		End If

	Next i

	Exit Sub

ErrHandler:   'http://support.microsoft.com/kb/262556
	If HuntERR31.HuntERR31.ErrMustStop() Then
		Resume
	Else
		' The glass flag is passed to the error report so the logged call shows which variant
		' failed.
		Call HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.BF_CC3(glass)", glass, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End If
End Sub

End Class
