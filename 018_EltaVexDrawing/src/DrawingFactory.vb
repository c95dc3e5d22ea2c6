' Public entry point that passes any drawing description to DrawingElement.CreateDrawing.
Imports EltaVex.Drawing.DrawingElements

Public Class DrawingFactory
    Public Function CreateDrawing(ByVal drawingInfo As DrawingInfoBase) As Drawing
        Return (DrawingElement.CreateDrawing(drawingInfo))
    End Function
End Class
