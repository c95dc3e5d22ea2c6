' Resizes a door drawing whose right panel keeps a set width while the rest stretches. Resize
' picks that width from the window type, or for Block7 top-panel drawings from the DXF file name
' and DimC, and passes it to DXF_Anc_Ref. DXF_Anc_Ref measures the third anchor back from the
' upper-right corner. The inherited ResizeAll then stretches the drawing between the three
' anchors. DrawCasement draws nothing.
Option Strict Off
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model

Friend Class clsDrSR10_Door
    Inherits clsBase_Window
    Private Const MOD_NAME As String = "[clsDrSR10_Door."

    '*
    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                                ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

        Dim wAnchor(2) As modBLDGlobals.Anchor
        Dim dxfPanelWidth As Double
        Dim wDrawingName As String
        Dim iAnchorAngle() As Integer = New Int32() {0, 1}
        ' Lists the anchor indices in left-to-right order: left corner, panel point, right corner.
        Dim iDxfDimToAngle() As Integer = New Int32() {0, 2, 1}

        '* Get the Anchor angles
        Select Case g_WinType
            ' A window type that matches none of these cases leaves all three anchors at their
            ' default values when ResizeAll runs.
            Case WindowTypes.Block6_10, WindowTypes.DrSR10, WindowTypes.cwFrenchDrSR10
                DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimA - 10, 10, wAnchor, 10)

            Case WindowTypes.Block6_12, WindowTypes.DrSR12
                DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimA - 12, 12, wAnchor, 12)

            Case WindowTypes.Block6_14, WindowTypes.DrSR14
                DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimA - 14, 14, wAnchor, 14)

            Case WindowTypes.Block7_Top_Panel
                wDrawingName = IO.Path.GetFileName(g_oDXFReader.Filename)
                ' NHE is tested before NH because NHE names also start with NH. A name holding 95,
                ' 97 or 99 gets a set width, tried in that order. Otherwise a zero DimC gives 16
                ' and any other DimC gives DimA - DimC; for example, DimA 80 and DimC 50 give 30.
                If wDrawingName.StartsWith("NHE") Then
                    If InStr(1, wDrawingName, "95", vbBinaryCompare) > 0 Then
                        dxfPanelWidth = 20
                    ElseIf InStr(1, wDrawingName, "97", vbBinaryCompare) > 0 Then
                        dxfPanelWidth = 27
                    ElseIf InStr(1, wDrawingName, "99", vbBinaryCompare) > 0 Then
                        dxfPanelWidth = 35
                    ElseIf DimC = 0 Then
                        dxfPanelWidth = 16
                    Else
                        dxfPanelWidth = DimA - DimC
                    End If
                ElseIf wDrawingName.StartsWith("NH") Then
                    ' A DimC of 0 takes the standard width of 16, as for NHE.
                    If DimC = 0 Then
                        dxfPanelWidth = 16
                    Else
                        dxfPanelWidth = DimA - DimC
                    End If
                Else
                    dxfPanelWidth = 30
                End If
                DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, wAnchor, dxfPanelWidth)
        End Select

        '* Resize the Objects
        ResizeAll(wAnchor, iDxfDimToAngle, iAnchorAngle)

    End Sub

    '*
    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                                      ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double,
                                      ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    '*
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                            ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                            ByVal wAnchor() As modBLDGlobals.Anchor, ByVal dxfPanelWidth As Double)
        On Error GoTo ErrorHandler

        '* This procedure assumes the insertion point is the required anchor point
        Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        With wAnchor(0)
            '* Get the BBox of the Window
            .RefX = llcX : .RefY = llcY
            '
            .NewRefX = 0.0#
            .NewRefY = 0.0#
        End With
        With wAnchor(1)
            .RefX = urcX : .RefY = urcY
            '
            .NewRefX = DimA
            .NewRefY = DimB
        End With
        With wAnchor(2)
            ' The panel point lies dxfPanelWidth left of the right corner and maps to the same
            ' distance left of DimA, so that panel keeps its width. Example: DrSR12 with urcX 96
            ' and DimA 60 gives RefX 84 and NewRefX 48.
            .RefX = wAnchor(1).RefX - dxfPanelWidth
            .RefY = wAnchor(0).RefY
            .NewRefX = DimA - dxfPanelWidth
            .NewRefY = 0
        End With
        Exit Sub
ErrorHandler:
        ' A Source of exactly BLDraw is replaced by the method tag and any other Source is
        ' prefixed with it. The error is then raised again to Resize.
        Dim sPrefix As String = "[clsDrSR10_Door.DXF_Anc_Ref]"

        'Assign Source and raise error to caller
        If Err.Source = "BLDraw" Then Err.Source = sPrefix Else Err.Source = sPrefix & Err.Source
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Sub

End Class
