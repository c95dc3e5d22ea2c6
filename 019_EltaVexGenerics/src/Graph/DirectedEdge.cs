using System;
using System.Linq;
using EltaVex.Generics.Graph.Interfaces;

namespace EltaVex.Generics.Graph
{
	/// <summary>
	/// Discreet entry in a network object directed graph, including direction and attributes of the connection
	/// </summary>
	/// <typeparam name="t">Type of node object used in this graph</typeparam>
	public class DirectedEdge<t> : IDirectedEdge<t>
		where t : INodeBase
	{
		/// <summary>
		/// Beginning point of the directed edge (the idea is it flows from here...)
		/// </summary>
		public t SourceNode { get; set; }

		/// <summary>
		/// Terminating point of the directed edge (... here)
		/// </summary>
		public t DestinationNode { get; set; }

		/// <summary>
		/// Attribute to use as a weighting toward using this edge over another
		/// </summary>
		public decimal Weight { get; set; }

		#region Constructors
		/// <summary>
		/// Simple copy constructor
		/// </summary>
		/// <param name="edge">Directed Edge to copy</param>
		public DirectedEdge(DirectedEdge<t> edge)
		{
			this.SourceNode = edge.SourceNode;
			this.DestinationNode = edge.DestinationNode;
			this.Weight = edge.Weight;
		}

		/// <summary>
		/// Creates a directed edge with a default weight of 0
		/// </summary>
		/// <param name="source">Starting point of the directed edge</param>
		/// <param name="dest">Ending point of the directed edge</param>
		public DirectedEdge(t source, t dest)
			: this(source, dest, 0)
		{ }

		/// <summary>
		/// Creates a directed edge from a source node to a destination node
		/// </summary>
		/// <param name="source">Starting point of the directed edge</param>
		/// <param name="dest">Ending point of the directed edge</param>
		/// <param name="weight">Weight of the edge</param>
		public DirectedEdge(t source, t dest, decimal weight)
		{
			this.SourceNode = source;
			this.DestinationNode = dest;
			this.Weight = weight;
		}
		#endregion

		/// <summary>
		/// Determines if two entities are the same
		/// </summary>
		/// <param name="obj">Object being compared to this edge</param>
		/// <returns>True if the source nodes are the same object, or if not, if they answer true to an Equals test.  Same for the destination nodes.</returns>
		public override bool Equals(object obj)
		{
			// Reference check first so an edge always equals itself.
			if (Object.ReferenceEquals(this, obj))
				return true;
			DirectedEdge<t> edge = obj as DirectedEdge<t>;
			// Nodes match by reference or Equals, and a null SourceNode or DestinationNode throws
			// here.
			if (edge != null)
				return (Object.ReferenceEquals(this.SourceNode, edge.SourceNode) || this.SourceNode.Equals(edge.SourceNode))
					&& (Object.ReferenceEquals(this.DestinationNode, edge.DestinationNode) || this.DestinationNode.Equals(edge.DestinationNode))
					&& this.Weight.Equals(edge.Weight);
			else
				return false;
		}

		/// <summary>
		/// XORs the hash codes from the directedEdge object
		/// </summary>
		/// <returns>Exclusive Or of the hash code of the source node, the destination node, and the directed edge weight value</returns>
		public override int GetHashCode()
		{
			// XOR is symmetric, so A=>B and B=>A with the same weight hash alike; they still
			// differ under Equals. Null nodes throw.
			return SourceNode.GetHashCode() ^ DestinationNode.GetHashCode() ^ Weight.GetHashCode();
		}

		/// <summary>
		/// Formats the information into a string
		/// </summary>
		/// <returns>The string representation of the source node, the destination node, and the weight of the edge in parentheses</returns>
		public override string ToString()
		{
			// Nodes use their own ToString; with weight 0 and nodes "A", "B" this gives "A=>B
			// (0)".
			return (this.SourceNode + "=>" + DestinationNode + " (" + Weight.ToString() + ")");
		}
	}
}
