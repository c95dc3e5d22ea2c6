Imports WW.Math
Imports EltaVex.QuickQuote.Logging
Imports WW.Cad.Base
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports EltaVex.Utilities
Imports EltaVex.QuickQuote.Utility

''' <summary>
''' A single arc of radius DimC runs from the lower left corner to the upper right corner, bounded
''' by a bottom line and a right vertical line.
''' </summary>
Friend Class clsHandSecLeft_Win
    Inherits clsBase_Window
    Private Const MOD_NAME As String = "[clsHandSecLeft_Win."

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

        ' A DimC of 0 means not entered. Example: 40 by 20 gives 40 / 20 * 20 * 2.5 = 100, and 20
        ' by 40 gives 40 / 20 * 40 * 2.5 = 200. A DimA or DimB of 0 gives NaN or infinity rather
        ' than an error, because Double division does not throw.
        If DimC = 0 Then
            If DimA >= DimB Then
                DimC = DimA / DimB * DimB * 2.5
            Else
                DimC = DimB / DimA * DimB * 2.5
            End If
        End If

        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)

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

    Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, wAnchor() As Anchor)
        On Error GoTo errHandler
        Dim vaOuterArcInfo1 As OuterArcInfo
        Dim LR_dx As Double, LR_dy As Double
        Dim LR_Radius As Double, LR_Height As Double
        Dim arcFromIdx As Integer

        Dim oLine1 As DxfLine = Nothing
        Dim oLine2 As DxfLine = Nothing
        Dim oArc1 As DxfArc = Nothing

        m_vaOuterArcInfo = New List(Of modGlobalConstants.OuterArcInfo)

        'Find the arc
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, oLine1, 0.05, True, True)
        ' The arc search runs from the bottom line's start X to the X of the right vertical line.
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, oLine2, 0.05, True, True)
        LR_dx = oLine1.Start.X
        LR_dy = oLine2.Start.X
        FindOutsideArc(LR_dx, LR_dy, oArc1, 0.05, arcFromIdx, -99999999.99999, 99999999.99999, True, True)

        'Anchors
        '-------
        With wAnchor(0)
            .RefX = LR_dx
            .RefY = oLine1.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        ' The top of the right vertical line maps to (DimA, DimB).
        With wAnchor(1)
            .RefX = LR_dy
            .RefY = oLine2.End.Y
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
        ' LR_Radius and LR_Height hold the point (DimA, DimB), and the other point is (0, 0), with
        ' DimC as the radius. Example: 40 by 20 with DimC 100 gives a chord of about 44.72, under
        ' the 200 diameter.
        LR_dx = 0
        LR_dy = 0
        LR_Radius = DimA
        LR_Height = DimB

        Using vaArcCir = ArcFrom2PointsAndRadius(LR_Radius, LR_Height, LR_dx, LR_dy, DimC, False)
            ' When no circle comes back, an error is raised and the arc is not added to the list.
            If vaArcCir IsNot Nothing Then
                vaOuterArcInfo1.NewRadius = vaArcCir.Radius
                vaOuterArcInfo1.NewCenterX = vaArcCir.Center.X
                vaOuterArcInfo1.NewCenterY = vaArcCir.Center.Y
            Else
                Throw New InvalidOperationException("No arc of radius DimC fits between the lower left and upper right corners.")
            End If
        End Using

        m_vaOuterArcInfo.Add(vaOuterArcInfo1)
        Exit Sub
errHandler:
        ' Re-raised with this routine's name when the source is "BLDraw".
        Err.Raise(Err.Number, If(Err.Source = "BLDraw", MOD_NAME & "DXF_Anc_Ref]", Err.Source), Err.Description)
    End Sub
End Class
