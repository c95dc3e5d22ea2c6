' Draws a sash border inside the inner component's outline. The constructor builds a
' constant-width border of SashWidth around the inner curves, and Draw renders the inner component
' followed by each border curve.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo

Namespace Decorators
    Friend Class SashPolygon : Inherits Sash

#Region "Members"
        Private m_drawingPath As New List(Of Curve)
#End Region

#Region "Constructors"
        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            Me.CreateSash(innerComponent.DLOInfo)
        End Sub
#End Region

#Region "Methods"
        Public Overrides Sub Draw(surface As IDraw)
            Me.Component.Draw(surface)
            For Each curve As Curve In Me.m_drawingPath
                curve.Draw(surface)
            Next
        End Sub

        ''' <summary>
        ''' Overrides DLOCurves so that callers get the sash curves instead of the base's curves,
        ''' which CreateSash reads through MyBase.
        ''' </summary>
        Protected Friend Overrides ReadOnly Property DLOCurves() As List(Of Curve)
            Get
                Return Me.m_drawingPath
            End Get
        End Property
        Private Sub CreateSash(ByVal info As DLOInfo)
            Dim curves As List(Of Curve) = MyBase.DLOCurves
            Dim center As PointF
            ' Three curves use the triangle centroid as the reference center; any other count uses
            ' the center of Me.Bounds.
            If curves.Count = 3 Then
                center = Figure.GetTriangleCentroid(curves)
            Else
                With Me.Bounds
                    center = New PointF(.X + (.Width / 2), .Y + (.Height / 2))
                End With
                'set the center to the center of the square
            End If
            m_drawingPath = Figure.CreateConstantWidthBorder(curves, center, info.SashWidth)
        End Sub
#End Region

    End Class
End Namespace
