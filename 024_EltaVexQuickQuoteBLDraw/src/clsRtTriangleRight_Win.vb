' Resizes a right-triangle window drawing held in the shared DXF reader so that its outer box
' becomes DimA wide by DimB high. DXF_Anc_Ref builds two anchors from the outer vertical and
' horizontal lines, mapping the drawing's lower-left to (0,0) and its upper-right to (DimA, DimB).
' Three passes over the LINE entities then follow. The slanted pass runs first and records each
' slanted line's old and new endpoints in m_daEndPnts, and the vertical and horizontal passes use
' those records to snap their matching ends onto the moved slanted lines.
Imports System.Math
Imports WW.Math
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Friend Class clsRtTriangleRight_Win
	Inherits clsBase_Window
	Const MOD_NAME As String = "[clsRtTriangleRight_Win."

	Const ANC_WIDTH As Double = 11
	Const ANC_HEIGHT As Double = 11

	''' <summary>
	''' Each column holds one slanted line, in entity order. Rows 0-3 are its original left and
	''' right endpoints (X1, Y1, X2, Y2), and rows 4-7 are the adjusted ones.
	''' </summary>
	Dim m_daEndPnts(,) As Double

	Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)

		Dim wAnchor(1) As Anchor

		' Reset to a single empty column on each resize, so records from an earlier call are not
		' offered to the vertical and horizontal passes.
		ReDim m_daEndPnts(7, 0)

		DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)

		' AdjOffsetLines fills m_daEndPnts, which AdjVertLines and AdjHorzLines read, so it has to
		' run before them.
		AdjOffsetLines(wAnchor)
		AdjVertLines(wAnchor)
		AdjHorzLines(wAnchor)

		'The Window does not have extents set during sizing for some reason
		g_oDXFReader.Header.ExtMin = New Point3D(wAnchor(0).NewRefX, wAnchor(0).NewRefY, 0)
		' The extents become the anchors' new corners, (0,0) and (DimA, DimB).
		g_oDXFReader.Header.ExtMax = New Point3D(wAnchor(1).NewRefX, wAnchor(1).NewRefY, 0)

	End Sub

	Public Overrides Sub DrawCasement(dTrim As Double,
									  llcX As Double,
									  llcY As Double,
									  urcX As Double,
									  urcY As Double,
									  DimA As Double,
									  DimB As Double,
									  DimC As Double,
									  DimD As Double,
									  DimE As Double,
									  DimF As Double,
									  DimV As Object)

	End Sub

	''' <summary>
	''' Anchor 0 pairs the outer vertical line's X and its lower Y with (0,0). Anchor 1 pairs the
	''' outer horizontal line's larger X and the vertical line's upper Y with (DimA, DimB).
	''' </summary>
	Private Sub DXF_Anc_Ref(llcX As Double,
							llcY As Double,
							urcX As Double,
							urcY As Double,
							DimA As Double,
							DimB As Double,
							wAnchor() As Anchor)

		On Error GoTo ProcError

		Dim oOuterVertLine As DxfLine = Nothing
		Dim oOuterHorzLine As DxfLine = Nothing

		oOuterHorzLine = Nothing

		Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, oOuterVertLine, 0.05, True, True)
		Call FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, oOuterHorzLine, 0.05, True, True)

		With wAnchor(0)
			.RefX = oOuterVertLine.Start.X
			' Taking the smaller Y keeps the anchor the same whichever way the line was drawn.
			.RefY = IfElse(oOuterVertLine.Start.Y > oOuterVertLine.End.Y, oOuterVertLine.End.Y, oOuterVertLine.Start.Y)
			.NewRefX = 0
			.NewRefY = 0
		End With

		With wAnchor(1)
			.RefX = IfElse(oOuterHorzLine.Start.X > oOuterHorzLine.End.X, oOuterHorzLine.Start.X, oOuterHorzLine.End.X)
			.RefY = IfElse(oOuterVertLine.Start.Y > oOuterVertLine.End.Y, oOuterVertLine.Start.Y, oOuterVertLine.End.Y)
			.NewRefX = DimA
			.NewRefY = DimB
		End With

		Exit Sub

