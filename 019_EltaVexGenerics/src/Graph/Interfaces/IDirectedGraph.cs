using System.Collections.Generic;
using System.Linq;

namespace EltaVex.Generics.Graph.Interfaces
{
    /// <summary>
    /// Interface for directed graphs
    /// </summary>
    /// <typeparam name="t">Class that implements <typeparamref name="INodeBase"/> interface</typeparam>
    public interface IDirectedGraph<t>
        where t : INodeBase
    {
        /// <summary>
        /// IDictionary of Nodes for the graph keyed on Node.Id
        /// </summary>
        Dictionary<int, t> Nodes { get; }
        /// <summary>
        /// IEnumerable of Edges for the graph
        /// </summary>
        List<IDirectedEdge<t>> Edges { get; }

        /// <summary>
        /// Adds a node to the graph
        /// </summary>
        /// <param name="node">Node object to add</param>
        void Add(t node);
        /// <summary>
        /// Adds an edge to the graph
        /// </summary>
        /// <param name="edge">Edge object to add</param>
        void Add(IDirectedEdge<t> edge);
        /// <summary>
        /// Removes a node from the graph
        /// </summary>
        /// <param name="node">Node object to remove</param>
        void Remove(t node);
        /// <summary>
        /// Removes an edge from the graph
        /// </summary>
        /// <param name="edge">Edge object to remove</param>
        void Remove(IDirectedEdge<t> edge);

        /// <summary>
        /// IEnumerable of nodes that are not destinations in any edges
        /// </summary>
        /// <returns>IEnumerable of nodes</returns>
        IEnumerable<t> GetRootNodes();
        /// <summary>
        /// IEnumerable of nodes that are not sources in any edges
        /// </summary>
        /// <returns>IEnumerable of nodes</returns>
        IEnumerable<t> GetLeafNodes();
        /// <summary>
        /// IEnumerable of all possible paths to the node specified
        /// </summary>
        /// <param name="node">Node to return the paths of</param>
        /// <returns>IEnumerable of IEnumerable of possible paths</returns>
        IEnumerable<IEnumerable<t>> GetAllPathsToNode(t node);
        /// <summary>
        /// Determines if a node is part of any edge
        /// </summary>
        /// <param name="node">Node to determine if it is connected to anything</param>
        /// <returns>True if the node is part of any edge; otherwise, false</returns>
        bool IsConnectedNode(t node);
        /// <summary>
        /// IEnumerable of nodes that are not part of any edge
        /// </summary>
        /// <returns>IEnumerable of nodes</returns>
        IEnumerable<t> GetDisconnectedNodes();
        /// <summary>
        /// IEnumerable of edges that have the specified node as the source node
        /// </summary>
        /// <param name="node">source node to match</param>
        /// <returns>IEnumerable of edges</returns>
        IEnumerable<IDirectedEdge<t>> GetEdgesToChildren(t node);
        /// <summary>
        /// Get a sub tree of nodes and edges
        /// </summary>
        IDirectedGraph<t> GetSubGraph(t node);
    }
}
