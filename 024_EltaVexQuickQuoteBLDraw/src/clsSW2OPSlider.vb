''' <summary>
''' Rescales a two-pane slider drawing to width DimA and height DimB by mapping reference points
''' from the current frame onto target positions. Resize fills in a missing DimC or DimD, then
''' DXF_Anc_Ref builds four anchors in a local array. The array goes to modUtils.ResizeAll with no
''' arc data, so it must be complete before that call. DrawCasement does nothing.
''' </summary>
Friend Class clsSW2OPSlider
    Inherits clsBase_Window

    'Standard 2 Window Slider
    'Tag         	 = StdSWSlider
    'Script         = SW2OPSlider
    'Handle         = no
    'Dynamic        = yes

    Private Const MOD_NAME As String = "[clsSW2OPSlider."

    Public Overrides Sub Resize(llcX As Double, llcY As Double,
                                urcX As Double, urcY As Double,
                                DimA As Double, DimB As Double,
                                DimC As Double, DimD As Double,
                                DimE As Double, DimF As Double,
                                DimV As Object)

        Dim wAnchor(3) As modBLDGlobals.Anchor
        ' The first index list holds the anchors that fix an X position: 0, the mid-width point 2,
        ' then 1. The second holds those that fix a Y position: 0, the two-thirds-height point 3,
        ' then 1. Each list runs from the origin corner to the far corner.
        Dim wFromAnchor() As Integer = {0, 2, 1}
        Dim wToAnchor() As Integer = {0, 3, 1}

        ' A zero DimC or DimD means unset and defaults to half the width or half the height. For
        ' DimA 36 and DimB 48 with both zero, DimC becomes 18 and DimD 24. The defaults change
        ' only the local copies.
        If DimC = 0 And DimD = 0 Then
            DimC = DimA * 0.5
            DimD = DimB * 0.5
        ElseIf DimC = 0 Then
            DimC = DimA * 0.5
        ElseIf DimD = 0 Then
            DimD = DimB * 0.5
        End If
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, wAnchor)
        modUtils.ResizeAll(wAnchor, wFromAnchor, wToAnchor, Nothing, True)
    End Sub

    Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double,
                                      urcX As Double, urcY As Double,
                                      DimA As Double, DimB As Double,
                                      DimC As Double, DimD As Double,
                                      DimE As Double, DimF As Double,
                                      DimV As Object)

    End Sub

    Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double,
                            urcX As Double, urcY As Double,
                            DimA As Double, DimB As Double,
                            DimC As Double, DimD As Double,
                            wAnchor() As modBLDGlobals.Anchor)

        On Error GoTo ErrHandler

        Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'LineL (array 0)
        wAnchor(0).RefX = llcX
        wAnchor(0).RefY = llcY
        wAnchor(0).NewRefX = 0.0#
        wAnchor(0).NewRefY = 0.0#

        'LineR (array 1)
        wAnchor(1).RefX = urcX
        wAnchor(1).RefY = urcY
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimB

        'LineT (array 2)
        wAnchor(2).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
        wAnchor(2).RefY = wAnchor(0).RefY
        wAnchor(2).NewRefX = DimC
        wAnchor(2).NewRefY = 0.0#

        'LineB (array 3)
        wAnchor(3).RefX = wAnchor(0).RefX
        ' Two-thirds of the old frame height on the left edge maps to DimB - DimD, so DimD is
        ' measured down from the top: DimB 48 and DimD 12 give 36.
        wAnchor(3).RefY = wAnchor(0).RefY + (wAnchor(1).RefY - wAnchor(0).RefY) * 0.6667
        wAnchor(3).NewRefX = 0.0#
        wAnchor(3).NewRefY = DimB - DimD

        Exit Sub

ErrHandler:
        Const sProcName As String = "DXF_Anc_Ref"
        Dim sSource As String

        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & sProcName & "]"
        Else
            sSource = Err.Source
        End If

        Err.Raise(Err.Number, sSource, Err.Description)

    End Sub
End Class
