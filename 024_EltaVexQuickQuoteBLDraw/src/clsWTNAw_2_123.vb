''' <summary>
''' Resizes a window drawing by building six anchor pairs and passing them to the base class's
''' ResizeAll. Resize defaults DimC, DXF_Anc_Ref fills the array, and then ResizeAll reads it. Each
''' anchor links a point on the current drawing to its target in the new size, measured from 0,0 at
''' the lower-left corner, with the width split at thirds and at the half.
''' </summary>
Class clsWTNAw_2_123
    Inherits clsBase_Window

    Const MOD_NAME As String = "[clsWTNAw_2_123."

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
        Dim wAnchor(5) As Anchor
        Dim pntAnchor() As Integer = {0, 2, 3, 4, 1}
        ' Index lists for ResizeAll: pntAnchor walks the bottom-edge anchors from left to right,
        ' and pntStretch takes lower-left, height point and upper-right.
        Dim pntStretch() As Integer = {0, 5, 1}

        If DimC = 0 Then DimC = DimB * 0.5               'Default of mulled width if not passed

        ' DXF_Anc_Ref takes its coordinates ByVal, so any change made inside it leaves this
        ' method's llcX to urcY untouched.
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)

        ResizeAll(wAnchor, pntAnchor, pntStretch,, True)
    End Sub

    Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, wAnchor() As Anchor)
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

        '1/3 wd - Start
        With wAnchor(2)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 1 / 3)
            .RefY = wAnchor(0).RefY

            .NewRefX = DimA * 1 / 3
            .NewRefY = 0
        End With

        '1/2 wd - Start
        With wAnchor(3)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 1 / 2)
            .RefY = wAnchor(0).RefY

            .NewRefX = DimA * 1 / 2
            .NewRefY = 0
        End With

        '2/3 wd - Start
        With wAnchor(4)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 2 / 3)
            .RefY = wAnchor(0).RefY

            .NewRefX = DimA * 2 / 3
            .NewRefY = 0
        End With

        'Height - Start
        With wAnchor(5)
            .RefX = wAnchor(0).RefX
            ' This point is a fixed 40 units above the lower-left corner and is targeted at DimC;
            ' e.g. DimB 60 gives a default DimC of 30.
            .RefY = wAnchor(0).RefY + 40

            .NewRefX = 0
            .NewRefY = DimC
        End With

        Exit Sub
ErrHandler:
        ' Err.Raise omits Source, so the tag set here stays on the re-raised error.
        If Err.Source = "BLDraw" Then Err.Source = MOD_NAME & ProcName & "]"
        Err.Raise(Err.Number, , Err.Description)

    End Sub
End Class
