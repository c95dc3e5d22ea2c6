Option Explicit On

Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
''' <summary>
''' Oval window: one outer ellipse rescaled to fill a DimA by DimB box.
''' </summary>
Friend Class clsOval_Win
    Inherits clsBase_Window
    Private Const MOD_NAME As String = "[clsOval_Win."
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

    Public Sub New()

    End Sub
    Public Overrides Sub Resize(
                                  llcX As Double,
                                  llcY As Double,
                                  urcX As Double,
                                  urcY As Double,
                                  DimA As Double,
                                  DimB As Double,
                                  DimC As Double,
                                  DimD As Double,
                                  DimE As Double,
                                  DimF As Double,
                                  DimV As Object)

        Dim wAnchor(1) As Anchor
        Dim vaXpos() As Integer
        Dim vaYpos() As Integer

        ' There are only two anchors: the ellipse's bounding-box corners, which map to (0, 0) and
        ' (DimA, DimB).
        vaXpos = {0, 1}
        vaYpos = {0, 1}

        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)

        ResizeAll(wAnchor, vaXpos, vaYpos, m_vaOuterArcInfo, True)

    End Sub
    Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
    End Sub

    Private Sub DXF_Anc_Ref(
                               llcX As Double,
                               llcY As Double,
                               urcX As Double,
                               urcY As Double,
                               DimA As Double,
                               DimB As Double,
                               wAnchor() As Anchor)


        'Purpose:   Find Anchors (Reference or Base Points) for PreScaled Entities
        '           and also set the scaling information of the outside ellipse.
        '           finds the outside ellipse and sets the  appropritate Reference Points
        'Inputs:    DimA    [in]    Desingnated set of dimensions (A,B,C,D,E,F) from gridlist
        '           DimB    [in]    - same -
        'Outputs:   wAnchor Array  [out ] Of anchor Minimum REF, Max  Offsets
        'Return:    Error if error other wise nothing   [out ]
        'Uses:      FindOutsideEllipse
        '***********************************************************************************
        On Error GoTo ErrorHandler

        Dim i As Integer
        Dim ArcInfo As OuterArcInfo

        Dim dCenterX As Double
        Dim dCenterY As Double

        Dim ArcOval As DxfEllipse

        Dim dXRadius As Double
        Dim dYRadius As Double


        Const NEW_LINE As String = vbNewLine

        '*************
        '   Main Code
        '*************

        m_vaOuterArcInfo = New List(Of OuterArcInfo)
        ArcOval = Nothing

        'their should only be one elipes(Arc) in a door, This is it
        ArcOval = FindOutsideEllipse(
            llcX,
            urcX,
            i,
            -99999999.99999,
            99999999.99999,
            True,
            False
        )

        'set  vertical
        With ArcOval
            dCenterX = .Center.X
            dCenterY = .Center.Y

            dXRadius = GetEllipseXRadiusEx(.MajorAxisEndPoint.X, .MajorAxisEndPoint.Y, .MinorToMajorRatio)
            dYRadius = GetEllipseYRadiusEx(.MajorAxisEndPoint.X, .MajorAxisEndPoint.Y, .MinorToMajorRatio)
            ' Center minus the radii gives the lower-left corner and center plus the radii gives
            ' the upper-right corner of the box being mapped.
            wAnchor(0).RefX = dCenterX - dXRadius
            wAnchor(0).RefY = dCenterY - dYRadius
            wAnchor(0).NewRefX = 0
            wAnchor(0).NewRefY = 0

            wAnchor(1).RefX = dCenterX + dXRadius
            wAnchor(1).RefY = dCenterY + dYRadius
            wAnchor(1).NewRefX = DimA
            wAnchor(1).NewRefY = DimB
        End With

        'fill in the cut off information for this arc
        ArcInfo = New OuterArcInfo
        With ArcOval
            ArcInfo.CenterX = .Center.X
            ArcInfo.CenterY = .Center.Y
        End With

        ArcInfo.NewCenterX = 0
        ArcInfo.NewCenterY = 0
        ArcInfo.EntityIndex = i

        ArcInfo.NewRadius = 0
        ArcInfo.OldRadius = dXRadius
        ArcInfo.OldYRadius = dYRadius

        ' The new ellipse fills the box and is centered at half of each dimension. Example: DimA
        ' 30 and DimB 20 give radii 15 and 10 and center (15, 10).
        ArcInfo.NewRadius = DimA / 2
        ArcInfo.NewYRadius = DimB / 2

        ArcInfo.NewCenterX = ArcInfo.NewRadius
        ArcInfo.NewCenterY = ArcInfo.NewYRadius
        ' The list is recreated on every call, so after a successful call it holds only this
        ' ellipse.
        m_vaOuterArcInfo.Add(ArcInfo)
        ArcOval = Nothing
        Exit Sub

ErrorHandler:
        Dim sERR_MODULE As String
        ' Errors from BLDraw get this method's name as their source. Others keep their own source.
        If Err.Source = "BLDraw" Then
            sERR_MODULE = "[clsOval_Win.DXF_Anc_Ref]"
        Else
            sERR_MODULE = Err.Source
        End If
        Err.Raise(Err.Number, sERR_MODULE, Err.Description)
        Resume
    End Sub

End Class
