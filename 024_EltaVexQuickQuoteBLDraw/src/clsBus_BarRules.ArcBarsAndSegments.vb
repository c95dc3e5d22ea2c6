' Builds curved bars and straight segment bars inside a daylight opening of the drawing, as part
' of clsBus_BarRules. DoArcBars takes two picked points and finds the opening and the edge lines
' they lie on. It offsets each point by half the current bar size along its edge and creates two
' partnered arcs whose radii differ by one bar width. DoBarSegments draws a temporary line through
' the cursor across the opening and intersects it with the entity pairs that CreateTempLines
' builds. It then draws a segment between the nearest hits on either side, or the opening edges.
' Both methods first resolve the opening with GetDloFromPoint and SetCurrDLO and read the shared
' g_dCurrentBarSize; DoBarSegments also sets the m_bBarStartDLO, m_bBarEndDLO and m_bMirrorActive
' flags and clears them on its normal exits.
Imports WW.Cad.Model
Imports WW.Math
Imports WW.Cad.Model.Entities
Imports WW.Math.Geometry

Imports EltaVex.QuickQuote.Interfaces.BLDraw

Partial Friend Class clsBus_BarRules

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'DLO light Variables..

	'Arc/Angle Limit Properties..

	' mirror bars properties

	'Last business logic error..

	Public Function DoArcBars(ByVal barRadius As Double, ByVal pointArray(,) As Double, ByVal barType As BarWorkTypes) As Int32

		'*************************************************************************************************
		'This routine CREATES the Arc Bar(s).
		'barRadius == the radius of the arc.
		'pointArray provides the start and end points of the arc bar.
		'barType is the type of arc bar (user defined radius or arc bars).
		'*************************************************************************************************
		On Error GoTo ErrorHandler

		' Start and end of the picked stroke, rounded to three decimals; the start point selects
		' the opening and the first edge, and the end point selects the second edge.
		Dim dStartLineStartX As Double
		Dim dStartLineEndX As Double
		Dim dStartLineStartY As Double
		Dim dStartLineEndY As Double

		' Entity indices of the opening edge lines nearest the start and end points; a negative
		' value means no edge matched.
		Dim lArcBarInner As Int32
		Dim lArcBarOuter As Int32
		' Two points per edge, half a bar width either side of the picked point; the ...Start
		' points of both edges feed the first arc and the ...End points feed the second.
		Dim dArcBarInnerStartX As Double, dArcBarInnerStartY As Double
		Dim dArcBarInnerEndX As Double, dArcBarInnerEndY As Double
		Dim dArcBarOuterStartX As Double, dArcBarOuterStartY As Double
		Dim dArcBarOuterEndX As Double, dArcBarOuterEndY As Double
		Dim lDLO As Int32
		' Entity index of the second arc; lReturnLine holds the first, and the two are partnered
		' once both exist.
		Dim lLineOuterStart As Int32
		Dim dCurrentBarOffset As Double = 0.0R
		Dim lReturnLine As Int32

		' The result is preset to -1, and no later step in this function assigns another value.
		DoArcBars = -1

		' Half the current bar size, rounded to four decimals, is how far each arc sits from the
		' picked path; for a bar size of 1.5 it is 0.75.
		dCurrentBarOffset = modMathUtils.RndDbl(g_dCurrentBarSize / 2, 4)

		'Check the params to ensure we can work with them.
		If Not IsArray(pointArray) Then
			' Raising here jumps to ErrorHandler, which passes this number back to the caller
			' unchanged; a Nothing array fails IsArray.
			ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.clsBus_BarRules.DoArcBars"
			Err.Raise(-2147215292, ErrorCodes.gsErrSource, "Start and end points were not defined. This is probably an internal programming issue.")
		End If

		' Row 0 of pointArray is the start point and row 1 the end, with column 0 for X and column
		' 1 for Y, so the array needs at least two rows and two columns.
		dStartLineStartX = modMathUtils.RndDbl(pointArray(0, 0), 3)
		dStartLineStartY = modMathUtils.RndDbl(pointArray(0, 1), 3)
		dStartLineEndX = modMathUtils.RndDbl(pointArray(1, 0), 3)
		dStartLineEndY = modMathUtils.RndDbl(pointArray(1, 1), 3)

		' Only the start point picks the opening; in the arc bar branch the end point is later
		' matched against this same opening by GetDLOLine.
		lDLO = Me.GetDloFromPoint(dStartLineStartX, dStartLineStartY)


		' A negative index means the start point is not in any opening, so -2147215493 is raised
		' and rethrown to the caller.
		If lDLO < 0 Then
			ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.clsBus_BarRules.DoArcBars"
			Err.Raise(-2147215493, ErrorCodes.gsErrSource, _
			  "There was a problem in determining the start and end points for the arc bar." & vbCrLf & vbCrLf & _
			  "Both points must be within 2 inches of the inside edge of the daylight opening. " & vbCrLf & vbCrLf & _
			  "Please try again.")
		End If

		' The opening is made current before the window-shape checks and the drawing that follow.
		Me.SetCurrDLO(lDLO)


		'/* Check for arc bar */
		If m_bArcTop Or m_bArcLeft Or m_bArcRight Or m_bArcBoth Then
			' On an arched window (any of the four arc flags) only user-radius bars pass, and an
			' arc bar request raises -2147215481; an angled window follows the same rule with
			' -2147215480, while other windows accept either type.
			If barType <> BarWorkTypes.binUserRadius Then
				ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.clsBus_BarRules.DoArcBars"
				Err.Raise(-2147215481, ErrorCodes.gsErrSource, _
				  "This type of window does not support Arc bars.")
			End If
		ElseIf m_bAngle Then
			If barType <> BarWorkTypes.binUserRadius Then
				ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.clsBus_BarRules.DoArcBars"
				Err.Raise(-2147215480, ErrorCodes.gsErrSource, _
				  "This type of window does not support Arc bars.")
			End If
		End If


		Select Case barType
			Case BarWorkTypes.binUserRadius
				' User-radius bars are drawn entirely by DrawUserRadius from the unrounded point
				' array, with no offsets or partnering done here.
				Me.DrawUserRadius(pointArray)


			Case BarWorkTypes.binArcBars

				' Each picked point must lie near an edge line of the current opening; these
				' lookups return the entity index of that line.
				lArcBarInner = Me.GetDLOLine(lDLO, dStartLineStartX, dStartLineStartY)
				lArcBarOuter = Me.GetDLOLine(lDLO, dStartLineEndX, dStartLineEndY)

				' Either point failing to match an edge raises -2147215483.
				If lArcBarInner < 0 OrElse lArcBarOuter < 0 Then
					ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.clsBus_BarRules.DoArcBars"
					Err.Raise(-2147215483, ErrorCodes.gsErrSource, _
					  "There was a problem in determining the start and end points for the arc bar. " & vbCrLf & vbCrLf & _
					  "Both points must be within 2 inches of the inside edge of the daylight opening. " & vbCrLf & vbCrLf & _
					  "Please try again.")
				End If


				' ReturnArcDim returns a code from 1 to 16. For each edge, the code decides two
				' things: whether the bar ends spread along Y at the edge line's end X (edge taken
				' as vertical) or along X at its end Y (taken as horizontal), and in which order
				' the plus and minus offsets go. Several codes share one layout, for example 1 and
				' 9, or 13 and 14.
				Select Case Me.ReturnArcDim(lDLO, lArcBarInner, lArcBarOuter)

					Case 1
						' Worked case 1 with offset 0.75, start (10, 40) and end (30, 60): the
						' first edge yields (edgeX, 40.75) and (edgeX, 39.25), and the second edge
						' yields (30.75, edgeY) and (29.25, edgeY).
						dArcBarInnerStartX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerStartY = dStartLineStartY + dCurrentBarOffset
						dArcBarInnerEndX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerEndY = dStartLineStartY - dCurrentBarOffset

						dArcBarOuterStartX = dStartLineEndX + dCurrentBarOffset
						dArcBarOuterStartY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)
						dArcBarOuterEndX = dStartLineEndX - dCurrentBarOffset
						dArcBarOuterEndY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)

					Case 2
						dArcBarInnerStartX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerStartY = dStartLineStartY + dCurrentBarOffset
						dArcBarInnerEndX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerEndY = dStartLineStartY - dCurrentBarOffset

						dArcBarOuterStartX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterStartY = dStartLineEndY + dCurrentBarOffset
						dArcBarOuterEndX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterEndY = dStartLineEndY - dCurrentBarOffset

					Case 3
						dArcBarInnerStartX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerStartY = dStartLineStartY + dCurrentBarOffset
						dArcBarInnerEndX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerEndY = dStartLineStartY - dCurrentBarOffset

						dArcBarOuterStartX = dStartLineEndX - dCurrentBarOffset
						dArcBarOuterStartY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)
						dArcBarOuterEndX = dStartLineEndX + dCurrentBarOffset
						dArcBarOuterEndY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)

					Case 4
						dArcBarInnerStartX = dStartLineStartX - dCurrentBarOffset
						dArcBarInnerStartY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)
						dArcBarInnerEndX = dStartLineStartX + dCurrentBarOffset
						dArcBarInnerEndY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)

						dArcBarOuterStartX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterStartY = dStartLineEndY - dCurrentBarOffset
						dArcBarOuterEndX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterEndY = dStartLineEndY + dCurrentBarOffset

					Case 5
						dArcBarInnerStartX = dStartLineStartX - dCurrentBarOffset
						dArcBarInnerStartY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)
						dArcBarInnerEndX = dStartLineStartX + dCurrentBarOffset
						dArcBarInnerEndY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)

						dArcBarOuterStartX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterStartY = dStartLineEndY + dCurrentBarOffset
						dArcBarOuterEndX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterEndY = dStartLineEndY - dCurrentBarOffset

					Case 6
						dArcBarInnerStartX = dStartLineStartX - dCurrentBarOffset
						dArcBarInnerStartY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)
						dArcBarInnerEndX = dStartLineStartX + dCurrentBarOffset
						dArcBarInnerEndY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)

						dArcBarOuterStartX = dStartLineEndX - dCurrentBarOffset
						dArcBarOuterStartY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)
						dArcBarOuterEndX = dStartLineEndX + dCurrentBarOffset
						dArcBarOuterEndY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)

					Case 7
						dArcBarInnerStartX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerStartY = dStartLineStartY + dCurrentBarOffset
						dArcBarInnerEndX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerEndY = dStartLineStartY - dCurrentBarOffset

						dArcBarOuterStartX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterStartY = dStartLineEndY + dCurrentBarOffset
						dArcBarOuterEndX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterEndY = dStartLineEndY - dCurrentBarOffset

					Case 8
						dArcBarInnerStartX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerStartY = dStartLineStartY + dCurrentBarOffset
						dArcBarInnerEndX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerEndY = dStartLineStartY - dCurrentBarOffset

						dArcBarOuterStartX = dStartLineEndX - dCurrentBarOffset
						dArcBarOuterStartY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)
						dArcBarOuterEndX = dStartLineEndX + dCurrentBarOffset
						dArcBarOuterEndY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)

					Case 9
						dArcBarInnerStartX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerStartY = dStartLineStartY + dCurrentBarOffset
						dArcBarInnerEndX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerEndY = dStartLineStartY - dCurrentBarOffset

						dArcBarOuterStartX = dStartLineEndX + dCurrentBarOffset
						dArcBarOuterStartY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)
						dArcBarOuterEndX = dStartLineEndX - dCurrentBarOffset
						dArcBarOuterEndY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)

					Case 10
						dArcBarInnerStartX = dStartLineStartX - dCurrentBarOffset
						dArcBarInnerStartY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)
						dArcBarInnerEndX = dStartLineStartX + dCurrentBarOffset
						dArcBarInnerEndY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)

						dArcBarOuterStartX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterStartY = dStartLineEndY + dCurrentBarOffset
						dArcBarOuterEndX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterEndY = dStartLineEndY - dCurrentBarOffset

					Case 11
						dArcBarInnerStartX = dStartLineStartX - dCurrentBarOffset
						dArcBarInnerStartY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)
						dArcBarInnerEndX = dStartLineStartX + dCurrentBarOffset
						dArcBarInnerEndY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)

						dArcBarOuterStartX = dStartLineEndX - dCurrentBarOffset
						dArcBarOuterStartY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)
						dArcBarOuterEndX = dStartLineEndX + dCurrentBarOffset
						dArcBarOuterEndY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)

					Case 12
						dArcBarInnerStartX = dStartLineStartX - dCurrentBarOffset
						dArcBarInnerStartY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)
						dArcBarInnerEndX = dStartLineStartX + dCurrentBarOffset
						dArcBarInnerEndY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)

						dArcBarOuterStartX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterStartY = dStartLineEndY - dCurrentBarOffset
						dArcBarOuterEndX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterEndY = dStartLineEndY + dCurrentBarOffset

					Case 13
						dArcBarInnerStartX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerStartY = dStartLineStartY + dCurrentBarOffset
						dArcBarInnerEndX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerEndY = dStartLineStartY - dCurrentBarOffset

						dArcBarOuterStartX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterStartY = dStartLineEndY - dCurrentBarOffset
						dArcBarOuterEndX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterEndY = dStartLineEndY + dCurrentBarOffset

					Case 14
						dArcBarInnerStartX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerStartY = dStartLineStartY + dCurrentBarOffset
						dArcBarInnerEndX = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndX)
						dArcBarInnerEndY = dStartLineStartY - dCurrentBarOffset

						dArcBarOuterStartX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterStartY = dStartLineEndY - dCurrentBarOffset
						dArcBarOuterEndX = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndX)
						dArcBarOuterEndY = dStartLineEndY + dCurrentBarOffset

					Case 15
						dArcBarInnerStartX = dStartLineStartX - dCurrentBarOffset
						dArcBarInnerStartY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)
						dArcBarInnerEndX = dStartLineStartX + dCurrentBarOffset
						dArcBarInnerEndY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)

						dArcBarOuterStartX = dStartLineEndX + dCurrentBarOffset
						dArcBarOuterStartY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)
						dArcBarOuterEndX = dStartLineEndX - dCurrentBarOffset
						dArcBarOuterEndY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)

					Case 16
						dArcBarInnerStartX = dStartLineStartX - dCurrentBarOffset
						dArcBarInnerStartY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)
						dArcBarInnerEndX = dStartLineStartX + dCurrentBarOffset
						dArcBarInnerEndY = GetEntityInfoDouble(lArcBarInner, EntityInfoTypes.itEndY)

						dArcBarOuterStartX = dStartLineEndX + dCurrentBarOffset
						dArcBarOuterStartY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)
						dArcBarOuterEndX = dStartLineEndX - dCurrentBarOffset
						dArcBarOuterEndY = GetEntityInfoDouble(lArcBarOuter, EntityInfoTypes.itEndY)

					' A code outside 1 to 16 raises -2147215483, which the handler passes back to
					' the caller.
					Case Else
						ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.clsBus_BarRules.DoArcBars"
						Err.Raise(-2147215483, ErrorCodes.gsErrSource, _
						  "There was a problem in determining the start and end points...please try again.")
				End Select

				'Create an inner and outer arc bar line...
				lReturnLine = g_cTGData.CreateArc(dArcBarInnerStartX, dArcBarInnerStartY, dArcBarOuterStartX, dArcBarOuterStartY, barRadius + dCurrentBarOffset, False, True, False)
				' The second arc joins the ...End points with barRadius minus the offset, while
				' the first joined the ...Start points with barRadius plus it; with barRadius 20
				' and a bar size of 1.5 the radii are 20.75 and 19.25.
				lLineOuterStart = g_cTGData.CreateArc(dArcBarInnerEndX, dArcBarInnerEndY, dArcBarOuterEndX, dArcBarOuterEndY, barRadius - dCurrentBarOffset, False, True, False)

				'Set the partner of the inner barwork...
				g_cTGData.SaveBarPartnership(lReturnLine, lLineOuterStart)

		End Select

		' Normal exit, so the handler below runs only after an error.
		Exit Function

