' Reshapes an outline of two vertical lines under a top arc to width DimA, shoulder height DimB
' and peak height DimC. Three interior bottom anchors, at the quarters and the middle, make the
' bottom stretch in four equal spans. Resize fills in a missing DimC. DXF_Anc_Ref then builds six
' anchors and records the arc's old and new circle. Finally the inherited ResizeAll applies them.
Imports WW.Cad.Model.Entities
Imports WW.Math

Friend Class clsRDoor4_Win
    Inherits clsBase_Window

#Region "Constants..."

    Private Const MOD_NAME As String = "[clsRDoor4_Win."

#End Region

#Region "Module Level Variables."

    ''' <summary>
    ''' Recreated on each DXF_Anc_Ref call with a single entry: the arc's entity index, old centre
    ''' and radius, and new centre and radius.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

#End Region

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                                ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

        'set entity and anchor information
        Dim wAnchor(5) As Anchor
        ' Anchor 5, the bottom centre, is created last but sits in the middle of the list so the
        ' columns run left to right: with DimA=80 their new X values are 0, 20, 40, 60, 80. Rows
        ' are bottom, shoulder, peak.
        Dim vaCol() As Integer = {0, 2, 5, 3, 1}
        Dim vaRow() As Integer = {0, 4, 1}

        'make sure there is a height
        If DimC = 0 Then DimC = DimB * 1.15#

        'create the anchor information
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)

        'now for the actual resizing
        ResizeAll(wAnchor, vaCol, vaRow, m_vaOuterArcInfo, True)
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                                      ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                      ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                            ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor)
        ' An error below, including reading a line or arc that a search left Nothing, is handled
        ' at ErrHandler.
        On Error GoTo ErrHandler

        Const cProc As String = "DXF_Anc_Ref"
        Dim lIndex As Integer
        Dim tLineL As DxfLine
        Dim tLineR As DxfLine
        Dim tArc As DxfArc
        Dim sSource As String
        Dim vCenterX As Double
        Dim vCenterY As Double
        Dim vStartX As Double
        Dim vStartY As Double
        Dim vEndX As Double
        Dim vEndY As Double
        Dim tOuterArc As OuterArcInfo

        'find the outer arc
        m_vaOuterArcInfo = New List(Of OuterArcInfo)
        tArc = Nothing
        tLineL = Nothing
        tLineR = Nothing
        ' Vertical lines at llcX and urcX (tolerance 0.05) bound the search for the arc between
        ' their X positions; lIndex receives the arc's entity index.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, tLineL, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, tLineR, 0.05, True, True)
        FindOutsideArc(tLineL.Start.X, tLineR.Start.X, tArc, 0.05, lIndex, -99999999.99999, 99999999.99999, True, True)

        'left line anchor point
        With wAnchor(0)
            .RefX = tLineL.Start.X
            .RefY = tLineL.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        'top right anchor
        With wAnchor(1)
            ' The right line's X with the arc's highest Y maps to (DimA, DimC), so the peak sets
            ' the full new height.
            .RefX = tLineR.Start.X
            .RefY = ArcHighPoint(lIndex)
            .NewRefX = DimA
            .NewRefY = DimC
        End With

        'bottom anchor at one quarter
        With wAnchor(2)
            ' The old X is a quarter of the way between the two line X positions on the bottom
            ' row, and it maps to a quarter of DimA.
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.25)
            .RefY = wAnchor(0).RefY
            .NewRefX = (DimA * 0.25)
            .NewRefY = 0
        End With

        'bottom anchor at three quarters
        With wAnchor(3)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.75)
            .RefY = wAnchor(0).RefY
            .NewRefX = (DimA * 0.75)
            .NewRefY = 0
        End With

        'left line end anchor point
        With wAnchor(4)
            .RefX = wAnchor(0).RefX
            ' The left line's end height becomes the shoulder height DimB.
            .RefY = tLineL.End.Y
            .NewRefX = 0
            .NewRefY = DimB
        End With

        'bottom center anchor
        With wAnchor(5)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.5)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.5
            .NewRefY = 0
        End With

        'need the outer arc center point
        tOuterArc = New OuterArcInfo
        With tOuterArc
            .CenterX = tArc.Center.X
            .CenterY = tArc.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = lIndex
            .NewRadius = 0
            .OldRadius = tArc.Radius
        End With

        '                                   DimB
        ' buildup point          DimA    (.)     ^
        '        o---------------(.)--------o    |
        ' left    \               (.)       /  DimC
        '   point  \              (.)      /     |
        '           \                     /      |
        '            \       Existing    /       |
        '             \       Arc       /        |
        '              \               /         |
        '               \             /          |
        '              DimA * 0.5    /

        vStartX = 0
        ' Left shoulder, peak and right shoulder in the new frame. With DimA=80, DimB=100,
        ' DimC=120 the circle through them has radius (40²+20²)/(2*20)=50 and centre (40, 70).
        vStartY = DimB
        vCenterX = DimA * 0.5
        vCenterY = DimC
        vEndX = DimA
        vEndY = DimB
        Using tNewArc As DxfArc = ArcFrom3Points(vEndX, vEndY, vCenterX, vCenterY, vStartX, vStartY)
            With tOuterArc
                .NewRadius = tNewArc.Radius
                .NewCenterX = tNewArc.Center.X
                .NewCenterY = tNewArc.Center.Y
            End With
        End Using
        m_vaOuterArcInfo.Add(tOuterArc)

        Exit Sub
ErrHandler:
        ' Errors sourced from BLDraw are raised again with this class and procedure as their
        ' source; other errors keep theirs. The number and description pass through unchanged.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & cProc & "]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

End Class
