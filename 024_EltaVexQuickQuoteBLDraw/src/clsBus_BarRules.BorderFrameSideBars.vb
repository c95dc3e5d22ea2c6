' Places frame bars along the top, left, bottom or right side of one pane, identified by its dlo
' index. Each routine selects the pane with SetCurrDLO, works out an inset from the pane edge,
' sets g_cTGData.MouseX and MouseY to the bar's centre, and calls DrawFullBar to draw there. The
' exception is the top bar of shaped windows, which is built directly from the pane's top arc or
' line. All four share m_Bar_Adjust, m_dPrcorcust and the m_dLight bounds, and each routes errors
' through ErrMustStop and ErrorIn.
Imports EltaVex.WfalcoCADImporter
Imports EltaVex.Wex.Foundation
Imports EltaVex.WexNetCore.Foundation
Imports EltaVex.Wexnet.Foundation
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31

Partial Friend Class clsBus_BarRules

#Region "Class Properties/Variables"

#End Region

#Region "ClassFunctions"
    ''' <summary>
    ''' Draws the top bar of the pane. Bow, trapezoid, bay-slider and similar shapes copy the top
    ''' edge geometry. Other windows centre one full bar horizontally under the top bound.
    ''' </summary>
    Private Sub BF_TopBar(ByVal dlo As Integer, Optional ByVal offset As Boolean = False)
        On Error GoTo ErrHandle
        '*******************************************
        'Date: 7/26/04
        Dim dBarSize As Double
        Dim BarAdjust As Double
        Dim bIsLoading As Double
        Dim StartArcBar As Integer
        Dim EndArcBar As Integer

        dBarSize = 0.0#
        BarAdjust = 0.0#
        bIsLoading = 0.0#

        ' Half the current bar size, rounded to 3 places, so the click point sits on the bar's
        ' centreline. With a bar of 1.25 this gives 0.625.
        dBarSize = RndDbl(g_dCurrentBarSize / 2, 3)
        If offset Then
            ' A zero adjustment becomes 2 and is written back to the shared field, so later calls
            ' see 2 even when they pass no offset.
            If m_Bar_Adjust = 0 Then m_Bar_Adjust = 2#
            BarAdjust = m_Bar_Adjust
        Else
            BarAdjust = 0.0#
        End If
        ' The inset from the pane edge is 3 without an offset and 5 when the offset uses the
        ' default adjustment of 2.
        bIsLoading = 3 + BarAdjust

        ' Selects the pane before any of its bounds or pointers are read below.
        Call SetCurrDLO(dlo)
        Select Case g_WinType
            Case WindowTypes.Bow, WindowTypes.Bow60, WindowTypes.TriangleSeg, WindowTypes.TrapezoidSeg, WindowTypes.BaySlider, WindowTypes.BaySliderCircle
                Dim oEntity As Object
                ' The top edge may be an arc or a line; any other entity type leaves this pane
                ' without a top bar.
                oEntity = GetEntityInfo(g_DLOData(dlo).ptr_Top, EntityInfoTypes.Type)
                If (oEntity.Equals("ARC")) Then
                    Dim arc As DxfArc
                    arc = GetArcEntity(g_DLOData(dlo).ptr_Top)
                    ' The two arcs keep the top arc's radius and angles, with their centres moved
                    ' down by 3 and by 3 plus the bar size. This fixed 3 ignores offset and
                    ' m_dPrcorcust.
                    StartArcBar = g_cTGData.CreateArc(arc.Center.X, arc.Center.Y - 3, arc.StartAngle, arc.EndAngle, arc.Radius, True, True, False)
                    EndArcBar = g_cTGData.CreateArc(arc.Center.X, arc.Center.Y - 3 - g_dCurrentBarSize, arc.StartAngle, arc.EndAngle, arc.Radius, True, True, False)
                    ' Links the two arcs so they are handled as the two edges of one bar.
                    g_cTGData.SaveBarPartnership(StartArcBar, EndArcBar)
                    arc = Nothing
                ElseIf (oEntity.Equals("LINE")) Then
                    Dim lineEntity As DxfLine
                    lineEntity = GetLineEntity(g_DLOData(dlo).ptr_Top)
                    ' Builds the bar from two copies of the top line, dropped by 3 and by 3 plus
                    ' the bar size, so it follows a sloped top.
                    Call g_cTGData.CreateBarsHVA(lineEntity.Start.X, lineEntity.Start.Y - 3, lineEntity.End.X, lineEntity.End.Y - 3, lineEntity.Start.X, lineEntity.Start.Y - 3 - g_dCurrentBarSize, lineEntity.End.X, lineEntity.End.Y - 3 - g_dCurrentBarSize, BarWorkTypes.HVABar)
                    lineEntity = Nothing
                End If
                oEntity = Nothing

            Case WindowTypes.BoxBay
                ' Pane 0 is read as an arc without a type check. Pane 1 gets a straight bar, and
                ' any other pane gets nothing.
                If dlo = 0 Then
                    Dim arc As DxfArc
                    arc = GetArcEntity(g_DLOData(0).ptr_Top)
                    StartArcBar = g_cTGData.CreateArc(arc.Center.X, arc.Center.Y - 3, arc.StartAngle, arc.EndAngle, arc.Radius, True, True, False)
                    EndArcBar = g_cTGData.CreateArc(arc.Center.X, arc.Center.Y - 3 - g_dCurrentBarSize, arc.StartAngle, arc.EndAngle, arc.Radius, True, True, False)
                    g_cTGData.SaveBarPartnership(StartArcBar, EndArcBar)
                    arc = Nothing
                ElseIf dlo = 1 Then
                    ' With top 40, inset 3 and half bar 0.625, the bar centre lands at Y 36.375.
                    g_cTGData.MouseX = (m_dLightRight + m_dLightLeft) * 0.5
                    g_cTGData.MouseY = m_dLightTop - bIsLoading - dBarSize
                    DrawFullBar(BarWorkTypes.FullBar)
                End If


            Case Else
                g_cTGData.MouseX = (m_dLightRight + m_dLightLeft) * 0.5
                ' A positive m_dPrcorcust replaces the computed inset as the distance from the top
                ' bound.
                If m_dPrcorcust > 0.0# Then
                    g_cTGData.MouseY = m_dLightTop - m_dPrcorcust - dBarSize
                Else
                    g_cTGData.MouseY = m_dLightTop - bIsLoading - dBarSize
                End If
                DrawFullBar(BarWorkTypes.FullBar)
        End Select


        Exit Sub

