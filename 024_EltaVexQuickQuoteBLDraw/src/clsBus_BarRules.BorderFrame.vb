' Picks, for one lite of the current window, which border-frame bars to draw, and draws them.
' Border_Frame first reads optional side words from liteType and sets the shared g_BarWork to BF.
' It then dispatches on the shared g_WinType and, for most shapes, on dloIndex and sometimes
' g_DLOCount, calling BF_TopBar, BF_BottomBar, BF_LeftBar and BF_RightBar in a shape-specific mix.
' A few shapes instead build paired arcs through g_cTGData and straight segments from lite 0's
' top-arc entity and the m_dLight bounds. Each call reads g_DLOData, g_DLOCount and
' g_dCurrentBarSize, so these must be filled first. Option Compare Text makes the string tests
' case-insensitive, including InStr calls that pass no compare argument.
Option Compare Text

Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' dloIndex selects the lite in g_DLOData. liteType may be Nothing; then every InStr test below
    ''' returns 0, so all four side flags stay True and the RightLeft tests take their first path.
    ''' </summary>
    Private Sub Border_Frame(ByVal dloIndex As Integer, Optional ByVal liteType As String = Nothing)
        ' Any run-time error jumps to ErrorHandler at the end, which may retry the failing
        ' statement.
        On Error GoTo ErrorHandler

        ' ent1 and ent2 receive the handles CreateArc returns; in most arc branches they are
        ' passed together to SaveBarPartnership.
        Dim ent1 As Integer
        Dim ent2 As Integer
        ' dentrx is the offset the round-light branches use to shift the arc centre and pad the
        ' side-segment positions.
        Dim dentrx As Double
        Dim ilefty As Integer
        ' The doBB flags gate sides only in the branches that test them: the single-lite and BFP
        ' paths of the first group, cir/SEG, the one-lite GBID_BUC case and the D_G20002 exterior
        ' group. Every other branch ignores them.
        Dim doBBT As Boolean
        Dim doBBB As Boolean
        Dim doBBR As Boolean
        Dim doBBL As Boolean
        Dim irightx As Integer
        ' rent1 and rent2 are the x positions of the two side segments, and the span that sets the
        ' arc radius, in the round-light branches.
        Dim rent1 As Double
        Dim rent2 As Double
        Dim STemp As Double
        Dim ietop As Integer
        ' xC, yC, rD, sA and eA hold arc geometry, either copied from an existing arc entity or
        ' derived from the light bounds.
        Dim xC As Double
        Dim yC As Double
        Dim rD As Double
        Dim sA As Double
        Dim eA As Double
        ' d is the vertical gap between a lite's top arc and the first new arc in the D_BLOCK_DLO
        ' branch.
        Dim d As Double

        ilefty = 0
        irightx = 0
        rent2 = 0.0


        dentrx = 0.0


        STemp = 0.0
        rent1 = 0.0

        doBBR = False
        doBBT = False
        doBBL = False
        doBBB = False

        sA = 0.0
        eA = 0.0
        rD = 0.0

        ' Every side starts enabled. Only a liteType that contains BFP and is not exactly BFP
        ' narrows the set below.
        doBBR = True
        doBBT = True
        doBBL = True
        doBBB = True

        ' Example: for "BFP Top Left", InStr finds BFP and StrComp sees it is not exactly "BFP",
        ' so doBBT and doBBL become True and doBBB and doBBR False. A bare "BFP" keeps all four
        ' True. A string with Top but no BFP is never read for side words.
        If InStr(1, liteType, "BFP", vbTextCompare) > 0 Then ' Bay Bow
            If StrComp(liteType, "BFP", vbTextCompare) <> 0 Then '  Not BFP, BFP has no bars.... just symblos
                ' Each side word is matched anywhere in the string, so "BFP BottomRight" enables
                ' both the bottom and the right flags.
                doBBT = (InStr(1, liteType, "Top", vbTextCompare) > 0)
                doBBB = (InStr(1, liteType, "Bottom", vbTextCompare) > 0)
                doBBR = (InStr(1, liteType, "Right", vbTextCompare) > 0)
                doBBL = (InStr(1, liteType, "Left", vbTextCompare) > 0)
            End If
        End If

        ' This is set before any drawing call, so anything read from g_BarWork during this call
        ' sees BF. The D_G20002_LIGHT branch passes BOD to DrawFullBar directly instead.
        g_BarWork = BarWorkTypes.BF
        ' Cases are tested in order and the first one matching g_WinType wins. A window type not
        ' listed draws nothing and leaves through the Exit Sub near the end.
        Select Case g_WinType
            Case WindowTypes.DH, WindowTypes.BUXB, WindowTypes.BFP, _
                 WindowTypes.p_dly, WindowTypes.p_sgh, WindowTypes.BAY, _
                 WindowTypes.p_sly, WindowTypes.BOW, _
                 WindowTypes.p_oct, WindowTypes.BOT, _
                 WindowTypes.p_sqr, WindowTypes.Round_Bridge, WindowTypes.DG_Transom, WindowTypes.TRPZ, WindowTypes.END_WAL
                ' A lone lite draws each of the four sides its flag allows. With no BFP in
                ' liteType that means all four.
                If g_DLOCount = 1 Then
                    If doBBR Then
                        Me.BF_RightBar(dloIndex, , )
                    End If
                    If doBBT Then Me.BF_TopBar(dloIndex, False)
                    If doBBL Then
                        Me.BF_LeftBar(dloIndex, , )
                    End If
                    If doBBB Then
                        Me.BF_BottomBar(dloIndex, , )
                    End If
                Else
                    ' Only indexes 0 and 1 are handled for BFP lites, so any other index draws
                    ' nothing. Lite 0 never gets a right bar and lite 1 never a left one. The
                    ' remaining sides still follow the flags.
                    If InStr(1, liteType, "BFP", vbTextCompare) > 0 Then
                        Select Case dloIndex
                            Case 0
                                If doBBT Then Me.BF_TopBar(dloIndex, False)
                                If doBBL Then
                                    Me.BF_LeftBar(dloIndex, , )
                                End If
                                If doBBB Then
                                    Me.BF_BottomBar(dloIndex, , )
                                End If
                            Case 1

                                If doBBT Then Me.BF_TopBar(dloIndex, False)
                                If doBBR Then
                                    Me.BF_RightBar(dloIndex, , )
                                End If
                                If doBBB Then
                                    Me.BF_BottomBar(dloIndex, , )
                                End If
                        End Select
                    Else
                        ' Lites form a row. For g_DLOCount = 3, index 0 draws top, left and
                        ' bottom; index 2 (g_DLOCount - 1) draws top, right and bottom; index 1
                        ' draws only top and bottom. With two lites the ElseIf catches index 1.
                        ' These calls pass the IS_DLO_OffsetVert result where the other paths pass
                        ' False.
                        If dloIndex = 0 Then
                            Me.BF_TopBar(dloIndex, IS_DLO_OffsetVert(dloIndex))
                            Me.BF_LeftBar(dloIndex, , )
                            Me.BF_BottomBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                        ElseIf dloIndex = g_DLOCount - 1 Then
                            Me.BF_TopBar(dloIndex, IS_DLO_OffsetVert(dloIndex))
                            Me.BF_RightBar(dloIndex, )
                            Me.BF_BottomBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                        Else
                            Me.BF_TopBar(dloIndex, IS_DLO_OffsetVert(dloIndex))
                            Me.BF_BottomBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                        End If
                    End If
                End If


                '-----------------------------------------------
            Case WindowTypes.cir, WindowTypes.SEG
                ' Only lites 0 and 1 are handled. Both honour the side flags, and lite 0 never
                ' gets a right bar nor lite 1 a left one.
                Select Case dloIndex
                    Case 0
                        If doBBL Then
                            Me.BF_LeftBar(dloIndex, , )
                        End If
                        If doBBB Then
                            Me.BF_BottomBar(dloIndex, , )
                        End If
                        If doBBT Then Me.BF_TopBar(dloIndex, False)
                    Case 1
                        If doBBR Then
                            Me.BF_RightBar(dloIndex, , )
                        End If
                        If doBBB Then
                            Me.BF_BottomBar(dloIndex, , )
                        End If
                        If doBBT Then Me.BF_TopBar(dloIndex, False)
                End Select
                '-----------------------------------------------
            Case WindowTypes.QD
                ' Three lites. Index 0 adds the left bar and index 2 the right; index 1 gets only
                ' bottom and top.
                Select Case dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_BottomBar(dloIndex, , )
                    Case 1
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_TopBar(dloIndex, False)
                    Case 2
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )
                        Me.BF_TopBar(dloIndex, False)
                End Select
                '-----------------------------------------------
            Case WindowTypes.PU
                ' This is the row pattern with fixed index ranges instead of g_DLOCount. The first
                ' lite gets the left bar and the last listed index the right, while every index
                ' between gets only top and bottom. PF and so below follow it with five and six
                ' lites. Indexes past the listed ones draw nothing.
                Select Case dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_BottomBar(dloIndex, , )
                    Case 1, 2
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_BottomBar(dloIndex, , )
                    Case 3
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_RightBar(dloIndex, , )
                        Me.BF_BottomBar(dloIndex, , )
                End Select
                '-----------------------------------------------
            Case WindowTypes.PF
                Select Case dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_BottomBar(dloIndex, , )
                    Case 1, 2, 3
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_BottomBar(dloIndex, , )
                    Case 4
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_RightBar(dloIndex, , )
                        Me.BF_BottomBar(dloIndex, , )
                End Select
                '-----------------------------------------------
            Case WindowTypes.SH
                ' Four lites. Index 0 gets top, left and bottom; 1 gets bottom and left; 2 gets
                ' top and right; 3 gets bottom and right. Only index 0 gets both top and bottom.
                Select Case dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_BottomBar(dloIndex, , )
                    Case 1
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_LeftBar(dloIndex, , )
                    Case 2
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_RightBar(dloIndex, , )
                    Case 3
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )
                End Select
                '-----------------------------------------------
            Case WindowTypes.SL
                ' Index 0 is the only lite here with a bottom bar, and indexes 3 and 4 are the
                ' only ones with a right bar.
                Select Case dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_BottomBar(dloIndex, , )
                    Case 1, 2
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                    Case 3, 4
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )
                End Select
                '-----------------------------------------------
            Case WindowTypes.so
                Select Case dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_BottomBar(dloIndex, , )
                    Case 1, 2, 3, 4
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_BottomBar(dloIndex, , )
                    Case 5
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_RightBar(dloIndex, , )
                        Me.BF_BottomBar(dloIndex, , )
                End Select
                '-----------------------------------------------
            Case WindowTypes.DM
                ' Lite 0 owns the top bar and lite 1 the bottom. Both get left and right bars that
                ' pass IS_DLO_OffsetVert as the second argument. DS, T_90, T_mirror_90 and
                ' QDSASH_TOP/BOTTOM repeat this shape.
                Select Case dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                        Me.BF_RightBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                    Case 1
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                        Me.BF_LeftBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                End Select
                '-----------------------------------------------
            Case WindowTypes.DS
                Select Case dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                        Me.BF_RightBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                    Case 1
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                        Me.BF_LeftBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                End Select
                '-----------------------------------------------
            Case WindowTypes.ht_sa_w
                ' Lites 0 and 1 both get a left bar and lite 2 gets the right. All three get top
                ' and bottom.
                Select Case dloIndex
                    Case 0, 1
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_BottomBar(dloIndex, , )
                    Case 2
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )
                End Select
                '-----------------------------------------------
            Case WindowTypes.ht_sa_w_cut
                ' Unlike ht_sa_w, lites 0 and 1 get no bottom bar here; only lite 2 does.
                Select Case dloIndex
                    Case 0, 1
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                    Case 2
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_RightBar(dloIndex, , )
                        Me.BF_BottomBar(dloIndex, , )
                End Select
                '-----------------------------------------------
            Case WindowTypes.T
                ' Lite 0 gets top and both sides. Lite 1 gets only bottom and left, with no right
                ' bar.
                Select Case dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )
                    Case 1
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_LeftBar(dloIndex, , )
                End Select
                '-----------------------------------------------
            Case WindowTypes.T_90
                Select Case dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                        Me.BF_RightBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                    Case 1
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                        Me.BF_LeftBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                End Select
                '-----------------------------------------------
            Case WindowTypes.T_mirror_90
                Select Case dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                        Me.BF_RightBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                    Case 1
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                        Me.BF_LeftBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                End Select
                '-----------------------------------------------
            Case WindowTypes.GB_3
                ' This draws only when g_DLOCount is exactly 2, and then only for lite 1, which
                ' gets all four sides. Lite 0 and any other count draw nothing.
                Select Case g_DLOCount
                    Case 2
                        Select Case dloIndex
                            Case 1
                                Me.BF_TopBar(dloIndex, False)
                                Me.BF_LeftBar(dloIndex, , )
                                Me.BF_RightBar(dloIndex, , )
                                Me.BF_BottomBar(dloIndex, , )
                        End Select
                End Select
                '-----------------------------------------------
            Case WindowTypes.GB_6
                ' Requires g_DLOCount = 3. Lite 1 owns the top while lites 0 and 2 own bottom
                ' bars, and each gets both side bars. Other counts draw nothing.
                Select Case g_DLOCount
                    Case 3
                        Select Case dloIndex
                            Case 1
                                Me.BF_TopBar(dloIndex, False)
                                Me.BF_LeftBar(dloIndex, , )
                                Me.BF_RightBar(dloIndex, , )
                            Case 2, 0
                                Me.BF_BottomBar(dloIndex, , )
                                Me.BF_RightBar(dloIndex, , )
                                Me.BF_LeftBar(dloIndex, , )
                        End Select
                End Select
                '-----------------------------------------------
            Case WindowTypes.GB_8
                ' Also requires three lites. Lite 1 gets top, left and bottom, while lites 0 and 2
                ' get bottom, right and top.
                Select Case g_DLOCount
                    Case 3
                        Select Case dloIndex
                            Case 1
                                Me.BF_TopBar(dloIndex, False)
                                Me.BF_LeftBar(dloIndex, , )
                                Me.BF_BottomBar(dloIndex, , )
                            Case 2, 0
                                Me.BF_BottomBar(dloIndex, , )
                                Me.BF_RightBar(dloIndex, , )
                                Me.BF_TopBar(dloIndex, False)
                        End Select
                End Select
                '-----------------------------------------------
            Case WindowTypes.GB_10
                ' Five lites only. Lites 1 and 3 carry top bars, and 2, 4 and 0 carry bottom bars.
                ' Lites 1 and 2 get left bars, and 3, 4 and 0 get right bars.
                Select Case g_DLOCount
                    Case 5
                        Select Case dloIndex
                            Case 1
                                Me.BF_TopBar(dloIndex, False)
                                Me.BF_LeftBar(dloIndex, , )
                            Case 2
                                Me.BF_BottomBar(dloIndex, , )
                                Me.BF_LeftBar(dloIndex, , )
                            Case 3
                                Me.BF_TopBar(dloIndex, False)
                                Me.BF_RightBar(dloIndex, , )
                            Case 4, 0
                                Me.BF_BottomBar(dloIndex, , )
                                Me.BF_RightBar(dloIndex, , )
                        End Select
                End Select
                '-----------------------------------------------
            Case WindowTypes.LD
                '------
                '------
            Case WindowTypes.LD_Mirror, WindowTypes.LD_Mirror_Flip, _
                 WindowTypes.MULL_DBL, WindowTypes.MULL_DBL_2, WindowTypes.MULL_DBL_3, WindowTypes.MULL_DBL_4, _
                 WindowTypes.GD, WindowTypes.Astragal
                ' The LD case just above has no body, so LD draws nothing. Here Case Else matches
                ' any g_DLOCount, so the inner Select always runs. Even indexes get a top bar and
                ' odd ones a bottom bar; 0 and 1 add a left bar and 6 and 7 a right. Indexes 2 to
                ' 5 get no side bar, and indexes above 7 draw nothing.
                Select Case g_DLOCount
                    Case Else
                Select dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                    Case 1
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_LeftBar(dloIndex, , )
                    Case 2, 4
                        Me.BF_TopBar(dloIndex, False)
                    Case 3, 5
                        Me.BF_BottomBar(dloIndex, , )
                    Case 6
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_RightBar(dloIndex, , )
                    Case 7
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )
                End Select
                End Select
                '-----------------------------------------------
            Case WindowTypes.FX
                ' Lite 0 gets top and both sides, and lite 1 gets bottom and both sides.
                Select Case dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )
                    Case 1
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )
                        Me.BF_LeftBar(dloIndex, , )
                End Select
                '-----------------------------------------------
            Case WindowTypes.FXNH
                ' Differs from FX only in lite 0, which gets a bottom bar instead of a right bar.
                Select Case dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_BottomBar(dloIndex, , )
                    Case 1
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )
                        Me.BF_LeftBar(dloIndex, , )
                End Select
                '-----------------------------------------------
            Case WindowTypes.basicFrame1, 412 'basic
                ' Lite 0 takes top and both sides, lite 1 only a bottom bar, and lite 2 bottom and
                ' right. basicFrameDLO below repeats this.
                If dloIndex = 0 Then
                    Me.BF_TopBar(dloIndex, False)
                    Me.BF_LeftBar(dloIndex, , )
                    Me.BF_RightBar(dloIndex, , )
                ElseIf dloIndex = 1 Then
                    Me.BF_BottomBar(dloIndex, , )
                ElseIf dloIndex = 2 Then
                    Me.BF_BottomBar(dloIndex, , )
                    Me.BF_RightBar(dloIndex, , )
                End If
                '-----------------------------------------------
            Case WindowTypes.basicFrameDLO, 413 'basic
                If dloIndex = 0 Then
                    Me.BF_TopBar(dloIndex, False)
                    Me.BF_LeftBar(dloIndex, , )
                    Me.BF_RightBar(dloIndex, , )
                ElseIf dloIndex = 1 Then
                    Me.BF_BottomBar(dloIndex, , )
                ElseIf dloIndex = 2 Then
                    Me.BF_BottomBar(dloIndex, , )
                    Me.BF_RightBar(dloIndex, , )
                End If
                '-----------------------------------------------
            Case WindowTypes.basicFrameDLO2, WindowTypes.basicFrameDLOW, WindowTypes.basicFrame2 'basic
                ' Two lites. Lite 1's side bars pass IS_DLO_OffsetHorz, while lite 0's use the
                ' defaults.
                If dloIndex = 0 Then
                    Me.BF_TopBar(dloIndex, False)
                    Me.BF_LeftBar(dloIndex, , )
                    Me.BF_RightBar(dloIndex, , )
                ElseIf dloIndex = 1 Then
                    Me.BF_BottomBar(dloIndex, , )
                    Me.BF_LeftBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                    Me.BF_RightBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                End If
                '-----------------------------------------------
            Case WindowTypes.basicFrameDLO3, WindowTypes.basicFrame3 'basic
                ' Every call here passes IS_DLO_OffsetHorz. Lite 0 adds the left bar, lite 2 the
                ' right, and lite 1 draws only a bottom bar.
                If dloIndex = 0 Then
                    Me.BF_TopBar(dloIndex, IS_DLO_OffsetHorz(dloIndex))
                    Me.BF_LeftBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                    Me.BF_BottomBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                ElseIf dloIndex = 1 Then
                    Me.BF_BottomBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                ElseIf dloIndex = 2 Then
                    Me.BF_TopBar(dloIndex, IS_DLO_OffsetHorz(dloIndex))
                    Me.BF_BottomBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                    Me.BF_RightBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                End If
                '-----------------------------------------------
                '-----------------------------------------------
            Case WindowTypes.ht_bay_w_cut, WindowTypes.hd_bay_w_cut
                '-----------------------------------------------
            Case WindowTypes.FANFIXNH ' fanlight
                ' The ht_bay_w_cut / hd_bay_w_cut case just above has no body, so those types draw
                ' nothing. Here lite 0 gets top, left and bottom, and lite 1 bottom, right and
                ' left.
                If dloIndex = 0 Then
                    Me.BF_TopBar(dloIndex, False)
                    Me.BF_LeftBar(dloIndex, , )
                    Me.BF_BottomBar(dloIndex, , )
                ElseIf dloIndex = 1 Then
                    Me.BF_BottomBar(dloIndex, , )
                    Me.BF_RightBar(dloIndex, , )
                    Me.BF_LeftBar(dloIndex, , )
                End If
                '-----------------------------------------------
            Case WindowTypes.D_BLOCK_DLO
                ' Example: for a top arc centred at y = 50 with g_dCurrentBarSize = 4, the two new
                ' arcs are centred at 47 and 43. They keep the top arc's x centre, radius and
                ' start and end angles.
                d = 3.0
                If dloIndex = 0 Or dloIndex = 1 Or dloIndex = 2 Then
                    ' Reads the index of this lite's top entity, which must be an arc for
                    ' GetArcEntity below.
                    With g_DLOData(dloIndex)
                        ietop = .ptr_Top
                    End With

                    With GetArcEntity(ietop)
                        xC = .Center.X
                        yC = .Center.Y
                        rD = .Radius
                        sA = .StartAngle
                        eA = .EndAngle
                    End With

                    ent1 = g_cTGData.CreateArc(xC, yC - d, sA, eA, rD, True)
                    ent2 = g_cTGData.CreateArc(xC, yC - d - g_dCurrentBarSize, sA, eA, rD, True)
                    ' The two offset arcs are recorded together as one pair.
                    g_cTGData.SaveBarPartnership(ent1, ent2)
                End If

                ' The straight bars come after the arcs, and none of the three lites gets a
                ' BF_TopBar call.
                If dloIndex = 0 Then
                    Me.BF_LeftBar(dloIndex, , )
                    Me.BF_BottomBar(dloIndex, , )
                ElseIf dloIndex = 1 Then
                    Me.BF_BottomBar(dloIndex, , )
                ElseIf dloIndex = 2 Then
                    Me.BF_RightBar(dloIndex, , )
                    Me.BF_BottomBar(dloIndex, , )
                End If
                '-----------------------------------------------
            Case WindowTypes.sF, WindowTypes.dF
                ' Lite 0 gets top and both sides with IS_DLO_OffsetVert. Lite 1 gets left and
                ' bottom, and lite 2 right and bottom.
                If dloIndex = 0 Then
                    BF_TopBar(dloIndex, False)
                    Me.BF_LeftBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                    Me.BF_RightBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                ElseIf dloIndex = 1 Then
                    Me.BF_LeftBar(dloIndex, , )
                    Me.BF_BottomBar(dloIndex, , )
                ElseIf dloIndex = 2 Then
                    Me.BF_RightBar(dloIndex, , )
                    Me.BF_BottomBar(dloIndex, , )
                End If
                '-----------------------------------------------
            Case WindowTypes.QDSASH_TOP, WindowTypes.QDSASH_BOTTOM
                Select Case dloIndex
                    Case 0
                        BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                        Me.BF_RightBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                    Case 1
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_LeftBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                        Me.BF_RightBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                End Select
                '-----------------------------------------------
            Case WindowTypes.Pent, 413
                ' Four lites. Lite 0 gets top and offset sides, 1 left and bottom, 2 only bottom,
                ' and 3 right and bottom.
                If dloIndex = 0 Then
                    BF_TopBar(dloIndex, False)
                    Me.BF_LeftBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                    Me.BF_RightBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                ElseIf dloIndex = 1 Then
                    Me.BF_LeftBar(dloIndex, , )
                    Me.BF_BottomBar(dloIndex, , )
                ElseIf dloIndex = 2 Then
                    Me.BF_BottomBar(dloIndex, , )
                ElseIf dloIndex = 3 Then
                    Me.BF_RightBar(dloIndex, , )
                    Me.BF_BottomBar(dloIndex, , )
                End If
                '-----------------------------------------------
            Case WindowTypes.GBID_BUC_26, _
                WindowTypes.GBID_BUC_27, _
                WindowTypes.GBID_BUC_2, _
                WindowTypes.GBID_BUC_5, _
                WindowTypes.GBID_BUC_12, _
                204
                Select g_DLOCount
                    ' The branch splits on g_DLOCount. One lite follows the side flags like the
                    ' single-lite default; two or three lites form a row whose calls all pass
                    ' IS_DLO_OffsetHorz. Any other count draws nothing.
                    Case 1
                        If doBBR Then
                            Me.BF_RightBar(dloIndex, , )
                        End If
                        If doBBT Then Me.BF_TopBar(dloIndex, False)
                        If doBBL Then
                            Me.BF_LeftBar(dloIndex, , )
                        End If
                        If doBBB Then
                            Me.BF_BottomBar(dloIndex, , )
                        End If
                        '-----------------------------------------
                    Case 2
                        If dloIndex = 0 Then
                            Me.BF_TopBar(dloIndex, IS_DLO_OffsetHorz(dloIndex))
                            Me.BF_LeftBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                            Me.BF_BottomBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                        ElseIf dloIndex = 1 Then
                            Me.BF_TopBar(dloIndex, IS_DLO_OffsetHorz(dloIndex))
                            Me.BF_BottomBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                            Me.BF_RightBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                        End If
                        '--------------------------------------
                    Case 3
                        ' With three lites the middle one gets only a top bar. The last one gets
                        ' bottom, right and top, and the first top, left and bottom.
                        If dloIndex = 0 Then
                            Me.BF_TopBar(dloIndex, IS_DLO_OffsetHorz(dloIndex))
                            Me.BF_LeftBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                            Me.BF_BottomBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                        ElseIf dloIndex = 1 Then
                            Me.BF_TopBar(dloIndex, IS_DLO_OffsetHorz(dloIndex))
                        ElseIf dloIndex = 2 Then
                            Me.BF_BottomBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                            Me.BF_RightBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                            Me.BF_TopBar(dloIndex, IS_DLO_OffsetHorz(dloIndex))
                        End If
                End Select
                '-----------------------------------------------
            Case WindowTypes.FANFIXNHBAY_FX, 431 ' fan bay fixed
                ' Four lites in two pairs: 0 and 1 on the left and 2 and 3 on the right, with even
                ' indexes taking top bars and odd ones bottom bars. Here lite 2 gets no right bar,
                ' whereas FANFIXBAY_FXH below gives it one.
                If dloIndex = 0 Then
                    Me.BF_TopBar(dloIndex, IS_DLO_OffsetHorz(dloIndex))
                    Me.BF_LeftBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                ElseIf dloIndex = 1 Then
                    Me.BF_BottomBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                    Me.BF_LeftBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                ElseIf dloIndex = 2 Then
                    Me.BF_TopBar(dloIndex, IS_DLO_OffsetHorz(dloIndex))
                ElseIf dloIndex = 3 Then
                    Me.BF_BottomBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                    Me.BF_RightBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                End If

                '-----------------------------------------------
            Case WindowTypes.FANFIXBAY_FXH, 210 ' fan bay
                ' Same pairing as FANFIXNHBAY_FX, except that lite 2 also gets a right bar.
                If dloIndex = 0 Then
                    Me.BF_TopBar(dloIndex, IS_DLO_OffsetHorz(dloIndex))
                    Me.BF_LeftBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                ElseIf dloIndex = 1 Then
                    Me.BF_BottomBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                    Me.BF_LeftBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                ElseIf dloIndex = 2 Then
                    Me.BF_TopBar(dloIndex, IS_DLO_OffsetHorz(dloIndex))
                    Me.BF_RightBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                ElseIf dloIndex = 3 Then
                    Me.BF_BottomBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                    Me.BF_RightBar(dloIndex, IS_DLO_OffsetHorz(dloIndex), )
                End If
                '-----------------------------------------------
            Case WindowTypes.ARCH_TOP
                ' Lite 0 gets top and left, and lite 2 top and right. Lite 1 gets bottom and both
                ' sides with IS_DLO_OffsetVert.
                If dloIndex = 0 Then
                    Me.BF_TopBar(dloIndex, False)
                    Me.BF_LeftBar(dloIndex, , )
                ElseIf dloIndex = 1 Then
                    Me.BF_BottomBar(dloIndex, , )
                    Me.BF_LeftBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                    Me.BF_RightBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                ElseIf dloIndex = 2 Then
                    Me.BF_TopBar(dloIndex, False)
                    Me.BF_RightBar(dloIndex, , )
                End If
                '-----------------------------------------------
            Case WindowTypes.D_ARCH

                ' Lite 0's top and side bars pass IS_DLO_OffsetVert. Lite 1's bottom bar passes
                ' False explicitly and adds a left bar, and lite 2 gets only both side bars.
                If dloIndex = 0 Then
                    Me.BF_TopBar(dloIndex, IS_DLO_OffsetVert(dloIndex))
                    Me.BF_LeftBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                    Me.BF_RightBar(dloIndex, IS_DLO_OffsetVert(dloIndex), )
                ElseIf dloIndex = 1 Then
                    Me.BF_BottomBar(dloIndex, False)
                    Me.BF_LeftBar(dloIndex, , )
                ElseIf dloIndex = 2 Then
                    Me.BF_LeftBar(dloIndex, , )
                    Me.BF_RightBar(dloIndex, , )
                End If
                '-----------------------------------------------
            Case WindowTypes.GBID_MULL_ANG120
                ' Lite 0 gets top and left, lite 1 bottom and both sides, and lite 2 bottom and
                ' right.
                If dloIndex = 0 Then
                    Me.BF_TopBar(dloIndex, False)
                    Me.BF_LeftBar(dloIndex, , )
                ElseIf dloIndex = 1 Then
                    Me.BF_BottomBar(dloIndex, , )
                    Me.BF_LeftBar(dloIndex, , )
                    Me.BF_RightBar(dloIndex, , )
                ElseIf dloIndex = 2 Then
                    Me.BF_BottomBar(dloIndex, , )
                    Me.BF_RightBar(dloIndex, , )
                End If
                '-----------------------------------------------
            Case WindowTypes.GBID_MULL_ANG150
                ' Lite 1 gets no right bar here, and lite 2 gets a top bar as well as bottom and
                ' right.
                If dloIndex = 0 Then
                    Me.BF_TopBar(dloIndex, False)
                    Me.BF_LeftBar(dloIndex, , )
                ElseIf dloIndex = 1 Then
                    Me.BF_BottomBar(dloIndex, , )
                    Me.BF_LeftBar(dloIndex, , )
                ElseIf dloIndex = 2 Then
                    Me.BF_BottomBar(dloIndex, , )
                    Me.BF_RightBar(dloIndex, , )
                    Me.BF_TopBar(dloIndex, False)
                End If
                '-----------------------------------------------
            Case WindowTypes.GBID_MULL_ANG180

                ' Two lites: lite 0 takes top and both sides, and lite 1 only the bottom.
                If dloIndex = 0 Then
                    Me.BF_TopBar(dloIndex, False)
                    Me.BF_LeftBar(dloIndex, , )
                    Me.BF_RightBar(dloIndex, , )
                ElseIf dloIndex = 1 Then
                    Me.BF_BottomBar(dloIndex, , )
                End If

                '-----------------------------------------------
            Case WindowTypes.OCT_1802
                ' Eight lites. Top bars go to 0, 2, 4 and 6, and bottom bars to 1, 2, 3, 5 and 7,
                ' so lite 2 is the only one with both top and bottom. Lite 3 gets only the left
                ' side, lite 4 and lite 5 only the right, and the rest get both sides.
                Select Case dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )
                    Case 1
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )
                    Case 2
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )
                    Case 3
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_LeftBar(dloIndex, , )
                    Case 4
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_RightBar(dloIndex, , )
                    Case 5
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )
                    Case 6
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )
                    Case 7
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )


                End Select
                '-----------------------------------------------
            Case WindowTypes.GBID_1071_G20088
                ' Lite 0 gets top and left, lites 1 to 4 bottom and left, and lite 5 bottom and
                ' both sides.
                Select Case dloIndex
                    Case 0
                        Me.BF_TopBar(dloIndex, False)
                        Me.BF_LeftBar(dloIndex, , )
                    Case 1, 2, 3, 4
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_LeftBar(dloIndex, , )
                    Case 5
                        Me.BF_BottomBar(dloIndex, , )
                        Me.BF_LeftBar(dloIndex, , )
                        Me.BF_RightBar(dloIndex, , )
                End Select
                '-----------------------------------------------
            Case WindowTypes.LightOnlyRound
                ' This branch works only from lite 0, whatever dloIndex is: SetCurrDLO(0) is
                ' called and lite 0's top, left and right entity indexes are read.
                SetCurrDLO(0)

                With g_DLOData(0)
                    ietop = .ptr_Top
                    ilefty = .ptr_Left
                    irightx = .ptr_Right
                End With

                ' Example: with m_dLightLeft = 0, m_dLightRight = 100, a bar size of 4 and RndDbl
                ' returning 2, rent1 = 0 + 3 + 2 + 4 = 9 and rent2 = 100 - 3 - 4 - 4 = 89.
                dentrx = RndDbl(g_dCurrentBarSize / 2.0, 3.0)
                rent1 = m_dLightLeft + 3.0 + dentrx + g_dCurrentBarSize
                rent2 = m_dLightRight - 3.0 - g_dCurrentBarSize - g_dCurrentBarSize

                With GetArcEntity(ietop)
                    ' The arc centre is the top arc's centre moved right by dentrx, at the same y.
                    xC = .Center.X + dentrx
                    yC = .Center.Y
                End With

                ' The outer radius is half the span between the two segment positions. In the
                ' example that is (89 - 9) / 2 = 40.
                rD = (rent2 - rent1) / 2.0
                ' Both arcs run from 0 to Math.PI radians around the same centre. The inner one is
                ' one bar size smaller, which gives 36 in the example.
                ent1 = g_cTGData.CreateArc(xC, yC, 0.0, Math.PI, rD, True)
                rD = (rD - g_dCurrentBarSize)
                ent2 = g_cTGData.CreateArc(xC, yC, 0.0, Math.PI, rD, True)
                g_cTGData.SaveBarPartnership(ent1, ent2)

                ' STemp is the y start of lite 0's left entity. Each DrawBarSegment call spans
                ' from m_dLightBottom to that y at x = rent1 and x = rent2.
                STemp = GetEntityInfoDouble(ilefty, EntityInfoTypes.YStart)
                DrawBarSegment(m_dLightBottom, STemp, rent1, 4)
                DrawBarSegment(m_dLightBottom, STemp, rent2, 4)


            Case WindowTypes.D_G20002_EXTERIOR, WindowTypes.D_G20002_INTERIOR, WindowTypes.D_G20002_ASSEMBLY
                ' Draws only the right, left and bottom sides the flags allow; this branch never
                ' calls BF_TopBar.
                If doBBR Then
                    Me.BF_RightBar(dloIndex, , )
                End If
                If doBBL Then
                    Me.BF_LeftBar(dloIndex, , )
                End If
                If doBBB Then
                    Me.BF_BottomBar(dloIndex, , )
                End If

                ' Uses lite 0's top arc whatever dloIndex is.
                With GetArcEntity(g_DLOData(0).ptr_Top)
                    xC = .Center.X
                    yC = .Center.Y
                End With

                ' The two arcs are centred 3 and 3 + g_dCurrentBarSize below that arc's centre. No
                ' SaveBarPartnership call follows in this branch.
                ent1 = g_cTGData.CreateArc(xC, yC - 3.0, sA, eA, rD, True)
                ent2 = g_cTGData.CreateArc(xC, yC - 3.0 - g_dCurrentBarSize, sA, eA, rD, True)

                Exit Sub
                '-----------------------------------------------
            Case WindowTypes.D_G20002_LIGHT
                ' Draws a top bar for dloIndex first, then, like LightOnlyRound, works from lite 0
                ' after SetCurrDLO(0).
                Me.BF_TopBar(dloIndex, False)
                SetCurrDLO(0)
                With g_DLOData(0)
                    ietop = .ptr_Top
                    ilefty = .ptr_Left
                    irightx = .ptr_Right
                End With


                With GetArcEntity(ietop)
                    xC = .Center.X
                    yC = .Center.Y
                    rD = .Radius
                End With

                ' dentrx is computed for both paths. The first path uses it only in the lower
                ' bar's MouseY, and the second uses it for the centre shift and the segment
                ' positions.
                dentrx = RndDbl(g_dCurrentBarSize / 2.0, 3.0)
                ' Without "RightLeft" in liteType, the arcs keep the top arc's centre and use its
                ' radius less 2. Example: radius 20 at yC = 50 gives rD = 18, so DrawBarSegment
                ' gets m_dLightTop, 68 and xC. With "RightLeft", the centre shifts by dentrx and
                ' the radius comes from the light width as in LightOnlyRound.
                If InStr(1, liteType, "RightLeft") = 0 Then ' SQUARE
                    rD = rD - 2.0

                    DrawBarSegment(m_dLightTop, yC + rD, xC, 4)
                Else
                    xC = xC + dentrx

                    rent1 = m_dLightLeft + 3.0 + dentrx + g_dCurrentBarSize
                    rent2 = m_dLightRight - 3.0 - g_dCurrentBarSize - g_dCurrentBarSize

                    rD = (rent2 - rent1) / 2.0
                End If
                ' Two concentric arcs from 0 to Math.PI, the inner one g_dCurrentBarSize smaller:
                ' 18 and 14 in the example above with a bar size of 4.
                ent1 = g_cTGData.CreateArc(xC, yC, 0.0, Math.PI, rD, True)
                rD = (rD - g_dCurrentBarSize)
                ent2 = g_cTGData.CreateArc(xC, yC, 0.0, Math.PI, rD, True)
                g_cTGData.SaveBarPartnership(ent1, ent2)



                ' This repeats the RightLeft test. The first path draws two full bars of type BOD,
                ' setting g_cTGData.MouseX and MouseY before each DrawFullBar call, which receives
                ' only the work type.
                If InStr(1, liteType, "RightLeft") = 0 Then
                    ' MouseX is the light's horizontal middle, converted with CSng. With left 0
                    ' and right 100 it is 50.
                    g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) / 2)
                    g_cTGData.MouseY = GetEntityInfoSingle(ilefty, EntityInfoTypes.YStart)
                    DrawFullBar(BarWorkTypes.BOD)

                    g_cTGData.MouseX = CSng((m_dLightRight + m_dLightLeft) / 2)
                    ' The second bar is placed dentrx plus 2 above m_dLightBottom. With a bottom
                    ' of 10 and dentrx of 2, MouseY is 14.
                    g_cTGData.MouseY = CSng(m_dLightBottom + 2 + dentrx)
                    DrawFullBar(BarWorkTypes.BOD)
                    ' In this path the segment positions are set here, with rent1 2 in from the
                    ' left and rent2 2 plus a bar size in from the right: 2 and 94 for bounds 0 to
                    ' 100 and a bar size of 4. The RightLeft path set them earlier instead.
                    rent1 = m_dLightLeft + 2
                    rent2 = m_dLightRight - 2 - g_dCurrentBarSize
                End If
                ' Both paths finish with the same two segments from m_dLightBottom up to the left
                ' entity's y start, at rent1 and rent2.
                STemp = GetEntityInfoDouble(ilefty, EntityInfoTypes.YStart)
                DrawBarSegment(m_dLightBottom, STemp, rent1, 4)
                DrawBarSegment(m_dLightBottom, STemp, rent2, 4)
        End Select
        ' Keeps normal completion from falling into ErrorHandler.
        Exit Sub

ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again. Otherwise
        ' ErrorIn is called with the method name and the Sub ends.
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.Border_Frame")
    End Sub

End Class
