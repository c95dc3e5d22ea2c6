' Builds the glass bars of a bordered window, one glass opening (DLO index) per call.
' Border_Glass_Top and Border_Glass_Bottom set the shared g_BarWork to sash depth, then branch on
' the shared g_WinType. Each window type gives each routine its own set of indices, and only those
' get bars from the BF_ helpers. The knee-wall types are the exception: Top draws two offset arcs
' instead of a top bar. The 6-lite routines add a centre bar with either its top and bottom or its
' left and right bars, and the error handlers pass failures to HuntERR31 under each routine's
' name.
Option Strict Off
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.BLDraw

Partial Friend Class clsBus_BarRules
	
	'-------------------------------------------------------------------------------
	'-- Border BLDraw glass rule to build the Top Bar.
	'-------------------------------------------------------------------------------
	Private Sub Border_Glass_Top(ByVal index As Integer)
		' If an error occurs, the handler either resumes the same statement (when ErrMustStop is
		' set) or reports it through ErrorIn and the sub returns with part of the bars built.
		On Error GoTo ErrorHandler
		' These hold the IDs returned by CreateArc and are used only in the knee-wall branch to
		' pair the two arcs.
		Dim TempARCID1 As Integer
        Dim TempARCID2 As Integer
		
		' This is set before any bar is built, so every BF_ call below runs with the sash-depth
		' work type. Nothing here resets it afterwards.
		g_BarWork = BarWorkTypes.wt_SASHDepth
		
        Select Case g_WinType
            Case WindowTypes.BORDER_GLASSONLY, WindowTypes.GLASSONLY
                'eliminate the right, left and bottom bars
                If index = 0 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                    BF_RightBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                End If

            Case WindowTypes.PROJECTED_GLASSONLY, WindowTypes.PICTUREWINDOW, WindowTypes.BORDER_GLASSONLY_CURVED
                'eliminate the right, left and bottom bars
                If index = 0 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                    BF_RightBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                End If

            Case WindowTypes.BORDER_FIXEDCENTERVERTICAL, WindowTypes.FIXEDCENTERVERTICAL, WindowTypes.FIXEDCENTERVERTICAL_QUART_ROUND, WindowTypes.PICTUREWINDOW_QUART_ROUND
                'eliminate the right, left and bottom bars
                If index = 0 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                    BF_RightBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                End If

            Case WindowTypes.BORDER_FIXEDCENTERHORIZONTAL, WindowTypes.FIXEDCENTERHORIZONTAL
                ' Indices 0 and 2 are handled here and 1 and 3 in Border_Glass_Bottom, so a
                ' four-opening layout gets bars on every index.
                If index = 0 Or index = 2 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                    BF_RightBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                End If

            Case WindowTypes.BORDER_FIXEDCENTERHORIZONTAL_QUART_ROUND
                ' Border_Glass_Bottom takes only index 1 for this type, so index 3 gets bars from
                ' neither routine.
                If index = 0 Or index = 2 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                    BF_RightBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                End If

            ' Even indices 0 to 6 are handled here. BORDER_BAYWINDOW_GABLEABOVE is not in
            ' Border_Glass_Bottom's matching list, so for that type the odd indices get no bars
            ' from either routine.
            Case WindowTypes.DOUBLEHUNG, WindowTypes.DOUBLEHUNG_EXACT, WindowTypes.SLIDER, WindowTypes.SLIDER_EXACT, WindowTypes.SLIDER_EQUAL, WindowTypes.SLIDER_EXACT_EQUAL, WindowTypes.SINGLEHUNG, WindowTypes.SINGLEHUNG_LOOKALIKE, WindowTypes.BORDER_BAYWINDOW_GABLEABOVE
                Select Case index
                    Case 0, 2, 4, 6
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_RightBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)

                End Select

            Case WindowTypes.BORDER_CASEMENT
                'eliminate the right, left and bottom bars
                If index = 0 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                    BF_RightBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                End If

            Case WindowTypes.WNDW262, WindowTypes.WNDW2610, WindowTypes.WNDW2611, WindowTypes.WNDW2612
                ' Indices 0 and 2 are handled here and 1 and 3 in Border_Glass_Bottom. This branch
                ' calls the bottom bar before the right bar.
                Select Case index
                    Case 0, 2
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                        BF_RightBar(index, False, Nothing)

                End Select

            Case WindowTypes.WNDW_ROUND
                ' Only index 0 is handled here, while Border_Glass_Bottom takes 1 and 2.
                Select Case index
                    Case 0
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                        BF_RightBar(index, False, Nothing)

                End Select

            Case WindowTypes.BORDER_FIXEDCENTERHORIZONTAL_GABLEABOVE
                ' Indices 0 and 1 are handled here, and Border_Glass_Bottom takes index 2.
                Select Case index
                    Case 0, 1
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                        BF_RightBar(index, False, Nothing)

                End Select

            Case WindowTypes.Sidelight_Knee_Wall_Left, WindowTypes.Sidelight_Knee_Wall_Right, WindowTypes.Sidelight_Knee_Wall_Left_Arch, WindowTypes.Sidelight_Knee_Wall_Right_Arch
                ' There are 5 windows with 2 bars each, first whole window bars, then knee wall window
                ' bars (just 2x2's, no right bar, shorter left bar)
                Select Case index
                    ' Even indices 0, 2 and 4 are handled here and odd ones in
                    ' Border_Glass_Bottom. No BF_TopBar is called; the top bar is replaced by the
                    ' arc pair below.
                    Case 0, 2, 4
                        'Whole window bars
                        BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)
                        BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)
                        BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                        ' The With block reads the opening's top arc, so the center, angles and
                        ' radius below all come from that arc.
                        With modEntityUtils.GetArcEntity(g_DLOData(index).ptr_Top)
                            ' Both arcs keep the top arc's angles and radius and only shift its
                            ' center down. For example, with Center.Y = 50 and g_dCurrentBarSize =
                            ' 1.5, the arcs sit at 47 and 45.5, so the band between them is one
                            ' bar size thick.
                            TempARCID1 = g_cTGData.CreateArc(.Center.X, .Center.Y - 3, .StartAngle, .EndAngle, .Radius, True, True, False)
                            TempARCID2 = g_cTGData.CreateArc(.Center.X, .Center.Y - 3 - g_dCurrentBarSize, .StartAngle, .EndAngle, .Radius, True, True, False)
                            ' The two new arc IDs are recorded as partners, so they are tied
                            ' together as the two edges of one curved bar.
                            g_cTGData.SaveBarPartnership(TempARCID1, TempARCID2)
                        End With

                End Select
        End Select
        ' This exit keeps the normal path from falling into the error handler.
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("clsBus_BarRules.Border_Glass_Top", Nothing, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

	'-------------------------------------------------------------------------------
	'-- Border BLDraw glass rule to build the Bottom Bar.
	'-------------------------------------------------------------------------------
	Private Sub Border_Glass_Bottom(ByVal index As Integer)
		On Error GoTo ErrorHandler
		
		' This uses the same sash-depth setting as Border_Glass_Top, so both halves of a window
		' are built with one work type.
		g_BarWork = BarWorkTypes.wt_SASHDepth
		
        Select Case g_WinType
            ' Only index 1 is handled here, matching Top's index 0.
            Case WindowTypes.BORDER_GLASSONLY, WindowTypes.GLASSONLY
                If index = 1 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                    BF_RightBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                End If

            Case WindowTypes.PROJECTED_GLASSONLY, WindowTypes.PICTUREWINDOW, WindowTypes.BORDER_GLASSONLY_CURVED
                ' Every index except 0 gets bars here, including any index beyond the expected
                ' range, because the test is only against 0.
                If index <> 0 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                    BF_RightBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                End If

            ' The two QUART_ROUND types that share Top's vertical branch are not listed here. They
            ' fall under the index 1 or 3 rule in the next case instead.
            Case WindowTypes.BORDER_FIXEDCENTERVERTICAL, WindowTypes.FIXEDCENTERVERTICAL
                If index <> 0 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                    BF_RightBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                End If

            Case WindowTypes.FIXEDCENTERVERTICAL_QUART_ROUND, WindowTypes.PICTUREWINDOW_QUART_ROUND, WindowTypes.BORDER_FIXEDCENTERHORIZONTAL, WindowTypes.FIXEDCENTERHORIZONTAL
                ' For example, with PICTUREWINDOW_QUART_ROUND, index 0 is drawn by Top and 1 and 3
                ' by this branch, while index 2 gets no bars.
                If index = 1 Or index = 3 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                    BF_RightBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                End If

            Case WindowTypes.BORDER_FIXEDCENTERHORIZONTAL_QUART_ROUND
                ' Only index 1 is handled here, while Top takes 0 and 2.
                If index = 1 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                    BF_RightBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                End If

            Case WindowTypes.DOUBLEHUNG, WindowTypes.DOUBLEHUNG_EXACT, WindowTypes.SLIDER, WindowTypes.SLIDER_EXACT, WindowTypes.SLIDER_EQUAL, WindowTypes.SLIDER_EXACT_EQUAL, WindowTypes.SINGLEHUNG, WindowTypes.SINGLEHUNG_LOOKALIKE
                Select Case index
                    ' Odd indices 1 to 7 are handled here, the counterparts of Top's 0, 2, 4 and
                    ' 6.
                    Case 1, 3, 5, 7
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_RightBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)

                End Select

            Case WindowTypes.BORDER_CASEMENT
                If index = 1 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                    BF_RightBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                End If

            Case WindowTypes.WNDW262, WindowTypes.WNDW2610, WindowTypes.WNDW2611, WindowTypes.WNDW2612
                Select Case index
                    Case 1, 3
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                        BF_RightBar(index, False, Nothing)

                End Select

            Case WindowTypes.WNDW_ROUND
                Select Case index
                    Case 1, 2
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                        BF_RightBar(index, False, Nothing)

                End Select

            Case WindowTypes.BORDER_FIXEDCENTERHORIZONTAL_GABLEABOVE
                Select Case index
                    Case 2
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                        BF_RightBar(index, False, Nothing)

                End Select

            Case WindowTypes.Sidelight_Knee_Wall_Left, WindowTypes.Sidelight_Knee_Wall_Right, WindowTypes.Sidelight_Knee_Wall_Left_Arch, WindowTypes.Sidelight_Knee_Wall_Right_Arch
                ' There are 5 windows with 2 bars each, first whole window bars, then knee wall window
                ' bars (just 2x2's, no right bar, shorter left bar)
                Select Case index
                    ' Unlike Top, the odd knee-wall indices get a straight top bar as well, and
                    ' all four bars use the opening's horizontal offset flag.
                    Case 1, 3, 5
                        'Whole window bars
                        BF_TopBar(index, IS_DLO_OffsetHorz(index))
                        BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)
                        BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)
                        BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                End Select
        End Select
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("clsBus_BarRules.Border_Glass_Bottom", Nothing, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

	'-------------------------------------------------------------------------------
	'-- Border BLDraw glass rule for the 6 Lite vertical bar.  Logic for this
	'-- was moved here from Border_Glass_6lite()
	'-------------------------------------------------------------------------------
	Private Sub Border_Glass_6Lite_VerticalBar(ByVal dloIndex As Integer)
		On Error GoTo ErrorHandler
        ' The vertical centre bar comes with top and bottom bars only, and no side bars are drawn
        ' for this opening.
        BF_TopBar(dloIndex, False)
        BF_BottomBar(dloIndex, False, Nothing)
        BF_CenterVertBar(dloIndex, False)
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("clsBus_BarRules.Border_Glass_6Lite_VerticalBar", Nothing, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

	'-------------------------------------------------------------------------------
	'-- Border BLDraw glass rule for the 6 Lite horizontal bar.  Logic for this
	'-- was moved here from Border_Glass_6lite()
	'-------------------------------------------------------------------------------
	Private Sub Border_Glass_6Lite_HorizontalBar(ByVal dloIndex As Integer)
		On Error GoTo ErrorHandler

		' The parentheses pass a copy of dloIndex, so a ByRef parameter in a helper could not
		' change it. The horizontal centre bar comes with side bars only.
		BF_LeftBar((dloIndex), False, Nothing)
		BF_RightBar((dloIndex), False, Nothing)
		BF_CenterHorzBar((dloIndex), False)
		Exit Sub
ErrorHandler: 
        If HuntERR31.ErrMustStop Then Resume
		HuntERR31.ErrorIn("clsBus_BarRules.Border_Glass_6Lite_HorizontalBar", Nothing, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)		
	End Sub

	''' <summary>
	''' This sub has no error handler, so any error goes straight to the caller. Each opening in a
	''' row gets its own centre horizontal bar, and only the end openings get side bars.
	''' </summary>
	Private Sub Border_Frame_6Lite_HorizontalBar(ByVal dloIndex As Integer)
		' The first opening gets the left bar. It gets the right bar too only when it is the sole
		' opening, because with g_DLOCount = 1 the ElseIf for the last opening is never reached.
		If dloIndex = 0 Then
			BF_LeftBar((dloIndex), False, Nothing)
			BF_CenterHorzBar((dloIndex), False)
			If g_DLOCount = 1 Then
				BF_RightBar((dloIndex), False, Nothing)
			End If
		ElseIf dloIndex = g_DLOCount - 1 Then 
			BF_RightBar((dloIndex), False, Nothing)
			BF_CenterHorzBar((dloIndex), False)
		Else
			' Middle openings get only the centre bar, so no side bars appear between adjacent
			' openings.
			BF_CenterHorzBar((dloIndex), False)
		End If
	End Sub
	
End Class
