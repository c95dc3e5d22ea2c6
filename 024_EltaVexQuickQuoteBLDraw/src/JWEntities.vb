' Groups drawing line segments into closed outlines (JWDlo) and reads their extent from the
' outermost lines. Lines enter a JWDlo through AddLine, or through FindAttachedLines, which
' follows shared endpoints and removes each line it takes from a caller-owned pool. Every addition
' clears the cached values. The extreme lines, midpoint, width and height are then recomputed on
' the next read, and each of those reads needs Lines to be non-empty. JWLine decides vertical and
' horizontal with a 0.5 tolerance, and JWPoint matches endpoints within 0.5, or 1.0 when an arc is
' involved. JWDlos stores finished outlines under sequential integer keys.
Imports NLog
Public Class JWDlo
    Implements IComparable


    ''' <summary>
    ''' Cached results from here through m_bottomMostLine use Nothing to mean "not yet computed".
    ''' ClearCalculatedProperties resets all of them after each AddLine.
    ''' </summary>
    Private m_midX As Double?
    Private m_midY As Double?
    Private m_DLOWidth As Double?
    Private m_DLOHeight As Double?
    ''' <summary>
    ''' Each cached extreme line is a reference to a member of Lines, so PositionInDLO changes made
    ''' through it show on the listed line.
    ''' </summary>
    Private m_rightMostLine As JWLine
    Private m_leftMostLine As JWLine
    Private m_topMostLine As JWLine
    Private m_bottomMostLine As JWLine
    Private m_entityIndex As Integer
    Private m_logger As NLog.Logger = LogManager.GetCurrentClassLogger()

#Region "Public Properties"
    ''' <summary>
    ''' Edges are kept in the order they were added. Every Calculate*MostLine routine starts from
    ''' Item(0), so reading any computed property on an empty outline throws.
    ''' </summary>
    Public Property Lines As List(Of JWLine) = New List(Of JWLine)()
    Public ReadOnly Property MidPoint As JWPoint
        Get
            ' The point is built fresh on each read with an empty type, so it compares with the
            ' 0.5 tolerance rather than the 1.0 arc tolerance.
            Return New JWPoint(MidX, MidY, String.Empty)
        End Get
    End Property
    Public ReadOnly Property MidX As Double
        Get
            If Not m_midX.HasValue Then
                CalculateMidX()
            End If
            Return m_midX.Value
        End Get
    End Property
    Public ReadOnly Property MidY As Double
        Get
            If Not m_midY.HasValue Then
                CalculateMidY()
            End If
            Return m_midY.Value
        End Get
    End Property
    Public ReadOnly Property RightMostLine As JWLine
        Get
            If m_rightMostLine Is Nothing Then
                CalculateRightMostLine()
            End If
            Return m_rightMostLine
        End Get
    End Property
    Public ReadOnly Property LeftMostLine As JWLine
        Get
            If m_leftMostLine Is Nothing Then
                CalculateLeftMostLine()
            End If
            Return m_leftMostLine
        End Get
    End Property
    Public ReadOnly Property TopMostLine As JWLine
        Get
            If m_topMostLine Is Nothing Then
                CalculateTopMostLine()
            End If
            Return m_topMostLine
        End Get
    End Property
    Public ReadOnly Property BottomMostLine As JWLine
        Get
            If m_bottomMostLine Is Nothing Then
                CalculateBottomMostLine()
            End If
            Return m_bottomMostLine
        End Get
    End Property
    ''' <summary>
    ''' The Double? cache is converted to Double on return. CalculateWidth always fills it before
    ''' this line.
    ''' </summary>
    Public ReadOnly Property DLOWidth As Double
        Get
            If Not m_DLOWidth.HasValue Then
                CalculateWidth()
            End If
            Return m_DLOWidth
        End Get
    End Property
    Public ReadOnly Property DLOHeight As Double
        Get
            If Not m_DLOHeight.HasValue Then
                CalculateHeight()
            End If
            Return m_DLOHeight
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Values are written into JWLine.PositionInDLO as integers. Right shares 2 with TopMiddle and
    ''' Bottom shares 3 with Topright, so a stored number alone does not tell them apart.
    ''' </summary>
    Private Enum EdgePositionType
        Left = 0
        TopLeft = 1
        TopMiddle = 2
        Topright = 3

        Right = 2
        Bottom = 3

    End Enum

