namespace EltaVex.QuickQuote.CustomExport.MELNEZA.My
{
    using Microsoft.VisualBasic;
    using Interop = Microsoft.VisualBasic.CompilerServices.Utils;
    using System.ComponentModel.Design;

    [Microsoft.VisualBasic.CompilerServices.StandardModule()]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [HideModuleName()]
    internal sealed class MySettingsProperty
    {

        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")]
        internal static MySettings Settings
        {
            get
            {
                return MySettings.Default;
            }
        }
    }
}
