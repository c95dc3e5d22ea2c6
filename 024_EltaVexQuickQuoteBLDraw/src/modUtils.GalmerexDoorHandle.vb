' Places door handle markers on a drawing based on a line item's handing codes.
' Galmerex_DoorHandle reads four handing strings from the current line item in g_clsLineItems and
' counts the panels in g_DLOData. It then matches that combination against a fixed table of cases.
' Each match picks a panel by its 1-based index and one of that panel's edges, reads the edge's X
' coordinate with GetEntityInfoDouble, and passes it to g_cTGData.CreateHandle with a left/right
' flag. g_sKeyName, g_DLOData, g_WinType and g_cTGData must be filled before the call. Any
' combination not in the table adds nothing and raises no error.
Option Explicit On
Option Strict On

Imports System.Linq
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Interfaces.Data

Partial Module modUtils

    ''' <summary>
    ''' Makes zero, one or two CreateHandle calls per run. The flag passed is True whenever the edge
    ''' used is ptr_Left and False whenever it is ptr_Right, so the side and the coordinate always
    ''' agree. Handing4 and any panel past the third are never read.
    ''' </summary>
    Public Sub Galmerex_DoorHandle()
        ' Any runtime error, such as a failed lookup in g_clsLineItems or GetEntityInfoDouble,
        ' jumps to ERROR_HANDLER, which raises it again to the caller instead of swallowing it.
        On Error GoTo ERROR_HANDLER

        Dim lDLOCount As Integer
        Dim vDLOPtr As Integer
        Dim sHand6 As String
        Dim sHand1 As String
        Dim sHand2 As String
        Dim sHand3 As String
        Dim sCombined As String
        Dim clsLineItem As Interfaces.BLDraw.IBLLineItem
        ' dTGCoord, bLeftHand and vDLOPtr are reassigned before every CreateHandle call, so no
        ' value carries over from one handle to the next.
        Dim dTGCoord As Double
        Dim bLeftHand As Boolean

        ' Item(g_sKeyName) selects the line item being drawn; whatever that lookup raises goes
        ' straight to the error handler.
        clsLineItem = g_clsLineItems.Item(g_sKeyName)

        ' Handing6 picks the outer branch (I, O or G). Handing1 to Handing3 give one code per
        ' panel position 1 to 3, and the code below compares them with the letters R, L, S and I.
        sHand6 = clsLineItem.Handing6
        sHand1 = clsLineItem.Handing1
        sHand2 = clsLineItem.Handing2
        sHand3 = clsLineItem.Handing3

        ' Only the four copied strings are needed afterward, so the line item reference is dropped
        ' before any drawing work.
        clsLineItem = Nothing

        ' The panel count picks the table row. Every index used below lies between 1 and this
        ' count, so g_DLOData is read as 1-based and no case reaches past the last panel.
        lDLOCount = g_DLOData.Count

        ' Values of Handing6 other than I, O and G fall through this Select and draw no handle.
        Select Case sHand6
            Case "I"
                Select Case lDLOCount
                    ' With a single panel, R puts a left-hand handle on the panel's left edge and
                    ' L puts a right-hand handle on its right edge. This is the opposite edge from
                    ' the one the O branch uses for the same code.
                    Case 1
                        If sHand1 = "R" Then
                            ' Example: Handing6 I, one panel, Handing1 R gives the X of panel 1's
                            ' left edge with bLeftHand True. The third CreateHandle argument is
                            ' True in every call in this method.
                            vDLOPtr = g_DLOData(1).ptr_Left
                            ' GetEntityInfoDouble with XValue turns the stored edge pointer into
                            ' the X coordinate at which the handle is placed.
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "L" Then
                            vDLOPtr = g_DLOData(1).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        End If
                    Case 2
                        ' R/I and I/R share a branch, and so do I/L and L/I. Both branches make
                        ' the same two calls: a left-hand handle on panel 2's left edge and a
                        ' right-hand handle on panel 1's right edge.
                        If (sHand1 = "R" And sHand2 = "I") Or (sHand1 = "I" And sHand2 = "R") Then
                            vDLOPtr = g_DLOData(2).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                            vDLOPtr = g_DLOData(1).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf (sHand1 = "I" And sHand2 = "L") Or (sHand1 = "L" And sHand2 = "I") Then
                            vDLOPtr = g_DLOData(2).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                            vDLOPtr = g_DLOData(1).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        Else
                            ' Any other pair is joined into a two-letter string such as SR.
                            ' Strings other than SR, RS, LS and SL draw nothing.
                            sCombined = sHand1 & sHand2
                            ' CInt(g_WinType) chooses between two tables. Window types outside 330
                            ' to 373, 59 and 50 to 55 draw nothing for these pairs.
                            Select Case CInt(g_WinType)
                                ' In this group SR and RS both use a left edge, on panel 1 and
                                ' panel 2 respectively, and LS and SL use a right edge, on panel 2
                                ' and panel 1.
                                Case 330 To 373, 59
                                    If sCombined = "SR" Then
                                        vDLOPtr = g_DLOData(1).ptr_Left
                                        dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                                        bLeftHand = True
                                        g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                                    ElseIf sCombined = "RS" Then
                                        vDLOPtr = g_DLOData(2).ptr_Left
                                        dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                                        bLeftHand = True
                                        g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                                    ElseIf sCombined = "LS" Then
                                        vDLOPtr = g_DLOData(2).ptr_Right
                                        dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                                        bLeftHand = False
                                        g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                                    ElseIf sCombined = "SL" Then
                                        vDLOPtr = g_DLOData(1).ptr_Right
                                        dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                                        bLeftHand = False
                                        g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                                    End If
                                ' This group swaps the panel index for each pair compared with the
                                ' group above, while the side flag stays the same. Example: SR
                                ' gives panel 2's left edge when g_WinType is 52, but panel 1's
                                ' left edge when it is 340.
                                Case 50 To 55
                                    If sCombined = "SR" Then
                                        vDLOPtr = g_DLOData(2).ptr_Left
                                        dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                                        bLeftHand = True
                                        g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                                    ElseIf sCombined = "RS" Then
                                        vDLOPtr = g_DLOData(1).ptr_Left
                                        dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                                        bLeftHand = True
                                        g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                                    ElseIf sCombined = "LS" Then
                                        vDLOPtr = g_DLOData(1).ptr_Right
                                        dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                                        bLeftHand = False
                                        g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                                    ElseIf sCombined = "SL" Then
                                        vDLOPtr = g_DLOData(2).ptr_Right
                                        dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                                        bLeftHand = False
                                        g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                                    End If
                            End Select
                        End If
                    ' With three panels, one code is R or L and the others are S. An R or L in
                    ' position 1 maps to panel 3, in position 3 to panel 1, and in position 2 to
                    ' panel 2. R always takes a left edge with True, and L a right edge with
                    ' False. Other patterns draw nothing.
                    Case 3
                        If sHand1 = "S" And sHand2 = "S" And sHand3 = "R" Then
                            vDLOPtr = g_DLOData(1).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "R" And sHand2 = "S" And sHand3 = "S" Then
                            vDLOPtr = g_DLOData(3).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "L" And sHand2 = "S" And sHand3 = "S" Then
                            vDLOPtr = g_DLOData(3).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "S" And sHand3 = "L" Then
                            vDLOPtr = g_DLOData(1).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "R" And sHand3 = "S" Then
                            vDLOPtr = g_DLOData(2).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "L" And sHand3 = "S" Then
                            vDLOPtr = g_DLOData(2).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        End If
                    Case 4
                        If sHand1 = "S" And sHand2 = "R" And sHand3 = "I" Then
                            vDLOPtr = g_DLOData(3).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                            vDLOPtr = g_DLOData(2).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "I" And sHand3 = "R" Then
                            ' S I R places a single left-hand handle on panel 2's left edge.
                            vDLOPtr = g_DLOData(2).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "I" And sHand3 = "L" Then
                            vDLOPtr = g_DLOData(3).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                            vDLOPtr = g_DLOData(2).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "L" And sHand3 = "I" Then
                            vDLOPtr = g_DLOData(3).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        End If
                    ' Panel counts other than 1 to 4, including 0, leave the drawing unchanged.
                    Case Else
                        'Do Nothing
                End Select
            ' For the outward case, single-letter codes take the same-named edge: R takes the
            ' right edge with a right-hand handle, and L takes the left edge with a left-hand
            ' handle.
            Case "O"
                Select Case lDLOCount
                    ' Example: Handing6 O, one panel, Handing1 L gives the X of panel 1's left
                    ' edge with bLeftHand True, so one left-hand handle.
                    Case 1
                        If sHand1 = "R" Then
                            vDLOPtr = g_DLOData(1).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "L" Then
                            vDLOPtr = g_DLOData(1).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        End If
                    Case 2
                        If sHand1 = "R" And sHand2 = "I" Then
                            vDLOPtr = g_DLOData(2).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                            vDLOPtr = g_DLOData(1).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "I" And sHand2 = "R" Then
                            ' I R gives a right-hand handle on panel 2's right edge only.
                            vDLOPtr = g_DLOData(2).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "I" And sHand2 = "L" Then
                            vDLOPtr = g_DLOData(2).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                            vDLOPtr = g_DLOData(1).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "L" And sHand2 = "I" Then
                            vDLOPtr = g_DLOData(1).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "R" And sHand2 = "S" Then
                            vDLOPtr = g_DLOData(1).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "R" Then
                            vDLOPtr = g_DLOData(2).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "L" Then
                            'Left Hand
                            vDLOPtr = g_DLOData(2).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "L" And sHand2 = "S" Then
                            vDLOPtr = g_DLOData(1).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        End If
                    Case 3
                        If sHand1 = "S" And sHand2 = "S" And sHand3 = "R" Then
                            vDLOPtr = g_DLOData(3).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "R" And sHand2 = "S" And sHand3 = "S" Then
                            vDLOPtr = g_DLOData(1).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "L" And sHand2 = "S" And sHand3 = "S" Then
                            vDLOPtr = g_DLOData(1).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "S" And sHand3 = "L" Then
                            vDLOPtr = g_DLOData(3).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "R" And sHand3 = "S" Then
                            vDLOPtr = g_DLOData(2).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "L" And sHand3 = "S" Then
                            vDLOPtr = g_DLOData(2).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        End If
                    Case 4
                        If sHand1 = "S" And sHand2 = "R" And sHand3 = "I" Then
                            vDLOPtr = g_DLOData(3).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                            vDLOPtr = g_DLOData(2).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "I" And sHand3 = "R" Then
                            vDLOPtr = g_DLOData(3).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "I" And sHand3 = "L" Then
                            vDLOPtr = g_DLOData(3).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                            vDLOPtr = g_DLOData(2).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "L" And sHand3 = "I" Then
                            vDLOPtr = g_DLOData(2).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        End If
                    ' Panel counts other than 1 to 4, including 0, draw nothing.
                    Case Else
                        'Do Nothing
                End Select
            ' G has no one-panel case and no Case Else, so counts other than 2, 3 and 4 match
            ' nothing and draw nothing.
            Case "G"
                Select Case lDLOCount
                    Case 2
                        If sHand1 = "R" And sHand2 = "S" Then
                            vDLOPtr = g_DLOData(1).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "L" Then
                            vDLOPtr = g_DLOData(2).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        End If
                    Case 3
                        If sHand1 = "S" And sHand2 = "R" And sHand3 = "S" Then
                            vDLOPtr = g_DLOData(2).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "L" And sHand3 = "S" Then
                            vDLOPtr = g_DLOData(2).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "S" And sHand3 = "L" Then
                            vDLOPtr = g_DLOData(3).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "R" And sHand2 = "S" And sHand3 = "S" Then
                            vDLOPtr = g_DLOData(1).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        End If
                    Case 4
                        If sHand1 = "S" And sHand2 = "L" And sHand3 = "I" Then
                            vDLOPtr = g_DLOData(3).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                            vDLOPtr = g_DLOData(2).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        ElseIf sHand1 = "S" And sHand2 = "I" And sHand3 = "R" Then
                            vDLOPtr = g_DLOData(3).ptr_Left
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = True
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                            vDLOPtr = g_DLOData(2).ptr_Right
                            dTGCoord = GetEntityInfoDouble(vDLOPtr, EntityInfoTypes.XValue)
                            bLeftHand = False
                            g_cTGData.CreateHandle(dTGCoord, bLeftHand, True)
                        End If
                End Select
        End Select

        ' Exit Sub keeps the normal path from running on into the error handler.
        Exit Sub
' Handles created before the failing step are not removed here. The handler only reshapes the
' error and passes it on.
ERROR_HANDLER:
        Dim sSource As String
        ' Errors whose Source is BLDraw are given this procedure's name as their source, so the
        ' caller can see where they arose. Errors from other sources keep their own source.
        If Err.Source = "BLDraw" Then
            sSource = "modUtils.Galmerex_DoorHandle]"
        Else
            sSource = Err.Source
        End If
        ' Err.Raise inside the handler sends the error on to the caller with its number and
        ' description unchanged, so this Sub never returns normally after a failure.
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

End Module
