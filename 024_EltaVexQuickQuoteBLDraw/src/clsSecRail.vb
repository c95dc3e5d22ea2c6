' Recomputes the resize anchors for secondary-rail window drawings, so that a shared routine can
' stretch an existing drawing to a new width DimA and height DimB. Resize picks one builder by the
' global g_WinType. Each builder finds the outer left and right vertical lines and the outer arc
' in the current drawing. It then pairs old coordinates with new target coordinates in Anc, lists
' anchor indices in VertAnc and HorzAnc, and replaces m_vaOuterArcInfo with the old and new
' geometry of that one arc. Resize then hands all four to ResizeAll, so the builder must finish
' before ResizeAll runs within the same call.
Imports EltaVex.QuickQuote.Interfaces.BLDraw.WindowTypes
Imports EltaVex.QuickQuote.BLDraw.modBLDGlobals
Imports EltaVex.QuickQuote.BLDraw.modEntityUtils
Imports EltaVex.QuickQuote.BLDraw.modGlobalConstants
Imports EltaVex.QuickQuote.BLDraw.modMathUtils
Imports EltaVex.QuickQuote.BLDraw.modUtils
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Friend Class clsSecRail
Inherits clsBase_Window

    Const MOD_NAME As String = "[clsSecRail."

    ''' <summary>
    ''' Outer-arc records for the current resize. Each builder replaces this with a new list holding
    ''' exactly one entry, and Resize passes it on to ResizeAll.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

    Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)

    End Sub
    ''' <summary>
    ''' Builds the anchor set for the current window type and then applies it. Only DimA, DimB and
    ''' DimC reach the builders; DimD to DimF and DimV are not used here. When g_WinType matches no
    ''' case, the arrays stay empty and m_vaOuterArcInfo keeps whatever an earlier resize left in
    ''' it.
    ''' </summary>
    Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
        On Error GoTo ErrorHandler

        ' Bounds of -1 create zero-length arrays rather than Nothing, so ResizeAll receives empty
        ' anchor lists when no case below matches.
        Dim Anc(-1) As Anchor
        Dim HorzAnc() As Integer
        Dim VertAnc() As Integer

        ReDim VertAnc(-1)
        ReDim HorzAnc(-1)

        ' Paired window-type constants share a builder, so wtnDHSecRail_3032_1W, for example, is
        ' anchored exactly like wtnDHSecRail_1W. A new type must be added to one of these Case
        ' lists to get anchors.
        Select Case g_WinType
            Case wtnDHSecRail_1W, wtnDHSecRail_3032_1W
                Call DXF_Anc_Ref_wtnDHSecRail_1W(llcX:=llcX, llcY:=llcY, _
                                     urcX:=urcX, urcY:=urcY, _
                                     DimA:=DimA, _
                                     DimB:=DimB, _
                                     DimC:=DimC, _
                                     Anc:=Anc, _
                                     VertAnc:=VertAnc, _
                                     HorzAnc:=HorzAnc)
            Case wtnDHSecRail_2W, wtnDHSecRail_2030_2W
                Call DXF_Anc_Ref_wtnDHSecRail_2W(llcX:=llcX, llcY:=llcY, _
                                     urcX:=urcX, urcY:=urcY, _
                                     DimA:=DimA, _
                                     DimB:=DimB, _
                                     DimC:=DimC, _
                                     Anc:=Anc, _
                                     VertAnc:=VertAnc, _
                                     HorzAnc:=HorzAnc)
            Case wtnDHSecRail_3W
                Call DXF_Anc_Ref_wtnDHSecRail_3W(llcX:=llcX, llcY:=llcY, _
                                     urcX:=urcX, urcY:=urcY, _
                                     DimA:=DimA, _
                                     DimB:=DimB, _
                                     DimC:=DimC, _
                                     Anc:=Anc, _
                                     VertAnc:=VertAnc, _
                                     HorzAnc:=HorzAnc)
            Case wtnSecRail_2W_1Rail, wtnSecRail_3032_2W_1Rail
                Call DXF_Anc_Ref_wtnSecRail_2W_1Rail(llcX:=llcX, llcY:=llcY, _
                                     urcX:=urcX, urcY:=urcY, _
                                     DimA:=DimA, _
                                     DimB:=DimB, _
                                     DimC:=DimC, _
                                     Anc:=Anc, _
                                     VertAnc:=VertAnc, _
                                     HorzAnc:=HorzAnc)
            Case wtnSecRail_2W_2Rail, wtnSecRail_2032_2W_2Rail
                Call DXF_Anc_Ref_wtnSecRail_2W_2Rail(llcX:=llcX, llcY:=llcY, _
                                     urcX:=urcX, urcY:=urcY, _
                                     DimA:=DimA, _
                                     DimB:=DimB, _
                                     DimC:=DimC, _
                                     Anc:=Anc, _
                                     VertAnc:=VertAnc, _
                                     HorzAnc:=HorzAnc)
            Case wtnSecRail_2W_3Rail, wtnSecRail_2032_2W_3Rail
                Call DXF_Anc_Ref_wtnSecRail_2W_3Rail(llcX:=llcX, llcY:=llcY, _
                                     urcX:=urcX, urcY:=urcY, _
                                     DimA:=DimA, _
                                     DimB:=DimB, _
                                     DimC:=DimC, _
                                     Anc:=Anc, _
                                     VertAnc:=VertAnc, _
                                     HorzAnc:=HorzAnc)
        End Select
        ' Runs after the builder has filled Anc, VertAnc, HorzAnc and m_vaOuterArcInfo. Each
        ' anchor pairs old drawing coordinates (RefX, RefY) with new ones measured from the new
        ' lower-left corner.
        Call ResizeAll(Anc, VertAnc, HorzAnc, m_vaOuterArcInfo, True)
        Exit Sub
ErrorHandler:
        ' An error carrying only the generic source BLDraw is tagged with this method's name. An
        ' error already tagged by a builder keeps its more specific source as it passes through
        ' here.
        Err.Raise(Err.Number, If(Err.Source = "BLDraw", "[clsSecRail.clsBase_Window_Resize]", Err.Source), Err.Description)
        Resume
    End Sub
    ''' <summary>
    ''' Single-width arched unit with four anchors: bottom-left corner, top-right corner, the left
    ''' edge at the old arc's start height, and the left edge at half the old height. It also
    ''' records one outer arc. llcY and urcY are not read.
    ''' </summary>
    Private Sub DXF_Anc_Ref_wtnDHSecRail_1W(llcX As Double, llcY As Double, _
                                            urcX As Double, urcY As Double, _
                                            DimA As Double, _
                                            DimB As Double, _
                                            DimC As Double, _
                                            ByRef Anc() As Anchor, _
                                            ByRef VertAnc() As Integer, _
                                            ByRef HorzAnc() As Integer)
        On Error GoTo ErrorHandler

        Dim Ent_Arc_SR As DxfArc
        Dim Ent_Vert_Left As DxfLine
        Dim Ent_Vert_Right As DxfLine
        Dim Entity_Index As Integer
        Dim ArcInfo As OuterArcInfo

        ' DimC is passed ByVal, so this default only changes the local copy. A value of 0, or one
        ' equal to DimB, is replaced by half the height; DimB 60 gives DimC 30.
        If DimC = 0 OrElse DimC = DimB Then
            DimC = DimB * 0.5
        End If

        ' Recreated on each call so that a previous resize's arc record does not carry over.
        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        ' Anc gets indices 0 to 3. VertAnc lists anchors by ascending new X. HorzAnc lists them by
        ' ascending new Y: 0, 3, 2, 1 runs 0, DimC, 0.95*DimB, DimB, an order that holds while
        ' DimC stays below 0.95*DimB.
        ReDim Anc(3)
        VertAnc = {0, 1}
        HorzAnc = {0, 3, 2, 1}

        Ent_Arc_SR = Nothing
        Ent_Vert_Left = Nothing
        Ent_Vert_Right = Nothing

        ' Each search fills its ByRef variable with the vertical line found for the old left or
        ' right bound. If one stays Nothing, the .Start and .End reads below fail and control goes
        ' to ErrorHandler.
        Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, Ent_Vert_Left, 0.05, True, True)

        Call FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, Ent_Vert_Right, 0.05, True, True)

        ' The arc is searched between the X positions of the two lines, which is the full width
        ' here. Its index comes back in Entity_Index and is stored in the arc record.
        Call FindOutsideArc(Ent_Vert_Left.Start.X, _
                                Ent_Vert_Right.Start.X, _
                                Ent_Arc_SR, 0.05, _
                                Entity_Index, -99999999.99999, 99999999.99999, True, False)

        ' Anc(0) maps the left line's start point to the new origin, and every new coordinate
        ' below is measured from it.
        With Anc(0)
            .RefX = Ent_Vert_Left.Start.X
            .RefY = Ent_Vert_Left.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        ' Anc(1) takes its X from the right line's start and its Y from that line's end, and maps
        ' this point to (DimA, DimB).
        With Anc(1)
            .RefX = Ent_Vert_Right.Start.X
            .RefY = Ent_Vert_Right.End.Y
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        ' The left-edge height where the old arc starts moves to 95% of the new height. This is
        ' the same value used as the new arc's middle point; DimB 60 gives 57.
        With Anc(2)
            .RefX = Anc(0).RefX
            .RefY = StartArcYEx(Ent_Arc_SR, 0)
            .NewRefX = 0
            .NewRefY = DimB * 0.95
        End With

        ' The point halfway up the old frame maps to DimC, the spring height of the new arc.
        With Anc(3)
            .RefX = Anc(0).RefX
            .RefY = Anc(0).RefY + (Anc(1).RefY - Anc(0).RefY) * 0.5
            .NewRefX = 0
            .NewRefY = DimC
        End With

        ' The old center and radius come from the found arc in drawing coordinates. The new values
        ' stay zero until the new arc is computed below.
        ArcInfo = New OuterArcInfo
        With ArcInfo
            .CenterX = Ent_Arc_SR.Center.X
            .CenterY = Ent_Arc_SR.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = Entity_Index
            .NewRadius = 0
            .OldRadius = Ent_Arc_SR.Radius
        End With

        Dim c As Double
        Dim h As Double
        Dim a As Double
        Dim b As Double
        Dim x As Double
        Dim y As Double

        ' The new arc passes through (0, DimC), (DimA/2, 0.95*DimB) and (DimA, DimC), symmetric
        ' about the new centerline. With DimA 36, DimB 60 and DimC 30, the chord is 36 and the
        ' rise is 27. The radius is then (18² + 27²) / 54 = 19.5, and the center is (18, 37.5).
        c = 0
        h = DimC
        a = DimA * 0.5
        b = DimB * 0.95
        x = DimA
        y = DimC

        ' Only the radius and center are copied into ArcInfo; the temporary arc is disposed at End
        ' Using.
        Using NewEntity As DxfArc = ArcFrom3Points(x, y, a, b, c, h)

            With ArcInfo
                .NewRadius = NewEntity.Radius
                .NewCenterX = NewEntity.Center.X
                .NewCenterY = NewEntity.Center.Y

            End With

        End Using

        ' The list holds only this record when the method returns.
        m_vaOuterArcInfo.Add(ArcInfo)

        Exit Sub

