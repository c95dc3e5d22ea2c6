' Implements the IDraw interface by recording lines into an enhanced metafile at a given path. The
' constructor only stores the path and scale and creates a black pen one unit wide.
' SetDrawingExtents creates the metafile and its Graphics, and DrawLine does nothing until then
' because it checks for that Graphics. Circle, arc, ellipse and OpenDrawing are empty, rectangles
' become four lines, and CloseDrawing disposes the pen, Graphics and metafile. Every method with a
' handler sends errors to HuntERR31, which either retries the statement or records the method name
' and arguments.
Imports EltaVex.Drawing
Imports System.Drawing.Drawing2D

Public Class DrawImplMetaFile
    Implements System.IDisposable
    Implements IDraw

    Private m_filePath As String
    ''' <summary>
    ''' Incoming coordinates are multiplied by its inverse. A value of 100 makes 100 drawing units
    ''' equal one inch.
    ''' </summary>
    Private m_scaleFactor As Single
    Private m_currentPen As Pen
    Private m_metaFile As Imaging.Metafile
    Private m_graphics As Graphics

    Public Sub New(ByVal filePath As String, ByVal scaleFactor As Single)
        On Error GoTo ErrorHandler

        m_filePath = filePath
        m_scaleFactor = scaleFactor

        m_currentPen = New Pen(Color.Black)
        m_currentPen.Width = 1.0F

        Exit Sub

