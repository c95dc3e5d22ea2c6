''' <summary>
''' Four-wide unit with three mullions taken at the template's quarters.
''' </summary>
Friend Class cls4wide_3dim
    Inherits EltaVex.QuickQuote.BLDraw.clsBase_Window

    Private Const MOD_NAME As String = "[cls4wide_3dim."

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                                ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        Dim Anc(4) As EltaVex.QuickQuote.BLDraw.Anchor
        Dim tDim() As Integer = {0, 2, 3, 4, 1} 'Translate WinDraw anchor to DXF anchor
        Dim rDim() As Integer = {0, 1} 'Reference diagonal

        'If default widths not specified then set here
        If DimC = 0 Then DimC = DimA * 0.25

        ' Only DimC gets a default, a quarter of DimA. A DimD or DimE of 0 selects the
        ' fallback positions below.
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, Anc)
        Call modUtils.ResizeAll(Anc, tDim, rDim, Nothing, True)
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        'DXF geometry defined along with Resize() function
    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, _
        ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal wAnchor() As EltaVex.QuickQuote.BLDraw.Anchor)

        On Error GoTo DXF_Anc_Ref_Error

        'Make sure DXF map window bounds are up to date
        Call modUtils.GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'Reference points are -
        '1. Window corner at origin (for resize)
        '2. Other corner at window height/width
        '3. Mullion center reference -3 PTS (for resize)
        '4. Mullion center reference -3 PTS (for resize)
        '5. Mullion center reference -3 PTS (for resize)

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
            ' The template mullions are always taken at exact quarters, whatever the new sash
            ' widths.
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.25)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimC
            .NewRefY = 0
        End With
        With wAnchor(3)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.5)
            .RefY = wAnchor(0).RefY
            ' A positive DimD places the centre mullion after the second sash. Otherwise it
            ' stays at half of DimA.
            If DimD > 0 Then
                .NewRefX = DimC + DimD
            Else
                .NewRefX = DimA * 0.5
            End If
            .NewRefY = 0
        End With
        With wAnchor(4)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.75)
            .RefY = wAnchor(0).RefY
            ' A positive DimE adds to DimC + DimD even when DimD is 0, so it never builds on
            ' the half-width fallback. Otherwise the third mullion mirrors the first. DimA 120
            ' with no widths gives 30, 60 and 90.
            If DimE > 0 Then
                .NewRefX = DimC + DimD + DimE
            Else
                .NewRefX = DimA - DimC
            End If
            .NewRefY = 0
        End With

        Exit Sub

' Errors are relabelled with this procedure name when their source is "BLDraw", then re-raised.
DXF_Anc_Ref_Error:

        Dim strProc As String
        If Err.Source = "BLDraw" Then
            strProc = "[cls4wide_3dim.DXF_Anc_Ref]"
        Else
            strProc = Err.Source
        End If
        Err.Raise(Err.Number, strProc, Err.Description)

    End Sub

End Class
