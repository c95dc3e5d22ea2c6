' Adds two jobs to the bar-rules class: placing border-frame bars light by light, and sending a
' grille pattern string to the routine that draws it. Border_Frame_6LiteCW uses the window type,
' g_DLOCount and the DLO index to pick edge-bar helpers plus one center bar. Each center bar or
' segment helper first calls SetCurrDLO so that the m_dLight* bounds describe the chosen light,
' then works from those bounds. DrawStandardPattern and DrawCustomPattern test the bar type in a
' fixed order, and the first test that matches wins. Most branches clear existing bars through
' g_cTGData before drawing, and several read RadiusLights or lite counts from the line item.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports EltaVex.CAD.Geometry
Imports EltaVex.MathUtils
Imports EltaVex.QuickQuote.BLDraw.devDept.CADImport.Globals
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Interfaces.BLDraw.DataModels

Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' index is the DLO being framed. Each branch gives one of two layouts: left, right and
    ''' center-horizontal bars, or top, bottom and center-vertical bars. Window types not listed
    ''' draw nothing, though g_BarWork is still changed.
    ''' </summary>
    Private Sub Border_Frame_6LiteCW(index As Integer)
        On Error GoTo ERROR_LABEL

        ' sMsg is only passed to the edge-bar helpers and is never read here.
        Dim sMsg As String

        ' Set before the Select, so downstream bar routines see BW_6CWV even when no case matches.
        g_BarWork = BarWorkTypes.BW_6CWV

        Select Case g_WinType
            ' For these types the layout depends on the light's proportions: a wide DLO gets the
            ' horizontal-center layout, a tall or square one gets the vertical-center layout.
            Case WindowTypes.DH200S,
                WindowTypes.PictureWindow,
                WindowTypes.TriPicture,
                WindowTypes.Twin204S,
                WindowTypes.WU_PICTURE,
                WindowTypes.WU_RECEPTOR,
                WindowTypes.WU_DLORBERTH,
                WindowTypes.WU_LESCANPARR,
                WindowTypes.WU_LESCANT,
                WindowTypes.WU_LESTOLL,
                WindowTypes.WU_WISCONSINARCH,
                WindowTypes.WU_LELAMINATE,
                WindowTypes.WU_RECARCH,
                WindowTypes.WU_RECTOP,
                WindowTypes.WU_LEUOLT,
                WindowTypes.WU_LEUYULEIHUA,
                WindowTypes.WU_RECUOLT,
                WindowTypes.WU_RECRUL,
                WindowTypes.Scallop,
                WindowTypes.SlimScallop,
                WindowTypes.Parallelogram,
                WindowTypes.Pentagon,
                WindowTypes.ROUND,
                WindowTypes.TOP_SPRING_QO,
                WindowTypes.TopSpring,
                WindowTypes.WU_LEHopper,
                WindowTypes.WU_RECHopper,
                WindowTypes.WU_ARCH,
                WindowTypes.WU_leReceptor,
                WindowTypes.WU_leRul,
                WindowTypes.WU_leUol,
                WindowTypes.WU_RECUOLTLITE,
                WindowTypes.WU_LEUOLTLITE,
                WindowTypes.BayOperator,
                WindowTypes.BowOperator

                If DloWiderThanTall(index) = True Then
                    BF_LeftBar(index, False, sMsg)
                    BF_RightBar(index, False, sMsg)
                    BF_CenterHorzBar(index, False)
                Else
                    BF_TopBar(index, False)
                    BF_BottomBar(index, False, sMsg)
                    BF_CenterVertBar(index, False)
                End If

            ' Same proportional rule as the first group, kept as a separate list of window types.
            Case WindowTypes.DG225PICTURE,
                WindowTypes.DG226ARCH,
                WindowTypes.DG227AWNING,
                WindowTypes.DHOP209,
                WindowTypes.DHPICTURE211,
                WindowTypes.DHROUND213,
                WindowTypes.DOOR215,
                WindowTypes.ELLIPTICAL,
                WindowTypes.PictureSDL,
                WindowTypes.TransomDome,
                WindowTypes.U700,
                WindowTypes.GARDEN_RAMBOW,
                WindowTypes.GARDEN_ARCH_RAMBOW_TRANS,
                WindowTypes.QEYELET,
                WindowTypes.SDLBayW_DESIGNBAY,
                WindowTypes.SDLBayW_DESIGNBOW,
                WindowTypes.leNeoRad_Patio32x68,
                WindowTypes.GARDEN_BOWW,
                WindowTypes.leNeoRad_Patio36x68,
                WindowTypes.Hexagon

                If DloWiderThanTall(index) = True Then
                    BF_LeftBar(index, False, sMsg)
                    BF_RightBar(index, False, sMsg)
                    BF_CenterHorzBar(index, False)
                Else
                    BF_TopBar(index, False)
                    BF_BottomBar(index, False, sMsg)
                    BF_CenterVertBar(index, False)
                End If

            ' These bay and bow types always get the horizontal-center layout, whatever the DLO
            ' proportions.
            Case WindowTypes.SDLBayW,
                WindowTypes.SDLBayW_DESIGNBOWARCH,
                WindowTypes.BayW128,
                WindowTypes.BowW

                BF_LeftBar(index, False, sMsg)
                BF_RightBar(index, False, sMsg)
                BF_CenterHorzBar(index, False)

            ' Framed only when the unit has exactly two DLOs, and then only DLO 1; DLO 0 and any
            ' other count draw nothing.
            Case WindowTypes.WU_leMovingPic,
                WindowTypes.WU_RECMOVINGPIC,
                WindowTypes.WU_LegTOP_Picture
                Select Case g_DLOCount
                    Case 2
                        Select Case index
                            Case 1
                                BF_TopBar(index, False)
                                BF_BottomBar(index, False, sMsg)
                                BF_CenterVertBar(index, False)
                        End Select
                End Select

            ' With three DLOs, DLOs 1 and 2 get the horizontal-center layout and DLO 0 is left
            ' unframed; other DLO counts draw nothing.
            Case WindowTypes.WU_RECSIDELW3p,
                WindowTypes.WU_recTRANSOM,
                WindowTypes.WU_leCUTCOR3p
                Select Case g_DLOCount
                    Case 3
                        Select Case index
                            Case 1, 2
                                BF_LeftBar(index, False, sMsg)
                                BF_RightBar(index, False, sMsg)
                                BF_CenterHorzBar(index, False)
                        End Select
                End Select

            ' Mirror of the previous group: three DLOs, DLOs 1 and 2, but with the vertical-center
            ' layout.
            Case WindowTypes.WU_leSIDELIGHT,
                WindowTypes.WU_LETRANSOM,
                WindowTypes.WU_recCUTCOR3p
                Select Case g_DLOCount
                    Case 3
                        Select Case index
                            Case 1, 2
                                BF_TopBar(index, False)
                                BF_BottomBar(index, False, sMsg)
                                BF_CenterVertBar(index, False)
                        End Select
                End Select

            ' With five DLOs, DLOs 1 to 4 get the horizontal-center layout; DLO 0 and other counts
            ' are skipped.
            Case WindowTypes.WU_recPICTURE5p,
                WindowTypes.WU_leRADIUS5p,
                WindowTypes.WU_leRADIUSLEFT5p,
                WindowTypes.WU_leCUTRADIUS5p,
                WindowTypes.WU_FANTRANSOM,
                WindowTypes.WU_ARCHTRANSOM,
                WindowTypes.WU_JALOUSIE1,
                WindowTypes.WU_JALOUSIE2,
                WindowTypes.WU_JALOUSIETRANSOM1,
                WindowTypes.WU_JALOUSIETRANSOM2,
                WindowTypes.WU_JALOUSIETRANSOM3

                Select Case g_DLOCount
                    Case 5
                        Select Case index
                            Case 1, 2, 3, 4
                                BF_LeftBar(index, False, sMsg)
                                BF_RightBar(index, False, sMsg)
                                BF_CenterHorzBar(index, False)
                        End Select
                End Select
        End Select

        ' Exit before the handler so a normal run never reaches the error code.
        Exit Sub

ERROR_LABEL:
        ' When ErrMustStop returns True, Resume re-runs the statement that failed; otherwise
        ' ErrorIn records the error under this routine's name and the sub ends without drawing the
        ' rest.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.Border_Frame_6LiteCW", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ' * Border Frame for 3, 4, and 5 Lite Geometries *************************
    ' ************************************************************************

    ' * Single & Center Segmental Bar
    Private Function BF_CenterVertBar(dlo As Integer,
                                      offset As Boolean) As Long

        ' Places one full vertical bar through the middle of the DLO's light opening and returns
        ' DrawFullBar's result.
        Dim dBarWidth As Double
        Dim dTempFixed As Double

        On Error GoTo FUNC_ERROR

        dTempFixed = 0
        dBarWidth = 0
        ' dBarWidth is half the current bar size rounded to 3 places; with g_dCurrentBarSize 1.0
        ' it is 0.5.
        dBarWidth = RndDbl((g_dCurrentBarSize) / 2, 3)

        ' -- check offset
        If Not offset Then
            ' -- middle bar, no offset
            dTempFixed = 0
        Else
            ' -- diff bar, offset (unless fixed offset not yet defined)
            dTempFixed = m_Bar_Adjust
            ' With offset True and no adjustment yet, m_Bar_Adjust is set to 2 for later calls;
            ' dTempFixed keeps the value read before this.
            If m_Bar_Adjust = 0 Then
                m_Bar_Adjust = 2
            End If
        End If

        ' -- set current DLO
        SetCurrDLO(dlo)

        ' -- middle vert bar
        g_cTGData.MouseX = (m_dLightLeft + m_dLightRight) / 2 - (dBarWidth / 2)
        ' MouseX is the light's horizontal midpoint moved left by half of dBarWidth, and MouseY is
        ' the vertical midpoint. For example, left 0, right 20 and bar size 1.0 give MouseX 10 −
        ' 0.25 = 9.75.
        g_cTGData.MouseY = (m_dLightTop + m_dLightBottom) / 2

        ' The mouse coordinates must be set before this call, because they are the only position
        ' prepared here for DrawFullBar.
        BF_CenterVertBar = DrawFullBar(BarWorkTypes.BW_CVB)

        Exit Function

FUNC_ERROR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.BF_CenterVertBar", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        ' On error the function returns False, which becomes 0 in the Long result.
        BF_CenterVertBar = False

    End Function

    ''' <summary>
    ''' Draws short horizontal stubs, 3 units long, at the left edge of DLO 0 or the right edge of
    ''' DLO 1, spaced evenly up the light. Other DLO indexes run the loop but draw nothing.
    ''' </summary>
    Private Sub BF_CenterHorzSeg(dlo As Integer)

        Dim i, j, k As Integer
        Dim dBarLen, dBarWidth, dDivOffset, dTemp, dTempFix As Double
        Dim dTempTopLeftSeg, dTempTopRightSeg As Double
        Dim dTempBottomLeftSeg, dTempBottomRightSeg As Double
        Dim dSpace, dTop, dBottom As Double
        Dim bOddWide As Boolean

        On Error GoTo FUNC_ERROR

        ' -- init
        dTop = 0
        dBottom = 0
        dSpace = 0
        dDivOffset = 0
        j = 0
        k = 0
        dTempFix = 0
        dTempTopLeftSeg = 0
        dTempTopRightSeg = 0
        dTempBottomLeftSeg = 0
        dTempBottomRightSeg = 0
        dBarLen = 0
        dBarWidth = 0
        bOddWide = False


        ' -- set globals
        dBarLen = 3
        ' Half the bar size; it is added to each stub position and then taken away again when the
        ' stub is drawn.
        dBarWidth = RndDbl((g_dCurrentBarSize) / 2, 3)

        ' SetCurrDLO and DoLiteBreaksWithCorrectDloIndex run before the m_dLight* bounds and
        ' m_lLitesHighA are read below.
        SetCurrDLO(dlo)

        ' *** horizontal bar at center of picture lites
        DoLiteBreaksWithCorrectDloIndex(dlo)
        ' With 3 or fewer lites high, no stubs are drawn.
        If m_lLitesHighA > 3 Then
            ' The usable span starts 3 units plus one bar size inside the bottom bound and ends
            ' the same distance inside the top bound.
            dTop = m_dLightBottom + dBarLen + g_dCurrentBarSize
            dBottom = m_dLightTop - dBarLen - g_dCurrentBarSize
            j = m_lLitesHighA - 3
            ' The span, minus j bar widths, is split into j+1 equal gaps. With bottom 0, top 30,
            ' bar 1 and 5 lites high: span 4 to 26, j 2, gap 20/3 ≈ 6.667.
            dSpace = (dBottom - dTop - j * g_dCurrentBarSize) / (j + 1)
            For i = 1 To j
                ' Stub i starts after i gaps and i−1 bars. Continuing the example, the stubs sit
                ' at 10.667 and 18.333, which leaves gaps of 6.667 between the stubs and the span
                ' ends.
                dTempTopLeftSeg = dTop + dSpace * i + g_dCurrentBarSize * (i - 1) + dBarWidth
                ' dDivOffset stays 0, so the stub runs from the left bound to 3 units inside it.
                dTempTopRightSeg = m_dLightLeft + dBarLen + dDivOffset
                If dlo = 0 Then
                    DrawBarSegment(m_dLightLeft, dTempTopRightSeg, dTempTopLeftSeg - dBarWidth, 3)
                End If
                ' For DLO 1 the stub instead runs from 3 units inside the right bound out to that
                ' bound.
                dTempTopRightSeg = m_dLightRight - dBarLen - dDivOffset
                If dlo = 1 Then
                    DrawBarSegment(dTempTopRightSeg, m_dLightRight, dTempTopLeftSeg - dBarWidth, 3)
                End If
            Next
        End If

        Exit Sub

FUNC_ERROR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.BF_CenterHorzSeg", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Vertical counterpart of BF_CenterHorzSeg. It draws 3-unit vertical stubs spaced across the
    ''' width: against the top bound for DLO 0 and the bottom bound for DLO 1.
    ''' </summary>
    Private Sub BF_CenterVertSeg(dlo As Integer)

        Dim i, j, k As Integer
        Dim dBarLen, dBarWidth, dDivOffset, dTemp, dTempFix As Double
        Dim dTempTopLeftSeg, dTempTopRightSeg As Double
        Dim dTempBottomLeftSeg, dTempBottomRightSeg As Double
        Dim dSpace, dNear, dFar As Double
        Dim bOddHigh As Boolean

        On Error GoTo FUNC_ERROR

        ' -- init
        dNear = 0
        dFar = 0
        dSpace = 0
        dDivOffset = 0
        j = 0
        k = 0
        dTempFix = 0
        dTempTopLeftSeg = 0
        dTempTopRightSeg = 0
        dTempBottomLeftSeg = 0
        dTempBottomRightSeg = 0
        dBarLen = 0
        dBarWidth = 0
        bOddHigh = False

        ' -- set globals
        dBarLen = 3
        dBarWidth = RndDbl((g_dCurrentBarSize) / 2, 3)

        ' The light bounds and m_lLitesWideA must come from SetCurrDLO and
        ' DoLiteBreaksWithCorrectDloIndex before they are used.
        SetCurrDLO(dlo)

        ' *** vertical bar segment at center of light
        DoLiteBreaksWithCorrectDloIndex(dlo)
        ' Stubs are drawn only when the light is more than 3 lites wide.
        If m_lLitesWideA > 3 Then
            dNear = m_dLightLeft + dBarLen + g_dCurrentBarSize
            dFar = m_dLightRight - dBarLen - g_dCurrentBarSize
            j = m_lLitesWideA - 3
            ' Same equal-gap spacing along X. With left 0, right 20, bar 1 and 4 lites wide: span
            ' 4 to 16, j 1, gap (12−1)/2 = 5.5, so one stub at 9.5 to 10.5, centred on 10.
            dSpace = (dFar - dNear - j * g_dCurrentBarSize) / (j + 1)
            For i = 1 To j
                dTempTopLeftSeg = dNear + dSpace * i + g_dCurrentBarSize * (i - 1) + dBarWidth
                dTempTopRightSeg = m_dLightTop - dBarLen - dDivOffset
                ' DLO 0 gets a stub from 3 units below the top bound up to the top bound; DLO 1
                ' gets one from the bottom bound up 3 units. DrawBarSegment is called with 4 here
                ' and with 3 in the horizontal version.
                If dlo = 0 Then
                    DrawBarSegment(dTempTopRightSeg, m_dLightTop, dTempTopLeftSeg - dBarWidth, 4)
                End If
                dTempTopRightSeg = m_dLightBottom + dBarLen + dDivOffset
                If dlo = 1 Then
                    DrawBarSegment(m_dLightBottom, dTempTopRightSeg, dTempTopLeftSeg - dBarWidth, 4)
                End If
            Next
        End If

        Exit Sub

FUNC_ERROR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.BF_CenterVertSeg", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    '------------------------------

    Private Function BF_CenterHorzBar(dlo As Integer, offset As Boolean) As Long
        ' Horizontal twin of BF_CenterVertBar. It puts one full bar across the middle of the DLO
        ' and returns DrawFullBar's result.
        Dim dBarWidth As Double
        Dim dTempFixed As Double

        On Error GoTo FUNC_ERROR

        dBarWidth = 0
        dTempFixed = 0
        dBarWidth = RndDbl((g_dCurrentBarSize) / 2, 3)

        ' -- check offset
        If Not offset Then
            ' -- middle bar, no offset
            dTempFixed = 0
        Else
            ' -- diff bar, offset (unless fixed offset not yet defined)
            dTempFixed = m_Bar_Adjust
            ' Same side effect as in the vertical version: an offset call with m_Bar_Adjust at 0
            ' leaves it at 2.
            If m_Bar_Adjust = 0 Then
                m_Bar_Adjust = 2
            End If
        End If

        ' -- set current DLO
        SetCurrDLO(dlo)

        ' -- horz bar at center
        g_cTGData.MouseX = (m_dLightLeft + m_dLightRight) / 2
        ' Here Y is the one shifted: bottom 0, top 30 and bar size 1.0 give MouseY 15 − 0.25 =
        ' 14.75, while MouseX stays at the plain midpoint.
        g_cTGData.MouseY = (m_dLightTop + m_dLightBottom) / 2 - (dBarWidth / 2)

        BF_CenterHorzBar = DrawFullBar(BarWorkTypes.BW_CHB)

        Exit Function

FUNC_ERROR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.BF_CenterHorzBar", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        ' Any error makes the function return 0.
        BF_CenterHorzBar = False

    End Function

    ' --New Facing Lite Code---------------------------

    Private Sub DrawStandardPattern(barType As String, lineItem As IBLLineItem)
        ' Draws a named standard pattern for the line item. Names are tested case-insensitively in
        ' order, and an unrecognised barType draws nothing.
        On Error GoTo FUNC_ERROR

        Dim rc As Boolean
        Dim LiteInfo(5) As Object
        Dim lLitePattern As Object
        Dim dimLenFraction As String = String.Empty


        ' The first matching case wins. A barType of Nothing passes the String.Equals tests and
        ' then raises an error at the first StartsWith, which goes to FUNC_ERROR.
        Select Case True
            Case String.Equals(barType, "UNEVEN", StringComparison.OrdinalIgnoreCase)
                ' UNEVEN draws default bars only when no bar exists yet, so bars already in place
                ' are kept.
                If Not g_cTGData.BarExists() Then
                    g_BarWork = BarWorkTypes.BW_VCBUN
                    DrawDefaultBars(-1, False, False, 0, 0)
                End If
            Case String.Equals(barType, "EVEN", StringComparison.OrdinalIgnoreCase)
                ' From here to the end of the sub, errors are skipped silently instead of going to
                ' FUNC_ERROR.
                On Error Resume Next
                lLitePattern = lineItem.RadiusLights
                ' A RadiusLights array leads to the matched spoke and hub drawing, and the sub
                ' always exits after it. If that call returns False, radius patterns and some
                ' window-specific default bars are drawn as well.
                If lLitePattern IsNot Nothing AndAlso VarType(lLitePattern) = (VariantType.Array Or VariantType.Object) Then
                    rc = Do_Matched_Spokes_Hubs_Bars(lLitePattern)
                    If rc = 0 Then
                        Radius_LitePatterns(lLitePattern)
                        Select Case g_WinType
                            Case WindowTypes.ElliposeDivided, WindowTypes.Collonial, WindowTypes.ColonialArch, WindowTypes.EllipticalArch1, WindowTypes.EllipticalArch2, WindowTypes.EllipticalArch3
                                DrawDefaultBars(-1, False, False, 0, 0)
                            Case WindowTypes.WIN_270
                                DrawDefaultBars(1, False, False, 0, 0)
                        End Select
                    End If
                    Exit Sub
                ElseIf CInt(lLitePattern) = -1 Then
                    Exit Sub
                End If
                ' Every other EVEN case clears all bars, then redraws either inverted half-round
                ' bars for the listed arch types or default bars.
                g_cTGData.DeleteBar(True, Integer.MinValue)
                Select Case g_WinType
                    Case WindowTypes.WU_recHoppArch, WindowTypes.WU_leReceptorArch, WindowTypes.WU_leHoppArch, WindowTypes.WU_recReceptorArch, WindowTypes.WU_leSCANPARR, WindowTypes.WU_leParrelloToll, WindowTypes.WU_leParrTopArch, WindowTypes.WU_recSCANPARR, WindowTypes.WU_ParrelloToll, WindowTypes.WU_recParrTopArch
                        DrawInvertedHalfRoundBars()
                    Case Else
                        Call DrawDefaultBars(-1, False, False, 0, 0)
                End Select
            Case String.Equals(barType, "DIAMOND", StringComparison.OrdinalIgnoreCase)
                g_cTGData.DeleteBar(True, Integer.MinValue)
                ' DIAMOND and GOTHIC differ only in the first LiteInfo flag (0 versus 1); both
                ' pass the line item's lite counts wide and high.
                LiteInfo(0) = 0
                LiteInfo(1) = lineItem.LitesWA
                LiteInfo(2) = lineItem.LitesHA
                Call DrawDiamond(LiteInfo)
            Case barType.StartsWith("PRAIRIE", StringComparison.OrdinalIgnoreCase)
                g_cTGData.DeleteBar(True, Integer.MinValue)
                ' DimensionV becomes text. Empty text means 4.0; otherwise Val takes the leading
                ' number, so "2.5" gives 2.5.
                dimLenFraction = CStr(lineItem.DimensionV)
                If String.IsNullOrEmpty(dimLenFraction) Then
                    LiteInfo(0) = 4.0
                Else
                    LiteInfo(0) = Val(dimLenFraction)
                End If
                LiteInfo(1) = 1
                LiteInfo(2) = 0
                Call DrawPrairie(LiteInfo)
            ' Unlike PRAIRIE, ARISTOCRAT does not clear existing bars, and it passes LitesWA in
            ' LiteInfo(3).
            Case barType.StartsWith("ARISTOCRAT", StringComparison.OrdinalIgnoreCase)
                dimLenFraction = CStr(lineItem.DimensionV)
                If String.IsNullOrEmpty(dimLenFraction) Then
                    LiteInfo(0) = 4.0
                Else
                    LiteInfo(0) = Val(dimLenFraction)
                End If
                LiteInfo(1) = 1
                LiteInfo(2) = 1
                LiteInfo(3) = lineItem.LitesWA
                Dim bottomBar As Boolean = True
                Dim centerSpoke As Boolean = True
                ' Each flag turns off if its keyword appears anywhere in barType,
                ' case-insensitively; "ARISTOCRAT_NOBOTTOMBAR" gives bottomBar False and
                ' centerSpoke True.
                bottomBar = InStr(barType, "NOBOTTOMBAR", CompareMethod.Text) = 0
                centerSpoke = InStr(barType, "NOCENTERSPOKE", CompareMethod.Text) = 0
                Call DrawPrairie(LiteInfo, Nothing, bottomBar, centerSpoke)
            Case String.Equals(barType, "GOTHIC", StringComparison.OrdinalIgnoreCase)
                g_cTGData.DeleteBar(True, Integer.MinValue)
                LiteInfo(0) = 1
                LiteInfo(1) = lineItem.LitesWA
                LiteInfo(2) = lineItem.LitesHA
                Call DrawGothic(LiteInfo)
            Case String.Equals(barType, "RADIUS", StringComparison.OrdinalIgnoreCase)
                g_cTGData.DeleteBar(True, Integer.MinValue)
                LiteInfo(0) = 1
                LiteInfo(1) = lineItem.LitesWA
                LiteInfo(2) = lineItem.LitesHA
                ' RADIUS uses the same LiteInfo layout as GOTHIC but draws through DrawRadius.
                DrawRadius(LiteInfo)
        End Select

        Exit Sub

FUNC_ERROR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DrawStandardPattern", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Routes a custom grille code to its drawing routine. Case order matters, because several
    ''' later prefix tests would also match earlier names.
    ''' </summary>
    Private Sub DrawCustomPattern(barType As String, lineItem As IBLLineItem)

        On Error GoTo FUNC_ERROR

        Dim liteType As String = String.Empty

        ' The Canadian prefixes start with "C" and must be tested before the single-letter group,
        ' or they would go to Parse_Values instead.
        Select Case True
            Case barType.StartsWith("LP16", StringComparison.OrdinalIgnoreCase),
                barType.StartsWith("LP14", StringComparison.OrdinalIgnoreCase),
                barType.StartsWith("LP18", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "OH-51", StringComparison.OrdinalIgnoreCase)
                DrawCustomPatternLP141618(barType)
                Exit Sub
            Case String.Equals(barType, "31CSH", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "32CSH", StringComparison.OrdinalIgnoreCase)
                DrawCSH31CSH32(barType)
                Exit Sub
            Case barType.StartsWith("CanadianExtendedFacingRadiusGrids", StringComparison.OrdinalIgnoreCase)
                ' The text after the first underscore is passed on ("Prefix_abc" gives "abc").
                ' With no underscore, IndexOf returns −1, so the whole string is passed.
                CanadianExtendedFacingRadiusGrids(patternString:=barType.Substring(barType.IndexOf("_") + 1))
                Exit Sub
            Case barType.StartsWith("CanadianExtendedHalfRoundRadiusGrids", StringComparison.OrdinalIgnoreCase)
                CanadianExtendedHalfRoundRadiusGrids(patternString:=barType.Substring(barType.IndexOf("_") + 1))
                Exit Sub
            Case String.Equals(barType, "31H", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "31CH", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "41H", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "41CH", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "51H", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "51CH", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "31OH", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "31COH", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "41OH", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "41COH", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "51OH", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "51COH", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "32H", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "32OH", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "42H", StringComparison.OrdinalIgnoreCase),
                String.Equals(barType, "42OH", StringComparison.OrdinalIgnoreCase)

                DrawUnitedSegmentalRadius(barType)
                Exit Sub
            ' Any code starting with one of these letters, a colon or DragonEye is parsed and
            ' drawn by Do_CustomGrill; codes matching none of the cases draw nothing.
            Case barType.StartsWith("A", StringComparison.OrdinalIgnoreCase),
                barType.StartsWith("B", StringComparison.OrdinalIgnoreCase),
                barType.StartsWith("C", StringComparison.OrdinalIgnoreCase),
                barType.StartsWith("E", StringComparison.OrdinalIgnoreCase),
                barType.StartsWith("P", StringComparison.OrdinalIgnoreCase),
                barType.StartsWith("T", StringComparison.OrdinalIgnoreCase),
                barType.StartsWith(":", StringComparison.OrdinalIgnoreCase),
                barType.StartsWith("S", StringComparison.OrdinalIgnoreCase),
                barType.StartsWith("R", StringComparison.OrdinalIgnoreCase),
                barType.StartsWith("DragonEye", StringComparison.OrdinalIgnoreCase),
                barType.StartsWith("G", StringComparison.OrdinalIgnoreCase)

                Parse_Values(barType)

                Select Case g_WinType
                    Case WindowTypes.WU_recARCH, WindowTypes.WU_leArch, WindowTypes.WU_leArch2,
                         WindowTypes.WU_recARCH2, WindowTypes.WU_RECTOP2, WindowTypes.WU_RECARCH2, WindowTypes.WU_RECREC, WindowTypes.WU_LETOP2, WindowTypes.WU_LEARCH2
                        ' -m required for LP_LRL code to find two available spoke numbers for ONE of the two Sets of Spoke numbers used in this section.
                        Dim lPattern As Object
                        ' Errors while reading RadiusLights are ignored only for that one read,
                        ' then normal handling comes back.
                        On Error Resume Next
                        lPattern = lineItem.RadiusLights
                        On Error GoTo FUNC_ERROR

                        ' Radius patterns are loaded only when RadiusLights is an array; otherwise
                        ' Do_CustomGrill runs without them.
                        If IsArray(lPattern) Then
                            Call Radius_LitePatterns(lPattern)
                        End If
                End Select

                ' Do_CustomGrill runs for every window type in this group, after Parse_Values.
                Call Do_CustomGrill(barType)
        End Select

        Exit Sub

FUNC_ERROR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' The handler logs barType and lineItem along with the routine name.
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DrawCustomPattern(barType,lineItem)", New Object() {barType, lineItem}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Draws the open-bottom radius sector pattern, and only for WU_recARCH2.
    ''' </summary>
    Private Sub DrawCustomPatternLP141618(liteType As String)
        On Error GoTo FUNC_ERROR

        'don't check for WindowTypes.WDO, it can be one or two DLO's
        If g_WinType <> WindowTypes.WU_recARCH2 Then _
            Exit Sub

        ' Units with fewer than 3 lites wide on the current line item draw nothing.
        If g_clsLineItems(g_sKeyName).LitesWA < 3 Then _
            Exit Sub

        Dim clsOpenBottomSector As RadiusSectorOps = New RadiusSectorOps()

        With clsOpenBottomSector
            ' OH-51 is the only code that sets BarTopsAtTopHorzBar. The flag is set before the
            ' drawing calls so they can see it; the hub, horizontal lines and vertical lines with
            ' spokes are then drawn in that order.
            .BarTopsAtTopHorzBar = String.Equals(liteType, "OH-51", StringComparison.OrdinalIgnoreCase)
            .DrawOpenBottomSectorHub()
            .DrawOpenBottomSectorHorzLines(Nothing)
            .DrawOpenBottomSectorVertLinesAndSpokes()
        End With
        Exit Sub

