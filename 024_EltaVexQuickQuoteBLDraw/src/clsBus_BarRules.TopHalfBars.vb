' Draws the bars in the top half of one lite opening of a window drawing. It places a horizontal
' split bar at a height taken from the midpoint, from an OFFSET measured down from the drawing
' height, or from a distance below the lite's top. It then adds evenly spaced horizontal breaks
' above the split, and vertical segments from the split up to the lite's top. Do_Top_Half selects
' the lite with SetCurrDLO and copies its edges from the m_dLight* fields. It picks bar counts
' from the current line item's LitesH* and LitesW* values by g_WinType and lite index. Bars are
' drawn by setting g_cTGData.MouseX/MouseY before DrawFullBar, or through DrawBarSegment, and each
' one is deselected straight after drawing; m_sBarString and m_iTmpIndex are shared members that
' some branches rewrite.
Option Strict Off
Option Explicit On


Imports EltaVex.QuickQuote.Interfaces.BLDraw

Imports EltaVex.QuickQuote.Interfaces.BLDraw.Extensions

Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' dloIndex picks which lite of the window gets bars. isDefault True puts the split at the
    ''' lite's vertical midpoint; False reads the split position from m_sBarString. Many window type
    ''' and index combinations leave without drawing anything.
    ''' </summary>
    Private Sub Do_Top_Half(ByVal dloIndex As Integer, ByVal isDefault As Boolean)
        ' Any runtime error jumps to ErrorHandler at the end, which either retries the failing
        ' statement or reports it under this method's name.
        On Error GoTo ErrorHandler

        Dim BarNdx As Integer, BarType As Integer, LiteIndex As Integer
        Dim LiteWid As Double
        Dim CurrBarSize As Double
        Dim RealTopLite As Integer
        Dim LiteHeightTop As Double, LiteHeightBottom As Double
        Dim SubLiteHeight As Double
        Dim SubLiteWidth As Double
        Dim LiteWidteft As Double, LiteWidRight As Double, LiteRoom As Double
        Dim LiteSpaceRoom As Double, NewCenterLeft As Double, topbar As Double
        Dim StartBar As Double
        Dim newCenter As Double
        Dim BarSeg As Double
        Dim BarMaxLen As Double
        Dim OrigTop As Double
        ' Becomes True only in the first group of the first Select Case, when IS_DLO_OffsetHorz
        ' reports the lite; an OFFSET bar string clears it again.
        Dim IsOffsetHorz As Boolean


        LiteWid = 0
        ' Half the bar width, rounded to 3 places, used to move from a bar's edge to its centre
        ' line; for example a bar size of 1.25 gives 0.625.
        CurrBarSize = RndDbl(g_dCurrentBarSize / 2, 3)
        ' Records in shared state that the bar work now in progress is top-half bars, before any
        ' drawing call below.
        g_BarWork = BarWorkTypes.TopHalfBars

        ' The lite must be selected before its edges are copied on the next lines; topbar is a
        ' working copy that can be lowered by 2 later while m_dLightTop stays as read.
        Call SetCurrDLO(dloIndex)
        NewCenterLeft = m_dLightLeft
        LiteWidRight = m_dLightRight
        LiteHeightBottom = m_dLightBottom
        topbar = m_dLightTop

        ' The first pass over the window type decides whether this lite gets top-half bars at all
        ' and, for some types, rewrites m_sBarString in place; the rewritten string stays in the
        ' member for later calls.
        Select Case g_WinType
            Case WindowTypes.Slider,
                WindowTypes.SingleHung,
                WindowTypes.DoubleHung,
                WindowTypes.Awning,
                WindowTypes.Awn_SDBLXOa,
                WindowTypes.FrenchScreen,
                WindowTypes.VinylHungStyle,
                WindowTypes.Fan2201,
                WindowTypes.DoubleDesignT,
                WindowTypes.CasementLeft,
                WindowTypes.CasementRight,
                WindowTypes.VentiCraft,
                WindowTypes.Picture

                ' m_iTmpIndex and IsOffsetHorz are set together here, and the 2-unit shift after
                ' the height calculation uses them.
                If IS_DLO_OffsetHorz(dloIndex) Then
                    m_iTmpIndex = dloIndex
                    IsOffsetHorz = True
                End If
            Case WindowTypes.AliSliderX,
                 WindowTypes.AliSliderXS,
                 WindowTypes.Gliderlite,
                 WindowTypes.GliderliteXS,
                 WindowTypes.Awn_SDBLXO
                ' Awn_SDBLXO is grouped with the slider types but only rewrites the bar string;
                ' the slider types instead draw top-half bars for lite 0 alone.
                If g_WinType = WindowTypes.Awn_SDBLXO Then
                    ' Strings of two characters or fewer and OFFSET strings are left as they are,
                    ' so the OFFSET branch below still sees them.
                    If Len(m_sBarString) > 2 AndAlso Not m_sBarString.StartsWith("OFFSET") Then
                        ' Keeps the number made of up to two characters after "TDP", passed
                        ' through Val and back to text, so "TDP12" becomes "12".
                        m_sBarString = Val(Mid(m_sBarString, InStr(1, m_sBarString, "TDP") + 3, 2)).ToString
                    End If

                ElseIf dloIndex <> 0 Then
                    ' The slider types in this group get top-half bars on lite 0 only.
                    Exit Sub
                End If
            Case WindowTypes.DoubleDesignT, WindowTypes.DogEar_L, WindowTypes.DesignT, WindowTypes.DogEar_R, WindowTypes.DoubleDT
                ' For these types lites 1 and 3 never get top-half bars.
                If dloIndex = 1 OrElse dloIndex = 3 Then Exit Sub
            Case WindowTypes.Fan220
                If dloIndex = 1 Then Exit Sub
            Case WindowTypes.SingleSlider, WindowTypes.Picture4Blade, WindowTypes.Awn_Trip
                ' With exactly three lites every index is processed; with any other count lites 1,
                ' 3 and 5 are skipped.
                If g_DLOCount <> 3 Then
                    If dloIndex = 1 Then Exit Sub
                    If dloIndex = 3 Then Exit Sub
                    If dloIndex = 5 Then Exit Sub
                End If

            Case WindowTypes.Deck_28
                ' Lites 1 and 4 of Deck_28 get no top-half bars.
                If dloIndex = 1 OrElse dloIndex = 4 Then
                    Exit Sub
                Else
                    If isDefault Then
                        ' With no bar string on lite 0, half the lite height is stored in
                        ' m_sBarString (as text under Option Strict Off). With top 40 and bottom 0
                        ' it stores "20", and the measured path then gives 40 - 20 = 20, the same
                        ' midpoint the default branch would give.
                        If (dloIndex = 0 AndAlso String.IsNullOrEmpty(m_sBarString)) Then
                            m_sBarString = (m_dLightTop - m_dLightBottom) / 2

                        End If
                        ' Clearing the ByVal copy sends every Deck_28 default call through the
                        ' measured-string path below, so its clamp to the lite bottom applies; the
                        ' caller's value is unchanged.
                        isDefault = False

                    End If
                End If
            Case WindowTypes.TRI_TDP90, WindowTypes.DesignM
                If dloIndex = 1 Then
                    Exit Sub
                End If
            Case Else
                ' For all other types, a bar string containing "TDP" is cut down to the two
                ' characters after it; strings without "TDP" pass through unchanged.
                If InStr(1, m_sBarString, "TDP") > 0 Then
                    m_sBarString = Mid(m_sBarString, InStr(1, m_sBarString, "TDP") + 3, 2)
                End If
        End Select

        If isDefault Then
            ' Default split height is the lite's midpoint plus half a bar: with bottom 0, top 40
            ' and bar size 1, this gives 20 + 0.5 = 20.5.
            LiteHeightBottom = (m_dLightTop - m_dLightBottom) * 0.5
            LiteHeightBottom = LiteHeightBottom + CurrBarSize
            LiteHeightBottom = m_dLightBottom + LiteHeightBottom
        Else
            ' An OFFSET string measures the split from the drawing height downward and cancels the
            ' 2-unit shift for the horizontally offset lite.
            If m_sBarString.StartsWith("OFFSET", StringComparison.OrdinalIgnoreCase) Then
                IsOffsetHorz = False
                ' Mid from position 7 skips the six characters of "OFFSET": with DrawingHeight 60
                ' and "OFFSET25" the split is 60 - 25 + 0.5 = 35.5 for a bar size of 1.
                LiteHeightBottom = g_cTGData.DrawingHeight - (Val(Mid(m_sBarString, 7)))
                LiteHeightBottom = LiteHeightBottom + CurrBarSize
                ' A split at or above the lite's top leaves no room for a top half, so nothing is
                ' drawn; one at or below the bottom is pulled up to 2 units above the bottom.
                If LiteHeightBottom >= m_dLightTop Then
                    Exit Sub
                ElseIf LiteHeightBottom <= m_dLightBottom Then
                    LiteHeightBottom = m_dLightBottom + 2
                End If


            Else
                ' A plain number is the distance down from the lite's top: with top 40, "10" and
                ' bar size 1 the split is 40 - 10 + 0.5 = 30.5, and a result at or below the
                ' bottom is raised to bottom + 2.
                LiteHeightBottom = m_dLightTop - Val(m_sBarString)
                LiteHeightBottom = LiteHeightBottom + CurrBarSize

                If LiteHeightBottom <= m_dLightBottom Then LiteHeightBottom = m_dLightBottom + 2
            End If

        End If


        ' For the horizontally offset lite, a measured split and the working top both drop 2
        ' units, and OrigTop = 2 is added back when the room above the split and the vertical bar
        ' extent are measured.
        If IsOffsetHorz AndAlso dloIndex = m_iTmpIndex Then


            If Not isDefault Then LiteHeightBottom = LiteHeightBottom - 2
            topbar = topbar - 2
            OrigTop = 2
        Else
            OrigTop = 0
        End If


        ' LitesHA is the fallback: any type and index below that is not given a value, including
        ' the empty Case Else branches, keeps it.
        BarType = g_clsLineItems(g_sKeyName).LitesHA

        ' Picks the horizontal lite count for this lite from the line item's LitesHA to LitesHD by
        ' window type and lite index.
        Select Case g_WinType
            Case WindowTypes.Fan2201, WindowTypes.TG_Door, WindowTypes.MarginT, WindowTypes.MarginD, WindowTypes.MarginTR, WindowTypes.MarginDR, WindowTypes.TriJump, WindowTypes.Sgl_R, WindowTypes.Sgl_Ret, WindowTypes.Picture, WindowTypes.MainDoor, WindowTypes.DBSL, WindowTypes.DBSR
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesHD
                    ' Indexes above 3 keep LitesHA for this group.
                    Case Else
                End Select
            Case WindowTypes.Circle, WindowTypes.Circle2, WindowTypes.Circle3, WindowTypes.TDP_CR
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesHA

                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    Case Else
                End Select
            Case WindowTypes.DBXO_Left
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 1, 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 3, 4
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    Case Else
                End Select
            Case WindowTypes.DBXO_Right
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 2, 3
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    Case Else
                End Select
            Case WindowTypes.DBXO_DT1S
                Select Case dloIndex
                    Case 0, 1
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 3, 4
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    Case Else
                End Select
            Case WindowTypes.DBXO_DT2S
                Select Case dloIndex
                    Case 0, 1
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    Case Else
                End Select
            Case WindowTypes.DBXO_DT4SO
                Select Case dloIndex
                    Case 0, 1
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 2, 3
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 4
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    Case Else
                End Select
            Case WindowTypes.DBXO_Mid
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    ' DBXO_Mid lite 2 has an empty branch and keeps LitesHA.
                    Case 2
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    Case Else
                End Select

            Case WindowTypes.SingleSlider, WindowTypes.Picture4Blade, WindowTypes.Awn_Trip
                Select Case dloIndex
                    Case 0, 4
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    ' Lites 1 and 3 keep LitesHA; with other than three lites they have already
                    ' left in the first Select Case.
                    Case 1, 3

                End Select
            Case WindowTypes.Deck_28, WindowTypes.FathomParallelogramXOX,
                    WindowTypes.Deck_28, WindowTypes.FathomRakedRightTrapEOW,
                    WindowTypes.ParallelogramWDE, WindowTypes.ParallelogramXOX,
                    WindowTypes.RakedLeftTrapWOE, WindowTypes.RakedRightTrapEOW
                Select Case dloIndex
                    Case 0, 3
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 1, 4
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                End Select
            Case WindowTypes.DoubleDesignT
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    Case Else
                End Select

            Case WindowTypes.TDP_DL
                ' The line item is fetched once and reused for the nested choices.
                Dim item = g_clsLineItems(g_sKeyName)

                Select Case g_DLOCount
                    ' With eight lites, inner lites 2 and 4 use LitesHC and 3 and 5 use LitesHD,
                    ' each falling back to LitesHA or LitesHB when that value is 0; the outer
                    ' lites alternate LitesHA and LitesHB.
                    Case 8
                        Select Case dloIndex
                            Case 2, 4

                                If item.LitesHC = 0 Then

                                    BarType = item.LitesHA
                                Else
                                    BarType = item.LitesHC
                                End If


                            Case 0, 6
                                BarType = item.LitesHA

                            Case 3, 5

                                If item.LitesHD = 0 Then

                                    BarType = item.LitesHB
                                Else
                                    BarType = item.LitesHD
                                End If


                            Case 1, 7
                                BarType = item.LitesHB
                            Case Else
                        End Select
                    Case 6
                        Select Case dloIndex
                            Case 2


                                ' Lite 2 of six falls back along LitesHC, then LitesHB, then
                                ' LitesHA, taking the first non-zero value.
                                If item.LitesHC = 0 Then
                                    If item.LitesHB = 0 Then
                                        BarType = item.LitesHA
                                    Else
                                        BarType = item.LitesHB
                                    End If

                                Else
                                    BarType = item.LitesHC

                                End If


                            Case 0, 4
                                BarType = item.LitesHA

                            Case 3

                                If item.LitesHD = 0 Then

                                    BarType = item.LitesHB
                                Else
                                    BarType = item.LitesHD
                                End If


                            Case 1, 5
                                BarType = item.LitesHB
                            Case Else
                        End Select
                    Case Else
                        ' For any other lite count, even indexes take LitesHA and odd ones
                        ' LitesHB.
                        Select Case dloIndex
                            Case 0, 2, 4, 6
                                BarType = item.LitesHA
                            Case 1, 3, 5, 7
                                BarType = item.LitesHB
                            Case Else
                        End Select
                End Select

            Case WindowTypes.DesignL, WindowTypes.DesignR, WindowTypes.DesignM
                Select Case dloIndex
                    Case 0, 2, 4, 6
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 1, 3, 5, 7
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case Else
                End Select

            Case WindowTypes.MDBL_DT1

                Select Case dloIndex
                    Case 0, 1, 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case Else
                End Select
            Case WindowTypes.Awning
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesHD
                End Select
            Case WindowTypes.Awn_SDBLXOa
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesHD
                    Case 4
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                End Select
            Case WindowTypes.Awn_SDBLXOaXO
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesHD
                    Case 4
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                End Select
            Case WindowTypes.Awn_SDBLXOaXOb
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesHD
                    Case 4
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 5
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                End Select
            Case WindowTypes.MDBL_DT1_D

                Select Case dloIndex
                    Case 0, 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 1
                        ' A count of 0 makes the method leave at the BarType check below, so this
                        ' lite gets no top-half bars at all.
                        BarType = 0
                End Select
            Case WindowTypes.MDBL_DT1_D_D

                Select Case dloIndex
                    Case 0, 3
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 1, 2
                        ' Lites 1 and 2 get a count of 0 and so draw nothing.
                        BarType = 0
                End Select
            Case WindowTypes.FrenchScreen
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesHD
                    Case 4
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 5
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                End Select
            Case Else
                ' For unlisted types, lites 0 to 3 map to LitesHA to LitesHD, and any higher index
                ' gets 0 and draws nothing.
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesHA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesHB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesHC
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesHD
                    Case Else
                        BarType = 0
                End Select


        End Select

        ' When multiple lite types share one lite, lites 0 to 3 take LitesHA to LitesHD regardless
        ' of window type; higher indexes keep the value chosen above.
        If m_DoMultLitetypes_In_1DLO Then
            Select Case dloIndex
                Case 0
                    BarType = g_clsLineItems(g_sKeyName).LitesHA
                Case 1
                    BarType = g_clsLineItems(g_sKeyName).LitesHB
                Case 2
                    BarType = g_clsLineItems(g_sKeyName).LitesHC
                Case 3
                    BarType = g_clsLineItems(g_sKeyName).LitesHD
            End Select
        End If

        ' The raw count is kept because the adjusted count below cannot tell a count of 1 from a
        ' count of 2.
        RealTopLite = BarType

        ' A count n above 1 becomes n - 1 breaks drawn in the loop; a count of 1 stays 1, so 1 and
        ' 2 both give 1. RealTopLite then decides whether the loop runs: a count of 1 gives only
        ' the split bar, 2 gives the split plus one break, and 3 gives the split plus two breaks.
        If BarType > 1 Then BarType = BarType - 1
        If BarType <= 0 Then Exit Sub

        ' Minimum height needed for the breaks: each takes a bar width plus 2 units, so 2 breaks
        ' with bar size 1 need 2 + 4 = 6.
        LiteWid = BarType * g_dCurrentBarSize
        LiteWid = LiteWid + (BarType * 2)

        ' If the space between the split and the lite's top, less OrigTop, is smaller than that
        ' minimum, no bars are drawn, not even the split.
        BarMaxLen = Math.Abs(m_dLightTop - LiteHeightBottom - OrigTop)
        If BarMaxLen < LiteWid Then Exit Sub
        ' DrawFullBar draws at the point held in g_cTGData: horizontally centred in the lite,
        ' vertically at the split height.
        g_cTGData.MouseX = (m_dLightLeft + m_dLightRight) * 0.5
        g_cTGData.MouseY = LiteHeightBottom
        BarNdx = DrawFullBar(1)
        g_cTGData.DeselectBar(BarNdx)
        ' A returned index of 0 means no bar was placed, so nothing else is attempted for this
        ' lite.
        If BarNdx = 0 Then Exit Sub ' couldn't find a bar
        ' The breaks share the space from the split's upper edge to topbar equally: with split
        ' 20.5, topbar 40 and bar size 1, the space is 19. Two breaks use 2 of it, leaving 17 / 3
        ' ≈ 5.667 per gap.
        LiteHeightTop = (LiteHeightBottom + CurrBarSize)
        SubLiteHeight = Math.Abs(topbar - LiteHeightTop)
        LiteRoom = BarType * g_dCurrentBarSize
        SubLiteWidth = (SubLiteHeight - LiteRoom) / (BarType + 1)
        If RealTopLite > 1 Then ' more than 1 lite
            LiteIndex = 1
            Do Until LiteIndex > BarType
                ' The break's position is the split plus i steps of gap plus bar, plus half a bar:
                ' with the numbers above this gives about 27.667 and 34.333.
                LiteHeightTop = (LiteHeightBottom + (SubLiteWidth + g_dCurrentBarSize) * LiteIndex)
                LiteHeightTop = LiteHeightTop + CurrBarSize
                g_cTGData.MouseY = LiteHeightTop
                BarNdx = DrawFullBar(1)
                ' Each break is deselected straight after drawing, as the split was.
                g_cTGData.DeselectBar(BarNdx)	' draw lite breaks

                LiteIndex = LiteIndex + 1
            Loop
        End If

        ' work with vertical bars
        LiteWidteft = (NewCenterLeft + LiteWidRight) * 0.5
        ' Vertical segments start from the split height; LiteWidteft holds the midpoint of the
        ' lite's left and right edges.
        LiteHeightTop = LiteHeightBottom
        ' LitesWA is the fallback vertical count for any type or index not given a value below.
        BarType = g_clsLineItems(g_sKeyName).LitesWA

        ' Picks the vertical lite count from LitesWA to LitesWD by window type and lite index,
        ' using the same kind of table as the horizontal choice.
        Select Case g_WinType
            Case WindowTypes.DBSR, WindowTypes.Trapezoid

                Select Case dloIndex
                    Case 0, 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                End Select

            Case WindowTypes.SingleSlider, WindowTypes.DoubleSlider, WindowTypes.TDP_DL, WindowTypes.Awn_SDBLX

                Select Case g_DLOCount
                    ' With eight lites, inner lites 2 and 4 use LitesWC and 3 and 5 use LitesWD,
                    ' falling back to LitesWA or LitesWB when those are 0.
                    Case 8
                        Select Case dloIndex
                            Case 2, 4

                                If g_clsLineItems(g_sKeyName).LitesWC = 0 Then
                                    BarType = g_clsLineItems(g_sKeyName).LitesWA
                                Else
                                    BarType = g_clsLineItems(g_sKeyName).LitesWC
                                End If


                            Case 0, 6
                                BarType = g_clsLineItems(g_sKeyName).LitesWA

                            Case 3, 5

                                If g_clsLineItems(g_sKeyName).LitesWD = 0 Then
                                    BarType = g_clsLineItems(g_sKeyName).LitesWB
                                Else
                                    BarType = g_clsLineItems(g_sKeyName).LitesWD
                                End If

                            Case 1, 7
                                BarType = g_clsLineItems(g_sKeyName).LitesWB
                            Case Else
                        End Select
                    Case 6
                        Select Case dloIndex
                            Case 2

                                ' Lite 2 of six falls back along LitesWC, then LitesWB, then
                                ' LitesWA, taking the first non-zero value.
                                If g_clsLineItems(g_sKeyName).LitesWC = 0 Then

                                    If g_clsLineItems(g_sKeyName).LitesWB = 0 Then
                                        BarType = g_clsLineItems(g_sKeyName).LitesWA

                                    Else
                                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                                    End If
                                Else
                                    BarType = g_clsLineItems(g_sKeyName).LitesWC
                                End If


                            Case 0, 4
                                BarType = g_clsLineItems(g_sKeyName).LitesWA

                            Case 3

                                If g_clsLineItems(g_sKeyName).LitesWD = 0 Then
                                    BarType = g_clsLineItems(g_sKeyName).LitesWB
                                Else
                                    BarType = g_clsLineItems(g_sKeyName).LitesWD
                                End If


                            Case 1, 5
                                BarType = g_clsLineItems(g_sKeyName).LitesWB
                            Case Else
                        End Select
                    Case Else
                        Select Case dloIndex
                            Case 0, 2, 4, 6
                                BarType = g_clsLineItems(g_sKeyName).LitesWA
                            Case 1, 3, 5, 7
                                BarType = g_clsLineItems(g_sKeyName).LitesWB
                            Case Else
                        End Select
                End Select

            Case WindowTypes.Fan220
                ' Fan220 uses LitesWA for every lite.
                BarType = g_clsLineItems(g_sKeyName).LitesWA
            Case WindowTypes.Fan2201
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                End Select
            Case WindowTypes.TG_Door, WindowTypes.MarginT, WindowTypes.MarginD,
                 WindowTypes.MarginTR, WindowTypes.MarginDR
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesWD
                End Select

            Case WindowTypes.Picture4Blade, WindowTypes.DoubleDT
                Select Case dloIndex
                    Case 0, 2, 4, 6
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1, 3, 5, 7
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case Else
                End Select

            Case WindowTypes.Deck_28
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 4
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case Else
                End Select

            Case WindowTypes.ParallelogramWDE
                Select Case dloIndex
                    Case 0, 3
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1, 4
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case Else
                End Select

            Case WindowTypes.Sgl_R
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWB

                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case Else
                End Select

            Case WindowTypes.Circle, WindowTypes.Circle2, WindowTypes.Circle3, WindowTypes.TDP_CR
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case Else
                End Select
            Case WindowTypes.DBXO_Left
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1, 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 3, 4
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case Else
                End Select
            Case WindowTypes.DBXO_Right
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 2, 3
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case Else
                End Select
            Case WindowTypes.DBXO_DT1S
                Select Case dloIndex
                    Case 0, 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 3, 4
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case Else
                End Select
            Case WindowTypes.DBXO_DT2S
                Select Case dloIndex
                    Case 0, 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case Else
                End Select
            Case WindowTypes.DBXO_DT4SO
                Select Case dloIndex
                    Case 0, 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 2, 3
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 4
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case Else
                End Select
            Case WindowTypes.DBXO_Mid
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 2
                    ' DBXO_Mid lite 2 has an empty branch and keeps LitesWA.
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case Else
                End Select

            Case WindowTypes.Slider
                ' Slider uses LitesWA for every lite.
                BarType = g_clsLineItems(g_sKeyName).LitesWA

            Case WindowTypes.DesignL, WindowTypes.DesignR, WindowTypes.DesignM
                Select Case dloIndex
                    Case 0, 2, 4, 6
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1, 3, 5, 7
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case Else
                End Select

            Case WindowTypes.MDBL_DT1
                Select Case dloIndex
                    Case 0, 1, 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case Else
                End Select
            Case WindowTypes.Awning
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesWD
                    Case Else
                End Select
            Case WindowTypes.Awn_SDBLXOa

                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesWD
                    Case 4
                        BarType = g_clsLineItems(g_sKeyName).LitesWA

                End Select
            Case WindowTypes.Awn_SDBLXOaXO

                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesWD
                    Case 4
                        BarType = g_clsLineItems(g_sKeyName).LitesWA

                End Select
            Case WindowTypes.Awn_SDBLXOaXOb
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesWD
                    Case 4
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 5
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                End Select
            Case WindowTypes.MDBL_DT1_D
                Select Case dloIndex
                    Case 0, 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1
                        ' A count of 0 skips the vertical bars for lite 1.
                        BarType = 0
                End Select
            Case WindowTypes.MDBL_DT1_D_D
                Select Case dloIndex
                    Case 0, 3
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1, 2
                        BarType = 0
                End Select

            Case WindowTypes.FrenchScreen
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesWD
                    Case 4
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 5
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case Else
                End Select
            Case Else
                Select Case dloIndex
                    Case 0
                        BarType = g_clsLineItems(g_sKeyName).LitesWA
                    Case 1
                        BarType = g_clsLineItems(g_sKeyName).LitesWB
                    Case 2
                        BarType = g_clsLineItems(g_sKeyName).LitesWC
                    Case 3
                        BarType = g_clsLineItems(g_sKeyName).LitesWD
                    Case Else
                End Select
        End Select

        ' As for the horizontal count, the multiple-lite-type setting overrides lites 0 to 3 after
        ' the type-specific choice.
        If m_DoMultLitetypes_In_1DLO Then
            Select Case dloIndex
                Case 0
                    BarType = g_clsLineItems(g_sKeyName).LitesWA
                Case 1
                    BarType = g_clsLineItems(g_sKeyName).LitesWB
                Case 2
                    BarType = g_clsLineItems(g_sKeyName).LitesWC
                Case 3
                    BarType = g_clsLineItems(g_sKeyName).LitesWD
            End Select
        End If

        If BarType > 0 Then

            ' A count of n lites needs n - 1 vertical bars, so a count of 1 means one lite and
            ' nothing to draw; the early exit ends the method because nothing follows.
            BarType = BarType - 1
            If BarType <= 0 Then Exit Sub
            ' The lite's horizontal midpoint is written to g_cTGData.MouseY before the vertical
            ' bars are placed.
            g_cTGData.MouseY = LiteWidteft
            ' Bars are spread over the lite's full width: with left 0, right 30, bar size 1 and a
            ' count of 3, two bars use 2 units and leave 28 / 3 ≈ 9.333 for each of the three
            ' lites.
            BarMaxLen = Math.Abs(NewCenterLeft - LiteWidRight)
            LiteRoom = BarType * g_dCurrentBarSize ' sets your limit for bars
            LiteSpaceRoom = (BarMaxLen - LiteRoom) / (BarType + 1) ' divide remaining space over # lites you have
            If BarType > 0 Then
                LiteIndex = 1
                Do Until LiteIndex > BarType
                    ' The lite is selected again on every pass, so m_dLightTop read below belongs
                    ' to dloIndex after the drawing calls of the previous pass.
                    SetCurrDLO(dloIndex)
                    ' newCenter is the left edge plus i steps of gap plus bar, less one bar: with
                    ' the numbers above this gives about 9.333 and 19.667.
                    newCenter = (NewCenterLeft + (LiteSpaceRoom + g_dCurrentBarSize) * LiteIndex)
                    newCenter = newCenter - g_dCurrentBarSize

                    ' StartBar is one bar width past newCenter, the end of the i-th step from the
                    ' left edge.
                    StartBar = newCenter + g_dCurrentBarSize
                    ' AdjustVertBar gets the lite, the start position, the split height and the
                    ' working top with OrigTop added back.
                    BarSeg = AdjustVertBar(dloIndex, StartBar, LiteHeightBottom, topbar + OrigTop)

                    LiteHeightTop = m_dLightTop
                    ' A segment is drawn only while the split lies below the lite's top; it runs
                    ' from the split's centre line up to the top at newCenter.
                    If LiteHeightBottom < LiteHeightTop Then
                        BarNdx = DrawBarSegment((LiteHeightBottom + CurrBarSize), LiteHeightTop, newCenter, 4)
                        g_cTGData.DeselectBar(BarNdx)
                    End If

                    LiteIndex = LiteIndex + 1
                Loop
            End If
        End If

        ' Normal completion leaves here so that control does not fall into the error handler.
        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again.
        If ErrMustStop() Then Resume
        ' Otherwise the error is reported through ErrorIn under this method's name, and the method
        ' ends without drawing anything further.
        ErrorIn("clsBus_BarRules.Do_Top_Half", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

End Class
