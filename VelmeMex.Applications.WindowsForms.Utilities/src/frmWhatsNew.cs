using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace VelmeMex.Applications.WindowsForms.Utilities
{
    /// <summary>
    /// Tells the user what a version brings: either the latest published version (opened from the
    /// update dialog) or the version just installed (shown once at the first start after an
    /// upgrade). The release notes themselves live on the vendor's release history page, which the
    /// link opens in the browser.
    /// </summary>
    public class frmWhatsNew : Form
    {
        public enum WhatsNewType
        {
            /// <summary>The newest published version, as reported by the update check.</summary>
            LatestVersion,
            /// <summary>The version of the application that has just been installed.</summary>
            WhatNewProjectApplication
        }

        private readonly WhatsNewType type;
        private Label labelInfo;
        private LinkLabel linkReleaseHistory;
        private Button buttonClose;

        public frmWhatsNew(WhatsNewType type)
        {
            this.type = type;
            InitializeComponent();
            SetTexts();
        }

        public WhatsNewType Type => type;

        /// <summary>The page with the release notes of every version of this application.</summary>
        public static string ReleaseHistoryUrl => "https://www.vendor.example/releasehistory/" + Application.Current.Name;

        private void InitializeComponent()
        {
            labelInfo = new Label { Dock = DockStyle.Top, Height = 70, Padding = new Padding(10), AutoSize = false };
            linkReleaseHistory = new LinkLabel { Dock = DockStyle.Top, Height = 30, Padding = new Padding(10, 0, 10, 0) };
            buttonClose = new Button { Anchor = AnchorStyles.Bottom | AnchorStyles.Right, Size = new Size(100, 28) };
            buttonClose.Location = new Point(400 - buttonClose.Width - 20, 150 - buttonClose.Height - 45);
            buttonClose.DialogResult = DialogResult.OK;
            linkReleaseHistory.LinkClicked += (s, e) => Process.Start(ReleaseHistoryUrl);

            Controls.Add(buttonClose);
            Controls.Add(linkReleaseHistory);
            Controls.Add(labelInfo);
            AcceptButton = buttonClose;
            CancelButton = buttonClose;
            ClientSize = new Size(400, 150);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
        }

        private void SetTexts()
        {
            string language = Application.Current.Language;
            string name = Application.Current.Name;
            string version = TSystem.Version.GetVersion3Parts(Application.Current.Version).ToString();

            Text = SimpleLocalization.L("What's new", "Τι νέο υπάρχει", language);
            if (type == WhatsNewType.WhatNewProjectApplication)
                labelInfo.Text = SimpleLocalization.L(name + " has been updated to version " + version + ".",
                    "Η εφαρμογή " + name + " ενημερώθηκε στην έκδοση " + version + ".", language);
            else
                labelInfo.Text = SimpleLocalization.L("A newer version of " + name + " is available (installed: " + version + ").",
                    "Υπάρχει νεότερη έκδοση της εφαρμογής " + name + " (εγκατεστημένη: " + version + ").", language);
            linkReleaseHistory.Text = SimpleLocalization.L("See the changes of each version", "Δείτε τις αλλαγές κάθε έκδοσης", language);
            buttonClose.Text = SimpleLocalization.L("Close", "Κλείσε", language);
        }
    }
}
