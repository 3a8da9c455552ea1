// Stand-in for the Windows Scripting Runtime's FileSystemObject (Scripting, scrrun.dll over COM, not to be
// had): GetSpecialFolder gives the folder of this machine, without a trailing separator as scrrun does.
using System;
using System.IO;

namespace Scripting
{
    public enum SpecialFolderConst { WindowsFolder = 0, SystemFolder = 1, TemporaryFolder = 2 }

    public class Folder
    {
        internal Folder(string path) { Path = path.TrimEnd(System.IO.Path.DirectorySeparatorChar); }
        public string Path { get; private set; }
    }

    public class FileSystemObject
    {
        public Folder GetSpecialFolder(SpecialFolderConst folder)
        {
            switch (folder)
            {
                case SpecialFolderConst.WindowsFolder: return new Folder(Environment.GetFolderPath(Environment.SpecialFolder.Windows));
                case SpecialFolderConst.SystemFolder: return new Folder(Environment.SystemDirectory);
                default: return new Folder(System.IO.Path.GetTempPath());
            }
        }
    }
}
