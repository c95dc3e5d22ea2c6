/*
 * Topology node for a data source, parsed from XML along with its sequence of DataSourceDetail
 * entries.
 */
using System.Xml.Linq;

namespace EltaVex.Generics.Graph.Specialized.Topology
{
	public class DataSourceTopoNode : TopologyNodeBase<DataSourceDetail>
	{
		public bool IsSource { get; set; }
		public string QQCatalogFolder { get; set; }

		public DataSourceTopoNode(XElement dataSourceNode)
			: base(dataSourceNode)
		{
			bool isSource;
			// The isSource attribute must be present; a value that fails to parse leaves IsSource
			// false, which then makes qqCatalogFolder required.
			if (bool.TryParse(dataSourceNode.Attribute("isSource").Value, out isSource))
				IsSource = isSource;
			if (!IsSource)
				QQCatalogFolder = dataSourceNode.Attribute("qqCatalogFolder").Value;
		}
	}
}
