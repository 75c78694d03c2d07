/*
 * Tests how the licensing code handles local deactivation under four server outcomes: expired,
 * never activated, success and no connection. Each test deletes stored license files and builds a
 * canned HTTP client and a recording prompt sink. It passes both to License.Initialize, then
 * awaits a Testing helper and inspects the recorded dialogs. Every test re-initializes the license
 * before acting, because the license state is read through the static License.Instance. Three of
 * the tests then check that every field reads as the empty, not-found state with all restrictions
 * false.
 */
namespace VelmeMex.Licensing.Tests
{
    using Microsoft.VisualStudio.TestTools.UnitTesting;
    using System;
    using System.Collections.Generic;
    using System.Threading.Tasks;
    using System.Windows.Forms;

    [TestClass]
    public class DeactivateLocal
    {
        [TestMethod]
        public async Task Expired()
        {
            // OKOnce supplies one answer, so a second dialog during this test would index past the
            // answer array and throw.
            var boxes = MessageBoxes.OKOnce();
            License license = null;
            // The callback only stores whatever license it is handed; the assertions below read
            // License.Instance instead.
            var updateLicenseDetails = new Action<License>((l) => { license = l; });

            // Removes any license file left by an earlier test, so Initialize finds no stored
            // license.
            Util.DeleteLicenseFiles("TestAppDesign");

            var responseValues = new Dictionary<string, object>()
            {
                { "Result", ActivationResult.LicenseExpired },
            };
            // One canned response means the mock can serve exactly one request; a second send
            // would run past its response array and throw.
            var httpClientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.ActivationResponse,
                    responseValues));

            // Hands the recording prompt and the mock client to the library before any license
            // action, so the call below sees only these fakes.
            License.Initialize("greek", "TestAppDesign", 123, boxes.UserPrompt,
                updateLicenseDetails, httpClientMock, httpTimeout: 5000);

            await Testing.DeactivateLicense("123456789");

            // AssertSingle fails both when no dialog was shown and when more than one was; the
            // message quotes the key passed to DeactivateLicense.
            boxes.AssertSingle(
                "Η άδεια χρήσης 123456789 δε μπορεί να απενεργοποιηθεί γιατί έχει λήξει.",
                "TestAppDesign Απενεργοποίηση άδειας χρήσης",
                MessageBoxIcon.Exclamation,
                MessageBoxButtons.OK);

