' Specialises the generic directed edge to line-item nodes, passing both endpoints directly to the
' base constructor.
Imports EltaVex.Generics.Graph
Imports EltaVex.QuickQuote.Interfaces.Graph

Public Class LineItemDirectedEdge
    Inherits DirectedEdge(Of ILineItemNodeBase)
    Implements ILineItemDirectedEdge

    Public Sub New(sourceNode As ILineItemNodeBase, destNode As ILineItemNodeBase)
        MyBase.New(sourceNode, destNode)
    End Sub
End Class
