' Picks, for the current window type, which border bars of the frame are drawn for one frame piece
' index, in two passes: one for top-frame pieces and one for bottom-frame pieces. Both routines
' read the shared g_WinType and g_DLOCount and set g_BarWork to the pass being run. They then call
' BF_TopBar, BF_BottomBar, BF_LeftBar and BF_RightBar with the same index for the sides that piece
' should carry. The BFixedStack types in the top pass instead build two arcs directly through
' g_cTGData. Option Compare Text makes the InStr and StrComp tests on the lite type
' case-insensitive.
Option Compare Text

Imports WW.Cad.Model
Imports WW.Cad.Base
Imports WW.Cad.Model.Tables
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports WW.Math.Geometry
Imports EltaVex.CAD.XData
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31

Partial Class clsBus_BarRules

#Region "Draw Bars"

#Region "Draw Bars For FRAME"
    ''' <summary>
    ''' Draws nothing for an index that the matching branch does not name, and nothing at all for a
    ''' window type not listed. Most layouts act on index 0 and on even indices after it, while
    ''' FSRRight uses index 1 for its last panel. Any runtime error jumps to ErrHandler.
    ''' </summary>
    Private Sub Border_Frame_Top(index As Integer, Optional liteType As String = Nothing)
        '-------------------------------------------------------------------------
        ' This is the top frame bar on the frame pieces of a sash
        ' and a one piece frame
        ' this will also draw the top bar for the "FL-Head" liteType
        '-------------------------------------------------------------------------
        On Error GoTo ErrHandler
        ' The four side flags are set True below and are narrowed only by a BFT lite type. They
        ' are read only in the CSMT/fin branch and the GlideSlidePass branch, and every other
        ' branch draws its sides without testing them.
        Dim drawTop As Boolean = False
        Dim drawBottom As Boolean = False
        Dim drawRight As Boolean = False
        Dim drawLeft As Boolean = False

        ' FRAME BASIC ============================================================
        drawTop = True
        drawBottom = True
        drawRight = True
        drawLeft = True

        ' A lite type that contains BFT plus extra text keeps only the sides whose words it
        ' contains. For example, "BFT-TopRight" leaves drawTop and drawRight True and drawLeft
        ' False, so with four DLOs index 0 draws only its top bar. Exactly "BFT" (in any case),
        ' Nothing, or a string without BFT leaves every flag True.
        If InStr(1, liteType, "BFT") > 0 Then
            If StrComp(liteType, "BFT") <> 0 Then
                drawTop = InStr(1, liteType, "Top") > 0
                drawBottom = InStr(1, liteType, "Bottom") > 0
                drawRight = InStr(1, liteType, "Right") > 0
                drawLeft = InStr(1, liteType, "Left") > 0
            End If
        End If

        ' Set before any bar call, so that the shared work mode shows the top-frame pass while the
        ' BF_ calls below run.
        g_BarWork = BarWorkTypes.BarFrame_Top

        ' Each branch maps a frame piece index to the sides it receives, and the order of the BF_
        ' calls varies from branch to branch.
        Select Case g_WinType
            Case WindowTypes.SWGL, WindowTypes.SWGR, WindowTypes.Clad3Bow
                ' Single-frame sash types draw top, left and right for index 0 only, leaving the
                ' bottom to Border_Frame_Bottom.
                If index = 0 Then
                    BF_TopBar(index)
                    BF_LeftBar(index)
                    BF_RightBar(index)
                End If

            Case WindowTypes.SWSL, WindowTypes.SWSR, WindowTypes.SWDSL, WindowTypes.SWDSR
                If index = 0 Then
                    BF_TopBar(index)
                    BF_LeftBar(index)
                    BF_RightBar(index)
                End If

            Case WindowTypes.FrenchDoorThree_left, WindowTypes.FrenchDoorThree_right
                If index = 0 Then
                    BF_TopBar(index)
                    BF_LeftBar(index)
                    BF_RightBar(index)
                End If

            Case WindowTypes.FrenchDoorFour_left, WindowTypes.FrenchDoorFour_right
                If index = 0 Then
                    BF_TopBar(index)
                    BF_LeftBar(index)
                    BF_RightBar(index)
                End If

            Case WindowTypes.SlimlineSWSL, WindowTypes.SlimlineSWSR
                If index = 0 Then
                    BF_TopBar(index)
                    BF_LeftBar(index)
                    BF_RightBar(index)
                End If

            ' Two-piece top: index 0 takes the left end and index 2 the right end, each with its
            ' top bar.
            Case WindowTypes.DLMLeft, WindowTypes.DLMRight
                Select Case index
                    Case 0
                        BF_TopBar(index)
                        BF_LeftBar(index)
                    Case 2
                        BF_TopBar(index)
                        BF_RightBar(index)
                End Select

            Case WindowTypes.DLMSSL
                Select Case index
                    Case 0
                        BF_TopBar(index)
                        BF_LeftBar(index)
                    Case 2
                        BF_TopBar(index)
                        BF_RightBar(index)
                End Select

            Case WindowTypes.CSMTL, WindowTypes.CSMTR, WindowTypes.CSMTD, WindowTypes.SWSLFIN_TOP, WindowTypes.SWSRFIN_TOP,
                 WindowTypes.SWGLFIN_TOP, WindowTypes.SWGRFIN_TOP, WindowTypes.FrenchDoorFin_topBottom, WindowTypes.SWGDLTM, WindowTypes.SLIDigital
                ' With this group, g_DLOCount chooses the layout, and each side is drawn only if
                ' its flag allows it.
                Select Case g_DLOCount
                    ' Two openings: only index 0 draws, and it takes the top and both sides.
                    Case 2
                        Select Case index
                            Case 0
                                If drawTop Then BF_TopBar(index)
                                If drawLeft Then BF_LeftBar(index)
                                If drawRight Then BF_RightBar(index)
                        End Select

                    ' Four openings: index 0 is the left end and index 2 the right end, while
                    ' index 1 matches but draws nothing.
                    Case 4
                        Select Case index
                            Case 0
                                If drawTop Then BF_TopBar(index)
                                If drawLeft Then BF_LeftBar(index)
                            Case 1
                            Case 2
                                If drawTop Then BF_TopBar(index)
                                If drawRight Then BF_RightBar(index)
                        End Select

                    ' Six openings: index 2 is an interior piece with only a top bar, index 4 is
                    ' the right end, and indices 1 and 3 draw nothing.
                    Case 6
                        Select Case index
                            Case 0
                                If drawTop Then BF_TopBar(index)
                                If drawLeft Then BF_LeftBar(index)
                            Case 1, 3
                            Case 2
                                If drawTop Then BF_TopBar(index)
                            Case 4
                                If drawTop Then BF_TopBar(index)
                                If drawRight Then BF_RightBar(index)
                        End Select

                    ' Any other count uses fixed ends at 0 and 2 plus top-only interiors at 4
                    ' through 14. For example, with a count of 8, index 2 still takes the right
                    ' bar, and indices 4 and 6 take only top bars.
                    Case Else
                        Select Case index
                            Case 0 ' First Panel
                                If drawTop Then BF_TopBar(index)
                                If drawLeft Then BF_LeftBar(index)
                            Case 2 ' Last Panel
                                If drawTop Then BF_TopBar(index)
                                If drawRight Then BF_RightBar(index)
                            Case 4, 6, 8, 10, 12, 14 ' Interior Panels
                                If drawTop Then BF_TopBar(index)
                        End Select

                End Select


            ' Index 0 gets all three upper sides, with the side bars drawn before the top.
            Case WindowTypes.SGD_Wings
                If index = 0 Then
                    BF_LeftBar(index)
                    BF_RightBar(index)
                    BF_TopBar(index)
                End If


            Case WindowTypes.FrenchDoor
                    If index = 0 Then
                        BF_LeftBar(index)
                        BF_RightBar(index)
                        BF_TopBar(index)
                    End If


            Case WindowTypes.OX,
                 WindowTypes.XO,
                 WindowTypes.OXO,
                 WindowTypes.XOX,
                 WindowTypes.XXO,
                 WindowTypes.OXX
                Select Case index
                    Case 0 ' first frame
                        BF_TopBar(index)
                        BF_LeftBar(index)
                    Case 2     ' Second Frame
                        BF_TopBar(index)
                        BF_RightBar(index)
                End Select

            ' Hung types take only the top and right bars at index 0.
            Case WindowTypes.SingleHung, WindowTypes.DoubleHung
                If index = 0 Then
                    BF_TopBar(index)
                    BF_RightBar(index)
                End If

            Case WindowTypes.Assure
                If index = 0 Then
                    BF_TopBar(index)
                    BF_LeftBar(index)
                    BF_RightBar(index)
                End If

            Case WindowTypes.GlideSlidePass, WindowTypes.SwingDoor, WindowTypes.SPdH, WindowTypes.SDH, WindowTypes.SDXH, WindowTypes.SDXHA, WindowTypes.SDXHB, WindowTypes.SLI

                ' Same flag-filtered scheme keyed on g_DLOCount. A count not listed, such as 1,
                ' draws nothing for these types.
                Select Case g_DLOCount

                    Case 2
                        Select Case index
                            ' Two openings: index 0 carries the top and both sides.
                            Case 0 ' this is the top sash of the DLO
                                If drawTop Then BF_TopBar(index)
                                If drawLeft Then BF_LeftBar(index)
                                If drawRight Then BF_RightBar(index)
                        End Select

                    Case 4
                        Select Case index
                            Case 0
                                If drawTop Then BF_TopBar(index)
                                If drawLeft Then BF_LeftBar(index)
                            Case 2
                                If drawTop Then BF_TopBar(index)
                                If drawRight Then BF_RightBar(index)
                        End Select

                    Case 6
                        Select Case index
                            Case 0
                                If drawTop Then BF_TopBar(index)
                                If drawLeft Then BF_LeftBar(index)
                            Case 2
                                If drawTop Then BF_TopBar(index)
                            Case 4
                                If drawTop Then BF_TopBar(index)
                                If drawRight Then BF_RightBar(index)
                        End Select
                    ' Counts 3, 5, 7 and 8 share one map: 0 is the left end, 2 and 4 are top-only
                    ' interiors, and 6 is the right end.
                    Case 8, 3, 5, 7
                        Select Case index
                            Case 0
                                If drawTop Then BF_TopBar(index)
                                If drawLeft Then BF_LeftBar(index)
                            Case 2, 4
                                If drawTop Then BF_TopBar(index)
                            Case 6
                                If drawTop Then BF_TopBar(index)
                                If drawRight Then BF_RightBar(index)
                        End Select

                End Select

            ' Unlike the other two-piece layouts, the second frame here takes both side bars as
            ' well as its top.
            Case WindowTypes.TwoLiteTransomBottom, WindowTypes.TwoLiteTransomTop, WindowTypes.TwoLiteTransomBottom_DLO
                Select Case index
                    Case 0 ' First Frame
                        BF_TopBar(index)
                        BF_LeftBar(index)
                    Case 2 ' Second Frame
                        BF_TopBar(index)
                        BF_RightBar(index)
                        BF_LeftBar(index)
                End Select

            Case WindowTypes.JWIN, WindowTypes.GL, WindowTypes.GR, WindowTypes.DW
                Select Case index
                    Case 0 ' First Panel
                        BF_TopBar(index)
                        BF_LeftBar(index)
                    Case 2 ' Last Panel
                        BF_TopBar(index)
                        BF_RightBar(index)
                End Select

            Case WindowTypes.FSRLeft
                Select Case index
                    Case 0 'top left DLO
                        BF_TopBar(index)
                        BF_LeftBar(index)
                End Select

            Case WindowTypes.DIG
                Select Case index
                    Case 0
                        BF_TopBar(index)
                        BF_LeftBar(index)
                End Select

            ' Instead of BF_ calls, builds two arcs from the top arc of g_DLOData(0), keeping its
            ' center X, angles and radius. The first arc is lowered by 3 and the second by 3 plus
            ' g_dCurrentBarSize; for example, a center Y of 50 and a bar size of 1.5 give arcs at
            ' 47 and 45.5. An error here, such as a missing arc entity, goes to ErrHandler.
            Case WindowTypes.BFixedStackTop, WindowTypes.BFixedStackBottom
                If index = 0 Then
                    Dim tmpArc As WW.Cad.Model.Entities.DxfArc = GetArcEntity(g_DLOData(0).ptr_Top)
                    Dim newArc As Integer = 0
                    Dim newArcBottom As Integer = 0
                    ' CSng narrows the shifted center Y to Single for CreateArc, and both calls
                    ' pass the same final True.
                    newArc = g_cTGData.CreateArc(tmpArc.Center.X, CSng(tmpArc.Center.Y - 3), tmpArc.StartAngle, tmpArc.EndAngle, tmpArc.Radius, True)
                    newArcBottom = g_cTGData.CreateArc(tmpArc.Center.X, CSng(tmpArc.Center.Y - 3 - g_dCurrentBarSize), tmpArc.StartAngle, tmpArc.EndAngle, tmpArc.Radius, True)
                    ' The two returned handles are recorded as a pair, linking the outer arc with
                    ' the inner one a bar width below it.
                    g_cTGData.SaveBarPartnership(newArc, newArcBottom)
                    tmpArc = Nothing
                End If

            ' Three-vertical layouts draw a complete rectangle for index 0 in this pass, bottom
            ' bar included.
            Case WindowTypes.SWGL_ThreeVert, WindowTypes.SWSL_ThreeVert, WindowTypes.SWSL_DIG_ThreeVert, WindowTypes.SWGL_DIG_ThreeVert
                Select Case index
                    Case 0 ' First Panel
                        BF_TopBar(index)
                        BF_BottomBar(index)
                        BF_LeftBar(index)
                        BF_RightBar(index)
                End Select

            ' Index 1 is the last panel here, not 2 as in most two-piece layouts.
            Case WindowTypes.FSRRight
                Select Case index
                    Case 0 ' First Panel
                        BF_TopBar(index)
                        BF_LeftBar(index)
                    Case 1 ' Last Panel
                        BF_TopBar(index)
                        BF_RightBar(index)
                End Select
        End Select

        ' Exit Sub keeps the success path from running into the handler.
        Exit Sub
ErrHandler:
        ' When ErrMustStop returns True, Resume re-runs the statement that failed. Otherwise the
        ' failure is passed to ErrorIn with this routine's name.
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.Border_Frame_Top")
    End Sub

    ''' <summary>
    ''' Bottom-frame counterpart of Border_Frame_Top, using the same flags but filtered by a BFB
    ''' lite type. Index 1 is usually the first bottom piece, and the last piece is index 2 or 3
    ''' depending on the layout.
    ''' </summary>
    Private Sub Border_Frame_Bottom(index As Integer, Optional liteType As String = Nothing)
        ' THIS IS THE BOTTOM FRAME BAR FOR THE FRAME PIECES OF A SASH
        ' AND A ONE PIECE FRAME
        ' this will also draw the BOTTOM bar for the "FL-SILL" liteType
        On Error GoTo ErrHandler
        Dim drawTop As Boolean = False
        Dim drawBottom As Boolean = False
        Dim drawRight As Boolean = False
        Dim drawLeft As Boolean = False

        ' FRAME BASIC ============================================================
        drawTop = True
        drawBottom = True
        drawRight = True
        drawLeft = True

        ' Same narrowing rule as the top pass. For example, "BFB-Bottom" leaves only drawBottom
        ' True, so the fin branch below draws bottom bars and no sides.
        If InStr(1, liteType, "BFB") > 0 Then
            If StrComp(liteType, "BFB") <> 0 Then
                drawTop = InStr(1, liteType, "Top") > 0
                drawBottom = InStr(1, liteType, "Bottom") > 0
                drawRight = InStr(1, liteType, "Right") > 0
                drawLeft = InStr(1, liteType, "Left") > 0
            End If
        End If

        ' Set before any bar call, so that the shared work mode shows the bottom-frame pass during
        ' the BF_ calls.
        g_BarWork = BarWorkTypes.BarFrame_Bottom

        Select Case g_WinType
            Case WindowTypes.FSRLeft
                If index = 1 Then
                    BF_BottomBar(index)
                    BF_LeftBar(index)
                    BF_RightBar(index)
                End If

            ' Index 1 takes only a bottom bar, and index 2 adds the right side.
            Case WindowTypes.SWSL, WindowTypes.SWGR, WindowTypes.SlimlineSWSL
                If index = 1 Then
                    BF_BottomBar(index)
                ElseIf index = 2 Then
                    BF_BottomBar(index)
                    BF_RightBar(index)
                End If

            Case WindowTypes.FrenchDoorThree_left, WindowTypes.FrenchDoorThree_right
                If index = 1 Then
                    BF_BottomBar(index)
                    BF_LeftBar(index)
                ElseIf index = 2 Then
                    BF_BottomBar(index)
                    BF_RightBar(index)
                End If

            Case WindowTypes.FrenchDoorFour_left, WindowTypes.FrenchDoorFour_right
                If index = 1 Then
                    BF_BottomBar(index)
                    BF_LeftBar(index)
                ElseIf index = 3 Then
                    BF_BottomBar(index)
                    BF_RightBar(index)
                End If

            ' Index 1 takes bottom and both sides, and index 3 takes bottom and right.
            Case WindowTypes.DLMLeft, WindowTypes.DLMRight
                Select Case index
                    Case 1
                        BF_BottomBar(index)
                        BF_LeftBar(index)
                        BF_RightBar(index)
                    Case 3
                        BF_BottomBar(index)
                        BF_RightBar(index)
                End Select

            Case WindowTypes.DLMSSL
                Select Case index
                    Case 1
                        BF_BottomBar(index)
                        BF_LeftBar(index)
                        BF_RightBar(index)
                    Case 3
                        BF_BottomBar(index)
                        BF_RightBar(index)
                End Select

            ' These door types also draw a top bar on index 2, while g_BarWork is still in bottom
            ' mode.
            Case WindowTypes.SDH, WindowTypes.SDXH, WindowTypes.SDXHA, WindowTypes.SDXHB
                Select Case index
                    Case 1
                        BF_BottomBar(index)
                        BF_LeftBar(index)
                        BF_RightBar(index)
                    Case 2
                        BF_TopBar(index)
                        BF_BottomBar(index)
                        BF_RightBar(index)
                End Select

            Case WindowTypes.CSMTL, WindowTypes.CSMTR, WindowTypes.CSMTD, WindowTypes.SWSLFIN_BOTTOM, WindowTypes.SWSLFIN_TOP,
                 WindowTypes.SWSRFIN_TOP, WindowTypes.SWGLFIN_TOP, WindowTypes.SWGRFIN_TOP,
                 WindowTypes.SWGLFIN_BOTTOM, WindowTypes.SWGRFIN_BOTTOM, WindowTypes.SWGDLTM, WindowTypes.SLIDigital, WindowTypes.FrenchDoorFin_topBottom
                ' Filtered by the flags, like the matching group in the top pass.
                Select Case g_DLOCount
                    ' Two openings: only index 1 draws, with the bottom and both sides.
                    Case 2
                        Select Case index
                            Case 1
                                If drawBottom Then BF_BottomBar(index)
                                If drawRight Then BF_RightBar(index)
                                If drawLeft Then BF_LeftBar(index)
                        End Select

                    ' Every index passed in, including 0, gets a bottom bar when drawBottom is
                    ' set. Index 1 adds the left side and g_DLOCount - 1 adds the right; for
                    ' example, with a count of 5, index 1 takes left, index 4 takes right, and 2
                    ' and 3 take only bottoms. Count 2 is handled above, so here the first-panel
                    ' and last-panel cases never fall on the same index.
                    Case Else
                        If drawBottom Then BF_BottomBar(index)
                        Select Case index
                            Case 1 ' First Panel
                                If drawLeft Then BF_LeftBar(index)
                            Case g_DLOCount - 1 ' Last Panel
                                If drawRight Then BF_RightBar(index)
                        End Select

                End Select


            ' Both left and right fin door types take the bottom and the left side at index 1.
            Case WindowTypes.FrenchDoorFin_left, WindowTypes.FrenchDoorFin_right
                If index = 1 Then
                    BF_BottomBar(index)
                    BF_LeftBar(index)
                End If

            Case WindowTypes.OX,
                 WindowTypes.XO,
                 WindowTypes.OXO,
                 WindowTypes.XOX,
                 WindowTypes.XXO,
                 WindowTypes.OXX
                ' Bottom pieces sit at odd indices 1 and 3, pairing with the top pieces at 0 and 2
                ' in Border_Frame_Top.
                Select Case index
                    Case 1
                        BF_BottomBar(index)
                        BF_LeftBar(index)
                    Case 3
                        BF_BottomBar(index)
                        BF_RightBar(index)
                End Select

            Case WindowTypes.GlideSlidePass, WindowTypes.SwingDoor, WindowTypes.SPdH, WindowTypes.SDH
                Select Case index
                    Case 1
                        BF_BottomBar(index)
                        BF_LeftBar(index)
                    Case 3
                        BF_BottomBar(index)
                        BF_RightBar(index)
                End Select

            ' The first frame takes bottom and both sides, and the second frame only a bottom bar,
            ' which complements the top pass, where the second frame drew both sides.
            Case WindowTypes.TwoLiteTransomBottom, WindowTypes.TwoLiteTransomTop, WindowTypes.TwoLiteTransomBottom_DLO
                Select Case index
                    Case 1 ' First Frame
                        BF_BottomBar(index)
                        BF_LeftBar(index)
                        BF_RightBar(index)
                    Case 2 ' Second Frame
                        BF_BottomBar(index)
                End Select

            Case WindowTypes.GL, WindowTypes.GR, WindowTypes.DW
                Select Case index
                    Case 1 ' First Panel
                        BF_BottomBar(index)
                        BF_LeftBar(index)
                    Case 2 ' Last Panel
                        BF_BottomBar(index)
                        BF_RightBar(index)
                End Select

            Case WindowTypes.Assure
                If index = 1 Then
                    BF_BottomBar(index)
                    BF_LeftBar(index)
                    BF_RightBar(index)
                End If

            Case WindowTypes.FSRRight
                Select Case index
                    Case 2
                        BF_BottomBar(index)
                        BF_LeftBar(index)
                End Select

            ' Two pieces each take a top and bottom bar plus their outer side. The curved top arcs
            ' themselves are created in Border_Frame_Top at index 0.
            Case WindowTypes.BFixedStackTop, WindowTypes.BFixedStackBottom
                Select Case index
                    Case 1
                        BF_LeftBar(index)
                        BF_TopBar(index)
                        BF_BottomBar(index)
                    Case 2
                        BF_TopBar(index)
                        BF_RightBar(index)
                        BF_BottomBar(index)
                End Select

            ' The center panel, index 2, takes bottom and both sides. The full rectangle for index
            ' 0 comes from the top pass.
            Case WindowTypes.SWGL_ThreeVert, WindowTypes.SWSL_ThreeVert, WindowTypes.SWSL_DIG_ThreeVert, WindowTypes.SWGL_DIG_ThreeVert
                Select Case index
                    Case 2         ' CENTER PANEL
                        BF_LeftBar(index)
                        BF_RightBar(index)
                        BF_BottomBar(index)
                End Select
        End Select

        ' Exit Sub keeps the success path from running into the handler.
        Exit Sub
ErrHandler:
        ' Same retry-or-report handling as Border_Frame_Top, reported under this routine's name.
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.Border_Frame_Bottom")
    End Sub
#End Region

#End Region

End Class
