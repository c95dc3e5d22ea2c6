' Resizes a three-section window made of a horizontal bottom line and an arc found between that
' line's ends. DXF_Anc_Ref sets anchors at both corners and at the one-third and two-thirds points
' of the bottom edge. It also records the arc and its new circle in m_vaOuterArcInfo. Resize
' passes the anchors and that list to ResizeAll. Both methods send their errors to HuntERR31.
' DrawCasement draws nothing.
Option Strict Off
Option Explicit On

Imports WW.Cad.Base
Imports WW.Cad.Model
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.BusinessLogic.Constants

Friend Class clsEyebrow_3Sections
    Inherits clsBase_Window
    Private Const MOD_NAME As String = "[clsEyebrow_3Sections."
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)  'list of outer arcs

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        On Error GoTo ErrorHandler

        ' A zero DimC becomes a third of DimA, which gives three equal sections.
        If DimC = 0 Then DimC = DimA / 3

        Dim wAnchor(3) As modBLDGlobals.Anchor

        ' Lists the anchor indices in left-to-right order: left corner, two inner points, right
        ' corner.
        Dim iDxfDimToAngle() As Integer = New Int32() {0, 2, 3, 1}
        Dim iAnchorAngle() As Integer = New Int32() {0, 1}

        '* Resize the Objects
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)
        Call ResizeAll(wAnchor, iDxfDimToAngle, iAnchorAngle, m_vaOuterArcInfo)

        Exit Sub

ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again. Otherwise
        ' ErrorIn receives the tag and all eleven arguments.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        Dim sPrefix As String = "clsSec3_Win." & "clsBase_Window_Resize(llcX,llcY,urcX,urcY,DimA,DimB,DimC,DimD,DimE,DimF,DimV)"
        Call HuntERR31.HuntERR31.ErrorIn(sPrefix, New Object() {llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, DimF, DimV}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                            ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As modBLDGlobals.Anchor)
        On Error GoTo ErrorHandler

        Dim dia As Double  'the basic eyebrow diameter

        '* Find the arc at the bottom of the window
        Dim vaArc As WW.Cad.Model.Entities.DxfArc = Nothing
        Dim iArcIndex As Integer
        Dim vaLine As WW.Cad.Model.Entities.DxfLine = Nothing

        Dim haR As Double  'the radius
        Dim haCx As Double  'the center of the circle
        Dim haCy As Double
        Dim dhdsx As Double
        Dim dhdsy As Double

        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        'first find the top of the eyebrow
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, vaLine)

        'collect the eyebrow data
        Call FindOutsideArc(vaLine.Start.X, vaLine.End.X, vaArc, 0.05, iArcIndex, -99999999.99999, 99999999.99999, True, True)

        '* Define the first reference point
        With wAnchor(0)
            .RefX = vaLine.Start.X : .RefY = vaLine.Start.Y
            '
            .NewRefX = 0.0# : .NewRefY = 0.0#
        End With
        '* Define the second reference point
        With wAnchor(1)
            ' Anchor 1 takes its Y from ArcHighPoint for the found arc, so DimB sets the full
            ' height.
            .RefX = vaLine.End.X : .RefY = ArcHighPoint(iArcIndex)
            '
            .NewRefX = DimA : .NewRefY = DimB
        End With
        '* Define the third reference point
        With wAnchor(2)
            ' The inner points sit at fixed thirds of the drawing but map to DimC and DimA - DimC,
            ' so each outer section takes DimC. Example: DimA 90 and DimC 25 give 25 and 65, which
            ' leaves 40 for the middle section. A DimC above 45 would put the fourth anchor's new
            ' X left of the third's.
            .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.333333
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = DimC : .NewRefY = 0
        End With
        '* Define the fourth reference point
        With wAnchor(3)
            .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.666667
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = DimA - DimC : .NewRefY = 0
        End With

        'Create the basic eyebrow circle
        Dim oartInfo As New OuterArcInfo
        oartInfo.CenterX = vaArc.Center.X : oartInfo.CenterY = vaArc.Center.Y
        oartInfo.NewCenterX = 0 : oartInfo.NewCenterY = 0
        oartInfo.EntityIndex = iArcIndex
        oartInfo.NewRadius = 0
        oartInfo.OldRadius = vaArc.Radius
        dhdsx = 0.0#
        dhdsy = 0.0#
        haCx = DimA * 0.5
        haCy = DimB
        haR = DimA
        dia = 0.0#
        ' Read as three X,Y pairs, the arguments are (DimA, 0), the apex (DimA/2, DimB) and (0,
        ' 0). DimA 48 and DimB 12 give a radius of 30 and a center of (24, -18). The values are
        ' copied before Using disposes the temporary arc.
        Using vaTempCircle As WW.Cad.Model.Entities.DxfArc = ArcFrom3Points(haR, dia, haCx, haCy, dhdsx, dhdsy)
            oartInfo.NewRadius = vaTempCircle.Radius
            oartInfo.NewCenterX = vaTempCircle.Center.X : oartInfo.NewCenterY = vaTempCircle.Center.Y
        End Using

        m_vaOuterArcInfo.Add(oartInfo)

        Exit Sub

ErrorHandler:
        ' As in Resize, a True ErrMustStop retries the failing statement. Otherwise ErrorIn
        ' receives the tag and the seven arguments.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        Dim sPrefix As String = "clsSec3_Win." & "DXF_Anc_Ref(llcX,llcY,urcX,urcY,DimA,DimB,DimC)"
        Call HuntERR31.HuntERR31.ErrorIn(sPrefix, New Object() {llcX, llcY, urcX, urcY, DimA, DimB, DimC}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

End Class
