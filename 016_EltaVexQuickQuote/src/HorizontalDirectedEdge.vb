' Marks a LineItemDirectedEdge between two graph nodes as horizontal. Construction passes straight
' to the base edge, and ToString prefixes the base text with "horizontal - ".
Imports EltaVex.QuickQuote.Interfaces.Graph

''' <summary>
''' Represents topolical directed Edge connecting two LineitemVertex
''' </summary>
Public Class HorizontalDirectedEdge
    Inherits LineItemDirectedEdge
    Implements IHorizontalDirectedEdge

    Public Sub New(ByVal sourceNode As ILineItemNodeBase, ByVal destNode As ILineItemNodeBase)
        MyBase.New(sourceNode, destNode)

    End Sub


    Public Overrides Function ToString() As String
        Return String.Format("horizontal - {0}", MyBase.ToString())
    End Function
End Class
