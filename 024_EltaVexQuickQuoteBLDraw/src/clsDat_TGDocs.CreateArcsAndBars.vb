' Adds bar geometry to the shared drawing in g_oDXFReader and answers questions about it:
' four-corner solids, arcs, circles and ellipses. Each Create* method builds an entity and returns
' -1 if the entity is Nothing or its center is NaN or infinite. Otherwise it sets the colour and
' puts the entity on a layer, adds it to the entity list, gives it a handle, and returns its
' position in that list. g_bUpdate tells callers the drawing changed. CreateBarsHVA and
' SaveBarPartnership also keep entity references in per-kind member lists, keyed by bar type or
' curve type. BarExists scans the same layer for such bars, and every method sends runtime errors
' to ErrMustStop and ErrorIn.
Option Strict Off
Option Explicit On

Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model.Tables
Imports WW.Math
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31

Partial Friend Class clsDat_TGDocs
	Inherits System.Collections.ObjectModel.KeyedCollection(Of String, clsDat_TGDoc)

	''' <summary>
	''' Returns True once any entity on BARLAYER is red or blue and has type SOLID, ARC, CIRCLE or
	''' ELLIPSE. Nothing sets it back to False after that, so later entities cannot clear a match.
	''' </summary>
	Function BarExists() As Boolean
		On Error GoTo ERROR_HANDLER

		Dim bar_color As EntityColor
		Dim bar_handle As ULong
		Dim i As Integer = 0
		Dim layer_name As String
		Dim sEntityType As String = String.Empty

		layer_name = String.Empty

		' Transom and right-sidelight windows exit before scanning, so the function returns its
		' default False without setting anything.
		If (g_WinType = WindowTypes.WET_Transom) Or (g_WinType = WindowTypes.WET_SidelightRight) Then
			On Error GoTo 0
			Exit Function
		End If

		' An empty entity list gives False.
		If g_oDXFReader.Entities.Count <= 0 Then
			BarExists = False
			On Error GoTo 0
			Exit Function
		End If

		For i = 0 To g_oDXFReader.Entities.Count - 1
			With g_oDXFReader.Entities(i)
				sEntityType = .EntityType
				bar_color = .Color
				' An entity with no layer gets an empty layer name, so it can never match
				' BARLAYER.
				If Not .Layer Is Nothing Then layer_name = .Layer.Name Else layer_name = String.Empty
				bar_handle = .Handle
			End With

			If layer_name = "BARLAYER" Then
				If (bar_color = EntityColors.Red) Or (bar_color = EntityColors.Blue) Then
					If sEntityType = "SOLID" Then
						BarExists = True
						' The label sits just before Next, so this jump skips the remaining type
						' tests for this entity and goes on to the next one; the loop still visits
						' every entity.
						GoTo TrapLoopEnd
					End If
				End If

				If (bar_color = EntityColors.Red) Or (bar_color = EntityColors.Blue) Then
					If sEntityType = "ARC" Then
						BarExists = True
						GoTo TrapLoopEnd
					End If
				End If

				If (bar_color = EntityColors.Red) Or (bar_color = EntityColors.Blue) Then
					If sEntityType = "CIRCLE" Then
						BarExists = True
						GoTo TrapLoopEnd
					End If
				End If

				' The ELLIPSE test has no jump, but it falls through to the same label with the
				' same effect.
				If (bar_color = EntityColors.Red) Or (bar_color = EntityColors.Blue) Then
					If sEntityType = "ELLIPSE" Then
						BarExists = True
					End If
				End If
			End If
TrapLoopEnd:
		Next

		On Error GoTo 0
		Exit Function

