' Resizes a window whose top is a half-round arc over straight sides, using five anchors plus a
' record of the outer arc. Resize fills in zero DimC and DimD with defaults. DXF_Anc_Ref then
' finds the left side, base and outer arc in the drawing, sets the anchors and computes the new
' arc through three points. Finally, ResizeAll moves the geometry using the anchors and
' m_vaOuterArcInfo. DXF_Anc_Ref must run before ResizeAll because it rebuilds that list.
Imports WW.Math
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities

Class clsWN_DH2HalfRnd_Win
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsWN_DH2HalfRnd_Win.cls."

    ''' <summary>
    ''' Rebuilt on each DXF_Anc_Ref call with one entry: the found arc's entity index, its old
    ''' centre and radius, and the new centre and radius.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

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

        ' Default when not supplied: for DimA 36 and DimB 48, DimC becomes 66.
        If DimC = 0 Then
            DimC = DimB + (0.5 * DimA)
        End If

        ' DimD defaults to half of DimB, which is 24 in that example.
        If DimD = 0 Then
            DimD = DimB * 0.5
        End If

        Dim lFixedPnts(4) As Anchor
        ' The new-size map orders anchors by new X (0, DimA/2, DimA). The fixed map lists the base
        ' corner, the side midpoint, the top of the side and the top of the arc.
        Dim lNewSizeMap() As Integer = {0, 2, 1}
        Dim lFixedMap() As Integer = {0, 4, 3, 1}

        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, lFixedPnts)
        Call ResizeAll(lFixedPnts, lNewSizeMap, lFixedMap, m_vaOuterArcInfo, True)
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
                                      ByVal DimV As Object)

    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double,
                            ByVal llcY As Double,
                            ByVal urcX As Double,
                            ByVal urcY As Double,
                            ByVal DimA As Double,
                            ByVal DimB As Double,
                            ByVal DimC As Double,
                            ByVal DimD As Double,
                            ByVal wAnchor() As Anchor)
        Dim lIndex As Integer
        On Error GoTo ErrHandler

        'need to swap btw  x & y coords and reorder code
        Call SwapValueM(DimB, DimC)

        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        Dim rOuterArcInfoField As OuterArcInfo
        Dim dnIndex As DxfArc = Nothing
        Dim sSource As String

        Dim dMullionOffsTrim As Double

        ' find vertical line located with provided parameter
        ' find horizontal line located with provided parameter
        ' find outer arc
        Dim dnIndexH As DxfLine = Nothing
        Dim dnIndexV As DxfLine = Nothing
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, dnIndexV, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, dnIndexH, 0.05, True, True)
        ' The outer arc is searched for between the base line's ends, with very wide vertical
        ' limits. lIndex receives the arc's entity index, which ArcHighPoint and the saved arc
        ' record both use.
        FindOutsideArc(dnIndexH.Start.X, dnIndexH.End.X, dnIndex, 0.05, lIndex, -99999999.99999, 99999999.99999, True, True)

        ' Height where the arc meets the sides: the top minus half the width. DimA 36 and a top of
        ' 48 give 30, so the arc is a half circle of radius 18.
        dMullionOffsTrim = DimC - (DimA * 0.5)

        With wAnchor(0)
            .RefX = dnIndexH.Start.X
            .RefY = dnIndexV.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        With wAnchor(1)
            .RefX = dnIndexH.End.X
            .RefY = ArcHighPoint(lIndex)
            .NewRefX = DimA
            .NewRefY = DimC
        End With

        With wAnchor(2)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.5)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.5
            .NewRefY = 0
        End With

        ' The top of the left side, taken from the vertical line's end, maps to the height where
        ' the arc meets the side.
        With wAnchor(3)
            .RefX = wAnchor(0).RefX
            .RefY = dnIndexV.End.Y
            .NewRefX = 0
            .NewRefY = dMullionOffsTrim
        End With

        ' The midpoint of the left side maps to DimD.
        With wAnchor(4)
            .RefX = wAnchor(0).RefX
            .RefY = wAnchor(0).RefY + ((wAnchor(3).RefY - wAnchor(0).RefY) * 0.5)
            .NewRefX = 0
            .NewRefY = DimD
        End With

        ' save info about the outer arc Entity
        rOuterArcInfoField = New OuterArcInfo With {
                    .CenterX = DirectCast(dnIndex, DxfCircle).Center.X,
                    .CenterY = DirectCast(dnIndex, DxfCircle).Center.Y,
                    .NewCenterX = 0,
                    .NewCenterY = 0,
                    .EntityIndex = lIndex,
                    .NewRadius = 0,
                    .OldRadius = DirectCast(dnIndex, DxfCircle).Radius
                }

        'create arc
        Dim dX1, dY1, dX2, dY2, dX3, dY3 As Double

        'compute new arc info
        dX1 = 0
        ' The new arc passes through both side tops and the top centre. In the example these are
        ' (0,30), (18,48) and (36,30), giving centre (18,30) and radius 18.
        dY1 = dMullionOffsTrim
        dX2 = DimA * 0.5
        dY2 = DimC
        dX3 = DimA
        dY3 = dMullionOffsTrim

        ' Using disposes the temporary arc once its centre and radius have been copied.
        Using dnTempNewArc As DxfArc = ArcFrom3Points(dX3, dY3, dX2, dY2, dX1, dY1)
            ' If no arc comes back, the new centre and radius stay 0 in the saved record.
            If dnTempNewArc IsNot Nothing Then
                With rOuterArcInfoField
                    .NewRadius = DirectCast(dnTempNewArc, DxfCircle).Radius
                    .NewCenterX = DirectCast(dnTempNewArc, DxfCircle).Center.X
                    .NewCenterY = DirectCast(dnTempNewArc, DxfCircle).Center.Y
                End With
            End If
        End Using

        m_vaOuterArcInfo.Add(rOuterArcInfoField)

        Exit Sub
ErrHandler:
        ' Errors from this library get a module and method tag added to their source before being
        ' raised again.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
        Resume
    End Sub

End Class
