' Chooses, for one DLO of the current window line item, which index to hand to SetLitesHW so that
' lite breaks can be set for that opening. DoLiteBreaks first reads the eight lite counts (sets A
' to D, wide and high) of g_clsLineItems(g_sKeyName) and turns them into four show flags. It then
' branches on the global g_WinType and often narrows further by g_DLOCount and by the caller's
' dloIndex. The globals g_sKeyName, g_WinType and g_DLOCount must already describe the item being
' drawn before each call. Some branches pass dloIndex straight through, others fold several DLOs
' onto a shared index, and any combination not listed makes no call at all.
Option Strict Off
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Drawing

Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' Works only through side effects: its effect is whichever SetLitesHW call, if any, the
    ''' matching branch makes. A dloIndex that a branch does not list leaves that DLO with no call,
    ''' and runtime errors jump to err_handler.
    ''' </summary>
    Private Sub DoLiteBreaks(ByVal dloIndex As Integer)
        '********************************************************************************************
        'Description: Set the Lites Height' and Widths, for a window, (for Lite Breaks) from the Draw Option
        'Overrides for the list of Drawings IF there is more than 2 DLO's set those values to 0 this sub is going to set them all up
        '
        'Parameters: (Integer) The Index of the Draw Option being processed
        '
        'Returns: n/a
        '********************************************************************************************
        On Error GoTo err_handler

        ' Because these are declared with = Nothing, each count starts at 0 and each flag starts
        ' at False until it is filled below.
        Dim LitesA_Wide As Integer = Nothing
        Dim LitesB_Wide As Integer = Nothing
        Dim LitesC_Wide As Integer = Nothing
        Dim LitesD_Wide As Integer = Nothing
        Dim LitesA_High As Integer = Nothing
        Dim LitesB_High As Integer = Nothing
        Dim LitesC_High As Integer = Nothing
        Dim LitesD_High As Integer = Nothing
        Dim ShowLitesA As Boolean = Nothing
        Dim ShowLitesB As Boolean = Nothing
        Dim ShowLitesC As Boolean = Nothing
        Dim ShowLitesD As Boolean = Nothing
        ' All eight counts come from the line item keyed by g_sKeyName, so that key must point at
        ' the item being drawn. The With block looks up the collection entry once for all eight
        ' reads.
        With g_clsLineItems(g_sKeyName)
            LitesA_Wide = .LitesWA
            LitesB_Wide = .LitesWB
            LitesC_Wide = .LitesWC
            LitesD_Wide = .LitesWD
            LitesA_High = .LitesHA
            LitesB_High = .LitesHB
            LitesC_High = .LitesHC
            LitesD_High = .LitesHD
        End With
        ' A lite set counts as shown when it has more than one lite across or down. Set B is the
        ' exception and counts as shown with just one, so B at 1 wide by 0 high makes ShowLitesB
        ' True, while A at 1 by 1 leaves ShowLitesA False.
        ShowLitesA = (LitesA_Wide > 1 OrElse LitesA_High > 1)
        ShowLitesB = (LitesB_Wide >= 1 OrElse LitesB_High >= 1)
        ShowLitesC = (LitesC_Wide > 1 OrElse LitesC_High > 1)
        ShowLitesD = (LitesD_Wide > 1 OrElse LitesD_High > 1)

        'Select case must be LAST!
        '-----------------------------------------------------------------------------------------------
        Select Case g_WinType
            ' Visual Basic runs only the first Case whose list matches g_WinType, so a type code
            ' that appears in more than one branch is handled by the earliest one.
            Case 14 'Bay
                ' With six DLOs, even positions take index 0 and odd positions take 1. Any other
                ' DLO count passes dloIndex through unchanged, so a count of 4 with index 3 gives
                ' SetLitesHW(3).
                If g_DLOCount = 6 Then
                    Select Case dloIndex
                        Case 0, 2, 4, 6
                            SetLitesHW(0)
                        Case 1, 3, 5, 7
                            SetLitesHW(1)
                    End Select
                Else
                    SetLitesHW(dloIndex)
                End If

            Case 200, 15, 1
                ' When only set A is shown, each DLO keeps its own index if set D is entirely
                ' zero; otherwise even DLOs take 0 and odd ones take 1.
                If ShowLitesA AndAlso Not ShowLitesB AndAlso Not ShowLitesC AndAlso Not ShowLitesD Then
                    ' This tests D's raw counts rather than ShowLitesD, so D at 1 wide and 0 high
                    ' (flag False) still takes the alternating branch.
                    If g_clsLineItems(g_sKeyName).LitesWD = 0 AndAlso _
                       g_clsLineItems(g_sKeyName).LitesHD = 0 Then
                        SetLitesHW(dloIndex)
                    Else
                        Select Case dloIndex
                            Case 0, 2, 4, 6
                                SetLitesHW(0)
                            Case 1, 3, 5, 7
                                SetLitesHW(1)
                        End Select
                    End If
                ElseIf ShowLitesA OrElse ShowLitesB OrElse ShowLitesC OrElse ShowLitesD Then
                    SetLitesHW(dloIndex)
                End If


            ' Every DLO of these shapes takes index 0, whatever dloIndex or the DLO count is.
            Case 3 To 5 'Round Head, Octogon, Arc of Circle
                SetLitesHW(0)

            Case 700, 702 'Straight Half round
                SetLitesHW(dloIndex)

            Case 412, 413 '2 Spdrl
                SetLitesHW(dloIndex)

            Case 16 'Casement
                ' Two DLOs keep their own indexes. With three, the outer DLOs 0 and 2 share 0 and
                ' the middle one takes 1. Any other count makes no call.
                Select Case g_DLOCount
                    Case 2
                        Select Case dloIndex
                            Case 0, 1
                                SetLitesHW(dloIndex)
                            Case Else
                        End Select
                    Case 3
                        Select Case dloIndex
                            Case 0, 2
                                SetLitesHW(0)
                            Case 1
                                SetLitesHW(1)
                        End Select
                End Select

            Case 137 'Pic
                ' With two DLOs, both go to 0. With three, each keeps its own index. Other counts
                ' do nothing.
                Select Case g_DLOCount
                    Case 2
                        Select Case dloIndex
                            Case 0, 1
                                SetLitesHW(0)
                        End Select
                    Case 3
                        Select Case dloIndex
                            Case 0
                                SetLitesHW(0)
                            Case 1
                                SetLitesHW(1)
                            Case 2
                                SetLitesHW(2)
                        End Select
                End Select

            Case 201, 202, 705, 1071
                ' When any set is shown, the fold depends on g_DLOCount. With eight DLOs, 0 and 6
                ' take 0, 1 and 7 take 1, 2 and 4 take 2, and 3 and 5 take 3. With six, 0 and 4
                ' share 0, 1 and 5 share 1, and 2 and 3 keep their own.
                If ShowLitesA OrElse ShowLitesB OrElse ShowLitesC OrElse ShowLitesD Then
                    Select Case g_DLOCount
                        Case 2
                            Select Case dloIndex
                                Case 0
                                    SetLitesHW(0)
                                Case 1
                                    SetLitesHW(1)
                            End Select
                        Case 3
                            SetLitesHW(dloIndex)
                        Case 4
                            Select Case dloIndex
                                Case 0, 2
                                    SetLitesHW(0)
                                Case 1, 3
                                    SetLitesHW(1)
                            End Select
                        Case 6
                            Select Case dloIndex
                                Case 0, 4
                                    SetLitesHW(0)
                                Case 1, 5
                                    SetLitesHW(1)
                                Case 2
                                    SetLitesHW(2)
                                Case 3
                                    SetLitesHW(3)
                            End Select
                        Case 8
                            Select Case dloIndex
                                Case 0, 6
                                    SetLitesHW(0)
                                Case 1, 7
                                    SetLitesHW(1)
                                Case 2, 4
                                    SetLitesHW(2)
                                Case 3, 5
                                    SetLitesHW(3)
                            End Select
                        ' Counts 5 and 7, like any count not listed here such as 1, leave the DLO
                        ' without a SetLitesHW call.
                        Case 5, 7
                    End Select
                Else
                    ' With no set shown, DLOs alternate even to 0 and odd to 1, up to index 7.
                    Select Case dloIndex
                        Case 0, 2, 4, 6
                            SetLitesHW(0)
                        Case 1, 3, 5, 7
                            SetLitesHW(1)
                    End Select
                End If

            Case 706
                ' This type ignores the DLO count. DLOs 0 to 3 alternate between 0 and 1, and DLOs
                ' 4 to 7 alternate between 2 and 3, so index 5 gives SetLitesHW(3).
                Select Case dloIndex
                    Case 0, 2
                        SetLitesHW(0)
                    Case 1, 3
                        SetLitesHW(1)
                    Case 4, 6
                        SetLitesHW(2)
                    Case 5, 7
                        SetLitesHW(3)
                End Select

            Case 6, 7, 205, 207 'casement style
                ' Up to six DLOs alternate even to 0 and odd to 1. Index 6 or above makes no call
                ' here.
                Select Case dloIndex
                    Case 0, 2, 4
                        SetLitesHW(0)
                    Case 1, 3, 5
                        SetLitesHW(1)
                End Select

            Case 1055 'Bow 3 Panel
                ' Each DLO of the three-panel bow keeps its own index up to 2. For the two-panel
                ' types below, any index past 1 makes no call.
                Select Case dloIndex
                    Case 0
                        SetLitesHW(0)
                    Case 1
                        SetLitesHW(1)
                    Case 2
                        SetLitesHW(2)
                End Select

            Case 1053 'Bow 02 Panel
                Select Case dloIndex
                    Case 0
                        SetLitesHW(0)
                    Case 1
                        SetLitesHW(1)
                End Select

            Case 1051, 1052 'Bay Two End Risers
                Select Case dloIndex
                    Case 0
                        SetLitesHW(0)
                    Case 1
                        SetLitesHW(1)
                End Select

            Case 1050 'Bay 04 Panel
                ' DLO 0 stands alone on 0. DLOs 1 and 3 share 1, and DLOs 2 and 4 share 2, so
                ' matching panels get the same lite setup.
                Select Case dloIndex
                    Case 0
                        SetLitesHW(0)
                    Case 1, 3
                        SetLitesHW(1)
                    Case 2, 4
                        SetLitesHW(2)
                End Select

            Case 1054 'BAY 3 Panel 2 EndRiser
                ' DLO 0 takes 0 and DLOs 1 and 2 share 1. Any later index makes no call.
                Select Case dloIndex
                    Case 0
                        SetLitesHW(0)
                    Case 1, 2
                        SetLitesHW(1)
                End Select

            Case 206, 208 'Trapeze
                Select Case dloIndex
                    Case 0, 2, 4, 6
                        SetLitesHW(0)
                    Case 1, 3, 5, 7
                        SetLitesHW(1)
                End Select

            Case 1070  ' Multisided Square Corner
                ' DLO 0 takes index 0, and the next three DLOs all share index 1.
                Select Case dloIndex
                    Case 0
                        SetLitesHW(0)
                    Case 1, 2, 3
                        SetLitesHW(1)
                End Select

            Case 83 'Dogear
                Select Case dloIndex
                    Case 0, 2, 4
                        SetLitesHW(0)
                    Case 1, 3, 5
                        SetLitesHW(1)
                End Select

            Case 209, 211, 213, 215
                ' If set A and at least one of B, C or D are shown, each DLO keeps its own index.
                ' Otherwise DLOs 0 to 5 all fall to 0 and higher indexes make no call.
                If ShowLitesA AndAlso (ShowLitesB OrElse ShowLitesC OrElse ShowLitesD) Then
                    SetLitesHW(dloIndex)
                Else
                    Select Case dloIndex
                        Case 0, 1, 2, 3, 4, 5
                            SetLitesHW(0)
                    End Select
                End If

            Case 210, 212, 214, 216
                Select Case dloIndex
                    ' Up to eight DLOs alternate even to 0 and odd to 1, independent of which sets
                    ' are shown.
                    Case 0, 2, 4, 6
                        SetLitesHW(0)
                    Case 1, 3, 5, 7
                        SetLitesHW(1)
                End Select

            Case 18, 20, 17, 19, 135 ' typef, awning
                Select Case dloIndex
                    Case 0, 2, 4, 6
                        SetLitesHW(0)
                    Case 1, 3, 5, 7
                        SetLitesHW(1)
                End Select

            Case 217, 218, 219, 220, 221, 45 'single, double hung, SHLDH
                ' Only the first three DLOs are mapped, all to index 0. A fourth DLO gets no call.
                Select Case dloIndex
                    Case 0, 1, 2
                        SetLitesHW(0)
                End Select

            Case 223, 224 'radius
                Select Case dloIndex
                    Case 0, 1, 2
                        SetLitesHW(0)
                End Select

            Case 386, 387 'Slider
                SetLitesHW(dloIndex)

            Case 730 'ByPass
                SetLitesHW(dloIndex)

            Case 731 'Shelfstar Bypass Slider
                SetLitesHW(dloIndex)

            Case 225, 226, 227 'Nailon, nailon bay, nailon bow 
                ' Sets A and B must both be shown before g_WinType is tested again inside this
                ' branch. For example, type 226 with DLO 4 gives 0 and DLO 2 gives 1, while 227
                ' sends its end DLOs 0 and 5 to 0. Without both flags, DLOs 0 to 5 take 0.
                If ShowLitesA AndAlso ShowLitesB Then
                    If g_WinType = 225 Then
                        SetLitesHW(dloIndex)
                    ElseIf g_WinType = 226 Then
                        Select Case dloIndex
                            Case 0, 4
                                SetLitesHW(0)
                            Case 1, 2, 3
                                SetLitesHW(1)
                        End Select
                    ElseIf g_WinType = 227 Then
                        Select Case dloIndex
                            Case 0, 5
                                SetLitesHW(0)
                            Case 1, 2, 3, 4
                                SetLitesHW(1)
                        End Select
                    End If
                Else
                    Select Case dloIndex
                        Case 0, 1, 2, 3, 4, 5
                            SetLitesHW(0)
                    End Select
                End If


            Case 297, 298, 299 'Nailon, nailon bay, nailon bow 
                ' Uses the same rule as the block above for these codes: 297 keeps dloIndex, while
                ' 298 and 299 put the end DLOs on 0 and the inner DLOs on 1.
                If ShowLitesA AndAlso ShowLitesB Then
                    If g_WinType = 297 Then
                        SetLitesHW(dloIndex)
                    ElseIf g_WinType = 298 Then
                        Select Case dloIndex
                            Case 0, 4
                                SetLitesHW(0)
                            Case 1, 2, 3
                                SetLitesHW(1)
                        End Select
                    ElseIf g_WinType = 299 Then
                        Select Case dloIndex
                            Case 0, 5
                                SetLitesHW(0)
                            Case 1, 2, 3, 4
                                SetLitesHW(1)
                        End Select
                    End If
                Else
                    Select Case dloIndex
                        Case 0, 1, 2, 3, 4, 5
                            SetLitesHW(0)
                    End Select
                End If

            Case 230 To 243 'GliderAwning
                Select Case dloIndex
                    Case 0, 2, 4
                        SetLitesHW(0)
                    Case 1, 3, 5
                        SetLitesHW(1)
                End Select

            Case 244 To 257 'Fixed Picture
                ' DLOs 0 and 3 share 0, DLOs 1 and 4 share 1, and DLO 2 alone takes 2, so dloIndex
                ' 4 gives SetLitesHW(1).
                Select Case dloIndex
                    Case 0, 3
                        SetLitesHW(0)
                    Case 1, 4
                        SetLitesHW(1)
                    Case 2
                        SetLitesHW(2)
                End Select

            Case 258 To 264 'Transom Picture
                ' Follows the same fold as the range above: 0 and 3, 1 and 4, then 2 alone.
                Select Case dloIndex
                    Case 0, 3
                        SetLitesHW(0)
                    Case 1, 4
                        SetLitesHW(1)
                    Case 2
                        SetLitesHW(2)
                End Select

            Case 270, 271, 272, 273 'Picket Top
                Select Case dloIndex
                    Case 0, 2, 4
                        SetLitesHW(0)
                    Case 1, 3, 5
                        SetLitesHW(1)
                End Select

            Case 330, 1602, 1603 'French and Regency, Embos
                ' Each of these types gives every DLO its own index with no folding, so the number
                ' of DLOs decides how high the index goes.
                SetLitesHW(dloIndex)

            Case 350, 365 'French Bottom
                SetLitesHW(dloIndex)

            Case 370, 1604 'Straight Bottom Arch
                SetLitesHW(dloIndex)

            Case 371 To 373, 1605 'Arch bottoms fan
                SetLitesHW(dloIndex)

            Case 49, 100, 108, 360
                SetLitesHW(dloIndex)

            Case 59, 101, 104, 361 'Head half round, seat arch
                SetLitesHW(dloIndex)

            Case 69, 102
                SetLitesHW(dloIndex)

            Case 1801 'Transom Short Sides
                With g_clsLineItems(g_sKeyName)
                    ' The single-DLO case looks at heights instead of position. It uses 1 only
                    ' when LitesHA is 0 and LitesHB is above 0, for example 0 and 2; otherwise it
                    ' uses 0.
                    Select Case g_DLOCount
                        Case 1
                            If .LitesHA = 0 AndAlso .LitesHB > 0 Then
                                SetLitesHW(1)
                            Else
                                SetLitesHW(0)
                            End If
                        Case 2
                            Select Case dloIndex
                                Case 0
                                    SetLitesHW(0)
                                Case 1
                                    SetLitesHW(1)
                            End Select
                        Case 3
                            ' With three DLOs, the first takes 0 and the other two share 1. Counts
                            ' above 3 make no call for this type.
                            Select Case dloIndex
                                Case 0
                                    SetLitesHW(0)
                                Case 1, 2
                                    SetLitesHW(1)
                            End Select
                    End Select
                End With

            Case 1802 ' Transom Around Short Sides
                With g_clsLineItems(g_sKeyName)
                    Select Case g_DLOCount
                        Case 1
                            If .LitesHA = 0 AndAlso .LitesHB > 0 Then
                                SetLitesHW(1)
                            Else
                                SetLitesHW(0)
                            End If
                        Case 2
                            Select Case dloIndex
                                Case 0
                                    SetLitesHW(0)
                                Case 1
                                    SetLitesHW(1)
                            End Select
                        Case 3
                            ' With three DLOs, 0 and 1 share 0 and DLO 2 takes 1, which mirrors
                            ' type 1801 above. A count of 4 is not listed and makes no call.
                            Select Case dloIndex
                                Case 0, 1
                                    SetLitesHW(0)
                                Case 2
                                    SetLitesHW(1)
                            End Select
                        ' With five or more DLOs, the last DLO (index g_DLOCount - 1) takes 1 and
                        ' all others take 3. For a count of 5, DLOs 0 to 3 go to 3 and DLO 4 goes
                        ' to 1.
                        Case Is >= 5
                            Select Case dloIndex
                                Case g_DLOCount - 1
                                    SetLitesHW(1)
                                Case Else
                                    SetLitesHW(3)
                            End Select
                    End Select
                End With

            Case 1803 'Transom Two
                With g_clsLineItems(g_sKeyName)
                    Select Case g_DLOCount
                        Case 1
                            ' A single DLO always takes 1 here, unlike 1801 and 1802, which test
                            ' heights for that count.
                            SetLitesHW(1)
                        Case 2
                            ' With two DLOs, the height test decides for both of them, so dloIndex
                            ' is not consulted.
                            If .LitesHA = 0 AndAlso .LitesHB > 0 Then
                                SetLitesHW(1)
                            Else
                                SetLitesHW(0)
                            End If
                        Case 3
                            Select Case dloIndex
                                Case 0, 2
                                    SetLitesHW(0)
                                Case 1
                                    SetLitesHW(1)
                            End Select
                        Case 4
                            Select Case dloIndex
                                ' With four DLOs, the ends 0 and 3 share 0 and the inner pair 1
                                ' and 2 shares 1.
                                Case 0, 3
                                    SetLitesHW(0)
                                Case 1, 2
                                    SetLitesHW(1)
                            End Select
                    End Select
                End With

            Case 1804
                With g_clsLineItems(g_sKeyName)
                    Select Case g_DLOCount
                        Case 2
                            ' Only LitesHA is tested here. A value of zero gives 1 to both DLOs,
                            ' and any other value gives 0.
                            If .LitesHA = 0 Then
                                SetLitesHW(1)
                            Else
                                SetLitesHW(0)
                            End If
                        Case 4
                            Select Case dloIndex
                                Case 0, 3
                                    SetLitesHW(0)
                                Case 1, 2
                                    SetLitesHW(1)
                            End Select
                        Case 6
                            ' With six DLOs, the ends 0 and 5 take 0 and the four inner DLOs take
                            ' 1. Odd counts make no call.
                            Select Case dloIndex
                                Case 0, 5
                                    SetLitesHW(0)
                                Case 1, 2, 3, 4
                                    SetLitesHW(1)
                            End Select
                    End Select
                End With

            Case 70, 103
                SetLitesHW(dloIndex)

            Case 50 To 52
                SetLitesHW(dloIndex)

            Case 53 To 55
                SetLitesHW(dloIndex)

            Case 56 To 58
                SetLitesHW(dloIndex)

            Case 66 To 68, 105 To 107
                SetLitesHW(dloIndex)

            Case 8 To 13
                'Trapeze Folder. this is over written in .NET (see overrides).  
                If ShowLitesA AndAlso ShowLitesB AndAlso Not ShowLitesC AndAlso Not ShowLitesD Then
                    ' Reached only when sets A and B alone are shown. The middle DLO 1 takes 1,
                    ' DLOs 0 and 2 take 0, and any later index makes no call.
                    Select Case dloIndex
                        Case 1
                            SetLitesHW(1)
                        Case 0, 2
                            SetLitesHW(0)
                        Case Else
                            'Do nothing
                    End Select
                Else
                    ' Every other mix of shown sets, including none, gives each DLO its own index.
                    SetLitesHW(dloIndex)
                End If

            Case 136
                ' This type reverses the usual alternation: even DLOs take 1 and odd DLOs take 0.
                Select Case dloIndex
                    Case 0, 2
                        SetLitesHW(1)
                    Case 1, 3
                        SetLitesHW(0)
                End Select
                'Just let then pick the lowest as it can effect rail quantities

            Case 21 To 48
                ' Every DLO of types 21 to 48 takes index 0, whatever dloIndex is.
                SetLitesHW(0) 'pic, sash

            Case 1501
                SetLitesHW(0)

            Case 71 To 76
                Select Case dloIndex
                    Case 0, 2, 4, 6
                        SetLitesHW(0)
                    Case 1, 3, 5, 7
                        SetLitesHW(1)
                End Select

            Case 77 To 82
                ' DLOs 0 and 4 take 0, DLOs 1 and 3 take 2, and DLO 2 takes 1.
                Select Case dloIndex
                    Case 0, 4
                        SetLitesHW(0)
                    Case 1, 3
                        SetLitesHW(2)
                    Case 2
                        SetLitesHW(1)
                End Select

            Case 84
                SetLitesHW(dloIndex)

            Case 411  ' Diamond Spdrl
                ' Only the first two DLOs are mapped, both to 0.
                Select Case dloIndex
                    Case 0, 1
                        SetLitesHW(0)
                End Select
            Case 721, 724 'Radius Gliders
                SetLitesHW(dloIndex)
            Case 723 'RadEdge Gliders
                SetLitesHW(dloIndex)
            Case 722 'RadEdge nailon
                SetLitesHW(dloIndex)
            Case 380, 381 'Slider
                ' DLO 0 stands alone on 0, and DLOs 1 and 2 share 1.
                Select Case dloIndex
                    Case 0
                        SetLitesHW(0)
                    Case 1, 2
                        SetLitesHW(1)
                End Select
            Case 412 'Arch Fan spdrl
                Select Case dloIndex
                    Case 0
                        SetLitesHW(0)
                    Case 1, 2
                        SetLitesHW(1)
                End Select

            Case 720 'Vinyl Shelfmate
                SetLitesHW(dloIndex)
            Case 413 'Wood Joint Coupe/Diamond Spdrl
                SetLitesHW(dloIndex)
            Case 430  'Trim Bow - Top Trim
                SetLitesHW(dloIndex)
            Case 431 'Trim Bay - Big Head Jamb
                SetLitesHW(dloIndex)
            Case 753 'Ribbon
                SetLitesHW(dloIndex)

            Case 710 To 714, 714, 715 'Alum gliders vinyl style
                SetLitesHW(dloIndex)

            Case 700, 702 'Straight Half round
                SetLitesHW(dloIndex)

            Case 310 To 312 'Oval Triple, Oval Dbl., Half Oval -2 Spdrls
                SetLitesHW(dloIndex)

            Case 390 To 392
                ' Up to six DLOs alternate even to 0 and odd to 1.
                Select Case dloIndex
                    Case 0, 2, 4
                        SetLitesHW(0)
                    Case 1, 3, 5
                        SetLitesHW(1)
                End Select

            Case 393, 394, 375, 395 'Picture D-Top
                SetLitesHW(dloIndex)

            Case 733, 736, 740 'Header
                SetLitesHW(dloIndex)

            Case 737 'Header
                ' DLO 1 pairs with 4 and DLO 2 pairs with 5, while 0 and 3 keep their own indexes,
                ' so DLO 5 gives SetLitesHW(2).
                Select Case dloIndex
                    Case 0
                        SetLitesHW(0)
                    Case 1, 4
                        SetLitesHW(1)
                    Case 2, 5
                        SetLitesHW(2)
                    Case 3
                        SetLitesHW(3)
                End Select

            Case 734 'Header
                SetLitesHW(dloIndex)

            Case 735 'Header
                ' DLO 0 stands alone, then consecutive pairs follow: 1 and 2 on index 1, 3 and 4
                ' on index 2.
                Select Case dloIndex
                    Case 0
                        SetLitesHW(0)
                    Case 1, 2
                        SetLitesHW(1)
                    Case 3, 4
                        SetLitesHW(2)
                End Select

            Case 738 'Header
                Select Case dloIndex
                    Case 0
                        SetLitesHW(0)
                    Case 1, 3
                        SetLitesHW(1)
                    Case 2
                        SetLitesHW(2)
                End Select

            Case 1800 'BS N Barrel Side Nailon
                Select Case dloIndex
                    Case 0
                        SetLitesHW(0)
                    Case 1, 2
                        SetLitesHW(1)
                    Case 3, 4
                        SetLitesHW(2)
                End Select

            Case 1431 'Glider Ovolo
                ' The first four DLOs keep their own indexes. DLOs 4 and 5 then wrap back to 0 and
                ' 1.
                Select Case dloIndex
                    Case 0, 1, 2, 3
                        SetLitesHW(dloIndex)
                    Case 4
                        SetLitesHW(0)
                    Case 5
                        SetLitesHW(1)
                End Select

            Case 1416, 1419, 1417, 1400, 1430, 1432, 1433, 1435, 1436, 1437, 1438, 1424, 1402, 1401, 1442
                ' Each of these built-in types passes dloIndex through unchanged.
                SetLitesHW(dloIndex)

            Case 1414 'Builtin Nailon
                ' The first two DLOs share 0 and DLO 2 takes 1. Any later index gets no call.
                Select Case dloIndex
                    Case 0, 1
                        SetLitesHW(0)
                    Case 2
                        SetLitesHW(1)
                End Select

            Case 1420 'Builtin Pric/Slider
                ' DLOs 0 and 1 share 0, and DLOs 2 and 3 then take 1 and 2 in order.
                Select Case dloIndex
                    Case 0, 1
                        SetLitesHW(0)
                    Case 2
                        SetLitesHW(1)
                    Case 3
                        SetLitesHW(2)
                End Select

            Case 1415 'Builtin Pric/nailon
                Select Case dloIndex
                    Case 0
                        SetLitesHW(0)
                    Case 1
                        SetLitesHW(1)
                    Case 2, 3
                        SetLitesHW(2)
                End Select

            Case 1418 ' BuiltInpic nailon pic
                Select Case dloIndex
                    Case 0
                        SetLitesHW(0)
                    Case 1, 2
                        SetLitesHW(1)
                    Case 3, 4
                        SetLitesHW(2)
                End Select

            Case 1421 'Builtin pic nailon pic
                Select Case dloIndex
                    ' DLOs 0 and 3 share 0, DLOs 1 and 4 share 1, and DLO 2 alone takes 2.
                    Case 0, 3
                        SetLitesHW(0)
                    Case 2
                        SetLitesHW(2)
                    Case 1, 4
                        SetLitesHW(1)
                End Select

            Case 1422 'Builtin nailon slider nailon
                Select Case dloIndex
                    Case 0, 1
                        SetLitesHW(0)
                    Case 2, 3
                        SetLitesHW(1)
                    Case 4
                        SetLitesHW(2)
                End Select

            Case 1423 'builtin nailon pic nailon
                Select Case dloIndex
                    Case 0, 1
                        SetLitesHW(0)
                    Case 2, 3
                        SetLitesHW(1)
                    Case 4, 5
                        SetLitesHW(2)
                End Select

            Case 1407 'Builtin Pic G2 TL
                Select Case dloIndex
                    Case 0, 3
                        SetLitesHW(0)
                    Case 1, 4
                        SetLitesHW(1)
                    Case 2, 5
                        SetLitesHW(2)
                End Select

            Case 1425, 1427 'builtin G2 Pric Pic Slider Nailon
                ' DLOs 0 and 4 share 0, 2 and 3 share 1, and 1 and 5 share 2, so dloIndex 5 gives
                ' SetLitesHW(2).
                Select Case dloIndex
                    Case 0, 4
                        SetLitesHW(0)
                    Case 2, 3
                        SetLitesHW(1)
                    Case 1, 5
                        SetLitesHW(2)
                End Select

            Case 1426, 1428 'builtin G2 Pric Pric Slider Nailon
                ' Seven DLOs fold as ends 0 and 5 on 0, middle 2 to 4 on 1, and 1 and 6 on 2.
                Select Case dloIndex
                    Case 0, 5
                        SetLitesHW(0)
                    Case 2, 3, 4
                        SetLitesHW(1)
                    Case 1, 6
                        SetLitesHW(2)
                End Select

            Case 1408 'builtin G2 Pric
                ' Pairs 0 and 4, 1 and 5, and 2 and 6 go to 0, 1 and 2, while DLO 3 alone takes 3.
                Select Case dloIndex
                    Case 0, 4
                        SetLitesHW(0)
                    Case 1, 5
                        SetLitesHW(1)
                    Case 2, 6
                        SetLitesHW(2)
                    Case 3
                        SetLitesHW(3)
                End Select

            Case 1405 'builtin G2 Pric
                Select Case dloIndex
                    Case 0, 3
                        SetLitesHW(0)
                    Case 1, 4
                        SetLitesHW(1)
                    Case 2
                        SetLitesHW(2)
                End Select

            Case 1600, 1601 'Glider 2
                SetLitesHW(dloIndex)

            Case 1439, 1440, 1441 'builtin nailon
                SetLitesHW(dloIndex)

            Case 1511 ' Builtin Nailon Pic
                ' Only indexes 1 and 3 are ever passed here. DLOs 0 and 3 take 1, and DLOs 1 and 2
                ' take 3.
                Select Case dloIndex
                    Case 0, 3
                        SetLitesHW(1)
                    Case 1, 2
                        SetLitesHW(3)
                End Select

            Case 1510 'Builtin Nailon pic bay
                ' For three or fewer DLOs, the middle gets 2 and the ends get 0. For more DLOs,
                ' the ends get 2 and the inner DLOs get 1.
                If g_DLOCount <= 3 Then
                    Select Case dloIndex
                        Case 1
                            SetLitesHW(2)
                        ' Case 1 is tested first, so with two DLOs the last DLO (index 1) takes 2,
                        ' not 0. With three, DLOs 0 and 2 take 0 and DLO 1 takes 2.
                        Case 0, g_DLOCount - 1
                            SetLitesHW(0)
                    End Select
                Else
                    ' With five DLOs, indexes 0 and 4 go to 2, and DLOs 1 to 3 go to 1.
                    Select Case dloIndex
                        Case 0, g_DLOCount - 1
                            SetLitesHW(2)
                        Case Else
                            SetLitesHW(1)
                    End Select
                End If

            Case 1806 'Transom Nailons - Builtins - eventually
                SetLitesHW(dloIndex)

            Case Else
                '   .go it break all dlo's - screen Picks by default
                Select Case dloIndex
                    Case 0, 1, 2, 3, 4, 5, 6, 7
                        SetLitesHW(0)
                End Select

        End Select

        ' Leaves before the handler label so that a normal run never enters it.
        Exit Sub

err_handler:
        ' When ErrMustStop returns True, Resume re-runs the statement that raised the error.
        ' Otherwise ErrorIn receives this routine's name and dloIndex, and the sub then ends.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DoLiteBreaks(dloIndex)", dloIndex, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

End Class
