/*
 * Tests renewal of a stored local license. Each test writes a license file with
 * Testing.CreateTestLicense, initializes the static License with a recording prompt sink and a
 * mock HTTP client, and checks the status and title bar that Initialize leaves. Three tests then
 * await Testing.RenewLicense under a server outcome: abnormal status, expired, or no internet.
 * Each of those expects exactly one dialog, and the status stays DifferentPackageId.
 */
namespace VelmeMex.Licensing.Tests
{
    using Microsoft.VisualStudio.TestTools.UnitTesting;
    using System;
    using System.Collections.Generic;
    using System.Threading.Tasks;
    using System.Windows.Forms;

    [TestClass]
    public class RenewLocal
    {
        [TestMethod]
        public void Success()
        {
            var boxes = MessageBoxes.OKOnce();
            License license = null;
            var updateLicenseDetails = new Action<License>((l) => { license = l; });

            // Clears files from earlier tests so only the license written below is present.
            Util.DeleteLicenseFiles("TestAppDesign");

            var responseValues = new Dictionary<string, object>()
            {
                { "Result", ActivationResult.Success },
            };
            // A single Success response, so at most one request can be served.
            var httpClientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.ActivationResponse,
                    responseValues));

            // Differs from the other tests' licenses in the edition text "Pro" and the value 10000
            // in place of 5; with these values Initialize reports Ok and uses "Pro" as the title.
            Testing.CreateTestLicense(Testing.LicenseType.Local, "1234567809", "TestAppDesign", "Pro", 123, 10000, 0, "", 1, "",
                DateTime.Now.AddDays(-500), DateTime.Now.AddDays(-10), "");

            // 1234 is passed here while the license file was written with 123; the callback
            // ignores any update.
            License.Initialize("greek", "TestAppDesign", 1234, boxes.UserPrompt,
                l => { return; }, httpClientMock, lastDateVerification: DateTime.Now.AddDays(-9),
                httpTimeout: 5000);

