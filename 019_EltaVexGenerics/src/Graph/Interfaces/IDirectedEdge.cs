namespace EltaVex.Generics.Graph.Interfaces
{
    /// <summary>
    /// Describes a directed edge
    /// </summary>
    /// <typeparam name="t">Class that implements <typeparamref name="INodeBase"/></typeparam>
    public interface IDirectedEdge<t>
        where t : INodeBase
    {
        /// <summary>
        /// Source Node for the edge
        /// </summary>
        t SourceNode { get; set; }
        /// <summary>
        /// Destination Node for the edge
        /// </summary>
        t DestinationNode { get; set; }
        /// <summary>
        /// Weight of the edge
        /// </summary>
        decimal Weight { get; set; }
    }
}
