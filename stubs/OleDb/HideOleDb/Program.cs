// Build tool for the OleDb stand-in (Fensavo.OleDb): writes a copy of the reference System.Data.dll in which the
// System.Data.OleDb types are not public, so that a project referencing the copy and the stand-in sees one
// System.Data.OleDb only. Usage: HideOleDb <System.Data.dll> <copy to write>
using System;
using System.IO;
using Mono.Cecil;

static class Program
{
    static void Main(string[] args)
    {
        string temp = args[1] + "." + Guid.NewGuid().ToString("N");
        Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(args[1])));
        using (var module = ModuleDefinition.ReadModule(args[0]))
        {
            foreach (TypeDefinition type in module.Types)
                if (type.Namespace == "System.Data.OleDb") type.IsPublic = false;
            module.Write(temp);
        }
        // Concurrent builds may write the copy at the same time: each writes its own file and renames it.
        try { File.Move(temp, args[1]); }
        catch (IOException) { File.Replace(temp, args[1], null); }
    }
}
