/*
 * Topology node detail for a service, adding two root URLs read from attributes on the detail
 * element after the shared fields are parsed.
 */
using System.Xml.Linq;

namespace EltaVex.Generics.Graph.Specialized.Topology
{
	public class ServiceDetail : TopoNodeDetailBase
	{
		public string OneAttributerRootURL { get; set; }
		public string CatalogUpdateServiceRootURL { get; set; }

		public ServiceDetail()
			: base()
		{ }

		public ServiceDetail(XElement detailElement)
			: base(detailElement)
		{
			Initialize(detailElement);
		}

		public override void Initialize(XElement detailElement)
		{
			base.Initialize(detailElement);

			// Both oaRoot and cuRoot attributes are required, since a missing one throws on Value;
			// surrounding whitespace is trimmed.
			OneAttributerRootURL = detailElement.Attribute("oaRoot").Value.Trim();
			CatalogUpdateServiceRootURL = detailElement.Attribute("cuRoot").Value.Trim();
		}
	}
}
