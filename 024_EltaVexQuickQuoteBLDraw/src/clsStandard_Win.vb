''' <summary>
''' Rescales a fixed picture-window drawing to width DimA and height DimB by mapping six points of
''' the current frame onto new positions. Resize defaults DimC, then DXF_Anc_Ref fills the anchor
''' array from the frame corners. modUtils.ResizeAll then applies the array with no arc data.
''' DrawCasement does nothing.
''' </summary>
Friend Class clsStandard_Win
    Inherits clsBase_Window

    'Standard Window
    'Tag         	 = Fixed
    'Script         = Window
    'Handle         = RR-Picture Window (NLS RB TR LeftMullion)
    'Dynamic        = yes MT

    Private Const MOD_NAME As String = "[clsStandard_Win."

    Public Overrides Sub Resize(llcX As Double, llcY As Double,
                               urcX As Double, urcY As Double,
                               DimA As Double, DimB As Double,
                               DimC As Double, DimD As Double,
                               DimE As Double, DimF As Double,
                               DimV As Object)

        Dim wAnchor(5) As modBLDGlobals.Anchor
        ' The X-fixing anchors are 0, the third, half and two-thirds width points 2, 3 and 4, then
        ' 1. The Y-fixing anchors are 0, the mid-height point 5, then 1. Each list runs from the
        ' origin corner to the far corner.
        Dim wFromAnchor() As Integer = {0, 2, 3, 4, 1}
        Dim wToAnchor() As Integer = {0, 5, 1}

        ' A zero DimC defaults to half the height, so DimB 48 gives 24.
        If DimC = 0 Then DimC = DimB * 0.5
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)
        Call modUtils.ResizeAll(wAnchor, wFromAnchor, wToAnchor, Nothing, True)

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
                            DimC As Double,
                            wAnchor() As modBLDGlobals.Anchor)

        On Error GoTo ErrHandler

        ' Runs before the corners are read, so any values it leaves in them set the old frame.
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
        wAnchor(2).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.333333
        wAnchor(2).RefY = wAnchor(0).RefY
        ' The intermediate points keep their fractions of the width: DimA 36 puts anchors 2, 3 and
        ' 4 at about 12, 18 and 24.
        wAnchor(2).NewRefX = DimA * 0.333333
        wAnchor(2).NewRefY = 0.0#

        'LineT (array 3)
        wAnchor(3).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
        wAnchor(3).RefY = wAnchor(0).RefY
        wAnchor(3).NewRefX = DimA * 0.5
        wAnchor(3).NewRefY = 0.0#

        'LineT (array 4)
        wAnchor(4).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.666667
        wAnchor(4).RefY = wAnchor(0).RefY
        wAnchor(4).NewRefX = DimA * 0.666667
        wAnchor(4).NewRefY = 0.0#

        'LineB (array 5)
        wAnchor(5).RefX = wAnchor(0).RefX
        wAnchor(5).RefY = wAnchor(0).RefY + (wAnchor(1).RefY - wAnchor(0).RefY) * 0.5
        wAnchor(5).NewRefX = 0.0#
        ' Only the mid-height point on the left edge takes DimC, so a DimC away from half of DimB
        ' shifts that line.
        wAnchor(5).NewRefY = DimC

        Exit Sub

' Errors whose source is BLDraw get this class and procedure as their source. All errors are
' raised again with their number and description.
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