#Region "Public Methods"

    ''' <summary>
    ''' The first line is stamped with position 0. Every call appends and returns True, and the
    ''' caches are dropped so the next property read rescans all lines.
    ''' </summary>
    Public Function AddLine(dloEdge As JWLine) As Boolean
        Dim returnValue As Boolean
        Dim tempLine As New JWLine()
        Dim bUseDLOIndex As Boolean = False
        If Lines.Count = 0 Then
            dloEdge.PositionInDLO = 0
            Lines.Add(dloEdge)
            returnValue = True
        End If

        If Not returnValue Then
            Lines.Add(dloEdge)
            returnValue = True
        End If

        If returnValue Then ClearCalculatedProperties()

        Return returnValue
    End Function

    Private Sub ClearCalculatedProperties()
        m_midX = Nothing
        m_midY = Nothing
        m_DLOWidth = Nothing
        m_DLOHeight = Nothing
        m_bottomMostLine = Nothing
        m_leftMostLine = Nothing
        m_rightMostLine = Nothing
        m_topMostLine = Nothing
    End Sub

    Private Sub CheckLinePosition(ByRef line As JWLine)
        If line Is LeftMostLine Then
            line.PositionInDLO = EdgePositionType.Left
        ElseIf line Is RightMostLine Then
            line.PositionInDLO = EdgePositionType.TopMiddle
        ElseIf line Is TopMostLine Then
            line.PositionInDLO = EdgePositionType.TopMiddle
        ElseIf line Is BottomMostLine Then
            line.PositionInDLO = EdgePositionType.Bottom
        End If
    End Sub

    ''' <summary>
    ''' Takes the smaller X of the leftmost line and the larger X of the rightmost line and averages
    ''' them. Example: left X 10/10, right X 50/52 gives (10 + 52) / 2 = 31.
    ''' </summary>
    Private Sub CalculateMidX()
        Dim lineX1 As Double = LeftMostLine.X1
        Dim lineX2 As Double = LeftMostLine.X2
        Dim X1 As Double
        Dim X2 As Double
        Dim MidX As Double
        Dim lineX3 As Double = RightMostLine.X1
        Dim lineX4 As Double = RightMostLine.X2

        If lineX1 > lineX2 Then
            X1 = lineX2
        Else
            X1 = lineX1
        End If

        If lineX3 < lineX4 Then
            X2 = lineX4
        Else
            X2 = lineX3
        End If

        MidX = (X1 + X2) / 2.0#
        m_midX = MidX
    End Sub

#End Region

    ''' <summary>
    ''' Takes the higher Y of the top line and the lower Y of the bottom line and averages them.
    ''' Example: top Y 80/80, bottom Y 20/22 gives (80 + 20) / 2 = 50.
    ''' </summary>
    Private Sub CalculateMidY()
        Dim Y1 As Double
        Dim Y2 As Double
        Dim centerY As Double
        Dim lineY2 As Double = TopMostLine.Y2
        Dim lineY1 As Double = TopMostLine.Y1
        Dim lineY3 As Double = BottomMostLine.Y1
        Dim lineY4 As Double = BottomMostLine.Y2

        If lineY1 > lineY2 Then
            Y2 = lineY1
        Else
            Y2 = lineY2
        End If

        If lineY4 < lineY3 Then
            Y1 = lineY4
        Else
            Y1 = lineY3
        End If

        centerY = (Y2 + Y1) / 2.0#
        m_midY = centerY
    End Sub