ErrorHandler:
		' The five business codes raised in this function go back to the caller with source and
		' text intact. For any other error, if HuntERR31's ErrMustStop asks for it, Resume retries
		' the failing statement; otherwise ErrorIn logs the call with its arguments.
		Select Case Err.Number
			Case -2147215480, -2147215481, -2147215493, -2147215292, -2147215483
				Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
			Case Else
				If HuntERR31.HuntERR31.ErrMustStop() Then Resume
				HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DoArcBars(aBarRadius,vPointArray,eBarType)", New Object() {barRadius, pointArray, barType}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		End Select

	End Function

	''' <summary>
	''' Returns -1 unless DrawBarSegment is reached, in which case its result is returned; a refused
	''' placement is recorded in m_BLErrorCode and m_BLErrorDesc rather than raised.
	''' </summary>
	Public Function DoBarSegments(ByVal barType As BarWorkTypes) As Int32

		'*************************************************************************************************
		'/* This function creates bars in segments.

		'/* A segment runs from the cursor to the nearest existing
		'/* bar on each side, or to the edge of the daylight opening.
		'*************************************************************************************************
		On Error GoTo ErrorHandler

		' Half the bar size, rounded to three decimals; it shifts the cursor and, doubled, is the
		' length a segment must exceed.
		Dim dOffset As Double = 0.0R

		Dim sngCursorX As Single
		Dim sngCursorY As Single
		Dim bReturn As Boolean
		Dim dStartY As Double = 0.0R
		Dim dStartX As Double = 0.0R
		Dim lDLO As Int32

		Dim dBarEndBest As Double
		Dim dBarStartBest As Double
		Dim dBarStartSearchY As Double
		Dim dBarEndSearchY As Double
		Dim dBarStartSearchX As Double
		Dim dBarEndSearchX As Double
		Dim dBarBestDelta As Double
		Dim dNextY As Double = 0.0R
		Dim dNextX As Double = 0.0R
		Dim vType As Integer() = Nothing
		' Two-row arrays that start with zero columns. i2TempLineMins holds pairs of entity
		' indices from CreateTempLines. vType2 holds X in row 0 and Y in row 1 of each kept
		' intersection.
		Dim i2TempLineMins(,) As Integer = New Integer(1, -1) {}
		Dim vType2(,) As Double = New Double(1, -1) {}
		Dim iMin1 As Integer
		Dim iMin2 As Integer
		Dim iLoc1 As Integer
		Dim kk As Integer
		Dim lTempLine3 As Int32
		' Number of intersections stored in vType2; only columns below it hold real hits.
		Dim iVCount As Integer = 0

		DoBarSegments = -1

		dOffset = modMathUtils.RndDbl(g_dCurrentBarSize / 2, 3)

		'Set the Cursors Location.
		sngCursorX = g_cTGData.MouseX
		sngCursorY = g_cTGData.MouseY

		' While a break is active or the global bar mode is mirror, the mouse position is used as
		' is; otherwise GetPoint must return True, and a False result skips to the flag reset at
		' the end.
		If Not m_bBreakActive AndAlso g_BarWork <> BarWorkTypes.binMirror Then
			bReturn = g_cTGData.GetPoint(sngCursorX, sngCursorY)
		Else
			bReturn = True
		End If

		If bReturn Then

			Select Case barType
				Case BarWorkTypes.binSegHorizontal
					' The cursor moves down for horizontal or left for vertical by half a bar
					' width, e.g. a cursor Y of 10.0 with a bar size of 1.5 becomes 9.25.
					sngCursorY -= dOffset

				Case BarWorkTypes.binSegVertical
					sngCursorX -= dOffset
			End Select

			dStartX = modMathUtils.RndDbl(sngCursorX, 3)
			dStartY = modMathUtils.RndDbl(sngCursorY, 3)
			' The opening is looked up from the rounded point before snapping, and the snapped
			' point is not checked against it again.
			lDLO = Me.GetDloFromPoint(dStartX, dStartY)

			' The snapped values are the ones used for the temporary line, the nearest-hit search
			' and the drawn segment.
			dStartX = modUtils.SnapCoords(dStartX)
			dStartY = modUtils.SnapCoords(dStartY)

			If lDLO >= 0 Then
				'	   /* Make sure we reference the correct DLO */
				Me.SetCurrDLO(lDLO)

				' Each search distance starts at the start coordinate itself, and each best end
				' starts at the NUM_FLAG sentinel, which later means no hit was found on that
				' side.
				dBarStartSearchY = dStartY
				dBarEndSearchY = dStartY
				dBarStartSearchX = dStartX
				dBarEndSearchX = dStartX
				dBarStartBest = NUM_FLAG
				dBarEndBest = NUM_FLAG

				Select Case barType
					Case BarWorkTypes.binSegVertical
						' Vertical segments are cut against the list ReturnBarTypes gives for
						' binArcTop; when it returns Nothing, nothing is drawn and control falls
						' through to the cleanup.
						vType = g_cTGData.ReturnBarTypes(BarWorkTypes.binArcTop)
						If vType IsNot Nothing Then

							i2TempLineMins = Me.CreateTempLines(vType)

							' Each paired entity is intersected with this temporary vertical line
							' through the start X, running from the opening's bottom to its top.
							lTempLine3 = g_cTGData.DrawTempLine(dStartX, m_dLightBottom, dStartX, m_dLightTop, False)
							' The For bound is read once when the loop starts, so reusing iMin1
							' inside the loop as an entity index does not change how many pairs
							' are visited.
							iMin1 = UBound(i2TempLineMins, 2)

							For iLoc1 = 0 To iMin1

								iMin1 = i2TempLineMins(0, iLoc1)
								iMin2 = i2TempLineMins(1, iLoc1)

								' ReDim Preserve can only grow the last dimension, hence points
								' are stored as columns; growing before each test leaves one spare
								' column beyond iVCount.
								ReDim Preserve vType2(1, iVCount)

								' An intersection is kept only when IsPartOfLine confirms it lies
								' on the paired entity itself, and the Using block disposes the
								' returned point either way.
								Using arPoint As DxfPoint = GetIntersectionOf2Lines(g_oDXFReader.Entities(lTempLine3), g_oDXFReader.Entities(iMin1))

									'** Find where a vertical line may intersect the Min Object...
									' get the array of intersect pts between min1 and vertical line
									If arPoint IsNot Nothing Then
										' if the points fall within the current length of min1, save them...
										If IsPartOfLine(g_oDXFReader.Entities(iMin1), arPoint.Position.X, arPoint.Position.Y) = True Then

											vType2(0, iVCount) = arPoint.Position.X
											vType2(1, iVCount) = arPoint.Position.Y
											iVCount += 1
										End If
									End If
								End Using

								ReDim Preserve vType2(1, iVCount)

								Using arPoint As DxfPoint = GetIntersectionOf2Lines(g_oDXFReader.Entities(lTempLine3), g_oDXFReader.Entities(iMin2))
									'** Find where a vertical line may intersect the Min2 Object...
									' get the array of intersect pts between min2 and vertical line
									If arPoint IsNot Nothing Then
										' if the points fall within the current length of min2, save them...
										If IsPartOfLine(g_oDXFReader.Entities(iMin2), arPoint.Position.X, arPoint.Position.Y) = True Then

											vType2(0, iVCount) = arPoint.Position.X
											vType2(1, iVCount) = arPoint.Position.Y
											iVCount += 1
										End If
									End If
								End Using
							Next

							' Hits below the start and not under the bottom edge shrink the lower
							' search distance, and hits above it and not over the top shrink the
							' upper one. Each best end is the start minus or plus the smallest
							' distance so far. Example: start Y 30 with hits at 10 and 25 gives
							' distances 20 then 5, so the lower end becomes 25.
							For kk = 0 To iVCount - 1
								dNextY = vType2(1, kk)
								If (dNextY < dStartY) AndAlso dNextY >= m_dLightBottom Then
									dBarBestDelta = Math.Abs(dNextY - dStartY)

									If (dBarBestDelta <= dBarStartSearchY) Then
										dBarStartSearchY = dBarBestDelta
									End If

									dBarStartBest = dStartY - dBarStartSearchY
								End If

								If (dNextY > dStartY) AndAlso dNextY <= m_dLightTop Then
									dBarBestDelta = Math.Abs(dNextY - dStartY)

									If (dBarBestDelta <= dBarEndSearchY) Then
										dBarEndSearchY = dBarBestDelta
									End If
									dBarEndBest = dStartY + dBarEndSearchY
								End If
							Next

							' With no hit above, or one past the top, the segment runs to the top
							' edge, and m_bBarEndDLO records that this end lies on the opening.
							If (dBarEndBest = NUM_FLAG) OrElse (dBarEndBest > m_dLightTop) Then 'No potential stopping point above start so we use the DLO
								dBarEndBest = m_dLightTop
								m_bBarEndDLO = True
							Else
								m_bBarEndDLO = False
							End If

							' The same fallback applies to the lower end, using the bottom edge
							' and m_bBarStartDLO.
							If (dBarStartBest = NUM_FLAG) OrElse (dBarStartBest < m_dLightBottom) Then 'No potential stopping point below start so we use the DLO
								dBarStartBest = m_dLightBottom
								m_bBarStartDLO = True
							Else
								m_bBarStartDLO = False
							End If

							' If both ends fall back to the opening edges there is no bar to stop
							' against, so nothing is drawn, DeleteBar is called, the three flags
							' are cleared and -1 is returned.
							If dBarStartBest = m_dLightBottom AndAlso dBarEndBest = m_dLightTop Then
								g_cTGData.DeleteBar(False, -1)
								m_bBarEndDLO = False
								m_bBarStartDLO = False
								m_bMirrorActive = False
								Exit Function
							Else
								' A segment no longer than one bar width (twice the offset) is
								' refused by recording code -2147215454 instead of raising;
								' otherwise DrawBarSegment draws it at the start X and its result
								' is returned.
								If Math.Abs(dBarStartBest - dBarEndBest) > (dOffset * 2) Then
									DoBarSegments = DrawBarSegment(dBarStartBest, dBarEndBest, dStartX, BarWorkTypes.binSegVertical)
								Else
									m_BLErrorCode = -2147215454
									m_BLErrorDesc = "Invalid Horizontal Segment Bar Location"
								End If
							End If
						End If

					Case BarWorkTypes.binSegHorizontal
						' Horizontal segments use the list for binArcLeft and a temporary line
						' across the opening's full width at the start Y.
						vType = g_cTGData.ReturnBarTypes(BarWorkTypes.binArcLeft)
						If vType IsNot Nothing Then

							i2TempLineMins = Me.CreateTempLines(vType)
							lTempLine3 = g_cTGData.DrawTempLine(m_dLightLeft, dStartY, m_dLightRight, dStartY, False)
							iMin1 = UBound(i2TempLineMins, 2)

							For iLoc1 = 0 To iMin1

								iMin1 = i2TempLineMins(0, iLoc1)
								iMin2 = i2TempLineMins(1, iLoc1)

								'****************************************************************************
								'** Find where a horizontal line may intersect the Min Object...
								Using arPoint As DxfPoint = GetIntersectionOf2Lines(g_oDXFReader.Entities(lTempLine3), g_oDXFReader.Entities(iMin1))
									' get the array of intersect pts between min1 and horizontal line
									If arPoint IsNot Nothing Then
										' if the points fall within the current length of min1, save them...
										If IsPartOfLine(g_oDXFReader.Entities(iMin1), arPoint.Position.X, arPoint.Position.Y) = True Then
											' Here the array grows only when a hit is kept, so it
											' has exactly iVCount columns.
											ReDim Preserve vType2(1, iVCount)
											vType2(0, iVCount) = arPoint.Position.X
											vType2(1, iVCount) = arPoint.Position.Y
											iVCount += 1
										End If
									End If
								End Using

								'** Find where a horizontal line may intersect the Min2 Object...
								Using arPoint As DxfPoint = GetIntersectionOf2Lines(g_oDXFReader.Entities(lTempLine3), g_oDXFReader.Entities(iMin2))
									' get the array of intersect pts between min2 and horizontal line
									If arPoint IsNot Nothing Then
										' if the points fall within the current length of min2, save them...
										If IsPartOfLine(g_oDXFReader.Entities(iMin2), arPoint.Position.X, arPoint.Position.Y) = True Then
											ReDim Preserve vType2(1, iVCount)
											vType2(0, iVCount) = arPoint.Position.X
											vType2(1, iVCount) = arPoint.Position.Y
											iVCount += 1
										End If
									End If
								End Using
							Next

							' The same nearest-hit search as the vertical branch, run on X against
							' the left and right edges.
							For kk = 0 To iVCount - 1

								dNextX = vType2(0, kk)
								If (dNextX < dStartX) AndAlso dNextX >= m_dLightLeft Then
									dBarBestDelta = Math.Abs(dNextX - dStartX)

									If (dBarBestDelta <= dBarStartSearchX) Then
										dBarStartSearchX = dBarBestDelta
									End If
									dBarStartBest = dStartX - dBarStartSearchX
								End If

								If (dNextX > dStartX) AndAlso dNextX <= m_dLightRight Then
									dBarBestDelta = Math.Abs(dNextX - dStartX)

									If (dBarBestDelta <= dBarEndSearchX) Then
										dBarEndSearchX = dBarBestDelta
									End If
									dBarEndBest = dStartX + dBarEndSearchX
								End If
							Next

							If (dBarEndBest = NUM_FLAG) OrElse (dBarEndBest > m_dLightRight) Then 'No potential stopping point right of start so we use the DLO
								dBarEndBest = m_dLightRight
								m_bBarEndDLO = True
							Else
								m_bBarEndDLO = False
							End If

							If (dBarStartBest = NUM_FLAG) OrElse (dBarStartBest < m_dLightLeft) Then 'No potential stopping point left of start so we use the DLO
								dBarStartBest = m_dLightLeft
								m_bBarStartDLO = True
							Else
								m_bBarStartDLO = False
							End If

							' A full-width fallback is treated like the full-height one: nothing
							' is drawn, the flags are cleared and -1 is returned.
							If dBarStartBest = m_dLightLeft AndAlso dBarEndBest = m_dLightRight Then
								g_cTGData.DeleteBar(False, -1)
								m_bBarEndDLO = False
								m_bBarStartDLO = False
								m_bMirrorActive = False
								Exit Function
							Else
								If Math.Abs(dBarStartBest - dBarEndBest) > (dOffset * 2) Then
									DoBarSegments = DrawBarSegment(dBarStartBest, dBarEndBest, dStartY, BarWorkTypes.binSegHorizontal)
								Else
									m_BLErrorCode = -2147215454
									m_BLErrorDesc = "Invalid Horizontal Segment Bar Location"
								End If
							End If
						End If
				End Select

				' Runs after either branch whenever the point was inside an opening, whether or
				' not a segment was drawn.
				g_cTGData.DeleteBar(False, -1)
			End If

		End If

		' destroy lines collection
		vType2 = Nothing
		' The flags are cleared here on every normal exit that reaches this point, and the two
		' early exits above clear them themselves.
		m_bBarEndDLO = False
		m_bBarStartDLO = False
		m_bMirrorActive = False

		Exit Function

ErrorHandler:
		' Resume retries the failing statement when ErrMustStop asks for it; otherwise the error
		' is logged without arguments and -1 is returned.
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DoBarSegments", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		DoBarSegments = -1

	End Function
End Class
