' Fills the shared g_aDLOArray with DLOEntities rectangles, one per opening, for several sector,
' side-rail, inverted-radius and transom window layouts. Each builder takes integer line arrays
' (horizontal, vertical and arc, plus offsets in one builder) and passes most of them through the
' matching Sort routine. It then picks Top, Bottom, Left and Right by position in those arrays,
' and sets ArcFlag where a bound comes from the arc array. Builders that handle several layouts
' branch on the shared g_WinType, so it must be set before the call. Any runtime error, including
' an index past the end of a short array, goes to a handler that tags the source and passes it to
' ErrorCodes.Raise_an_Error.
Option Strict Off
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.BLDraw

Partial Friend Module modTGDataUtils

    ''' <summary>
    ''' Builds four openings and needs at least two arc, six horizontal and eight vertical lines; a
    ''' shorter array makes an index fail and jumps to ErrHandler.
    ''' </summary>
    Private Sub BuildDLO_DH2Sector(ByVal aTmpArc() As Integer, ByVal aTmpHorz() As Integer, ByVal aTmpVert() As Integer)
        On Error GoTo ErrHandler

        ' ReDim without Preserve drops whatever the previous builder left in g_aDLOArray, and the
        ' loop gives each slot a new DLOEntities before the With blocks write to it.
        ReDim g_aDLOArray(3)

        For i = 0 To 3
            g_aDLOArray(i) = New DLOEntities
        Next i

        ' The indexes below are positions after these calls, so which line bounds which opening
        ' depends on the order the Sort routines leave; reordering or skipping a call changes the
        ' result.
        SortHorzDLOLines(aTmpHorz)
        SortVertDLOLines(aTmpVert)
        SortArcDLOLines(aTmpArc)

        ' Even slots are the arched openings: slot 2k takes arc k as Top, horizontal k as Bottom
        ' and verticals 2k and 2k+1 as sides, so slot 2 gets arc 1, horizontal 1, verticals 2 and
        ' 3.
        With g_aDLOArray(0)
            .Top = aTmpArc(0)
            .Bottom = aTmpHorz(0)
            .Left = aTmpVert(0)
            .Right = aTmpVert(1)
            .ArcFlag = True
        End With

        ' Odd slots are the plain openings: slot 2j+1 spans horizontals 2+j to 4+j between
        ' verticals 4+2j and 5+2j, so slot 3 runs from horizontal 3 to 5 between verticals 6 and
        ' 7.
        With g_aDLOArray(1)
            .Top = aTmpHorz(2)
            .Bottom = aTmpHorz(4)
            .Left = aTmpVert(4)
            .Right = aTmpVert(5)
        End With

        With g_aDLOArray(2)
            .Top = aTmpArc(1)
            .Bottom = aTmpHorz(1)
            .Left = aTmpVert(2)
            .Right = aTmpVert(3)
            .ArcFlag = True
        End With

        With g_aDLOArray(3)
            .Top = aTmpHorz(3)
            .Bottom = aTmpHorz(5)
            .Left = aTmpVert(6)
            .Right = aTmpVert(7)
        End With
        Exit Sub

