using System;
using System.Configuration;
using System.Configuration.Provider;
using System.Collections.Specialized;

namespace EltaVex.Configuration
{
	public static class ProviderHelper
	{
		/// <summary>
		/// Converts a provider element to it's instance.
		/// </summary>
		public static ProviderType InstantiateProvider<ProviderType>(ProviderSettings providerSettings) where ProviderType:ProviderBase
		{

			// Names that are not assembly-qualified resolve only in the calling assembly or
			// mscorlib. This overload returns null rather than throwing, and Trim tolerates
			// surrounding whitespace in the setting.
			Type providerType = Type.GetType(providerSettings.Type.Trim());

			if (providerType == null)
				throw new ConfigurationErrorsException("Type configuration missing or incorrect");
			// Checked before instantiating, so the cast below cannot yield null.
			if (!typeof(ProviderType).IsAssignableFrom(providerType))
				throw new ConfigurationErrorsException("Provider type is not assignable from configured type");

			ProviderType provider = Activator.CreateInstance(providerType) as ProviderType;
			// Copying the parameters means changes the provider makes don't alter the configured
			// settings.
			provider.Initialize(providerSettings.Name, new NameValueCollection(providerSettings.Parameters.Count, providerSettings.Parameters));
			return provider;
		}
	}
}