FUNC_ERROR:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DrawCustomPatternLP16", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Draws the 31CSH or 32CSH radius pattern for WU_recARCH2 only. There is no handler here, so
    ''' an error goes to the caller's active handler.
    ''' </summary>
    Private Sub DrawCSH31CSH32(liteType As String)

        If g_WinType <> WindowTypes.WU_recARCH2 Then _
            Exit Sub

        ' Set to 1 for 31CSH and 2 for 32CSH; it stays 0 for any other text.
        Dim arcBarIndex As Integer
        If liteType.StartsWith("31CSH", StringComparison.OrdinalIgnoreCase) Then
            ' -- 31 center spoke
            arcBarIndex = 1
        ElseIf liteType.StartsWith("32CSH", StringComparison.OrdinalIgnoreCase) Then
            ' -- offset center spoke
            arcBarIndex = 2
        End If

        ' The lists pass from call to call: clsShortHorzBar goes to DrawSpokesOnly and then
        ' DrawArcsToSpokes, and clsArcBar goes from DrawArcsToSpokes to DrawVertBarsOnly.
        ' Reordering the calls would change what each one receives.
        Dim clsShortHorzBar As New List(Of Double)
        Dim clsArcBar As New List(Of Double)
        Dim rso As New RadiusSectorOps()

        With rso
            .DrawSpokesOnly(clsShortHorzBar, True, False, Nothing, 0)
            ' arcBarIndex chosen above picks the arc set: 1 for the center-spoke variant, 2 for
            ' the offset one.
            .DrawArcsToSpokes(arcBarIndex, clsShortHorzBar, clsArcBar)
            .DrawCenterRadiusHub()
            .DrawVertBarsOnly(clsArcBar)
        End With
    End Sub

End Class
