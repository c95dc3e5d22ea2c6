' Turns arrays of CAD entity ids (lines, angled lines and arcs that outline the openings of a
' window shape) into DLOEntities records held in the shared g_aDLOArray. It also adds layers and a
' dashed line type to a DxfModel. Each fixed-layout BuildDLO_ routine first calls the Sort
' routines, which reorder the id arrays in place by position. It then reads fields from fixed
' array slots, so the sort must run before the indexing or openings get the wrong edges. The Sort
' routines are bubble sorts that look up each id through modEntityUtils and compare coordinates
' with tolerances through modUtils. Every BuildDLO_ routine replaces g_aDLOArray outright.
Imports WW.Drawing.Plotting
Imports WW.Drawing.Printing
Imports WW.Drawing.Svg
Imports WW.Math
Imports WW.Cad.Base
Imports WW.Cad.IO.Step
Imports WW.Cad.Drawing
Imports WW.Cad.Drawing.GDI
Imports WW.Cad.Drawing.Printing
Imports WW.Cad.Drawing.Svg
Imports WW.Cad.IO
Imports WW.Cad.IO.Obj
Imports WW.Cad.IO.Svg
Imports WW.Cad.Dialogs
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model.Grips
Imports WW.Cad.Model.Tables
Imports WW.Cad.Tools.Dimensioning
Imports WW.Cad.Commands
Imports WW.Cad.View.Tools
Imports WW.Cad.Tools
Imports WW.Collections.ObjectModel
Imports WW.Cad.View.Preview
Imports WW

Partial Module modTGDataUtils


    ''' <summary>
    ''' Builds three side-by-side openings: opening i takes avHorz(i) as Top, avHorz(i + 3) as
    ''' Bottom, and avVert(2i) and avVert(2i + 1) as Left and Right. Both arrays must hold at least
    ''' six ids.
    ''' </summary>
    Private Sub BuildDLO_3W(ByVal avHorz() As Integer, ByVal avVert() As Integer)
        On Error GoTo HandleError

        'had to add vert handling (Swinging, Sliding and Vent) to handle width difference between
        'Option 1 and option 2 of Double_Hung

        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)
        ' Assigning a new array discards whatever an earlier builder left in g_aDLOArray, so
        ' callers must read the result before the next build.
        g_aDLOArray = New DLOEntities() {New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities()}
        With g_aDLOArray(0)
            ' After SortHorzDLOLines the three top lines share the highest Y and come first, left
            ' to right, at slots 0 to 2, with the bottoms at 3 to 5. When all six vertical lines
            ' start at one height they sort left to right, so each opening's left and right edges
            ' sit side by side.
            .Top = avHorz(0)
            .Bottom = avHorz(3)
            .Left = avVert(0)
            .Right = avVert(1)
        End With
        With g_aDLOArray(1)
            .Top = avHorz(1)
            .Bottom = avHorz(4)
            .Left = avVert(2)
            .Right = avVert(3)
        End With
        With g_aDLOArray(2)
            .Top = avHorz(2)
            .Bottom = avHorz(5)
            .Left = avVert(4)
            .Right = avVert(5)
        End With

        Exit Sub
HandleError:
        ' If ErrMustStop returns True, Resume runs the failing statement again; otherwise ErrorIn
        ' receives the procedure name and both arrays.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("modTGDataUtils.BuildDLO_3W(avHorz,avVert)", New Object() {avHorz, avVert}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub 'BuildDLO_3W

    ''' <summary>
    ''' Builds an arc-topped transom above three side-by-side openings. avHorz needs at least seven
    ''' ids, avVert six and avArc one.
    ''' </summary>
    Private Sub BuildDLO_3W_FixedWindowW_HalfRndTransom(ByVal avHorz() As Integer, ByVal avVert() As Integer, ByVal avArc() As Integer)

        On Error GoTo HandleError

        'Fixed Window with Transom - W, Half Rd Trnsm

        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)
        SortArcDLOLines(avArc)
        g_aDLOArray = New DLOEntities() {New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities()}
        With g_aDLOArray(0)
            ' The transom's Top is an arc id, not a line id, and ArcFlag marks that; the highest
            ' horizontal after sorting is its bottom edge, and no Left or Right is set.
            .Top = avArc(0)
            .Bottom = avHorz(0)
            .ArcFlag = True
        End With
        With g_aDLOArray(1)
            ' Because slot 0 went to the transom, the three lower openings use horizontals 1 to 3
            ' as tops and 4 to 6 as bottoms, one slot later than in BuildDLO_3W.
            .Top = avHorz(1)
            .Bottom = avHorz(4)
            .Left = avVert(0)
            .Right = avVert(1)
        End With
        With g_aDLOArray(2)
            .Top = avHorz(2)
            .Bottom = avHorz(5)
            .Left = avVert(2)
            .Right = avVert(3)
        End With
        With g_aDLOArray(3)
            .Top = avHorz(3)
            .Bottom = avHorz(6)
            .Left = avVert(4)
            .Right = avVert(5)
        End With

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("modTGDataUtils.BuildDLO_3W_FixedWindowW_HalfRndTransom(avHorz,avVert,avArc)", New Object() {avHorz, avVert, avArc}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub 'BuildDLO_3W_FixedWindowW_HalfRndTransom

    ''' <summary>
    ''' Builds four side-by-side openings: tops at avHorz 0 to 3, bottoms at 4 to 7, and vertical
    ''' pairs (0,1), (2,3), (4,5), (6,7). Both arrays need eight ids.
    ''' </summary>
    Private Sub BuildDLO_4W(ByVal avHorz() As Integer, ByVal avVert() As Integer)

        On Error GoTo HandleError

        'Sliding Window
        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)
        g_aDLOArray = New DLOEntities() {New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities()}
        With g_aDLOArray(0)
            ' With tops at Y = 100 and bottoms at Y = 0, the sort puts the four Y = 100 lines
            ' first, left to right, so slot i and slot i + 4 are the top and bottom of the same
            ' column.
            .Top = avHorz(0)
            .Bottom = avHorz(4)
            .Left = avVert(0)
            .Right = avVert(1)
        End With
        With g_aDLOArray(1)
            .Top = avHorz(1)
            .Bottom = avHorz(5)
            .Left = avVert(2)
            .Right = avVert(3)
        End With
        With g_aDLOArray(2)
            .Top = avHorz(2)
            .Bottom = avHorz(6)
            .Left = avVert(4)
            .Right = avVert(5)
        End With
        With g_aDLOArray(3)
            .Top = avHorz(3)
            .Bottom = avHorz(7)
            .Left = avVert(6)
            .Right = avVert(7)
        End With

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("modTGDataUtils.BuildDLO_4W(avHorz,avVert)", New Object() {avHorz, avVert}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub 'BuildDLO_4W

    ''' <summary>
    ''' Builds one opening with two angled edges on each side and a horizontal bottom.
    ''' </summary>
    Private Sub BuildDLO_CWPentagon(ByVal aTmpArc() As Integer, ByVal aTmpHorz() As Integer, ByVal aTmpVert() As Integer, ByVal aTmpAngle() As Integer)
        Const ThisProc As String = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_CWPentagon"
        On Error GoTo HandleError

        ' Only the angle ids are sorted; aTmpHorz(0) is taken in the order the caller supplied.
        SortAngleDLOLines(aTmpAngle)

        g_aDLOArray = New DLOEntities() {New DLOEntities()}
        With g_aDLOArray(0)
            ' After SortAngleDLOLines the upper pair sits at slots 0 and 1 and the lower pair at 2
            ' and 3, with the left line of a pair first. So Left and Left2 come from the even
            ' slots and Right and Right2 from the odd ones.
            .Left = aTmpAngle(0)
            .Left2 = aTmpAngle(2)
            .Right = aTmpAngle(1)
            .Right2 = aTmpAngle(3)
            .Bottom = aTmpHorz(0)
            .AngleFlag = True
        End With

        Exit Sub
