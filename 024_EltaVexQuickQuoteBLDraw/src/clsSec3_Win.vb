' Resizes a window drawing in the shared DXF reader made of an outer horizontal line, an outer
' vertical line and an outer arc, using six anchors. Resize fills in defaults for DimC, DimD and
' DimE. DXF_Anc_Ref then builds anchors for the old corners, two points at thirds of the base, and
' the side's top and midpoint. It also records the arc's old and new geometry in m_vaOuterArcInfo,
' which ResizeAll then reads. Errors in either method go to ErrMustStop and ErrorIn along with the
' method's argument values.
Imports WW.Math
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports EltaVex.QuickQuote.HuntERR31
Friend Class clsSec3_Win
	Inherits clsBase_Window

	Const MOD_NAME As String = "[clsSec3_Win."

	Private m_vaOuterArcInfo As List(Of OuterArcInfo)

	Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)

		On Error GoTo ProcError

		'default dimension C
		If DimC = 0 Then
			' With no DimC given, DimC is computed as DimB - DimA / 2 before SwapValueM. DimA 40
			' and DimB 50 give 30, and a DimC equal to DimB becomes 80 percent of it.
			DimC = DimB - (DimA / 2)
			SwapValueM(DimB, DimC)
		ElseIf DimC = DimB Then
			DimC = DimB * 0.8
		End If

		' DimD defaults to a third of the width, so DimA 90 gives 30. DimE defaults to half of
		' DimB as it stands after the DimC step.
		If DimD = 0 Then DimD = DimA / 3
		If DimE = 0 Then DimE = DimB / 2

		Dim wAnchor(5) As Anchor
		Dim iCoordIndexes() As Integer
		Dim iEntryCoordIndexes() As Integer

		' Anchor index lists for ResizeAll. The base anchors 2 and 3 sit between 0 and 1 in the
		' first list, and the side anchors 5 and 4 sit between them in the second.
		iCoordIndexes = {0, 2, 3, 1}
		iEntryCoordIndexes = {0, 5, 4, 1}

		Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, wAnchor)

		ResizeAll(wAnchor, iCoordIndexes, iEntryCoordIndexes, m_vaOuterArcInfo, True)

		Exit Sub

ProcError:

		' When ErrMustStop returns True, Resume retries the failing statement. Otherwise ErrorIn
		' receives this method's signature and its argument values.
		If ErrMustStop() Then Resume

		Dim sModule As String

		sModule = "clsSec3_Win.Resize(llcX,llcY,urcX,urcY,DimA,DimB,DimC,DimD,DimE,DimF,DimV)"

		Call ErrorIn(sModule, New Object() {llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, DimF, DimV}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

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

	Private Sub DXF_Anc_Ref(llcX As Double,
							llcY As Double,
							urcX As Double,
							urcY As Double,
							DimA As Double,
							DimB As Double,
							DimC As Double,
							DimD As Double,
							DimE As Double,
							wAnchor() As Anchor)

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
			.RefY = ArcHighPoint(iOuterArcIndex)
			.NewRefX = DimA
			.NewRefY = DimC
		End With

		With wAnchor(2)
			' Anchors 2 and 3 sit at one third and two thirds of the old base and map to DimD and
			' DimA - DimD. DimA 90 and DimD 30 give 30 and 60.
			.RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.333333)
			.RefY = wAnchor(0).RefY
			.NewRefX = DimD
			.NewRefY = 0
		End With

		With wAnchor(3)
			.RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.666667)
			.RefY = wAnchor(0).RefY
			.NewRefX = DimA - DimD
			.NewRefY = 0
		End With

		With wAnchor(4)
			' Anchor 4 maps the top of the side line to (0, DimB).
			.RefX = wAnchor(0).RefX
			.RefY = oOuterVertLine.End.Y
			.NewRefX = 0
			.NewRefY = DimB
		End With

		With wAnchor(5)
			.RefX = wAnchor(0).RefX
			' Half the sum of the side line's Y values, its midpoint, mapped to DimE:
			' Y values 0 and 100 give 50.
			.RefY = (oOuterVertLine.End.Y + oOuterVertLine.Start.Y) * 0.5
			.NewRefX = 0
			.NewRefY = DimE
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

		' The list is recreated at the start of this method, so it ends up holding just this one
		' record for ResizeAll.
		m_vaOuterArcInfo.Add(tArcInfo)

		Exit Sub

ProcError:

		If ErrMustStop() Then Resume

		Dim sModule As String

		sModule = "clsSec3_Win.DXF_Anc_Ref(llcX,llcY,urcX,urcY,DimA,DimB,DimC,DimD,DimE)"

		Call ErrorIn(sModule, New Object() {llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Sub

End Class
