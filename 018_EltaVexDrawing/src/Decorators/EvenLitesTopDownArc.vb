' Draws the bars of an even grid of lites inside a band of height TopDownDimension that reaches to
' Bounds.Top on an arched shape. The constructor builds every bar edge once from the DLO settings
' and the shape's curves, and each Draw paints the wrapped component and then those edges.
' CreateEvenLites picks its branch from the number of shape curves. Horizontal edges end on the
' arc, on the side line or at points chosen by EvenLitesArc.BarEdge, and vertical edges run from
' the arc down to a line at the band's bottom.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.Geometry.Tolerance
Namespace Decorators
    <BarType(BarTypes.EvenLitesTopDown, DLO.DLOTypes.ArcExtended)>
    Friend Class EvenLitesTopDownArc
        Inherits EvenLitesTopDown

        ''' <summary>
        ''' Bar edges are built once in the constructor and only read by Draw.
        ''' </summary>
        Private m_drawingPath As New List(Of Curve)

        'define the constructor
        Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
            MyBase.New(innerComponent)
            ' CreateLines reads Bounds and DLOCurves from the base, so it runs after the base
            ' constructor.
            CreateLines(innerComponent.DLOInfo)
        End Sub

        'define the functionality of this decorator
#Region "Draw"
        Public Overrides Sub Draw(ByVal surface As IDraw)
            ' The wrapped component is drawn first so the bars are painted over it.
            Component.Draw(surface)
            DrawEvenLites(surface, m_drawingPath)
        End Sub
#End Region

        Private Sub CreateLines(ByVal dloInfo As DrawingElementInfo.DLOInfo)
            ' Full width of Bounds with height TopDownDimension, starting TopDownDimension below
            ' Bounds.Top. For example, Top 200 and TopDownDimension 90 give Y 110 and height 90.
            Dim currentSize As New RectangleF(Bounds.X, Bounds.Top - dloInfo.TopDownDimension, Bounds.Width, dloInfo.TopDownDimension)

            m_drawingPath = CreateEvenLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, currentSize, Me.DLOCurves) 'pass the configuration to the common method
        End Sub

#Region "Shared Methods"
#Region "Create"
        ''' <summary>
        ''' Returns two edge lines per bar: first every horizontal bar in increasing Y, then the
        ''' litesWide - 1 vertical bars. A curve count other than 2, 3 or 4 returns an empty list.
        ''' Each bar is centred on its grid line with edges barWidth / 2 either side, and probe
        ''' lines reach 1 unit past the band so they cross the shape's curves.
        ''' </summary>
        Protected Shared Function CreateEvenLites(ByVal litesWide As Integer, ByVal litesHigh As Integer, ByVal barWidth As Double, ByVal bounds As RectangleF, ByVal curves As List(Of Curve)) As List(Of Curve)
            Debug.Assert(litesWide > 0, "litesWide > 0")
            Debug.Assert(litesHigh > 0, "litesHigh > 0")
            Dim count As Integer = curves.Count
            Dim uplimit As Double
            Dim BarsBoundry As LineSegment = Nothing
            Dim returnedCurves As New List(Of Curve)
            Dim X2Calc As Double
            Dim X1Calc As Double


            ' Two curves: the scan keeps the CircleSegment as the arc, and the line it finds is
            ' replaced below.
            If curves.Count = 2 Then

                Dim TopArchBar1 As Geometry.CircleSegment = Nothing
                Dim LeftBar As Geometry.LineSegment = Nothing

                For index As Integer = 0 To count - 1 Step 1
                    If TypeOf curves(index) Is CircleSegment Then
                        TopArchBar1 = curves(index)
                    ElseIf TypeOf curves(index) Is LineSegment Then
                        LeftBar = curves(index)
                    End If
                Next
                ' The level line at bounds.Bottom - barWidth / 2 is where vertical edges end.
                LeftBar = New LineSegment(bounds.X, bounds.Bottom - barWidth / 2, bounds.Width, bounds.Bottom - barWidth / 2)

                For i As Integer = 0 To litesHigh - 1 Step 1

                    ' VB's / on integers yields a Double, so i / litesHigh is a fraction. Example:
                    ' Height 90, litesHigh 3 and barWidth 6 give edges at offsets -3 and 3, 27 and
                    ' 33, then 57 and 63, which centres the bars at Y, Y + 30 and Y + 60.
                    uplimit = ((bounds.Height * (i / litesHigh) - barWidth / 2))
                    BarsBoundry = New LineSegment(bounds.Left - 1, bounds.Y + uplimit, bounds.Right + 1, bounds.Y + uplimit)
                    ' Both ends come from the arc, so the edge spans the arch side to side; the
                    ' probe must meet the arc in at least two points.
                    returnedCurves.Add(New LineSegment(Calc.LineCircleSegmentIntersection(BarsBoundry, TopArchBar1)(0), Calc.LineCircleSegmentIntersection(BarsBoundry, TopArchBar1)(1)))
                    uplimit = uplimit + barWidth
                    BarsBoundry = New LineSegment(bounds.Left - 1, bounds.Y + uplimit, bounds.Right + 1, bounds.Y + uplimit)
                    returnedCurves.Add(New LineSegment(Calc.LineCircleSegmentIntersection(BarsBoundry, TopArchBar1)(0), Calc.LineCircleSegmentIntersection(BarsBoundry, TopArchBar1)(1)))
                Next

                For j As Integer = 0 To litesWide - 2 Step 1
                    ' Only inner dividers: j + 1 runs from 1 to litesWide - 1. Example: Width 120,
                    ' litesWide 3 and barWidth 6 give edges at 37 and 43, then 77 and 83, measured
                    ' from bounds.X.
                    uplimit = ((bounds.Width * (j + 1) / litesWide - barWidth / 2))

                    BarsBoundry = New LineSegment(bounds.X + uplimit, bounds.Bottom - 1, bounds.X + uplimit, bounds.Top + 1)
                    ' The top end is the first arc crossing and the bottom end is on the level
                    ' line.
                    returnedCurves.Add(New LineSegment(Calc.LineCircleSegmentIntersection(BarsBoundry, TopArchBar1)(0), Calc.LineLineIntersection(BarsBoundry, LeftBar, False)))
                    uplimit = uplimit + barWidth
                    BarsBoundry = New LineSegment(bounds.X + uplimit, bounds.Bottom - 1, bounds.X + uplimit, bounds.Top + 1)

                    returnedCurves.Add(New LineSegment(Calc.LineCircleSegmentIntersection(BarsBoundry, TopArchBar1)(0), Calc.LineLineIntersection(BarsBoundry, LeftBar, False)))

                Next
            ElseIf curves.Count = 3 Then

                ' Three curves: the arc, one near-level line and one other line that forms the
                ' shape's side.
                Dim TopArchBar1 As Geometry.CircleSegment = Nothing
                Dim LeftBar As Geometry.LineSegment = Nothing
                Dim RightBar As Geometry.LineSegment = Nothing
                Dim index As Integer = 0
                For index = 0 To count - 1 Step 1
                    If TypeOf curves(index) Is CircleSegment Then
                        TopArchBar1 = curves(index)
                    ElseIf TypeOf curves(index) Is LineSegment Then
                        BarsBoundry = curves(index)
                        ' Lines whose end Y values differ by less than one, such as 10.4 and 9.6,
                        ' count as horizontal. The
                        ' other line becomes the side that horizontal edges end on.
                        If Math.Abs(BarsBoundry.P0.Y - BarsBoundry.P1.Y) < 1 Then
                            LeftBar = BarsBoundry
                        Else
                            RightBar = BarsBoundry
                        End If
                    End If
                Next

                ' As with two curves, the near-level line found above is replaced by the bottom
                ' line, while RightBar keeps the shape's side line.
                LeftBar = New LineSegment(bounds.X, bounds.Bottom - barWidth / 2, bounds.Width, bounds.Bottom - barWidth / 2)

                For i As Integer = 0 To litesHigh - 1 Step 1
                    uplimit = ((bounds.Height * (i / litesHigh) - barWidth / 2))
                    BarsBoundry = New LineSegment(bounds.Left - 1, bounds.Y + uplimit, bounds.Right + 1, bounds.Y + uplimit)
                    ' Horizontal edges run from the arc's first crossing to the side line, not to
                    ' a second arc crossing.
                    returnedCurves.Add(New LineSegment(Calc.LineCircleSegmentIntersection(BarsBoundry, TopArchBar1)(0), Calc.LineLineIntersection(BarsBoundry, RightBar, False)))
                    uplimit = uplimit + barWidth
                    BarsBoundry = New LineSegment(bounds.Left - 1, bounds.Y + uplimit, bounds.Right + 1, bounds.Y + uplimit)
                    returnedCurves.Add(New LineSegment(Calc.LineCircleSegmentIntersection(BarsBoundry, TopArchBar1)(0), Calc.LineLineIntersection(BarsBoundry, RightBar, False)))
                Next

                For j As Integer = 0 To litesWide - 2 Step 1
                    uplimit = ((bounds.Width * (j + 1) / litesWide - barWidth / 2))
                    BarsBoundry = New LineSegment(bounds.X + uplimit, bounds.Bottom - 1, bounds.X + uplimit, bounds.Top + 1)
                    returnedCurves.Add(New LineSegment(Calc.LineCircleSegmentIntersection(BarsBoundry, TopArchBar1)(0), Calc.LineLineIntersection(BarsBoundry, LeftBar, False)))
                    uplimit = uplimit + barWidth
                    BarsBoundry = New LineSegment(bounds.X + uplimit, bounds.Bottom - 1, bounds.X + uplimit, bounds.Top + 1)
                    returnedCurves.Add(New LineSegment(Calc.LineCircleSegmentIntersection(BarsBoundry, TopArchBar1)(0), Calc.LineLineIntersection(BarsBoundry, LeftBar, False)))
                Next
            ElseIf curves.Count = 4 Then

                ' Four curves: the arc, one near-level line and two other lines, which fill
                ' LineArray1 in the order they are found.
                Dim Upper1Bar As Geometry.CircleSegment = Nothing
                Dim ArcExtendedBar1Left As Geometry.LineSegment = Nothing
                Dim ArcExtendedBar1Right As Geometry.LineSegment = Nothing
                Dim TLineCurve As Geometry.LineSegment = Nothing
                Dim t1 As Integer = 0

                Dim LineArray1(2) As LineSegment


                For index As Integer = 0 To count - 1 Step 1
                    If TypeOf curves(index) Is CircleSegment Then
                        Upper1Bar = curves(index)
                    ElseIf TypeOf curves(index) Is LineSegment Then
                        BarsBoundry = curves(index)
                        If Math.Abs(BarsBoundry.P0.Y - BarsBoundry.P1.Y) < 1 Then
                            ArcExtendedBar1Left = BarsBoundry
                        Else
                            ' Exactly two non-level lines are expected: a third would overrun the
                            ' array, and fewer leave LineArray1(1) as Nothing for the comparison
                            ' below.
                            LineArray1(t1) = BarsBoundry
                            t1 = t1 + 1
                        End If
                    End If
                Next

                ' The line whose P0 is further left becomes the left side, which overwrites the
                ' near-level line assigned in the scan.
                If LineArray1(0).P0.X < LineArray1(1).P0.X Then
                    ArcExtendedBar1Left = LineArray1(0) ' Arc extended bar 3Left
                    ArcExtendedBar1Right = LineArray1(1) ' Arc extended bar 2Right
                Else
                    ArcExtendedBar1Left = LineArray1(1) ' Arc extended bar 3Left
                    ArcExtendedBar1Right = LineArray1(0) ' Arc extended bar 2Right
                End If
                ' X1Calc and X2Calc hold the higher end Y of the left and right side lines; ends
                ' at Y 20 and 75 give 75.
                If ArcExtendedBar1Left.P0.Y > ArcExtendedBar1Left.P1.Y Then
                    X1Calc = ArcExtendedBar1Left.P0.Y
                Else
                    X1Calc = ArcExtendedBar1Left.P1.Y
                End If
                If ArcExtendedBar1Right.P0.Y > ArcExtendedBar1Right.P1.Y Then
                    X2Calc = ArcExtendedBar1Right.P0.Y
                Else
                    X2Calc = ArcExtendedBar1Right.P1.Y
                End If

                TLineCurve = New LineSegment(bounds.X, bounds.Bottom - barWidth / 2, bounds.Width, bounds.Bottom - barWidth / 2)

                For i As Integer = 0 To litesHigh - 1 Step 1
                    uplimit = ((bounds.Height * (i / litesHigh) - barWidth / 2))
                    BarsBoundry = New LineSegment(bounds.Left - 1, bounds.Y + uplimit, bounds.Right + 1, bounds.Y + uplimit)
                    ' Each edge picks its own ends in EvenLitesArc.BarEdge, as the second may cross a
                    ' threshold that the first does not.
                    returnedCurves.Add(EvenLitesArc.BarEdge(BarsBoundry, Upper1Bar, ArcExtendedBar1Left, ArcExtendedBar1Right, X1Calc, X2Calc))
                    uplimit = uplimit + barWidth
                    BarsBoundry = New LineSegment(bounds.Left - 1, bounds.Y + uplimit, bounds.Right + 1, bounds.Y + uplimit)
                    returnedCurves.Add(EvenLitesArc.BarEdge(BarsBoundry, Upper1Bar, ArcExtendedBar1Left, ArcExtendedBar1Right, X1Calc, X2Calc))
                Next


                For j As Integer = 0 To litesWide - 2 Step 1
                    uplimit = ((bounds.Width * (j + 1) / litesWide - barWidth / 2))
                    BarsBoundry = New LineSegment(bounds.X + uplimit, bounds.Bottom - 1, bounds.X + uplimit, bounds.Top + 1)
                    ' Vertical edges ignore the side lines and run from the arc's first crossing
                    ' to the bottom line.
                    returnedCurves.Add(New LineSegment(Calc.LineCircleSegmentIntersection(BarsBoundry, Upper1Bar)(0), Calc.LineLineIntersection(BarsBoundry, TLineCurve, False)))
                    uplimit = uplimit + barWidth
                    BarsBoundry = New LineSegment(bounds.X + uplimit, bounds.Bottom - 1, bounds.X + uplimit, bounds.Top + 1)
                    returnedCurves.Add(New LineSegment(Calc.LineCircleSegmentIntersection(BarsBoundry, Upper1Bar)(0), Calc.LineLineIntersection(BarsBoundry, TLineCurve, False)))
                Next
            End If
            Return returnedCurves
        End Function

#End Region


#End Region


    End Class
End Namespace
