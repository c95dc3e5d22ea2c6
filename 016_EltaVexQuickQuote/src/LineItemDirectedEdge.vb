' Binds the generic directed edge to line-item nodes and the line-item edge interface, adding no
' logic.
#Region " Imports "

Imports EltaVex.QuickQuote.Interfaces.Graph

#End Region

Public Class LineItemDirectedEdge

	Inherits EltaVex.Generics.Graph.DirectedEdge(Of ILineItemNodeBase)
	Implements ILineItemDirectedEdge

#Region " Constructors "

	Public Sub New(ByVal sourceNode As ILineItemNodeBase, ByVal destNode As ILineItemNodeBase)
		' Both nodes go to the base constructor unchanged, in the same order.
		MyBase.New(sourceNode, destNode)
	End Sub

#End Region

End Class
