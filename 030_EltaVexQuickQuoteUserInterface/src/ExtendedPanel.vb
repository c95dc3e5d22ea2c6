''' <summary>
''' A panel whose single-line border is drawn in BorderColor.
''' </summary>
Public Class ExtendedPanel
    Inherits Panel

    Private m_borderColor As Color = SystemColors.ControlDark

    Public Property BorderColor As Color
        Get
            Return m_borderColor
        End Get
        Set(value As Color)
            m_borderColor = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' The custom border is drawn only for FixedSingle, after the base paint. Setting
        ' BorderColor invalidates the panel so the new colour shows at once.
        If BorderStyle = BorderStyle.FixedSingle Then
            ControlPaint.DrawBorder(e.Graphics, ClientRectangle, m_borderColor, ButtonBorderStyle.Solid)
        End If
    End Sub
End Class
