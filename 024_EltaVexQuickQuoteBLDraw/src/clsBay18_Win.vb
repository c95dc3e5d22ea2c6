''' <summary>
''' Bay unit whose jogged walls stay a fixed 18 in from each side while the frame stretches to
''' DimA by DimB.
''' </summary>
Friend Class clsBay18_Win
    Inherits EltaVex.QuickQuote.BLDraw.clsBase_Window

    Private Const MOD_NAME As String = "[clsBay18_Win."

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                                ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        Dim Anc(3) As EltaVex.QuickQuote.BLDraw.Anchor
        Dim tDim() As Integer = {0, 2, 3, 1} 'Translate WinDraw anchor to DXF anchor
        Dim rDim() As Integer = {0, 1} 'Reference diagonal

        ' The anchors must be filled before ResizeAll reads them. tDim lists anchors 0, 2, 3
        ' and 1 in that order, and only the two corner anchors form the reference diagonal.
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, Anc)
        Call modUtils.ResizeAll(Anc, tDim, rDim, Nothing, True)
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        'DXF geometry defined along with Resize() function
    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double,
        ByVal wAnchor() As EltaVex.QuickQuote.BLDraw.Anchor)

        On Error GoTo DXF_Anc_Ref_Error

        ' Make sure DXF map window bounds are up to date
        Call modUtils.GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'Reference points are:
        '1. Window corner at origin (for resize)
        '2. Other corner at window height/width
        '3. Left jogged wall location
        '4. Right jogged wall location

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

        'Bay window snap points (jogged wall)
        With wAnchor(2)
            ' Both the template and new positions sit 18 from the left, so the left jog never
            ' scales. For example, DimA 72 puts the right jog at 54.
            .RefX = wAnchor(0).RefX + 18 'Offset to jogged wall
            .RefY = wAnchor(0).RefY
            .NewRefX = 18
            .NewRefY = 0
        End With
        With wAnchor(3)
            .RefX = wAnchor(1).RefX - 18
            .RefY = wAnchor(0).RefY
            .NewRefX = wAnchor(1).NewRefX - 18
            .NewRefY = 0
        End With

        Exit Sub

' An error raised with source "BLDraw" is relabelled with this procedure name, and any other
' source is kept. The error is then re-raised to Resize's caller.
DXF_Anc_Ref_Error:

        Dim strProc As String
        If Err.Source = "BLDraw" Then
            strProc = "[clsBay18_Win.DXF_Anc_Ref]"
        Else
            strProc = Err.Source
        End If
        Err.Raise(Err.Number, strProc, Err.Description)

    End Sub

End Class