HandleError:
        ' An error with no known code gets this procedure's name as its source before it is raised
        ' again.
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = ThisProc
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
            Case Else
                Call ErrorCodes.Raise_an_Error(ThisProc)
        End Select
        ' Resume is reached only if Raise_an_Error returns, and then it retries the statement that
        ' failed.
        Resume
    End Sub

    ''' <summary>
    ''' Builds one opening bounded by two horizontals and four angled edges, laid out like the
    ''' pentagon but with a horizontal top as well.
    ''' </summary>
    Private Sub BuildDLO_CWHexagon(ByVal aTmpArc() As Integer, ByVal aTmpHorz() As Integer, ByVal aTmpVert() As Integer, ByVal aTmpAngle() As Integer)
        Const ThisProc As String = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_CWHexagon"
        On Error GoTo HandleError

        SortAngleDLOLines(aTmpAngle)
        SortHorzDLOLines(aTmpHorz)

        g_aDLOArray = New DLOEntities() {New DLOEntities()}
        With g_aDLOArray(0)
            ' SortHorzDLOLines puts the higher horizontal first, so slot 0 is the top edge and
            ' slot 1 the bottom.
            .Top = aTmpHorz(0)
            .Left = aTmpAngle(0)
            .Left2 = aTmpAngle(2)
            .Right = aTmpAngle(1)
            .Right2 = aTmpAngle(3)
            .Bottom = aTmpHorz(1)
            .AngleFlag = True
        End With

        Exit Sub
