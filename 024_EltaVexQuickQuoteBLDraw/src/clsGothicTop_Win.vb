' Fits an outline of two arcs that share the end point (DimA/2, DimB) to a new width DimA and
' height DimB. Resize fills in a default arc radius, then DXF_Anc_Ref finds the two outside arcs
' in the current drawing, builds three anchors that pair old reference points with new positions,
' and computes each arc's new centre and radius into m_vaOuterArcInfo. ResizeAll then takes the
' anchors, both control-index lists and that arc list, so DXF_Anc_Ref must run before it on every
' call.
Imports WW.Math
Imports EltaVex.QuickQuote.Logging
Imports WW.Cad.Base
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports EltaVex.Utilities
Imports EltaVex.QuickQuote.Utility

Friend Class clsGothicTop_Win
    Inherits clsBase_Window
    Private Const MOD_NAME As String = "[clsGothicTop_Win."

    ''' <summary>
    ''' DXF_Anc_Ref rebuilds this on every call; it holds the left-half arc first, then the
    ''' right-half arc, each with old and new geometry.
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
        ' Three anchors, indexed 0 to 2: lower-left corner, upper-right corner and bottom
        ' midpoint.
        Dim wAnchor(2) As Anchor
        Dim HorizontalCtrlIndex() As Integer = {0, 1}
        ' By RefX, anchors 0, 2, 1 run left, middle, right. The other list needs only the two
        ' corners, because anchor 2 shares anchor 0's Y and so lies between no two Y values.
        Dim VerticalCtrlIndex() As Integer = {0, 2, 1}

        ' A zero DimC means no radius was given, so it defaults to 1.25 times the larger side. For
        ' example, DimA 36 and DimB 24 give 45.
        If DimC = 0 Then
            DimC = Math.Max(DimA, DimB) * 1.25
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

    Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double,
                            DimC As Double, wAnchor() As Anchor)
        On Error GoTo errHandler
        Dim vaOuterArcInfo1 As OuterArcInfo, vaOuterArcInfo2 As OuterArcInfo
        Dim LR_dx As Double, LR_dy As Double
        Dim LR_Radius As Double, LR_Height As Double
        Dim arcFromIdx As Integer, arcToIdx As Integer

        Dim oArc1 As DxfArc = Nothing
        Dim oArc2 As DxfArc = Nothing

        ' A new list each time means a repeated Resize never carries arcs over from an earlier
        ' call.
        m_vaOuterArcInfo = New List(Of modGlobalConstants.OuterArcInfo)

        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'Find the arc
        LR_dx = llcX
        ' The two corner X values go through SwapValueM before they bound the two arc searches.
        LR_Height = urcX
        SwapValueM(LR_dx, LR_Height)
        ' Searches the span from LR_dx to the midpoint, then from the midpoint to LR_Height, for
        ' one outside arc each. The tolerance is 0.05 and the Y limits are wide enough to bound
        ' nothing. Each search returns its arc and entity index through the arguments, and those
        ' values are read below.
        FindOutsideArc(LR_dx, (llcX + urcX) / 2, oArc1, 0.05, arcFromIdx, -99999999.99999, 99999999.99999, True, True)
        FindOutsideArc((llcX + urcX) / 2, LR_Height, oArc2, 0.05, arcToIdx, -99999999.99999, 99999999.99999, True, True)

        'Anchors
        '-------
        With wAnchor(0)
            ' Anchor 0 maps the lower-left corner to the origin.
            .RefX = llcX
            .RefY = llcY
            .NewRefX = 0
            .NewRefY = 0
        End With

        With wAnchor(1)
            ' Anchor 1 maps the upper-right corner to (DimA, DimB).
            .RefX = urcX
            .RefY = urcY
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        With wAnchor(2)
            ' Anchor 2 maps the bottom midpoint between the two corners to (DimA/2, 0).
            .RefX = (wAnchor(0).RefX + wAnchor(1).RefX) / 2
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.5
            .NewRefY = 0
        End With

        'Arc1
        '----
        vaOuterArcInfo1 = New OuterArcInfo
        With vaOuterArcInfo1
            ' The old centre and radius come from the drawing. The new values are zero until
            ' ArcFrom2PointsAndRadius fills them in below.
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

        LR_dx = 0
        LR_dy = 0
        ' The left arc is given the points (DimA/2, DimB) and (0, 0) with radius DimC. A circle
        ' exists only when the radius is at least half the chord. For example, DimA 36 and DimB 24
        ' give a chord of 30, so DimC must be at least 15; the default of 45 passes.
        LR_Radius = DimA * 0.5
        LR_Height = DimB
        Using vaArcCir = ArcFrom2PointsAndRadius(LR_Radius, LR_Height, LR_dx, LR_dy, DimC, False)
            ' The results are copied inside the Using block because the returned object is
            ' disposed when the block ends.
            vaOuterArcInfo1.NewRadius = vaArcCir.Radius
            vaOuterArcInfo1.NewCenterX = vaArcCir.Center.X
            vaOuterArcInfo1.NewCenterY = vaArcCir.Center.Y
        End Using

        ' The right arc is given (DimA, 0) and (DimA/2, DimB) with the same radius DimC, so it
        ' meets the left arc at (DimA/2, DimB).
        LR_dx = DimA * 0.5
        LR_dy = DimB
        LR_Radius = DimA
        LR_Height = 0

        Using vaArcCir = ArcFrom2PointsAndRadius(LR_Radius, LR_Height, LR_dx, LR_dy, DimC, False)
            vaOuterArcInfo2.NewRadius = vaArcCir.Radius
            vaOuterArcInfo2.NewCenterX = vaArcCir.Center.X
            vaOuterArcInfo2.NewCenterY = vaArcCir.Center.Y
        End Using

        ' Both arcs are added only after each has its new geometry: left first, then right.
        m_vaOuterArcInfo.Add(vaOuterArcInfo1)
        m_vaOuterArcInfo.Add(vaOuterArcInfo2)
        Exit Sub
' Any runtime error above jumps here, and Exit Sub keeps normal flow out. An error whose source is
' BLDraw is re-raised with this class and method as its source; any other source is kept. The
' number and description are passed through unchanged.
errHandler:
        Err.Raise(Err.Number, If(Err.Source = "BLDraw", MOD_NAME & "DXF_Anc_Ref]", Err.Source), Err.Description)
    End Sub
End Class
