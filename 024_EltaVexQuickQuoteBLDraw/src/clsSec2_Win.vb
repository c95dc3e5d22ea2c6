' Resizes a window drawing in the shared DXF reader made of an outer horizontal line, an outer
' vertical line and an outer arc. DXF_Anc_Ref finds those entities and builds four anchors mapping
' old points to new ones. It also records the arc's old and new centre and radius in
' m_vaOuterArcInfo. Resize then passes the anchors, two anchor index lists and that arc record to
' ResizeAll, so DXF_Anc_Ref must run first because it recreates the list ResizeAll reads.
Imports WW.Math
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Friend Class clsSec2_Win
	Inherits clsBase_Window

	Const MOD_NAME As String = "[clsSec2_Win."

	Private m_vaOuterArcInfo As List(Of OuterArcInfo)

	Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)

		'default dimension C
		If DimC = 0 Then
			' With no DimC given, DimC is computed as DimB - DimA / 2 before both go through
			' SwapValueM. DimA 40 and DimB 50 give 30.
			DimC = DimB - (DimA / 2)
			SwapValueM(DimB, DimC)
		ElseIf DimC = DimB Then
			' A DimC equal to DimB is cut to 80 percent, so 50 becomes 40.
			DimC = DimB * 0.8
		End If

		Dim wAnchor(3) As Anchor
		Dim iCoordIndexes() As Integer
		Dim iEntryCoordIndexes() As Integer

		' Anchor index lists for ResizeAll; the second has anchor 3 where the first has anchor 2.
		iCoordIndexes = {0, 2, 1}
		iEntryCoordIndexes = {0, 3, 1}

		Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)

		ResizeAll(wAnchor, iCoordIndexes, iEntryCoordIndexes, m_vaOuterArcInfo, True)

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

	Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, wAnchor() As Anchor)

		On Error GoTo ProcError

		m_vaOuterArcInfo = New List(Of OuterArcInfo)

		Dim lC As Double, lE As Double, lF As Double, lN As Double
		Dim lG As Double, lY As Double
		Dim oOuterVertLine As DxfLine, oOuterHorzLine As DxfLine
		Dim oOuterArc As DxfArc = Nothing
		Dim iOuterArcIndex As Integer
		Dim tArcInfo As OuterArcInfo

		'Get the anchor's coordinate locations & Update DXF file LWA's

		oOuterVertLine = Nothing
		oOuterHorzLine = Nothing

		Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, oOuterVertLine, 0.05, True, True)
		Call FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, oOuterHorzLine, 0.05, True, True)
		Call FindOutsideArc(oOuterHorzLine.Start.X, oOuterHorzLine.End.X, oOuterArc, 0.05, iOuterArcIndex, -99999999.99999, 99999999.99999, True, True)

		With wAnchor(0)
			.RefX = oOuterHorzLine.Start.X
			.RefY = oOuterVertLine.Start.Y
			.NewRefX = 0
			.NewRefY = 0
		End With

		With wAnchor(1)
			.RefX = oOuterHorzLine.End.X
			' Anchor 1's old Y is the value ArcHighPoint gives for the arc's entity index, and it
			' maps to (DimA, DimC).
			.RefY = ArcHighPoint(iOuterArcIndex)
			.NewRefX = DimA
			.NewRefY = DimC
		End With

		With wAnchor(2)
			' Anchor 2 is the midpoint of the old base and maps to (DimA / 2, 0).
			.RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.5)
			.RefY = wAnchor(0).RefY
			.NewRefX = DimA * 0.5
			.NewRefY = 0
		End With

		With wAnchor(3)
			.RefX = wAnchor(0).RefX
			.RefY = oOuterVertLine.End.Y
			.NewRefX = 0
			.NewRefY = DimB
		End With

		tArcInfo = New OuterArcInfo
		With tArcInfo
			.CenterX = CType(oOuterArc, DxfCircle).Center.X
			.CenterY = CType(oOuterArc, DxfCircle).Center.Y
			.NewCenterX = 0
			.NewCenterY = 0
			.EntityIndex = iOuterArcIndex
			.NewRadius = 0
			.OldRadius = CType(oOuterArc, DxfCircle).Radius
		End With

		' The points passed to ArcFrom3Points are (DimA, DimB), (DimA / 2, DimC) and (0, DimB).
		' For DimA 40, DimB 30 and DimC 40 these lie on a circle centred at (20, 15) with radius
		' 25.
		lG = 0
		lY = DimB
		lE = DimA * 0.5
		lF = DimC
		lC = DimA
		lN = DimB

		'Get new mid height
		Using _arc As DxfArc = ArcFrom3Points(lC, lN, lE, lF, lG, lY)
			' Radius and centre are copied out before Using disposes the temporary arc.
			tArcInfo.NewRadius = _arc.Radius
			tArcInfo.NewCenterX = _arc.Center.X
			tArcInfo.NewCenterY = _arc.Center.Y
		End Using

		' The list is recreated at the start of this method, so after this line it holds just this
		' one record.
		m_vaOuterArcInfo.Add(tArcInfo)

		Exit Sub

ProcError:

		Dim sModule As String

		If Err.Source = "BLDraw" Then sModule = "[clsSec2_Win.DXF_Anc_Ref]" Else sModule = Err.Source

		Err.Raise(Err.Number, sModule, Err.Description)

	End Sub

End Class
