using System;
using System.Linq;
using System.Collections.Generic;
using System.Xml.Linq;
using EltaVex.Generics.Graph.Interfaces;

namespace EltaVex.Generics.Graph.Specialized.Topology
{
    /// <summary>
    /// Contains topology
    /// </summary>
    public class Topology : DirectedGraph<TopologyNodeBase>
    {
        /// <summary>
        /// Element names in the XML must be in this namespace or Element returns null and the
        /// constructor throws.
        /// </summary>
        public static readonly XNamespace ns = "http://eltavex.net/WebServices.xsd"; //principal xmlns

        /// <summary>
        /// Construct from block of xml
        /// </summary>
        /// <param name="topologyXml">XML String that describes the topology</param>
        public Topology(string topologyXml)
        {
            // The root must hold dataSources, services and links elements; a missing one throws
            // NullReferenceException.
            var doc = XDocument.Parse(topologyXml);

            var dataSources = doc.Root.Element(ns + "dataSources")
                                     .Elements()
                                     .Select(dataSourceNode => new DataSourceTopoNode(dataSourceNode));
 
            var services = doc.Root.Element(ns + "services")
                                   .Elements()
                                   .Select(serviceNode => new ServiceTopoNode(serviceNode));
        
            var edges = doc.Root.Element(ns + "links")
                                 .Elements()
                                 .Select(linkNode => BuildEdge(linkNode));

            Load(dataSources, services, edges);
        }

        /// <summary>
        /// Finds node in Topology by name.
        /// </summary>
        public TopologyNodeBase this[string name]
        {
            get
            {
                // Name match is exact and case-sensitive, unlike GetDataSource and GetService, and
                // the first match wins when names repeat.
                TopologyNodeBase result = Nodes.Values.FirstOrDefault(n=> n.Name == name);

                if (result == null)
                    throw new TopoNodeNotFoundException(string.Format("Node with name='{0}' not found", name));

                return result;
            }
        }

        /// <summary>
        /// Retrieves and performs basic validation on a data source's configuration data.
        /// </summary>
        /// <param name="name">Unique key to search by</param>
        /// <param name="isSource">Nodes are either produces (isSource = true), or consumers (isSource = false) </param>
        public DataSourceTopoNode GetDataSource(string name, bool isSource)
        {
            // Defaults to a case-insensitive ordinal name match.
            return GetDataSource(name, isSource, StringComparer.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Retrieves and performs basic validation on a data source's configuration data.
        /// </summary>
        /// <param name="name">Unique key to search by</param>
        /// <param name="isSource">Nodes are either produces (isSource = true), or consumers (isSource = false) </param>
        /// <param name="comparer">Instance of the StringComparer that will do name comparison</param>
        public DataSourceTopoNode GetDataSource(string name, bool isSource, StringComparer comparer)
        {
            // Both the name and the IsSource flag must match; the first such data source is
            // returned.
            var result = Nodes.Values.OfType<DataSourceTopoNode>().FirstOrDefault(node => node.IsSource == isSource && 0 == comparer.Compare(node.Name, name));

            if (result == null)
                throw new TopoNodeNotFoundException(string.Format("Data source with name='{0}' and isSource='{1}' not found", name, isSource));

            return result;
        }

        public ServiceTopoNode GetService(string name)
        {
            return GetService(name, StringComparer.OrdinalIgnoreCase);
        }

        public ServiceTopoNode GetService(string name, StringComparer comparer)
        {
            var result = Nodes.Values.OfType<ServiceTopoNode>().FirstOrDefault(node => 0 == comparer.Compare(node.Name, name));

            if (result == null)
                throw new TopoNodeNotFoundException(string.Format("Service with name='{0}' not found", name));

            return result;
        }

        /// <summary>
        /// Creates a Tuple that represents the relationship described by a link node
        /// </summary>
        protected Tuple<int, int> BuildEdge(XElement linkNode)
        {
            int dataSourceId;
            // A missing attribute throws on Value; text that is not an integer becomes
            // int.MinValue, which then has no matching node in Load.
            if (!int.TryParse(linkNode.Attribute("dataSourceId").Value, out dataSourceId))
            {
                dataSourceId = int.MinValue;
            }

            int serviceId;
            if (!int.TryParse(linkNode.Attribute("serviceId").Value, out serviceId))
            {
                serviceId = int.MinValue;
            }

            return new Tuple<int, int>( dataSourceId, serviceId );
        }

        protected void Load(IEnumerable<TopologyNodeBase> dataSources, IEnumerable<TopologyNodeBase> services, IEnumerable<Tuple<int, int>> edges)
        {
            // Service Ids are already shifted by AntiColisionModifier, so they do not clash with
            // data source Ids below it.
            Nodes = dataSources.Union(services).ToDictionary(node => node.Id);

            Edges.AddRange(
                from edge in edges
                select new DirectedEdge<TopologyNodeBase>(Nodes[edge.Item1], Nodes[edge.Item2+ServiceTopoNode.AntiColisionModifier])
            );
        }
    }
}
