/*
 * Collects the settings for installing a Windows service and runs the install when the button is
 * clicked. The click handler first requires bncontrl.ini in the entered directory. It then unzips
 * every archive into the service folder, writes the config file and registers the service, all
 * through one Installer instance. The other handlers keep the form consistent: the install button
 * needs a path, the credential boxes need the special-user checkbox, and the two month spinners
 * together stay at or below 23.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using Alvedor.ExchangeSync.Installation;

namespace Alvedor.ExchangeSync.Installation
{
	public partial class Form1 : Form
	{
		/// <summary>
		/// The install button stays off until TbPathToBnwin_TextChanged sees text, and the
		/// credential boxes stay off until CbSpecialUser is checked.
		/// </summary>
		public Form1()
		{
			InitializeComponent();
			this.BtnInstall.Enabled = false;

			this.TbUsername.Enabled = false;
			this.TbPassword.Enabled= false;
		}

		private void BtnInstall_Click(object sender, EventArgs e)
		{
			// The target is ServicePath with "_" and the client abbreviation appended when one is
			// entered, e.g. "AB" gives …\ExchangeTerminSync_AB.
			string PathToInstall = Init.ServicePath;
			if (!string.IsNullOrEmpty(TbMandant.Text)) PathToInstall = PathToInstall + "_" + TbMandant.Text;

			// Re-enabled on each failure return; a successful run closes the form instead.
			this.BtnInstall.Enabled = false;

			if (!File.Exists(Path.Combine(TbPathToBnwin.Text, "bncontrl.ini")))
			{
				MessageBox.Show("Die Datei " + Path.Combine(TbPathToBnwin.Text, "bncontrl.ini") + " existiert nicht.");
				this.BtnInstall.Enabled = true;
				return;
			}
			// A single instance is needed for all archives because it records which destinations
			// it already cleared; a fresh instance per file would delete earlier extracted files.
			Installer inst = new Installer();

			var filesToExtract = inst.GetAllFilenamesToExtract();
			foreach (var file in filesToExtract)
			{
				inst.ExtractFiles(file, PathToInstall ?? throw new InvalidOperationException());
			}

			#region write config file

			// Written after extraction, since ExtractFiles may first delete the whole target
			// folder.
			inst.CreateConfigFile(PathToInstall, TbPathToBnwin.Text, this.TbMandant.Text, Convert.ToInt32(this.NudSyncMonthsPast.Text), Convert.ToInt32(this.NudSyncMonthsFuture.Text), Convert.ToInt32(this.NudBreak.Text), this.CbVorloeschen.Checked);

			#endregion write config file

			#region install service

			// Only this step is caught; the exception text holds the service exe's output.
			try
			{
				inst.InstallService(Path.Combine(PathToInstall, Init.ExeFileName), this.CbSpecialUser.Checked, this.CbStartAfterInstall.Checked, this.TbUsername.Text, this.TbPassword.Text);
			}
			catch (Exception ex)
			{
				MessageBox.Show("Installation fehlgeschlagen: " + Environment.NewLine + ex.Message + Environment.NewLine + ex.StackTrace);
				this.BtnInstall.Enabled = true;
				return;
			}
			#endregion install service

			MessageBox.Show("Installation abgeschlossen");
			Close();
		}

		/// <summary>
		/// Only emptiness is checked here; whether the directory exists is checked on click.
		/// </summary>
		private void TbPathToBnwin_TextChanged(object sender, EventArgs e)
		{
			if (!string.IsNullOrEmpty(TbPathToBnwin.Text))
			{
				this.BtnInstall.Enabled = true;
			}
			else
			{
				this.BtnInstall.Enabled = false;
			}
		}

		/// <summary>
		/// Caps past plus future months at 23 by lowering the future spinner, e.g. raising past to
		/// 8 while future is 17 sets future to 15.
		/// </summary>
		private void NudSyncMonthsPast_ValueChanged(object sender, EventArgs e)
		{
			if ((Convert.ToInt32(NudSyncMonthsFuture.Value)) + Convert.ToInt32(NudSyncMonthsPast.Value) > 23)
			{
				NudSyncMonthsFuture.Text = (23 - Convert.ToInt32(NudSyncMonthsPast.Value)).ToString();
			}
		}

		/// <summary>
		/// Mirror of the rule above, e.g. future 20 with past 6 sets past to 3.
		/// </summary>
		private void NudSyncMonthsFuture_ValueChanged(object sender, EventArgs e)
		{
			if (Convert.ToInt32(NudSyncMonthsFuture.Value) + Convert.ToInt32(NudSyncMonthsPast.Value) > 23)
			{
				NudSyncMonthsPast.Text = (23 - Convert.ToInt32(NudSyncMonthsFuture.Value)).ToString();
			}
		}

		private void NudBreak_ValueChanged(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// The credentials are always passed on, but InstallService uses them only when this box is
		/// checked.
		/// </summary>
		private void CbSpecialUser_CheckedChanged(object sender, EventArgs e)
		{
			if (this.CbSpecialUser.Checked)
			{
				this.TbUsername.Enabled = true;
				this.TbPassword.Enabled = true;
			}
			else
			{
				this.TbUsername.Enabled = false;
				this.TbPassword.Enabled = false;
			}
		}

		/// <summary>
		/// Detaches itself so that unchecking the box after a "No" does not re-enter this handler
		/// and ask again; it reattaches at the end.
		/// </summary>
		private void CbVorloeschen_CheckedChanged(object sender, EventArgs e)
		{
			this.CbVorloeschen.CheckedChanged -= new System.EventHandler(this.CbVorloeschen_CheckedChanged);
			if (this.CbVorloeschen.Checked)
			{
				DialogResult dialogResult = MessageBox.Show(this, "Dadurch werden ALLE Termine in den Exchange-Konten gelöscht.\r\nSind Sie sicher?", "Achtung", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1);
				if (dialogResult == DialogResult.No)
				{
					this.CbVorloeschen.Checked = false;
				}
			}
			this.CbVorloeschen.CheckedChanged += new System.EventHandler(this.CbVorloeschen_CheckedChanged);
		}
	}
}