            // With no license file and deactivation refused, the instance holds the defaults: zero
            // id, null details, NotFound status, the not-found title and empty watermarks.
            Assert.AreEqual(0, License.Instance.CustomerId);
            Assert.IsNull(License.Instance.CustomerName);
            Assert.IsNull(License.Instance.Edition);
            Assert.IsNull(License.Instance.ExpireDate);
            Assert.IsNull(License.Instance.Id);
            Assert.IsNull(License.Instance.Modules);
            Assert.AreEqual(Status.NotFound, License.Instance.Status);
            Assert.AreEqual("(Δε βρέθηκε άδεια χρήσης)", License.Instance.TitleBarText);
            Assert.AreEqual(string.Empty, License.Instance.WatermarkText1);
            Assert.AreEqual(string.Empty, License.Instance.WatermarkText2);
            // All four restrictions read false in the not-found state.
            Assert.IsFalse(License.Instance.Restrictions.CanPrint);
            Assert.IsFalse(License.Instance.Restrictions.CanSave);
            Assert.IsFalse(License.Instance.Restrictions.CanOpenProject);
            Assert.IsFalse(License.Instance.Restrictions.CanCreateNewProject);
        }

        [TestMethod]
        public async Task NotActivated()
        {
            var boxes = MessageBoxes.OKOnce();
            License license = null;
            var updateLicenseDetails = new Action<License>((l) => { license = l; });

            Util.DeleteLicenseFiles("TestAppDesign");

            var responseValues = new Dictionary<string, object>()
            {
                { "Result", ActivationResult.LicenseNotActive },
            };
            var httpClientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.ActivationResponse,
                    responseValues));

            License.Initialize("greek", "TestAppDesign", 123, boxes.UserPrompt,
                updateLicenseDetails, httpClientMock, httpTimeout: 5000);

            // Drives the activation helper with an empty second argument while the mock answers
            // LicenseNotActive; the single expected dialog carries the activation caption.
            await Testing.ActivateLicense("123456789", "");

            boxes.AssertSingle(
                "Ζητήθηκε απενεργοποίηση της άδειας χρήσης 123456789 η οποία όμως δεν έχει προηγουμένως ενεργοποιηθεί. Η απενεργοποίηση δεν είναι δυνατή.",
                "TestAppDesign Ενεργοποίηση άδειας χρήσης",
                MessageBoxIcon.Exclamation,
                MessageBoxButtons.OK);

            Assert.AreEqual(0, License.Instance.CustomerId);
            Assert.IsNull(License.Instance.CustomerName);
            Assert.IsNull(License.Instance.Edition);
            Assert.IsNull(License.Instance.ExpireDate);
            Assert.IsNull(License.Instance.Id);
            Assert.IsNull(License.Instance.Modules);
            Assert.AreEqual(Status.NotFound, License.Instance.Status);
            Assert.AreEqual("(Δε βρέθηκε άδεια χρήσης)", License.Instance.TitleBarText);
            Assert.AreEqual(string.Empty, License.Instance.WatermarkText1);
            Assert.AreEqual(string.Empty, License.Instance.WatermarkText2);
            Assert.IsFalse(License.Instance.Restrictions.CanPrint);
            Assert.IsFalse(License.Instance.Restrictions.CanSave);
            Assert.IsFalse(License.Instance.Restrictions.CanOpenProject);
            Assert.IsFalse(License.Instance.Restrictions.CanCreateNewProject);
        }

        [TestMethod]
        public async Task Success()
        {
            // Activation and deactivation each show one dialog, so two answers are needed.
            var boxes = MessageBoxes.OKTwice();
            License license = null;
            var updateLicenseDetails = new Action<License>((l) => { license = l; });

            Util.DeleteLicenseFiles("TestAppDesign");

            var responseValues = new Dictionary<string, object>()
            {
                { "Result", ActivationResult.Success },
            };
            // Two identical Success responses are served in order: the first to the activation
            // request, the second to the deactivation request.
            var httpClientMock = MockHttpClient.FromRepeatedResponse(2,
                Testing.GetMockedResponse(Testing.MockedResponseType.ActivationResponse,
                    responseValues));

            License.Initialize("greek", "TestAppDesign", 123, boxes.UserPrompt,
                updateLicenseDetails, httpClientMock, httpTimeout: 5000);

            // Activation runs first so the deactivation has an active license to act on; responses
            // and answers are both consumed in sequence, so the order of these calls matters.
            await Testing.ActivateLicense("123456789", "");
            await Testing.DeactivateLicense("123456789");

            // Index 1 is the second dialog, the one from deactivation; the activation dialog at
            // index 0 is only counted, not checked.
            boxes.AssertCount(2);
            boxes.AssertIs(1,
                "Η απενεργοποίηση έγινε επιτυχώς",
                "TestAppDesign Απενεργοποίηση άδειας χρήσης",
                MessageBoxIcon.Asterisk,
                MessageBoxButtons.OK);

            // After a successful deactivation the instance drops back to the same not-found
            // defaults as when no license existed.
            Assert.AreEqual(0, License.Instance.CustomerId);
            Assert.IsNull(License.Instance.CustomerName);
            Assert.IsNull(License.Instance.Edition);
            Assert.IsNull(License.Instance.ExpireDate);
            Assert.IsNull(License.Instance.Id);
            Assert.IsNull(License.Instance.Modules);
            Assert.AreEqual(Status.NotFound, License.Instance.Status);
            Assert.AreEqual("(Δε βρέθηκε άδεια χρήσης)", License.Instance.TitleBarText);
            Assert.AreEqual(string.Empty, License.Instance.WatermarkText1);
            Assert.AreEqual(string.Empty, License.Instance.WatermarkText2);
            Assert.IsFalse(License.Instance.Restrictions.CanPrint);
            Assert.IsFalse(License.Instance.Restrictions.CanSave);
            Assert.IsFalse(License.Instance.Restrictions.CanOpenProject);
            Assert.IsFalse(License.Instance.Restrictions.CanCreateNewProject);
        }

        [TestMethod]
        public async Task NoInternet()
        {
            var boxes = MessageBoxes.OKOnce();
            License license = null;
            var updateLicenseDetails = new Action<License>((l) => { license = l; });

            Util.DeleteLicenseFiles("TestAppDesign");

            // Writes a stored local license whose two dates lie 500 and 10 days in the past,
            // before Initialize reads it.
            Testing.CreateTestLicense(Testing.LicenseType.Local, "1234567809", "TestAppDesign", "Trial", 123, 5, 0, "", 1, "",
            DateTime.Now.AddDays(-500), DateTime.Now.AddDays(-10), "");

            // With an empty response list the first request calls GetNextResponse on an empty
            // array and throws; the test expects that failure to surface as the no-connection
            // dialog.
            var httpClientMock = VelmeMex.Licensing.Tests.MockHttpClient.NoResponse();

            // The last verification date, 9 days ago, falls one day after the license's later
            // date.
            License.Initialize("greek", "TestAppDesign", 123, boxes.UserPrompt,
                updateLicenseDetails, httpClientMock, lastDateVerification: DateTime.Now.AddDays(-9), httpTimeout: 5000);

            await Testing.DeactivateLicense("123456789");

            // Only the dialog is checked here; the license state after the failed request is not
            // asserted.
            boxes.AssertSingle(
                "Δε βρέθηκε ενεργή σύνδεση στο ίντερνετ. Για την απενεργοποίηση απαιτείται σύνδεση στο ίντερνετ.",
                "TestAppDesign Απενεργοποίηση άδειας χρήσης",
                MessageBoxIcon.Exclamation,
                MessageBoxButtons.OK);
        }
    }
}
