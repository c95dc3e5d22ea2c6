Namespace Interfaces.Graph
    ''' <summary>
    ''' An edge between two line item nodes; its kind tells a horizontal from a vertical neighbour.
    ''' </summary>
    Public Interface ILineItemDirectedEdge
        Inherits Global.EltaVex.Generics.Graph.Interfaces.IDirectedEdge(Of ILineItemNodeBase)
    End Interface

    Public Interface IHorizontalDirectedEdge
        Inherits ILineItemDirectedEdge
    End Interface

    Public Interface IVerticalDirectedEdge
        Inherits ILineItemDirectedEdge
    End Interface
End Namespace
