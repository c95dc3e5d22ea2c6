' Resizes a door drawing whose left panel keeps a set width while the rest stretches to the
' ordered size. Resize picks the panel width from the window type, or for Block7 bottom-panel
' drawings from the DXF file name, and passes it to DXF_Anc_Ref. DXF_Anc_Ref fills three anchors:
' the lower-left corner, the upper-right corner, and a bottom-edge point one panel width right of
' the lower-left corner. The inherited ResizeAll then stretches the drawing between those anchors.
' DrawCasement draws nothing.
Option Strict Off
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model

Friend Class clsDrSL10_Door
    Inherits clsBase_Window
    '*******************************************************************************************
    '* Description: Draws a SlidingLeft Door
    '*******************************************************************************************
    Private Const MOD_NAME As String = "[clsDrSL10_Door."

    ''' <summary>
    ''' A window type that matches no case makes no DXF_Anc_Ref call, so ResizeAll gets three
    ''' anchors that still hold their default values. DXF_Anc_Ref fills wAnchor in place: the
    ''' parameter is ByVal, but it refers to the same array object.
    ''' </summary>
    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

        Dim wAnchor(2) As modBLDGlobals.Anchor
        Dim wDrawingName As String
        Dim dxfPanelWidth As Double
        ' Lists the anchor indices in left-to-right order of their RefX: left corner, panel point,
        ' right corner.
        Dim iDxfDimToAngle() As Integer = New Int32() {0, 2, 1}
        Dim iAnchorAngle() As Integer = New Int32() {0, 1}

        '* Get the Anchor angles
        wDrawingName = IO.Path.GetFileName(g_oDXFReader.Filename)
        '
        Select Case g_WinType
            Case WindowTypes.Block6_10, WindowTypes.DrSL10, WindowTypes.cwFrenchDrSL10
                ' Block6 types and sidelite doors keep the left panel at a fixed width in both
                ' the drawing and the order. With DimA 72 here, DimC is 10 and DimD 62, so only
                ' the rest of the door stretches.
                DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, 10, DimA - 10, wAnchor, 10)

            Case WindowTypes.Block6_12, WindowTypes.DrSL12
                DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, 12, DimA - 12, wAnchor, 12)

            Case WindowTypes.Block6_14, WindowTypes.DrSL14
                DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, 14, DimA - 14, wAnchor, 14)

            Case WindowTypes.Block7_Bottom_Panel
                Select Case True
                    ' The NHE case must come first, because names that match NHE* also match NH*.
                    ' Inside it the substrings are tried in turn, so a name that holds both 95 and
                    ' 97 gets 20.
                    Case wDrawingName Like "NHE*"
                        If InStr(1, wDrawingName, "95", vbBinaryCompare) > 0 Then
                            dxfPanelWidth = 20
                        ElseIf InStr(1, wDrawingName, "97", vbBinaryCompare) > 0 Then
                            dxfPanelWidth = 27
                        ElseIf InStr(1, wDrawingName, "99", vbBinaryCompare) > 0 Then
                            dxfPanelWidth = 35
                        Else
                            dxfPanelWidth = 16
                        End If

                    Case wDrawingName Like "NH*"
                        ' The drawing offset equals DimC here, so a nonzero DimC maps the panel
                        ' point to that same offset and it keeps its place. A zero DimC puts the
                        ' panel point on top of the lower-left corner.
                        dxfPanelWidth = DimC

                    Case wDrawingName = "SCHD-UNEVEN-PANELSX8-0-BIR-PANEL-NO-LOCK-LH.DXF"
                        dxfPanelWidth = 30

                    Case Else
                        dxfPanelWidth = 37
                End Select
                DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, wAnchor, dxfPanelWidth)

        End Select

        '
        If ComparisonFunctions.Can_Do("CISWCSINGLE1SL_14.dxf", wDrawingName) Then
            '* Resize the Objects
            ResizeAll(wAnchor, iDxfDimToAngle, iAnchorAngle,, False)
        Else
            '* Resize the Objects
            ResizeAll(wAnchor, iDxfDimToAngle, iAnchorAngle)
        End If

    End Sub

    '*
    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    '*
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                    ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal wAnchor() As modBLDGlobals.Anchor, ByVal dxfPanelWidth As Double)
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
            ' Example: llcX 100 and a width of 27 give RefX 127. With DimC 0 that point maps to X
            ' 27, and with DimC 30 it maps to X 30.
            .RefX = wAnchor(0).RefX + dxfPanelWidth
            .RefY = wAnchor(0).RefY
            If DimC = 0 Then
                .NewRefX = dxfPanelWidth
            Else
                .NewRefX = DimC
            End If
            .NewRefY = 0
        End With
        Exit Sub
' A Source of exactly BLDraw is replaced by the method tag and any other Source is prefixed with
' it. The error is then raised again for Resize to see.
ErrorHandler:
        Dim sPrefix As String = "[clsDrSL10_Door.DXF_Anc_Ref]"

        'Assign Source and raise error to caller
        If Err.Source = "BLDraw" Then Err.Source = sPrefix Else Err.Source = sPrefix & Err.Source
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Sub

End Class
