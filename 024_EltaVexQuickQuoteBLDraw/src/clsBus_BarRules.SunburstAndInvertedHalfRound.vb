' Computes the bar layouts for two arched grid styles and passes each bar to
' g_cTGData.CreateBarsHVA as four corner points, two at each end, found where the bar's edges
' cross the frame arcs and lines. Draw_SunburstEX parses a pipe-delimited response and reads its
' frame from DLO 0. It lays rows of paired arcs at an even vertical pitch, then evenly spaced bars
' that run from the frame top arc down to either the last arc row or the light bottom.
' DrawInvertedHalfRoundBars runs DoLiteBreaks first, then works through each DLO. It sorts the top
' arc by its angles into orientation 1, 2 or 12, sets the shared m_dLight bounds, and places bars
' across X and then down Y, moving an end onto a frame line when the arc crossing falls outside
' the light. Both subs share g_dCurrentBarSize and the g_DLOData frame pointers, and neither
' returns a value.
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Partial Friend Class clsBus_BarRules


    ''' <summary>
    ''' Field 1 of the response picks how bar ends are placed ("ARCTOP" or "DLOBOTTOM"), field 2 is
    ''' the number of arc rows and field 3 the number of bars across. m_dLightLeft, m_dLightRight
    ''' and m_dLightBottom are read but not set here, so they must already hold the light bounds.
    ''' </summary>
    Private Sub Draw_SunburstEX(ByVal type As ExtendedGridTypes, ByVal sunburstExResponseString As String)

        ' Any runtime error, such as a short response string or a failed CInt, jumps to Err_
        ' below.
        On Error GoTo Err_

        Dim VarArr() As String = {}
        Dim i As Int32
        Dim CenterX As Double
        Dim Radius As Double
        Dim BarTopY As Double
        Dim BarBottomY As Double
        Dim LitesWide As Int32
        Dim LitesHigh As Int32
        Dim LiteWidth As Double
        Dim LiteHeight As Double
        Dim BarSize As Double
        Dim LitePitchX As Double
        Dim LitePitchY As Double
        Dim TotalLiteSize As Double
        Dim CurrX As Double
        Dim CurrY As Double
        Dim StartAngle As Double
        Dim EndAngle As Double
        Dim ArcBarCenterY As Double
        Dim FrameTop As Double
        Dim FrameBottom As Double
        Dim FrameLeft As Double
        Dim FrameRight As Double
        Dim FirstArcLite As Int32
        Dim LastArcLite As Int32
        Dim ArcFrameOuter As Int32
        Dim ArcFrameInner As Int32
        Dim LeftFrameTopCurve As Int32
        Dim LeftFrameOuter As Int32
        Dim LeftFrameInner As Int32
        Dim LeftFrameBottomCurve As Int32
        Dim RightFrameTopCurve As Int32
        Dim RightFrameOuter As Int32
        Dim RightFrameInner As Int32
        Dim RightFrameBottomCurve As Int32
        Dim BottomFrameOuter As Int32
        Dim BottomFrameInner As Int32
        Dim LiteArcETC As Int32
        Dim ArcBarBottomY As Double
        Dim LiteArcBoundaryY As Double
        Dim LiteArcStartAngle As Double
        Dim LiteArcEndAngle As Double
        Dim ArcBarID As Int32
        Dim ArcLiteID As Int32
        Dim FlatLiteInnerID As Int32
        Dim FlatLiteOuterID As Int32
        Dim FlatLiteID As Int32
        Dim FlatBarID As Int32
        Dim FlatBarTopEndX As Double
        Dim FlatBarTopEndY As Double
        Dim FlatBarBottomEndX As Double
        Dim FlatBarBottomEndY As Double
        Dim FlatBarTopStartX As Double
        Dim FlatBarTopStartY As Double
        Dim FlatBarBottomStartX As Double
        Dim FlatBarBottomStartY As Double
        Dim ArcIntersectionTopEndX As Double
        Dim ArcIntersectionTopEndY As Double
        Dim ArcIntersectionBottomEndX As Double
        Dim ArcIntersectionBottomEndY As Double
        Dim ArcIntersectionTopStartX As Double
        Dim ArcIntersectionTopStartY As Double
        Dim ArcIntersectionBottomStartX As Double
        Dim ArcIntersectionBottomStartY As Double
        Dim FirstArcBarID As Int32
        Dim LastArcBarID As Int32
        Dim FirstArcLiteID As Int32
        Dim LastArcLiteID As Int32
        Dim LineEnt As WW.Cad.Model.Entities.DxfLine
        Dim ArcEnt As WW.Cad.Model.Entities.DxfArc
        Dim HalfBar As Double
        Dim dLiteWidth As Double
        Dim pt As WW.Math.Point3D
        Dim dNextBarEndX As Double
        Dim lPrevBarID As Int32
        Dim bFoundBar As Boolean
        Dim ArcEntIDToDo As Int32
        Dim dBarTop As Double
        Dim dBarBottom As Double
        Dim dLiteBottom As Double

        ' At least four fields are needed because index 3 is read. A shorter string raises an
        ' index error at the LitesWide assignment and goes to Err_.
        VarArr = sunburstExResponseString.Split("|"c)

        FlatBarTopEndX = 0.0#
        FlatBarTopEndY = 0.0#
        FlatBarBottomEndX = 0.0#
        FlatBarBottomEndY = 0.0#
        LiteArcEndAngle = 0.0#
        LiteHeight = 0
        Radius = 0.0#
        LitesHigh = 0
        ArcEnt = Nothing
        StartAngle = 0.0#
        EndAngle = 0.0#
        CurrY = 0.0#
        dNextBarEndX = 0
        BarBottomY = 0.0#
        FrameLeft = 0.0#
        BarTopY = 0.0#
        FrameRight = 0.0#
        FrameBottom = 0.0#
        CenterX = 0.0#
        ArcFrameOuter = 0
        ArcFrameInner = 0
        LeftFrameTopCurve = 0
        LeftFrameBottomCurve = 0
        RightFrameTopCurve = 0
        RightFrameBottomCurve = 0
        BottomFrameOuter = 0
        BottomFrameInner = 0
        ArcLiteID = 0
        FlatLiteID = 0
        FlatBarID = 0
        LitePitchY = 0.0#
        bFoundBar = False

        ' Unlike the row count further down, this field is converted without an IsNumeric check,
        ' so a non-numeric value raises a conversion error and goes to Err_.
        LitesWide = CInt(VarArr(3))
        ' Only the first DLO is used. Its frame pointers define every arc and line below.
        SetCurrDLO(0)
        ' The locals do not follow the field names: ptr_Right feeds ArcFrameOuter, ptr_Left feeds
        ' LeftFrameTopCurve and ptr_Top feeds RightFrameTopCurve. Later steps read the locals, so
        ' keep this mapping when editing.
        With g_DLOData(0)
            ArcFrameOuter = .ptr_Right
            ArcFrameInner = .ptr_Right2
            LeftFrameTopCurve = .ptr_Left
            LeftFrameBottomCurve = .ptr_Left2
            RightFrameTopCurve = .ptr_Top
            RightFrameBottomCurve = .ptr_Top2
            BottomFrameOuter = .ptr_Bottom
            BottomFrameInner = .ptr_Bottom2
        End With
        ' The Y of the end of the ArcFrameOuter line is the top reference. Row arcs step down from
        ' it, and in the SunburstEx case the fitted arc is scaled from it.
        pt = GetLineEntity(ArcFrameOuter).End
        CurrY = pt.Y
        If type = ExtendedGridTypes.SunburstEx Then
            ' Both chord ends sit at 0.44 of CurrY and the middle point at 0.61 of CurrY. For
            ' example, CurrY = 100 gives an arc through (FrameRight, 44), (CenterX, 61) and
            ' (FrameLeft, 44). Only its radius and angles are used later.
            BarBottomY = CurrY * 0.44
            pt = GetLineEntity(LeftFrameTopCurve).Start
            FrameLeft = pt.X
            BarTopY = CurrY * 0.44
            pt = GetLineEntity(ArcFrameOuter).Start
            FrameRight = pt.X
            FrameBottom = BarBottomY + CurrY * 0.17
            CenterX = (FrameLeft + FrameRight) * 0.5
            ArcEnt = ArcFrom3Points(FrameRight, BarTopY, CenterX, FrameBottom, FrameLeft, BarBottomY)
        ElseIf type = ExtendedGridTypes.Renaissance Then
            ArcEnt = GetArcEntity(RightFrameTopCurve)
        End If

        If ArcEnt IsNot Nothing Then
            With ArcEnt
                Radius = .Radius
                StartAngle = .StartAngle
                EndAngle = .EndAngle
            End With

            ' If the field is not numeric, LitesHigh stays 0 and the row loop below does not run.
            If IsNumeric(VarArr(2)) Then
                LitesHigh = CInt(VarArr(2))
            End If

            ' Dividing by LitesHigh + 1 keeps every row strictly between CurrY and m_dLightBottom.
            ' For example, CurrY = 100, light bottom = 20 and 3 rows give a pitch of 20, with rows
            ' at 80, 60 and 40.
            LitePitchY = (CurrY - m_dLightBottom) / (LitesHigh + 1)
            For i = 1 To LitesHigh
                ArcBarBottomY = CurrY - (LitePitchY * i)
                ' Each row is a pair of arcs of the same radius spanning the light, the second
                ' lowered by one bar size, and the pair is saved as partners. After the loop,
                ' FlatLiteID still holds the last (lowest) row's lower arc, which the ARCTOP
                ' branch below intersects.
                ArcLiteID = g_cTGData.CreateArc(m_dLightLeft, ArcBarBottomY, m_dLightRight, ArcBarBottomY, Radius, False, True, False)
                FlatLiteID = g_cTGData.CreateArc(m_dLightLeft, ArcBarBottomY - g_dCurrentBarSize, m_dLightRight, ArcBarBottomY - g_dCurrentBarSize, Radius, False, True, False)
                g_cTGData.SaveBarPartnership(ArcLiteID, FlatLiteID)
            Next
        End If

        ' This uses the same +1 spacing across the width. For example, light left = 0, right = 60
        ' and 2 bars give a pitch of 20, with bar centres at 40 and 20, counted from the right.
        LitePitchX = (m_dLightRight - m_dLightLeft) / (LitesWide + 1)
        For i = 1 To LitesWide
            ' Despite its name, this value is the X of the bar's centreline. It is used as a
            ' vertical line from Y -99999 to 99999, so the line crosses the whole frame.
            ArcBarCenterY = m_dLightRight - (LitePitchX * i)
            ' The outputs are reset for every bar so no bar starts from the previous bar's points.
            FlatBarTopStartX = 0.0#
            FlatBarTopStartY = 0.0#
            FlatBarBottomStartX = 0.0#
            FlatBarBottomStartY = 0.0#
            ArcIntersectionTopStartX = 0.0#
            ArcIntersectionTopStartY = 0.0#
            ArcIntersectionBottomStartX = 0.0#
            ArcIntersectionBottomStartY = 0.0#
            LiteArcStartAngle = 0.0#
            LiteArcEndAngle = 0.0#
            pt = GetArcEntity(RightFrameTopCurve).Center
            ' The two bar edges, at the centre plus and minus half the bar size, are cut against
            ' the frame top arc. This gives the FlatBar start points at the top end, and the
            ' angles go to the LiteArc variables.
            GetIntersectionOfArcAndLineEx(pt.X, GetArcEntity(RightFrameTopCurve).Center.Y, GetArcEntity(RightFrameTopCurve).Radius, ArcBarCenterY + (g_dCurrentBarSize * 0.5), -99999.0#, ArcBarCenterY + (g_dCurrentBarSize * 0.5), 99999.0#, LiteArcStartAngle, LiteArcEndAngle, FlatBarTopStartX, FlatBarTopStartY)
            GetIntersectionOfArcAndLineEx(GetArcEntity(RightFrameTopCurve).Center.X, GetArcEntity(RightFrameTopCurve).Center.Y, GetArcEntity(RightFrameTopCurve).Radius, ArcBarCenterY - (g_dCurrentBarSize * 0.5), -99999.0#, ArcBarCenterY - (g_dCurrentBarSize * 0.5), 99999.0#, LiteArcStartAngle, LiteArcEndAngle, FlatBarBottomStartX, FlatBarBottomStartY)

            ' The response picks the other end of the bar. ARCTOP cuts the same edge lines against
            ' the last row arc, using the shared Radius. DLOBOTTOM drops straight down to
            ' m_dLightBottom at the edge X values. Any other text leaves those end points at zero.
            If VarArr(1) = "ARCTOP" Then
                pt = GetArcEntity(FlatLiteID).Center
                GetIntersectionOfArcAndLineEx(pt.X, GetArcEntity(FlatLiteID).Center.Y, Radius, ArcBarCenterY + (g_dCurrentBarSize * 0.5), -99999.0#, ArcBarCenterY + (g_dCurrentBarSize * 0.5), 99999.0#, LiteArcStartAngle, LiteArcEndAngle, ArcIntersectionTopStartX, ArcIntersectionTopStartY)
                GetIntersectionOfArcAndLineEx(GetArcEntity(FlatLiteID).Center.X, GetArcEntity(FlatLiteID).Center.Y, Radius, ArcBarCenterY - (g_dCurrentBarSize * 0.5), -99999.0#, ArcBarCenterY - (g_dCurrentBarSize * 0.5), 99999.0#, LiteArcStartAngle, LiteArcEndAngle, ArcIntersectionBottomStartX, ArcIntersectionBottomStartY)
            ElseIf VarArr(1) = "DLOBOTTOM" Then
                ArcIntersectionTopStartY = m_dLightBottom
                ArcIntersectionTopStartX = FlatBarTopStartX
                ArcIntersectionBottomStartY = m_dLightBottom
                ArcIntersectionBottomStartX = FlatBarBottomStartX
            End If

            ' The first pair is the lower end and the second pair is the end on the frame arc, and
            ' both are created as an Arcbar_ArcLite bar.
            g_cTGData.CreateBarsHVA(ArcIntersectionTopStartX, ArcIntersectionTopStartY, ArcIntersectionBottomStartX, ArcIntersectionBottomStartY, _
                                  FlatBarTopStartX, FlatBarTopStartY, FlatBarBottomStartX, FlatBarBottomStartY, _
                                  BarWorkTypes.Arcbar_ArcLite)
        Next '' LitesWide 

        Exit Sub
Err_:
        ' When ErrMustStop returns True, Resume runs the failing statement again. Otherwise the
        ' error is reported through ErrorIn and the sub ends.
        If HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.ErrorIn("clsBus_BarRules.Draw_SunburstEXArcs", Nothing, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The result lands only in g_cTGData through CreateBarsHVA. The m_dLightTop, Bottom, Left and
    ''' Right bounds are overwritten for each DLO and keep the last DLO's values afterwards.
    ''' </summary>
    Private Sub DrawInvertedHalfRoundBars()

        On Error GoTo Err_

        Dim i As Int32
        Dim j As Int32
        Dim dHalfBarSize As Double
        Dim dLitePitch As Double
        Dim lBreakNum As Int32
        Dim lHalfRoundOrientation As Int32
        Dim lLitesWide As Int32
        Dim lLitesHigh As Int32
        Dim dLiteBarEnd As Double
        Dim dArcSX As Double
        Dim dArcSY As Double
        Dim dArcEX As Double
        Dim dArcEY As Double
        Dim dLiteArcSX As Double
        Dim dLiteArcSY As Double
        Dim dLiteArcEX As Double
        Dim dLiteArcEY As Double
        Dim dLiteBarSY As Double
        Dim dLiteBarSX As Double
        Dim dLiteBarEY As Double
        Dim dLiteBarEX As Double
        Dim dBarArcSY As Double
        Dim dBarArcSX As Double
        Dim dBarArcEY As Double
        Dim dBarArcEX As Double
        Dim dBarLiteSX As Double
        Dim dBarLiteSY As Double
        Dim dBarLiteEX As Double
        Dim dBarLiteEY As Double
        Dim dArcBarSX As Double
        Dim dArcBarSY As Double
        Dim dArcBarEX As Double
        Dim dArcBarEY As Double
        Dim lFrameRightID As Int32
        Dim lFrameRight2ID As Int32
        Dim lFrameLeftID As Int32
        Dim lFrameLeft2ID As Int32
        Dim lFrameTopID As Int32
        Dim lFrameTop2ID As Int32
        Dim lFrameBottomID As Int32
        Dim lFrameBottom2ID As Int32
        Dim lLiteArcETC As Int32
        Dim lBarArcID As Int32
        Dim lBarHoriID As Int32
        Dim lFlatLiteID As Int32
        Dim lArcLiteID As Int32
        Dim lHoriBarID As Int32
        Dim lArcBarID As Int32

        lFrameRightID = 0
        lFrameRight2ID = 0
        lFrameLeftID = 0
        lFrameLeft2ID = 0
        lFrameTopID = 0
        lFrameTop2ID = 0
        lFrameBottomID = 0
        lFrameBottom2ID = 0
        dLitePitch = 0.0#
        lLitesWide = 0
        lLitesHigh = 0
        lBreakNum = 0

        '' These are now Center Values
        dArcSX = 0.0#
        dArcSY = 0.0#
        dArcEX = 0.0#
        dArcEY = 0.0#
        dLiteArcSX = 0.0#
        dLiteArcSY = 0.0#
        dLiteArcEX = 0.0#
        dLiteArcEY = 0.0#
        dBarArcSX = 0.0#
        dBarArcSY = 0.0#
        dBarArcEX = 0.0#
        dBarArcEY = 0.0#
        dArcBarSX = 0.0#
        dArcBarSY = 0.0#
        dArcBarEX = 0.0#
        dArcBarEY = 0.0#
        dBarLiteSX = 0.0#
        dBarLiteSY = 0.0#
        dBarLiteEX = 0.0#
        dBarLiteEY = 0.0#
        dLiteBarSX = 0.0#
        dLiteBarSY = 0.0#
        ' Every bar is handled as two parallel edge lines, each at the centreline plus or minus
        ' this half width.
        dHalfBarSize = g_dCurrentBarSize * 0.5
        lHalfRoundOrientation = 0

        ' DoLiteBreaks runs before m_lLitesWideA and m_lLitesHighA are read, so keep this call
        ' first.
        Call DoLiteBreaks(0)

        ' The number of bars is one less than the number of lites in each direction. For example,
        ' 3 lites wide gives 2 vertical bars and 1 lite gives none.
        lLitesWide = m_lLitesWideA - 1
        lLitesHigh = m_lLitesHighA - 1

        '' do arcs (which should be the top of the frame)
        For i = 0 To g_DLOCount - 1
            ' All intersections below use this DLO's frame members, looked up by these IDs.
            With g_DLOData(i)
                lFrameRightID = .ptr_Right
                lFrameRight2ID = .ptr_Right2
                lFrameLeftID = .ptr_Left
                lFrameLeft2ID = .ptr_Left2
                lFrameTopID = .ptr_Top
                lFrameTop2ID = .ptr_Top2
                lFrameBottomID = .ptr_Bottom
                lFrameBottom2ID = .ptr_Bottom2
            End With

            ' The top bound is the highest point of the top arc, not a line end.
            m_dLightTop = ArcHighPoint(lFrameTopID)

            With GetArcEntity(lFrameTopID)
                ' The angles are in radians. Both ends in [0, π/2] gives orientation 1, both in
                ' (π/2, π] gives 2, and a start in [0, π/2] with an end in (π/2, π] gives 12.
                ' Orientation 1 takes its bottom from the right line's start and the other two
                ' from the left line's end.
                If .StartAngle >= 0.0# AndAlso .StartAngle <= NinetyDegreesInRadians AndAlso .EndAngle >= 0.0# AndAlso .EndAngle <= NinetyDegreesInRadians Then
                    '' Orientation 1
                    m_dLightBottom = GetLineEntity(lFrameRightID).Start.Y
                    m_dLightLeft = GetLineEntity(lFrameLeftID).Start.X
                    m_dLightRight = GetLineEntity(lFrameRightID).End.X
                    lHalfRoundOrientation = 1
                ElseIf .StartAngle > NinetyDegreesInRadians AndAlso .StartAngle <= Math.PI AndAlso .EndAngle > NinetyDegreesInRadians AndAlso .EndAngle <= Math.PI Then
                    '' Orientation 2
                    m_dLightBottom = GetLineEntity(lFrameLeftID).End.Y
                    m_dLightLeft = GetLineEntity(lFrameLeftID).Start.X
                    m_dLightRight = GetLineEntity(lFrameRightID).End.X
                    lHalfRoundOrientation = 2
                ElseIf .StartAngle >= 0.0# AndAlso .StartAngle <= NinetyDegreesInRadians AndAlso .EndAngle > NinetyDegreesInRadians AndAlso .EndAngle <= Math.PI Then
                    '' Orientation 12
                    m_dLightBottom = GetLineEntity(lFrameLeftID).End.Y
                    m_dLightLeft = GetLineEntity(lFrameLeftID).Start.X
                    m_dLightRight = GetLineEntity(lFrameRightID).End.X
                    lHalfRoundOrientation = 12
                Else
                    ' Any other angle combination leaves the whole sub, so the remaining DLOs are
                    ' not processed either.
                    Exit Sub
                End If
            End With

            '' Lite-Bar
            dLitePitch = (m_dLightRight - m_dLightLeft) / m_lLitesWideA
            For j = 1 To lLitesWide

                dLiteBarEnd = m_dLightRight - (dLitePitch * j)

                ' The first point pair returned goes to the lite-arc end and the second pair to
                ' the arc end. The next call does the same for the other edge.
                Call GetIntersectionOfArcAndLineEx( _
                        GetArcEntity(lFrameTopID).Center.X, GetArcEntity(lFrameTopID).Center.Y, GetArcEntity(lFrameTopID).Radius, _
                        dLiteBarEnd + dHalfBarSize, -99999, _
                        dLiteBarEnd + dHalfBarSize, 99999, _
                        dLiteArcSX, dLiteArcSY, _
                        dArcSX, dArcSY _
                    )

                Call GetIntersectionOfArcAndLineEx( _
                        GetArcEntity(lFrameTopID).Center.X, GetArcEntity(lFrameTopID).Center.Y, GetArcEntity(lFrameTopID).Radius, _
                        dLiteBarEnd - dHalfBarSize, -99999, _
                        dLiteBarEnd - dHalfBarSize, 99999, _
                        dLiteArcEX, dLiteArcEY, _
                        dArcEX, dArcEY _
                    )

                ' If the lite end found on the top arc lies below the light bottom, both edges are
                ' cut again against the bottom frame arc. The second pair is written into
                ' dLiteArc, and dLiteBar only receives the first pair as scratch.
                If dLiteArcSY < m_dLightBottom Then
                    Call GetIntersectionOfArcAndLineEx( _
                        GetArcEntity(lFrameBottomID).Center.X, GetArcEntity(lFrameBottomID).Center.Y, GetArcEntity(lFrameBottomID).Radius, _
                        dLiteBarEnd + dHalfBarSize, -99999, _
                        dLiteBarEnd + dHalfBarSize, 99999, _
                        dLiteBarSX, dLiteBarSY, _
                        dLiteArcSX, dLiteArcSY _
                    )

                    Call GetIntersectionOfArcAndLineEx( _
                        GetArcEntity(lFrameBottomID).Center.X, GetArcEntity(lFrameBottomID).Center.Y, GetArcEntity(lFrameBottomID).Radius, _
                        dLiteBarEnd - dHalfBarSize, -99999, _
                        dLiteBarEnd - dHalfBarSize, 99999, _
                        dLiteBarSX, dLiteBarSY, _
                        dLiteArcEX, dLiteArcEY _
                    )
                End If

                ' A tolerance of 1.0 is used: only an arc end more than 1 unit above the light top
                ' is moved. Orientation 1 moves it onto the left frame line and orientation 2 onto
                ' the right. Orientation 12 has no case here, so its arc points stay as computed.
                If dArcSY > m_dLightTop + 1.0# OrElse dArcEY > m_dLightTop + 1.0# Then

                    '' Get intersections with frame LEFT and RIGHT to assign these values to the LiteArc
                    Select Case lHalfRoundOrientation

                        Case 1  '' Lite arc endpoints would be lines at left and frame top.

                            With GetLineEntity(lFrameLeftID)
                                Call GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, _
                                        dLiteBarEnd + dHalfBarSize, -99999, _
                                        dLiteBarEnd + dHalfBarSize, 99999, _
                                        dArcSX, dArcSY)
                                Call GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, _
                                        dLiteBarEnd - dHalfBarSize, -99999, _
                                        dLiteBarEnd - dHalfBarSize, 99999, _
                                        dArcEX, dArcEY)
                            End With

                        Case 2  '' Lite arc endpoints would be frame top and frame right lines.

                            With GetLineEntity(lFrameRightID)
                                Call GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, _
                                            dLiteBarEnd + dHalfBarSize, -99999, _
                                            dLiteBarEnd + dHalfBarSize, 99999, _
                                            dArcSX, dArcSY)
                                Call GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, _
                                        dLiteBarEnd - dHalfBarSize, -99999, _
                                        dLiteBarEnd - dHalfBarSize, 99999, _
                                        dArcEX, dArcEY)
                            End With

                    End Select
                End If

                ' A lite end more than 1 unit below the bottom is moved onto a side frame line.
                ' Orientation 1 uses the right line and orientation 2 the left. Orientation 12
                ' picks the side by comparing the bar X with the light's midpoint, and a bar
                ' exactly on the midpoint matches neither branch and keeps its points.
                If dLiteArcSY < m_dLightBottom - 1.0# OrElse dLiteArcEY < m_dLightBottom - 1.0# Then

                    '' Get intersections with bottom frame lines to assign to lite start/end values.
                    Select Case lHalfRoundOrientation

                        Case 1  '' Lite bar endpoints would be lines at frame right and frame bottom.

                            With GetLineEntity(lFrameRightID)
                                Call GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, _
                                        dLiteBarEnd + dHalfBarSize, -99999, _
                                        dLiteBarEnd + dHalfBarSize, 99999, _
                                        dLiteArcSX, dLiteArcSY)
                                Call GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, _
                                        dLiteBarEnd - dHalfBarSize, -99999, _
                                        dLiteBarEnd - dHalfBarSize, 99999, _
                                        dLiteArcEX, dLiteArcEY)
                            End With

                        Case 2  '' Lite bar end points would be lines at frame bottom and frame left.

                            With GetLineEntity(lFrameLeftID)
                                Call GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, _
                                        dLiteBarEnd + dHalfBarSize, -99999, _
                                        dLiteBarEnd + dHalfBarSize, 99999, _
                                        dLiteArcSX, dLiteArcSY)
                                Call GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, _
                                        dLiteBarEnd - dHalfBarSize, -99999, _
                                        dLiteBarEnd - dHalfBarSize, 99999, _
                                        dLiteArcEX, dLiteArcEY)
                            End With

                        Case 12

                            If dLiteBarEnd > (m_dLightRight + m_dLightLeft) * 0.5 Then
                                With GetLineEntity(lFrameRightID)
                                    Call GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, _
                                            dLiteBarEnd + dHalfBarSize, -99999, _
                                            dLiteBarEnd + dHalfBarSize, 99999, _
                                            dLiteArcSX, dLiteArcSY)
                                    Call GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, _
                                            dLiteBarEnd - dHalfBarSize, -99999, _
                                            dLiteBarEnd - dHalfBarSize, 99999, _
                                            dLiteArcEX, dLiteArcEY)
                                End With
                            ElseIf dLiteBarEnd < (m_dLightRight + m_dLightLeft) * 0.5 Then
                                With GetLineEntity(lFrameLeftID)
                                    Call GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, _
                                            dLiteBarEnd + dHalfBarSize, -99999, _
                                            dLiteBarEnd + dHalfBarSize, 99999, _
                                            dLiteArcSX, dLiteArcSY)
                                    Call GetIntersectionOf2LinesEx(.Start.X, .Start.Y, .End.X, .End.Y, _
                                            dLiteBarEnd - dHalfBarSize, -99999, _
                                            dLiteBarEnd - dHalfBarSize, 99999, _
                                            dLiteArcEX, dLiteArcEY)
                                End With
                            End If

                    End Select

                End If

                ' The lite-side pair comes first and the arc-side pair second, the same order as
                ' in Draw_SunburstEX.
                Call g_cTGData.CreateBarsHVA( _
                        dLiteArcSX, dLiteArcSY, _
                        dLiteArcEX, dLiteArcEY, _
                        dArcSX, dArcSY, _
                        dArcEX, dArcEY, _
                        BarWorkTypes.Arcbar_ArcLite _
                )
            Next j

            '' bars/lites box
            dLitePitch = (m_dLightTop - m_dLightBottom) / m_lLitesHighA
            For j = 1 To lLitesHigh

                dLiteBarEnd = m_dLightTop - (dLitePitch * j)

                ' The edge lines are horizontal here, at Y = bar plus or minus half, sweeping X
                ' from -99999 to 99999. Both branches cut the top arc the same way. In orientation
                ' 2 the bottom-arc results overwrite the dArcBar values. In orientations 1 and 12
                ' they overwrite the dBarArc values instead, with dLiteBar as scratch.
                If lHalfRoundOrientation = 2 Then  '' Lite Bar runs horizontal

                    Call GetIntersectionOfArcAndLineEx(GetArcEntity(lFrameTopID).Center.X, GetArcEntity(lFrameTopID).Center.Y, GetArcEntity(lFrameTopID).Radius, -99999, dLiteBarEnd + dHalfBarSize, 99999, dLiteBarEnd + dHalfBarSize, dBarArcSX, dArcBarSY, dArcBarSX, dBarArcSY)
                    Call GetIntersectionOfArcAndLineEx(GetArcEntity(lFrameTopID).Center.X, GetArcEntity(lFrameTopID).Center.Y, GetArcEntity(lFrameTopID).Radius, -99999, dLiteBarEnd - dHalfBarSize, 99999, dLiteBarEnd - dHalfBarSize, dBarArcEX, dArcBarEY, dArcBarEX, dBarArcEY)
                    Call GetIntersectionOfArcAndLineEx(GetArcEntity(lFrameBottomID).Center.X, GetArcEntity(lFrameBottomID).Center.Y, GetArcEntity(lFrameBottomID).Radius, -99999, dLiteBarEnd + dHalfBarSize, 99999, dLiteBarEnd + dHalfBarSize, dArcBarSX, dLiteBarSX, dLiteBarSY, dArcBarSY)
                    Call GetIntersectionOfArcAndLineEx(GetArcEntity(lFrameBottomID).Center.X, GetArcEntity(lFrameBottomID).Center.Y, GetArcEntity(lFrameBottomID).Radius, -99999, dLiteBarEnd - dHalfBarSize, 99999, dLiteBarEnd - dHalfBarSize, dArcBarEX, dLiteBarSX, dLiteBarSY, dArcBarEY)
                Else  '' orientation 1 or 12, LiteBar runs vertical

                    Call GetIntersectionOfArcAndLineEx(GetArcEntity(lFrameTopID).Center.X, GetArcEntity(lFrameTopID).Center.Y, GetArcEntity(lFrameTopID).Radius, -99999, dLiteBarEnd + dHalfBarSize, 99999, dLiteBarEnd + dHalfBarSize, dBarArcSX, dArcBarSY, dArcBarSX, dBarArcSY)
                    Call GetIntersectionOfArcAndLineEx(GetArcEntity(lFrameTopID).Center.X, GetArcEntity(lFrameTopID).Center.Y, GetArcEntity(lFrameTopID).Radius, -99999, dLiteBarEnd - dHalfBarSize, 99999, dLiteBarEnd - dHalfBarSize, dBarArcEX, dArcBarEY, dArcBarEX, dBarArcEY)
                    Call GetIntersectionOfArcAndLineEx(GetArcEntity(lFrameBottomID).Center.X, GetArcEntity(lFrameBottomID).Center.Y, GetArcEntity(lFrameBottomID).Radius, -99999, dLiteBarEnd + dHalfBarSize, 99999, dLiteBarEnd + dHalfBarSize, dLiteBarSY, dLiteBarSX, dBarArcSX, dBarArcSY)
                    Call GetIntersectionOfArcAndLineEx(GetArcEntity(lFrameBottomID).Center.X, GetArcEntity(lFrameBottomID).Center.Y, GetArcEntity(lFrameBottomID).Radius, -99999, dLiteBarEnd - dHalfBarSize, 99999, dLiteBarEnd - dHalfBarSize, dLiteBarSY, dLiteBarSX, dBarArcEX, dBarArcEY)
                End If

                ' If the left-hand end falls left of the light, it is moved onto the left frame
                ' line. The line is passed with Y and X swapped, and the result comes back as Y
                ' then X. Orientation 12 also moves the right-hand dArcBar end onto the right
                ' frame line in this same step.
                If dBarArcSX < m_dLightLeft OrElse dBarArcEX < m_dLightLeft Then
                    Select Case lHalfRoundOrientation

                        Case 1  '' lite bar runs horizontal, ends are lines at left frame and right frame arc

                            With GetLineEntity(lFrameLeftID)
                                Call GetIntersectionOf2LinesEx(.Start.Y, .Start.X, .End.Y, .End.X, dLiteBarEnd + dHalfBarSize, 999999, dLiteBarEnd + dHalfBarSize, -99999, dBarArcSY, dBarArcSX)
                                Call GetIntersectionOf2LinesEx(.Start.Y, .Start.X, .End.Y, .End.X, dLiteBarEnd - dHalfBarSize, 999999, dLiteBarEnd - dHalfBarSize, -99999, dBarArcEY, dBarArcEX)
                            End With

                        Case 2  '' Vert Lite bar, bar end would be intersection with the left frame arc (the top of the frame arcbar)

                            With GetLineEntity(lFrameLeftID)
                                Call GetIntersectionOf2LinesEx(.Start.Y, .Start.X, .End.Y, .End.X, dLiteBarEnd + dHalfBarSize, -999999, dLiteBarEnd + dHalfBarSize, 99999, dBarArcSY, dBarArcSX)
                                Call GetIntersectionOf2LinesEx(.Start.Y, .Start.X, .End.Y, .End.X, dLiteBarEnd - dHalfBarSize, -999999, dLiteBarEnd - dHalfBarSize, 99999, dBarArcEY, dBarArcEX)
                            End With

                        Case 12

                            With GetLineEntity(lFrameLeftID)
                                Call GetIntersectionOf2LinesEx(.Start.Y, .Start.X, .End.Y, .End.X, dLiteBarEnd + dHalfBarSize, 999999, dLiteBarEnd + dHalfBarSize, -99999, dBarArcSY, dBarArcSX)
                                Call GetIntersectionOf2LinesEx(.Start.Y, .Start.X, .End.Y, .End.X, dLiteBarEnd - dHalfBarSize, 999999, dLiteBarEnd - dHalfBarSize, -99999, dBarArcEY, dBarArcEX)
                            End With

                            With GetLineEntity(lFrameRightID)
                                Call GetIntersectionOf2LinesEx(.Start.Y, .Start.X, .End.Y, .End.X, dLiteBarEnd + dHalfBarSize, 999999, dLiteBarEnd + dHalfBarSize, -99999, dArcBarSY, dArcBarSX)
                                Call GetIntersectionOf2LinesEx(.Start.Y, .Start.X, .End.Y, .End.X, dLiteBarEnd - dHalfBarSize, 999999, dLiteBarEnd - dHalfBarSize, -99999, dArcBarEY, dArcBarEX)
                            End With

                    End Select
                End If

                ' A right-hand end past the light's right edge is moved onto the right frame line
                ' for orientations 1 and 2. Orientation 12 is not handled here, because its right
                ' end is only reset inside the left-edge check above.
                If dArcBarSX > m_dLightRight OrElse dArcBarEX > m_dLightRight Then
                    Select Case lHalfRoundOrientation

                        Case 1

                            With GetLineEntity(lFrameRightID)
                                Call GetIntersectionOf2LinesEx(.Start.Y, .Start.X, .End.Y, .End.X, dLiteBarEnd + dHalfBarSize, -999999, dLiteBarEnd + dHalfBarSize, 99999, dArcBarSY, dArcBarSX)
                                Call GetIntersectionOf2LinesEx(.Start.Y, .Start.X, .End.Y, .End.X, dLiteBarEnd - dHalfBarSize, -999999, dLiteBarEnd - dHalfBarSize, 99999, dArcBarEY, dArcBarEX)
                            End With

                        Case 2

                            With GetLineEntity(lFrameRightID)
                                '' RHS endpoints would be lines - frame RHS and frame top
                                Call GetIntersectionOf2LinesEx(.Start.Y, .Start.X, .End.Y, .End.X, dLiteBarEnd + dHalfBarSize, -999999, dLiteBarEnd + dHalfBarSize, 99999, dArcBarSY, dArcBarSX)
                                Call GetIntersectionOf2LinesEx(.Start.Y, .Start.X, .End.Y, .End.X, dLiteBarEnd - dHalfBarSize, -999999, dLiteBarEnd - dHalfBarSize, 99999, dArcBarEY, dArcBarEX)
                            End With

                    End Select
                End If

                ' The horizontal bars use the Arcbar_Verticallite work type, with the right-hand
                ' pair first and the left-hand pair second.
                Call g_cTGData.CreateBarsHVA( _
                        dArcBarSX, dArcBarSY, _
                        dArcBarEX, dArcBarEY, _
                        dBarArcSX, dBarArcSY, _
                        dBarArcEX, dBarArcEY, _
                        BarWorkTypes.Arcbar_Verticallite _
                )
            Next j
        Next i '' DLO

        Exit Sub
Err_:
        If HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.ErrorIn("clsBus_BarRules.DrawInvertedHalfRoundBars", Nothing, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Class
