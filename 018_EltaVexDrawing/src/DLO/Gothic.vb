Imports EltaVex.Drawing.Geometry

Namespace DLO
''' <summary>
''' DLO Component.
''' </summary>
''' <remarks>
''' </remarks>
''' <history></history>
Friend Class Gothic
    Inherits EltaVex.Drawing.DrawingElements.DLOComponent
    Const thisDLOType As DLOTypes = DLOTypes.Gothic

    ''' <summary>
    ''' Creates a new Inset based on the Gothic DLOType.
    ''' </summary>
    ''' <remarks>
    ''' Gothic is a pointed inset.
    ''' </remarks>
    ''' <param name="bounds">The rectangular bounds of the Gothic.</param>
    ''' <param name="dloType">The DLOType of the curve.</param>
    ''' <history></history>
    Public Sub New(ByVal bounds As RectangleF, ByVal dloType As DLOTypes)
        ' This constructor always throws. A Gothic is built only from a curve list, which the
        ' curve overload of CreateDLO supplies.
        Throw New NotSupportedException
    End Sub

    ''' <summary>
    ''' Creates a new Inset based on the Gothic DLOType.
    ''' </summary>
    ''' <remarks>
    ''' Gothic is a pointed inset.
    ''' </remarks>
    ''' <param name="bounds">The rectangular bounds of the Gothic.</param>
    ''' <param name="dloType">The DLOType of the curve.</param>
    ''' <param name="dloCurves">The Curve to be used for the border drawing.</param>
    ''' <history></history>
    Public Sub New(ByVal bounds As RectangleF, ByVal dloType As DLOTypes, ByVal dloCurves As List(Of Curve))
        MyBase.New(bounds, dloType, dloCurves)
        ' The assert runs only in debug builds, so a release build accepts any dloType here.
        Debug.Assert(dloType = DLOTypes.Gothic)
    End Sub

    ''' <summary>
    ''' Draws the Gothic.
    ''' </summary>
    ''' <param name="Surface">The drawing surface.</param>
    ''' <remarks>
    ''' </remarks>
    ''' <history></history>
    Public Overrides Sub Draw(ByVal Surface As IDraw)
        ' Curves draw in list order, and an empty list draws nothing.
        For Each curve As Curve In DLOCurves
            curve.Draw(Surface)
        Next
    End Sub
End Class
End Namespace
