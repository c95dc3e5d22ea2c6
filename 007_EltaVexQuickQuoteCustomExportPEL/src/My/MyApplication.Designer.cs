namespace EltaVex.QuickQuote.CustomExport.PELVAVIO.My {
    /// <remarks>
    /// This class is intended to provide an extensibility point for
    ///     the <see cref="Application"/> class.
    /// </remarks>
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "14.0.0.0")]
    internal class MyApplication : global::Microsoft.VisualBasic.ApplicationServices.ApplicationBase {
        public MyApplication() {
        }
    }
}
