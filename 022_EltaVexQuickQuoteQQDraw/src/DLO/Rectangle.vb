' Defines the drawable shape elements. Each class passes a bounds rectangle and a set of curves to
' the DLOComponent base, then renders itself onto an IDraw surface. Rectangle builds its curves
' from its bounds but draws only the bounds. Polygon, InvertedArc, Gothic, Ellipse and ArcExtended
' take ready-made curves and draw them one by one. Each class accepts one constructor form and
' throws NotSupportedException from the other, so callers must use the signature that fits the
' shape.
Namespace DLO
    Friend Class Rectangle
        Inherits DrawingElements.DLOComponent
        Private Const thisDLOType As DLOType = DLO.DLOType.Rectangle
        ''' <summary>
        ''' Rendering uses Bounds alone; the curves built in the constructor are not drawn, but they
        ''' stay available through DLOCurves.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            With Surface
                .DrawRectangle(Bounds)
            End With
        End Sub

        Public Sub New(ByVal bounds As Geometry.RectangleF, ByVal dloType As DLOType)
            ' The base receives curves generated from the same bounds by CreatePolygon, so the
            ' stored outline always matches the rectangle passed in.
            MyBase.New(bounds, dloType, bounds.CreatePolygon)
            ' This check runs only in debug builds; in a release build a mismatched DLOType passes
            ' through unchecked.
            Debug.Assert(dloType = DLOType.Rectangle)
        End Sub

        ''' <summary>
        ''' A rectangle builds its own outline, so explicit curves are refused.
        ''' </summary>
        Public Sub New(ByVal bounds As Geometry.RectangleF, ByVal dloType As DLOType, ByVal dloCurves As Geometry.Curve())
            Throw New NotSupportedException
        End Sub
    End Class

    Friend Class Polygon
        Inherits DrawingElements.DLOComponent
        Private Const thisDLOType As DLOType = DLO.DLOType.Polygon

        ''' <summary>
        ''' A polygon cannot be built from bounds alone; only the constructor that takes curves
        ''' produces one.
        ''' </summary>
        Public Sub New(ByVal bounds As Geometry.RectangleF, ByVal dloType As DLOType)
            Throw New NotSupportedException
        End Sub

        Public Sub New(ByVal bounds As Geometry.RectangleF, ByVal dloType As DLOType, ByVal dloCurves As Geometry.Curves)
            MyBase.New(bounds, dloType, dloCurves)
            Debug.Assert(dloType = DLOType.Polygon)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Curves are drawn in their stored order, so the outline appears exactly as the caller
            ' assembled it; an empty Curves draws nothing.
            For Each curve As Geometry.Curve In DLOCurves
                curve.Draw(Surface)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' This class, Gothic, Ellipse and ArcExtended below follow the Polygon pattern: construction
    ''' from curves only, a debug-only type check, and drawing each supplied curve in turn.
    ''' </summary>
    Friend Class InvertedArc
        Inherits DrawingElements.DLOComponent
        Private Const thisDLOType As DLOType = DLO.DLOType.InvertedArc

        Public Sub New(ByVal bounds As Geometry.RectangleF, ByVal dloType As DLOType)
            Throw New NotSupportedException
        End Sub

        Public Sub New(ByVal bounds As Geometry.RectangleF, ByVal dloType As DLOType, ByVal dloCurves As Geometry.Curves)
            MyBase.New(bounds, dloType, dloCurves)
            Debug.Assert(dloType = DLOType.InvertedArc)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            For Each curve As Geometry.Curve In DLOCurves
                curve.Draw(Surface)
            Next
        End Sub
    End Class

    Friend Class Gothic
        Inherits DrawingElements.DLOComponent
        Private Const thisDLOType As DLOType = DLO.DLOType.Gothic

        Public Sub New(ByVal bounds As Geometry.RectangleF, ByVal dloType As DLOType)
            Throw New NotSupportedException
        End Sub

        Public Sub New(ByVal bounds As Geometry.RectangleF, ByVal dloType As DLOType, ByVal dloCurves As Geometry.Curves)
            MyBase.New(bounds, dloType, dloCurves)
            Debug.Assert(dloType = DLOType.Gothic)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            For Each curve As Geometry.Curve In DLOCurves
                curve.Draw(Surface)
            Next
        End Sub
    End Class

    Friend Class Ellipse
        Inherits DrawingElements.DLOComponent
        Private Const thisDLOType As DLOType = DLO.DLOType.Ellipse

        Public Sub New(ByVal bounds As Geometry.RectangleF, ByVal dloType As DLOType)
            Throw New NotSupportedException
        End Sub

        Public Sub New(ByVal bounds As Geometry.RectangleF, ByVal dloType As DLOType, ByVal dloCurves As Geometry.Curves)
            MyBase.New(bounds, dloType, dloCurves)
            Debug.Assert(dloType = DLOType.Ellipse)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            For Each curve As Geometry.Curve In DLOCurves
                curve.Draw(Surface)
            Next
        End Sub
    End Class

    Friend Class ArcExtended
        Inherits DrawingElements.DLOComponent
        Private Const thisDLOType As DLOType = DLO.DLOType.ArcExtended

        Public Sub New(ByVal bounds As Geometry.RectangleF, ByVal dloType As DLOType)
            Throw New NotSupportedException
        End Sub

        Public Sub New(ByVal bounds As Geometry.RectangleF, ByVal dloType As DLOType, ByVal dloCurves As Geometry.Curves)
            MyBase.New(bounds, dloType, dloCurves)
            Debug.Assert(dloType = DLOType.ArcExtended)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            For Each curve As Geometry.Curve In DLOCurves
                curve.Draw(Surface)
            Next
        End Sub
    End Class
End Namespace
