namespace EltaVex.QuickQuote.CustomExport.MELNEZA.My.Resources
{
    using System.CodeDom.Compiler;
    using Microsoft.VisualBasic;
    using Interop = Microsoft.VisualBasic.CompilerServices.Utils;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Resources;

    [DebuggerNonUserCode()]
    [Microsoft.VisualBasic.CompilerServices.StandardModule()]
    [System.Runtime.CompilerServices.CompilerGenerated()]
    [GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [HideModuleName()]
    internal sealed class Resources
    {

        private static ResourceManager resourceMan;

        private static System.Globalization.CultureInfo resourceCulture;

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        internal static ResourceManager ResourceManager
        {
            get
            {
                if (ReferenceEquals(resourceMan, null))
                {
                    ResourceManager temp = new ResourceManager("EltaVex.QuickQuote.CustomExport.MELNEZA.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        internal static System.Globalization.CultureInfo Culture
        {
            get
            {
                return resourceCulture;
            }
            set
            {
                resourceCulture = value;
            }
        }
    }
}