#Region "PrivateMethods"

    ''' <summary>
    ''' When both side lines have X ends within 0.5 of each other, their X1 values are subtracted
    ''' directly. Otherwise the span runs from the smaller left X to the larger right X. Example:
    ''' left X 10/10.3, right X 60/59.8 gives 60 - 10 = 50.
    ''' </summary>
    Private Sub CalculateWidth()
        Dim width As Double

        If CompareEQ(LeftMostLine.X1, LeftMostLine.X2, 0.5) AndAlso CompareEQ(RightMostLine.X1, RightMostLine.X2, 0.5) Then
            width = RightMostLine.X1 - LeftMostLine.X1
        Else
            Dim x1 As Double
            Dim x2 As Double
            Select Case True
                Case LeftMostLine.X1 > LeftMostLine.X2
                    x1 = LeftMostLine.X2
                Case Else
                    x1 = LeftMostLine.X1
            End Select

            Select Case True
                Case RightMostLine.X1 > RightMostLine.X2
                    x2 = RightMostLine.X1
                Case Else
                    x2 = RightMostLine.X2
            End Select

            width = x2 - x1

        End If
        m_DLOWidth = width
    End Sub

    Private Sub CalculateHeight()
        Dim height As Double
        ' Both top and bottom are level within 0.5. For an arc top, the height runs from the
        ' bottom line up to the arc's highest Y (center Y plus radius).
        If CompareEQ(TopMostLine.Y1, TopMostLine.Y2, 0.5) AndAlso CompareEQ(BottomMostLine.Y1, BottomMostLine.Y2, 0.5) Then
            If TopMostLine.MyLinetype.StartsWith("ARC", StringComparison.OrdinalIgnoreCase) Then
                ' If no arc entity comes back for the index, the greater endpoint Y of the top
                ' line is used instead of center Y plus radius.
                Dim circle As WW.Cad.Model.Entities.DxfArc = GetArcEntity(TopMostLine.EntityIndex)
                If circle IsNot Nothing Then
                    Dim center As WW.Math.Point3D = circle.Center
                    height = center.Y + circle.Radius
                Else
                    Select Case True
                        Case TopMostLine.Y1 > TopMostLine.Y2
                            height = TopMostLine.Y1
                        Case TopMostLine.Y1 < TopMostLine.Y2
                            height = TopMostLine.Y2
                        Case Else
                            height = TopMostLine.Y1
                    End Select
                End If
                ' Only the bottom line's Y1 is subtracted, because in this branch its two ends are
                ' already level within 0.5.
                height = height - BottomMostLine.Y1
            Else
                ' A level non-arc top simply uses the Y1 difference. Example: top Y1 100, bottom
                ' Y1 0 gives 100.
                height = TopMostLine.Y1 - BottomMostLine.Y1
            End If
        Else
            ' For sloped top or bottom lines, the height runs from the lowest bottom endpoint to
            ' the highest top endpoint. Example: top Y 100/104, bottom Y 0/2 gives 104.
            Dim y1 As Double
            Dim y2 As Double

            Select Case True
                Case TopMostLine.Y1 > TopMostLine.Y2
                    y2 = TopMostLine.Y1
                Case TopMostLine.Y2 > TopMostLine.Y1
                    y2 = TopMostLine.Y2
                Case TopMostLine.Y1 = TopMostLine.Y2
                    y2 = TopMostLine.Y1
            End Select

            Select Case True
                Case BottomMostLine.Y1 < BottomMostLine.Y2
                    y1 = BottomMostLine.Y1
                Case BottomMostLine.Y2 < BottomMostLine.Y1
                    y1 = BottomMostLine.Y2
                Case BottomMostLine.Y1 = BottomMostLine.Y2
                    y1 = BottomMostLine.Y1
            End Select
            height = y2 - y1
        End If

        m_DLOHeight = height
    End Sub

    ''' <summary>
    ''' Only vertical lines compete, but the starting candidate is Lines(0) whatever its direction.
    ''' The &lt;= test lets a later line win a tie: verticals at X 10, 5, 5 leave the last one. Each
    ''' line that takes the lead is stamped Left when it does.
    ''' </summary>
    Private Sub CalculateLeftMostLine()
        Dim tempLeft As JWLine = Lines.Item(0)
        Dim dLeft1 As Double
        Dim dLeft2 As Double

        For Each line As JWLine In Lines
            If line.IsVertical Then
                If tempLeft.X1 < tempLeft.X2 Then
                    dLeft1 = tempLeft.X1
                Else
                    dLeft1 = tempLeft.X2
                End If

                If line.X1 < line.X2 Then
                    dLeft2 = line.X1
                Else
                    dLeft2 = line.X2
                End If

                If dLeft2 <= dLeft1 Then
                    tempLeft = line
                    tempLeft.PositionInDLO = EdgePositionType.Left
                End If
            End If
        Next
        m_leftMostLine = tempLeft
    End Sub

    ''' <summary>
    ''' Mirrors the left scan, using the larger X of each vertical line and &gt;=, so the last line
    ''' at the maximum wins. Each new leader is stamped with the value 2.
    ''' </summary>
    Private Sub CalculateRightMostLine()
        Dim tempRight As JWLine = Lines.Item(0)
        Dim dRight1 As Double
        Dim dRight2 As Double

        For Each line As JWLine In Lines
            If line.IsVertical Then
                If tempRight.X1 > tempRight.X2 Then
                    dRight2 = tempRight.X1
                Else
                    dRight2 = tempRight.X2
                End If

                If line.X1 > line.X2 Then
                    dRight1 = line.X1
                Else
                    dRight1 = line.X2
                End If

                If dRight1 >= dRight2 Then
                    tempRight = line
                    tempRight.PositionInDLO = EdgePositionType.TopMiddle
                End If
            End If
        Next
        m_rightMostLine = tempRight
    End Sub

    ''' <summary>
    ''' The first pass considers horizontal lines and lines whose type is exactly "ARC". This is a
    ''' case-sensitive test, unlike the StartsWith check in CalculateHeight. The highest endpoint
    ''' wins, and ties go to the later line.
    ''' </summary>
    Private Sub CalculateTopMostLine()
        Dim tempTop As JWLine = Lines.Item(0)
        Dim dTop1 As Double
        Dim dTop2 As Double

        For Each line As JWLine In Lines
            If line.IsHorizontal OrElse line.MyLinetype.Equals("ARC") Then
                If tempTop.Y1 > tempTop.Y2 Then
                    dTop2 = tempTop.Y1
                Else
                    dTop2 = tempTop.Y2
                End If

                If line.Y1 > line.Y2 Then
                    dTop1 = line.Y1
                Else
                    dTop1 = line.Y2
                End If

                If dTop1 >= dTop2 Then
                    tempTop = line
                    tempTop.PositionInDLO = EdgePositionType.TopMiddle
                End If
            End If
        Next
        ' The second pass walks level lines with distinct X ends in list order. It replaces the
        ' candidate only while a line lies strictly higher at both ends, and stops at the first
        ' level line that does not. Example: candidate Y 50/50, then a line at 60/60 replaces it,
        ' then a line at 55/55 ends the loop.
        For Each line As JWLine In Lines
            If Not CompareEQ(line.X1, line.X2, 0.5) AndAlso CompareEQ(line.Y1, line.Y2, 0.5) Then
                If tempTop.Y1 >= line.Y1 Then
                    Exit For
                Else
                    If tempTop.Y2 >= line.Y2 Then
                        Exit For
                    Else
                        tempTop = line
                    End If
                End If
            End If
        Next
        m_topMostLine = tempTop
    End Sub

    ''' <summary>
    ''' Only horizontal lines compete. The lowest endpoint wins, ties go to the later line, and
    ''' every non-horizontal line is skipped by both remaining branches.
    ''' </summary>
    Private Sub CalculateBottomMostLine()
        Dim tempBottom As JWLine = Lines.Item(0)
        Dim dBottom1 As Double
        Dim dBottom2 As Double

        For Each line As JWLine In Lines
            If line.IsHorizontal Then
                If tempBottom.Y1 < tempBottom.Y2 Then
                    dBottom1 = tempBottom.Y1
                Else
                    dBottom1 = tempBottom.Y2
                End If

                If line.Y1 < line.Y2 Then
                    dBottom2 = line.Y1
                Else
                    dBottom2 = line.Y2
                End If

                If dBottom2 <= dBottom1 Then
                    tempBottom = line
                    tempBottom.PositionInDLO = EdgePositionType.Bottom
                End If
            ElseIf line.X1 <> line.X2 AndAlso line.Y1 <> line.Y2 Then
                Continue For
            Else : Continue For
            End If
        Next
        m_bottomMostLine = tempBottom
    End Sub
#End Region
    ''' <summary>
    ''' Scans the shared pool from index n. A line with an endpoint matching p (through
    ''' JWPoint.Equals, so within tolerance) is added, removed, and followed from its other end by
    ''' recursion. n is not advanced after a removal because the next item slides into slot n.
    ''' Example: A (0,0)-(10,0) and B (10,0)-(10,5) with p = (0,0) takes A, then B from (10,0), then
    ''' stops at (10,5).
    ''' </summary>
    Public Function FindAttachedLines(ByVal bigBucketofLines As List(Of JWLine), ByVal p As JWPoint) As Boolean
        Dim returnValue As Boolean
        Dim n As Integer = 0
        returnValue = True
        While (bigBucketofLines.Count > 0)
            If n > bigBucketofLines.Count - 1 Then
                Exit While
            End If
            Dim l As JWLine = bigBucketofLines.Item(n)
            Dim p1 As New JWPoint(l.X1, l.Y1, l.MyLinetype)
            Dim p2 As New JWPoint(l.X2, l.Y2, l.MyLinetype)
            If p1.Equals(p) Then
                Me.AddLine(l)
                bigBucketofLines.RemoveAt(n)
                FindAttachedLines(bigBucketofLines, p2)
            ElseIf p2.Equals(p) Then
                Me.AddLine(l)
                bigBucketofLines.RemoveAt(n)
                FindAttachedLines(bigBucketofLines, p1)
            Else : n = n + 1
            End If
        End While
        Return True
    End Function

