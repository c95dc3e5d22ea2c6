' Rescales a half-round window that has an extra vertical reference halfway up the left jamb.
' Resize calls DXF_Anc_Ref, which reads the outer left and bottom lines and the top arc. It fills
' four anchors (bottom-left corner, arc top, spring line and jamb midpoint) and one outer-arc
' record, and ResizeAll applies them. The arc is refit through both spring ends at DimB and the
' top midpoint at DimC. DXF_Anc_Ref must run first, because it rebuilds the shared arc list.
Imports WW.Cad.Model.Entities

Friend Class clsWNDHHalfRnd_Win
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsWNDHHalfRnd_Win."
    ''' <summary>
    ''' Rebuilt with one top-arc entry on each DXF_Anc_Ref call and read by ResizeAll.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

    Public Overrides Sub Resize(llcX As Double, llcY As Double,
                     urcX As Double, urcY As Double, DimA As Double,
                     DimB As Double, DimC As Double, DimD As Double,
                     DimE As Double, DimF As Double, DimV As Object)
        With Me


            ' There is no default for a zero DimC here, so DimC is used as given for the arc top.
            Dim wAnchor(3) As Anchor
            Dim ArHrz() As Integer = {0, 1}
            ' Vertical order is 0 (at 0), 3 (at DimD), 2 (at DimB) and 1 (at DimC), which runs
            ' bottom to top when DimD lies between 0 and DimB; horizontally only anchors 0 and 1
            ' differ in X.
            Dim ArVrt() As Integer = {0, 3, 2, 1}


            ' Fills wAnchor through the shared array reference and rebuilds m_vaOuterArcInfo for
            ' ResizeAll.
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
            Dim OuterAIndex As Integer, BottomOuterL As DxfLine, LeftOuterL As DxfLine, ArcOut As DxfArc
            ArcOut = Nothing
            BottomOuterL = Nothing
            LeftOuterL = Nothing

            ' If a search returns Nothing, the member accesses below raise into ErrHandler.
            FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, LeftOuterL, 0.05, True, True) 'left
            FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, BottomOuterL, 0.05, True, True) 'bottom

            ' The arc is searched between the bottom line's Start.X and End.X, treating Start as
            ' the left end.
            FindOutsideArc(BottomOuterL.Start.X, BottomOuterL.End.X, ArcOut, 0.05, OuterAIndex, -99999999.99999, 99999999.99999, True, True) 'top arc

            With wAnchor(0)
                .RefX = BottomOuterL.Start.X
                .RefY = LeftOuterL.Start.Y
                .NewRefX = 0
                .NewRefY = 0
            End With

            'refx,refy start at top of arc, go cw
            With wAnchor(1)
                .RefX = BottomOuterL.End.X
                ' The old arc top moves to (DimA, DimC).
                .RefY = ArcHighPoint(OuterAIndex)
                .NewRefX = DimA
                .NewRefY = DimC

            End With

            With wAnchor(2)
                .RefX = wAnchor(0).RefX
                ' The top of the left jamb is the spring line, and it moves to height DimB.
                .RefY = LeftOuterL.End.Y
                .NewRefX = 0
                .NewRefY = DimB
            End With

            With wAnchor(3)
                .RefX = wAnchor(0).RefX
                ' The old Y is halfway between the bottom and the left jamb top, e.g. 24 for a
                ' jamb from 0 to 48, and it moves to height DimD.
                .RefY = wAnchor(0).RefY + (wAnchor(2).RefY - wAnchor(0).RefY) * 0.5
                .NewRefX = 0
                .NewRefY = DimD
            End With

            ' The old center and radius are kept with the new values for entity OuterAIndex.
            wParams.CenterX = ArcOut.Center.X
            wParams.CenterY = ArcOut.Center.Y
            wParams.NewCenterX = 0
            wParams.NewCenterY = 0
            wParams.EntityIndex = OuterAIndex
            wParams.NewRadius = 0
            wParams.OldRadius = ArcOut.Radius


            ' The arc points are both spring ends and the top midpoint; DimA 36, DimB 42, DimC 60
            ' gives radius 18 and center (18, 42).
            dX1 = 0 : dY1 = DimB
            dX2 = DimA * 0.5 : dY2 = DimC
            dX3 = DimA : dY3 = DimB
            ' Only the radius and center are kept, and the temporary arc is disposed at End Using.
            Using tArc As DxfArc = ArcFrom3Points(dX3, dY3, dX2, dY2, dX1, dY1)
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
            sSource = "[clsWNDHHalfRnd_Win.DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)

    End Sub
End Class
