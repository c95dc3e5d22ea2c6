' Sets up horizontal stretching of several door drawings read from DXF files by pairing points in
' the drawing with points in the requested size. Each class's Resize creates an Anchor array and
' has its private DXF_Anc_Ref fill it in place. It then passes the array to the inherited
' ResizeAll, together with a left-to-right rail order and the corner pair {0, 1}. In every
' DXF_Anc_Ref, anchor 0 maps the lower-left corner to (0, 0), anchor 1 maps the upper-right corner
' to (DimA, DimB), and the remaining anchors lie on the bottom edge. The SB10, SB12, SB14 and
' DblSB14 doors keep a band of fixed width at each side, while the quad, penta and hexa doors
' place anchors at equal fractions of the width unless a panel width or DimC overrides anchors 2
' and 4.
Imports System.IO
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.BLDraw

''' <summary>
''' Door whose drawing has 14-unit bands at the left and right edges that keep their drawn width,
''' plus a centre anchor that maps the drawing's midpoint to half of DimA.
''' </summary>
Friend Class clsDrDblSB14_Door
    Inherits clsBase_Window

    ''' <summary>
    ''' Prefix of the source tag written into re-raised errors; DXF_Anc_Ref appends its own name and
    ''' the closing bracket, giving "[clsDrDblSB14_Door.DXF_Anc_Ref]".
    ''' </summary>
    Private Const MOD_NAME = "[clsDrDblSB14_Door."

    ''' <summary>
    ''' Builds five anchors (indexes 0 to 4), lets DXF_Anc_Ref place them, then hands them to
    ''' ResizeAll with horizontal resizing on; DimC to DimF and DimV play no part here.
    ''' </summary>
    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        Dim wAnchor(4) As Anchor
        Dim wAnchorPos() As Integer
        Dim wRailPos() As Integer

        wAnchorPos = New Integer() {0, 1}
        ' Rail order lists the anchors by rising X: left corner, left band edge, centre, right
        ' band edge, right corner, which holds whenever the drawing is wider than 28 units.
        wRailPos = New Integer() {0, 2, 3, 4, 1}
        ' Must run first: it fills wAnchor in place (the array reference is shared even though it
        ' is passed ByVal), and ResizeAll is then handed that same array.
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)
        ' The fourth, optional argument of ResizeAll is left out, so its declared default applies.
        Call ResizeAll(wAnchor, wRailPos, wAnchorPos, , True)
    End Sub

    ''' <summary>
    ''' Overridden with an empty body, so a casement request for this door draws nothing.
    ''' </summary>
    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    ''' <summary>
    ''' Pairs each anchor's drawing position (RefX, RefY) with its target position (NewRefX,
    ''' NewRefY). Anchors 0 and 1 are filled first because anchors 2 to 4 are computed from them.
    ''' Example with a drawing from X 0 to 60 and DimA 80: anchor 2 maps 14 to 14, anchor 3 maps 30
    ''' to 40, anchor 4 maps 46 to 66.
    ''' </summary>
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal wAnchor() As Anchor)
        On Error GoTo PROC_ERR

        ' Any change this call makes to the corner values lands in the ByVal copies here, which
        ' anchors 0 and 1 then take; the caller's variables stay as they were.
        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        Dim strProcName As String

        ' The drawing's lower-left corner becomes the origin of the resized door.
        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY
            '
            .NewRefX = 0
            .NewRefY = 0
            '
        End With

        ' The upper-right corner maps to the full requested width DimA and height DimB.
        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY
            '
            .NewRefX = DimA
            .NewRefY = DimB
            '
        End With

        ' Left band edge: 14 units in from the left in both spaces, so the band keeps its drawn
        ' width.
        With wAnchor(2)
            .RefX = wAnchor(0).RefX + 14
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = 14
            .NewRefY = 0.0#
            '
        End With

        ' The midpoint of the drawn width maps to half of DimA.
        With wAnchor(3)
            .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = DimA * 0.5
            .NewRefY = 0.0#
            '
        End With

        ' Right band edge, 14 in from the right corner; its target reads anchor 1, so it equals
        ' DimA minus 14.
        With wAnchor(4)
            .RefX = wAnchor(1).RefX - 14
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = wAnchor(1).NewRefX - 14
            .NewRefY = 0.0#
            '
        End With

        ' Leaves before the handler label so a normal run does not fall into it.
        Exit Sub

PROC_ERR:
        ' Only errors whose source is "BLDraw" get this procedure's tag as source; any other
        ' source passes on unchanged, so an already named origin is kept.
        If (Err.Source = "BLDraw") Then
            strProcName = MOD_NAME & "DXF_Anc_Ref]"
        Else
            strProcName = Err.Source
        End If

        ' Re-raises with the original number and description; Resize has no handler of its own, so
        ' the error leaves it before ResizeAll runs.
        Call Err.Raise(Err.Number, strProcName, Err.Description)

    End Sub

End Class

''' <summary>
''' Door split into six equal parts, with anchors at the sixths of the drawing mapped to the same
''' fractions of DimA; the anchors at one sixth and one half can take a given panel width or
''' position instead.
''' </summary>
Friend Class clsDrHexa_Door
    Inherits clsBase_Window

    Private Const MOD_NAME = "[clsDrHexa_Door."

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        ' Seven anchors: the two corners plus five on the bottom edge at 1/6, 1/3, 1/2, 2/3 and
        ' 5/6 of the width.
        Dim wAnchor(6) As Anchor
        Dim dxfPanelWidth As Double
        Dim dxfRightPanelXPos As Double
        Dim wAnchorPos() As Integer
        Dim wRailPos() As Integer
        Dim ResizeHorz As Boolean
        '
        wRailPos = New Integer() {0, 2, 3, 4, 5, 6, 1}
        wAnchorPos = New Integer() {0, 1}
        ResizeHorz = True
        '
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor, dxfPanelWidth, dxfRightPanelXPos)
        '
        Call ResizeAll(wAnchor, wRailPos, wAnchorPos, , ResizeHorz)

    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    ''' <summary>
    ''' Each inner anchor uses the same six-decimal fraction on both sides, so drawing and target
    ''' positions scale alike. Example: drawing X from 0 to 60 and DimA 90 puts anchor 2 at 10.00002
    ''' mapped to 15.00003, and anchor 5 at 40.00002 mapped to 60.00003.
    ''' </summary>
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor, ByVal dxfPanelWidth As Double, ByVal dxfRightPanelXPos As Double)
        On Error GoTo PROC_ERR

        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        Dim strProcName As String

        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY
            '
            .NewRefX = 0
            .NewRefY = 0
            '
        End With

        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY
            '
            .NewRefX = DimA
            .NewRefY = DimB
            '
        End With

        With wAnchor(2)
            ' A positive dxfPanelWidth fixes this anchor's drawing X at that distance from the
            ' left corner; zero or negative falls back to one sixth of the drawn width.
            If (dxfPanelWidth > 0) Then
                .RefX = wAnchor(0).RefX + dxfPanelWidth
            Else
                .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.166667
            End If
            .RefY = wAnchor(0).RefY
            '
            If (DimC > 0.0#) Then
                .NewRefX = DimC
            Else
                .NewRefX = DimA * 0.166667
            End If
            .NewRefY = 0.0#
            '
        End With

        With wAnchor(3)
            .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.333333
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = DimA * 0.333333
            .NewRefY = 0.0#
            '
        End With

        With wAnchor(4)
            ' The same dxfPanelWidth test as for anchor 2 decides between a panel-based position
            ' and the half-width default.
            If (dxfPanelWidth > 0) Then
                .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - dxfPanelWidth)
            Else
                .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
            End If
            .RefY = wAnchor(0).RefY
            '
            If (dxfRightPanelXPos > 0.0#) Then
                .NewRefX = dxfRightPanelXPos
            Else
                .NewRefX = DimA * 0.5
            End If
            .NewRefY = 0.0#
            '
        End With

        With wAnchor(5)
            .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.666667
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = DimA * 0.666667
            .NewRefY = 0.0#
            '
        End With

        With wAnchor(6)
            ' Last inner anchor at five sixths; anchors 3, 5 and 6 have no override.
            .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.833333
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = DimA * 0.833333
            .NewRefY = 0.0#
            '
        End With

        Exit Sub

PROC_ERR:
        ' Only a "BLDraw" source is replaced, here with "[clsDrHexa_Door.DXF_Anc_Ref]", before the
        ' error is raised again.
        If (Err.Source = "BLDraw") Then
            strProcName = MOD_NAME & "DXF_Anc_Ref]"
        Else
            strProcName = Err.Source
        End If

        Call Err.Raise(Err.Number, strProcName, Err.Description)

    End Sub

End Class

''' <summary>
''' Door split into five equal parts, with anchors at fifths of the width mapped to fifths of DimA;
''' anchors 2 and 4 take the same panel-width and position overrides as the hexa door.
''' </summary>
Friend Class clsDrPenta_Door
    Inherits clsBase_Window

    Private Const MOD_NAME = "[clsDrPenta_Door."

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        ' Six anchors: the corners plus bottom-edge anchors at 0.2, 0.4, 0.6 and 0.8 of the width.
        Dim wAnchor(5) As Anchor
        Dim dxfPanelWidth As Double
        Dim dxfRightPanelXPos As Double
        Dim wAnchorPos() As Integer
        Dim wRailPos() As Integer
        Dim ResizeHorz As Boolean
        '
        wRailPos = New Integer() {0, 2, 3, 4, 5, 1}
        wAnchorPos = New Integer() {0, 1}
        ResizeHorz = True
        '
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor, dxfPanelWidth, dxfRightPanelXPos)
        '
        Call ResizeAll(wAnchor, wRailPos, wAnchorPos, , ResizeHorz)

    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    ''' <summary>
    ''' Example with a drawing from X 0 to 50, DimA 75 and no overrides: anchors 2 to 5 sit at 10,
    ''' 20, 30 and 40 and map to 15, 30, 45 and 60. With DimC 12, anchor 2 keeps drawing X 10 but
    ''' maps to 12.
    ''' </summary>
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor, ByVal dxfPanelWidth As Double, ByVal dxfRightPanelXPos As Double)
        On Error GoTo PROC_ERR

        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        Dim strProcName As String

        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY
            '
            .NewRefX = 0
            .NewRefY = 0
            '
        End With

        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY
            '
            .NewRefX = DimA
            .NewRefY = DimB
            '
        End With

        With wAnchor(2)
            ' A positive dxfPanelWidth measures this anchor from the left corner; otherwise it
            ' sits at one fifth of the drawn width.
            If (dxfPanelWidth > 0) Then
                .RefX = wAnchor(0).RefX + dxfPanelWidth
            Else
                .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.2
            End If
            .RefY = wAnchor(0).RefY
            '
            If (DimC > 0.0#) Then
                .NewRefX = DimC
            Else
                .NewRefX = DimA * 0.2
            End If
            .NewRefY = 0.0#
            '
        End With

        With wAnchor(3)
            .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.4
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = DimA * 0.4
            .NewRefY = 0.0#
            '
        End With

        With wAnchor(4)
            If (dxfPanelWidth > 0) Then
                .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - dxfPanelWidth)
            Else
                .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.6
            End If
            .RefY = wAnchor(0).RefY
            '
            If (dxfRightPanelXPos > 0.0#) Then
                .NewRefX = dxfRightPanelXPos
            Else
                .NewRefX = DimA * 0.6
            End If
            .NewRefY = 0.0#
            '
        End With

        With wAnchor(5)
            .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.8
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = DimA * 0.8
            .NewRefY = 0.0#
            '
        End With

        Exit Sub

PROC_ERR:
        ' Only a "BLDraw" source is replaced with this class's tag before re-raising.
        If (Err.Source = "BLDraw") Then
            strProcName = MOD_NAME & "DXF_Anc_Ref]"
        Else
            strProcName = Err.Source
        End If

        Call Err.Raise(Err.Number, strProcName, Err.Description)

    End Sub

End Class

''' <summary>
''' Four-part door whose side panels can be sized from the DXF file name or DimC. Doors not matched
''' fall back to quarter positions, and a listed set of drawings is resized with ResizeHorz off.
''' </summary>
Friend Class clsDrQuad_Door
    Inherits clsBase_Window

    Private Const MOD_NAME = "[clsDrQuad_Door."

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        ' Five anchors: the two corners, the left panel edge, the centre and the right panel edge.
        Dim wAnchor(4) As Anchor
        Dim dxfPanelWidth As Double
        Dim dimCMidTemp As Double
        ' CurrentSize holds the DXF file name, not a size; it is set only for the window types
        ' matched below.
        Dim CurrentSize As String
        Dim wAnchorPos() As Integer
        Dim wRailPos() As Integer
        Dim ResizeHorz As Boolean
        '
        wRailPos = New Integer() {0, 2, 3, 4, 1}
        wAnchorPos = New Integer() {0, 1}
        ResizeHorz = True
        '
        Select Case g_WinType
            '4 wide octagonal casement
            Case WindowTypes.idDrQudOctca1, WindowTypes.idDrQuadRect1, WindowTypes.idDrQudOca1, WindowTypes.idDrQudOca2
                ' With a positive DimC, dimCMidTemp becomes DimA minus DimC and is later the
                ' target X of the right panel edge, so the right panel mirrors the left: DimA 80
                ' and DimC 18 give targets 18 and 62.
                Select Case DimC
                Case Is > 0 '20160304A
                    dimCMidTemp = DimA - DimC
                End Select
                '
                CurrentSize = Path.GetFileName(g_oDXFReader.Filename)
                '
                Select Case True
                    Case CurrentSize Like "NHE*" 'North Hampton 4 Ligth Door
                        ' The substrings are tested in the order 95, 97, 99, so a name holding
                        ' more than one takes the first found; a name with none gets the 16-unit
                        ' panel. Example: a name containing "97" gives 27.
                        If InStr(1, CurrentSize, "95") > 0 Then
                            dxfPanelWidth = 20
                        ElseIf InStr(1, CurrentSize, "97") > 0 Then
                            dxfPanelWidth = 27
                        ElseIf InStr(1, CurrentSize, "99") > 0 Then
                            dxfPanelWidth = 35
                        Else
                            dxfPanelWidth = 16 'Standard
                        End If
                    Case CurrentSize Like "NH*" 'North Hampton 4 Ligth Door
                        ' For the other NH drawings a positive DimC serves as the drawn panel
                        ' width, and DXF_Anc_Ref also uses it as the target width.
                        Select Case DimC
                            Case Is > 0
                                dxfPanelWidth = DimC
                            Case Else
                                dxfPanelWidth = 16 'Standard
                        End Select
                End Select
                '
        End Select
        '
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor, dxfPanelWidth, dimCMidTemp)
        '
        Select Case True
            ' Can_Do is given a comma-separated list of DXF file names and the current name; when
            ' it returns True, ResizeAll gets ResizeHorz False. For window types outside the first
            ' Select, CurrentSize is not set before this test.
            Case ComparisonFunctions.Can_Do("5high22x8.75dr_DS.dxf,5high22x8.75dr_764.dxf,6high22x8.75dr_DS.dxf,6high22x8.75dr_880.dxf,4Litecraftdr_DS.dxf", CurrentSize)
                ResizeHorz = False
        End Select
        '
        Call ResizeAll(wAnchor, wRailPos, wAnchorPos, , ResizeHorz)
        '
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    ''' <summary>
    ''' Quarters are the defaults. Example with an "NHE" file name containing "97", drawing X 0 to
    ''' 72, DimA 90 and DimC 20: anchor 2 maps 27 to 20, anchor 3 maps 36 to 45, anchor 4 maps 45 to
    ''' 70.
    ''' </summary>
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal wAnchor() As Anchor, ByVal dxfPanelWidth As Double, ByVal dxfRightPanelXPos As Double)
        On Error GoTo PROC_ERR

        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        Dim strProcName As String

        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY
            '
            .NewRefX = 0
            .NewRefY = 0
            '
        End With

        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY
            '
            .NewRefX = DimA
            .NewRefY = DimB
            '
        End With

        With wAnchor(2)
            ' A positive panel width sets this anchor that far right of the left corner; otherwise
            ' it sits at one quarter of the drawn width.
            If (dxfPanelWidth > 0) Then
                .RefX = wAnchor(0).RefX + dxfPanelWidth
            Else
                .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.25
            End If
            .RefY = wAnchor(0).RefY
            '
            If (DimC > 0.0#) Then
                .NewRefX = DimC
            Else
                .NewRefX = DimA * 0.25
            End If
            .NewRefY = 0.0#
            '
        End With

        With wAnchor(3)
            .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = DimA * 0.5
            .NewRefY = 0.0#
            '
        End With

        With wAnchor(4)
            If (dxfPanelWidth > 0) Then
                ' Measured from the right corner, so with a panel width both side panels have the
                ' same drawn width.
                .RefX = wAnchor(1).RefX - dxfPanelWidth
            Else
                .RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.75
            End If
            .RefY = wAnchor(0).RefY
            '
            If (dxfRightPanelXPos > 0.0#) Then
                .NewRefX = dxfRightPanelXPos
            Else
                .NewRefX = DimA * 0.75
            End If
            .NewRefY = 0.0#
            '
        End With

        Exit Sub

PROC_ERR:
        ' Only a "BLDraw" source is replaced with this class's tag before re-raising.
        If (Err.Source = "BLDraw") Then
            strProcName = MOD_NAME & "DXF_Anc_Ref]"
        Else
            strProcName = Err.Source
        End If

        Call Err.Raise(Err.Number, strProcName, Err.Description)

    End Sub

End Class

''' <summary>
''' Door with 10-unit bands at the left and right edges that keep their width, while the span
''' between anchors 2 and 3 maps from its drawn width to DimA minus 20.
''' </summary>
Friend Class clsDrSB10_Door
    Inherits clsBase_Window

    Private Const MOD_NAME = "[clsDrSB10_Door."

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        ' Four anchors: the two corners and the two band edges, ordered 0, 2, 3, 1 by rising X.
        Dim wAnchor(3) As Anchor
        Dim wAnchorPos() As Integer
        Dim wRailPos() As Integer
        '
        wRailPos = New Integer() {0, 2, 3, 1}
        wAnchorPos = New Integer() {0, 1}
        '
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)
        '
        Call ResizeAll(wAnchor, wRailPos, wAnchorPos, , True)
        '
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    ''' <summary>
    ''' Example with a drawing from X 0 to 40 and DimA 64: anchor 2 maps 10 to 10 and anchor 3 maps
    ''' 30 to 54. The anchors stay in rail order only while both the drawn width and DimA exceed 20.
    ''' </summary>
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal wAnchor() As Anchor)
        On Error GoTo PROC_ERR

        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        Dim strProcName As String

        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY
            '
            .NewRefX = 0
            .NewRefY = 0
            '
        End With

        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY
            '
            .NewRefX = DimA
            .NewRefY = DimB
            '
        End With

        With wAnchor(2)
            .RefX = wAnchor(0).RefX + 10
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = wAnchor(0).NewRefX + 10
            .NewRefY = 0.0#
            '
        End With

        With wAnchor(3)
            .RefX = wAnchor(1).RefX - 10
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = wAnchor(1).NewRefX - 10
            .NewRefY = 0.0#
            '
        End With

        Exit Sub

PROC_ERR:
        ' Only a "BLDraw" source is replaced with this class's tag before re-raising.
        If (Err.Source = "BLDraw") Then
            strProcName = MOD_NAME & "DXF_Anc_Ref]"
        Else
            strProcName = Err.Source
        End If

        Call Err.Raise(Err.Number, strProcName, Err.Description)

    End Sub

End Class

''' <summary>
''' Same layout as the 10-unit door, but with 12-unit bands at both sides.
''' </summary>
Friend Class clsDrSB12_Door
    Inherits clsBase_Window

    Private Const MOD_NAME = "[clsDrSB12_Door."

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        Dim wAnchor(3) As Anchor
        Dim wAnchorPos() As Integer
        Dim wRailPos() As Integer
        '
        wRailPos = New Integer() {0, 2, 3, 1}
        wAnchorPos = New Integer() {0, 1}
        '
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)
        '
        Call ResizeAll(wAnchor, wRailPos, wAnchorPos, , True)
        '
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    ''' <summary>
    ''' Example with a drawing from X 0 to 40 and DimA 64: anchor 2 maps 12 to 12, anchor 3 maps 28
    ''' to 52.
    ''' </summary>
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal wAnchor() As Anchor)
        On Error GoTo PROC_ERR

        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        Dim strProcName As String

        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY
            '
            .NewRefX = 0
            .NewRefY = 0
            '
        End With

        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY
            '
            .NewRefX = DimA
            .NewRefY = DimB
            '
        End With

        With wAnchor(2)
            .RefX = wAnchor(0).RefX + 12
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = wAnchor(0).NewRefX + 12
            .NewRefY = 0.0#
            '
        End With

        With wAnchor(3)
            ' Right band edge, 12 in from the upper-right corner's X in both spaces.
            .RefX = wAnchor(1).RefX - 12
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = wAnchor(1).NewRefX - 12
            .NewRefY = 0.0#
            '
        End With

        Exit Sub