ErrorHandler:
        Err.Raise(Err.Number, If(Err.Source = "BLDraw", "[clsSecRail.DXF_Anc_Ref_wtnDHSecRail_1W]", Err.Source), Err.Description)
        Resume
    End Sub

    ''' <summary>
    ''' Two-wide variant with six anchors. The arc is searched only in the left half of the frame,
    ''' and an extra bottom anchor sits at mid-width.
    ''' </summary>
    Private Sub DXF_Anc_Ref_wtnDHSecRail_2W(llcX As Double, llcY As Double, _
                                            urcX As Double, urcY As Double, _
                                            DimA As Double, _
                                            DimB As Double, _
                                            DimC As Double, _
                                            ByRef Anc() As Anchor, _
                                            ByRef VertAnc() As Integer, _
                                            ByRef HorzAnc() As Integer)
        On Error GoTo ErrorHandler

        Dim Ent_Arc_SR As DxfArc
        Dim Ent_Vert_Left As DxfLine
        Dim Ent_Vert_Right As DxfLine
        Dim Entity_Index As Integer
        Dim ArcInfo As OuterArcInfo

        ' The default spring height is DimB minus 15% of DimA, because DimA / 2 * 0.3 is evaluated
        ' left to right. DimA 36 and DimB 60 give 60 - 5.4 = 54.6. Or evaluates both comparisons,
        ' which gives the same result as OrElse here.
        If DimC = 0 Or DimC = DimB Then
            DimC = DimB - DimA / 2 * 0.3
        End If

        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        ' Indices 0 to 5. VertAnc runs bottom-left, bottom-middle, bottom-right. HorzAnc rises
        ' through DimC/2, DimC, anchor 2 and then the top corner.
        ReDim Anc(5)
        VertAnc = {0, 5, 1}
        HorzAnc = {0, 4, 3, 2, 1}

        Ent_Arc_SR = Nothing
        Ent_Vert_Left = Nothing
        Ent_Vert_Right = Nothing

        Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, Ent_Vert_Left, 0.05, True, True)

        Call FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, Ent_Vert_Right, 0.05, True, True)

        ' The upper X bound is the midpoint between the two lines; lines at 0 and 90 search from 0
        ' to 45.
        Call FindOutsideArc(Ent_Vert_Left.Start.X, _
                                Ent_Vert_Left.Start.X + (Ent_Vert_Right.Start.X - Ent_Vert_Left.Start.X) / 2, _
                                Ent_Arc_SR, 0.05, _
                                Entity_Index, -99999999.99999, 99999999.99999, True, False)

        With Anc(0)
            .RefX = Ent_Vert_Left.Start.X
            .RefY = Ent_Vert_Left.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        With Anc(1)
            .RefX = Ent_Vert_Right.Start.X
            .RefY = Ent_Vert_Right.End.Y
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        ' Anchor 2 follows the old arc's end height and anchor 3 its start height. Both start at
        ' DimC, and anchor 2 is reassigned after the arc calculation.
        With Anc(2)
            .RefX = Anc(0).RefX
            .RefY = EndArcYEx(Ent_Arc_SR, 0)
            .NewRefX = 0
            .NewRefY = DimC
        End With

        With Anc(3)
            .RefX = Anc(0).RefX
            .RefY = StartArcYEx(Ent_Arc_SR, 0)
            .NewRefX = 0
            .NewRefY = DimC
        End With

        ' Halfway between the bottom and the old arc end height maps to half of DimC, which keeps
        ' the lower left edge proportional.
        With Anc(4)
            .RefX = Anc(0).RefX
            .RefY = Anc(0).RefY + (Anc(2).RefY - Anc(0).RefY) * 0.5
            .NewRefX = 0
            .NewRefY = DimC * 0.5
        End With

        ' Mid-width of the bottom edge maps to DimA/2, matching the midpoint that bounded the arc
        ' search.
        With Anc(5)
            .RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.5
            .RefY = Anc(0).RefY
            .NewRefX = DimA * 0.5
            .NewRefY = 0
        End With

        ArcInfo = New OuterArcInfo
        With ArcInfo
            .CenterX = Ent_Arc_SR.Center.X
            .CenterY = Ent_Arc_SR.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = Entity_Index
            .NewRadius = 0
            .OldRadius = Ent_Arc_SR.Radius
        End With

        Dim c As Double
        Dim h As Double
        Dim a As Double
        Dim b As Double
        Dim x As Double
        Dim y As Double

        ' Same three-point arc as the single-width case, spanning the full new width DimA.
        c = 0
        h = DimC
        a = DimA * 0.5
        b = DimB * 0.95
        x = DimA
        y = DimC

        Using NewEntity As DxfArc = ArcFrom3Points(x, y, a, b, c, h)

            With ArcInfo
                .NewRadius = NewEntity.Radius
                .NewCenterX = NewEntity.Center.X
                .NewCenterY = NewEntity.Center.Y
            End With

        End Using

        m_vaOuterArcInfo.Add(ArcInfo)

        ' Lifts anchor 2 from DimC to b = 0.95*DimB, the new arc's middle height. HorzAnc 0, 4, 3,
        ' 2, 1 then rises as 0, DimC/2, DimC, 0.95*DimB, DimB.
        Anc(2).NewRefY = b

        Exit Sub

