' Draws radius-window lite patterns: hub, spoke and sector bars built from a two-dimensional table
' with one column per hub. Radius_LitePatterns first rejects unsupported window types and bad
' input. It then sets the class-level sector and shoulder flags from the first column's hub style,
' and for each column builds a five-value hub description. Each description is normalized by
' Adjust_Values and passed to Do_Spokes_Hubs. Those flags are class fields that stay set while
' every column is drawn and are cleared after the loop. DoSectorHorizontalBars spaces horizontal
' bars beneath a sector using the first DLO's top and side entities and the current line item's
' LitesHA count.
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities

Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' Expects an Object(,) indexed (field row, hub column); rows 2 to 6 are read for every column,
    ''' so the first dimension needs at least seven entries. Returns True only when every column's
    ''' Do_Spokes_Hubs call succeeds, and False for an unsupported window, missing or empty input,
    ''' the first failing column, or a trapped error.
    ''' </summary>
    Public Function Radius_LitePatterns(ByVal array As Object) As Boolean
        On Error GoTo ErrHandler

        Dim values(,) As Object
        Dim Count As Integer
        Dim code As HubTypes
        Dim lCtr As Integer
        Dim HA As Integer
        Dim hubs() As Double
        Dim spokeTotal As Double

        Count = 0
        lCtr = 0
        HA = 0
        ' Shoulder flags start cleared so a previous call's options cannot leak in; only hub
        ' styles 11, 0 and 1 can set them again below.
        m_barsTerminateAtShoulder = False
        m_barsStartAtHubShoulder = False

        ' Supported window types fall through the empty first Case; every other type returns False
        ' before the input is inspected.
        Select Case g_WinType
            Case WindowTypes.Circle, WindowTypes.Radius, WindowTypes.Fan_Elliptical, WindowTypes.Patio_Right_Circletop, WindowTypes.Patio_Full_Circletop,
                 WindowTypes.Fixed_Curve_Caseument_Right, WindowTypes.Fixed_Curve_Casement, WindowTypes.DualRadius_TopCircletop, WindowTypes.DualRadius_BottomCircletop, WindowTypes.Radius_Primary,
                 WindowTypes.Circle_Primary, WindowTypes.QtrRound_Primary, WindowTypes.SemiRound_Primary, WindowTypes.SunSation_Primary, WindowTypes.Patio_Full_Circletop_Primary,
                 WindowTypes.Picture_Circletop, WindowTypes.Picture_Primary_Circletop, WindowTypes.Patio_Left_Circletop, WindowTypes.SunSation,
                 WindowTypes.Pentagon_Primary, WindowTypes.Pentagon_RightRake, WindowTypes.Pentagon, WindowTypes.Pentagon_LeftRake, WindowTypes.QtrRound, WindowTypes.SemiRound,
                 WindowTypes.Fixed_Curve_Slider_Right, WindowTypes.Saturn, WindowTypes.Fixed_Curve_Slider,
                 WindowTypes.Hexagon_BothRakes, WindowTypes.Hexagon_LeftRake, WindowTypes.Hexagon_RightRake, WindowTypes.Hexagon, WindowTypes.HexagonNoRakes, WindowTypes.Picture, WindowTypes.DualRadiusTop, WindowTypes.DualRadiusBottom

            Case Else
                Radius_LitePatterns = False
                Return Radius_LitePatterns
        End Select

        ' OrElse short-circuits, so the cast and Length test run only for a non-null value whose
        ' VarType is an array of Object.
        If array Is Nothing OrElse VarType(array) <> (VariantType.Array + VariantType.Object) OrElse CType(array, Object(,)).Length = 0 Then
            Radius_LitePatterns = False
            Return Radius_LitePatterns
        End If

        values = CType(array, Object(,))
        ' HA is the last column index; a single-column table gives 0, so both loops run exactly
        ' once.
        HA = UBound(values, 2)

        ' Only the first column's hub style picks the sector mode and the sunburst/starburst
        ' combination; styles 0, 1 and any unlisted code leave sector work off.
        Select Case CInt(values(3, 0))
            Case 5
                m_bSectorWork = True
                m_bSecSunBurst = False
                m_bSecStarBurst = True
            Case 7
                m_bSectorWork = True
                m_bSecSunBurst = True
                m_bSecStarBurst = False

            Case 9
                m_bSectorWork = True
                m_bSecSunBurst = False
                m_bSecStarBurst = False

            Case 10
                m_bSectorWork = True
                m_bSecSunBurst = True
                m_bSecStarBurst = False
            Case 11
                m_bSectorWork = True
                m_bSecSunBurst = True
                m_bSecStarBurst = False
                ' Style 11 needs the exact, case-sensitive text in values(0, 0), unlike the
                ' Contains/EndsWith matching used for styles 0 and 1.
                If values(0, 0).ToString = "BarsTerminateAtShoulder" Then
                    m_barsTerminateAtShoulder = True
                End If
            Case 12
                m_bSectorWork = True
                m_bSecSunBurst = False
                m_bSecStarBurst = True

            Case 13
                m_bSectorWork = True
                m_bSecSunBurst = True
                m_bSecStarBurst = True
            Case 14
                m_bSectorWork = True
                m_bSecSunBurst = False
                m_bSecStarBurst = True
            Case 17
                m_bSectorWork = True
                m_bSecSunBurst = False
                m_bSecStarBurst = False
            Case 0, 1
                m_bSectorWork = False

                ' Contains is tested first, so text holding "BarsStartAndEndAtShoulder" sets both
                ' flags; otherwise any text ending in "barsterminateatshoulder" in any case sets
                ' only the terminate flag.
                If values(0, 0) IsNot Nothing AndAlso values(0, 0).ToString.Contains("BarsStartAndEndAtShoulder") Then
                    m_barsTerminateAtShoulder = True
                    m_barsStartAtHubShoulder = True
                ElseIf values(0, 0) IsNot Nothing AndAlso values(0, 0).ToString.EndsWith("BarsTerminateAtShoulder", StringComparison.OrdinalIgnoreCase) Then
                    m_barsTerminateAtShoulder = True
                End If

            Case Else
                m_bSectorWork = False
        End Select

        ' Pre-scan before drawing: vertical bar work is switched on if any column has style 6
        ' while sector work is on; nothing here switches it off until the reset after the main
        ' loop.
        For lCtr = 0 To HA
            If CInt(values(3, lCtr)) = 6 Then
                If m_bSectorWork Then
                    m_bVertBarWork = True
                End If
            End If
        Next

        For lCtr = 0 To HA
            ' ReDim gives each column a fresh five-element array, so no value from the previous
            ' column reaches Do_Spokes_Hubs.
            ReDim hubs(4)
            hubs(0) = CDbl(values(2, lCtr))     'Enum 1=HORTizontal 2=Vertical
            hubs(1) = CDbl(values(3, lCtr))     'Enum Hub style
            hubs(2) = CDbl(values(4, lCtr))     'Radius
            hubs(3) = CDbl(values(5, lCtr))     'Zone placement
            hubs(4) = CDbl(values(6, lCtr))     'value ie: 2"

            ' Decided per column before that column is drawn: style 7 turns vertical sector bars
            ' off, any other style turns them on.
            If hubs(1) = 7 Then
                m_bVertSecBarWork = False
            Else
                m_bVertSecBarWork = True
            End If

            ' Zone placement becomes a HubTypes code; Adjust_Values may rewrite both it and the
            ' value ByRef, e.g. a percentage Curves entry becomes Stars with an absolute radius,
            ' and the results replace hubs(3) and hubs(4).
            spokeTotal = hubs(4)
            code = CInt(hubs(3))
            Adjust_Values(code, spokeTotal)
            hubs(3) = code
            hubs(4) = spokeTotal

            ' The first failing column stops the loop, so later columns are not drawn and False is
            ' returned.
            If Do_Spokes_Hubs(hubs) = True Then
                Radius_LitePatterns = True
            Else
                Radius_LitePatterns = False
                Exit For
            End If
        Next

        ' Shared flags and the spoke count are reset so the next drawing call starts with sector
        ' and shoulder options off.
        m_nSpokeCount = 0
        m_bSectorWork = False
        m_bVertBarWork = False
        m_bSecStarBurst = False
        m_bSecSunBurst = False

        m_barsTerminateAtShoulder = False
        m_barsStartAtHubShoulder = False

        m_sectorBarsDrawn = False
        Return Radius_LitePatterns

        Exit Function