#Region "IComparable"

    ''' <summary>
    ''' Outlines are ordered by their leftmost lines first. On a tie, the bottom-line comparison is
    ''' inverted, so the outline whose bottom line is higher sorts first. Any argument that is not a
    ''' JWDlo throws NotImplementedException.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If (TypeOf (obj) Is JWDlo) Then
            Dim DLOCandidate As New JWDlo()
            DLOCandidate = CType(obj, JWDlo)
            If Me.LeftMostLine.CompareTo(DLOCandidate.LeftMostLine) = -1 Then
                Return -1
            ElseIf Me.LeftMostLine.CompareTo(DLOCandidate.LeftMostLine) = 1 Then
                Return 1
            Else
                If Me.BottomMostLine.CompareTo(DLOCandidate.BottomMostLine) = -1 Then
                    Return 1
                ElseIf Me.BottomMostLine.CompareTo(DLOCandidate.BottomMostLine) = 1 Then
                    Return -1
                ElseIf Me.BottomMostLine.CompareTo(DLOCandidate.BottomMostLine) = 0 Then
                    Return 0
                Else
                    Return 1
                End If
            End If
        End If
        Throw New NotImplementedException
    End Function

#End Region

End Class

''' <summary>
''' Keys are taken from the current key count, so they run 0, 1, 2 while nothing is removed. After a
''' removal, a later AddDLO can hit an existing key, and Dictionary.Add then throws.
''' </summary>
Public Class JWDlos
    Inherits Dictionary(Of Integer, JWDlo)

    Public ReadOnly Property Count As Integer
        Get
            Return Me.Keys.Count
        End Get
    End Property

    Public Function AddDLO(ByVal currentDLO As JWDlo) As Boolean
        Me.Add(Me.Keys.Count, currentDLO)
        Return True
    End Function