ErrorHandler:
        Err.Raise(Err.Number, If(Err.Source = "BLDraw", "[clsSecRail.DXF_Anc_Ref_wtnDHSecRail_2W]", Err.Source), Err.Description)
        Resume
    End Sub


    ''' <summary>
    ''' One-rail variant: the two corners plus three bottom anchors at quarter widths. HorzAnc holds
    ''' only the two corners.
    ''' </summary>
    Private Sub DXF_Anc_Ref_wtnSecRail_2W_1Rail(llcX As Double, llcY As Double, _
                                            urcX As Double, urcY As Double, _
                                            DimA As Double, _
                                            DimB As Double, _
                                            DimC As Double, _
                                            ByRef Anc() As Anchor, _
                                            ByRef VertAnc() As Integer, _
                                            ByRef HorzAnc() As Integer)
        On Error GoTo ErrorHandler

        Dim Ent_Arc_SR As DxfArc
        Dim Ent_Vert_Left As DxfLine
        Dim Ent_Vert_Right As DxfLine
        Dim Entity_Index As Integer
        Dim ArcInfo As OuterArcInfo

        ' The default spring height is 85% of DimB, so 60 gives 51. The two- and three-rail
        ' builders use the same default.
        If DimC = 0 Or DimC = DimB Then
            DimC = DimB * 0.85
        End If

        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        ' VertAnc 0, 2, 3, 4, 1 runs left to right at 0, 1/4, 1/2, 3/4 and the full width.
        ReDim Anc(4)
        VertAnc = {0, 2, 3, 4, 1}
        HorzAnc = {0, 1}

        Ent_Arc_SR = Nothing
        Ent_Vert_Left = Nothing
        Ent_Vert_Right = Nothing

        Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, Ent_Vert_Left, 0.05, True, True)

        Call FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, Ent_Vert_Right, 0.05, True, True)

        Call FindOutsideArc(Ent_Vert_Left.Start.X, _
                                Ent_Vert_Right.Start.X, _
                                Ent_Arc_SR, 0.05, _
                                Entity_Index, -99999999.99999, 99999999.99999, True, False)

        With Anc(0)
            .RefX = Ent_Vert_Left.Start.X
            .RefY = Ent_Vert_Left.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        With Anc(1)
            .RefX = Ent_Vert_Right.Start.X
            .RefY = Ent_Vert_Right.End.Y
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        ' Each bottom anchor sits at the same fraction of the old width as of the new width. DimA
        ' 48 moves the quarter points to 12, 24 and 36.
        With Anc(2)
            .RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.25
            .RefY = Anc(0).RefY
            .NewRefX = DimA / 4
            .NewRefY = 0
        End With

        With Anc(3)
            .RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.5
            .RefY = Anc(0).RefY
            .NewRefX = DimA * 0.5
            .NewRefY = 0
        End With

        With Anc(4)
            .RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.75
            .RefY = Anc(0).RefY
            ' DimA - DimA / 4 equals DimA * 0.75, the value the other rail builders write
            ' directly.
            .NewRefX = DimA - DimA / 4
            .NewRefY = 0
        End With

        ArcInfo = New OuterArcInfo
        With ArcInfo
            .CenterX = Ent_Arc_SR.Center.X
            .CenterY = Ent_Arc_SR.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = Entity_Index
            .NewRadius = 0
            .OldRadius = Ent_Arc_SR.Radius
        End With

        Dim c As Double
        Dim h As Double
        Dim a As Double
        Dim b As Double
        Dim x As Double
        Dim y As Double

        ' The arc points are built as in the other builders. No anchor here ties the left edge to
        ' the old arc heights.
        c = 0
        h = DimC
        a = DimA * 0.5
        b = DimB * 0.95
        x = DimA
        y = DimC

        Using NewEntity As DxfArc = ArcFrom3Points(x, y, a, b, c, h)

            With ArcInfo
                .NewRadius = NewEntity.Radius
                .NewCenterX = NewEntity.Center.X
                .NewCenterY = NewEntity.Center.Y

            End With

        End Using

        m_vaOuterArcInfo.Add(ArcInfo)
        Exit Sub

