' Draws shapes into the Image held by a PictureBox through a GDI+ Graphics, behind the IDraw
' interface. InitializeObject stores the box, OpenDrawing makes the Graphics from its Image,
' SetDrawingExtents may then set a flipped, scaled coordinate system, the Draw calls paint in
' black, and CloseDrawing disposes the Graphics. Circle, ellipse and point-based line calls
' forward to the arc and line calls. Each member's handler resumes when ErrMustStop says so, else
' reports the member name and its arguments through ErrorIn.
Imports EltaVex.Drawing
Imports EltaVex.Drawing.Geometry

Friend Class DrawImplPicBox
    Implements IDraw

    Private mrPicBox As PictureBox
    ''' <summary>
    ''' Created by OpenDrawing and disposed and cleared by CloseDrawing; Draw and SetDrawingExtents
    ''' calls outside that pair find it Nothing and fall into their error handler.
    ''' </summary>
    Private mrGraphics As Graphics

    Public Sub InitializeObject(irPicBox As PictureBox)
        On Error GoTo HandleError
        mrPicBox = irPicBox

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop Then
            ' Resume runs the failing statement again rather than continuing after it.
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("DrawImplPicBox.InitializeObject(irPicBox)", irPicBox)
    End Sub

    Private Sub IDraw_CloseDrawing() Implements IDraw.CloseDrawing
        On Error GoTo HandleError
        If mrGraphics IsNot Nothing Then
            mrGraphics.Dispose()
            mrGraphics = Nothing
        End If

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("DrawImplPicBox.IDraw_CloseDrawing")
    End Sub

    Private Sub IDraw_DrawCircle(centerX As Double, centerY As Double, radius As Double) Implements IDraw.DrawCircle
        On Error GoTo HandleError
        IDraw_DrawCircleArc(centerX, centerY, radius, 0.0, 360.0)

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("DrawImplPicBox.IDraw_DrawCircle(centerX,centerY,radius)", New Object() {centerX, centerY, radius})
    End Sub

    Private Sub IDraw_DrawCircleArc(centerX As Double, centerY As Double, radius As Double, startAngle As Double, sweepAngle As Double) Implements IDraw.DrawCircleArc
        On Error GoTo HandleError
        ' DrawArc wants the bounding square, so the center is shifted by the radius: center
        ' (10,5), radius 3 gives the box (7,2) with width and height 6.
        mrGraphics.DrawArc(Pens.Black, CSng(centerX - radius), CSng(centerY - radius), CSng(2.0 * radius), CSng(2.0 * radius), CSng(startAngle), CSng(sweepAngle))

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("DrawImplPicBox.IDraw_DrawCircleArc(centerX,centerY,radius,startAngle,sweepAngle)", New Object() {centerX, centerY, radius, startAngle, sweepAngle})
    End Sub

    Private Sub IDraw_DrawEllipse(centerX As Double, centerY As Double, radiusA As Double, radiusB As Double) Implements IDraw.DrawEllipse
        On Error GoTo HandleError
        IDraw_DrawEllipseArc(centerX, centerY, radiusA, radiusB, 0.0, 360.0)

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("DrawImplPicBox.IDraw_DrawEllipse(centerX,centerY,radiusA,radiusB)", New Object() {centerX, centerY, radiusA, radiusB})
    End Sub

    Private Sub IDraw_DrawEllipseArc(centerX As Double, centerY As Double, radiusA As Double, radiusB As Double, startAngle As Double, sweepAngle As Double) Implements IDraw.DrawEllipseArc
        On Error GoTo HandleError
        'AAAAARGH! GDI+ draws py2 + 360 instead of py2
        If sweepAngle = 360 Then sweepAngle -= 0.5
        mrGraphics.DrawArc(Pens.Black, CSng(centerX - radiusA), CSng(centerY - radiusB), CSng(2.0 * radiusA), CSng(2.0 * radiusB), CSng(startAngle), CSng(sweepAngle))

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("DrawImplPicBox.IDraw_DrawEllipseArc(centerX,centerY,radiusA,radiusB,startAngle,sweepAngle)", New Object() {centerX, centerY, radiusA, radiusB, startAngle, sweepAngle})
    End Sub

    Private Sub IDraw_DrawLine(x0 As Double, y0 As Double, x1 As Double, y1 As Double) Implements IDraw.DrawLine
        On Error GoTo HandleError
        mrGraphics.DrawLine(Pens.Black, CSng(x0), CSng(y0), CSng(x1), CSng(y1))

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("DrawImplPicBox.IDraw_DrawLine(x0,y0,x1,y1)", New Object() {x0, y0, x1, y1})
    End Sub

    Private Sub IDraw_DrawLineByPoints(p0 As PointF, p1 As PointF) Implements IDraw.DrawLineByPoints
        On Error GoTo HandleError
        ' The Single coordinates of PointF widen to Double here and are narrowed back to Single by
        ' DrawLine.
        IDraw_DrawLine(p0.X, p0.Y, p1.X, p1.Y)

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("DrawImplPicBox.IDraw_DrawLineByPoints(p0,p1)", New Object() {p0, p1})
    End Sub

    Private Sub IDraw_DrawRectangle(rectangle As RectangleF) Implements IDraw.DrawRectangle
        On Error GoTo HandleError
        mrGraphics.DrawRectangle(Pens.Black, CSng(rectangle.X), CSng(rectangle.Y), CSng(rectangle.Width), CSng(rectangle.Height))

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("DrawImplPicBox.IDraw_DrawRectangle(rectangle)", rectangle)
    End Sub

    Private Property IDraw_ForeColor() As Color Implements IDraw.ForeColor
        Get
            On Error GoTo HandleError
            ' The colour lives on the PictureBox itself; if reading fails, the property returns
            ' the default Color.
            IDraw_ForeColor = mrPicBox.ForeColor

            Exit Property
