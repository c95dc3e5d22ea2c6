''' <summary>
''' Resizes a double-slider window drawing with three anchor pairs: lower-left, upper-right and the
''' bottom midpoint. DXF_Anc_Ref fills them first, and then they are passed to the base class's
''' ResizeAll. The midpoint's target is DimC, so the dividing point can move off centre.
''' </summary>
Class clsWWDblSlide
    Inherits clsBase_Window

    Const MOD_NAME As String = "[clsWWDblSlide_Win."

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
        Dim wAnchor(2) As Anchor
        Dim pntAnchor() As Integer = {0, 2, 1}
        ' There is no height anchor here, so the stretch list holds only the two corners.
        Dim pntStretch() As Integer = {0, 1}

        ' E.g. DimA 72 gives DimC 36, which keeps the division centred.
        If DimC = 0 Then DimC = DimA * 0.5               'Default of mulled width if not passed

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

        '1/2 wd - Start
        With wAnchor(2)
            ' This point is half way across the current drawing, e.g. llcX 0 and urcX 50 give 25,
            ' and it is mapped to DimC rather than to a fixed fraction of DimA.
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 1 / 2)
            .RefY = wAnchor(0).RefY

            .NewRefX = DimC
            .NewRefY = 0
        End With

        Exit Sub
ErrHandler:
        If Err.Source = "BLDraw" Then Err.Source = MOD_NAME & ProcName & "]"
        Err.Raise(Err.Number, , Err.Description)

    End Sub
End Class