ErrorHandler:
        Err.Raise(Err.Number, If(Err.Source = "BLDraw", "[clsSecRail.DXF_Anc_Ref_wtnSecRail_2W_1Rail]", Err.Source), Err.Description)
        Resume
    End Sub

    ''' <summary>
    ''' Two-rail variant: the one-rail bottom anchors plus two left-edge anchors at one third and
    ''' two thirds of the height.
    ''' </summary>
    Private Sub DXF_Anc_Ref_wtnSecRail_2W_2Rail(llcX As Double, llcY As Double, _
                                            urcX As Double, urcY As Double, _
                                            DimA As Double, _
                                            DimB As Double, _
                                            DimC As Double, _
                                            ByRef Anc() As Anchor, _
                                            ByRef VertAnc() As Integer, _
                                            ByRef HorzAnc() As Integer)
        On Error GoTo ErrorHandler

        Dim Ent_Arc_SR As DxfArc
        Dim Ent_Vert_Left As DxfLine
        Dim Ent_Vert_Right As DxfLine
        Dim Entity_Index As Integer
        Dim ArcInfo As OuterArcInfo

        If DimC = 0 Or DimC = DimB Then
            DimC = DimB * 0.85
        End If

        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        ' Indices 0 to 6. HorzAnc 0, 5, 6, 1 rises through the two third-height anchors.
        ReDim Anc(6)
        VertAnc = {0, 2, 3, 4, 1}
        HorzAnc = {0, 5, 6, 1}

        Ent_Arc_SR = Nothing
        Ent_Vert_Left = Nothing
        Ent_Vert_Right = Nothing

        Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, Ent_Vert_Left, 0.05, True, True)

        Call FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, Ent_Vert_Right, 0.05, True, True)

        Call FindOutsideArc(Ent_Vert_Left.Start.X, _
                                Ent_Vert_Right.Start.X, _
                                Ent_Arc_SR, 0.05, _
                                Entity_Index, -99999999.99999, 99999999.99999, True, False)

        With Anc(0)
            .RefX = Ent_Vert_Left.Start.X
            .RefY = Ent_Vert_Left.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        With Anc(1)
            .RefX = Ent_Vert_Right.Start.X
            .RefY = Ent_Vert_Right.End.Y
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        With Anc(2)
            .RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.25
            .RefY = Anc(0).RefY
            .NewRefX = DimA * 0.25
            .NewRefY = 0
        End With

        With Anc(3)
            .RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.5
            .RefY = Anc(0).RefY
            .NewRefX = DimA * 0.5
            .NewRefY = 0
        End With

        With Anc(4)
            .RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.75
            .RefY = Anc(0).RefY
            .NewRefX = DimA * 0.75
            .NewRefY = 0
        End With

        ' 0.3333 and 0.6667 are used on both the old and new side, so the points stay
        ' proportional. DimB 60 gives 19.998 and 40.002.
        With Anc(5)
            .RefX = Anc(0).RefX
            .RefY = Anc(0).RefY + (Anc(1).RefY - Anc(0).RefY) * 0.3333
            .NewRefX = 0
            .NewRefY = DimB * 0.3333
        End With

        With Anc(6)
            .RefX = Anc(0).RefX
            .RefY = Anc(0).RefY + (Anc(1).RefY - Anc(0).RefY) * 0.6667
            .NewRefX = 0
            .NewRefY = DimB * 0.6667
        End With

        ArcInfo = New OuterArcInfo
        With ArcInfo
            .CenterX = Ent_Arc_SR.Center.X
            .CenterY = Ent_Arc_SR.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = Entity_Index
            .NewRadius = 0
            .OldRadius = Ent_Arc_SR.Radius
        End With

        Dim c As Double
        Dim h As Double
        Dim a As Double
        Dim b As Double
        Dim x As Double
        Dim y As Double

        ' With the default DimC of 0.85*DimB and DimB 60, the new arc runs through (0, 51),
        ' (DimA/2, 57) and (DimA, 51).
        c = 0
        h = DimC
        a = DimA * 0.5
        b = DimB * 0.95
        x = DimA
        y = DimC

        Using NewEntity As DxfArc = ArcFrom3Points(x, y, a, b, c, h)

            With ArcInfo
                .NewRadius = NewEntity.Radius
                .NewCenterX = NewEntity.Center.X
                .NewCenterY = NewEntity.Center.Y
            End With

        End Using

        m_vaOuterArcInfo.Add(ArcInfo)

        Exit Sub

