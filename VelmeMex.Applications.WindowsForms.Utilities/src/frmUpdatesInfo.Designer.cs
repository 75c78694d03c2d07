namespace VelmeMex.Applications.WindowsForms.Utilities
{
    partial class frmUpdatesInfo
    {
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmUpdatesInfo));
            this.buttonClose = new System.Windows.Forms.Button();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.labelSupportPlanInfo = new System.Windows.Forms.Label();
            this.panelLicenseExpired = new System.Windows.Forms.Panel();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.buttonRenewSupportPlan = new System.Windows.Forms.Button();
            this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
            this.panelApplicationVersionInfo = new System.Windows.Forms.Panel();
            this.pictureBox3 = new System.Windows.Forms.PictureBox();
            this.labelCurrentApplicationVersionInfo = new System.Windows.Forms.Label();
            this.panelNoNewerVersionExists = new System.Windows.Forms.Panel();
            this.linkLabelReleaseHistory = new System.Windows.Forms.LinkLabel();
            this.pictureBox5 = new System.Windows.Forms.PictureBox();
            this.labelNoNewerVersion = new System.Windows.Forms.Label();
            this.panelNewerVersionExists = new System.Windows.Forms.Panel();
            this.linkWhatsNew = new System.Windows.Forms.LinkLabel();
            this.labelNewerVersionInfo = new System.Windows.Forms.Label();
            this.panelDownload = new System.Windows.Forms.Panel();
            this.pictureBox4 = new System.Windows.Forms.PictureBox();
            this.buttonDownload = new System.Windows.Forms.Button();
            this.labelDownloadInfo = new System.Windows.Forms.Label();
            this.labelInfo = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.panelLicenseExpired.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            this.flowLayoutPanel1.SuspendLayout();
            this.panelApplicationVersionInfo.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).BeginInit();
            this.panelNoNewerVersionExists.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox5)).BeginInit();
            this.panelNewerVersionExists.SuspendLayout();
            this.panelDownload.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox4)).BeginInit();
            this.SuspendLayout();
            // 
            // buttonClose
            // 
            this.buttonClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonClose.Location = new System.Drawing.Point(404, 347);
            this.buttonClose.Name = "buttonClose";
            this.buttonClose.Size = new System.Drawing.Size(100, 25);
            this.buttonClose.TabIndex = 0;
            this.buttonClose.Text = "Close";
            this.buttonClose.UseVisualStyleBackColor = true;
            this.buttonClose.Click += new System.EventHandler(this.Button1_Click);
            // 
            // pictureBox1
            // 
            this.pictureBox1.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox1.Image")));
            this.pictureBox1.Location = new System.Drawing.Point(0, 0);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(67, 64);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox1.TabIndex = 2;
            this.pictureBox1.TabStop = false;
            // 
            // labelSupportPlanInfo
            // 
            this.labelSupportPlanInfo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.labelSupportPlanInfo.Location = new System.Drawing.Point(79, 5);
            this.labelSupportPlanInfo.Name = "labelSupportPlanInfo";
            this.labelSupportPlanInfo.Size = new System.Drawing.Size(382, 49);
            this.labelSupportPlanInfo.TabIndex = 8;
            this.labelSupportPlanInfo.Text = "Your support plan has expired on ...";
            // 
            // panelLicenseExpired
            // 
            this.panelLicenseExpired.BackColor = System.Drawing.Color.White;
            this.panelLicenseExpired.Controls.Add(this.pictureBox2);
            this.panelLicenseExpired.Controls.Add(this.buttonRenewSupportPlan);
            this.panelLicenseExpired.Controls.Add(this.labelSupportPlanInfo);
            this.panelLicenseExpired.Location = new System.Drawing.Point(3, 212);
            this.panelLicenseExpired.Name = "panelLicenseExpired";
            this.panelLicenseExpired.Size = new System.Drawing.Size(476, 93);
            this.panelLicenseExpired.TabIndex = 11;
            // 
            // pictureBox2
            // 
            this.pictureBox2.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox2.Image")));
            this.pictureBox2.Location = new System.Drawing.Point(4, 3);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new System.Drawing.Size(58, 54);
            this.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox2.TabIndex = 9;
            this.pictureBox2.TabStop = false;
            // 
            // buttonRenewSupportPlan
            // 
            this.buttonRenewSupportPlan.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonRenewSupportPlan.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.buttonRenewSupportPlan.Location = new System.Drawing.Point(79, 57);
            this.buttonRenewSupportPlan.Name = "buttonRenewSupportPlan";
            this.buttonRenewSupportPlan.Size = new System.Drawing.Size(300, 24);
            this.buttonRenewSupportPlan.TabIndex = 7;
            this.buttonRenewSupportPlan.Text = "Ανανέωση του συμβολαίου συντήρησης";
            this.buttonRenewSupportPlan.UseVisualStyleBackColor = true;
            this.buttonRenewSupportPlan.Click += new System.EventHandler(this.buttonRenewSupportPlan_Click);
            // 
            // flowLayoutPanel1
            // 
            this.flowLayoutPanel1.Controls.Add(this.panelApplicationVersionInfo);
            this.flowLayoutPanel1.Controls.Add(this.panelNoNewerVersionExists);
            this.flowLayoutPanel1.Controls.Add(this.panelNewerVersionExists);
            this.flowLayoutPanel1.Controls.Add(this.panelLicenseExpired);
            this.flowLayoutPanel1.Controls.Add(this.panelDownload);
            this.flowLayoutPanel1.Location = new System.Drawing.Point(12, 12);
            this.flowLayoutPanel1.Name = "flowLayoutPanel1";
            this.flowLayoutPanel1.Size = new System.Drawing.Size(488, 269);
            this.flowLayoutPanel1.TabIndex = 12;
            // 
            // panelApplicationVersionInfo
            // 
            this.panelApplicationVersionInfo.BackColor = System.Drawing.Color.White;
            this.panelApplicationVersionInfo.Controls.Add(this.pictureBox3);
            this.panelApplicationVersionInfo.Controls.Add(this.labelCurrentApplicationVersionInfo);
            this.panelApplicationVersionInfo.Location = new System.Drawing.Point(3, 3);
            this.panelApplicationVersionInfo.Name = "panelApplicationVersionInfo";
            this.panelApplicationVersionInfo.Size = new System.Drawing.Size(476, 63);
            this.panelApplicationVersionInfo.TabIndex = 13;
            // 
            // pictureBox3
            // 
            this.pictureBox3.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox3.Image")));
            this.pictureBox3.Location = new System.Drawing.Point(0, 0);
            this.pictureBox3.Name = "pictureBox3";
            this.pictureBox3.Size = new System.Drawing.Size(67, 64);
            this.pictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox3.TabIndex = 9;
            this.pictureBox3.TabStop = false;
            // 
            // labelCurrentApplicationVersionInfo
            // 
            this.labelCurrentApplicationVersionInfo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.labelCurrentApplicationVersionInfo.Location = new System.Drawing.Point(76, 12);
            this.labelCurrentApplicationVersionInfo.Name = "labelCurrentApplicationVersionInfo";
            this.labelCurrentApplicationVersionInfo.Size = new System.Drawing.Size(382, 17);
            this.labelCurrentApplicationVersionInfo.TabIndex = 8;
            this.labelCurrentApplicationVersionInfo.Text = "Current application version info";
            // 
            // panelNoNewerVersionExists
            // 
            this.panelNoNewerVersionExists.BackColor = System.Drawing.Color.White;
            this.panelNoNewerVersionExists.Controls.Add(this.linkLabelReleaseHistory);
            this.panelNoNewerVersionExists.Controls.Add(this.pictureBox5);
            this.panelNoNewerVersionExists.Controls.Add(this.labelNoNewerVersion);
            this.panelNoNewerVersionExists.Location = new System.Drawing.Point(3, 72);
            this.panelNoNewerVersionExists.Name = "panelNoNewerVersionExists";
            this.panelNoNewerVersionExists.Size = new System.Drawing.Size(476, 64);
            this.panelNoNewerVersionExists.TabIndex = 13;
            // 
            // linkLabelReleaseHistory
            // 
            this.linkLabelReleaseHistory.AutoSize = true;
            this.linkLabelReleaseHistory.Location = new System.Drawing.Point(76, 42);
            this.linkLabelReleaseHistory.Name = "linkLabelReleaseHistory";
            this.linkLabelReleaseHistory.Size = new System.Drawing.Size(103, 13);
            this.linkLabelReleaseHistory.TabIndex = 9;
            this.linkLabelReleaseHistory.TabStop = true;
            this.linkLabelReleaseHistory.Text = "Go to release history";
            this.linkLabelReleaseHistory.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabelReleaseHistory_LinkClicked);
            // 
            // pictureBox5
            // 
            this.pictureBox5.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox5.Image")));
            this.pictureBox5.Location = new System.Drawing.Point(11, 0);
            this.pictureBox5.Name = "pictureBox5";
            this.pictureBox5.Size = new System.Drawing.Size(47, 55);
            this.pictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox5.TabIndex = 2;
            this.pictureBox5.TabStop = false;
            // 
            // labelNoNewerVersion
            // 
            this.labelNoNewerVersion.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.labelNoNewerVersion.Location = new System.Drawing.Point(76, 7);
            this.labelNoNewerVersion.Name = "labelNoNewerVersion";
            this.labelNoNewerVersion.Size = new System.Drawing.Size(397, 35);
            this.labelNoNewerVersion.TabIndex = 8;
            this.labelNoNewerVersion.Text = "This is the newest version";
            // 
            // panelNewerVersionExists
            // 
            this.panelNewerVersionExists.BackColor = System.Drawing.Color.White;
            this.panelNewerVersionExists.Controls.Add(this.linkWhatsNew);
            this.panelNewerVersionExists.Controls.Add(this.pictureBox1);
            this.panelNewerVersionExists.Controls.Add(this.labelNewerVersionInfo);
            this.panelNewerVersionExists.Location = new System.Drawing.Point(3, 142);
            this.panelNewerVersionExists.Name = "panelNewerVersionExists";
            this.panelNewerVersionExists.Size = new System.Drawing.Size(476, 64);
            this.panelNewerVersionExists.TabIndex = 12;
            // 
            // linkWhatsNew
            // 
            this.linkWhatsNew.AutoSize = true;
            this.linkWhatsNew.Location = new System.Drawing.Point(76, 42);
            this.linkWhatsNew.Name = "linkWhatsNew";
            this.linkWhatsNew.Size = new System.Drawing.Size(82, 13);
            this.linkWhatsNew.TabIndex = 9;
            this.linkWhatsNew.TabStop = true;
            this.linkWhatsNew.Text = "See what\'s new";
            this.linkWhatsNew.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkWhatsNew_LinkClicked);
            // 
            // labelNewerVersionInfo
            // 
            this.labelNewerVersionInfo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.labelNewerVersionInfo.Location = new System.Drawing.Point(76, 7);
            this.labelNewerVersionInfo.Name = "labelNewerVersionInfo";
            this.labelNewerVersionInfo.Size = new System.Drawing.Size(397, 35);
            this.labelNewerVersionInfo.TabIndex = 8;
            this.labelNewerVersionInfo.Text = "Newer version";
            // 
            // panelDownload
            // 
            this.panelDownload.BackColor = System.Drawing.Color.White;
            this.panelDownload.Controls.Add(this.pictureBox4);
            this.panelDownload.Controls.Add(this.buttonDownload);
            this.panelDownload.Controls.Add(this.labelDownloadInfo);
            this.panelDownload.Location = new System.Drawing.Point(3, 311);
            this.panelDownload.Name = "panelDownload";
            this.panelDownload.Size = new System.Drawing.Size(476, 90);
            this.panelDownload.TabIndex = 14;
            // 
            // pictureBox4
            // 
            this.pictureBox4.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox4.Image")));
            this.pictureBox4.Location = new System.Drawing.Point(3, 5);
            this.pictureBox4.Name = "pictureBox4";
            this.pictureBox4.Size = new System.Drawing.Size(55, 55);
            this.pictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox4.TabIndex = 9;
            this.pictureBox4.TabStop = false;
            // 
            // buttonDownload
            // 
            this.buttonDownload.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonDownload.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.buttonDownload.Location = new System.Drawing.Point(79, 54);
            this.buttonDownload.Name = "buttonDownload";
            this.buttonDownload.Size = new System.Drawing.Size(300, 24);
            this.buttonDownload.TabIndex = 7;
            this.buttonDownload.Text = "Μετάβαση στο προφίλ και κατοφόρτωση";
            this.buttonDownload.UseVisualStyleBackColor = true;
            this.buttonDownload.Click += new System.EventHandler(this.buttonDownload_Click);
            // 
            // labelDownloadInfo
            // 
            this.labelDownloadInfo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.labelDownloadInfo.Location = new System.Drawing.Point(76, 7);
            this.labelDownloadInfo.Name = "labelDownloadInfo";
            this.labelDownloadInfo.Size = new System.Drawing.Size(397, 46);
            this.labelDownloadInfo.TabIndex = 8;
            this.labelDownloadInfo.Text = "You can download and install the new version";
            // 
            // labelInfo
            // 
            this.labelInfo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.labelInfo.ForeColor = System.Drawing.SystemColors.ControlDarkDark;
            this.labelInfo.Location = new System.Drawing.Point(15, 296);
            this.labelInfo.Name = "labelInfo";
            this.labelInfo.Size = new System.Drawing.Size(488, 44);
            this.labelInfo.TabIndex = 13;
            this.labelInfo.Text = "Newer version check how it works";
            // 
            // frmUpdatesInfo
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(516, 384);
            this.ControlBox = false;
            this.Controls.Add(this.labelInfo);
            this.Controls.Add(this.flowLayoutPanel1);
            this.Controls.Add(this.buttonClose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "frmUpdatesInfo";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "frmUpdatesInfo";
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.panelLicenseExpired.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            this.flowLayoutPanel1.ResumeLayout(false);
            this.panelApplicationVersionInfo.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).EndInit();
            this.panelNoNewerVersionExists.ResumeLayout(false);
            this.panelNoNewerVersionExists.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox5)).EndInit();
            this.panelNewerVersionExists.ResumeLayout(false);
            this.panelNewerVersionExists.PerformLayout();
            this.panelDownload.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox4)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