' Any runtime error in the body lands here. If ErrorCodes.UnknownError reports the number as
' unknown, this procedure's qualified name is stored both in ErrorCodes.gsErrSource and on
' Err.Source; in every case the error is then handed to Raise_an_Error.
ErrHandler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_DH2Sector"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number
            Case Else
                ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_DH2Sector")
        End Select
        ' Resume runs the failing statement again, so it is reached only if Raise_an_Error returns
        ' instead of raising.
        Resume
    End Sub

    ''' <summary>
    ''' Same pattern as BuildDLO_DH2Sector widened to six openings; it needs at least three arcs,
    ''' nine horizontal and twelve vertical lines.
    ''' </summary>
    Private Sub BuildDLO_DH3Sector(ByVal iavArc() As Integer, ByVal iavHorz() As Integer, ByVal iavVert() As Integer)
        On Error GoTo ErrHandler

        ReDim g_aDLOArray(5)

        For i = 0 To 5
            g_aDLOArray(i) = New DLOEntities
        Next i

        SortHorzDLOLines(iavHorz)
        SortVertDLOLines(iavVert)
        SortArcDLOLines(iavArc)

        ' Arched slot 2k (k = 0 to 2) takes arc k, horizontal k and verticals 2k and 2k+1; slot 4
        ' thus gets arc 2, horizontal 2, verticals 4 and 5.
        With g_aDLOArray(0)
            .Top = iavArc(0)
            .Bottom = iavHorz(0)
            .Left = iavVert(0)
            .Right = iavVert(1)
            .ArcFlag = True
        End With

        ' Plain slot 2j+1 spans horizontals 3+j to 6+j between verticals 6+2j and 7+2j; for j = 1,
        ' slot 3 runs from horizontal 4 to 7 between verticals 8 and 9.
        With g_aDLOArray(1)
            .Top = iavHorz(3)
            .Bottom = iavHorz(6)
            .Left = iavVert(6)
            .Right = iavVert(7)
        End With

        With g_aDLOArray(2)
            .Top = iavArc(1)
            .Bottom = iavHorz(1)
            .Left = iavVert(2)
            .Right = iavVert(3)
            .ArcFlag = True
        End With

        With g_aDLOArray(3)
            .Top = iavHorz(4)
            .Bottom = iavHorz(7)
            .Left = iavVert(8)
            .Right = iavVert(9)
        End With

        With g_aDLOArray(4)
            .Top = iavArc(2)
            .Bottom = iavHorz(2)
            .Left = iavVert(4)
            .Right = iavVert(5)
            .ArcFlag = True
        End With

        With g_aDLOArray(5)
            .Top = iavHorz(5)
            .Bottom = iavHorz(8)
            .Left = iavVert(10)
            .Right = iavVert(11)
        End With
        Exit Sub

' Handled as in BuildDLO_DH2Sector, with this procedure's name as the source.
ErrHandler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_DH3Sector"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number
            Case Else
                ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_DH3Sector")
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Parameters come in horizontal, vertical, arc order, unlike the sector builders, so
    ''' positional arguments must follow it.
    ''' </summary>
    Private Sub BuildDLO_SecRail_1W(ByVal aTmpHorz() As Integer, ByVal aTmpVert() As Integer, ByVal aTmpArc() As Integer)
        On Error GoTo ErrHandler

        SortHorzDLOLines(aTmpHorz)
        SortVertDLOLines(aTmpVert)
        SortArcDLOLines(aTmpArc)

        ' Only the listed window types get a layout; for any other g_WinType no ReDim runs and
        ' g_aDLOArray keeps what it held before the call.
        Select Case g_WinType
            ' Dual: an arched opening over arc 0, then a plain one between horizontals 1 and 2
            ' using verticals 2 and 3; needs at least one arc, three horizontal and four vertical
            ' lines.
            Case WindowTypes.HorNonArchDual
                ReDim g_aDLOArray(1)

                g_aDLOArray(0) = New DLOEntities
                g_aDLOArray(1) = New DLOEntities

                With g_aDLOArray(0)
                    .Top = aTmpArc(0)
                    .Bottom = aTmpHorz(0)
                    .Left = aTmpVert(0)
                    .Right = aTmpVert(1)
                    .ArcFlag = True
                End With

                With g_aDLOArray(1)
                    .Top = aTmpHorz(1)
                    .Bottom = aTmpHorz(2)
                    .Left = aTmpVert(2)
                    .Right = aTmpVert(3)
                End With

            ' All four single variants share one arched opening bounded by arc 0, horizontal 0 and
            ' verticals 0 and 1.
            Case WindowTypes.HorNonArchSingle, WindowTypes.HorNonArchSingleLeftSash, WindowTypes.HorNonArchSingleRightSash, WindowTypes.HorNonArchSingleFixed
                ReDim g_aDLOArray(0)

                g_aDLOArray(0) = New DLOEntities

                With g_aDLOArray(0)
                    .Top = aTmpArc(0)
                    .Bottom = aTmpHorz(0)
                    .Left = aTmpVert(0)
                    .Right = aTmpVert(1)
                    .ArcFlag = True
                End With
        End Select
        Exit Sub

