' Decides which edges of a border-frame bar to draw around one DLO, picked by index, for the
' current window type and DLO count. Border_Frame_Unit first sets the shared g_BarWork mode to
' BorderFrames. It then reads g_WinType and g_DLOCount and, for some types, the line item's
' LiteType from g_clsLineItems keyed by g_sKeyName. Each chosen edge goes to BF_TopBar,
' BF_LeftBar, BF_BottomBar or BF_RightBar with an offset of zero or one from IS_DLO_OffsetVert or
' IS_DLO_OffsetHorz, and spoke lite types add a center segment. Callers must set these globals
' before each call.
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31
Partial Friend Class clsBus_BarRules

#Region "Border Frame Units"


	''' <summary>
	''' Draws the border-frame edges for the DLO at index. Any mix of window type, DLO count and
	''' index that no branch names draws nothing and returns quietly, without raising an error.
	''' </summary>
	Private Sub Border_Frame_Unit(ByVal index As Integer) '*****NEEDED 11/30/04
		'NEEDED *UNITS;
		On Error GoTo HandleErr

		' Set before any bar call, so the BF_ routines run with the shared work mode already at
		' BorderFrames; the value is left in place on return.
		g_BarWork = BarWorkTypes.BorderFrames

        Select Case g_WinType
            ' Sliding types are treated as a row of DLOs. A lone DLO gets all four bars, the first
            ' gets no right bar, the last gets no left bar, and middle ones get only top and
            ' bottom. With g_DLOCount = 3, index 0 draws top, left and bottom; index 1 draws top
            ' and bottom; index 2 draws top, right and bottom.
            Case WindowTypes.Gliding, WindowTypes.SliderUnit, WindowTypes.Tilt_Slide, WindowTypes.Slider_3PatioDoor, WindowTypes.Slider4_PatioDoor
                ' Checked first, so with a single DLO, index 0 gets all four bars at zero offset
                ' instead of the first-DLO rule below.
                If (g_DLOCount = 1) Then
                    BF_TopBar(index, 0)
                    BF_LeftBar(index, 0)
                    BF_BottomBar(index, 0)
                    BF_RightBar(index, 0)
                ElseIf (index = 0) Then
                    ' When there are several sliding DLOs, top and bottom bars are shifted by this
                    ' DLO's vertical offset, while side bars stay at zero.
                    BF_TopBar(index, IS_DLO_OffsetVert(index))
                    BF_LeftBar(index, 0)
                    BF_BottomBar(index, IS_DLO_OffsetVert(index))
                ElseIf (index = (g_DLOCount - 1)) Then
                    BF_TopBar(index, IS_DLO_OffsetVert(index))
                    BF_RightBar(index, 0)
                    BF_BottomBar(index, IS_DLO_OffsetVert(index))
                Else
                    BF_TopBar(index, IS_DLO_OffsetVert(index))
                    BF_BottomBar(index, IS_DLO_OffsetVert(index))
                End If
            ' For these types the layout depends only on g_DLOCount and index. Counts 1, 5 and 7,
            ' and any other count not listed, draw nothing.
            Case WindowTypes.FixedUnit, WindowTypes.EntryDoorUnit, WindowTypes.PatioDoorUnit, WindowTypes.TransomUnit, WindowTypes.PatioDoorEndCap, WindowTypes.EntryDoorEndCap, WindowTypes.TransomEndCap, WindowTypes.FanLight, WindowTypes.Shapeline, WindowTypes.VinylFiberglassPatioDoorUnit
                Select Case g_DLOCount

                    Case 2
                        Dim sSCLite$ = ""
                        ' UCase makes the lite-type test case-insensitive, so a stored "bfuspoke"
                        ' still adds the center segment.
                        sSCLite = UCase(g_clsLineItems(g_sKeyName).LiteType)
                        Select Case index
                            ' Index 0 has no bottom bar and index 1 has no top bar, so the edge
                            ' between the two DLOs gets no border bar.
                            Case 0
                                BF_TopBar(index, 0)
                                BF_LeftBar(index, 0)
                                BF_RightBar(index, 0)
                                If (sSCLite = "BFUSPOKE") Then BF_CenterVertSeg(index)
                            Case 1
                                BF_BottomBar(index, 0)
                                BF_RightBar(index, 0)
                                BF_LeftBar(index, 0)
                                If (sSCLite = "BFUSPOKE") Then BF_CenterVertSeg(index)
                        End Select
                        Exit Sub
                    ' Three DLOs: only index 0 gets a left bar and only index 2 gets a right bar;
                    ' index 1 gets top and bottom only.
                    Case 3
                        Select Case index
                            Case 0
                                BF_TopBar(index, 0)
                                BF_LeftBar(index, 0)
                                BF_BottomBar(index, 0)
                            Case 1
                                BF_BottomBar(index, 0)
                                BF_TopBar(index, 0)
                            Case 2
                                BF_BottomBar(index, 0)
                                BF_RightBar(index, 0)
                                BF_TopBar(index, 0)
                        End Select
                        Exit Sub
                    ' Even indices get a top bar and odd ones a bottom bar, and every index gets
                    ' both side bars.
                    Case 4
                        Select Case index
                            Case 0
                                BF_TopBar(index, 0)
                                BF_LeftBar(index, 0)
                                BF_RightBar(index, 0)
                            Case 1
                                BF_BottomBar(index, 0)
                                BF_LeftBar(index, 0)
                                BF_RightBar(index, 0)
                            Case 2
                                BF_TopBar(index, 0)
                                BF_LeftBar(index, 0)
                                BF_RightBar(index, 0)
                            Case 3
                                BF_BottomBar(index, 0)
                                BF_LeftBar(index, 0)
                                BF_RightBar(index, 0)
                        End Select
                        Exit Sub
                    ' Same even/odd pattern as with four DLOs, except that the left bar of index 0
                    ' and the right bar of index 4 take the vertical offset instead of zero.
                    Case 6
                        Select Case index
                            Case 0
                                BF_TopBar(index, 0)
                                BF_LeftBar(index, IS_DLO_OffsetVert(index))
                                BF_RightBar(index, 0)
                            Case 1
                                BF_BottomBar(index, 0)
                                BF_LeftBar(index, 0)
                                BF_RightBar(index, 0)
                            Case 2
                                BF_TopBar(index, 0)
                                BF_LeftBar(index, 0)
                                BF_RightBar(index, 0)
                            Case 3
                                BF_BottomBar(index, 0)
                                BF_LeftBar(index, 0)
                                BF_RightBar(index, 0)
                            Case 4
                                BF_TopBar(index, 0)
                                BF_LeftBar(index, 0)
                                BF_RightBar(index, IS_DLO_OffsetVert(index))
                            Case 5
                                BF_BottomBar(index, 0)
                                BF_LeftBar(index, 0)
                                BF_RightBar(index, 0)
                        End Select
                        Exit Sub
                    ' Eight DLOs: even indices take a top bar and odd ones a bottom bar. Indices 0
                    ' and 1 add a left bar and 6 and 7 add a right bar, so indices 2 to 5 get a
                    ' single bar each.
                    Case 8
                        Select Case index
                            Case 0
                                BF_TopBar(index, 0)
                                BF_LeftBar(index, 0)
                            Case 1
                                BF_BottomBar(index, 0)
                                BF_LeftBar(index, 0)
                            Case 2, 4
                                BF_TopBar(index, 0)
                            Case 3, 5
                                BF_BottomBar(index, 0)
                            Case 6
                                BF_TopBar(index, 0)
                                BF_RightBar(index, 0)
                            Case 7
                                BF_BottomBar(index, 0)
                                BF_RightBar(index, 0)
                        End Select
                        Exit Sub
                    ' Five or seven DLOs return without drawing any border frame.
                    Case 5, 7
                        Exit Sub
                End Select
            ' Only indices 0 and 1 are drawn, whatever g_DLOCount is: 0 without a bottom bar, 1
            ' without a top bar. Any higher index draws nothing.
            Case WindowTypes.CasementUnit, WindowTypes.VinylFiberglassCasementUnit
                If (index = 0) Then
                    BF_TopBar(index, 0)
                    BF_LeftBar(index, 0)
                    BF_RightBar(index, 0)
                ElseIf (index = 1) Then
                    BF_BottomBar(index, 0)
                    BF_LeftBar(index, 0)
                    BF_RightBar(index, 0)
                End If
                Exit Sub
            ' Indices 0, 1 and 2 each get all four bars at zero offset; the three branches do the
            ' same thing, and index 3 or above draws nothing.
            Case WindowTypes.Clerestory, WindowTypes.AwningUnit, WindowTypes.FrenchCasementUnit, WindowTypes.FrenchStyleUnit
                If (index = 0) Then
                    BF_TopBar(index, 0)
                    BF_LeftBar(index, 0)
                    BF_RightBar(index, 0)
                    BF_BottomBar(index, 0)
                ElseIf (index = 1) Then
                    BF_TopBar(index, 0)
                    BF_LeftBar(index, 0)
                    BF_RightBar(index, 0)
                    BF_BottomBar(index, 0)
                ElseIf (index = 2) Then
                    BF_TopBar(index, 0)
                    BF_LeftBar(index, 0)
                    BF_RightBar(index, 0)
                    BF_BottomBar(index, 0)
                End If
                Exit Sub
            ' SliderUnit also appears in the sliding branch above. Select Case takes the first
            ' matching Case, so SliderUnit never reaches this one.
            Case WindowTypes.GlassBlockUnit, WindowTypes.SwingUnit, WindowTypes.PocketUnit, WindowTypes.SliderUnit, WindowTypes.Tilt_Wash, WindowTypes.DoubleHungUnit
                ' With one DLO, all four bars use zero offset. With two or three, every index gets
                ' all four bars shifted by IS_DLO_OffsetHorz for that index. Other counts draw
                ' nothing.
                Select Case g_DLOCount
                    Case 1
                        BF_TopBar(index, 0)
                        BF_LeftBar(index, 0)
                        BF_RightBar(index, 0)
                        BF_BottomBar(index, 0)
                    Case 2
                        If (index = 0) Then
                            BF_TopBar(index, IS_DLO_OffsetHorz(index))
                            BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                            BF_RightBar(index, IS_DLO_OffsetHorz(index))
                            BF_BottomBar(index, IS_DLO_OffsetHorz(index))
                        ElseIf (index = 1) Then
                            BF_TopBar(index, IS_DLO_OffsetHorz(index))
                            BF_BottomBar(index, IS_DLO_OffsetHorz(index))
                            BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                            BF_RightBar(index, IS_DLO_OffsetHorz(index))
                        End If
                    Case 3
                        If (index = 0) Then
                            BF_TopBar(index, IS_DLO_OffsetHorz(index))
                            BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                            BF_RightBar(index, IS_DLO_OffsetHorz(index))
                            BF_BottomBar(index, IS_DLO_OffsetHorz(index))
                        ElseIf (index = 1) Then
                            BF_TopBar(index, IS_DLO_OffsetHorz(index))
                            BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                            BF_RightBar(index, IS_DLO_OffsetHorz(index))
                            BF_BottomBar(index, IS_DLO_OffsetHorz(index))
                        ElseIf (index = 2) Then
                            BF_TopBar(index, IS_DLO_OffsetHorz(index))
                            BF_BottomBar(index, IS_DLO_OffsetHorz(index))
                            BF_RightBar(index, IS_DLO_OffsetHorz(index))
                            BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                        End If
                End Select
                Exit Sub
            ' Indices 0 and 3 lack a bottom bar, 1 and 4 lack a top bar, and 2 gets all four;
            ' every bar uses the horizontal offset of its index.
            Case WindowTypes.Slide_3Lite
                Select Case index
                    Case 0
                        BF_TopBar(index, IS_DLO_OffsetHorz(index))
                        BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                        BF_RightBar(index, IS_DLO_OffsetHorz(index))
                    Case 2
                        BF_BottomBar(index, IS_DLO_OffsetHorz(index))
                        BF_TopBar(index, IS_DLO_OffsetHorz(index))
                        BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                        BF_RightBar(index, IS_DLO_OffsetHorz(index))
                    Case 3
                        BF_TopBar(index, IS_DLO_OffsetHorz(index))
                        BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                        BF_RightBar(index, IS_DLO_OffsetHorz(index))
                    Case 1
                        BF_BottomBar(index, IS_DLO_OffsetHorz(index))
                        BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                        BF_RightBar(index, IS_DLO_OffsetHorz(index))
                    Case 4
                        BF_BottomBar(index, IS_DLO_OffsetHorz(index))
                        BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                        BF_RightBar(index, IS_DLO_OffsetHorz(index))
                End Select
                Exit Sub
            ' Indices 0 and 3 get all four bars, 1 has no bottom bar and 2 has no top bar, all
            ' with horizontal offsets. There is no Exit Sub here, but control still leaves the
            ' Select and reaches the same normal exit.
            Case WindowTypes.Garden
                Select Case index
                    Case 0
                        BF_TopBar(index, IS_DLO_OffsetHorz(index))
                        BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                        BF_RightBar(index, IS_DLO_OffsetHorz(index))
                        BF_BottomBar(index, IS_DLO_OffsetHorz(index))
                    Case 1
                        BF_TopBar(index, IS_DLO_OffsetHorz(index))
                        BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                        BF_RightBar(index, IS_DLO_OffsetHorz(index))
                    Case 2
                        BF_BottomBar(index, IS_DLO_OffsetHorz(index))
                        BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                        BF_RightBar(index, IS_DLO_OffsetHorz(index))
                    Case 3
                        BF_TopBar(index, IS_DLO_OffsetHorz(index))
                        BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                        BF_RightBar(index, IS_DLO_OffsetHorz(index))
                        BF_BottomBar(index, IS_DLO_OffsetHorz(index))
                End Select
            ' Index 0 is not listed and draws nothing; index 1 omits the right bar and index 2
            ' omits the left bar.
            Case WindowTypes.FixedArch2Segment, WindowTypes.PictureWindowSwing
                Select Case index
                    Case 1
                        BF_TopBar(index, IS_DLO_OffsetHorz(index))
                        BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                        BF_BottomBar(index, IS_DLO_OffsetHorz(index))
                    Case 2
                        BF_BottomBar(index, IS_DLO_OffsetHorz(index))
                        BF_RightBar(index, IS_DLO_OffsetHorz(index))
                        BF_TopBar(index, IS_DLO_OffsetHorz(index))
                End Select
            ' Index 0 omits the right bar and index 1 omits the left bar. With a BFUSPOKE lite
            ' type, each also gets a horizontal center segment, matched case-insensitively through
            ' UCase.
            Case WindowTypes.SketchLine, WindowTypes.PictureWindowAwning
                Dim sLiteType$ = ""
                sLiteType = UCase(g_clsLineItems(g_sKeyName).LiteType)
                If (index = 0) Then
                    BF_TopBar(index, IS_DLO_OffsetHorz(index))
                    BF_LeftBar(index, IS_DLO_OffsetHorz(index))
                    BF_BottomBar(index, IS_DLO_OffsetHorz(index))
                    If (sLiteType = "BFUSPOKE") Then BF_CenterHorzSeg(index)
                ElseIf (index = 1) Then
                    BF_BottomBar(index, IS_DLO_OffsetHorz(index))
                    BF_RightBar(index, IS_DLO_OffsetHorz(index))
                    BF_TopBar(index, IS_DLO_OffsetHorz(index))
                    If (sLiteType = "BFUSPOKE") Then BF_CenterHorzSeg(index)
                End If
        End Select


		' Normal exit, which keeps control from falling into the error handler below.
		Exit Sub
HandleErr: 
        ' If ErrMustStop returns True, Resume retries the statement that raised the error;
        ' otherwise the error goes to ErrorIn with this procedure's name.
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.Border_Frame_Unit", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region
End Class
