' Resizes a double door drawing with sidelights using five anchors: the two frame corners, a
' divider a fixed 10 units in from each side, and the centre divider. Resize sets up the anchor
' array and the index lists, DXF_Anc_Ref fills the anchors, and ResizeAll applies them.
' DrawCasement does nothing.
Option Strict On
Option Explicit On

Friend Class clsDrDblSB10_Door
    Inherits clsBase_Window

#Region " Member Variables "

    Private Const MOD_NAME As String = "[clsDrDblSB10_Door."

#End Region

#Region " NEEDED Base Class Sub's/Functions "

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double,
                                ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double,
                                ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double,
                                ByVal DimF As Double, ByVal DimV As Object)

        ' Anc is an array, a reference type, so the values DXF_Anc_Ref writes into its elements
        ' are seen here even though it is passed ByVal.
        Dim Anc(4) As Anchor
        ' The X-spaced list orders the bottom anchors from left to right; the other list holds
        ' only the two corners.
        Dim VertAnc() As Integer = {0, 2, 3, 4, 1}
        Dim HorzAnc() As Integer = {0, 1}
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, Anc)
        modUtils.ResizeAll(Anc, VertAnc, HorzAnc, Nothing, True)

    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double,
                                      ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double,
                                      ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                      ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)


    End Sub

#End Region


#Region " CAD Anchor Subs "

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double,
                            ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double,
                            ByVal wAnchor As Anchor())

        On Error GoTo ErrHandler
        'Get Current Entities Dimensions
        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)
        Dim sMod As String

        'Top of Bottom Panel
        wAnchor(0).RefX = llcX
        ' Anchors 0 and 1 take the corner values as they stand after GetCurrentWindowDimensions.
        wAnchor(0).RefY = llcY
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        'Bottom of Top Panel
        wAnchor(1).RefX = urcX
        wAnchor(1).RefY = urcY
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimB

        'Left sidelight Dividing Line
        wAnchor(2).RefX = wAnchor(0).RefX + 10
        wAnchor(2).RefY = wAnchor(0).RefY
        ' The sidelight dividers keep a fixed 10 unit offset and do not scale with the width.
        wAnchor(2).NewRefX = 10
        wAnchor(2).NewRefY = 0

        'Middle Dividing Line
        wAnchor(3).RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.5)
        wAnchor(3).RefY = wAnchor(0).RefY
        wAnchor(3).NewRefX = DimA * 0.5
        wAnchor(3).NewRefY = 0

        'Right sidelight Dividing Line
        wAnchor(4).RefX = wAnchor(1).RefX - 10
        wAnchor(4).RefY = wAnchor(0).RefY
        ' The right divider stays 10 units in from the new right edge, so DimA 72 puts it at 62.
        wAnchor(4).NewRefX = wAnchor(1).NewRefX - 10
        wAnchor(4).NewRefY = 0
        Exit Sub

ErrHandler:
        ' An error under the BLDraw source is retagged with MOD_NAME and this method's name; any
        ' other source keeps its own.
        If (Err.Source = "BLDraw") Then
            sMod = MOD_NAME & "DXF_Anc_Ref]"
        Else
            sMod = Err.Source
        End If
        Err.Raise(Err.Number, sMod, Err.Description)

    End Sub

#End Region

End Class
