Option Strict Off
Option Explicit On
Imports System.Math
Imports WW.Cad.Model.Entities

''' <summary>
''' Upright five-sided window. No sizes are derived here. Only A, B and C place the anchors, and D,
''' E and F are ignored.
''' </summary>
Friend Class clsPentoid_Win
	Inherits clsBase_Window

	Const MOD_NAME As String = "[clsPentoid_Win."
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
	'========================================================
	'PENTOID_Win - a vertical 5 sided window
	'========================================================
		'PENTOID 43x23
		'A=43, B=3, C=23
		'This resizes the SCREEN component ONLY, NOT the
		'entire casement

		' ========================================================
		' Determine appropriate Anchor
		' ========================================================
		' Define Number of Anchors
		Dim wAnchor(3) As Anchor
		
		Dim wX() As Integer
		Dim wY() As Integer
		ReDim wX(2)
		ReDim wY(2)
		
		wX(0) = 0 : wY(0) = 0
		wX(1) = 2 : wY(1) = 3
		wX(2) = 1 : wY(2) = 1
		
		Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)
		
		Call ResizeAll(wAnchor, wX, wY, Nothing, True)
		
	End Sub
	
	Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
	End Sub
	
	Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, wAnchor() As Anchor)
		On Error GoTo ErrHandler
		
		Dim DXF_Bottom As DxfLine = Nothing
		Dim DXF_Right As DxfLine = Nothing
		Call FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, DXF_Bottom, 0.05, True, True)
		
		' the slanted line is offset the height of the window in the y direction
		' also the Outside equipment search box will find the other line so lookup the other vertical line might confuse things
		Call FindOutsideLine(DXF_Bottom.Start.X, MidevioLineTypes.Offset, urcY, DXF_Right, 0.05, True, True)
		
		' make sure the line to shorten (B) is on the right
		If DimB > DimC Then
			' DimB and DimC are by-value copies, so the swap stays local. Afterwards B is the
			' smaller height, so B=23, C=3 puts anchor 1 at height 23 and anchor 3 at height 3.
			SwapValue(DimB, DimC)
		End If
		
		wAnchor(0).RefX = DXF_Bottom.Start.X
		wAnchor(0).RefY = DXF_Bottom.Start.Y
		wAnchor(0).NewRefX = 0
		wAnchor(0).NewRefY = 0
		
		wAnchor(1).RefX = DXF_Bottom.End.X
		' X comes from the bottom line's end and Y from the offset line's end.
		wAnchor(1).RefY = DXF_Right.End.Y
		wAnchor(1).NewRefX = DimA
		wAnchor(1).NewRefY = DimC
		
		' Since we do not have a line for the top find the mid point based on the existing anchors
		wAnchor(2).RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.5)
		wAnchor(2).RefY = wAnchor(0).RefY
		wAnchor(2).NewRefX = DimA * 0.5
		wAnchor(2).NewRefY = 0
		
		wAnchor(3).RefX = wAnchor(0).RefX
		wAnchor(3).RefY = DXF_Right.Start.Y
		wAnchor(3).NewRefX = 0
		wAnchor(3).NewRefY = DimB
		
		Exit Sub
		
ErrHandler: 
		Dim ERR_MODULE As String
		' Only errors raised as "BLDraw" get this class and method name. Others keep their own
		' source.
		If Err.Source = "BLDraw" Then
			ERR_MODULE = MOD_NAME & NameOf(DXF_Anc_Ref) & "]"
		Else
			ERR_MODULE = Err.Source
		End If
		Call Err.Raise(Err.Number, ERR_MODULE, Err.Description)
		
	End Sub
End Class
