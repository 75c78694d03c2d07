/*
 * Builds a LocalLicense from a license file. It starts with no-license restrictions and upgrades
 * them to edition restrictions only when the file is valid, matches the controller's package id
 * and still has activations left. In every other case it returns the license with a failure
 * status.
 */
using System.Windows.Forms;

namespace VelmeMex.Licensing.Local
{
    internal class LocalController : Controller
    {
        internal override License LoadLicense(File licenseFile)
        {
            var license = new LocalLicense();
            license.Restrictions = Restrictions.ForNoLicense(License.Language, application);

            // An invalid file lets the user delete it. On Yes the license is initialized again,
            // but this call still returns the license with the invalid status.
            if (licenseFile is InvalidLocalFile)
            {
                license.Status = Status.InvalidFileContents;

                var prompt = GetString("LicenseInvalidFile", licenseFile.Path);
                var caption = GetString("LicenseInfo");
                if (Controller.UserPrompt(prompt, caption, MessageBoxIcon.Warning, MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    ((InvalidLocalFile)licenseFile).Delete();
                    License.Initialize();
                }

                return license;
            }

            var localFile = (LocalFile)licenseFile;
            license.LoadFrom(localFile);
            var packageId = localFile.packageId;
            if (packageId != Controller.packageId)
            {
                license.Status = Status.DifferentPackageId;
                return license;
            }

            // RemainingActivations is allowed minus used, so zero still passes. For example, 30
            // allowed and 31 used gives -1 and stops here.
            if (license.RemainingActivations < 0)
            {
                license.Status = Status.NoMoreActivationsLeft;
                return license;
            }

            license.Status = Status.Ok;
            license.Restrictions = Restrictions.ForEdition(License.Language, application, license.Edition, int.MaxValue, license.CustomerName);
            return license;
        }
        internal override void ReleaseLicense() { /* nothing to do in local mode. */ }
        internal override void Start() { /* nothing to do in local mode. */ }
        internal override void Stop() { /* nothing to do in local mode. */ }
    }
}