ErrHandle:
        ' Resume re-runs the statement that failed; otherwise the error is reported under this
        ' method's name and the sub ends.
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.BF_TopBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Draws a vertical bar inset from the pane's left bound, centred at mid-height.
    ''' </summary>
    Private Sub BF_LeftBar(ByVal dlo As Integer, Optional ByVal offset As Boolean = False,
                           Optional ByRef specialType As String = Nothing)
        On Error GoTo ErrHandle

        '*******************************************
        'Date: 7/26/04
        Dim dBarSize As Double
        Dim BarAdjust As Double
        Dim bIsLoading As Double
        Dim specialBarPlacement As String = Nothing

        dBarSize = 0.0#
        BarAdjust = 0.0#
        bIsLoading = 0.0#

        dBarSize = RndDbl(g_dCurrentBarSize / 2, 3)
        If offset Then
            If m_Bar_Adjust = 0 Then m_Bar_Adjust = 2#
            BarAdjust = m_Bar_Adjust
        Else
            BarAdjust = 0.0#
        End If
        bIsLoading = 3 + BarAdjust

        Call SetCurrDLO(dlo)

        ' With left 0, m_dPrcorcust 0, no offset and half bar 0.625, the centre lands at X 3.625.
        If m_dPrcorcust > 0.0# Then
            g_cTGData.MouseX = m_dPrcorcust + m_dLightLeft + dBarSize
        Else
            g_cTGData.MouseX = m_dLightLeft + bIsLoading + dBarSize
        End If

        g_cTGData.MouseY = (m_dLightTop + m_dLightBottom) * 0.5

        ' The placement text joins the type and the inset, e.g. a type T with inset 5 gives "T:5".
        ' It uses bIsLoading even when m_dPrcorcust set the position.
        If Not String.IsNullOrEmpty(specialType) Then
            specialBarPlacement = String.Format("{0}:{1}", specialType, bIsLoading)
        End If

        ' Without a special type, specialBarPlacement stays Nothing when passed on.
        DrawFullBar(BarWorkTypes.SpecialBar, specialBarPlacement)

        Exit Sub

ErrHandle:
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.BF_LeftBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Draws either one bar inset above the bottom bound, or, when a special type is given, two
    ''' bars stacked above the pane's mid-height.
    ''' </summary>
    Private Sub BF_BottomBar(ByVal dlo As Integer, Optional ByVal offset As Boolean = False,
                             Optional ByRef specialType As String = Nothing)
        On Error GoTo ErrHandle
        '*******************************************
        'Date: 7/26/04
        Dim dBarSize As Double
        Dim BarAdjust As Double
        Dim bIsLoading As Double

        dBarSize = 0.0#
        BarAdjust = 0.0#
        bIsLoading = 0.0#

        dBarSize = RndDbl(g_dCurrentBarSize / 2, 3)
        If offset Then
            If m_Bar_Adjust = 0 Then m_Bar_Adjust = 2#
            BarAdjust = m_Bar_Adjust
        Else
            BarAdjust = 0.0#
        End If
        bIsLoading = 3 + BarAdjust

        Call SetCurrDLO(dlo)

        g_cTGData.MouseX = (m_dLightRight + m_dLightLeft) * 0.5

        ' This branch passes the null or empty specialType through unchanged.
        If String.IsNullOrEmpty(specialType) Then
            If m_dPrcorcust > 0.0# Then
                g_cTGData.MouseY = m_dLightBottom + m_dPrcorcust + dBarSize
            Else
                g_cTGData.MouseY = m_dLightBottom + bIsLoading + dBarSize
            End If

            DrawFullBar(BarWorkTypes.FullBar, specialType)
        Else
            ' This is the pane's mid-height, measured from
            ' m_dLightBottom. With top 40 and bottom 0 it is 20, and with inset 5 and half bar
            ' 0.625 the two bars land at 31.25 and 25.625.
            Dim halfInch = m_dLightBottom + (m_dLightTop - m_dLightBottom) / 2

            g_cTGData.MouseY = halfInch + ((bIsLoading + dBarSize) * 2)
            DrawFullBar(BarWorkTypes.FullBar, specialType)

            g_cTGData.MouseY = halfInch + (bIsLoading + dBarSize)
            DrawFullBar(BarWorkTypes.FullBar, specialType)
        End If

        Exit Sub

ErrHandle:
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.BF_BottomBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Mirrors BF_LeftBar from the right bound: the inset and half bar are subtracted, so with
    ''' right 40 and inset 3 the centre sits at 36.375.
    ''' </summary>
    Private Sub BF_RightBar(ByVal dlo As Integer, Optional ByVal offset As Boolean = False,
                            Optional ByRef specialType As String = Nothing)
        On Error GoTo ErrHandle
        '*******************************************
        'Date: 7/26/04
        Dim dBarSize As Double
        Dim BarAdjust As Double
        Dim bIsLoading As Double
        ' Unlike BF_LeftBar, the placement defaults to an empty string rather than Nothing when no
        ' special type is given.
        Dim specialBarPlacement As String = String.Empty

        dBarSize = 0.0#
        BarAdjust = 0.0#
        bIsLoading = 0.0#

        dBarSize = RndDbl(g_dCurrentBarSize / 2, 3)
        If offset Then
            If m_Bar_Adjust = 0 Then m_Bar_Adjust = 2#
            BarAdjust = m_Bar_Adjust
        Else
            BarAdjust = 0.0#
        End If
        bIsLoading = 3 + BarAdjust

        Call SetCurrDLO(dlo)

        If m_dPrcorcust > 0.0# Then
            g_cTGData.MouseX = m_dLightRight - m_dPrcorcust - dBarSize

        Else
            g_cTGData.MouseX = m_dLightRight - bIsLoading - dBarSize
        End If

        g_cTGData.MouseY = (m_dLightTop + m_dLightBottom) * 0.5

        ' The placement text is built the same way as on the left side, carrying the type and the
        ' unadjusted inset.
        If Not String.IsNullOrEmpty(specialType) Then
            specialBarPlacement = String.Format("{0}:{1}", specialType, bIsLoading)
        End If

        DrawFullBar(BarWorkTypes.SpecialBar, specialBarPlacement)

        Exit Sub

ErrHandle:
        ' Same handling as the other routines: retry when ErrMustStop says so, otherwise report
        ' under BF_RightBar.
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.BF_RightBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

End Class
