' Directed graph of line item nodes built from a parent line item, extending the generic
' IDirectedGraph. It gives width and height, horizontal and vertical subgraphs of the same type,
' edge counts on the widest row and highest column, leaf nodes, node lookup by line item and the
' paths to a node.
Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.Graph
    Public Interface ILineItemDirectedGraph
        Inherits Global.EltaVex.Generics.Graph.Interfaces.IDirectedGraph(Of ILineItemNodeBase)

        Sub BuildNewGraph(ByVal parentLineItem As ILineItem)
        Function GetMullWidth() As Double
        Function GetMullHeight() As Double

        Function GetHorizontalSubGraph() As ILineItemDirectedGraph
        Function GetNumberOfEdgesOnWidestRow() As Double

        Function GetNumberOfEdgesOnHighestColumn() As Double

        Function GetVerticalSubGraph() As ILineItemDirectedGraph

        Function GetLeafNodes() As IEnumerable(Of ILineItemNodeBase)

        Function Find(ByVal lineItemToFind As ILineItem) As ILineItemNodeBase


        ''' <summary>
        ''' Each inner sequence is one path, so the result is a sequence of node sequences.
        ''' </summary>
        Function GetPathsToNodes(ByVal node As ILineItemNodeBase) As IEnumerable(Of IEnumerable(Of ILineItemNodeBase))

    End Interface
End Namespace
