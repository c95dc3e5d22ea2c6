' Declares drawing data: a settable line item graph, four read-only line item lists named for
' sides, and Add, which takes a LineitemLocations direction and a line item.
Namespace Interfaces.Attributer
    Public Interface IDrawingInfo
        Property LineItemGraph As EltaVex.QuickQuote.Interfaces.Graph.ILineItemDirectedGraph

        ReadOnly Property RightLineitems As List(Of ILineItem)
        ReadOnly Property LeftLineitems As List(Of ILineItem)
        ReadOnly Property TopLineitems As List(Of ILineItem)
        ReadOnly Property BottomLineitems As List(Of ILineItem)

        Sub Add(ByVal direction As EltaVex.QuickQuote.Attributer.LineitemLocations, ByVal lineitem As ILineItem)
    End Interface
End Namespace
