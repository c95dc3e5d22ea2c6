Imports EltaVex.Drawing.Geometry

Namespace DLO
''' <summary>
''' PolygonComponent.
''' </summary>
''' <remarks>
''' </remarks>
''' <history></history>
Friend Class Polygon
    Inherits EltaVex.Drawing.DrawingElements.DLOComponent
    Const thisDLOType As DLOTypes = DLOTypes.Polygon

    ''' <summary>
    ''' Creates a new Polygon.
    ''' </summary>
    ''' <remarks>
    ''' Polygon is a sloped inset.
    ''' </remarks>
    ''' <param name="bounds">The rectangular bounds of the Polygon.</param>
    ''' <param name="dloType">The DLOType of the curve.</param>
    ''' <history></history>
    Public Sub New(ByVal bounds As RectangleF, ByVal dloType As DLOTypes)
        ' This constructor always throws. A Polygon needs its border curves, so CreateDLO uses the
        ' three-argument constructor.
        Throw New NotSupportedException()
    End Sub

    ''' <summary>
    ''' Creates a new Polygon.
    ''' </summary>
    ''' <remarks>
    ''' Polygon is a sloped inset.
    ''' </remarks>
    ''' <param name="bounds">The rectangular bounds of the Polygon.</param>
    ''' <param name="dloType">The DLOType of the curve.</param>
    ''' <param name="dloCurves">The Curve to be used for the border drawing.</param>
    ''' <history></history>
    Public Sub New(ByVal bounds As RectangleF, ByVal dloType As DLOTypes, ByVal dloCurves As List(Of Curve))
        MyBase.New(bounds, dloType, dloCurves)
        ' The assert runs only in debug builds, and a release build lets a wrong dloType through.
        Debug.Assert(dloType = DLOTypes.Polygon)
    End Sub

    ''' <summary>
    ''' Draws the DLO.
    ''' </summary>
    ''' <remarks>
    ''' Polygon are drawn here.
    ''' </remarks>
    ''' <param name="Surface">The drawing surface.</param>
    ''' <history></history>
    Public Overrides Sub Draw(ByVal Surface As IDraw)
        ' Each border curve draws in list order, and an empty list draws nothing.
        For Each curve As Curve In DLOCurves
            curve.Draw(Surface)
        Next
    End Sub
End Class
End Namespace