            // This test is synchronous and checks only what Initialize leaves on the instance.
            Assert.AreEqual("Pro", License.Instance.TitleBarText);
            Assert.AreEqual(Status.Ok, License.Instance.Status);
        }
                
        [TestMethod]
        public async Task Cancelled()
        {
            var boxes = MessageBoxes.OKOnce();
            License license = null;
            var updateLicenseDetails = new Action<License>((l) => { license = l; });

            var responseValues = new Dictionary<string, object>()
            {
                { "Result", ActivationResult.AbnormalStatus },
            };

            // Two copies allow up to two requests across Initialize and the renewal.
            var httpClientMock = MockHttpClient.FromRepeatedResponse(2,
                Testing.GetMockedResponse(Testing.MockedResponseType.ActivationResponse,
                    responseValues));

            // Unlike the other tests, no license files are deleted before this one is written.
            Testing.CreateTestLicense(Testing.LicenseType.Local, "1234567809", "TestAppDesign", "Trial", 123, 5, 0, "", 1, "",
                DateTime.Now.AddDays(-500), DateTime.Now.AddDays(-10), "");

            License.Initialize("greek", "TestAppDesign", 1234, boxes.UserPrompt,
                l => { return; }, httpClientMock, lastDateVerification: DateTime.Now.AddDays(-9),
                httpTimeout: 5000);

            // Before renewal the Trial license already reads as DifferentPackageId, with the
            // renewal-needed title.
            Assert.AreEqual("Η άδεια χρήσης χρειάζεται ανανέωση.", License.Instance.TitleBarText);
            Assert.AreEqual(Status.DifferentPackageId, License.Instance.Status);

            // The mocked AbnormalStatus answer is expected to produce the single not-valid dialog.
            await Testing.RenewLicense("123456789");

            boxes.AssertSingle(
                "Η άδεια χρήσης 123456789 έχει σημανθεί ως μη έγκυρη.",
                "TestAppDesign Ανανέωση άδειας χρήσης",
                MessageBoxIcon.Exclamation,
                MessageBoxButtons.OK);

            // The refused renewal leaves the status unchanged.
            Assert.AreEqual(Status.DifferentPackageId, License.Instance.Status);
        }



        [TestMethod]
        public async Task Expired()
        {
            var boxes = MessageBoxes.OKOnce();
            License license = null;
            var updateLicenseDetails = new Action<License>((l) => { license = l; });

            Util.DeleteLicenseFiles("TestAppDesign");

            var responseValues = new Dictionary<string, object>()
            {
                { "Result", ActivationResult.LicenseExpired },
            };
            // Two LicenseExpired copies, one for each request that may occur.
            var httpClientMock = MockHttpClient.FromRepeatedResponse(2,
                Testing.GetMockedResponse(Testing.MockedResponseType.ActivationResponse,
                    responseValues));

            Testing.CreateTestLicense(Testing.LicenseType.Local, "1234567809", "TestAppDesign", "Trial", 123, 5, 0, "", 1, "",
                DateTime.Now.AddDays(-500), DateTime.Now.AddDays(-10), "");

            License.Initialize("greek", "TestAppDesign", 1234, boxes.UserPrompt,
                l => { return; }, httpClientMock, lastDateVerification: DateTime.Now.AddDays(-9),
                httpTimeout: 5000);

            Assert.AreEqual("Η άδεια χρήσης χρειάζεται ανανέωση.", License.Instance.TitleBarText);
            Assert.AreEqual(Status.DifferentPackageId, License.Instance.Status);

            // The expired answer must yield exactly one dialog with the renewal caption.
            await Testing.RenewLicense("123456789");

            boxes.AssertSingle(
                "Η άδεια χρήσης 123456789 δε μπορεί να ανανεωθεί γιατί έχει λήξει.",
                "TestAppDesign Ανανέωση άδειας χρήσης",
                MessageBoxIcon.Exclamation,
                MessageBoxButtons.OK);

            // Expiry does not move the status away from DifferentPackageId.
            Assert.AreEqual(Status.DifferentPackageId, License.Instance.Status);
        }

        [TestMethod]
        public async Task NoInternetConnection()
        {
            var boxes = MessageBoxes.OKOnce();
            License license = null;
            var updateLicenseDetails = new Action<License>((l) => { license = l; });

            Util.DeleteLicenseFiles("TestAppDesign");

            // Here the server reply itself carries NoInternet, so the request succeeds at the HTTP
            // level. In the deactivation test the mock has no responses at all, so its request
            // fails.
            var responseValues = new Dictionary<string, object>()
            {
                { "Result", ActivationResult.NoInternet },
            };
            // Only one response, so a second request would run past the array and throw.
            var httpClientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.ActivationResponse,
                    responseValues));

            Testing.CreateTestLicense(Testing.LicenseType.Local, "1234567809", "TestAppDesign", "Trial", 123, 5, 0, "", 1, "",
                DateTime.Now.AddDays(-500), DateTime.Now.AddDays(-10), "");

            License.Initialize("greek", "TestAppDesign", 1234, boxes.UserPrompt,
                l => { return; }, httpClientMock, lastDateVerification: DateTime.Now.AddDays(-9),
                httpTimeout: 5000);

            Assert.AreEqual("Η άδεια χρήσης χρειάζεται ανανέωση.", License.Instance.TitleBarText);
            Assert.AreEqual(Status.DifferentPackageId, License.Instance.Status);

            await Testing.RenewLicense("123456789");

            // The dialog text is compared exactly, so it must match the library's wording
            // character for character.
            boxes.AssertSingle(
                "Δε βρέθηκε ενεργή σύνδεση στο ίντερνετ. Για την ανανέσωη απαιτείται σύνδεση στο ίντερνετ.",
                "TestAppDesign Ανανέωση άδειας χρήσης",
                MessageBoxIcon.Exclamation,
                MessageBoxButtons.OK);

            // After the failed renewal the status is still the one Initialize set.
            Assert.AreEqual(Status.DifferentPackageId, License.Instance.Status);
        }
    }
}
