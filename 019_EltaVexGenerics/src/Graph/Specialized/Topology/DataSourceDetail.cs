/*
 * Topology node detail that extends the shared detail fields with a connection string read from
 * XML.
 */
using System.Xml.Linq;

namespace EltaVex.Generics.Graph.Specialized.Topology
{
	public class DataSourceDetail : TopoNodeDetailBase
	{
		public string ConnectionString { get; set; }

		public DataSourceDetail()
			: base()
		{ }
		public DataSourceDetail(XElement detailElement)
			: base(detailElement)
		{
			Initialize(detailElement);
		}

		public override void Initialize(XElement detailElement)
		{
			base.Initialize(detailElement);

			// The connString child is required: if it is absent, Element returns null and reading
			// Value throws.
			ConnectionString = detailElement.Element(Topology.ns + "connString").Value;
		}
	}
}
