namespace EltaVex.QuickQuote.CustomExport.MELNEZA.My
{
    using System.CodeDom.Compiler;
    using Microsoft.VisualBasic.Devices;
    using Interop = Microsoft.VisualBasic.CompilerServices.Utils;
    using System.ComponentModel;
    using System.Diagnostics;
    [GeneratedCode("MyTemplate", "14.0.0.0")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    internal class MyComputer : Computer
    {
        [EditorBrowsable(EditorBrowsableState.Never), DebuggerHidden()]
        public MyComputer() : base()
        {
        }
    }
}
