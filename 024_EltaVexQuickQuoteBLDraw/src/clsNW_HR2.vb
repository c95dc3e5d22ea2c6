' Fits a loaded DXF template of a window with two concentric arcs to new dimensions by mapping
' reference points found in the template onto target coordinates. Resize first settles DimD from
' DimB and DimC, then picks one of three anchor builders by g_WinType: a half-round shape centred
' on the bottom edge, or a quarter-round shape with its arc centre at the bottom right or at the
' origin. Each builder locates template lines and arcs, fills six anchors and stores two
' OuterArcInfo entries in m_vaArcInfo, outer arc first and inner second. Resize passes the anchors
' and that list to ResizeByAnchorPoints and then sets the drawing extents to DimA by DimB.
Option Strict Off
Option Explicit On

Imports EltaVex.QuickQuote.BLDraw.modBLDGlobals

Imports WW.Cad.IO
Imports WW.Cad.Model
Imports WW.Cad.Model.Tables
Imports WW.Cad.Model.Entities
Imports WW.Cad.Drawing
Imports WW.Math
Imports WW.Cad.Base
Friend Class clsNW_HR2
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsNW_HR2."

    ''' <summary>
    ''' Arc targets from the last builder that ran. Each builder replaces it with a new list, and
    ''' Resize reads it right after. If g_WinType matches no case, whatever the list held before, or
    ''' Nothing, is passed on.
    ''' </summary>
    Private m_vaArcInfo As List(Of OuterArcInfo)
    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        Dim vaAnchor(-1) As Anchor

        ' DimC and DimD are kept together only when they add up to DimB; otherwise DimD is dropped
        ' and rederived below. Example: DimB=36, DimC=20, DimD=10 sums to 30, so DimD becomes
        ' 36-20=16.
        If DimC <> 0 And DimD <> 0 Then
            If DimC + DimD <> DimB Then DimD = 0
        End If

        If DimD = 0 Then
            ' With neither value given, DimD is half of DimB, e.g. 18 for DimB=36.
            If DimC = 0 Then
                DimD = DimB * 0.5
            Else
                DimD = DimB - DimC
            End If
        End If

        ' DimD is the new inner-arc radius in every builder, so it has to be settled before this
        ' dispatch. An unmatched g_WinType leaves vaAnchor as the zero-length array declared
        ' above.
        Select Case g_WinType
            Case EltaVex.QuickQuote.Interfaces.BLDraw.WindowTypes.w96x36Roto_RF_OX
                DXF_Anc_RefHR2(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, vaAnchor)
            Case EltaVex.QuickQuote.Interfaces.BLDraw.WindowTypes.w96x36LeftRoto_RF
                DXF_Anc_RefQRL2(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, vaAnchor)
            Case EltaVex.QuickQuote.Interfaces.BLDraw.WindowTypes.w96x36RightRoto_RF
                DXF_Anc_RefQRR2(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, vaAnchor)
        End Select

        ResizeByAnchorPoints(vaAnchor, m_vaArcInfo)


        ' Extents are set straight from the requested size, matching the 0..DimA by 0..DimB range
        ' that the anchor targets use.
        g_oDXFReader.Header.ExtMin = New WW.Math.Point3D(0, 0, 0)
        g_oDXFReader.Header.ExtMax = New WW.Math.Point3D(DimA, DimB, 0)

    End Sub
    Public Overrides Sub DrawCasement(ByVal dTrim As Double,
                                     ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                     ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub
    ''' <summary>
    ''' Maps a half-round template whose arcs share a centre at the middle of the bottom edge. The
    ''' bottom line is split into left and right pieces by the inner arc, and a vertical bar at the
    ''' middle runs from the inner arc to the top. Example: DimA=96, DimD=20 puts the bottom anchors
    ''' at x=0, 28, 68 and 96. The bar maps from y=20 to DimB at x=48, and the arcs get radii 48 and
    ''' 20 about (48,0).
    ''' </summary>
    Private Sub DXF_Anc_RefHR2(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                 ByRef wAnchor() As Anchor)

        ' Any error jumps to the handler at the end, which re-raises it to the caller. This
        ' includes reading a line or arc that a search left as Nothing.
        On Error GoTo DXF_Anc_RefHR2_Error

        Dim aOuterArcInfo As OuterArcInfo
        Dim bOuterArcInfo As OuterArcInfo
        Dim nEntityIndex As Integer
        Dim myArc As DxfArc

        g_ArcLineEntityHandles = Nothing
        g_ArcLineEntities = Nothing
        g_ArcLineEntitieIndex = Nothing

        m_vaArcInfo = New List(Of OuterArcInfo)()
        ReDim wAnchor(5)

        Dim gMeHorizLine As DxfLine = Nothing
        Dim gMeHorizLine2 As DxfLine = Nothing
        Dim gVertLine As DxfLine = Nothing
        Dim myVertLine As DxfLine = Nothing
        Dim ArcEntity As DxfArc = Nothing

        ' The bottom line is searched separately in each half of the box, split at its middle x,
        ' so the two pieces on either side of the inner arc are found apart. The vertical bar is
        ' searched at that middle x between llcY and urcY.
        FindOutsideLineInBounds(llcY, MidevioLineTypes.Horizontal, llcX, (llcX + urcX) / 2.0#, 0, gMeHorizLine, 0.05, True, True)
        FindOutsideLineInBounds(llcY, MidevioLineTypes.Horizontal, (llcX + urcX) / 2.0#, urcX, 0, gMeHorizLine2, 0.05, True, True)
        FindOutsideLineInBounds((llcX + urcX) / 2.0#, MidevioLineTypes.Vertical, llcY, urcY, 0, gVertLine, 0.05, True, True)

        With wAnchor(0)
            .RefX = RndDbl(gMeHorizLine.Start.X, 6)
            .RefY = RndDbl(gMeHorizLine.Start.Y, 6)
            .NewRefX = 0
            .NewRefY = 0
        End With
        With wAnchor(1)
            .RefX = RndDbl(gMeHorizLine.End.X, 6)
            .RefY = RndDbl(gMeHorizLine.Start.Y, 6)
            .NewRefX = DimA / 2.0# - DimD
            .NewRefY = 0
        End With
        With wAnchor(2)
            .RefX = RndDbl(gVertLine.Start.X, 6)
            ' The bar's start X with its end Y is its top, mapped to DimB. Its start maps to
            ' (DimA/2, DimD), the top of the new inner arc.
            .RefY = RndDbl(gVertLine.End.Y, 6)
            .NewRefX = DimA / 2.0#
            .NewRefY = DimB
        End With

        With wAnchor(3)
            .RefX = RndDbl(gVertLine.Start.X, 6)
            .RefY = RndDbl(gVertLine.Start.Y, 6)
            .NewRefX = DimA / 2.0#
            .NewRefY = DimD
        End With

        With wAnchor(4)
            .RefX = RndDbl(gMeHorizLine2.Start.X, 6)
            .RefY = RndDbl(gMeHorizLine2.Start.Y, 6)
            .NewRefX = DimA / 2.0# + DimD
            .NewRefY = 0
        End With
        With wAnchor(5)
            .RefX = RndDbl(gMeHorizLine2.End.X, 6)
            .RefY = RndDbl(gMeHorizLine2.Start.Y, 6)
            .NewRefX = DimA
            .NewRefY = 0
        End With

        ' The outer arc is searched across the full bottom span and the inner arc across the gap
        ' between the two bottom pieces. nEntityIndex is overwritten by the second search, so each
        ' index is stored in its OuterArcInfo right after its own search.
        FindOutsideArc(gMeHorizLine.Start.X, gMeHorizLine2.End.X, ArcEntity, 0.05, nEntityIndex, -99999999.99999, 99999999.99999, True, True)
        With aOuterArcInfo
            .CenterX = ArcEntity.Center.X
            .CenterY = ArcEntity.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = nEntityIndex
            .NewRadius = 0
            .OldRadius = ArcEntity.Radius
        End With
        FindOutsideArc(gMeHorizLine.End.X, gMeHorizLine2.Start.X, myArc, 0.05, nEntityIndex, -99999999.99999, 99999999.99999, True, True)
        With bOuterArcInfo
            .CenterX = myArc.Center.X
            .CenterY = myArc.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = nEntityIndex
            .NewRadius = 0
            .OldRadius = myArc.Radius
        End With
        ' Both new arcs share the centre (DimA/2, 0). The outer radius spans the whole width, and
        ' the inner radius DimD lines up with anchors 1 and 4 at DimA/2 ± DimD.
        With aOuterArcInfo
            .NewRadius = DimA / 2.0#
            .NewCenterX = DimA / 2.0#
            .NewCenterY = 0
        End With
        With bOuterArcInfo
            .NewRadius = DimD
            .NewCenterX = DimA / 2.0#
            .NewCenterY = 0
        End With

        ' Outer arc first, then inner. The other two builders add their arcs in the same order.
        m_vaArcInfo.Add(aOuterArcInfo)
        m_vaArcInfo.Add(bOuterArcInfo)

        On Error GoTo 0
        Exit Sub

DXF_Anc_RefHR2_Error:

        ' Errors whose source is "BLDraw" are relabelled with this class and method name, and any
        ' other source is kept. Err.Raise then hands the error on to the caller.
        Dim strSource As String
        If Err.Source = "BLDraw" Then
            strSource = MOD_NAME & "DXF_Anc_RefHR2]"
        Else
            strSource = Err.Source
        End If

        Err.Raise(Err.Number, strSource, Err.Description)
        Resume

    End Sub
    ''' <summary>
    ''' Maps a quarter-round template whose arcs are centred at the bottom right, (DimA, 0). It has
    ''' a bottom line, a right vertical line, and a slanted line that the anchors place at one angle
    ''' on both arcs.
    ''' </summary>
    Private Sub DXF_Anc_RefQRL2(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                 ByRef wAnchor() As Anchor)

        On Error GoTo DXF_Anc_RefQRL2_Error

        Dim aOuterArcInfo As OuterArcInfo
        Dim bOuterArcInfo As OuterArcInfo
        Dim nEntityIndex As Integer
        Dim myArc As DxfArc

        g_ArcLineEntityHandles = Nothing
        g_ArcLineEntities = Nothing
        g_ArcLineEntitieIndex = Nothing

        m_vaArcInfo = New List(Of OuterArcInfo)()
        ReDim wAnchor(5)

        Dim gMeHorizLine As DxfLine = Nothing
        Dim gMeHorizLine2 As DxfLine = Nothing
        Dim gVertLine As DxfLine = Nothing
        Dim myVertLine As DxfLine = Nothing
        Dim ArcEntity As DxfArc = Nothing

        ' Here the bottom line is found at llcY and the right line at urcX with no range limits.
        ' FindLongestOffsetLine is given the bottom line's start and the right line's top, and the
        ' index it returns is turned into the slanted line.
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, gMeHorizLine, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, gVertLine, 0.05, True, True)


        Dim intLineEntity = FindLongestOffsetLine(gMeHorizLine.Start.X, gMeHorizLine.Start.Y, gVertLine.Start.X, gVertLine.End.Y)
        myVertLine = GetLineEntity(intLineEntity)
        With wAnchor(0)
            .RefX = RndDbl(gMeHorizLine.Start.X, 6)
            .RefY = RndDbl(gMeHorizLine.Start.Y, 6)
            .NewRefX = 0
            .NewRefY = 0
        End With
        With wAnchor(1)
            .RefX = RndDbl(gMeHorizLine.End.X, 6)
            .RefY = RndDbl(gMeHorizLine.Start.Y, 6)
            .NewRefX = DimA - DimD
            .NewRefY = 0
        End With
        With wAnchor(2)
            .RefX = RndDbl(myVertLine.Start.X, 6)
            .RefY = RndDbl(myVertLine.Start.Y, 6)
            ' Anchors 2 and 3 put the slanted line's start at distance DimA and its end at
            ' distance DimD from the centre (DimA, 0), both at the same angle. Example: DimA=96,
            ' DimD=40, with a cosine of about -0.7071 and a sine of about 0.7071, gives (28.12,
            ' 67.88) and (67.72, 28.28).
            .NewRefX = DimA + Math.Cos(2.356194490192345) * DimA
            .NewRefY = Math.Sin(2.356194490192345) * DimA
        End With
        With wAnchor(3)
            .RefX = RndDbl(myVertLine.End.X, 6)
            .RefY = RndDbl(myVertLine.End.Y, 6)
            .NewRefX = DimA + Math.Cos(2.356194490192345) * DimD
            .NewRefY = Math.Sin(2.356194490192345) * DimD
        End With
        With wAnchor(4)
            .RefX = RndDbl(gVertLine.Start.X, 6)
            .RefY = RndDbl(gVertLine.Start.Y, 6)
            ' The right line's start goes to the top of the new inner arc at height DimD, and its
            ' top goes to DimB.
            .NewRefX = DimA
            .NewRefY = DimD
        End With
        With wAnchor(5)
            .RefX = RndDbl(gVertLine.Start.X, 6)
            .RefY = RndDbl(gVertLine.End.Y, 6)
            .NewRefX = DimA
            .NewRefY = DimB
        End With
        ' The outer arc is searched between the bottom line's start and the right line, and the
        ' inner arc between the bottom line's end and the right line. Both arcs are then given the
        ' centre (DimA, 0).
        FindOutsideArc(gMeHorizLine.Start.X, gVertLine.Start.X, ArcEntity, 0.05, nEntityIndex, -99999999.99999, 99999999.99999, True, True)
        With aOuterArcInfo
            .CenterX = ArcEntity.Center.X
            .CenterY = ArcEntity.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = nEntityIndex
            .NewRadius = 0
            .OldRadius = ArcEntity.Radius
        End With
        FindOutsideArc(gMeHorizLine.End.X, gVertLine.Start.X, myArc, 0.05, nEntityIndex, -99999999.99999, 99999999.99999, True, True)
        With bOuterArcInfo
            .CenterX = myArc.Center.X
            .CenterY = myArc.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = nEntityIndex
            .NewRadius = 0
            .OldRadius = myArc.Radius
        End With
        With aOuterArcInfo
            .NewRadius = DimA
            .NewCenterX = DimA
            .NewCenterY = 0
        End With
        With bOuterArcInfo
            .NewRadius = DimD
            .NewCenterX = DimA
            .NewCenterY = 0
        End With

        m_vaArcInfo.Add(aOuterArcInfo)
        m_vaArcInfo.Add(bOuterArcInfo)

        On Error GoTo 0
        Exit Sub

DXF_Anc_RefQRL2_Error:

        Dim strSource As String
        If Err.Source = "BLDraw" Then
            strSource = MOD_NAME & "DXF_Anc_RefQRL2]"
        Else
            strSource = Err.Source
        End If

        Err.Raise(Err.Number, strSource, Err.Description)
        Resume

    End Sub
    ''' <summary>
    ''' Mirror of the bottom-right quarter with the arc centre at the origin. Here gMeHorizLine
    ''' holds the left vertical line at llcX and gMeHorizLine2 the bottom line at llcY. Example:
    ''' DimA=96, DimD=40 maps the left line to (0,40)..(0,DimB) and the bottom line to
    ''' (40,0)..(96,0). The slanted line maps to (28.28,28.28)..(67.88,67.88).
    ''' </summary>
    Private Sub DXF_Anc_RefQRR2(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                 ByRef wAnchor() As Anchor)

        On Error GoTo DXF_Anc_RefQRL2_Error

        Dim aOuterArcInfo As OuterArcInfo
        Dim bOuterArcInfo As OuterArcInfo
        Dim nEntityIndex As Integer = 0
        Dim myArc As DxfArc

        g_ArcLineEntityHandles = Nothing
        g_ArcLineEntities = Nothing
        g_ArcLineEntitieIndex = Nothing

        m_vaArcInfo = New List(Of OuterArcInfo)()
        ReDim wAnchor(5)

        Dim gMeHorizLine As DxfLine = Nothing
        Dim gMeHorizLine2 As DxfLine = Nothing
        Dim gVertLine As DxfLine = Nothing
        Dim myVertLine As DxfLine = Nothing
        Dim ArcEntity As DxfArc = Nothing

        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, gMeHorizLine2, 0.05, True, True)
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, gMeHorizLine, 0.05, True, True)


        ' The search box is given by the left line's start X, the bottom line's Y, the bottom
        ' line's end X and the left line's top.
        Dim intLineEntity = FindLongestOffsetLine(gMeHorizLine.Start.X, gMeHorizLine2.Start.Y, gMeHorizLine2.End.X, gMeHorizLine.End.Y)
        myVertLine = GetLineEntity(intLineEntity)
        With wAnchor(0)
            .RefX = RndDbl(gMeHorizLine.Start.X, 6)
            .RefY = RndDbl(gMeHorizLine.End.Y, 6)
            .NewRefX = 0
            .NewRefY = DimB
        End With
        With wAnchor(1)
            .RefX = RndDbl(gMeHorizLine.Start.X, 6)
            .RefY = RndDbl(gMeHorizLine.Start.Y, 6)
            .NewRefX = 0
            .NewRefY = DimD
        End With
        With wAnchor(2)
            ' Unlike the bottom-right builder, the slanted line's end goes to the outer arc and
            ' its start to the inner arc. Both ends use a 45-degree cosine and sine.
            .RefX = RndDbl(myVertLine.End.X, 6)
            .RefY = RndDbl(myVertLine.End.Y, 6)
            .NewRefX = Math.Cos(Math.PI / 4) * DimA
            .NewRefY = Math.Sin(Math.PI / 4) * DimA
        End With
        With wAnchor(3)
            .RefX = RndDbl(myVertLine.Start.X, 6)
            .RefY = RndDbl(myVertLine.Start.Y, 6)
            .NewRefX = Math.Cos(Math.PI / 4) * DimD
            .NewRefY = Math.Sin(Math.PI / 4) * DimD
        End With
        With wAnchor(4)
            .RefX = RndDbl(gMeHorizLine2.Start.X, 6)
            .RefY = RndDbl(gMeHorizLine2.Start.Y, 6)
            .NewRefX = DimD
            .NewRefY = 0
        End With
        With wAnchor(5)
            .RefX = RndDbl(gMeHorizLine2.End.X, 6)
            .RefY = RndDbl(gMeHorizLine2.Start.Y, 6)
            .NewRefX = DimA
            .NewRefY = 0
        End With
        FindOutsideArc(gMeHorizLine.Start.X, gMeHorizLine2.End.X, ArcEntity, 0.05, nEntityIndex, -99999999.99999, 99999999.99999, True, True)
        With aOuterArcInfo
            .CenterX = ArcEntity.Center.X
            .CenterY = ArcEntity.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = nEntityIndex
            .NewRadius = 0
            .OldRadius = ArcEntity.Radius
        End With
        ' The inner arc is searched between the left line and the bottom line's start, which
        ' anchor 4 moves to x=DimD.
        FindOutsideArc(gMeHorizLine.Start.X, gMeHorizLine2.Start.X, myArc, 0.05, nEntityIndex, -99999999.99999, 99999999.99999, True, True)
        With bOuterArcInfo
            .CenterX = myArc.Center.X
            .CenterY = myArc.Center.Y
            .NewCenterX = 0
            .NewCenterY = 0
            .EntityIndex = nEntityIndex
            .NewRadius = 0
            .OldRadius = myArc.Radius
        End With
        ' Both new arcs are centred at the origin, with radii DimA and DimD matching anchors 0 to
        ' 5.
        With aOuterArcInfo
            .NewRadius = DimA
            .NewCenterX = 0
            .NewCenterY = 0
        End With
        With bOuterArcInfo
            .NewRadius = DimD
            .NewCenterX = 0
            .NewCenterY = 0
        End With

        m_vaArcInfo.Add(aOuterArcInfo)
        m_vaArcInfo.Add(bOuterArcInfo)

        On Error GoTo 0
        Exit Sub

DXF_Anc_RefQRL2_Error:

        Dim strSource As String
        ' Errors whose source is "BLDraw" are relabelled with this class and DXF_Anc_RefQRR2, and
        ' any other source is kept before the error is re-raised.
        If Err.Source = "BLDraw" Then
            strSource = MOD_NAME & "DXF_Anc_RefQRR2]"
        Else
            strSource = Err.Source
        End If

        Err.Raise(Err.Number, strSource, Err.Description)
        Resume

    End Sub

End Class
