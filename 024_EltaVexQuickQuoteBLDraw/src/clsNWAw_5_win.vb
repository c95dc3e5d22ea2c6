Imports WW.Cad.Model.Entities
Imports WW.Math

''' <summary>
''' Awning window with divider anchors at the fifth points of the bottom edge. Only the corners are
''' knuckles.
''' </summary>
Friend Class clsNWAw_5_win
	'Normal windows parent class
	Inherits clsBase_Window

	Private Const MOD_NAME As String = "[clsNWAw_5_win.."

	Public Sub New()
		'--Do nothing
	End Sub

	''' <summary>
	''' vaAnchor(5) gives six anchors, indices 0 to 5. The drag points list the corners with the
	''' four dividers between them.
	''' </summary>
	Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double,
								ByVal urcX As Double, ByVal urcY As Double,
								ByVal DimA As Double, ByVal DimB As Double,
								ByVal DimC As Double, ByVal DimD As Double,
								ByVal DimE As Double, ByVal DimF As Double,
								ByVal DimV As Object)
		'## Calls respective functions that analyze block anchor
		'    points and sends data to resizing sub
		Dim vaAnchor(5) As modBLDGlobals.Anchor
		Dim iaDragPoint() As Integer
		Dim iaKnuckle() As Integer

        '--Assign dragpoints -- Not used at this time
        '--Assign Knuckles -- No build retains shape
        iaDragPoint = New Integer() {0, 2, 3, 4, 5, 1}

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
        wAnchor(2).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.2
        wAnchor(2).RefY = wAnchor(0).RefY

        ' Old and new X use the same fraction of the width. A DimA of 50 places anchors 2 to 5 at
        ' 10, 20, 30 and 40.
        wAnchor(2).NewRefX = Dima * 0.2
        wAnchor(2).NewRefY = 0#

        wAnchor(3).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.4
        wAnchor(3).RefY = wAnchor(0).RefY

        wAnchor(3).NewRefX = Dima * 0.4
        wAnchor(3).NewRefY = 0#

        wAnchor(4).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.6
        wAnchor(4).RefY = wAnchor(0).RefY

        wAnchor(4).NewRefX = Dima * 0.6
        wAnchor(4).NewRefY = 0#

        wAnchor(5).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.8
        wAnchor(5).RefY = wAnchor(0).RefY

        wAnchor(5).NewRefX = Dima * 0.8
        wAnchor(5).NewRefY = 0#

        Exit Sub

DXF_ErrorHandler:

        ' Errors tagged "BLDraw" get this routine as their source. Other errors keep their own.
        If Err.Source = "BLDraw" Then
            sSource = "[clsNWAw_5_win..DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)

    End Sub
End Class
