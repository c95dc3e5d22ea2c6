' Turns one bar-rule string into grill bars, each chosen by the string's prefix or shape.
' Do_CustomGrill uppercases the string and tests it against a fixed, ordered list of patterns. It
' calls one family of drawing routines, usually once per daylight opening index from 0 to
' g_DLOCount - 1, and sometimes picks which indexes to draw by the window type in g_WinType or by
' digits found in m_sBarString. Before dispatch it sets g_BarWork and resets m_iTmpIndex. It reads
' lite and dimension values from the line item keyed by g_sKeyName. Any runtime error goes to the
' HuntERR31 handler at the end.
Option Strict On

Imports EltaVex.QuickQuote.Interfaces

Imports EltaVex.QuickQuote.Interfaces.BLDraw
Partial Friend Class clsBus_BarRules

    Friend Sub Do_CustomGrill(ByVal barType As String)
        On Error GoTo HandleErr

        Dim J As Integer = 0
        ' Parameter array for DrawPrairie. Slot 0 is the dimension, slots 1 and 2 are flags, and
        ' slots 3 and 4 are added only for some Aristocrat options.
        Dim varArrPlus As Object() = {}
        Dim sRange As String = String.Empty
        Dim sArray() As String = {}
        Dim sSubArray() As String = {}

        Dim sTopBottom As String = String.Empty
        Dim sLeftRight As String = String.Empty
        Dim I As Integer = 0
        Dim J_One As Integer = 0
        Dim arr1DLO() As String = {}
        Dim arrArsitocrat() As String = {}
        Dim sVertSupports As String = String.Empty
        Dim sHorzSupports As String = String.Empty
        Dim F As Integer

        ' Fetched once here but used only by the Gothic branch; the other branches fetch the same
        ' line item again.
        Dim li As IBLLineItem = g_clsLineItems.Item(g_sKeyName)
        ' Set before any branch runs, so the value holds for whichever drawing routine is called.
        ' m_iTmpIndex is reset to 0 on every call for the same reason.
        g_BarWork = CType(17, BarWorkTypes)
        m_iTmpIndex = 0

        ' Uppercasing once lets the later case-sensitive tests work on mixed-case input, such as
        ' the "|B" check, the literal Select tokens and the Replace of "DRAGONEYE". Select Case
        ' True takes the first case that matches, so case order matters. For example,
        ' "CUSTOMPRAIRIE:..." must be tested before the general colon case, and "BF6HORZ" before
        ' the "BF6" prefix.
        sRange = UCase(barType)
        Select Case True
            Case sRange.StartsWith("GOTHIC|", StringComparison.OrdinalIgnoreCase)
                ' Without "|B" the Gothic branch draws nothing. With it, DrawGothic runs only for
                ' odd DLO indexes. With g_DLOCount = 4 that means indexes 1 and 3.
                If sRange.Contains("|B") Then
                    Dim arrIn As Object()
                    ReDim arrIn(2)
                    ' The Gothic parameters are the constant 1 followed by the line item's LitesWB
                    ' and LitesHB values.
                    arrIn(0) = 1
                    arrIn(1) = li.LitesWB
                    arrIn(2) = li.LitesHB
                    For J = 0 To g_DLOCount - 1
                        If J Mod 2 = 1 Then
                            DrawGothic(arrIn, J)
                        End If
                    Next J
                End If
                Exit Sub

            Case sRange.StartsWith("DragonEye", StringComparison.OrdinalIgnoreCase)
                Dim cnt As Integer = 0
                ' The rest of the string must be an integer. "DRAGONEYE3" gives cnt = 3, while a
                ' non-numeric rest makes CInt fail and jumps to HandleErr.
                sRange = Replace(sRange, "DRAGONEYE", String.Empty)
                cnt = CInt(sRange)
                Draw_DragonEye(cnt)
                Exit Sub

            Case sRange.Equals("PRAIRIEPD", StringComparison.OrdinalIgnoreCase)
                Dim value As String = String.Empty
                ' Existing bars are deleted before the special prairie grid is drawn.
                g_cTGData.DeleteBar(True, Integer.MinValue)
                Dim arrParam() As Double = Nothing
                ReDim arrParam(2)
                Dim li1 As IBLLineItem = g_clsLineItems.Item(g_sKeyName)
                value = CStr(li1.DimensionV)
                ' An empty dimension defaults to 4.0. Otherwise Val reads the leading number, so
                ' "2.5" gives 2.5 and text with no leading digits gives 0. Unlike the Prairie
                ' branches below, this branch accepts a string dimension rather than requiring a
                ' Double.
                If (String.IsNullOrEmpty(value)) Then
                    arrParam(0) = 4.0
                Else
                    arrParam(0) = Val(value)
                End If
                li1 = Nothing
                arrParam(1) = 1
                arrParam(2) = 0
                Draw_SpecialPrairieGrids(arrParam, 0)
                Exit Sub

            Case sRange.StartsWith("SUNBURSTEX", StringComparison.OrdinalIgnoreCase)
                Draw_SunburstEX(ExtendedGridTypes.SunburstEx, sRange)
                Exit Sub

            Case sRange.StartsWith("RENAISSANCE", StringComparison.OrdinalIgnoreCase)
                Draw_SunburstEX(ExtendedGridTypes.Renaissance, sRange)
                Exit Sub

            Case sRange.StartsWith("CUSTOMPRAIRIE", StringComparison.OrdinalIgnoreCase)
                'Need to parse string for Dlo & top & bottom bar rules
                arr1DLO = sRange.Split(Chr(58))
                For I = 1 To arr1DLO.Length - 1
                    'sRange needs to be reset to smaller string (for that dlo)
                    If I <= g_DLOData.Count Then
                        sRange = arr1DLO(I)
                        If Not String.IsNullOrEmpty(sRange) Then
                            sSubArray = sRange.Split(Chr(124))
                            For J = 0 To sSubArray.Length - 1
                                Select Case sSubArray(J)
                                    Case "TP" : BF_TopBar(I - 1, False)
                                    Case "BT" : BF_BottomBar(I - 1, False, Nothing)
                                    Case "LT" : BF_LeftBar(I - 1, False, Nothing)
                                    Case "RT" : BF_RightBar(I - 1, False, Nothing)
                                End Select
                            Next J
                        End If
                    End If
                Next I
                Exit Sub

            Case sRange.IndexOf(":"c) <> -1
                arr1DLO = sRange.Split(Chr(58))   'Split string into dlo's
                For I = 0 To arr1DLO.Length - 1
                    ' The "1DLO" test looks at the last segment, so it decides the whole string on
                    ' the first pass and then exits the loop.
                    If 0 = StrComp(arr1DLO(arr1DLO.Length - 1), "1DLO", CompareMethod.Text) Then
                        ReDim Preserve arr1DLO(arr1DLO.Length - 2)
                        ' sArray is the same array as arr1DLO, so the writes below overwrite its
                        ' first two slots. This is done only after tp and lt have been split out.
                        sArray = arr1DLO
                        ' The comma form pairs entries by position. "A,B:C,D:1DLO" calls
                        ' DoMultLitetypes_In_1DLO with ("A","C") as index 0 and ("B","D") as index
                        ' 1. lt needs at least as many entries as tp, or the index fails and jumps
                        ' to HandleErr.
                        If sRange.IndexOf(","c) <> -1 Then
                            Dim tp() As String = Split(sArray(0), ",")
                            Dim lt() As String = Split(sArray(1), ",")
                            For J = 0 To tp.Length - 1
                                sArray(0) = tp(J)
                                sArray(1) = lt(J)
                                DoMultLitetypes_In_1DLO(sArray, J)
                            Next J
                        Else
                            DoMultLitetypes_In_1DLO(sArray, 0)
                        End If
                        Exit Sub
                    Else
                        Select Case True
                            Case arr1DLO(I).StartsWith("ARISTOCRAT", StringComparison.OrdinalIgnoreCase)
                                ' Options follow the name as "ARISTOCRAT,vert,horz". Resume Next
                                ' lets a missing part be skipped, and the variable then keeps
                                ' whatever value it already had.
                                If (0 <> StrComp(arr1DLO(I), "ARISTOCRAT", CompareMethod.Text)) Then
                                    On Error Resume Next
                                    arrArsitocrat = Split(arr1DLO(I), ",")
                                    sVertSupports = arrArsitocrat(1)
                                    sHorzSupports = arrArsitocrat(2)
                                    On Error GoTo HandleErr
                                    ' ReDim without Preserve clears the array, so each Aristocrat
                                    ' segment starts from three empty slots.
                                    ReDim varArrPlus(2)
                                    If (Not String.IsNullOrEmpty(sVertSupports)) Then
                                        ' StrComp in Text mode ignores case, so the uppercased
                                        ' "NOVERTSUPPORTS" still matches.
                                        If (0 = StrComp(sVertSupports, "NoVertSupports", CompareMethod.Text)) Then
                                            ReDim varArrPlus(3)
                                            varArrPlus(3) = 0
                                        ElseIf (0 = StrComp(sVertSupports, "MatchDHHorzSupports", CompareMethod.Text)) Then
                                            ReDim varArrPlus(3)
                                            varArrPlus(3) = 1
                                        End If
                                    End If

                                    If (Not String.IsNullOrEmpty(sHorzSupports)) Then
                                        If (0 = StrComp(sHorzSupports, "MatchDHHorzSupports", CompareMethod.Text)) Then
                                            ' Preserve keeps slot 3 if it was set. When only the
                                            ' horizontal option is given, slot 3 stays empty and
                                            ' slot 4 is 1.
                                            ' "ARISTOCRAT,NOVERTSUPPORTS,MATCHDHHORZSUPPORTS"
                                            ' builds {dim, 1, 1, 0, 1}.
                                            ReDim Preserve varArrPlus(4)
                                            varArrPlus(4) = 1
                                        End If
                                    End If
                                Else
                                    ReDim varArrPlus(2)
                                End If

                                Dim lc1 As IBLLineItem = g_clsLineItems.Item(g_sKeyName)
                                ' Only a dimension held as a Double is used. A string, empty or
                                ' other value falls back to 4.0.
                                If VarType(lc1.DimensionV) = VariantType.Double Then
                                    varArrPlus(0) = CDbl(lc1.DimensionV)
                                Else
                                    varArrPlus(0) = 4.0
                                End If
                                lc1 = Nothing
                                ' The Aristocrat rule passes 1 and 1 in slots 1 and 2, where plain
                                ' Prairie passes 0 and 0. This is the only difference between
                                ' their DrawPrairie calls.
                                varArrPlus(1) = 1
                                varArrPlus(2) = 1
                                DrawPrairie(varArrPlus, I)
                            Case arr1DLO(I).StartsWith("EVEN", StringComparison.OrdinalIgnoreCase)
                                DrawDefaultBars(I, False, False, 0, 0)
                            ' The exclusion is needed because "PRAIRIE_TOPHALFONLY" also starts
                            ' with "PRAIRIE". Without it, that segment would be drawn as a plain
                            ' prairie.
                            Case arr1DLO(I).StartsWith("PRAIRIE", StringComparison.OrdinalIgnoreCase) AndAlso Not arr1DLO(I).StartsWith("Prairie_TopHalfOnly", StringComparison.OrdinalIgnoreCase)
                                ReDim varArrPlus(2)
                                Dim lc2 As IBLLineItem = g_clsLineItems.Item(g_sKeyName)
                                If VarType(lc2.DimensionV) = VariantType.Double Then
                                    varArrPlus(0) = CDbl(lc2.DimensionV)
                                Else
                                    varArrPlus(0) = 4.0
                                End If
                                lc2 = Nothing
                                varArrPlus(1) = 0
                                varArrPlus(2) = 0
                                DrawPrairie(varArrPlus, I)
                            Case arr1DLO(I).StartsWith("Prairie_TopHalfOnly", StringComparison.OrdinalIgnoreCase)
                                BF_TopBar(I, False)
                                ' The segment text is passed to the side and bottom bar routines,
                                ' while BF_TopBar takes no text.
                                BF_LeftBar(I, False, arr1DLO(I))
                                BF_RightBar(I, False, arr1DLO(I))
                                BF_BottomBar(I, False, arr1DLO(I))

                            Case Else
                                ' Any segment that matches no named rule, including an empty one,
                                ' is drawn as a top-half pattern on its DLO.
                                Do_Top_Half(I, False)
                        End Select
                    End If
                Next I
                Exit Sub

            Case sRange.StartsWith("COMBOSDL", StringComparison.OrdinalIgnoreCase)
                Dim param() As String, sLitetypeTop As String, sLitetypeBot As String
                Dim dHorizDimension As Double, dVertDimension As Double
                Dim bCreateTop As Boolean, bCreateBottom As Boolean
                ' The expected layout is "COMBOSDL_top_bottom_horiz_vert", split on underscores.
                ' "COMBOSDL_A__12_6" asks for a top part only, with 12 and 6 as dimensions. Fewer
                ' than five parts make the index fail and jump to HandleErr.
                param = sRange.Split(Chr(95))
                sLitetypeTop = param(1)
                sLitetypeBot = param(2)
                dHorizDimension = Val(param(3))
                dVertDimension = Val(param(4))
                bCreateTop = Not String.IsNullOrEmpty(sLitetypeTop)
                bCreateBottom = Not String.IsNullOrEmpty(sLitetypeBot)
                ' DLO index -1 is passed here instead of a per-DLO loop.
                DrawDefaultBars(-1, bCreateTop, bCreateBottom, dHorizDimension, dVertDimension)
                Exit Sub

            Case sRange.StartsWith("B_PLO", StringComparison.OrdinalIgnoreCase)
                ' The expected layout is "B_PLO|count|code". The count field picks which codes are
                ' recognised, and the code picks the bars drawn on every DLO. For example,
                ' "B_PLO|4|BL" gives bottom and left bars. A code not listed under its count draws
                ' nothing.
                m_dPrcorcust = Prcorcust_Value(sRange)
                sSubArray = sRange.Split(Chr(124))
                sTopBottom = sSubArray(1)
                sLeftRight = sSubArray(2)
                For F = 0 To g_DLOCount - 1
                    Select Case sTopBottom
                        Case "2"
                            Select Case sLeftRight
                                Case "BT" 'BOTTOM BAR
                                    BF_BottomBar(F, False, Nothing)
                                Case "LT"
                                    BF_LeftBar(F, False, Nothing)
                                Case "RT"
                                    BF_RightBar(F, False, Nothing)
                                Case "TP"
                                    BF_TopBar(F, False)
                                ' Under every count, SV draws a centre vertical bar together with
                                ' the top and bottom bars.
                                Case "SV"
                                    BF_CenterVertBar(F, False)
                                    BF_BottomBar(F, False, Nothing)
                                    BF_TopBar(F, False)
                            End Select

                        Case "3"
                            Select Case sLeftRight
                                Case "LR"
                                    BF_LeftBar(F, False, Nothing)
                                    BF_RightBar(F, False, Nothing)
                                Case "TB"
                                    BF_BottomBar(F, False, Nothing)
                                    BF_TopBar(F, False)
                                Case "SV"
                                    BF_CenterVertBar(F, False)
                                    BF_BottomBar(F, False, Nothing)
                                    BF_TopBar(F, False)
                            End Select

                        Case "4"
                            Select Case sLeftRight
                                Case "BL"
                                    BF_BottomBar(F, False, Nothing)
                                    BF_LeftBar(F, False, Nothing)
                                Case "BR"
                                    BF_BottomBar(F, False, Nothing)
                                    BF_RightBar(F, False, Nothing)
                                Case "TL"
                                    BF_LeftBar(F, False, Nothing)
                                    BF_TopBar(F, False)
                                Case "TR"
                                    BF_RightBar(F, False, Nothing)
                                    BF_TopBar(F, False)
                                Case "SV"
                                    BF_CenterVertBar(F, False)
                                    BF_BottomBar(F, False, Nothing)
                                    BF_TopBar(F, False)
                            End Select
                        Case "6"
                            Select Case sLeftRight
                                Case "SB"
                                    BF_BottomBar(F, False, Nothing)
                                    BF_LeftBar(F, False, Nothing)
                                    BF_RightBar(F, False, Nothing)
                                Case "SH"
                                    ' SH is the only code that draws a centre horizontal bar. It
                                    ' pairs it with the left and right bars.
                                    BF_CenterHorzBar(F, False)
                                    BF_LeftBar(F, False, Nothing)
                                    BF_RightBar(F, False, Nothing)
                                Case "SL"
                                    BF_BottomBar(F, False, Nothing)
                                    BF_LeftBar(F, False, Nothing)
                                    BF_TopBar(F, False)
                                Case "SR"
                                    BF_BottomBar(F, False, Nothing)
                                    BF_RightBar(F, False, Nothing)
                                    BF_TopBar(F, False)
                                Case "ST"
                                    BF_LeftBar(F, False, Nothing)
                                    BF_RightBar(F, False, Nothing)
                                    BF_TopBar(F, False)
                                Case "SV"
                                    BF_CenterVertBar(F, False)
                                    BF_TopBar(F, False)
                                    BF_BottomBar(F, False, Nothing)
                            End Select
                    End Select
                Next F

            Case sRange.StartsWith("EXT_QTR_ELLIPSE_RADIUS", StringComparison.OrdinalIgnoreCase)
                ' Both radius forms pass the whole uppercased string to their routine to parse.
                ExtendedQuarterEllipse_OpenHub_StarburstNoHub(sRange)
                Exit Sub

            Case sRange.StartsWith("EXT_QTR_SEG_RADIUS", StringComparison.OrdinalIgnoreCase)
                Ext_Qtr_Seg_Openhub_StarburstNoHub(sRange)
                Exit Sub

            ' Only reached when the string has no colon. A colon-separated "PRAIRIE_TOPHALFONLY"
            ' segment is handled per DLO in the colon case above.
            Case sRange.StartsWith("PRAIRIE_TOPHALFONLY", StringComparison.OrdinalIgnoreCase)
                'PRAIRIE_TOPHALFONLY
                For I = 0 To g_DLOCount - 1
                    BF_TopBar(I, False)
                    BF_LeftBar(I, False, "Prairie_TopHalfOnly")
                    BF_RightBar(I, False, "Prairie_TopHalfOnly")
                    BF_BottomBar(I, False, "Prairie_TopHalfOnly")
                Next I


            Case sRange.StartsWith("TBAR", StringComparison.OrdinalIgnoreCase)
                For I = 0 To g_DLOCount - 1
                    DrawTBars(I, False)
                Next I

            ' This exact-match case sits ahead of the "BF6" prefix case further down, which would
            ' otherwise catch it.
            Case String.Equals(sRange, "BF6HORZ", StringComparison.OrdinalIgnoreCase)
                For I = 0 To g_DLOCount - 1
                    Border_Frame_6Lite_HorizontalBar(I)
                Next I

            Case sRange.StartsWith("BFP", StringComparison.OrdinalIgnoreCase)
                ' Circular and arch specialty windows are drawn whole by one call. All other
                ' window types draw a border frame per DLO, which also receives the rule string.
                Select Case g_WinType
                    Case WindowTypes.wtSpecialtyCirc
                        BF_CC2(False)
                    Case WindowTypes.wtSpecialtyArch
                        BF_CC3(False)

                    Case Else
                        For I = 0 To g_DLOCount - 1
                            Border_Frame(I, sRange)
                        Next I
                End Select
                Exit Sub

            Case sRange.StartsWith("BFT", StringComparison.OrdinalIgnoreCase)
                ' Top border frame
                For I = 0 To g_DLOCount - 1
                    Border_Frame_Top(I, sRange)
                Next I
                Exit Sub

            Case sRange.StartsWith("BFB", StringComparison.OrdinalIgnoreCase)
                ' Bottom border frame
                For I = 0 To g_DLOCount - 1
                    Border_Frame_Bottom(I, sRange)
                Next I
                Exit Sub

            Case sRange.StartsWith("BGP", StringComparison.OrdinalIgnoreCase)
                'Border_Glass
                Select Case g_WinType
                    Case WindowTypes.wtSpecialtyCirc, WindowTypes.wtPlantOn1228, WindowTypes.wtSpecialtyCirc3
                        BF_CC2(True)
                    Case WindowTypes.wtSpecialtyArch, WindowTypes.wtPlantOnArch1228, WindowTypes.wtSpecialtyArch3
                        BF_CC3(True)
                    Case WindowTypes.wtSpecialtyCurved, WindowTypes.wtSidelight2PregalPrimaPicture2, WindowTypes.wtSpecialty_Special_Sidelite, WindowTypes.wtPicture
                        Dim sBGP_Location As String
                        Dim nPosition As Integer
                        ' InStr returns a 1-based position while the string indexer is 0-based, so
                        ' sRange(nPosition) is the character just after the first "|". "BGP|L"
                        ' gives position 4 and character "L". With no "|", the location stays "A".
                        nPosition = InStr(sRange, "|", CompareMethod.Text)
                        sBGP_Location = "A"
                        If nPosition <> 0 Then
                            sBGP_Location = CStr(sRange(nPosition))
                        End If
                        Select Case sBGP_Location
                            ' L or T draws DLO 0 only, and R or B draws DLO 1 only. Every other
                            ' letter falls into the loop below.
                            Case "L", "T"
                                Border_Glass(0)
                            Case "R", "B"
                                Border_Glass(1)
                            Case Else
                                For I = 0 To g_DLOCount - 1
                                    Select Case sBGP_Location.ToUpper()
                                        ' C skips the first and last DLO. With 3 DLOs only index 1
                                        ' is drawn. V draws only the first and last, and any other
                                        ' letter draws every DLO.
                                        Case "C"
                                            If Not I = 0 AndAlso Not I = g_DLOCount - 1 Then
                                                Border_Glass(I)
                                            End If
                                        Case "V"
                                            If I = 0 OrElse I = g_DLOCount - 1 Then
                                                Border_Glass(I)
                                            End If
                                        Case Else
                                            Border_Glass(I)
                                    End Select
                                Next I
                        End Select
                    Case Else
                        ' This is the only Border_Glass path that sets m_dPrcorcust, which it
                        ' reads from the rule string.
                        m_dPrcorcust = Prcorcust_Value(sRange)

                        For I = 0 To g_DLOCount - 1
                            Border_Glass(I)
                        Next I 'DLO Loop
                End Select
                Exit Sub

            Case sRange.StartsWith("THP", StringComparison.OrdinalIgnoreCase)
                'Top_Half_Pattern
                Select Case g_WinType
                    Case WindowTypes.wtSpecialtyCirc
                        Do_GeoTopGrid(True)
                    Case WindowTypes.wtSpecialtyArch
                        Do_GeoTopGrid(True)
                    ' The loop only acts on index 0, so these window types get a top half on the
                    ' first DLO only.
                    Case WindowTypes.wtTrapezoid, WindowTypes.wtSpecialtyArch15
                        For I = 0 To g_DLOCount - 1
                            Select Case I
                                Case 0
                                    Do_Top_Half(I, True)
                            End Select
                        Next I
                    Case WindowTypes.wtRepeatedLites
                        For I = 0 To g_DLOCount - 1
                            Do_Top_Half(I, True)
                        Next I
                    Case WindowTypes.wtPrairie_Flat
                        ' The first nonzero value among LitesHA, LitesHB and LitesHC picks DLO 0,
                        ' 1 or 2. When all three are zero, nothing is drawn.
                        If (g_clsLineItems.Item(g_sKeyName).LitesHA <> 0) Then
                            Do_Top_Half(0, True)
                        ElseIf (g_clsLineItems.Item(g_sKeyName).LitesHB <> 0) Then
                            Do_Top_Half(1, True)
                        ElseIf (g_clsLineItems.Item(g_sKeyName).LitesHC <> 0) Then
                            Do_Top_Half(2, True)
                        End If
                    Case Else

                        For I = 0 To g_DLOCount - 1
                            ' Indexes 0, 2, 4 and 6 are always drawn, while indexes 8 and above
                            ' never are.
                            Select Case I
                                Case 0
                                    Do_Top_Half(I, True)
                                Case 1, 3, 5, 7
                                    ' For the listed window types, an odd DLO gets a top half only
                                    ' when LitesHB is nonzero. Every other window type draws the
                                    ' odd indexes unconditionally.
                                    If g_WinType <> WindowTypes.wtSidelight2PregalPrimaPicture2 _
                                    AndAlso g_WinType <> WindowTypes.wtPrairiePicture2_On4314 _
                                    AndAlso g_WinType <> WindowTypes.wtArchPrairiePicture3_On4314 _
                                    AndAlso g_WinType <> WindowTypes.wtCasement_Picture_Sidelite _
                                    AndAlso g_WinType <> WindowTypes.wtBaseUnitSwinging_Picture_Sidelite Then

                                        Do_Top_Half(I, True)
                                    ElseIf (g_clsLineItems.Item(g_sKeyName).LitesHB <> 0) Then
                                        'Set pr for center nothing 
                                        Do_Top_Half(I, True)
                                    End If
                                Case 2, 4, 6
                                    Do_Top_Half(I, True)
                            End Select
                        Next I 'DLO Loop

                End Select
                Exit Sub

            Case sRange.StartsWith("TDP", StringComparison.OrdinalIgnoreCase)
                'Top_Diagonal_Pattern
                Select Case g_WinType
                    Case WindowTypes.wtSpecialtyCirc
                        Do_GeoTopGrid(False)
                    Case WindowTypes.wtSpecialtyArch
                        Do_GeoTopGrid(False)
                    ' For these two types only DLOs 0 and 1 get a diagonal top half.
                    Case WindowTypes.wtSpecialtyPicture_special_2, WindowTypes.wtPrairiePicture2_special_2
                        '//--only want to grid the TOP set of dlos
                        For I = 0 To g_DLOCount - 1
                            Select Case I
                                Case 0
                                    Do_Top_Half(I, False)
                                Case 1
                                    Do_Top_Half(I, False)
                                Case Else

                            End Select
                        Next I 'DLO Loop
                    Case WindowTypes.wtTwinCircle, WindowTypes.wtCurvedPicture
                        For I = 0 To g_DLOCount - 1
                            Select Case I
                                Case 0
                                    Do_Top_Half(I, False)
                                Case 1
                                    '//--do nothing for dlo(I) 
                                Case 2
                                    Do_Top_Half(I, False)
                                Case Else
                                    'nothing
                            End Select
                        Next I 'DLO Loop
                    Case WindowTypes.wtQuarters_5Lites, WindowTypes.wtPrairiePicture_1
                        For I = 0 To g_DLOCount - 1
                            Select Case I
                                Case 0
                                    Do_Top_Half(I, False)
                                Case 1
                                    Do_Top_Half(I, False)
                                Case 2
                                    'nothing
                                Case 3
                                    Do_Top_Half(I, False)
                                Case Else
                                    'nothing
                            End Select
                        Next I 'DLO Loop
                    Case WindowTypes.wtSpecialtyPicture_special_1
                        For I = 0 To g_DLOCount - 1
                            Select Case I
                                Case 0
                                    Do_Top_Half(I, False)
                                Case 1
                                    Do_Top_Half(I, False)
                                Case 2
                                    Do_Top_Half(I, False)
                                Case Else
                                    'nothing
                            End Select
                        Next I 'DLO Loop
                    Case WindowTypes.wtPrairiePicture2_special_3, WindowTypes.wtSpecialtyPicture_special_3
                        For I = 0 To g_DLOCount - 1
                            Select Case I
                                Case 0
                                    Do_Top_Half(I, False)
                                Case 1
                                    'nothing
                                Case 2
                                    Do_Top_Half(I, False)
                                Case 3
                                    Do_Top_Half(I, False)
                                Case Else
                                    'nothing
                            End Select
                        Next I 'DLO Loop
                    Case WindowTypes.wt1_3_1_5Lites, WindowTypes.wtCasement_Picture_Sidelite, WindowTypes.wtBaseUnitSwinging_Picture_Sidelite
                        For I = 0 To g_DLOCount - 1
                            Select Case I
                                Case 0
                                    Do_Top_Half(I, False)
                                Case 1
                                    'nothing
                                Case 2
                                    Do_Top_Half(I, False)
                                Case 3
                                    'nothing
                                Case 4
                                    Do_Top_Half(I, False)
                                Case 5
                                    'nothing
                                Case 6
                                    Do_Top_Half(I, False)
                                Case Else
                                    'nothing
                            End Select
                        Next I 'DLO Loop
                    ' The To range covers every WindowTypes value numerically between the two
                    ' bounds. Because cases are tested in order, a window type inside that range
                    ' is handled here even if a later case also names it. DLO 1 and indexes 4 and
                    ' above are skipped.
                    Case WindowTypes.wtPrairieBasementPicture2, WindowTypes.wtPrairiePicture2 To WindowTypes.wtTotalDP_2222
                        For I = 0 To g_DLOCount - 1
                            Select Case I
                                Case 0
                                    Do_Top_Half(I, False)
                                Case 1
                                    'null
                                Case 2
                                    Do_Top_Half(I, False)
                                Case 3
                                    Do_Top_Half(I, False)
                                Case Else
                                    'null
                            End Select
                        Next I 'DLO Loop
                    Case WindowTypes.wtTrapezoid, WindowTypes.wtSpecialtyArch15
                        For I = 0 To g_DLOCount - 1
                            Select Case I
                                Case 0
                                    Do_Top_Half(I, False)
                            End Select
                        Next I
                    Case WindowTypes.wtRepeatedLites
                        For I = 0 To g_DLOCount - 1
                            Do_Top_Half(I, False)
                        Next I
                    Case WindowTypes.wtPrairie_FlatNoVM, WindowTypes.wtPrairie_Flat
                        ' As in the THP branch, the first nonzero lite height picks a single DLO,
                        ' and this list also includes the no-VM flat type.
                        If (g_clsLineItems.Item(g_sKeyName).LitesHA <> 0) Then
                            Do_Top_Half(0, False)
                        ElseIf (g_clsLineItems.Item(g_sKeyName).LitesHB <> 0) Then
                            Do_Top_Half(1, False)
                        ElseIf (g_clsLineItems.Item(g_sKeyName).LitesHC <> 0) Then
                            Do_Top_Half(2, False)
                        End If
                    Case WindowTypes.wtFlat
                        'Set priority bar to Center Nothings
                        DrawDefaultBars(0, False, False, 0, 0)
                        Do_Top_Half(1, False)
                        Do_Top_Half(2, False)
                    Case Else
                        For I = 0 To g_DLOCount - 1
                            Do_Top_Half(I, False)
                        Next I
                End Select
                Exit Sub

            Case sRange.StartsWith("BGT", StringComparison.OrdinalIgnoreCase)
                For I = 0 To g_DLOCount - 1
                    Border_Glass_Top(I)
                Next I 'DLO Loop
                Exit Sub

            Case sRange.StartsWith("BGB", StringComparison.OrdinalIgnoreCase)
                For I = 0 To g_DLOCount - 1
                    Border_Glass_Bottom(I)
                Next I 'DLO Loop
                Exit Sub

            ' sRange is reused to hold the 1-based DLO number as text. A DLO is framed when that
            ' text occurs anywhere in m_sBarString, so "13" selects DLOs 0 and 2. The match is by
            ' substring, so with twelve DLOs "12" would also select DLOs 0 and 1.
            Case sRange.StartsWith("BFV", StringComparison.OrdinalIgnoreCase),
                 sRange.StartsWith("BFF", StringComparison.OrdinalIgnoreCase)
                '//border frame and cut outs

                For I = 0 To g_DLOCount - 1
                    sRange = CStr(I + 1) 'rebuild sRange
                    If 0 <> InStr(1, m_sBarString, sRange, CompareMethod.Text) Then
                        Border_Frame(I, Nothing)
                    End If
                Next I

                Exit Sub
            Case sRange.StartsWith("BGV", StringComparison.OrdinalIgnoreCase),
                 sRange.StartsWith("BGF", StringComparison.OrdinalIgnoreCase)
                '//border frame and cut outs
                '// if the dlo is one of the items in the string sent in from the sub sPass
                For I = 0 To g_DLOCount - 1
                    ' Same number matching as the frame case above, but it draws border glass
                    ' instead of a border frame.
                    sRange = CStr(I + 1)
                    If 0 <> InStr(1, m_sBarString, sRange, CompareMethod.Text) Then
                        Border_Glass(I)
                    End If
                Next I
                Exit Sub

            Case sRange.StartsWith("BF6", StringComparison.OrdinalIgnoreCase)
                ' The CW prefix on m_sBarString chooses the CW six-lite frame. Both forms pick
                ' DLOs by the same number matching.
                If m_sBarString.StartsWith("CW", StringComparison.OrdinalIgnoreCase) Then
                    For I = 0 To g_DLOCount - 1
                        sRange = CStr(I + 1)
                        If 0 <> InStr(1, m_sBarString, sRange, CompareMethod.Text) Then
                            Border_Frame_6LiteCW(I)
                        End If
                    Next I

                Else

                    For I = 0 To g_DLOCount - 1
                        sRange = CStr(I + 1) 'rebuild sRange
                        If 0 < InStr(1, m_sBarString, sRange, CompareMethod.Text) Then
                            Border_Frame_6Lite(I)
                        End If
                    Next I
                End If
                Exit Sub

            Case sRange.StartsWith("BF3", StringComparison.OrdinalIgnoreCase)
                For I = 0 To g_DLOCount - 1
                    sRange = CStr(I + 1) 'rebuild sRange
                    ' An empty m_sBarString frames every DLO. Otherwise the same number matching
                    ' applies.
                    If String.IsNullOrEmpty(m_sBarString) OrElse 0 <> InStr(1, m_sBarString, sRange, CompareMethod.Text) Then
                        Border_Frame_3Lite(I)
                    End If
                Next I
                Exit Sub

            Case sRange.StartsWith("BFU", StringComparison.OrdinalIgnoreCase)
                For I = 0 To g_DLOCount - 1
                    ' Unlike the other numbered cases, BFU searches the rule string itself rather
                    ' than m_sBarString. "BFU2" with 3 DLOs frames only index 1, while exactly
                    ' "BFU" or "BFUSPOKE" frames all of them.
                    If Not 0 = InStr(1, sRange, CStr(I + 1), CompareMethod.Text) Or
                    sRange = "BFU" Or
                    sRange = "BFUSPOKE" Then
                        Border_Frame_Unit(I)
                    End If
                Next I
                Exit Sub

            Case sRange.StartsWith("BF10", StringComparison.OrdinalIgnoreCase)
                For I = 0 To g_DLOCount - 1
                    BorderFrame10Lite(I)
                Next I
                Exit Sub

            Case String.Equals(sRange, "BG6VERT", StringComparison.OrdinalIgnoreCase)
                For I = 0 To g_DLOCount - 1
                    Border_Glass_6Lite_VerticalBar(I)
                Next I
                Exit Sub

            Case String.Equals(sRange, "BG6HORZ", StringComparison.OrdinalIgnoreCase)
                For I = 0 To g_DLOCount - 1
                    Border_Glass_6Lite_HorizontalBar(I)
                Next I
                Exit Sub
        End Select

        ' A string that matches no case draws nothing and leaves here.
        Exit Sub
HandleErr:
        ' When HuntERR31 reports that processing must stop, Resume runs the failing statement
        ' again. Otherwise the error is passed to ErrorIn with this method's name and the
        ' original, non-uppercased barType.
        If (EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrMustStop = True) Then
            Resume
        End If
        EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.Do_CustomGrill(barType)", barType, EltaVex.QuickQuote.HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Class
