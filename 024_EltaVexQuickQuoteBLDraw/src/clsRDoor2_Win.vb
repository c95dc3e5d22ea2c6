' Reshapes an outline of two vertical lines with an arc across their tops to width DimA, shoulder
' height DimB and peak height DimC. Resize first corrects DimB and DimC. DXF_Anc_Ref then finds
' the lines and the arc, fills the anchors that pair old drawing points with new positions, and
' rebuilds the arc list field with the arc's old and new circle. The inherited ResizeAll consumes
' the anchors, their orders and that list, so DXF_Anc_Ref must run before it.
Imports WW.Cad.Model.Entities
Imports WW.Math

Friend Class clsRDoor2_Win
    Inherits clsBase_Window

#Region "Constants..."

    Private Const MOD_NAME As String = "[clsRDoor2_Win."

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
        Dim wAnchor(3) As Anchor
        ' Anchor indices ordered left to right by new X (0, DimA/2, DimA); vaRow orders them
        ' bottom to top by new Y (0, DimB, DimC).
        Dim vaCol() As Integer = {0, 2, 1}
        Dim vaRow() As Integer = {0, 3, 1}

        'make sure there is a height
        If DimC = 0 Then
            DimC = DimB * 1.15#
        ElseIf DimB = DimC Then
            DimC = DimB * 1.15#
        End If

        'make sure the arc fits inside
        If DimB < (DimC - (DimA * 0.5)) Then
            DimB = DimC - (DimA * 0.4)
        ElseIf DimB > DimC Then
            DimB = DimC * 0.9
        End If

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

        'bottom center anchor
        With wAnchor(2)
            .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
            .RefY = wAnchor(0).RefY
            .NewRefX = (DimA * 0.5)
            .NewRefY = 0
        End With

        'left line end anchor point
        With wAnchor(3)
            ' The left line's end height becomes the shoulder height DimB.
            .RefX = wAnchor(0).RefX
            .RefY = tLineL.End.Y
            .NewRefX = 0
            .NewRefY = DimB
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
        ' Left shoulder, peak and right shoulder in the new frame. With DimA=60, DimB=100,
        ' DimC=115 the circle through them has radius (30²+15²)/(2*15)=37.5 and centre (30, 77.5).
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
