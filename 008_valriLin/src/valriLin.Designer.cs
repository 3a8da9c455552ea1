namespace valriLin
{
    partial class valriLin
    {
        /// <summary>
        ///  Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        ///  Clean up any resources being used.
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
        ///  Required method for Designer support - do not modify
        ///  the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.tbAzureClientId = new System.Windows.Forms.TextBox();
            this.tbAzureTenantId = new System.Windows.Forms.TextBox();
            this.tbAzureEwsScopestring = new System.Windows.Forms.TextBox();
            this.tbAzureClientSecret = new System.Windows.Forms.TextBox();
            this.tbAzureEwsEndpoint = new System.Windows.Forms.TextBox();
            this.lblAzureClientId = new System.Windows.Forms.Label();
            this.lblAzureTenantId = new System.Windows.Forms.Label();
            this.lblAzureClientSecret = new System.Windows.Forms.Label();
            this.lblAzureEwsScopestring = new System.Windows.Forms.Label();
            this.lblAzureEwsEndpoint = new System.Windows.Forms.Label();
            this.bttnSave = new System.Windows.Forms.Button();
            this.lblFile = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // tbAzureClientId
            // 
            this.tbAzureClientId.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.tbAzureClientId.Location = new System.Drawing.Point(124, 33);
            this.tbAzureClientId.Name = "tbAzureClientId";
            this.tbAzureClientId.Size = new System.Drawing.Size(705, 20);
            this.tbAzureClientId.TabIndex = 0;
            // 
            // tbAzureTenantId
            // 
            this.tbAzureTenantId.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.tbAzureTenantId.Location = new System.Drawing.Point(124, 59);
            this.tbAzureTenantId.Name = "tbAzureTenantId";
            this.tbAzureTenantId.Size = new System.Drawing.Size(705, 20);
            this.tbAzureTenantId.TabIndex = 1;
            // 
            // tbAzureEwsScopestring
            // 
            this.tbAzureEwsScopestring.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.tbAzureEwsScopestring.Location = new System.Drawing.Point(124, 111);
            this.tbAzureEwsScopestring.Name = "tbAzureEwsScopestring";
            this.tbAzureEwsScopestring.Size = new System.Drawing.Size(705, 20);
            this.tbAzureEwsScopestring.TabIndex = 3;
            this.tbAzureEwsScopestring.Text = "https://outlook.office365.com/.default";
            // 
            // tbAzureClientSecret
            // 
            this.tbAzureClientSecret.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.tbAzureClientSecret.Location = new System.Drawing.Point(124, 85);
            this.tbAzureClientSecret.Name = "tbAzureClientSecret";
            this.tbAzureClientSecret.Size = new System.Drawing.Size(705, 20);
            this.tbAzureClientSecret.TabIndex = 2;
            // 
            // tbAzureEwsEndpoint
            // 
            this.tbAzureEwsEndpoint.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.tbAzureEwsEndpoint.Location = new System.Drawing.Point(124, 137);
            this.tbAzureEwsEndpoint.Name = "tbAzureEwsEndpoint";
            this.tbAzureEwsEndpoint.Size = new System.Drawing.Size(705, 20);
            this.tbAzureEwsEndpoint.TabIndex = 4;
            this.tbAzureEwsEndpoint.Text = "https://outlook.office365.com/EWS/Exchange.asmx";
            // 
            // lblAzureClientId
            // 
            this.lblAzureClientId.AutoSize = true;
            this.lblAzureClientId.Location = new System.Drawing.Point(51, 36);
            this.lblAzureClientId.Name = "lblAzureClientId";
            this.lblAzureClientId.Size = new System.Drawing.Size(69, 13);
            this.lblAzureClientId.TabIndex = 5;
            this.lblAzureClientId.Text = "AzureClientId";
            this.lblAzureClientId.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblAzureTenantId
            // 
            this.lblAzureTenantId.AutoSize = true;
            this.lblAzureTenantId.Location = new System.Drawing.Point(43, 62);
            this.lblAzureTenantId.Name = "lblAzureTenantId";
            this.lblAzureTenantId.Size = new System.Drawing.Size(77, 13);
            this.lblAzureTenantId.TabIndex = 6;
            this.lblAzureTenantId.Text = "AzureTenantId";
            this.lblAzureTenantId.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblAzureClientSecret
            // 
            this.lblAzureClientSecret.AutoSize = true;
            this.lblAzureClientSecret.Location = new System.Drawing.Point(29, 88);
            this.lblAzureClientSecret.Name = "lblAzureClientSecret";
            this.lblAzureClientSecret.Size = new System.Drawing.Size(91, 13);
            this.lblAzureClientSecret.TabIndex = 7;
            this.lblAzureClientSecret.Text = "AzureClientSecret";
            this.lblAzureClientSecret.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblAzureEwsScopestring
            // 
            this.lblAzureEwsScopestring.AutoSize = true;
            this.lblAzureEwsScopestring.Location = new System.Drawing.Point(10, 114);
            this.lblAzureEwsScopestring.Name = "lblAzureEwsScopestring";
            this.lblAzureEwsScopestring.Size = new System.Drawing.Size(110, 13);
            this.lblAzureEwsScopestring.TabIndex = 8;
            this.lblAzureEwsScopestring.Text = "AzureEwsScopestring";
            this.lblAzureEwsScopestring.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblAzureEwsEndpoint
            // 
            this.lblAzureEwsEndpoint.AutoSize = true;
            this.lblAzureEwsEndpoint.Location = new System.Drawing.Point(24, 140);
            this.lblAzureEwsEndpoint.Name = "lblAzureEwsEndpoint";
            this.lblAzureEwsEndpoint.Size = new System.Drawing.Size(96, 13);
            this.lblAzureEwsEndpoint.TabIndex = 9;
            this.lblAzureEwsEndpoint.Text = "AzureEwsEndpoint";
            this.lblAzureEwsEndpoint.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // bttnSave
            // 
            this.bttnSave.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.bttnSave.Location = new System.Drawing.Point(729, 166);
            this.bttnSave.Name = "bttnSave";
            this.bttnSave.Size = new System.Drawing.Size(100, 23);
            this.bttnSave.TabIndex = 10;
            this.bttnSave.Text = "Speichern";
            this.bttnSave.UseVisualStyleBackColor = true;
            this.bttnSave.Click += new System.EventHandler(this.bttnSave_Click);
            // 
            // lblFile
            // 
            this.lblFile.AutoSize = true;
            this.lblFile.Location = new System.Drawing.Point(12, 9);
            this.lblFile.Name = "lblFile";
            this.lblFile.Size = new System.Drawing.Size(35, 13);
            this.lblFile.TabIndex = 11;
            this.lblFile.Text = "label6";
            // 
            // valriLin
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(840, 201);
            this.Controls.Add(this.lblFile);
            this.Controls.Add(this.bttnSave);
            this.Controls.Add(this.lblAzureEwsEndpoint);
            this.Controls.Add(this.lblAzureEwsScopestring);
            this.Controls.Add(this.lblAzureClientSecret);
            this.Controls.Add(this.lblAzureTenantId);
            this.Controls.Add(this.lblAzureClientId);
            this.Controls.Add(this.tbAzureEwsEndpoint);
            this.Controls.Add(this.tbAzureEwsScopestring);
            this.Controls.Add(this.tbAzureClientSecret);
            this.Controls.Add(this.tbAzureTenantId);
            this.Controls.Add(this.tbAzureClientId);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.MinimumSize = new System.Drawing.Size(616, 240);
            this.Name = "valriLin";
            this.Text = "Exchange Azure Configurator";
            this.Load += new System.EventHandler(this.valriLin_Load);
            this.Shown += new System.EventHandler(this.valriLin_Shown);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        private System.Windows.Forms.TextBox tbAzureClientId;
        private System.Windows.Forms.TextBox tbAzureTenantId;
        private System.Windows.Forms.TextBox tbAzureEwsScopestring;
        private System.Windows.Forms.TextBox tbAzureClientSecret;
        private System.Windows.Forms.TextBox tbAzureEwsEndpoint;
        private System.Windows.Forms.Label lblAzureClientId;
        private System.Windows.Forms.Label lblAzureTenantId;
        private System.Windows.Forms.Label lblAzureClientSecret;
        private System.Windows.Forms.Label lblAzureEwsScopestring;
        private System.Windows.Forms.Label lblAzureEwsEndpoint;
        private System.Windows.Forms.Button bttnSave;
        private System.Windows.Forms.Label lblFile;
    }
}
