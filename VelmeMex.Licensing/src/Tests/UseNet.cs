/*
 * Runs the network-license flow from start to finish against a mocked HTTP client. Each test
 * deletes the test application's license files, writes a Net test license, prepares canned
 * heartbeat responses and calls License.Initialize. The prompt delegate and callback it passes
 * capture the message the user would see and the license that results. Sleep loops then poll until
 * a prompt arrives, the status leaves NetLicenseInitializing, or the responses run out. The
 * asserts check the Greek prompt text, caption, icon and buttons, the title bar and the
 * restrictions, reading either the captured license or the static License.Instance.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using VelmeMex.Licensing.Tests;

namespace VelmeMex.Licensing.Tests
{
    [TestClass]
    public class UseNet
    {
        /// <summary>
        /// One Ok heartbeat: status, edition, expiry and title bar must reflect the response's
        /// fields.
        /// </summary>
        [TestMethod]
        public void Success()
        {
            // Stays null until License calls the prompt delegate, so a non-null value shows that a
            // prompt was raised.
            MessageBox userPrompt = null;
            // Records the message instead of showing a box and answers OK, so the flow goes on
            // without a user.
            UserPromptDelegate userPromptDlg = delegate (string message, string caption, MessageBoxIcon icon, MessageBoxButtons buttons)
            {
                userPrompt = new MessageBox(message, caption, icon, buttons);
                return DialogResult.OK;
            };

            License license = null;
            // License hands over the loaded license here, and the polling loop below reads its
            // Status.
            Action<License> licenseRetrievedCallback = delegate (License l)
            {
                license = l;
            };

            // Removes any .lic or .netlic file an earlier test left, so only the license written
            // below is found.
            Util.DeleteLicenseFiles("TestAppDesign");

            /***********************************************/
            //
            // SUCCESSFUL HEARTBEAT
            //
            /***********************************************/
            DateTime ExpireDate = DateTime.Now.AddDays(100);
            // Writes a Net-type test license with ID 1234567809 for the test application; the
            // other tests here use the same setup.
            Testing.CreateTestLicense(
                Testing.LicenseType.Net, 
                "1234567809",
                "TestAppDesign",
                "Lite",
                123, 
                999999, 0, "", 
                1, "", 
                DateTime.Now.AddDays(-500),
                DateTime.Now.AddDays(+100), "");

            // The asserts below expect Edition and ExpireDate from this response to reappear on
            // the license.
            var fieldValues = new Dictionary<string, object>()
            {
                { "Status", NetLicenseResponseStatus.Ok },
                { "ExpireDate", ExpireDate },
                { "Edition", "Lite" }
            };

            // The mock holds this single heartbeat response.
            var clientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.HeartbeatResponse, fieldValues));


            // Language "greek" selects the Greek templates the asserts compare with; application
            // name and 123 match the values given to CreateTestLicense.
            License.Initialize(
                "greek",
                "TestAppDesign",
                123,
                userPromptDlg,
                licenseRetrievedCallback,
                clientMock:clientMock,
                publicKey: null,
                 heartBeatInterval: 5000);

            // Waits, with no timeout, until a heartbeat moves the status off
            // NetLicenseInitializing.
            while (license.Status == Status.NetLicenseInitializing)
                System.Threading.Thread.Sleep(100);

            Assert.AreEqual(Status.Ok, license.Status);
            Assert.AreEqual("Lite", license.Edition);
            // The license's expiry must equal the DateTime placed in the response.
            Assert.AreEqual(ExpireDate, license.ExpireDate.Value);
            // The expected date uses d/M/yyyy, the format HeartBeatResponse.GetFieldValue applies
            // to dates.
            Assert.AreEqual($"Συνδρομή Lite (λήγει στις {ExpireDate.ToString("d/M/yyyy")})",
                license.TitleBarText);
            Assert.AreEqual(16, license.Restrictions.MaxPanelPerProject);

        }

        /// <summary>
        /// Many Ok heartbeats in a row must leave the same license state as a single one.
        /// </summary>
        [TestMethod]
        public void Continuous()
        {
            // MessageBoxes.None() supplies the UserPrompt delegate here instead of an inline one.
            var messageBoxes = MessageBoxes.None();

            License license = null;
            Action<License> licenseRetrievedCallback = delegate (License l)
            {
                license = l;
            };

            // Same clean start as Success, so files from other tests do not change the outcome.
            Util.DeleteLicenseFiles("TestAppDesign");

            /***********************************************/
            //
            // SUCCESSFUL HEARTBEAT
            //
            /***********************************************/
            DateTime ExpireDate = DateTime.Now.AddDays(100);
            Testing.CreateTestLicense(
                Testing.LicenseType.Net,
                "1234567809",
                "TestAppDesign",
                "Lite",
                123,
                999999, 0, "",
                1, "",
                DateTime.Now.AddDays(-500),
                DateTime.Now.AddDays(+100), "");

            var fieldValues = new Dictionary<string, object>()
            {
                { "Status", NetLicenseResponseStatus.Ok },
                { "ExpireDate", ExpireDate },
                { "Edition", "Lite" }
            };

            // The same Ok response is prepared 20 times over.
            var clientMock = MockHttpClient.FromRepeatedResponse(20,
                Testing.GetMockedResponse(Testing.MockedResponseType.HeartbeatResponse, fieldValues));


            // heartBeatInterval 50, far below the 5000 used elsewhere, so the prepared responses
            // are used up quickly.
            License.Initialize(
                "greek",
                "TestAppDesign",
                123,
                messageBoxes.UserPrompt,
                licenseRetrievedCallback,
                clientMock: clientMock,
                publicKey: null,
                heartBeatInterval: 50);

            while (clientMock.HasMoreResponses) // ie it has consumed all the respones
                System.Threading.Thread.Sleep(10);

            // Application exit is signalled before the asserts, which then check the state left by
            // the last response.
            License.OnApplicationExit();

            Assert.AreEqual(Status.Ok, license.Status);
            Assert.AreEqual("Lite", license.Edition);
            Assert.AreEqual(ExpireDate, license.ExpireDate.Value);
            Assert.AreEqual($"Συνδρομή Lite (λήγει στις {ExpireDate.ToString("d/M/yyyy")})",
                license.TitleBarText);
            Assert.AreEqual(16, license.Restrictions.MaxPanelPerProject);

        }

        /// <summary>
        /// An Expired reply must raise a warning that shows the ID and the expiry date taken from
        /// the response.
        /// </summary>
        [TestMethod]
        public void Expired()
        {
            MessageBox userPrompt = null;
            UserPromptDelegate userPromptDlg = delegate (string message, string caption, MessageBoxIcon icon, MessageBoxButtons buttons)
            {
                userPrompt = new MessageBox(message, caption, icon, buttons);
                return DialogResult.OK;
            };

            // Captured but not asserted here; this test checks only the prompt.
            License license = null;
            Action<License> licenseRetrievedCallback = delegate (License l)
            {
                license = l;
            };

            // Prepare file
            Util.DeleteLicenseFiles("TestAppDesign");

            /*******************************************/
            // prepare an expired license
            DateTime expireDate = DateTime.Now.AddDays(-100);
            Testing.CreateTestLicense(
                Testing.LicenseType.Net,
                "1234567809",
                "TestAppDesign",
                "Lite",
                123,
                999999, 0, "",
                1, "",
                DateTime.Now.AddDays(-500),
                DateTime.Now.AddDays(-10), // Expired 10 days ago

                "");

            // The response's date (100 days ago) differs from the file's (10 days ago), and the
            // expected text uses the response's date.
            var fieldValues = new Dictionary<string, object>()
            {
                { "Status", NetLicenseResponseStatus.Expired },
                { "ExpireDate", expireDate },
                { "LicenseId", "1234567809" }
            };

            // Only the Expired reply is prepared.
            var clientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.HeartbeatResponse, fieldValues));

            License.Initialize(
                "greek",
                "TestAppDesign",
                123,
                userPromptDlg,
                licenseRetrievedCallback,
                clientMock: clientMock,
                publicKey: null,
                heartBeatInterval: 5000);

            // Ends once the prompt delegate has run; the license status is not polled.
            while (userPrompt == null)
                System.Threading.Thread.Sleep(100);

            // {0} and {1} take LicenseId and ExpireDate, the order in which ExpiredMessage passes
            // them.
            var k = "Η συνδρομή για την άδεια χρήσης {0} έχει λήξει στις {1}.";
            var expected = String.Format(k, "1234567809", expireDate.ToString("d/M/yyyy"));
            // The caption is the application name plus a fixed Greek suffix; Expired shows a
            // Warning icon with an OK button.
            userPrompt.AssertIs(expected, "TestAppDesign" + " Αδειοδότηση",
                MessageBoxIcon.Warning, MessageBoxButtons.OK);
        }

        /// <summary>
        /// A license ID that belongs to another application must warn and block printing, opening
        /// and creating projects.
        /// </summary>
        [TestMethod]
        public void NotForThisApplication()
        {
            MessageBox userPrompt = null;
            UserPromptDelegate userPromptDlg = delegate (string message, string caption, MessageBoxIcon icon, MessageBoxButtons buttons)
            {
                userPrompt = new MessageBox(message, caption, icon, buttons);
                return DialogResult.OK;
            };

            License license = null;
            Action<License> licenseRetrievedCallback = delegate (License l)
            {
                license = l;
            };

            // Prepare file
            Util.DeleteLicenseFiles("TestAppDesign");

            /*******************************************/
            // prepare an expired license
            DateTime expireDate = DateTime.Now.AddDays(-100);
            Testing.CreateTestLicense(
                Testing.LicenseType.Net,
                "1234567809",
                "TestAppDesign",
                "Lite",
                123,
                999999, 0, "",
                1, "",
                DateTime.Now.AddDays(-500),
                DateTime.Now.AddDays(-10), // Expired 10 days ago

                "");

            // NotForThisApplicationMessage reads LicenseId, Application and OtherApplication in
            // that order.
            var fieldValues = new Dictionary<string, object>()
            {
                { "Status", NetLicenseResponseStatus.NotForThisApplication },
                { "LicenseId", "1234567809" },
                { "Application", "TestAppDesign" },
                { "OtherApplication", "ElectricalDesign" }
            };

            var clientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.HeartbeatResponse, fieldValues));

            License.Initialize(
                "greek",
                "TestAppDesign",
                123,
                userPromptDlg,
                licenseRetrievedCallback,
                clientMock: clientMock,
                publicKey: null,
                heartBeatInterval: 5000);

            while (userPrompt == null)
                System.Threading.Thread.Sleep(100);

            // The ID is written into this expected text directly, so {0} and {1} here take
            // Application and OtherApplication.
            var k = "Η άδεια χρήσης με αριθμό 1234567809 αντιστοιχεί στο πρόγραμμα {0} και όχι στο {1}. Βεβαιωθείτε ότι έχετε πληκτρολογήσει σωστά τον αριθμό της άδειας χρήσης.";
            var expected = String.Format(k, "TestAppDesign", "ElectricalDesign");
            userPrompt.AssertIs(expected, "TestAppDesign" + " Αδειοδότηση",
                MessageBoxIcon.Warning, MessageBoxButtons.OK);
            // Reads the static License.Instance rather than the license the callback received.
            Assert.IsFalse(License.Instance.Restrictions.CanPrint);
            Assert.IsFalse(License.Instance.Restrictions.CanOpenProject);
            Assert.IsFalse(License.Instance.Restrictions.CanCreateNewProject);
        }

        /// <summary>
        /// A non-subscription ID must warn with only the ID and block the same three actions.
        /// </summary>
        [TestMethod]
        public void NotASubcriptionLicenseId()
        {
            MessageBox userPrompt = null;
            UserPromptDelegate userPromptDlg = delegate (string message, string caption, MessageBoxIcon icon, MessageBoxButtons buttons)
            {
                userPrompt = new MessageBox(message, caption, icon, buttons);
                return DialogResult.OK;
            };

            License license = null;
            Action<License> licenseRetrievedCallback = delegate (License l)
            {
                license = l;
            };

            // Prepare file
            Util.DeleteLicenseFiles("TestAppDesign");

            /*******************************************/
            DateTime expireDate = DateTime.Now.AddDays(-100);
            Testing.CreateTestLicense(
                Testing.LicenseType.Net,
                "1234567809",
                "TestAppDesign",
                "Lite",
                123,
                999999, 0, "",
                1, "",
                DateTime.Now.AddDays(-500),
                DateTime.Now.AddDays(-10), // Expired 10 days ago

                "");

            // Only LicenseId is needed, since NotASubscriptionMessage passes just that field.
            var fieldValues = new Dictionary<string, object>()
            {
                { "Status", NetLicenseResponseStatus.NotASubscriptionLicenseId },
                { "LicenseId", "1234567809" }
            };

            var clientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.HeartbeatResponse, fieldValues));

            License.Initialize(
                "greek",
                "TestAppDesign",
                123,
                userPromptDlg,
                licenseRetrievedCallback,
                clientMock: clientMock,
                publicKey: null,
                heartBeatInterval: 5000);

            while (userPrompt == null)
                System.Threading.Thread.Sleep(100);

            // One placeholder, filled with the license ID.
            var k = "Ο αριθμός {0} δεν αναφέρεται σε συνδρομητική άδεια χρήσης.";
            var expected = String.Format(k, "1234567809");
            userPrompt.AssertIs(expected, "TestAppDesign" + " Αδειοδότηση",
                MessageBoxIcon.Warning, MessageBoxButtons.OK);
            // Same blocked set as NotForThisApplication.
            Assert.IsFalse(License.Instance.Restrictions.CanPrint);
            Assert.IsFalse(License.Instance.Restrictions.CanOpenProject);
            Assert.IsFalse(License.Instance.Restrictions.CanCreateNewProject);
        }

        /// <summary>
        /// When the server reports the license as taken over, the user is told who holds it; saving
        /// stays allowed while printing, opening and creating are blocked.
        /// </summary>
        [TestMethod]
        public void Dropped()
        {
            MessageBox userPrompt = null;
            UserPromptDelegate userPromptDlg = delegate (string message, string caption, MessageBoxIcon icon, MessageBoxButtons buttons)
            {
                userPrompt = new MessageBox(message, caption, icon, buttons);
                return DialogResult.OK;
            };

            License license = null;
            Action<License> licenseRetrievedCallback = delegate (License l)
            {
                license = l;
            };

            // Prepare file
            Util.DeleteLicenseFiles("TestAppDesign");

            /*******************************************/
            DateTime expireDate = DateTime.Now.AddDays(-100);
            Testing.CreateTestLicense(
                Testing.LicenseType.Net,
                "1234567809",
                "TestAppDesign",
                "Lite",
                123,
                999999, 0, "",
                1, "",
                DateTime.Now.AddDays(-500),
                DateTime.Now.AddDays(-10),

                "");

            // User and Machine fill {1} and {2} of the dropped message, after LicenseId.
            var fieldValues = new Dictionary<string, object>()
            {
                { "Status", NetLicenseResponseStatus.Dropped },
                { "LicenseId", "1234567809" },
                { "User", "Petros" },
                { "Machine", "HPServer" }
            };

            var clientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.HeartbeatResponse, fieldValues));

            License.Initialize(
                "greek",
                "TestAppDesign",
                123,
                userPromptDlg,
                licenseRetrievedCallback,
                clientMock: clientMock,
                publicKey: null,
                heartBeatInterval: 5000);

            while (userPrompt == null)
                System.Threading.Thread.Sleep(100);

            // The expected text also states that saving will be disabled later, which fits CanSave
            // still being true below.
            var k = "Η άδεια χρήσης {0} χρησιμοποιείται τώρα από το χρήστη {1} στο μηχάνημα {2}.\r\n\r\nΗ δημιουργία και το άνοιγμα έργου έχουν απενεργοποιηθεί. Η αποθήκευση έργων θα απενεργοποιηθεί σε 5 λεπτά.";
            var expected = String.Format(k, "1234567809", "Petros", "HPServer");
            userPrompt.AssertIs(expected, "TestAppDesign" + " Αδειοδότηση",
                MessageBoxIcon.Warning, MessageBoxButtons.OK);
            Assert.IsFalse(License.Instance.Restrictions.CanPrint);
            Assert.IsFalse(License.Instance.Restrictions.CanOpenProject);
            // Saving is the only one of the four actions still allowed.
            Assert.IsTrue(License.Instance.Restrictions.CanSave);
            Assert.IsFalse(License.Instance.Restrictions.CanCreateNewProject);
            // The title bar names the other user instead of an edition and a date.
            Assert.AreEqual("Συνδρομή (χρησιμοποιείται από το χρήστη Petros)", License.Instance.TitleBarText);
        }

        /// <summary>
        /// Answering Yes to the used-by-another-user question must lead to an OkOtherUserDropped
        /// heartbeat that lifts every restriction.
        /// </summary>
        [TestMethod]
        public void LicenseIsCurrentlyUsedByAnotherUser()
        {
            MessageBox userPrompt = null;
            UserPromptDelegate userPromptDlg = delegate (string message, string caption, MessageBoxIcon icon, MessageBoxButtons buttons)
            {
                // Runs when the question appears: it records the question, installs a new mock and
                // answers Yes.
                userPrompt = new MessageBox(message, caption, icon, buttons);

                // Reply for the heartbeat that follows the Yes; ResetHttpClientMock below installs
                // it because the first mock holds only the UsedByAnotherUser reply.
                var okResponseFieldValues = new Dictionary<string, object>()
                {
                    { "Status", NetLicenseResponseStatus.OkOtherUserDropped },
                    { "Edition", "Pro" },
                    { "ExpireDate", DateTime.Now.AddDays(+100) }
                };
                // Prepare for next request, right after this prompt
                MockHttpClient clientMock = MockHttpClient.FromResponses(
                    Testing.GetMockedResponse(Testing.MockedResponseType.HeartbeatResponse, okResponseFieldValues));

                //------------------------------
                // THIS IS EXTREMELY IMPORTANT
                License.ResetHttpClientMock(clientMock);
                //------------------------------

                return DialogResult.Yes;
            };

            License license = null;
            Action<License> licenseRetrievedCallback = delegate (License l)
            {
                license = l;
            };

            // Prepare file
            Util.DeleteLicenseFiles("TestAppDesign");

            /*******************************************/
            DateTime expireDate = DateTime.Now.AddDays(-100);
            Testing.CreateTestLicense(
                Testing.LicenseType.Net,
                "1234567809",
                "TestAppDesign",
                "Lite",
                123,
                999999, 0, "",
                1, "",
                DateTime.Now.AddDays(-500),
                DateTime.Now.AddDays(-10),

                "");

            // UsedByAnotherUser maps to AskToDropOtherUser, which is asked as a Question with Yes
            // and No buttons.
            var fieldValues = new Dictionary<string, object>()
            {
                { "Status", NetLicenseResponseStatus.UsedByAnotherUser },
                { "LicenseId", "1234567809" },
                { "User", "Petros" },
                { "Machine", "HPServer" }
            };

            // The first heartbeat receives this reply and triggers the question.
            var clientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.HeartbeatResponse, fieldValues));

            License.Initialize(
                "greek",
                "TestAppDesign",
                123,
                userPromptDlg,
                licenseRetrievedCallback,
                clientMock: clientMock,
                publicKey: null,
                heartBeatInterval: 5000);

            // Initial prompt to inform the user that it's used by another nuser
            while (userPrompt == null)
                System.Threading.Thread.Sleep(100);

            // Asserts

            var k = "Η άδεια χρήσης {0} χρησιμοποιείται αυτή τη στιγμή από το χρήστη {1} στο μηχάνημα {2}. Μόνο ένας χρήστης κάθε χρονική στιγμή επιτρέπεται να χρησιμοποιεί τη συνδρομητική άδεια χρήσης. Συνεχίζοντας (απαντώντας 'Ναι') η άδεια χρήσης θα ανακληθεί από το χρήστη Petros για όσο χρόνο τη χρησιμοποιείτε εσείς.\r\n\r\nΘέλετε να συνεχίσετε;";
            // Where the resource template repeats {1}, this expected text writes the user name out
            // literally.
            var expected = String.Format(k, "1234567809", "Petros", "HPServer");
            // Unlike the other prompts, this one is a Question with YesNo buttons, because the
            // answer decides whether the other user is dropped.
            userPrompt.AssertIs(expected, "TestAppDesign" + " Αδειοδότηση",
                MessageBoxIcon.Question, MessageBoxButtons.YesNo);

            // assert heartbeat successful, from confirmation of user
            while (license.Status == Status.NetLicenseInitializing)
                System.Threading.Thread.Sleep(100);

            // After the Yes, status must be Ok and all four actions allowed, the opposite of the
            // Dropped case.
            Assert.AreEqual(Status.Ok, License.Instance.Status);
            Assert.IsTrue(License.Instance.Restrictions.CanPrint);
            Assert.IsTrue(License.Instance.Restrictions.CanOpenProject);
            Assert.IsTrue(License.Instance.Restrictions.CanSave);
            Assert.IsTrue(License.Instance.Restrictions.CanCreateNewProject);


        }

        [TestMethod]
        public void NoInternet()
        {
        }

        [TestMethod]
        public void InternetConnectionBreaks()
        {
        }
    }
}
