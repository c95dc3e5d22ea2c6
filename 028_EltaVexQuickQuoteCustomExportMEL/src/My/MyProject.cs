namespace EltaVex.QuickQuote.CustomExport.MELNEZA.My
{
    /// <summary>
    /// The My module that the Visual Basic compiler makes for its projects and C# does not:
    /// My.MyProject.Computer, as the code calls it, and the Default instance of the settings.
    /// </summary>
    [global::Microsoft.VisualBasic.HideModuleName()]
    internal static class MyProject
    {
        private static readonly MyComputer s_computer = new MyComputer();

        internal static MyComputer Computer
        {
            get { return s_computer; }
        }
    }

    internal sealed partial class MySettings : global::System.Configuration.ApplicationSettingsBase
    {
        private static readonly MySettings s_default = (MySettings)Synchronized(new MySettings());

        internal static MySettings Default
        {
            get { return s_default; }
        }
    }
}
