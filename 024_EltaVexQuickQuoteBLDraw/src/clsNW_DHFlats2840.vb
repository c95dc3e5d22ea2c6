Option Strict Off
Option Explicit On

''' <summary>
''' Flat-top layout whose inner bottom anchors stay FLAT_WIDTH in from each side at any size.
''' </summary>
Friend Class clsNW_DHFlats2840
	Inherits clsBase_Window

	Const MOD_NAME As String = "[clsNW_DHFlats2840."

	Public Sub New()
		MyBase.New()

	End Sub


	' This subroutine gets called to update the anchor points.
	'llcx,llcy,urcx,urcy is the bounding box of the window in parent window coordinates
	'In this subroutine, calculate new locations for each anchor point.
	Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, _
							ByVal urcX As Double, ByVal urcY As Double, _
							ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor)

		On Error GoTo ERROR_HANDLER

		Const FLAT_WIDTH As Double = 33

		Dim wErrSource As String

		'Get current dimensions of the window
		'in its parent window coordinate
		GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

		wAnchor(0).RefX = llcX
		wAnchor(0).RefY = llcY
		wAnchor(0).NewRefX = 0
		wAnchor(0).NewRefY = 0

		wAnchor(1).RefX = urcX
		wAnchor(1).RefY = urcY
		wAnchor(1).NewRefX = DimA
		wAnchor(1).NewRefY = DimB


		' The same 33 is added to both the old and new points, so the end spans keep their width.
		' When DimA is below 66, anchor 3 ends up left of anchor 2.
		wAnchor(2).RefX = wAnchor(0).RefX + FLAT_WIDTH
		wAnchor(2).RefY = wAnchor(0).RefY
		wAnchor(2).NewRefX = wAnchor(0).NewRefX + FLAT_WIDTH
		wAnchor(2).NewRefY = 0

		wAnchor(3).RefX = wAnchor(1).RefX - FLAT_WIDTH
		wAnchor(3).RefY = wAnchor(0).RefY
		wAnchor(3).NewRefX = wAnchor(1).NewRefX - FLAT_WIDTH
		wAnchor(3).NewRefY = 0

		wAnchor(4).RefX = wAnchor(0).RefX
		' The left anchor stays at half the height in both drawings; DimC is not used.
		wAnchor(4).RefY = wAnchor(0).RefY + (wAnchor(1).RefY - wAnchor(0).RefY) * 0.5
		wAnchor(4).NewRefX = 0
		wAnchor(4).NewRefY = DimB * 0.5

Cleanup:

		Exit Sub

ERROR_HANDLER:

		If Err.Source = "BLDraw" Then
			wErrSource = MOD_NAME & "DXF_Anc_Ref]"
		Else
			wErrSource = Err.Source
		End If
		Err.Raise(Err.Number, wErrSource, Err.Description)
	End Sub

	Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, _
								ByVal urcX As Double, ByVal urcY As Double, _
								ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, _
								ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

		Dim wImageAnc(4) As Anchor
		Dim wSecondAnchorSequence() As Integer
		Dim wFirstAnchorSequence() As Integer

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
		ReDim wSecondAnchorSequence(2)
		' This sequence is filled first, but ResizeAll still receives the bottom sequence as its
		' first order.
		wSecondAnchorSequence(0) = 0
		wSecondAnchorSequence(1) = 4
		wSecondAnchorSequence(2) = 1

		ReDim wFirstAnchorSequence(3)
		' Order is bottom left, the two FLAT_WIDTH points, then top right.
		wFirstAnchorSequence(0) = 0
		wFirstAnchorSequence(1) = 2
		wFirstAnchorSequence(2) = 3
		wFirstAnchorSequence(3) = 1

		DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wImageAnc)

		ResizeAll(wImageAnc, wFirstAnchorSequence, wSecondAnchorSequence, Nothing, True)


	End Sub

	Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, _
									  ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, _
									  ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

	End Sub

End Class
