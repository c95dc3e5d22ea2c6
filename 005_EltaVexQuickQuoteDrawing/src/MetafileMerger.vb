''' <summary>
''' Puts the pictures of a mull's parts on one canvas of the mull's size, each at its own place
''' and size, and saves the canvas as a PNG (StitchPicture's MULL.PNG).
''' </summary>
Public Class MetafileMerger
    Implements IDisposable

    Private m_canvas As Bitmap
    Private m_graphics As Graphics

    Public Sub New(ByVal width As Integer, ByVal height As Integer)
        m_canvas = New Bitmap(Math.Max(width, 1), Math.Max(height, 1))
        m_graphics = Graphics.FromImage(m_canvas)
        m_graphics.Clear(Color.White)
    End Sub

    ''' <summary>
    ''' Draws the picture file, stretched into bounds.
    ''' </summary>
    Public Sub AddImage(ByVal fileName As String, ByVal bounds As RectangleF)
        Using picture As Image = Image.FromFile(fileName)
            m_graphics.DrawImage(picture, bounds)
        End Using
    End Sub

    Public Sub Save(ByVal fileName As String)
        m_graphics.Flush()
        m_canvas.Save(fileName, Imaging.ImageFormat.Png)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_graphics IsNot Nothing Then m_graphics.Dispose()
        If m_canvas IsNot Nothing Then m_canvas.Dispose()
        m_graphics = Nothing
        m_canvas = Nothing
    End Sub
End Class
