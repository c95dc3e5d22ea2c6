' Draws prairie-style grille bars as pairs of blue lines inset from the edges of an opening. The
' shared base has one function that offsets each straight edge of an outline using a reference
' center and clips the result to the outline. It also has one routine that paints curves in blue
' and then restores the surface colour. The polygon subclass feeds the function the bounding box
' of its edges. The rectangle subclass builds axis-aligned pairs itself from border flags. Both
' build their lines once in the constructor and draw them after the wrapped component.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DLO
Imports EltaVex.Drawing.Geometry
Imports System.Diagnostics

Namespace Decorators
    Friend MustInherit Class PrairieLites
        Inherits DecoratorComponent

#Region "Constructors"

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
        End Sub

#End Region ' Constructors

#Region "Shared Methods"

        ''' <summary>
        ''' Each edge must be a LineSegment, or the DirectCast throws. Every edge yields two lines
        ''' parallel to it, at borderWidth and at borderWidth plus barWidth, with the bounds center
        ''' as the reference point. The result therefore holds twice as many curves as the outline
        ''' has edges.
        ''' </summary>
        Protected Shared Function CreatePrairieLites(ByVal dloCurves As List(Of Curve), ByVal borderWidth As Double, ByVal barWidth As Double, ByVal bounds As RectangleF) As List(Of Curve)
            Dim drawingPath As New List(Of Curve)
            Dim center As New PointF(bounds.X + (bounds.Width / 2.0), bounds.Y + (bounds.Height / 2.0))
            For Each dloCurve As Curve In dloCurves
                Dim line As LineSegment = DirectCast(dloCurve, LineSegment)
                Dim line2 As LineSegment

                line2 = Calc.LineParallelPointDistance(line, center, borderWidth)
                ' Extending by 1000 before clipping lets the offset line cross the whole outline,
                ' so after clipping it reaches the neighbouring edges rather than stopping at the
                ' original edge's length.
                line2 = Calc.ExtendLine(line2, 1000)
                drawingPath.Add(Calc.ClipCurveToPolygon(line2, dloCurves))

                line2 = Calc.LineParallelPointDistance(line, center, borderWidth + barWidth)
                line2 = Calc.ExtendLine(line2, 1000)
                drawingPath.Add(Calc.ClipCurveToPolygon(line2, dloCurves))
            Next
            ' The assertion runs only in debug builds; an empty outline still returns an empty
            ' list.
            Debug.Assert(drawingPath.Count > 0)
            Return drawingPath
        End Function

        Protected Shared Sub DrawPrairieLites(ByVal surface As IDraw, ByVal drawingPath As List(Of Curve))
            ' The previous fore colour is restored afterwards, so later drawing on the same
            ' surface is not left blue.
            Dim savedForeColor As System.Drawing.Color = surface.ForeColor
            ' we want to make blue, so don't use FromName
            surface.ForeColor = System.Drawing.Color.FromArgb(0, 0, 255)
            For Each element As Curve In drawingPath
                element.Draw(surface)
            Next  ' element
            surface.ForeColor = savedForeColor
        End Sub

