' Resizes an outline of lines and one outer arc whose bottom point lies under the top-right
' corner. Resize applies default dimensions, and DXF_Anc_Ref locates the outer lines and arc,
' builds four anchors and computes the arc's new centre and radius. ResizeAll then moves the
' entities from those anchors and the rebuilt m_vaOuterArcInfo, so DXF_Anc_Ref must run first on
' each resize.
Option Explicit On

Imports EltaVex.WW
Imports WW.Math
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Drawing.GDI

Friend Class clsNWDHSecR_Win : Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsNWDHSecR_Win.cls."

    ''' <summary>
    ''' Replaced with a new single-entry list on every DXF_Anc_Ref call, pairing the found arc's old
    ''' geometry with the computed new centre and radius.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

#Region "Public Functions"

    ''' <summary>
    ''' The defaults cascade in order: DimB=30 with DimC=DimD=0 gives DimD=30, then DimC=15, then
    ''' DimB=25.5 because DimB now equals DimD.
    ''' </summary>
    Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, _
                                    DimA As Double, DimB As Double, DimC As Double, DimD As Double, _
                                    DimE As Double, DimF As Double, DimV As Object)

        'set defaults
        If DimC = 0 AndAlso DimD = 0 Then DimD = DimB
        If DimC = 0 Then DimC = DimD / 2
        ' Without this step, equal heights would make the wide-case arc points collinear.
        If DimB = DimD Then DimB = (DimD * 0.85)

        Dim wAnchor(3) As Anchor
        ' Entries in both lists stay within wAnchor's bounds 0 to 3, and the Hz list goes to
        ' ResizeAll first.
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

        'Reset the global arc entity info variable.
        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        Const PROC As String = "DXF_Anc_Ref"
        Dim outerArcInfo As OuterArcInfo
        Dim indexArcOuter As Integer

        Dim outerArc As DxfArc = Nothing
        Dim outerLineX1 As DxfLine = Nothing
        Dim outerLineY As DxfLine = Nothing
        Dim outerLineRight As DxfLine = Nothing

        'Find the outside lines.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, outerLineX1, 0.05, True, True)
        ' The arc search runs between the X ends of the horizontal line at llcY, with the
        ' ±99999999.99999 limits leaving Y effectively open. A vertical line found at that line's
        ' far end supplies the bottom-right height.
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, outerLineY, 0.05, True, True)

        'Find the outside arc.
        FindOutsideArc(outerLineY.Start.X, outerLineY.End.X, outerArc, 0.05, indexArcOuter, -99999999.99999, 99999999.99999, True, True)

        'Find the outside lines.
        FindOutsideLine(outerLineY.End.X, MidevioLineTypes.Vertical, 0, outerLineRight, 0.05, True, True)

        'Top-left
        wAnchor(0).RefX = outerLineY.Start.X
        ' Anchor 0 becomes the origin of the new dimension space.
        wAnchor(0).RefY = outerLineX1.Start.Y
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        'Top-right 
        wAnchor(1).RefX = outerLineY.End.X
        ' Anchor 1 reads its reference height from the far end of the vertical line at llcX and
        ' targets (DimA, DimD).
        wAnchor(1).RefY = outerLineX1.End.Y
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimD

        'Middle-left
        wAnchor(2).RefX = wAnchor(0).RefX
        ' Anchor 2 sits midway between the reference heights of anchors 0 and 1, e.g. 0 and 60
        ' give 30, and maps to height DimC.
        wAnchor(2).RefY = wAnchor(0).RefY + (wAnchor(1).RefY - wAnchor(0).RefY) * 0.5
        wAnchor(2).NewRefX = 0
        wAnchor(2).NewRefY = DimC

        ' Only applies when DimB arrives as zero. DimB is ByVal, so the result stays local to
        ' anchor 3 and the arc points.
        If DimB = 0 Then DimB = ArcYPoint2(wAnchor(0).NewRefX, wAnchor(0).NewRefY, DimD, wAnchor(1).NewRefX, True, -1)

        'Bottom-right
        wAnchor(3).RefX = wAnchor(1).RefX
        ' Anchor 3 shares anchor 1's X in both spaces and targets height DimB, taken from the
        ' vertical line at the horizontal line's far end.
        wAnchor(3).RefY = outerLineRight.End.Y
        wAnchor(3).NewRefX = wAnchor(1).NewRefX
        wAnchor(3).NewRefY = DimB

        'Reset the global arc entity info variable.
        outerArcInfo = Nothing

        'Bottom-left - radius and center
        outerArcInfo.CenterX = outerArc.Center.X
        ' The old centre and radius come from the found arc. The new ones are filled from
        ' whichever arc the branch below builds.
        outerArcInfo.CenterY = outerArc.Center.Y

        outerArcInfo.NewCenterX = 0
        outerArcInfo.NewCenterY = 0

        outerArcInfo.EntityIndex = indexArcOuter
        outerArcInfo.NewRadius = 0
        outerArcInfo.OldRadius = outerArc.Radius

        ' One arc variable serves all three branches, so its values are copied and it is disposed
        ' once, after the If.
        Dim arc As DxfArc = Nothing

        'Adjust point 3 according to width / height.
        Dim sqrDiffX As Double = Math.Abs(wAnchor(0).NewRefX - wAnchor(3).NewRefX)
        ' sqrDiffX is the run DimA and sqrDiffY is the rise DimD - DimB, for example 40 and 6 for
        ' DimA=40, DimB=34 and DimD=40.
        Dim sqrDiffY As Double = Math.Abs(wAnchor(1).NewRefY - wAnchor(3).NewRefY)

        If CompareEQ(sqrDiffX, sqrDiffY, 0.05) Then
            ' When CompareEQ accepts the spans as equal at 0.05, the new arc is centred at (0,
            ' DimB) with radius DimA.
            Dim pt As New Point3D(0, DimB, 0)
            ' Only the centre (0, DimB) and radius DimA are read below; the angles play no
            ' part.
            arc = New DxfArc(pt, DimA, 0, 180)
        Else
            If sqrDiffX > sqrDiffY Then
                'Wide
                Dim xp1 As Double = -DimA
                ' Wide: the points are symmetric about x = 0, so the centre lies there. For
                ' DimA=40, DimB=34 and DimD=40, the circle through (-40,34), (0,40) and (40,34)
                ' has its centre at (0, about -96.33) and a radius of about 136.33.
                Dim yp1 As Double = DimB
                Dim xp2 As Double = 0
                Dim yp2 As Double = DimD
                Dim xp3 As Double = DimA
                Dim yp3 As Double = DimB

                arc = ArcFrom3Points(xp3, yp3, xp2, yp2, xp1, yp1)
            ElseIf sqrDiffX < sqrDiffY Then
                'Tall.
                Dim xp1 As Double = 0
                Dim yp1 As Double = DimD
                Dim xp2 As Double = DimA
                Dim yp2 As Double = DimB
                Dim xp3 As Double = 0
                ' Tall: this point mirrors (0, DimD) across y = DimB, which places the centre on y
                ' = DimB; DimB=20 and DimD=50 give -10.
                Dim yp3 As Double = DimB - (DimD - DimB)

                arc = ArcFrom3Points(xp3, yp3, xp2, yp2, xp1, yp1)
            End If
        End If

        ' The new centre and radius copied here are in target coordinates, relative to anchor 0 at
        ' the origin.
        outerArcInfo.NewRadius = arc.Radius
        outerArcInfo.NewCenterX = arc.Center.X
        outerArcInfo.NewCenterY = arc.Center.Y

        arc.Dispose()
        arc = Nothing

        ' The record appended here is the only entry ResizeAll gets through m_vaOuterArcInfo.
        m_vaOuterArcInfo.Add(outerArcInfo)

        Exit Sub

ErrorHandler:
        Dim sSource As String
        ' Retags errors sourced from BLDraw with this class and procedure, then re-raises them
        ' with the same number and description.
        sSource = If(Err.Source = "BLDraw", MOD_NAME & "DXF_Anc_Ref]", Err.Source)
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

#End Region 'Public Functions

End Class
