using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using EltaVex.Generics.Graph.Interfaces;

namespace EltaVex.Generics.Graph
{
    /// <summary>
    /// Base class for directed graph implementations
    /// </summary>
    /// <typeparam name="t">Class that implements <typeparamref name="INodeBase"/> interface</typeparam>
    public class DirectedGraph<t>
        : IDirectedGraph<t>
        where t : INodeBase
    {
        /// <summary>
        /// Dictionary of Nodes keyed on Node.Id
        /// </summary>
        public Dictionary<int, t> Nodes { get; protected set; }
        /// <summary>
        /// List of Directed Edges
        /// </summary>
        public List<IDirectedEdge<t>> Edges { get; protected set; }

        /// <summary>
        /// Constructor for DirectedGraph
        /// </summary>
        public DirectedGraph()
        {
            Nodes = new Dictionary<int, t>();
            Edges = new List<IDirectedEdge<t>>();
        }

        /// <summary>
        /// Constructor for DirectedGraph
        /// </summary>
        /// <param name="edges">IEnumerable of Edges to construct the graph with</param>
        public DirectedGraph(IEnumerable<IDirectedEdge<t>> edges)
        {
            if (edges != null)
            {
                // Nodes come from both ends of every edge; ToDictionary throws if two distinct
                // node objects share an Id, and a null end node throws on d.Id.
                this.Nodes = edges.Select(srcs => srcs.SourceNode).Union(edges.Select(dest => dest.DestinationNode)).Distinct().ToDictionary(d => d.Id, e => e);
                this.Edges = edges.ToList();
            }
            else
            {
                this.Nodes = new Dictionary<int, t>();
                this.Edges = new List<IDirectedEdge<t>>();
            }
        }

        /// <summary>
        /// Constructor for DirectedGraph
        /// </summary>
        /// <param name="nodes">IEnumerable of Nodes to construct the graph with</param>
        /// <param name="edges">IEnumerable of Edges to construct the graph with</param>
        public DirectedGraph(IEnumerable<t> nodes, IEnumerable<IDirectedEdge<t>> edges)
        {
            if (nodes == null)
            {
                Nodes = new Dictionary<int, t>();
            }
            else
            {
                Nodes = nodes.ToDictionary(d => d.Id, e => e);
            }

            if (edges == null)
            {
                Edges = new List<IDirectedEdge<t>>();
            }
            else
            {
                // Edges are copied into a new list, so later changes to the caller's sequence do
                // not reach the graph.
                Edges = edges.ToList();

                // for each edge in the list, if the source or destination node is not defined in 
                // the list of nodes, append that node to the node list.
                var missingNodes = edges.Select(srcs => srcs.SourceNode).Union(edges.Select(dest => dest.DestinationNode)).Where(n => n != null).Except(Nodes.Values).Distinct();
                foreach (var node in missingNodes)
                {
                    Nodes.Add(node.Id, node);
                }
            }
        }

        /// <summary>
        /// Constructor for DirectedGraph
        /// </summary>
        /// <param name="nodes">IEnumerable of Nodes to populate the graph with</param>
        /// <param name="edges">IEnumerable of source and destination node id's to construct the edges</param>
        public DirectedGraph(IEnumerable<t> nodes, IEnumerable<Tuple<int, int>> edges)
        {
            // Both arguments must be non-null, and every Id in an edge tuple must exist in nodes,
            // or the indexer throws KeyNotFoundException.
            this.Nodes = nodes.ToDictionary(d => d.Id, e => e);
            this.Edges = edges.Select(tup => new DirectedEdge<t>(Nodes[tup.Item1], Nodes[tup.Item2])).ToList<IDirectedEdge<t>>();
        }

        /// <summary>
        /// Adds a node to the graph
        /// </summary>
        /// <param name="node">Node object to add</param>
        public void Add(t node)
        {
            // Throws if a node with the same Id is already present.
            Nodes.Add(node.Id, node);
        }

        /// <summary>
        /// Adds an edge to the graph
        /// </summary>
        /// <param name="edge">Edge object to add</param>
        public void Add(IDirectedEdge<t> edge)
        {
            // End nodes missing from the graph are added first, so every stored edge refers to
            // nodes held in Nodes.
            if (!Nodes.ContainsKey(edge.SourceNode.Id))
            {
                Nodes.Add(edge.SourceNode.Id, edge.SourceNode);
            }
            if (!Nodes.ContainsKey(edge.DestinationNode.Id))
            {
                Nodes.Add(edge.DestinationNode.Id, edge.DestinationNode);
            }

            Edges.Add(edge);
        }

        /// <summary>
        /// Removes a node from the graph
        /// </summary>
        /// <param name="node">Node object to remove</param>
        public void Remove(t node)
        {
            Nodes.Remove(node.Id);

            // remove all edges from this node
            Edges.RemoveAll(e => e.SourceNode.Equals(node) || e.DestinationNode.Equals(node));
        }

        /// <summary>
        /// Removes an edge from the graph
        /// </summary>
        /// <param name="edge">Edge object to remove</param>
        public void Remove(IDirectedEdge<t> edge)
        {
            Edges.Remove(edge);

            // remove the source and/or destination node if it is no longer valid
            var disconnectedNodes = GetDisconnectedNodes();
            if (disconnectedNodes.Contains(edge.SourceNode))
            {
                Nodes.Remove(edge.SourceNode.Id);
            }
            if (disconnectedNodes.Contains(edge.DestinationNode))
            {
                Nodes.Remove(edge.DestinationNode.Id);
            }
        }

        /// <summary>
        /// IEnumerable of nodes that are not destinations in any edges
        /// </summary>
        /// <returns>IEnumerable of nodes</returns>
        public IEnumerable<t> GetRootNodes()
        {
            return Nodes.Values.Except(Edges.Select(e => e.DestinationNode));
        }

        /// <summary>
        /// IEnumerable of nodes that are not sources in any edges
        /// </summary>
        /// <returns>IEnumerable of nodes</returns>
        public IEnumerable<t> GetLeafNodes()
        {
            return Nodes.Values.Except(Edges.Select(e => e.SourceNode));
        }

        /// <summary>
        /// IEnumerable of all possible paths to the node specified
        /// </summary>
        /// <param name="node">Node to return the paths of</param>
        /// <returns>IEnumerable of IEnumerable of possible paths</returns>
        public IEnumerable<IEnumerable<t>> GetAllPathsToNode(t node)
        {
            var parents = Edges.Where(edge => edge.DestinationNode.Equals(node));
            // Recurses up through parent edges; a cycle leading back to this node never ends and
            // overflows the stack.
            var paths = parents.SelectMany(p => GetAllPathsToNode(p.SourceNode));

            // A node with no incoming edges is the start of exactly one path holding just itself.
            if (paths.Count() == 0)
            {
                return new List<List<t>>(){new List<t>(){node}};
            }
            else
            {
                var newPaths = new List<IEnumerable<t>>();
                // Union removes duplicates, so a node already on the path is not appended again.
                paths.ToList().ForEach(p => newPaths.Add(p.Union(new t[]{node})));
                return newPaths;
            }
        }

        /// <summary>
        /// Determines if a node is part of any edge
        /// </summary>
        /// <param name="node">Node to determine if it is connected to anything</param>
        /// <returns>True if the node is part of any edge; otherwise, false</returns>
        public bool IsConnectedNode(t node)
        {
            return Edges.Select(e => e.SourceNode).Contains(node) || Edges.Select(e => e.DestinationNode).Contains(node);
        }

        /// <summary>
        /// IEnumerable of nodes that are not part of any edge
        /// </summary>
        /// <returns>IEnumerable of nodes</returns>
        public IEnumerable<t> GetDisconnectedNodes()
        {
            // Leaves only nodes that are neither the source nor the destination of any edge.
            return Nodes.Values.Except(Edges.Select(e => e.SourceNode)).Except(Edges.Select(e => e.DestinationNode));
        }

        /// <summary>
        /// IEnumerable of edges that have the specified node as the source node
        /// </summary>
        /// <param name="node">source node to match</param>
        /// <returns>IEnumerable of edges</returns>
        public IEnumerable<IDirectedEdge<t>> GetEdgesToChildren(t node)
        {
            return Edges.Where(edge => edge.SourceNode.Equals(node));
        }

        /// <summary>
        /// Walks edges level by level from node and returns a new graph of every reachable node and
        /// the edges used to reach them.
        /// </summary>
        public IDirectedGraph<t> GetSubGraph(t node)
        {
            var visitedNodes = new List<t>(){node};
            var relatedEdges = GetEdgesToChildren(node).ToList();
            IEnumerable<IDirectedEdge<t>> childEdges = relatedEdges;
            while (childEdges.Count() > 0)
            {
                var childNodes = childEdges.Select(e => e.DestinationNode).ToList();
                visitedNodes.AddRange(childNodes);
                // Edges into nodes already visited are skipped, so a cycle does not loop forever;
                // childNodes is read from the previous childEdges before its nodes are marked visited.
                childEdges = Edges.Where(edge => childNodes.Contains(edge.SourceNode) && !visitedNodes.Contains(edge.DestinationNode));
                relatedEdges.AddRange(childEdges);
            }
            // visitedNodes can hold the same node twice when two edges reach it in one level, and
            // the constructor's ToDictionary then throws.
            return new DirectedGraph<t>(visitedNodes, relatedEdges);
        }

        public override bool Equals(object obj)
        {
            if (object.ReferenceEquals(this, obj))
            {
                return true;
            }

            if (obj is DirectedGraph<t>)
            {
                var g = (DirectedGraph<t>)obj;

                // Sharing both collections means equal without comparing any contents.
                if (object.ReferenceEquals(Nodes, g.Nodes) && object.ReferenceEquals(Edges, g.Edges))
                {
                    return true;
                }
                else if (Nodes.Count() == g.Nodes.Count() && Edges.Count() == g.Edges.Count() &&
                    Edges.Except(g.Edges).Count() == 0 && g.Edges.Except(Edges).Count() == 0 &&
                    Nodes.Except(g.Nodes).Count() == 0 && g.Nodes.Except(Nodes).Count() == 0)
                {
                    return true;
                }
            }

            return false;
        }

        public override int GetHashCode()
        {
            // Uses the hash of the collection objects, so graphs that are equal by content but
            // hold different collections usually hash differently.
            return Nodes.GetHashCode() ^ Edges.GetHashCode();
        }

        public override string ToString()
        {
            StringBuilder sb = new StringBuilder(128000);
            sb.Append("Nodes (");
            // All keys but the last are written with a trailing comma and the last is added after;
            // an empty list writes nothing between the brackets.
            foreach (var node in Nodes.Keys.Take(Nodes.Keys.Count()-1))
            {
                sb.Append(node);
                sb.Append(",");
            }
            if (Nodes.Count > 0)
            {
                sb.Append(Nodes.Keys.Last());
            }
            sb.Append(") ");

            sb.Append("Edges (");
            // Each edge is cast to DirectedEdge<t>, so an edge of any other IDirectedEdge type
            // throws InvalidCastException.
            foreach (DirectedEdge<t> edge in Edges.Take(Edges.Count()-1))
            {
                sb.Append(edge.ToString());
                sb.Append(",");
            }
            if (Edges.Count > 0)
            {
                sb.Append(Edges.Last().ToString());
            }
            sb.Append(")");

            return sb.ToString();
        }
    }
}
