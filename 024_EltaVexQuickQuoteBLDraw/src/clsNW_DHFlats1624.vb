Option Strict Off
Option Explicit On

''' <summary>
''' Flat-top layout where the two inner bottom anchors sit a chosen depth DimD in from each side.
''' </summary>
Friend Class clsNW_DHFlats1624
	Inherits clsBase_Window

	Const MOD_NAME As String = "[clsNW_DHFlats1624."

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
		ReDim wFirstAnchorSequence(3)
		wFirstAnchorSequence(0) = 0
		wFirstAnchorSequence(1) = 2
		wFirstAnchorSequence(2) = 3
		wFirstAnchorSequence(3) = 1

		ReDim wSecondAnchorSequence(2)
		wSecondAnchorSequence(0) = 0
		wSecondAnchorSequence(1) = 4
		wSecondAnchorSequence(2) = 1

		' DimC must lie above zero and below DimB; otherwise half of DimB is used, so DimB 60
		' gives 30.
		If DimC = 0 OrElse DimC >= DimB Then _
			DimC = DimB * 0.5

		' DimD is kept only when strictly between a tenth and a half of DimA; otherwise a quarter
		' of DimA is used. With DimA 40, values from 4 to 20 (exclusive) are accepted and the
		' default is 10.
		If DimD <> 0 Then
			If DimD >= DimA * 0.5 OrElse DimD <= DimA * 0.1 Then _
				GoTo SetDepthToDefault
		Else
SetDepthToDefault:
			DimD = DimA * 0.25
		End If

		DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, _
			DimE, wImageAnc)

		ResizeAll(wImageAnc, wFirstAnchorSequence, wSecondAnchorSequence, Nothing, True)


	End Sub

	Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, _
									  ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, _
									  ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

	End Sub

	' This subroutine gets called to update the anchor points.
	'llcx,llcy,urcx,urcy is the bounding box of the window in parent window coordinates
	'In this subroutine, calculate new locations for each anchor point.
	Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, _
							ByVal urcX As Double, ByVal urcY As Double, _
							ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, _
							ByVal DimD As Double, ByVal DimE As Double, ByRef wAnchor() As Anchor)

		On Error GoTo ERROR_HANDLER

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


		' Reference points are always 24 in from each side, while the new points are DimD in, so
		' the outer spans follow DimD. Keeping DimD under half of DimA keeps anchor 2 left of
		' anchor 3.
		wAnchor(2).RefX = wAnchor(0).RefX + 24
		wAnchor(2).RefY = wAnchor(0).RefY
		wAnchor(2).NewRefX = DimD
		wAnchor(2).NewRefY = 0

		wAnchor(3).RefX = wAnchor(1).RefX - 24
		wAnchor(3).RefY = wAnchor(0).RefY
		wAnchor(3).NewRefX = wAnchor(1).NewRefX - DimD
		wAnchor(3).NewRefY = 0

		wAnchor(4).RefX = wAnchor(0).RefX
		wAnchor(4).RefY = wAnchor(0).RefY + (wAnchor(1).RefY - wAnchor(0).RefY) * 0.5
		wAnchor(4).NewRefX = 0
		wAnchor(4).NewRefY = DimC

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

End Class