PROC_ERR:
        ' Only a "BLDraw" source is replaced with this class's tag before re-raising.
        If (Err.Source = "BLDraw") Then
            strProcName = MOD_NAME & "DXF_Anc_Ref]"
        Else
            strProcName = Err.Source
        End If

        Call Err.Raise(Err.Number, strProcName, Err.Description)

    End Sub

End Class

''' <summary>
''' Same layout with 14-unit bands; it differs from the double door above only in having no centre
''' anchor.
''' </summary>
Friend Class clsDrSB14_Door
    Inherits clsBase_Window

    Private Const MOD_NAME = "[clsDrSB14_Door."

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        Dim wAnchor(3) As Anchor
        Dim wAnchorPos() As Integer
        Dim wRailPos() As Integer
        '
        wRailPos = New Integer() {0, 2, 3, 1}
        wAnchorPos = New Integer() {0, 1}
        '
        Call DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)
        '
        Call ResizeAll(wAnchor, wRailPos, wAnchorPos, , True)
        '
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    ''' <summary>
    ''' Example with a drawing from X 0 to 60 and DimA 80: anchor 2 maps 14 to 14, anchor 3 maps 46
    ''' to 66.
    ''' </summary>
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal wAnchor() As Anchor)
        On Error GoTo PROC_ERR

        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        Dim strProcName As String

        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY
            '
            .NewRefX = 0
            .NewRefY = 0
            '
        End With

        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY
            '
            .NewRefX = DimA
            .NewRefY = DimB
            '
        End With

        With wAnchor(2)
            .RefX = wAnchor(0).RefX + 14
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = wAnchor(0).NewRefX + 14
            .NewRefY = 0.0#
            '
        End With

        With wAnchor(3)
            ' Its X comes from the upper-right corner, but its RefY is the bottom edge taken from
            ' anchor 0.
            .RefX = wAnchor(1).RefX - 14
            .RefY = wAnchor(0).RefY
            '
            .NewRefX = wAnchor(1).NewRefX - 14
            .NewRefY = 0.0#
            '
        End With

        Exit Sub

PROC_ERR:
        ' Only a "BLDraw" source is replaced with this class's tag before re-raising.
        If (Err.Source = "BLDraw") Then
            strProcName = MOD_NAME & "DXF_Anc_Ref]"
        Else
            strProcName = Err.Source
        End If

        Call Err.Raise(Err.Number, strProcName, Err.Description)

    End Sub

End Class
