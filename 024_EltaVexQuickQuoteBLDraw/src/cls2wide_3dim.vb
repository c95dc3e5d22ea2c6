''' <summary>
''' Two-wide unit whose single mullion may sit off-centre.
''' </summary>
Friend Class cls2wide_3dim
    Inherits EltaVex.QuickQuote.BLDraw.clsBase_Window

    Private Const MOD_NAME As String = "[cls2wide_3dim."

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                                ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        Dim Anc(2) As EltaVex.QuickQuote.BLDraw.Anchor
        Dim tDim() As Integer = {0, 2, 1} 'Translate WinDraw anchor to DXF anchor
        ' Only the corner anchors form the reference diagonal. The mullion anchor appears only
        ' in tDim.
        Dim rDim() As Integer = {0, 1} 'Reference diagonal

        'If default width not specified then set here
        If DimC = 0 Then DimC = DimA * 0.5

        ' DimC is the left sash width. A value of 0 was replaced above by half of DimA, so
        ' DimA 60 gives 30.
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, Anc)
        Call modUtils.ResizeAll(Anc, tDim, rDim, Nothing, True)
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        'DXF geometry defined along with Resize() function
    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, _
        ByVal DimC As Double, ByVal wAnchor() As EltaVex.QuickQuote.BLDraw.Anchor)

        On Error GoTo DXF_Anc_Ref_Error

        'Make sure DXF map window bounds are up to date
        Call modUtils.GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'Reference points are -
        '1. Window corner at origin (for resize)
        '2. Other corner at window height/width
        '3. Midpoint (for mulion grip in 3 and 4 wide unit)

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
            ' The template mullion is always taken at its midpoint, while its new X is DimC.
            ' DimA 60 with DimC 24 leaves 36 for the right sash.
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.5)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimC
            .NewRefY = 0
        End With

        Exit Sub

' Errors are relabelled with this procedure name when their source is "BLDraw", then re-raised.
DXF_Anc_Ref_Error:

        Dim strProc As String
        If Err.Source = "BLDraw" Then
            strProc = "[cls2wide_3dim.DXF_Anc_Ref]"
        Else
            strProc = Err.Source
        End If
        Err.Raise(Err.Number, strProc, Err.Description)

    End Sub

End Class
