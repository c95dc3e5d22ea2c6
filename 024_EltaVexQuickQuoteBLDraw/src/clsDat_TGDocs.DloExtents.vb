' Works out the glass extents (top, bottom, left and right) of one daylight opening and reports
' through ByRef flags whether its top is arched, angled or elliptical and on which side. It reads
' the opening from g_DLOData and fetches the line entities its side pointers name. It then
' branches on the global g_WinType to decide whether each edge comes from line ends, circle or
' ellipse geometry, or arc endpoints. A second pass applies arch, angle or ellipse handling from
' the opening's flags, with some twin arched types also checked through m_parentAndVirtualDLOs. A
' last pass resets left and right from the side lines or arc endpoints and raises the top to the
' taller side line, so g_WinType, g_DLOCount and g_DLOData must describe the current unit before
' the call.
Imports System.Collections.ObjectModel
Imports WW.Cad.Drawing
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports WW.Math.Interfaces
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Interfaces.CompMaint
Imports EltaVex.QuickQuote.Interfaces.CompUtils
Imports EltaVex.QuickQuote.Interfaces.DrawEntity

Partial Friend Class clsDat_TGDocs
    Inherits ObjectModel.KeyedCollection(Of String, clsDat_TGDoc)

#Region "GetDloExtents"
    'This function will obtain windows dimensions from the line entities
    'associated to a windows dlo's.  It will compare these lines and obtain
    'the extremes of all dlos' to obtain the overall dimension of the
    'windows frame.
    Public Sub GetDloExtents(ByVal dloIndex As Integer, Optional ByRef arcBoth As Boolean = (False), Optional ByRef arcTop As Boolean = (False), Optional ByRef arcBottom As Boolean = (False), Optional ByRef arcLeft As Boolean = (False), Optional ByRef arcRight As Boolean = (False), Optional ByRef angle As Boolean = (False), Optional ByRef angleBoth As Boolean = (False), Optional ByRef angleLeft As Boolean = (False), Optional ByRef angleRight As Boolean = (False), Optional ByRef elliptical As Boolean = (False), Optional ByRef lightTop As Double = (0.0#), Optional ByRef lightBottom As Double = (0.0#), Optional ByRef lightLeft As Double = (0.0#), Optional ByRef lightRight As Double = (0.0#), Optional ByRef arc1StartX As Double = (0.0#), Optional ByRef arc1StartY As Double = (0.0#), Optional ByRef arc1EndX As Double = (0.0#), Optional ByRef arc1EndY As Double = (0.0#), Optional ByRef arc2StartX As Double = (0.0#), Optional ByRef arc2StartY As Double = (0.0#), Optional ByRef arc2EndX As Double = (0.0#), Optional ByRef arc2EndY As Double = (0.0#))
        ' Any run-time error jumps to errHandler, so outputs assigned before the failing statement
        ' keep their new values.
        On Error GoTo errHandler

        ' Left2 and Right2 are the second left and right lines; only their Y values are used, and
        ' only by a few angle window types.
        Dim ltCadLineTop As DxfLine
        Dim ltCadLineBottom As DxfLine
        Dim ltCadLineLeft As DxfLine
        Dim ltCadLineRight As DxfLine
        Dim ltCadLineLeft2 As DxfLine
        Dim ltCadLineRight2 As DxfLine
        Dim ltCadLineEntity As DxfLine

        ' dblX, dblY and the radius variables also serve as scratch holders for line X and Y
        ' coordinates in the angle pass below, not only for radii.
        Dim dblRadius As Double
        Dim dblX As Double
        Dim dblY As Double
        Dim dblXRadius As Double
        Dim dblYRadius As Double
        Dim dblLeft2Y As Double
        Dim dblRight2Y As Double
        ' Heights of the left and right side lines' end points; they stay 0 when a side line is
        ' absent and are compared at the end to lift lightTop.
        Dim dblLargestLeft As Double
        Dim dblLargestRight As Double
        Dim dblLargestY As Double

        Dim ltDlo As clsDat_DLO = Nothing
        Dim pnt As Point2D
        Dim pnt2 As Point2D
        Dim ltDirectionalCornerValues As clsDat_GlassTG_DirectionalCornerValues

        dblRadius = 0.0#
        dblX = 0.0#
        dblY = 0.0#
        dblXRadius = 0.0#
        dblYRadius = 0.0#

        dblLargestY = 0.0#
        dblLargestLeft = 0.0#
        dblLargestRight = 0.0#

        ltDlo = Nothing

        ' g_DLOData is indexed directly by dloIndex; a Nothing entry ends the routine and leaves
        ' every ByRef output as the caller passed it.
        ltDlo = g_DLOData(dloIndex)

        If ltDlo Is Nothing Then Exit Sub

        ' Only arcTop, angle and elliptical are seeded from the opening; the other flags are never
        ' cleared here, only set True or False by particular cases, so they otherwise keep the
        ' caller's values.
        arcTop = ltDlo.ArcFlg
        angle = ltDlo.AngleFlg
        elliptical = ltDlo.EllipseFlg

        ' Each side line starts as a zero-length line at the origin, so a case that reads a side
        ' whose pointer is negative gets 0 coordinates instead of Nothing.
        pnt = New Point2D(0, 0)
        pnt2 = New Point2D(0, 0)
        ltCadLineTop = New DxfLine(pnt, pnt2)
        ltCadLineBottom = New DxfLine(pnt, pnt2)
        ltCadLineLeft = New DxfLine(pnt, pnt2)
        ltCadLineRight = New DxfLine(pnt, pnt2)
        ltCadLineLeft2 = New DxfLine(pnt, pnt2)
        ltCadLineRight2 = New DxfLine(pnt, pnt2)
        dblLeft2Y = 0.0#
        dblRight2Y = 0.0#

        ' A pointer of 0 or more names a line entity and a negative one means the side is absent;
        ' top takes End.Y, bottom Start.Y, left Start.X and right End.X as first guesses that the
        ' cases below may override.
        If ltDlo.ptr_Top >= 0 Then
            ltCadLineTop = GetLineEntity(ltDlo.ptr_Top)
            If ltCadLineTop IsNot Nothing Then lightTop = ltCadLineTop.End.Y
        End If

        If ltDlo.ptr_Bottom >= 0 Then
            ltCadLineBottom = GetLineEntity(ltDlo.ptr_Bottom)
            If ltCadLineBottom IsNot Nothing Then lightBottom = ltCadLineBottom.Start.Y
        End If

        If ltDlo.ptr_Left >= 0 Then
            ltCadLineLeft = GetLineEntity(ltDlo.ptr_Left)
            If ltCadLineLeft IsNot Nothing Then lightLeft = ltCadLineLeft.Start.X
        End If

        If ltDlo.ptr_Right >= 0 Then
            ltCadLineRight = GetLineEntity(ltDlo.ptr_Right)
            If ltCadLineRight IsNot Nothing Then lightRight = ltCadLineRight.End.X
        End If

        ' Left2 and Right2 heights go into locals rather than outputs because only the angle cases
        ' further down turn them into lightTop or lightBottom.
        If ltDlo.ptr_Left2 >= 0 Then
            ltCadLineLeft2 = GetLineEntity(ltDlo.ptr_Left2)
            If ltCadLineLeft2 IsNot Nothing Then dblLeft2Y = ltCadLineLeft2.End.Y
        End If

        If ltDlo.ptr_Right2 >= 0 Then
            ltCadLineRight2 = GetLineEntity(ltDlo.ptr_Right2)
            If ltCadLineRight2 IsNot Nothing Then dblRight2Y = ltCadLineRight2.Start.Y
        End If

        ' Picks, per window type, which geometry defines each edge; types not listed fall to Case
        ' Else, which asks the opening for its directional corners.
        Select Case g_WinType
            Case WindowTypes.T1x1_Circle
                ' The circle is read as an ellipse, so each extent is the centre plus or minus the
                ' matching radius; centre (10,20) with X radius 5 and Y radius 3 gives left 5,
                ' right 15, bottom 17, top 23.
                Dim ltCircle As DxfEllipse = GetEllipseEntity(ltDlo.ptr_Top)
                dblX = ltCircle.Center.X
                dblY = ltCircle.Center.Y

                dblXRadius = GetEllipseXRadius(ltCircle)
                dblYRadius = GetEllipseYRadius(ltCircle)
                lightTop = dblY + dblYRadius
                lightBottom = dblY - dblYRadius
                lightLeft = dblX - dblXRadius
                lightRight = dblX + dblXRadius
            Case WindowTypes.T2x1_Sun, WindowTypes.T2x2_Circle
                ' arcTop is cleared so the top-arch pass below is skipped and does not replace
                ' these values; both sides are flagged arched and the two arcs fill arc1 and arc2.
                arcTop = False
                arcLeft = True
                arcRight = True
                lightTop = ArcHighPoint(ltDlo.ptr_Top)
                arc1StartX = StartArcX(ltDlo.ptr_Top)
                arc1StartY = StartArcY(ltDlo.ptr_Top)
                arc1EndX = EndArcX(ltDlo.ptr_Top)
                arc1EndY = EndArcY(ltDlo.ptr_Top)
                arc2StartX = StartArcX(ltDlo.ptr_Top2)
                arc2StartY = StartArcY(ltDlo.ptr_Top2)
                arc2EndX = EndArcX(ltDlo.ptr_Top2)
                arc2EndY = EndArcY(ltDlo.ptr_Top2)

                ' With no left line, the left edge is the smaller X of the first arc's ends; an
                ' arc from X 0 to X 12 gives lightLeft 0.
                If ltDlo.ptr_Left < 0 Then
                    If arc1StartX < arc1EndX Then
                        lightLeft = arc1StartX
                    Else
                        lightLeft = arc1EndX
                    End If
                End If

                ' The right edge comes from the right line's start when one exists, otherwise from
                ' the larger X of the second arc's ends.
                If ltDlo.ptr_Right >= 0 Then
                    lightRight = ltCadLineRight.Start.X
                Else
                    If arc2StartX > arc2EndX Then
                        lightRight = arc2StartX
                    Else
                        lightRight = arc2EndX
                    End If
                End If
                If ltDlo.ptr_Bottom >= 0 Then lightBottom = ltCadLineBottom.End.Y

            Case WindowTypes.T1x1_Round
                Dim ltCircle As DxfCircle
                ltCircle = GetCircleEntity(ltDlo.ptr_Top)
                ' A true circle has one radius, so all four extents are the centre plus or minus
                ' it; centre (0,0) with radius 10 gives -10 to 10 on both axes.
                dblRadius = ltCircle.Radius
                dblX = ltCircle.Center.X
                dblY = ltCircle.Center.Y
                ltCircle = Nothing

                lightLeft = dblX - dblRadius
                lightRight = dblX + dblRadius
                lightTop = dblY + dblRadius
                lightBottom = dblY - dblRadius

            Case WindowTypes.T2x0_Angle_X
                ' Both sides are angled; top and bottom come from the Left2 end and the Right2
                ' start heights read above.
                angleBoth = True
                angleLeft = True
                angleRight = True

                lightRight = ltCadLineRight.Start.X
                lightTop = dblLeft2Y
                lightBottom = dblRight2Y

            Case WindowTypes.T3x0_Angle_X_X, WindowTypes.T4x0_Angle_X_X_X
                angleBoth = True
                angleLeft = True
                angleRight = True

                lightRight = ltCadLineRight.Start.X
                lightTop = dblLeft2Y

            Case WindowTypes.T2x0_Angle_2Top_X
                angleBoth = True
                angleLeft = True
                angleRight = True

                lightLeft = ltCadLineBottom.Start.X
                lightRight = ltCadLineBottom.End.X
                lightTop = dblLeft2Y

            Case WindowTypes.T3x0_Angle_O_X, WindowTypes.T3x0_Angle_X_O
                ' The two types share code and differ only in which side is flagged: O_X angles
                ' the left, X_O the right.
                If g_WinType = WindowTypes.T3x0_Angle_O_X Then
                    angleBoth = False
                    angleLeft = True
                    angleRight = False
                ElseIf g_WinType = WindowTypes.T3x0_Angle_X_O Then
                    angleBoth = False
                    angleLeft = False
                    angleRight = True
                End If
                lightRight = ltCadLineRight.Start.X

            Case WindowTypes.T2x0_Angle_Cap
                angleBoth = True
                angleLeft = True
                angleRight = True

                lightRight = ltCadLineRight.Start.X

            Case WindowTypes.T3x0_Angle_Cen_O, WindowTypes.T3x0_Angle_Cen_X
                angleBoth = True
                angleLeft = True
                angleRight = True

                lightRight = ltCadLineRight.Start.X
                ' The Cen variants mirror each other: one takes the top from the right line and
                ' the bottom from the left line, the other does the reverse.
                If g_WinType = WindowTypes.T3x0_Angle_Cen_O Then
                    lightTop = ltCadLineRight.End.Y
                    lightBottom = ltCadLineLeft.Start.Y
                ElseIf g_WinType = WindowTypes.T3x0_Angle_Cen_X Then
                    lightTop = ltCadLineLeft.End.Y
                    lightBottom = ltCadLineRight.Start.Y
                End If

            Case WindowTypes.T3x0_Angle_X_Cen, WindowTypes.T3x0_Angle_O_Cen
                angleBoth = True
                angleLeft = True
                angleRight = True

                ' Left and right come from the ends of the top line instead of the side lines.
                lightLeft = ltCadLineTop.Start.X
                lightRight = ltCadLineTop.End.X
                If g_WinType = WindowTypes.T3x0_Angle_X_Cen Then
                    lightTop = ltCadLineRight.End.Y
                    lightBottom = ltCadLineLeft.Start.Y
                ElseIf g_WinType = WindowTypes.T3x0_Angle_O_Cen Then
                    lightTop = ltCadLineLeft.End.Y
                    lightBottom = ltCadLineRight.Start.Y
                End If

            Case WindowTypes.T4x0_Angle_O_Cen_X, WindowTypes.T4x0_Angle_X_Cen_O
                angleBoth = True
                angleLeft = True
                angleRight = True

                lightLeft = ltCadLineBottom.Start.X
                lightRight = ltCadLineBottom.End.X
                lightTop = ltCadLineTop.Start.Y

            Case WindowTypes.T2x0_Angle_Sq
                angleBoth = True
                angleLeft = True
                angleRight = True

                ' Only the top is replaced, with the left line's end height; the other edges keep
                ' the first guesses from the side lines.
                lightTop = ltCadLineLeft.End.Y

            Case WindowTypes.T2x0_Angle_Cir
                angleBoth = True
                angleLeft = True
                angleRight = True

            Case WindowTypes.T3x0_Angle_Sa
                angleBoth = True
                angleLeft = True
                angleRight = True

                ' The left and right edges come from the start X of the second left and right
                ' lines.
                lightLeft = ltCadLineLeft2.Start.X
                lightRight = ltCadLineRight2.Start.X
                lightTop = ltCadLineTop.Start.Y

            Case WindowTypes.T3x0_Angle_Cat
                lightTop = ArcHighPoint(ltDlo.ptr_Top)
                lightBottom = ltCadLineLeft.Start.Y

            Case WindowTypes.T4x0_Angle_Cat_X
                ' ltDlo.ptr_Top - CAT
                lightTop = ArcHighPoint(ltDlo.ptr_Top)
                ' dloIndex picks the opening within the unit; 0 keeps its bottom guess, 1 takes
                ' the left line's start height, 2 the right line's.
                Select Case dloIndex
                    Case 0 'do nothing since top covers 'glass' 
                    Case 1 'lightLeft 
                        lightBottom = ltCadLineLeft.Start.Y
                    Case 2 'lightRight 
                        lightBottom = ltCadLineRight.Start.Y
                End Select

            Case WindowTypes.T5x0_Angle_Cat_2X
                ' ltDlo.ptr_Top - CAT
                lightTop = ArcHighPoint(ltDlo.ptr_Top)
                Select Case dloIndex
                    Case 0 'do nothing since top covers 'glass' 
                    Case 1 'lightLeft 
                        lightBottom = ltCadLineLeft.Start.Y
                    Case 2, 3 'lightRight 
                        lightBottom = ltCadLineRight.Start.Y
                End Select

            Case WindowTypes.T6x0_Angle_Cat_3X
                ' ltDlo.ptr_Top - CAT
                lightTop = ArcHighPoint(ltDlo.ptr_Top)
                Select Case dloIndex
                    Case 0 'do nothing since top covers 'glass' 
                    Case 1 'lightLeft 
                        lightBottom = ltCadLineLeft.Start.Y
                    Case 2 'RW 
                        ' Index 2 takes its bottom from the left line's end rather than its start.
                        lightBottom = ltCadLineLeft.End.Y
                    Case 3, 4 'lightRight 
                        lightBottom = ltCadLineRight.Start.Y
                End Select

            Case WindowTypes.T2x0_Angle_X_Sq
                ' Top and bottom both come from the right line, its end and start heights.
                lightTop = ltCadLineRight.End.Y

                lightBottom = ltCadLineRight.Start.Y

            Case WindowTypes.T2x0_Angle_2Top_ArchVert
                ' The left edge is replaced only when a top line exists, and it is taken from the
                ' right line's start X.
                If ltDlo.ptr_Top >= 0 Then lightLeft = ltCadLineRight.Start.X

            Case WindowTypes.T3x0_Angle_Fam_ArchVert
                ' ltDlo.ptr_Left - OP.
                ' ltDlo.ptr_Right - SC.
                lightTop = ArcHighPoint(ltDlo.ptr_Top)
                lightBottom = ltCadLineLeft.End.Y

            Case WindowTypes.T3x0_Angle_X_ArchVert
                angleRight = True
                angleLeft = True
                angleBoth = False
                ltCadLineEntity = ltCadLineLeft
                lightTop = ltCadLineEntity.End.Y
                lightBottom = ltCadLineEntity.Start.Y
                ltCadLineEntity = Nothing

                lightRight = (ltCadLineRight.Start.X)

            Case WindowTypes.T2x0_Angle_ArchVert_X
                angleRight = True
                angleLeft = False
                angleBoth = False
                lightTop = ltCadLineLeft.End.Y
                lightBottom = ltCadLineLeft.Start.Y

            Case WindowTypes.T3x0_Angle_ArchVert_Sq
                angleRight = True
                angleLeft = False
                angleBoth = False
                lightTop = ltCadLineLeft.End.Y
                lightRight = ltCadLineRight.Start.X
                lightBottom = ltCadLineLeft.Start.Y

            Case WindowTypes.T2x0_Angle_Parallelogram
                ltCadLineEntity = ltCadLineTop

                ' Min and Max make the result independent of the top line's direction; a top line
                ' drawn from X 30 to X 10 still gives left 10 and right 30.
                lightLeft = (Math.Min(ltCadLineEntity.Start.X, ltCadLineEntity.End.X))
                lightRight = (Math.Max(ltCadLineEntity.Start.X, ltCadLineEntity.End.X))
                lightTop = (ltCadLineEntity.Start.Y)

                ltCadLineEntity = Nothing
                lightBottom = Math.Min(ltCadLineRight.Start.Y, ltCadLineRight.End.Y)

            Case WindowTypes.T2x0_Angle_Reg_Pol_VertUp, _
                    WindowTypes.T2x0_Angle_Reg_Pol_VertDwn

                ltCadLineEntity = ltCadLineLeft
                ' Top and bottom span the left line's Y range, while left and right come from the
                ' right line's start and end X.
                lightTop = (Math.Max(ltCadLineEntity.Start.Y, ltCadLineEntity.End.Y))
                lightRight = ltCadLineRight.End.X
                lightLeft = ltCadLineRight.Start.X
                lightBottom = (Math.Min(ltCadLineEntity.Start.Y, ltCadLineEntity.End.Y))
                ltCadLineEntity = Nothing

            Case WindowTypes.T2x0_Angle_Trapezoid
                angleBoth = True
                angleLeft = True
                angleRight = True

                lightLeft = ltCadLineTop.Start.X
                lightRight = ltCadLineTop.End.X
                lightBottom = ltCadLineLeft.Start.Y

            Case Else
                ltDirectionalCornerValues = New clsDat_GlassTG_DirectionalCornerValues()
                ' The top-left line supplied by DetermineDirectionalCorners gives left as its
                ' smaller X and top and bottom as its Y range; right is the larger X of the right
                ' line.
                ltDirectionalCornerValues = ltDlo.DetermineDirectionalCorners()

                Dim tmpCadLine As DxfLine = ltDirectionalCornerValues.TopLeftCadLine
                lightLeft = Math.Min(tmpCadLine.Start.X, tmpCadLine.End.X)
                lightTop = Math.Max(tmpCadLine.Start.Y, tmpCadLine.End.Y)
                lightBottom = Math.Min(tmpCadLine.Start.Y, tmpCadLine.End.Y)
                tmpCadLine = Nothing

                lightRight = Math.Max(ltCadLineRight.Start.X, ltCadLineRight.End.X)

        End Select

        Dim ltParentAndVirtual As ParentAndVirtualDLOs = Nothing

        Select Case g_WinType
            'Top only arched windows have a parent/virtual top set for the left, 
            'center (if there is one) and right DLO's of the unit. They need to
            'compare their data to that of their parent/virtual parent.
            Case WindowTypes.T3x1_Twin_Out_Half_Round, _
                 WindowTypes.T3x1_Twin_In_Half_Round, _
                 WindowTypes.T3x1_Twin_Out_Half_Sun, _
                 WindowTypes.T3x1_Twin_In_Half_Sun, _
                 WindowTypes.T3x1_Twin_Out_Half_Elliptical, _
                 WindowTypes.T3x1_Twin_In_Half_Elliptical, _
                 WindowTypes.T3x1_Half_Sq_Out_Half_Ar, _
                 WindowTypes.T3x1_Half_Sq_Ar_Out_Half_Sq, _
                 WindowTypes.T3x1_Half_Ar_In_Half_Sq, _
                 WindowTypes.T3x1_Half_Sq_In_Half_Ar

                ' Entries are looked up by dloIndex; an opening marked as the top one is forced to
                ' arcTop so the arch pass below runs for it.
                ltParentAndVirtual = m_parentAndVirtualDLOs(dloIndex)

                If ltParentAndVirtual IsNot Nothing Then
                    If ltParentAndVirtual.IsTopDLO Then
                        arcTop = True 'everything is considered arched if it's a complimenting window
                    End If
                End If
        End Select

        'If Unit is a Top ARCH
        If arcTop Then
            ' The arch pass replaces any earlier top with the high point of the top arc and
            ' records that arc's end points in arc1.
            lightTop = ArcHighPoint(ltDlo.ptr_Top)
            arc1StartX = StartArcX(ltDlo.ptr_Top)
            arc1StartY = StartArcY(ltDlo.ptr_Top)
            arc1EndX = EndArcX(ltDlo.ptr_Top)
            arc1EndY = EndArcY(ltDlo.ptr_Top)

            ' The listed types have a fixed arched side; for the rest the ends are compared: start
            ' Y 50 and end Y 50.005 pass CompareEQ with 0.01 and give arcBoth, start 40 and end 60
            ' give arcLeft, start 60 and end 40 give arcRight.
            Select Case g_WinType
                Case WindowTypes.T2x2_L_Circle, WindowTypes.T2x2_Oval_L_Circle
                    arcBoth = True
                Case WindowTypes.T1x1_Half_Round, WindowTypes.T2x1_Half_Round, _
                     WindowTypes.T1x1_Half_Ellipse, WindowTypes.T2x1_Half_Ellipse
                    arcLeft = True
                Case WindowTypes.T1x1_Half_Round_Rev, WindowTypes.T2x1_Half_Round_Rev, _
                     WindowTypes.T1x1_Half_Ellipse_Rev, WindowTypes.T2x1_Half_Ellipse_Rev
                    arcRight = True
                Case Else
                    If CompareEQ(arc1StartY, arc1EndY, 0.01) = True Then  'If arc is on top
                        arcBoth = True
                    ElseIf arc1StartY < arc1EndY Then
                        arcLeft = True
                    ElseIf arc1StartY > arc1EndY Then
                        arcRight = True
                    End If  'both var
            End Select

            'If Unit is an ANGLE UNIT
        ElseIf angle Then 'angle
            ' A left line whose start and end X match under CompareDbl is vertical, so the right
            ' side is flagged angled and left and top come from that line.
            Dim cadLine As DxfLine = ltCadLineLeft
            dblX = cadLine.Start.X
            dblXRadius = cadLine.End.X

            'handles the case where the top and left sides are perfectly vertical
            If CompareDbl(dblX, dblXRadius) = True Then
                angleRight = True
                lightLeft = dblX
                lightTop = cadLine.End.Y
            End If

            ' The right line is fetched again through ptr_Right and tested the same way; a
            ' vertical right line flags the left side angled.
            cadLine = GetLineEntity(ltDlo.ptr_Right)
            dblX = cadLine.Start.X
            dblXRadius = cadLine.End.X
            cadLine = Nothing

            'handles the case where the top and right sides are perfectly vertical
            If CompareDbl(dblX, dblXRadius) = True Then
                angleLeft = True
                lightRight = ltCadLineRight.Start.X
                lightTop = ltCadLineRight.End.Y
            End If

            ' When both sides are flagged, vertical right and left lines clear angleBoth and
            ' lightTop becomes the higher of the two end heights; right End.Y 80 and left End.Y 72
            ' give 80.
            If angleLeft Then
                If angleRight Then
                    angleBoth = True

                    ' determine if bot and tops of angles are straight
                    dblX = ltCadLineRight.Start.X
                    dblXRadius = ltCadLineRight.End.X

                    'handles the case where the top and left sides are perfectly vertical
                    If CompareDbl(dblX, dblXRadius) = True Then
                        dblX = ltCadLineLeft.Start.X
                        dblXRadius = ltCadLineLeft.End.X

                        'handles the case where the top and right sides are perfectly horizontal
                        If CompareDbl(dblX, dblXRadius) = True Then
                            angleBoth = False

                            'take the left and right line tops to calculate where the the lighttop would be
                            dblY = ltCadLineRight.End.Y  'the end point represents the top
                            dblYRadius = ltCadLineLeft.End.Y 'the end point represents the top

                            If dblY > dblYRadius Then
                                lightTop = dblY
                            Else
                                lightTop = dblYRadius
                            End If
                        End If
                    End If
                End If
            End If

            ' Every angle unit reaching this pass takes its bottom from the bottom line's end
            ' height.
            lightBottom = ltCadLineBottom.End.Y 'the end point represents the bottom

            'If Unit is an ELIPTICAL UNIT
        ElseIf elliptical Then   'elliptical
            ' Mirrors the arch pass with ellipse helpers; here the end heights are compared with
            ' CompareDbl and no explicit tolerance.
            lightTop = EllipseHighPoint(ltDlo.ptr_Top)
            arc1StartX = StartEllipseX(ltDlo.ptr_Top)
            arc1StartY = StartEllipseY(ltDlo.ptr_Top)
            arc1EndX = EndEllipseX(ltDlo.ptr_Top)
            arc1EndY = EndEllipseY(ltDlo.ptr_Top)

            Select Case g_WinType
                Case WindowTypes.T2x1_Rect_L_Ellipse, WindowTypes.T2x2_Rect_L_Elliptical
                    arcBoth = True
                Case WindowTypes.T2x2_Rect_L_Round_Angle, WindowTypes.T2x2_Rect_L_Elliptical_Rev
                    arcLeft = True
                Case WindowTypes.T1x1_Half_Elliptical_Rev, WindowTypes.T2x1_Half_Elliptical_Rev
                    arcRight = True
                Case Else
                    If CompareDbl(arc1StartY, arc1EndY) = True Then  'If arch is on top
                        arcBoth = True
                    ElseIf arc1StartY < arc1EndY Then
                        arcLeft = True
                    ElseIf arc1StartY > arc1EndY Then
                        arcRight = True
                    End If  'both var
            End Select
        End If

        ' Arched openings in three-opening units, apart from the two excluded types, take the top
        ' from opening 2's top arc; a single T1x0_Sq_Ar_Vert opening uses opening 0, so every such
        ' arched opening gets the same top.
        If ltDlo.ArcFlg = True Then
            If g_DLOCount = 3 AndAlso g_WinType <> WindowTypes.T3x0_Sq_Sq_Ar_Vert AndAlso g_WinType <> WindowTypes.T3x0_Vert_Sq_Sq_Ar Then
                lightTop = ArcHighPoint(g_DLOData(2).ptr_Top)
            End If

            If g_DLOCount = 1 AndAlso g_WinType = WindowTypes.T1x0_Sq_Ar_Vert Then
                lightTop = ArcHighPoint(g_DLOData(0).ptr_Top)
            End If
        End If

        ' Used when the left and right heights tie, including when both side lines are absent, so
        ' lightTop is raised only if it lies below -99999.
        Const MIN_L_T_R_T2_Y_VALUE = -99999.0#

        ' A left line only records its end height and leaves lightLeft as set above; without one,
        ' the left edge is the smaller arc1 X, taken from an arc or ellipse branch or else from
        ' what the caller passed.
        If ltDlo.ptr_Left >= 0 Then
            dblLargestLeft = ltCadLineLeft.End.Y
        Else
            If arc1StartX < (arc1EndX) Then
                lightLeft = arc1StartX
            Else
                lightLeft = (arc1EndX)
            End If
        End If

        ' A right line sets both the right edge and the right height; without one, the larger arc1
        ' X becomes the right edge.
        If ltDlo.ptr_Right >= 0 Then
            lightRight = ltCadLineRight.Start.X
            dblLargestRight = (ltCadLineRight.End.Y)
        Else
            If arc1StartX < (arc1EndX) Then
                lightRight = (arc1EndX)
            Else
                lightRight = arc1StartX
            End If
        End If

        ' The taller side wins: left 70 and right 85 give 85, so a lightTop of 80 is raised to 85
        ' on the next line.
        If dblLargestRight < dblLargestLeft Then
            dblLargestY = dblLargestLeft
        ElseIf dblLargestRight > dblLargestLeft Then
            dblLargestY = dblLargestRight
        Else
            dblLargestY = MIN_L_T_R_T2_Y_VALUE
        End If

        If lightTop < dblLargestY Then lightTop = dblLargestY
        ltDlo = Nothing

        Exit Sub

errHandler:
        ' If ErrMustStop returns True, Resume runs the failing statement again; otherwise ErrorIn
        ' receives this routine's signature and the current value of every argument.
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.GetDloExtents(dloIndex,arcBoth,arcTop,arcBottom,arcLeft,arcRight,angle,angleBoth,angleLeft,angleRight,elliptical,lightTop,lightBottom,lightLeft,lightRight,arc1StartX,arc1StartY,arc1EndX,arc1EndY,arc2StartX,arc2StartY,arc2EndX,arc2EndY)", New Object() {dloIndex, arcBoth, arcTop, arcBottom, arcLeft, arcRight, angle, angleBoth, angleLeft, angleRight, elliptical, lightTop, lightBottom, lightLeft, lightRight, arc1StartX, arc1StartY, arc1EndX, arc1EndY, arc2StartX, arc2StartY, arc2EndX, arc2EndY}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
#End Region

End Class
