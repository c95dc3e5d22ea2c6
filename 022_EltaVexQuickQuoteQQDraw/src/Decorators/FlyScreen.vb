' Produces and draws a fly-screen mark, a small cross-hatch in the corner of a rectangle at Left
' and Bottom. CreateFlyScreen returns seven fixed segments scaled to the rectangle. A subclass
' clips them to its outline and keeps them. DrawFlyScreen paints them in blue and then restores
' the surface colour.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators

    Friend MustInherit Class FlyScreen
        Inherits DecoratorComponent

        Public Sub New(innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
        End Sub

        Protected Shared Function CreateFlyScreen(bounds As RectangleF) As LineSegment()
            Dim count As Integer = 0
            Dim pts(9) As PointF
            Dim screenLines(6) As LineSegment
            Dim deltaBase As Double
            ' deltaBase is a third of the shorter side, so the mark keeps its proportions on tall
            ' or wide frames; every point offset is a multiple of deltaBase/5.
            If bounds.Width <= bounds.Height Then
                deltaBase = bounds.Width / 3
            Else
                deltaBase = bounds.Height / 3
            End If
            'Set up the points for the flyscreen
            pts(0).X = bounds.Left + 0.01
            pts(0).Y = bounds.Bottom + deltaBase
            pts(1).X = bounds.Left + deltaBase
            pts(1).Y = bounds.Bottom
            pts(2).X = bounds.Left + (1 * (deltaBase / 5))
            pts(2).Y = bounds.Bottom + (4 * (deltaBase / 5))
            pts(3).X = bounds.Left + 0.01
            pts(3).Y = bounds.Bottom + (3 * (deltaBase / 5))
            pts(4).X = bounds.Left + (2 * (deltaBase / 5))
            pts(4).Y = bounds.Bottom + (3 * (deltaBase / 5))
            pts(5).X = bounds.Left + 0.01
            pts(5).Y = bounds.Bottom + (1 * deltaBase / 5)
            pts(6).X = bounds.Left + (3 * (deltaBase / 5))
            pts(6).Y = bounds.Bottom + (2 * (deltaBase / 5))
            pts(7).X = bounds.Left + (1 * (deltaBase / 5))
            pts(7).Y = bounds.Bottom
            pts(8).X = bounds.Left + (4 * (deltaBase / 5))
            pts(8).Y = bounds.Bottom + (1 * (deltaBase / 5))
            pts(9).X = bounds.Left + (3 * (deltaBase / 5))
            pts(9).Y = bounds.Bottom
            'Set up the lines
            screenLines(0) = New LineSegment(pts(0), pts(1))
            screenLines(5) = New LineSegment(pts(9), pts(3))
            screenLines(6) = New LineSegment(pts(7), pts(5))
            screenLines(1) = New LineSegment(pts(2), pts(3))
            screenLines(2) = New LineSegment(pts(4), pts(5))
            screenLines(3) = New LineSegment(pts(6), pts(7))
            screenLines(4) = New LineSegment(pts(8), pts(9))
            ' Every index from 0 to 6 has been assigned by this point, even though the order is
            ' not sequential.
            Debug.Assert(Not (screenLines Is Nothing))
            Return screenLines
        End Function

        Protected Shared Sub DrawFlyScreen(surface As IDraw, drawingPath As Curves)
            ' The previous colour is restored so the blue does not affect drawing that follows.
            Dim oldColor As System.Drawing.Color = surface.ForeColor
            surface.ForeColor = System.Drawing.Color.FromArgb(0, 0, 255)
            For Each curve As Curve In drawingPath
                curve.Draw(surface)
            Next
            surface.ForeColor = oldColor
        End Sub
    End Class
End Namespace
