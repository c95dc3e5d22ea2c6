' Resizes a window made of a horizontal bottom line and an ellipse found between that line's end
' points. DXF_Anc_Ref sets two anchors: one maps the line's start to (0, 0), the other maps its
' end, at the height EllipseHighPoint gives, to (DimA, DimB). It also records the ellipse's old
' and new radii and center in m_vaOuterArcInfo. Resize passes the anchors and that list to
' ResizeAll. DrawCasement draws nothing.
Option Strict Off
Option Explicit On

Imports WW.Cad.Base
Imports WW.Cad.Model
Imports WW.Math
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.BusinessLogic.Constants

Friend Class clsEllipse_Win
    Inherits clsBase_Window
    Private Const MOD_NAME As String = "[clsEllipse_Win."
    ''' <summary>
    ''' Each DXF_Anc_Ref call rebuilds this list, and ResizeAll reads it. It holds the single
    ''' ellipse that was found.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

    Public Sub New()
    End Sub

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

        '* the outer arc height
        If DimA < 12 Then Exit Sub
        ' Below a width of 12 or a height of 9 the method returns before any anchor is set, so the
        ' drawing and m_vaOuterArcInfo stay as they were.
        If DimB < 9 Then Exit Sub

        Dim wAnchor(1) As modBLDGlobals.Anchor

        Dim iDxfDimToAngle() As Integer = New Int32() {0, 1}
        Dim iAnchorAngle() As Integer = New Int32() {0, 1}

        '* Resize the Objects
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)
        Call ResizeAll(wAnchor, iDxfDimToAngle, iAnchorAngle, m_vaOuterArcInfo)

    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                            ByVal DimA As Double, ByVal DimB As Double, ByVal wAnchor() As modBLDGlobals.Anchor)
        On Error GoTo ErrorHandler

        '* Find the arc at the bottom of the window
        Dim vaEllipse As WW.Cad.Model.Entities.DxfEllipse
        Dim iEllipseIndex As Integer
        Dim vaLine As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim lLeftX As Double
        Dim rightX As Double

        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        'first find the top of the eyebrow
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, vaLine)
        ' The line's end X values bound the ellipse search. If FindOutsideLine leaves vaLine as
        ' Nothing, this read raises and the handler passes the error on.
        lLeftX = vaLine.Start.X
        rightX = vaLine.End.X
        SwapValueM(lLeftX, rightX)

        'collect the ellipse data
        vaEllipse = FindOutsideEllipse(lLeftX, rightX, iEllipseIndex, -99999999.99999, 99999999.99999, True, True)

        '* Define the first reference point
        With wAnchor(0)
            .RefX = lLeftX : .RefY = vaLine.Start.Y
            '
            .NewRefX = 0.0# : .NewRefY = 0.0#
        End With
        '* Define the second reference point
        With wAnchor(1)
            ' Anchor 1 takes its X from the line and its Y from EllipseHighPoint, so DimB sets the
            ' full height of the arch.
            .RefX = rightX : .RefY = EllipseHighPoint(iEllipseIndex)
            '
            .NewRefX = DimA : .NewRefY = DimB
        End With

        '* Record the circle details
        Dim oartInfo As New OuterArcInfo
        oartInfo.CenterX = vaEllipse.Center.X : oartInfo.CenterY = vaEllipse.Center.Y
        oartInfo.NewCenterX = 0 : oartInfo.NewCenterY = 0
        oartInfo.EntityIndex = iEllipseIndex
        oartInfo.NewRadius = 0
        oartInfo.OldRadius = GetEllipseXRadiusEx(vaEllipse.MajorAxisEndPoint.X, vaEllipse.MajorAxisEndPoint.Y, vaEllipse.MinorToMajorRatio)

        oartInfo.OldYRadius = GetEllipseYRadiusEx(vaEllipse.MajorAxisEndPoint.X, vaEllipse.MajorAxisEndPoint.Y, vaEllipse.MinorToMajorRatio)

        ' The new ellipse spans the full width with its center on the bottom line, so its X radius
        ' is half of DimA and its Y radius is all of DimB. Example: DimA 48 and DimB 20 give an X
        ' radius of 24, a Y radius of 20 and a center of (24, 0).
        oartInfo.NewRadius = Math.Abs(wAnchor(0).NewRefX - wAnchor(1).NewRefX) / 2
        oartInfo.NewYRadius = Math.Abs(wAnchor(0).NewRefY - wAnchor(1).NewRefY)
        oartInfo.NewCenterX = (wAnchor(0).NewRefX + wAnchor(1).NewRefX) / 2
        oartInfo.NewCenterY = wAnchor(0).NewRefY

        m_vaOuterArcInfo.Add(oartInfo)
        '
        Exit Sub

' The error is raised again to Resize, with the method tag added to Source.
ErrorHandler:
        Dim sPrefix As String = "[clsEllipse_Win.DXF_Anc_Ref]"

        'Assign Source and raise error to caller
        If Err.Source = "BLDraw" Then Err.Source = sPrefix Else Err.Source = sPrefix & Err.Source
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Sub

End Class
