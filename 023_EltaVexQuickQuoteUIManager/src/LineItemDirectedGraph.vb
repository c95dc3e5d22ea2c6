' Models a mulled assembly's sub-line items as a directed graph and measures the assembly from it.
' Each node wraps one line item and is keyed by its Id. Horizontal edges point from an item to its
' right-hand neighbours, and vertical edges point from an item to the items below it. To measure,
' the code first takes a subgraph holding one direction only, then lists every path that ends at a
' leaf and sums the widths or heights along each path in inches. The longest sum gives the overall
' size, and the node count of that path minus one gives the number of edges along it.
Imports EltaVex.Generics.Graph.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Graph
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.Generics.Graph

Public Class LineItemDirectedGraph
    Inherits DirectedGraph(Of ILineItemNodeBase)
    Implements ILineItemDirectedGraph

    ''' <summary>
    ''' Builds a graph from a ready edge list. The nodes are the distinct ends of those edges, keyed
    ''' by Id, so two different node objects that share an Id would make ToDictionary throw.
    ''' </summary>
    Public Sub New(ByVal edgesCollection As IEnumerable(Of ILineItemDirectedEdge))
        MyBase.Nodes = edgesCollection.Select(Function(x) x.SourceNode).Union(edgesCollection.Select(Function(y) y.DestinationNode)).Distinct().ToDictionary(Function(x) x.Id, Function(y) y)
        MyBase.Edges = edgesCollection.Cast(Of IDirectedEdge(Of ILineItemNodeBase)).ToList()
    End Sub

    ''' <summary>
    ''' Wraps every sub-line of the parent as a node before any edge is made, so that Find can
    ''' resolve each neighbour to its node. A neighbour that is not one of these sub-lines resolves
    ''' to Nothing.
    ''' </summary>
    Public Sub New(ByVal parentLineItem As ILineItem)
        parentLineItem.MullSubLines.ToList().ForEach(Sub(sl) Me.Add(New LineItemNodeBase(sl)))
        For Each liNodeId In MyBase.Nodes.Keys
            Dim liNode As ILineItemNodeBase = MyBase.Nodes(Key:=liNodeId)
            liNode.LineItem.DrawingInfo.RightLineitems.ForEach(Sub(dest As ILineItem) Me.Add(New HorizontalDirectedEdge(liNode, Me.Find(dest))))
            liNode.LineItem.DrawingInfo.BottomLineitems.ForEach(Sub(dest As ILineItem) Me.Add(New VerticalDirectedEdge(liNode, Me.Find(dest))))
        Next
    End Sub

    ''' <summary>
    ''' Used for building out the mull lineitems only.
    ''' </summary>
    ''' <param name="parentLineItem"></param>
    ''' <remarks></remarks>
    Public Sub BuildNewGraph(ByVal parentLineItem As ILineItem) Implements ILineItemDirectedGraph.BuildNewGraph
        ' Adds right-hand and bottom edges for the nodes already in the graph. The parameter is
        ' not read; the edges come only from each node's own drawing info.
        For Each liNodeId In MyBase.Nodes.Keys
            Dim liNode As ILineItemNodeBase = MyBase.Nodes(Key:=liNodeId)
            liNode.LineItem.DrawingInfo.RightLineitems.ForEach(Sub(dest As ILineItem) Me.Add(New HorizontalDirectedEdge(liNode, Me.Find(dest))))
            liNode.LineItem.DrawingInfo.BottomLineitems.ForEach(Sub(dest As ILineItem) Me.Add(New VerticalDirectedEdge(liNode, Me.Find(dest))))
        Next
    End Sub

    Public Function GetMullHeight() As Double Implements ILineItemDirectedGraph.GetMullHeight
        Dim theVerticalSubGraph As ILineItemDirectedGraph = Me.GetVerticalSubGraph()
        ' Uses the tallest column. For example, a path top (20) → bottom (30) sums to 50, and a
        ' lone item of 40 forms its own path, so the result is 50. Max throws if the subgraph has
        ' no paths.
        Return theVerticalSubGraph.GetLeafNodes().SelectMany(Function(leafNode) theVerticalSubGraph.GetPathsToNodes(leafNode)).Select(Function(p) p.Select(Function(node) node.LineItem.GetHeight(IMullValidationRules.MeasurementUnits.Inches)).Sum()).Max()
    End Function

    Public Function GetNumberOfEdgesOnHighestColumn() As Double Implements ILineItemDirectedGraph.GetNumberOfEdgesOnHighestColumn
        Dim theVerticalSubGraph As ILineItemDirectedGraph = Me.GetVerticalSubGraph()
        ' Pairs each vertical path with its summed height and takes the tallest. On a tie, the
        ' stable sort keeps the path that was enumerated first.
        Dim vectorsToWidestMostColumn As Tuple(Of IEnumerable(Of ILineItemNodeBase), Double) = theVerticalSubGraph.GetLeafNodes().SelectMany(Function(leafNode) theVerticalSubGraph.GetPathsToNodes(leafNode)).Select(Function(p) New Tuple(Of IEnumerable(Of ILineItemNodeBase), Double)(p, p.Select(Function(node) node.LineItem.GetHeight(IMullValidationRules.MeasurementUnits.Inches)).Sum())).OrderByDescending(Function(x) x.Item2).First()
        ' Converts nodes to edges: a column of three stacked items gives 2.
        Return vectorsToWidestMostColumn.Item1.Count() - 1
    End Function

    Public Function GetMullWidth() As Double Implements ILineItemDirectedGraph.GetMullWidth
        Dim theHorizontalSubGraph As ILineItemDirectedGraph = Me.GetHorizontalSubGraph()
        ' Mirrors GetMullHeight across rows, summing widths instead of heights.
        Return theHorizontalSubGraph.GetLeafNodes().SelectMany(Function(leafNode) theHorizontalSubGraph.GetPathsToNodes(leafNode)).Select(Function(p) p.Select(Function(node) node.LineItem.GetWidth(IMullValidationRules.MeasurementUnits.Inches)).Sum()).Max()
    End Function

    Public Function GetNumberOfEdgesOnWidestRow() As Double Implements ILineItemDirectedGraph.GetNumberOfEdgesOnWidestRow
        Dim theHorizontalSubGraph As ILineItemDirectedGraph = Me.GetHorizontalSubGraph()
        ' Picks the widest row, with ties resolved by enumeration order as for columns.
        Dim vectorsToWidestMostRow As Tuple(Of IEnumerable(Of ILineItemNodeBase), Double) = theHorizontalSubGraph.GetLeafNodes().SelectMany(Function(leafNode) theHorizontalSubGraph.GetPathsToNodes(leafNode)).Select(Function(p) New Tuple(Of IEnumerable(Of ILineItemNodeBase), Double)(p, p.Select(Function(node) node.LineItem.GetWidth(IMullValidationRules.MeasurementUnits.Inches)).Sum())).OrderByDescending(Function(x) x.Item2).First()
        Return vectorsToWidestMostRow.Item1.Count() - 1
    End Function

    Protected Function GetHeightOfChild(ByVal node As ILineItemNodeBase) As Double
        ' Follows edges of every direction, not only vertical ones. The recursion ends only if
        ' following edges never leads back to an earlier node.
        Dim outGoingEdgesFromSource As IEnumerable(Of ILineItemDirectedEdge) = Me.Edges.OfType(Of ILineItemDirectedEdge).Where(Function(edge) edge.SourceNode.Equals(edge.SourceNode, node))
        Dim nodeHeight As Double = node.LineItem.GetHeight(IMullValidationRules.MeasurementUnits.Inches)
        If outGoingEdgesFromSource.Count() = 0 Then
            Return nodeHeight
        End If
        ' Adds this node's height to the tallest chain below it. For example, a node of 10 with
        ' children of 20 and 35 (both leaves) gives 45.
        Return outGoingEdgesFromSource.Select(Function(edge) Me.GetHeightOfChild(edge.DestinationNode)).Max() + nodeHeight
    End Function

    Public Function GetHorizontalSubGraph() As ILineItemDirectedGraph Implements ILineItemDirectedGraph.GetHorizontalSubGraph
        ' Keeps only horizontal edges, so nodes joined only vertically are absent at this point.
        Dim subGraph = New LineItemDirectedGraph(Me.Edges.OfType(Of IHorizontalDirectedEdge))
        ' Brings back the items with no left or right neighbour, so each one counts as a
        ' single-item row.
        subGraph.AddRange(Me.Nodes.Where(Function(node) node.Value.LineItem.DrawingInfo.LeftLineitems.Count = 0 AndAlso node.Value.LineItem.DrawingInfo.RightLineitems.Count = 0).Select(Function(kvp) kvp.Value))
        Return subGraph
    End Function

    Public Function GetVerticalSubGraph() As ILineItemDirectedGraph Implements ILineItemDirectedGraph.GetVerticalSubGraph
        ' Keeps only vertical edges, then restores the items with no top or bottom neighbour as
        ' single-item columns.
        Dim subGraph = New LineItemDirectedGraph(Me.Edges.OfType(Of IVerticalDirectedEdge))
        subGraph.AddRange(Me.Nodes.Where(Function(node) node.Value.LineItem.DrawingInfo.TopLineitems.Count = 0 AndAlso node.Value.LineItem.DrawingInfo.BottomLineitems.Count = 0).Select(Function(kvp) kvp.Value))
        Return subGraph
    End Function

    Protected Function Find(ByVal lineItemToFind As ILineItem) As ILineItemNodeBase Implements ILineItemDirectedGraph.Find
        ' Matches by object identity, not by equality. When nothing matches, FirstOrDefault yields
        ' a default pair whose Value is Nothing, so the method returns Nothing.
        Dim liNodeKvp As KeyValuePair(Of Integer, ILineItemNodeBase) = MyBase.Nodes.FirstOrDefault(Function(liNode) ReferenceEquals(liNode.Value.LineItem, lineItemToFind))
        If Not ReferenceEquals(liNodeKvp, Nothing) Then
            Return liNodeKvp.Value
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Exposes the base leaf search through the interface.
    ''' </summary>
    Public Shadows Function GetLeafNodes() As IEnumerable(Of ILineItemNodeBase) Implements ILineItemDirectedGraph.GetLeafNodes
        Return MyBase.GetLeafNodes()
    End Function

    Public Shadows Function GetPathsToNodes(ByVal node As ILineItemNodeBase) As IEnumerable(Of IEnumerable(Of ILineItemNodeBase)) Implements ILineItemDirectedGraph.GetPathsToNodes
        ' Returns every path ending at the node, each path given as a sequence of nodes.
        Return MyBase.GetAllPathsToNode(node)
    End Function

    Public Sub AddRange(ByVal nodesToAdd As IEnumerable(Of ILineItemNodeBase))
        For Each node In nodesToAdd
            'Only add node if it wasn't already added during the building process.
            If Not Me.Nodes.ContainsValue(node) Then
                ' Adds by Id, so a different node object that already holds this Id would make Add
                ' throw.
                MyBase.Nodes.Add(node.Id, node)
            End If
        Next
    End Sub

    Public Sub AddRange(ByVal edgesToAdd As IEnumerable(Of ILineItemDirectedEdge))
        'We don't need to worry about duplicate edges being inserted coming from the Me.GetHorizontalSubGraph() and Me.GetVerticalSubGraph() 
        'calls.  This is due to the fact an edge only has two ends (either 2 nodes on the top/bottom or a pair of nodes on the left/right).
        MyBase.Edges.AddRange(edgesToAdd)
    End Sub

End Class
