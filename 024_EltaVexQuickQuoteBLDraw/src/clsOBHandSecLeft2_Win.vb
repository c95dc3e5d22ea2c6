' Resizes an arch-topped window whose arc high point maps to the right edge, by pairing four
' points in the current drawing with targets built from DimA, DimB and DimC. Resize fills in a
' missing DimC and fixes the anchor order lists. DXF_Anc_Ref then fills the anchors and rebuilds
' m_vaOuterArcInfo, and ResizeAll uses all of them.
Imports WW.Cad.Model.Entities

Friend Class clsOBHandSecLeft2_Win
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[" & NameOf(clsOBHandSecLeft2_Win) & "."

    ''' <summary>
    ''' Holds the single arc record that DXF_Anc_Ref builds; it is replaced on each call and passed
    ''' to ResizeAll.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of modGlobalConstants.OuterArcInfo)

    Public Overrides Sub Resize(ByVal llcX As Double,
                       ByVal llcY As Double,
                       ByVal urcX As Double,
                       ByVal urcY As Double,
                       ByVal DimA As Double,
                       ByVal DimB As Double,
                       ByVal DimC As Double,
                       ByVal DimD As Double,
                       ByVal DimE As Double,
                       ByVal DimF As Double,
                       ByVal DimV As Object)
        Dim wAnchor() As Anchor 'this var receives the nodes and anchors
        Dim vHorz() As Integer
        Dim vVert() As Integer

        ' With DimC = 0 the given DimB becomes the high height and DimB drops by half the width.
        ' For example, DimA = 40 and DimB = 30 give DimB = 10 and DimC = 30. A non-zero DimC is
        ' used as entered.
        If DimC = 0.0 Then
            DimC = DimB - DimA * 0.5
            Dim pvTempDim1 As Double
            pvTempDim1 = DimB
            DimB = DimC
            DimC = pvTempDim1
        End If

        ' vHorz orders anchors by target Y: 0 (0), 3 (DimB), 1 (DimC). vVert orders them by target
        ' X: 0 (0), 2 (DimA/2), 1 (DimA).
        ReDim wAnchor(3)
        ReDim vHorz(2)
        ReDim vVert(2)
        vHorz(0) = 0
        vHorz(1) = 3
        vHorz(2) = 1
        vVert(0) = 0
        vVert(1) = 2
        vVert(2) = 1

        ' DXF_Anc_Ref fills the array's elements in place. It must run first so that ResizeAll
        ' gets the new arc record.
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)
        Call ResizeAll(wAnchor, vVert, vHorz, m_vaOuterArcInfo, True)
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double,
                              ByVal llcX As Double,
                              ByVal llcY As Double,
                              ByVal urcX As Double,
                              ByVal urcY As Double,
                              ByVal DimA As Double,
                              ByVal DimB As Double,
                              ByVal DimC As Double,
                              ByVal DimD As Double,
                              ByVal DimE As Double,
                              ByVal DimF As Double,
                              ByVal dimV As Object)
        'incomplete procedure...don't call
    End Sub

    ''' <summary>
    ''' wAnchor arrives ByVal but shares the caller's array, so it must already have four slots.
    ''' </summary>
    Private Sub DXF_Anc_Ref(ByVal llcX As Double,
                            ByVal llcY As Double,
                            ByVal urcX As Double,
                            ByVal urcY As Double,
                            ByVal DimA As Double,
                            ByVal DimB As Double,
                            ByVal DimC As Double,
                            ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler

        Dim lArcEnt As Integer
        Dim sAngle As Double
        Dim eAngle As Double

        Dim dblCenX As Double
        Dim dblCenY As Double
        Dim dblRadius As Double
        Dim dblCenter As Double

        Dim dblHighY As Double
        Dim dblHighX As Double
        Dim dblLowY As Double
        Dim dblLowX As Double

        Dim oRtn As OuterArcInfo

        m_vaOuterArcInfo = New List(Of modGlobalConstants.OuterArcInfo)


        'Find the relevant model space line to use for reference
        Dim pvLeftLine As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim pvBottomLine As WW.Cad.Model.Entities.DxfLine = Nothing

        ' The left line comes from llcX and the bottom line from llcY. Neither is checked for
        ' Nothing, so a failed lookup raises into ErrHandler.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0.0, pvLeftLine, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0.0, pvBottomLine, 0.05, True, True)

        Dim oDXFArc As WW.Cad.Model.Entities.DxfArc = Nothing

        'find the arc that passes through the points receive
        Dim m As String

        ' The arc search spans the bottom line's two ends, whose X values also place anchors 0 and
        ' 1.
        FindOutsideArc(pvBottomLine.Start.X, pvBottomLine.End.X, oDXFArc, 0.05, lArcEnt, -99999999.99999, 99999999.99999, True, True)

        'Reset the anchors to the original location in the Casement
        wAnchor(0).RefX = pvBottomLine.Start.X
        wAnchor(0).RefY = pvLeftLine.Start.Y
        wAnchor(0).NewRefX = 0.0
        wAnchor(0).NewRefY = 0.0
        ' Anchor 1 pairs the bottom line's end X with the arc's high Y and maps to (DimA, DimC).
        ' Anchor 2 is the bottom midpoint, mapped to (DimA/2, 0).
        wAnchor(1).RefX = pvBottomLine.End.X
        wAnchor(1).RefY = ArcHighPoint(lArcEnt)
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC
        wAnchor(2).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
        wAnchor(2).RefY = wAnchor(0).RefY
        wAnchor(2).NewRefX = DimA * 0.5
        wAnchor(2).NewRefY = 0.0
        ' Anchor 3 is the top of the left line, mapped to (0, DimB).
        wAnchor(3).RefX = wAnchor(0).RefX
        wAnchor(3).RefY = pvLeftLine.End.Y
        wAnchor(3).NewRefX = 0.0
        wAnchor(3).NewRefY = DimB

        oRtn = New modGlobalConstants.OuterArcInfo
        oRtn.CenterX = oDXFArc.Center.X
        oRtn.CenterY = oDXFArc.Center.Y

        oRtn.NewCenterX = 0.0
        oRtn.NewCenterY = 0.0

        oRtn.EntityIndex = lArcEnt
        oRtn.NewRadius = 0.0
        oRtn.OldRadius = CType(oDXFArc, DxfCircle).Radius
        eAngle = DimB

        ' The middle point sits 0.43 of the width in from the high point at the right edge and at
        ' 0.97 of DimC; with DimA = 40 and DimC = 30 it is (22.8, 29.1).
        dblCenX = DimA - DimA * 0.43
        dblCenY = DimC * 0.97
        dblHighX = DimA
        dblHighY = DimC
        sAngle = 0.0

        Using oNewArc As DxfArc = ArcFrom3Points(dblHighX, dblHighY, dblCenX, dblCenY, sAngle, eAngle)
            oRtn.NewRadius = CType(oNewArc, DxfCircle).Radius
            oRtn.NewCenterX = oNewArc.Center.X
            oRtn.NewCenterY = oNewArc.Center.Y
        End Using

        m_vaOuterArcInfo.Add(oRtn)

        Exit Sub
' An error whose source is BLDraw is raised again with this method's tag; any other keeps its own
' source.
ErrHandler:
        Dim sSource As String
        If Err.Source = "BLDraw" Then
            sSource = "[clsOBHandSecLeft2_Win.DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If

        Err.Raise(Err.Number, sSource, Err.Description, Nothing, Nothing)

    End Sub
End Class
