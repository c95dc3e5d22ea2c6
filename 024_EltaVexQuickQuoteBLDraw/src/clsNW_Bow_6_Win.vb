''' <summary>
''' Maps seven anchor points of this window drawing from their current positions onto a new width
''' DimA and height DimB. Resize builds the arrays, DXF_Anc_Ref derives current positions from the
''' window's current corners and target positions from DimA and DimB, and modUtils.ResizeAll
''' receives the result. Besides the two corners, there are two mirrored pairs of bottom-edge
''' anchors, each with its own multiplier, and one unscaled anchor at the middle.
''' </summary>
Friend Class clsNW_Bow_6_Win
    Inherits EltaVex.QuickQuote.BLDraw.clsBase_Window
    'NOTE:  The anchors (return values) should be returned in the same order
    '       as would be accessed from a Keystone component
    '       This order is manually derived and therefore can change
    'example:
    '     Sill of casement component is zero
    '     the Keystone code references sill by referencing the label assigned to it
    '
    '     It also could be said that a real casement component is indeed
    '     a labeled anchor point.
    Private Const MOD_NAME As String = "[clsNW_Bow_6_Win."
    ''' <summary>
    ''' ANGLE_25 applies to the outer pair (anchors 2 and 6) and ANGLE_15 to the next pair (anchors
    ''' 3 and 5); anchor 4 uses neither.
    ''' </summary>
    Private Const ANGLE_25 As Double = 0.9064
    Private Const ANGLE_15 As Double = 0.966
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fills wAnchor(0) to wAnchor(6); the target positions start at (0, 0) for the lower-left
    ''' corner and end at (DimA, DimB).
    ''' </summary>
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, _
                            ByVal urcY As Double, _
                            ByVal DimA As Double, ByVal DimB As Double, _
                            ByVal wAnchor() As modBLDGlobals.Anchor)
        On Error GoTo ErrHnd
        Dim Diff_X As Double


        ' The anchors are computed from the corner values as left by this call.
        Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        ' If the current width is zero, every interior anchor lands on llcX; a reversed pair of
        ' corners is not checked for.
        Diff_X = urcX - llcX


        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY
            .NewRefX = 0
            .NewRefY = 0
        End With
        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY
            .NewRefX = DimA
            .NewRefY = DimB
        End With
        With wAnchor(2)
            ' Worked case: Diff_X 120 and DimA 60 give an offset of 120 * 0.166667 * 0.9064 ≈
            ' 18.128 and NewRefX ≈ 9.064.
            .RefX = wAnchor(0).RefX + (Diff_X * 0.166667 * ANGLE_25)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.166667 * ANGLE_25
            .NewRefY = 0
        End With
        With wAnchor(3)
            ' With the same numbers, the offset is 120 * 0.333333 * 0.966 ≈ 38.64 and NewRefX ≈
            ' 19.32.
            .RefX = wAnchor(0).RefX + (Diff_X * 0.333333 * ANGLE_15)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.333333 * ANGLE_15
            .NewRefY = 0
        End With
        With wAnchor(4)
            ' The middle anchor is not scaled, so it stays exactly at half the width in both
            ' frames.
            .RefX = wAnchor(0).RefX + (Diff_X * 0.5)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.5
            .NewRefY = 0
        End With
        With wAnchor(5)
            .RefX = wAnchor(1).RefX - (Diff_X * 0.333333 * ANGLE_15)
            .RefY = wAnchor(0).RefY
            .NewRefX = wAnchor(1).NewRefX - (DimA * 0.333333 * ANGLE_15)
            .NewRefY = 0
        End With
        With wAnchor(6)
            ' Mirrors anchor 2 from the right corner; with the numbers above, RefX is urcX -
            ' 18.128 and NewRefX ≈ 50.936.
            .RefX = wAnchor(1).RefX - (Diff_X * 0.166667 * ANGLE_25)
            .RefY = wAnchor(0).RefY
            .NewRefX = wAnchor(1).NewRefX - (DimA * 0.166667 * ANGLE_25)
            .NewRefY = 0
        End With

        Exit Sub
ErrHnd:
        Dim sProcName As String = MOD_NAME + "DXF_Anc_Ref]"
        ' Errors from BLDraw are raised again with this class and method named as source; others
        ' keep their source.
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, sProcName, Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If
    End Sub
    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, _
                            ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, _
                            ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, _
                            ByVal DimF As Double, ByVal DimV As Object)
        Dim Anchor(0 To 6) As modBLDGlobals.Anchor
        Dim ac(0 To 1) As Integer
        Dim ar(0 To 6) As Integer

        ' The order runs corner 0, then anchors 2 to 6 from left to right, then corner 1 last.
        ar(0) = 0
        ar(1) = 2
        ar(2) = 3
        ar(3) = 4
        ar(4) = 5
        ar(5) = 6
        ar(6) = 1


        ac(0) = 0 'us_X
        ac(1) = 1 'us_Y

        ' Runs first because ResizeAll consumes the anchors this call fills in place.
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, _
         DimA, DimB, Anchor)
        Call modUtils.ResizeAll(Anchor, ar, ac, Nothing, True)
    End Sub
    ''' <summary>
    ''' Has an empty body; the class acts only through Resize.
    ''' </summary>
    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, _
                             ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, _
                             ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, _
                             ByVal DimF As Double, ByVal DimV As Object)

    End Sub
End Class 'clsNW_Bow_6
