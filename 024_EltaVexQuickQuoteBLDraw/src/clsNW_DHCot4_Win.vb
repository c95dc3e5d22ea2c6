' Reshapes a rectangular window drawing by pairing points on its current bounding box with targets
' built from DimA and DimB only. Resize sets two index sequences over six anchors and fills them
' through DXF_Anc_Ref. It passes them to ResizeAll with no arc info; DimC to DimF and DimV are not
' used.
Option Strict Off
Option Explicit On

Friend Class clsNW_DHCot4_Win
	Inherits clsBase_Window

	Const MOD_NAME As String = "[clsNW_DHCot4_Win."

	Public Sub New()
		MyBase.New()

	End Sub


	Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, _
								ByVal urcX As Double, ByVal urcY As Double, _
								ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, _
								ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

		Dim wImageAnc(5) As Anchor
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
		ReDim wFirstAnchorSequence(4)
		' Order along the bottom: origin, the quarter, half and three-quarter points, then the
		' top-right corner.
		wFirstAnchorSequence(0) = 0
		wFirstAnchorSequence(1) = 2
		wFirstAnchorSequence(2) = 3
		wFirstAnchorSequence(3) = 4
		wFirstAnchorSequence(4) = 1

		ReDim wSecondAnchorSequence(2)
		' Order up the left side: origin, the left-side point, then the top-right corner.
		wSecondAnchorSequence(0) = 0
		wSecondAnchorSequence(1) = 5
		wSecondAnchorSequence(2) = 1

		' Only the width and height are passed on, because the left-side anchor is placed by
		' proportion rather than by its own dimension.
		DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wImageAnc)

		ResizeAll(wImageAnc, wFirstAnchorSequence, wSecondAnchorSequence, Nothing, True)


	End Sub

	Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, _
									  ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, _
									  ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

	End Sub

	Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, _
							ByVal urcX As Double, ByVal urcY As Double, _
							ByVal DimA As Double, ByVal DimB As Double, ByVal wAnchor() As Anchor)

		On Error GoTo ERROR_HANDLER

		Dim wErrSource As String

		'Get current dimensions of the window
		'in its parent window coordinate
		GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

		' Ref values come from the bounds as they stand after GetCurrentWindowDimensions; NewRef
		' values use a frame with the lower-left corner at 0,0.
		wAnchor(0).RefX = llcX
		wAnchor(0).RefY = llcY
		wAnchor(0).NewRefX = 0
		wAnchor(0).NewRefY = 0


		wAnchor(1).RefX = urcX
		wAnchor(1).RefY = urcY
		wAnchor(1).NewRefX = DimA
		wAnchor(1).NewRefY = DimB

		' Anchors 2 to 4 split the bottom edge into quarters in both frames, so DimA 40 places
		' them at 10, 20 and 30.
		wAnchor(2).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.25
		wAnchor(2).RefY = wAnchor(0).RefY
		wAnchor(2).NewRefX = DimA * 0.25
		wAnchor(2).NewRefY = 0

		wAnchor(3).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
		wAnchor(3).RefY = wAnchor(0).RefY
		wAnchor(3).NewRefX = DimA * 0.5
		wAnchor(3).NewRefY = 0

		wAnchor(4).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.75
		wAnchor(4).RefY = wAnchor(0).RefY
		wAnchor(4).NewRefX = DimA * 0.75
		wAnchor(4).NewRefY = 0

		wAnchor(5).RefX = wAnchor(0).RefX
		' The left point sits at 60% of the current height and maps to 60% of DimB, e.g. DimB 50
		' gives 30, so it keeps its relative height.
		wAnchor(5).RefY = wAnchor(0).RefY + (wAnchor(1).RefY - wAnchor(0).RefY) * 0.6
		wAnchor(5).NewRefX = 0
		wAnchor(5).NewRefY = DimB * 0.6

Cleanup:

		Exit Sub

ERROR_HANDLER:

		' Errors whose source is BLDraw get this class and method as the source; all others keep
		' theirs.
		If Err.Source = "BLDraw" Then
			wErrSource = MOD_NAME & "DXF_Anc_Ref]"
		Else
			wErrSource = Err.Source
		End If
		Err.Raise(Err.Number, wErrSource, Err.Description)
	End Sub

End Class