ErrorHandler:
        Err.Raise(Err.Number, If(Err.Source = "BLDraw", "[clsSecRail.DXF_Anc_Ref_wtnSecRail_2W_2Rail]", Err.Source), Err.Description)
        Resume
    End Sub

    ''' <summary>
    ''' Three-rail variant: bottom anchors at quarter widths plus three left-edge anchors at quarter
    ''' heights.
    ''' </summary>
    Private Sub DXF_Anc_Ref_wtnSecRail_2W_3Rail(llcX As Double, llcY As Double, _
                                            urcX As Double, urcY As Double, _
                                            DimA As Double, _
                                            DimB As Double, _
                                            DimC As Double, _
                                            ByRef Anc() As Anchor, _
                                            ByRef VertAnc() As Integer, _
                                            ByRef HorzAnc() As Integer)
        On Error GoTo ErrorHandler

        Dim Ent_Arc_SR As DxfArc
        Dim Ent_Vert_Left As DxfLine
        Dim Ent_Vert_Right As DxfLine
        Dim Entity_Index As Integer
        Dim ArcInfo As OuterArcInfo

        If DimC = 0 Or DimC = DimB Then
            DimC = DimB * 0.85
        End If

        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        ' Indices 0 to 7. HorzAnc 0, 5, 6, 7, 1 rises through 0.25, 0.5 and 0.75 of DimB.
        ReDim Anc(7)
        VertAnc = {0, 2, 3, 4, 1}
        HorzAnc = {0, 5, 6, 7, 1}

        Ent_Arc_SR = Nothing
        Ent_Vert_Left = Nothing
        Ent_Vert_Right = Nothing

        Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, Ent_Vert_Left, 0.05, True, True)

        Call FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, Ent_Vert_Right, 0.05, True, True)

        Call FindOutsideArc(Ent_Vert_Left.Start.X, _
                                Ent_Vert_Right.Start.X, _
                                Ent_Arc_SR, 0.05, _
                                Entity_Index, -99999999.99999, 99999999.99999, True, False)

        With Anc(0)
            .RefX = Ent_Vert_Left.Start.X
            .RefY = Ent_Vert_Left.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        With Anc(1)
            .RefX = Ent_Vert_Right.Start.X
            .RefY = Ent_Vert_Right.End.Y
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        With Anc(2)
            .RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.25
            .RefY = Anc(0).RefY
            .NewRefX = DimA * 0.25
            .NewRefY = 0
        End With

        With Anc(3)
            .RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.5
            .RefY = Anc(0).RefY
            .NewRefX = DimA * 0.5
            .NewRefY = 0
        End With

        With Anc(4)
            .RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.75
            .RefY = Anc(0).RefY
            .NewRefX = DimA * 0.75
            .NewRefY = 0
        End With

        ' With DimB 80, these left-edge anchors move to 20, 40 and 60.
        With Anc(5)
            .RefX = Anc(0).RefX
            .RefY = Anc(0).RefY + (Anc(1).RefY - Anc(0).RefY) * 0.25
            .NewRefX = 0
            .NewRefY = DimB * 0.25
        End With

        With Anc(6)
            .RefX = Anc(0).RefX
            .RefY = Anc(0).RefY + (Anc(1).RefY - Anc(0).RefY) * 0.5
            .NewRefX = 0
            .NewRefY = DimB * 0.5
        End With

        With Anc(7)
            .RefX = Anc(0).RefX
            .RefY = Anc(0).RefY + (Anc(1).RefY - Anc(0).RefY) * 0.75
            .NewRefX = 0
            .NewRefY = DimB * 0.75
        End With

        ArcInfo = New OuterArcInfo
        With ArcInfo
            .CenterX = Ent_Arc_SR.Center.X
            .CenterY = Ent_Arc_SR.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = Entity_Index
            .NewRadius = 0
            .OldRadius = Ent_Arc_SR.Radius
        End With

        Dim c As Double
        Dim h As Double
        Dim a As Double
        Dim b As Double
        Dim x As Double
        Dim y As Double

        c = 0
        h = DimC
        a = DimA * 0.5
        b = DimB * 0.95
        x = DimA
        y = DimC

        Using NewEntity As DxfArc = ArcFrom3Points(x, y, a, b, c, h)

            With ArcInfo
                .NewRadius = NewEntity.Radius
                .NewCenterX = NewEntity.Center.X
                .NewCenterY = NewEntity.Center.Y
            End With

        End Using

        ' Because the list was recreated above, this record replaces any left by an earlier
        ' resize.
        m_vaOuterArcInfo.Add(ArcInfo)

        Exit Sub

