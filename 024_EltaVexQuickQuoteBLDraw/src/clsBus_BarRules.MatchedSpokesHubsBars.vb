' Draws matched grille bars for a single-light bow, semi-bow, EYW/FYW or SemiRadOneqDL window from
' a 2D grille table. Do_Matched_Spokes_Hubs_Bars first checks the window type, the light count and
' the shape of the table. It sets the shared sector flags (m_bSectorWork, m_bSecSunBurst,
' m_bSecStarBurst, m_bVertBarWork) from the table, then sends each table column to the hub, spoke,
' sector or segment drawing routines. StoreBars collects the hubs from flagged columns as entity
' pairs in one list. After every column is handled, Do_Matched_SV_Bars uses that list to draw bar
' segments up from the light bottom at each hub's arc ends. A normal pass ends by clearing the
' shared flags and m_nSpokeCount.
Imports System.Collections.Generic
Imports System.Linq
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.Util
Imports QuickQuote.CommonMethods
Imports WW.Cad.Model

Partial Friend Class clsBus_BarRules

#Region "Variables"

#End Region

#Region "Do_Matched_Spokes_Hubs_Bars"
	''' <summary>
	''' Expects an Object(,) whose first dimension runs 0 to 7. Each column is one grille entry: row
	''' 2 is a clear flag, row 3 the pattern code, rows 4 to 6 parameters for the drawing routines,
	''' and row 7 a flag that marks the column's hubs for matched bars. The result inside the loop
	''' is whatever the last drawing routine returned, so a later column can overwrite an earlier
	''' False.
	''' </summary>
	Private Function Do_Matched_Spokes_Hubs_Bars(array As Object) As Boolean
		On Error GoTo LocalError

		Dim nDLO As Integer
		Dim nSize As Integer
		Dim i As Integer
		Dim nCount As Integer
		Dim Pattern As GrillePatterns
		Dim bContLoop As Boolean

		Dim nRows As Integer
		Dim dLitesWA As Integer
		Dim dLitesHA As Integer
		Dim nGrillePattern As Integer
		Dim nCenterPartion As Integer
		Dim nSegmentCount As Integer
		Dim barList As List(Of Integer) = Nothing
		Dim drawCenterBar As Boolean = False
		Dim drawnBar As Boolean = False
		Dim spokeSectorCount As Integer = 0
		Dim hubCount As Integer = 0
		Dim SubBarCount As Integer = 0
		Dim bHadHorizontalBars As Boolean = False
		Dim bHadSpokes As Boolean = False
		Dim dArray() As Double = Nothing
		Dim bResultsTmp As Boolean = False
		Dim nSpokeCount As Double = 0

		Dim data As ArrayList
		Dim nArrayIndex As Integer = 0
		Dim dGuideBarSize As Double
		Dim detailBarSize As Double
		Dim nLightCount As Integer
		Dim tmpArray(,) As Object

		Dim sectorBarCount As Integer

		Do_Matched_Spokes_Hubs_Bars = True

		' Only the window types in the first case continue; every other type returns False,
		' including the radius and ellipse types listed explicitly.
		Select Case g_WinType
			Case WindowTypes.gwBowawn,
				 WindowTypes.gwSemiBowEawn,
				 WindowTypes.gwSemiBowawn,
				 WindowTypes.gwFYWS1,
				 WindowTypes.gwEYWMain,
				 WindowTypes.gwFYWMain,
				 WindowTypes.gwSemiRadOneqDL,
				 WindowTypes.gwSemiBowawnOA,
				 WindowTypes.gwSemiBowEawnOA,
				 WindowTypes.gwFYWS2
				Do_Matched_Spokes_Hubs_Bars = True
			Case WindowTypes.gwSemiRadOSDL6,
				 WindowTypes.gwQtrRadLeft,
				 WindowTypes.gwQtrRadDbl,
				 WindowTypes.gwQtrRadRight,
				 WindowTypes.gwBowawnOB,
				 WindowTypes.gwBowawnOA,
				 WindowTypes.gwEYWS1,
				 WindowTypes.gwEYWS2,
				 WindowTypes.gwSemiRadSgl,
				 WindowTypes.gwSemiRadOOSgl,
				 WindowTypes.gwEllipseOO,
				 WindowTypes.gwEllipseOA,
				 WindowTypes.gwEllipseS1,
				 WindowTypes.gwEllipseOB,
				 WindowTypes.gwEllipseMain,
				 WindowTypes.gwEllipseS2
				Return False
			Case Else
				Return False
		End Select

		' Works on exactly one DLO; DLO 0 is the one selected below and read again by
		' Do_Matched_SV_Bars.
		If g_DLOCount <> 1 Then Return False

		' G_Array is not arraylist. It is a 2D array...
		If array IsNot Nothing AndAlso VarType(array) = (VariantType.Object Or VariantType.Array) Then
			' nSize is the last column index. Example: a table with columns 0 to 3 gives nSize 3,
			' so both loops below visit four entries.
			tmpArray = CType(array, Object(,))
			nSize = UBound(tmpArray, 2)
		Else
			Return False
		End If

		If UBound(tmpArray, 1) = 6 Then Return False ' not in correct format

		' Row 7 is read with CBool below. A table whose upper bound is 6 has no such row, and any
		' size other than 7 is rejected by the Else branch.
		If UBound(tmpArray, 1) = 7 Then

			sectorBarCount = 0
			bHadSpokes = False
			bHadHorizontalBars = False

			' Pre-scan: counts the columns flagged in row 7 and notes whether any pattern code in
			' row 3 is 6, 9, 13 or 5. Both must be found, or the method returns before anything is
			' drawn.
			For i = LBound(tmpArray, 2) To UBound(tmpArray, 2)

				If CBool(tmpArray(7, i)) Then
					sectorBarCount += 1
				End If

				Select Case CInt(tmpArray(3, i))
					Case 6, 9, 13, 5
						bHadHorizontalBars = True
				End Select

				If CInt(tmpArray(4, i)) = 1 AndAlso CInt(tmpArray(3, i)) = 3 Then
					bHadSpokes = True
				End If

			Next
		Else
			Return False ' not in correct format
		End If

		If sectorBarCount = 0 Then Return False ' no bars drawn

		If bHadHorizontalBars = False Then Return False ' no horizontal bars drawn

		' The sector flags come only from the first column's pattern code, read at index 0. Codes
		' 5, 12 and 14 give star burst, 7, 10 and 11 give sun burst, 13 gives both and 9 gives
		' neither. Any other code turns sector work off.
		Select Case CInt(tmpArray(3, 0))
			Case 5 '  This should only be called directly. Relying on top level grille drawing methods is not suitable.
				m_bSectorWork = True
				m_bSecSunBurst = False
				m_bSecStarBurst = True
			Case 7 '  This should only be called directly. Calling from top level will be incorrect.
				m_bSectorWork = True
				m_bSecSunBurst = True
				m_bSecStarBurst = False
			Case 9
				m_bSectorWork = True
				m_bSecSunBurst = False
				m_bSecStarBurst = False
			Case 10
				m_bSectorWork = True
				m_bSecSunBurst = True
				m_bSecStarBurst = False
			Case 11
				m_bSectorWork = True
				m_bSecSunBurst = True
				m_bSecStarBurst = False
			Case 12
				m_bSectorWork = True
				m_bSecSunBurst = False
				m_bSecStarBurst = True
			Case 13
				m_bSectorWork = True
				m_bSecSunBurst = True
				m_bSecStarBurst = True
			Case 14
				m_bSectorWork = True
				m_bSecSunBurst = False
				m_bSecStarBurst = True
			Case Else
				m_bSectorWork = False
		End Select

		' m_bVertBarWork is only set here, when some column has code 6 and sector work is on.
		' Nothing in the loop clears it; it is reset at the end of the method.
		For i = 0 To nSize
			Select Case CInt(tmpArray(3, i))
				Case 6 ' vertical bars
					If m_bSectorWork Then
						m_bVertBarWork = True
					End If
			End Select
		Next

		With g_clsLineItems.Item(g_sKeyName)
			dLitesWA = .LitesWA
			dLitesHA = .LitesHA
		End With

		If dLitesWA > 1 Then
			dLitesWA -= 1
		Else
			dLitesWA = 0
		End If
		If dLitesHA > 1 Then
			dLitesHA -= 1
		Else
			dLitesHA = 0
		End If

		' Selects DLO 0 before any bar is drawn, matching the single-DLO check above.
		SetCurrDLO(0)

		For i = 0 To nSize

			' dArray is rebuilt for each column from rows 2 to 6. Index 0 is the clear flag and
			' index 1 the pattern code; the rest are handed on to the drawing routines. Example:
			' rows 2 to 6 holding 1, 3, 2, 0, 0 give dArray {1, 3, 2, 0, 0}, which first deletes
			' the existing bars.
			ReDim dArray(4)
			dArray(0) = CDbl(tmpArray(2, i))
			dArray(1) = CDbl(tmpArray(3, i))
			dArray(2) = CDbl(tmpArray(4, i))
			dArray(3) = CDbl(tmpArray(5, i))
			dArray(4) = CDbl(tmpArray(6, i))

			' m_bVertSecBarWork is False only for the gpSeg_SubDiv_Horz code; every other code
			' sets it True.
			If Val(dArray(1)) = CInt(GrillePatterns.gpSeg_SubDiv_Horz) Then
				m_bVertSecBarWork = False
			Else
				m_bVertSecBarWork = True
			End If

			' A clear flag of 1 deletes every existing bar before this column is drawn, so a 1 in
			' column 0 starts from an empty grille.
			If CInt(dArray(0)) = 1 Then
				g_cTGData.SelectAllBars()
				g_cTGData.DeleteBar(False, Integer.MinValue)
			End If

			Pattern = CInt(dArray(1))

			' In sector work, every code at or below gpSeg_SubDiv_Horz becomes one of the two
			' subdivision patterns: gpSeg_SubDiv_Horz stays as it is and each other such code
			' becomes gpOA_SubDiv_Horz. The unmapped code stays in dArray(1) and picks the inner
			' branch further down.
			If CInt(Pattern) <= CInt(GrillePatterns.gpSeg_SubDiv_Horz) AndAlso (m_bSectorWork) Then
				If m_bVertSecBarWork Then
					Pattern = GrillePatterns.gpOA_SubDiv_Horz
				Else
					Pattern = GrillePatterns.gpSeg_SubDiv_Horz
				End If
			End If

			' Reset for each column, so branches that do not call Do_Hubs pass 0, and StoreBars
			' skips columns that drew no hub.
			hubCount = 0
			SubBarCount = 0

			Select Case Pattern

				Case GrillePatterns.gpHub_Back_Horizontal, GrillePatterns.gpHub_Front_Horizontal, GrillePatterns.gpHub_Front_Prime_Horizontal
					' drawn all horizontal bars regardless of being fixed or not.
					drawnBar = Do_Hubs(dArray, hubCount, SubBarCount)
					' Only hubs from columns flagged in row 7 are remembered for the matched bars
					' drawn after the loop.
					StoreBars(barList, hubCount, SubBarCount, CBool(tmpArray(7, i)))

					' Spokes are drawn only when Do_Hubs reported at least one hub.
					If hubCount > 0 Then
						bResultsTmp = Do_Spokes(dArray, hubCount)
					End If

					' Success needs both the hub drawing and the spoke result to be true.
					If drawnBar AndAlso bResultsTmp <> False Then
						Do_Matched_Spokes_Hubs_Bars = True
					Else
						Do_Matched_Spokes_Hubs_Bars = False
					End If

					If Pattern = GrillePatterns.gpHub_Back_Sector_Horizontal Then
						Do_Matched_Spokes_Hubs_Bars = Draw_OS_Grill(dArray, hubCount)
					End If

				' With sector work on, this pattern draws nothing. Otherwise it works like the hub
				' horizontal case, and for the five bow and semi-bow types the final result is
				' taken from Draw_OS_Grill.
				Case GrillePatterns.gpHub_Back_Sector_Horizontal ' gpHub_Back_Sector_Horizontal
					If m_bSectorWork = False Then
						drawnBar = Do_Hubs(dArray, hubCount, SubBarCount)
						StoreBars(barList, hubCount, SubBarCount, CBool(tmpArray(7, i)))

						If hubCount > 0 Then
							bResultsTmp = Do_Spokes(dArray, hubCount)
						End If

						If drawnBar AndAlso bResultsTmp <> False Then
							Do_Matched_Spokes_Hubs_Bars = True
						Else
							Do_Matched_Spokes_Hubs_Bars = False
						End If

						Select Case g_WinType
							Case WindowTypes.gwSemiBowawn,
								 WindowTypes.gwSemiBowEawn,
								 WindowTypes.gwSemiBowawnOA,
								 WindowTypes.gwSemiBowEawnOA,
								 WindowTypes.gwBowawn
								Do_Matched_Spokes_Hubs_Bars = Draw_OS_Grill(dArray, hubCount)
						End Select
					End If

				Case GrillePatterns.gpHub_Front_Sect ' gpHub_Front_Sect
					If m_bSectorWork Then
						Do_Matched_Spokes_Hubs_Bars = Do_Hubs(dArray, hubCount, SubBarCount)
						StoreBars(barList, hubCount, SubBarCount, CBool(tmpArray(7, i)))

						' spokeSectorCount is declared outside the loop, so the count saved here
						' is what later subdivision columns pass to DoSectorHorizontalBars and
						' Do_SectSpokes.
						spokeSectorCount = hubCount

						' Sector spokes are drawn only when the row-4 parameter is greater than 1.
						' Draw_OSSect_Grill runs in every case, and its result replaces the
						' earlier ones.
						If dArray(2) > 1 Then '*
							Do_Matched_Spokes_Hubs_Bars = Do_SectSpokes(dArray, spokeSectorCount)
						End If

						Do_Matched_Spokes_Hubs_Bars = Draw_OSSect_Grill(dArray, spokeSectorCount)
					End If

				Case GrillePatterns.gpSeg_SectV ' Do_GLSect_Grill
					Do_Matched_Spokes_Hubs_Bars = Ext_Seg_Grills(dArray)

				Case GrillePatterns.gpSeg_Sect ' gpSeg_Sect
					Do_Matched_Spokes_Hubs_Bars = Seg_Grills(dArray)

				' hubCount is still 0 here, because this branch draws no hub for the column.
				Case GrillePatterns.gpSpoke 'gpSpoke
					Do_Matched_Spokes_Hubs_Bars = Do_Spokes(dArray, hubCount)

				Case GrillePatterns.gpHub_Sector
					If m_bSectorWork Then
						Do_Matched_Spokes_Hubs_Bars = Do_Hubs(dArray, hubCount, SubBarCount)
						StoreBars(barList, hubCount, SubBarCount, CBool(tmpArray(7, i)))

						' Same order as the gpHub_Front_Sect branch, except that the hub count
						' goes straight to the sector routines and is not kept for later columns.
						If Val(dArray(2)) > 1 Then '*
							Do_Matched_Spokes_Hubs_Bars = Do_SectSpokes(dArray, hubCount)
						End If

						Do_Matched_Spokes_Hubs_Bars = Draw_OSSect_Grill(dArray, hubCount)
					End If

				' hubCount is 0 at this point, which keeps Do_Spokes from using a hub count from
				' an earlier column.
				Case GrillePatterns.gpSunSect_Back_Horz '12
					Do_Matched_Spokes_Hubs_Bars = Do_Spokes(dArray, hubCount) 'no hub drawn for this grille. Set to 0 makes sure hub not drawn unless Hub in OA "1" sector

				Case GrillePatterns.gpSunSect_Pri_Horz '14
					Do_Matched_Spokes_Hubs_Bars = Ext_Seg_SunGrills(dArray)

					'####################################################################################################################

				Case GrillePatterns.gpOA_Sect ' 4 '
					' draw hub only
					Do_Matched_Spokes_Hubs_Bars = Do_Hubs(dArray, hubCount, SubBarCount)
					StoreBars(barList, hubCount, SubBarCount, CBool(tmpArray(7, i)))


				Case GrillePatterns.gpOA_SubDiv_Horz, GrillePatterns.gpSeg_SubDiv_Horz '5, 7
					' Diving sector into a horizontal direction so it only draws the top most subdivided sector with no vertical bars
					If m_nSpokeCount = 1 Then Exit Function
					' The case is chosen by the unmapped code in dArray(1), so a code folded into
					' gpOA_SubDiv_Horz above can still reach the gpSect_OneHorz branch or the
					' default branch here.
					Select Case dArray(1)

						Case GrillePatterns.gpSeg_SubDiv_Horz, GrillePatterns.gpOA_SubDiv_Horz
							Do_Matched_Spokes_Hubs_Bars = Do_Hubs(dArray, hubCount, SubBarCount)
							StoreBars(barList, hubCount, SubBarCount, CBool(tmpArray(7, i)))
							spokeSectorCount = hubCount

						Case GrillePatterns.gpSect_OneHorz
							' only draw horizontal bar
							Do_Matched_Spokes_Hubs_Bars = DoSectorHorizontalBars(spokeSectorCount, True)

							' else skip drawing of verticals in sectors

						Case Else

							' The default branch draws sector spokes with the spokeSectorCount
							' left by an earlier hub column (0 if none came before), and only when
							' dArray(2) is greater than 1.
							If dArray(2) > 1 Then
								' OA_Sect_SubDiv_Horz
								Do_Matched_Spokes_Hubs_Bars = Do_SectSpokes(dArray, spokeSectorCount)
							End If

					End Select

				Case GrillePatterns.gpSect_OneHorz ' Not a top level grille.
					' Passes a hub count of 0 when IsHubInSector returns true for hubCount, and
					' hubCount itself otherwise.
					If IsHubInSector(hubCount) Then
						Do_Matched_Spokes_Hubs_Bars = DoSectorHorizontalBars(0, True)
					Else
						Do_Matched_Spokes_Hubs_Bars = DoSectorHorizontalBars(hubCount, True)
					End If

			End Select

		Next

		' The list exists only if StoreBars ran for a flagged column. This method never sets
		' drawCenterBar to True, so the centre-bar branches in Do_Matched_SV_Bars are not taken
		' from this call.
		If barList IsNot Nothing AndAlso barList.Count > 0 Then
			Do_Matched_SV_Bars(barList, drawCenterBar)
		End If

		' Clears the shared state so the next call starts with no sector flags; the error path
		' does not reach these lines.
		m_nSpokeCount = 0
		m_bSectorWork = False
		m_bVertBarWork = False
		m_bSecStarBurst = False
		m_bSecSunBurst = False
		Exit Function

LocalError:
		' If ErrMustStop returns True, Resume runs the failing statement again; otherwise the
		' error is reported and the method returns False.
		If ErrMustStop() Then Resume
		ErrorIn("clsBus_BarRules.Do_Matched_Spokes_Hubs_Bars", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		Do_Matched_Spokes_Hubs_Bars = False
	End Function
	''' <summary>
	''' Appends a hub and its companion entity to the list as a pair, so even positions hold hubs
	''' and Do_Matched_SV_Bars can step through the list by 2. hubs is ByRef, so the list created
	''' here is the caller's barList.
	''' </summary>
	Private Sub StoreBars(ByRef hubs As List(Of Integer), barIndex As Integer, barIndex2 As Integer, store As Boolean)
		On Error GoTo LocalError
		' Unflagged columns leave the list as it is, which may still be Nothing.
		If store = False Then Return
		Dim exists As Boolean = False
		Dim i As Integer = 0
		Dim x As Integer = 0

		If hubs Is Nothing Then
			hubs = New List(Of Integer)
		End If

		' A pair with either index 0 is not stored, but by this point the list has already been
		' created.
		If barIndex = 0 OrElse barIndex2 = 0 Then Exit Sub

		exists = False

		' The duplicate test compares CParam0 to CParam4 of barIndex with every nonzero stored
		' entry, hubs and companions alike. Example: with the list {101, 102}, a new barIndex 205
		' whose five values equal those of 101 adds nothing, even though its index differs.
		If hubs.Count > 0 Then
			For i = 0 To hubs.Count - 1
				If hubs(i) <> 0 Then
					If GetEntityInfoDouble(hubs(i), EntityInfoTypes.CParam3) = GetEntityInfoDouble(barIndex, EntityInfoTypes.CParam3) AndAlso GetEntityInfoDouble(hubs(i), EntityInfoTypes.CParam4) = GetEntityInfoDouble(barIndex, EntityInfoTypes.CParam4) Then
						If GetEntityInfoDouble(hubs(i), EntityInfoTypes.CParam2) = GetEntityInfoDouble(barIndex, EntityInfoTypes.CParam2) Then
							If GetEntityInfoDouble(hubs(i), EntityInfoTypes.CParam0) = GetEntityInfoDouble(barIndex, EntityInfoTypes.CParam0) AndAlso GetEntityInfoDouble(hubs(i), EntityInfoTypes.CParam1) = GetEntityInfoDouble(barIndex, EntityInfoTypes.CParam1) Then
								exists = True
								Exit For
							End If
						End If
					End If
				End If
			Next
		End If

		If exists = False Then
			hubs.Add(barIndex)
			hubs.Add(barIndex2)
		End If

		Exit Sub