' Same handling as the other builders, with this procedure's name as the source.
ErrHandler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SecRail_1W"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number
            Case Else
                ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SecRail_1W")
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Same argument order as BuildDLO_SecRail_1W, and likewise leaves g_aDLOArray untouched for a
    ''' window type it does not list.
    ''' </summary>
    Private Sub BuildDLO_SecRail_2W(ByVal aTmpHorz() As Integer, ByVal aTmpVert() As Integer, ByVal aTmpArc() As Integer)
        On Error GoTo ErrHandler
        SortHorzDLOLines(aTmpHorz)
        SortVertDLOLines(aTmpVert)
        SortArcDLOLines(aTmpArc)

        Select Case g_WinType
            ' The triple layout fills the four slots exactly as BuildDLO_DH2Sector does: arched
            ' openings in slots 0 and 2, plain ones in slots 1 and 3.
            Case WindowTypes.HorNonArchTriple
                ReDim g_aDLOArray(3)

                g_aDLOArray(0) = New DLOEntities
                g_aDLOArray(1) = New DLOEntities
                g_aDLOArray(2) = New DLOEntities
                g_aDLOArray(3) = New DLOEntities

                With g_aDLOArray(0)
                    .Top = aTmpArc(0)
                    .Bottom = aTmpHorz(0)
                    .Left = aTmpVert(0)
                    .Right = aTmpVert(1)
                    .ArcFlag = True
                End With

                With g_aDLOArray(1)
                    .Top = aTmpHorz(2)
                    .Bottom = aTmpHorz(4)
                    .Left = aTmpVert(4)
                    .Right = aTmpVert(5)
                End With

                With g_aDLOArray(2)
                    .Top = aTmpArc(1)
                    .Bottom = aTmpHorz(1)
                    .Left = aTmpVert(2)
                    .Right = aTmpVert(3)
                    .ArcFlag = True
                End With

                With g_aDLOArray(3)
                    .Top = aTmpHorz(3)
                    .Bottom = aTmpHorz(5)
                    .Left = aTmpVert(6)
                    .Right = aTmpVert(7)
                End With

            ' The four dual variants build two arched openings side by side: opening k takes arc
            ' k, horizontal k and verticals 2k and 2k+1, so two arcs, two horizontals and four
            ' verticals are needed.
            Case WindowTypes.HorNonArchDualRight, WindowTypes.HorNonArchDualLeft, WindowTypes.HorNonArchDualRightFixed, WindowTypes.HorNonArchDualLeftFixed
                ReDim g_aDLOArray(1)

                g_aDLOArray(0) = New DLOEntities
                g_aDLOArray(1) = New DLOEntities

                With g_aDLOArray(0)
                    .Top = aTmpArc(0)
                    .Bottom = aTmpHorz(0)
                    .Left = aTmpVert(0)
                    .Right = aTmpVert(1)
                    .ArcFlag = True
                End With

                With g_aDLOArray(1)
                    .Top = aTmpArc(1)
                    .Bottom = aTmpHorz(1)
                    .Left = aTmpVert(2)
                    .Right = aTmpVert(3)
                    .ArcFlag = True
                End With
        End Select
        Exit Sub

