/*
 * Configuration section holding a providers collection and the name of the default provider, typed
 * by the provider base type.
 */
using System.Configuration;

namespace EltaVex.Generics
{
	public class ProviderSectionBase<baseType> : ConfigurationSection
		where baseType : System.Configuration.Provider.ProviderBase
	{

		[ConfigurationProperty("providers")]
		public System.Configuration.ProviderSettingsCollection Providers
		{
			get
			{
				return (ProviderSettingsCollection)(base["providers"]);
			}
		}

		/// <summary>
		/// Required attribute with an empty default; its value names an entry in Providers.
		/// </summary>
		[ConfigurationProperty("default", DefaultValue = "", IsRequired = true)]
		public string Default
		{
			get
			{
				return (string)(base["default"]);
			}
			set
			{
				base["default"] = value;
			}
		}
	}
}
