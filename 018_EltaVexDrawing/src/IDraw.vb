' Defines the drawing surface that geometry objects render onto, using the module's own PointF and
' RectangleF types. It offers circle, ellipse, arc, line and rectangle primitives, plus calls to
' open and close a drawing and to set its extents.
Imports EltaVex.Drawing.Geometry

Public Interface IDraw

    Property ForeColor() As System.Drawing.Color

    Sub CloseDrawing()
    Sub DrawCircle(ByVal centerX As Double, ByVal centerY As Double, ByVal radius As Double)

    Sub DrawCircleArc(ByVal centerX As Double, ByVal centerY As Double, _
                        ByVal radius As Double, _
                        ByVal startAngle As Double, ByVal sweepAngle As Double)

    Sub DrawEllipse(ByVal centerX As Double, ByVal centerY As Double, _
                        ByVal radiusA As Double, ByVal radiusB As Double)

    ''' <summary>
    ''' EllipseSegment.Draw passes startAngle and sweepAngle here in degrees.
    ''' </summary>
    Sub DrawEllipseArc(ByVal centerX As Double, ByVal centerY As Double, _
                        ByVal radiusA As Double, ByVal radiusB As Double, _
                        ByVal startAngle As Double, ByVal sweepAngle As Double)

    Sub DrawLineByPoints(ByVal p0 As PointF, ByVal p1 As PointF)
    Sub DrawLine(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
    Sub DrawRectangle(ByVal rectangle As RectangleF)
    Sub OpenDrawing()
    Sub SetDrawingExtents(ByVal rectangle As RectangleF)

End Interface
