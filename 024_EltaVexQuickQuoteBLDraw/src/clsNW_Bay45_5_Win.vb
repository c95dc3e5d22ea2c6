''' <summary>
''' Maps six anchor points of this window drawing from where they sit now onto a new width DimA and
''' height DimB. Resize builds the anchor array and an index order, DXF_Anc_Ref fills each anchor's
''' current position from the window's current corners and its target position from DimA and DimB,
''' and Resize then passes both arrays to modUtils.ResizeAll. Of the size arguments, only DimA and
''' DimB affect the result; DimC to DimF and DimV are accepted but unused.
''' </summary>
Friend Class clsNW_Bay45_5_Win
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
    Private Const MOD_NAME As String = "[clsNW_Bay45_5_Win."
    ''' <summary>
    ''' Multiplier used only on the two outermost interior offsets (anchors 2 and 5), never on
    ''' anchors 3 and 4.
    ''' </summary>
    Private Const ANGLE_45 As Double = 0.7074
    Public Sub New()
    End Sub
    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, _
                            ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, _
                            ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, _
                            ByVal DimF As Double, ByVal DimV As Object)
        ' Anchors 0 and 1 are the lower-left and upper-right corners, and anchors 2 to 5 lie along
        ' the bottom edge between them.
        Dim Anchor(0 To 5) As modBLDGlobals.Anchor
        Dim ac As Integer()
        Dim ar As Integer()
        ReDim ac(0 To 1)
        ReDim ar(0 To 5)

        ' ar lists the anchor indices from left to right: lower-left corner first, the four
        ' bottom-edge anchors next, upper-right corner last, following the order the class note
        ' asks for.
        ar(0) = 0
        ar(1) = 2
        ar(2) = 3
        ar(3) = 4
        ar(4) = 5
        ar(5) = 1

        ac(0) = 0 'us_X
        ac(1) = 1 'us_Y


        ' Must run before ResizeAll, because the array is shared by reference and the positions
        ' written into its elements here are what ResizeAll receives.
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, _
                    DimA, DimB, Anchor)
        Call modUtils.ResizeAll(Anchor, ar, ac, Nothing, True)

    End Sub
    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, _
                             ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, _
                             ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, _
                             ByVal DimF As Double, ByVal DimV As Object)

    End Sub
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, _
                            ByVal urcY As Double, _
                            ByVal DimA As Double, ByVal DimB As Double, _
                            ByVal wAnchor() As modBLDGlobals.Anchor)
        On Error GoTo ErrHnd
        Dim Diff_X As Double


        ' Everything below reads the corner variables after this call, so whatever values it
        ' leaves in these local copies are the ones used.
        Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        Diff_X = urcX - llcX


        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY
            .NewRefX = 0
            .NewRefY = 0
        End With
        ' Anchor 1 must be filled before anchor 5, whose X values are measured back from this
        ' corner.
        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY
            .NewRefX = DimA
            .NewRefY = DimB
        End With
        With wAnchor(2)
            ' The current and target X use the same fraction, so the anchor keeps its relative
            ' place; for example, llcX 10, urcX 110 and DimA 50 give RefX 10 + 100 * 0.2 * 0.7074
            ' = 24.148 and NewRefX 50 * 0.2 * 0.7074 = 7.074.
            .RefX = wAnchor(0).RefX + (Diff_X * 0.2 * ANGLE_45)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.2 * ANGLE_45
            .NewRefY = 0
        End With
        With wAnchor(3)
            ' Anchors 3 and 4 sit at 0.4 and 0.6 of the width with no multiplier.
            .RefX = wAnchor(0).RefX + (Diff_X * 0.4)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.4
            .NewRefY = 0
        End With
        With wAnchor(4)
            .RefX = wAnchor(0).RefX + (Diff_X * 0.6)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.6
            .NewRefY = 0
        End With
        With wAnchor(5)
            .RefX = wAnchor(1).RefX - (Diff_X * 0.2 * ANGLE_45)
            ' Y comes from anchor 0, so this anchor lies on the bottom edge even though its X is
            ' measured from the upper-right corner.
            .RefY = wAnchor(0).RefY
            .NewRefX = wAnchor(1).NewRefX - (DimA * 0.2 * ANGLE_45)
            .NewRefY = 0
        End With

        Exit Sub
ErrHnd:
        Dim sProcName As String = MOD_NAME + "DXF_Anc_Ref]"
        ' When the error source is BLDraw, the error is raised again with this class and method as
        ' its source, so the caller can see where it failed; any other source passes through
        ' unchanged.
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, sProcName, Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If
    End Sub

End Class
