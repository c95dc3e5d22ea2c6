Imports WW.Cad.Model.Entities
Imports WW.Math

''' <summary>
''' Mirror of clsNW_QRLEllipse, with the arc centred on the lower-left corner.
''' </summary>
Friend Class clsNW_QRREllipse
	'Normal windows parent class
	Inherits clsBase_Window

	Private Const MOD_NAME As String = "[clsNW_QRREllipse.cls"

    Private m_vaOuterArcInfo As List(Of modGlobalConstants.OuterArcInfo)

	Public Sub New()
		'--Do nothing
	End Sub

	''' <summary>
	''' A DimA under 12 or a DimB under 9 is ignored: the sub returns without error and the drawing
	''' stays as it was.
	''' </summary>
	Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double,
								ByVal urcX As Double, ByVal urcY As Double,
								ByVal DimA As Double, ByVal DimB As Double,
								ByVal DimC As Double, ByVal DimD As Double,
								ByVal DimE As Double, ByVal DimF As Double,
								ByVal DimV As Object)
		'## Calls respective functions that analyze block anchor
		'    points and sends data to resizing sub
		'
		'--This function resizes the angle of the top arch of the window
		Dim vaAnchor(1) As modBLDGlobals.Anchor 'anchor points of block, 0 = lower left, 1 = upper right
		Dim iaDragPoint() As Integer
        Dim iaKnuckle() As Integer

		'--Check size mins
        If DimA < 12 Or DimB < 9 Then Exit Sub

        '--Assign dragpoints -- Not used at this time
        '--Assign Knuckles -- No build retains shape
        iaDragPoint = New Integer() {0, 1}
        '==============================================
        '--Assign Knuckles -- New window has appreciable offset
        '                     in model space relative to its
        '                     block origin
        '==============================================
        iaKnuckle = New Integer() {0, 1}

		' This must run first, because it fills vaAnchor and rebuilds m_vaOuterArcInfo, and
		' ResizeAll reads both.
		Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, vaAnchor)
        Call ResizeAll(vaAnchor, iaDragPoint, iaKnuckle, m_vaOuterArcInfo, True)
	End Sub

	Public Overrides Sub DrawCasement(ByVal dTrim As Double,
										ByVal llcX As Double, ByVal llcY As Double,
										ByVal urcX As Double, ByVal urcY As Double,
										ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double,
										ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double,
										ByVal DimV As Object)
	End Sub

	Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double,
		ByVal urcX As Double, ByVal urcY As Double, ByVal Dima As Double, ByVal DimB As Double, ByVal wAnchor() As modBLDGlobals.Anchor)

        '## Makes reference points and anchors for a DXF window.
        'This routine makes unit dimensions of the current block and assigns anchor points to block vertices.
        'anchors for resizing

        Dim sngX1 As Double
        Dim sngX2 As Double
        Dim oLineLeft As DxfLine
        Dim oLineRight As DxfLine
        Dim oArc As DxfEllipse
        Dim iPtrArc As Integer
        Dim wOuterArcInfo As modGlobalConstants.OuterArcInfo
        Dim sSource As String
        Const sSUB_NAME As String = "DXF_Anc_Ref"

        On Error GoTo DXF_ErrorHandler

        ' A new list is built on every call, so no ellipse record carries over from an earlier
        ' resize.
        m_vaOuterArcInfo = New List(Of modGlobalConstants.OuterArcInfo)

        oArc = Nothing
        oLineLeft = Nothing

        oLineRight = Nothing
        ' Here the vertical line is searched from llcX, the left edge, even though it is held in
        ' oLineRight.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, oLineRight, 0.05, True, True)

            FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, oLineLeft, 0.05, True, True)

                sngX1 = oLineLeft.Start.X
                sngX2 = oLineLeft.End.X

                SwapValueM(sngX1, sngX2)

            oArc = FindOutsideEllipse(sngX1, sngX2, iPtrArc, -99999999.99999, 99999999.99999, True, True)

            '--Assign anchor pts
            wAnchor(0).RefX = oLineRight.Start.X
            wAnchor(0).RefY = oLineLeft.Start.Y

            wAnchor(0).NewRefX = 0#
            wAnchor(0).NewRefY = 0#

            ' The larger X of the bottom line and the higher Y of the side line are taken, so this
            ' anchor does not depend on which way either line was drawn.
            wAnchor(1).RefX = ComparisonFunctions.IfElse(oLineLeft.Start.X > oLineLeft.End.X, oLineLeft.Start.X, oLineLeft.End.X)
            wAnchor(1).RefY = ComparisonFunctions.IfElse(oLineRight.Start.Y > oLineRight.End.Y, oLineRight.Start.Y, oLineRight.End.Y)

            wAnchor(1).NewRefX = Dima
            wAnchor(1).NewRefY = DimB

        wOuterArcInfo = New modGlobalConstants.OuterArcInfo

        wOuterArcInfo.CenterX = oArc.Center.X
        wOuterArcInfo.CenterY = oArc.Center.Y
        wOuterArcInfo.NewCenterX = 0#
        wOuterArcInfo.NewCenterY = 0#

        wOuterArcInfo.EntityIndex = iPtrArc
        wOuterArcInfo.NewRadius = 0#

        wOuterArcInfo.OldRadius = GetEllipseXRadiusEx(oArc.MajorAxisEndPoint.X, oArc.MajorAxisEndPoint.Y, oArc.MinorToMajorRatio)
        wOuterArcInfo.OldYRadius = GetEllipseYRadiusEx(oArc.MajorAxisEndPoint.X, oArc.MajorAxisEndPoint.Y, oArc.MinorToMajorRatio)

        ' The new radii span the whole window: DimA 36 and DimB 24 give radii of 36 and 24.
        wOuterArcInfo.NewRadius = System.Math.Abs(wAnchor(0).NewRefX - wAnchor(1).NewRefX)
        wOuterArcInfo.NewYRadius = System.Math.Abs(wAnchor(0).NewRefY - wAnchor(1).NewRefY)

        ' The centre stays at (0, 0), so in that example the quarter arc runs from (36, 0) to (0,
        ' 24).
        wOuterArcInfo.NewCenterX = wAnchor(0).NewRefX
        wOuterArcInfo.NewCenterY = wAnchor(0).NewRefY

        '--Add to outer arcs
        m_vaOuterArcInfo.Add(wOuterArcInfo)


        Exit Sub

DXF_ErrorHandler:

        ' Errors tagged "BLDraw" get this routine as their source. Other errors keep their own,
        ' with number and description unchanged.
        If Err.Source = "BLDraw" Then
            sSource = "[clsNW_QRREllipse.cls.DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)

    End Sub
End Class
