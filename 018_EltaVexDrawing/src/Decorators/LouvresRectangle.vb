' Decorates a rectangular opening with louvre lines. The constructor builds the louvre segments
' once from the lite count and the bounds, clips each one to the opening's outline curves and
' stores them. Draw then paints the wrapped component before the stored louvres, so the louvres
' sit on top.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DLO
Imports EltaVex.Drawing.Geometry

Namespace Decorators
    <BarTypeAttribute(BarTypes.Louvre, DLOTypes.Rectangle)>
    Friend Class LouvresRectangle
        Inherits Louvres

        Private m_drawingPath As New List(Of Curve)

#Region "Constructors"

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            CreateLines(innerComponent.DLOInfo)
        End Sub

#End Region ' Constructors

#Region "Methods"

        Public Overrides Sub Draw(ByVal surface As IDraw)
            Component.Draw(surface)
            DrawLouvres(surface, m_drawingPath)
        End Sub

        Private Sub CreateLines(ByVal info As DrawingElementInfo.DLOInfo)
            Dim louvreLines() As LineSegment
            Dim curves As List(Of Curve)
            louvreLines = CreateLouvres(info.LitesHigh, Bounds)
            curves = DLOCurves
            For Each louvre As LineSegment In louvreLines
                ' Clipping against DLOCurves trims each segment to the outline, so no louvre runs
                ' past the opening's edges.
                m_drawingPath.Add(Calc.ClipCurveToPolygon(louvre, curves))
            Next louvre

        End Sub

#End Region ' Methods

    End Class
End Namespace