#End Region ' Shared Methods

    End Class

    <BarTypeAttribute(BarTypes.Prairie, DLOTypes.Polygon)>
    Friend Class PrairieLitesPolygon
        Inherits PrairieLites
        Private m_drawingPath As New List(Of Curve)

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            CreateLines(innerComponent.DLOInfo)
        End Sub

        Public Overrides Sub Draw(ByVal surface As IDraw)
            Component.Draw(surface)
            DrawPrairieLites(surface, m_drawingPath)
        End Sub

        Private Sub CreateLines(ByVal info As DrawingElementInfo.DLOInfo)
            Dim curves As List(Of Curve) = DLOCurves
            Dim boundingBox As RectangleF
            ' The extremes start at opposite limits so that the first segment's endpoints replace
            ' them, and the box then spans every endpoint. For a triangle (0,0), (100,0), (50,80),
            ' the box is X 0 to 100 and Y 0 to 80, and its center (50, 40) becomes the offset
            ' reference.
            Dim xmin As Double = Double.MaxValue
            Dim xmax As Double = Double.MinValue
            Dim ymin As Double = Double.MaxValue
            Dim ymax As Double = Double.MinValue
            For Each dloCurve As Curve In curves
                Dim line As LineSegment = DirectCast(dloCurve, LineSegment)
                xmin = Math.Min(xmin, Math.Min(line.P0.X, line.P1.X))
                xmax = Math.Max(xmax, Math.Max(line.P0.X, line.P1.X))
                ymin = Math.Min(ymin, Math.Min(line.P0.Y, line.P1.Y))
                ymax = Math.Max(ymax, Math.Max(line.P0.Y, line.P1.Y))
            Next
            boundingBox = New RectangleF(xmin, ymin, xmax - xmin, ymax - ymin)
            ' Replaces the empty list created with the field.
            m_drawingPath = CreatePrairieLites(curves, info.BorderWidth, info.BarWidth, boundingBox)
        End Sub
    End Class

    <BarTypeAttribute(BarTypes.Prairie, DLOTypes.Rectangle)>
    Friend Class PrairieLitesRectangle
        Inherits PrairieLites
        Private m_drawingPath As New List(Of Curve)

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            CreateLines(innerComponent.DLOInfo)
        End Sub

        Public Overrides Sub Draw(ByVal surface As IDraw)
            Component.Draw(surface)
            DrawPrairieLites(surface, m_drawingPath)
        End Sub

        ''' <summary>
        ''' Each side flag set in DLOBorder adds two full-length lines: one BorderWidth in from that
        ''' edge and one a further BarWidth in. For Left 0, BorderWidth 50 and BarWidth 20, the left
        ''' pair sits at X 50 and 70. Flags are tested bitwise, so any combination may be set.
        ''' </summary>
        Private Sub CreateLines(ByVal info As DrawingElementInfo.DLOInfo)

            Dim bottomLine As Double = Component.Bounds.Bottom + info.BorderWidth
            Dim leftLine As Double = Component.Bounds.Left + info.BorderWidth
            Dim rightLine As Double = Component.Bounds.Right - info.BorderWidth
            Dim topLine As Double = Component.Bounds.Top - info.BorderWidth
            Dim centerXLine As Double
            Dim centerYLine As Double

            If (DLOInfo.DLOBorder And DLOBorders.Left) <> 0 Then
                m_drawingPath.Add(New LineSegment(leftLine, Bounds.Top, leftLine, Bounds.Bottom))
                m_drawingPath.Add(New LineSegment(leftLine + info.BarWidth, Bounds.Top, leftLine + info.BarWidth, Bounds.Bottom))
            End If
            If (DLOInfo.DLOBorder And DLOBorders.Right) <> 0 Then
                m_drawingPath.Add(New LineSegment(rightLine, Bounds.Top, rightLine, Bounds.Bottom))
                m_drawingPath.Add(New LineSegment(rightLine - info.BarWidth, Bounds.Top, rightLine - info.BarWidth, Bounds.Bottom))
            End If
            If (DLOInfo.DLOBorder And DLOBorders.Bottom) <> 0 Then
                m_drawingPath.Add(New LineSegment(Bounds.Left, bottomLine, Bounds.Right, bottomLine))
                m_drawingPath.Add(New LineSegment(Bounds.Left, bottomLine + info.BarWidth, Bounds.Right, bottomLine + info.BarWidth))
            End If
            If (DLOInfo.DLOBorder And DLOBorders.Top) <> 0 Then
                m_drawingPath.Add(New LineSegment(Bounds.Left, topLine, Bounds.Right, topLine))
                m_drawingPath.Add(New LineSegment(Bounds.Left, topLine - info.BarWidth, Bounds.Right, topLine - info.BarWidth))
            End If
            ' Center flags add a pair straddling the midline, each half a BarWidth off it; for
            ' Left 0, Right 1000 and BarWidth 20, the lines are at X 490 and 510. None of these
            ' lines is clipped, so each runs the full width or height of Bounds.
            If (DLOInfo.DLOBorder And DLOBorders.CenterVert) <> 0 Then
                centerXLine = (Component.Bounds.Left + Component.Bounds.Right) / 2.0
                m_drawingPath.Add(New LineSegment(centerXLine - info.BarWidth / 2.0, Bounds.Top, centerXLine - info.BarWidth / 2.0, Bounds.Bottom))
                m_drawingPath.Add(New LineSegment(centerXLine + info.BarWidth / 2.0, Bounds.Top, centerXLine + info.BarWidth / 2.0, Bounds.Bottom))
            End If
            If (DLOInfo.DLOBorder And DLOBorders.CenterHorz) <> 0 Then
                centerYLine = (Component.Bounds.Top + Component.Bounds.Bottom) / 2.0
                m_drawingPath.Add(New LineSegment(Bounds.Left, centerYLine - info.BarWidth / 2.0, Bounds.Right, centerYLine - info.BarWidth / 2.0))
                m_drawingPath.Add(New LineSegment(Bounds.Left, centerYLine + info.BarWidth / 2.0, Bounds.Right, centerYLine + info.BarWidth / 2.0))
            End If
        End Sub
    End Class
End Namespace
