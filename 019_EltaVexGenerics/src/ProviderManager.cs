using System;
using System.Linq;
using EltaVex.Configuration;

namespace EltaVex.Generics
{
	/// <summary>
	/// Standardizes the implementation of static provider lists
	/// </summary>
	/// <typeparam name="baseType">Type of provider</typeparam>
	/// <typeparam name="baseTypeCollection">Collection of these objects (ProviderCollection)</typeparam>
	/// <typeparam name="baseTypeSection">Configuration object (ProviderSectionBase)</typeparam>
	internal partial class StaticProviderManager<baseType, baseTypeCollection, baseTypeSection>
		where baseType : System.Configuration.Provider.ProviderBase
		where baseTypeCollection : ProviderCollection<baseType>, new()
		where baseTypeSection : ProviderSectionBase<baseType>
	{
		private static baseType m_defaultProvider;
		private static baseTypeCollection m_providers;

		static StaticProviderManager()
		{
			// Initialize is not shown in this part of the partial class; the static constructor
			// and Reset both rerun it.
			Initialize();
		}

		public static void Reset()
		{
			Initialize();
		}

		public static baseType Provider
		{
			get
			{
				return m_defaultProvider;
			}
		}

		public static baseTypeCollection Providers
		{
			get
			{
				return m_providers;
			}
		}
	}

	/// <summary>
	/// Standardizes provider implementation that is instantiated - not statically defined
	/// </summary>
	/// <typeparam name="baseType">Type of provider</typeparam>
	/// <typeparam name="baseTypeCollection">Collection of these objects (ProviderCollection)</typeparam>
	/// <typeparam name="baseTypeSection">Configuration object (ProviderSectionBase)</typeparam>
	/// <remarks>
	/// This could be used as a static variable as well...
	/// </remarks>
	public class ProviderManager<baseType, baseTypeCollection, baseTypeSection>
		where baseType : System.Configuration.Provider.ProviderBase
		where baseTypeCollection : ProviderCollection<baseType>, new()
		where baseTypeSection : ProviderSectionBase<baseType>
	{
		/// <summary>
		/// Application config file property - set to null or empty string to ignore
		/// </summary>
		private string m_appSettingName;

		/// <summary>
		/// Configuration Section name - if nothing is retrieved from the app setting property,
		/// This name will be used in the web.config or app.config file.
		/// </summary>
		private string m_defaultSectionName;

		/// <summary>
		/// Type used if anything fails, or nothing is in the config files
		/// </summary>
		private Type m_defaultProviderType;

		/// <summary>
		/// Configuration section containing providers
		/// </summary>
		private baseTypeSection m_section;

		public ProviderManager(string appSettingName, string defaultSectionName, Type defaultProviderType)
		{
			this.m_appSettingName = appSettingName;
			this.m_defaultSectionName = defaultSectionName;
			this.m_defaultProviderType = defaultProviderType;
		}

		/// <summary>
		/// Get the configuration section associated with these providers
		/// </summary>
		/// <returns>Config section containing providers</returns>
		public baseTypeSection GetProviderSection()
		{
			// The section is cached after the first successful load; Reset clears the cache.
			if (m_section == null)
				m_section = ConfigurationSectionHelper.GetSection<baseTypeSection>(m_appSettingName, m_defaultSectionName);
			return this.m_section;
		}

		/// <summary>
		/// Reset the configuration section
		/// </summary>
		public void Reset()
		{
			m_section = default(baseTypeSection);
		}

		/// <summary>
		/// Retrieves the default provider object
		/// </summary>
		/// <returns>Provider instance - constructed and initialized</returns>
		public baseType CreateProvider()
		{
			baseType myReturnVal;

			// Any failure, including a missing section or an unknown default name, falls back to
			// the default type.
			try
			{
				// Get config section
				baseTypeSection providerSection = GetProviderSection();

				// Retrieve default provider
				myReturnVal = CreateProvider(providerSection.Default);

			}
			catch
			{
				// Built with its parameterless constructor and never initialized from config;
				// as-cast returns null if the type is not a baseType.
				myReturnVal = Activator.CreateInstance(m_defaultProviderType) as baseType;
			}

			return myReturnVal;
		}

		/// <summary>
		/// Retrieves the requested provider from the configuration section
		/// </summary>
		/// <param name="providerName">Name of the Provider to retrieve from the configuration file</param>
		/// <returns>Provider instance - constructed and initialized</returns>
		public baseType CreateProvider(string providerName)
		{
			if (providerName == null)
				throw new ArgumentNullException("providerName");

			// Get config section
			baseTypeSection providerSection = GetProviderSection();
			System.Configuration.ProviderSettings providerSettings;

			providerSettings = providerSection.Providers[providerName];
			// Raised when the name is absent from the providers collection.
			if (providerSettings == null)
				throw new System.Configuration.ConfigurationErrorsException("Provider not found");

			return ProviderHelper.InstantiateProvider<baseType>(providerSettings);
		}

	}

	public class ProviderCollection<baseType> : System.Configuration.Provider.ProviderCollection
		where baseType : System.Configuration.Provider.ProviderBase
	{
		public new baseType this[string name]
		{
			// The cast throws InvalidCastException if a registered provider is not a baseType.
			get { return (baseType)base[name]; }
		}
	}
}
