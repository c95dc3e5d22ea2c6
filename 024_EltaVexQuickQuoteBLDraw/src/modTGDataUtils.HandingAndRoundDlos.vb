Imports EltaVex.QuickQuote.Interfaces.BLDraw

Partial Friend Module modTGDataUtils

    ''' <summary>
    ''' A layer counts as a glass-opening layer when its name begins with DLO in any letter
    ''' case, so "dloCB" is True and "CBDLO" is False. A Nothing name raises
    ''' NullReferenceException rather than returning False.
    ''' </summary>
    Public Function DLOTrue(sLayerName As String) As Boolean
        Return sLayerName.StartsWith("DLO", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Orders the pair so that afterwards value1 is not greater than value2. Equal values are
    ''' left in place. CompareTo is called on value1, so for reference types value1 must not be
    ''' Nothing.
    ''' </summary>
    Public Sub SwapValueM(Of T As IComparable(Of T))(ByRef value1 As T, ByRef value2 As T)
        If value1.CompareTo(value2) > 0 Then
            Dim swap As T
            swap = value2
            value2 = value1
            value1 = swap
        End If
    End Sub

    ''' <summary>
    ''' Swaps whatever the order of the values. Use SwapValueM when only an out-of-order pair
    ''' should change.
    ''' </summary>
    Public Sub SwapValue(Of T)(ByRef value1 As T, ByRef value2 As T)
        Dim swap As T
        swap = value2
        value2 = value1
        value1 = swap
    End Sub
    ''' <summary>
    ''' Used to decode different options for hand(ing). This is how we call entity data out of our db*
    ''' FIGARO side handing: (IN OR OUT)
    ''' </summary>
    ''' <param name="sTmpHand">*sTmpHand is a string containing the DB value of hand. </param>
    ''' <returns>Returns sTmpHand after converting the code to one that qq entity data uses. RS,LS etc</returns>
    ''' <remarks>*All of the functions in this class are meant to convert various data values or calculate data before running subroutines</remarks>
    Public Function DecodeHanding(sTmpHand As String) As String
        ' The checks run in a fixed order and the first match wins, so longer keys must stay
        ' ahead of the shorter keys they contain. RIGHTSOLID, ACTIVERIGHTARROW and RIGHTACT
        ' all contain RIGHT, and LEFTSOLID, ACTIVELEFTARROW and LEFTACT all contain LEFT.
        ' Moving the plain RIGHT test up would turn "RIGHTSOLID" into "R".
        Dim lPos As Integer
        'Fix hand
        'The future refers to 9062 as IN OR OUT Side hanging (should not be called out in the catalog to other than Figaro hangings. )
        On Error GoTo ErrHandler
        ' Upper-casing makes every InStr match below case-insensitive. InStr returns 0 when
        ' the key is absent, so lPos > 0 means found. Feeding any result back in returns the
        ' same code, e.g. "LACT" and "RS" come back unchanged.
        sTmpHand = UCase(sTmpHand)
        'I know this isn't the most efficient IF tree but unless the options change from the DB - it should be pretty robust
        'Column side hand: Using hinges on outside but swing inside
        lPos = InStr(sTmpHand, "INAC")  ' Index: II4
        ' A value holding both INAC and OPER resolves to "I" because this test runs first.
        If lPos > 0 Or sTmpHand = "I" Then  'for different config files "I" for Inswing and "O" for Outswing is used
            DecodeHanding = "I"
            Exit Function
        End If
        lPos = InStr(sTmpHand, "OPER") 'Index: 3000
        If lPos > 0 Or sTmpHand = "O" Then
            DecodeHanding = "O"
            Exit Function
        End If
        'Right Double Handing index: JJ3RS
        lPos = InStr(sTmpHand, "RIGHTSOLID")
        If lPos > 0 Or sTmpHand = "RS" Then
            DecodeHanding = "RS"
            Exit Function
        End If
        'Left Double Handing index: JJ3LS
        lPos = InStr(sTmpHand, "LEFTSOLID")
        If lPos > 0 Or sTmpHand = "LS" Then
            DecodeHanding = "LS"
            Exit Function
        End If
        'Cottage and Architectural German style gliding vent window hand
        lPos = InStr(sTmpHand, "ACTIVELEFTARROW")   'NOTES indicate that a left handed gliding vent or window is viewed from the gliding vent LEFT ARROW
        If lPos > 0 Then
            DecodeHanding = "ACTIVELEFTARROW"
            Exit Function
        End If
        lPos = InStr(sTmpHand, "ACTIVERIGHTARROW")  ' NOTES indicate that a right handed gliding vent or window is viewed from the gliding vent RIGHT ARROW
        If lPos > 0 Then ' JJ3
            DecodeHanding = "ACTIVERIGHTARROW"
            Exit Function
        End If
        'Column and Multi-Section combination hand.
        lPos = InStr(sTmpHand, "LEFTACT")
        ' "LEFTACTIVE" contains LEFTACT and becomes "LACT" here. Without this test ahead of
        ' LEFT it would become "L".
        If lPos > 0 Then ' AU2
            DecodeHanding = "LACT"
            Exit Function
        End If
        lPos = InStr(sTmpHand, "RIGHTACT")
        If lPos > 0 Then ' AU3
            DecodeHanding = "RACT"
            Exit Function
        End If
        'Standard Single hand
        'Right hand index: JJ3
        lPos = InStr(sTmpHand, "RIGHT")
        If lPos > 0 Or sTmpHand = "R" Then
            DecodeHanding = "R"
            Exit Function
        End If
        'Left hand index: JJ2
        lPos = InStr(sTmpHand, "LEFT")
        If lPos > 0 Or sTmpHand = "L" Then
            DecodeHanding = "L"
            Exit Function
        End If
        'Stationary
        lPos = InStr(sTmpHand, "STA")
        ' STA is tested last, so a value that also holds RIGHT or LEFT resolves to the hand,
        ' not to "S".
        If lPos > 0 Or sTmpHand = "S" Then
            DecodeHanding = "S"
            Exit Function
        End If
        ' Unrecognised values come back upper-cased rather than raising an error, so "xyz"
        ' returns "XYZ".
        DecodeHanding = sTmpHand
        Exit Function
ErrHandler:
        ' Err.Source is only stamped with this routine's name when UnknownError returns True.
        ' Otherwise it is left as it was.
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.DecodeHanding"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.DecodeHanding")
        End Select
        ' Resume re-runs the statement that raised the error, so control leaves here only if
        ' Raise_an_Error does not return or the retry succeeds.
        Resume
    End Function
    ''' <summary>
    ''' Builds the DH array so that these segments can be sorted by length prior to going into the draw routines
    ''' G ONLY
    ''' </summary>
    ''' <param name="aTmpVert"></param>
    ''' <param name="aTmpHorz"></param>
    ''' <param name="pArray"></param>
    ''' <remarks></remarks>
    Private Sub Build_DH_Array(aTmpVert() As Integer, aTmpHorz() As Integer, ByRef pArray() As Integer)
        On Error GoTo ErrHandler
        ' pArray is replaced, not appended to, and its size becomes the combined length.
        ' Because of this, the bounds callers declare on indxElements do not limit it. Four
        ' vertical and four horizontal values give pArray(0 To 7), with verticals in 0-3 and
        ' horizontals in 4-7. Two empty inputs give an empty array.
        ReDim pArray((aTmpVert.Length + aTmpHorz.Length) - 1)
        ' Verticals are copied first and horizontals start at offset aTmpVert.Length. These
        ' are copies, so sorting pArray later leaves aTmpVert and aTmpHorz in caller order.
        Call aTmpVert.CopyTo(pArray, 0)
        Call aTmpHorz.CopyTo(pArray, aTmpVert.Length)
        Exit Sub
ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.Build_DH_Array"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.Build_DH_Array")
                Resume
        End Select
    End Sub
    ''' <summary>
    ''' Deals with the issue of START_POS message being displayed on the screen when DLOs are present
    ''' </summary>
    ''' <param name="aTmpArc"></param>
    ''' <param name="aTmpHorz"></param>
    ''' <param name="aTmpVert"></param>
    ''' <param name="aTmpEllipse"></param>
    ''' <remarks></remarks>
    Private Sub BuildDLO_Ellipse(aTmpArc() As Integer, aTmpHorz() As Integer, aTmpVert() As Integer, aTmpEllipse() As Integer)
        On Error GoTo ErrHandler

        ' Only the vertical lines are sorted here. aTmpHorz(0) and aTmpEllipse(0) are read in
        ' the order the caller supplied.
        SortVertDLOLines(aTmpVert)
        ' ReDim without Preserve drops any rectangles from a previous build, leaving a single
        ' ellipse entry.
        ReDim g_aDLOArray(0)
        With g_aDLOArray(0)
            .EllipseFlag = True
            ' Window types not listed leave the entry with only EllipseFlag set. Cases that
            ' read aTmpVert(1) need at least two vertical values. DLOATLB uses aTmpVert(0) as
            ' the right edge and DLOATRB uses it as the left edge.
            Select Case g_WinType
                Case WindowTypes.DLOBF
                    .Top = aTmpEllipse(0)
                Case WindowTypes.DLOB, WindowTypes.DLOBDT
                    .Top = aTmpEllipse(0)
                    .Bottom = aTmpHorz(0)
                Case WindowTypes.DLOADTHLXL
                    .Left = aTmpVert(0)
                    .Top = aTmpEllipse(0)
                    .Right = aTmpVert(1)
                    .Bottom = aTmpHorz(0)
                    'Short Side Right with Thin LH Cap - Will be adding the ability to select the ellipse width or half circle
                Case WindowTypes.DLOADTHLXW, WindowTypes.DLOADTHLXWDT 'Short Side Left with Thin LH Cap
                    .Left = aTmpVert(0)
                    .Top = aTmpEllipse(0)
                    .Right = aTmpVert(1)
                    .Bottom = aTmpHorz(0)
                Case WindowTypes.DLOADTHLXWW, WindowTypes.DLOADTHLXWWDT 'Short Side Right with Thin RH Cap - Will be adding the ability to select the ellipse width or half circle
                    .Left = aTmpVert(0)
                    .Top = aTmpEllipse(0)
                    .Right = aTmpVert(1)
                    .Bottom = aTmpHorz(0)
                Case WindowTypes.DLOATLB, WindowTypes.DLOATLBDT
                    .Top = aTmpEllipse(0)
                    .Right = aTmpVert(0)
                    .Bottom = aTmpHorz(0)
                Case WindowTypes.DLOATRB, WindowTypes.DLOATRBDT
                    .Left = aTmpVert(0)
                    .Top = aTmpEllipse(0)
                    .Bottom = aTmpHorz(0)
            End Select
        End With
        Exit Sub
ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_Ellipse"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_Ellipse")
                Resume
        End Select
    End Sub
    Private Sub BuildDLO_DHSingleHalfRnd(aTmpHorz() As Integer, aTmpVert() As Integer, aTmpArc() As Integer)
        On Error GoTo ErrHandler
        ' Build_DH_Array replaces this bound, so the combined vertical and horizontal count
        ' must be at least 8 to reach indices 0 to 7.
        Dim indxElements(7) As Integer
        ReDim g_aDLOArray(2)
        Build_DH_Array(aTmpVert, aTmpHorz, indxElements)
        ' After sorting, each rectangle takes four consecutive values as Left, Right, Top and
        ' Bottom.
        Call Sort_DH_Pointers(indxElements)
        With g_aDLOArray(0)
            .ArcFlag = True
            .Top = aTmpArc(0)
            ' aTmpHorz is not sorted here, so this is the fifth horizontal value in caller
            ' order, and at least five are needed.
            .Bottom = aTmpHorz(4)
        End With
        With g_aDLOArray(1)
            .Left = indxElements(0)
            .Right = indxElements(1)
            .Top = indxElements(2)
            .Bottom = indxElements(3)
        End With
        With g_aDLOArray(2)
            .Left = indxElements(4)
            .Right = indxElements(5)
            .Top = indxElements(6)
            .Bottom = indxElements(7)
        End With
        Exit Sub
ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_DHSingleHalfRnd"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_DHSingleHalfRnd")
                Resume
        End Select
    End Sub
    'definitely another candidate for function consolidation.
    Private Sub BuildDLO_CsmtSingleHalfRnd(aTmpHorz() As Integer, aTmpVert() As Integer, aTmpArc() As Integer)
        'Since we already know where the DLO lines are when we get here we won't need to spend as much time on them.
        On Error GoTo ErrHandler
        ' Both arrays are sorted before indexing, so positions refer to sorted order.
        ' Horizontal 0 closes the arc, and horizontals 1 and 2 bound the rectangle. At least 3
        ' horizontal, 2 vertical and 1 arc value are needed.
        SortVertDLOLines(aTmpVert)
        SortHorzDLOLines(aTmpHorz)
        ReDim g_aDLOArray(1)
        With g_aDLOArray(0)
            .ArcFlag = True
            .Top = aTmpArc(0)
            .Bottom = aTmpHorz(0)
        End With
        With g_aDLOArray(1)
            .Left = aTmpVert(0)
            .Right = aTmpVert(1)
            .Top = aTmpHorz(1)
            .Bottom = aTmpHorz(2)
        End With
        Exit Sub
ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_CsmtSingleHalfRnd"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_CsmtSingleHalfRnd")
                Resume
        End Select
    End Sub

    Private Sub BuildDLO_CsmtSingleQtrRnd(aTmpHorz() As Integer, aTmpVert() As Integer, aTmpArc() As Integer)
        On Error GoTo ErrHandler
        SortVertDLOLines(aTmpVert)
        SortHorzDLOLines(aTmpHorz)
        ReDim g_aDLOArray(1)
        ' Only DLOCS1R and DLOCS1L give the quarter arc a side edge, and any other type leaves
        ' that side unset. Vertical 0 belongs to the arc in both cases, so the rectangle
        ' starts at vertical 1 and at least three vertical values are needed.
        Select Case g_WinType
            Case WindowTypes.DLOCS1R
                With g_aDLOArray(0)
                    .Right = aTmpVert(0)
                End With
            Case WindowTypes.DLOCS1L
                With g_aDLOArray(0)
                    .Left = aTmpVert(0)
                End With
        End Select
        With g_aDLOArray(0)
            .Top = aTmpArc(0)
            .Bottom = aTmpHorz(0)
            .ArcFlag = True
        End With
        With g_aDLOArray(1)
            .Left = aTmpVert(1)
            .Right = aTmpVert(2)
            .Top = aTmpHorz(1)
            .Bottom = aTmpHorz(2)
        End With
        Exit Sub
ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_CsmtSingleQtrRnd"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_CsmtSingleQtrRnd")
                Resume
        End Select
    End Sub
    Private Sub BuildDLO_2CsmtHalfRnd(aTmpArc() As Integer, aTmpHorz() As Integer, aTmpVert() As Integer)
        On Error GoTo ErrHandler

        SortVertDLOLines(aTmpVert)
        SortHorzDLOLines(aTmpHorz)
        ReDim g_aDLOArray(2)
        With g_aDLOArray(0)
            .Top = aTmpArc(0)
            .Bottom = aTmpHorz(0)
            .ArcFlag = True
        End With
        ' The two rectangles interleave after sorting. Their tops are horizontals 1 and 2 and
        ' their bottoms are 3 and 4, while the verticals pair off in order as 0-1 and 2-3.
        ' Five horizontal and four vertical values are needed.
        With g_aDLOArray(1)
            .Left = aTmpVert(0)
            .Right = aTmpVert(1)
            .Top = aTmpHorz(1)
            .Bottom = aTmpHorz(3)
        End With
        With g_aDLOArray(2)
            .Left = aTmpVert(2)
            .Right = aTmpVert(3)
            .Top = aTmpHorz(2)
            .Bottom = aTmpHorz(4)
        End With
        Exit Sub
ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_2CsmtHalfRnd"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_2CsmtHalfRnd")
                Resume
        End Select
    End Sub

    Private Sub BuildDLO_2SectionComboSldr(avHorz() As Integer, avVert() As Integer)
        On Error GoTo ErrorHandler
        'Add lines to shoot qty 2 for 2 casement sections.
        '*******************************************************************************
        '* Idente
        '* Combo Sliders YJ322      YJ33                     2 sections
        '*    Locations With Qty 2 Vertical Lines are at YJ322 Only
        '*******************************************************************************
        'Quantity 6 lines must be drawn on the DLOCB layer
        'Three Lines  Left Section
        'top bottom   index left    index right
        'YJ371 YJ373   Y3122        Y3023
        'YJ372 YJ374   Y3022        Y3123
        'Two Lines - Right Section
        'top bottom    index left    index right
        'YJ920 YJ921    Y3122         Y3023
        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)
        ' Twelve horizontal and twelve vertical values are needed. Horizontals 0-3 serve slots
        ' 0 and 3, with tops 0 and 1 and bottoms 2 and 3. Horizontals 4-11 serve slots 1, 2, 4
        ' and 5, with tops 4-7 and bottoms 8-11 in that slot order. Verticals pair off
        ' consecutively, but slot 3 takes pair 2-3, so slot order does not follow sorted
        ' vertical order.
        ReDim g_aDLOArray(5)
        With g_aDLOArray(0)
            .Top = avHorz(0)
            .Bottom = avHorz(2)
            .Left = avVert(0)
            .Right = avVert(1)
        End With
        With g_aDLOArray(1)
            .Top = avHorz(4)
            .Bottom = avHorz(8)
            .Left = avVert(4)
            .Right = avVert(5)
        End With
        With g_aDLOArray(2)
            .Top = avHorz(5)
            .Bottom = avHorz(9)
            .Left = avVert(6)
            .Right = avVert(7)
        End With
        '{Qty 2 Hor Lines}
        With g_aDLOArray(3)
            .Top = avHorz(1)
            .Bottom = avHorz(3)
            .Left = avVert(2)
            .Right = avVert(3)
        End With
        With g_aDLOArray(4)
            .Top = avHorz(6)
            .Bottom = avHorz(10)
            .Left = avVert(8)
            .Right = avVert(9)
        End With
        With g_aDLOArray(5)
            .Top = avHorz(7)
            .Bottom = avHorz(11)
            .Left = avVert(10)
            .Right = avVert(11)
        End With

        Exit Sub
ErrorHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_2SectionComboSldr"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_2SectionComboSldr")
                Resume
        End Select
    End Sub
    ''' <summary>
    ''' New Form YE2. Window Height.  All glass will 1/2 round or rectangle.
    ''' </summary>
    ''' <param name="aTmpArc"></param>
    ''' <param name="aTmpHorz"></param>
    ''' <param name="aTmpVert"></param>
    ''' <remarks></remarks>
    Private Sub BuildDLO_DH2HalfRnd(aTmpArc() As Integer, aTmpHorz() As Integer, aTmpVert() As Integer)
        On Error GoTo ErrHandler
        ' Build_DH_Array resizes this to the combined length, which must reach 16 for indices
        ' 0 to 15.
        Dim indxElements(15) As Integer
        ReDim g_aDLOArray(4)
        Build_DH_Array(aTmpVert, aTmpHorz, indxElements) 'OK
        Call Sort_DH_Pointers(indxElements)
        With g_aDLOArray(0)
            .Left = -1
            .Right = -1
            .ArcFlag = True
            .Top = aTmpArc(0)
            .Top2 = -1
            ' This comes from the unsorted caller array, so it is the ninth horizontal value
            ' in caller order and at least nine are needed.
            .Bottom = aTmpHorz(8)
        End With
        With g_aDLOArray(1)
            .Left = indxElements(0)
            .Right = indxElements(1)
            .Top = indxElements(2)
            .Bottom = indxElements(3)
        End With
        With g_aDLOArray(2)
            .Left = indxElements(4)
            .Right = indxElements(5)
            .Top = indxElements(6)
            .Bottom = indxElements(7)
        End With
        With g_aDLOArray(3)
            .Left = indxElements(8)
            .Right = indxElements(9)
            .Top = indxElements(10)
            .Bottom = indxElements(11)
        End With
        With g_aDLOArray(4)
            .Left = indxElements(12)
            .Right = indxElements(13)
            .Top = indxElements(14)
            .Bottom = indxElements(15)
        End With
        Exit Sub
ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_DH2HalfRnd"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_DH2HalfRnd")
                Resume
        End Select
    End Sub
    Private Sub BuildDLO_2WOverPic(avHorz() As Integer, avVert() As Integer)
        '**************************************************************************
        'Idente
        '2 Casements Over Picture
        '      Over 1  Picture or    Over 2 Pictures
        '     YO8         YO8           YO8
        'RHJ6 YO3     RHJ6 YO5      RHJ6 YO5
        'RHJ7 YO4     RHJ7 YO6      RHJ7 YO6
        '              RHF7         RHF6 (Qty -2) RHF9 (2 Section Picture)
        '                            RHF8
        '******************************************************************************

        On Error GoTo ErrorHandler
        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)
        ' Six horizontal and six vertical values are needed. The two upper openings
        ' interleave, with tops at 0 and 1 and bottoms at 2 and 3. The lower opening uses
        ' horizontals 4 and 5.
        ReDim g_aDLOArray(2)
        With g_aDLOArray(0)
            .Top = avHorz(0)
            .Bottom = avHorz(2)
            .Left = avVert(0)
            .Right = avVert(1)
        End With
        With g_aDLOArray(1)
            .Top = avHorz(1)
            .Bottom = avHorz(3)
            .Left = avVert(2)
            .Right = avVert(3)
        End With
        With g_aDLOArray(2)
            .Top = avHorz(4)
            .Bottom = avHorz(5)
            .Left = avVert(4)
            .Right = avVert(5)
        End With
        Exit Sub
ErrorHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_2WOverPic"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_2WOverPic")
                Resume
        End Select
    End Sub

    Private Sub BuildDLO_2WSliderWHalfRnd(avHorz() As Integer, avVert() As Integer, avArc() As Integer)
        'Form YEB Qty 2 Casement Sections, 3 Notched Lites & 2 Picture Sections H 1/2 Round Glass
        '5 Glass notches                  arc,
        'Stationary Left
        'Top  Bottom  Index Horz    Index Left      Index Right
        'YE30 YE32     Y22           Y13             Y14
        'Left Casement Section
        'Top   Bottom Index Horz    Index Left      Index Right
        'YE31  YE37  Y23           Y16             Y15
        'Cen   Casement Section
        'Top   Bottom Index Horz    Index Left      Index Right
        'YE35  YE38  Y24           Y17             Y19
        'Right Casement Section
        'Top   Bottom Index Horz    Index Left      Index Right
        'YE34  YE39  Y25           Y20             Y18
        'Stationary Right
        'Top   Bottom Index Horz    Index Left      Index Right
        'YE33  YE36  Y26           Y21             Y22

        On Error GoTo ErrorHandler
        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)
        ' Nine horizontal values are needed. Horizontal 0 closes the arc, 1-4 are the tops and
        ' 5-8 the bottoms of slots 1-4, so slot n uses n and n+4. Eight vertical values pair
        ' off consecutively.
        ReDim g_aDLOArray(4)
        With g_aDLOArray(0)
            .ArcFlag = True
            .Top = avArc(0)
            .Bottom = avHorz(0)
        End With
        With g_aDLOArray(1)
            .Top = avHorz(1)
            .Bottom = avHorz(5)
            .Left = avVert(0)
            .Right = avVert(1)
        End With
        With g_aDLOArray(2)
            .Top = avHorz(2)
            .Bottom = avHorz(6)
            .Left = avVert(2)
            .Right = avVert(3)
        End With
        With g_aDLOArray(3)
            .Top = avHorz(3)
            .Bottom = avHorz(7)
            .Left = avVert(4)
            .Right = avVert(5)
        End With
        With g_aDLOArray(4)
            .Top = avHorz(4)
            .Bottom = avHorz(8)
            .Left = avVert(6)
            .Right = avVert(7)
        End With
        Exit Sub
ErrorHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_2WSliderWHalfRnd"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_2WSliderWHalfRnd")
                Resume
        End Select
    End Sub
    Private Sub BuildDLO_3Awning(aTmpArc() As Integer, aTmpHorz() As Integer, aTmpVert() As Integer)
        'Form YN2, Picture Over 3 Hor Awning Sec
        'YO3  YO5  YO7
        'YO4  YO6  YO8
        On Error GoTo ErrorHandler
        ' Build_DH_Array resizes this, and indices reach 23, so the combined vertical and
        ' horizontal count must be at least 24.
        Dim indxElements(7) As Integer
        ReDim g_aDLOArray(5)
        Build_DH_Array(aTmpVert, aTmpHorz, indxElements)
        Call Sort_DH_Pointers(indxElements)
        ' Slots come in pairs from blocks of eight sorted values, with the Right values
        ' crossed between the two groups of four. Slot 0 takes element 5 and slot 1 takes
        ' element 1. Blocks 8-15 and 16-23 repeat this pattern for slots 2-3 and 4-5.
        With g_aDLOArray(0)
            .Left = indxElements(0)
            .Right = indxElements(5)
            .Top = indxElements(2)
            .Bottom = indxElements(3)
        End With
        With g_aDLOArray(1)
            .Left = indxElements(4)
            .Right = indxElements(1)
            .Top = indxElements(6)
            .Bottom = indxElements(7)
        End With
        With g_aDLOArray(2)
            .Left = indxElements(8)
            .Right = indxElements(13)
            .Top = indxElements(10)
            .Bottom = indxElements(11)
        End With
        With g_aDLOArray(3)
            .Left = indxElements(12)
            .Right = indxElements(9)
            .Top = indxElements(14)
            .Bottom = indxElements(15)
        End With
        With g_aDLOArray(4)
            .Left = indxElements(16)
            .Right = indxElements(21)
            .Top = indxElements(18)
            .Bottom = indxElements(19)
        End With
        With g_aDLOArray(5)
            .Left = indxElements(20)
            .Right = indxElements(17)
            .Top = indxElements(22)
            .Bottom = indxElements(23)
        End With
        Exit Sub
ErrorHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_3Awning"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_3Awning")
                Resume
        End Select
    End Sub


    Private Sub BuildDLO_3PAwning(aTmpArc() As Integer, aTmpHorz() As Integer, aTmpVert() As Integer)
        'Form YQ3 - DH freesize 3 high Centre Pic sze 1/2round
        On Error GoTo ErrorHandler
        ' Indices reach 15, so at least 16 combined values are needed once Build_DH_Array
        ' resizes this.
        Dim indxElements(7) As Integer

        ReDim g_aDLOArray(3)
        Build_DH_Array(aTmpVert, aTmpHorz, indxElements)
        Call Sort_DH_Pointers(indxElements)

        ' Slot 0 takes its Left and Right from the first and fourth groups of four, elements 0
        ' and 13. Slots 1-3 also take Left and Right from different groups: elements 4/1, 5/8
        ' and 12/9.
        With g_aDLOArray(0)  'draw pic lite 1/2 round arc
            .Left = indxElements(0)
            .Right = indxElements(13)
            .Top = indxElements(2)
            .Bottom = indxElements(3)
        End With
        With g_aDLOArray(1) 'draw left T & B   Index for Left section
            .Left = indxElements(4)
            .Right = indxElements(1)
            .Top = indxElements(6)
            .Bottom = indxElements(7)
        End With
        With g_aDLOArray(2) 'draw center T & B Index Center Section
            .Left = indxElements(5)
            .Right = indxElements(8)
            .Top = indxElements(10)
            .Bottom = indxElements(11)
        End With

        With g_aDLOArray(3) 'draw right T & B Index for the right section
            .Left = indxElements(12)
            .Right = indxElements(9)
            .Top = indxElements(14)
            .Bottom = indxElements(15)
        End With
        Exit Sub
ErrorHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_3PAwning"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_3PAwning")
                Resume
        End Select
    End Sub

End Module