ErrHandler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SecRail_2W"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number
            Case Else
                ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SecRail_2W")
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Fills six openings with the same index mapping as BuildDLO_DH3Sector; having no Select Case,
    ''' it does so whatever g_WinType holds.
    ''' </summary>
    Private Sub BuildDLO_SecRail_3W(ByVal aTmpHorz() As Integer, ByVal aTmpVert() As Integer, ByVal aTmpArc() As Integer)
        On Error GoTo ErrHandler
        ReDim g_aDLOArray(5)

        For i = 0 To 5
            g_aDLOArray(i) = New DLOEntities
        Next i

        SortHorzDLOLines(aTmpHorz)
        SortVertDLOLines(aTmpVert)
        SortArcDLOLines(aTmpArc)

        With g_aDLOArray(0)
            .Top = aTmpArc(0)
            .Bottom = aTmpHorz(0)
            .Left = aTmpVert(0)
            .Right = aTmpVert(1)
            .ArcFlag = True
        End With

        With g_aDLOArray(1)
            .Top = aTmpHorz(3)
            .Bottom = aTmpHorz(6)
            .Left = aTmpVert(6)
            .Right = aTmpVert(7)
        End With

        With g_aDLOArray(2)
            .Top = aTmpArc(1)
            .Bottom = aTmpHorz(1)
            .Left = aTmpVert(2)
            .Right = aTmpVert(3)
            .ArcFlag = True
        End With

        With g_aDLOArray(3)
            .Top = aTmpHorz(4)
            .Bottom = aTmpHorz(7)
            .Left = aTmpVert(8)
            .Right = aTmpVert(9)
        End With

        With g_aDLOArray(4)
            .Top = aTmpArc(2)
            .Bottom = aTmpHorz(2)
            .Left = aTmpVert(4)
            .Right = aTmpVert(5)
            .ArcFlag = True
        End With

        With g_aDLOArray(5)
            .Top = aTmpHorz(5)
            .Bottom = aTmpHorz(8)
            .Left = aTmpVert(10)
            .Right = aTmpVert(11)
        End With
        Exit Sub

