' Resizes a three-panel door drawing by splitting both the drawing and the ordered width into
' equal thirds. DXF_Anc_Ref fills four anchors: the two corners and two bottom-edge points at one
' third and two thirds of the width. ResizeAll then stretches the drawing between them.
' DrawCasement draws nothing.
Option Strict Off
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model

Friend Class clsDrTrip_Door
    Inherits clsBase_Window
    Private Const MOD_NAME As String = "[clsDrTrip_Door."

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                                ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

        ' Five slots are declared, and DXF_Anc_Ref fills indices 0 to 3.
        Dim wAnchor(4) As modBLDGlobals.Anchor

        ' Lists the anchor indices in left-to-right order: left corner, first third, second third,
        ' right corner.
        Dim iDxfDimToAngle() As Integer = New Int32() {0, 2, 3, 1}
        Dim iAnchorAngle() As Integer = New Int32() {0, 1}

        '* Resize the Objects
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)
        Call ResizeAll(wAnchor, iDxfDimToAngle, iAnchorAngle)

    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                                      ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double,
                                      ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                            ByVal DimA As Double, ByVal DimB As Double, ByVal wAnchor() As modBLDGlobals.Anchor)

        On Error GoTo ErrorHandler

        Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'set both of the anchors as 0,0 to a,b
        With wAnchor(0)
            .RefX = llcX : .RefY = llcY
            .NewRefX = 0.0# : .NewRefY = 0.0#
        End With
        With wAnchor(1)
            .RefX = urcX : .RefY = urcY
            .NewRefX = DimA : .NewRefY = DimB

        End With
        With wAnchor(2)
            ' The thirds are measured along the bottom edge. Example: llcX 0, urcX 90 and DimA 108
            ' put this point at 29.99997 in the drawing and 35.999964 in the order. The next point
            ' lands at 60.00003 and 72.000036.
            .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.333333
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = DimA * 0.333333
            .NewRefY = 0
        End With
        With wAnchor(3)
            .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.666667
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = DimA * 0.666667
            .NewRefY = 0
        End With

        Exit Sub

' The error is raised again to Resize, with the method tag added to Source.
ErrorHandler:
        Dim sPrefix As String = "[clsDrTrip_Door.DXF_Anc_Ref]"

        'Assign Source and raise error to caller
        If Err.Source = "BLDraw" Then Err.Source = sPrefix Else Err.Source = sPrefix & Err.Source
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Sub

End Class
