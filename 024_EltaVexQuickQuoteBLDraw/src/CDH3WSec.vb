''' <summary>
''' Fits a window outline with an arched top to requested dimensions by pairing points found in the
''' existing DXF geometry with target coordinates. Resize fills in a default arch height, then
''' DXF_Anc_Ref finds the left side, the bottom line and the top arc, builds six anchors and records
''' the arc's current and target circle in m_vaOuterArcInfo. Resize must call DXF_Anc_Ref before
''' ResizeAll, because ResizeAll reads both the anchors and that arc list.
''' </summary>
Friend Class CDH3WSec
    Inherits EltaVex.QuickQuote.BLDraw.clsBase_Window

    Private Const MOD_NAME As String = "[CDH3WSec.cls."
    ''' <summary>
    ''' Replaced by a new list on every DXF_Anc_Ref call and given one entry, so it describes only
    ''' the most recent resize.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, _
                                ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, _
                                ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        ' Six anchors, indices 0 to 5. DXF_Anc_Ref fills every one, and ResizeAll reads them
        ' through tDim and rDim.
        Dim Anc(5) As EltaVex.QuickQuote.BLDraw.Anchor
        Dim tDim() As Integer = {0, 2, 3, 1} 'Translate WinDraw anchor to DXF anchor
        Dim rDim() As Integer = {0, 5, 4, 1} 'Reference diagonal

        ' With no arch height given, the top is set DimA/2 above the side height. For example,
        ' DimA 36 and DimB 48 give DimC 66, which makes the top a half circle.
        If DimC = 0 Then DimC = DimB + (DimA * 0.5)

        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, Anc)
        Call modUtils.ResizeAll(Anc, tDim, rDim, m_vaOuterArcInfo, True)
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        'DXF geometry defined along with Resize() function
    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, _
                            ByVal DimC As Double, ByVal wAnchor() As EltaVex.QuickQuote.BLDraw.Anchor)

        On Error GoTo DXF_Anc_Ref_Error

        Dim iIndex As Integer
        Dim OuterArcInfo As EltaVex.QuickQuote.BLDraw.OuterArcInfo
        Dim xEnt As WW.Cad.Model.Entities.DxfArc = Nothing
        Dim dimLine As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim Cent As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim DimCX As Double
        Dim DimCY As Double
        Dim DimAX As Double
        Dim DimAY As Double
        Dim AngStart As Double
        Dim AngEnd As Double

        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        'Anchor Points at -
        '1. Bottom left corner
        '2. Right side at the high point of the arc
        '3. One third along the bottom (for resize)
        '4. Two thirds along the bottom (for resize)
        '5. Top of the left vertical line
        '6. Half of the height on the left side

        'Find the outside vertical and horizontal lines
        Call modUtils.FindOutsideLine(llcX, EltaVex.QuickQuote.BLDraw.modBLDGlobals.MidevioLineTypes.Vertical, 0, dimLine, 0.05, True, True)
        ' Cent's end X values bound the arc search below. If Cent stays Nothing, reading
        ' Cent.Start raises an error that the handler at the end rethrows.
        Call modUtils.FindOutsideLine(llcY, EltaVex.QuickQuote.BLDraw.modBLDGlobals.MidevioLineTypes.Horizontal, 0, Cent, 0.05, True, True)

        'Get the arc and the high point of the arc
        Call EltaVex.QuickQuote.BLDraw.modUtils.FindOutsideArc(Cent.Start.X, Cent.End.X, xEnt, 0.05, _
                                                               iIndex, -99999999.99999, 99999999.99999, True, True)

        With wAnchor(0)
            .RefX = Cent.Start.X
            .RefY = dimLine.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        With wAnchor(1)
            .RefX = Cent.End.X
            ' The right anchor takes the arc's highest Y rather than the side height, so it maps
            ' the arch top to DimC.
            .RefY = EltaVex.QuickQuote.BLDraw.modMathUtils.ArcHighPoint(iIndex)
            .NewRefX = DimA
            .NewRefY = DimC
        End With

        With wAnchor(2)
            ' The bottom points at one third and two thirds of the current width map to the same
            ' fractions of DimA.
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.3333)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.3333
            .NewRefY = 0
        End With

        With wAnchor(3)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.6667)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.6667
            .NewRefY = 0
        End With

        With wAnchor(4)
            .RefX = wAnchor(0).RefX
            .RefY = dimLine.End.Y
            .NewRefX = 0
            .NewRefY = DimB
        End With

        With wAnchor(5)
            .RefX = wAnchor(0).RefX
            ' Halfway up between the bottom and the arc top, mapped to half of DimC.
            .RefY = wAnchor(0).RefY + ((wAnchor(1).RefY - wAnchor(0).RefY) * 0.5)
            .NewRefX = 0
            .NewRefY = DimC * 0.5

        End With

        OuterArcInfo = New modGlobalConstants.OuterArcInfo

        OuterArcInfo.CenterX = xEnt.Center.X
        OuterArcInfo.CenterY = xEnt.Center.Y
        OuterArcInfo.NewCenterX = 0
        OuterArcInfo.NewCenterY = 0
        OuterArcInfo.EntityIndex = iIndex
        OuterArcInfo.NewRadius = 0
        OuterArcInfo.OldRadius = xEnt.Radius

        ' The arc is fitted through (DimA, DimB), (DimA/2, DimC) and (0, DimB): the two side tops
        ' and the apex. AngEnd and AngStart serve only as the left point's X and Y. With 36, 48
        ' and 66 the circle has center (18, 48) and radius 18.
        AngEnd = 0
        AngStart = DimB
        DimAX = DimA * 0.5
        DimAY = DimC

        DimCX = DimA
        DimCY = DimB

        ' The fitted arc is disposed once its radius and center have been copied into
        ' OuterArcInfo.
        Using arc As WW.Cad.Model.Entities.DxfArc = EltaVex.QuickQuote.BLDraw.modEntityUtils.ArcFrom3Points(DimCX, DimCY, DimAX, DimAY, AngEnd, AngStart)
            OuterArcInfo.NewRadius = arc.Radius
            OuterArcInfo.NewCenterX = arc.Center.X
            OuterArcInfo.NewCenterY = arc.Center.Y
        End Using

        m_vaOuterArcInfo.Add(OuterArcInfo)

        Exit Sub

' If the error source is "BLDraw", it is replaced with this procedure's tag. Any other source is
' kept, and the number and description are passed through unchanged.
DXF_Anc_Ref_Error:

        Dim strProc As String
        If Err.Source = "BLDraw" Then
            strProc = "[CDH3WSec.cls.DXF_Anc_Ref]"
        Else
            strProc = Err.Source
        End If
        Err.Raise(Err.Number, strProc, Err.Description)

    End Sub

End Class
