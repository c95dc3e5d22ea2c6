''' <summary>
''' Maps six anchor points of this window drawing from their current positions onto a new width DimA
''' and height DimB. Resize sets up the anchor array and the index order, DXF_Anc_Ref fills in
''' current and target positions from the window's current corners and from DimA and DimB, and
''' ResizeAll then receives both arrays. The four interior anchors form two mirrored pairs on the
''' bottom edge, each pair with its own multiplier.
''' </summary>
Friend Class clsNW_Bow_5_Win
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
    Private Const MOD_NAME As String = "[clsNW_Bow_5_Win."
    ''' <summary>
    ''' ANGLE_20 scales the outer pair (anchors 2 and 5) and ANGLE_10 the inner pair (anchors 3 and
    ''' 4), so no anchor sits at the exact middle.
    ''' </summary>
    Private Const ANGLE_20 As Double = 0.9397
    Private Const ANGLE_10 As Double = 0.9848
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Writes into wAnchor(0) to wAnchor(5); the target frame has its origin at the lower-left
    ''' corner, width DimA and height DimB.
    ''' </summary>
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, _
                            ByVal urcY As Double, _
                            ByVal DimA As Double, ByVal DimB As Double, _
                            ByVal wAnchor() As modBLDGlobals.Anchor)
        On Error GoTo ErrHnd
        Dim Diff_X As Double


        ' All later values use the corners as they stand after this call.
        Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        Diff_X = urcX - llcX


        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY
            .NewRefX = 0
            .NewRefY = 0
        End With
        ' Anchors 4 and 5 are measured back from this corner, so it must be filled before them.
        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY
            .NewRefX = DimA
            .NewRefY = DimB
        End With
        With wAnchor(2)
            .RefX = wAnchor(0).RefX + (Diff_X * 0.2 * ANGLE_20)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.2 * ANGLE_20
            .NewRefY = 0
        End With
        With wAnchor(3)
            ' Worked case: Diff_X 100 and DimA 50 give anchor 3 an offset of 100 * 0.4 * 0.9848 =
            ' 39.392 and NewRefX 19.696, while anchor 2's offset is 100 * 0.2 * 0.9397 = 18.794.
            .RefX = wAnchor(0).RefX + (Diff_X * 0.4 * ANGLE_10)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.4 * ANGLE_10
            .NewRefY = 0
        End With
        With wAnchor(4)
            ' Mirrors anchor 3: with the numbers above it sits at urcX - 39.392, so the two are
            ' symmetric about the centre.
            .RefX = wAnchor(1).RefX - (Diff_X * 0.4 * ANGLE_10)
            .RefY = wAnchor(0).RefY
            .NewRefX = wAnchor(1).NewRefX - (DimA * 0.4 * ANGLE_10)
            .NewRefY = 0
        End With
        With wAnchor(5)
            .RefX = wAnchor(1).RefX - (Diff_X * 0.2 * ANGLE_20)
            .RefY = wAnchor(0).RefY
            .NewRefX = wAnchor(1).NewRefX - (DimA * 0.2 * ANGLE_20)
            .NewRefY = 0
        End With

        Exit Sub
ErrHnd:
        Dim sProcName As String = MOD_NAME + "DXF_Anc_Ref]"
        ' Only errors whose source is BLDraw are raised again with this class and method as
        ' source; the rest keep their own source.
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
        ' Two corners plus the four bottom-edge anchors.
        Dim Anchor(0 To 5) As modBLDGlobals.Anchor
        Dim ac(0 To 1) As Integer
        Dim ar(0 To 5) As Integer

        ' Left-to-right order with corner 1 last, as required by the class note.
        ar(0) = 0
        ar(1) = 2
        ar(2) = 3
        ar(3) = 4
        ar(4) = 5
        ar(5) = 1


        ac(0) = 0 'us_X
        ac(1) = 1 'us_Y

        ' Must precede ResizeAll, which works on the array this call fills in place.
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, _
         DimA, DimB, Anchor)
        Call modUtils.ResizeAll(Anchor, ar, ac, Nothing, True)
    End Sub
    ''' <summary>
    ''' Has an empty body; all of this class's work is done through Resize.
    ''' </summary>
    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, _
                             ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, _
                             ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, _
                             ByVal DimF As Double, ByVal DimV As Object)

    End Sub
End Class 'clsNW_Bow_5
