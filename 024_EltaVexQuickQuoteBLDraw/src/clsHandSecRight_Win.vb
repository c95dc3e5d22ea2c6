''' <summary>
''' Refits a drawing made of a bottom line, a left line and one arc to new dimensions. Resize first
''' supplies a default DimC. DXF_Anc_Ref then finds those entities, sets two corner anchors and
''' records the arc's old and new geometry in m_vaOuterArcInfo. ResizeAll reads that list along with
''' the anchors, so DXF_Anc_Ref must run before it.
''' </summary>
Friend Class clsHandSecRight_Win
    Inherits clsBase_Window

    'assumes only one circle for a right hand section
    Private Const MOD_NAME = "[clsHandSecRight_Win."
    ''' <summary>
    ''' Recreated on every DXF_Anc_Ref call, then given a single entry for the arc that call found.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)
    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, _
                                ByVal urcX As Double, ByVal urcY As Double, _
                                ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, _
                                ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, _
                                ByVal DimV As Object)

        Dim Anchor(1) As Anchor
        Dim vaHorz, vaVert As Integer()

        vaHorz = {0, 1}
        vaVert = {0, 1}

        ' A zero DimC gets a default. When DimA >= DimB the formula reduces to DimA * 2.5, so
        ' A=40, B=20 gives 100. Otherwise it is DimB squared / DimA * 2.5, so A=20, B=40 gives
        ' 200.
        If DimC = 0 Then
            If DimA >= DimB Then
                DimC = (DimA / DimB) * DimB * 2.5
            Else
                DimC = (DimB / DimA) * DimB * 2.5
            End If
        End If

        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, Anchor)
        ' The arc list filled by DXF_Anc_Ref goes to ResizeAll together with the anchors, whose
        ' index lists hold only 0 and 1.
        ResizeAll(Anchor, vaVert, vaHorz, m_vaOuterArcInfo, True)

    End Sub
    Public Overrides Sub DrawCasement(ByVal dTrim As Double, _
                                    ByVal llcX As Double, ByVal llcY As Double, _
                                    ByVal urcX As Double, ByVal urcY As Double, _
                                    ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, _
                                    ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, _
                                    ByVal DimV As Object)

    End Sub
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, _
                            ByVal urcX As Double, ByVal urcY As Double, _
                            ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, _
                            ByVal wAnchor() As Anchor)

        ' 6/11/02 now looks for new circle that makes 'circle
        ' in right hand triangle

        On Error GoTo HandleErr

        Dim i As String
        Dim DxfLineAllLeft As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim DxfLineAllBot As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim DxfArcInnerTop As WW.Cad.Model.Entities.DxfArc = Nothing
        Dim iEntity As Integer
        Dim ArcTop, ArcBot, ArcLeft, ArcRight As Double
        Dim OTD As OuterArcInfo

        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        Call FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, DxfLineAllBot, 0.05, True, True)
        Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, DxfLineAllLeft, 0.05, True, True)

        ' The arc search spans the bottom line's X range, so that line must be found first;
        ' iEntity receives the arc's index for OTD.
        Call FindOutsideArc(DxfLineAllBot.Start.X, DxfLineAllBot.End.X, DxfArcInnerTop, 0.05, iEntity, -99999999.99999, 99999999.99999, True, True)

        ' Center X plus the cosine of an end angle times the radius gives the X of that end of the
        ' arc.
        ArcLeft = DxfArcInnerTop.Center.X + Math.Cos(DxfArcInnerTop.StartAngle) * DxfArcInnerTop.Radius
        ArcRight = DxfArcInnerTop.Center.X + Math.Cos(DxfArcInnerTop.EndAngle) * DxfArcInnerTop.Radius

        SwapValueM(ArcLeft, ArcRight)

        ' Anchor 0 maps the ArcLeft end at the bottom line's height to the origin. Anchor 1 maps
        ' ArcRight at the left line's top to (DimA, DimB).
        With wAnchor(0)
            .RefX = ArcLeft
            .RefY = DxfLineAllBot.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        'assumes DxfArcInnerTop is an circle-circle sibling is the circle top
        With wAnchor(1)
            .RefX = ArcRight
            .RefY = DxfLineAllLeft.End.Y
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        With OTD
            .CenterX = DxfArcInnerTop.Center.X
            .CenterY = DxfArcInnerTop.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = iEntity
            .NewRadius = 0
            .OldRadius = DxfArcInnerTop.Radius

            ' The four Arc variables are reused here as new-size values, passed as DimA, 0, 0,
            ' DimB along with DimC. Only the resulting arc's radius and center are kept.
            ArcTop = 0 'zero degrees IS ALWAYS TOP
            ArcBot = DimB
            ArcLeft = DimA
            ArcRight = 0 'zero degrees

            Using DxfArcNew As WW.Cad.Model.Entities.DxfArc = ArcFrom2PointsAndRadius(ArcLeft, ArcRight, ArcTop, ArcBot, DimC, False)
                .NewRadius = DxfArcNew.Radius
                .NewCenterX = DxfArcNew.Center.X
                .NewCenterY = DxfArcNew.Center.Y
            End Using
        End With

        m_vaOuterArcInfo.Add(OTD)

        Exit Sub
HandleErr:
        ' Errors whose source is BLDraw are raised again under this class and method name. Other
        ' sources, and every number and description, pass through unchanged.
        If Err.Source = "BLDraw" Then
            i = MOD_NAME & "DXF_Anc_Ref]"
        Else
            i = Err.Source
        End If
        Err.Raise(Err.Number, i, Err.Description)
    End Sub
End Class
