' Reshapes a window drawing with an arched top by pairing anchor points found in its current lines
' and arc with target positions taken from the dimensions. Resize fills a default for DimC and
' builds two index sequences. DXF_Anc_Ref then fills the anchor array and rebuilds
' m_vaOuterArcInfo, and both go to ResizeAll, so DXF_Anc_Ref must run first.
Option Strict Off
Option Explicit On

Friend Class clsNW_DH2Sec_Win
	Inherits clsBase_Window

	Const MOD_NAME As String = "[clsNW_DH2Sec_Win.cls."

	''' <summary>
	''' Old and new centre and radius of the top arc; recreated on every DXF_Anc_Ref call and handed
	''' to ResizeAll.
	''' </summary>
	Private m_vaOuterArcInfo As List(Of OuterArcInfo)

	Public Sub New()
		MyBase.New()

	End Sub


	Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, _
								ByVal urcX As Double, ByVal urcY As Double, _
								ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, _
								ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

		Dim wImageAnc(4) As Anchor
		Dim wFirstAnchorSequence() As Integer
		Dim wSecondAnchorSequence() As Integer

		' The default puts the arc top half the width above the side height, e.g. DimA 36 and DimB
		' 48 give DimC 66.
		If DimC = 0 Then _
		DimC = DimB + DimA * 0.5
		''''''''''''''''''''''''''''''
		'define the
		'order in which we want
		'to remove the anchor pts
		'from the master anchor array
		'this is order in which
		'anchor pts are
		're-anchored - should be
		'clockwise from 0
		''''''''''''''''''''''''''''''
		ReDim wFirstAnchorSequence(2)
		' Indexes into wImageAnc along the bottom: origin, bottom midpoint, then the arc-top
		' anchor.
		wFirstAnchorSequence(0) = 0
		wFirstAnchorSequence(1) = 2
		wFirstAnchorSequence(2) = 1

		ReDim wSecondAnchorSequence(3)
		' Indexes up the left side: origin, the point halfway up the arc top, the side top, then
		' the arc-top anchor.
		wSecondAnchorSequence(0) = 0
		wSecondAnchorSequence(1) = 4
		wSecondAnchorSequence(2) = 3
		wSecondAnchorSequence(3) = 1

		DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wImageAnc)

		ResizeAll(wImageAnc, wFirstAnchorSequence, wSecondAnchorSequence, m_vaOuterArcInfo, True)


	End Sub

	Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, _
									  ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, _
									  ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

	End Sub


	Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, _
							ByVal urcX As Double, ByVal urcY As Double, _
							ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor)

		On Error GoTo ERROR_HANDLER

		Dim wIndex As Integer
		Dim wErrSource As String
		Dim wArcHighX As Double
		Dim wArcHighY As Double
		Dim wArcStartX As Double
		Dim wArcStartY As Double
		Dim wArcEndX As Double
		Dim wArcEndY As Double


		Dim wARC As WW.Cad.Model.Entities.DxfArc = Nothing
		Dim wOuterArcInfo As OuterArcInfo
		Dim wLeftVLine As WW.Cad.Model.Entities.DxfLine = Nothing
		Dim wTopHLine As WW.Cad.Model.Entities.DxfLine = Nothing


		' Keeps the arc top at or above the side height; the swap changes only this method's
		' copies.
		If DimB > DimC Then _
			SwapValue(DimB, DimC)

		m_vaOuterArcInfo = New List(Of OuterArcInfo)

		FindOutsideLine(llcX, MidevioLineTypes.VERTICAL, 0, wLeftVLine, 0.05, True, True)

		' These boundary lines also bound the arc search that follows, which looks between the top
		' line's start and end X and returns the arc and its entity index.
		FindOutsideLine(llcY, MidevioLineTypes.HORIZONTAL, 0, wTopHLine, 0.05, True, True)
		'

		FindOutsideArc(wTopHLine.Start.X, wTopHLine.End.X _
					   , wARC _
					   , 0.05 _
					   , wIndex _
					   , -99999999.99999, 99999999.99999, True, True _
					  )


		wAnchor(0).RefX = wTopHLine.Start.X
		wAnchor(0).RefY = wLeftVLine.Start.Y
		wAnchor(0).NewRefX = 0
		wAnchor(0).NewRefY = 0
		' The arc's high point maps to (DimA, DimC), while anchor 3 at the left line's end maps to
		' the side height DimB.
		wAnchor(1).RefX = wTopHLine.End.X
		'this is the point where an arc can be dimensioned from
		wAnchor(1).RefY = ArcHighPoint(wIndex)
		wAnchor(1).NewRefX = DimA
		wAnchor(1).NewRefY = DimC

		' Anchor 2 is halfway between anchors 0 and 1 in X, and anchor 4 is halfway between them
		' in Y, mapped to DimC/2.
		wAnchor(2).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
		wAnchor(2).RefY = wAnchor(0).RefY
		wAnchor(2).NewRefX = DimA * 0.5
		wAnchor(2).NewRefY = 0

		wAnchor(3).RefX = wAnchor(0).RefX
		wAnchor(3).RefY = wLeftVLine.End.Y
		wAnchor(3).NewRefX = 0
		wAnchor(3).NewRefY = DimB

		wAnchor(4).RefX = wAnchor(0).RefX
		wAnchor(4).RefY = wAnchor(0).RefY + (wAnchor(1).RefY - wAnchor(0).RefY) * 0.5
		wAnchor(4).NewRefX = 0
		wAnchor(4).NewRefY = DimC * 0.5

		'populate the outer arc info
		wOuterArcInfo = New OuterArcInfo
		' The found arc's centre and radius are read through the DxfCircle type and kept as the
		' old values; the new values come from the inner arc below.
		wOuterArcInfo.CenterX = CType(wARC, WW.Cad.Model.Entities.DxfCircle).Center.X
		wOuterArcInfo.CenterY = CType(wARC, WW.Cad.Model.Entities.DxfCircle).Center.Y
		wOuterArcInfo.NewCenterX = 0
		wOuterArcInfo.NewCenterY = 0
		wOuterArcInfo.EntityIndex = wIndex
		wOuterArcInfo.NewRadius = 0
		'set the old radius to use for scaling
		wOuterArcInfo.OldRadius = CType(wARC, WW.Cad.Model.Entities.DxfCircle).Radius

		' Create the inner arc by 3 points
		wArcStartX = 0
		' The three points span the width and reach DimC at mid-width; for DimA 36, DimB 48 and
		' DimC 66 the circle through them has radius 18, centred at (18, 48).
		wArcStartY = DimB
		wArcHighX = DimA * 0.5
		wArcHighY = DimC
		wArcEndX = DimA
		wArcEndY = DimB
		Using _
		wInnerARC As WW.Cad.Model.Entities.DxfArc = ArcFrom3Points(wArcEndX, wArcEndY, wArcHighX, wArcHighY, wArcStartX, wArcStartY)

			' Values are copied out before Using disposes the temporary arc.
			wOuterArcInfo.NewRadius = CType(wInnerARC, WW.Cad.Model.Entities.DxfCircle).Radius
			wOuterArcInfo.NewCenterX = CType(wInnerARC, WW.Cad.Model.Entities.DxfCircle).Center.X
			wOuterArcInfo.NewCenterY = CType(wInnerARC, WW.Cad.Model.Entities.DxfCircle).Center.Y
		End Using


		m_vaOuterArcInfo.Add(wOuterArcInfo)

Cleanup:

		Exit Sub

ERROR_HANDLER:

		' Errors whose source is BLDraw are re-raised with this class and method as the source;
		' all others keep their own source.
		If Err.Source = "BLDraw" Then
			wErrSource = MOD_NAME & "DXF_Anc_Ref]"
		Else
			wErrSource = Err.Source
		End If
		Err.Raise(Err.Number, wErrSource, Err.Description)
	End Sub

End Class
