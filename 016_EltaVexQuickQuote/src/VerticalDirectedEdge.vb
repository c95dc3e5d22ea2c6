''' <summary>
''' A LineItemDirectedEdge marked as vertical; all other behaviour comes from the base constructor.
''' </summary>
Public Class VerticalDirectedEdge
    Inherits LineItemDirectedEdge
    Implements Interfaces.Graph.IVerticalDirectedEdge

    Public Sub New(sourceNode As Interfaces.Graph.ILineItemNodeBase, destNode As Interfaces.Graph.ILineItemNodeBase)
        MyBase.New(sourceNode, destNode)
    End Sub

    Public Overrides Function ToString() As String
        ' The "vertical - " prefix tells these edges apart in text output.
        Return $"vertical - {MyBase.ToString()}"
    End Function
End Class