End Class

Public Class JWLine
    Implements IComparable
#Region "Properties"

    ''' <summary>
    ''' This single tolerance is shared by the vertical and horizontal tests and by CompareTo.
    ''' </summary>
    Private Const LineTol As Double = 0.5
    ''' <summary>
    ''' Direction flags are computed on first read and then kept. Changing X1..Y2 afterwards does
    ''' not refresh them, because only the constructor clears them.
    ''' </summary>
    Private m_isVertical As Boolean?
    Private m_isHorizontal As Boolean?
    Public Property X1 As Double
    Public Property X2 As Double
    Public Property Y1 As Double
    Public Property Y2 As Double
    Public Property MyLinetype As String
    Public Property EntityIndex As Integer

    Public ReadOnly Property IsVertical As Boolean
        Get
            If Not m_isVertical.HasValue Then
                CalculateIsVertical()
            End If
            Return m_isVertical.Value
        End Get
    End Property
    Public ReadOnly Property IsHorizontal As Boolean
        Get
            If Not m_isHorizontal.HasValue Then
                CalculateIsHorizontal()
            End If
            Return m_isHorizontal.Value
        End Get
    End Property

    ''' <summary>
    ''' Stays Nothing until JWDlo stamps it with an EdgePositionType value or with 0 for the first
    ''' added line.
    ''' </summary>
    Public Property PositionInDLO As Integer?

#End Region

#Region "PublicMethods"

    ''' <summary>
    ''' A line is vertical only if its X ends agree within 0.5 and its Y ends do not. Example:
    ''' (10,0)-(10.3,40) is vertical, while a near-point segment is not.
    ''' </summary>
    Private Sub CalculateIsVertical()
        Dim isVertical As Boolean = False
        If CompareEQ(X1, X2, LineTol) AndAlso (Not CompareEQ(Y1, Y2, LineTol)) Then isVertical = True
        m_isVertical = isVertical
    End Sub

    ''' <summary>
    ''' Only the Y ends are tested, so a near-point segment counts as horizontal. A line can never
    ''' be both vertical and horizontal, since vertical requires the Y ends to differ.
    ''' </summary>
    Private Sub CalculateIsHorizontal()
        Dim isHorizontal As Boolean = False
        If CompareEQ(Y1, Y2, LineTol) Then isHorizontal = True
        m_isHorizontal = isHorizontal
    End Sub

#End Region

#Region " Constructor"
    Public Sub New()
        ClearCalculatedProperties()
    End Sub

    Private Sub ClearCalculatedProperties()
        m_isHorizontal = Nothing
        m_isVertical = Nothing
    End Sub
#End Region

#Region "IComparable"

    ''' <summary>
    ''' Two vertical lines compare by X1 and two horizontal lines by Y1, each within 0.5. Any other
    ''' pair compares the lower X ends, then the lower Y ends. A non-JWLine argument throws
    ''' NotImplementedException.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If TypeOf (obj) Is JWLine Then
            Dim lineCandidate As JWLine = CType(obj, JWLine)
            If lineCandidate.IsVertical AndAlso Me.IsVertical Then
                If CompareEQ(X1, lineCandidate.X1, LineTol) Then
                    Return 0
                ElseIf CompareGE(X1, lineCandidate.X1, LineTol) Then
                    Return 1
                Else
                    Return -1
                End If
            ElseIf lineCandidate.IsHorizontal AndAlso Me.IsHorizontal Then
                If CompareEQ(Y1, lineCandidate.Y1, LineTol) Then
                    Return 0
                ElseIf CompareGE(Y1, lineCandidate.Y1, LineTol) Then
                    Return 1
                Else
                    Return -1
                End If
            Else
                If CompareEQ(Math.Min(X1, X2), Math.Min(lineCandidate.X1, lineCandidate.X2), LineTol) Then
                    If CompareEQ(Math.Min(Y1, Y2), Math.Min(lineCandidate.Y1, lineCandidate.Y2), LineTol) Then
                        Return 0
                    ElseIf CompareGE(Math.Min(Y1, Y2), Math.Min(lineCandidate.Y1, lineCandidate.Y2), LineTol) Then
                        Return 1
                    Else
                        Return -1
                    End If
                Else
                    If CompareGE(Math.Min(X1, X2), Math.Min(lineCandidate.X1, lineCandidate.X2), LineTol) Then
                        Return 1
                    Else
                        Return -1
                    End If
                End If
            End If
        End If
        Throw New NotImplementedException
    End Function
#End Region

End Class

Public Class JWPoint
    Implements IComparable

    ''' <summary>
    ''' Set per instance. It becomes 1.0 when the type is "ARC" and is never lowered again.
    ''' </summary>
    Public Property tolerance As Double = 0.5
    Public Property X As Double
    Public Property Y As Double
    Public Property Type As String
    Public Sub New(newPointX As Double, newPointY As Double, entityType As String)
        X = newPointX
        Y = newPointY
        Type = entityType
        If Type = "ARC" Then
            tolerance = 1.0
        End If
    End Sub

