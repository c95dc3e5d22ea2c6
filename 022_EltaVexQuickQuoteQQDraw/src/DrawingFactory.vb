Imports EltaVex.QuickQuote.QQDraw.Drawings

''' <summary>
''' Generates Drawing's for rendering.
''' </summary>
<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual), _
Runtime.InteropServices.GuidAttribute("8B00C5A6-752F-4C5E-BC45-C8738A95465F")> Public Class DrawingFactory

    ''' <summary>
    ''' Creates a Drawing for a specified DrawingInfo object.
    ''' </summary>
    ''' <param name="drawingInfo">The DrawingInfo object.</param>
    ''' <remarks></remarks>
    Public Function CreateDrawing(drawingInfo As DrawingInfo) As Drawing
        ' Gives COM clients a creatable class, since DrawingElement cannot be instantiated. It
        ' only forwards to DrawingElement.CreateDrawing.
        Return DrawingElement.CreateDrawing(drawingInfo)
    End Function

End Class
