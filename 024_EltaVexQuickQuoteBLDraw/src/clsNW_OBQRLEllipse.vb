' Fits a quarter-ellipse window template with its side line at the left and the ellipse centered
' over the right edge. Resize clamps DimB, defaults DimC and passes both through SwapValueM.
' DXF_Anc_Ref finds the left side line, the base line and the ellipse, then fills three anchors
' and one ellipse record in m_vaOuterArcInfo. ResizeAll moves the drawing from those. The new
' ellipse spans the full width DimA and rises from DimB at the left to DimC at the right.
Option Strict Off
Option Explicit On

Imports EltaVex.CAD.XML
Imports EltaVex.Tools
Imports WW.Cad.Model.Entities
Imports WW.Math

Friend Class clsNW_OBQRLEllipse
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsNW_OBQRLEllipse.cls."

    ''' <summary>
    ''' Rebuilt by each DXF_Anc_Ref call and read by ResizeAll afterwards.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

    Public Overrides Sub Resize( _
                    ByVal llcX As Double, _
                    ByVal llcY As Double, _
                    ByVal urcX As Double, _
                    ByVal urcY As Double, _
                    ByVal DimA As Double, _
                    ByVal DimB As Double, _
                    ByVal DimC As Double, _
                    ByVal DimD As Double, _
                    ByVal DimE As Double, _
                    ByVal DimF As Double, _
                    ByVal DimV As Object _
    )
        '--------------------------------------------------------------------- For Anchor Referencing
        Dim wAnchor() As Anchor
        wAnchor = New Anchor(2) {}

        Dim wArcs() As Integer
        Dim wArcPts() As Integer

        ReDim wArcs(1)
        ReDim wArcPts(2)
        wArcs(0) = 0
        wArcs(1) = 1

        wArcPts(0) = 0
        wArcPts(1) = 2
        wArcPts(2) = 1

        ' Floor of 10 for DimB. An equal or zero DimC becomes 1.25 times DimB, so DimB 10 gives
        ' DimC 12.5.
        If DimB < 10 Then
            DimB = 10
        End If

        If DimB = DimC Or DimC = 0 Then
            DimC = DimB * 1.25
        End If

        SwapValueM(DimB, DimC)

        ' Must come before ResizeAll, which reads the anchors and the ellipse record this call
        ' fills.
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)


        Call ResizeAll(wAnchor, wArcs, wArcPts, m_vaOuterArcInfo, True)
    End Sub

    Public Overrides Sub DrawCasement( _
                    ByVal dTrim As Double, _
                    ByVal llcX As Double, _
                    ByVal llcY As Double, _
                    ByVal urcX As Double, _
                    ByVal urcY As Double, _
                    ByVal DimA As Double, _
                    ByVal DimB As Double, _
                    ByVal DimC As Double, _
                    ByVal DimD As Double, _
                    ByVal DimE As Double, _
                    ByVal DimF As Double, _
                    ByVal DimV As Object _
    )

        Return
    End Sub

    ''' <summary>
    ''' Element writes reach the caller's array even though wAnchor is ByVal, because arrays are
    ''' references.
    ''' </summary>
    Private Sub DXF_Anc_Ref( _
        ByVal llcX As Double, _
        ByVal llcY As Double, _
        ByVal urcX As Double, _
        ByVal urcY As Double, _
        ByVal DimA As Double, _
        ByVal DimB As Double, _
        ByVal DimC As Double, _
        ByVal wAnchor() As Anchor _
    )

        On Error GoTo L0
        Dim wArcInfo As OuterArcInfo

        Dim wLow As Double
        Dim wHigh As Double

        Dim wLine1 As DxfLine

        Dim wIndex As Integer

        Dim wEll As DxfEllipse
        Dim wBotLine As DxfLine

        wEll = Nothing
        wLine1 = Nothing
        wBotLine = Nothing

        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, wBotLine, 0.05, True, True)
        Call FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, wLine1, 0.05, True, True)

        wLow = wLine1.Start.X
        wHigh = wLine1.End.X
        ' After SwapValueM, wLow and wHigh bound the X range in which the ellipse is searched.
        SwapValueM(wLow, wHigh)

        wEll = FindOutsideEllipse(wLow, wHigh, wIndex, -99999999.99999, 99999999.99999, True, True)

        wAnchor(0).RefX = wBotLine.Start.X
        wAnchor(0).RefY = wLine1.Start.Y
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        wAnchor(1).RefX = If(wLine1.Start.X > wLine1.End.X, wLine1.Start.X, wLine1.End.X)
        ' The high point comes from the ellipse entity itself through EllipseHighPointEx, not from
        ' its index.
        wAnchor(1).RefY = EllipseHighPointEx(wEll)
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC

        ' The higher end of the left side line maps to (0, DimB), where the quarter ellipse
        ' begins.
        wAnchor(2).RefX = wAnchor(0).RefX
        wAnchor(2).RefY = If(wBotLine.Start.Y > wBotLine.End.Y, wBotLine.Start.Y, wBotLine.End.Y)
        wAnchor(2).NewRefX = 0
        wAnchor(2).NewRefY = DimB

        wArcInfo = Nothing

        wArcInfo.CenterX = wEll.Center.X
        wArcInfo.CenterY = wEll.Center.Y
        wArcInfo.NewCenterX = 0
        wArcInfo.NewCenterY = 0
        wArcInfo.EntityIndex = wIndex
        wArcInfo.NewRadius = 0
        wArcInfo.OldRadius = GetEllipseXRadiusEx(wEll.MajorAxisEndPoint.X, wEll.MajorAxisEndPoint.Y, wEll.MinorToMajorRatio)
        wArcInfo.OldYRadius = GetEllipseYRadiusEx(wEll.MajorAxisEndPoint.X, wEll.MajorAxisEndPoint.Y, wEll.MinorToMajorRatio)

        ' The full width is the X radius, and the center sits at the right edge. DimA 30, DimB 10
        ' and DimC 12.5 give center (30, 10) with radii 30 and 2.5, so the curve runs from (0, 10)
        ' to (30, 12.5).
        wArcInfo.NewRadius = Math.Abs(wAnchor(0).NewRefX - wAnchor(1).NewRefX)
        wArcInfo.NewYRadius = Math.Abs(wAnchor(1).NewRefY - wAnchor(2).NewRefY)
        wArcInfo.NewCenterX = wAnchor(1).NewRefX
        wArcInfo.NewCenterY = wAnchor(2).NewRefY

        m_vaOuterArcInfo.Add(wArcInfo)

        Return
L0:
        Dim MyName As String
        ' Only errors whose source is "BLDraw" get this class and method name; others keep their
        ' source when re-raised.
        If Err.Source = "BLDraw" Then
            MyName = MOD_NAME & "DXF_Anc_Ref]"
        Else
            MyName = Err.Source
        End If
        Err.Raise(Err.Number, MyName, Err.Description)
    End Sub

End Class
