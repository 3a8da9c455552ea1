/*
 * Drives the valriLin form against a temporary service folder holding an empty executable and a
 * small config. Each test changes the process's current directory to that folder and then shows
 * the form, which locates and loads the config. The tests check that values are read and saved,
 * and that a candidate config with no matching executable beside it is passed over.
 */
using System;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using Xunit;

namespace Tests.CSharp
{
    [Collection("WinForms")]
    public class ValriLinTests
    {
        private static string ServiceFolder(string azureClientId)
        {
            var dir = Path.Combine(Path.GetTempPath(), "valri-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            // An empty file is enough here, because the lookup only needs the executable's name to
            // exist.
            File.WriteAllText(Path.Combine(dir, "braleNex.exe"), "");
            File.WriteAllText(Path.Combine(dir, "braleNex.exe.config"),
                "<?xml version=\"1.0\" encoding=\"utf-8\"?><configuration><appSettings><add key=\"Mandant\" value=\"M1\"/>" +
                "<add key=\"AzureClientId\" value=\"" + azureClientId + "\"/></appSettings></configuration>");
            // The current directory is process-wide and stays changed after the test.
            Directory.SetCurrentDirectory(dir);
            return dir;
        }

        // Shows the form (its Shown handler finds and reads the config) and closes any message box it opens.
        private static global::valriLin.valriLin ShowForm()
        {
            var form = new global::valriLin.valriLin();
            // A WinForms timer ticks on the UI thread, so it fires even inside a modal message
            // box's own loop and can close it.
            var timer = new Timer { Interval = 200 };
            // ToList takes a snapshot first, because closing a form changes Application.OpenForms
            // during the loop.
            timer.Tick += (s, e) => { foreach (var f in Application.OpenForms.Cast<Form>().Where(f => f != form).ToList()) f.Close(); };
            timer.Start();
            form.Show();
            // Ten rounds of DoEvents give the Shown handler time to run before the test reads
            // controls.
            for (var i = 0; i < 10; i++) Application.DoEvents();
            return form;
        }

        [Fact]
        public void Form_ReadsAndSavesAzureKeys()
        {
            var dir = ServiceFolder("client-1");
            var form = ShowForm();
            Assert.Equal("client-1", form.Controls["tbAzureClientId"].Text);
            // The endpoint is missing from the config, so this value must come from the form's
            // default.
            Assert.Equal("https://outlook.office365.com/EWS/Exchange.asmx", form.Controls["tbAzureEwsEndpoint"].Text);

            form.Controls["tbAzureTenantId"].Text = "tenant-2";
            ((Button)form.Controls["bttnSave"]).PerformClick();
            form.Close();

            var saved = XDocument.Load(Path.Combine(dir, "braleNex.exe.config")).Descendants("add").ToDictionary(a => (string)a.Attribute("key"), a => (string)a.Attribute("value"));
            Assert.Equal("M1", saved["Mandant"]);
            Assert.Equal("client-1", saved["AzureClientId"]);
            Assert.Equal("tenant-2", saved["AzureTenantId"]);
            // Saving keeps Mandant and the client ID, and adds the typed tenant ID and a scope
            // string the config never held.
            Assert.Equal("https://outlook.office365.com/.default", saved["AzureEwsScopestring"]);
        }

        [Fact]
        public void Form_SkipsConfigWithoutExecutable()
        {
            var dir = ServiceFolder("client-3");
            File.WriteAllText(Path.Combine(dir, "old.exe.config"), "<configuration/>");
            // The Settings instance is reached by reflection; it is one shared object for the
            // whole process.
            var settings = typeof(global::valriLin.valriLin).Assembly.GetType("valriLin.Properties.Settings").GetProperty("Default").GetValue(null);
            var names = (StringCollection)settings.GetType().GetProperty("PossibleExecutables").GetValue(settings);
            // Placed first, old.exe is tried before braleNex.exe; its config exists but the
            // executable does not, so the form must move on.
            names.Insert(0, "old.exe");
            try
            {
                var form = ShowForm();
                Assert.Equal(Path.Combine(dir, "braleNex.exe"), form.Controls["lblFile"].Text);
                form.Close();
            }
            finally
            {
                // Removing the entry restores the shared settings for later tests even if an
                // assertion fails.
                names.Remove("old.exe");
            }
        }
    }
}
