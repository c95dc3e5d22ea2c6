' Resizes an outline made of lines and one outer arc. Resize fills in missing dimensions, then
' DXF_Anc_Ref finds the outer lines and arc in the current drawing and pairs each found reference
' point with a target point in the new dimension space. ResizeAll from the base class then moves
' the entities using those anchors and the arc record. DXF_Anc_Ref must run before ResizeAll
' because it rebuilds m_vaOuterArcInfo, which ResizeAll is handed.
Option Explicit On

Imports EltaVex.WW
Imports WW.Math
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Drawing.GDI

Friend Class clsNWDHSecL_Win : Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsNWDHSecL_Win.cls.cls."

    ''' <summary>
    ''' Rebuilt on every DXF_Anc_Ref call with exactly one entry: the outer arc's old centre and
    ''' radius, its entity index and the new centre and radius.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

#Region "Public Functions"

    ''' <summary>
    ''' The defaults cascade in order: with DimB=40 and DimC=DimD=0, DimD becomes 40, DimC becomes
    ''' 20, and since DimB now equals DimD, DimB drops to 34.
    ''' </summary>
    Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, _
                                    DimA As Double, DimB As Double, DimC As Double, DimD As Double, _
                                    DimE As Double, DimF As Double, DimV As Object)

        'set defaults
        If DimC = 0 AndAlso DimD = 0 Then DimD = DimB
        If DimC = 0 Then DimC = DimD / 2
        ' Keeps the bottom target height below DimD; with DimB equal to DimD, the wide-case points
        ' in DXF_Anc_Ref would lie on one line and fit no circle.
        If DimB = DimD Then DimB = (DimD * 0.85)

        Dim wAnchor(3) As Anchor
        ' Every entry in both lists lies within wAnchor's bounds 0 to 3; here the Hz list is
        ' passed to ResizeAll ahead of the MIDEVIO list.
        Dim vaSumTrimMIDEVIO() As Integer = New Integer() {0, 2, 3, 1}
        Dim vaSumTrimHz() As Integer = New Integer() {0, 1}

        'get the arc rad and center for outerinfo structer
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, wAnchor)

        'size the line and arc entities and were done!
        ResizeAll(wAnchor, vaSumTrimHz, vaSumTrimMIDEVIO, m_vaOuterArcInfo, True)

    End Sub

    Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
    End Sub

    Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, wAnchor() As Anchor)
        On Error GoTo ErrorHandler

        Const PROC As String = "DXF_Anc_Ref"
        Dim outerArcInfo As OuterArcInfo
        Dim indexArcOuter As Integer

        'Reset the global arc entity info variable.
        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        Dim outerArc As DxfArc = Nothing
        Dim outerLineY As DxfLine = Nothing
        Dim outerLineX As DxfLine = Nothing
        Dim outerLineLeft As DxfLine = Nothing

        'Find the outside lines.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, outerLineY, 0.05, True, True)
        ' The vertical line at llcX and the horizontal line at llcY give the corners. The arc is
        ' then searched between that horizontal line's X ends, with the ±99999999.99999 limits
        ' leaving Y effectively open. A second vertical line is found at the horizontal line's far
        ' end.
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, outerLineX, 0.05, True, True)

        'Find the outside arc.
        FindOutsideArc(outerLineX.Start.X, outerLineX.End.X, outerArc, 0.05, indexArcOuter, -99999999.99999, 99999999.99999, True, True)

        'Find the outside lines.
        FindOutsideLine(outerLineX.End.X, MidevioLineTypes.Vertical, 0, outerLineLeft, 0.05, True, True)

        'Top-left
        wAnchor(0).RefX = outerLineX.Start.X
        ' Anchor 0 maps the found corner to the origin of the new dimension space, and every other
        ' target point is measured from it.
        wAnchor(0).RefY = outerLineY.Start.Y
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        'Top-right 
        wAnchor(1).RefX = outerLineX.End.X
        ' Anchor 1 takes its reference height from the second vertical line and targets the full
        ' width and height (DimA, DimD).
        wAnchor(1).RefY = outerLineLeft.End.Y
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimD

        'Middle-left
        wAnchor(2).RefX = wAnchor(0).RefX
        ' Anchor 2 sits halfway between the reference heights of anchors 0 and 1, e.g. 10 and 50
        ' give 30, and targets height DimC.
        wAnchor(2).RefY = wAnchor(0).RefY + (wAnchor(1).RefY - wAnchor(0).RefY) * 0.5
        wAnchor(2).NewRefX = 0
        wAnchor(2).NewRefY = DimC

        ' Reached whenever DimB arrives as zero. DimB is passed ByVal, so the derived value only
        ' affects anchor 3 and the arc points below.
        If DimB = 0 Then DimB = ArcYPoint2(wAnchor(1).NewRefX, wAnchor(0).NewRefY, DimD, wAnchor(0).NewRefX, True, -1)

        'Bottom-left
        wAnchor(3).RefX = wAnchor(0).RefX
        ' Anchor 3 is the far end of the first vertical line, targeting (0, DimB).
        wAnchor(3).RefY = outerLineY.End.Y
        wAnchor(3).NewRefX = 0
        wAnchor(3).NewRefY = DimB

        'Reset the global arc entity info variable.
        outerArcInfo = Nothing

        'Bottom-left - radius and center
        outerArcInfo.CenterX = outerArc.Center.X
        ' The old centre and radius come from the arc found in the drawing. The new values start
        ' at zero and are set by the branch below.
        outerArcInfo.CenterY = outerArc.Center.Y

        outerArcInfo.NewCenterX = 0
        outerArcInfo.NewCenterY = 0

        outerArcInfo.EntityIndex = indexArcOuter
        outerArcInfo.NewRadius = 0
        outerArcInfo.OldRadius = outerArc.Radius

        'Adjust point 3 according to width / height.
        Dim sqrDiffX As Double = Math.Abs(wAnchor(1).NewRefX - wAnchor(3).NewRefX)
        ' The spans compare the arc's run DimA with its rise DimD - DimB. When CompareEQ accepts
        ' them at tolerance 0.05, the new arc is a quarter circle of radius DimA centred at (DimA,
        ' DimB).
        Dim sqrDiffY As Double = Math.Abs(wAnchor(1).NewRefY - wAnchor(3).NewRefY)

        If CompareEQ(sqrDiffX, sqrDiffY, 0.05) Then
            outerArcInfo.NewRadius = DimA
            outerArcInfo.NewCenterX = DimA
            outerArcInfo.NewCenterY = DimB
        Else
            Dim xp1 As Double
            Dim yp1 As Double
            Dim xp2 As Double
            Dim yp2 As Double
            Dim xp3 As Double
            Dim yp3 As Double

            ' Wide: the three points are symmetric about x = DimA, so the centre lies on that
            ' line. With DimA=40, DimB=34 and DimD=40, the circle through (0,34), (40,40) and
            ' (80,34) has its centre at (40, about -96.33) and a radius of about 136.33.
            If sqrDiffX > sqrDiffY Then
                'Wide
                xp1 = 0
                yp1 = DimB
                xp2 = DimA
                yp2 = DimD
                xp3 = DimA * 2
                yp3 = DimB

                ' Using disposes the temporary arc as soon as its radius and centre have been
                ' copied into the record.
                Using arc As DxfArc = ArcFrom3Points(xp3, yp3, xp2, yp2, xp1, yp1)
                    outerArcInfo.NewRadius = arc.Radius
                    outerArcInfo.NewCenterX = arc.Center.X
                    outerArcInfo.NewCenterY = arc.Center.Y
                End Using
            ElseIf sqrDiffX < sqrDiffY Then
                'Tall.
                xp1 = DimA
                ' Tall: this point mirrors (DimA, DimD) across y = DimB, which puts the centre on
                ' y = DimB; DimB=20 and DimD=50 give 20 - 30 = -10.
                yp1 = DimB - (DimD - DimB)
                xp2 = 0
                yp2 = DimB
                xp3 = DimA
                yp3 = DimD

                Using arc As DxfArc = ArcFrom3Points(xp3, yp3, xp2, yp2, xp1, yp1)
                    outerArcInfo.NewRadius = arc.Radius
                    outerArcInfo.NewCenterX = arc.Center.X
                    outerArcInfo.NewCenterY = arc.Center.Y
                End Using
            End If
        End If

        ' This single record is what ResizeAll receives through m_vaOuterArcInfo.
        m_vaOuterArcInfo.Add(outerArcInfo)

        Exit Sub

ErrorHandler:
        Dim sSource As String
        ' Errors whose source is BLDraw are retagged with this class and procedure name. Other
        ' sources pass through unchanged, and the number and description are kept.
        sSource = If(Err.Source = "BLDraw", MOD_NAME & "DXF_Anc_Ref]", Err.Source)
        Err.Raise(Err.Number, sSource, Err.Description)
        Resume
    End Sub

#End Region 'Public Functions

End Class
