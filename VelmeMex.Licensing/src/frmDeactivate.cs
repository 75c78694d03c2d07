/*
 * Deactivate sends the trimmed id to Activator.Deactivate and closes the dialog with OK only on
 * success, while Cancel, or Escape through CancelButton, closes it with Cancel.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using VelmeMex.Licensing.Requests;
using Activator = VelmeMex.Licensing.Activation.Activator;

namespace VelmeMex.Licensing
{
    /// <summary>
    /// Deactivates the licence of this machine through the Activator, which shows the result to the
    /// user. The id of the current licence is filled in.
    /// </summary>
    internal class frmDeactivate : Form
    {
        private readonly TextBox txtLicenseId = new TextBox();
        private readonly Button btnDeactivate = new Button();
        private readonly Button btnCancel = new Button();

        public frmDeactivate()
        {
            InitializeComponent();
            // With no License.Instance, or no id on it, the box starts empty instead of holding
            // null.
            txtLicenseId.Text = License.Instance?.Id ?? string.Empty;
        }

        #region Layout
        private void InitializeComponent()
        {
            Text = Controller.application + " " + License.GetString("LicenseDeactivation");
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(420, 100);

            var lblLicenseId = new Label { Text = License.GetString("LicenseId"), Location = new Point(12, 15), AutoSize = true };
            txtLicenseId.Location = new Point(12, 35);
            txtLicenseId.Width = 396;
            txtLicenseId.MaxLength = 15;

            btnDeactivate.Text = License.GetString("Deactivate");
            btnDeactivate.Location = new Point(252, 67);
            btnDeactivate.Click += btnDeactivate_Click;
            btnCancel.Text = License.GetString("Cancel");
            btnCancel.Location = new Point(333, 67);
            btnCancel.DialogResult = DialogResult.Cancel;

            Controls.AddRange(new Control[] { lblLicenseId, txtLicenseId, btnDeactivate, btnCancel });
            AcceptButton = btnDeactivate;
            CancelButton = btnCancel;
        }
        #endregion

        /// <summary>
        /// The dialog closes after a successful deactivation; otherwise it stays open.
        /// </summary>
        private async void btnDeactivate_Click(object sender, EventArgs e)
        {
            // Both buttons stay disabled while the request is awaited, so neither can be clicked
            // again before the call returns.
            btnDeactivate.Enabled = false;
            btnCancel.Enabled = false;
            try
            {
                var response = await new Activator().Deactivate(txtLicenseId.Text.Trim());
                if (response.Result == ActivationResult.Success)
                {
                    DialogResult = DialogResult.OK;
                    Close();
                }
            }
            finally
            {
                // This runs even when Deactivate throws, so the form is never left with dead
                // buttons and the user can retry.
                btnDeactivate.Enabled = true;
                btnCancel.Enabled = true;
            }
        }
    }
}
