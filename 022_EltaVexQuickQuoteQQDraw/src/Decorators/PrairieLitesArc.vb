' Adds prairie-style lite outlines to an arc-extended opening by wrapping another drawing
' component. The constructor builds the outline once from the wrapped component's DLO curves,
' border width and bar width, and Draw paints the wrapped component and then that outline.
' CreateArcExtendedPrairieLites picks its geometry from how many curves the opening has: two (a
' circle and one bar), three (a circle, one horizontal and one vertical bar) or four (a circle, a
' top line and two vertical bars). Each case builds arcs on circles inset by borderWidth and by
' borderWidth + barWidth, plus straight lines offset by the same two distances from the bars,
' clipped with Calc intersection helpers. The result is stored in _DrawingPath, the only state
' shared between construction and drawing.
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators
	''' <summary>
	''' Tags the class with the Prairie bar type and the ArcExtended DLO type.
	''' </summary>
	<BarType(BarType.Prairie, DLOType.ArcExtended)> _
	Friend Class PrairieLitesArc
		Inherits PrairieLites

		''' <summary>
		''' Holds the lite outline; the empty Curves it starts with is replaced in the constructor
		''' by CreateLines, and Draw reads it on every call.
		''' </summary>
		Private _DrawingPath As New Curves


		Public Sub New(ByVal innerComponent As DecoratorComponent)
			MyBase.New(innerComponent)

			' Runs after MyBase.New, so the base part is set up before CreateLines reads
			' Me.DLOCurves and Me.Bounds.
			CreateLines(innerComponent.DLOInfo)
		End Sub


		Public Overrides Sub Draw(ByVal surface As IDraw)
			' The wrapped component draws first and the lites after it, so the lite lines are laid
			' over the existing drawing.
			MyBase.Component.Draw(surface)

			PrairieLites.DrawPrairieLites(surface, _DrawingPath)
		End Sub


		Private Sub CreateLines(ByVal info As DLOInfo)
			_DrawingPath = CreateArcExtendedPrairieLites(Me.DLOCurves, info.BorderWidth, info.BarWidth, Me.Bounds)
		End Sub


		Private Function CreateArcExtendedPrairieLites(ByVal dloCurveList As Curves, ByVal borderWidth As Double, ByVal barWidth As Double, ByVal drawBounds As RectangleF) As Curves
			Dim numOfDLOSegments As Integer = dloCurveList.Count
			Dim index As Integer = 0

			' dloCenter is the middle of drawBounds and is passed as the reference point to every
			' LineParallelPointDistance call that offsets a bar or the top line.
			Dim dloCenter As New PointF(drawBounds.X + (drawBounds.Width / 2), drawBounds.Y + (drawBounds.Height / 2))
			' Upper bound n*2-1 gives two slots per DLO segment: 4 for two segments and 6 for
			' three, each filled exactly; the four-segment case re-dimensions it before storing
			' anything.
			Dim liteCurves(numOfDLOSegments * 2 - 1) As Curve

			If numOfDLOSegments = 2 Then
				'This will be for round or oval windows with 1 internal bar
				Dim dloLine As LineSegment, dloCircle As CircleSegment
				' Sorts the two curves into the circle and the single bar; the code after the loop
				' uses both, so one of each is expected.
				For i As Integer = 0 To numOfDLOSegments - 1
					If TypeOf (dloCurveList(i)) Is CircleSegment Then
						dloCircle = dloCurveList(i)
					ElseIf TypeOf (dloCurveList(i)) Is LineSegment Then
						dloLine = dloCurveList(i)
					End If
				Next

				' First arc on the circle inset by borderWidth, spanning the two points where the
				' bar crosses it; indexing (0) and (1) needs the intersection to return at least
				' two points.
				Dim currentCircleSegment As New CircleSegment(dloCircle.Center, dloCircle.Radius - borderWidth)

				liteCurves(index) = New CircleSegment(Calc.LineCircleSegmentIntersection(dloLine, currentCircleSegment, True, False)(0), Calc.LineCircleSegmentIntersection(dloLine, currentCircleSegment, True, False)(1), currentCircleSegment.Radius, True)
				index += 1

				' Second arc, inset by borderWidth + barWidth, so the arcs sit barWidth apart;
				' e.g. radius 50, border 3 and bar 2 give radii 47 and 45.
				currentCircleSegment = New CircleSegment(dloCircle.Center, dloCircle.Radius - borderWidth - barWidth)
				liteCurves(index) = New CircleSegment(Calc.LineCircleSegmentIntersection(dloLine, currentCircleSegment, True, False)(0), Calc.LineCircleSegmentIntersection(dloLine, currentCircleSegment, True, False)(1), currentCircleSegment.Radius, True)
				index += 1

				Dim currentLineSegment As LineSegment
				' The bar is offset by borderWidth using dloCenter as reference, extended by 100,
				' and then cut where it crosses the full, uninset circle.
				currentLineSegment = Calc.ExtendLine(Calc.LineParallelPointDistance(dloLine, dloCenter, borderWidth), 100)

				liteCurves(index) = New LineSegment(Calc.LineCircleSegmentIntersection(currentLineSegment, dloCircle, True, False)(0), Calc.LineCircleSegmentIntersection(currentLineSegment, dloCircle, True, False)(1))
				index += 1

				' Same chord at borderWidth + barWidth, giving the second line of the pair.
				currentLineSegment = Calc.ExtendLine(Calc.LineParallelPointDistance(dloLine, dloCenter, borderWidth + barWidth), 100)

				liteCurves(index) = New LineSegment(Calc.LineCircleSegmentIntersection(currentLineSegment, dloCircle, True, False)(0), Calc.LineCircleSegmentIntersection(currentLineSegment, dloCircle, True, False)(1))
			ElseIf numOfDLOSegments = 3 Then
				'This will be for round or oval windows with 2 internal bars
				Dim horizontalLine As LineSegment, verticalLine As LineSegment, dloCircle As CircleSegment
				Dim setFarLeft As Boolean = True, setFarRight As Boolean = True

				For i As Integer = 0 To numOfDLOSegments - 1
					If TypeOf (dloCurveList(i)) Is CircleSegment Then
						dloCircle = dloCurveList(i)
					ElseIf TypeOf (dloCurveList(i)) Is LineSegment Then
						' A line counts as horizontal when its endpoint Ys round to the same
						' integer, e.g. 40.3 and 39.8 both give 40; any other line is taken as the
						' vertical bar.
						If Convert.ToInt32(CType(dloCurveList(i), LineSegment).P0.Y) = Convert.ToInt32(CType(dloCurveList(i), LineSegment).P1.Y) Then
							horizontalLine = dloCurveList(i)
						Else
							verticalLine = dloCurveList(i)
						End If
					End If
				Next

				' Finds which end of the horizontal bar meets the vertical bar, by rounded X.
				' Example: horizontal from (50,40) to (100,40), vertical with P0.X 50: P0 matches
				' and P0.X < P1.X, so setFarLeft becomes False and the horizontal lites later
				' start at the circle's right crossing. If neither end matches, setFarLeft stays
				' True.
				If Convert.ToInt32(horizontalLine.P0.X) = Convert.ToInt32(verticalLine.P0.X) Then
					If horizontalLine.P0.X < horizontalLine.P1.X Then
						setFarLeft = False
					Else
						setFarRight = False
					End If
				ElseIf Convert.ToInt32(horizontalLine.P1.X) = Convert.ToInt32(verticalLine.P1.X) Then
					If horizontalLine.P0.X < horizontalLine.P1.X Then
						setFarRight = False
					Else
						setFarLeft = False
					End If
				End If

				Dim currentCircleSegment As New CircleSegment(dloCircle.Center, dloCircle.Radius - borderWidth)
				Dim verticalLineIntersectionPoint As PointF()
				Dim horizontalIntersectionPoint As PointF()

				' The arcs run from the top crossing of the vertical bar to the first point the
				' intersection returns for the horizontal bar, on each inset circle in turn.
				verticalLineIntersectionPoint = Calc.LineCircleSegmentIntersection(verticalLine, currentCircleSegment, True, False)
				horizontalIntersectionPoint = Calc.LineCircleSegmentIntersection(horizontalLine, currentCircleSegment, True, False)

				liteCurves(index) = New CircleSegment(Calc.TopPoint(verticalLineIntersectionPoint), horizontalIntersectionPoint(0), currentCircleSegment.Radius, True)
				index += 1

				currentCircleSegment = New CircleSegment(dloCircle.Center, dloCircle.Radius - borderWidth - barWidth)
				verticalLineIntersectionPoint = Calc.LineCircleSegmentIntersection(verticalLine, currentCircleSegment, True, False)
				horizontalIntersectionPoint = Calc.LineCircleSegmentIntersection(horizontalLine, currentCircleSegment, True, False)

				liteCurves(index) = New CircleSegment(Calc.TopPoint(verticalLineIntersectionPoint), horizontalIntersectionPoint(0), currentCircleSegment.Radius, True)
				index += 1

				Dim currentLineSegment As LineSegment
				currentLineSegment = Calc.ExtendLine(Calc.LineParallelPointDistance(verticalLine, dloCenter, borderWidth), 100)

				' Each vertical lite runs from the offset line's top crossing of the full circle
				' to where that line meets the original horizontal bar.
				liteCurves(index) = New LineSegment(Calc.TopPoint(Calc.LineCircleSegmentIntersection(currentLineSegment, dloCircle, True, False)), Calc.LineLineIntersection(currentLineSegment, horizontalLine, False))
				index += 1

				currentLineSegment = Calc.ExtendLine(Calc.LineParallelPointDistance(verticalLine, dloCenter, borderWidth + barWidth), 100)

				liteCurves(index) = New LineSegment(Calc.TopPoint(Calc.LineCircleSegmentIntersection(currentLineSegment, dloCircle, True, False)), Calc.LineLineIntersection(currentLineSegment, horizontalLine, False))
				index += 1

				currentLineSegment = Calc.ExtendLine(Calc.LineParallelPointDistance(horizontalLine, dloCenter, borderWidth), 100)

				Dim curretLinePoint As PointF

				' setFarLeft picks which crossing of the full circle starts the horizontal lite,
				' so it lies on the side the horizontal bar extends toward.
				If setFarLeft = True Then
					curretLinePoint = Calc.LeftPoint(Calc.LineCircleSegmentIntersection(currentLineSegment, dloCircle, True, False))
				Else
					curretLinePoint = Calc.RightPoint(Calc.LineCircleSegmentIntersection(currentLineSegment, dloCircle, True, False))
				End If

				' The horizontal lite ends on the original vertical bar, not on its offset copy.
				liteCurves(index) = New LineSegment(curretLinePoint, Calc.LineLineIntersection(currentLineSegment, verticalLine, False))
				index += 1

				currentLineSegment = Calc.ExtendLine(Calc.LineParallelPointDistance(horizontalLine, dloCenter, borderWidth + barWidth), 100)

				If setFarLeft = True Then
					curretLinePoint = Calc.LeftPoint(Calc.LineCircleSegmentIntersection(currentLineSegment, dloCircle, True, False))
				Else
					curretLinePoint = Calc.RightPoint(Calc.LineCircleSegmentIntersection(currentLineSegment, dloCircle, True, False))
				End If

				liteCurves(index) = New LineSegment(curretLinePoint, Calc.LineLineIntersection(currentLineSegment, verticalLine, False))

			ElseIf numOfDLOSegments = 4 Then
				Dim arcCenterBarIndex As Integer = 0
				' Filled in list order through arcCenterBarIndex; the code after the loop reads
				' only slots 0 and 1, so the opening is expected to have exactly two
				' non-horizontal lines.
				Dim verticalLines(2) As LineSegment
				Dim dloCircle As CircleSegment
				Dim topDLOLine As LineSegment
				Dim setDimBar As Boolean = True

				'This will be for round or oval windows with 3 internal bars
				For i As Integer = 0 To numOfDLOSegments - 1
					If TypeOf (dloCurveList(i)) Is CircleSegment Then
						dloCircle = dloCurveList(i)
					ElseIf TypeOf (dloCurveList(i)) Is LineSegment Then
						' Same rounded-Y test as the three-segment case; the horizontal line is
						' taken as the top DLO line.
						If Convert.ToInt32(CType(dloCurveList(i), LineSegment).P0.Y) = Convert.ToInt32(CType(dloCurveList(i), LineSegment).P1.Y) Then
							topDLOLine = dloCurveList(i)
						Else
							verticalLines(arcCenterBarIndex) = dloCurveList(i)
							arcCenterBarIndex += 1
						End If
					End If
				Next

				Dim leftTopVerticalLine As LineSegment, rightTopVerticalLine As LineSegment
				' Orders the two bars by P0.X, so left and right below mean smaller and larger X.
				If verticalLines(0).P0.X < verticalLines(1).P0.X Then
					leftTopVerticalLine = verticalLines(0)
					rightTopVerticalLine = verticalLines(1)
				Else
					leftTopVerticalLine = verticalLines(1)
					rightTopVerticalLine = verticalLines(0)
				End If


				Dim leftTopVerticalLineHeight As Double
				Dim rightTopVerticalLineHeight As Double
				' Each height is the larger of a bar's two endpoint Ys.
				If leftTopVerticalLine.P0.Y > leftTopVerticalLine.P1.Y Then
					leftTopVerticalLineHeight = leftTopVerticalLine.P0.Y
				Else
					leftTopVerticalLineHeight = leftTopVerticalLine.P1.Y
				End If

				If rightTopVerticalLine.P0.Y > rightTopVerticalLine.P1.Y Then
					rightTopVerticalLineHeight = rightTopVerticalLine.P0.Y
				Else
					rightTopVerticalLineHeight = rightTopVerticalLine.P1.Y
				End If

				' Equal rounded heights give 12 slots (upper bound 7 + 4 = 11), which the
				' symmetric branch fills exactly; unequal heights give 10 slots, the most the
				' flag-driven branch can fill. ReDim without Preserve discards contents, but no
				' slot has been filled yet.
				If Convert.ToInt32(leftTopVerticalLineHeight) = Convert.ToInt32(rightTopVerticalLineHeight) Then
					ReDim liteCurves(liteCurves.Length + 3)
					setDimBar = False
				Else
					ReDim liteCurves(liteCurves.Length + 1)
				End If


				' Symmetric case fills all 12 slots: for each of the two rings an arc and two side
				' lines, two bar lines per side, and two lines under the top DLO line.
				If setDimBar = False Then

					'Get the top elements
					Dim currentCircleSegment As New CircleSegment(dloCircle.Center, dloCircle.Radius - borderWidth)

					' Both bars are offset by borderWidth and extended so they can be cut by the
					' inset circle and by the top DLO line.
					Dim leftVertLine As LineSegment = Calc.ExtendLine(Calc.LineParallelPointDistance(leftTopVerticalLine, dloCenter, borderWidth), 100)
					Dim rightVertLine As LineSegment = Calc.ExtendLine(Calc.LineParallelPointDistance(rightTopVerticalLine, dloCenter, borderWidth), 100)

					Dim verticalLeftIntersectionPoint As PointF() = Calc.LineCircleSegmentIntersection(leftVertLine, currentCircleSegment, True, False)
					Dim verticalRightIntersectionPoint As PointF() = Calc.LineCircleSegmentIntersection(rightVertLine, currentCircleSegment, True, False)

					' Arc between the two offset bars' top crossings of the inset circle, then a
					' line from each crossing to the top DLO line.
					liteCurves(index) = New CircleSegment(Calc.TopPoint(verticalLeftIntersectionPoint), Calc.TopPoint(verticalRightIntersectionPoint), currentCircleSegment.Radius, True)
					index += 1
					liteCurves(index) = New LineSegment(Calc.TopPoint(verticalLeftIntersectionPoint), Calc.LineLineIntersection(leftVertLine, topDLOLine, False))
					index += 1
					liteCurves(index) = New LineSegment(Calc.TopPoint(verticalRightIntersectionPoint), Calc.LineLineIntersection(rightVertLine, topDLOLine, False))
					index += 1

					' barTopLine runs from the left bar's P0.X at its height to the arc corner;
					' lines offset from it by +barWidth/2 and -barWidth/2 are each cut between the
					' original left bar and its offset copy.
					Dim barTopLine As New LineSegment(New PointF(leftTopVerticalLine.P0.X, leftTopVerticalLineHeight), Calc.TopPoint(verticalLeftIntersectionPoint))
					' barPoint is the reference point handed to LineParallelPointDistance for
					' those two offsets.
					Dim barPoint As New PointF((leftVertLine.P0.X - leftTopVerticalLine.P0.X) / 2, leftVertLine.Midpoint.Y)

					Dim parallelLine As LineSegment = Calc.ExtendLine(Calc.LineParallelPointDistance(barTopLine, barPoint, barWidth / 2), 100)

					liteCurves(index) = New LineSegment(Calc.LineLineIntersection(parallelLine, leftTopVerticalLine, False), Calc.LineLineIntersection(parallelLine, leftVertLine, False))
					index += 1

					parallelLine = Calc.ExtendLine(Calc.LineParallelPointDistance(barTopLine, barPoint, -barWidth / 2), 100)

					liteCurves(index) = New LineSegment(Calc.LineLineIntersection(parallelLine, leftTopVerticalLine, False), Calc.LineLineIntersection(parallelLine, leftVertLine, False))
					index += 1

					barTopLine = New LineSegment(New PointF(rightTopVerticalLine.P0.X, rightTopVerticalLineHeight), Calc.TopPoint(verticalRightIntersectionPoint))
					' The right side repeats the pair, with the X subtraction for barPoint taken
					' in the opposite order.
					barPoint = New PointF((rightTopVerticalLine.P0.X - rightVertLine.P0.X) / 2, rightVertLine.Midpoint.Y)
					parallelLine = Calc.ExtendLine(Calc.LineParallelPointDistance(barTopLine, barPoint, barWidth / 2), 100)

					liteCurves(index) = New LineSegment(Calc.LineLineIntersection(parallelLine, rightTopVerticalLine, False), Calc.LineLineIntersection(parallelLine, rightVertLine, False))
					index += 1

					parallelLine = Calc.ExtendLine(Calc.LineParallelPointDistance(barTopLine, barPoint, -barWidth / 2), 100)

					liteCurves(index) = New LineSegment(Calc.LineLineIntersection(parallelLine, rightTopVerticalLine, False), Calc.LineLineIntersection(parallelLine, rightVertLine, False))
					index += 1

					'Do bar width calcs here
					currentCircleSegment = New CircleSegment(dloCircle.Center, dloCircle.Radius - borderWidth - barWidth)

					' Second ring: the same arc and side lines at borderWidth + barWidth.
					leftVertLine = Calc.ExtendLine(Calc.LineParallelPointDistance(leftTopVerticalLine, dloCenter, borderWidth + barWidth), 100)
					rightVertLine = Calc.ExtendLine(Calc.LineParallelPointDistance(rightTopVerticalLine, dloCenter, borderWidth + barWidth), 100)

					verticalLeftIntersectionPoint = Calc.LineCircleSegmentIntersection(leftVertLine, currentCircleSegment, True, False)
					verticalRightIntersectionPoint = Calc.LineCircleSegmentIntersection(rightVertLine, currentCircleSegment, True, False)

					liteCurves(index) = New CircleSegment(Calc.TopPoint(verticalLeftIntersectionPoint), Calc.TopPoint(verticalRightIntersectionPoint), currentCircleSegment.Radius, True)
					index += 1
					liteCurves(index) = New LineSegment(Calc.TopPoint(verticalLeftIntersectionPoint), Calc.LineLineIntersection(leftVertLine, topDLOLine, False))
					index += 1
					liteCurves(index) = New LineSegment(Calc.TopPoint(verticalRightIntersectionPoint), Calc.LineLineIntersection(rightVertLine, topDLOLine, False))
					index += 1
					'End bar width calcs

					leftVertLine = Calc.ExtendLine(Calc.LineParallelPointDistance(topDLOLine, dloCenter, borderWidth), 100)

					' leftVertLine here holds the top DLO line offset by borderWidth; the lite is
					' cut between the original left and right bars.
					liteCurves(index) = New LineSegment(Calc.LineLineIntersection(leftVertLine, leftTopVerticalLine, False), Calc.LineLineIntersection(leftVertLine, rightTopVerticalLine, False))
					index += 1

					leftVertLine = Calc.ExtendLine(Calc.LineParallelPointDistance(topDLOLine, dloCenter, borderWidth + barWidth), 100)

					' Same cut at borderWidth + barWidth fills the last slot, so index is not
					' advanced.
					liteCurves(index) = New LineSegment(Calc.LineLineIntersection(leftVertLine, leftTopVerticalLine, False), Calc.LineLineIntersection(leftVertLine, rightTopVerticalLine, False))

				Else
					Dim leftFoundBefore As Boolean = True
					' The first side is the bar with the smaller height; rounded ties never reach
					' here because they take the symmetric branch.
					If leftTopVerticalLineHeight > rightTopVerticalLineHeight Then
						leftFoundBefore = False
					End If

					' Border flags decide which pieces are stored: Top adds the arcs, Bottom adds
					' the lines under the top DLO line, and Left and Right are swapped when the
					' right bar is the first side, so atLeftEdge refers to the first side and
					' atRightEdge to the second.
					Dim setDimBarBottom As Boolean = Not (DLOInfo.DLOBorder And DLOBorders.Bottom) = 0
					Dim setDimBarTop As Boolean = Not (DLOInfo.DLOBorder And DLOBorders.Top) = 0
					Dim atLeftEdge As Boolean = If((leftFoundBefore = True) AndAlso ((DLOInfo.DLOBorder And DLOBorders.Left) <> 0), True, If((leftFoundBefore = False) AndAlso ((DLOInfo.DLOBorder And DLOBorders.Right) <> 0), True, False))
					' Example: Top and Left set, left bar first, no Bottom: arc, left line and two
					' bar lines in the first ring, then arc and left line in the second, so index
					' ends at 6 and the array is trimmed to 6 slots; with no flags nothing is
					' stored and the array ends empty.
					Dim atRightEdge As Boolean = If((leftFoundBefore = True) AndAlso ((DLOInfo.DLOBorder And DLOBorders.Right) <> 0), True, If((leftFoundBefore = False) AndAlso ((DLOInfo.DLOBorder And DLOBorders.Left) <> 0), True, False))

					Dim currentCircleSegment As New CircleSegment(dloCircle.Center, dloCircle.Radius - borderWidth)
					Dim firstSideFoundHeight As Double, firstSideFoundBar As LineSegment, secondSideFoundBar As LineSegment
					Dim leftVertLine As LineSegment, rightVertLine As LineSegment, verticalLeftIntersectionPoint As PointF(), verticalRightIntersectionPoint As PointF()

					' From here leftVertLine is the first side's offset line and rightVertLine the
					' second side's, whichever physical side each is on.
					If leftFoundBefore = True Then
						firstSideFoundHeight = leftTopVerticalLineHeight
						firstSideFoundBar = leftTopVerticalLine
						secondSideFoundBar = rightTopVerticalLine

						leftVertLine = Calc.ExtendLine(Calc.LineParallelPointDistance(leftTopVerticalLine, dloCenter, borderWidth), 100)
						rightVertLine = Calc.ExtendLine(Calc.LineParallelPointDistance(rightTopVerticalLine, dloCenter, borderWidth), 100)
					Else
						firstSideFoundHeight = rightTopVerticalLineHeight
						firstSideFoundBar = rightTopVerticalLine
						secondSideFoundBar = leftTopVerticalLine

						leftVertLine = Calc.ExtendLine(Calc.LineParallelPointDistance(rightTopVerticalLine, dloCenter, borderWidth), 100)
						rightVertLine = Calc.ExtendLine(Calc.LineParallelPointDistance(leftTopVerticalLine, dloCenter, borderWidth), 100)
					End If

					' The arc's second end comes from the original second-side bar, not its
					' offset, crossing the inset circle.
					verticalRightIntersectionPoint = Calc.LineCircleSegmentIntersection(secondSideFoundBar, currentCircleSegment, True, False)
					verticalLeftIntersectionPoint = Calc.LineCircleSegmentIntersection(leftVertLine, currentCircleSegment, True, False)

					If setDimBarTop = True Then
						liteCurves(index) = New CircleSegment(Calc.TopPoint(verticalLeftIntersectionPoint), Calc.TopPoint(verticalRightIntersectionPoint), currentCircleSegment.Radius, True)
						index += 1
					End If

					If atLeftEdge = True Then
						liteCurves(index) = New LineSegment(Calc.TopPoint(verticalLeftIntersectionPoint), Calc.LineLineIntersection(leftVertLine, topDLOLine, False))
						index += 1
					End If

					If atRightEdge = True Then
						' The second-side line starts where its offset line crosses the full
						' circle dloCircle rather than the inset one.
						liteCurves(index) = New LineSegment(Calc.TopPoint(Calc.LineCircleSegmentIntersection(rightVertLine, dloCircle, True, False)), Calc.LineLineIntersection(rightVertLine, topDLOLine, False))
						index += 1
					End If

					Dim firstSideTopLine As New LineSegment(New PointF(firstSideFoundBar.P0.X, firstSideFoundHeight), Calc.TopPoint(verticalLeftIntersectionPoint))
					Dim barPoint As PointF
					' The X subtraction order flips with leftFoundBefore, mirroring the symmetric
					' branch's left and right cases.
					If leftFoundBefore = True Then
						barPoint = New PointF((leftVertLine.P0.X - firstSideFoundBar.P0.X) / 2, leftVertLine.Midpoint.Y)
					Else
						barPoint = New PointF((firstSideFoundBar.P0.X - leftVertLine.P0.X) / 2, leftVertLine.Midpoint.Y)
					End If

					' The bar pair is stored when the Top flag or the first side's edge flag is
					' set.
					If setDimBarTop = True OrElse atLeftEdge = True Then
						Dim parallelLine As LineSegment = Calc.ExtendLine(Calc.LineParallelPointDistance(firstSideTopLine, barPoint, barWidth / 2), 100)

						liteCurves(index) = New LineSegment(Calc.LineLineIntersection(parallelLine, firstSideFoundBar, False), Calc.LineLineIntersection(parallelLine, leftVertLine, False))
						index += 1

						parallelLine = Calc.ExtendLine(Calc.LineParallelPointDistance(firstSideTopLine, barPoint, -barWidth / 2), 100)

						liteCurves(index) = New LineSegment(Calc.LineLineIntersection(parallelLine, firstSideFoundBar, False), Calc.LineLineIntersection(parallelLine, leftVertLine, False))
						index += 1
					End If

					currentCircleSegment = New CircleSegment(dloCircle.Center, dloCircle.Radius - borderWidth - barWidth)

					'Do bar width calcs here
					If leftFoundBefore = True Then
						' Second ring at borderWidth + barWidth, with the same first-side and
						' second-side roles as the first ring.
						leftVertLine = Calc.ExtendLine(Calc.LineParallelPointDistance(leftTopVerticalLine, dloCenter, borderWidth + barWidth), 100)
						rightVertLine = Calc.ExtendLine(Calc.LineParallelPointDistance(rightTopVerticalLine, dloCenter, borderWidth + barWidth), 100)
					Else
						leftVertLine = Calc.ExtendLine(Calc.LineParallelPointDistance(rightTopVerticalLine, dloCenter, borderWidth + barWidth), 100)
						rightVertLine = Calc.ExtendLine(Calc.LineParallelPointDistance(leftTopVerticalLine, dloCenter, borderWidth + barWidth), 100)
					End If

					verticalRightIntersectionPoint = Calc.LineCircleSegmentIntersection(secondSideFoundBar, currentCircleSegment, True, False)
					verticalLeftIntersectionPoint = Calc.LineCircleSegmentIntersection(leftVertLine, currentCircleSegment, True, False)

					If setDimBarTop = True Then
						liteCurves(index) = New CircleSegment(Calc.TopPoint(verticalLeftIntersectionPoint), Calc.TopPoint(verticalRightIntersectionPoint), currentCircleSegment.Radius, True)
						index += 1
					End If

					If atLeftEdge = True Then
						liteCurves(index) = New LineSegment(Calc.TopPoint(verticalLeftIntersectionPoint), Calc.LineLineIntersection(leftVertLine, topDLOLine, False))
						index += 1
					End If

					If atRightEdge = True Then
						liteCurves(index) = New LineSegment(Calc.TopPoint(Calc.LineCircleSegmentIntersection(rightVertLine, dloCircle, True, False)), Calc.LineLineIntersection(rightVertLine, topDLOLine, False))
						index += 1
					End If
					'End bar width calcs
					If setDimBarBottom = True Then
						' Only with the Bottom flag: lites along the top DLO line offset by
						' borderWidth and by borderWidth + barWidth, each cut between the two
						' original bars.
						leftVertLine = Calc.ExtendLine(Calc.LineParallelPointDistance(topDLOLine, dloCenter, borderWidth), 100)

						liteCurves(index) = New LineSegment(Calc.LineLineIntersection(leftVertLine, leftTopVerticalLine, False), Calc.LineLineIntersection(leftVertLine, rightTopVerticalLine, False))
						index += 1

						leftVertLine = Calc.ExtendLine(Calc.LineParallelPointDistance(topDLOLine, dloCenter, borderWidth + barWidth), 100)

						liteCurves(index) = New LineSegment(Calc.LineLineIntersection(leftVertLine, leftTopVerticalLine, False), Calc.LineLineIntersection(leftVertLine, rightTopVerticalLine, False))
						index += 1
					End If

					' Cuts the array down to upper bound index - 1, dropping the slots from index
					' up that the border flags skipped.
					ReDim Preserve liteCurves(index - 1)
				End If
			End If

			' Wraps the array in a Curves that becomes _DrawingPath.
			Return New Curves(liteCurves)
		End Function
	End Class
End Namespace
