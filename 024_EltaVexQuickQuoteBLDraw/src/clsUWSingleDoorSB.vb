' Resizes a single-door drawing with a centred mullion by building four anchor points and passing
' them to ResizeAll. Anchors are filled only for the US_41x36 window type. For a fixed list of DXF
' files, bDoWidth is set to False and passed as the last ResizeAll argument. The new-size map
' orders the anchors by new X: 0, left mullion edge, right mullion edge, full width. The fixed map
' names the two corners.
Imports System.IO

Imports WW.Math
Imports WW.Cad.Base
Imports WW.Cad.Drawing
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model.Tables
Imports EltaVex.QuickQuote.Interfaces.BLDraw


Class clsUWSingleDoorSB
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[cls_UWSingleDoorSB."

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                       ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                       ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        Dim lFixedPnts(3) As Anchor
        Dim lFixedMap() As Integer = {0, 1}
        Dim lNewSizeMap() As Integer = {0, 2, 3, 1}

        Dim bDoWidth As Boolean = True
        ' Only the file name, without its folder, is compared against the list below.
        Dim CurfileName As String = Path.GetFileName(g_oDXFReader.Filename)

        Select Case g_WinType
            Case WindowTypes.US_41x36
                ' Select Case True runs the branch whose test is true. Every file not in the list
                ' keeps bDoWidth True.
                Select Case True
                    Case ComparisonFunctions.Can_Do("DS_6high22x8.75dr_DS.dxf,DS_5high22x8.75dr_DS.dxf,764_5high22x8.75dr_764.dxf,880_6high22x8.75dr_880.dxf,DS_4Litecraftdr_DS.dxf", CurfileName)
                        bDoWidth = False
                End Select


                Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, lFixedPnts)

        End Select

        ' need to run other code to find adjacent lines to resize which have service
        '   number 0
        Call ResizeAll(lFixedPnts, lNewSizeMap, lFixedMap, Nothing, bDoWidth)
    End Sub


    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandler

        Dim sSource As String

        ' This runs before the corners are read, so the anchors use whatever values it leaves in
        ' these local copies.
        Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'left/bottom anchor pt
        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY
            .NewRefX = 0
            .NewRefY = 0
        End With

        'right/top anchor pt
        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        'mullion left anchor pt
        With wAnchor(2)
            ' Both mullion edges sit half of DimC on either side of centre in the old and new
            ' drawing. For DimA 41 and DimC 3, the new X values are 19 and 22.
            .RefX = (urcX * 0.5) - (DimC * 0.5)
            .RefY = wAnchor(0).RefY
            .NewRefX = (DimA * 0.5) - (DimC * 0.5)
            .NewRefY = 0
        End With

        'mullion right anchor pt
        With wAnchor(3)
            .RefX = (urcX * 0.5) + (DimC * 0.5)
            .RefY = wAnchor(0).RefY
            .NewRefX = (DimA * 0.5) + (DimC * 0.5)
            .NewRefY = 0
        End With

        Exit Sub
ErrHandler:
        ' Errors from this library get a module and method tag added to their source before being
        ' raised again.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub
End Class
