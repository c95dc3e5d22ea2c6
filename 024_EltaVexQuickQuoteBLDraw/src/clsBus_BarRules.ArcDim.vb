' Works out which sides of one DLO entry two other entries connect through, and returns that
' pairing as a numeric direction code. The eight neighbour pointers of the entry at dloIndex in
' g_DLOData are read first. fromDLO and toDLO are each matched to a side letter, and the two
' letters are joined and mapped to a code from 1 to 16. An unmatched endpoint, a match on a
' secondary ("2") pointer, or a runtime error all give 0, which callers treat as no valid arc.
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Partial Friend Class clsBus_BarRules

    Private Function ReturnArcDim(ByRef dloIndex As Integer, ByRef fromDLO As Integer, ByRef toDLO As Integer) As Integer

        On Error GoTo ErrHandler

        ' Codes 1 to 12 cover every ordered pair of two different sides taken from left, bottom,
        ' right and top.
        Const DIRECTION_LEFT_TO_BOTTOM As Integer = 1
        Const DIRECTION_LEFT_TO_RIGHT As Integer = 2
        Const DIRECTION_LEFT_TO_TOP As Integer = 3
        Const DIRECTION_BOTTOM_TO_LEFT As Integer = 4
        Const DIRECTION_BOTTOM_TO_RIGHT As Integer = 5
        Const DIRECTION_BOTTOM_TO_TOP As Integer = 6
        Const DIRECTION_RIGHT_TO_LEFT As Integer = 7
        Const DIRECTION_RIGHT_TO_BOTTOM As Integer = 8
        Const DIRECTION_RIGHT_TO_TOP As Integer = 9
        Const DIRECTION_TOP_TO_LEFT As Integer = 10
        Const DIRECTION_TOP_TO_BOTTOM As Integer = 11
        Const DIRECTION_TOP_TO_RIGHT As Integer = 12

        ' Codes 13 to 16 cover a start and end on the same side, for example both on the left
        ' neighbour.
        Const DIRECTION_LEFT_TO_LEFT As Integer = 13
        Const DIRECTION_RIGHT_TO_RIGHT As Integer = 14
        Const DIRECTION_TOP_TO_TOP As Integer = 15
        Const DIRECTION_BOTTOM_TO_BOTTOM As Integer = 16

        ' Set when either endpoint matches a secondary pointer; it forces the result to 0 even
        ' when the other endpoint resolved to a letter.
        Dim WrongWay As Boolean = False
        Dim fromDloString As String, toDloString As String, directionDraw As String
        Dim leftIndex As Integer
        Dim bottomIndex As Integer
        Dim rightIndex As Integer
        Dim topIndex As Integer

        Dim Left2Index As Integer
        Dim Bottom2Index As Integer
        Dim Right2Index As Integer
        Dim Top2Index As Integer

        Dim arcCode As Integer

        ' The neighbour pointers are copied into locals so the two Select Case blocks below can
        ' compare fromDLO and toDLO against them.
        With g_DLOData(dloIndex)


            rightIndex = .ptr_Right
            Right2Index = .ptr_Right2
            leftIndex = .ptr_Left
            Left2Index = .ptr_Left2
            topIndex = .ptr_Top
            Top2Index = .ptr_Top2
            bottomIndex = .ptr_Bottom
            Bottom2Index = .ptr_Bottom2

        End With

        'initialize Selection Method
        Select Case fromDLO
            ' Cases are tested in order and the first equal one wins, so if ptr_Left and ptr_Left2
            ' hold the same value, fromDLO gets "L". No match leaves fromDloString as Nothing.
            Case leftIndex
                fromDloString = "L"
            Case Left2Index
                WrongWay = True
            Case bottomIndex
                fromDloString = "B"
            Case Bottom2Index
                WrongWay = True
            Case rightIndex
                fromDloString = "R"
            Case Right2Index
                WrongWay = True
            Case topIndex
                fromDloString = "T"
            Case Top2Index
                WrongWay = True
        End Select

        'final selection method
        Select Case toDLO
            ' The end point is mapped the same way; a Top2 match, for instance, sets WrongWay and
            ' leaves toDloString as Nothing.
            Case leftIndex
                toDloString = "L"
            Case Left2Index
                WrongWay = True
            Case bottomIndex
                toDloString = "B"
            Case Bottom2Index
                WrongWay = True
            Case rightIndex
                toDloString = "R"
            Case Right2Index
                WrongWay = True
            Case topIndex
                toDloString = "T"
            Case Top2Index
                WrongWay = True

        End Select

        ' Select Case to determine where the start point of dim line is
        directionDraw = String.Concat(fromDloString, toDloString)
        ' String.Concat treats Nothing as empty, so an unmatched endpoint gives a one-letter or
        ' empty string that only Case Else accepts. Example: fromDLO equal to ptr_Bottom and toDLO
        ' equal to ptr_Right give "BR", which maps to code 5.
        Select Case directionDraw
            Case "LB" : arcCode = DIRECTION_LEFT_TO_BOTTOM
            Case "LR" : arcCode = DIRECTION_LEFT_TO_RIGHT
            Case "LT" : arcCode = DIRECTION_LEFT_TO_TOP
            Case "BL" : arcCode = DIRECTION_BOTTOM_TO_LEFT
            Case "BR" : arcCode = DIRECTION_BOTTOM_TO_RIGHT
            Case "BT" : arcCode = DIRECTION_BOTTOM_TO_TOP
            Case "RL" : arcCode = DIRECTION_RIGHT_TO_LEFT
            Case "RB" : arcCode = DIRECTION_RIGHT_TO_BOTTOM
            Case "RT" : arcCode = DIRECTION_RIGHT_TO_TOP
            Case "TL" : arcCode = DIRECTION_TOP_TO_LEFT
            Case "TB" : arcCode = DIRECTION_TOP_TO_BOTTOM
            Case "TR" : arcCode = DIRECTION_TOP_TO_RIGHT

            Case "LL" : arcCode = DIRECTION_LEFT_TO_LEFT
            Case "RR" : arcCode = DIRECTION_RIGHT_TO_RIGHT
            Case "TT" : arcCode = DIRECTION_TOP_TO_TOP
            Case "BB" : arcCode = DIRECTION_BOTTOM_TO_BOTTOM

            Case Else : arcCode = 0 ' Incorrect dimensions
        End Select

        ' Both conditions must hold, so a WrongWay flag with arcCode 5 still returns 0.
        If WrongWay = False AndAlso arcCode > 0 Then
            ReturnArcDim = arcCode
        Else
            ReturnArcDim = 0
        End If
ProbExit:
        Exit Function

ErrHandler:
        ' ErrMustStop decides whether Resume retries the failing statement; otherwise the error is
        ' reported under this method's name and 0 is returned.
        If ErrMustStop() Then Resume
        ErrorIn("clsBus_BarRules.ReturnArcDim", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        ReturnArcDim = 0
        GoTo ProbExit
    End Function

End Class
