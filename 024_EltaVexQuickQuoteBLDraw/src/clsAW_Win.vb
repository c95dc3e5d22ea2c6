' Resizes a window outline by mapping four points of the current DXF drawing to target coordinates
' and handing them to ResizeAll. Resize settles a vent height, taken from DimC or, when DimC is
' zero, from a default chosen by the global g_WinType. DXF_Anc_Ref then builds the anchors from
' the refreshed window bounds. Two anchors span the full width and height, one sits at the bottom
' midpoint, and one is a fixed point on the left edge that moves to the vent height.
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Friend Class clsAW_Win
    Inherits EltaVex.QuickQuote.BLDraw.clsBase_Window

    Private Const MOD_NAME As String = "[clsAW_Win."

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                                ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

        Dim Anc(3) As EltaVex.QuickQuote.BLDraw.Anchor
        Dim dWidth As Double
        Dim tDim() As Integer = {0, 3, 1} 'Translate WinDraw anchor to DXF anchor
        Dim rDim() As Integer = {0, 2, 1} 'Reference diagonal

        'If default width not specified then set here
        If DimC = 0 Then
            ' A zero DimC means no width was given. For example, type DSMT_WIN yields 28, and any
            ' type not listed falls back to 24.
            Select Case modBLDGlobals.g_WinType
                Case WindowTypes.AW_WIN
                    dWidth = 18
                Case WindowTypes.AWVent
                    dWidth = 20
                Case WindowTypes.CSMT_WIN
                    dWidth = 24
                Case WindowTypes.DSMT_WIN
                    dWidth = 28
                Case WindowTypes.ESMT_WIN
                    dWidth = 30
                Case WindowTypes.FSMTVent
                    dWidth = 32
                Case Else
                    dWidth = 24
            End Select
        Else
            dWidth = DimC
        End If

        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, Anc, dWidth)
        Call modUtils.ResizeAll(Anc, rDim, tDim, Nothing, True)
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        'DXF geometry defined along with Resize() function
    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, _
        ByVal wAnchor() As EltaVex.QuickQuote.BLDraw.Anchor, ByVal dWidth As Double)

        On Error GoTo DXF_Anc_Ref_Error

        'Make sure DXF map window bounds are up to date
        Call modUtils.GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'Reference points are -
        '1. Window corner at origin (for resize)
        '2. Other corner at window height/width
        '3. Mullion Center (for resize)
        '4. Vent rail corner (to jog if window is too large)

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
            ' The midpoint of the current bottom edge maps to half of DimA.
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.5)
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA * 0.5
            .NewRefY = 0
        End With
        With wAnchor(3)
            .RefX = wAnchor(0).RefX
            ' This point is always 24 drawing units above the bottom-left corner, whatever the
            ' window size, and it maps to height dWidth. With DimC 0 and type DSMT_WIN, the point
            ' at +24 moves to 28.
            .RefY = wAnchor(0).RefY + 24
            .NewRefX = 0
            .NewRefY = dWidth
        End With

        Exit Sub

' If the error source is "BLDraw", it is replaced with this procedure's tag. Any other source is
' kept, and the number and description are passed through unchanged.
DXF_Anc_Ref_Error:

        Dim strProc As String
        If Err.Source = "BLDraw" Then
            strProc = "[clsAW_Win.DXF_Anc_Ref]"
        Else
            strProc = Err.Source
        End If
        Err.Raise(Err.Number, strProc, Err.Description)

    End Sub

End Class
