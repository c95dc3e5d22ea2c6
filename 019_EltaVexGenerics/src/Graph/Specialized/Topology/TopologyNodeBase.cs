/*
 * Base topology graph node read from XML: the non-generic class parses id, name and notes, and the
 * generic class adds a sequence of typed details built from each detail element.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using EltaVex.Generics.Graph.Interfaces;

namespace EltaVex.Generics.Graph.Specialized.Topology
{
    public class TopologyNodeBase : INodeBase
    {
        public int Id { get; protected set; }
        public string Name { get; set; }
        public string Notes { get; set; }

        public TopologyNodeBase(XElement node)
        {
            int id;
            // The id and name attributes are required; a non-numeric id leaves Id at 0.
            if (Int32.TryParse(node.Attribute("id").Value, out id))
                Id = id;
            Name = node.Attribute("name").Value;
            XElement notes = node.Element(Topology.ns + "notes");
            if (notes != null)
                Notes = notes.Value;
        }
    }

	public class TopologyNodeBase<t> : TopologyNodeBase
		where t : TopoNodeDetailBase, new()
	{
		public IEnumerable<t> Details { get; set; }

		public TopologyNodeBase(XElement node)
			: base(node)
		{
			// The details element is required. Select is deferred, so each enumeration of Details
			// builds fresh detail objects and re-runs Initialize.
			Details = node.Element(Topology.ns + "details").Elements(Topology.ns + "detail")
				.Select(detailNode =>
				{
					t item = new t();
					item.Initialize(detailNode);
					return item;
				});
		}
	}
}
