/*
 * Finds the first executable from the configured candidate list that has a .config file beside it,
 * checks that this file can be opened for writing, and loads five app settings into the text
 * boxes. The Shown handler drives discovery and then calls ReadExeConfigFile, which opens _config
 * and fills the boxes. The save button copies the boxes back into _config, saves it and rereads
 * the file. Save depends on Shown having loaded _config first.
 */
using System;
using System.Configuration;
using System.IO;
using System.Windows.Forms;

namespace valriLin
{
    public partial class valriLin : Form
    {
        /// <summary>
        /// Set by ReadExeConfigFile and read by both setting helpers and the save handler.
        /// </summary>
        private Configuration _config;
        /// <summary>
        /// Stays empty when no candidate matches, and Shown then exits the program.
        /// </summary>
        private string _detectedExecutable = "";

        public valriLin()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The settings indexer returns null for a missing key, so reading .Value throws
        /// NullReferenceException and the box is cleared instead.
        /// </summary>
        private void GetTextBoxWithSettingValue(TextBox tb, string settingsKey)
        {
            try
            {
                tb.Text = _config.AppSettings.Settings[settingsKey].Value;
            }
            catch (NullReferenceException nre)
            {
                tb.Text = "";
            }
        }

        /// <summary>
        /// Existing keys are overwritten, and a missing key (a null entry) is added as a new
        /// setting.
        /// </summary>
        private void SetSettingValueFromTextbox(TextBox tb, string settingsKey)
        {
            try
            {
                _config.AppSettings.Settings[settingsKey].Value = tb.Text;
            }
            catch (NullReferenceException nre)
            {
                _config.AppSettings.Settings.Add(settingsKey, tb.Text);
            }
        }


        private void valriLin_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// File.Open with only a FileMode requests read/write access, so a missing, read-only or
        /// locked file throws and gives false.
        /// </summary>
        public static bool HasWritePermissionTo(string file)
        {
            try
            {
                bool writePermission = false;

                using (FileStream test = System.IO.File.Open(file, FileMode.Open))
                {
                    writePermission = test.CanWrite;
                }

                return writePermission;
            }
            catch (Exception ex)
            {
                return false;
            }
        }

        /// <summary>
        /// OpenExeConfiguration takes the executable path and appends ".config" itself.
        /// </summary>
        private void ReadExeConfigFile(string myConfigFile)
        {
            // load stuff
            _config = ConfigurationManager.OpenExeConfiguration(myConfigFile);


            GetTextBoxWithSettingValue(tbAzureClientId, "AzureClientId");
            GetTextBoxWithSettingValue(tbAzureTenantId, "AzureTenantId");
            GetTextBoxWithSettingValue(tbAzureClientSecret, "AzureClientSecret");
            GetTextBoxWithSettingValue(tbAzureEwsScopestring, "AzureEwsScopestring");
            GetTextBoxWithSettingValue(tbAzureEwsEndpoint, "AzureEwsEndpoint");

            // Fallback defaults, if not set in config
            if (string.IsNullOrEmpty(tbAzureEwsScopestring.Text))
            {
                tbAzureEwsScopestring.Text = "https://outlook.office365.com/.default";
            }

            // A missing or empty scope or endpoint gets a default here, which only reaches the
            // file when Save is clicked.
            if (string.IsNullOrEmpty(tbAzureEwsEndpoint.Text))
            {
                tbAzureEwsEndpoint.Text = "https://outlook.office365.com/EWS/Exchange.asmx";
            }
        }

        /// <summary>
        /// Writes back only the five keys read in ReadExeConfigFile.
        /// </summary>
        private void bttnSave_Click(object sender, EventArgs e)
        {
            // set vars from forms into config settings
            SetSettingValueFromTextbox(tbAzureClientId, "AzureClientId");
            SetSettingValueFromTextbox(tbAzureTenantId, "AzureTenantId");
            SetSettingValueFromTextbox(tbAzureClientSecret, "AzureClientSecret");
            SetSettingValueFromTextbox(tbAzureEwsScopestring, "AzureEwsScopestring");
            SetSettingValueFromTextbox(tbAzureEwsEndpoint, "AzureEwsEndpoint");

            // save stuff
            string successText = "";

            // If saving fails, successText stays empty, so the later message reports only the
            // reread.
            try
            {
                _config.Save(ConfigurationSaveMode.Modified);
                successText = "Konfiguration erfolgreich gespeichert. ";
            }
            catch (Exception saveEx)
            {
                MessageBox.Show("Fehler beim Speichern. " + saveEx.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }

            // load it again
            ReadExeConfigFile(this._detectedExecutable);

            // ReadExeConfigFile reopens the file from disk, so after a failed save the boxes show
            // the stored values and the edits are lost.
            MessageBox.Show(successText + "Datei neu gelesen, bitte Werte prüfen.", Text, MessageBoxButtons.OK,
                MessageBoxIcon.Information);
        }

        /// <summary>
        /// Candidates are checked in list order, relative paths resolve against the working
        /// directory, and the first one with both files wins.
        /// </summary>
        private void valriLin_Shown(object sender, EventArgs e)
        {
            // search known exe filenames
            foreach (string exeFilename in global::valriLin.Properties.Settings.Default.PossibleExecutables)
            {
                // check for existence of exe and its config file alongside
                if (!File.Exists(exeFilename) || !File.Exists(exeFilename + ".config"))
                {
                    continue;
                }

                this._detectedExecutable = this.lblFile.Text = Path.GetFullPath(exeFilename);
                break;
            }


            if (string.IsNullOrEmpty(this._detectedExecutable))
            {
                this.lblFile.Text = "Keine Datei gefunden";
                MessageBox.Show("Keine Konfigdatei gefunden!" + Environment.NewLine + "Beende.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                // Exit code -1 means no file was found and -2 means no write access, and in both
                // cases ReadExeConfigFile never runs.
                Environment.Exit(-1);
            }

            // check write access
            if (!HasWritePermissionTo(this._detectedExecutable + ".config"))
            {
                MessageBox.Show("Keine Schreibrechte für Konfigdatei, bitte tool als Administrator ausführen!" + Environment.NewLine + "Beende.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                Environment.Exit(-2);
            }

            // ok, so far, so good: read config file
            ReadExeConfigFile(this._detectedExecutable);
        }
    }
}
