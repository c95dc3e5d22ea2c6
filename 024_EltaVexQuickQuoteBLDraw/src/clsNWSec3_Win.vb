' Resizes an outline with an arc top between two equal side heights, placing anchors at thirds of
' the bottom edge. Resize orders and defaults the heights, and DXF_Anc_Ref finds the outer lines
' and arc, sets five anchors and fits the new arc through three points. ResizeAll then moves the
' entities using the anchors and m_vaOuterArcInfo, which DXF_Anc_Ref must have rebuilt first.
Option Explicit On

Imports EltaVex.WW
Imports WW.Math
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Drawing.GDI

Friend Class clsNWSec3_Win : Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsNWSec3_Win."

    ''' <summary>
    ''' Rebuilt on each DXF_Anc_Ref call with exactly one record for the outer arc, its old and new
    ''' centre and radius.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

#Region "Public Functions"

    ''' <summary>
    ''' With DimA=60, DimB=20 and DimC=0, DimC becomes 20 + 30 = 50. A smaller DimC is swapped so
    ''' DimB is the lower height, and equal heights set DimB to 80% of DimC.
    ''' </summary>
    Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, _
                                    DimA As Double, DimB As Double, DimC As Double, DimD As Double, _
                                    DimE As Double, DimF As Double, DimV As Object)

        'set defaults
        If DimC = 0 Then DimC = DimB + (DimA * 0.5)
        If DimC < DimB Then modTGDataUtils.SwapValue(DimC, DimB)
        If DimB = DimC Then DimB = (DimC * 0.8)

        ' Five anchors: two corners, two bottom points at thirds, and the side point.
        Dim wAnchor(4) As Anchor
        Dim vaSumTrimMIDEVIO() As Integer = New Integer() {0, 2, 3, 1}
        ' Both lists stay within wAnchor's bounds 0 to 4, and the MIDEVIO list is passed to
        ' ResizeAll first.
        Dim vaSumTrimHz() As Integer = New Integer() {0, 4, 1}

        'get the arc rad and center for outerinfo structer
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)

        'size the line and arc entities and were done!
        ResizeAll(wAnchor, vaSumTrimMIDEVIO, vaSumTrimHz, m_vaOuterArcInfo, True)

    End Sub

    Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
    End Sub

    Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, wAnchor() As Anchor)
        On Error GoTo ErrorHandler

        Const PROC As String = "DXF_Anc_Ref"


        Dim outerArcInfo As OuterArcInfo
        Dim indexArcOuter As Integer

        Dim outerArc As DxfArc = Nothing
        Dim outerLineY As DxfLine = Nothing
        Dim outerLineX As DxfLine = Nothing

        'Reset the global arc entity info variable.
        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        'Find the outside lines.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, outerLineY, 0.05, True, True)
        ' The arc search is bounded by the X ends of the horizontal line at llcY, while the
        ' ±99999999.99999 limits leave Y effectively open.
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, outerLineX, 0.05, True, True)

        'Find the outside arc.
        FindOutsideArc(outerLineX.Start.X, outerLineX.End.X, outerArc, 0.05, indexArcOuter, -99999999.99999, 99999999.99999, True, True)

        'Top-left
        wAnchor(0).RefX = outerLineX.Start.X
        ' Anchor 0 becomes the origin of the target space.
        wAnchor(0).RefY = outerLineY.Start.Y
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        'Top-right 
        wAnchor(1).RefX = outerLineX.End.X
        ' Anchor 1 takes its reference height from ArcHighPoint for the arc's entity index and
        ' targets (DimA, DimC).
        wAnchor(1).RefY = ArcHighPoint(indexArcOuter)
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC

        'Bottom-middle
        wAnchor(2).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.333333
        ' Anchors 2 and 3 split the bottom edge into thirds; reference X 10 and 100 give about 40
        ' and 70.
        wAnchor(2).RefY = wAnchor(0).RefY
        wAnchor(2).NewRefX = DimA * 0.333333
        wAnchor(2).NewRefY = 0

        'Bottom-middle
        wAnchor(3).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.666667
        ' The 0.666667 factor is applied to both the reference and target X, so this anchor keeps
        ' the same relative position after resizing.
        wAnchor(3).RefY = wAnchor(0).RefY
        wAnchor(3).NewRefX = DimA * 0.666667
        wAnchor(3).NewRefY = 0

        'Bottom-left
        wAnchor(4).RefX = wAnchor(0).RefX
        ' Anchor 4 is the far end of the vertical line at llcX, targeting side height DimB.
        wAnchor(4).RefY = outerLineY.End.Y
        wAnchor(4).NewRefX = 0
        wAnchor(4).NewRefY = DimB

        'Reset the global arc entity info variable.
        outerArcInfo = Nothing

        'Bottom-left - radius and center
        outerArcInfo.CenterX = outerArc.Center.X
        ' The old centre and radius are read from the found arc, and the new values come from the
        ' fit below.
        outerArcInfo.CenterY = outerArc.Center.Y
        outerArcInfo.NewCenterX = 0
        outerArcInfo.NewCenterY = 0

        outerArcInfo.EntityIndex = indexArcOuter
        outerArcInfo.NewRadius = 0
        outerArcInfo.OldRadius = outerArc.Radius

        Dim xp1 As Double
        Dim yp1 As Double
        Dim xp2 As Double
        Dim yp2 As Double
        Dim xp3 As Double
        Dim yp3 As Double

        'Wide
        xp1 = 0
        ' The points are symmetric about x = DimA / 2. DimA=60, DimB=20 and DimC=50 fit the circle
        ' through (0,20), (30,50) and (60,20), with centre (30, 20) and radius 30.
        yp1 = DimB
        xp2 = DimA * 0.5
        yp2 = DimC
        xp3 = DimA
        yp3 = DimB

        Using arc As DxfArc = ArcFrom3Points(xp3, yp3, xp2, yp2, xp1, yp1)
            outerArcInfo.NewRadius = arc.Radius
            outerArcInfo.NewCenterX = arc.Center.X
            outerArcInfo.NewCenterY = arc.Center.Y
        End Using

        ' The only record ResizeAll receives through m_vaOuterArcInfo.
        m_vaOuterArcInfo.Add(outerArcInfo)

        Exit Sub

ErrorHandler:
        Dim sSource As String
        ' Errors sourced from BLDraw are renamed to this class and procedure, and other sources
        ' are kept. The number and description are raised again unchanged.
        sSource = If(Err.Source = "BLDraw", MOD_NAME & "DXF_Anc_Ref]", Err.Source)
        Err.Raise(Err.Number, sSource, Err.Description)
        Resume
    End Sub

#End Region 'Public Functions

End Class
