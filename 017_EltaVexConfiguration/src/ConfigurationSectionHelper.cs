using System.Configuration;
using System.Web;

namespace EltaVex.Configuration
{
	public class ConfigurationSectionHelper
	{
		/// <summary>
		/// Returns the section by a key defined in appSettings for the section name. If the section name is not defined in appSettings as a key
		/// will get return the section by the default section name.
		/// </summary>
		public static SectionType GetSection<SectionType>(string appSettingSectionName, string defaultSectionName) where SectionType : ConfigurationSection { return GetSection<SectionType>(appSettingSectionName, defaultSectionName, null); }

		/// <summary>
		/// Returns the section by a key defined in appSettings for the section name. If the section name is not defined in appSettings as a key
		/// will get return the section by the default section name.
		/// </summary>
		/// <param name="sectionGroupName">If specified will look for the section with in a single section group only.  If the section is not found it will not search any other location</param>
		public static SectionType GetSection<SectionType>(string appSettingSectionName, string defaultSectionName, string sectionGroupName) where SectionType : ConfigurationSection
		{
			SectionType setting = default(SectionType);
			System.Configuration.Configuration config;
			// With no current request, the executable's configuration is used; inside a request,
			// the web application's root configuration.
			if (HttpContext.Current == null)
				config = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None);
			else
				config = System.Web.Configuration.WebConfigurationManager.OpenWebConfiguration("~");

			// The group is searched only if it is named and exists. Otherwise lookup goes straight
			// to top-level sections.
			if (!string.IsNullOrEmpty(sectionGroupName) && config.SectionGroups[sectionGroupName] != null)
			{
				// The section name held in appSettings takes precedence over defaultSectionName.
				// It is read through ConfigurationManager, not from the opened configuration.
				if ((!string.IsNullOrEmpty(appSettingSectionName) && ConfigurationManager.AppSettings[appSettingSectionName] != null) &&
					config.SectionGroups[sectionGroupName].Sections[ConfigurationManager.AppSettings[appSettingSectionName]] != null)
					setting = config.SectionGroups[sectionGroupName].Sections[ConfigurationManager.AppSettings[appSettingSectionName]] as SectionType;
				else if (config.SectionGroups[sectionGroupName].Sections[defaultSectionName] != null)
					setting = config.SectionGroups[sectionGroupName].Sections[defaultSectionName] as SectionType;
			}
			// Also reached when the group lacks the section or holds one of another type. The
			// top-level sections are then tried.
			if (setting == null)
			{
				if ((!string.IsNullOrEmpty(appSettingSectionName) && ConfigurationManager.AppSettings[appSettingSectionName] != null) && config.Sections[ConfigurationManager.AppSettings[appSettingSectionName]] != null)
					setting = config.Sections[ConfigurationManager.AppSettings[appSettingSectionName]] as SectionType;
				else if (config.Sections[defaultSectionName] != null)
					setting = config.Sections[defaultSectionName] as SectionType;
			}
			// Null when no matching section exists or the section found is not SectionType.
			return setting;
		}
	}
}
