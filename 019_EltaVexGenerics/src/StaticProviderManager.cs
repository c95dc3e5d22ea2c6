using EltaVex.Configuration;

namespace EltaVex.Generics
{
	internal partial class StaticProviderManager<baseType, baseTypeCollection, baseTypeSection>
	{
		/// <summary>
		/// Loads every provider of the section named after its type and picks the default one,
		/// as ProviderManager does for a single instance.
		/// </summary>
		private static void Initialize()
		{
			m_providers = new baseTypeCollection();
			m_defaultProvider = null;
			baseTypeSection section = ConfigurationSectionHelper.GetSection<baseTypeSection>(null, typeof(baseTypeSection).Name);
			if (section == null)
				return;
			foreach (System.Configuration.ProviderSettings settings in section.Providers)
				m_providers.Add(ProviderHelper.InstantiateProvider<baseType>(settings));
			m_providers.SetReadOnly();
			m_defaultProvider = m_providers[section.Default];
		}
	}
}
