''' <summary>
''' Extensions for a TextBox control.
''' </summary>
Public Class ExtendedTextBox
    Inherits TextBox

    Private m_watermarkText As String
    Private m_watermarkFont As Font
    ''' <summary>
    ''' GrayText by default, so the hint reads as a placeholder rather than entered text.
    ''' </summary>
    Private m_watermarkForeColor As Color = SystemColors.GrayText
    ''' <summary>
    ''' Italic copy of Font, rebuilt on every font change. This control owns and disposes it.
    ''' </summary>
    Private m_defaultWatermarkFont As Font

    ''' <summary>
    ''' Gets or sets the watermark text.
    ''' </summary>
    ''' <value>
    ''' The watermark text (if any).
    ''' </value>
    ''' <returns>
    ''' The watermark text (if any).
    ''' </returns>
    Public Property WatermarkText() As String
        Get
            Return m_watermarkText
        End Get
        Set(value As String)
            m_watermarkText = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the watermark font.
    ''' </summary>
    ''' <value>
    ''' The watermark font (if any).
    ''' </value>
    ''' <returns>
    ''' The watermark font (if any).
    ''' </returns>
    Public Property WatermarkFont() As Font
        Get
            Return m_watermarkFont
        End Get
        Set(value As Font)
            m_watermarkFont = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the watermark font color.
    ''' </summary>
    ''' <value>
    ''' The watermark font color.
    ''' </value>
    ''' <returns>
    ''' The watermark font color.
    ''' </returns>
    Public Property WatermarkForeColor() As Color
        Get
            Return m_watermarkForeColor
        End Get
        Set(value As Color)
            m_watermarkForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Checks the water state of the control.
    ''' </summary>
    Private Sub CheckWaterMark()
        ' UserPaint turns on OnPaint, which is used only to draw the watermark while the box is
        ' empty and unfocused. Any other state returns to native painting.
        If Not Me.Focused AndAlso String.IsNullOrEmpty(Me.Text) Then
            Me.SetStyle(ControlStyles.UserPaint, True)
            ' Refresh repaints at once, so the watermark appears without waiting for the next
            ' paint.
            Me.Refresh()
        Else
            Me.SetStyle(ControlStyles.UserPaint, False)
        End If
    End Sub

    Private Sub ExtendedTextBox_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        Me.CheckWaterMark()
    End Sub

    Private Sub ExtendedTextBox_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        Me.CheckWaterMark()
    End Sub

    Private Sub ExtendedTextBox_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged
        Me.CheckWaterMark()
    End Sub

    ''' <summary>
    ''' Made OnCreateControl protected.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Me.CheckWaterMark()
    End Sub

    ''' <summary>
    ''' Raises the FontChanged event.
    ''' </summary>
    ''' <param name="e">An EventArgs that contains the event data.</param>
    Protected Overrides Sub OnFontChanged(e As EventArgs)
        MyBase.OnFontChanged(e)

        If m_defaultWatermarkFont IsNot Nothing Then
            m_defaultWatermarkFont.Dispose()
            m_defaultWatermarkFont = Nothing
        End If

        ' The old italic font is disposed first. m_watermarkFont comes from the caller and is
        ' never disposed here.
        m_defaultWatermarkFont = New Font(Me.Font, FontStyle.Italic)
    End Sub

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)

        If disposing Then
            ' Clean up unmanaged resources.
            If m_defaultWatermarkFont IsNot Nothing Then
                m_defaultWatermarkFont.Dispose()
                m_defaultWatermarkFont = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raises the Paint event.
    ''' </summary>
    ''' <param name="e">A PaintEventArgs that contains the event data.</param>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' OnPaint runs only while UserPaint is on, which means the box is empty and unfocused.
        Dim font As Font = m_watermarkFont

        ' Use default watermark font if one was not provided.
        If font Is Nothing Then
            If m_defaultWatermarkFont Is Nothing Then
                m_defaultWatermarkFont = New Font(Me.Font, FontStyle.Italic)
            End If
            font = m_defaultWatermarkFont
        End If

        Using b As New SolidBrush(m_watermarkForeColor)
            ' The watermark is drawn at the top-left of the client area, whatever the TextAlign
            ' setting.
            e.Graphics.DrawString(m_watermarkText, font, b,
                New PointF(0, 0))
        End Using

        MyBase.OnPaint(e)
    End Sub
End Class
