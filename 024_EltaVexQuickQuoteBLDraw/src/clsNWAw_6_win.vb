Imports WW.Cad.Model.Entities
Imports WW.Math

''' <summary>
''' Awning window with divider anchors at the sixth points of the bottom edge. Only the corners are
''' knuckles.
''' </summary>
Friend Class clsNWAw_6_win
	' -- Microlites Window Parent Class for CW windows
	Inherits clsBase_Window

	Private Const MOD_NAME As String = "[clsNWAw_6_Win."

	Public Sub New()
		'--Do nothing
	End Sub

	''' <summary>
	''' vaAnchor(6) gives seven anchors, indices 0 to 6. The drag points list the corners with the
	''' five dividers between them.
	''' </summary>
	Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double,
								ByVal urcX As Double, ByVal urcY As Double,
								ByVal DimA As Double, ByVal DimB As Double,
								ByVal DimC As Double, ByVal DimD As Double,
								ByVal DimE As Double, ByVal DimF As Double,
								ByVal DimV As Object)
		'## Calls respective functions that analyze block anchor
		'    points and sends data to resizing sub
		Dim vaAnchor(6) As modBLDGlobals.Anchor
		Dim iaDragPoint() As Integer
		Dim iaKnuckle() As Integer

        '--Assign dragpoints -- Not used at this time
        '--Assign Knuckles -- No build retains shape
        iaDragPoint = New Integer() {0, 2, 3, 4, 5, 6, 1}
        '==============================================
        '--Assign Knuckles -- New window has appreciable offset
        '                     in model space relative to its
        '                     block origin
        '==============================================
        iaKnuckle = New Integer() {0, 1}

		Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, vaAnchor)
		' There is no arc in this shape, so Nothing is passed for the arc data.
		Call ResizeAll(vaAnchor, iaDragPoint, iaKnuckle, Nothing, True)
	End Sub

	Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double,
										ByVal urcX As Double, ByVal urcY As Double,
										ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double,
										ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double,
										ByVal DimV As Object)
	End Sub

	''' <summary>
	''' The corner values, as left by GetCurrentWindowDimensions, become anchors 0 and 1. These
	''' parameters are ByVal, so nothing flows back to Resize.
	''' </summary>
	Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double,
		ByVal urcX As Double, ByVal urcY As Double, ByVal Dima As Double, ByVal DimB As Double, ByVal wAnchor() As modBLDGlobals.Anchor)

        '## Makes reference points and anchors for a DXF window.
        'This routine makes unit dimensions of the current block and assigns anchor points to block vertices.

        'assign anchor pts
        Const sSUB_NAME As String = "DXF_Anc_Ref"
        Dim sSource As String

        On Error GoTo DXF_ErrorHandler

        'get dimensions of block
        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'anchors for resizing
        wAnchor(0).RefX = llcX
        wAnchor(0).RefY = llcY

        wAnchor(0).NewRefX = 0#
        wAnchor(0).NewRefY = 0#

        wAnchor(1).RefX = urcX
        wAnchor(1).RefY = urcY

        wAnchor(1).NewRefX = Dima
        wAnchor(1).NewRefY = DimB

        'For simple dividers
        wAnchor(2).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.166667
        wAnchor(2).RefY = wAnchor(0).RefY

        ' The sixths are rounded to six places, so a DimA of 60 puts anchor 2 at 10.00002 rather
        ' than exactly 10. Old and new X share each factor.
        wAnchor(2).NewRefX = Dima * 0.166667
        wAnchor(2).NewRefY = 0#

        wAnchor(3).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.333333
        wAnchor(3).RefY = wAnchor(0).RefY

        wAnchor(3).NewRefX = Dima * 0.333333
        wAnchor(3).NewRefY = 0#

        wAnchor(4).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
        wAnchor(4).RefY = wAnchor(0).RefY

        wAnchor(4).NewRefX = Dima * 0.5
        wAnchor(4).NewRefY = 0#

        wAnchor(5).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.666667
        wAnchor(5).RefY = wAnchor(0).RefY

        wAnchor(5).NewRefX = Dima * 0.666667
        wAnchor(5).NewRefY = 0#

        wAnchor(6).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.833333
        wAnchor(6).RefY = wAnchor(0).RefY

        wAnchor(6).NewRefX = Dima * 0.833333
        wAnchor(6).NewRefY = 0#

        Exit Sub

DXF_ErrorHandler:

        ' Errors tagged "BLDraw" get this routine as their source. Other errors keep their own.
        If Err.Source = "BLDraw" Then
            sSource = "[clsNWAw_6_Win.DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)

    End Sub
End Class
