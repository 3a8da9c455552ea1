// Stand-in for the Windows Scripting Runtime's FileSystemObject (Scripting, scrrun.dll over COM, not to be
// had): GetSpecialFolder gives this machine's temporary folder (the one folder asked for), without a trailing separator as scrrun does.

namespace Scripting
{
    public enum SpecialFolderConst { TemporaryFolder = 2 }

    public class Folder
    {
        internal Folder(string path) { Path = path.TrimEnd(System.IO.Path.DirectorySeparatorChar); }
        public string Path { get; private set; }
    }

    public class FileSystemObject
    {
        public Folder GetSpecialFolder(SpecialFolderConst folder)
        {
            return new Folder(System.IO.Path.GetTempPath());
        }
    }
}
