''' <summary>
''' Stretch anchors for the 45 degree bay drawing: the two outer corners plus three points along the
''' sill.
''' </summary>
Friend Class clsNW_Bay45_4_Win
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
    Private Const MOD_NAME As String = "[clsNW_Bay45_4_Win."
    ''' <summary>
    ''' About cos 45 degrees. It scales only the quarter-width steps at both ends, not the centre
    ''' point.
    ''' </summary>
    Private Const ANGLE_45 As Double = 0.7074
    Public Sub New()
    End Sub
    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, _
                            ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, _
                            ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, _
                            ByVal DimF As Double, ByVal DimV As Object)
        Dim Anchor(0 To 4) As modBLDGlobals.Anchor
        Dim ac As Integer()
        Dim ar As Integer()
        ReDim ac(0 To 1)
        ReDim ar(0 To 4)

        ' Left-to-right order, with the upper-right corner last. Every index filled in DXF_Anc_Ref
        ' must appear here, so a new anchor means growing both Anchor and ar.
        ar(0) = 0
        ar(1) = 2
        ar(2) = 3
        ar(3) = 4
        ar(4) = 1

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
        ' Set before anchor 4, which is measured back from this corner.
        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY
            .NewRefX = DimA
            .NewRefY = DimB
        End With
        ' Sill anchors keep new Y 0, so only the corners set vertical stretch. With DimA = 100
        ' their new X values are 17.685, 50 and 82.315.
        With wAnchor(2)
            .RefX = wAnchor(0).RefX + (Diff_X * 0.25 * ANGLE_45)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.25 * ANGLE_45
            .NewRefY = 0
        End With
        With wAnchor(3)
            .RefX = wAnchor(0).RefX + (Diff_X * 0.5)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.5
            .NewRefY = 0
        End With
        With wAnchor(4)
            .RefX = wAnchor(1).RefX - (Diff_X * 0.25 * ANGLE_45)
            .RefY = wAnchor(0).RefY
            .NewRefX = wAnchor(1).NewRefX - (DimA * 0.25 * ANGLE_45)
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