HandleError:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = ThisProc
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
            Case Else
                Call ErrorCodes.Raise_an_Error(ThisProc)
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Reorders vertical line ids in place so that lines whose start point is higher come first.
    ''' Lines whose start Y values match within 0.05 go left to right by start X.
    ''' </summary>
    Public Sub SortVertDLOLines(vaVertDLO() As Integer)
        Const ThisProc As String = "EltaVex.QuickQuote.Drawing.modTGDataUtils.SortVertDLOLines"
        On Error GoTo HandleError

        Dim vTemp As Integer
        Dim vlBot As Integer
        Dim vlTop As Integer
        Dim vnCnt1 As Integer
        Dim vnCnt2 As Integer
        Dim vnLCnt As Integer
        Dim lXStart As Double
        Dim lXEnd As Double
        Dim lYStart As Double
        Dim lYEnd As Double

        ' A Nothing array or one with a single id is already in order, so no entity is looked up.
        If vaVertDLO Is Nothing Then Exit Sub
        If vaVertDLO.Length <= 1 Then Exit Sub

        ' vnLCnt is the last index compared on the current pass, because each comparison also
        ' reads slot vnCnt2 + 1.
        vlBot = vaVertDLO.Length - 1
        vlTop = 0
        vnLCnt = vlBot - 1

        ' One pass per element; each pass carries the lowest remaining line to the end of the
        ' unsorted range.
        For vnCnt1 = vlTop To vlBot
            For vnCnt2 = vlTop To vnLCnt Step 1
                ' Only the start point is read, so a line drawn bottom-up sorts by its lower end;
                ' the ordering depends on the direction each line was drawn.
                With modEntityUtils.GetLineEntity(vaVertDLO(vnCnt2))
                    lXStart = .Start.X
                    lYStart = .Start.Y
                End With

                With modEntityUtils.GetLineEntity(vaVertDLO(vnCnt2 + 1))
                    lXEnd = .Start.X
                    lYEnd = .Start.Y
                End With

                'Is this Y Start same as Y End 0f next entity
                If modUtils.CompareEQ(lYStart, lYEnd, 0.05) Then   '0.05
                    'YEs: now check X Start to see if we swap
                    If lXStart > lXEnd Then
                        ' Same height: the line further right moves later, giving left-to-right
                        ' order.
                        vTemp = vaVertDLO(vnCnt2)
                        vaVertDLO(vnCnt2) = vaVertDLO(vnCnt2 + 1)
                        vaVertDLO(vnCnt2 + 1) = vTemp
                    End If
                Else
                    ' Different heights: the lower line moves later, so higher lines come first.
                    If lYStart < lYEnd Then
                        vTemp = vaVertDLO(vnCnt2)
                        vaVertDLO(vnCnt2) = vaVertDLO(vnCnt2 + 1)
                        vaVertDLO(vnCnt2 + 1) = vTemp
                    End If
                End If
            Next

            ' The last slot of this pass now holds its final element, so the next pass stops one
            ' comparison sooner.
            vnLCnt -= 1
        Next

        Exit Sub
