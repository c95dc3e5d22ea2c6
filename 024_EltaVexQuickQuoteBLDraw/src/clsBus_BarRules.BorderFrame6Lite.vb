' Chooses which sides of a frame to draw for one index, from the shared g_WinType and g_DLOCount,
' and calls BF_TopBar, BF_LeftBar, BF_BottomBar and BF_RightBar for that index. It sets the shared
' g_BarWork first, so every bar call made during this run sees that value. Most branches pass
' False as the second argument; some pass the result of IS_DLO_OffsetVert or IS_DLO_OffsetHorz for
' the same index instead. For a few types the top side is not drawn with BF_TopBar; instead two
' arcs are built from the top arc of a g_DLOData entry, shifted downward, and linked as partners
' in g_cTGData. Any type, count or index that no branch covers draws nothing.
Option Strict Off
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31
Imports WW.Math

Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' Handles a single index per call, and every bar routine receives that same index, so a full
    ''' frame needs one call per index. In most branches the lowest index takes the left side and
    ''' the highest takes the right, while middle indexes get only top and bottom.
    ''' </summary>
    Private Sub Border_Frame_6Lite(index As Integer)

        ' Any runtime error, including one from a bar routine or from reading an arc that does not
        ' exist, jumps to ErrorHandler below.
        On Error GoTo ErrorHandler

        ' Assigned before the Select, so it stays set even when no branch below matches the
        ' current type.
        g_BarWork = BarWorkTypes.BLDrawBarWork_RIGHT_CLIENT_STOP

        ' The outer Select picks a branch by g_WinType; within a branch, g_DLOCount and index pick
        ' which sides to draw.
        Select Case g_WinType
            Case 1, 200, 400, 700, 225, 226, 227, 211, 213, 215
                ' Types 1 and 200 with exactly two entries are split into a left half and a right
                ' half and then leave early. Every other type in this Case, and types 1 and 200
                ' with any other count, fall through to the shared top, left and right sides
                ' below.
                If g_WinType = 1 OrElse g_WinType = 200 Then
                    If g_DLOCount = 2 Then
                        Select Case index
                            Case 0
                                BF_TopBar(index, False)
                                BF_LeftBar(index, False, Nothing)
                                BF_BottomBar(index, False, Nothing)
                            Case 1
                                BF_TopBar(index, False)
                                BF_BottomBar(index, False, Nothing)
                                BF_RightBar(index, False, Nothing)
                        End Select
                        ' Without this exit, the shared calls after the If would also run and add
                        ' a left or right side to each half.
                        Exit Sub
                    End If
                End If
                ' Fallback for this Case: no bottom side is drawn, whatever the index.
                BF_TopBar(index, False)
                BF_LeftBar(index, False, Nothing)
                BF_RightBar(index, False, Nothing)
            Case 411, 721, 310, 311, 330
                ' With a single entry, the whole frame takes top, left and right sides. With more
                ' entries, even indexes 0 and 2 take the left side and odd indexes 1 and 3 take
                ' the right; an index above 3 draws nothing.
                If g_DLOCount = 1 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                    BF_RightBar(index, False, Nothing)
                    Exit Sub
                End If
                Select Case index
                    Case 0, 2
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                    Case 1, 3
                        BF_TopBar(index, False)
                        BF_BottomBar(index, False, Nothing)
                        BF_RightBar(index, False, Nothing)
                End Select
            ' Two entries side by side. Both get top and bottom, index 0 adds the left side and
            ' index 1 adds the right.
            Case 350
                Select Case index
                    Case 0
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                    Case 1
                        BF_TopBar(index, False)
                        BF_RightBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                End Select
            ' Three entries. Only the outer ones get a side bar; index 1 gets top and bottom only.
            Case 370
                Select Case index
                    Case 0
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                    Case 1
                        BF_TopBar(index, False)
                        BF_BottomBar(index, False, Nothing)
                    Case 2
                        BF_TopBar(index, False)
                        BF_RightBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                End Select
            ' Four entries. Index 0 takes the left side, index 3 the right, and indexes 1 and 2
            ' get only top and bottom.
            Case 371
                Select Case index
                    Case 0
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                    Case 1, 2
                        BF_TopBar(index, False)
                        BF_BottomBar(index, False, Nothing)
                    Case 3
                        BF_TopBar(index, False)
                        BF_RightBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                End Select
            ' Five entries, following the same pattern: the left side at 0, the right side at 4,
            ' and top and bottom only for 1 through 3.
            Case 372
                Select Case index
                    Case 0
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                    Case 1, 2, 3
                        BF_TopBar(index, False)
                        BF_BottomBar(index, False, Nothing)
                    Case 4
                        BF_TopBar(index, False)
                        BF_RightBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                End Select
            ' Six entries, following the same pattern with the right side at index 5.
            Case 373
                Select Case index
                    Case 0
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                    Case 1, 2, 3, 4
                        BF_TopBar(index, False)
                        BF_BottomBar(index, False, Nothing)
                    Case 5
                        BF_TopBar(index, False)
                        BF_RightBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                End Select
            ' Index 0 is the upper entry, with top, left and right sides; index 1 is the lower
            ' one, with bottom, right and left. Both side bars take their flag from
            ' IS_DLO_OffsetVert for that index, while top and bottom always get False.
            Case 715
                Select Case index
                    Case 0
                        BF_TopBar(index, False)
                        BF_LeftBar(index, IS_DLO_OffsetVert(index), Nothing)
                        BF_RightBar(index, IS_DLO_OffsetVert(index), Nothing)
                    Case 1
                        BF_BottomBar(index, False, Nothing)
                        BF_RightBar(index, IS_DLO_OffsetVert(index), Nothing)
                        BF_LeftBar(index, IS_DLO_OffsetVert(index), Nothing)
                End Select
            ' Makes the same calls in the same order as type 715.
            Case 714
                Select Case index
                    Case 0
                        BF_TopBar(index, False)
                        BF_LeftBar(index, IS_DLO_OffsetVert(index), Nothing)
                        BF_RightBar(index, IS_DLO_OffsetVert(index), Nothing)
                    Case 1
                        BF_BottomBar(index, False, Nothing)
                        BF_RightBar(index, IS_DLO_OffsetVert(index), Nothing)
                        BF_LeftBar(index, IS_DLO_OffsetVert(index), Nothing)
                End Select
            ' Draws only when there are exactly two entries, and then only for index 1, which gets
            ' all four sides. Index 0 and any other count draw nothing.
            Case 1053, 1051, 1052
                Select Case g_DLOCount
                    Case 2
                        Select Case index
                            Case 1
                                BF_TopBar(index, False)
                                BF_LeftBar(index, False, Nothing)
                                BF_RightBar(index, False, Nothing)
                                BF_BottomBar(index, False, Nothing)
                        End Select
                End Select
            ' Needs exactly three entries. Index 1 gets top, left and right, index 2 gets bottom,
            ' right and left, and index 0 draws nothing.
            Case 1055
                Select Case g_DLOCount
                    Case 3
                        Select Case index
                            Case 1
                                BF_TopBar(index, False)
                                BF_LeftBar(index, False, Nothing)
                                BF_RightBar(index, False, Nothing)
                            Case 2
                                BF_BottomBar(index, False, Nothing)
                                BF_RightBar(index, False, Nothing)
                                BF_LeftBar(index, False, Nothing)
                        End Select
                End Select
            ' Needs exactly three entries. Index 1 gets the left side with top and bottom, index 2
            ' gets the right side with bottom and top, and index 0 draws nothing.
            Case 1054
                Select Case g_DLOCount
                    Case 3
                        Select Case index
                            Case 1
                                BF_TopBar(index, False)
                                BF_LeftBar(index, False, Nothing)
                                BF_BottomBar(index, False, Nothing)
                            Case 2
                                BF_BottomBar(index, False, Nothing)
                                BF_RightBar(index, False, Nothing)
                                BF_TopBar(index, False)
                        End Select
                End Select
            ' Needs exactly five entries. Indexes 1 and 2 take the left side, with top and bottom
            ' respectively; indexes 3 and 4 take the right side in the same way. Index 0 draws
            ' nothing.
            Case 1050
                Select Case g_DLOCount
                    Case 5
                        Select Case index
                            Case 1
                                BF_TopBar(index, False)
                                BF_LeftBar(index, False, Nothing)
                            Case 2
                                BF_BottomBar(index, False, Nothing)
                                BF_LeftBar(index, False, Nothing)
                            Case 3
                                BF_TopBar(index, False)
                                BF_RightBar(index, False, Nothing)
                            Case 4
                                BF_BottomBar(index, False, Nothing)
                                BF_RightBar(index, False, Nothing)
                        End Select
                End Select
            ' For an even count from 2 to 8, entries pair up: an even index takes top, left and
            ' right, and the odd index after it takes bottom, left and right. For example, a count
            ' of 4 with index 3 draws bottom, left and right. For an odd count from 1 to 7, every
            ' index gets top, left and right. A count of 0, or one above 8, draws nothing.
            Case 705, 706, 201, 202, 206, 207, 208, 1071, 18, 83, 205
                Select Case g_DLOCount
                    Case 2, 4, 6, 8
                        Select Case index
                            Case 0, 2, 4, 6
                                BF_TopBar(index, False)
                                BF_LeftBar(index, False, Nothing)
                                BF_RightBar(index, False, Nothing)
                            Case 1, 3, 5, 7
                                BF_BottomBar(index, False, Nothing)
                                BF_LeftBar(index, False, Nothing)
                                BF_RightBar(index, False, Nothing)
                        End Select
                    Case 1, 3, 5, 7
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_RightBar(index, False, Nothing)
                End Select
            ' Two entries: index 0 gets top, left and right, index 1 gets bottom, left and right,
            ' and any other index draws nothing.
            Case 702
                If index = 0 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                    BF_RightBar(index, False, Nothing)
                ElseIf index = 1 Then
                    BF_BottomBar(index, False, Nothing)
                    BF_LeftBar(index, False, Nothing)
                    BF_RightBar(index, False, Nothing)
                End If
            ' Three entries in a row: the left side is drawn at index 0, the right side at index
            ' 2, and index 1 gets only top and bottom.
            Case 722, 296, 16, 137
                If index = 0 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                ElseIf index = 1 Then
                    BF_TopBar(index, False)
                    BF_BottomBar(index, False, Nothing)
                ElseIf index = 2 Then
                    BF_TopBar(index, False)
                    BF_RightBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                End If
            ' Index 0 is the top entry, with top and both sides, the sides flagged from
            ' IS_DLO_OffsetVert. Indexes 1 and 2 sit below it, each with a bottom and an outer
            ' side but no top.
            Case 412, 723
                If index = 0 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, IS_DLO_OffsetVert(index), Nothing)
                    BF_RightBar(index, IS_DLO_OffsetVert(index), Nothing)
                ElseIf index = 1 Then
                    BF_LeftBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                ElseIf index = 2 Then
                    BF_RightBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                End If
            ' Same as 412 but with three lower entries: index 1 takes the left side, index 3 the
            ' right, and the middle index 2 takes only a bottom.
            Case 413, 724, 1070
                If index = 0 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, IS_DLO_OffsetVert(index), Nothing)
                    BF_RightBar(index, IS_DLO_OffsetVert(index), Nothing)
                ElseIf index = 1 Then
                    BF_LeftBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                ElseIf index = 2 Then

                    BF_BottomBar(index, False, Nothing)
                ElseIf index = 3 Then
                    BF_RightBar(index, False, Nothing)
                    BF_BottomBar(index, False, Nothing)
                End If
            ' A single entry gets all four sides with False. With two or three entries, the outer
            ' entries get left or right sides and every entry gets top and bottom; each flag comes
            ' from IS_DLO_OffsetHorz for the index. Any count above 3 draws nothing.
            Case 713, 712, 711, 710, 430, 209
                Select Case g_DLOCount
                    Case 1
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_RightBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                    Case 2
                        If index = 0 Then
                            BF_TopBar(index, IS_DLO_OffsetHorz(index))
                            BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)
                            BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                        ElseIf index = 1 Then
                            BF_TopBar(index, IS_DLO_OffsetHorz(index))
                            BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                            BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)
                        End If
                    Case 3
                        If index = 0 Then
                            BF_TopBar(index, IS_DLO_OffsetHorz(index))
                            BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)
                            BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                        ElseIf index = 1 Then
                            BF_TopBar(index, IS_DLO_OffsetHorz(index))
                            BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                        ElseIf index = 2 Then
                            BF_TopBar(index, IS_DLO_OffsetHorz(index))
                            BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                            BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)
                        End If
                End Select
            ' Four entries in a two-by-two grid. Even indexes take a top and odd indexes a bottom;
            ' indexes 0 and 1 take the left side and 2 and 3 the right. Every flag comes from
            ' IS_DLO_OffsetHorz.
            Case 210, 431
                If index = 0 Then
                    BF_TopBar(index, IS_DLO_OffsetHorz(index))
                    BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)
                ElseIf index = 1 Then
                    BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                    BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)
                ElseIf index = 2 Then
                    BF_TopBar(index, IS_DLO_OffsetHorz(index))
                    BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)
                ElseIf index = 3 Then
                    BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                    BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)
                End If
            ' Index 1 gets a bottom and both sides, its sides flagged from IS_DLO_OffsetVert.
            ' Index 0 gets top and left, and index 2 gets top and right, both with False.
            Case 720
                If index = 0 Then
                    BF_TopBar(index, False)
                    BF_LeftBar(index, False, Nothing)
                ElseIf index = 1 Then
                    BF_BottomBar(index, False, Nothing)
                    BF_LeftBar(index, IS_DLO_OffsetVert(index), Nothing)
                    BF_RightBar(index, IS_DLO_OffsetVert(index), Nothing)
                ElseIf index = 2 Then
                    BF_TopBar(index, False)
                    BF_RightBar(index, False, Nothing)
                End If
            ' Five entries, tested out of numeric order. Index 2 alone gets both top and bottom
            ' with no side; 0 and 1 take the left side, with top and bottom respectively, and 3
            ' and 4 take the right side in the same way.
            Case 259
                If index = 0 Then
                    BF_TopBar(index, IS_DLO_OffsetHorz(index))
                    BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)
                ElseIf index = 2 Then
                    BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                    BF_TopBar(index, IS_DLO_OffsetHorz(index))
                ElseIf index = 3 Then
                    BF_TopBar(index, IS_DLO_OffsetHorz(index))
                    BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)
                ElseIf index = 1 Then
                    BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                    BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)
                ElseIf index = 4 Then
                    BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                    BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)
                End If
            ' Only indexes 1 to 4 draw: odd indexes take the left side and even ones the right,
            ' each with top and bottom. Index 0 draws nothing.
            Case 1800
                Select Case index
                    Case 1, 3
                        BF_TopBar(index, False)
                        BF_LeftBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                    Case 2, 4
                        BF_TopBar(index, False)
                        BF_RightBar(index, False, Nothing)
                        BF_BottomBar(index, False, Nothing)
                End Select
            ' Every index first gets left and right sides flagged from IS_DLO_OffsetHorz. Index 0
            ' then gets an arc pair in place of a top bar, and index 1 gets a bottom.
            Case 380, 381
                BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)
                BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)
                If index = 0 Then
                    Dim lPtr As Integer
                    Dim lPtr2 As Integer
                    ' The source arc is always the top arc of entry 0. If GetArcEntity returns
                    ' Nothing, the member reads below raise an error and control passes to
                    ' ErrorHandler.
                    Dim dlarc As WW.Cad.Model.Entities.DxfArc = GetArcEntity(g_DLOData(0).ptr_Top)
                    ' Copies the source arc's angles and radius but moves its centre down by 3.
                    ' The second arc is moved down by a further g_dCurrentBarSize: for a centre Y
                    ' of 50 and a bar size of 1.5, the arcs are centred at 47 and 45.5.
                    lPtr = g_cTGData.CreateArc(dlarc.Center.X, dlarc.Center.Y - 3.0#, dlarc.StartAngle,
                        dlarc.EndAngle, dlarc.Radius, True, True, False)
                    lPtr2 = g_cTGData.CreateArc(dlarc.Center.X, dlarc.Center.Y - 3.0# - g_dCurrentBarSize,
                        dlarc.StartAngle, dlarc.EndAngle, dlarc.Radius, True, True, False)
                    ' Links the two new arcs by the values CreateArc returned, so the arcs are
                    ' stored as a pair rather than as two separate ones.
                    g_cTGData.SaveBarPartnership(lPtr, lPtr2)
                    dlarc = Nothing
                ElseIf index = 1 Then
                    BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                End If
            ' Makes the same calls as types 380 and 381, including the arc pair built from entry 0
            ' when index is 0.
            Case 270, 272
                BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)
                BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)
                If index = 0 Then
                    Dim lPtr As Integer
                    Dim lPtr2 As Integer
                    Dim dlarc As WW.Cad.Model.Entities.DxfArc = GetArcEntity(g_DLOData(0).ptr_Top)
                    lPtr = g_cTGData.CreateArc(dlarc.Center.X, dlarc.Center.Y - 3.0#, dlarc.StartAngle, dlarc.EndAngle, dlarc.Radius, True, True, False)
                    lPtr2 = g_cTGData.CreateArc(dlarc.Center.X, dlarc.Center.Y - 3.0# - g_dCurrentBarSize, dlarc.StartAngle, dlarc.EndAngle, dlarc.Radius, True, True, False)
                    g_cTGData.SaveBarPartnership(lPtr, lPtr2)
                    dlarc = Nothing
                ElseIf index = 1 Then
                    BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                End If
            ' Supports up to eight entries stacked in pairs. Each even index gets an arc pair
            ' taken from its own g_DLOData entry, and each odd index gets a bottom; every index
            ' also gets both sides.
            Case 271, 273
                BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)
                BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)
                Select Case index
                    Case 0, 2, 4, 6
                        Dim lPtr3 As Integer
                        Dim lPtr4 As Integer
                        ' Unlike the branches above, the source arc comes from g_DLOData(index),
                        ' so each upper entry follows its own top arc.
                        Dim dlarc As WW.Cad.Model.Entities.DxfArc = GetArcEntity(g_DLOData(index).ptr_Top)
                        lPtr3 = g_cTGData.CreateArc(dlarc.Center.X, dlarc.Center.Y - 3.0#, dlarc.StartAngle,
                            dlarc.EndAngle, dlarc.Radius, True, True, False)
                        lPtr4 = g_cTGData.CreateArc(dlarc.Center.X, dlarc.Center.Y - 3.0# - g_dCurrentBarSize,
                            dlarc.StartAngle, dlarc.EndAngle, dlarc.Radius, True, True, False)
                        g_cTGData.SaveBarPartnership(lPtr3, lPtr4)
                        dlarc = Nothing
                    Case 1, 3, 5, 7
                        BF_BottomBar(index, IS_DLO_OffsetHorz(index), Nothing)
                End Select
            ' Only index 0 draws: both sides flagged from IS_DLO_OffsetHorz, then an arc pair
            ' taken from entry 0. Any other index draws nothing.
            Case 40, 42, 41
                If index = 0 Then
                    BF_LeftBar(index, IS_DLO_OffsetHorz(index), Nothing)
                    BF_RightBar(index, IS_DLO_OffsetHorz(index), Nothing)

                    Dim lPtr5 As Integer
                    Dim lPtr6 As Integer
                    Dim dlarc As WW.Cad.Model.Entities.DxfArc = GetArcEntity(g_DLOData(0).ptr_Top)
                    lPtr5 = g_cTGData.CreateArc(dlarc.Center.X, dlarc.Center.Y - 3.0#, dlarc.StartAngle,
                    dlarc.EndAngle, dlarc.Radius, True, True, False)
                    lPtr6 = g_cTGData.CreateArc(dlarc.Center.X, dlarc.Center.Y - 3.0# - g_dCurrentBarSize,
                    dlarc.StartAngle, dlarc.EndAngle, dlarc.Radius, True, True, False)
                    g_cTGData.SaveBarPartnership(lPtr5, lPtr6)
                    dlarc = Nothing
                End If
            ' Draws only when there are exactly six entries; any other count draws nothing.
            ' Indexes 0, 2 and 4 get sides plus an arc pair from their own top arc, and indexes 1,
            ' 3 and 5 get sides plus a bottom.
            Case 14
                If g_DLOCount = 6 Then
                    Select Case index
                        Case 0, 2, 4
                            BF_LeftBar(index, False, Nothing)
                            BF_RightBar(index, False, Nothing)
                            Dim lPtr7 As Integer
                            Dim lPtr8 As Integer
                            Dim dlarc As WW.Cad.Model.Entities.DxfArc = GetArcEntity(g_DLOData(index).ptr_Top)
                            lPtr7 = g_cTGData.CreateArc(dlarc.Center.X, dlarc.Center.Y - 3.0#, dlarc.StartAngle,
                                dlarc.EndAngle, dlarc.Radius, True, True, False)
                            lPtr8 = g_cTGData.CreateArc(dlarc.Center.X, dlarc.Center.Y - 3.0# -
                                g_dCurrentBarSize, dlarc.StartAngle, dlarc.EndAngle, dlarc.Radius, True, True, False)
                            g_cTGData.SaveBarPartnership(lPtr7, lPtr8)
                            dlarc = Nothing
                        Case 1, 3, 5
                            BF_LeftBar(index, False, Nothing)
                            BF_RightBar(index, False, Nothing)
                            BF_BottomBar(index, False, Nothing)
                    End Select
                End If
        End Select

        ' Keeps normal completion from running into ErrorHandler.
        Exit Sub

ErrorHandler:
        ' When ErrMustStop returns True, Resume re-runs the statement that raised the error. If
        ' that statement fails the same way again, control comes back here.
        If ErrMustStop() Then
            Resume
        End If
        ' Otherwise the error is passed to ErrorIn, tagged with this method's name, and the Sub
        ' ends without retrying.
        ErrorIn("clsBus_BarRules.Border_Frame_6Lite", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
End Class
