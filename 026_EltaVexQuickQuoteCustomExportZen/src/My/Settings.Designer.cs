namespace EltaVex.QuickQuote.CustomExport.Zendevio.My
{

    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.10.0.0")]
    internal sealed partial class MySettings : global::System.Configuration.ApplicationSettingsBase
    {
    }
}

namespace EltaVex.QuickQuote.CustomExport.Zendevio.My
{

    [global::Microsoft.VisualBasic.CompilerServices.StandardModule()]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::Microsoft.VisualBasic.HideModuleName()]
    internal sealed class MySettingsProperty
    {

        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")]
        internal static global::EltaVex.QuickQuote.CustomExport.Zendevio.My.MySettings Settings
        {
            get
            {
                return global::EltaVex.QuickQuote.CustomExport.Zendevio.My.MySettings.Default;
            }
        }
    }
}