ErrHandler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SecRail_3W"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number
            Case Else
                ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SecRail_3W")
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Every opening here is bounded above and below by arcs and has ArcFlag set. The sides come
    ''' from the horizontal, vertical or offset arrays depending on g_WinType, and unlisted types
    ''' leave g_aDLOArray unchanged.
    ''' </summary>
    Private Sub BuildDLO_InvertedRadius(ByVal vaHorz() As Integer, ByVal vaVert() As Integer, ByVal vaOffset() As Integer, ByVal vaArc() As Integer)
        On Error GoTo ErrHandler

        SortHorzDLOLines(vaHorz)
        SortVertDLOLines(vaVert)
        ' The offset lines are ordered by SortAngleDLOLines rather than the horizontal or vertical
        ' sort, and the offset indexes below assume that order.
        SortAngleDLOLines(vaOffset)
        SortArcDLOLines(vaArc)

        Select Case g_WinType

            ' Single: arcs 0 and 1 are Top and Bottom, and the first two horizontal-array lines
            ' serve as the sides.
            Case WindowTypes.HorInArchSingle
                ReDim g_aDLOArray(0)

                g_aDLOArray(0) = New DLOEntities

                With g_aDLOArray(0)
                    .Top = vaArc(0)
                    .Bottom = vaArc(1)
                    .Left = vaHorz(0)
                    .Right = vaHorz(1)
                    .ArcFlag = True
                End With

            ' Dual: opening k takes arc k above and arc k+2 below; vaHorz(0) and vaHorz(1) close
            ' the outer sides and the two vertical lines form the inner ones.
            Case WindowTypes.HorInArchDual
                ReDim g_aDLOArray(1)

                g_aDLOArray(0) = New DLOEntities
                g_aDLOArray(1) = New DLOEntities

                With g_aDLOArray(0)
                    .Top = vaArc(0)
                    .Bottom = vaArc(2)
                    .Left = vaHorz(0)
                    .Right = vaVert(0)
                    .ArcFlag = True
                End With

                With g_aDLOArray(1)
                    .Top = vaArc(1)
                    .Bottom = vaArc(3)
                    .Left = vaVert(1)
                    .Right = vaHorz(1)
                    .ArcFlag = True
                End With

            ' Triple: opening k takes arc k above and arc k+3 below, so six arcs are needed. The
            ' middle opening sits between offsets 0 and 1, while the outer ones use offset 2 and
            ' offset 3 on their inner sides.
            Case WindowTypes.HorInArchTriple
                ReDim g_aDLOArray(2)

                g_aDLOArray(0) = New DLOEntities
                g_aDLOArray(1) = New DLOEntities
                g_aDLOArray(2) = New DLOEntities

                With g_aDLOArray(0)
                    .Top = vaArc(0)
                    .Bottom = vaArc(3)
                    .Left = vaHorz(0)
                    .Right = vaOffset(2)
                    .ArcFlag = True
                End With

                With g_aDLOArray(1)
                    .Top = vaArc(1)
                    .Bottom = vaArc(4)
                    .Left = vaOffset(0)
                    .Right = vaOffset(1)
                    .ArcFlag = True
                End With

                With g_aDLOArray(2)
                    .Top = vaArc(2)
                    .Bottom = vaArc(5)
                    .Left = vaOffset(3)
                    .Right = vaHorz(1)
                    .ArcFlag = True
                End With

            ' Needs at least eight arcs, since the last bottom is vaArc(7). Opening k takes
            ' vaArc(k + 4) as Bottom.
            Case WindowTypes.HorInArchDualSunburst
                ' Sides in slot order are vaHorz(0) and offset 1, offset 0 and vertical 0,
                ' vertical 1 and offset 2, then offset 3 and vaHorz(1), so four offsets and two
                ' verticals are read.
                ReDim g_aDLOArray(3)

                g_aDLOArray(0) = New DLOEntities
                g_aDLOArray(1) = New DLOEntities
                g_aDLOArray(2) = New DLOEntities
                g_aDLOArray(3) = New DLOEntities

                With g_aDLOArray(0)
                    .Top = vaArc(0)
                    .Bottom = vaArc(4)
                    .Left = vaHorz(0)
                    .Right = vaOffset(1)
                    .ArcFlag = True
                End With

                With g_aDLOArray(1)
                    .Top = vaArc(1)
                    .Bottom = vaArc(5)
                    .Left = vaOffset(0)
                    .Right = vaVert(0)
                    .ArcFlag = True
                End With

                With g_aDLOArray(2)
                    .Top = vaArc(2)
                    .Bottom = vaArc(6)
                    .Left = vaVert(1)
                    .Right = vaOffset(2)
                    .ArcFlag = True
                End With

                With g_aDLOArray(3)
                    .Top = vaArc(3)
                    .Bottom = vaArc(7)
                    .Left = vaOffset(3)
                    .Right = vaHorz(1)
                    .ArcFlag = True
                End With

            ' Left-fixed single puts vaHorz(0) on the left and vaVert(0) on the right, with arcs 0
            ' and 1 as Top and Bottom; vaHorz(1) is not read.
            Case WindowTypes.HorInArchSingleLeftFixed
                ReDim g_aDLOArray(0)
                g_aDLOArray(0) = New DLOEntities

                With g_aDLOArray(0)
                    .Top = vaArc(0)
                    .Bottom = vaArc(1)
                    .Left = vaHorz(0)
                    .Right = vaVert(0)
                    .ArcFlag = True
                End With

            ' Reuses the arc pairing of the dual case (arc k above arc k+2), with offsets 1 and 0
            ' at the shared edge and vaVert(0) closing the right.
            Case WindowTypes.HorInArchDualRightFixed
                ReDim g_aDLOArray(1)

                g_aDLOArray(0) = New DLOEntities
                g_aDLOArray(1) = New DLOEntities

                With g_aDLOArray(0)
                    .Top = vaArc(0)
                    .Bottom = vaArc(2)
                    .Left = vaHorz(0)
                    .Right = vaOffset(1)
                    .ArcFlag = True
                End With

                With g_aDLOArray(1)
                    .Top = vaArc(1)
                    .Bottom = vaArc(3)
                    .Left = vaOffset(0)
                    .Right = vaVert(0)
                    .ArcFlag = True
                End With

            ' Offsets are read in the reverse order of HorInArchTriple: opening 0 ends at offset
            ' 3, opening 1 spans offset 2 to offset 1, and opening 2 runs from offset 0 to
            ' vaVert(0).
            Case WindowTypes.HorInArchTripleRightFixed
                ReDim g_aDLOArray(2)

                g_aDLOArray(0) = New DLOEntities
                g_aDLOArray(1) = New DLOEntities
                g_aDLOArray(2) = New DLOEntities

                With g_aDLOArray(0)
                    .Top = vaArc(0)
                    .Bottom = vaArc(3)
                    .Left = vaHorz(0)
                    .Right = vaOffset(3)
                    .ArcFlag = True
                End With

                With g_aDLOArray(1)
                    .Top = vaArc(1)
                    .Bottom = vaArc(4)
                    .Left = vaOffset(2)
                    .Right = vaOffset(1)
                    .ArcFlag = True
                End With

                With g_aDLOArray(2)
                    .Top = vaArc(2)
                    .Bottom = vaArc(5)
                    .Left = vaOffset(0)
                    .Right = vaVert(0)
                    .ArcFlag = True
                End With

            ' Right-sash variants swap the sides used by the left-fixed one: vaVert(0) is the left
            ' and vaHorz(0) the right, so only one horizontal-array line is read.
            Case WindowTypes.HorInArchSingleRightSash
                ReDim g_aDLOArray(0)

                g_aDLOArray(0) = New DLOEntities

                With g_aDLOArray(0)
                    .Top = vaArc(0)
                    .Bottom = vaArc(1)
                    .Left = vaVert(0)
                    .Right = vaHorz(0)
                    .ArcFlag = True
                End With

            ' Opening 0 runs from vaVert(0) to offset 0 and opening 1 from offset 1 to vaHorz(0),
            ' with arcs k and k+2 as Top and Bottom.
            Case WindowTypes.HorInArchDualRightSash
                ReDim g_aDLOArray(1)

                g_aDLOArray(0) = New DLOEntities
                g_aDLOArray(1) = New DLOEntities

                With g_aDLOArray(0)
                    .Top = vaArc(0)
                    .Bottom = vaArc(2)
                    .Left = vaVert(0)
                    .Right = vaOffset(0)
                    .ArcFlag = True
                End With

                With g_aDLOArray(1)
                    .Top = vaArc(1)
                    .Bottom = vaArc(3)
                    .Left = vaOffset(1)
                    .Right = vaHorz(0)
                    .ArcFlag = True
                End With

            ' Offsets run in ascending index order here: offset 0 ends opening 0, offsets 1 and 2
            ' bound the middle one, and offset 3 starts the last.
            Case WindowTypes.HorInArchTripleRightSash
                ReDim g_aDLOArray(2)

                g_aDLOArray(0) = New DLOEntities
                g_aDLOArray(1) = New DLOEntities
                g_aDLOArray(2) = New DLOEntities

                With g_aDLOArray(0)
                    .Top = vaArc(0)
                    .Bottom = vaArc(3)
                    .Left = vaVert(0)
                    .Right = vaOffset(0)
                    .ArcFlag = True
                End With

                With g_aDLOArray(1)
                    .Top = vaArc(1)
                    .Bottom = vaArc(4)
                    .Left = vaOffset(1)
                    .Right = vaOffset(2)
                    .ArcFlag = True
                End With

                With g_aDLOArray(2)
                    .Top = vaArc(2)
                    .Bottom = vaArc(5)
                    .Left = vaOffset(3)
                    .Right = vaHorz(0)
                    .ArcFlag = True
                End With

        End Select
        Exit Sub

' Same handling as the other builders, with this procedure's name as the source.
ErrHandler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_InvertedRadius"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number
            Case Else
                ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_InvertedRadius")
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Builds three plain rectangles and never sets ArcFlag, so it keeps the value a new
    ''' DLOEntities starts with; it needs six horizontal and six vertical lines.
    ''' </summary>
    Private Sub BuildDLO_DoubleSliderWTransom(ByVal vaHorz() As Integer, ByVal vaVert() As Integer)

        Dim ii As Integer

        On Error GoTo ErrHandler

        SortHorzDLOLines(vaHorz)
        SortVertDLOLines(vaVert)

        ReDim g_aDLOArray(2)

        For ii = 0 To 2
            g_aDLOArray(ii) = New DLOEntities
        Next ii

        ' Opening 0 uses the first pair of horizontals; openings 1 and 2 interleave the rest,
        ' taking horizontals 2 to 4 and 3 to 5, with verticals paired in order 0-1, 2-3, 4-5.
        With g_aDLOArray(0)
            .Top = vaHorz(0)
            .Bottom = vaHorz(1)
            .Left = vaVert(0)
            .Right = vaVert(1)
        End With

        With g_aDLOArray(1)
            .Top = vaHorz(2)
            .Bottom = vaHorz(4)
            .Left = vaVert(2)
            .Right = vaVert(3)
        End With

        With g_aDLOArray(2)
            .Top = vaHorz(3)
            .Bottom = vaHorz(5)
            .Left = vaVert(4)
            .Right = vaVert(5)
        End With
        Exit Sub

ErrHandler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_DoubleSliderWTransom"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number
            Case Else
                ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_DoubleSliderWTransom")
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Same line counts as BuildDLO_DoubleSliderWTransom but a different horizontal pairing.
    ''' </summary>
    Private Sub BuildDLO_HalfSliderOverTransom(ByVal vaHorz() As Integer, ByVal vaVert() As Integer)

        Dim ii As Integer

        On Error GoTo ErrHandler

        SortHorzDLOLines(vaHorz)
        SortVertDLOLines(vaVert)

        ReDim g_aDLOArray(2)

        For ii = 0 To 2
            g_aDLOArray(ii) = New DLOEntities
        Next ii

        ' Openings 0 and 1 interleave the first four horizontals (0 to 2 and 1 to 3), while
        ' opening 2 takes the last pair; with six sorted horizontals h0 to h5, only opening 2 uses
        ' h4 and h5.
        With g_aDLOArray(0)
            .Top = vaHorz(0)
            .Bottom = vaHorz(2)
            .Left = vaVert(0)
            .Right = vaVert(1)
        End With

        With g_aDLOArray(1)
            .Top = vaHorz(1)
            .Bottom = vaHorz(3)
            .Left = vaVert(2)
            .Right = vaVert(3)
        End With

        With g_aDLOArray(2)
            .Top = vaHorz(4)
            .Bottom = vaHorz(5)
            .Left = vaVert(4)
            .Right = vaVert(5)
        End With
        Exit Sub

ErrHandler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_HalfSliderOverTransom"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number
            Case Else
                ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_HalfSliderOverTransom")
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Builds one arched opening from arc 0, horizontal 0 and verticals 0 and 1, for any g_WinType.
    ''' </summary>
    Private Sub BuildDLO_RadiusDoorTransom(ByVal vaHorz() As Integer, ByVal vaVert() As Integer, ByVal vaArc() As Integer)

        On Error GoTo ErrHandler

        ' Only the vertical lines are sorted; vaHorz(0) and vaArc(0) are taken in the order the
        ' caller supplied them.
        SortVertDLOLines(vaVert)

        ReDim g_aDLOArray(0)
        g_aDLOArray(0) = New DLOEntities

        With g_aDLOArray(0)
            .Top = vaArc(0)
            .Bottom = vaHorz(0)
            .Left = vaVert(0)
            .Right = vaVert(1)
            .ArcFlag = True
        End With
        Exit Sub

' Same handling as the other builders, with this procedure's name as the source.
ErrHandler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_RadiusDoorTransom"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number
            Case Else
                ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_RadiusDoorTransom")
        End Select
        Resume
    End Sub

End Module
