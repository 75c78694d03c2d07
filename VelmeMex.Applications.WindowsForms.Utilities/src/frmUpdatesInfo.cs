/*
 * Shows an update-check result dialog, and every choice it makes comes from four constructor
 * arguments plus one version comparison. The constructor stores the arguments, works out whether a
 * newer version exists, and then runs UpdateForm once. UpdateForm decides which panels are visible
 * and fills every localized text. The click handlers open the what's-new dialog or start external
 * URLs built from the license and the current application name.
 */
using System;
using System.Diagnostics;
using System.Text;
using System.Windows.Forms;
using VelmeMex.Applications;
using VelmeMex.Licensing;
using VelmeMex.TSystem;

namespace VelmeMex.Applications.WindowsForms.Utilities
{
    public partial class frmUpdatesInfo : Form
    {
        string latestVersion;
        bool licenseExpired;
        bool manuallyTriggered;
        /// <summary>
        /// Computed once in Initialize from latestVersion. It drives panel visibility and the
        /// wording of the support-plan message.
        /// </summary>
        bool newerVersionExists;

        /// <summary>
        /// Needed by the renew and download buttons. Either handler dereferences it, so a null
        /// license throws when that button is clicked.
        /// </summary>
        License license;

        private Button buttonClose;
        private PictureBox pictureBox1;
        private Label labelSupportPlanInfo;
        private Panel panelLicenseExpired;
        private PictureBox pictureBox2;
        private Button buttonRenewSupportPlan;
        private FlowLayoutPanel flowLayoutPanel1;
        private Panel panelNewerVersionExists;
        private Label labelNewerVersionInfo;
        private Panel panelApplicationVersionInfo;
        private PictureBox pictureBox3;
        private Label labelCurrentApplicationVersionInfo;
        private LinkLabel linkWhatsNew;
        private Label labelInfo;
        private Panel panelDownload;
        private PictureBox pictureBox4;
        private Button buttonDownload;
        private Label labelDownloadInfo;
        private Panel panelNoNewerVersionExists;
        private LinkLabel linkLabelReleaseHistory;
        private PictureBox pictureBox5;
        private Label labelNoNewerVersion;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// InitializeComponent must run first because the later steps write to the controls it
        /// creates. Initialize must run before UpdateForm because visibility depends on
        /// newerVersionExists.
        /// </summary>
        public frmUpdatesInfo(string latestVersion, bool licenseExpired, bool manuallyTriggered, License license)
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            Initialize(latestVersion, licenseExpired, manuallyTriggered, license);
            UpdateForm();
        }

        private void Initialize(string latestVersion, bool licenseExpired, bool manuallyTriggered, License license)
        {
            this.latestVersion = latestVersion;
            this.licenseExpired = licenseExpired;
            this.manuallyTriggered = manuallyTriggered;
            this.license = license;

            this.newerVersionExists = UpdatesChecker.NewerVersionExists(latestVersion);
        }

        private void UpdateForm()
        {
            SetControlsVisibility();
            SetDefaultTexts();
            SetNewerVersionTexts();
            SetLicenseRenewalTexts();
            SetDownloadTexts();
        }

        /// <summary>
        /// The panels sit in a FlowLayoutPanel, so hidden panels leave no gap. For example, with a
        /// newer version and an expired license, the dialog shows the version, newer-version and
        /// license panels but no download panel. With no newer version and a valid license, only
        /// the version and no-newer-version panels appear.
        /// </summary>
        private void SetControlsVisibility()
        {
            panelNewerVersionExists.Visible = this.newerVersionExists;
            panelNoNewerVersionExists.Visible = !this.newerVersionExists;

            panelLicenseExpired.Visible = licenseExpired;

            // Download is offered only when an update exists and the license has not expired. An
            // expired license shows the renewal panel instead.
            panelDownload.Visible = !licenseExpired && this.newerVersionExists;
            // The note about automatic checks appears only when the check was not started by the
            // user.
            labelInfo.Visible = !manuallyTriggered;
        }

        /// <summary>
        /// Each SimpleLocalization.L call receives an English text, a Greek text and the current
        /// language.
        /// </summary>
        private void SetDefaultTexts()
        {
            this.Text = SimpleLocalization.L("Check for newer version", "Έλεγχος για νεότερη έκδοση", Application.Current.Language);

            // The installed version is reduced by GetVersion3Parts before it is shown.
            string versionInfo = TSystem.Version.GetVersion3Parts(Application.Current.Version).ToString();

            labelCurrentApplicationVersionInfo.Text = SimpleLocalization.L(Application.Current.Name + " version " + versionInfo + " (installed)", Application.Current.Name + " έκδοση " + versionInfo + " (εγκατεστημένη)", Application.Current.Language);

            labelInfo.Text = SimpleLocalization.L(@"The check for newer version is done automatically every two weeks. You can also manually trigger the check by selecting File → Tools → Check for newer version.",
                @"Ο έλεγχος για νεότερη έκδοση γίνεται αυτόματα κάθε δύο εβδομάδες. Μπορείτε να πυροδοτήσετε τον έλεγχο και χειροκίνητα επιλέγοντας Αρχείο → Εργαλεία → Έλεγχος για νεότερη έκδοση.", Application.Current.Language);

            buttonClose.Text = SimpleLocalization.L("Close", "Κλείσε", Application.Current.Language);
        }