HandleError:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = ThisProc
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
            Case Else
                Call ErrorCodes.Raise_an_Error(ThisProc)
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Same ordering as SortVertDLOLines, applied to horizontal lines. For example, ids A (Y 10, X
    ''' 0), B (Y 50, X 30), C (Y 50, X 0) end as C, B, A: pass one moves A to the end, and pass two
    ''' swaps B and C on X.
    ''' </summary>
    Public Sub SortHorzDLOLines(vaHorzDLO() As Integer)
        Const ThisProc As String = "EltaVex.QuickQuote.Drawing.modTGDataUtils.SortHorzDLOLines"
        On Error GoTo HandleError

        Dim vTemp As Integer
        Dim vlBot As Integer
        Dim vlTop As Integer
        Dim vnCnt1 As Integer
        Dim vnCnt2 As Integer
        Dim vnLCnt As Integer
        Dim lXStart As Double
        Dim lXEnd As Double
        Dim lYStart As Double
        Dim lYEnd As Double

        ' No Nothing check is made here, so a Nothing array raises an error that reaches the
        ' handler. An empty array skips the outer loop and a one-element array skips the inner
        ' one.
        vlBot = vaHorzDLO.Length - 1
        vlTop = 0
        vnLCnt = vlBot - 1

        For vnCnt1 = vlTop To vlBot
            For vnCnt2 = vlTop To vnLCnt Step 1
                With modEntityUtils.GetLineEntity(vaHorzDLO(vnCnt2))
                    lYStart = .Start.Y
                    lXStart = .Start.X
                End With

                With modEntityUtils.GetLineEntity(vaHorzDLO(vnCnt2 + 1))
                    lYEnd = .Start.Y
                    lXEnd = .Start.X
                End With

                'Is this Y Start same as Y End 0f next entity
                If modUtils.CompareEQ(lYStart, lYEnd, 0.05) Then   '0.05
                    'YEs: now check X Start to see if we swap
                    If lXStart > lXEnd Then  'by nature lenders are same, so check the X (needs to go from lefter to smaller [left to right] )
                        ' Same height within 0.05: the line starting further right moves later.
                        vTemp = vaHorzDLO(vnCnt2)
                        vaHorzDLO(vnCnt2) = vaHorzDLO(vnCnt2 + 1)
                        vaHorzDLO(vnCnt2 + 1) = vTemp
                    End If
                Else
                    ' Lower start Y moves later, keeping higher lines first.
                    If lYStart < lYEnd Then
                        vTemp = vaHorzDLO(vnCnt2)
                        vaHorzDLO(vnCnt2) = vaHorzDLO(vnCnt2 + 1)
                        vaHorzDLO(vnCnt2 + 1) = vTemp
                    End If
                End If
            Next
            vnLCnt -= 1
        Next

        Exit Sub
HandleError:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = ThisProc
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
            Case Else
                Call ErrorCodes.Raise_an_Error(ThisProc)
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Orders angled line ids in place: higher lines first, and a pair at the same height left to
    ''' right, matched by comparing both endpoints.
    ''' </summary>
    Public Sub SortAngleDLOLines(vaAngleDLO() As Integer)
        Const ThisProc As String = "EltaVex.QuickQuote.Drawing.modTGDataUtils.SortAngleDLOLines"
        On Error GoTo HandleError

        Dim vTemp As Integer
        Dim vlBot As Integer
        Dim vlTop As Integer
        Dim vnCnt1 As Integer
        Dim vnCnt2 As Integer
        Dim vnLCnt As Integer
        Dim lXStart As Double
        Dim lXEnd As Double
        Dim lYStart As Double
        Dim lYEnd As Double
        Dim lXEndB As Double
        Dim lXStartB As Double
        Dim lYEndB As Double
        Dim lYStartB As Double

        ' IsArray returns False for Nothing, so a missing array leaves nothing to do.
        If IsArray(vaAngleDLO) = False Then Exit Sub

        vlBot = vaAngleDLO.Length - 1
        vlTop = 0
        vnLCnt = vlBot - 1

        For vnCnt1 = vlTop To vlBot
            For vnCnt2 = vlTop To vnLCnt Step 1
                'left angle starts from top and runs down
                With modEntityUtils.GetLineEntity(vaAngleDLO(vnCnt2))
                    ' Both endpoints are read because an angled line's height is a range and not a
                    ' single Y.
                    lXEnd = .End.X
                    lYEnd = .End.Y
                    lXStart = .Start.X
                    lYStart = .Start.Y
                End With

                'right angle starts from top and runs down
                With modEntityUtils.GetLineEntity(vaAngleDLO(vnCnt2 + 1))
                    lXEndB = .End.X
                    lYEndB = .End.Y
                    lXStartB = .Start.X
                    lYStartB = .Start.Y
                End With

                ' Two lines count as the same height when both endpoint Y values match within
                ' 0.05, in the same order or reversed, so a mirrored line drawn the other way
                ' still pairs with its partner.
                If (modUtils.CompareEQ(lYStart, lYStartB, 0.05) AndAlso modUtils.CompareEQ(lYEnd, lYEndB, 0.05)) OrElse (modUtils.CompareEQ(lYStart, lYEndB, 0.05) AndAlso modUtils.CompareEQ(lYEnd, lYStartB, 0.05)) Then
                    'YEs: now check X Start to see if we swap
                    If modUtils.CompareGE(lXStart, lXStartB, 0.05) AndAlso modUtils.CompareGE(lXEnd, lXEndB, 0.05) Then
                        ' Swap when the first line's start X and end X both lie at or right of the
                        ' second's within 0.05, so the left line of a pair comes first.
                        vTemp = vaAngleDLO(vnCnt2)
                        vaAngleDLO(vnCnt2) = vaAngleDLO(vnCnt2 + 1)
                        vaAngleDLO(vnCnt2 + 1) = vTemp
                    End If
                Else
                    ' Swap when the first line is no higher at both start and end, which moves
                    ' lower lines toward the end.
                    If modUtils.CompareLE(lYStart, lYStartB, 0.05) AndAlso modUtils.CompareLE(lYEnd, lYEndB, 0.05) Then
                        vTemp = vaAngleDLO(vnCnt2)
                        vaAngleDLO(vnCnt2) = vaAngleDLO(vnCnt2 + 1)
                        vaAngleDLO(vnCnt2 + 1) = vTemp
                    End If
                End If
            Next

            vnLCnt = vnLCnt - 1
        Next

        Exit Sub
HandleError:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = ThisProc
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
            Case Else
                Call ErrorCodes.Raise_an_Error(ThisProc)
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Orders arc ids in place: larger radius first, and arcs of about equal radius left to right
    ''' by their end points.
    ''' </summary>
    Public Sub SortArcDLOLines(vaArcDLO() As Integer)
        Const ThisProc As String = "EltaVex.QuickQuote.Drawing.modTGDataUtils.SortArcDLOLines"
        On Error GoTo HandleError

        Dim vTemp As Integer
        Dim vlBot As Integer
        Dim vlTop As Integer
        Dim vnCnt1 As Integer
        Dim vnCnt2 As Integer
        Dim vnLCnt As Integer
        Dim lCenterX1 As Double
        Dim lCenterY1 As Double
        Dim lCenterX2 As Double
        Dim lCenterY2 As Double
        Dim dEndAngle1 As Double
        Dim dEndAngle2 As Double
        Dim dStartAngle1 As Double
        Dim dStartAngle2 As Double
        Dim dX1Start As Double
        Dim dX2Start As Double
        Dim dY1Start As Double
        Dim dY2Start As Double
        Dim dX1End As Double
        Dim dY1End As Double
        Dim dX2End As Double
        Dim dY2End As Double
        Dim dRadius1 As Double
        Dim dRadius2 As Double

        If IsArray(vaArcDLO) = False Then Exit Sub

        vlBot = vaArcDLO.Length - 1
        vlTop = 0
        vnLCnt = vlBot - 1

        For vnCnt1 = vlTop To vlBot
            For vnCnt2 = vlTop To vnLCnt Step 1
                'left Arc starts from top and runs down
                With modEntityUtils.GetArcEntity(vaArcDLO(vnCnt2))
                    lCenterX1 = .Center.X
                    lCenterY1 = .Center.Y
                    dRadius1 = .Radius
                    dStartAngle1 = .StartAngle
                    dEndAngle1 = .EndAngle
                End With

                ' End points come from the centre, radius and angles, with the angles passed to
                ' Math.Cos and Math.Sin as radians. For example, centre (0, 0), radius 10 and
                ' start angle π give a start point of (-10, 0).
                dX1Start = lCenterX1 + (System.Math.Cos(dStartAngle1) * dRadius1)
                dY1Start = lCenterY1 + (System.Math.Sin(dStartAngle1) * dRadius1)
                dX1End = lCenterX1 + (System.Math.Cos(dEndAngle1) * dRadius1)
                dY1End = lCenterY1 + (System.Math.Sin(dEndAngle1) * dRadius1)

                'right Arc starts from top and runs down
                With modEntityUtils.GetArcEntity(vaArcDLO(vnCnt2 + 1))
                    lCenterX2 = .Center.X
                    lCenterY2 = .Center.Y
                    dRadius2 = .Radius
                    dStartAngle2 = .StartAngle
                    dEndAngle2 = .EndAngle
                End With

                dX2Start = lCenterX2 + (System.Math.Cos(dStartAngle2) * dRadius2)
                dY2Start = lCenterY2 + (System.Math.Sin(dStartAngle2) * dRadius2)
                dX2End = lCenterX2 + (System.Math.Cos(dEndAngle2) * dRadius2)
                dY2End = lCenterY2 + (System.Math.Sin(dEndAngle2) * dRadius2)

                ' Radii within 0.5 of each other count as equal, a wider tolerance than the 0.05
                ' used for line heights.
                If modUtils.CompareEQ(dRadius1, dRadius2, 0.5) Then
                    'YEs: now check X Start to see if we swap
                    If dX1Start > dX2Start AndAlso dX1End > dX2End Then
                        ' Only when both the start and the end of the first arc lie right of the
                        ' second's do they swap.
                        vTemp = vaArcDLO(vnCnt2)
                        vaArcDLO(vnCnt2) = vaArcDLO(vnCnt2 + 1)
                        vaArcDLO(vnCnt2 + 1) = vTemp
                    End If
                Else
                    ' Smaller radius moves later; arcs of radius 20 and 30 end up with the radius
                    ' 30 arc first.
                    If dRadius1 < dRadius2 Then
                        vTemp = vaArcDLO(vnCnt2)
                        vaArcDLO(vnCnt2) = vaArcDLO(vnCnt2 + 1)
                        vaArcDLO(vnCnt2 + 1) = vTemp
                    End If
                End If
            Next

            vnLCnt = vnLCnt - 1
        Next

        Exit Sub
HandleError:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = ThisProc
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
            Case Else
                Call ErrorCodes.Raise_an_Error(ThisProc)
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Returns the layer with the given name, creating and adding it to model.Layers when no layer
    ''' of that name exists.
    ''' </summary>
    Public Function AddLayer(ByVal model As DxfModel, ByVal name As String, ByVal color As WW.Cad.Model.Color, ByVal lineType As DxfLineType, ByVal enabled As Boolean) As DxfLayer
        Dim layer As DxfLayer = Nothing

        If Not model.Layers.TryGetValue(name, layer) Then
            layer = New DxfLayer(name)
            model.Layers.Add(layer)
        End If

        ' These settings are applied to an existing layer as well, so calling again overwrites its
        ' colour, enabled state and line type, and unfreezes it.
        layer.Color = color
        layer.Enabled = enabled
        layer.LineType = lineType
        layer.Frozen = False

        Return layer
    End Function

    Public Sub AddBarLayer(ByVal model As DxfModel)
        ' Fetches the "Continuous" line type by name from model.LineTypes for the blue BARLAYER.
        AddLayer(model, "BARLAYER", Colors.Blue, model.LineTypes("Continuous"), True)
    End Sub

    Public Sub AddHandingLayer(ByVal model As DxfModel)
        ' Same as AddBarLayer, but for the black HANDING layer.
        AddLayer(model, "HANDING", Colors.Black, model.LineTypes("Continuous"), True)
    End Sub

    ''' <summary>
    ''' Adds the ACAD_ISO02W100 dashed line type once; it scans by name first so repeated calls
    ''' never add a second entry.
    ''' </summary>
    Public Sub AddLineType_DASHED(ByVal model As DxfModel)
        Dim foundExtraLineType As Boolean = False
        For Each lineType As DxfLineType In model.LineTypes
            If lineType.Name = "ACAD_ISO02W100" Then
                foundExtraLineType = True
                Exit For
            End If
        Next
        If Not foundExtraLineType Then
            ' Under the DXF convention, 12.0 is a dash length and the negative -3.0 a gap length.
            model.LineTypes.Add(New DxfLineType("ACAD_ISO02W100",
                  "ISO dash __ __ __ __ __ __ __ __ __ __ __ __ __",
                  True, 12.0, -3.0))
        End If
    End Sub

    ''' <summary>
    ''' Builds one opening with angled upper sides over vertical lower sides, a top and a bottom.
    ''' </summary>
    Private Sub BuildDLO_SWOctagonTop(ByVal aTmpHorz() As Integer, ByVal aTmpVert() As Integer, ByVal aTmpAngle() As Integer)
        Const ThisProc As String = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SWOctagonTop"
        On Error GoTo HandleError

        SortVertDLOLines(aTmpVert)
        SortHorzDLOLines(aTmpHorz)
        SortAngleDLOLines(aTmpAngle)

        g_aDLOArray = New DLOEntities() {New DLOEntities()}
        With g_aDLOArray(0)
            ' The first two sorted angle lines are the left and right upper sides; the first two
            ' sorted verticals become Left2 and Right2, and the higher horizontal is Top.
            .Left = aTmpAngle(0)
            .Left2 = aTmpVert(0)
            .Right = aTmpAngle(1)
            .Right2 = aTmpVert(1)
            .Bottom = aTmpHorz(1)
            .Top = aTmpHorz(0)
            .AngleFlag = True
        End With

        Exit Sub
HandleError:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = ThisProc
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
            Case Else
                Call ErrorCodes.Raise_an_Error(ThisProc)
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Builds any number of rectangular openings by chaining lines. It takes an unused vertical
    ''' line, finds the horizontals touching its top and bottom ends, then the vertical joining
    ''' their far ends. It marks each used id as -1 in both input arrays, so the caller's arrays are
    ''' changed.
    ''' </summary>
    Private Sub BuildDLO_Rectangular(ByVal aTmpHorz() As Integer, ByVal aTmpVert() As Integer)
        On Error GoTo HandleError

        Dim lTempX1 As Double
        Dim lTempX2 As Double
        Dim lTempY1 As Double
        Dim lTempY2 As Double
        Dim vnWidthCnt As Integer
        Dim vnWidth2Cnt As Integer
        Dim vlBotHorz As Integer
        ' -1 means no line was found for that edge, and it is the value stored for it.
        Dim vlTopVert As Integer = -1
        Dim vlLeftVert As Integer = -1
        Dim vlRightVert As Integer = -1
        Dim vnTmp As Integer
        Dim vnMax As Integer
        Dim vaWorkDLO(,) As Integer
        Dim lEndX As Double
        Dim lEndY As Double
        Dim lX As Double
        Dim lY As Double
        Dim vnCnt As Integer
        Dim vnInner As Integer
        Dim loline As DxfLine, oPoint As Point3D

        ' Each opening uses two vertical lines, so the opening count is half the vertical count.
        ' CType rounds half to even, so 5 verticals give 2 openings and 7 give 4.
        Dim vnArraySize As Integer = CType((aTmpVert.Length / 2), Integer)

        ' Row 0 is never written. Rows 1 to 4 hold edge ids and rows 5 and 6 the opening centre X
        ' and Y, one column per opening.
        ReDim vaWorkDLO(6, vnArraySize - 1)

        'NOTE* - Reset variables where applicable when looping
        'NOTE* - Vert & Horz line Start & End = Tilt Down Edge Points of line
        For vnCnt = 0 To vnArraySize - 1

            'GET ITEM FROM Vert Line ARRAY AND SET VARIABLES FOR LOOPING
            For vnInner = 0 To aTmpVert.Length - 1
                ' Finds the first vertical not yet used by an earlier opening.
                vnTmp = aTmpVert(vnInner)

                If vnTmp >= 0 Then
                    vnWidth2Cnt = vnInner
                    Exit For
                End If

            Next

            ' The For counter ends at Length only when no unused vertical was found; then the loop
            ' stops and any remaining columns keep their default of 0.
            If vnInner >= aTmpVert.Length Then
                Exit For
            End If

            ' Marking the line used stops a later opening or the opposite-side search from picking
            ' it again.
            aTmpVert(vnWidth2Cnt) = -1
            ' vlBotHorz holds the id of this vertical line, not a horizontal one.
            vlBotHorz = vnTmp

            'START: Get the DX of the Vert DLO
            With modEntityUtils.GetLineEntity(vnTmp)
                lTempX1 = .Start.X
                lTempY1 = .Start.Y

                lTempX2 = .End.X
                lTempY2 = .End.Y

                'SWAP VALUES IF NEED IF, LOGIC GOES HERE
                If lTempY1 < lTempY2 Then
                    ' Swap so point 1 is always the upper end and point 2 the lower end, whichever
                    ' way the line was drawn.
                    SwapValue(lTempX1, lTempX2)
                    SwapValue(lTempY1, lTempY2)
                End If
            End With

            ' These default to the vertical's own ends, so an edge that has no touching horizontal
            ' leaves the far points at the vertical itself.
            lEndX = lTempX1
            lEndY = lTempY1
            lX = lTempX2
            lY = lTempY2

            'END: Get the DX of the Vert DLO

            'START: Get horizontal pieces starting with the bottom
            For vnInner = 0 To aTmpHorz.Length - 1
                vnTmp = aTmpHorz(vnInner)

                '---- Get the points of the horz DLO if vnTmp has a value

                If vnTmp >= 0 Then
                    'START: bottom horizontal Line
                    loline = modEntityUtils.GetLineEntity(vnTmp)

                    oPoint = loline.Start

                    ' A horizontal whose start Y is within 0.5 of the vertical's top end, and
                    ' which touches it at either end, is the top edge.
                    If modUtils.CompareEQ(oPoint.Y, lTempY1, 0.5) Then
                        oPoint = loline.Start

                        If modUtils.CompareEQ(oPoint.X, lTempX1, 0.5) Then
                            ' vlLeftVert gets the top horizontal's id, and its other end becomes
                            ' the far point used to find the opposite vertical.
                            vlLeftVert = vnTmp

                            aTmpHorz(vnInner) = -1

                            oPoint = loline.End
                            lEndX = oPoint.X
                            oPoint = loline.End

                            lEndY = oPoint.Y
                        Else
                            'PART B: Get left & right extensions if it exists
                            oPoint = loline.End

                            ' Same match for a horizontal drawn toward the vertical, so its far
                            ' end is its start.
                            If modUtils.CompareEQ(oPoint.X, lTempX1, 0.5) Then
                                vlLeftVert = vnTmp

                                aTmpHorz(vnInner) = -1

                                oPoint = loline.Start
                                lEndX = oPoint.X
                                oPoint = loline.Start
                                lEndY = oPoint.Y
                            End If
                        End If
                    End If

                    oPoint = loline.Start
                    ' Same search at the vertical's lower end, giving the bottom horizontal in
                    ' vlRightVert and its far end in lX, lY. Each match overwrites the last, so
                    ' with several matches the last one scanned is kept.
                    If modUtils.CompareEQ(oPoint.Y, lTempY2, 0.5) Then
                        oPoint = loline.Start

                        If modUtils.CompareEQ(oPoint.X, lTempX2, 0.5) Then
                            vlRightVert = vnTmp

                            aTmpHorz(vnInner) = -1

                            oPoint = loline.End
                            lX = oPoint.X
                            oPoint = loline.End
                            lY = oPoint.Y
                        Else
                            'PART B: Get left & right extensions if it exists
                            oPoint = loline.End

                            If modUtils.CompareEQ(oPoint.X, lTempX2, 0.5) Then
                                vlRightVert = vnTmp

                                aTmpHorz(vnInner) = -1

                                oPoint = loline.Start
                                lX = oPoint.X
                                oPoint = loline.Start
                                lY = oPoint.Y
                            End If
                        End If
                    End If
                    loline = Nothing
                End If
            Next

            'END: Try for matching horizontal pieces, recording first thow that match

            'START:  Get horizontal top pieces.

            For vnInner = 0 To aTmpVert.Length - 1
                ' The opposite side is an unused vertical whose start X is near the top far end
                ' and whose end X is near the bottom far end. One of its Y values must also be
                ' near each far end.
                vnTmp = aTmpVert(vnInner)

                If vnTmp >= 0 Then
                    'START: Top Horizontal Line of current item
                    loline = modEntityUtils.GetLineEntity(vnTmp)

                    oPoint = loline.Start
                    If modUtils.CompareEQ(oPoint.X, lEndX, 0.5) Then
                        If modUtils.CompareEQ(loline.Start.Y, lEndY, 0.5) OrElse modUtils.CompareEQ(loline.End.Y, lEndY, 0.5) Then
                            oPoint = loline.End   'must be the top point
                            If modUtils.CompareEQ(oPoint.X, lX, 0.5) Then
                                If modUtils.CompareEQ(loline.End.Y, lY, 0.5) OrElse modUtils.CompareEQ(loline.Start.Y, lY, 0.5) Then
                                    vlTopVert = vnTmp

                                    aTmpVert(vnInner) = -1
                                End If
                            End If
                        End If
                    End If

                    loline = Nothing
                End If

            Next

            'reset variables
            If lTempX1 > lEndX Then
                ' If the found vertical lies left of the first, swap all values so the left
                ' vertical's id is in vlBotHorz and the right one's in vlTopVert. The X values
                ' then run left to right.
                SwapValue(lTempX1, lEndX)
                SwapValue(lTempY1, lEndY)
                SwapValue(lTempX2, lX)
                SwapValue(lTempY2, lY)
                SwapValue(vlTopVert, vlBotHorz)

            End If

            'START: Begin setting DLO array with values obtained from loops

            vaWorkDLO(1, vnCnt) = vlBotHorz
            ' Row 1 takes the left vertical, row 2 the right vertical, row 3 the top horizontal
            ' and row 4 the bottom horizontal.
            vaWorkDLO(2, vnCnt) = vlTopVert
            vaWorkDLO(3, vnCnt) = vlLeftVert
            vaWorkDLO(4, vnCnt) = vlRightVert
            ' The centre is rounded to whole units by CInt. Left X 10 and right X 35 give 22.5,
            ' which rounds to 22.
            vaWorkDLO(5, vnCnt) = CInt((lTempX1 + lEndX) / 2)
            vaWorkDLO(6, vnCnt) = CInt((lTempY1 + lTempY2) / 2)
            ' Reset so that an opening whose lines are not found holds -1 rather than the previous
            ' opening's ids. On the first pass these start at -1 from their declarations.
            vlTopVert = -1
            vlBotHorz = -1
            vlLeftVert = -1
            vlRightVert = -1
        Next

        'Begin sorting values

        vnMax = vnArraySize - 1

        ' Bubble sort of the columns: openings go left to right by centre X, and those in one
        ' column (same X) go top to bottom.
        For vnCnt = 0 To vnMax

            For vnInner = 0 To vnMax - 1
                'Store variables

                lTempX1 = vaWorkDLO(5, vnInner)
                lTempY1 = vaWorkDLO(6, vnInner)
                lTempX2 = vaWorkDLO(5, vnInner + 1)
                lTempY2 = vaWorkDLO(6, vnInner + 1)

                'Item 5 is at halfway point to horizontal change direction
                'Item 6 is at halfway point to vertical change direction
                If modUtils.CompareEQ(lTempX1, lTempX2, 0.05) Then
                    'Do the swap
                    If lTempY1 < lTempY2 Then
                        ' Same centre X and the first is lower, so all six rows move together and
                        ' the ids stay with their centre.
                        For vnWidthCnt = 1 To 6
                            vnTmp = vaWorkDLO(vnWidthCnt, vnInner)

                            vaWorkDLO(vnWidthCnt, vnInner) = vaWorkDLO(vnWidthCnt, vnInner + 1)
                            vaWorkDLO(vnWidthCnt, vnInner + 1) = vnTmp
                        Next
                    End If
                Else
                    ' Different centre X: the opening further right moves later. Centres X 100 and
                    ' X 40 swap so the X 40 opening comes first.
                    If lTempX1 > lTempX2 Then
                        For vnWidthCnt = 1 To 6
                            vnTmp = vaWorkDLO(vnWidthCnt, vnInner)
                            vaWorkDLO(vnWidthCnt, vnInner) = vaWorkDLO(vnWidthCnt, vnInner + 1)
                            vaWorkDLO(vnWidthCnt, vnInner + 1) = vnTmp
                        Next

                    End If
                End If
            Next

            vnMax -= 1
        Next

        ' ReDim without Preserve replaces g_aDLOArray with one new entry per opening.
        ReDim g_aDLOArray(vnArraySize - 1)

        For vnCnt = 0 To vnArraySize - 1
            g_aDLOArray(vnCnt) = New DLOEntities()

            With g_aDLOArray(vnCnt)
                ' Rows map to fields as left vertical → Left, right vertical → Right, top
                ' horizontal → Top and bottom horizontal → Bottom.
                .Left = vaWorkDLO(1, vnCnt)
                .Right = vaWorkDLO(2, vnCnt)
                .Top = vaWorkDLO(3, vnCnt)
                .Bottom = vaWorkDLO(4, vnCnt)
            End With
        Next

        vaWorkDLO = Nothing

        Exit Sub
HandleError:
        ' If ErrMustStop returns True, Resume retries the failing statement; otherwise ErrorIn
        ' receives the procedure name and both arrays, which may already hold -1 markers.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("modTGDataUtils.BuildDLO_Rectangular(aTmpHorz,aTmpVert)", New Object() {aTmpHorz, aTmpVert}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub 'BuildDLO_Rectangular

End Module
