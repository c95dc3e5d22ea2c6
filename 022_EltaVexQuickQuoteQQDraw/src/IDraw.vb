' Drawing surface that the decorators render through, plus a unit choice. IDraw is exposed to COM
' as an IUnknown-based interface with a fixed GUID and explicit DispIds, so renaming or
' renumbering members changes what COM clients bind to.
Imports System.Runtime.InteropServices
Imports EltaVex.QuickQuote.QQDraw.Geometry

Public Enum MeasurementUnit
  Inch = 0
  Millimeter
End Enum

<InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
<System.Runtime.InteropServices.Guid("EC02B205-9CE2-412B-A491-6224B4886CCD")> _
Public Interface IDraw
  ''' <summary>
  ''' Decorators set this before drawing their lines and put the previous value back afterwards.
  ''' </summary>
  <DispId(1)> Property ForeColor() As System.Drawing.Color

  <DispId(2)> Sub CloseDrawing()
  <DispId(3)> Sub DrawCircle(ByVal centerX As Double, ByVal centerY As Double, ByVal radius As Double)
  <DispId(4)> Sub DrawCircleArc(ByVal centerX As Double, ByVal centerY As Double, ByVal radius As Double, ByVal startAngle As Double, ByVal sweepAngle As Double)
  <DispId(5)> Sub DrawEllipse(ByVal centerX As Double, ByVal centerY As Double, ByVal radiusA As Double, ByVal radiusB As Double)
  <DispId(6)> Sub DrawEllipseArc(ByVal centerX As Double, ByVal centerY As Double, ByVal radiusA As Double, ByVal radiusB As Double, ByVal startAngle As Double, ByVal sweepAngle As Double)
  <DispId(7)> Sub DrawLineByPoints(ByVal p0 As PointF, ByVal p1 As PointF)
  ''' <summary>
  ''' AristocratRectangle draws all of its bars through this overload.
  ''' </summary>
  <DispId(8)> Sub DrawLine(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
  <DispId(9)> Sub DrawRectangle(ByVal rectangle As RectangleF)
  <DispId(10)> Sub OpenDrawing()
  <DispId(11)> Sub SetDrawingExtents(ByVal rectangle As RectangleF)
End Interface
