' Builds the point lists for radial bars (spokes) in a window drawing, one bar per column, running
' from the daylight opening edge toward a hub or a centre point. The single partial-class method
' reads the active window type from g_WinType and geometry from the loaded DXF entities through
' the GetEntity* and GetEllipse* helpers. It then fills a 6-row Double array in one of several
' angle patterns chosen by that type. It also reads shared state: g_DLOData(0), g_dCurrentBarSize,
' g_clsLineItems and the class fields m_dLight*, m_barsTerminateAtShoulder and
' m_barsStartAtHubShoulder. That state must be set before the call. Errors are routed to the
' HuntERR handler instead of being raised to the caller.
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31
Imports WW.Cad.Model.Entities

Partial Friend Class clsBus_BarRules

	''' <summary>
	''' Returns a (5, n) array in which column 0 is never written, so bars occupy columns 1 to
	''' pointCount. Rows 0 and 1 hold the X and Y of the point on the daylight opening. Rows 2 and 3
	''' hold the point on the hub. Rows 4 and 5 hold the hub point moved g_dCurrentBarSize toward
	''' the hub centre. The result is Nothing when pointCount is 0 or an error is handled.
	''' </summary>
	Private Function GetSpokes(ByVal pointCount As Integer, ByVal ctrPtX As Double, ByVal ctrPtY As Double, ByVal prtHub As Integer, ByVal prtDLO As Integer) As Double(,)

		' RETURNS AN ARRAY CONATINING A LIST OF POINTS REPRESENTING THE OUTER AND INNER EDGE OF EACH BAR
		Dim bIsCB4X As Boolean
		' Any runtime error from here on, such as a missing DXF entity, a failed cast or an empty
		' RadiusLights table, jumps to ErrorHandler. GetSpokes is not assigned on that path, so
		' the caller receives Nothing.
		On Error GoTo ErrorHandler

		' Declare all Variables

		Dim sngStartAngle As Double
		Dim sngEndAngle As Double
		Dim sngCircleAngle As Double
		Dim iCurrentArrayRow As Integer
		Dim sngAngle As Double
		Dim ptIntersection2X As Double
		Dim ptIntersection2Y As Double
		Dim sngX1 As Double
		Dim sngHubRadius As Double
		Dim sngDeltaAngle As Double
		Dim sngDiffAngle As Double
		Dim sngHubCtrX As Double
		Dim sngHubCtrY As Double
		Dim RadiusX As Double
		Dim RadiusY As Double
		Dim ptIntersection1X As Double
		Dim ptIntersection1Y As Double
		Dim sngXLight As Double
		Dim sngYLightBottom As Double
		Dim iDbtm As Integer
		Dim iDTop As Integer
		Dim iGtop As Integer
		Dim sngHubRadiusX As Double
		Dim sngHubRadiusY As Double
		Dim hubEnt As DxfEntity
		Dim cb As Object(,)
		Dim keyArr As Double
		Dim iBar As Integer
		Dim iHubBar As Integer
		Dim dlo As clsDat_DLO
		Dim hubArc As DxfArc
		Dim hubCircle As DxfCircle
		' Declared with bounds (1, -1), which gives two rows and no columns. Window types that
		' fall through to Case Else return this shape unchanged, so a caller can get an array with
		' no bar columns as well as Nothing.
		Dim geoBarFrom(1, -1) As Double

		sngStartAngle = 0
		sngEndAngle = 0
		sngCircleAngle = 0
		iCurrentArrayRow = 0
		sngAngle = 0
		ptIntersection2X = 0
		ptIntersection2Y = 0
		sngX1 = 0
		sngHubRadius = 0
		sngDeltaAngle = 0
		sngDiffAngle = 0
		sngHubCtrX = 0
		sngHubCtrY = 0
		RadiusX = 0
		RadiusY = 0
		ptIntersection1X = 0
		ptIntersection1Y = 0
		sngXLight = 0
		sngYLightBottom = 0
		iDbtm = 0
		iDTop = 0
		iGtop = 0
		sngHubRadiusX = 0
		sngHubRadiusY = 0
		' Only the first DLO record is read. Its pointers are copied as they stand: ptr_Right into
		' iDTop, ptr_Left into iDbtm and ptr_Top into iGtop. iGtop is used later for ellipse
		' radii, and iDbtm and iDTop for the light-bottom Y in the jamb-style cases.
		dlo = g_DLOData(0)
		iDTop = dlo.ptr_Right
		iDbtm = dlo.ptr_Left
		iGtop = dlo.ptr_Top
		dlo = Nothing

		'     pointCount  = NUMBER OF BARS IN ARRAY, ie. 16, 24, 32, etc
		'     prtHub      = SET ONLY IF THERE IS A HUB FOR THE ARRAY THAT IT STARTS FROM
		'     prtDLO      = DLO FOR ARRAY AND HUB. USED TO DETERMINE ANGLE TO DRAW SECTION

		' CHECK IF THERE ARE ANY BARS TO BUILD
		If pointCount = 0 Then
			' Returning before any division matters here, because every step size below divides by
			' pointCount (or pointCount minus 1 or 2).
			GetSpokes = Nothing
			Exit Function
		End If

		sngStartAngle = GetEntityStartAngle(prtDLO, AngleMeasurement.amRadians)
		sngEndAngle = GetEntityEndAngle(prtDLO, AngleMeasurement.amRadians)
		' The span is taken as an absolute value and the sign is put back on the step. This makes
		' each For loop run from start to end in the right direction. For example, start π, end 0
		' and pointCount 4 give a step of -π/4. A positive step with start > end would skip the
		' loop entirely.
		sngDeltaAngle = System.Math.Abs(sngEndAngle - sngStartAngle)
		If sngStartAngle > sngEndAngle Then
			sngDiffAngle = -(sngDeltaAngle / pointCount)
		Else
			sngDiffAngle = sngDeltaAngle / pointCount
		End If

		' This value is the radius at which outer (opening-side) points are placed around
		' ctrPtX/ctrPtY in most of the circular cases.
		sngX1 = GetEntityInfoDouble(prtDLO, EntityInfoTypes.ei_CtrPtACutOut)
		If prtHub > 0 Then
			' With a hub, its ei_CtrPtACutOut value becomes the hub radius and its centre becomes
			' the centre for rows 2 to 5 in most cases.
			sngHubRadius = GetEntityInfoDouble(prtHub, EntityInfoTypes.ei_CtrPtACutOut)
			sngHubCtrX = GetEntityInfoDouble(prtHub, EntityInfoTypes.ei_CtrPtX)
			sngHubCtrY = GetEntityInfoDouble(prtHub, EntityInfoTypes.ei_CtrPtY)

			' Separate X and Y hub radii are filled only for these window types, and only when the
			' hub entity is an ARC, CIRCLE or ELLIPSE. Otherwise they stay 0, and rows 2 to 5 in
			' the ellipse-based cases collapse onto the hub centre.
			Select Case g_WinType
				Case WindowTypes.wtHouseHexagon, WindowTypes.wtCircleTopper, WindowTypes.wtArc, WindowTypes.wtJambExtension, WindowTypes.wt0012, WindowTypes.wt0013, WindowTypes.wt0010, WindowTypes.wt0011, WindowTypes.wtPolygon, WindowTypes.wt0065
					hubEnt = g_oDXFReader.Entities(prtHub)
					Select Case hubEnt.EntityType
						Case "ARC"
							hubArc = hubEnt
							sngHubRadiusX = hubArc.Radius
							sngHubRadiusY = hubArc.Radius
							hubArc = Nothing
						Case "CIRCLE"
							hubCircle = hubEnt
							sngHubRadiusX = hubCircle.Radius
							sngHubRadiusY = hubCircle.Radius
							hubCircle = Nothing
						Case "ELLIPSE"
							sngHubRadiusX = GetEllipseXRadius(prtHub)
							sngHubRadiusY = GetEllipseYRadius(prtHub)
					End Select
			End Select

		Else
			' Without a hub, the inner ends are placed on a radius of 1 around the opening's own
			' centre. Rows 4 and 5 then sit at radius 1 - g_dCurrentBarSize, which is negative and
			' so on the opposite side of the centre whenever the bar size exceeds 1.
			sngHubCtrX = GetEntityInfoDouble(prtDLO, EntityInfoTypes.ei_CtrPtX)
			sngHubCtrY = GetEntityInfoDouble(prtDLO, EntityInfoTypes.ei_CtrPtY)
			sngHubRadius = 1
			sngHubRadiusX = 1
			sngHubRadiusY = 1
		End If

		Select Case g_WinType
			Case WindowTypes.wtCircle
				' Every case that produces bars redimensions here. ReDim without Preserve
				' zero-fills, so any row a case does not write, including column 0, reads as 0.
				ReDim geoBarFrom(5, pointCount)

				sngCircleAngle = 2 * System.Math.PI
				' The full turn is split evenly, and the loop yields pointCount + 1 angles because
				' both 0 and 2π are reached. With pointCount 4, the angles are 0, π/2, π, 3π/2 and
				' 2π. The guard stops on the fifth, so 2π never duplicates 0.
				For sngAngle = 0 To sngCircleAngle Step sngCircleAngle / pointCount
					iCurrentArrayRow = iCurrentArrayRow + 1
					' This guard appears in every angle loop. It caps the columns written at
					' pointCount even when floating-point stepping produces an extra iteration. It
					' also ends the loop if the step is 0.
					If iCurrentArrayRow > pointCount Then
						Exit For
					End If
					' In the full-circle case, both ends of each bar are measured from
					' ctrPtX/ctrPtY, so the hub centre read above is not used here.
					geoBarFrom(0, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngX1 + ctrPtX
					geoBarFrom(1, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngX1 + ctrPtY

					geoBarFrom(2, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngHubRadius + ctrPtX
					geoBarFrom(3, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngHubRadius + ctrPtY

					geoBarFrom(4, iCurrentArrayRow) = System.Math.Cos(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + ctrPtX
					geoBarFrom(5, iCurrentArrayRow) = System.Math.Sin(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + ctrPtY
				Next

			Case WindowTypes.wtPolygon

				' In the polygon case, outer points lie on the ellipse of the iGtop entity using
				' its separate X and Y radii. Inner points use the hub's X and Y radii.
				ReDim geoBarFrom(5, pointCount)
				RadiusX = GetEllipseXRadius(iGtop)
				RadiusY = GetEllipseYRadius(iGtop)

				sngCircleAngle = 2 * System.Math.PI
				' With one bar, the divisor pointCount - 1 would be zero. The array is then
				' returned with every column left at 0.
				If pointCount > 1 Then
					cb = g_clsLineItems(g_sKeyName).RadiusLights
					' When the first RadiusLights entry is CB4X, every spoke is rotated by half a
					' step so that the bars fall between, rather than on, the step angles.
					If cb(0, 0).ToString = "CB4X" Then bIsCB4X = True
					keyArr = 0

					' Dividing by pointCount - 1 makes the first and last angles coincide. With
					' pointCount 5, the step is π/2 and the angles are 0, π/2, π, 3π/2 and 2π.
					' Column 5 therefore repeats column 1, and with CB4X all five are shifted by
					' π/4.
					sngDiffAngle = sngCircleAngle / (pointCount - 1)
					If bIsCB4X = True Then keyArr = sngDiffAngle / 2

					For sngAngle = keyArr To sngCircleAngle + keyArr Step sngDiffAngle
						iCurrentArrayRow = iCurrentArrayRow + 1
						If iCurrentArrayRow > pointCount Then
							Exit For
						End If
						geoBarFrom(0, iCurrentArrayRow) = System.Math.Cos(sngAngle) * RadiusX + ctrPtX
						geoBarFrom(1, iCurrentArrayRow) = System.Math.Sin(sngAngle) * RadiusY + ctrPtY

						geoBarFrom(2, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngHubRadiusX + ctrPtX
						geoBarFrom(3, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngHubRadiusY + ctrPtY

						geoBarFrom(4, iCurrentArrayRow) = System.Math.Cos(sngAngle) * (sngHubRadiusX - g_dCurrentBarSize) + ctrPtX
						geoBarFrom(5, iCurrentArrayRow) = System.Math.Sin(sngAngle) * (sngHubRadiusY - g_dCurrentBarSize) + ctrPtY
					Next
				End If

			Case WindowTypes.wtHouse, WindowTypes.wtHouseHexagon, WindowTypes.wtCircleTopper, WindowTypes.wtPentagon, WindowTypes.wtCircleHexagon, WindowTypes.wt1055, WindowTypes.wt1053, WindowTypes.wt1051, WindowTypes.wt1054, WindowTypes.wt1050, WindowTypes.wt1052

				ReDim geoBarFrom(5, pointCount)

				' This is the general arc case. It uses the opening's start and end angles and the
				' signed step computed above. With a span of π and pointCount 4, the angles are
				' start, +π/4, +π/2, +3π/4 and the end. The guard drops the end angle, so the last
				' bar is one step short of the end.
				For sngAngle = sngStartAngle To sngEndAngle Step sngDiffAngle
					iCurrentArrayRow = iCurrentArrayRow + 1
					If iCurrentArrayRow > pointCount Then
						Exit For
					End If
					geoBarFrom(0, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngX1 + ctrPtX
					geoBarFrom(1, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngX1 + ctrPtY

					geoBarFrom(2, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngHubRadius + sngHubCtrX
					geoBarFrom(3, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngHubRadius + sngHubCtrY

					geoBarFrom(4, iCurrentArrayRow) = System.Math.Cos(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrX
					geoBarFrom(5, iCurrentArrayRow) = System.Math.Sin(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrY
				Next

			' The semicircle types use the same formulas as the previous case. Outer points are
			' around ctrPtX/ctrPtY and hub points are around the hub centre.
			Case WindowTypes.wtSemiCircle, WindowTypes.wt0270
				ReDim geoBarFrom(5, pointCount)

				' DRAW DLO SPOKES
				For sngAngle = sngStartAngle To sngEndAngle Step sngDiffAngle
					iCurrentArrayRow = iCurrentArrayRow + 1
					If iCurrentArrayRow > pointCount Then
						Exit For
					End If
					geoBarFrom(0, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngX1 + ctrPtX
					geoBarFrom(1, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngX1 + ctrPtY

					geoBarFrom(2, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngHubRadius + sngHubCtrX
					geoBarFrom(3, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngHubRadius + sngHubCtrY

					geoBarFrom(4, iCurrentArrayRow) = System.Math.Cos(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrX
					geoBarFrom(5, iCurrentArrayRow) = System.Math.Sin(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrY
				Next

			Case WindowTypes.wt0065
				ReDim geoBarFrom(5, pointCount)
				' In this case, the outer and hub ends are laid out in two separate passes, each
				' with its own angle range. The row counter is therefore reset before each pass.
				iCurrentArrayRow = 0

				' DRAW DLO ARC/SPOKES
				If m_barsTerminateAtShoulder Then
					' The shoulder option spreads pointCount - 1 bars evenly, including both end
					' angles, by dividing the span into pointCount - 2 gaps. With pointCount 6 and
					' a span of π, the step is π/4 and columns 1 to 5 get start through start+π.
					' Column 6 keeps 0 in rows 0 and 1.
					sngDiffAngle = sngDeltaAngle / (pointCount - 2)
					For iBar = 0 To pointCount - 2
						' The angle is computed from the bar index instead of being accumulated,
						' so rounding does not build up. Because sngDeltaAngle is an absolute
						' value, the angle always increases from the start angle.
						sngAngle = sngStartAngle + iBar * sngDiffAngle
						geoBarFrom(0, iBar + 1) = System.Math.Cos(sngAngle) * sngX1 + ctrPtX
						geoBarFrom(1, iBar + 1) = System.Math.Sin(sngAngle) * sngX1 + ctrPtY
					Next
				Else
					' Without the shoulder option, the outer ends reuse the signed step from the
					' opening's angles computed at the top of the method.
					For sngAngle = sngStartAngle To sngEndAngle Step sngDiffAngle
						iCurrentArrayRow = iCurrentArrayRow + 1
						If iCurrentArrayRow > pointCount Then
							Exit For
						End If

						geoBarFrom(0, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngX1 + ctrPtX
						geoBarFrom(1, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngX1 + ctrPtY
					Next
				End If

				' REDEFINE ANGLES
				sngStartAngle = GetEntityStartAngle(prtHub, AngleMeasurement.amRadians)
				' The hub entity's own angle range now drives rows 2 to 5. The outer points keep
				' the opening's angles, so the two ends of a bar can lie at different angles.
				sngEndAngle = GetEntityEndAngle(prtHub, AngleMeasurement.amRadians)
				sngDeltaAngle = System.Math.Abs(sngEndAngle - sngStartAngle)

				' This follows the same index-based layout as the outer shoulder option.
				' pointCount - 1 hub points run from the hub start angle through start plus span.
				If m_barsStartAtHubShoulder Then
					sngDiffAngle = sngDeltaAngle / (pointCount - 2)
					For iHubBar = 0 To pointCount - 2
						sngAngle = sngStartAngle + iHubBar * sngDiffAngle
						geoBarFrom(2, iHubBar + 1) = System.Math.Cos(sngAngle) * sngHubRadius + sngHubCtrX
						geoBarFrom(3, iHubBar + 1) = System.Math.Sin(sngAngle) * sngHubRadius + sngHubCtrY
						geoBarFrom(4, iHubBar + 1) = System.Math.Cos(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrX
						geoBarFrom(5, iHubBar + 1) = System.Math.Sin(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrY
					Next
				Else
					' The sign of the step is recomputed for the hub's range so that the loop runs
					' toward the hub end angle.
					If sngStartAngle > sngEndAngle Then
						sngDiffAngle = -(sngDeltaAngle / pointCount)
					Else
						sngDiffAngle = sngDeltaAngle / pointCount
					End If
					iCurrentArrayRow = 0

					For sngAngle = sngStartAngle To sngEndAngle Step sngDiffAngle
						iCurrentArrayRow = iCurrentArrayRow + 1
						If iCurrentArrayRow > pointCount Then
							Exit For
						End If

						geoBarFrom(2, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngHubRadius + sngHubCtrX
						geoBarFrom(3, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngHubRadius + sngHubCtrY

						geoBarFrom(4, iCurrentArrayRow) = System.Math.Cos(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrX
						geoBarFrom(5, iCurrentArrayRow) = System.Math.Sin(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrY
					Next
				End If

			Case WindowTypes.wt0068
				' This case has the same two-pass layout as the non-shoulder branches of the
				' previous case. Outer ends use the opening's angle range, and hub ends use the
				' hub entity's angle range.
				ReDim geoBarFrom(5, pointCount)

				' DRAW DLO ARC/SPOKES
				For sngAngle = sngStartAngle To sngEndAngle Step sngDiffAngle
					iCurrentArrayRow = iCurrentArrayRow + 1
					If iCurrentArrayRow > pointCount Then
						Exit For
					End If

					geoBarFrom(0, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngX1 + ctrPtX
					geoBarFrom(1, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngX1 + ctrPtY
				Next

				' REDEFINE ANGLES
				sngStartAngle = GetEntityStartAngle(prtHub, AngleMeasurement.amRadians)
				sngEndAngle = GetEntityEndAngle(prtHub, AngleMeasurement.amRadians)
				sngDeltaAngle = System.Math.Abs(sngEndAngle - sngStartAngle)

				If sngStartAngle > sngEndAngle Then
					sngDiffAngle = -(sngDeltaAngle / pointCount)
				Else
					sngDiffAngle = sngDeltaAngle / pointCount
				End If
				iCurrentArrayRow = 0

				For sngAngle = sngStartAngle To sngEndAngle Step sngDiffAngle
					iCurrentArrayRow = iCurrentArrayRow + 1
					If iCurrentArrayRow > pointCount Then
						Exit For
					End If

					geoBarFrom(2, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngHubRadius + sngHubCtrX
					geoBarFrom(3, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngHubRadius + sngHubCtrY

					geoBarFrom(4, iCurrentArrayRow) = System.Math.Cos(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrX
					geoBarFrom(5, iCurrentArrayRow) = System.Math.Sin(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrY
				Next

			Case WindowTypes.wtCustomHub
				' This case takes its angles from the hub entity, but the outer points are still
				' placed at radius sngX1 around ctrPtX/ctrPtY using those hub angles.
				sngStartAngle = GetEntityStartAngle(prtHub, AngleMeasurement.amRadians)
				sngEndAngle = GetEntityEndAngle(prtHub, AngleMeasurement.amRadians)
				sngDeltaAngle = System.Math.Abs(sngStartAngle - sngEndAngle)

				If sngStartAngle > sngEndAngle Then
					sngDiffAngle = -(sngDeltaAngle / pointCount)
				Else
					sngDiffAngle = sngDeltaAngle / pointCount
				End If
				iCurrentArrayRow = 0
				ReDim geoBarFrom(5, pointCount)

				For sngAngle = sngStartAngle To sngEndAngle Step sngDiffAngle
					iCurrentArrayRow = iCurrentArrayRow + 1
					If iCurrentArrayRow > pointCount Then
						Exit For
					End If

					geoBarFrom(0, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngX1 + ctrPtX
					geoBarFrom(1, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngX1 + ctrPtY

					geoBarFrom(2, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngHubRadius + sngHubCtrX
					geoBarFrom(3, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngHubRadius + sngHubCtrY

					geoBarFrom(4, iCurrentArrayRow) = System.Math.Cos(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrX
					geoBarFrom(5, iCurrentArrayRow) = System.Math.Sin(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrY
				Next

			Case WindowTypes.wtCustomDLO
				sngStartAngle = GetEntityStartAngle(prtDLO, AngleMeasurement.amRadians)
				sngEndAngle = GetEntityEndAngle(prtDLO, AngleMeasurement.amRadians)
				sngDeltaAngle = System.Math.Abs(sngStartAngle - sngEndAngle)

				If sngStartAngle > sngEndAngle Then
					sngDiffAngle = -(sngDeltaAngle / pointCount)
				Else
					sngDiffAngle = sngDeltaAngle / pointCount
				End If
				iCurrentArrayRow = 0
				' This array has one extra column, and the guard allows pointCount + 1 rows. This
				' lets the end angle of the opening be kept as its own point, giving pointCount +
				' 1 outer points.
				ReDim geoBarFrom(5, pointCount + 1)

				For sngAngle = sngStartAngle To sngEndAngle Step sngDiffAngle
					iCurrentArrayRow = iCurrentArrayRow + 1
					If iCurrentArrayRow > pointCount + 1 Then
						Exit For
					End If

					geoBarFrom(0, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngX1 + ctrPtX
					geoBarFrom(1, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngX1 + ctrPtY

					' Only opening points are produced in this case. Rows 2 to 5 are explicitly
					' zero for every column written.
					geoBarFrom(2, iCurrentArrayRow) = 0
					geoBarFrom(3, iCurrentArrayRow) = 0
					geoBarFrom(4, iCurrentArrayRow) = 0
					geoBarFrom(5, iCurrentArrayRow) = 0
				Next

				' If rounding made the last step overshoot the end angle, the loop stops after
				' pointCount columns. sngAngle then holds the value that failed the end test,
				' which is the end angle plus rounding error, and it is written into the extra
				' column. When the loop already reached pointCount + 1 columns, this is skipped.
				If iCurrentArrayRow = pointCount Then
					iCurrentArrayRow = iCurrentArrayRow + 1
					geoBarFrom(0, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngX1 + ctrPtX
					geoBarFrom(1, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngX1 + ctrPtY
				End If

			Case WindowTypes.wtArc, WindowTypes.wtJambExtension, WindowTypes.wt0012, WindowTypes.wt0013, WindowTypes.wt0010, WindowTypes.wt0011

				' Outer points for this family lie on the ellipse of the iGtop entity. The angle
				' range is fixed by window type below rather than read from the opening entity.
				RadiusX = GetEllipseXRadius(iGtop)
				RadiusY = GetEllipseYRadius(iGtop)

				' NOTE: NOT FOR EDITING A BUS BAR
				Select Case g_WinType
					' The steps are negative, so bars run clockwise. The ranges are from π to 0
					' for the half-arc types, and from π to π/2 or from π/2 to 0 for the quarter
					' types. With wtArc and pointCount 4, columns 1 to 4 get π, 3π/4, π/2 and π/4.
					Case WindowTypes.wtArc
						sngYLightBottom = m_dLightBottom
						sngDiffAngle = -(System.Math.PI / pointCount)
						sngStartAngle = System.Math.PI
						sngEndAngle = 0
					Case WindowTypes.wt0010
						sngYLightBottom = m_dLightBottom
						sngDiffAngle = -(NinetyDegreesInRadians / pointCount)
						sngStartAngle = System.Math.PI
						sngEndAngle = NinetyDegreesInRadians
					Case WindowTypes.wt0011
						sngYLightBottom = m_dLightBottom
						sngDiffAngle = -(NinetyDegreesInRadians / pointCount)
						sngStartAngle = NinetyDegreesInRadians
						sngEndAngle = 0
					Case WindowTypes.wtJambExtension
						sngYLightBottom = GetEntityInfoDouble(iDbtm, EntityInfoTypes.ei_StartPtY)
						sngDiffAngle = -(System.Math.PI / pointCount)
						sngStartAngle = System.Math.PI
						sngEndAngle = 0
					Case WindowTypes.wt0012
						sngYLightBottom = GetEntityInfoDouble(iDbtm, EntityInfoTypes.ei_StartPtY)
						sngDiffAngle = -(NinetyDegreesInRadians / pointCount)
						sngStartAngle = System.Math.PI
						sngEndAngle = NinetyDegreesInRadians
					Case WindowTypes.wt0013
						sngYLightBottom = GetEntityInfoDouble(iDTop, EntityInfoTypes.ei_StartPtY)
						sngDiffAngle = -(NinetyDegreesInRadians / pointCount)
						sngStartAngle = NinetyDegreesInRadians
						sngEndAngle = 0
				End Select

				' Hub points here use the hub's separate X and Y radii around the hub centre, at
				' the same angle as the outer point.
				ReDim geoBarFrom(5, pointCount)
				iCurrentArrayRow = 0

				For sngAngle = sngStartAngle To sngEndAngle Step sngDiffAngle
					iCurrentArrayRow = iCurrentArrayRow + 1
					If iCurrentArrayRow > pointCount Then
						Exit For
					End If

					geoBarFrom(0, iCurrentArrayRow) = System.Math.Cos(sngAngle) * RadiusX + ctrPtX
					geoBarFrom(1, iCurrentArrayRow) = System.Math.Sin(sngAngle) * RadiusY + ctrPtY

					geoBarFrom(2, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngHubRadiusX + sngHubCtrX
					geoBarFrom(3, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngHubRadiusY + sngHubCtrY

					geoBarFrom(4, iCurrentArrayRow) = System.Math.Cos(sngAngle) * (sngHubRadiusX - g_dCurrentBarSize) + sngHubCtrX
					geoBarFrom(5, iCurrentArrayRow) = System.Math.Sin(sngAngle) * (sngHubRadiusY - g_dCurrentBarSize) + sngHubCtrY
				Next

			Case WindowTypes.wt0190, WindowTypes.wt0195 ' upper RADI pts are light side, inner line pts are on outside diameter of DLO
				ReDim geoBarFrom(5, pointCount)

				' The outer ends follow the opening entity's own angle range at radius sngX1
				' around ctrPtX/ctrPtY.
				sngStartAngle = GetEntityStartAngle(prtDLO, AngleMeasurement.amRadians)
				sngEndAngle = GetEntityEndAngle(prtDLO, AngleMeasurement.amRadians)
				sngDeltaAngle = System.Math.Abs(sngStartAngle - sngEndAngle)

				If sngStartAngle > sngEndAngle Then
					sngDiffAngle = -(sngDeltaAngle / pointCount)
				Else
					sngDiffAngle = sngDeltaAngle / pointCount
				End If

				' DRAW DLO ARC/SPOKES
				For sngAngle = sngStartAngle To sngEndAngle Step sngDiffAngle
					iCurrentArrayRow = iCurrentArrayRow + 1
					If iCurrentArrayRow > pointCount Then
						Exit For
					End If

					' FIND POINT ON DLO ALONG LINE FROM CENTER OF LIGHT TO DLO
					geoBarFrom(0, iCurrentArrayRow) = ctrPtX + System.Math.Cos(sngAngle) * sngX1
					geoBarFrom(1, iCurrentArrayRow) = ctrPtY + System.Math.Sin(sngAngle) * sngX1
				Next

				iCurrentArrayRow = 0 ' RESET ARRAY COUNTER
				' The value tested is the hub's ei_CtrPtACutOut, which is the same value already
				' held in sngHubRadius. When it matches, the hub ends ignore the hub's own angles
				' and spread across the fixed quarter from π/2 to π.
				If GetEntityInfoDouble(prtHub, EntityInfoTypes.ei_CtrPtACutOut) = 6 Then  '*QQ* - Round Spokes
					sngDiffAngle = NinetyDegreesInRadians / pointCount
					' With pointCount 4, the step is π/8 and the loop yields five angles from π/2
					' to π. The guard drops π, so the hub ends cover π/2 to 7π/8.
					For sngAngle = NinetyDegreesInRadians To System.Math.PI Step sngDiffAngle
						iCurrentArrayRow = iCurrentArrayRow + 1
						If iCurrentArrayRow > pointCount Then
							Exit For
						End If

						geoBarFrom(2, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngHubRadius + sngHubCtrX
						geoBarFrom(3, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngHubRadius + sngHubCtrY

						geoBarFrom(4, iCurrentArrayRow) = System.Math.Cos(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrX
						geoBarFrom(5, iCurrentArrayRow) = System.Math.Sin(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrY
					Next

				Else
					' REDEFINE ANGLES
					sngStartAngle = GetEntityStartAngle(prtHub, AngleMeasurement.amRadians)
					sngEndAngle = GetEntityEndAngle(prtHub, AngleMeasurement.amRadians)
					sngDeltaAngle = System.Math.Abs(sngStartAngle - sngEndAngle)

					If sngStartAngle > sngEndAngle Then
						sngDiffAngle = -(sngDeltaAngle / pointCount)
					Else
						sngDiffAngle = sngDeltaAngle / pointCount
					End If

					For sngAngle = sngStartAngle To sngEndAngle Step sngDiffAngle
						iCurrentArrayRow = iCurrentArrayRow + 1
						If iCurrentArrayRow > pointCount Then
							Exit For
						End If

						geoBarFrom(2, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngHubRadius + sngHubCtrX
						geoBarFrom(3, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngHubRadius + sngHubCtrY

						geoBarFrom(4, iCurrentArrayRow) = System.Math.Cos(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrX
						geoBarFrom(5, iCurrentArrayRow) = System.Math.Sin(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrY
					Next
				End If

			Case WindowTypes.wt0185, WindowTypes.wt0186 ' upper RADI pts are light side, inner line pts are on outside diameter of DLO
				ReDim geoBarFrom(5, pointCount)

				' This mirrors the previous case, except that the fixed quarter for the matching
				' hub value runs from 0 to π/2.
				sngStartAngle = GetEntityStartAngle(prtDLO, AngleMeasurement.amRadians)
				sngEndAngle = GetEntityEndAngle(prtDLO, AngleMeasurement.amRadians)
				sngDeltaAngle = System.Math.Abs(sngStartAngle - sngEndAngle)

				If sngStartAngle > sngEndAngle Then
					sngDiffAngle = -(sngDeltaAngle / pointCount)
				Else
					sngDiffAngle = sngDeltaAngle / pointCount
				End If

				' DRAW DLO ARC/SPOKES
				For sngAngle = sngStartAngle To sngEndAngle Step sngDiffAngle
					iCurrentArrayRow = iCurrentArrayRow + 1
					If iCurrentArrayRow > pointCount Then
						Exit For
					End If

					' FIND POINT ON DLO ALONG LINE FROM CENTER OF LIGHT TO DLO
					geoBarFrom(0, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngX1 + ctrPtX
					geoBarFrom(1, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngX1 + ctrPtY
				Next

				iCurrentArrayRow = 0
				If GetEntityInfoDouble(prtHub, EntityInfoTypes.ei_CtrPtACutOut) = 6 Then  '*QQ* - Round Spokes
					sngDiffAngle = NinetyDegreesInRadians / pointCount
					For sngAngle = 0 To NinetyDegreesInRadians Step sngDiffAngle
						iCurrentArrayRow = iCurrentArrayRow + 1
						If iCurrentArrayRow > pointCount Then
							Exit For
						End If

						geoBarFrom(2, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngHubRadius + sngHubCtrX
						geoBarFrom(3, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngHubRadius + sngHubCtrY

						geoBarFrom(4, iCurrentArrayRow) = System.Math.Cos(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrX
						geoBarFrom(5, iCurrentArrayRow) = System.Math.Sin(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrY
					Next
				Else
					' REDEFINE ANGLES
					sngStartAngle = GetEntityStartAngle(prtHub, AngleMeasurement.amRadians)
					sngEndAngle = GetEntityEndAngle(prtHub, AngleMeasurement.amRadians)
					sngDeltaAngle = System.Math.Abs(sngStartAngle - sngEndAngle)

					If sngStartAngle > sngEndAngle Then
						sngDiffAngle = -(sngDeltaAngle / pointCount)
					Else
						sngDiffAngle = sngDeltaAngle / pointCount
					End If

					For sngAngle = sngStartAngle To sngEndAngle Step sngDiffAngle
						iCurrentArrayRow = iCurrentArrayRow + 1
						If iCurrentArrayRow > pointCount Then
							Exit For
						End If

						geoBarFrom(2, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngHubRadius + sngHubCtrX
						geoBarFrom(3, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngHubRadius + sngHubCtrY

						geoBarFrom(4, iCurrentArrayRow) = System.Math.Cos(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrX
						geoBarFrom(5, iCurrentArrayRow) = System.Math.Sin(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrY
					Next
				End If

			Case WindowTypes.wt1502, WindowTypes.wt1503, WindowTypes.wt1506, WindowTypes.wt1507, WindowTypes.wt1508
				' Outer ends lie on the iGtop ellipse at fixed clockwise angles. Hub ends are
				' found on a circle of radius sngHubRadius centred on a light point built from
				' m_dLightLeft, m_dLightRight and m_dLightBottom.
				RadiusX = GetEllipseXRadius(iGtop)
				RadiusY = GetEllipseYRadius(iGtop)

				' DETERMINE LIGHT POINT
				Select Case g_WinType
					Case WindowTypes.wt1502, WindowTypes.wt1506
						sngXLight = m_dLightRight
						sngYLightBottom = m_dLightBottom
						sngDiffAngle = -(NinetyDegreesInRadians / pointCount)
						sngStartAngle = System.Math.PI
						sngEndAngle = NinetyDegreesInRadians

					Case WindowTypes.wt1503, WindowTypes.wt1507
						sngXLight = m_dLightLeft
						sngYLightBottom = m_dLightBottom
						sngDiffAngle = -(NinetyDegreesInRadians / pointCount)
						sngStartAngle = NinetyDegreesInRadians
						sngEndAngle = 0

					Case WindowTypes.wt1508
						' For this type, the light point is centred horizontally between the left
						' and right light edges. For example, left 10 and right 30 put it at X 20.
						sngXLight = (m_dLightLeft + m_dLightRight) / 2
						sngYLightBottom = m_dLightBottom
						sngDiffAngle = -(System.Math.PI / pointCount)
						sngStartAngle = System.Math.PI
						sngEndAngle = 0
				End Select

				ReDim geoBarFrom(5, pointCount)
				iCurrentArrayRow = 0

				For sngAngle = sngStartAngle To sngEndAngle Step sngDiffAngle
					iCurrentArrayRow = iCurrentArrayRow + 1
					If iCurrentArrayRow > pointCount Then
						Exit For
					End If

					geoBarFrom(0, iCurrentArrayRow) = System.Math.Cos(sngAngle) * RadiusX + ctrPtX
					geoBarFrom(1, iCurrentArrayRow) = System.Math.Sin(sngAngle) * RadiusY + ctrPtY

					' The circle around the light point is intersected with the line from the
					' outer point to the light point. When an intersection is reported, the type
					' chooses which of the two solutions becomes the hub end.
					If GetIntersectionOfArcAndLineEx(sngXLight, sngYLightBottom, sngHubRadius, geoBarFrom(0, iCurrentArrayRow), geoBarFrom(1, iCurrentArrayRow), sngXLight, sngYLightBottom, ptIntersection1X, ptIntersection1Y, ptIntersection2X, ptIntersection2Y) Then
						Select Case g_WinType
							Case WindowTypes.wt1502, WindowTypes.wt1506
								geoBarFrom(2, iCurrentArrayRow) = ptIntersection1X
								geoBarFrom(3, iCurrentArrayRow) = ptIntersection1Y
							Case WindowTypes.wt1503, WindowTypes.wt1507
								geoBarFrom(2, iCurrentArrayRow) = ptIntersection2X
								geoBarFrom(3, iCurrentArrayRow) = ptIntersection2Y
							Case WindowTypes.wt1508
								' Points at or to the right of the light centre, with a 0.05
								' tolerance, take the second solution, and those to the left take
								' the first. For example, with sngXLight 20, an outer X of 19.96
								' counts as right and 19.9 as left.
								If geoBarFrom(0, iCurrentArrayRow) >= (sngXLight - 0.05) Then
									geoBarFrom(2, iCurrentArrayRow) = ptIntersection2X
									geoBarFrom(3, iCurrentArrayRow) = ptIntersection2Y
								Else
									geoBarFrom(2, iCurrentArrayRow) = ptIntersection1X
									geoBarFrom(3, iCurrentArrayRow) = ptIntersection1Y
								End If
							Case WindowTypes.wt1504, WindowTypes.wt1505
						End Select

					Else
						' When no intersection is reported, the hub end is placed on the
						' light-point circle at the bar's own angle.
						geoBarFrom(2, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngHubRadius + sngXLight
						geoBarFrom(3, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngHubRadius + sngYLightBottom
					End If

					' The inner edge is found the same way on a circle smaller by
					' g_dCurrentBarSize, and the same solution is chosen as for the hub end.
					If GetIntersectionOfArcAndLineEx(sngXLight, sngYLightBottom, sngHubRadius - g_dCurrentBarSize, geoBarFrom(0, iCurrentArrayRow), geoBarFrom(1, iCurrentArrayRow), sngXLight, sngYLightBottom, ptIntersection1X, ptIntersection1Y, ptIntersection2X, ptIntersection2Y) Then
						Select Case g_WinType
							Case WindowTypes.wt1502, WindowTypes.wt1506
								geoBarFrom(4, iCurrentArrayRow) = ptIntersection1X
								geoBarFrom(5, iCurrentArrayRow) = ptIntersection1Y
							Case WindowTypes.wt1503, WindowTypes.wt1507
								geoBarFrom(4, iCurrentArrayRow) = ptIntersection2X
								geoBarFrom(5, iCurrentArrayRow) = ptIntersection2Y
							Case WindowTypes.wt1508
								If geoBarFrom(0, iCurrentArrayRow) >= (sngXLight - 0.05) Then
									geoBarFrom(4, iCurrentArrayRow) = ptIntersection2X
									geoBarFrom(5, iCurrentArrayRow) = ptIntersection2Y
								Else
									geoBarFrom(4, iCurrentArrayRow) = ptIntersection1X
									geoBarFrom(5, iCurrentArrayRow) = ptIntersection1Y
								End If
							Case WindowTypes.wt1504, WindowTypes.wt1505
						End Select

					Else
						geoBarFrom(4, iCurrentArrayRow) = System.Math.Cos(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngXLight
						geoBarFrom(5, iCurrentArrayRow) = System.Math.Sin(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngYLightBottom
					End If
				Next

			Case WindowTypes.wt1509, WindowTypes.wt1504, WindowTypes.wt1505

				Select Case g_WinType

					Case WindowTypes.wt1509
						' Only the light point is set here. The angle range and step are the ones
						' computed from the opening entity at the top of the method.
						sngXLight = (m_dLightLeft + m_dLightRight) / 2
						sngYLightBottom = m_dLightBottom

					Case WindowTypes.wt1504
						sngXLight = m_dLightRight
						sngYLightBottom = m_dLightBottom

					Case WindowTypes.wt1505
						sngXLight = m_dLightLeft
						sngYLightBottom = m_dLightBottom

				End Select

				ReDim geoBarFrom(5, pointCount)

				For sngAngle = sngStartAngle To sngEndAngle Step sngDiffAngle
					iCurrentArrayRow = iCurrentArrayRow + 1
					If iCurrentArrayRow > pointCount Then
						Exit For
					End If

					' FIND POINT ON DLO ALONG LINE FROM CENTER OF LIGHT TO DLO
					geoBarFrom(0, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngX1 + ctrPtX
					geoBarFrom(1, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngX1 + ctrPtY

					If GetIntersectionOfArcAndLineEx(sngXLight, sngYLightBottom, sngHubRadius, geoBarFrom(0, iCurrentArrayRow), geoBarFrom(1, iCurrentArrayRow), sngXLight, sngYLightBottom, ptIntersection1X, ptIntersection1Y, ptIntersection2X, ptIntersection2Y) Then
						If geoBarFrom(0, iCurrentArrayRow) >= (sngXLight - 0.05) Then
							geoBarFrom(2, iCurrentArrayRow) = ptIntersection2X
							geoBarFrom(3, iCurrentArrayRow) = ptIntersection2Y
						Else
							geoBarFrom(2, iCurrentArrayRow) = ptIntersection1X
							geoBarFrom(3, iCurrentArrayRow) = ptIntersection1Y
						End If
					Else 'Common for spokes to light when vertical
						' The fallback measures from the hub centre, not the light point. Without
						' a hub, that centre is the opening's centre with radius 1.
						geoBarFrom(2, iCurrentArrayRow) = System.Math.Cos(sngAngle) * sngHubRadius + sngHubCtrX
						geoBarFrom(3, iCurrentArrayRow) = System.Math.Sin(sngAngle) * sngHubRadius + sngHubCtrY
					End If

					If GetIntersectionOfArcAndLineEx(sngXLight, sngYLightBottom, sngHubRadius - g_dCurrentBarSize, geoBarFrom(0, iCurrentArrayRow), geoBarFrom(1, iCurrentArrayRow), sngXLight, sngYLightBottom, ptIntersection1X, ptIntersection1Y, ptIntersection2X, ptIntersection2Y) Then
						If geoBarFrom(0, iCurrentArrayRow) >= (sngXLight - 0.05) Then
							geoBarFrom(4, iCurrentArrayRow) = ptIntersection2X
							geoBarFrom(5, iCurrentArrayRow) = ptIntersection2Y
						Else
							geoBarFrom(4, iCurrentArrayRow) = ptIntersection1X
							geoBarFrom(5, iCurrentArrayRow) = ptIntersection1Y
						End If

					Else
						geoBarFrom(4, iCurrentArrayRow) = System.Math.Cos(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrX
						geoBarFrom(5, iCurrentArrayRow) = System.Math.Sin(sngAngle) * (sngHubRadius - g_dCurrentBarSize) + sngHubCtrY
					End If
				Next

			' Window types not listed produce no bars, and the empty two-row array declared at the
			' top is returned.
			Case Else

		End Select

		GetSpokes = geoBarFrom

		Exit Function

ErrorHandler:
		' If ErrMustStop returns True, Resume re-runs the statement that failed. Otherwise,
		' ErrorIn is called with this method's name and the function ends without a result.
		If ErrMustStop() Then Resume
		ErrorIn("clsBus_BarRules.GetSpokes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Function
End Class
