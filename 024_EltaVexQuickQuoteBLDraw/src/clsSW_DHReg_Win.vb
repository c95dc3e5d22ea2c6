' Rescales a three-pane double-hung style drawing to width DimA and height DimB, with outer pane
' width DimD and meeting height DimC. Resize defaults both values, then DXF_Anc_Ref builds five
' anchors from the window corners. The anchors go to modUtils.ResizeAll with no arc data.
Imports WW.Cad.Model.Entities
Imports WW.Math

Friend Class clsSW_DHReg_Win
    Inherits clsBase_Window

    'Lite & Heavy Double Hung
    'Tag         	 = Slider, LH Double Hung
    'Script         = 
    'Handle         = no
    'Dynamic        = yes

    Private Const MOD_NAME As String = "[clsSW_DHReg_Win."

    Public Overrides Sub Resize(llcX As Double, llcY As Double,
                                urcX As Double, urcY As Double,
                                DimA As Double, DimB As Double,
                                DimC As Double, DimD As Double,
                                DimE As Double, DimF As Double,
                                DimV As Object)

        Dim wAnchor(5) As modBLDGlobals.Anchor

        ' The X-fixing anchors are 0, the one-third point 2, the two-thirds point 3, then 1. The
        ' Y-fixing anchors are 0, the mid-height point 4, then 1.
        Dim wFromAnchor() As Integer = {0, 2, 3, 1}
        Dim wToAnchor() As Integer = {0, 4, 1}

        ' Zero means unset: DimC defaults to half the height and DimD to about a third of the
        ' width, so DimA 36 gives DimD 11.9988.
        If DimC = 0 Then DimC = DimB * 0.5
        If DimD = 0 Then DimD = DimA * 0.3333

        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, wAnchor)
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
        wAnchor(2).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.333333
        wAnchor(2).RefY = wAnchor(0).RefY
        ' The old one-third point maps to DimD, which makes the left pane DimD wide.
        wAnchor(2).NewRefX = DimD
        wAnchor(2).NewRefY = 0.0#

        'LineT (array 3)
        wAnchor(3).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.666667
        wAnchor(3).RefY = wAnchor(0).RefY
        ' Mirrors anchor 2 from the right edge so that both outer panes are DimD wide. DimA 36 and
        ' DimD 10 put anchor 2 at 10 and anchor 3 at 26, leaving 16 for the centre.
        wAnchor(3).NewRefX = wAnchor(1).NewRefX - DimD
        wAnchor(3).NewRefY = 0.0#

        'LineB (array 4)
        wAnchor(4).RefX = wAnchor(0).RefX
        wAnchor(4).RefY = wAnchor(0).RefY + (wAnchor(1).RefY - wAnchor(0).RefY) * 0.5
        wAnchor(4).NewRefX = 0.0#
        ' Sets the meeting line height: the old frame's mid-height maps to DimC.
        wAnchor(4).NewRefY = DimC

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
