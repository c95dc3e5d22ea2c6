namespace EltaVex.Generics.Graph.Interfaces
{
    /// <summary>
    /// Base interface for nodes
    /// </summary>
    public interface INodeBase
    {
        /// <summary>
        /// Identifier for the node
        /// </summary>
        int Id { get; }
    }
}
