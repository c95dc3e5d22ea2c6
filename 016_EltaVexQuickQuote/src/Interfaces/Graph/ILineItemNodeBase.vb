Namespace Interfaces.Graph
    ''' <summary>
    ''' A node of the line item graph: one mull sub-line.
    ''' </summary>
    Public Interface ILineItemNodeBase
        Inherits Global.EltaVex.Generics.Graph.Interfaces.INodeBase

        ReadOnly Property LineItem As Attributer.ILineItem
    End Interface
End Namespace
