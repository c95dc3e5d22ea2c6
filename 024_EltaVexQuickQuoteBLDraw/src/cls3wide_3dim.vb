''' <summary>
''' Three-wide unit with two mullions taken at the template's thirds.
''' </summary>
Friend Class cls3wide_3dim
    Inherits EltaVex.QuickQuote.BLDraw.clsBase_Window

    Private Const MOD_NAME As String = "[cls3wide_3dim."

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, _
                                ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, _
                                ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

        Dim Anc(3) As EltaVex.QuickQuote.BLDraw.Anchor
        Dim tDim() As Integer = {0, 2, 3, 1} 'Translate WinDraw anchor to DXF anchor
        Dim rDim() As Integer = {0, 1} 'Reference diagonal

        'If default width not specified then set here
        If DimC = 0 Then DimC = DimA * (1 / 3)

        ' DimC was defaulted above to a third of DimA. DimD is passed as given, and 0 makes
        ' the second mullion mirror the first.
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, Anc)
        Call modUtils.ResizeAll(Anc, tDim, rDim, Nothing, True)
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        'DXF geometry defined along with Resize() function
    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, _
                            ByVal DimC As Double, ByVal DimD As Double, ByVal wAnchor() As EltaVex.QuickQuote.BLDraw.Anchor)

        On Error GoTo DXF_Anc_Ref_Error

        'Make sure DXF map window bounds are up to date
        Call modUtils.GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'Reference points are -
        '1. Window corner at origin (for resize)
        '2. Other corner at window height/width
        '3. Mullion center reference -2 PTS (for resize)
        '4. Mullion center reference -2 PTS (for resize)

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
            ' The template mullions are always taken at exact thirds, whatever the new sash
            ' widths.
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * (1 / 3))
            .RefY = wAnchor(0).RefY
            .NewRefX = DimC
            .NewRefY = 0
        End With
        With wAnchor(3)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * (2 / 3))
            .RefY = wAnchor(0).RefY
            ' Only a positive DimD sets the middle sash width. Otherwise both outer sashes
            ' equal DimC. DimA 90 and DimC 24 give mullions at 24 and 66, and adding DimD 30
            ' gives 24 and 54. All defaults give 30 and 60.
            If DimD > 0 Then
                .NewRefX = wAnchor(2).NewRefX + DimD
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
            strProc = "[cls3wide_3dim.DXF_Anc_Ref]"
        Else
            strProc = Err.Source
        End If
        Err.Raise(Err.Number, strProc, Err.Description)

    End Sub

End Class
