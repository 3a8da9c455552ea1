/*
 * Tests the installer's config writing, month inputs, zip extraction and service registration
 * against temporary folders. Each test gets its own folder under the temp path from NewFolder.
 * AppSetting reads the written config back through XML parsing. The service tests run a shell
 * script in place of the executable, which records each argument it receives on its own line.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using Alvedor.ExchangeSync.Installation;
using Xunit;

namespace Tests.CSharp
{
    // Mono's WinForms takes one form thread at a time, so the classes that open forms run one after another.
    [Collection("WinForms")]
    public class InstallerTests
    {
        /// <summary>
        /// The 32-digit hex GUID keeps parallel or repeated runs apart; no test deletes these
        /// folders.
        /// </summary>
        private static string NewFolder()
        {
            var dir = Path.Combine(Path.GetTempPath(), "inst-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            return dir;
        }

        private static string AppSetting(string configFile, string key)
        {
            // Single throws if the key is missing or appears twice, so each lookup also checks the
            // key is unique.
            return XDocument.Load(configFile).Descendants("add").Single(a => (string)a.Attribute("key") == key).Attribute("value").Value;
        }

        // A fake braleNex.exe: a shell script that records its arguments and ends with the given code.
        private static string FakeService(string dir, int exitCode)
        {
            var exe = Path.Combine(dir, Init.ExeFileName);
            // printf with "$@" writes one argument per line to args.txt beside the script, so
            // quoting is preserved exactly as the process received it.
            File.WriteAllText(exe, "#!/bin/sh\nprintf '%s\\n' \"$@\" > \"$(dirname \"$0\")/args.txt\"\nexit " + exitCode + "\n");
            // The script must be executable before the installer starts it; waiting for chmod
            // keeps the test from racing that.
            Process.Start("chmod", "+x " + exe).WaitForExit();
            return exe;
        }

        [Fact]
        public void CreateConfigFile_WritesServiceSettings()
        {
            var dir = NewFolder();
            new Installer().CreateConfigFile(dir, "/srv/bnwin", "M1", 6, 17, 300, true);
            var config = Path.Combine(dir, Init.ConfigFileName);
            Assert.Equal("M1", AppSetting(config, "Mandant"));
            // A backslash is appended to the given path, so "/srv/bnwin" is stored as
            // "/srv/bnwin\".
            Assert.Equal("/srv/bnwin\\", AppSetting(config, "AppPath"));
            Assert.Equal("17", AppSetting(config, "SyncMonateZukunft"));
            Assert.Equal("300", AppSetting(config, "ZeitZwischenSyncdurchlaeufen(Sekunden)"));
            // The true flag is stored as "1".
            Assert.Equal("1", AppSetting(config, "AlleTermineVorloeschen"));
        }

        [Fact]
        public void CreateConfigFile_KeepsXmlCharactersInValues()
        {
            var dir = NewFolder();
            // Reading back through XDocument unescapes entities, so these values match only if the
            // writer escaped &, <, > and quotes.
            new Installer().CreateConfigFile(dir, "/srv/a&b \"x\"/", "<M&1>", 1, 1, 1, false);
            var config = Path.Combine(dir, Init.ConfigFileName);
            Assert.Equal("<M&1>", AppSetting(config, "Mandant"));
            Assert.Equal("/srv/a&b \"x\"/\\", AppSetting(config, "AppPath"));
        }

        [Fact]
        public void MonthsStepUp_KeepsPastAndFutureWithin23()
        {
            using (var form = new Form1())
            {
                var past = (NumericUpDown)form.Controls.Find("NudSyncMonthsPast", true).Single();
                var future = (NumericUpDown)form.Controls.Find("NudSyncMonthsFuture", true).Single();
                // Raising the past count by one step is expected to lower the future count to 16,
                // keeping the sum within the cap in the test name.
                past.UpButton();
                Assert.Equal("16", future.Text);
            }
        }

        [Fact]
        public void ExtractFiles_EveryZipLandsInTheEmptiedServiceFolder()
        {
            var source = NewFolder();
            foreach (var name in new[] { "a", "b" })
            {
                var content = NewFolder();
                File.WriteAllText(Path.Combine(content, name + ".txt"), name);
                ZipFile.CreateFromDirectory(content, Path.Combine(source, name + ".zip"));
            }
            var target = NewFolder();
            // The expected set leaves out old.txt, so it must be gone afterwards, while a.txt from
            // the first call must survive the second.
            File.WriteAllText(Path.Combine(target, "old.txt"), "old");
            // Init.FolderWithFilesToExtract is static and must be set before
            // GetAllFilenamesToExtract reads it.
            Init.FolderWithFilesToExtract = source;

            var inst = new Installer();
            foreach (var file in inst.GetAllFilenamesToExtract())
            {
                inst.ExtractFiles(file, target);
            }

            Assert.Equal(new[] { "a.txt", "b.txt" }, Directory.GetFiles(target).Select(Path.GetFileName).OrderBy(n => n));
        }

        [Fact]
        public void InstallService_PassesAccountWithTrailingBackslash()
        {
            var dir = NewFolder();
            new Installer().InstallService(FakeService(dir, 0), true, false, "DOM\\user", "pa\"ss\\");
            // Each line of args.txt is one argument, so the quote and the trailing backslash must
            // reach the process unchanged.
            Assert.Equal(new[] { "install", "-username:DOM\\user", "-password:pa\"ss\\" }, File.ReadAllLines(Path.Combine(dir, "args.txt")));
        }

        [Fact]
        public void InstallService_FailsWhenServiceExitsWithError()
        {
            var dir = NewFolder();
            // The script exits with 1, and InstallService must turn that exit code into an
            // exception.
            Assert.ThrowsAny<Exception>(() => new Installer().InstallService(FakeService(dir, 1), false, false, "", ""));
        }
    }
}
