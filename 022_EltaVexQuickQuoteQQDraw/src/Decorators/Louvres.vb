' Adds evenly spaced horizontal louvre lines inside a glazing outline and draws them in blue over
' the wrapped component. The shared base class splits a rectangle into LitesHigh equal strips and
' draws prepared curves with a temporary colour. The rectangle and polygon variants, registered by
' BarTypeAttribute for the two outline shapes, build their clipped lines once in the constructor
' and only replay them in Draw. The polygon variant first derives a bounding box from the outline,
' while the rectangle variant uses Bounds directly.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports System.Diagnostics

Namespace Decorators

    Friend MustInherit Class Louvres
        Inherits DecoratorComponent

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
        End Sub

        ''' <summary>
        ''' Returns litesHigh - 1 dividing lines, one for each boundary between strips. Example:
        ''' litesHigh 4 with height 100 from Bottom 0 gives y = 25, 50 and 75, and litesHigh 1 gives
        ''' an empty array. Debug.Assert checks only run in debug builds.
        ''' </summary>
        Protected Shared Function CreateLouvres(litesHigh As Integer, bounds As RectangleF) As LineSegment()
            Debug.Assert(litesHigh > 0)
            Dim y As Double
            Dim i As Integer = 0
            Dim lines As LineSegment() = New LineSegment(litesHigh - 2) {}
            Dim louvreHeight As Double = bounds.Height / litesHigh

            For idx As Integer = 0 To litesHigh - 2
                y = bounds.Bottom + (idx + 1) * louvreHeight
                ' Each line overshoots the bounds by one unit on both sides, so it reaches past
                ' the box edges before clipping.
                lines(idx) = New LineSegment(bounds.Left - 1, y, bounds.Right + 1, y)
            Next
            Debug.Assert(Not lines Is Nothing)
            If litesHigh > 1 Then Debug.Assert(lines.Length > 0)
            Return lines
        End Function

        Protected Shared Sub DrawLouvres(surface As IDraw, drawingPath As Curves)
            ' The current ForeColor is saved and restored so that the blue applies only to the
            ' louvres.
            Dim Current As System.Drawing.Color = surface.ForeColor
            surface.ForeColor = System.Drawing.Color.FromArgb(0, 0, 255)
            For Each curve As Curve In drawingPath
                curve.Draw(surface)
            Next
            surface.ForeColor = Current
        End Sub
    End Class

    <EltaVex.QuickQuote.QQDraw.DrawingElements.BarTypeAttribute(BarType.Louvre, DLO.DLOType.Polygon)> Friend Class LouvresPolygon
        Inherits Louvres
        Private _DrawingPath As New Curves

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            Me.CreateLines(innerComponent.DLOInfo)
        End Sub
        Public Overrides Sub Draw(ByVal surface As QQDraw.IDraw)
            MyBase.Component.Draw(surface)
            DrawLouvres(surface, Me._DrawingPath)
        End Sub
        ''' <summary>
        ''' Each outline curve is cast to LineSegment, so the outline must consist only of line
        ''' segments. The min/max loop builds the box that spans every end point.
        ''' </summary>
        Private Sub CreateLines(ByVal dloInfo As DLOInfo)
            Dim boundsOfPolygon As RectangleF
            Dim curves As Curves = Me.DLOCurves
            Dim louvreCurves As LineSegment() 'individual louvres of the rectangle containing the polygon
            Dim xMin As Double = Double.MaxValue
            Dim xMax As Double = Double.MinValue
            Dim yMin As Double = Double.MaxValue
            Dim yMax As Double = Double.MinValue
            'get bounds of curves
            For Each curve As LineSegment In curves
                With curve
                    xMin = Math.Min(xMin, (Math.Min(.P0.X, .P1.X)))
                    xMax = Math.Max(xMax, (Math.Max(.P0.X, .P1.X)))

                    yMin = Math.Min(yMin, (Math.Min(.P0.Y, .P1.Y)))
                    yMax = Math.Max(yMax, (Math.Max(.P0.Y, .P1.Y)))
                End With
            Next
            boundsOfPolygon = New RectangleF(xMin, yMin, xMax - xMin, yMax - yMin)
            'create louvre curves
            louvreCurves = CreateLouvres(dloInfo.LitesHigh, boundsOfPolygon)
            ' add the clipped louvre curves to the drawing path
            For Each louvreCurve As LineSegment In louvreCurves
                ' Each louvre is clipped against the outline curves before it is stored for Draw.
                Me._DrawingPath.Add(Calc.ClipCurveToPolygon(louvreCurve, curves))
            Next
        End Sub
    End Class

    <EltaVex.QuickQuote.QQDraw.DrawingElements.BarTypeAttribute(BarType.Louvre, DLO.DLOType.Rectangle)> Friend Class LouvresRectangle
        Inherits Louvres
        Private _DrawingPath As New Curves

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            Me.CreateLines(innerComponent.DLOInfo)
        End Sub
        Public Overrides Sub Draw(ByVal surface As QQDraw.IDraw)
            MyBase.Component.Draw(surface)
            DrawLouvres(surface, Me._DrawingPath)
        End Sub
        Private Sub CreateLines(ByVal dloInfo As DLOInfo)
            Dim curves As Curves
            ' The component's own bounds serve as the box here, but the lines are still clipped
            ' against the outline curves.
            Dim louvres As LineSegment() = CreateLouvres(dloInfo.LitesHigh, Me.Bounds)
            curves = Me.DLOCurves
            For Each louvre As LineSegment In louvres
                Me._DrawingPath.Add(Calc.ClipCurveToPolygon(louvre, curves))
            Next

        End Sub
    End Class
End Namespace
