''' <summary>
''' Remaps a drawing onto a DimA by DimB rectangle through six anchors. The lower-left corner goes
''' to the origin and the upper-right corner goes to (DimA, DimB). Three bottom-edge points at a
''' quarter, half and three quarters of the width go to the same fractions of DimA, and one
''' left-edge point at 40% of the height goes to 40% of DimB. Resize has DXF_Anc_Ref build these
''' anchors and passes them, with per-axis orderings, to ResizeAll, while DrawCasement draws
''' nothing.
''' </summary>
Friend Class clsNW_DHRvsCot4_win
    Inherits clsBase_Window

    Const MOD_NAME As String = "[clsNW_DHRvsCot4_Win."

    Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)

        Dim vAnchors(5) As Anchor
        Dim vX() As Integer
        Dim vY() As Integer

        ' Anchor indices in ascending position along each axis: X runs left, 25%, 50%, 75%, right;
        ' Y runs bottom, 40%, top.
        vX = {0, 2, 3, 4, 1}
        vY = {0, 5, 1}

        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, vAnchors)

        ResizeAll(vAnchors, vX, vY, Nothing, True)

    End Sub

    Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
        ' NOTE:  There is no casement for this window.

    End Sub

    Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, wAnchor() As Anchor)

        On Error GoTo PROC_ERR

        Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        wAnchor(0).RefX = llcX
        wAnchor(0).RefY = llcY
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        wAnchor(1).RefX = urcX
        wAnchor(1).RefY = urcY
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimB

        ' Example: corners (0,0) and (40,20) with DimA 60 put anchor 2 at reference X 10 and new X
        ' 15.
        wAnchor(2).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.25
        wAnchor(2).RefY = wAnchor(0).RefY
        wAnchor(2).NewRefX = DimA * 0.25
        wAnchor(2).NewRefY = 0

        wAnchor(3).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
        wAnchor(3).RefY = wAnchor(0).RefY
        wAnchor(3).NewRefX = DimA * 0.5
        wAnchor(3).NewRefY = 0

        wAnchor(4).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.75
        wAnchor(4).RefY = wAnchor(0).RefY
        wAnchor(4).NewRefX = DimA * 0.75
        wAnchor(4).NewRefY = 0

        wAnchor(5).RefX = wAnchor(0).RefX
        wAnchor(5).RefY = wAnchor(0).RefY + (wAnchor(1).RefY - wAnchor(0).RefY) * 0.4
        wAnchor(5).NewRefX = 0
        wAnchor(5).NewRefY = DimB * 0.4

PROC_EXIT:

        Exit Sub

PROC_ERR:

        Dim sMsg As String

        ' A BLDraw source is replaced by this module and method tag; any other source is kept, and
        ' the error is raised again.
        If Err.Source = "BLDraw" Then
            sMsg = MOD_NAME & "DXF_Anc_Ref]"
        Else
            sMsg = Err.Source
        End If

        Err.Raise(Err.Number, sMsg, Err.Description)

    End Sub

End Class
