Imports WW.Math
Imports EltaVex.QuickQuote.Logging
Imports WW.Cad.Base
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports EltaVex.Utilities
Imports EltaVex.QuickQuote.Utility


''' <summary>
''' Full round window: one outside circle is fitted into a DimA by DimA square whose lower left
''' corner is at the origin.
''' </summary>
Friend Class clsFullRnd_Win
    Inherits clsBase_Window
    Private Const MOD_NAME As String = "[clsFullRnd_Win."

    ''' <summary>
    ''' Rebuilt on each DXF_Anc_Ref call and passed to ResizeAll. It holds the single circle.
    ''' </summary>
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
        Dim HorizontalCtrlIndex() As Integer = {0, 1}
        Dim VerticalCtrlIndex() As Integer = {0, 1}

        ' DimA and DimB are passed ByVal, so the squaring done inside DXF_Anc_Ref does not reach
        ' this routine.
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)

        'Resize
        ResizeAll(wAnchor, VerticalCtrlIndex, HorizontalCtrlIndex, m_vaOuterArcInfo, True)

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
        ' If the circle search leaves oCir1 as Nothing, the first member access raises and control
        ' passes to errHandler.
        On Error GoTo errHandler
        ' A circle needs equal width and height, so the larger entered size is used for both.
        ' Example: 36 by 30 becomes 36 by 36.
        If DimA >= DimB Then
            DimB = DimA
        Else
            DimA = DimB
        End If

        m_vaOuterArcInfo = New List(Of modGlobalConstants.OuterArcInfo)

        Dim vaOuterArcInfo1 As OuterArcInfo
        Dim LR_dx As Double
        Dim LR_Radius As Double
        Dim arcFromIdx As Integer

        Dim oCir1 As DxfCircle = Nothing

        'Find the arc
        FindOutsideCircle(oCir1, arcFromIdx)

        'Anchors
        '-------
        With wAnchor(0)
            ' The found circle's bounding square maps onto the new square: lower left to (0, 0),
            ' upper right to (DimA, DimB).
            .RefX = oCir1.Center.X - oCir1.Radius
            .RefY = oCir1.Center.Y - oCir1.Radius
            .NewRefX = 0
            .NewRefY = 0
        End With

        With wAnchor(1)
            .RefX = oCir1.Center.X + oCir1.Radius
            .RefY = oCir1.Center.Y + oCir1.Radius
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        'Arc
        '---
        vaOuterArcInfo1 = New OuterArcInfo
        With vaOuterArcInfo1
            .CenterX = oCir1.Center.X
            .CenterY = oCir1.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = arcFromIdx
            .NewRadius = 0
            .OldRadius = oCir1.Radius
        End With
        ' The new circle is centred in the square. Example: DimA 36 gives centre (18, 18) and
        ' radius 18.
        LR_dx = DimA / 2
        LR_Radius = LR_dx
        vaOuterArcInfo1.NewRadius = LR_Radius
        vaOuterArcInfo1.NewCenterX = LR_dx
        vaOuterArcInfo1.NewCenterY = LR_dx

        m_vaOuterArcInfo.Add(vaOuterArcInfo1)
        Exit Sub
errHandler:
        ' Errors are re-raised to the caller. A source of "BLDraw" is replaced by this class and
        ' routine name, and any other source is kept.
        Err.Raise(Err.Number, If(Err.Source = "BLDraw", MOD_NAME & "DXF_Anc_Ref]", Err.Source), Err.Description)
    End Sub
End Class
