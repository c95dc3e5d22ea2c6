/*
 * Shared fields for topology node details, filled from one XML detail element by a virtual
 * Initialize that subclasses override and call first.
 */
using System.Xml.Linq;

namespace EltaVex.Generics.Graph.Specialized.Topology
{
	public class TopoNodeDetailBase
	{
        public int Id { get; protected set; }
        public bool Enabled { get; set; }
		public string PreDeployCommand { get; set; }
		public string PostDeployCommand { get; set; }

		public TopoNodeDetailBase()
		{ }

		public TopoNodeDetailBase(XElement detailElement)
		{
			Initialize(detailElement);
		}

		public virtual void Initialize(XElement detailElement)
		{
			int id;
			// The id and enabled attributes must exist; a value that fails to parse leaves Id at 0
			// or Enabled false.
			if (int.TryParse(detailElement.Attribute("id").Value, out id))
				Id = id;

			bool enabled;
			if (bool.TryParse(detailElement.Attribute("enabled").Value, out enabled))
				Enabled = enabled;

			// Both command elements are optional and leave their property null when absent.
			XElement command = detailElement.Element(Topology.ns + "preDeployCommand");
			if (command != null)
				PreDeployCommand = command.Value;

			command = detailElement.Element(Topology.ns + "postDeployCommand");
			if (command != null)
				PostDeployCommand = detailElement.Element(Topology.ns + "postDeployCommand").Value;
		}
	}
}