        /// <summary>
        /// Texts for both the newer and no-newer panels are always set; visibility alone decides
        /// which one the user sees.
        /// </summary>
        private void SetNewerVersionTexts()
        {
            labelNewerVersionInfo.Text = SimpleLocalization.L("A newer version (" + latestVersion + ") of this application is available.", "Υπάρχει διαθέσιμη νεότερη έκδοση (" + latestVersion + ") για την εφαρμογή αυτή.", Application.Current.Language);

            linkWhatsNew.Text = SimpleLocalization.L("See what's new in version " + latestVersion, "Δείτε τι νεότερο υπάρχει στην έκδοση " + latestVersion, Application.Current.Language);

            labelNoNewerVersion.Text = SimpleLocalization.L("The installed version is the latest version. No newer version exists", "Η εγκατεστημένη έκδοση είναι η τελευταία. Δεν υπάρχει νεότερη.", Application.Current.Language);
            linkLabelReleaseHistory.Text = SimpleLocalization.L("View release history", "Μετάβαση στο ιστορικό εκδόσεων", Application.Current.Language);
        }

        /// <summary>
        /// The panel is hidden unless licenseExpired is true, but its text still depends on
        /// newerVersionExists. With an update available, the message ties renewal to downloading
        /// it. Otherwise it cites support and license moves.
        /// </summary>
        private void SetLicenseRenewalTexts()
        {
            if (newerVersionExists)
            {
                labelSupportPlanInfo.Text = SimpleLocalization.L(@"Your support plan has expired. In order to download and install the latest version you will need to renew your support plan.", @"Το συμβόλαιο συντήρησης έχει λήξει. Για να μπορέσετε να κατεβάσετε και να εγκαταστήσετε την τελευταία έκδοση θα πρέπει να ανανεώσετε το συμβόλαιο συντήρησης.", Application.Current.Language);
            }
            else
            {
                labelSupportPlanInfo.Text = SimpleLocalization.L(@"Your support plan has expired. Renew your support plan in order to receive technical support as well as be able to move, activate and deactivate your license.", @"Το συμβόλαιο συντήρησης έχει λήξει. Ανανεώστε το συμβόλαιο συντήρησης για να λαμβάνετε τεχνική υποστήριξη και να μπορείτε να μεταφέρετε, ενεργοποιείτε και απενεργοποιείτε τις άδειες χρήσης σας.", Application.Current.Language);
            }
            buttonRenewSupportPlan.Text = SimpleLocalization.L("Renew support plan", "Ανανέωση του συμβολαίου συντήρησης", Application.Current.Language);
        }

        private void SetDownloadTexts()
        {
            labelDownloadInfo.Text = SimpleLocalization.L("To install the latest version, download it by visiting your customer profile page.", @"Για να εγκαταστήσετε τη νέα έκδοση κατεβάστε τη από τη σελίδα του προφίλ σας.", Application.Current.Language);
            buttonDownload.Text = SimpleLocalization.L("Go to customer profile page", "Μετάβαση στη σελίδα του προφίλ χρήστη", Application.Current.Language);
        }

        private void linkWhatsNew_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            using (var form = new frmWhatsNew(frmWhatsNew.WhatsNewType.LatestVersion))
                form.ShowDialog();
        }

        private void buttonRenewSupportPlan_Click(object sender, EventArgs e)
        {
            var url = GetRenewLink();
            Process.Start(url);
        }

        /// <summary>
        /// Builds the shop basket URL by Base64-encoding the ASCII text "LicenseId=" followed by
        /// the license id and passing it as the renew query value.
        /// </summary>
        private string GetRenewLink()
        {
            var prelink = "LicenseId=" + this.license.Id.ToString();

            byte[] prelinkBytes = Encoding.ASCII.GetBytes(prelink);
            var encodedIds = Convert.ToBase64String(prelinkBytes);

            string localhostLink = "http://localhost:4200";
            string productionLink = "https://www.vendor.example";

            // With a debugger attached, the link targets the local development server instead of
            // the production site.
            string siteLink = Debugger.IsAttached
                ? localhostLink
                : productionLink;

            return siteLink + "/shop/basket?renew=" + encodedIds;
        }

        /// <summary>
        /// Handler for the Close button wired in InitializeComponent. It is the only close control,
        /// because ControlBox is false.
        /// </summary>
        private void Button1_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void buttonDownload_Click(object sender, EventArgs e)
        {
            // Opens the license's own web link rather than a built URL.
            Process.Start(license.WebLink);
        }

        private void linkLabelReleaseHistory_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // The release-history page path ends with the current application name.
            Process.Start("https://www.vendor.example/releasehistory/" + Application.Current.Name);
        }
    }
}