LocalError:
		' The error is reported but not returned, and the caller carries on with whatever the list
		' holds.
		If ErrMustStop() Then Resume
		ErrorIn("clsBus_BarRules.StoreBars", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub
	''' <summary>
	''' Draws the matched bars, each running from m_dLightBottom up to a stop height at an X taken
	''' from each stored hub's arc. Returns True after drawing for a supported window type, and
	''' False for any other type or on error.
	''' </summary>
	Private Function Do_Matched_SV_Bars(hubs As List(Of Integer), drawCenterBar As Boolean) As Boolean
		On Error GoTo LocalError
		Dim dHPosX As Double
		Dim dHPosY As Double
		Dim dHubBarBegPos As Double
		Dim XCenter As Double = 0.0#
		Dim YCenter As Double = 0.0#
		Dim dLeftLineOffset As Double
		Dim dRightLineOffset As Double
		Dim dTopLineOffset As Double
		Dim dBottomLineOffset As Double
		Dim Xradius As Double
		Dim YRadius As Double
		Dim StartAngle As Double
		Dim EndAngle As Double
		Dim dTemp As Double
		Dim barIDX As Integer
		Dim i As Integer
		Dim j As Integer
		Dim nWidth As Double
		Dim dSectorBeg As Double
		Dim dSectorEnd As Double = 0.0#
		Dim dBarSize As Double
		Dim nDLOBottomPtr As Integer
		Dim nDLOTopPtr As Integer
		Dim nDLOLeftPtr As Integer
		Dim nDLORightPtr As Integer
		Dim nDLOTopPtr2 As Integer
		Dim nDLOLeftPtr2 As Integer
		Dim nDLORightPtr2 As Integer
		Dim nDLOBottomPtr2 As Integer
		Dim Index As Integer
		Dim dLightLeft As Double
		Dim dLightRight As Double
		Dim dLightTop As Double
		Dim dLightBottom As Double
		Dim dLitesHA As Double
		Dim dLitesWA As Double
		Dim dCurLineOffset As Double
		Dim dCurLineOffset2 As Double
		Dim dTemp1 As Double
		Dim arc As WW.Cad.Model.Entities.DxfArc

		Do_Matched_SV_Bars = False
		dSectorEnd = 0.0#
		dHubBarBegPos = 0.0#
		dBottomLineOffset = 0.0#
		EndAngle = 0.0#
		StartAngle = 0.0#

		dHPosX = 0
		dHPosY = 0
		dLitesWA = 0

		dLitesHA = 0
		nDLOBottomPtr = 0
		nDLOTopPtr = 0
		nDLOLeftPtr = 0
		nDLORightPtr = 0
		nDLOTopPtr2 = 0
		nDLOLeftPtr2 = 0
		nDLORightPtr2 = 0
		nDLOBottomPtr2 = 0

		Xradius = 0.0#
		YRadius = 0.0#

		' Half the current bar size. It stops bars short of the shorter side line and centres the
		' middle bar on the midpoint of the light.
		dBarSize = modMathUtils.RndDbl(g_dCurrentBarSize / 2, 3)

		' G_DLO_Data() should be used instead of clsDLO
		SetCurrDLO(0)
		' The DLO's boundary pointers: the top one is read as an arc, and the left and right ones
		' as lines, below.
		With g_DLOData.Item(0)
			nDLORightPtr = .ptr_Right
			nDLORightPtr2 = .ptr_Right2

			nDLOLeftPtr = .ptr_Left
			nDLOLeftPtr2 = .ptr_Left2

			nDLOTopPtr = .ptr_Top
			nDLOTopPtr2 = .ptr_Top2

			nDLOBottomPtr = .ptr_Bottom
			nDLOBottomPtr2 = .ptr_Bottom2
		End With

		Dim chordHeight As Double
		chordHeight = GetEntityInfoDouble(nDLOTopPtr, EntityInfoTypes.CParam2)
		'******************************************************************************
		'Get D_LO Light information
		'******************************************************************************
		dLightLeft = m_dLightLeft
		dLightRight = m_dLightRight

		dLightBottom = m_dLightBottom
		dLightTop = m_dLightTop
		'******************************************************************************
		' get arc information
		'******************************************************************************
		arc = GetArcEntity(nDLOTopPtr)
		XCenter = arc.Center.X
		YCenter = arc.Center.Y
		Xradius = arc.Radius
		' Leg heights come from the start and end Y of the left and right lines. Example: a left
		' line from Y 0 to Y 30 gives dLeftLineOffset 30.
		Dim line = GetLineEntity(nDLOLeftPtr)
		dLightBottom = line.Start.Y
		dLightTop = line.[End].Y
		dLeftLineOffset = Math.Abs(dLightBottom - dLightTop)

		line = GetLineEntity(nDLORightPtr)
		dLightBottom = line.Start.Y
		dLightTop = line.[End].Y
		dRightLineOffset = Math.Abs(dLightBottom - dLightTop)

		' Sets offsets for angled glass window bar direction
		Select Case g_WinType
			Case WindowTypes.gwBowawn
				' Bars stop half a bar below the top of the shorter side line. Example:
				' m_dLightBottom 0, legs of 30 and 32 and a bar size of 1 give dBottomLineOffset
				' 30 and dSectorEnd 29.5.
				If dLeftLineOffset <= dRightLineOffset Then
					dBottomLineOffset = m_dLightBottom + dLeftLineOffset
				Else
					dBottomLineOffset = m_dLightBottom + dRightLineOffset
				End If
				dSectorEnd = dBottomLineOffset - dBarSize
				' Steps by 2, so only the hub entry of each pair is read.
				For i = 0 To hubs.Count - 1 Step 2
					Dim arc2 = GetArcEntity(hubs(i))
					Xradius = arc2.Radius
					EndAngle = arc2.StartAngle
					StartAngle = arc2.EndAngle

					XCenter = arc2.Center.X

					' Swapped when needed so that StartAngle is the larger angle.
					If StartAngle < EndAngle Then
						dTemp = StartAngle
						StartAngle = EndAngle
						EndAngle = dTemp
					End If

					' The left bar sits at one arc end, and the right bar at the other end less a
					' full bar width, so both bars lie within the arc. Example: centre X 50,
					' radius 10 and angles π and 0 put the left bar at 40 and the right bar at 60
					' minus the bar size.
					dHubBarBegPos = XCenter - System.Math.Abs((System.Math.Cos(StartAngle) * Xradius))
					dTemp = XCenter + System.Math.Abs((System.Math.Cos(EndAngle) * Xradius))

					barIDX = DrawBarSegment(m_dLightBottom, dSectorEnd, dHubBarBegPos, GrillePatterns.gpOA_Sect)
					g_cTGData.DeselectBar(barIDX)

					barIDX = DrawBarSegment(m_dLightBottom, dSectorEnd, dTemp - g_dCurrentBarSize, GrillePatterns.gpOA_Sect)
					g_cTGData.DeselectBar(barIDX)

				Next
				' Subtracting half a bar centres the middle bar on the midpoint of the light.
				If drawCenterBar Then
					dHubBarBegPos = (m_dLightLeft + m_dLightRight) * 0.5
					barIDX = DrawBarSegment(m_dLightBottom, dSectorEnd, dHubBarBegPos - dBarSize, GrillePatterns.gpOA_Sect)
					g_cTGData.DeselectBar(barIDX)
				End If

			Case WindowTypes.gwSemiBowawn, WindowTypes.gwSemiBowawnOA
				If dLeftLineOffset <= dRightLineOffset Then
					dBottomLineOffset = m_dLightBottom + dLeftLineOffset
				Else
					dBottomLineOffset = m_dLightBottom + dRightLineOffset
				End If
				dSectorEnd = dBottomLineOffset - dBarSize

				If dLeftLineOffset <= dRightLineOffset Then
					dBottomLineOffset = m_dLightBottom + dLeftLineOffset
				Else
					dBottomLineOffset = m_dLightBottom + dRightLineOffset
				End If
				dSectorEnd = dBottomLineOffset - dBarSize

				For i = 0 To hubs.Count - 1 Step 2
					Dim arc2 = GetArcEntity(hubs(i))
					XCenter = arc2.Center.X
					Xradius = arc2.Radius
					EndAngle = arc2.StartAngle
					StartAngle = arc2.EndAngle

					' Both branches give XCenter − m_dLightRight, so the position below comes down
					' to XCenter − |cos(StartAngle)·radius|. Each hub gets one bar, on its left
					' side.
					If XCenter <> m_dLightRight Then
						dCurLineOffset = XCenter - m_dLightRight
					Else
						dCurLineOffset = 0.0#
					End If

					If StartAngle < EndAngle Then ' switch
						dTemp = StartAngle
						StartAngle = EndAngle
						EndAngle = dTemp
					End If

					' Angles below 90° are moved up by 90° before the cosine is taken. Example: a
					' StartAngle of 0.5 rad becomes about 2.07 rad with a cosine of about −0.48,
					' so a radius of 20 puts the bar about 9.6 left of XCenter.
					If StartAngle < NinetyDegreesInRadians Then StartAngle = StartAngle + NinetyDegreesInRadians

					If EndAngle < NinetyDegreesInRadians Then EndAngle = EndAngle + NinetyDegreesInRadians

					dHubBarBegPos = m_dLightRight - (System.Math.Abs((System.Math.Cos(StartAngle) * Xradius))) + dCurLineOffset

					barIDX = DrawBarSegment(m_dLightBottom, dSectorEnd, dHubBarBegPos, GrillePatterns.gpOA_Sect)
					g_cTGData.DeselectBar(barIDX)

				Next

			Case WindowTypes.gwSemiBowEawn, WindowTypes.gwSemiBowEawnOA
				If dLeftLineOffset <= dRightLineOffset Then
					dBottomLineOffset = m_dLightBottom + dLeftLineOffset
				Else
					dBottomLineOffset = m_dLightBottom + dRightLineOffset
				End If
				dSectorEnd = dBottomLineOffset - dBarSize

				For i = 0 To hubs.Count - 1 Step 2
					Dim arc2 = GetArcEntity(hubs(i))
					XCenter = arc2.Center.X
					Xradius = arc2.Radius
					EndAngle = arc2.StartAngle
					StartAngle = arc2.EndAngle

					' Both branches give XCenter − m_dLightLeft, so each hub gets one bar on its
					' right side.
					If XCenter <> m_dLightRight Then
						dCurLineOffset = XCenter - m_dLightLeft
					Else
						dCurLineOffset = XCenter - m_dLightLeft
					End If

					If StartAngle < EndAngle Then ' switch
						dTemp = StartAngle
						StartAngle = EndAngle
						EndAngle = dTemp
					End If

					If StartAngle < NinetyDegreesInRadians Then StartAngle = StartAngle + NinetyDegreesInRadians

					If EndAngle < NinetyDegreesInRadians Then EndAngle = EndAngle + NinetyDegreesInRadians

					' This equals XCenter +
					' |cos(StartAngle)·radius| − bar size, so the bar's right edge sits on the arc
					' end.
					dHubBarBegPos = m_dLightLeft + (System.Math.Abs((System.Math.Cos(StartAngle) * Xradius))) + dCurLineOffset - g_dCurrentBarSize

					barIDX = DrawBarSegment(m_dLightBottom, dSectorEnd, dHubBarBegPos, GrillePatterns.gpOA_Sect)
					g_cTGData.DeselectBar(barIDX)
				Next

			Case WindowTypes.gwEYWMain, WindowTypes.gwFYWMain, WindowTypes.gwFYWS1
				' Sets offsets for angled glass window bar direction
				Select Case g_WinType
					Case WindowTypes.gwEYWMain
						Dim LeftEYWM = GetLineEntity(nDLOLeftPtr)
						dLightBottom = LeftEYWM.Start.Y
						dLightTop = LeftEYWM.[End].Y
						LeftEYWM = Nothing
						dLeftLineOffset = Math.Abs(dLightBottom - dLightTop)

						Dim RightEYWM = GetLineEntity(nDLORightPtr)
						dLightBottom = RightEYWM.Start.Y
						dLightTop = RightEYWM.[End].Y
						RightEYWM = Nothing
						dRightLineOffset = Math.Abs(dLightBottom - dLightTop)
					Case WindowTypes.gwFYWMain
						Dim LeftFYWM = GetLineEntity(nDLOLeftPtr)
						dLightBottom = LeftFYWM.Start.Y
						dLightTop = LeftFYWM.[End].Y
						LeftFYWM = Nothing
						dLeftLineOffset = Math.Abs(dLightBottom - dLightTop)

						Dim RightFYWM = GetLineEntity(nDLORightPtr)
						dLightBottom = RightFYWM.Start.Y
						dLightTop = RightFYWM.[End].Y
						RightFYWM = Nothing
						dRightLineOffset = Math.Abs(dLightBottom - dLightTop)
					Case WindowTypes.gwFYWS1
						Dim LeftFYWS1 = GetLineEntity(nDLOLeftPtr)
						dLightBottom = LeftFYWS1.Start.Y
						dLightTop = LeftFYWS1.[End].Y
						LeftFYWS1 = Nothing
						dLeftLineOffset = Math.Abs(dLightBottom - dLightTop)

						Dim RightFYWS1 = GetLineEntity(nDLORightPtr)
						dLightBottom = RightFYWS1.Start.Y
						dLightTop = RightFYWS1.[End].Y
						RightFYWS1 = Nothing
						dRightLineOffset = Math.Abs(dLightBottom - dLightTop)
				End Select

				If dLeftLineOffset <= dRightLineOffset Then
					dBottomLineOffset = m_dLightBottom + dLeftLineOffset
				Else
					dBottomLineOffset = m_dLightBottom + dRightLineOffset
				End If
				dSectorEnd = dBottomLineOffset - dBarSize

				' Changed CenterPartation on angled glass windows to a value of 1 so that
				' it will pick up both sides of the Ellispe and Because w/in the arc statement below,
				' the Start and End Angles need to be switched - in an if statement for this window type
				' This piece of code is based off of the Sphere Worktype (13)
				For i = 0 To hubs.Count - 1 Step 2
					If i >= hubs.Count Then Exit For
					' Xradius takes the ellipse's Y radius and YRadius its X radius. Only YRadius
					' is used for the bar positions below.
					Xradius = GetEllipseYRadius(hubs(i))
					YRadius = GetEllipseXRadius(hubs(i))

					Dim arcEllpse = GetArcEntity(hubs(i))
					EndAngle = arcEllpse.StartAngle
					StartAngle = arcEllpse.EndAngle

					XCenter = arcEllpse.Center.X

					If StartAngle < EndAngle Then
						dTemp = StartAngle
						StartAngle = EndAngle
						EndAngle = dTemp
					End If

					dHubBarBegPos = XCenter - System.Math.Abs((System.Math.Cos(StartAngle) * YRadius))
					dTemp = XCenter + System.Math.Abs((System.Math.Cos(EndAngle) * YRadius))

					' EYWMain gets only the left bar and FYWMain only the right bar. FYWS1 gets
					' both, plus the optional centre bar after the loop.
					Select Case g_WinType
						Case WindowTypes.gwEYWMain
							barIDX = DrawBarSegment(m_dLightBottom, dSectorEnd, dHubBarBegPos, GrillePatterns.gpOA_Sect)
							g_cTGData.DeselectBar(barIDX)
						Case WindowTypes.gwFYWMain
							barIDX = DrawBarSegment(m_dLightBottom, dSectorEnd, dTemp - g_dCurrentBarSize, GrillePatterns.gpOA_Sect)
							g_cTGData.DeselectBar(barIDX)
						Case WindowTypes.gwFYWS1
							barIDX = DrawBarSegment(m_dLightBottom, dSectorEnd, dHubBarBegPos, GrillePatterns.gpOA_Sect)
							g_cTGData.DeselectBar(barIDX)
							barIDX = DrawBarSegment(m_dLightBottom, dSectorEnd, dTemp - g_dCurrentBarSize, GrillePatterns.gpOA_Sect)
							g_cTGData.DeselectBar(barIDX)
					End Select
				Next
				If g_WinType = WindowTypes.gwFYWS1 Then
					If drawCenterBar Then
						dHubBarBegPos = (m_dLightLeft + m_dLightRight) * 0.5
						barIDX = DrawBarSegment(m_dLightBottom, dSectorEnd, dHubBarBegPos - dBarSize, GrillePatterns.gpOA_Sect)
						g_cTGData.DeselectBar(barIDX)
					End If
				End If

			Case WindowTypes.gwSemiRadOneqDL
				' Changed this worktype's bar stopping point.
				dHPosY = 0.0#
				dHPosX = 0.0#
				dHubBarBegPos = 0.0#
				' For this type, bars stop at the end-point Y of each hub arc instead of at the
				' side lines. They sit at the arc's end X, and at its start X less half a bar.
				For i = 0 To hubs.Count - 1 Step 2
					' get hub position "of top of hub".
					dHPosY = modMathUtils.EndArcY(hubs(i), 0.0#)
					dHPosX = modMathUtils.EndArcX(hubs(i), 0.0#)
					dHubBarBegPos = modMathUtils.StartArcX(hubs(i), 0.0#)
					dHubBarBegPos = dHubBarBegPos - dBarSize
					barIDX = DrawBarSegment(m_dLightBottom, dHPosY, dHPosX, GrillePatterns.gpOA_Sect)
					g_cTGData.DeselectBar(barIDX)
					barIDX = DrawBarSegment(m_dLightBottom, dHPosY, dHubBarBegPos, GrillePatterns.gpOA_Sect)
					g_cTGData.DeselectBar(barIDX)
				Next
				' The centre bar stops at the dHPosY of the last hub processed.
				If drawCenterBar Then
					dHubBarBegPos = (m_dLightLeft + m_dLightRight) * 0.5
					barIDX = DrawBarSegment(m_dLightBottom, dHPosY, dHubBarBegPos - dBarSize, GrillePatterns.gpOA_Sect)
					g_cTGData.DeselectBar(barIDX)
				End If
			' Any other window type draws nothing and returns False.
			Case Else
				Return False
		End Select
		Do_Matched_SV_Bars = True
		Exit Function
LocalError:
		If ErrMustStop() Then Resume
		ErrorIn("clsBus_BarRules.Do_Matched_SV_Bars", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		Do_Matched_SV_Bars = False
	End Function
	''' <summary>
	''' The two-argument form passes False and Nothing on to the four-argument overload.
	''' </summary>
	Private Sub DrawVerticalBarsInRadius(startX As Double, endX As Double)
		DrawVerticalBarsInRadius(startX, endX, False, Nothing)
	End Sub

#End Region

End Class
