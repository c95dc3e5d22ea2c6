Option Strict Off
Option Explicit On
Imports System.Math
Imports WW.Cad.Model.Entities

''' <summary>
''' Left-angled five-sided window. Resize fills in missing sizes, then pins four drawing points to
''' them so the whole casing is rescaled.
''' </summary>
Friend Class clsPentLeft_Win
	Inherits clsBase_Window

	Const MOD_NAME As String = "[clsPentLeft_Win."
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
		'This resizes the ENTIRE casing with the MULLEY
		'Pentlt 60x36
		'Argument LLCY and URCY not used
		'A=60, B=15, C=45, D=36, E=10
		'Left of Mulley Endpoint
		'Right of Mulley Endpoint

		'If C & D are not given in the draw file, calculate them from B
		If DimC = 0 AndAlso DimD = 0 Then
			'D is smaller
			'B accounts for the smaller which is probably 3/4
			'D(36) - B(15) = C(21)
			DimD = DimB
			
			'if A > B then B = 3/4D & C = (A - (D - B))
			'else                C = 3/4A &  B = (D - (A - C))
			If DimA > DimB Then
				' Example: A=60, B=36 with C and D blank gives D=36, B=27, C=60-(36-27)=51. The
				' test compares A to the original B, which D now holds.
				DimB = DimD * 0.75
				DimC = DimA - (DimD - DimB)
			Else
				' Example: A=30, B=36 gives D=36, C=22.5, B=36-(30-22.5)=28.5.
				DimC = DimA * 0.75
				DimB = DimD - (DimA - DimC)
			End If
		Else
			'Find out which is smaller (leaves B < C)
			'Find size of opening (vs MIDEVIO looking from the side)
			'If the distance A - C is > B then the middle of the mulley blends into the first hash to the bottom
			If DimC = 0 AndAlso DimB <> 0 AndAlso DimD <> 0 Then
				'The DimC dimension needs to be calculated
				'Mulley blends into the first hash if DimC > A - D + B
				DimC = DimA - (DimD - DimB)
				
			End If
		End If
		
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
		
		Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, wAnchor)
		
		Call ResizeAll(wAnchor, wX, wY, Nothing, True)
		
	End Sub
	
	Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
	End Sub
	
	''' <summary>
	''' Fills wAnchor in place, so the caller sees the elements after return. Any failure here is
	''' re-raised to the caller.
	''' </summary>
	Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, wAnchor() As Anchor)
		On Error GoTo ErrHandler
		
		Dim DXF_Left_Vert As DxfLine = Nothing
		Dim DXF_Right_Vert As DxfLine = Nothing
		Dim DXF_Right_Horz As DxfLine = Nothing
		Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, DXF_Left_Vert, 0.05, True, True)
		Call FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, DXF_Right_Vert, 0.05, True, True)
		' Must follow the right vertical search, because the horizontal is looked up at that
		' line's end height. If no line was set, reading its end fails here.
		Call FindOutsideLine(DXF_Right_Vert.End.Y, MidevioLineTypes.Horizontal, 0, DXF_Right_Horz, 0.05, True, True)
		
		wAnchor(0).RefX = DXF_Left_Vert.Start.X
		wAnchor(0).RefY = DXF_Left_Vert.Start.Y
		wAnchor(0).NewRefX = 0
		wAnchor(0).NewRefY = 0
		
		wAnchor(1).RefX = DXF_Right_Vert.Start.X
		wAnchor(1).RefY = DXF_Right_Vert.End.Y
		wAnchor(1).NewRefX = DimA
		wAnchor(1).NewRefY = DimD
		
		If DimE > 0 Then
			wAnchor(2).RefX = DXF_Right_Horz.Start.X
			wAnchor(2).RefY = wAnchor(0).RefY
			wAnchor(2).NewRefX = DimE
			wAnchor(2).NewRefY = DimB
			
			wAnchor(3).RefX = wAnchor(0).RefX
			wAnchor(3).RefY = DXF_Left_Vert.End.Y
			wAnchor(3).NewRefX = 0
			wAnchor(3).NewRefY = DimC
		Else
			wAnchor(2).RefX = DXF_Right_Horz.Start.X
			wAnchor(2).RefY = wAnchor(0).RefY
			' Example: A=60, C=45 puts this point 15 in from the left.
			wAnchor(2).NewRefX = wAnchor(1).NewRefX - DimC
			wAnchor(2).NewRefY = 0
			
			wAnchor(3).RefX = wAnchor(0).RefX
			wAnchor(3).RefY = DXF_Left_Vert.End.Y
			wAnchor(3).NewRefX = 0
			wAnchor(3).NewRefY = DimB
		End If
		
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
