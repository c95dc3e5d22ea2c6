' Maps a reference outline onto new sizes for one, two or three rails. In the outline, the left
' side rises to DimC, the right side rises to DimB, and an outside arc joins the two tops. Resize
' first zeroes DimD when it is below DimC or within ten percent of it. It then lets the builder
' picked by g_WinType fill the anchor array, the two ordered index lists and m_vaOuterArcInfo.
' Each builder pairs points found in the reference geometry with their new coordinates and works
' out the new arc's center and radius. ResizeAll consumes all of that, so a builder must run first
' in the same Resize call.
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math

Friend Class clsRDoorSegL_Rail
    Inherits clsBase_Window
    ''' <summary>
    ''' Prefix for the procedure names that the error handlers put in Err.Source, giving for example
    ''' "[clsRDoorSegL_Rail.DXF_Anc_Ref_1Rail]".
    ''' </summary>
    Private Const MOD_NAME As String = "[clsRDoorSegL_Rail."
    Private Const RADIUS_ADJUSTMENT_FACTOR As Double = 2.0# 'To handle scenario of Radius = 2 * Width with only a Height specified
    ''' <summary>
    ''' Relative tolerance on DimC / DimD. With DimC = 48 and DimD = 50 the gap is 0.04, so DimD is
    ''' dropped. With DimC = 40 and DimD = 50 it is 0.2, so DimD is kept.
    ''' </summary>
    Private Const TOLERANCE As Double = 0.1
    ''' <summary>
    ''' Rebuilt by whichever builder runs, holding the single old/new description of the outside arc
    ''' that Resize hands to ResizeAll. If no case matches, it keeps what an earlier call left.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        Dim vaAnchors(-1) As Anchor
        Dim lDimHorzSize() As Integer
        Dim lDimVertSize() As Integer

        ' Empty arrays (upper bound -1), so an unmatched g_WinType reaches ResizeAll with no
        ' anchors or index entries.
        ReDim lDimHorzSize(-1)
        ReDim lDimVertSize(-1)

        'If height entered then DimC <= DimD
        'If radius entered then DimC < DimD
        If DimC > DimD Then
            ' With DimD at 0 the builders skip the radius fit and derive the head arc from width
            ' and heights alone.
            DimD = 0
        Else
            ' A radius barely above DimC is treated the same way as one below it.
            If Math.Abs(1 - DimC / DimD) < TOLERANCE Then
                DimD = 0
            End If
        End If

        ' Each builder gets the adjusted DimD and fills the three arrays by reference.
        Select Case g_WinType
            Case Interfaces.BLDraw.WindowTypes.eRDoorRail
                DXF_Anc_Ref_1Rail(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, vaAnchors, lDimVertSize, lDimHorzSize)

            Case Interfaces.BLDraw.WindowTypes.eRDoorDRail
                DXF_Anc_Ref_2Rail(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, vaAnchors, lDimVertSize, lDimHorzSize)

            Case Interfaces.BLDraw.WindowTypes.eRDoorTRail
                DXF_Anc_Ref_3Rail(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, vaAnchors, lDimVertSize, lDimHorzSize)
        End Select
        ' Runs after the builder, so the anchors and m_vaOuterArcInfo describe the current sizes.
        Call ResizeAll(vaAnchors, lDimVertSize, lDimHorzSize, m_vaOuterArcInfo, True)
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        ':: THIS FUNCTION IS USED TO MODEL WINDOW CASING IN ACAD
        ':: NOTE! THIS FUNCTION IS DEFUNCT.
        ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
    End Sub

    ''' <summary>
    ''' Builds five anchors: left bottom, right top, left top, one rail on the left side, and bottom
    ''' middle.
    ''' </summary>
    Private Sub DXF_Anc_Ref_1Rail(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByRef Anc() As Anchor, ByRef VertAnc() As Integer, ByRef HorzAnc() As Integer)
        Const PROC_NAME As String = MOD_NAME & "DXF_Anc_Ref_1Rail]"
        Dim lOuterArcEntityIndex As Integer
        On Error GoTo ErrorHandler

        ' A fresh list, so only this call's arc entry is passed on.
        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        Const lNumAnchors = 5
        ReDim Anc(lNumAnchors - 1)

        ' Anchor indices in the order bottom, rail, left top, right top, which is rising new Y
        ' whenever the rail sits below DimC.
        ReDim HorzAnc(3)
        HorzAnc(0) = 0 : HorzAnc(1) = 3 : HorzAnc(2) = 2 : HorzAnc(3) = 1

        ReDim VertAnc(2)              'Verticals anchor location
        ' Anchor indices left to right by new X: 0, DimA / 2, DimA.
        VertAnc(0) = 0 : VertAnc(1) = 4 : VertAnc(2) = 1


        Dim ArcOutside As DxfArc = Nothing
        Dim LeftVertLine As DxfLine = Nothing
        Dim BottomHorzLine As DxfLine = Nothing
        Dim RightVertLine As DxfLine = Nothing

        ' The right-line and arc searches read BottomHorzLine, so the bottom lookup has to come
        ' first. The arc search covers the bottom line's X span with near-unlimited Y bounds.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, LeftVertLine, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, BottomHorzLine, 0.05, True, True)
        FindOutsideLine(BottomHorzLine.End.X, MidevioLineTypes.Vertical, 0, RightVertLine, 0.05, True, True)
        FindOutsideArc(BottomHorzLine.Start.X, BottomHorzLine.End.X, ArcOutside, 0.05, lOuterArcEntityIndex, -99999999.99999, 99999999.99999, True, True)

        ' Bottom of the left line becomes the origin.
        With Anc(0)
            .RefX = LeftVertLine.Start.X : .RefY = LeftVertLine.Start.Y
            .NewRefX = 0 : .NewRefY = 0
        End With
        With Anc(1)
            ' Top of the right line maps to the new width and right height.
            .RefX = RightVertLine.Start.X : .RefY = RightVertLine.End.Y
            .NewRefX = DimA : .NewRefY = DimB
        End With
        With Anc(2)
            ' Top of the left line maps to the new left height.
            .RefX = Anc(0).RefX : .RefY = LeftVertLine.End.Y
            .NewRefX = 0 : .NewRefY = DimC
        End With

        With Anc(3) 'Top
            ' The rail's reference Y is the same fraction of the old right height that its new Y
            ' is of DimB, keeping its proportional place. With DimB = 80 and no DimE it lands at
            ' 31.12; a positive DimE places it exactly.
            .RefX = Anc(0).RefX : .RefY = (0.389 * Anc(1).RefY)
            .NewRefX = 0
            If DimE <= 0 Then
                .NewRefY = 0.389 * DimB
            Else
                .NewRefY = DimE
            End If
        End With

        With Anc(4)
            ' Midpoint of the bottom edge, the middle entry of VertAnc.
            .RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.5 : .RefY = Anc(0).RefY
            .NewRefX = DimA * 0.5 : .NewRefY = 0
        End With

        'Add arc info
        Dim arcInfo As New OuterArcInfo
        ' Records the found arc's center, radius and entity index. The new values stay zero until
        ' an arc is fitted below.
        arcInfo.CenterX = ArcOutside.Center.X
        arcInfo.CenterY = ArcOutside.Center.Y
        arcInfo.NewCenterX = 0#
        arcInfo.NewCenterY = 0#
        arcInfo.EntityIndex = lOuterArcEntityIndex
        arcInfo.NewRadius = 0#
        arcInfo.OldRadius = ArcOutside.Radius

        Dim ArcHeadJambTop As DxfArc = Nothing

        ' Fits an arc of radius DimD through the new right top (DimA, DimB) and left top (0,
        ' DimC).
        If DimD > 0 Then
            Dim DimBx As Double = DimC
            Dim DimAx As Double = 0
            Dim DimXz As Double = DimA
            Dim DimYz As Double = DimB
            ArcHeadJambTop = ArcFrom2PointsAndRadius(DimXz, DimYz, DimAx, DimBx, DimD, False)
        End If


        ' Fallback when no radius is given or the fit returns Nothing. a is the width DimA and AG
        ' is the rise |DimB - DimC|, which picks one of three circles through both tops.
        If ArcHeadJambTop Is Nothing Then
            Dim a, AG As Double
            a = Math.Abs(Anc(1).NewRefX - Anc(2).NewRefX)
            AG = Math.Abs(Anc(1).NewRefY - Anc(2).NewRefY)
            If CompareEQ(a, AG, 0.05) Then
                ' Equal width and rise: center (DimA, DimC) with radius DimA. DimA = 30, DimB =
                ' 80, DimC = 50 gives center (30, 50) and radius 30. Only center and radius are
                ' kept, so the 0 to 180 sweep has no effect.
                ArcHeadJambTop = New DxfArc(New Point3D(DimA, DimC, 0), DimA, 0, 180)
            ElseIf a > AG Then
                Dim DimAx As Double = 0
                Dim DimBx As Double = DimC
                Dim DimXx As Double = DimA
                Dim DimYx As Double = DimB
                ' The third point mirrors (0, DimC) across x = DimA, making the right top the
                ' crown. DimA = 40, DimB = 70, DimC = 50 gives center (40, 20) and radius 50.
                Dim DimXz As Double = DimA * 2
                Dim DimYz As Double = DimC
                ArcHeadJambTop = ArcFrom3Points(DimXz, DimYz, DimXx, DimYx, DimAx, DimBx)
            ElseIf a < AG Then
                Dim DimAx As Double = DimA
                ' The third point mirrors the right top across y = DimC, so the center lies on y =
                ' DimC. DimA = 30, DimB = 90, DimC = 50 gives center about (41.67, 50) and radius
                ' 41.67.
                Dim DimBx As Double = DimC - (DimB - DimC)
                Dim DimXx As Double = 0
                Dim DimYx As Double = DimC
                Dim DimXz As Double = DimA
                Dim DimYz As Double = DimB
                ArcHeadJambTop = ArcFrom3Points(DimXz, DimYz, DimXx, DimYx, DimAx, DimBx)
            End If
        End If

        ' Only the fitted center and radius are kept and the temporary arc is disposed. Without an
        ' arc, the new radius and center stay 0.
        If ArcHeadJambTop IsNot Nothing Then
            arcInfo.NewRadius = ArcHeadJambTop.Radius
            arcInfo.NewCenterX = ArcHeadJambTop.Center.X
            arcInfo.NewCenterY = ArcHeadJambTop.Center.Y
            ArcHeadJambTop.Dispose()
            ArcHeadJambTop = Nothing
        End If

        m_vaOuterArcInfo.Add(arcInfo)
        Exit Sub

ErrorHandler:
        Dim sProcName As String
        ' Errors whose source is "BLDraw" are relabelled with this procedure's name; others keep
        ' their source. Number and description pass through unchanged to the caller.
        If (Err.Source = "BLDraw") Then
            sProcName = PROC_NAME
        Else
            sProcName = Err.Source
        End If
        Call Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Same steps as the one-rail builder, with six anchors because there are two rails on the left
    ''' side.
    ''' </summary>
    Private Sub DXF_Anc_Ref_2Rail(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByRef Anc() As Anchor, ByRef VertAnc() As Integer, ByRef HorzAnc() As Integer)
        Const PROC_NAME As String = MOD_NAME & "DXF_Anc_Ref_2Rail]"
        Dim lOuterArcEntityIndex As Integer
        On Error GoTo ErrorHandler

        Const lNumAnchors = 6
        ReDim Anc(lNumAnchors - 1)

        ReDim HorzAnc(4)
        ' Order bottom, lower rail, upper rail, left top, right top. The bottom-middle anchor is
        ' index 5 in VertAnc.
        HorzAnc(0) = 0 : HorzAnc(1) = 4 : HorzAnc(2) = 3 : HorzAnc(3) = 2 : HorzAnc(4) = 1

        ReDim VertAnc(2)              'Verticals anchor location
        VertAnc(0) = 0 : VertAnc(1) = 5 : VertAnc(2) = 1
        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        Dim ArcOutside As DxfArc = Nothing
        Dim LeftVertLine As DxfLine = Nothing
        Dim BottomHorzLine As DxfLine = Nothing
        Dim RightVertLine As DxfLine = Nothing

        ' Lookups as in the one-rail builder, with the right line again found at the bottom line's
        ' end X.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, LeftVertLine, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, BottomHorzLine, 0.05, True, True)
        FindOutsideLine(BottomHorzLine.End.X, MidevioLineTypes.Vertical, 0, RightVertLine, 0.05, True, True)
        FindOutsideArc(BottomHorzLine.Start.X, BottomHorzLine.End.X, ArcOutside, 0.05, lOuterArcEntityIndex, -99999999.99999, 99999999.99999, True, True)

        With Anc(0)
            .RefX = LeftVertLine.Start.X : .RefY = LeftVertLine.Start.Y
            .NewRefX = 0 : .NewRefY = 0
        End With
        With Anc(1)
            .RefX = RightVertLine.Start.X : .RefY = RightVertLine.End.Y
            .NewRefX = DimA : .NewRefY = DimB
        End With
        With Anc(2)
            .RefX = Anc(0).RefX : .RefY = LeftVertLine.End.Y
            .NewRefX = 0 : .NewRefY = DimC
        End With

        With Anc(3)
            ' Upper rail at two thirds of the right height, or at DimE when that is given.
            .RefX = Anc(0).RefX : .RefY = (0.6667 * Anc(1).RefY)
            .NewRefX = 0
            If DimE <= 0 Then
                .NewRefY = 0.6667 * DimB
            Else
                .NewRefY = DimE
            End If
        End With

        With Anc(4)
            ' Lower rail at one third, or at half of DimE. DimE = 36 puts the rails at 36 and 18;
            ' with no DimE, DimB = 90 gives 60.003 and 29.997.
            .RefX = Anc(0).RefX : .RefY = (0.3333 * Anc(1).RefY)
            .NewRefX = 0
            If DimE <= 0 Then
                .NewRefY = 0.3333 * DimB
            Else
                .NewRefY = 0.5 * DimE
            End If
        End With

        With Anc(5)
            ' Bottom midpoint maps to (DimA / 2, 0).
            .RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.5 : .RefY = Anc(0).RefY
            .NewRefX = DimA * 0.5 : .NewRefY = 0
        End With

        'Add arc info
        Dim arcInfo As New OuterArcInfo
        arcInfo.CenterX = ArcOutside.Center.X
        arcInfo.CenterY = ArcOutside.Center.Y
        arcInfo.NewCenterX = 0#
        arcInfo.NewCenterY = 0#
        arcInfo.EntityIndex = lOuterArcEntityIndex
        arcInfo.NewRadius = 0#
        arcInfo.OldRadius = ArcOutside.Radius

        Dim ArcHeadJambTop As DxfArc = Nothing

        ' Same radius fit through both new tops as in the one-rail builder.
        If DimD > 0 Then
            Dim DimBx As Double = DimC
            Dim DimAx As Double = 0
            Dim DimXz As Double = DimA
            Dim DimYz As Double = DimB
            ArcHeadJambTop = ArcFrom2PointsAndRadius(DimXz, DimYz, DimAx, DimBx, DimD, False)
        End If


        ' Same three-way fallback on width versus rise.
        If ArcHeadJambTop Is Nothing Then
            Dim a, AG As Double
            a = Math.Abs(Anc(1).NewRefX - Anc(2).NewRefX)
            AG = Math.Abs(Anc(1).NewRefY - Anc(2).NewRefY)
            If CompareEQ(a, AG, 0.05) Then
                ArcHeadJambTop = New DxfArc(New Point3D(DimA, DimC, 0), DimA, 0, 180)
            ElseIf a > AG Then
                Dim DimAx As Double = 0
                Dim DimBx As Double = DimC
                Dim DimXx As Double = DimA
                Dim DimYx As Double = DimB
                Dim DimXz As Double = DimA * 2
                Dim DimYz As Double = DimC
                ArcHeadJambTop = ArcFrom3Points(DimXz, DimYz, DimXx, DimYx, DimAx, DimBx)
            ElseIf a < AG Then
                Dim DimAx As Double = DimA
                Dim DimBx As Double = DimC - (DimB - DimC)
                Dim DimXx As Double = 0
                Dim DimYx As Double = DimC
                Dim DimXz As Double = DimA
                Dim DimYz As Double = DimB
                ArcHeadJambTop = ArcFrom3Points(DimXz, DimYz, DimXx, DimYx, DimAx, DimBx)
            End If
        End If

        ' New center and radius copied; they stay 0 when no arc was produced.
        If ArcHeadJambTop IsNot Nothing Then
            arcInfo.NewRadius = ArcHeadJambTop.Radius
            arcInfo.NewCenterX = ArcHeadJambTop.Center.X
            arcInfo.NewCenterY = ArcHeadJambTop.Center.Y
            ArcHeadJambTop.Dispose()
            ArcHeadJambTop = Nothing
        End If

        m_vaOuterArcInfo.Add(arcInfo)
        Exit Sub

ErrorHandler:
        Dim sProcName As String
        ' Same relabelling of "BLDraw" errors with this procedure's name.
        If (Err.Source = "BLDraw") Then
            sProcName = PROC_NAME
        Else
            sProcName = Err.Source
        End If
        Call Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Seven anchors with three rails. Unlike the other builders, the right line is looked up at
    ''' urcX.
    ''' </summary>
    Private Sub DXF_Anc_Ref_3Rail(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByRef Anc() As Anchor, ByRef VertAnc() As Integer, ByRef HorzAnc() As Integer)
        Const PROC_NAME As String = MOD_NAME & "DXF_Anc_Ref_3Rail]"
        Dim lOuterArcEntityIndex As Integer
        On Error GoTo ErrorHandler

        Const lNumAnchors As Integer = 7
        ReDim Anc(lNumAnchors - 1)

        ReDim HorzAnc(5)
        ' Order bottom, low rail, middle rail, top rail, left top, right top. The bottom middle is
        ' anchor 6.
        HorzAnc(0) = 0 : HorzAnc(1) = 5 : HorzAnc(2) = 4 : HorzAnc(3) = 3 : HorzAnc(4) = 2 : HorzAnc(5) = 1

        ReDim VertAnc(2)              'Verticals anchor location
        VertAnc(0) = 0 : VertAnc(1) = 6 : VertAnc(2) = 1
        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        Dim ArcOutside As DxfArc = Nothing
        Dim LeftVertLine As DxfLine = Nothing
        Dim BottomHorzLine As DxfLine = Nothing
        Dim RightVertLine As DxfLine = Nothing

        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, LeftVertLine, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, BottomHorzLine, 0.05, True, True)
        ' The right vertical is searched at urcX instead of the bottom line's end X.
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, RightVertLine, 0.05, True, True)
        FindOutsideArc(BottomHorzLine.Start.X, BottomHorzLine.End.X, ArcOutside, 0.05, lOuterArcEntityIndex, -99999999.99999, 99999999.99999, True, True)

        With Anc(0)
            .RefX = LeftVertLine.Start.X : .RefY = LeftVertLine.Start.Y
            .NewRefX = 0 : .NewRefY = 0
        End With
        With Anc(1)
            .RefX = RightVertLine.Start.X : .RefY = RightVertLine.End.Y
            .NewRefX = DimA : .NewRefY = DimB
        End With
        With Anc(2)
            .RefX = Anc(0).RefX : .RefY = LeftVertLine.End.Y
            .NewRefX = 0 : .NewRefY = DimC
        End With

        With Anc(3)
            ' Top rail at 0.7473 of the right height, or at DimE when given.
            .RefX = Anc(0).RefX : .RefY = (0.7473 * Anc(1).RefY)
            .NewRefX = 0
            If DimE <= 0 Then
                .NewRefY = 0.7473 * DimB
            Else
                .NewRefY = DimE
            End If
        End With

        With Anc(4)
            ' Middle rail at 0.5157 of the height, or 0.66 of DimE. DimE = 60 gives rails at 60,
            ' 39.6 and 19.8.
            .RefX = Anc(0).RefX : .RefY = (0.5157 * Anc(1).RefY)
            .NewRefX = 0
            If DimE <= 0 Then
                .NewRefY = 0.5157 * DimB
            Else
                .NewRefY = 0.66 * DimE
            End If
        End With

        With Anc(5)
            ' Low rail at 0.2947 of the height, or 0.33 of DimE.
            .RefX = Anc(0).RefX : .RefY = (0.2947 * Anc(1).RefY)
            .NewRefX = 0
            If DimE <= 0 Then
                .NewRefY = 0.2947 * DimB
            Else
                .NewRefY = 0.33 * DimE
            End If
        End With

        With Anc(6)
            ' Bottom midpoint, the middle entry of VertAnc.
            .RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.5 : .RefY = Anc(0).RefY
            .NewRefX = DimA * 0.5 : .NewRefY = 0
        End With

        'Add arc info
        Dim arcInfo As New OuterArcInfo
        arcInfo.CenterX = ArcOutside.Center.X
        arcInfo.CenterY = ArcOutside.Center.Y
        arcInfo.NewCenterX = 0#
        arcInfo.NewCenterY = 0#
        arcInfo.EntityIndex = lOuterArcEntityIndex
        arcInfo.NewRadius = 0#
        arcInfo.OldRadius = ArcOutside.Radius

        Dim ArcHeadJambTop As DxfArc = Nothing

        ' Radius fit as in the other builders.
        If DimD > 0 Then
            Dim DimBx As Double = DimC
            Dim DimAx As Double = 0
            Dim DimXz As Double = DimA
            Dim DimYz As Double = DimB
            ArcHeadJambTop = ArcFrom2PointsAndRadius(DimXz, DimYz, DimAx, DimBx, DimD, False)
        End If

        'NOTE THIS CONDITION MET IF R-DOOR STILE PUT INTO DRAW.TXT
        If ArcHeadJambTop Is Nothing Then
            Dim a, AG As Double
            a = Math.Abs(Anc(1).NewRefX - Anc(2).NewRefX)
            AG = Math.Abs(Anc(1).NewRefY - Anc(2).NewRefY)
            If CompareEQ(a, AG, 0.05) Then
                ArcHeadJambTop = New DxfArc(New Point3D(DimA, DimC, 0), DimA, 0, 180)
            ElseIf a > AG Then
                Dim DimAx As Double = 0
                Dim DimBx As Double = DimC
                Dim DimXx As Double = DimA
                Dim DimYx As Double = DimB
                Dim DimXz As Double = DimA * 2
                Dim DimYz As Double = DimC
                ArcHeadJambTop = ArcFrom3Points(DimXz, DimYz, DimXx, DimYx, DimAx, DimBx)
            ElseIf a < AG Then
                Dim DimAx As Double = DimA
                Dim DimBx As Double = DimC - (DimB - DimC)
                Dim DimXx As Double = 0
                Dim DimYx As Double = DimC
                Dim DimXz As Double = DimA
                Dim DimYz As Double = DimB
                ArcHeadJambTop = ArcFrom3Points(DimXz, DimYz, DimXx, DimYx, DimAx, DimBx)
            End If
        End If

        ' New arc values copied, then the temporary arc is disposed.
        If ArcHeadJambTop IsNot Nothing Then
            arcInfo.NewRadius = ArcHeadJambTop.Radius
            arcInfo.NewCenterX = ArcHeadJambTop.Center.X
            arcInfo.NewCenterY = ArcHeadJambTop.Center.Y
            ArcHeadJambTop.Dispose()
            ArcHeadJambTop = Nothing
        End If

        ' One entry per call, as in the other builders.
        m_vaOuterArcInfo.Add(arcInfo)
        Exit Sub

ErrorHandler:
        Dim sProcName As String
        ' Same error relabelling as the other builders.
        If (Err.Source = "BLDraw") Then
            sProcName = PROC_NAME
        Else
            sProcName = Err.Source
        End If
        Call Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub
End Class
