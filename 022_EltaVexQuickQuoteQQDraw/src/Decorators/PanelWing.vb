' Draws panel and vent marks for wing-light frames on top of the wrapped component. The shared
' base class builds line sets from the bounds: a bottom panel of two horizontal bars with an inset
' rectangle beneath, and a top vent of a bar pair with a peaked outline above. Each registered
' variant picks millimetre sizes, or the same sizes divided by 25.4 for inch drawings, builds its
' lines once in the constructor, and draws them after the inner component in Draw.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Namespace Decorators
    MustInherit Class PanelWingLight
        Inherits DecoratorComponent
        Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
        End Sub
        Protected Shared Function CreateBottomPanel(ByVal bounds As RectangleF, ByVal barThickness As Double, ByVal barHeight As Double) As LineSegment()
            Dim y As Double = 0
            Dim lines As LineSegment() = New LineSegment(5) {}

            Dim dist As Double
            Dim borderBuffer As Double

            Dim bottom As PointF = Nothing
            Dim top As PointF = Nothing

            'Change the border buffer here and hopefully thats all that it will take.
            'default to 15% of total width

            y = bounds.Bottom + barHeight
            lines(0) = New LineSegment(bounds.Left, y, bounds.Right, y)
            y -= barThickness
            lines(1) = New LineSegment(bounds.Left, y, bounds.Right, y)
            dist = y - bounds.Bottom
            borderBuffer = bounds.Width * 0.15
            bottom = New PointF(bounds.Left + borderBuffer, bounds.Bottom + dist * 0.15)
            top = New PointF(bounds.Right - borderBuffer, bounds.Bottom + dist * 0.85)
            lines(2) = New LineSegment(bottom.X, top.Y, top.X, top.Y)
            lines(3) = New LineSegment(bottom.X, top.Y, bottom.X, bottom.Y)
            lines(4) = New LineSegment(top.X, top.Y, top.X, bottom.Y)
            lines(5) = New LineSegment(bottom.X, bottom.Y, top.X, bottom.Y)
            Return lines
        End Function
        Protected Shared Function CreateTopVent(ByVal bounds As RectangleF, ByVal barThickness As Double, ByVal barHeight As Double) As LineSegment()
            Dim lines As LineSegment() = New LineSegment(3) {}
            Dim y As Double = 0
            y = bounds.Top - barHeight
            lines(0) = New LineSegment(bounds.Left, y, bounds.Right, y)
            y += barThickness
            lines(1) = New LineSegment(bounds.Left, y, bounds.Right, y)
            lines(2) = New LineSegment(bounds.Left, y, (bounds.Left + bounds.Right) / 2.0, bounds.Top)
            lines(3) = New LineSegment((bounds.Left + bounds.Right) / 2.0, bounds.Top, bounds.Right, y)
            Return lines
        End Function
    End Class
    <EltaVex.QuickQuote.QQDraw.DrawingElements.BarTypeAttribute(BarType.PanelWingLight, DLO.DLOType.Rectangle)> Friend Class PanelWingLightRectangle
        Inherits PanelWingLight
        Private m_BottomPanelLines As LineSegment()
        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            ' Only millimetre and inch are handled, and any other unit leaves the field Nothing.
            ' The inch values are the millimetre sizes 140 and 695 divided by 25.4.
            Select Case innerComponent.DLOInfo.DrawingUnit
                Case MeasurementUnit.Millimeter
                    Me.m_BottomPanelLines = CreateBottomPanel(innerComponent.Bounds, 2 * 70, 695)
                Case MeasurementUnit.Inch
                    Me.m_BottomPanelLines = CreateBottomPanel(innerComponent.Bounds, 2 * 70 / 25.4, 695 / 25.4)
            End Select
        End Sub
        Public Overrides Sub Draw(ByVal surface As QQDraw.IDraw)
            MyBase.Component.Draw(surface)
            For Each LineSegment As LineSegment In m_BottomPanelLines
                LineSegment.Draw(surface)
            Next
        End Sub
    End Class
    <EltaVex.QuickQuote.QQDraw.DrawingElements.BarTypeAttribute(BarType.PanelWingLightTopVent, DLO.DLOType.Rectangle)> Friend Class PanelWingLightTopVentRectangle
        Inherits PanelWingLight
        Private m_BottomPanelLines As LineSegment()
        Private m_TopVentLines As LineSegment()
        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            Select Case innerComponent.DLOInfo.DrawingUnit
                Case MeasurementUnit.Millimeter
                    Me.m_BottomPanelLines = CreateBottomPanel(innerComponent.Bounds, 2 * 70, 695)
                Case MeasurementUnit.Inch
                    Me.m_BottomPanelLines = CreateBottomPanel(innerComponent.Bounds, 2 * 70 / 25.4, 695 / 25.4)
            End Select
            ' The vent uses 108 and 433 mm, or those values divided by 25.4 for inches; both line
            ' sets come from the same inner bounds.
            Select Case innerComponent.DLOInfo.DrawingUnit
                Case MeasurementUnit.Millimeter
                    Me.m_TopVentLines = CreateTopVent(innerComponent.Bounds, 2 * 54, 433)
                Case MeasurementUnit.Inch
                    Me.m_TopVentLines = CreateTopVent(innerComponent.Bounds, 2 * 54 / 25.4, 433 / 25.4)
            End Select
        End Sub
        Public Overrides Sub Draw(ByVal surface As QQDraw.IDraw)
            MyBase.Component.Draw(surface)
            ' Panel lines are drawn before vent lines, and both come after the inner component.
            For Each LineSegment As LineSegment In m_BottomPanelLines
                LineSegment.Draw(surface)
            Next
            For Each LineSegment As LineSegment In m_TopVentLines
                LineSegment.Draw(surface)
            Next
        End Sub

    End Class
    <EltaVex.QuickQuote.QQDraw.DrawingElements.BarTypeAttribute(BarType.WingLightTopVent, DLO.DLOType.Rectangle)> Friend Class WingLightTopVentRectangle
        Inherits PanelWingLight
        Private m_TopVentLines As LineSegment()
        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            ' Vent only, with no bottom panel; the sizes and unit handling match
            ' PanelWingLightTopVentRectangle.
            Select Case innerComponent.DLOInfo.DrawingUnit
                Case MeasurementUnit.Millimeter
                    Me.m_TopVentLines = CreateTopVent(innerComponent.Bounds, 2 * 54, 433)
                Case MeasurementUnit.Inch
                    Me.m_TopVentLines = CreateTopVent(innerComponent.Bounds, 2 * 54 / 25.4, 433 / 25.4)
            End Select
        End Sub
        Public Overrides Sub Draw(ByVal surface As QQDraw.IDraw)
            MyBase.Component.Draw(surface)
            For Each LineSegment As LineSegment In m_TopVentLines
                LineSegment.Draw(surface)
            Next
        End Sub

    End Class
End Namespace
