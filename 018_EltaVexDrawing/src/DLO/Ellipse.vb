Imports EltaVex.Drawing.Geometry

Namespace DLO
''' <summary>
''' DLO Component.
''' </summary>
''' <remarks>
''' </remarks>
''' <history></history>
Friend Class Ellipse
    Inherits EltaVex.Drawing.DrawingElements.DLOComponent
    Const thisDLOType As DLOTypes = DLOTypes.Ellipse

    ''' <summary>
    ''' Creates a new Ellipse.
    ''' </summary>
    ''' <remarks>
    ''' An Ellipse is a round inset.
    ''' </remarks>
    ''' <param name="bounds">The rectangular bounds of the Ellipse.</param>
    ''' <param name="dloType">The DLOType of the curve.</param>
    ''' <history></history>
    Public Sub New(ByVal bounds As RectangleF, ByVal dloType As DLOTypes)
        ' This constructor always throws. An Ellipse needs its border curves, so CreateDLO uses
        ' the three-argument constructor.
        Throw New NotSupportedException()
    End Sub

    ''' <summary>
    ''' Creates a new Ellipse.
    ''' </summary>
    ''' <remarks>
    ''' An Ellipse is a round inset.
    ''' </remarks>
    ''' <param name="bounds">The rectangular bounds of the Ellipse.</param>
    ''' <param name="dloType">The DLOType of the curve.</param>
    ''' <param name="dloCurves">The Curve to be used for the border drawing.</param>
    ''' <history></history>
    Public Sub New(ByVal bounds As RectangleF, ByVal dloType As DLOTypes, ByVal dloCurves As List(Of Curve))
        MyBase.New(bounds, dloType, dloCurves)
        ' The assert runs only in debug builds, and a release build lets a wrong dloType through.
        Debug.Assert(dloType = DLOTypes.Ellipse)
    End Sub

    ''' <summary>
    ''' Draws the Ellipse.
    ''' </summary>
    ''' <param name="Surface">The drawing surface.</param>
    ''' <remarks>
    ''' </remarks>
    ''' <history></history>
    Public Overrides Sub Draw(ByVal Surface As IDraw)
        ' Each border curve draws in list order, and an empty list draws nothing.
        For Each curve As Curve In DLOCurves
            curve.Draw(Surface)
        Next
    End Sub

End Class
End Namespace
