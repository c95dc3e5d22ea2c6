' Represents a line-item graph edge that is marked horizontal by its type and interface. It adds
' no data of its own and only prefixes the base text with "horizontal - ".
Imports EltaVex.Generics.Graph
Imports EltaVex.QuickQuote.Interfaces.Graph

Public Class HorizontalDirectedEdge
    Inherits LineItemDirectedEdge
    Implements IHorizontalDirectedEdge

    Public Sub New(sourceNode As ILineItemNodeBase, destNode As ILineItemNodeBase)
        MyBase.New(sourceNode, destNode)
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format("horizontal - {0}", MyBase.ToString())
    End Function
End Class
