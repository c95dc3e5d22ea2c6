' Fits an outline of two arcs rising from straight sides to a new width DimA, height DimB, side
' height DimC and arc radius DimD. Resize fills in missing DimC and DimD. DXF_Anc_Ref then finds
' the left side line, the bottom line and the two outside arcs, pairs four reference points with
' new positions, and computes each arc's new centre and radius into m_vaOuterArcInfo. ResizeAll
' takes the anchors, both control-index lists and that arc list, so DXF_Anc_Ref must run before it
' on every call.
Imports WW.Math
Imports EltaVex.QuickQuote.Logging
Imports WW.Cad.Base
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports EltaVex.Utilities
Imports EltaVex.QuickQuote.Utility

Friend Class clsGothic_Win
    Inherits clsBase_Window
    Private Const MOD_NAME As String = "[clsGothic_Win."

    ''' <summary>
    ''' DXF_Anc_Ref rebuilds this on every call; it holds the left-half arc first, then the
    ''' right-half arc.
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
        ' Four anchors: lower-left (0), upper-right (1), bottom midpoint (2) and the top of the
        ' left side line (3).
        Dim wAnchor(3) As Anchor
        ' Anchors 0, 3, 1 have new Y values of 0, DimC and DimB. Anchors 0, 2, 1 have new X values
        ' of 0, DimA/2 and DimA.
        Dim HorizontalCtrlIndex() As Integer = {0, 3, 1}
        Dim VerticalCtrlIndex() As Integer = {0, 2, 1}

        ' With no DimC, the side height becomes about two thirds of DimB. DimD becomes DimC when
        ' the shape is taller than wide, and DimA otherwise. For example, DimA 30 and DimB 36 give
        ' 24.00012 for both.
        If DimC = 0 Then
            DimC = DimB * 0.66667
            If DimA < DimB Then
                DimD = DimC
            Else
                DimD = DimA
            End If
        End If

        ' A radius that is zero or no more than half the width is replaced by three times (DimB -
        ' DimC). This also applies to a DimD supplied by the caller. For example, DimA 40, DimB
        ' 30, DimC 20 and DimD 15 give DimD 30.
        If DimD = 0 OrElse DimD <= DimA * 0.5 Then DimD = (DimB - DimC) * 3

        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, wAnchor)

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

    Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double,
                            DimD As Double, wAnchor() As Anchor)
        On Error GoTo errHandler
        Dim vaOuterArcInfo1 As OuterArcInfo, vaOuterArcInfo2 As OuterArcInfo
        Dim LR_dx As Double, LR_dy As Double
        Dim LR_Radius As Double, LR_Height As Double
        Dim arcFromIdx As Integer, arcToIdx As Integer

        Dim oLine1 As DxfLine = Nothing
        Dim oArc1 As DxfArc = Nothing
        Dim oArc2 As DxfArc = Nothing
        Dim oLineTmp As DxfLine = Nothing

        ' A new list each time means a repeated Resize never carries arcs over from an earlier
        ' call.
        m_vaOuterArcInfo = New List(Of modGlobalConstants.OuterArcInfo)

        'Find the arc
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, oLineTmp, 0.05, True, True)
        ' oLineTmp is the vertical line found from llcX and oLine1 the horizontal line found from
        ' llcY. The arcs are then searched over the two halves of oLine1's X span.
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, oLine1, 0.05, True, True)
        LR_dx = oLine1.Start.X
        LR_Height = oLine1.End.X
        SwapValueM(LR_dx, LR_Height)
        ' Each search returns its arc and entity index through the arguments, with a 0.05
        ' tolerance and Y limits that bound nothing.
        FindOutsideArc(LR_dx, (oLine1.Start.X + oLine1.End.X) / 2, oArc1, 0.05, arcFromIdx, -99999999.99999, 99999999.99999, True, True)
        FindOutsideArc((oLine1.Start.X + oLine1.End.X) / 2, LR_Height, oArc2, 0.05, arcToIdx, -99999999.99999, 99999999.99999, True, True)

        'Anchors
        '-------
        With wAnchor(0)
            ' Anchor 0 combines the left line's X with the bottom line's Y and maps that point to
            ' the origin.
            .RefX = oLineTmp.Start.X
            .RefY = oLine1.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        With wAnchor(1)
            .RefX = oLine1.End.X
            ' Anchor 1 takes its Y from ArcHighPoint of the left arc, so the top reference comes
            ' from the drawn arc rather than from urcY.
            .RefY = ArcHighPoint(arcFromIdx)
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        With wAnchor(2)
            ' Anchor 2 maps the bottom midpoint between anchors 0 and 1 to (DimA/2, 0).
            .RefX = (wAnchor(0).RefX + wAnchor(1).RefX) / 2
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.5
            .NewRefY = 0
        End With

        With wAnchor(3)
            ' Anchor 3 maps the end of the left side line to (0, DimC).
            .RefX = oLineTmp.Start.X
            .RefY = oLineTmp.End.Y
            .NewRefX = 0
            .NewRefY = DimC
        End With

        'Arc1
        '----
        vaOuterArcInfo1 = New OuterArcInfo
        With vaOuterArcInfo1
            ' The old centre and radius come from the drawing. The new values are zero until they
            ' are filled in below.
            .CenterX = oArc1.Center.X
            .CenterY = oArc1.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = arcFromIdx
            .NewRadius = 0
            .OldRadius = oArc1.Radius
        End With

        'Arc2
        '----
        vaOuterArcInfo2 = New OuterArcInfo
        With vaOuterArcInfo2
            .CenterX = oArc2.Center.X
            .CenterY = oArc2.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = arcToIdx
            .NewRadius = 0
            .OldRadius = oArc2.Radius
        End With
        ' The left arc runs from (DimA/2, DimB) to (0, DimC) with radius DimD. For example, DimA
        ' 30, DimB 36 and DimC 24 give a chord of about 19.2, so DimD must be at least about 9.6
        ' for a circle to exist.
        LR_dx = 0
        LR_dy = DimC
        LR_Radius = DimA * 0.5
        LR_Height = DimB

        Using vaArcCir = ArcFrom2PointsAndRadius(LR_Radius, LR_Height, LR_dx, LR_dy, DimD, False)
            ' The results are copied inside the Using block because the returned object is
            ' disposed when the block ends.
            vaOuterArcInfo1.NewRadius = vaArcCir.Radius
            vaOuterArcInfo1.NewCenterX = vaArcCir.Center.X
            vaOuterArcInfo1.NewCenterY = vaArcCir.Center.Y
        End Using

        ' The right arc runs from (DimA, DimC) to (DimA/2, DimB) with the same radius, so both
        ' arcs share the top point.
        LR_dx = DimA * 0.5
        LR_dy = DimB
        LR_Radius = DimA
        LR_Height = DimC
        Using vaArcCir = ArcFrom2PointsAndRadius(LR_Radius, LR_Height, LR_dx, LR_dy, DimD, False)
            vaOuterArcInfo2.NewRadius = vaArcCir.Radius
            vaOuterArcInfo2.NewCenterX = vaArcCir.Center.X
            vaOuterArcInfo2.NewCenterY = vaArcCir.Center.Y
        End Using

        ' Both arcs are added only after each has its new geometry: left first, then right.
        m_vaOuterArcInfo.Add(vaOuterArcInfo1)
        m_vaOuterArcInfo.Add(vaOuterArcInfo2)
        Exit Sub
' Any runtime error above jumps here. A BLDraw source is replaced with this class and method;
' other sources, numbers and descriptions pass through unchanged.
errHandler:
        Err.Raise(Err.Number, If(Err.Source = "BLDraw", MOD_NAME & "DXF_Anc_Ref]", Err.Source), Err.Description)
    End Sub
End Class
