' Builds the fixed line work for wing-light bars on rectangular openings: a bottom panel with an
' inset backbent rectangle, and a peaked top vent. The abstract base holds shared functions that
' turn the bounds, a bar thickness and a bar height into line segments. Each attributed subclass
' chooses in its constructor which parts to build, using millimetre sizes, or the same sizes
' divided by 25.4 for inches. Each Draw paints the wrapped component first and then its stored
' segments over it.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DLO

Namespace Decorators

    Friend MustInherit Class PanelWingLight
        Inherits DecoratorComponent

#Region "Constructors"

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
        End Sub

#End Region ' Constructors

#Region "Shared Methods"

        ''' <summary>
        ''' Returns six segments: two full-width bar lines and the four sides of an inset backbent
        ''' rectangle. For Left 0, Right 1000, Bottom 0, thickness 140 and height 695, the bar lines
        ''' sit at Y 695 and 555, and the rectangle spans X 150 to 850 and Y 83.25 to 471.75.
        ''' </summary>
        Protected Shared Function CreateBottomPanel(ByVal bounds As RectangleF, ByVal barThickness As Double, ByVal barHeight As Double) As LineSegment()

            Dim lines(5) As LineSegment
            Dim bottomLine As Double = 0.0
            Dim panelHeight As Double = 0
            Dim panelWidth As Double = 0
            Dim backbent1 As PointF = Nothing
            Dim backbent2 As PointF = Nothing

            bottomLine = bounds.Bottom + barHeight
            lines(0) = New LineSegment(bounds.Left, bottomLine, bounds.Right, bottomLine)
            bottomLine -= barThickness
            lines(1) = New LineSegment(bounds.Left, bottomLine, bounds.Right, bottomLine)

            ' Panel height runs from Bounds.Bottom to the second bar line, so the backbent fits
            ' between them. Its sides are inset 15% of the width from each edge, and its two
            ' horizontal edges sit at 15% and 85% of the panel height.
            panelHeight = bottomLine - bounds.Bottom
            panelWidth = bounds.Width * 0.15

            backbent1 = New PointF(bounds.Left + panelWidth, bounds.Bottom + panelHeight * 0.15)
            backbent2 = New PointF(bounds.Right - panelWidth, bounds.Bottom + panelHeight * 0.85)
            ' The four segments mix the coordinates of the two corner points to trace the
            ' rectangle: the edge at backbent2.Y, the left side, the right side, then the edge at
            ' backbent1.Y.
            lines(2) = New LineSegment(backbent1.X, backbent2.Y, backbent2.X, backbent2.Y)
            lines(3) = New LineSegment(backbent1.X, backbent2.Y, backbent1.X, backbent1.Y)
            lines(4) = New LineSegment(backbent2.X, backbent2.Y, backbent2.X, backbent1.Y)
            lines(5) = New LineSegment(backbent1.X, backbent1.Y, backbent2.X, backbent1.Y)
            Return lines
        End Function

        ''' <summary>
        ''' Creates the top vent.
        ''' </summary>
        ''' <param name="bounds">The bounds.</param>
        ''' <param name="barThickness">The bar thickness.</param>
        ''' <param name="barHeight">Height of the bar.</param>
        Protected Shared Function CreateTopVent(ByVal bounds As RectangleF, ByVal barThickness As Double, ByVal barHeight As Double) As LineSegment()

            Dim lines(3) As LineSegment
            Dim topLine As Double = 0.0

            ' The bar lines sit barHeight, and then barHeight minus barThickness, in from Top. The
            ' two sloped segments meet at the midpoint of the top edge, forming a peak beyond the
            ' inner bar line. For Left 0, Right 1000, Top 2000, thickness 108 and height 433, the
            ' bars are at Y 1567 and 1675 and the peak is at (500, 2000).
            topLine = bounds.Top - barHeight
            lines(0) = New LineSegment(bounds.Left, topLine, bounds.Right, topLine)
            topLine += barThickness
            lines(1) = New LineSegment(bounds.Left, topLine, bounds.Right, topLine)
            lines(2) = New LineSegment(bounds.Left, topLine, (bounds.Left + bounds.Right) / 2.0, bounds.Top)
            lines(3) = New LineSegment((bounds.Left + bounds.Right) / 2.0, bounds.Top, bounds.Right, topLine)
            Return lines
        End Function

#End Region ' Shared Methods

    End Class

    <BarTypeAttribute(BarTypes.PanelWingLight, DLOTypes.Rectangle)>
    Friend Class PanelWingLightRectangle
        Inherits PanelWingLight

        Private m_bottomPanelLines() As LineSegment

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            ' The inch branch passes the millimetre sizes divided by 25.4, which keeps the same
            ' physical proportions: 140 mm becomes about 5.51 in and 695 mm about 27.36 in.
            Select Case innerComponent.DLOInfo.DrawingUnit
                Case MeasurementUnits.Millimeters
                    m_bottomPanelLines = CreateBottomPanel(innerComponent.Bounds, 140.0, 695.0)
                Case MeasurementUnits.Inches
                    m_bottomPanelLines = CreateBottomPanel(innerComponent.Bounds, 140.0 / 25.4, 695.0 / 25.4)
            End Select
        End Sub

        Public Overrides Sub Draw(ByVal surface As IDraw)
            Component.Draw(surface)

            For Each line As LineSegment In m_bottomPanelLines
                line.Draw(surface)
            Next  ' line
        End Sub
    End Class

    <BarTypeAttribute(BarTypes.PanelWingLightTopVent, DLOTypes.Rectangle)>
    Friend Class PanelWingLightTopVentRectangle
        Inherits PanelWingLight
        Private m_bottomPanelLines() As LineSegment
        Private m_topVentLines() As LineSegment

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            ' Combines both parts; the top vent uses 108 and 433, scaled the same way for inches.
            Select Case innerComponent.DLOInfo.DrawingUnit
                Case MeasurementUnits.Millimeters
                    m_bottomPanelLines = CreateBottomPanel(innerComponent.Bounds, 140.0, 695.0)
                    m_topVentLines = CreateTopVent(innerComponent.Bounds, 108.0, 433.0)
                Case MeasurementUnits.Inches
                    m_bottomPanelLines = CreateBottomPanel(innerComponent.Bounds, 140.0 / 25.4, 695.0 / 25.4)
                    m_topVentLines = CreateTopVent(innerComponent.Bounds, 108.0 / 25.4, 433.0 / 25.4)
            End Select
        End Sub


        Public Overrides Sub Draw(ByVal surface As IDraw)
            Component.Draw(surface)

            ' The bottom panel is drawn before the top vent, and both follow the wrapped component
            ' so they overlay it.
            For Each line As LineSegment In m_bottomPanelLines
                line.Draw(surface)
            Next  ' line
            For Each line As LineSegment In m_topVentLines
                line.Draw(surface)
            Next  ' line
        End Sub
    End Class

    <BarTypeAttribute(BarTypes.WingLightTopVent, DLOTypes.Rectangle)>
    Friend Class WingLightTopVentRectangle
        Inherits PanelWingLight
        Private m_topVentLines() As LineSegment

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            Select Case innerComponent.DLOInfo.DrawingUnit
                Case MeasurementUnits.Millimeters
                    m_topVentLines = CreateTopVent(innerComponent.Bounds, 108.0, 433.0)
                Case MeasurementUnits.Inches
                    m_topVentLines = CreateTopVent(innerComponent.Bounds, 108.0 / 25.4, 433.0 / 25.4)
            End Select
        End Sub


        Public Overrides Sub Draw(ByVal surface As IDraw)
            Component.Draw(surface)
            For Each line As LineSegment In m_topVentLines
                line.Draw(surface)
            Next  ' line
        End Sub
    End Class
End Namespace