HandleError:
            If HuntERR31.HuntERR31.ErrMustStop Then
                Resume
            End If

            HuntERR31.HuntERR31.ErrorIn("DrawImplPicBox.IDraw_ForeColor")
        End Get
        Set(value As Color)
            On Error GoTo HandleError
            mrPicBox.ForeColor = value

            Exit Property
HandleError:
            If HuntERR31.HuntERR31.ErrMustStop Then
                Resume
            End If

            ' The colour is logged as its OLE integer form.
            HuntERR31.HuntERR31.ErrorIn("DrawImplPicBox.IDraw_ForeColor(RHS)", ColorTranslator.ToOle(value))
        End Set
    End Property

    Private Sub IDraw_OpenDrawing() Implements IDraw.OpenDrawing
        On Error GoTo HandleError
        ' Drawing goes into the box's Image, not onto the control surface, so the Image must
        ' already be set; each call makes a new Graphics with no transform.
        mrGraphics = Graphics.FromImage(mrPicBox.Image)

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("DrawImplPicBox.IDraw_OpenDrawing")
    End Sub

    Private Sub IDraw_SetDrawingExtents(rectangle As RectangleF) Implements IDraw.SetDrawingExtents
        On Error GoTo HandleError
        ' Only heights set the scale; the rectangle's X, Y and Width are not used, so the extents
        ' map to the box's full height from the bottom edge. Example: box height 200 and extents
        ' height 50 give factor 4, and the point (10,5) lands at (40,180) after being scaled to
        ' (40,-20) and shifted down by 200. These transforms add to any already on the Graphics,
        ' so calling this twice between Open and Close stacks them.
        Dim factor As Single = CSng(mrPicBox.Height / rectangle.Height)
        mrGraphics.TranslateTransform(0, CSng(mrPicBox.Height))
        mrGraphics.ScaleTransform(factor, -factor)

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("DrawImplPicBox.IDraw_SetDrawingExtents(rectangle)", rectangle)
    End Sub
End Class
