' Resizes a single door drawing by mapping its lower-left corner to (0, 0) and its upper-right
' corner to (DimA, DimB), then handing those two anchors to ResizeAll. Because only the corners
' are anchored, both index lists are {0, 1}. DrawCasement does nothing.
Option Strict On
Option Explicit On

Friend Class clsDr_Door
    Inherits clsBase_Window

#Region " Member Variables "

    Private Const MOD_NAME As String = "[clsDr_Door."

#End Region


#Region " NEEDED Base Class Sub's/Functions "

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double,
                                ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double,
                                ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double,
                                ByVal DimF As Double, ByVal DimV As Object)

        ' Two anchors, which DXF_Anc_Ref fills in place because arrays are reference types.
        Dim Anc(1) As Anchor
        Dim VertAnc(), HorzAnc() As Integer
        HorzAnc = {0, 1}
        VertAnc = {0, 1}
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

        ' The corners use the values as they stand after GetCurrentWindowDimensions.
        wAnchor(0).RefX = llcX
        wAnchor(0).RefY = llcY
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        wAnchor(1).RefX = urcX
        wAnchor(1).RefY = urcY
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimB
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
