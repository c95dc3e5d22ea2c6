' Decides where door handles go on the current line item's drawing and which DLO to mark as
' active, using the handing codes stored on that line item. Tormevel_DoorHandle reads Handing1
' through Handing6. It hands off to WinHanding when any of them is a UA/LA/RA/DA code, and to
' Comm_Door_Handing when Handing1 carries the NoHandle flag. Otherwise it branches on the band
' letter in Handing5 (I, O or G), on how many entries g_JW_DLOS holds, and on the handing letters.
' Each branch takes an x position from a DLO edge and passes it to g_cTGData.CreateHandle. When an
' active DLO index was picked, it is finally passed to DrawActiveHanding, so g_clsLineItems,
' g_sKeyName, g_JW_DLOS and g_DLOData must be filled before the call.
Imports WW.Cad.Model
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Interfaces

Partial Module modUtils

#Region "New Code"

#Region "Handing"

    ''' <summary>
    ''' Takes no arguments and returns nothing. All input comes from the line item under g_sKeyName
    ''' and the shared DLO collections, and all output goes through CreateHandle and
    ''' DrawActiveHanding. One rule holds in every branch: an x taken from a left edge (LeftMostLine
    ''' or ptr_Left) is passed with bSameHanding True, and an x taken from a right edge
    ''' (RightMostLine or ptr_Right) is passed with False.
    ''' </summary>
    Public Sub Tormevel_DoorHandle()
        Dim lProcHit As String
        ' Used as the error Source when the raised error came from BLDraw itself; the text is
        ' passed through unchanged.
        Const csFUNCTION_NAME As String = "modUtils.Tormevel_DoorHandle]"
        ' Any runtime error jumps to ProcError, which re-raises it to the caller. This includes a
        ' missing line item key and a DLO index beyond the collection.
        On Error GoTo ProcError
        Dim iDloIndex0 As Integer
        Dim iDloIndex1 As Integer
        Dim iDloIndex2 As Integer
        Dim iDloIndex3 As Integer
        Dim ivDlo1 As Integer
        Dim ivDlo2 As Integer
        Dim ivDlo3 As Integer
        Dim ihDlo1 As Integer
        Dim iHandASign As Integer
        ' Nullable so the end of the method can tell "no active DLO chosen" (Nothing) apart from
        ' index 0; only the branches that assign it lead to DrawActiveHanding.
        Dim iActiveDlo As Integer?
        Dim iDloTypeUsed As Integer
        Dim bHandASignAvail As Boolean
        Dim bSameHanding As Boolean
        Dim vData() As String = {}
        Dim strHA1 As String = vbNullString              'upper/designed
        Dim strHA2 As String = vbNullString
        Dim strHA3 As String = vbNullString
        ' Set only in the two two-DLO branches that join strHA1 and strHA2 (for example "S" and
        ' "R" give "SR"). Elsewhere it stays empty, which still passes the <> "SS" test at the
        ' end.
        Dim strHandASign As String = vbNullString
        Dim strDloType As String = vbNullString
        Dim sTGLeft1 As String = vbNullString
        ' The x coordinate passed to CreateHandle. It comes either from X1 of a JWDlo edge line or
        ' from GetEntityInfoDouble on a g_DLOData entity pointer.
        Dim dDLO As Double
        Dim oDLO As JWDlo
        ' Cleared only by the NoHandle flag on Handing1; when False, the band layout below is
        ' skipped and Comm_Door_Handing runs instead.
        Dim booCheckBlade As Boolean
        ' Fails if g_sKeyName has no entry in g_clsLineItems; because this runs after On Error,
        ' the handler re-raises that failure.
        Dim oLineItem As IBLLineItem = g_clsLineItems.Item(g_sKeyName)

        ' Set before any branch, so it holds on every path, including the early WinHanding exits.
        IsSpecificCatalogCheckRequired = True

        With oLineItem

            ' Handing6 holds a DLO type code; only "CF" is tested, in the branches where both
            ' sides are operable.
            strDloType = .Handing6
            ' Handing5 holds the band letter that selects the I, O or G layout below.
            sTGLeft1 = .Handing5
            booCheckBlade = True

            ' Handing1 may carry a flag after a caret. For example, "R^NoHandle" gives strHA1 =
            ' "R" and turns off the blade check. With no caret, vData has one element and strHA1
            ' is the whole value. The NoHandle match ignores case.
            If Not String.IsNullOrEmpty(.Handing1) Then
                vData = .Handing1.Split("^") : strHA1 = vData(0)
                If vData.Length > 1 AndAlso 0 = StrComp(vData(1), "NoHandle", CompareMethod.Text) Then
                    booCheckBlade = False
                End If
            End If

            strHA2 = .Handing2
            strHA3 = .Handing3

            ' Each of the six fields is tested as a whole value. Handing1 is therefore matched
            ' with its caret suffix still attached, so "UA" sets the flag but "UA^NoHandle" does
            ' not. Any single match sends the item to WinHanding.
            Select Case .Handing1
                Case "UA", "LA", "RA", "DA" : bHandASignAvail = True
            End Select
            Select Case .Handing2
                Case "UA", "LA", "RA", "DA" : bHandASignAvail = True
            End Select
            Select Case .Handing3
                Case "UA", "LA", "RA", "DA" : bHandASignAvail = True
            End Select
            Select Case .Handing4
                Case "UA", "LA", "RA", "DA" : bHandASignAvail = True
            End Select
            Select Case .Handing5
                Case "UA", "LA", "RA", "DA" : bHandASignAvail = True
            End Select
            Select Case .Handing6
                Case "UA", "LA", "RA", "DA" : bHandASignAvail = True
            End Select
        End With
        ' Only the copied strings are used from here on, so the line item reference is released.
        oLineItem = Nothing

        ' This exit means bHandASignAvail is always False once execution reaches the final drawing
        ' block.
        If bHandASignAvail = True Then
            'Windows Handing
            WinHanding()
            Exit Sub
        End If

        'Tormevel Handing

        If booCheckBlade = True Then

            ' Called with the raw handing letters and the band letter before any of them is
            ' compared, so every case below sees the values as they stand after this call.
            SwapHandings(strHA1, strHA2, sTGLeft1)

            iDloTypeUsed = g_DLOData.Count

            ' iDloIndex1 (1) is read in the final CF block. iDloIndex0 is never assigned and keeps
            ' its default of 0, which is the DLO index used by the I/L branch and the CF block.
            iDloIndex1 = 1

            iDloIndex2 = 2

            iDloIndex3 = 3

            ivDlo2 = 4
            ivDlo3 = 5

            ihDlo1 = 6

            iHandASign = 7

            ' Each branch replaces this instance with an entry from g_JW_DLOS before reading its
            ' edge lines.
            oDLO = New JWDlo

            Select Case sTGLeft1
                Case "I"
                    ' Count - 1 is the index of the last DLO, so cases 0 to 3 cover one to four
                    ' DLOs. Any other count creates no handle and leaves iActiveDlo unset.
                    Select Case g_JW_DLOS.Count - 1
                        Case 0
                            If strHA1 = "R" Then
                                oDLO = g_JW_DLOS.Item(0)
                                dDLO = oDLO.LeftMostLine.X1
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "L" Then
                                oDLO = g_JW_DLOS.Item(0)
                                dDLO = oDLO.RightMostLine.X1
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            Else
                                'Windows Handing
                            End If

                        Case 1
                            'the 'if statement' went to allow 
                            'handing RI, originally LI should not give RaLD
                            'changed strHA1 & strHA2 values back to handedness for DLO text display
                            If (strHA1 = "R" AndAlso strHA2 = "I") OrElse (strHA1 = "I" AndAlso strHA2 = "R") Then
                                oDLO = g_JW_DLOS.Item(1)
                                dDLO = oDLO.LeftMostLine.X1
                                iActiveDlo = 0
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                                oDLO = g_JW_DLOS.Item(0)
                                dDLO = oDLO.RightMostLine.X1
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                                If strHA1 = "R" AndAlso strHA2 = "I" Then
                                    iActiveDlo = 1
                                End If

                            ElseIf (strHA1 = "I" AndAlso strHA2 = "L") OrElse (strHA1 = "L" AndAlso strHA2 = "I") Then

                                oDLO = g_JW_DLOS.Item(1)
                                dDLO = oDLO.LeftMostLine.X1
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                                oDLO = g_JW_DLOS.Item(0)
                                dDLO = oDLO.RightMostLine.X1
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                                If strHA1 = "I" AndAlso strHA2 = "L" Then
                                    iActiveDlo = iDloIndex0
                                End If

                            Else
                                ' Example: strHA1 = "L" and strHA2 = "S" give "LS". In the first
                                ' window-type group this puts a handle on DLO 1's right edge and
                                ' marks DLO 1 active.
                                strHandASign = strHA1 & strHA2

                                ' Window types outside both groups create no handle for these
                                ' pairs. The To ranges depend on the declared order of the
                                ' WindowTypes values.
                                Select Case g_WinType
                                    Case WindowTypes.PAW_PAIR,
                                         WindowTypes.PAW_PROVIA To WindowTypes.PAW_PROVIA_LIFESTYLE_SERIES

                                        'used index of 0 or 1, so small well be evaluated as such
                                        Select Case strHandASign
                                            ' In this group the letter position maps to the
                                            ' opposite DLO. In "SR" the R comes second, yet the
                                            ' handle goes on DLO 0; in "RS" it goes on DLO 1.
                                            Case "SR"
                                                oDLO = g_JW_DLOS.Item(0)
                                                dDLO = oDLO.LeftMostLine.X1
                                                iActiveDlo = 0
                                                bSameHanding = True
                                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                            ' Both sides are operable, so handles go on DLO 0's
                                            ' right edge and DLO 1's left edge, read from the
                                            ' entity pointers in g_DLOData rather than from
                                            ' g_JW_DLOS. Only DLO type CF gets them, and
                                            ' iActiveDlo is not set.
                                            Case "LR", "RL"
                                                If strDloType = "CF" Then
                                                    ivDlo1 = g_DLOData(0).ptr_Right
                                                    dDLO =
                                                        GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                                    bSameHanding = False
                                                    g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                                                    ivDlo1 = g_DLOData(1).ptr_Left
                                                    dDLO =
                                                        GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                                    bSameHanding = True
                                                    g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                                                End If
                                            Case "RS"
                                                oDLO = g_JW_DLOS.Item(1)
                                                dDLO = oDLO.LeftMostLine.X1
                                                iActiveDlo = 1
                                                bSameHanding = True
                                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                            Case "LS"
                                                oDLO = g_JW_DLOS.Item(1)
                                                dDLO = oDLO.RightMostLine.X1
                                                iActiveDlo = 1
                                                bSameHanding = False
                                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                            Case "SL"
                                                oDLO = g_JW_DLOS.Item(0)
                                                dDLO = oDLO.RightMostLine.X1
                                                iActiveDlo = 0
                                                bSameHanding = False
                                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                        End Select

                                    ' Mirror of the group above: "SR" puts the handle on DLO 1 and
                                    ' "RS" on DLO 0, with the same edge and bSameHanding for each
                                    ' letter. Pairs such as "LR" create nothing in this range.
                                    Case WindowTypes.PGW_PREMIER To WindowTypes.PGW_PLATINUM

                                        'bands = 2, 3, 5
                                        'probably needs to change but have looked at static walls and they are handled fine.

                                        Select Case strHandASign
                                            Case "SR"
                                                oDLO = g_JW_DLOS.Item(1)
                                                dDLO = oDLO.LeftMostLine.X1
                                                iActiveDlo = 1
                                                bSameHanding = True
                                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                            Case "RS"
                                                oDLO = g_JW_DLOS.Item(0)
                                                dDLO = oDLO.LeftMostLine.X1
                                                iActiveDlo = 0
                                                bSameHanding = True
                                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                            Case "LS"
                                                oDLO = g_JW_DLOS.Item(0)
                                                dDLO = oDLO.RightMostLine.X1
                                                iActiveDlo = 0
                                                bSameHanding = False
                                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                            Case "SL"
                                                oDLO = g_JW_DLOS.Item(1)
                                                dDLO = oDLO.RightMostLine.X1
                                                iActiveDlo = 1
                                                bSameHanding = False
                                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                        End Select

                                End Select

                            End If

                        Case 2
                            If strHA1 = "S" AndAlso strHA2 = "S" AndAlso
                            strHA3 = "R" Then
                                oDLO = g_JW_DLOS.Item(0)
                                dDLO = oDLO.LeftMostLine.X1
                                iActiveDlo = 0
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "R" AndAlso strHA2 = "S" AndAlso
                               strHA3 = "S" Then
                                oDLO = g_JW_DLOS.Item(2)
                                dDLO = oDLO.LeftMostLine.X1
                                iActiveDlo = 2
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "L" AndAlso strHA2 = "S" AndAlso
                               strHA3 = "S" Then
                                oDLO = g_JW_DLOS.Item(2)
                                dDLO = oDLO.RightMostLine.X1
                                iActiveDlo = 2
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "S" AndAlso strHA2 = "S" AndAlso
                               strHA3 = "L" Then
                                oDLO = g_JW_DLOS.Item(0)
                                dDLO = oDLO.RightMostLine.X1
                                iActiveDlo = 0
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "S" AndAlso strHA2 = "R" AndAlso
                               strHA3 = "S" Then
                                oDLO = g_JW_DLOS.Item(1)
                                dDLO = oDLO.LeftMostLine.X1
                                iActiveDlo = 1
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "S" AndAlso strHA2 = "L" AndAlso
                               strHA3 = "S" Then
                                oDLO = g_JW_DLOS.Item(1)
                                dDLO = oDLO.RightMostLine.X1
                                iActiveDlo = 1
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            End If

                        Case 3
                            If strHA1 = "S" AndAlso strHA2 = "R" AndAlso strHA3 = "I" Then
                                oDLO = g_JW_DLOS.Item(2)
                                dDLO = oDLO.LeftMostLine.X1
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                oDLO = g_JW_DLOS.Item(1)
                                dDLO = oDLO.RightMostLine.X1
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                iActiveDlo = 2
                            ElseIf strHA1 = "S" AndAlso strHA2 = "I" AndAlso
                               strHA3 = "R" Then
                                ivDlo1 = g_DLOData(1).ptr_Left
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "S" AndAlso strHA2 = "I" AndAlso
                               strHA3 = "L" Then
                                oDLO = g_JW_DLOS.Item(2)
                                dDLO = oDLO.LeftMostLine.X1
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                oDLO = g_JW_DLOS.Item(1)
                                dDLO = oDLO.RightMostLine.X1
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                iActiveDlo = 1
                            ElseIf strHA1 = "S" AndAlso strHA2 = "L" AndAlso
                               strHA3 = "I" Then
                                ivDlo1 = g_DLOData(2).ptr_Right
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            End If

                    End Select

                ' Outside band. For a lone DLO, R takes the right edge and L the left, the reverse
                ' of band I, and DLO 0 is marked active.
                Case "O"
                    Select Case g_JW_DLOS.Count - 1
                        Case 0
                            If strHA1 = "R" Then
                                oDLO = g_JW_DLOS.Item(0)
                                dDLO = oDLO.RightMostLine.X1
                                iActiveDlo = 0
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "L" Then
                                oDLO = g_JW_DLOS.Item(0)
                                dDLO = oDLO.LeftMostLine.X1
                                iActiveDlo = 0
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            Else
                                'Windows Handing
                            End If

                        Case 1
                            If strHA1 = "R" AndAlso strHA2 = "I" Then
                                oDLO = g_JW_DLOS.Item(1)
                                dDLO = oDLO.LeftMostLine.X1
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                                oDLO = g_JW_DLOS.Item(0)
                                dDLO = oDLO.RightMostLine.X1
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                iActiveDlo = 0

                            ElseIf strHA1 = "I" AndAlso strHA2 = "R" Then
                                ivDlo1 = g_DLOData(1).ptr_Right
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                            ElseIf strHA1 = "I" AndAlso strHA2 = "L" Then
                                oDLO = g_JW_DLOS.Item(1)
                                dDLO = oDLO.LeftMostLine.X1
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                                oDLO = g_JW_DLOS.Item(0)
                                dDLO = oDLO.RightMostLine.X1
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                iActiveDlo = 1

                            ElseIf strHA1 = "L" AndAlso strHA2 = "I" Then
                                ivDlo1 = g_DLOData(0).ptr_Left
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                            ElseIf strHA1 = "R" AndAlso strHA2 = "S" Then
                                oDLO = g_JW_DLOS.Item(0)
                                dDLO = oDLO.RightMostLine.X1
                                iActiveDlo = 0
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                            ElseIf strHA1 = "S" AndAlso strHA2 = "R" Then
                                oDLO = g_JW_DLOS.Item(1)
                                dDLO = oDLO.RightMostLine.X1
                                iActiveDlo = 1
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                            ElseIf strHA1 = "S" AndAlso strHA2 = "L" Then
                                oDLO = g_JW_DLOS.Item(1)
                                dDLO = oDLO.LeftMostLine.X1
                                iActiveDlo = 1
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                            ElseIf strHA1 = "L" AndAlso strHA2 = "S" Then
                                oDLO = g_JW_DLOS.Item(0)
                                dDLO = oDLO.LeftMostLine.X1
                                iActiveDlo = 0
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf (strHA1 = "R" AndAlso strHA2 = "L") OrElse
                                   (strHA1 = "L" AndAlso strHA2 = "R") OrElse
                                   (strHA1 = "R" AndAlso strHA2 = "LACT") OrElse
                                   (strHA1 = "L" AndAlso strHA2 = "RACT") OrElse
                                   (strHA1 = "LACT" AndAlso strHA2 = "R") OrElse
                                   (strHA1 = "RACT" AndAlso strHA2 = "L" AndAlso strDloType = "CF") Then
                                ' Example: L with RACT gives "LRACT". The second value contains
                                ' ACT, so iActiveDlo becomes 1 and the final block calls
                                ' DrawActiveHanding(1, False, True).
                                strHandASign = strHA1 & strHA2
                                ivDlo1 = g_DLOData(0).ptr_Right
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                                ivDlo1 = g_DLOData(1).ptr_Left
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                                ' Plain R,L and L,R leave iActiveDlo unset, so no active handing
                                ' is drawn. Otherwise the side whose code contains ACT becomes
                                ' active, with the first value checked first.
                                If strHA1 = "R" AndAlso strHA2 = "L" Then
                                ElseIf strHA1 = "L" AndAlso strHA2 = "R" Then
                                Else
                                    If strHA1.Contains("ACT") Then
                                        iActiveDlo = 0
                                    ElseIf strHA2.Contains("ACT") Then
                                        iActiveDlo = 1
                                    End If
                                End If

                            End If

                        Case 2
                            If strHA1 = "S" AndAlso strHA2 = "S" AndAlso
                               strHA3 = "R" Then
                                oDLO = g_JW_DLOS.Item(2)
                                dDLO = oDLO.RightMostLine.X1
                                iActiveDlo = 2
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "R" AndAlso strHA2 = "S" AndAlso
                               strHA3 = "S" Then
                                oDLO = g_JW_DLOS.Item(0)
                                dDLO = oDLO.RightMostLine.X1
                                iActiveDlo = 0
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "L" AndAlso strHA2 = "S" AndAlso
                               strHA3 = "S" Then
                                oDLO = g_JW_DLOS.Item(0)
                                dDLO = oDLO.LeftMostLine.X1
                                iActiveDlo = 0
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "S" AndAlso strHA2 = "S" AndAlso
                               strHA3 = "L" Then
                                oDLO = g_JW_DLOS.Item(2)
                                dDLO = oDLO.LeftMostLine.X1
                                iActiveDlo = 2
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "S" AndAlso strHA2 = "R" AndAlso
                               strHA3 = "S" Then
                                oDLO = g_JW_DLOS.Item(1)
                                dDLO = oDLO.RightMostLine.X1
                                iActiveDlo = 1
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "S" AndAlso strHA2 = "L" AndAlso
                               strHA3 = "S" Then
                                oDLO = g_JW_DLOS.Item(1)
                                dDLO = oDLO.LeftMostLine.X1
                                iActiveDlo = 1
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            End If

                        Case 3
                            If strHA1 = "S" AndAlso strHA2 = "R" AndAlso
                               strHA3 = "I" Then
                                oDLO = g_JW_DLOS.Item(2)
                                dDLO = oDLO.LeftMostLine.X1
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                oDLO = g_JW_DLOS.Item(1)
                                dDLO = oDLO.RightMostLine.X1
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                iActiveDlo = 1
                            ElseIf strHA1 = "S" AndAlso strHA2 = "I" AndAlso
                               strHA3 = "R" Then
                                oDLO = g_JW_DLOS.Item(2)
                                dDLO = oDLO.RightMostLine.X1
                                iActiveDlo = 2
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "S" AndAlso strHA2 = "I" AndAlso
                               strHA3 = "L" Then
                                oDLO = g_JW_DLOS.Item(2)
                                dDLO = oDLO.LeftMostLine.X1
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                oDLO = g_JW_DLOS.Item(1)
                                dDLO = oDLO.RightMostLine.X1
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                iActiveDlo = 2
                            ElseIf strHA1 = "S" AndAlso strHA2 = "L" AndAlso
                               strHA3 = "I" Then
                                ivDlo1 = g_DLOData(1).ptr_Left
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            Else
                                'Windows Handing
                            End If

                    End Select

                ' Band G subtracts 2, so case 0 means two DLOs and case 2 means four; fewer than
                ' two or more than four DLOs create no handle. Every G branch reads positions from
                ' g_DLOData pointers and none sets iActiveDlo, so band G never reaches
                ' DrawActiveHanding.
                Case "G"
                    Select Case g_JW_DLOS.Count - 2
                        Case 0
                            ' R,S uses DLO 0's left pointer and S,L uses DLO 1's right pointer;
                            ' other pairs create no handle.
                            If strHA1 = "R" AndAlso strHA2 = "S" Then
                                'check for left hand 
                                ivDlo1 = g_DLOData(0).ptr_Left
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "S" AndAlso strHA2 = "L" Then
                                'check for left hand
                                ivDlo1 = g_DLOData(1).ptr_Right
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                            Else
                                'Windows Handing
                            End If

                        ' Three DLOs. Each matched combination gives one handle on the DLO whose
                        ' letter is R or L: at its left pointer for R and its right pointer for L.
                        ' For example, S,S,L uses DLO 2's right pointer.
                        Case 1
                            If strHA1 = "S" AndAlso strHA2 = "R" AndAlso
                                strHA3 = "S" Then
                                'check for left hand
                                ivDlo1 = g_DLOData(1).ptr_Left
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "S" AndAlso strHA2 = "L" AndAlso
                                strHA3 = "S" Then
                                'check for left hand
                                ivDlo1 = g_DLOData(1).ptr_Right
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "S" AndAlso strHA2 = "S" AndAlso
                                strHA3 = "L" Then
                                'check for left hand
                                ivDlo1 = g_DLOData(2).ptr_Right
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)

                            ElseIf strHA1 = "R" AndAlso strHA2 = "S" AndAlso
                                strHA3 = "S" Then
                                'check for left hand
                                ivDlo1 = g_DLOData(0).ptr_Left
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            End If

                        Case 2
                            If strHA1 = "S" AndAlso strHA2 = "L" AndAlso
                                strHA3 = "I" Then
                                'check for left hand
                                ivDlo1 = g_DLOData(2).ptr_Left
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                ivDlo1 = g_DLOData(1).ptr_Right
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            ElseIf strHA1 = "S" AndAlso strHA2 = "I" AndAlso
                                strHA3 = "R" Then
                                'check for left hand
                                ivDlo1 = g_DLOData(2).ptr_Left
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = True
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                                ivDlo1 = g_DLOData(1).ptr_Right
                                dDLO = GetEntityInfoDouble(ivDlo1, EntityInfoTypes.Location_X)
                                bSameHanding = False
                                g_cTGData.CreateHandle(dDLO, bSameHanding, True)
                            End If

                    End Select

                ' An unknown band letter takes the WinHanding path and returns before the
                ' active-handing block.
                Case Else
                    'Windows Handing
                    WinHanding()
                    Exit Sub
            End Select
        Else
            'Windows Handing
            Comm_Door_Handing()
        End If

        ' Reached after the band layout or after Comm_Door_Handing. The Comm_Door_Handing path
        ' leaves iActiveDlo unset, so nothing more is drawn for it. bHandASignAvail is always
        ' False here, since its True case exited earlier.
        If Not bHandASignAvail Then
            If strHandASign <> "SS" AndAlso
               iActiveDlo.HasValue Then
                ' For a CF pair written as LR or RL, both DLO 0 and DLO 1 are drawn as active. Any
                ' other chosen index is drawn alone, with the extra False, True arguments.
                If (strHandASign = "LR" OrElse strHandASign = "RL") _
                    AndAlso
                    strDloType = "CF" Then
                    DrawActiveHanding(iDloIndex0)
                    DrawActiveHanding(iDloIndex1)
                Else
                    'added handsign variable
                    'w6 4167 was showing up for both I and O bands
                    DrawActiveHanding(iActiveDlo.Value, False, True)
                End If
            End If
        End If
        ' Keeps normal completion from falling into the error handler.
        Exit Sub
ProcError:
        ' Errors raised inside BLDraw get this procedure's name as their Source, while errors from
        ' elsewhere keep their own Source. The number and description pass through unchanged and
        ' the error is re-raised, so handles created before it are not removed here.
        If Err.Source = "BLDraw" Then
            lProcHit = csFUNCTION_NAME
        Else
            lProcHit = Err.Source
        End If
        Err.Raise(Err.Number, lProcHit, Err.Description)
    End Sub

#End Region

#End Region

End Module