ERROR_HANDLER:
		' When ErrMustStop returns True, Resume runs the failing statement again; otherwise the
		' error is passed to ErrorIn under this procedure's name.
		If ErrMustStop() Then Resume
		ErrorIn("clsDat_TGDocs.BarExists", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	Public ReadOnly Property BarSelected() As Boolean
		Get
			' Returns the stored flag as it is, with no recomputation.
			BarSelected = m_bBarSelected
		End Get
	End Property

	Public ReadOnly Property BarsSelectedArray() As Integer()
		Get
			'---------------------------------------------------------------------------------------------
			' Procedure 	: Property Get BarsSelectedArray
			' DateTime  	: 6/26/2003 - 4:59:07 AM
			'---------------------------------------------------------------------------------------------
			On Error GoTo ERROR_HANDLER

			' Calls LoadSelectedBars on every read, so each access builds the array afresh rather
			' than returning a cached copy.
			BarsSelectedArray = LoadSelectedBars()
			On Error GoTo 0
			Exit Property

ERROR_HANDLER:
			If ErrMustStop() Then Resume
			ErrorIn("clsDat_TGDocs.BarsSelectedArray", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
		End Get
	End Property

	Public ReadOnly Property CircleDLOArray() As Integer()
		Get
			'---------------------------------------------------------------------------------------------
			' Procedure : Property Get CircleDLOArray
			' DateTime  : 6/26/2003 - 4:59:15 AM
			'---------------------------------------------------------------------------------------------
			If m_bCurrentSetFlg Then
				CircleDLOArray = m_vaCircleDLO
			Else
				CircleDLOArray = Nothing
			End If
		End Get
	End Property


	''' <summary>
	''' Builds an arc through two end points with the given radius, always passing False for the
	''' upper-center choice. It returns the new entity's index, or -1.
	''' </summary>
	Function CreateArcFrom2PointsAndRadius(startX As Double, startY As Double, _
	 endX As Double, endY As Double, radius As Double) As Integer
		On Error GoTo ERROR_HANDLER

		Dim dxfOArc As DxfArc
		Dim lIndex As Integer

		dxfOArc = ArcFrom2PointsAndRadius(startX, startY, endX, endY, radius, False)
		If dxfOArc Is Nothing Then
			CreateArcFrom2PointsAndRadius = -1
			On Error GoTo 0
			Exit Function
		End If

		' A NaN center returns -1 before anything is added, and g_bUpdate is left as it was.
		If (Double.IsNaN(dxfOArc.Center.X)) OrElse (Double.IsNaN(dxfOArc.Center.Y)) Then
			CreateArcFrom2PointsAndRadius = -1
			On Error GoTo 0
			Exit Function
		End If

		' An infinite center also ends in -1, through the Else branch, again without adding the
		' arc.
		If (Not Double.IsInfinity(dxfOArc.Center.X)) AndAlso (Not Double.IsInfinity(dxfOArc.Center.Y)) Then
			With dxfOArc
				.Color = EntityColors.Blue
				.Layer = g_oDXFReader.Layers("BARLAYER")
			End With

			' The arc is added before SetHandle so that it is already in the drawing when it gets
			' its handle; IndexOf then finds the position Add gave it.
			g_oDXFReader.Entities.Add(dxfOArc)
			g_oDXFReader.SetHandle(dxfOArc)

			lIndex = g_oDXFReader.Entities.IndexOf(dxfOArc)

			' An entity that was not found is reported as -1 and clears g_bUpdate.
			If lIndex >= 0 Then
				g_bUpdate = True
				CreateArcFrom2PointsAndRadius = lIndex
			Else
				g_bUpdate = False
				CreateArcFrom2PointsAndRadius = -1
			End If
		Else
			CreateArcFrom2PointsAndRadius = -1
		End If

		On Error GoTo 0
		Exit Function

ERROR_HANDLER:
		If ErrMustStop() Then Resume
		ErrorIn("clsDat_TGDocs.CreateArc(startX,startY,endX,endY,radius)", _
			New Object() {startX, startY, endX, endY, radius}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	''' <summary>
	''' Builds an arc from its two end points and a given center point. The last argument to
	''' ArcFrom2PointsAndCP is passed as Double.MinValue. The checks and return value are the same
	''' as in CreateArcFrom2PointsAndRadius.
	''' </summary>
	Function CreateArcFrom2PointsAndCP(startX As Double, startY As Double, _
	 endX As Double, endY As Double, centerX As Double, centerY As Double) As Integer
		On Error GoTo ERROR_HANDLER

		Dim TmpArc As DxfArc
		Dim lIndex As Integer

		TmpArc = ArcFrom2PointsAndCP(startX, startY, endX, endY, centerX, centerY, Double.MinValue)
		If TmpArc Is Nothing Then
			CreateArcFrom2PointsAndCP = -1
			On Error GoTo 0
			Exit Function
		End If

		If (Double.IsNaN(TmpArc.Center.X)) OrElse (Double.IsNaN(TmpArc.Center.Y)) Then
			CreateArcFrom2PointsAndCP = -1
			On Error GoTo 0
			Exit Function
		End If

		If (Not Double.IsInfinity(TmpArc.Center.X)) AndAlso (Not Double.IsInfinity(TmpArc.Center.Y)) Then
			With TmpArc
				.Color = EntityColors.Blue
				.Layer = g_oDXFReader.Layers("BARLAYER")
			End With

			g_oDXFReader.Entities.Add(TmpArc)
			g_oDXFReader.SetHandle(TmpArc)

			lIndex = g_oDXFReader.Entities.IndexOf(TmpArc)

			If lIndex >= 0 Then
				g_bUpdate = True
				CreateArcFrom2PointsAndCP = lIndex
			Else
				g_bUpdate = False
				CreateArcFrom2PointsAndCP = -1
			End If
		Else
			CreateArcFrom2PointsAndCP = -1
		End If

		On Error GoTo 0
		Exit Function

ERROR_HANDLER:
		If ErrMustStop() Then Resume
		ErrorIn("clsDat_TGDocs.CreateArc(startX,startY,endX,endY,centerX,centerY)", _
			New Object() {startX, startY, endX, endY, centerX, centerY}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	Function CreateArcFrom3Points(startX As Double, startY As Double, _
	 endX As Double, endY As Double, centerX As Double, centerY As Double) As Integer
		On Error GoTo ERROR_HANDLER

		Dim TmpArc As DxfArc
		Dim lIndex As Integer

		' The helper takes the points in the order start, centerX/centerY, end, so the pair named
		' center is passed as the middle point of the three.
		TmpArc = ArcFrom3Points(startX, startY, centerX, centerY, endX, endY)
		If TmpArc Is Nothing Then
			CreateArcFrom3Points = -1
			On Error GoTo 0
			Exit Function
		End If

		If (Double.IsNaN(TmpArc.Center.X)) OrElse (Double.IsNaN(TmpArc.Center.Y)) Then
			CreateArcFrom3Points = -1
			On Error GoTo 0
			Exit Function
		End If

		If (Not Double.IsInfinity(TmpArc.Center.X)) AndAlso (Not Double.IsInfinity(TmpArc.Center.Y)) Then
			With TmpArc
				.Color = EntityColors.Blue
				.Layer = g_oDXFReader.Layers("BARLAYER")
			End With

			g_oDXFReader.Entities.Add(TmpArc)
			g_oDXFReader.SetHandle(TmpArc)

			lIndex = g_oDXFReader.Entities.IndexOf(TmpArc)

			If lIndex >= 0 Then
				g_bUpdate = True
				CreateArcFrom3Points = lIndex
			Else
				g_bUpdate = False
				CreateArcFrom3Points = -1
			End If
		Else
			CreateArcFrom3Points = -1
		End If

		On Error GoTo 0
		Exit Function

ERROR_HANDLER:
		If ErrMustStop() Then Resume
		ErrorIn("clsDat_TGDocs.CreateArcFrom3Points(startX,startY,endX,endY,centerX,centerY)", _
			New Object() {startX, startY, endX, endY, centerX, centerY}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	''' <summary>
	''' When flagType is False, the arc comes from the two end points and arcRadius, and useUpperCp
	''' picks between the two possible centers. When flagType is True, sPx/sPy are the center, and
	''' ePx/ePy go to the DxfArc constructor as its two angle arguments after SwapAngles is applied
	''' to them.
	''' </summary>
	Function CreateArc(sPx As Double, sPy As Double, ePx As Double, ePy As Double, _
	 arcRadius As Double, flagType As Boolean, Optional createHandle As Boolean = True, Optional useUpperCp As Boolean = False) As Integer
		'---------------------------------------------------------------------------------------------
		' Procedure : CreateArc
		' DateTime  : 6/26/2003 - 4:59:59 AM
		'---------------------------------------------------------------------------------------------
		On Error GoTo ERROR_HANDLER

		Dim tmpArc As DxfArc
		Dim lIndex As Integer

		If flagType = False Then
			tmpArc = ArcFrom2PointsAndRadius(sPx, sPy, ePx, ePy, arcRadius, useUpperCp)
		Else
			SwapAngles(ePx, ePy)
			' The center is placed at z = 0 because the whole drawing is flat.
			Dim cp As Point3D = New Point3D(sPx, sPy, 0.0#)
			tmpArc = New DxfArc(cp, arcRadius, ePx, ePy)
		End If

		If tmpArc Is Nothing Then
			CreateArc = -1
			On Error GoTo 0
			Exit Function
		End If

		' Both branches lead into the same NaN and infinity checks, so either way of building the
		' arc can still end in -1.
		If (Double.IsNaN(tmpArc.Center.X)) OrElse (Double.IsNaN(tmpArc.Center.Y)) Then
			CreateArc = -1
			On Error GoTo 0
			Exit Function
		End If

		If (Not Double.IsInfinity(tmpArc.Center.X)) AndAlso (Not Double.IsInfinity(tmpArc.Center.Y)) Then
			With tmpArc
				.Color = EntityColors.Blue
				.Layer = g_oDXFReader.Layers("BARLAYER")
			End With

			g_oDXFReader.Entities.Add(tmpArc)
			g_oDXFReader.SetHandle(tmpArc)

			lIndex = g_oDXFReader.Entities.IndexOf(tmpArc)

			If lIndex >= 0 Then
				g_bUpdate = True
				CreateArc = lIndex
			Else
				g_bUpdate = False
				CreateArc = -1
			End If
		Else
			CreateArc = -1
		End If

		On Error GoTo 0
		Exit Function

ERROR_HANDLER:
		If ErrMustStop() Then Resume
		ErrorIn("clsDat_TGDocs.CreateArc(dSPx,dSPy,dEPx,dEPy,dArcRadius,bFlagType,bCreateHandle,bUseUpperCP)", _
			New Object() {sPx, sPy, ePx, ePy, arcRadius, flagType, createHandle, useUpperCp}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	''' Entry point called from frames to create each of the bar solids one at a time.
	Function CreateBarsHVA(ByVal dP1x As Double, ByVal dP1y As Double, ByVal dP2x As Double, ByVal dP2y As Double, _
	 ByVal dP3x As Double, ByVal dP3y As Double, ByVal dP4x As Double, ByVal dP4y As Double, _
	 Optional ByVal eBarType As BarWorkTypes = BarWorkTypes.bwNone) As Integer

		' This overload always draws on BARLAYER. With the default bwNone type, the solid is drawn
		' but is not added to any of the per-kind lists.
		On Error GoTo ERROR_HANDLER

		' kick of the job....
		Return CreateBarsHVA(dP1x, dP1y, dP2x, dP2y, dP3x, dP3y, dP4x, dP4y, eBarType, "BARLAYER")

ERROR_HANDLER:
		If ErrMustStop() Then Resume
		ErrorIn("clsDat_TGDocs.CreateBarsHVA(dP1x,dP1y,dP2x,dP2y,dP3x,dP3y,dP4x,dP4y,eBarType)", _
			New Object() {dP1x, dP1y, dP2x, dP2y, dP3x, dP3y, dP4x, dP4y, eBarType}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	Function CreateBarsHVA(ByVal dP1x As Double, ByVal dP1y As Double, ByVal dP2x As Double, ByVal dP2y As Double, _
	 ByVal dP3x As Double, ByVal dP3y As Double, ByVal dP4x As Double, ByVal dP4y As Double, _
	 ByVal eBarType As BarWorkTypes, ByVal layerName As String) As Integer

		On Error GoTo ERROR_HANDLER

		Dim barColor As EntityColor
		' The colour comes from the global g_BarWork, not from eBarType. Only BWT_OverlayVarBlue
		' gives blue; every other setting, including any not listed, gives red.
		If (g_BarWork = BarWorkTypes.BWT_OverlayVarRed) Then
			' Red hva (no argon)
			barColor = EntityColors.Red
		ElseIf g_BarWork = BarWorkTypes.BWT_OverlaySashCustomerRed Then
			barColor = EntityColors.Red
		ElseIf g_BarWork = BarWorkTypes.BWT_OverlayVarBlue Then
			' Blue colored hva (argon)
			barColor = EntityColors.Blue
		Else
			barColor = EntityColors.Red
		End If

		' hook a flag to indicate something has changed
		g_bUpdate = True

		Dim nEntityIndex As Integer = ConstructSolid(dP1x, dP1y, dP2x, dP2y, dP3x, dP3y, dP4x, dP4y, barColor, layerName)
		' The entity is fetched by the index ConstructSolid returned, and that reference, not the
		' index, is stored in the list.
		Dim dxfSolid As DxfEntity = g_oDXFReader.Entities(nEntityIndex)

		' Types not named here are drawn and their index is returned, but they are kept in no
		' list.
		Select Case eBarType
			Case BarWorkTypes.BWT_Full_Hor_Bar
				m_horzFullBarIndexes.Add(dxfSolid)
			Case BarWorkTypes.BWT_Seg_Hor_Bar
				m_horzSegBarIndexes.Add(dxfSolid)
			Case BarWorkTypes.BWT_Full_Vert_Bar
				m_vertFullBarIndexes.Add(dxfSolid)
			Case BarWorkTypes.BWT_Seg_Vert_Bar
				m_vertSegBarIndexes.Add(dxfSolid)
			Case BarWorkTypes.BWT_Full_Offset_Bar
				m_offsetFullBarIndexes.Add(dxfSolid)
			Case BarWorkTypes.BWT_Seg_Offset_Bar
				m_offsetSegBarIndexes.Add(dxfSolid)
		End Select

		Return nEntityIndex

ERROR_HANDLER:
		If ErrMustStop() Then Resume
		ErrorIn("clsDat_TGDocs.CreateBarsHVA(dP1x,dP1y,dP2x,dP2y,dP3x,dP3y,dP4x,dP4y,eBarType,layerName)", _
			New Object() {dP1x, dP1y, dP2x, dP2y, dP3x, dP3y, dP4x, dP4y, eBarType, layerName}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function


	''' <summary>
	''' Creates a full circle from a 2D center and a radius, blue on BARLAYER. It returns its index,
	''' or -1 through the same checks as the arc methods.
	''' </summary>
	Function CreateCircle(cPx As Double, cPy As Double, radius As Double, flag As Boolean) As Integer
		'---------------------------------------------------------------------------------------------
		' Procedure : CreateCircle
		' DateTime  : 6/26/2003 - 4:59:33 AM
		'---------------------------------------------------------------------------------------------
		On Error GoTo ERROR_HANDLER

		' The -1 is preset so that any path that leaves without assigning a result still reports
		' failure.
		CreateCircle = -1

		Dim lIndex As Integer
		Dim tmpCircle As DxfCircle

		Dim tmpPoint As Point2D = New Point2D(cPx, cPy)
		tmpCircle = New DxfCircle(tmpPoint, radius)

		If tmpCircle Is Nothing Then
			CreateCircle = -1
			On Error GoTo 0
			Exit Function
		End If

		If (Double.IsNaN(tmpCircle.Center.X)) OrElse (Double.IsNaN(tmpCircle.Center.Y)) Then
			CreateCircle = -1
			On Error GoTo 0
			Exit Function
		End If

		If (Not Double.IsInfinity(tmpCircle.Center.X)) AndAlso (Not Double.IsInfinity(tmpCircle.Center.Y)) Then
			With tmpCircle
				.Layer = g_oDXFReader.Layers("BARLAYER")
				.Color = EntityColors.Blue
			End With

			g_oDXFReader.Entities.Add(tmpCircle)
			g_oDXFReader.SetHandle(tmpCircle)

			lIndex = g_oDXFReader.Entities.IndexOf(tmpCircle)

			If lIndex >= 0 Then
				g_bUpdate = True
				CreateCircle = lIndex
			Else
				g_bUpdate = False
				CreateCircle = -1
			End If
		Else
			CreateCircle = -1
		End If

		On Error GoTo 0
		Exit Function

ERROR_HANDLER:
		If ErrMustStop() Then Resume
		ErrorIn("clsDat_TGDocs.CreateCircle(dCPx,dCPy,dRadius,bFlag)", _
			New Object() {cPx, cPy, radius, flag}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function


	''' <summary>
	''' Takes entity indexes, such as those returned by the Create* methods. A -1 from any of them
	''' makes the pairing a silent no-op.
	''' </summary>
	Public Sub SaveBarPartnership(ByVal entity1 As Integer, ByVal entity2 As Integer)
		If (entity1 = -1) OrElse (entity2 = -1) Then
			' Errors already encountered if the entity passed in is an invalid index
			Return
		Else
			SaveBarPartnership(g_oDXFReader.Entities(entity1), g_oDXFReader.Entities(entity2))
		End If
	End Sub

	''' <summary>
	''' Records that two curved entities belong together as a bar pair. It does so only when both
	''' are ARC, ELLIPSE or CIRCLE, with case ignored, and only once for each pair.
	''' </summary>
	Private Sub SaveBarPartnership(ByVal entity1 As DxfEntity, ByVal entity2 As DxfEntity)
		' We're only dealing with Arcs (arcs, ellipses, complete circles)

		On Error GoTo ERROR_HANDLER

		If Not (String.Equals(entity1.EntityType, "ARC", StringComparison.OrdinalIgnoreCase) _
		 OrElse String.Equals(entity1.EntityType, "ELLIPSE", StringComparison.OrdinalIgnoreCase) _
		 OrElse String.Equals(entity1.EntityType, "CIRCLE", StringComparison.OrdinalIgnoreCase)) Then Exit Sub

		If Not (String.Equals(entity2.EntityType, "ARC", StringComparison.OrdinalIgnoreCase) _
		 OrElse String.Equals(entity2.EntityType, "ELLIPSE", StringComparison.OrdinalIgnoreCase) _
		 OrElse String.Equals(entity2.EntityType, "CIRCLE", StringComparison.OrdinalIgnoreCase)) Then Exit Sub

		Dim savedPartnership As Boolean
		savedPartnership = False

		Dim ctr As Integer

		' The duplicate check compares references with Is and accepts either order. So (A,B) and
		' (B,A) count as the same pair, while a different entity with the same geometry does not.
		For ctr = 0 To (m_nPartnerArray.Length - 1)
			If (m_nPartnerArray(ctr).Entity1 Is entity1) AndAlso (m_nPartnerArray(ctr).Entity2 Is entity2) Then
				savedPartnership = True
			ElseIf (m_nPartnerArray(ctr).Entity2 Is entity1) AndAlso (m_nPartnerArray(ctr).Entity1 Is entity2) Then
				savedPartnership = True
			End If
		Next ctr

		If Not savedPartnership Then
			' partnership not yet saved (new pair)
			ReDim Preserve m_nPartnerArray(m_lArcCount)
			m_nPartnerArray(m_lArcCount).Entity1 = entity1
			m_nPartnerArray(m_lArcCount).Entity2 = entity2
			m_lArcCount += 1

			' The list is chosen by entity1's type alone. entity2 goes into the same list even if
			' its own type is different.
			Select Case entity1.EntityType
				Case "ARC"
					m_arcBarIndexes.Add(entity1)
					m_arcBarIndexes.Add(entity2)
				Case "ELLIPSE"
					m_ellipseBarIndexes.Add(entity1)
					m_ellipseBarIndexes.Add(entity2)
				Case "CIRCLE"
					m_circleBarIndexes.Add(entity1)
					m_circleBarIndexes.Add(entity2)
			End Select

		End If
		Exit Sub

ERROR_HANDLER:
		If ErrMustStop() Then Resume
		ErrorIn("clsDat_TGDocs.SaveBarPartnership(entity1,entity2)", _
			New Object() {entity1, entity2}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub


	''' <summary>
	''' The default angles, 0 to 2π radians, give a closed ellipse; narrower angles give an
	''' elliptical arc.
	''' </summary>
	Function CreateEllipse(ByVal cPx As Double, ByVal cPy As Double, ByVal xRad As Double, _
	 ByVal yRad As Double, Optional ByVal startAngle As Double = 0.0#, Optional ByVal endAngle As Double = 6.283185307179586) As Integer
		'---------------------------------------------------------------------------------------------
		' Procedure 	: CreateEllipse
		' DateTime  	: 7/7/2003 - 3:46:05 AM
		'---------------------------------------------------------------------------------------------
		On Error GoTo ERROR_HANDLER

		Dim left As Double = 0.0#
		Dim right As Double = 0.0#
		Dim dRatio As Double
		Dim lIndex As Integer
		Dim tmpEllipse As DxfEllipse

		dRatio = 0.0#

		' The axis vector holds the larger radius along its own direction, and the ratio is
		' smaller divided by larger. For example, xRad 4 and yRad 2 give (4,0,0) with ratio 0.5,
		' while xRad 2 and yRad 5 give (0,5,0) with ratio 0.4.
		If xRad > yRad Then
			left = xRad
			dRatio = yRad / xRad
		Else
			' Equal radii take this branch, which gives a vector along Y and a ratio of 1. If both
			' radii are zero, the ratio is 0/0, which is NaN.
			right = yRad
			dRatio = xRad / yRad
		End If

		Dim cp As Point3D = New Point3D(cPx, cPy, 0.0#)
		Dim minorAxis As Vector3D = New Vector3D(left, right, 0.0#)
		Dim normal As Vector3D = New Vector3D(0.0#, 0.0#, 1.0#)
		tmpEllipse = New DxfEllipse(cp, minorAxis, dRatio, normal, startAngle, endAngle)

		If tmpEllipse Is Nothing Then
			CreateEllipse = -1
			On Error GoTo 0
			Exit Function
		End If

		If (Double.IsNaN(tmpEllipse.Center.X)) OrElse (Double.IsNaN(tmpEllipse.Center.Y)) Then
			CreateEllipse = -1
			On Error GoTo 0
			Exit Function
		End If

		If (Not Double.IsInfinity(tmpEllipse.Center.X)) AndAlso (Not Double.IsInfinity(tmpEllipse.Center.Y)) Then
			With tmpEllipse
				.Layer = g_oDXFReader.Layers("BARLAYER")
				' Only the ellipse sets a line type; the other Create* methods leave theirs as it
				' is.
				.LineType = g_oDXFReader.LineTypes("Continuous")
				.Color = EntityColors.Blue
			End With

			g_oDXFReader.Entities.Add(tmpEllipse)
			g_oDXFReader.SetHandle(tmpEllipse)

			lIndex = g_oDXFReader.Entities.IndexOf(tmpEllipse)

			If lIndex >= 0 Then
				g_bUpdate = True
				CreateEllipse = lIndex
			Else
				g_bUpdate = False
				CreateEllipse = -1
			End If
		Else
			CreateEllipse = -1
		End If

		On Error GoTo 0
		Exit Function

ERROR_HANDLER:
		If ErrMustStop() Then Resume
		ErrorIn("clsDat_TGDocs.CreateEllipse(dCPx,dCPy,xRad,yRad,dSA,dEA)", _
			New Object() {cPx, cPy, xRad, yRad, startAngle, endAngle}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	''' <summary>
	''' Forwards to the two-argument overload with EntityColor.None as the colour.
	''' </summary>
	Private Sub RemoveBarIndexes(ByVal lst As List(Of DxfEntity))
		On Error GoTo ERROR_HANDLER
		RemoveBarIndexes(lst, EntityColor.None)
		Exit Sub

ERROR_HANDLER:
		If ErrMustStop() Then Resume
		ErrorIn("clsDat_TGDocs.RemoveBarIndexes(lst)", lst, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

End Class
