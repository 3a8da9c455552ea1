using Alvedor.ExchangeSync.Installation.Properties;

namespace Alvedor.ExchangeSync.Installation
{
	partial class Form1
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form1));
			this.TbPathToBnwin = new System.Windows.Forms.TextBox();
			this.LblPathToBnwin = new System.Windows.Forms.Label();
			this.LblMandant = new System.Windows.Forms.Label();
			this.TbMandant = new System.Windows.Forms.TextBox();
			this.NudSyncMonthsPast = new System.Windows.Forms.NumericUpDown();
			this.NudSyncMonthsFuture = new System.Windows.Forms.NumericUpDown();
			this.NudBreak = new System.Windows.Forms.NumericUpDown();
			this.CbVorloeschen = new System.Windows.Forms.CheckBox();
			this.LblSyncMonthsPast = new System.Windows.Forms.Label();
			this.LblSyncMonthsFuture = new System.Windows.Forms.Label();
			this.LblBreak = new System.Windows.Forms.Label();
			this.BtnInstall = new System.Windows.Forms.Button();
			this.CbSpecialUser = new System.Windows.Forms.CheckBox();
			this.label4 = new System.Windows.Forms.Label();
			this.CbStartAfterInstall = new System.Windows.Forms.CheckBox();
			this.TbUsername = new System.Windows.Forms.TextBox();
			this.TbPassword = new System.Windows.Forms.TextBox();
			this.LblUsername = new System.Windows.Forms.Label();
			this.LblPassword = new System.Windows.Forms.Label();
			((System.ComponentModel.ISupportInitialize)(this.NudSyncMonthsPast)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.NudSyncMonthsFuture)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.NudBreak)).BeginInit();
			this.SuspendLayout();
			// 
			// TbPathToBnwin
			// 
			this.TbPathToBnwin.Location = new System.Drawing.Point(15, 47);
			this.TbPathToBnwin.Name = "TbPathToBnwin";
			this.TbPathToBnwin.Size = new System.Drawing.Size(370, 20);
			this.TbPathToBnwin.TabIndex = 0;
			this.TbPathToBnwin.TextChanged += new System.EventHandler(this.TbPathToBnwin_TextChanged);
			// 
			// LblPathToBnwin
			// 
			this.LblPathToBnwin.Location = new System.Drawing.Point(12, 19);
			this.LblPathToBnwin.Name = "LblPathToBnwin";
			this.LblPathToBnwin.Size = new System.Drawing.Size(373, 25);
			this.LblPathToBnwin.TabIndex = 1;
			this.LblPathToBnwin.Text = "Pfad zum BNWIN Verzeichnis (\\\\Server\\share\\bnwin\\)";
			// 
			// LblMandant
			// 
			this.LblMandant.Location = new System.Drawing.Point(12, 76);
			this.LblMandant.Name = "LblMandant";
			this.LblMandant.Size = new System.Drawing.Size(373, 25);
			this.LblMandant.TabIndex = 2;
			this.LblMandant.Text = "Mandantenkürzel (falls kein Mandant einfach leer lassen)";
			// 
			// TbMandant
			// 
			this.TbMandant.Location = new System.Drawing.Point(15, 104);
			this.TbMandant.Name = "TbMandant";
			this.TbMandant.Size = new System.Drawing.Size(370, 20);
			this.TbMandant.TabIndex = 3;
			// 
			// NudSyncMonthsPast
			// 
			this.NudSyncMonthsPast.Location = new System.Drawing.Point(15, 160);
			this.NudSyncMonthsPast.Maximum = new decimal(new int[] {
            23,
            0,
            0,
            0});
			this.NudSyncMonthsPast.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.NudSyncMonthsPast.Name = "NudSyncMonthsPast";
			this.NudSyncMonthsPast.Size = new System.Drawing.Size(120, 20);
			this.NudSyncMonthsPast.TabIndex = 4;
			this.NudSyncMonthsPast.Value = new decimal(new int[] {
            6,
            0,
            0,
            0});
			this.NudSyncMonthsPast.ValueChanged += new System.EventHandler(this.NudSyncMonthsPast_ValueChanged);
			// 
			// NudSyncMonthsFuture
			// 
			this.NudSyncMonthsFuture.Location = new System.Drawing.Point(15, 220);
			this.NudSyncMonthsFuture.Maximum = new decimal(new int[] {
            23,
            0,
            0,
            0});
			this.NudSyncMonthsFuture.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.NudSyncMonthsFuture.Name = "NudSyncMonthsFuture";
			this.NudSyncMonthsFuture.Size = new System.Drawing.Size(120, 20);
			this.NudSyncMonthsFuture.TabIndex = 5;
			this.NudSyncMonthsFuture.Value = new decimal(new int[] {
            17,
            0,
            0,
            0});
			this.NudSyncMonthsFuture.ValueChanged += new System.EventHandler(this.NudSyncMonthsFuture_ValueChanged);
			// 
			// NudBreak
			// 
			this.NudBreak.Location = new System.Drawing.Point(15, 275);
			this.NudBreak.Maximum = new decimal(new int[] {
            10000,
            0,
            0,
            0});
			this.NudBreak.Name = "NudBreak";
			this.NudBreak.Size = new System.Drawing.Size(120, 20);
			this.NudBreak.TabIndex = 6;
			this.NudBreak.Value = new decimal(new int[] {
            300,
            0,
            0,
            0});
			this.NudBreak.ValueChanged += new System.EventHandler(this.NudBreak_ValueChanged);
			// 
			// CbVorloeschen
			// 
			this.CbVorloeschen.Location = new System.Drawing.Point(15, 301);
			this.CbVorloeschen.Name = "CbVorloeschen";
			this.CbVorloeschen.Size = new System.Drawing.Size(373, 72);
			this.CbVorloeschen.TabIndex = 7;
			this.CbVorloeschen.Text = "Bei erster Synchronisation alle Exchange Termine vorlöschen.\r\n(Termine, welche b" +
    "ereits mit dem alten Sync Service synchronisiert wurden, werden immer vorgelösc" +
    "ht.)";
			this.CbVorloeschen.UseVisualStyleBackColor = true;
			this.CbVorloeschen.CheckedChanged += new System.EventHandler(this.CbVorloeschen_CheckedChanged);
			// 
			// LblSyncMonthsPast
			// 
			this.LblSyncMonthsPast.Location = new System.Drawing.Point(12, 132);
			this.LblSyncMonthsPast.Name = "LblSyncMonthsPast";
			this.LblSyncMonthsPast.Size = new System.Drawing.Size(373, 25);
			this.LblSyncMonthsPast.TabIndex = 8;
			this.LblSyncMonthsPast.Text = "Anzahl der synchronisierten Monate in der Vergangenheit";
			// 
			// LblSyncMonthsFuture
			// 
			this.LblSyncMonthsFuture.Location = new System.Drawing.Point(12, 192);
			this.LblSyncMonthsFuture.Name = "LblSyncMonthsFuture";
			this.LblSyncMonthsFuture.Size = new System.Drawing.Size(373, 25);
			this.LblSyncMonthsFuture.TabIndex = 9;
			this.LblSyncMonthsFuture.Text = "Anzahl der synchronisierten Monate in der Zukunft";
			// 
			// LblBreak
			// 
			this.LblBreak.Location = new System.Drawing.Point(12, 247);
			this.LblBreak.Name = "LblBreak";
			this.LblBreak.Size = new System.Drawing.Size(373, 25);
			this.LblBreak.TabIndex = 10;
			this.LblBreak.Text = "Pause zwischen Sync Durchläufen (in Sekunden)";
			// 
			// BtnInstall
			// 
			this.BtnInstall.Location = new System.Drawing.Point(340, 576);
			this.BtnInstall.Name = "BtnInstall";
			this.BtnInstall.Size = new System.Drawing.Size(75, 23);
			this.BtnInstall.TabIndex = 25;
			this.BtnInstall.Text = "Installieren";
			this.BtnInstall.UseVisualStyleBackColor = true;
			this.BtnInstall.Click += new System.EventHandler(this.BtnInstall_Click);
			// 
			// CbSpecialUser
			// 
			this.CbSpecialUser.AutoSize = true;
			this.CbSpecialUser.Location = new System.Drawing.Point(15, 415);
			this.CbSpecialUser.Name = "CbSpecialUser";
			this.CbSpecialUser.Size = new System.Drawing.Size(236, 17);
			this.CbSpecialUser.TabIndex = 9;
			this.CbSpecialUser.Text = "Dienst mit eigenen Anmeldedaten installieren";
			this.CbSpecialUser.UseVisualStyleBackColor = true;
			this.CbSpecialUser.CheckedChanged += new System.EventHandler(this.CbSpecialUser_CheckedChanged);
			// 
			// label4
			// 
			this.label4.AutoSize = true;
			this.label4.Location = new System.Drawing.Point(13, 353);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(0, 13);
			this.label4.TabIndex = 17;
			// 
			// CbStartAfterInstall
			// 
			this.CbStartAfterInstall.AutoSize = true;
			this.CbStartAfterInstall.Location = new System.Drawing.Point(15, 392);
			this.CbStartAfterInstall.Name = "CbStartAfterInstall";
			this.CbStartAfterInstall.Size = new System.Drawing.Size(171, 17);
			this.CbStartAfterInstall.TabIndex = 8;
			this.CbStartAfterInstall.Text = "Dienst nach Installation starten";
			this.CbStartAfterInstall.UseVisualStyleBackColor = true;
			// 
			// TbUsername
			// 
			this.TbUsername.Location = new System.Drawing.Point(15, 468);
			this.TbUsername.Name = "TbUsername";
			this.TbUsername.Size = new System.Drawing.Size(170, 20);
			this.TbUsername.TabIndex = 18;
			// 
			// TbPassword
			// 
			this.TbPassword.Location = new System.Drawing.Point(16, 516);
			this.TbPassword.Name = "TbPassword";
			this.TbPassword.PasswordChar = '*';
			this.TbPassword.Size = new System.Drawing.Size(171, 20);
			this.TbPassword.TabIndex = 19;
			// 
			// LblUsername
			// 
			this.LblUsername.AutoSize = true;
			this.LblUsername.Location = new System.Drawing.Point(13, 445);
			this.LblUsername.Name = "LblUsername";
			this.LblUsername.Size = new System.Drawing.Size(75, 13);
			this.LblUsername.TabIndex = 20;
			this.LblUsername.Text = "Benutzername";
			// 
			// LblPassword
			// 
			this.LblPassword.AutoSize = true;
			this.LblPassword.Location = new System.Drawing.Point(13, 491);
			this.LblPassword.Name = "LblPassword";
			this.LblPassword.Size = new System.Drawing.Size(50, 13);
			this.LblPassword.TabIndex = 21;
			this.LblPassword.Text = "Passwort";
			// 
			// Form1
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(427, 611);
			this.Controls.Add(this.LblPassword);
			this.Controls.Add(this.LblUsername);
			this.Controls.Add(this.TbPassword);
			this.Controls.Add(this.TbUsername);
			this.Controls.Add(this.CbStartAfterInstall);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.CbSpecialUser);
			this.Controls.Add(this.BtnInstall);
			this.Controls.Add(this.LblBreak);
			this.Controls.Add(this.LblSyncMonthsFuture);
			this.Controls.Add(this.LblSyncMonthsPast);
			this.Controls.Add(this.CbVorloeschen);
			this.Controls.Add(this.NudBreak);
			this.Controls.Add(this.NudSyncMonthsFuture);
			this.Controls.Add(this.NudSyncMonthsPast);
			this.Controls.Add(this.TbMandant);
			this.Controls.Add(this.LblMandant);
			this.Controls.Add(this.LblPathToBnwin);
			this.Controls.Add(this.TbPathToBnwin);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.Name = "Form1";
			this.Text = "Exchange Termin Synchronisation";
			((System.ComponentModel.ISupportInitialize)(this.NudSyncMonthsPast)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.NudSyncMonthsFuture)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.NudBreak)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		#endregion

		private System.Windows.Forms.TextBox TbPathToBnwin;
		private System.Windows.Forms.Label LblPathToBnwin;
		private System.Windows.Forms.Label LblMandant;
		private System.Windows.Forms.TextBox TbMandant;
		private System.Windows.Forms.NumericUpDown NudSyncMonthsPast;
		private System.Windows.Forms.NumericUpDown NudSyncMonthsFuture;
		private System.Windows.Forms.NumericUpDown NudBreak;
		private System.Windows.Forms.CheckBox CbVorloeschen;
		private System.Windows.Forms.Label LblSyncMonthsPast;
		private System.Windows.Forms.Label LblSyncMonthsFuture;
		private System.Windows.Forms.Label LblBreak;
		private System.Windows.Forms.Button BtnInstall;
		private System.Windows.Forms.CheckBox CbSpecialUser;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.CheckBox CbStartAfterInstall;
        private System.Windows.Forms.TextBox TbUsername;
        private System.Windows.Forms.TextBox TbPassword;
        private System.Windows.Forms.Label LblUsername;
        private System.Windows.Forms.Label LblPassword;
    }
}
