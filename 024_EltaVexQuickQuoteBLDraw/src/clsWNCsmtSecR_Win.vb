' Rescales the mirrored form of the sectional casement, an arc top between jambs of unequal
' height. Resize defaults DimC and calls DXF_Anc_Ref, which reads the outer left, bottom and right
' lines plus the top arc. It then fills three anchors and one outer-arc record, and ResizeAll
' applies them. Compared with the left-hand form, the arc's DimB end and its extra point move to
' the opposite side. m_vaOuterArcInfo must be rebuilt before ResizeAll runs.
Imports WW.Cad.Model.Entities

Friend Class clsWNCsmtSecR_Win
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsWNCsmtSecR_Win.cls."

    ''' <summary>
    ''' Holds one top-arc entry after each successful DXF_Anc_Ref call.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)


    Public Overrides Sub Resize(llcX As Double, llcY As Double,
                     urcX As Double, urcY As Double, DimA As Double,
                     DimB As Double, DimC As Double, DimD As Double,
                     DimE As Double, DimF As Double, DimV As Object)
        With Me


            ' A zero DimC falls back to DimA; DXF_Anc_Ref builds its geometry from DimA, DimB and
            ' DimD.
            If DimC = 0 Then
                DimC = DimA
            End If


            Dim wAnchor(3) As Anchor
            ' Vertical order by new Y is 0 (at 0), 2 (at DimB) and 1 (at DimD); horizontally 0 is
            ' at X 0 and 1 at X DimA.
            Dim ArVrt() As Integer = {0, 2, 1}
            Dim ArHrz() As Integer = {0, 1}

            ' Writes the anchors through the shared array reference and rebuilds the arc list
            ' before ResizeAll reads them.
            .DXF_Anc_Ref(llcX, llcY, urcX, urcY,
                         DimA, DimB, DimC, DimD, wAnchor)

            ResizeAll(wAnchor, ArHrz, ArVrt, m_vaOuterArcInfo, True)

        End With
    End Sub

    ''' <summary>
    ''' Empty override, so drawing a casement does nothing for this shape.
    ''' </summary>
    Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double,
                     urcX As Double, urcY As Double, DimA As Double,
                     DimB As Double, DimC As Double, DimD As Double,
                     DimE As Double, DimF As Double, DimV As Object)
        With Me


        End With


    End Sub

    Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double,
                         urcY As Double, DimA As Double, DimB As Double,
                         DimC As Double, DimD As Double, ByVal wAnchor() As Anchor)
        'starts at bottom left and goes clockwise
        Dim sSource As String
        On Error GoTo ErrHandler
        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        With Me
            'dimA is the offset, dimb is the SH (excluding head)
            Dim wParams As OuterArcInfo
            Dim dX1 As Double, dY1 As Double, dX2 As Double, dY2 As Double, dX3 As Double, dY3 As Double
            Dim OuterAIndex As Integer, BottomOuterL As DxfLine, LeftOuterL As DxfLine, RightOuterL As DxfLine, ArcOut As DxfArc
            LeftOuterL = Nothing
            BottomOuterL = Nothing
            RightOuterL = Nothing
            ArcOut = Nothing
            FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, LeftOuterL, 0.05, True, True) 'left vert
            FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, BottomOuterL, 0.05, True, True) 'bottom hrz
            ' The right jamb is looked up at the bottom line's End.X, taking End as the right end.
            FindOutsideLine(BottomOuterL.End.X, MidevioLineTypes.Vertical, 0, RightOuterL, 0.05, True, True) 'Right vert
            ' If the arc or any line is not found, the member accesses below raise into
            ' ErrHandler.
            FindOutsideArc(BottomOuterL.Start.X, BottomOuterL.End.X, ArcOut, 0.05, OuterAIndex, -99999999.99999, 99999999.99999, True, True)

            With wAnchor(0)
                .RefX = BottomOuterL.Start.X
                .RefY = LeftOuterL.Start.Y
                .NewRefX = 0
                .NewRefY = 0
            End With

            'refx,refy start at top of arc, go cw
            With wAnchor(1)
                ' Anchor 1 pairs the right X with the top Y of the left jamb and moves to (DimA,
                ' DimD).
                .RefX = BottomOuterL.End.X
                .RefY = LeftOuterL.End.Y
                .NewRefX = DimA
                .NewRefY = DimD

            End With

            With wAnchor(2)
                .RefX = wAnchor(0).RefX
                ' Anchor 2 pairs the left X with the top Y of the right jamb and moves to (0,
                ' DimB).
                .RefY = RightOuterL.End.Y
                .NewRefX = 0
                .NewRefY = DimB
            End With


            wParams.CenterX = ArcOut.Center.X
            wParams.CenterY = ArcOut.Center.Y
            wParams.NewCenterX = 0
            wParams.NewCenterY = 0
            wParams.EntityIndex = OuterAIndex
            wParams.NewRadius = 0
            wParams.OldRadius = ArcOut.Radius

            ' The arc ends are (DimA, DimB) and (0, DimD), and the extra point (0, DimB) comes
            ' from anchors 0 and 2; e.g. DimA 30, DimB 50, DimD 35 gives (30, 50), (0, 35) and (0,
            ' 50).
            dX1 = 0 : dY1 = DimD
            dX2 = wAnchor(0).NewRefX : dY2 = wAnchor(2).NewRefY
            dX3 = DimA : dY3 = DimB
            ' Double.MinValue is passed as the last argument; only the radius and center are kept
            ' before disposal.
            Using tArc As DxfArc = ArcFrom2PointsAndCP(dX3, dY3, dX1, dY1, dX2, dY2, Double.MinValue)
                With wParams
                    .NewRadius = tArc.Radius
                    .NewCenterX = tArc.Center.X
                    .NewCenterY = tArc.Center.Y
                End With
            End Using
            Me.m_vaOuterArcInfo.Add(wParams)

        End With

        Exit Sub
ErrHandler:
        ' Errors sourced as "BLDraw" are re-raised tagged with this method; other errors keep
        ' their own source, number and description.
        If Err.Source = "BLDraw" Then
            sSource = "[clsWNCsmtSecR_Win.cls.DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)

    End Sub
End Class