#Region "IComparable"

    ''' <summary>
    ''' When either point is an arc, this instance's tolerance is raised to 1.0 and stays there for
    ''' later comparisons. Points order by X, then by Y when the X values match. Example: (0,0)
    ''' against (0.4,0.3) of type "LINE" returns 0.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If TypeOf (obj) Is JWPoint Then
            Dim pointCandidate As JWPoint = CType(obj, JWPoint)
            If Type = "ARC" OrElse pointCandidate.Type = "ARC" Then
                tolerance = 1.0
            End If
            If CompareEQ(X, pointCandidate.X, tolerance) AndAlso CompareEQ(Y, pointCandidate.Y, tolerance) Then
                Return 0
            ElseIf If(CompareEQ(X, pointCandidate.X, tolerance), CompareGE(Y, pointCandidate.Y, tolerance), CompareGE(X, pointCandidate.X, tolerance)) Then
                Return 1
            Else
                Return -1
            End If
        End If
        Throw New NotImplementedException
    End Function
    ''' <summary>
    ''' Equality is tolerance-based and delegates to CompareTo, so comparing with anything other
    ''' than a JWPoint throws.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Return Me.CompareTo(obj) = 0
    End Function

    ''' <summary>
    ''' Unlike Equals, this operator requires exact X and Y matches and treats two Nothing values as
    ''' equal. FindAttachedLines relies on Equals, not on this operator.
    ''' </summary>
    Public Shared Operator =(ByVal point1 As JWPoint, ByVal point2 As JWPoint) As Boolean
        If point1 Is Nothing Xor point2 Is Nothing Then Return False
        If point1 Is Nothing AndAlso point2 Is Nothing Then Return True
        If point1.X <> point2.X OrElse point1.Y <> point2.Y Then Return False
        Return True
    End Operator

    Public Shared Operator <>(ByVal point1 As JWPoint, ByVal point2 As JWPoint) As Boolean
        If point1 Is Nothing Xor point2 Is Nothing Then Return True
        If point1 Is Nothing AndAlso point2 Is Nothing Then Return False
        If point1.X = point2.X AndAlso point1.Y = point2.Y Then Return False
        Return True
    End Operator
#End Region

End Class
