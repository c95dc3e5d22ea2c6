' Builds the glazing-bar lines for the top-down band of arched (ArcExtended) and Gothic shapes.
' Each class's constructor takes a strip of height TopDownDimension at the top of Bounds. It
' passes that strip, with the shape's outline curves from DLOCurves, to its own CreateEvenLites
' and stores the resulting Curves for Draw. Draw paints the wrapped component and then those lines
' through DrawEvenLites. CreateEvenLites lays horizontal and vertical probe lines across the strip
' at evenly spaced bar edges, then clips each probe between the outline curves it meets, using the
' Calc intersection helpers.
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators

    <BarTypeAttribute(BarType.EvenLitesTopDown, DLOType.ArcExtended)> _
    Friend Class EvenLitesTopDownArc
        Inherits Decorators.EvenLitesTopDown

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            CreateLines(innerComponent.DLOInfo)
        End Sub

        ''' <summary>
        ''' The wrapped component is drawn first so the lites appear over it.
        ''' </summary>
        Public Overrides Sub Draw(ByVal surface As IDraw)
            Me.Component.Draw(surface)
            DrawEvenLites(surface, _DrawingPath)
        End Sub


#Region " Private "

        ''' <summary>
        ''' Starts as an empty Curves so the field is never Nothing; the constructor then replaces
        ''' it.
        ''' </summary>
        Private _DrawingPath As New Geometry.Curves

        Private Sub CreateLines(ByVal dloInfo As QQDraw.DrawingElementInfo.DLOInfo)
            ' Covers the full width of Bounds and the band of height TopDownDimension ending at
            ' Bounds.Top, given as x, lower edge, width and height.
            Dim topDownBounds As New Geometry.RectangleF _
                (Me.Bounds.X, Me.Bounds.Top - dloInfo.TopDownDimension, Me.Bounds.Width, dloInfo.TopDownDimension)
            _DrawingPath = CreateEvenLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, topDownBounds, DLOCurves)
        End Sub


        ''' <summary>
        ''' Picks a layout from the number of outline curves: 2 (an arc and a line), 3 (an arc, a
        ''' horizontal line and one other side) or 4 (an arc, a horizontal line and two other
        ''' sides). For any other count no branch runs and every slot of the result stays Nothing.
        ''' Rows give litesHigh horizontal bars, the first one centred on bounds.Y, and the columns
        ''' give only the interior vertical bars.
        ''' </summary>
        Protected Shared Function CreateEvenLites(ByVal litesWide As Integer, ByVal litesHigh As Integer _
                                                  , ByVal barWidth As Double, ByVal bounds As Geometry.RectangleF _
                                                  , ByVal curves As Geometry.Curves) As Geometry.Curves
            Debug.Assert(litesWide > 0, "litesWide > 0")
            Debug.Assert(litesHigh > 0, "litesHigh > 0")

            Dim i As Integer = curves.Count
            Dim j As Integer = 0
            Dim lines() As Geometry.Curve
            Dim LineSegments As LineSegment
            Dim LineSegmentsInitH, LineSegmentsInitV As LineSegment
            Dim LineSegmentsArr As LineSegment()
            Dim CircleSegmentInitH, CircleSegmentInitV As CircleSegment

            ' For example, litesHigh 3 and litesWide 2 give (3 + 1) * 2 = 8 slots: six for the
            ' three horizontal bars and two for the single vertical bar.
            ReDim lines(((litesHigh + (litesWide - 1)) * 2) - 1)

            ' With two curves only the CircleSegment is used, because the LineSegment picked up
            ' here is overwritten straight after the loop.
            If i = 2 Then
                For k As Integer = 0 To i - 1
                    If TypeOf (curves.Item(k)) Is CircleSegment Then
                        CircleSegmentInitV = CType(curves.Item(k), CircleSegment)
                    ElseIf TypeOf (curves.Item(k)) Is LineSegment Then
                        LineSegmentsInitH = CType(curves.Item(k), LineSegment)
                    End If

                Next
                ' This is the reference line at bounds.Bottom - barWidth / 2, where the vertical
                ' bars end.
                LineSegmentsInitH = New LineSegment(bounds.X, bounds.Bottom - barWidth / 2, bounds.Width, bounds.Bottom - barWidth / 2)

                For row As Integer = 0 To litesHigh - 1
                    ' Bar centres are at bounds.Y + Height * row / litesHigh. Each bar adds its
                    ' lower edge here and its upper edge after Offset += barWidth. With Height 60,
                    ' 3 rows and barWidth 4, the edge pairs are Y + (-2, 2), (18, 22) and (38,
                    ' 42).
                    Dim Offset As Double = (bounds.Height * (row / litesHigh)) - (barWidth / 2)

                    LineSegments = New LineSegment(bounds.Left - 1, bounds.Y + Offset, bounds.Right + 1, bounds.Y + Offset)

                    ' Both ends are the two points where the probe crosses the arc, so the bar
                    ' runs from one side of the arch to the other.
                    lines(j) = New LineSegment _
                        (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitV, False, False)(0) _
                         , Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitV, False, False)(1))

                    j += 1
                    Offset += barWidth
                    LineSegments = New LineSegment(bounds.Left - 1, bounds.Y + Offset, bounds.Right + 1, bounds.Y + Offset)

                    lines(j) = New LineSegment _
                        (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitV, False, False)(0) _
                         , Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitV, False, False)(1))

                    j += 1
                Next row
                For k As Integer = 0 To litesWide - 2
                    ' Vertical bar centres are at bounds.X + Width * (k + 1) / litesWide, so only
                    ' interior boundaries get bars; with Width 90 and litesWide 3, the edges are
                    ' at X + 28 and 32, and at X + 58 and 62.
                    Dim Offset As Double = (bounds.Width * (k + 1) / litesWide) - (barWidth / 2)

                    LineSegments = New LineSegment(bounds.X + Offset, bounds.Bottom - 1, bounds.X + Offset, bounds.Top + 1)

                    ' Each vertical edge runs from its first crossing with the arc down to the
                    ' reference line.
                    lines(j) = New LineSegment _
                        (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitV, False, False)(0) _
                         , Calc.LineLineIntersection(LineSegments, LineSegmentsInitH, False))
                    j += 1
                    Offset += barWidth
                    LineSegments = New LineSegment(bounds.X + Offset, bounds.Bottom - 1, bounds.X + Offset, bounds.Top + 1)

                    lines(j) = New LineSegment _
                        (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitV, False, False)(0) _
                         , Calc.LineLineIntersection(LineSegments, LineSegmentsInitH, False))
                    j += 1
                Next k

            ElseIf i = 3 Then
                ' Sorts the outline into the arc, a horizontal line (endpoint Y values equal after
                ' rounding to integers) and one non-horizontal side.
                For k As Integer = 0 To i - 1 ' Get Init Curves
                    If TypeOf (curves.Item(k)) Is CircleSegment Then
                        CircleSegmentInitH = CType(curves.Item(k), CircleSegment)
                    ElseIf TypeOf (curves.Item(k)) Is Geometry.LineSegment Then
                        If (CInt(CType(curves.Item(k), LineSegment).P0.Y) = CInt(CType(curves.Item(k), LineSegment).P1.Y)) Then
                            LineSegmentsInitH = CType(curves.Item(k), LineSegment)
                        Else
                            LineSegmentsInitV = CType(curves.Item(k), LineSegment)
                        End If
                    End If

                Next
                LineSegmentsInitH = New LineSegment(bounds.X, bounds.Bottom - barWidth / 2, bounds.Width, bounds.Bottom - barWidth / 2)

                For row As Integer = 0 To litesHigh - 1
                    Dim Offset As Double = (bounds.Height * (row / litesHigh)) - (barWidth / 2)

                    LineSegments = New LineSegment(bounds.Left - 1, bounds.Y + Offset, bounds.Right + 1, bounds.Y + Offset)

                    ' Horizontal bars here run from the arc crossing to the non-horizontal side
                    ' rather than from arc to arc.
                    lines(j) = New LineSegment _
                        (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitH, False, False)(0) _
                         , Calc.LineLineIntersection(LineSegments, LineSegmentsInitV, False))
                    j += 1
                    Offset += barWidth

                    LineSegments = New LineSegment(bounds.Left - 1, bounds.Y + Offset, bounds.Right + 1, bounds.Y + Offset)

                    lines(j) = New LineSegment _
                        (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitH, False, False)(0) _
                         , Calc.LineLineIntersection(LineSegments, LineSegmentsInitV, False))
                    j += 1
                Next row
                For k As Integer = 0 To litesWide - 2
                    Dim Offset As Double = (bounds.Width * (k + 1) / litesWide) - (barWidth / 2)

                    LineSegments = New LineSegment(bounds.X + Offset, bounds.Bottom - 1, bounds.X + Offset, bounds.Top + 1)

                    lines(j) = New LineSegment _
                        (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitH, False, False)(0) _
                         , Calc.LineLineIntersection(LineSegments, LineSegmentsInitH, False))
                    j += 1
                    Offset += barWidth
                    LineSegments = New LineSegment(bounds.X + Offset, bounds.Bottom - 1, bounds.X + Offset, bounds.Top + 1)

                    lines(j) = New LineSegment _
                        (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitH, False, False)(0) _
                         , Calc.LineLineIntersection(LineSegments, LineSegmentsInitH, False))
                    j += 1
                Next k

            ElseIf i = 4 Then
                Dim n As Integer = 0
                ' Only LineSegmentsArr(0) and (1) are read below, so the shape must supply at
                ' least two non-horizontal sides.
                ReDim LineSegmentsArr(2)
                For k As Integer = 0 To i - 1 ' Get Init Curves
                    If TypeOf (curves.Item(k)) Is CircleSegment Then
                        CircleSegmentInitH = CType(curves.Item(k), CircleSegment)
                    ElseIf TypeOf (curves.Item(k)) Is Geometry.LineSegment Then
                        If (CInt(CType(curves.Item(k), LineSegment).P0.Y) = CInt(CType(curves.Item(k), LineSegment).P1.Y)) Then
                            LineSegmentsInitH = CType(curves.Item(k), LineSegment)
                        Else
                            LineSegmentsArr(n) = CType(curves.Item(k), LineSegment)
                            n += 1
                        End If
                    End If

                Next
                Dim LineSegmentsVert1 As LineSegment
                Dim LineSegmentsVert2 As LineSegment
                ' The side with the smaller P0.X becomes Vert1 and the other becomes Vert2; the
                ' higher endpoint Y of each is then kept as that side's top.
                If LineSegmentsArr(0).P0.X < LineSegmentsArr(1).P0.X Then
                    LineSegmentsVert1 = LineSegmentsArr(0)
                    LineSegmentsVert2 = LineSegmentsArr(1)
                Else
                    LineSegmentsVert1 = LineSegmentsArr(1)
                    LineSegmentsVert2 = LineSegmentsArr(0)
                End If
                Dim ArrayLine1Max As Double
                Dim ArrayLine2Max As Double
                If LineSegmentsVert1.P0.Y > LineSegmentsVert1.P1.Y Then
                    ArrayLine1Max = LineSegmentsVert1.P0.Y
                Else : ArrayLine1Max = LineSegmentsVert1.P1.Y
                End If
                If LineSegmentsVert2.P0.Y > LineSegmentsVert2.P1.Y Then
                    ArrayLine2Max = LineSegmentsVert2.P0.Y
                Else : ArrayLine2Max = LineSegmentsVert2.P1.Y
                End If

                LineSegmentsInitH = New LineSegment(bounds.X, bounds.Bottom - barWidth / 2, bounds.Width, bounds.Bottom - barWidth / 2)

                For row As Integer = 0 To litesHigh - 1
                    Dim Offset As Double = (bounds.Height * (row / litesHigh)) - (barWidth / 2)

                    LineSegments = New LineSegment(bounds.Left - 1, bounds.Y + Offset, bounds.Right + 1, bounds.Y + Offset)

                    ' The lower edge of a bar picks the branch. Above both side tops, the bar
                    ' spans arc to arc. Above only Vert1's top, it spans arc to Vert2. Above only
                    ' Vert2's top, it spans arc to Vert1. Below both tops, it spans Vert1 to
                    ' Vert2. The upper edge reuses the same branch. A lower edge whose Y exactly
                    ' equals either top matches no branch, so that bar adds no lines and the
                    ' trailing slots of the result stay Nothing.
                    If LineSegments.P1.Y > ArrayLine1Max And LineSegments.P1.Y > ArrayLine2Max Then

                        lines(j) = New LineSegment _
                            (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitH, False, False)(0) _
                             , Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitH, False, False)(1))

                        j += 1
                        Offset += barWidth
                        LineSegments = New LineSegment(bounds.Left - 1, bounds.Y + Offset, bounds.Right + 1, bounds.Y + Offset)

                        lines(j) = New LineSegment _
                            (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitH, False, False)(0) _
                             , Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitH, False, False)(1))

                        j += 1
                    ElseIf LineSegments.P1.Y > ArrayLine1Max And LineSegments.P1.Y < ArrayLine2Max Then
                        lines(j) = New LineSegment _
                            (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitH, False, False)(0) _
                             , Calc.LineLineIntersection(LineSegments, LineSegmentsVert2, False))

                        j += 1
                        Offset += barWidth
                        LineSegments = New LineSegment(bounds.Left - 1, bounds.Y + Offset, bounds.Right + 1, bounds.Y + Offset)

                        lines(j) = New LineSegment _
                            (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitH, False, False)(0) _
                             , Calc.LineLineIntersection(LineSegments, LineSegmentsVert2, False))
                        j += 1
                    ElseIf LineSegments.P1.Y < ArrayLine1Max And LineSegments.P1.Y > ArrayLine2Max Then
                        lines(j) = New LineSegment _
                           (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitH, False, False)(0) _
                            , Calc.LineLineIntersection(LineSegments, LineSegmentsVert1, False))

                        j += 1
                        Offset += barWidth
                        LineSegments = New LineSegment(bounds.Left - 1, bounds.Y + Offset, bounds.Right + 1, bounds.Y + Offset)

                        lines(j) = New LineSegment _
                            (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitH, False, False)(0) _
                             , Calc.LineLineIntersection(LineSegments, LineSegmentsVert1, False))

                        j += 1
                    ElseIf LineSegments.P1.Y < ArrayLine1Max And LineSegments.P1.Y < ArrayLine2Max Then
                        lines(j) = New LineSegment _
                           (Calc.LineLineIntersection(LineSegments, LineSegmentsVert1, False) _
                            , Calc.LineLineIntersection(LineSegments, LineSegmentsVert2, False))

                        j += 1
                        Offset += barWidth
                        LineSegments = New LineSegment(bounds.Left - 1, bounds.Y + Offset, bounds.Right + 1, bounds.Y + Offset)

                        lines(j) = New LineSegment _
                            (Calc.LineLineIntersection(LineSegments, LineSegmentsVert1, False) _
                             , Calc.LineLineIntersection(LineSegments, LineSegmentsVert2, False))

                        j += 1
                    End If

                Next row
                ' Vertical bars work as in the other layouts, running from the arc crossing down
                ' to the reference line.
                For k As Integer = 0 To litesWide - 2
                    Dim Offset As Double = (bounds.Width * (k + 1) / litesWide) - (barWidth / 2)

                    LineSegments = New LineSegment(bounds.X + Offset, bounds.Bottom - 1, bounds.X + Offset, bounds.Top + 1)

                    lines(j) = New LineSegment _
                        (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitH, False, False)(0) _
                         , Calc.LineLineIntersection(LineSegments, LineSegmentsInitH, False))
                    j += 1
                    Offset += barWidth
                    LineSegments = New LineSegment(bounds.X + Offset, bounds.Bottom - 1, bounds.X + Offset, bounds.Top + 1)

                    lines(j) = New LineSegment _
                        (Calc.LineCircleSegmentIntersection(LineSegments, CircleSegmentInitH, False, False)(0) _
                         , Calc.LineLineIntersection(LineSegments, LineSegmentsInitH, False))
                    j += 1
                Next k

            End If
            Return New Geometry.Curves(lines)

        End Function

