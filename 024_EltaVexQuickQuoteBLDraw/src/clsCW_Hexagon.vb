''' <summary>
''' Resizes a window drawing by pairing its two corners with target positions and handing them to
''' the inherited ResizeAll. Resize names anchors 0 and 1 as both reference and moving points.
''' DXF_Anc_Ref then maps the lower-left corner to the origin and the upper-right corner to (DimA,
''' DimB), so DimC through DimF and DimV do not affect the result. If an error is raised with the
''' source "BLDraw", it is raised again with this module and method name as its source.
''' </summary>
Class clsCW_Hexagon
    Inherits clsBase_Window

    'NOTE: The CW_Hexagon is a Square Window in Size
    Private Const MOD_NAME As String = "[clsCW_Hexagon."

    '=====================
    '====CONSTRUCTORS=====
    '=====================

    Public Sub New()

    End Sub

    '=========================
    '====PUBLIC PROCEDURES====
    '=========================

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        ' Index 0 holds the lower-left corner and index 1 the upper-right; DXF_Anc_Ref fills both
        ' before ResizeAll reads them.
        Dim wAnchor(1) As Anchor
        Dim Ref_Pts() As Integer
        Dim Mov_Pts() As Integer

        '13 Calculate bounding limits of corresponding
        '   reference anchor points for window

        ReDim Ref_Pts(1)
        Ref_Pts(0) = 0
        Ref_Pts(1) = 1

        ReDim Mov_Pts(1)
        Mov_Pts(0) = 0
        Mov_Pts(1) = 1

        ' The array is passed ByVal, but arrays are reference types, so the values written inside
        ' still reach ResizeAll.
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)

        Call ResizeAll(wAnchor, Ref_Pts, Mov_Pts, Nothing, False)

    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    '==========================
    '====PRIVATE PROCEDURES====
    '==========================

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor)
        On Error GoTo ErrHandle
        Dim sSource As String

        'Purpose:
        'This function provides reference locations and bounding limits
        'for resizing individual cad entities

        'Note: DimA should equal DimB

        '1     llc
        '2     urc
        '____________________________________________________________________

        wAnchor(0).RefX = llcX
        wAnchor(0).RefY = llcY
        wAnchor(0).NewRefX = 0.0#
        wAnchor(0).NewRefY = 0.0#

        wAnchor(1).RefX = urcX
        wAnchor(1).RefY = urcY
        ' For example, corners (10, 20) and (40, 50) with DimA = DimB = 24 give targets (0, 0) and
        ' (24, 24).
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimB

        Exit Sub
ErrHandle:
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If

        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

End Class
