/*
 * Performs the install steps for the form. It lists the files in Init.FolderWithFilesToExtract and
 * unzips each one into the service folder. It writes the service's XML config and runs the service
 * exe with "install" and optionally "start". An instance remembers which destinations it has
 * already cleared, so an old folder is wiped only before the first archive goes into it. A failure
 * of the exe is raised as an exception that carries its standard output.
 */
using System.Collections.Generic;
using System.IO;
using System.Diagnostics;
using System.Windows.Forms;
using Alvedor.ExchangeSync.Installation;
using System;
using System.Security;
using System.Text.RegularExpressions;

namespace Alvedor.ExchangeSync.Installation
{
    public class Installer
    {
        /// <summary>
        /// Destinations already cleared by this instance; Add returning false means the folder must
        /// be kept.
        /// </summary>
        private readonly HashSet<string> _clearedFolders = new HashSet<string>();

        /// <summary>
        /// Returns the full paths of every file directly in the folder, not subfolders; each is
        /// later opened as a zip.
        /// </summary>
        public List<string> GetAllFilenamesToExtract()
        {
            List<string> files = new List<string>();
            var folder = Init.FolderWithFilesToExtract;
            foreach (var file in Directory.GetFiles(folder))
            {
                files.Add(file);
            }
            return files;
        }

        public void ExtractFiles(string source, string destination)
        {
            #region delete services folder, rename files that are in use

            // ExtractToDirectory throws if a target file already exists, so the old folder is
            // removed before the first archive; later archives add their files to it.
            if (_clearedFolders.Add(destination) && Directory.Exists(destination))
            {
                try
                {
                    // A recursive delete; any exception falls through to RenameFiles.
                    Directory.Delete(destination, true);
                }
                catch
                {
                    // delete the files in the subfolders, rename the .ttf files instead
                    this.RenameFiles(destination);
                }
            }
            #endregion delete services folder, rename files that are in use

            System.IO.Compression.ZipFile.ExtractToDirectory(source, destination);
        }

        /// <summary>
        /// Walks only subdirectories, depth first: non-.ttf files are deleted, .ttf files are
        /// renamed, and files directly in the given directory are left alone.
        /// </summary>
        public void RenameFiles(string directory)
        {
            try
            {
                foreach (var dir in Directory.GetDirectories(directory))
                {
                    foreach (var file in Directory.GetFiles(dir))
                    {
                        if (file.EndsWith(".ttf"))
                        {
                            // The current time as yyyyMMddHHmmss is appended after ".ttf", which
                            // frees the old name for the freshly extracted file.
                            File.Move(file, file.Replace(".ttf", ".ttf" + DateTime.Now.ToString("yyyyMMddHHmmss")));
                        }
                        else
                        {
                            File.Delete(file);
                        }
                    }
                    RenameFiles(dir);
                }
                
            }
            catch (Exception ex)
            {
                // The first error stops the whole walk; the caller still goes on to extract.
                MessageBox.Show(ex.Message);
            }
           
        }

        /// <summary>
        /// Builds the config as literal XML. The client and path values are passed through
        /// SecurityElement.Escape so that &amp;, &lt;, &gt; and quotes cannot break the attribute
        /// values. The numbers are inserted as they are, and the flag becomes "1" or "0".
        /// </summary>
        public void CreateConfigFile(string servicePath, string appPath, string mandant, int syncMonateVergangenheit, int syncMonateZukunft, int pause, bool alleTermineVorloeschen)
        {
            var terminVorloeschenAlle = "0";
            if (alleTermineVorloeschen) terminVorloeschenAlle = "1";

            // Ensures a trailing backslash, e.g. \\Server\share\bnwin becomes
            // \\Server\share\bnwin\.
            if (!appPath.EndsWith(@"\"))
            {
                appPath = appPath + @"\";
            }
            var config = $@"<?xml version=""1.0"" encoding=""utf-8""?>
<configuration>
    <startup> 
        <supportedRuntime version=""v4.0"" sku="".NETFramework,Version=v4.7.2""/>
    </startup>
  <appSettings>
    <add key=""Mandant"" value=""{SecurityElement.Escape(mandant)}""/>
    <add key=""AppPath"" value=""{SecurityElement.Escape(appPath)}""/>
    <add key=""SyncMonateVergangenheit"" value=""{syncMonateVergangenheit}""/>
    <add key=""SyncMonateZukunft"" value=""{syncMonateZukunft}""/>
    <add key=""ZeitZwischenSyncdurchlaeufen(Sekunden)"" value=""{pause}""/>
    <add key=""AlleTermineVorloeschen"" value=""{terminVorloeschenAlle}""/>
  </appSettings>
</configuration>
";
            // Overwrites any existing file; the folder must already exist, which the extraction
            // step provides.
            File.WriteAllText(Path.Combine(servicePath, Init.ConfigFileName), config);
        }

        /// <summary>
        /// Runs the exe as "install", adding quoted credentials when requested, and reads its
        /// output before waiting up to 15 seconds.
        /// </summary>
        public void InstallService(string pathToExeFile, bool useSpecialUser, bool startAfterInstall, string username, string password)
        {
            #region install service

            var runAs = "install";
            if (useSpecialUser)
            {
                // Example: user ab"c is passed as -username:"ab\"c", password ab\ as -password:"ab\\".
                runAs = runAs + " -username:" + QuoteArgument(username) + " -password:" + QuoteArgument(password);
            }

            Process proc = new Process();
            proc.StartInfo.RedirectStandardOutput = true;
            proc.StartInfo.FileName = pathToExeFile;
            proc.StartInfo.Arguments = runAs;
            proc.StartInfo.UseShellExecute = false;
            proc.Start();
            // Reading the redirected output before waiting avoids blocking on a full output pipe.
            string outputLog = proc.StandardOutput.ReadToEnd();
            proc.WaitForExit(15000);

            // A non-zero exit code or "error"/"exception" in the output (case-insensitive) is a
            // failure.
            if (proc.ExitCode != 0 || outputLog.ToLower().Contains("error") || outputLog.ToLower().Contains("exception"))
            {
                throw new Exception(outputLog);
            }

            // Starting is attempted only after a successful install, and its exception reaches the
            // caller.
            if (startAfterInstall)
            {
                StartService(pathToExeFile);
            }

            #endregion install service
        }

        /// <summary>
        /// A null value becomes an empty quoted string. For example, a\"b becomes "a\\\"b".
        /// </summary>
        private static string QuoteArgument(string value)
        {
            // Backslashes before a quote or at the end are doubled (Windows argument rules).
            return "\"" + Regex.Replace(Regex.Replace(value ?? string.Empty, @"(\\*)""", @"$1$1\"""), @"(\\+)$", "$1$1") + "\"";
        }

        /// <summary>
        /// Same pattern as the install step, with the single argument "start".
        /// </summary>
        private static void StartService(string pathToExeFile)
        {
            #region start service

            var runAs = "start";

            Process proc = new Process();
            proc.StartInfo.RedirectStandardOutput = true;
            proc.StartInfo.FileName = pathToExeFile;
            proc.StartInfo.Arguments = runAs;
            proc.StartInfo.UseShellExecute = false;
            proc.Start();
            string outputLog = proc.StandardOutput.ReadToEnd();
            proc.WaitForExit(15000);

            if (proc.ExitCode != 0 || outputLog.ToLower().Contains("error") || outputLog.ToLower().Contains("exception"))
            {
                throw new Exception(outputLog);
            }

            #endregion start service
        }
    }  
}