#End Region

    End Class

    <BarTypeAttribute(BarType.EvenLitesTopDown, DLOType.Gothic)> _
    Friend Class EvenLitesTopDownGothic
        Inherits Decorators.EvenLitesTopDown

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            CreateLines(innerComponent.DLOInfo)
        End Sub

        Public Overrides Sub Draw(ByVal surface As IDraw)
            Me.Component.Draw(surface)
            DrawEvenLites(surface, _DrawingPath)
        End Sub


#Region " Private "

        Private _DrawingPath As New Geometry.Curves

        ''' <summary>
        ''' Uses the same top band as the arched variant, passed to this class's own
        ''' CreateEvenLites.
        ''' </summary>
        Private Sub CreateLines(ByVal dloInfo As QQDraw.DrawingElementInfo.DLOInfo)
            Dim topDownBounds As New Geometry.RectangleF _
                (Me.Bounds.X, Me.Bounds.Top - dloInfo.TopDownDimension, Me.Bounds.Width, dloInfo.TopDownDimension)
            _DrawingPath = CreateEvenLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, topDownBounds, DLOCurves)
        End Sub


        ''' <summary>
        ''' Reads the outline by position, not by type: items 0 and 1 must be CircleSegments and
        ''' items 2 and 4 must be LineSegments, so curves needs at least five entries; item 3 is not
        ''' read. Slot count and bar spacing follow the same formulas as the arched version.
        ''' </summary>
        Protected Shared Function CreateEvenLites(ByVal litesWide As Integer, ByVal litesHigh As Integer _
                                                  , ByVal barWidth As Double, ByVal bounds As Geometry.RectangleF _
                                                  , ByVal curves As Geometry.Curves) As QQDraw.Geometry.Curves
            Debug.Assert(litesWide > 0, "litesWide > 0")
            Debug.Assert(litesHigh > 0, "litesHigh > 0")

            Dim i As Integer = curves.Count ' Geometry Curves
            Dim j As Integer = 0
            Dim lines() As Geometry.Curve
            Dim LineSegmentsInitH, LineSegmentsInitV, LineSegmentsVertNew As LineSegment
            Dim CircleSegmentInitH, CircleSegmentInitV As CircleSegment

            ReDim lines(((litesHigh + (litesWide - 1)) * 2) - 1)

            CircleSegmentInitH = CType(curves.Item(0), CircleSegment)
            CircleSegmentInitV = CType(curves.Item(1), CircleSegment)
            LineSegmentsInitH = CType(curves.Item(2), LineSegment)
            ' Despite its name, this is the horizontal reference line at bounds.Bottom - barWidth
            ' / 2, where the vertical bars end.
            LineSegmentsInitV = New LineSegment(bounds.X, bounds.Bottom - barWidth / 2, bounds.Width, bounds.Bottom - barWidth / 2)
            LineSegmentsVertNew = CType(curves.Item(4), LineSegment)


            For row As Integer = 0 To litesHigh - 1
                Dim Offset As Double = (bounds.Height * (row / litesHigh)) - (barWidth / 2)

                Dim LineMet As LineSegment = New LineSegment(bounds.Left - 1, bounds.Y + Offset, bounds.Right + 1, bounds.Y + Offset)


                ' Each edge is tested on its own. Above the item-4 line's P1.Y, the edge spans
                ' between the first crossings with the two arcs; otherwise it runs from the item-4
                ' line to the item-2 line. The two edges of one bar can therefore fall into
                ' different cases.
                If bounds.Y + Offset > LineSegmentsVertNew.P1.Y Then
                    lines(j) = New LineSegment _
                        (Calc.LineCircleSegmentIntersection(LineMet, CircleSegmentInitH, False, False)(0) _
                         , Calc.LineCircleSegmentIntersection(LineMet, CircleSegmentInitV, False, False)(0))
                Else
                    lines(j) = New LineSegment _
                        (Calc.LineLineIntersection(LineMet, LineSegmentsVertNew, False) _
                         , Calc.LineLineIntersection(LineMet, LineSegmentsInitH, False))
                End If
                j += 1
                Offset += barWidth

                LineMet = New LineSegment(bounds.Left - 1, bounds.Y + Offset, bounds.Right + 1, bounds.Y + Offset)

                If bounds.Y + Offset > LineSegmentsVertNew.P1.Y Then
                    lines(j) = New LineSegment _
                        (Calc.LineCircleSegmentIntersection(LineMet, CircleSegmentInitH, False, False)(0) _
                         , Calc.LineCircleSegmentIntersection(LineMet, CircleSegmentInitV, False, False)(0))
                Else
                    lines(j) = New LineSegment _
                        (Calc.LineLineIntersection(LineMet, LineSegmentsVertNew, False) _
                         , Calc.LineLineIntersection(LineMet, LineSegmentsInitH, False))
                End If
                j += 1
            Next row
            For k As Integer = 0 To litesWide - 2
                Dim Offset As Double = (bounds.Width * (k + 1) / litesWide) - (barWidth / 2)

                Dim LineMet As LineSegment = New LineSegment(bounds.X + Offset, bounds.Bottom - 1, bounds.X + Offset, bounds.Top + 1)
                Dim CirclePoint As Geometry.PointF
                ' This is the upper crossing point of the two arcs; it is recomputed on every
                ' iteration but depends only on the arcs.
                CirclePoint = Calc.TopPoint(Calc.CircleCircleIntersection(CircleSegmentInitH, CircleSegmentInitV))

                ' Edges left of that point end on the first arc and the rest end on the second,
                ' and each runs down to the reference line; with the crossing at X + 45, an edge
                ' at X + 28 uses item 0 and one at X + 62 uses item 1.
                If bounds.X + Offset < CirclePoint.X Then
                    lines(j) = New LineSegment _
                        (Calc.LineCircleSegmentIntersection(LineMet, CircleSegmentInitH, False, False)(0) _
                         , Calc.LineLineIntersection(LineMet, LineSegmentsInitV, False))
                Else
                    lines(j) = New LineSegment _
                        (Calc.LineCircleSegmentIntersection(LineMet, CircleSegmentInitV, False, False)(0) _
                         , Calc.LineLineIntersection(LineMet, LineSegmentsInitV, False))
                End If
                j += 1
                Offset += barWidth

                LineMet = New LineSegment(bounds.X + Offset, bounds.Bottom - 1, bounds.X + Offset, bounds.Top + 1)

                If bounds.X + Offset < CirclePoint.X Then
                    lines(j) = New LineSegment _
                           (Calc.LineCircleSegmentIntersection(LineMet, CircleSegmentInitH, False, False)(0) _
                            , Calc.LineLineIntersection(LineMet, LineSegmentsInitV, False))
                Else
                    lines(j) = New LineSegment _
                        (Calc.LineCircleSegmentIntersection(LineMet, CircleSegmentInitV, False, False)(0) _
                         , Calc.LineLineIntersection(LineMet, LineSegmentsInitV, False))
                End If
                j += 1
            Next k
            ' The Curves keep the order in which they were built: both edges of each row from the
            ' lowest row up, then both edges of each vertical bar from left to right.
            Return New Geometry.Curves(lines)

        End Function

#End Region

    End Class

End Namespace
