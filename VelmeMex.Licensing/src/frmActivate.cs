using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using VelmeMex.Licensing.Requests;
using Activator = VelmeMex.Licensing.Activation.Activator;

namespace VelmeMex.Licensing
{
    /// <summary>
    /// Asks for a licence id and activates it through the Activator, which shows the result to the
    /// user. The licence file is saved in the application folder, or at the root of the removable
    /// drive chosen in the list.
    /// </summary>
    internal class frmActivate : Form
    {
        private readonly TextBox txtLicenseId = new TextBox();
        private readonly ComboBox cmbRemovableDrive = new ComboBox();
        private readonly Button btnActivate = new Button();
        private readonly Button btnCancel = new Button();

        public frmActivate()
        {
            InitializeComponent();
        }

        #region Layout
        private void InitializeComponent()
        {
            Text = Controller.application + " " + License.GetString("LicenseActivation");
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(420, 150);

            var lblLicenseId = new Label { Text = License.GetString("LicenseId"), Location = new Point(12, 15), AutoSize = true };
            txtLicenseId.Location = new Point(12, 35);
            txtLicenseId.Width = 396;
            txtLicenseId.MaxLength = 15;

            var lblRemovableDrive = new Label { Text = License.GetString("SaveOnRemovableDrive"), Location = new Point(12, 65), AutoSize = true };
            cmbRemovableDrive.Location = new Point(12, 85);
            cmbRemovableDrive.Width = 396;
            cmbRemovableDrive.DropDownStyle = ComboBoxStyle.DropDownList;
            // The empty first entry keeps the licence in the application folder.
            cmbRemovableDrive.Items.Add(string.Empty);
            foreach (var drive in RemovableDrives()) cmbRemovableDrive.Items.Add(drive);
            cmbRemovableDrive.SelectedIndex = 0;

            btnActivate.Text = License.GetString("Activate");
            btnActivate.Location = new Point(252, 117);
            btnActivate.Click += btnActivate_Click;
            btnCancel.Text = License.GetString("Cancel");
            btnCancel.Location = new Point(333, 117);
            btnCancel.DialogResult = DialogResult.Cancel;

            Controls.AddRange(new Control[] { lblLicenseId, txtLicenseId, lblRemovableDrive, cmbRemovableDrive, btnActivate, btnCancel });
            AcceptButton = btnActivate;
            CancelButton = btnCancel;
        }
        #endregion

        /// <summary>
        /// Root folders of the removable drives that are ready.
        /// </summary>
        private static string[] RemovableDrives()
        {
            try
            {
                return DriveInfo.GetDrives().Where(d => d.DriveType == DriveType.Removable && d.IsReady).Select(d => d.RootDirectory.FullName).ToArray();
            }
            catch
            {
                return new string[0];
            }
        }

        /// <summary>
        /// The dialog closes after a successful activation; otherwise it stays open, so the user can
        /// correct the id and try again.
        /// </summary>
        private async void btnActivate_Click(object sender, EventArgs e)
        {
            btnActivate.Enabled = false;
            btnCancel.Enabled = false;
            try
            {
                var response = await new Activator().Activate(txtLicenseId.Text.Trim(), (string)cmbRemovableDrive.SelectedItem);
                if (response.Result == ActivationResult.Success)
                {
                    DialogResult = DialogResult.OK;
                    Close();
                }
            }
            finally
            {
                btnActivate.Enabled = true;
                btnCancel.Enabled = true;
            }
        }
    }
}