ErrorHandler:
        ' If ErrMustStop returns True, Resume retries the statement that failed. Otherwise ErrorIn
        ' receives the method name and its arguments.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("DrawImplMetaFile.New(filePath,scaleFactor)", New Object() {filePath, scaleFactor}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub IDraw_CloseDrawing() Implements EltaVex.Drawing.IDraw.CloseDrawing
        On Error GoTo ErrorHandler

        ' After Dispose, m_graphics is Nothing, so any later DrawLine call draws nothing.
        Me.Dispose()

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("DrawImplMetaFile.IDraw_CloseDrawing", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Circles are not recorded; the same holds for the arc and ellipse methods below.
    ''' </summary>
    Private Sub IDraw_DrawCircle(ByVal centerX As Double, ByVal centerY As Double, ByVal radius As Double) Implements EltaVex.Drawing.IDraw.DrawCircle
    End Sub

    Private Sub IDraw_DrawCircleArc(ByVal centerX As Double, ByVal centerY As Double, ByVal radius As Double, ByVal startAngle As Double, ByVal sweepAngle As Double) Implements EltaVex.Drawing.IDraw.DrawCircleArc
    End Sub

    Private Sub IDraw_DrawEllipse(ByVal centerX As Double, ByVal centerY As Double, ByVal radiusA As Double, ByVal radiusB As Double) Implements EltaVex.Drawing.IDraw.DrawEllipse
    End Sub

    Private Sub IDraw_DrawEllipseArc(ByVal centerX As Double, ByVal centerY As Double, ByVal radiusA As Double, ByVal radiusB As Double, ByVal startAngle As Double, ByVal sweepAngle As Double) Implements EltaVex.Drawing.IDraw.DrawEllipseArc
    End Sub

    Private Sub IDraw_DrawLine(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double) Implements EltaVex.Drawing.IDraw.DrawLine
        On Error GoTo ErrorHandler

        If (Not m_graphics Is Nothing) Then
            ' CInt rounds each coordinate to the nearest integer, with halves going to the even
            ' neighbour. The transform set in SetDrawingExtents then maps these whole drawing
            ' units to inches.
            m_graphics.DrawLine(m_currentPen, CInt(x0), CInt(y0), CInt(x1), CInt(y1))
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("DrawImplMetaFile.IDraw_DrawLine(x0,y0,x1,y1)", New Object() {x0, y0, x1, y1}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub IDraw_DrawLineByPoints(ByVal p0 As EltaVex.Drawing.Geometry.PointF, ByVal p1 As EltaVex.Drawing.Geometry.PointF) Implements EltaVex.Drawing.IDraw.DrawLineByPoints
        On Error GoTo ErrorHandler

        IDraw_DrawLine(p0.X, p0.Y, p1.X, p1.Y)

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("DrawImplMetaFile.IDraw_DrawLineByPoints(p0,p1)", New Object() {p0, p1}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub IDraw_DrawRectangle(ByVal rectangle As EltaVex.Drawing.Geometry.RectangleF) Implements EltaVex.Drawing.IDraw.DrawRectangle
        On Error GoTo ErrorHandler

        ' Draws the top, bottom, left and right edges, each through DrawLine, so they also need
        ' the Graphics to exist.
        IDraw_DrawLine(rectangle.Left, rectangle.Top, rectangle.Right, rectangle.Top)
        IDraw_DrawLine(rectangle.Left, rectangle.Bottom, rectangle.Right, rectangle.Bottom)
        IDraw_DrawLine(rectangle.Left, rectangle.Top, rectangle.Left, rectangle.Bottom)
        IDraw_DrawLine(rectangle.Right, rectangle.Top, rectangle.Right, rectangle.Bottom)

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("DrawImplMetaFile.IDraw_DrawRectangle(rectangle)", rectangle, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The getter falls back to black when no pen exists, as after Dispose. The setter disposes the
    ''' old pen and creates a new one with the default width of 1.
    ''' </summary>
    Private Property IDraw_ForeColor() As System.Drawing.Color Implements EltaVex.Drawing.IDraw.ForeColor
        Get
            If m_currentPen Is Nothing Then
                Return Color.Black
            Else
                Return m_currentPen.Color
            End If
        End Get
        Set(ByVal value As System.Drawing.Color)
            On Error GoTo ErrorHandler

            If Not m_currentPen Is Nothing Then
                m_currentPen.Dispose()
            End If
            m_currentPen = New Pen(value)

            Exit Property

ErrorHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            Call HuntERR31.HuntERR31.ErrorIn("DrawImplMetaFile.IDraw_ForeColor(value)", value, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Set
    End Property

    Private Sub IDraw_OpenDrawing() Implements EltaVex.Drawing.IDraw.OpenDrawing
    End Sub

    Private Sub IDraw_SetDrawingExtents(ByVal rectangle As EltaVex.Drawing.Geometry.RectangleF) Implements EltaVex.Drawing.IDraw.SetDrawingExtents
        On Error GoTo ErrorHandler

        ' For example, a scale of 100 gives 0.01, so an 800 by 600 extent becomes an 8 by 6 inch
        ' frame.
        Dim scaleFactor As Single = 1 / m_scaleFactor

        Dim rect As New System.Drawing.RectangleF(0,
                                   0,
                                   CSng(rectangle.Width * scaleFactor),
                                   CSng(rectangle.Height * scaleFactor))
        ' The metafile constructor needs a device context, taken here from a Graphics for the
        ' screen. Each GetHdc is paired with ReleaseHdc before that Graphics is used again or
        ' disposed.
        Using g As Graphics = Graphics.FromHwndInternal(IntPtr.Zero)
            ' This first metafile exists only to read the reference DPI from its header. Width and
            ' height are then padded by 4 device pixels, which is about 0.042 inch at 96 DPI.
            Using mf As New Imaging.Metafile(m_filePath, g.GetHdc(), rect, Imaging.MetafileFrameUnit.Inch, Imaging.EmfType.EmfOnly)
                With mf.GetMetafileHeader
                    rect.Width += CSng(4 / .DpiX)
                    rect.Height += CSng(4 / .DpiY)
                End With
            End Using
            g.ReleaseHdc()

            ' The recording metafile uses the padded frame in inches and is created at the same
            ' path after the first one has been disposed.
            m_metaFile = New Imaging.Metafile(m_filePath, g.GetHdc(), rect, Imaging.MetafileFrameUnit.Inch, Imaging.EmfType.EmfOnly)
            g.ReleaseHdc()
        End Using
        ' create a graphics object from the metafile
        m_graphics = Graphics.FromImage(m_metaFile)

        ' indicate pages are measured in inches
        m_graphics.PageUnit = GraphicsUnit.Inch
        ' scale the drawing object so that it matches the dots per inch of the metafile's graphics device.  This will work
        ' if the resolution of one graphics object is a multiple of the other.
        Dim mfh As System.Drawing.Imaging.MetafileHeader = m_metaFile.GetMetafileHeader()
        ' The ratio is 1 when the metafile and its Graphics report the same DPI.
        m_graphics.ScaleTransform(mfh.DpiX / m_graphics.DpiX, mfh.DpiY / m_graphics.DpiY)

        ' set up transformation matrix to be in same orientation as TopCenterByMatrixAndPointF.TopCenter
        Dim y As Single = rect.Height - 0.025F
        Dim x As Single = 0.025F
        m_graphics.TranslateTransform(x, y, MatrixOrder.Prepend)

        ' reflect about x-axis to invert the y values
        m_graphics.ScaleTransform(1.0F, -1.0F)
        ' Transforms added last apply to a point first. A point (250, 100) at a scale of 100
        ' becomes (2.5, 1), then (2.5, -1) after the flip, then (2.525, rect.Height - 1.025)
        ' inches before the DPI ratio.
        m_graphics.ScaleTransform(scaleFactor, scaleFactor)

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("DrawImplMetaFile.IDraw_SetDrawingExtents(rectangle)", rectangle, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#Region " IDisposable Support "
    ''' <summary>
    ''' Dispose(True) releases the pen, Graphics and metafile only on the first call; later calls
    ''' find this flag set and do nothing.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls
    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' dispose of the pen
                If (Not m_currentPen Is Nothing) Then
                    m_currentPen.Dispose()
                    m_currentPen = Nothing
                End If
                ' dispose of the graphics object
                If (Not m_graphics Is Nothing) Then
                    m_graphics.Dispose()
                    m_graphics = Nothing
                End If
                ' dispose of the metafile object
                If (Not m_metaFile Is Nothing) Then
                    m_metaFile.Dispose()
                    m_metaFile = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        ' Call Dispose(True)  with True indicating a call by the user.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