ProcError:

		Dim sModule As String

		' Errors whose source is "BLDraw" are re-raised tagged with this method's name; errors
		' from other sources pass on with their own source, number and description.
		If Err.Source = "BLDraw" Then sModule = "[clsRtTriangleRight_Win.DXF_Anc_Ref]" Else sModule = Err.Source

		Err.Raise(Err.Number, sModule, Err.Description)

	End Sub

	''' <summary>
	''' Only lines whose X values and Y values both differ by more than 0.05 between ends are
	''' handled here. Each one gets a column in m_daEndPnts even if its coordinates end up
	''' unchanged.
	''' </summary>
	Private Sub AdjOffsetLines(wAnchor() As Anchor)

		On Error GoTo ProcError

		Dim lNew_X1 As Double
		Dim lNew_X2 As Double
		Dim lNew_Y1 As Double
		Dim lNew_Y2 As Double

		Dim lLength As Double, lNewLen As Double
		Dim lXDiff As Double, lYDiff As Double
		Dim lX As Double, lY As Double
		Dim lOrigX As Double, lOrigY As Double
		Dim lOldX As Double, lOldY As Double
		Dim iIndex As Integer
		Dim oEntity As DxfEntity
		Dim oLine As DxfLine

		Dim nPtr As Integer

		nPtr = 0

		'MUST ADJUST OFFSET LINES BEFORE VERTICAL LINES
		For iIndex = 0 To g_oDXFReader.Entities.Count - 1
			oEntity = g_oDXFReader.Entities(iIndex)

			If oEntity.EntityType = "LINE" Then
				oLine = oEntity
				If Not CompareEQ(oLine.Start.X, oLine.End.X, 0.05) Then
					If Not CompareEQ(oLine.Start.Y, oLine.End.Y, 0.05) Then
						' Point 1 is made the left end, so the rewrite at the end of the loop
						' makes Start the left end whatever the line's original direction.
						If oLine.End.X >= oLine.Start.X Then
							'Get coordinates of negative sloped line
							lNew_X1 = oLine.Start.X
							lNew_Y1 = oLine.Start.Y
							lNew_X2 = oLine.End.X
							lNew_Y2 = oLine.End.Y
						Else
							lNew_X1 = oLine.End.X
							lNew_Y1 = oLine.End.Y
							lNew_X2 = oLine.Start.X
							lNew_Y2 = oLine.Start.Y
						End If

						ReDim Preserve m_daEndPnts(7, nPtr)
						m_daEndPnts(0, nPtr) = lNew_X1
						m_daEndPnts(1, nPtr) = lNew_Y1
						m_daEndPnts(2, nPtr) = lNew_X2
						m_daEndPnts(3, nPtr) = lNew_Y2

						'CHECK TO SEE IF END POINTS ARE STILL IN POSITION
						If CompareEQ(lNew_Y1, wAnchor(1).RefY, 0.05) And CompareEQ(lNew_X2, wAnchor(1).RefX, 0.05) Then
							lNew_X1 = wAnchor(0).NewRefX
							lNew_Y1 = wAnchor(1).NewRefY
							lNew_X2 = wAnchor(1).NewRefX
							lNew_Y2 = wAnchor(0).NewRefY
						Else
							' Lines that fail the 0.05 test but pass this one are moved with
							' AngXYCompute, using the old and new diagonal angles. Here the
							' tolerance argument is 11 instead of 0.05.
							If CompareEQ(lNew_Y1, wAnchor(1).RefY, 11) And
									CompareEQ(lNew_X1, wAnchor(0).RefX, 11) And
									CompareEQ(lNew_X2, wAnchor(1).RefX, 11) Then

								' Angles are Atan(width / height) for the old box and for the new
								' DimA by DimB box, so a change of aspect ratio shows up as a
								' change of angle. The origin is the old left edge and top.
								lOldX = Atan((wAnchor(1).RefX - wAnchor(0).RefX) / (wAnchor(1).RefY - wAnchor(0).RefY))
								lX = Atan((wAnchor(1).NewRefX - wAnchor(0).NewRefX) / (wAnchor(1).NewRefY - wAnchor(0).NewRefY))
								lOrigX = wAnchor(0).RefX
								lOrigY = wAnchor(1).RefY

								Call AngXYCompute(lOldX, lX, lOrigX, lOrigY, lNew_X1, lNew_Y1, CornerTypes.BottomRight, lYDiff, lXDiff)

								lNew_Y1 = wAnchor(1).NewRefY - lXDiff
								' X1 keeps its distance from the left edge. With anchor 0 RefX 10
								' and X1 12, lLength is -2 and the new X1 is 0 - (-2) = 2.
								lLength = wAnchor(0).RefX - lNew_X1

								lNewLen = wAnchor(0).NewRefX - lLength
								lNew_X1 = lNewLen

								' The second end uses the complementary angles, Atan(height /
								' width), with its origin at the old right edge and bottom.
								lOldY = Atan((wAnchor(1).RefY - wAnchor(0).RefY) / (wAnchor(1).RefX - wAnchor(0).RefX))
								lY = Atan((wAnchor(1).NewRefY - wAnchor(0).NewRefY) / (wAnchor(1).NewRefX - wAnchor(0).NewRefX))
								lOrigX = wAnchor(1).RefX
								lOrigY = wAnchor(0).RefY

								Call AngXYCompute(lOldY, lY, lOrigX, lOrigY, lNew_X2, lNew_Y2, CornerTypes.TopLeft, lYDiff, lXDiff)

								lNew_X2 = wAnchor(1).NewRefX - lXDiff
								' Y2 likewise keeps its distance from the old bottom edge,
								' measured against anchor 0's new Y of 0.
								lLength = wAnchor(0).RefY - lNew_Y2

								lNewLen = wAnchor(0).NewRefY - lLength
								lNew_Y2 = lNewLen

							End If
						End If
						' Lines that matched neither test reach here with their original ordered
						' coordinates, so rows 4-7 equal rows 0-3.
						m_daEndPnts(4, nPtr) = lNew_X1
						m_daEndPnts(5, nPtr) = lNew_Y1
						m_daEndPnts(6, nPtr) = lNew_X2
						m_daEndPnts(7, nPtr) = lNew_Y2

						nPtr = nPtr + 1

						Call SetupLineValues(lNew_X1, lNew_Y1, lNew_X2, lNew_Y2)

						oLine.Start = New Point3D(lNew_X1, lNew_Y1, 0)
						oLine.End = New Point3D(lNew_X2, lNew_Y2, 0)
					End If
				End If
			End If
		Next

		Exit Sub

ProcError:

		Dim sModule As String

		If Err.Source = "BLDraw" Then sModule = "[clsRtTriangleRight_Win.AdjOffsetLines]" Else sModule = Err.Source

		Err.Raise(Err.Number, sModule, Err.Description)

	End Sub

	''' <summary>
	''' Handles lines whose X values agree within 0.05. When MatchPnt finds the top end in
	''' m_daEndPnts, the whole line moves to the X it supplies and the top takes the Y it supplies.
	''' </summary>
	Private Sub AdjVertLines(wAnchor() As Anchor)

		On Error GoTo ProcError

		Dim lNew_X1 As Double
		Dim lNew_X2 As Double
		Dim lNew_Y1 As Double
		Dim lNew_Y2 As Double

		Dim lY As Double
		Dim iIndex As Integer
		Dim oEntity As DxfEntity
		Dim oLine As DxfLine
		Dim lRefX As Double, lRefY As Double

		For iIndex = 0 To g_oDXFReader.Entities.Count - 1
			oEntity = g_oDXFReader.Entities(iIndex)

			If oEntity.EntityType = "LINE" Then
				oLine = oEntity
				If CompareEQ(oLine.Start.X, oLine.End.X, 0.05) Then
					If oLine.End.Y >= oLine.Start.Y Then
						lNew_X1 = oLine.Start.X
						lNew_Y1 = oLine.Start.Y
						lNew_X2 = oLine.End.X
						lNew_Y2 = oLine.End.Y
					Else
						lNew_X1 = oLine.End.X
						lNew_Y1 = oLine.End.Y
						lNew_X2 = oLine.Start.X
						lNew_Y2 = oLine.Start.Y
					End If

					If MatchPnt(lNew_X1, lNew_Y2, m_daEndPnts, lRefX, lRefY) Then
						lNew_Y2 = lRefY
						lNew_X1 = lRefX
						lNew_X2 = lRefX

						' The bottom keeps its offset from the old bottom edge. With anchor 0 RefY
						' 5 and Y1 5, the new Y1 is 0 - 0 = 0.
						lY = wAnchor(0).RefY - lNew_Y1
						lNew_Y1 = wAnchor(0).NewRefY - lY
					End If

					' Unmatched vertical lines are rewritten with their own coordinates, lower end
					' as Start.
					Call SetupLineValues(lNew_X1, lNew_Y1, lNew_X2, lNew_Y2)

					oLine.Start = New Point3D(lNew_X1, lNew_Y1, 0)
					oLine.End = New Point3D(lNew_X2, lNew_Y2, 0)
				End If
			End If
		Next

		Exit Sub

ProcError:

		Dim sModule As String

		If Err.Source = "BLDraw" Then sModule = "[clsRtTriangleRight_Win.AdjVertLines]" Else sModule = Err.Source

		Err.Raise(Err.Number, sModule, Err.Description)

	End Sub

	''' <summary>
	''' Mirrors AdjVertLines for lines whose Y values agree within 0.05. It matches on the right end
	''' and keeps the left end's offset from the old left edge.
	''' </summary>
	Private Sub AdjHorzLines(wAnchor() As Anchor)

		On Error GoTo ProcError

		Dim lNew_X1 As Double
		Dim lNew_X2 As Double
		Dim lNew_Y1 As Double
		Dim lNew_Y2 As Double

		Dim lX As Double
		Dim iIndex As Integer
		Dim oEntity As DxfEntity
		Dim oLine As DxfLine
		Dim lRefX As Double, lRefY As Double

		For iIndex = 0 To g_oDXFReader.Entities.Count - 1
			oEntity = g_oDXFReader.Entities(iIndex)

			If oEntity.EntityType = "LINE" Then
				oLine = oEntity
				If CompareEQ(oLine.Start.Y, oLine.End.Y, 0.05) Then
					If oLine.End.X >= oLine.Start.X Then
						lNew_X1 = oLine.Start.X
						lNew_Y1 = oLine.Start.Y
						lNew_X2 = oLine.End.X
						lNew_Y2 = oLine.End.Y
					Else
						lNew_X1 = oLine.End.X
						lNew_Y1 = oLine.End.Y
						lNew_X2 = oLine.Start.X
						lNew_Y2 = oLine.Start.Y
					End If

					If MatchPnt(lNew_X2, lNew_Y1, m_daEndPnts, lRefX, lRefY) Then
						lNew_X2 = lRefX
						lNew_Y1 = lRefY
						lNew_Y2 = lRefY

						' With anchor 0 RefX 10 and X1 10, lX is 0 and the left end lands on the
						' new left edge at 0.
						lX = wAnchor(0).RefX - lNew_X1
						lNew_X1 = wAnchor(0).NewRefX - lX
					End If

					Call SetupLineValues(lNew_X1, lNew_Y1, lNew_X2, lNew_Y2)

					oLine.Start = New Point3D(lNew_X1, lNew_Y1, 0)
					oLine.End = New Point3D(lNew_X2, lNew_Y2, 0)
				End If
			End If
		Next

		Exit Sub

ProcError:

		Dim sModule As String

		If Err.Source = "BLDraw" Then sModule = "[clsRtTriangleRight_Win.AdjHorzLines]" Else sModule = Err.Source

		Err.Raise(Err.Number, sModule, Err.Description)

	End Sub

End Class
