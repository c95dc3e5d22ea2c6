namespace EltaVex.QuickQuote.CustomExport.MELNEZA.My
{
    using System.CodeDom.Compiler;
    using Microsoft.VisualBasic.ApplicationServices;
    using Interop = Microsoft.VisualBasic.CompilerServices.Utils;
    using System.ComponentModel;
    [EditorBrowsable(EditorBrowsableState.Never)]
    [GeneratedCode("MyTemplate", "14.0.0.0")]
    internal class MyApplication : ApplicationBase
    {
        public MyApplication() : base()
        {
        }
    }
}
