' Rescales a half-round window that has an extra horizontal anchor at the midpoint of the bottom
' line. Resize defaults the spring and top heights and calls DXF_Anc_Ref, which reads the outer
' left and bottom lines and the top arc. It fills four anchors and one outer-arc record, and
' ResizeAll applies them. The new X positions are 0, DimA/2 and DimA, and the new Y positions are
' 0, DimB and DimC. DimD is not passed to DXF_Anc_Ref in this shape.
Imports WW.Cad.Model.Entities

Friend Class clsWNHalfRnd2Wide_Win
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsWNHalfRnd2Wide_Win."
    ''' <summary>
    ''' Rebuilt with one top-arc entry by each DXF_Anc_Ref call and read by ResizeAll afterwards.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

    Public Overrides Sub Resize(llcX As Double, llcY As Double,
                     urcX As Double, urcY As Double, DimA As Double,
                     DimB As Double, DimC As Double, DimD As Double,
                     DimE As Double, DimF As Double, DimV As Object)
        With Me

            Dim wAnchor(3) As Anchor
            ' ArVrt orders 0 (at 0), 3 (at DimB) and 1 (at DimC); ArHrz orders 0 (X 0), 2 (X
            ' DimA/2) and 1 (X DimA).
            Dim ArVrt() As Integer = {0, 3, 1}
            Dim ArHrz() As Integer = {0, 2, 1}

            Dim dTmp As Double

            ' Through dTmp, DimC takes the given DimB and DimB becomes that value minus half the
            ' width; e.g. DimA 36, DimB 60 gives DimB 42 and DimC 60, a true half circle.
            If DimC = 0 Then
                DimC = DimB - (DimA * 0.5)
                dTmp = DimB
                DimB = DimC
                DimC = dTmp 'ctr arc subtracted from dimc (sh)
            End If

            ' Fills wAnchor through the shared array reference and rebuilds m_vaOuterArcInfo
            ' before ResizeAll reads them.
            .DXF_Anc_Ref(llcX, llcY, urcX, urcY,
                         DimA, DimB, DimC, wAnchor)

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
                         DimC As Double, ByVal wAnchor() As Anchor)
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

            ' The arc is searched across the bottom line's Start.X to End.X, taking Start as the
            ' left end.
            FindOutsideArc(BottomOuterL.Start.X, BottomOuterL.End.X, ArcOut, 0.05, OuterAIndex, -99999999.99999, 99999999.99999, True, True) 'top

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
                ' The old X is the midpoint of anchors 0 and 1, e.g. 40 for ends at 10 and 70, and
                ' it moves to DimA/2 on the bottom line.
                .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.5)
                .RefY = wAnchor(0).RefY
                .NewRefX = DimA * 0.5
                .NewRefY = 0
            End With

            With wAnchor(3)
                .RefX = wAnchor(0).RefX
                ' The top of the left jamb moves to (0, DimB).
                .RefY = LeftOuterL.End.Y
                .NewRefX = 0
                .NewRefY = DimB
            End With


            ' The old arc center and radius are recorded for entity OuterAIndex.
            wParams.CenterX = ArcOut.Center.X
            wParams.CenterY = ArcOut.Center.Y
            wParams.NewCenterX = 0
            wParams.NewCenterY = 0
            wParams.EntityIndex = OuterAIndex
            wParams.NewRadius = 0
            wParams.OldRadius = ArcOut.Radius


            ' The arc passes through both spring ends and the top midpoint; DimA 36, DimB 42, DimC
            ' 60 gives radius 18 and center (18, 42).
            dX1 = 0 : dY1 = DimB
            dX2 = DimA * 0.5 : dY2 = DimC
            dX3 = DimA : dY3 = DimB
            ' Only the radius and center are copied before the temporary arc is disposed.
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
            sSource = "[clsWNHalfRnd2Wide_Win.DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)

    End Sub
End Class
