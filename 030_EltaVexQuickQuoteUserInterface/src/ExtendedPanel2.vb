''' <summary>
''' The scrolling panel of the mull builder. A panel scrolls a control that takes the focus into
''' view; this one keeps its scroll position, so clicking a sub-line does not make it jump.
''' </summary>
Public Class ExtendedPanel2
    Inherits Panel

    Protected Overrides Function ScrollToControl(activeControl As Control) As Point
        Return DisplayRectangle.Location
    End Function
End Class