ErrHandler:
        ' Resume retries the failing statement when ErrMustStop asks for it; otherwise the error
        ' is reported under this method's name and False is returned.
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.Radius_LitePatterns")
        Radius_LitePatterns = False
    End Function

    ''' <summary>
    ''' Converts a hub's placement code and value into the form Do_Spokes_Hubs draws from, depending
    ''' on window type, light bounds and the first DLO's entities; any window type or code not
    ''' matched below leaves both arguments unchanged.
    ''' </summary>
    Private Sub Adjust_Values(ByRef code As HubTypes, ByRef value As Double)
        On Error GoTo ErrHandler
        Dim Radius As Double = 0
        Dim VLine_Bot As Double
        Dim hubRight As Integer
        Dim hubRight2 As Integer
        Dim hubLeft As Integer
        Dim hubLeft2 As Integer
        Dim hubTop As Integer
        Dim hubTop2 As Integer
        Dim hubBottom As Integer
        Dim hubBottom2 As Integer
        Dim narc As Integer = 0
        Dim radArcX As Double
        Dim radArcY As Double
        Dim dLightLeft As Double
        Dim dLightRight As Double
        Dim dLightBottom As Double
        Dim dLightTop As Double
        Dim dPercent As Double
        Dim radiusArc As Double
        Dim radArcCenterPointY As Double
        Dim VLineXTop As Double
        Dim VlineTop As Double
        Dim stAng As Double
        Dim dBarHalf As Double

        dBarHalf = modMathUtils.RndDbl(g_dCurrentBarSize / 2, 3)

        ''Used in all cases
        Dim dlo As clsDat_DLO = g_DLOData.Item(0)
        ' Entity pointers come from the first DLO; of these only hubTop and hubBottom feed the
        ' DualRadius_TopCircletop calculation.
        hubRight = dlo.ptr_Right
        hubRight2 = dlo.ptr_Right2
        hubLeft = dlo.ptr_Left
        hubLeft2 = dlo.ptr_Left2
        hubTop = dlo.ptr_Top
        hubTop2 = dlo.ptr_Top2
        hubBottom = dlo.ptr_Bottom
        hubBottom2 = dlo.ptr_Bottom2
        narc = dlo.ptr_Top
        dlo = Nothing

        ''BLDRAW_ClientRectangle
        SetCurrDLO(dloIndex:=0)

        ' Read after SetCurrDLO(dloIndex:=0), so the light bounds are taken once the first DLO is
        ' current.
        dLightLeft = m_dLightLeft
        dLightRight = m_dLightRight
        dLightBottom = m_dLightBottom
        dLightTop = m_dLightTop

        Select Case g_WinType
            Case WindowTypes.Radius, WindowTypes.Fan_Elliptical, WindowTypes.Fixed_Curve_Slider
                Select Case code
                    Case HubTypes.Curves, HubTypes.Flat
                        ' The value is a percentage of half the light width: left 0, right 48,
                        ' value 50 gives dPercent 0.5, radius 12, and with a 1.0 bar the value
                        ' becomes 11. A value of 0 or less leaves dPercent at 0, so the value
                        ' becomes minus the bar size.
                        If value > 0 Then
                            dPercent = value / 100
                        End If
                        Radius = (dLightRight - dLightLeft) * 0.5
                        Radius = Radius * dPercent

                        value = Radius - g_dCurrentBarSize
                        ' Flat keeps its code, while Curves is re-coded as Stars so it is drawn
                        ' from the absolute radius just computed.
                        If code = HubTypes.Flat Then
                        Else
                            code = HubTypes.Stars
                        End If
                    Case HubTypes.Stars1, HubTypes.CurvesPCT
                    Case Else

                End Select


            Case WindowTypes.Patio_Full_Circletop, WindowTypes.Patio_Right_Circletop,
                WindowTypes.Fixed_Curve_Casement, WindowTypes.Fixed_Curve_Caseument_Right
                Select Case code
                    Case HubTypes.Stars1, HubTypes.CurvesPCT
                    Case HubTypes.Stars 'spoke radius, or arc radius
                    Case HubTypes.Hub
                        ' Hub values strictly between 1 and 6 are raised to 6: 3 becomes 6, while
                        ' 1, 6 or 8 are left as they are.
                        If value > 1 And value < 6 Then
                            value = 6
                        End If
                    Case HubTypes.Curves, HubTypes.Flat 'spoke radius, or arc radius
                        If value > 0 Then
                            dPercent = value / 100
                        End If
                        ' Here the percentage applies to the full light width, not half: width 48
                        ' and value 25 give radius 12, then 12 minus the bar size.
                        Radius = (dLightRight - dLightLeft)
                        Radius = Radius * dPercent

                        value = Radius - g_dCurrentBarSize

                        If code = HubTypes.Flat Then
                        Else
                            code = HubTypes.Stars
                        End If
                    Case Else
                End Select

            Case WindowTypes.DualRadius_TopCircletop
                Select Case code
                    Case HubTypes.Stars
                        ' For Stars the value is a distance in from the top arc. The point at
                        ' radius (radiusArc - value) along the arc's start-angle ray has Y equal
                        ' to (radiusArc - value) * sin(stAng) + centre Y.
                        With GetArcEntity(hubTop)
                            radiusArc = .Radius
                            stAng = .StartAngle
                            radArcCenterPointY = .Center.Y
                        End With
                        VLine_Bot = GetLineEntity(hubBottom).Start.Y
                        Radius = Math.Sin(stAng)
                        VLineXTop = (radiusArc - value) * Radius + radArcCenterPointY

                        ' If that point falls below the bottom line's start Y, the value is
                        ' recomputed so the point lands exactly on it: radius 20, sine 0.5, centre
                        ' Y 0, line Y 10 and value 5 give 7.5 < 10, so the value becomes 20 -
                        ' 10/0.5 = 0.
                        If VLineXTop < VLine_Bot Then
                            value = radiusArc - Math.Abs(VLine_Bot - radArcCenterPointY) / Radius
                        End If
                End Select
        End Select

        Exit Sub
ErrHandler:
        ' On an unrecovered error, code and value keep whatever was assigned to them before the
        ' failure.
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.Adjust_Values")
    End Sub

    ''' <summary>
    ''' Lays out horizontal bars under a sector and returns True once they are drawn. tmp is an
    ''' entity index checked only in the DualRadius_TopCircletop case, and doSvBars controls whether
    ''' vertical sector bars are drawn in the general path. Returns False when no bars are needed,
    ''' the first bar is not created, or an error is trapped.
    ''' </summary>
    Private Function DoSectorHorizontalBars(ByVal tmp As Integer, Optional ByVal doSvBars As Boolean = True) As Boolean
        On Error GoTo ErrHandler

        Dim xcenter As Double = 0
        Dim ycenter As Double = 0
        Dim dBarHalf As Double
        Dim hubRight As Integer
        Dim hubLeft As Integer
        Dim LineTop As Double = 0
        Dim LineBottom As Double = 0
        Dim nspokeHalf As Integer
        Dim i As Integer
        Dim iDLOLast As Integer
        Dim hubTop As Integer
        Dim hubBottom As Integer
        Dim dTotalHA As Double
        Dim hubTopYpos As Double
        Dim dLightLeft As Double
        Dim dLightRight As Double
        Dim dLightBottom As Double
        Dim dLightTop As Double
        Dim hubRight2 As Integer
        Dim hubLeft2 As Integer
        Dim hubTop2 As Integer
        Dim hubBottom2 As Integer
        Dim dYtopCenter As Double
        Dim dXcenter As Double
        Dim tHubLine As WW.Cad.Model.Entities.DxfLine
        Dim tHubEntity As WW.Cad.Model.Entities.DxfEntity
        Dim rtTrimLine As Double
        Dim ltTrimLine As Double
        Dim bottomPos As Double
        Dim dArcCenterX As Double
        Dim dArcCenterY As Double
        Dim dArcRadi As Double
        Dim barTotalHt As Double
        Dim spaceGap As Double
        Dim barCenterY As Double
        Dim rtBotX As Double
        Dim rtBotY As Double
        Dim rtTopX As Double
        Dim rtTopY As Double
        Dim ltBotX As Double
        Dim ltBotY As Double
        Dim ltTopX As Double
        Dim ltTopY As Double

        dBarHalf = modMathUtils.RndDbl(g_dCurrentBarSize / 2, 3)
        ''------------------------------------------
        DoSectorHorizontalBars = False

        SetCurrDLO(dloIndex:=0)
        With g_DLOData.Item(0)
            hubRight = .ptr_Right
            hubRight2 = .ptr_Right2

            hubLeft = .ptr_Left
            hubLeft2 = .ptr_Left2

            hubTop = .ptr_Top
            hubTop2 = .ptr_Top2

            hubBottom = .ptr_Bottom
            hubBottom2 = .ptr_Bottom2

        End With

        dYtopCenter = GetEntityInfoDouble(hubTop, EntityInfoTypes.Radius)

        ''BLDRAW_ClientRectangle
        dLightLeft = m_dLightLeft
        dLightRight = m_dLightRight
        dLightBottom = m_dLightBottom
        dLightTop = m_dLightTop

        ' The top entity may be an arc, ellipse or circle; an ellipse contributes its minor axis
        ' as the radius, and any other type leaves centre and radius at zero.
        tHubEntity = g_oDXFReader.Entities.Item(hubTop)

        If tHubEntity.EntityType = "ARC" Then
            Dim tHubArc As WW.Cad.Model.Entities.DxfArc
            tHubArc = CType(tHubEntity, WW.Cad.Model.Entities.DxfArc)
            dArcCenterX = tHubArc.Center.X
            dArcCenterY = tHubArc.Center.Y
            dArcRadi = tHubArc.Radius
        ElseIf tHubEntity.EntityType = "ELLIPSE" Then
            Dim tHubEllipse As WW.Cad.Model.Entities.DxfEllipse
            tHubEllipse = CType(tHubEntity, WW.Cad.Model.Entities.DxfEllipse)
            dArcCenterX = tHubEllipse.Center.X
            dArcCenterY = tHubEllipse.Center.Y
            dArcRadi = GetEllipseMinorAxis(hubTop)

        ElseIf tHubEntity.EntityType = "CIRCLE" Then
            Dim tHubCircle As WW.Cad.Model.Entities.DxfCircle
            tHubCircle = CType(tHubEntity, WW.Cad.Model.Entities.DxfCircle)
            dArcCenterX = tHubCircle.Center.X
            dArcCenterY = tHubCircle.Center.Y
            dArcRadi = tHubCircle.Radius
        End If

        ' Trim lengths are the vertical extents of the side lines; a pointer of 0 or less counts
        ' as zero length.
        If hubLeft > 0 Then
            tHubLine = GetLineEntity(hubLeft)
            LineTop = tHubLine.Start.Y
            LineBottom = tHubLine.End.Y
            ltTrimLine = Math.Abs(LineTop - LineBottom)
        Else
            ltTrimLine = 0
        End If

        If hubRight > 0 Then
            tHubLine = GetLineEntity(hubRight)
            LineTop = tHubLine.Start.Y
            LineBottom = tHubLine.End.Y
            rtTrimLine = Math.Abs(LineTop - LineBottom)
        Else
            rtTrimLine = 0
        End If


        Select Case g_WinType
            Case WindowTypes.Fan_Elliptical, WindowTypes.Patio_Full_Circletop, WindowTypes.Patio_Right_Circletop,
                   WindowTypes.Fixed_Curve_Casement, WindowTypes.Fixed_Curve_Caseument_Right,
                   WindowTypes.Patio_Left_Circletop, WindowTypes.SunSation, WindowTypes.Fixed_Curve_Slider
                ' Bars start at the shorter side line: light bottom plus the smaller trim height.
                ' For example, bottom 0 with trims 30 and 28 gives bottomPos 28 and hubTopYpos
                ' 27.5 for a 1.0 bar.
                If ltTrimLine <= rtTrimLine Then
                    bottomPos = m_dLightBottom + ltTrimLine
                Else
                    bottomPos = m_dLightBottom + rtTrimLine
                End If
                dXcenter = (dLightLeft + dLightRight) * 0.5
                hubTopYpos = bottomPos - dBarHalf
            Case WindowTypes.SunSation_Primary, WindowTypes.Patio_Full_Circletop_Primary
                If ltTrimLine <= rtTrimLine Then
                    bottomPos = m_dLightBottom + ltTrimLine
                Else
                    bottomPos = m_dLightBottom + rtTrimLine
                End If
                dXcenter = (dLightLeft + dLightRight) * 0.5
                hubTopYpos = bottomPos - dBarHalf
            Case WindowTypes.Circle_Primary
                ' Unlike the other window groups, Circle_Primary adds half a bar to the trim
                ' height instead of subtracting it.
                If ltTrimLine <= rtTrimLine Then
                    hubTopYpos = m_dLightBottom + ltTrimLine
                Else
                    hubTopYpos = m_dLightBottom + rtTrimLine
                End If
                dXcenter = (dLightLeft + dLightRight) * 0.5
                hubTopYpos += dBarHalf
            Case WindowTypes.DualRadius_TopCircletop
                If ltTrimLine <= rtTrimLine Then
                    bottomPos = m_dLightBottom + ltTrimLine
                Else
                    bottomPos = m_dLightBottom + rtTrimLine
                End If
                ' When tmp is a hub inside the sector, the start position is lowered by the
                ' difference between the top entity's radius and tmp's radius.
                If IsHubInSector(tmp) Then
                    dYtopCenter = GetEntityInfoDouble(tmp, EntityInfoTypes.Radius)
                    bottomPos -= Math.Abs(dArcRadi - dYtopCenter)
                End If

                dXcenter = (dLightLeft + dLightRight) * 0.5
                hubTopYpos = bottomPos - dBarHalf
            Case WindowTypes.Circle
                ' Circle windows draw their vertical bars first and then create their horizontal
                ' arc bars directly, without DrawFullBar or the general path below.
                DoSectorVerticalBars()
                nspokeHalf = g_clsLineItems.Item(g_sKeyName).LitesHA
                nspokeHalf -= 1

                ' LitesHA of 1 or less means no horizontal bars, and False is returned.
                If nspokeHalf <= 0 Then
                    Exit Function
                End If

                dXcenter = dArcCenterX
                hubTopYpos = m_dLightTop - dBarHalf

                g_cTGData.MouseX = dArcCenterX
                g_cTGData.MouseY = dArcCenterY
                g_BarWork = BarWorkTypes.SectorHorizontal

                dTotalHA = Math.Abs(m_dLightTop - m_dLightBottom)
                ' Spacing is centre-to-centre over the full light height, without subtracting bar
                ' thickness: height 30 with LitesHA 3 gives 2 bars centred 10 and 20 above the
                ' light bottom.
                spaceGap = dTotalHA / (nspokeHalf + 1)

                i = 1
                For i = 1 To nspokeHalf
                    barCenterY = m_dLightBottom + spaceGap * i
                    rtBotY = barCenterY - g_dCurrentBarSize / 2
                    ' Right ends are the arc's X at the bar's lower and upper edges; the left ends
                    ' mirror them about the arc centre X, so each bar is symmetric.
                    rtBotX = modMathUtils.XArcCoord(dArcCenterX, dArcCenterY, dArcRadi, rtBotY, 0)
                    rtTopY = barCenterY + g_dCurrentBarSize / 2
                    rtTopX = modMathUtils.XArcCoord(dArcCenterX, dArcCenterY, dArcRadi, rtTopY, 0)
                    ltBotY = barCenterY - g_dCurrentBarSize / 2
                    ltBotX = dArcCenterX - (rtBotX - dArcCenterX)
                    ltTopY = barCenterY + g_dCurrentBarSize / 2
                    ltTopX = dArcCenterX - (rtTopX - dArcCenterX)
                    iDLOLast = g_cTGData.CreateBarsHVA(rtBotX, rtBotY, rtTopX, rtTopY, ltBotX, ltBotY, ltTopX, ltTopY, BarWorkTypes.HorizontalArc)
                    g_cTGData.DeselectBar(iDLOLast)
                Next

                DoSectorHorizontalBars = True
                Exit Function
        End Select

        ' LitesHA above 1 gives one fewer bar than lites, 1 stays 1 so a single bar is still
        ' drawn, and 0 or less exits after the mouse position has been set.
        nspokeHalf = g_clsLineItems.Item(g_sKeyName).LitesHA

        If nspokeHalf > 1 Then
            nspokeHalf -= 1
        End If

        'These user entered values are still needed for the Vbars bottom point dimensioning
        g_cTGData.MouseX = dXcenter
        ' MouseY keeps the position before the half-bar subtraction below, which only changes the
        ' local value used for spacing.
        g_cTGData.MouseY = hubTopYpos
        g_BarWork = BarWorkTypes.SectorHorizontal

        hubTopYpos -= dBarHalf

        If nspokeHalf <= 0 Then
            Exit Function
        End If
        ''create_VBar
        iDLOLast = DrawFullBar(BarWorkTypes.Horizontal)
        g_cTGData.DeselectBar(iDLOLast)
        ' A zero index means the first bar was not created, so no vertical or further horizontal
        ' bars are drawn and False is returned; DeselectBar has already run by then.
        If iDLOLast = 0 Then Exit Function

        ''check for vert bars configs, so we need not do extra work

        If doSvBars Then
            DoSectorVerticalBars()
        End If

        ' Height available for the remaining bars: from the light bottom up to the lowered
        ' first-bar position.
        dTotalHA = Math.Abs(hubTopYpos - m_dLightBottom)

        ''spokegap
        barTotalHt = (nspokeHalf * g_dCurrentBarSize)
        ' Bar thickness is removed before dividing: height 31 with 2 bars of size 1.0 gives a gap
        ' of 29/3, about 9.667.
        spaceGap = (dTotalHA - barTotalHt) / (nspokeHalf + 1)

        ' The extra bars are drawn only when LitesHA is above 1; with LitesHA of 1 only the first
        ' bar exists.
        If g_clsLineItems.Item(g_sKeyName).LitesHA > 1 Then
            For i = 1 To nspokeHalf
                ' The current DLO is reset to 0 before each draw, so every bar is placed against
                ' the first DLO.
                SetCurrDLO(0)
                ' Bar i sits after i gaps and i bar widths, less half a bar: with the numbers
                ' above, 10.667 - 0.5 = 10.167 and 21.333 - 0.5 = 20.833.
                hubTopYpos = m_dLightBottom + ((spaceGap + g_dCurrentBarSize) * i)
                hubTopYpos = hubTopYpos - dBarHalf
                g_cTGData.MouseY = hubTopYpos
                iDLOLast = DrawFullBar(BarWorkTypes.Horizontal)
                g_cTGData.DeselectBar(iDLOLast)
            Next
        End If

        DoSectorHorizontalBars = True

        Exit Function
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.DoSectorHorizontalBars")
        DoSectorHorizontalBars = False
    End Function
End Class
