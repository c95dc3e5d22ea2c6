' Builds and draws the bar edges for lites laid out diagonally inside rectangular bounds.
' CreateDiamondLites places evenly spaced points around the perimeter of the bounds. It pairs them
' symmetrically about two adjacent corners and turns each pair into two parallel lines stretched
' far beyond the bounds. DrawDiamondLites paints prepared Curves in blue and then restores the
' surface colour. Both helpers are shared and protected, so derived decorators supply the bounds,
' counts and curves.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DLO

Namespace Decorators

    ''' <summary>
    ''' Abstract base whose constructor only forwards the inner component, so all geometry work is
    ''' done by derived classes through the shared helpers.
    ''' </summary>
    Friend MustInherit Class DiamondLites
        Inherits DrawingElements.DecoratorComponent

        Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
            MyBase.New(innerComponent)
        End Sub

        ''' <summary>
        ''' Returns exactly 4 × (litesWide + litesHigh − 1) lines, two per diagonal. For litesWide =
        ''' 2 and litesHigh = 1 the perimeter holds 6 points and the result holds 8 lines. The lines
        ''' are not clipped here.
        ''' </summary>
        Protected Shared Function CreateDiamondLites(ByVal litesWide As Integer, ByVal litesHigh As Integer, ByVal barWidth As Double, ByVal bounds As RectangleF) As LineSegment()
            Debug.Assert(litesWide > 0, "litesWide > 0")
            Debug.Assert(litesHigh > 0, "litesHigh > 0")
            'litesWide = number_of_lites_horizontally - so you only worry about the lites not the bars
            'litesHigh = number_of_lites_vertically

            Dim distance As Double
            Dim seg As LineSegment
            Dim segment As LineSegment
            Dim perpDistance As Double
            Dim lineSegIndex As Integer
            Dim closeIndex As Integer
            Dim farIndex As Integer
            Dim cornerIndex As Integer
            Dim cntIndex As Integer
            Dim pts() As PointF
            Dim RetSegs() As LineSegment
            Dim startBL, endBL, startBR, endBR As PointF

            ' These are the spacings between perimeter points: distance along the vertical sides
            ' and perpDistance along the horizontal sides. For example, a 120 × 60 bounds with 3
            ' lites wide and 2 high gives perpDistance 40 and distance 30.
            distance = bounds.Height / litesHigh
            perpDistance = bounds.Width / litesWide

            ' There is one slot per perimeter point: litesWide on each horizontal side and
            ' litesHigh on each vertical side, 2 × (litesWide + litesHigh) in all.
            ReDim pts(0 To (litesHigh + litesWide) * 2 - 1)

            'setup the basic corner locations
            cntIndex = 0

            ' Each side starts at a corner, so pts(0) is (Left, Top), pts(litesWide) is (Right,
            ' Top), pts(litesWide + litesHigh) is (Right, Bottom) and pts(2 × litesWide +
            ' litesHigh) is (Left, Bottom).
            For index As Integer = 0 To litesWide - 1
                pts(cntIndex) = New PointF(bounds.Left + index * perpDistance, bounds.Top)
                cntIndex = cntIndex + 1
            Next

            For index As Integer = 0 To litesHigh - 1
                pts(cntIndex) = New PointF(bounds.Right, bounds.Top - index * distance)
                cntIndex = cntIndex + 1
            Next

            For index As Integer = 0 To litesWide - 1
                pts(cntIndex) = New PointF(bounds.Right - index * perpDistance, bounds.Bottom)
                cntIndex = cntIndex + 1
            Next

            For index As Integer = 0 To litesHigh - 1
                pts(cntIndex) = New PointF(bounds.Left, bounds.Bottom + index * distance)
                cntIndex = cntIndex + 1
            Next

            'setup return buffer
            ReDim RetSegs(0 To ((litesHigh + litesWide - 1) * 4) - 1)
            ' The buffer holds two passes of litesWide + litesHigh − 1 pairs with two lines per
            ' pair, and the assertion after the loops checks that it is filled exactly.
            lineSegIndex = 0

            ' The first pass pairs points symmetrically about the (Left, Top) corner. far walks
            ' forward from 1 and close walks back from the last point until both reach the
            ' opposite corner at index litesWide + litesHigh.
            farIndex = 1
            closeIndex = cntIndex - 1
            startBL = New PointF(bounds.Left, bounds.Bottom)
            startBR = New PointF(bounds.Right, bounds.Bottom)
            endBL = New PointF(bounds.Left, bounds.Top)
            endBR = New PointF(bounds.Right, bounds.Top)

            Do Until farIndex = closeIndex
                seg = New LineSegment(pts(farIndex), pts(closeIndex))
                ' Half the bar width is applied once against the (Left, Top) corner and once
                ' against the (Right, Bottom) corner, so each diagonal yields two lines.
                segment = Calc.LineParallelPointDistance(seg, endBL, barWidth / 2)
                ' The line is rebuilt through YFromX as a segment from x = −30000 to x = 30000, so
                ' it spans far wider than the bounds.
                RetSegs(lineSegIndex) = New LineSegment(-30000, segment.YFromX(-30000), 30000, segment.YFromX(30000))
                lineSegIndex = lineSegIndex + 1

                segment = Calc.LineParallelPointDistance(seg, startBR, barWidth / 2)
                RetSegs(lineSegIndex) = New LineSegment(-30000, segment.YFromX(-30000), 30000, segment.YFromX(30000))
                lineSegIndex = lineSegIndex + 1

                ' Modulo keeps both indices on the ring; in this pass they never wrap, but in the
                ' second pass close drops below 0 and must wrap to the end.
                farIndex = (farIndex + 1) Mod cntIndex
                closeIndex = ((closeIndex - 1) + cntIndex) Mod cntIndex
            Loop

            ' The second pass centres on the (Right, Top) corner and offsets against (Right, Top)
            ' and (Left, Bottom). It runs litesWide + litesHigh − 1 times and ends at the (Left,
            ' Bottom) corner.
            farIndex = litesWide + 1
            closeIndex = litesWide - 1

            Do Until farIndex = closeIndex

                seg = New LineSegment(pts(farIndex), pts(closeIndex))
                segment = Calc.LineParallelPointDistance(seg, endBR, barWidth / 2)
                RetSegs(lineSegIndex) = New LineSegment(-30000, segment.YFromX(-30000), 30000, segment.YFromX(30000))
                lineSegIndex = lineSegIndex + 1

                segment = Calc.LineParallelPointDistance(seg, startBL, barWidth / 2)
                RetSegs(lineSegIndex) = New LineSegment(-30000, segment.YFromX(-30000), 30000, segment.YFromX(30000))
                lineSegIndex = lineSegIndex + 1

                farIndex = (farIndex + 1) Mod cntIndex
                closeIndex = ((closeIndex - 1) + cntIndex) Mod cntIndex
            Loop

            Debug.Assert(lineSegIndex = RetSegs.Length)
            Debug.Assert(Not (RetSegs Is Nothing))
            Debug.Assert(RetSegs.Length > 0)

            Return RetSegs
        End Function

        ''' <summary>
        ''' Saves the surface ForeColor, draws every curve in blue (0, 0, 255) and then restores the
        ''' saved colour, so later drawing on the surface keeps its own colour.
        ''' </summary>
        Protected Shared Sub DrawDiamondLites(ByVal surface As EltaVex.QuickQuote.QQDraw.IDraw, ByVal drawingPath As Geometry.Curves)
            Dim oldColor As System.Drawing.Color = surface.ForeColor
            surface.ForeColor = System.Drawing.Color.FromArgb(0, 0, 255)
            For Each item As Geometry.Curve In drawingPath
                item.Draw(surface)
            Next
            surface.ForeColor = oldColor
        End Sub

    End Class


End Namespace
