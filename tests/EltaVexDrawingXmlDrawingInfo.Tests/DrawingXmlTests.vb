Imports EltaVex.Drawing
Imports EltaVex.Drawing.Geometry
Imports Xunit

Public Class DrawingXmlTests

    ' A two-lite window as the attributer's GetXml writes it: drawingClass first, then the
    ' position-less values, then one dlo per position under dloList.
    Private Const TwoLiteXml As String =
        "<?xml version=""1.0"" encoding=""utf-8""?><drawing xmlns=""http://www.drawings.example/2004/QQDraw"">" &
        "<drawingClass>rectangle-2w-1h</drawingClass><width>36</width><height>48</height>" &
        "<framingWidth>2</framingWidth><mullionWidth>1</mullionWidth><measurementUnits>inch</measurementUnits>" &
        "<dloList>" &
        "<dlo><position>Left</position><openingWidth>18</openingWidth><openingHeight>48</openingHeight><barType>None</barType><directionType>None</directionType><measurementUnits>inch</measurementUnits></dlo>" &
        "<dlo><position>Right</position><openingWidth>18</openingWidth><openingHeight>48</openingHeight><barType>None</barType><directionType>None</directionType><measurementUnits>inch</measurementUnits></dlo>" &
        "</dloList></drawing>"

    ' Records what a drawing puts on its surface. It stands where 023's DrawImplPicBox draws
    ' onto a Bitmap, until 023 builds.
    Private Class RecordingSurface
        Implements IDraw
        Public Extents As RectangleF
        Public ReadOnly Rectangles As New List(Of String)
        Public Property ForeColor As System.Drawing.Color Implements IDraw.ForeColor
        Public Sub CloseDrawing() Implements IDraw.CloseDrawing
        End Sub
        Public Sub DrawCircle(centerX As Double, centerY As Double, radius As Double) Implements IDraw.DrawCircle
        End Sub
        Public Sub DrawCircleArc(centerX As Double, centerY As Double, radius As Double, startAngle As Double, sweepAngle As Double) Implements IDraw.DrawCircleArc
        End Sub
        Public Sub DrawEllipse(centerX As Double, centerY As Double, radiusA As Double, radiusB As Double) Implements IDraw.DrawEllipse
        End Sub
        Public Sub DrawEllipseArc(centerX As Double, centerY As Double, radiusA As Double, radiusB As Double, startAngle As Double, sweepAngle As Double) Implements IDraw.DrawEllipseArc
        End Sub
        Public Sub DrawLineByPoints(p0 As PointF, p1 As PointF) Implements IDraw.DrawLineByPoints
        End Sub
        Public Sub DrawLine(x0 As Double, y0 As Double, x1 As Double, y1 As Double) Implements IDraw.DrawLine
        End Sub
        Public Sub DrawRectangle(rectangle As RectangleF) Implements IDraw.DrawRectangle
            Rectangles.Add(String.Format("{0},{1},{2},{3}", rectangle.X, rectangle.Y, rectangle.Width, rectangle.Height))
        End Sub
        Public Sub OpenDrawing() Implements IDraw.OpenDrawing
        End Sub
        Public Sub SetDrawingExtents(rectangle As RectangleF) Implements IDraw.SetDrawingExtents
            Extents = rectangle
        End Sub
    End Class

    <Fact>
    Public Sub TwoLiteWindowDrawsFrameAndLitesWhereItsSizePutsThem()
        Dim info As DrawingInfoBase = EltaVex.Drawing.XmlDrawingInfo.XmlDrawingInfo.CreateDrawingInfo(TwoLiteXml)
        Dim drawing As Drawing = New DrawingFactory().CreateDrawing(info)
        Dim surface As New RecordingSurface()
        drawing.Draw(surface)

        Assert.Equal(36.0, drawing.Width)
        Assert.Equal(48.0, surface.Extents.Height)
        ' Each lite is 18 wide less half the mullion and the frame, 44 high inside the frame;
        ' then the outer and inner frame.
        Assert.Equal(New String() {"2,2,15.5,44", "18.5,2,15.5,44", "0,0,36,48", "2,2,32,44"}, surface.Rectangles.ToArray())
    End Sub

    <Fact>
    Public Sub DrawingXmlThatBreaksTheSchemaIsRefused()
        Dim badXml As String = TwoLiteXml.Replace("<width>36</width>", "<width>wide</width>")
        Assert.Throws(Of DataFormatException)(Function() EltaVex.Drawing.XmlDrawingInfo.XmlDrawingInfo.CreateDrawingInfo(badXml))
    End Sub
End Class
