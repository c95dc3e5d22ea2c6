' Draws the grille bars for the line item that g_sKeyName selects in g_clsLineItems. DoDefaultBars
' routes lite and SMR types to the pattern routines. Do_GeoTopGrid and the two quarter-ellipse
' starburst routines compute bar positions from the light edges that SetCurrDLO loads into
' m_dLightLeft/Right/Top/Bottom, so SetCurrDLO must run before those fields are read. Parse_Values
' stores everything after a rule's 3-character code in m_sBarString, which Do_GeoTopGrid later
' reads as a custom offset. Each routine jumps to a HuntERR31 handler on a runtime error; Resume
' retries the failing statement when ErrMustStop returns True, otherwise the error is reported
' through ErrorIn.
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model.Entities
Imports WW.Math

Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' Function to handle drawing the default bars for a LineItem
    ''' </summary>
    Public Sub DoDefaultBars()
        ' Every routine here uses this handler pattern: after a failure, control goes to
        ' ErrHandler, so drawing stops at the failing step unless ErrMustStop asks for a retry.
        On Error GoTo ErrHandler

        Dim s_Type As String = String.Empty

        Dim clsLineItem As IBLLineItem = g_clsLineItems(g_sKeyName)

        ' Lite bars and SMR bars are handled independently. Each block runs only when Val of its
        ' spec string is above zero; Val reads leading digits, so "12x" gives 12, and blank or
        ' text gives 0 and skips the block.
        If (clsLineItem IsNot Nothing) Then

            'Lite Bars
            If (Val(clsLineItem.LiteSpecs) > 0.0#) Then

                s_Type = UCase(clsLineItem.LiteType)

                ' Select Case True runs the first Case whose expression is True. NONE and SPECIAL
                ' draw nothing, SERIES goes to DoSeries, the named standard patterns go to
                ' DrawStandardPattern, and anything else is treated as a custom pattern.
                Select Case True
                    Case String.Equals(s_Type, "NONE", StringComparison.OrdinalIgnoreCase),
                         String.Equals(s_Type, "SPECIAL", StringComparison.OrdinalIgnoreCase)
                        'Nothing here?
                    Case String.Equals(s_Type, "SERIES", StringComparison.OrdinalIgnoreCase)
                        DoSeries(s_Type)
                    ' The StartsWith test lets a value such as "ARISTOCRAT|..." that carries extra
                    ' data after the pipe still be drawn as the standard Aristocrat pattern.
                    Case String.Equals(s_Type, "UNEVEN", StringComparison.OrdinalIgnoreCase),
                         String.Equals(s_Type, "EVEN", StringComparison.OrdinalIgnoreCase),
                         String.Equals(s_Type, "DIAMOND", StringComparison.OrdinalIgnoreCase),
                         String.Equals(s_Type, "PRAIRIE", StringComparison.OrdinalIgnoreCase),
                         String.Equals(s_Type, "GOTHIC", StringComparison.OrdinalIgnoreCase),
                         String.Equals(s_Type, "RADIUS", StringComparison.OrdinalIgnoreCase),
                         String.Equals(s_Type, "ARISTOCRAT", StringComparison.OrdinalIgnoreCase),
                         s_Type.StartsWith("ARISTOCRAT|", StringComparison.OrdinalIgnoreCase)
                        DrawStandardPattern(s_Type, clsLineItem)
                    Case Else
                        ' Case Else also receives an empty type string, so DrawCustomPattern must
                        ' tolerate it.
                        DrawCustomPattern(s_Type, clsLineItem)
                End Select
            End If

            If (Val(clsLineItem.SmrSpecs) > 0.0#) Then
                s_Type = UCase(clsLineItem.SmrType)

                ' This is an exact string match on the uppercased type, so "evenwide" still
                ' matches. Any other SMR type is silently ignored.
                Select Case s_Type
                    Case "EVENWIDE", "EVENHIGH", "EVENWIDEHIGH"
                        DrawSMR(clsLineItem)
                End Select
            End If

        End If

        clsLineItem = Nothing    'HB20060329
        Exit Sub

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DoDefaultBars", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Splits a rule string into its 3-character code, which is returned, and the remainder, which
    ''' is kept in m_sBarString. For example, "CUS12.5" returns "CUS" and leaves "12.5" for
    ''' Do_GeoTopGrid's custom offset. For a string of 3 characters or fewer, m_sBarString is
    ''' cleared and the whole string is returned. The error path returns an empty string.
    ''' </summary>
    Friend Function Parse_Values(tmp As String) As String
        On Error GoTo ErrHandler

        'get bar additional information if there is default or custom cuts information
        If Len(tmp) > 3 Then
            m_sBarString = Mid$(tmp, 4)
        Else
            m_sBarString = String.Empty
        End If
        Return Mid$(tmp, 1, 3)

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.Parse_Values", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns the fourth "|"-separated field as a Double only when the string has exactly four
    ''' fields. "A|B|C|7.5" gives 7.5, while "A|B|7.5" or a non-numeric fourth field gives 0,
    ''' because TryParse leaves 0 on failure. A Nothing input fails in Split and reaches the
    ''' handler, which returns 0.
    ''' </summary>
    Friend Function Prcorcust_Value(tmp As String) As Double
        On Error GoTo ErrHandler

        Dim s_path() As String = {}

        s_path = tmp.Split("|"c)
        If s_path.Length = 4 Then
            Double.TryParse(s_path(3), Prcorcust_Value)
        End If

        Exit Function

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.Prcorcust_Value", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Return 0
    End Function

    ''' <summary>
    ''' Draws a grid pattern on each DLO. A horizontal start bar is placed at mid-height (default)
    ''' or at an offset below the top (custom), then evenly spaced horizontal bars are drawn above
    ''' it, and vertical bars run from the start bar up to the top. d_light_width holds the left
    ''' edge x, d_light_height the right edge x, and d_y_gap the top y.
    ''' </summary>
    Private Sub Do_GeoTopGrid(isDefault As Boolean)
        On Error GoTo ErrHandler

        Dim i_len As Integer = 0
        Dim i_pos As Integer = 0

        Dim d_1cut As Double = 0.0
        Dim d_light_width As Double = 0.0
        Dim d_light_height As Double = 0.0
        Dim i_counts As Integer = 0
        Dim y_position As Double = 0.0

        Dim d_final_gap As Double = 0.0
        Dim d_final_hist As Double = 0.0
        Dim d_final_vert As Double = 0.0

        Dim d_curr_x As Double = 0.0
        Dim d_curr_y As Double = 0.0
        Dim d_y_gap As Double = 0.0
        Dim imod As Integer = 0
        Dim d_x_gap As Double = 0.0
        Dim d_total_vert As Double = 0.0
        Dim d_total_hist As Double = 0.0
        Dim d_total_hor As Double = 0.0
        Dim d_available_space As Double = 0.0

        Dim clsLineItem As IBLLineItem = Nothing
        clsLineItem = g_clsLineItems(g_sKeyName)

        'FIL20110828
        'this new subroutine does the same work that was done by both 
        'SinglePG and DoubleTG
        d_1cut = RndDbl(g_dCurrentBarSize / 2, 3)
        ' d_1cut, computed just above, is half the current bar size after RndDbl with 3. It shifts
        ' each bar position from its edge to its centre line.
        g_BarWork = BarWorkTypes.Region

        Me.m_bBarEndDLO = True   'CHG20141223 now for grid pattern

        ' SetCurrDLO loads this DLO's edge fields, which the light values below are taken from. An
        ' Exit Sub inside this loop ends the whole routine, so later DLOs are not drawn.
        For i_pos = 0 To g_DLOCount - 1
            Call SetCurrDLO(i_pos)

            d_light_width = m_dLightLeft
            d_light_height = m_dLightRight
            y_position = m_dLightBottom
            d_y_gap = m_dLightTop

            ' Default example: bottom 0, top 40, bar size 1 gives d_1cut 0.5 and y = 20 + 0.5 =
            ' 20.5. Custom example: m_sBarString "10" gives 40 - 10 + 0.5 = 30.5. A custom result
            ' at or below the bottom is lifted to bottom + 2.
            If isDefault Then
                'set up default bar
                y_position = (m_dLightTop - m_dLightBottom) * 0.5 + d_1cut
                y_position = m_dLightBottom + y_position
            Else
                'set up customized bar
                y_position = m_dLightTop - Val(m_sBarString) + d_1cut
                If y_position <= m_dLightBottom Then
                    y_position = m_dLightBottom + 2
                End If
            End If

            'Horizontal Lites
            i_counts = clsLineItem.LitesHA   'CHG20110804

            ' Reducing n lites to n - 1 bars keeps a count of 1 at 1. The start bar is always
            ' drawn, and the extra bars above it are drawn only when LitesHA is above 1. A zero or
            ' negative count ends the routine.
            If i_counts > 1 Then
                i_counts -= 1
            End If
            If i_counts <= 0 Then
                Exit Sub
            End If
            ' Each bar needs its width plus 2 units. d_final_hist is still 0 here, so the
            ' available space is just top minus y. For example, bar size 1 with 2 bars needs 4,
            ' and 40 - 20.5 = 19.5 is enough.
            d_total_hist = g_dCurrentBarSize * i_counts
            d_total_hist += i_counts * 2
            d_available_space = Math.Abs(m_dLightTop - y_position - d_final_hist)
            If d_available_space < d_total_hist Then
                Exit Sub
            End If

            ' DrawFullBar takes no coordinates. It works from g_cTGData's MouseX/MouseY, so these
            ' are set first to the light's horizontal middle and the start height. A zero result
            ' ends the routine.
            g_cTGData.MouseX = (m_dLightLeft + m_dLightRight) * 0.5
            g_cTGData.MouseY = y_position
            i_len = DrawFullBar(BarWorkTypes.Both)
            g_cTGData.DeselectBar(i_len)

            If i_len = 0 Then
                Exit Sub
            End If
            ' The gap is the space from the start bar's upper edge to the top, minus the bars,
            ' divided by count + 1. Example: top 40, y 20.5, 2 bars of size 1 gives (19 - 2) / 3 =
            ' 5.667, so the bars are placed at 20.5 + 6.667 + 0.5 = 27.667 and 34.333.
            d_curr_y = y_position + d_1cut
            d_total_vert = Math.Abs(d_y_gap - d_curr_y)
            d_total_hor = i_counts * g_dCurrentBarSize
            d_final_gap = (d_total_vert - d_total_hor) / (i_counts + 1)

            If clsLineItem.LitesHA > 1 Then
                For imod = 1 To i_counts
                    d_curr_y = y_position + (d_final_gap + g_dCurrentBarSize) * imod
                    d_curr_y += d_1cut
                    g_cTGData.MouseY = d_curr_y
                    i_len = DrawFullBar(BarWorkTypes.Both)
                    g_cTGData.DeselectBar(i_len)
                Next
            End If

            'Vertical lites
            d_x_gap = (d_light_width + d_light_height) * 0.5
            ' The vertical count comes from LitesWA to LitesWD according to the DLO's position
            ' (first to fourth). It is reduced to bars the same way as the horizontal count.
            d_curr_y = y_position
            Select Case i_pos + 1
                Case 1
                    i_counts = clsLineItem.LitesWA
                Case 2
                    i_counts = clsLineItem.LitesWB
                Case 3
                    i_counts = clsLineItem.LitesWC
                Case 4
                    i_counts = clsLineItem.LitesWD
            End Select
            If i_counts > 1 Then
                i_counts -= 1
            End If
            If i_counts <= 0 Then
                Exit Sub
            End If
            g_cTGData.MouseY = d_x_gap
            ' The horizontal span is right minus left, and the spacing is (span - bars) / (bars +
            ' 1). Example: left 0, right 30, LitesWA 3 gives 2 bars, a gap of 9.333 and x values
            ' of 9.333 and 19.667 after the bar-size shift.
            d_total_vert = Math.Abs(d_light_width - d_light_height)
            d_total_hor = i_counts * g_dCurrentBarSize
            d_final_vert = (d_total_vert - d_total_hor) / (i_counts + 1)
            If i_counts > 0 Then
                For imod = 1 To i_counts
                    d_curr_x = d_light_width + (d_final_vert + g_dCurrentBarSize) * imod
                    d_curr_x -= g_dCurrentBarSize
                    ' Arguments follow the vertical form used throughout this code: start y, end
                    ' y, x, 4. The bars start at the start bar rather than at the bottom.
                    i_len = DrawBarSegment(y_position, d_y_gap, d_curr_x, 4)
                    g_cTGData.DeselectBar(i_len)
                Next
            End If
        Next

        Me.m_bBarEndDLO = False  'CHG20141223  Turn off for Top & Side

        clsLineItem = Nothing    'HB20060329
        Exit Sub

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.Do_GeoTopGrid", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' details is "^"-separated: field 1 is the side key ("L" starts the arcs on the left), field 2
    ''' is the arc count and field 3 the spoke count, with field 0 not read. Draws paired arcs
    ''' between the DLO's side lines, vertical bars up to the last arc, spokes from a pivot corner
    ''' between that arc and the top ellipse, and horizontal bars. Fewer than four fields fail on
    ''' indexing and reach the handler.
    ''' </summary>
    Private Sub ExtendedQuarterEllipse_OpenHub_StarburstNoHub(details As String)
        On Error GoTo ErrHandler

        'FIL20110621 new specific function to draw extended QtrEllipse with open hub
        'this operation closely relates to Ext_Qtr_Seg_Openhub_StarburstNoHub

        Dim i_vert As Integer = 0
        Dim i_hor As Integer = 0
        Dim i_wide As Integer = 0

        Dim d_light_width As Double = 0
        Dim d_light_height As Double = 0
        Dim d_1cut As Double = 0.0

        Dim d_extend As Double = 0.0
        Dim d_total_span As Double = 0.0
        Dim d_total_vert As Double = 0.0

        Dim d_start_angle As Double = 0.0
        Dim d_total_hor As Double = 0.0
        Dim d_end_angle As Double = 0.0

        Dim d_final_gap As Double = 0.0
        Dim d_final_vert As Double = 0.0

        Dim i_counts As Integer = 0
        Dim i_pos As Integer = 0
        Dim imod As Integer = 0
        Dim d_curr_x As Double = 0.0
        Dim d_curr_y As Double = 0.0
        Dim d_angle_inc As Double = 0.0
        Dim i_ydot As Integer = 0
        Dim p_temp As DxfPoint = Nothing
        Dim i_index As Integer = 0
        Dim d_x1 As Double = 0.0
        Dim d_y1 As Double = 0.0
        Dim d_x2 As Double = 0.0
        Dim d_y2 As Double = 0.0
        Dim d_x3 As Double = 0.0
        Dim d_y3 As Double = 0.0
        Dim d_x4 As Double = 0.0
        Dim d_y4 As Double = 0.0

        Dim tmp_line As DxfLine = Nothing

        Dim ellipse As DxfEllipse = Nothing
        Dim tmp_arc As DxfArc = Nothing
        Dim bottom_line As DxfLine = Nothing

        Dim v_tmp() As String
        Dim b_start_left As Boolean = False

        '===================================================================================================

        If String.IsNullOrEmpty(details) Then
            Exit Sub
        End If

        Dim clsLineItem As IBLLineItem = g_clsLineItems(g_sKeyName)

        ' At least two lites across are required, and i_vert is the row count with a minimum of 1.
        Dim i_lites_wide As Integer = clsLineItem.LitesWA
        If i_lites_wide <= 1 Then
            Exit Sub
        End If
        If clsLineItem.LitesHA <= 1 Then
            i_vert = 1
        Else
            i_vert = clsLineItem.LitesHA
        End If

        v_tmp = details.Split("^"c)
        Dim m_key As String = v_tmp(1)

        i_hor = Val(v_tmp(2))
        i_counts = Val(v_tmp(3))
        ' The inner vertical bars stop at the last arc and the spokes start on it, so at least one
        ' arc is needed, otherwise nothing is drawn.
        If i_hor < 1 Then Exit Sub

        If String.Equals(m_key, "L", StringComparison.OrdinalIgnoreCase) Then b_start_left = True

        ' Only the first DLO is used, and its edge fields feed the width and bottom used below.
        Call SetCurrDLO(0)

        ' m_Bar_Adjust is a member, so replacing zero with 2.0 also affects later routines that
        ' read it.
        If m_Bar_Adjust = 0 Then m_Bar_Adjust = 2.0
        d_extend = m_Bar_Adjust
        d_total_span = 3 + d_extend
        d_1cut = RndDbl(g_dCurrentBarSize / 2, 3)

        ' DLO 0's top pointer is read as the ellipse. Its left and right pointers are read as
        ' lines, held in tmp_line and bottom_line respectively.
        ellipse = modEntityUtils.GetEllipseEntity(g_DLOData(0).ptr_Top)
        tmp_line = modEntityUtils.GetLineEntity(g_DLOData(0).ptr_Left)
        bottom_line = modEntityUtils.GetLineEntity(g_DLOData(0).ptr_Right)
        d_end_angle = 0.0
        d_light_height = 0

        'CHG20150205 Replacement variable for DLO overall height
        If tmp_line.End.Y > bottom_line.End.Y Then
            d_light_height = bottom_line.End.Y - m_dLightBottom
        Else
            d_light_height = tmp_line.End.Y - m_dLightBottom
        End If

        'CHG20150205 New overall dimension variables are used for bar spacing on both sides
        d_light_width = m_dLightRight - m_dLightLeft
        ' These are the row pitch and column pitch. For example, width 60 with 3 lites across
        ' gives 20.
        d_total_vert = d_light_height / i_vert
        d_total_hor = d_light_width / i_lites_wide
        tmp_arc = Nothing

        '==================================================================================================================================================================
        'Arc on left side CHG20121109 Redone, added vertical mullions
        If b_start_left = True Then
            ' Arcs run from points on the right line, stepping down by gap * imod, to the left
            ' line's top shifted right by one column pitch per step. Two arcs d_1cut either side
            ' of each centre line form the bar's edges. Example: ends 50 and 20 with 2 arcs give a
            ' gap of 10. tmp_arc keeps the last, farthest arc for the vertical bars and spokes.
            d_final_gap = ((bottom_line.End.Y) - (tmp_line.End.Y)) / (i_hor + 1)

            For imod = 1 To i_hor
                d_curr_x = d_total_hor * imod
                d_final_vert = d_final_gap * imod

                d_x2 = bottom_line.Start.X
                d_y2 = bottom_line.End.Y - d_final_vert + d_1cut
                d_x1 = tmp_line.Start.X + d_curr_x - d_1cut
                d_y1 = tmp_line.End.Y

                g_cTGData.CreateArc(d_x2, d_y2, d_x1, d_y1, d_y2 - tmp_line.Start.Y, False, True, False)

                d_y2 = bottom_line.End.Y - d_final_vert - d_1cut
                d_x1 = tmp_line.Start.X + d_curr_x + d_1cut
                i_index = g_cTGData.CreateArc(d_x2, d_y2, d_x1, d_y1, d_y2 - tmp_line.Start.Y, False, True, False)

                tmp_arc = modEntityUtils.GetArcEntity(i_index)

            Next

            'Arc on right side
        Else
            ' The loop counts down, so the arc kept in tmp_arc is the imod = 1 pair's second arc,
            ' the one nearest the right edge.
            d_final_gap = ((tmp_line.End.Y) - (bottom_line.End.Y)) / (i_hor + 1)

            For imod = i_hor To 1 Step -1

                d_curr_x = d_total_hor * imod
                d_final_vert = d_final_gap * imod

                d_x2 = bottom_line.Start.X - d_curr_x + d_1cut
                d_y2 = bottom_line.End.Y

                d_x1 = tmp_line.Start.X
                d_y1 = tmp_line.End.Y - d_final_vert + d_1cut

                g_cTGData.CreateArc(d_x2, d_y2, d_x1, d_y1, d_y1 - tmp_line.Start.Y, False, True, False)

                d_x2 = bottom_line.Start.X - d_curr_x - d_1cut
                d_y1 = tmp_line.End.Y - d_final_vert - d_1cut
                i_index = g_cTGData.CreateArc(d_x2, d_y2, d_x1, d_y1, d_y1 - tmp_line.Start.Y, False, True, False)

                tmp_arc = modEntityUtils.GetArcEntity(i_index)

            Next
        End If

        'Vertical lites lines
        For imod = 1 To (i_lites_wide - 1)
            ' d_curr_y holds the column x and d_x1 the bar's top y. The column next to the
            ' starting side stops at that side line's end; the others stop where they meet
            ' tmp_arc.
            d_curr_y = m_dLightLeft + (d_total_hor * imod)
            d_x1 = 0.0

            If (b_start_left) AndAlso (imod = 1) Then
                d_x1 = tmp_line.End.Y
            Else
                If (b_start_left = False) AndAlso (imod = (i_lites_wide - 1)) Then
                    d_x1 = bottom_line.End.Y
                Else
                    d_x1 = modMathUtils.ArcYPoint(tmp_arc, d_curr_y, True, -1)
                End If
            End If
            DrawBarSegment(m_dLightBottom, d_x1, d_curr_y, 4)
        Next

        ' The spoke increment divides the kept arc's sweep by the spoke count. With angles 0 to 90
        ' and 3 spokes, the left start uses 30, 60 and 90, while the right start, beginning one
        ' step back, uses 0, 30 and 60.
        d_angle_inc = (tmp_arc.EndAngle - tmp_arc.StartAngle) / i_counts
        d_curr_y = tmp_line.Start.Y

        If b_start_left Then
            d_end_angle = tmp_arc.StartAngle
            d_curr_x = bottom_line.Start.X
        Else
            d_end_angle = tmp_arc.StartAngle - d_angle_inc
            d_curr_x = tmp_line.Start.X
        End If

        'Starburst lines
        For i_ydot = 1 To i_counts
            d_start_angle = d_end_angle + d_angle_inc * i_ydot
            p_temp = modMathUtils.ArcCoord(tmp_arc, d_start_angle)
            d_x1 = 0.0
            d_y1 = 0.0
            d_x2 = 0.0
            d_y2 = 0.0

            ' Each spoke is a line from the pivot (a side line's start x, the left line's start y)
            ' through the arc point. Its intersections with the arc and with the ellipse are
            ' sorted so the higher-Y point comes first, and the bar joins those two points.
            modEntityUtils.GetIntersectionOfArcAndLineEx(tmp_arc.Center.X, tmp_arc.Center.Y, tmp_arc.Radius, d_curr_x, d_curr_y, p_temp.Position.X, p_temp.Position.Y, d_x1, d_y1, d_x2, d_y2)
            d_x3 = 0.0
            d_y3 = 0.0
            d_x4 = 0.0
            d_y4 = 0.0

            modEntityUtils.GetIntersectionOfEllipseAndLineEx(ellipse.Center.X, ellipse.Center.Y, modEntityUtils.GetEllipseMajorAxis(ellipse), modEntityUtils.GetEllipseMinorAxis(ellipse), d_curr_x, d_curr_y, p_temp.Position.X, p_temp.Position.Y, d_x3, d_y3, d_x4, d_y4)
            If d_y1 < d_y2 Then
                SwapValue(d_x1, d_x2)
                SwapValue(d_y1, d_y2)
            End If
            If d_y3 < d_y4 Then
                SwapValue(d_x3, d_x4)
                SwapValue(d_y3, d_y4)
            End If

            g_cTGData.CreateBarsHVA(d_x1, d_y1, d_x3, d_y3, d_x1 + 0.5, d_y1 + 0.5, d_x3 + 0.5, d_y3 + 0.5, BarWorkTypes.Angled)
        Next

        'Horizontal lite bars
        For i_pos = 1 To i_vert - 1
            ' The bars split d_light_height into i_vert rows, so one row gets none.
            DrawBarSegment(m_dLightLeft, m_dLightRight, m_dLightBottom + d_total_vert * i_pos, 3)
        Next

        Exit Sub

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.ExtendedQuarterEllipse_OpenHub_StarburstNoHub(details)", details, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub
    ''' <summary>
    ''' Uses the same "^" fields as the routine above, plus an optional field 4; "O" there
    ''' suppresses the inner vertical bars below the fan. Builds a working arc around the top arc's
    ''' centre, draws the first column's bar and two arcs at the keyway height, records later column
    ''' positions, and hands them to the spoke and radial-bar helpers before drawing the horizontal
    ''' bars.
    ''' </summary>
    Private Sub Ext_Qtr_Seg_Openhub_StarburstNoHub(details As String)
        On Error GoTo ErrHandler

        'FIL20110620 new code from old VB6 project

        Dim d_curr_x As Double
        Dim d_curr_y As Double = 0.0
        Dim d_extend As Double
        Dim d_total_span As Double
        Dim d_1cut As Double

        Dim i_vert As Integer = 0
        Dim i_hor As Integer = 0
        Dim i_counts As Integer = 0
        Dim m_key As String = String.Empty
        Dim b_start_left As Boolean = False
        Dim d_start_y As Double = 0.0
        Dim entity As DxfArc = Nothing
        Dim tmp_line As DxfLine = Nothing
        Dim tmp_line2 As DxfLine = Nothing
        Dim v_tmp() As String = {}

        Dim tmp_arc As DxfArc = Nothing
        Dim fan_end_y As Double = 0.0
        Dim d_2_fix_pos() As Double = {}
        Dim d_light_width As Double = 0.0
        Dim i_pos As Integer = 0
        Dim new_line As DxfEntity = Nothing
        Dim entity2 As DxfEntity = Nothing
        Dim iHubFan As DxfLine = Nothing

        Dim stmp1 As String = Nothing

        '===================================================================================================

        v_tmp = Split(details, "^")
        m_key = v_tmp(1)

        i_hor = Val(v_tmp(2))
        i_counts = Val(v_tmp(3))


        If v_tmp.Length > 4 Then   'CHG20141204 Starburst & hubs legacy support for new rule format
            stmp1 = v_tmp(4)    'CHG20141202
        End If

        If StrComp(m_key, "L", CompareMethod.Text) = 0 Then b_start_left = True

        Call SetCurrDLO(0)

        Dim clsLineItem As IBLLineItem = g_clsLineItems(g_sKeyName)

        If m_Bar_Adjust = 0 Then m_Bar_Adjust = 2.0  'CHG20120802 generic value used instead of hardcoding by using 0.5 bar size.  Makes minimum upsells ok with wider bars

        d_extend = m_Bar_Adjust
        d_total_span = 3 + d_extend
        d_1cut = RndDbl((g_dCurrentBarSize / 2), 3)

        tmp_arc = modEntityUtils.GetArcEntity(modBLDGlobals.g_DLOData(0).ptr_Top)

        ' The rows split DimensionD into LitesHA + 2 parts, and the key height sits one part below
        ' the top. Example: D 60 and HA 2 give 15 and a key y of 45.
        fan_end_y = clsLineItem.DimensionD / (clsLineItem.LitesHA + 2)
        If (clsLineItem.LitesWA > 0) Then
            d_light_width = (m_dLightRight - m_dLightLeft) / clsLineItem.LitesWA
        End If

        Dim d_key_y As Double = fan_end_y * (clsLineItem.LitesHA + 1)

        Dim i_r As Double

        ' The radius is measured from the arc centre to the far edge at key height. The first
        ' column lies one column width in from the starting side.
        If b_start_left = True Then
            i_r = modEntityUtils.FindDistanceBetweenPoints(tmp_arc.Center.X, tmp_arc.Center.Y, m_dLightRight, d_key_y)
            d_curr_x = m_dLightLeft + d_light_width
        Else
            i_r = modEntityUtils.FindDistanceBetweenPoints(tmp_arc.Center.X, tmp_arc.Center.Y, m_dLightLeft, d_key_y)
            d_curr_x = m_dLightRight - d_light_width
        End If

        ' When DimensionC is 50 or less, the working arc is built with the same point as both
        ' ends; otherwise it is the quarter from centre + (r, 0) to centre + (0, r).
        If clsLineItem.DimensionC <= 50 Then
            'keyway is too small     'HB20090203 replace keyway by fancurve
            If b_start_left Then
                entity = modEntityUtils.ArcFrom2PointsAndRadius(m_dLightRight, d_key_y, m_dLightRight, d_key_y, i_r, False)

            Else
                entity = modEntityUtils.ArcFrom2PointsAndRadius(m_dLightLeft, d_key_y, m_dLightLeft, d_key_y, i_r, False)
            End If
        Else
            entity = modEntityUtils.ArcFrom2PointsAndRadius(tmp_arc.Center.X + i_r, tmp_arc.Center.Y, tmp_arc.Center.X, tmp_arc.Center.Y + i_r, i_r, False)
        End If

        If clsLineItem.LitesWA > 0 Then
            If clsLineItem.LitesWA < 2 Then
                Exit Sub
            End If
            i_pos = clsLineItem.LitesWA - 1
            ' The first column is intersected below m_dArc1StartY or m_dArc1EndY, and the working
            ' arc is then rebuilt from the key point to that intersection. Later columns step
            ' across and intersect the rebuilt arc. Any missing intersection ends the routine.
            For i_vert = 1 To i_pos
                If i_vert = 1 Then
                    If b_start_left Then
                        d_start_y = m_dArc1StartY   'CHG20120809 use starty var set up before instead of recalculating, starts later in GP
                    Else
                        d_start_y = m_dArc1EndY
                    End If

                    tmp_line = New DxfLine(New Point2D(d_curr_x, m_dLightBottom), New Point2D(d_curr_x, d_start_y))
                    new_line = modEntityUtils.GetIntersectionOfArcAndLine(entity, tmp_line)
                    If new_line Is Nothing Then
                        Exit Sub
                    End If
                Else
                    If b_start_left Then
                        d_curr_x += d_light_width
                    Else
                        d_curr_x -= d_light_width
                    End If
                    tmp_line = New DxfLine(New Point2D(d_curr_x, m_dLightBottom), New Point2D(d_curr_x, m_dLightTop))
                    entity2 = modEntityUtils.GetIntersectionOfArcAndLine(entity, tmp_line)
                    If entity2 Is Nothing Then
                        Exit Sub
                    End If
                End If
                If i_vert = 1 AndAlso new_line IsNot Nothing Then
                    tmp_line = new_line
                    If b_start_left Then
                        If i_hor > 0 Then
                            DrawArc(m_dLightRight, d_key_y, tmp_line.Start.X, tmp_line.End.Y, i_r, False, 0)
                            DrawArc(m_dLightRight, d_key_y + 0.5, tmp_line.Start.X, tmp_line.End.Y + 0.5, i_r + 0.5, False, 0)
                        End If
                        entity = modEntityUtils.ArcFrom2PointsAndRadius(m_dLightRight, d_key_y, tmp_line.Start.X, tmp_line.End.Y, i_r, False)
                    Else
                        If i_hor > 0 Then
                            DrawArc(m_dLightLeft, d_key_y, tmp_line.Start.X, tmp_line.End.Y, i_r, False, 0)
                            DrawArc(m_dLightLeft, d_key_y + 0.5, tmp_line.Start.X, tmp_line.End.Y + 0.5, i_r + 0.5, False, 0)
                        End If
                        entity = modEntityUtils.ArcFrom2PointsAndRadius(m_dLightLeft, d_key_y, tmp_line.Start.X, tmp_line.End.Y, i_r, False)
                    End If
                    DrawBarSegment(m_dLightBottom, tmp_line.End.Y, tmp_line.Start.X, 4)
                    tmp_line = Nothing

                ElseIf entity2 IsNot Nothing Then
                    tmp_line2 = entity2
                    ' StrComp returns 0 only on a match, so this bar is drawn unless field 4 is
                    ' "O". A missing field is compared as an empty string.
                    If StrComp(stmp1, "O", CompareMethod.Text) Then  'CHG20141205 Check for spoke bars, "O" is hub floating spokes   ---------------------------------------------
                        DrawBarSegment(m_dLightBottom, tmp_line2.End.Y, tmp_line2.Start.X, 4)
                    End If

                    If i_counts > 0 Then 'CHG20141205 Start of code for spokebars
                        ' The array grows by one slot per column after the first, indexed from 0,
                        ' and holds the x positions the spoke helper needs.
                        ReDim Preserve d_2_fix_pos(i_vert - 2)
                        d_2_fix_pos(i_vert - 2) = tmp_line2.Start.X
                    End If
                    tmp_line2 = Nothing
                End If

            Next

            ' iHubFan is still Nothing here when it is passed to the helpers. Spokes need at least
            ' one spoke, and radial bars need more than one arc.
            If i_counts > 0 Then
                'draw spokebars
                Draw_OpenHub_Spokebars(tmp_arc, i_counts, entity, b_start_left, new_line, i_pos, iHubFan, d_2_fix_pos)
            End If

            If i_hor > 1 Then
                'draw radial bars
                Draw_OpenHub_RadialBars(i_hor, b_start_left, d_key_y, entity, iHubFan)
            End If
        End If

        ' Horizontal bars sit at bottom + fan_end_y * k for k = 1 to LitesHA. With 15 and HA 2
        ' they fall at 15 and 30, below the key height of 45.
        If clsLineItem.LitesHA > 0 Then
            For i_vert = 1 To clsLineItem.LitesHA
                If i_vert = 1 Then
                    d_curr_y = m_dLightBottom + fan_end_y
                Else
                    d_curr_y += fan_end_y
                End If
                g_cTGData.MouseX = (m_dLightRight + m_dLightLeft) * 0.5
                g_cTGData.MouseY = d_curr_y
                DrawFullBar(BarWorkTypes.Both)
            Next
        End If
        Exit Sub

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.Ext_Qtr_Seg_Openhub_StarburstNoHub(details)", details, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Class