ErrorHandler:
        Err.Raise(Err.Number, If(Err.Source = "BLDraw", "[clsSecRail.DXF_Anc_Ref_wtnSecRail_2W_3Rail]", Err.Source), Err.Description)
        Resume
    End Sub


    ''' <summary>
    ''' Three-wide variant: the corners, two left-edge anchors tied to the old arc's start height,
    ''' and bottom anchors at one third and two thirds of the width.
    ''' </summary>
    Private Sub DXF_Anc_Ref_wtnDHSecRail_3W(llcX As Double, llcY As Double, _
                                            urcX As Double, urcY As Double, _
                                            DimA As Double, _
                                            DimB As Double, _
                                            DimC As Double, _
                                            ByRef Anc() As Anchor, _
                                            ByRef VertAnc() As Integer, _
                                            ByRef HorzAnc() As Integer)
        On Error GoTo ErrorHandler

        Dim Ent_Arc_SR As DxfArc
        Dim Ent_Vert_Left As DxfLine
        Dim Ent_Vert_Right As DxfLine
        Dim Entity_Index As Integer
        Dim ArcInfo As OuterArcInfo

        ' The default spring height is DimB minus 10% of DimA; DimA 60 and DimB 72 give 72 - 6 =
        ' 66.
        If DimC = 0 Or DimC = DimB Then
            DimC = DimB - DimA / 3 * 0.3
        End If

        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        ' Indices 0 to 5. VertAnc 0, 4, 5, 1 runs across the thirds, and HorzAnc 0, 3, 2, 1 rises
        ' through DimC/2 and DimC.
        ReDim Anc(5)
        VertAnc = {0, 4, 5, 1}
        HorzAnc = {0, 3, 2, 1}

        Ent_Arc_SR = Nothing
        Ent_Vert_Left = Nothing
        Ent_Vert_Right = Nothing

        Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, Ent_Vert_Left, 0.05, True, True)

        Call FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, Ent_Vert_Right, 0.05, True, True)

        ' The arc is searched only in the left third; lines at 0 and 90 search from 0 to 30.
        Call FindOutsideArc(Ent_Vert_Left.Start.X, _
                                Ent_Vert_Left.Start.X + (Ent_Vert_Right.Start.X - Ent_Vert_Left.Start.X) / 3, _
                                Ent_Arc_SR, 0.05, _
                                Entity_Index, -99999999.99999, 99999999.99999, True, False)

        With Anc(0)
            .RefX = Ent_Vert_Left.Start.X
            .RefY = Ent_Vert_Left.Start.Y
            .NewRefX = 0
            .NewRefY = 0
        End With

        With Anc(1)
            .RefX = Ent_Vert_Right.Start.X
            .RefY = Ent_Vert_Right.End.Y
            .NewRefX = DimA
            .NewRefY = DimB
        End With

        ' The old arc's start height on the left edge maps to DimC, and the point halfway below it
        ' maps to DimC/2.
        With Anc(2)
            .RefX = Anc(0).RefX
            .RefY = StartArcYEx(Ent_Arc_SR, 0)
            .NewRefX = 0
            .NewRefY = DimC
        End With

        With Anc(3)
            .RefX = Anc(0).RefX
            .RefY = Anc(0).RefY + (Anc(2).RefY - Anc(0).RefY) * 0.5
            .NewRefX = 0
            .NewRefY = DimC * 0.5
        End With

        ' 0.3333 and 0.6667 place the bottom anchors at thirds on both sides; DimA 60 gives 19.998
        ' and 40.002.
        With Anc(4)
            .RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.3333
            .RefY = Anc(0).RefY
            .NewRefX = DimA * 0.3333
            .NewRefY = 0
        End With

        With Anc(5)
            .RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.6667
            .RefY = Anc(0).RefY
            .NewRefX = DimA * 0.6667
            .NewRefY = 0
        End With


        ArcInfo = New OuterArcInfo
        With ArcInfo
            .CenterX = Ent_Arc_SR.Center.X
            .CenterY = Ent_Arc_SR.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = Entity_Index
            .NewRadius = 0
            .OldRadius = Ent_Arc_SR.Radius
        End With

        Dim c As Double
        Dim h As Double
        Dim a As Double
        Dim b As Double
        Dim x As Double
        Dim y As Double

        ' With DimA 60, DimB 72 and the default DimC 66, the new arc runs through (0, 66), (30,
        ' 68.4) and (60, 66).
        c = 0
        h = DimC
        a = DimA * 0.5
        b = DimB * 0.95
        x = DimA
        y = DimC

        Using NewEntity As DxfArc = ArcFrom3Points(x, y, a, b, c, h)

            With ArcInfo
                .NewRadius = NewEntity.Radius
                .NewCenterX = NewEntity.Center.X
                .NewCenterY = NewEntity.Center.Y

            End With

        End Using

        m_vaOuterArcInfo.Add(ArcInfo)

        Exit Sub

ErrorHandler:
        Err.Raise(Err.Number, If(Err.Source = "BLDraw", "[clsSecRail.DXF_Anc_Ref_wtnDHSecRail_3W]", Err.Source), Err.Description)

    End Sub

End Class
