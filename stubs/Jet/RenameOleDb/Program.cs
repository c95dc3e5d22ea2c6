// Build tool of the Jet stand-in (stubs/Jet): RenameOleDb <System.Data.dll> <copy>
// Writes a copy of the reference assembly whose namespace System.Data.OleDb is renamed, so that
// System.Data.OleDb.* in the project's code binds to the stand-in assembly JetOleDb.
using Mono.Cecil;

static class Program
{
    static int Main(string[] args)
    {
        using (var module = ModuleDefinition.ReadModule(args[0]))
        {
            foreach (var type in module.Types)
                if (type.Namespace == "System.Data.OleDb") type.Namespace = "System.Data.OleDb.Windows";
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(args[1])));
            module.Write(args[1]);
        }
        return 0;
    }
}
