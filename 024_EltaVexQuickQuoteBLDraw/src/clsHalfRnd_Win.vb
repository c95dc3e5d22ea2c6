Imports WW.Math
Imports EltaVex.QuickQuote.Logging
Imports WW.Cad.Base
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports EltaVex.Utilities
Imports EltaVex.QuickQuote.Utility

''' <summary>
''' Half round window: one arc spans the full width over a bottom line and rises DimA/2.
''' </summary>
Friend Class clsHalfRnd_Win
    Inherits clsBase_Window
    Private Const MOD_NAME As String = "[clsHalfRnd_Win."

    Private m_vaOuterArcInfo As List(Of modGlobalConstants.OuterArcInfo)

    Public Sub New()
    End Sub

    ''' <param name="llcX">lower left corner X coordinate</param>
    ''' <param name="llcY">lower left corner Y coordinate</param>
    ''' <param name="urcX">upper right corner X coordinate</param>
    ''' <param name="urcY">upper right corner Y coordinate</param>
    ''' <param name="DimA">W</param>
    ''' <param name="DimB">H</param>
    ''' <param name="DimC">Inside Casing Height</param>
    ''' <param name="DimD">Inside Casing Width</param>
    ''' <param name="DimE">Inside Casing Outside Height(ICOH)</param>
    ''' <param name="DimF">Inside Casing Outside Width(ICOW)</param>
    ''' <param name="DimV">D Formula</param>
    Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double,
                                DimB As Double, DimC As Double, DimD As Double,
                                DimE As Double, DimF As Double, DimV As Object)
        Dim wAnchor(2) As Anchor
        ' Both lists are {0, 1}, so the order in which they are passed to ResizeAll makes no
        ' difference here.
        Dim HorizontalCtrlIndex() As Integer = {0, 1}
        Dim VerticalCtrlIndex() As Integer = {0, 1}

        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)

        'Resize
        ResizeAll(wAnchor, HorizontalCtrlIndex, VerticalCtrlIndex, m_vaOuterArcInfo, True)
    End Sub

    ''' <param name="dTrim">Trim</param>
    ''' <param name="llcX">lower left corner X coordinate</param>
    ''' <param name="llcY">lower left corner Y coordinate</param>
    ''' <param name="urcX">upper right corner X coordinate</param>
    ''' <param name="urcY">upper right corner Y coordinate</param>
    ''' <param name="DimA">W</param>
    ''' <param name="DimB">H</param>
    ''' <param name="DimC">Inside Casing Height</param>
    ''' <param name="DimD">Inside Casing Width</param>
    ''' <param name="DimE">Inside Casing Outside Height(ICOH)</param>
    ''' <param name="DimF">Inside Casing Outside Width(ICOW)</param>
    ''' <param name="DimV">D Formula</param>
    Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double,
                                DimB As Double, DimC As Double, DimD As Double,
                                DimE As Double, DimF As Double, DimV As Object)

    End Sub

    Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, wAnchor() As Anchor)
        On Error GoTo errHandler
        ' The height entered is replaced, because a half circle is always half as high as it is
        ' wide. Example: DimA 48 gives DimB 24.
        DimB = DimA * 0.5

        Dim vaOuterArcInfo1 As OuterArcInfo
        Dim LR_dx As Double, LR_dy As Double
        Dim LR_Radius As Double, LR_Height As Double
        Dim arcFromIdx As Integer

        Dim oArc1 As DxfArc = Nothing
        Dim oLineTmp As DxfLine = Nothing

        m_vaOuterArcInfo = New List(Of modGlobalConstants.OuterArcInfo)

        'Find the arc
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, oLineTmp, 0.05, True, True)
        ' The ends of the bottom line, as held after SwapValueM, bound the arc search and give the
        ' anchor X values.
        LR_dx = oLineTmp.Start.X
        LR_Height = oLineTmp.End.X
        SwapValueM(LR_dx, LR_Height)
        FindOutsideArc(LR_dx, LR_Height, oArc1, 0.05, arcFromIdx, -99999999.99999, 99999999.99999, True, True)

        'Anchors
        '-------
        With wAnchor(0)
            .RefX = LR_dx
            .RefY = oLineTmp.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        With wAnchor(1)
            .RefX = LR_Height
            ' The top of the found arc is the reference height that maps to DimB.
            .RefY = ArcHighPoint(arcFromIdx)
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        'Arc1
        '----
        vaOuterArcInfo1 = New OuterArcInfo
        With vaOuterArcInfo1
            .CenterX = oArc1.Center.X
            .CenterY = oArc1.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = arcFromIdx
            .NewRadius = 0
            .OldRadius = oArc1.Radius
        End With

        'Calculated values
        LR_dx = 0
        ' The arc passes through (DimA, 0) and (0, 0) with radius DimB. Since DimB is half of
        ' DimA, the only such circle is centred at (DimA/2, 0). Example: DimA 48 gives centre (24,
        ' 0) and radius 24.
        LR_dy = 0
        LR_Radius = DimA
        LR_Height = 0
        ' Values are copied out before disposal. A Nothing result raises and goes to errHandler.
        Using vaArcCir = ArcFrom2PointsAndRadius(LR_Radius, LR_Height, LR_dx, LR_dy, DimB, False)
            vaOuterArcInfo1.NewRadius = vaArcCir.Radius
            vaOuterArcInfo1.NewCenterX = vaArcCir.Center.X
            vaOuterArcInfo1.NewCenterY = vaArcCir.Center.Y
        End Using

        m_vaOuterArcInfo.Add(vaOuterArcInfo1)
        Exit Sub
errHandler:
        ' Re-raised with this routine's name when the source is "BLDraw".
        Err.Raise(Err.Number, If(Err.Source = "BLDraw", MOD_NAME & "DXF_Anc_Ref]", Err.Source), Err.Description)
    End Sub
End Class
