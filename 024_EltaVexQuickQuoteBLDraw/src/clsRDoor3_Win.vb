' Reshapes an outline of two vertical lines under a top arc to width DimA, shoulder height DimB
' and peak height DimC. Two interior bottom anchors make the bottom stretch in three spans. Resize
' orders and limits DimB against DimC. DXF_Anc_Ref then builds five anchors and stores the arc's
' old and new circle in the arc list field. Finally the inherited ResizeAll applies them.
Imports WW.Cad.Model.Entities
Imports WW.Math

Friend Class clsRDoor3_Win
    Inherits clsBase_Window

#Region "Constants..."

    Private Const MOD_NAME As String = "[clsRDoor3_Win."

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
        Dim wAnchor(4) As Anchor
        ' Column order is left, first bottom anchor, second bottom anchor, right; row order is
        ' bottom, shoulder, peak. With DimD set, the two bottom anchors keep this left-to-right
        ' order only while DimD is under half of DimA.
        Dim vaCol() As Integer = {0, 2, 3, 1}
        Dim vaRow() As Integer = {0, 4, 1}

        'make sure there is a height
        If DimC = 0 Then DimC = DimB * 1.15#

        'make sure the arc fits inside
        If DimB > DimC Then
            SwapValue(DimB, DimC)
        ElseIf DimB = DimC Then
            DimB = DimC * 0.8
        ElseIf DimB < (DimC - (DimA * 0.5)) Then
            DimB = DimC * 0.8
        End If
        ' A rise still over half the width is limited to exactly half of DimA.
        If DimB < (DimC - (DimA * 0.5)) Then DimB = DimC - (DimA * 0.5)

        'create the anchor information
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, wAnchor)

        'now for the actual resizing
        ResizeAll(wAnchor, vaCol, vaRow, m_vaOuterArcInfo, True)
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                                      ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                      ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                            ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                            ByVal wAnchor() As Anchor)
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

        'bottom anchor at one third
        With wAnchor(2)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.333333)
            .RefY = wAnchor(0).RefY
            ' Old positions stay at thirds of the old width. New ones are thirds of DimA when DimD
            ' is 0, otherwise DimD in from each side: DimA=90, DimD=20 gives 20 and 70.
            If DimD = 0 Then
                .NewRefX = (DimA * 0.333333)
            Else
                .NewRefX = DimD
            End If
            .NewRefY = 0
        End With

        'bottom anchor at two thirds
        With wAnchor(3)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.666667)
            .RefY = wAnchor(0).RefY
            If DimD = 0 Then
                .NewRefX = (DimA * 0.666667)
            Else
                .NewRefX = DimA - DimD
            End If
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
        ' Left shoulder, peak and right shoulder in the new frame. DimA=60, DimB=100, DimC=130
        ' gives a rise equal to half the width, so the circle is a half circle of radius 30
        ' centred at (30, 100).
        vStartY = DimB
        vCenterX = DimA * 0.5
        vCenterY = DimC
        vEndX = DimA
        vEndY = DimB
        ' Only the radius and centre numbers are kept, so disposing the temporary arc at End Using
        ' leaves the stored entry intact.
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
