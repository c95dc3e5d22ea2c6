' Resizes a sliding window drawing with five anchor pairs handed to the base class's ResizeAll.
' Resize picks the argument order from the shared g_WinType, DXF_Anc_Ref fills the array from the
' current drawing's corners, and then ResizeAll reads it. Two bottom anchors sit a quarter in from
' each side and map to the same distance, DimC, from each edge.
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Class clsWW3SlidePict
    Inherits clsBase_Window

    Const MOD_NAME As String = "[clsWW3SlidePict."

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
        Dim wAnchor(4) As Anchor
        Dim pntAnchor() As Integer = {0, 2, 3, 1}
        Dim pntStretch() As Integer = {0, 4, 1}

        Select Case g_WinType
            Case WindowTypes.wt_Slide_Non_Dr_PIC
                ' For this type DimD and DimC swap places, so DimD sets the side width and DimC
                ' the height target; neither gets a default.
                DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimD, DimC, wAnchor)
            Case Else
                ' E.g. DimA 90 gives DimC 30, so anchors 2 and 3 land at 30 and 60.
                If DimC = 0 Then DimC = DimA * (1 / 3)
                DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, wAnchor)
        End Select

        ResizeAll(wAnchor, pntAnchor, pntStretch,, True)
    End Sub

    Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, wAnchor() As Anchor)
    On Error GoTo ErrHandler
        Const ProcName As String = "DXF_Anc_Ref"

        'Move reference points for llc,urc and width line to top of frame
        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'LLC - Start
        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY

            .NewRefX = 0
            .NewRefY = 0
        End With

        'URC -End
        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY

            .NewRefX = DimA
            .NewRefY = DimB
        End With

        '1/4 wd - Start
        With wAnchor(2)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 1 / 4)
            .RefY = wAnchor(0).RefY

            .NewRefX = DimC
            .NewRefY = 0
        End With

        '3/4 wd - End
        With wAnchor(3)
            ' Measured back from the right corner: llcX 0 and urcX 80 put this at 60 and anchor 2
            ' at 20.
            .RefX = wAnchor(1).RefX - ((wAnchor(1).RefX - wAnchor(0).RefX) * 1 / 4)
            .RefY = wAnchor(0).RefY

            .NewRefX = DimA - DimC
            .NewRefY = 0
        End With

        'Dim @ 1/4* height
        With wAnchor(4)
            .RefX = wAnchor(0).RefX
            ' This point sits three quarters of the way up from the lower-left corner and is
            ' targeted at DimD.
            .RefY = wAnchor(0).RefY + ((wAnchor(1).RefY - wAnchor(0).RefY) * 3 / 4)

            .NewRefX = 0
            .NewRefY = DimD
        End With

        Exit Sub
ErrHandler:
        If Err.Source = "BLDraw" Then Err.Source = MOD_NAME & ProcName & "]"
        Err.Raise(Err.Number, , Err.Description)

    End Sub

End Class
