/*
 * A read-only, scrollable box shows the licence details; Copy puts them on the clipboard.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace VelmeMex.Licensing
{
    /// <summary>
    /// Shows the details of the current licence (License.Description) with its status line, and
    /// copies them to the clipboard on request.
    /// </summary>
    internal class frmLicenseInfo : Form
    {
        private readonly TextBox txtDescription = new TextBox();
        private readonly Button btnCopy = new Button();
        private readonly Button btnClose = new Button();

        public frmLicenseInfo()
        {
            InitializeComponent();
            // CRLF is first folded to LF, then every LF becomes Environment.NewLine, so mixed line
            // endings all break lines.
            txtDescription.Text = (License.Instance.TitleBarText + Environment.NewLine + Environment.NewLine + License.Instance.Description).Replace("\r\n", "\n").Replace("\n", Environment.NewLine);
            txtDescription.Select(0, 0);
        }

        #region Layout
        private void InitializeComponent()
        {
            Text = Controller.application + " " + License.GetString("LicenseInfo");
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(520, 300);

            txtDescription.Location = new Point(12, 12);
            txtDescription.Size = new Size(496, 240);
            txtDescription.Multiline = true;
            txtDescription.ReadOnly = true;
            txtDescription.ScrollBars = ScrollBars.Vertical;

            btnCopy.Text = License.GetString("Copy");
            btnCopy.Location = new Point(352, 265);
            btnCopy.Click += (s, e) => Clipboard.SetText(txtDescription.Text);
            btnClose.Text = License.GetString("Close");
            btnClose.Location = new Point(433, 265);
            btnClose.DialogResult = DialogResult.OK;

            Controls.AddRange(new Control[] { txtDescription, btnCopy, btnClose });
            AcceptButton = btnClose;
            CancelButton = btnClose;
        }
        #endregion
    }
}
