''' <summary>
''' Stretch anchors for the bow drawing: the two outer corners plus two points along the sill.
''' </summary>
Friend Class clsNW_Bow_3_Win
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
    Private Const MOD_NAME As String = "[clsNW_Bow_3_Win."
    ''' <summary>
    ''' About cos 10 degrees. It shortens both third-width steps.
    ''' </summary>
    Private Const ANGLE_10 As Double = 0.9848
    Public Sub New()
    End Sub
    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, _
                            ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, _
                            ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, _
                            ByVal DimF As Double, ByVal DimV As Object)
        Dim Anchor(0 To 3) As modBLDGlobals.Anchor
        Dim ac As Integer()
        Dim ar As Integer()
        ReDim ac(0 To 1)
        ReDim ar(0 To 3)

        ' Left-to-right order, with the upper-right corner last. A new anchor means growing both
        ' Anchor and ar.
        ar(0) = 0
        ar(1) = 2
        ar(2) = 3
        ar(3) = 1

        ac(0) = 0 'us_X
        ac(1) = 1 'us_Y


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


        ' Diff_X and every RefX and RefY below come from the corners as they stand after this
        ' call.
        Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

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
        ' 0.3333 times 0.9848 is about 0.3282, so with DimA = 90 the two sill anchors land near
        ' 29.54 and 60.46.
        With wAnchor(2)
            .RefX = wAnchor(0).RefX + (Diff_X * 0.3333 * ANGLE_10)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.3333 * ANGLE_10
            .NewRefY = 0
        End With
        ' Mirror of anchor 2, measured back from anchor 1, which must be filled first.
        With wAnchor(3)
            .RefX = wAnchor(1).RefX - (Diff_X * 0.3333 * ANGLE_10)
            .RefY = wAnchor(0).RefY
            .NewRefX = wAnchor(1).NewRefX - (DimA * 0.3333 * ANGLE_10)
            .NewRefY = 0
        End With

        Exit Sub
ErrHnd:
        Dim sProcName As String = MOD_NAME + "DXF_Anc_Ref]"
        If Err.Source = "BLDraw" Then
            Err.Raise(Err.Number, sProcName, Err.Description)
        Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If
    End Sub

End Class
