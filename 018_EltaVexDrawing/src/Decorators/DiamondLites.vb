Option Strict On
Option Explicit On
Option Infer Off

Imports System.Drawing

Namespace Decorators
''' <summary>
''' This is the shared base for diamond bar decorators. One method builds the bar edge lines and the
''' other paints them.
''' </summary>
Friend MustInherit Class DiamondLites
    Inherits DrawingElements.DecoratorComponent

    Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
        MyBase.New(innerComponent)
    End Sub

    ''' <summary>Creates Diamond Lites and returns the LineSegments. litesWide greater than litesHigh
    ''' creates wider diamonds, and litesWide less than litesHigh creates taller diamonds.</summary>
    ''' <param name="litesWide">The number of lites in the width.</param>
    ''' <param name="litesHigh">The number of lites in the height.</param>
    ''' <param name="barWidth">Bar Width of the diamond (does not include offset).</param>
    ''' <param name="bounds">The bounding rectangle to draw to.</param>
    ''' <returns>A one dimensional array of LineSegments - each pair of consecutive lines
    ''' gives the two edges of one diagonal bar.</returns>
    Protected Shared Function CreateDiamondLites( _
        ByVal litesWide As Integer, _
        ByVal litesHigh As Integer, _
        ByVal barWidth As Double, _
        ByVal bounds As Geometry.RectangleF) As Geometry.LineSegment()

        ' These checks run only in debug builds, so callers must always pass positive counts.
        Debug.Assert(litesWide > 0, "litesWide > 0")
        Debug.Assert(litesHigh > 0, "litesHigh > 0")

        'The first step creates an array of vertices along the outline of the
        '   bounding rectangle: litesWide points along bounds.Top, litesHigh points
        '   along bounds.Right, litesWide points along bounds.Bottom and litesHigh
        '   points along bounds.Left, (litesWide + litesHigh) * 2 points in all.
        'Each diagonal bar then runs between two of these vertices.

        Dim h As Double = bounds.Height / litesHigh
        Dim w As Double = bounds.Width / litesWide
        ' For example, litesWide 3 and litesHigh 2 give 10 vertices, with indices 0 to 9.
        Dim aPoints((litesHigh + litesWide) * 2 - 1) As Geometry.PointF

        Dim i As Integer = 0

        ' Define the vertices along the top of the rectangle
        For n As Integer = 0 To litesWide - 1
            aPoints(i) = New Geometry.PointF(bounds.Left + (n * w), bounds.Top)
            i += 1
        Next

        ' Traverse along the right side of the rectangle
        For n As Integer = 0 To litesHigh - 1
            ' The right side steps down from Top and the left side up from Bottom, so Top must be
            ' the larger Y.
            aPoints(i) = New Geometry.PointF(bounds.Right, bounds.Top - (n * h))
            i += 1
        Next

        ' Define the vertices along the bottom of the rectangle
        For n As Integer = 0 To litesWide - 1
            aPoints(i) = New Geometry.PointF(bounds.Right - (n * w), bounds.Bottom)
            i += 1
        Next

        ' Traverse along the left side of the rectangle
        For n As Integer = 0 To litesHigh - 1
            aPoints(i) = New Geometry.PointF(bounds.Left, bounds.Bottom + (n * h))
            i += 1
        Next

        ' Each loop runs litesWide + litesHigh - 1 times and adds two lines per pass. With 3 and 2
        ' that is 4 passes, giving 8 lines per loop and 16 in all.
        Dim aLines() As Geometry.LineSegment = _
            New Geometry.LineSegment((litesHigh + litesWide - 1) * 4 - 1) {}

        Dim index As Integer = 0

        'diagonal bar 1
        Dim index1, index2 As Integer
        Dim top1, bottom1, bottomEnd, topEnd As Geometry.PointF
        Dim midCurve As Geometry.LineSegment

        index1 = 1
        index2 = i - 1
        bottom1 = New Geometry.PointF(bounds.Left, bounds.Bottom)
        bottomEnd = New Geometry.PointF(bounds.Right, bounds.Bottom)
        top1 = New Geometry.PointF(bounds.Left, bounds.Top)
        topEnd = New Geometry.PointF(bounds.Right, bounds.Top)

        ' both indexes walk toward each other until they meet.
        Do While index1 <> index2
            '-----------------both edges of the bar----------------------------------------
            midCurve = New Geometry.LineSegment(aPoints(index1), aPoints(index2))

            aLines(index) = Geometry.Calc.LineParallelPointDistance( _
                midCurve, top1, barWidth / 2.0)

            ' Each edge is stretched from x = -30000 to 30000 so it spans any bounds; the result
            ' is not trimmed here.
            aLines(index) = New Geometry.LineSegment( _
                -30000, aLines(index).YFromX(-30000), 30000, aLines(index).YFromX(30000))

            index += 1

            aLines(index) = Geometry.Calc.LineParallelPointDistance( _
            midCurve, bottomEnd, barWidth / 2.0)

            aLines(index) = New Geometry.LineSegment( _
                -30000, aLines(index).YFromX(-30000), 30000, aLines(index).YFromX(30000))

            index += 1
            '------------------------------------------------------------------------------------
            index1 = (index1 + 1) Mod i
            index2 = (index2 - 1 + i) Mod i
        Loop

        '------------------------------------------------------------------------------------

        'diagonal bar 2

        index1 = litesWide + 1
        ' The second family is centred on vertex litesWide, the top right corner, rather than
        ' vertex 0, the top left, so its bars slope the other way.
        index2 = litesWide - 1

        Do While index1 <> index2
            '--------------------------------------------------------------------------------------
            midCurve = New Geometry.LineSegment(aPoints(index1), aPoints(index2))

            aLines(index) = Geometry.Calc.LineParallelPointDistance( _
                midCurve, topEnd, barWidth / 2.0)

            aLines(index) = New Geometry.LineSegment( _
                -30000, aLines(index).YFromX(-30000), 30000, aLines(index).YFromX(30000))

            index += 1

            aLines(index) = Geometry.Calc.LineParallelPointDistance( _
            midCurve, bottom1, barWidth / 2.0)

            aLines(index) = New Geometry.LineSegment( _
                -30000, aLines(index).YFromX(-30000), 30000, aLines(index).YFromX(30000))

            index += 1

            index1 = (index1 + 1) Mod i
            index2 = (index2 - 1 + i) Mod i
        Loop

        ' Both loops together must fill the array exactly.
        Debug.Assert(index = aLines.Length)
        Debug.Assert(Not aLines Is Nothing)
        Debug.Assert(aLines.Length > 0)

        Return aLines
    End Function

    ''' <summary>Draws the curves of the diamond lites in the path specified</summary>
    Protected Shared Sub DrawDiamondLites( _
        ByVal surface As IDraw, _
        ByVal drawingPath As List(Of Geometry.Curve))
        Dim oldForeColor As Color

        With surface
            oldForeColor = surface.ForeColor
            .ForeColor = Color.FromArgb(0, 0, 255)

            For Each c As Geometry.Curve In drawingPath
                c.Draw(surface)
            Next
            .ForeColor = oldForeColor
        End With
    End Sub
End Class
End Namespace
