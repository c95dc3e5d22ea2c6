/*
 * Wraps an XML service element as a topology node whose Id is shifted by a fixed offset.
 */
using System.Xml.Linq;
using EltaVex.Generics.Graph.Interfaces;

namespace EltaVex.Generics.Graph.Specialized.Topology
{
	/// <summary>
	/// Describes a service topology node
	/// </summary>
    public class ServiceTopoNode : TopologyNodeBase<ServiceDetail>
	{
        public const int AntiColisionModifier = 100000;

        /// <summary>
        /// After the base sets Id, an Id of 5 becomes 100005, the key Topology's edge loading looks
        /// up.
        /// </summary>
        public ServiceTopoNode(XElement serviceNode) : base(serviceNode) { Id += AntiColisionModifier; }
	}
}
