' Resizes a double door drawing using three anchors: the two frame corners and the vertical
' divider between the leaves, whose new X is DimC, so the leaves can be unequal. Resize first
' defaults DimC and sets the bResizeAllSigns flag from the loaded DXF file name. It then has
' DXF_Anc_Ref fill the anchors and passes everything to ResizeAll. DrawCasement does nothing.
Option Strict On
Option Explicit On

Imports System.IO

Friend Class clsDrDbl_Door
    Inherits clsBase_Window

#Region " Member Variables "

    Private Const MOD_NAME As String = "[clsDrDbl_Door."

#End Region 'Member Variables

#Region " NEEDED Base Class Sub's/Functions "

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double,
                                ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double,
                                ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double,
                                ByVal DimF As Double, ByVal DimV As Object)

        ' A zero or negative DimC centres the divider, so DimA 60 gives 30.
        If DimC <= 0 Then DimC = DimA * 0.5
        ' Only the file name, without its directory, is tested against the list.
        Dim sMyFileName As String = Path.GetFileName(modBLDGlobals.g_oDXFReader.Filename)
        Dim bResizeAllSigns As Boolean = True
        ' Select Case True runs the first Case whose expression is True. When Can_Do accepts the
        ' name against the comma-separated list, the flag is cleared; otherwise it stays True for
        ' ResizeAll's last argument.
        Select Case True
            Case ComparisonFunctions.Can_Do("DS_6high22x8.75dr.dxf,DS_5high22x8.75dr.dxf,764_5high22x8.75dr.dxf,880_6high22x8.75dr.dxf,DS_4Litecraftdr.dxf,DS_2064dr_DS.dxf,DS_1PPlankdr_DS.dxf", sMyFileName)
                bResizeAllSigns = False
        End Select
        Dim Anc(2) As modBLDGlobals.Anchor
        ' The X list runs left corner, divider, right corner; the other list holds only the
        ' corners.
        Dim VertAnc() As Integer = {0, 2, 1}
        Dim HorzAnc() As Integer = {0, 1}
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, Anc)
        modUtils.ResizeAll(Anc, VertAnc, HorzAnc, Nothing, bResizeAllSigns)

    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double,
                                      ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double,
                                      ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                      ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)


    End Sub

#End Region 'NEEDED Base Class Sub's/Functions

#Region " CAD Anchor Subs "

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double,
                            ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double,
                            ByVal DimC As Double, ByVal wAnchor As Anchor())

        On Error GoTo ErrHandler
        'Get Current Entities Dimensions
        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)
        Dim sMod As String

        'BAM50 was not proportionally resizing
        'Top of Bottom Panel
        wAnchor(0).RefX = llcX
        wAnchor(0).RefY = llcY
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        'Bottom of Top Panel
        wAnchor(1).RefX = urcX
        wAnchor(1).RefY = urcY
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimB

        'Vertical Dividing Line
        wAnchor(2).RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 0.5)
        wAnchor(2).RefY = wAnchor(0).RefY
        ' The divider starts at the old midpoint but moves to DimC, so DimA 60 with DimC 24 shifts
        ' it left of centre.
        wAnchor(2).NewRefX = DimC
        wAnchor(2).NewRefY = 0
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
