/*
 * Runs local license activation end to end against a mocked HTTP client and checks both what the
 * user is shown and the state the license is left in. Each activation test deletes the stored
 * license files for the app and builds a canned activation response from a dictionary of field
 * values. It then hands that client and a message-box stub to License.Initialize and calls
 * Testing.ActivateLicense with a license id. The assertions read the shared static
 * License.Instance, so Initialize has to run before activation in every test. One extra test only
 * round-trips an ActivateRequest through Newtonsoft.Json.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Moq;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Threading.Tasks;
using System.Windows.Forms;
using VelmeMex.Licensing.Requests;

namespace VelmeMex.Licensing.Tests
{
    /// <summary>
    /// Every activation test passes the same language, the app name TestAppDesign and 123 to
    /// Initialize, and every expected caption begins with that app name, so changing the name means
    /// changing all the expected captions.
    /// </summary>
    [TestClass]
    public class ActivateLocal
    {
        [TestMethod]
        public void NewtonSoftIsReferencedCorrectly_ShouldNotThrow()
        {
            // Any Newtonsoft.Json method might throw if there are problems with the DLL
            var activateRequest = new ActivateRequest();
            // Serializing and then deserializing uses the library in both directions, so a load
            // problem in either direction surfaces as an exception.
            var serialized = JsonConvert.SerializeObject(activateRequest);
            // The round-tripped object is not compared; MSTest fails a test on any uncaught
            // exception, so reaching the end of the method is the pass condition.
            var deserialized = JsonConvert.DeserializeObject<ActivateRequest>(serialized);
        }

        [TestMethod]
        public async Task Success()
        {
            // Arrange
            var boxes = MessageBoxes.OKOnce();
            // The callback stores in this local whatever License it receives, and it is handed to
            // Initialize together with the prompt stub and the mocked client.
            License license = null;
            Action<License> updateLicenseDetails = (l) => license = l;

            // Clearing the stored license files for this app name first keeps a license saved by
            // an earlier test from changing the result of this activation.
            Util.DeleteLicenseFiles("TestAppDesign");

            // These keys are the fields of the mocked activation response; each failure test below
            // supplies only the keys its message needs.
            var responseValues = new Dictionary<string, object>
            {
                ["CustomerId"] = 1,
                ["AllowedActivations"] = 999999,
                ["Result"] = ActivationResult.Success,
                ["CustomerFullName"] = "Giorgos Dimitriou",
                ["PurchaseDate"] = new DateTime(2000, 1, 1),
                ["ExpireDate"] = new DateTime(2002, 1, 1),
                ["Edition"] = "Pro",
                ["Type"] = "Local",
                ["Modules"] = "3dmodeler"
            };
            // The client returns the activation response built from the dictionary above, so no
            // real network call is made.
            var httpClientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.ActivationResponse, responseValues)
            );

            // Act
            License.Initialize("greek", "TestAppDesign", 123,
                boxes.UserPrompt, updateLicenseDetails, (HttpClient)httpClientMock);
            // ActivateLicense receives only the id, so the mocked client and the prompt reach it
            // only through the earlier Initialize call.
            await Testing.ActivateLicense("123456789");

            // Assert
            boxes.AssertSingle("Η ενεργοποίηση έγινε επιτυχώς (έκδοση Pro).", "TestAppDesign Ενεργοποίηση άδειας χρήσης",
                MessageBoxIcon.Asterisk, MessageBoxButtons.OK);
            Assert.AreEqual(1, License.Instance.CustomerId);
            Assert.AreEqual("Giorgos Dimitriou", License.Instance.CustomerName);
            Assert.AreEqual("Pro", License.Instance.Edition);
            // For the Pro edition the title bar text is just the edition name, with no
            // remaining-days suffix, unlike the Trial case in CheckRemainingDays.
            Assert.AreEqual("Pro", License.Instance.TitleBarText);
            Assert.AreEqual("3dmodeler", License.Instance.Modules);
            // ExpireDate is nullable and .Value throws when it is empty, so this line also
            // requires the date to have been set from the response.
            Assert.AreEqual(new DateTime(2002, 1, 1), License.Instance.ExpireDate.Value);
            Assert.IsTrue(License.Instance.Restrictions.CanPrint);
            Assert.IsTrue(License.Instance.Restrictions.CanOpenProject);
            Assert.IsTrue(License.Instance.Restrictions.CanSave);
            Assert.IsTrue(License.Instance.Restrictions.CanCreateNewProject);
            // With the Pro edition every numeric limit checked here is 999999 and
            // WatermarkedReports is false.
            Assert.AreEqual(999999, License.Instance.Restrictions.MaxColumnsPerProject);
            Assert.AreEqual(999999, License.Instance.Restrictions.MaxFortiaPerPanel);
            Assert.AreEqual(999999, License.Instance.Restrictions.MaxLiftLoad);
            Assert.IsFalse(License.Instance.Restrictions.WatermarkedReports);
            Assert.AreEqual(999999, License.Instance.Restrictions.MaxRoomsPerProject);
        }

        [TestMethod]
        public async Task CheckRemainingDays()
        {
            // Arrange
            var boxes = MessageBoxes.OKOnce();
            License license = null;
            Action<License> updateLicenseDetails = (l) => license = l;

            Util.DeleteLicenseFiles("TestAppDesign");

            // This is the same setup as Success, except that the edition is Trial,
            // AllowedActivations is 31 and Modules is empty.
            var responseValues = new Dictionary<string, object>
            {
                ["CustomerId"] = 1,
                ["AllowedActivations"] = 31,
                ["Result"] = ActivationResult.Success,
                ["CustomerFullName"] = "Giorgos Dimitriou",
                ["PurchaseDate"] = new DateTime(2000, 1, 1),
                ["ExpireDate"] = new DateTime(2002, 1, 1),
                ["Edition"] = "Trial",
                ["Type"] = "Local",
                ["Modules"] = ""
            };
            var httpClientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.ActivationResponse, responseValues)
            );

            // Act
            License.Initialize("greek", "TestAppDesign", 123,
                boxes.UserPrompt, updateLicenseDetails, (HttpClient)httpClientMock);
            await Testing.ActivateLicense("123456789");

            // Assert
            var message = $"Η ενεργοποίηση έγινε επιτυχώς (έκδοση Trial).\n\nΑπομένουν άλλες 30 ημέρες χρήσης";
            boxes.AssertSingle(message, "TestAppDesign Ενεργοποίηση άδειας χρήσης",
                MessageBoxIcon.Asterisk, MessageBoxButtons.OK);
            Assert.AreEqual(1, License.Instance.CustomerId);
            Assert.AreEqual("Giorgos Dimitriou", License.Instance.CustomerName);
            Assert.AreEqual("Trial", License.Instance.Edition);
            // The Trial title bar text repeats the same remaining-days phrase in parentheses after
            // the edition name.
            Assert.AreEqual("Trial (Απομένουν άλλες 30 ημέρες χρήσης)", License.Instance.TitleBarText);
            Assert.AreEqual(new DateTime(2002, 1, 1), License.Instance.ExpireDate.Value);
            Assert.IsTrue(License.Instance.Restrictions.CanPrint);
            Assert.IsTrue(License.Instance.Restrictions.CanOpenProject);
            Assert.IsTrue(License.Instance.Restrictions.CanSave);
            Assert.IsTrue(License.Instance.Restrictions.CanCreateNewProject);
            // Trial limits differ from Pro: 2 columns, 8 fortia per panel and 12 rooms, with
            // watermarked reports switched on, while MaxLiftLoad stays at 999999 in both cases.
            Assert.AreEqual(2, License.Instance.Restrictions.MaxColumnsPerProject);
            Assert.AreEqual(8, License.Instance.Restrictions.MaxFortiaPerPanel);
            Assert.AreEqual(999999, License.Instance.Restrictions.MaxLiftLoad);
            Assert.IsTrue(License.Instance.Restrictions.WatermarkedReports);
            Assert.AreEqual(12, License.Instance.Restrictions.MaxRoomsPerProject);
        }

        [TestMethod]
        public async Task Expired()
        {
            // Arrange
            var boxes = MessageBoxes.OKOnce();
            License license = null;
            Action<License> updateLicenseDetails = (l) => license = l;

            Util.DeleteLicenseFiles("TestAppDesign");

            // Only Result and ExpireDate are supplied, and the expected message names the license
            // id but not the date.
            var responseValues = new Dictionary<string, object>
            {
                ["Result"] = ActivationResult.LicenseExpired,
                ["ExpireDate"] = new DateTime(2002, 1, 1)
            };
            var httpClientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.ActivationResponse, responseValues)
            );

            // Act
            License.Initialize("greek", "TestAppDesign", 123,
                boxes.UserPrompt, updateLicenseDetails, (HttpClient)httpClientMock);
            await Testing.ActivateLicense("123456789");

            // Assert
            boxes.AssertSingle("Η άδεια χρήσης 123456789 δε μπορεί να ενεργοποιηθεί γιατί έχει λήξει.", "TestAppDesign Ενεργοποίηση άδειας χρήσης",
                MessageBoxIcon.Exclamation, MessageBoxButtons.OK);
            // A failed activation leaves Edition null, every Can* flag false, watermarking on and
            // the title bar showing the no-license text; the failure tests that follow assert this
            // same end state.
            Assert.IsNull(License.Instance.Edition);
            Assert.IsFalse(License.Instance.Restrictions.CanPrint);
            Assert.IsFalse(License.Instance.Restrictions.CanOpenProject);
            Assert.IsFalse(License.Instance.Restrictions.CanSave);
            Assert.IsFalse(License.Instance.Restrictions.CanCreateNewProject);
            // This parenthesised text is what the title bar shows when no license is found.
            Assert.AreEqual("(Δε βρέθηκε άδεια χρήσης)", License.Instance.TitleBarText);
            Assert.IsTrue(License.Instance.Restrictions.WatermarkedReports);
        }

        [TestMethod]
        public async Task IdNotFound()
        {
            // Arrange
            var boxes = MessageBoxes.OKOnce();
            License license = null;
            Action<License> updateLicenseDetails = (l) => license = l;

            Util.DeleteLicenseFiles("TestAppDesign");

            // The response carries nothing but the result code.
            var responseValues = new Dictionary<string, object>
            {
                ["Result"] = ActivationResult.LicenseIDNotFound
            };

            var httpClientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.ActivationResponse, responseValues)
            );

            // Act
            License.Initialize("greek", "TestAppDesign", 123,
                boxes.UserPrompt, updateLicenseDetails, (HttpClient)httpClientMock);
            await Testing.ActivateLicense("123456789");

            // Assert
            var message = "Δε βρέθηκε άδεια χρήσης με αριθμό 123456789.\r\n" +
                          "Βεβαιωθείτε ότι έχετε πληκτρολογήσει σωστά τον αριθμό της άδειας χρήσης. ";
            boxes.AssertSingle(message, "TestAppDesign Ενεργοποίηση άδειας χρήσης",
                MessageBoxIcon.Exclamation, MessageBoxButtons.OK);
            Assert.IsNull(License.Instance.Edition);
            Assert.IsFalse(License.Instance.Restrictions.CanPrint);
            Assert.IsFalse(License.Instance.Restrictions.CanOpenProject);
            Assert.IsFalse(License.Instance.Restrictions.CanSave);
            Assert.IsFalse(License.Instance.Restrictions.CanCreateNewProject);
            Assert.AreEqual("(Δε βρέθηκε άδεια χρήσης)", License.Instance.TitleBarText);
            Assert.IsTrue(License.Instance.Restrictions.WatermarkedReports);
        }

        [TestMethod]
        public async Task NoInternetConnection()
        {
            // Arrange
            var boxes = MessageBoxes.OKOnce();
            License license = null;
            Action<License> updateLicenseDetails = (l) => license = l;

            Util.DeleteLicenseFiles("TestAppDesign");

            // NoResponse supplies a client that yields no activation response, and the expected
            // outcome is the message about having no internet connection.
            var httpClientMock = MockHttpClient.NoResponse();

            // Act
            License.Initialize("greek", "TestAppDesign", 123,
                boxes.UserPrompt, updateLicenseDetails, (HttpClient)httpClientMock);
            await Testing.ActivateLicense("123456789");

            // Assert
            var message = "Δε βρέθηκε ενεργή σύνδεση στο ίντερνετ. Για την ενεργοποίηση απαιτείται σύνδεση στο ίντερνετ.";
            boxes.AssertSingle(message, "TestAppDesign Ενεργοποίηση άδειας χρήσης",
                MessageBoxIcon.Exclamation, MessageBoxButtons.OK);
            Assert.IsNull(License.Instance.Edition);
            Assert.IsFalse(License.Instance.Restrictions.CanPrint);
            Assert.IsFalse(License.Instance.Restrictions.CanOpenProject);
            Assert.IsFalse(License.Instance.Restrictions.CanSave);
            Assert.IsFalse(License.Instance.Restrictions.CanCreateNewProject);
            Assert.AreEqual("(Δε βρέθηκε άδεια χρήσης)", License.Instance.TitleBarText);
            Assert.IsTrue(License.Instance.Restrictions.WatermarkedReports);
        }

        [TestMethod]
        public async Task ForAnotherApplication()
        {
            // Arrange
            var boxes = MessageBoxes.OKOnce();
            License license = null;
            Action<License> updateLicenseDetails = (l) => license = l;

            Util.DeleteLicenseFiles("TestAppDesign");

            // The expected message embeds both the id and the app name that was passed to
            // Initialize.
            var responseValues = new Dictionary<string, object>
            {
                ["Result"] = ActivationResult.LicenseIDNotForThisApplication
            };
            var httpClientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.ActivationResponse, responseValues)
            );

            // Act
            License.Initialize(
                "greek", "TestAppDesign", 123,
                boxes.UserPrompt, updateLicenseDetails, (HttpClient)httpClientMock);

            await Testing.ActivateLicense("123456789");

            // Assert
            boxes.AssertSingle("Η άδεια χρήσης με αριθμό 123456789 δεν αντιστοιχεί στο πρόγραμμα TestAppDesign",
                "TestAppDesign Ενεργοποίηση άδειας χρήσης", MessageBoxIcon.Exclamation, MessageBoxButtons.OK);
            Assert.IsNull(License.Instance.Edition);
            Assert.IsFalse(License.Instance.Restrictions.CanPrint);
            Assert.IsFalse(License.Instance.Restrictions.CanOpenProject);
            Assert.IsFalse(License.Instance.Restrictions.CanSave);
            Assert.IsFalse(License.Instance.Restrictions.CanCreateNewProject);
            Assert.AreEqual("(Δε βρέθηκε άδεια χρήσης)", License.Instance.TitleBarText);
            Assert.IsTrue(License.Instance.Restrictions.WatermarkedReports);
        }

        [TestMethod]
        public async Task AlreadyActivated()
        {
            // Arrange
            var boxes = MessageBoxes.OKOnce();
            License license = null;
            Action<License> updateLicenseDetails = (l) => license = l;

            Util.DeleteLicenseFiles("TestAppDesign");

            // UserName and ComputerName from the response are inserted into the expected message
            // to say who already activated the license and on which machine.
            var responseValues = new Dictionary<string, object>
            {
                ["Result"] = ActivationResult.AlreadyActivated,
                ["UserName"] = "Petros",
                ["ComputerName"] = "DELL"
            };
            var httpClientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.ActivationResponse, responseValues)
            );

            // Act
            License.Initialize("greek", "TestAppDesign", 123,
                boxes.UserPrompt, updateLicenseDetails, (HttpClient)httpClientMock);
            await Testing.ActivateLicense("123456789");

            // Assert
            boxes.AssertSingle("Η άδεια χρήσης 123456789 έχει ήδη ενεργοποιηθεί από το χρήστη Petros στο μηχάνημα DELL.", 
                "TestAppDesign Ενεργοποίηση άδειας χρήσης", MessageBoxIcon.Exclamation, MessageBoxButtons.OK);
            Assert.IsNull(License.Instance.Edition);
            Assert.IsFalse(License.Instance.Restrictions.CanPrint);
            Assert.IsFalse(License.Instance.Restrictions.CanOpenProject);
            Assert.IsFalse(License.Instance.Restrictions.CanSave);
            Assert.IsFalse(License.Instance.Restrictions.CanCreateNewProject);
            Assert.AreEqual("(Δε βρέθηκε άδεια χρήσης)", License.Instance.TitleBarText);
            Assert.IsTrue(License.Instance.Restrictions.WatermarkedReports);
        }

        [TestMethod]
        public async Task CancelledOrDeleted()
        {
            // Arrange
            var boxes = MessageBoxes.OKOnce();
            License license = null;
            Action<License> updateLicenseDetails = (l) => license = l;

            Util.DeleteLicenseFiles("TestAppDesign");

            // UserName and ComputerName are supplied here as well, but the expected message for
            // AbnormalStatus contains only the license id.
            var responseValues = new Dictionary<string, object>
            {
                ["Result"] = ActivationResult.AbnormalStatus,
                ["UserName"] = "Petros",
                ["ComputerName"] = "DELL"
            };
            var httpClientMock = MockHttpClient.FromResponses(
                Testing.GetMockedResponse(Testing.MockedResponseType.ActivationResponse, responseValues)
            );

            // Act
            License.Initialize("greek", "TestAppDesign", 123,
                boxes.UserPrompt, updateLicenseDetails, (HttpClient)httpClientMock);
            await Testing.ActivateLicense("123456789");

            // Assert
            boxes.AssertSingle("Η άδεια χρήσης 123456789 έχει σημανθεί ως μη έγκυρη.",
                "TestAppDesign Ενεργοποίηση άδειας χρήσης", MessageBoxIcon.Exclamation, MessageBoxButtons.OK);
            Assert.IsNull(License.Instance.Edition);
            Assert.IsFalse(License.Instance.Restrictions.CanPrint);
            Assert.IsFalse(License.Instance.Restrictions.CanOpenProject);
            Assert.IsFalse(License.Instance.Restrictions.CanSave);
            Assert.IsFalse(License.Instance.Restrictions.CanCreateNewProject);
            Assert.AreEqual("(Δε βρέθηκε άδεια χρήσης)", License.Instance.TitleBarText);
            Assert.IsTrue(License.Instance.Restrictions.WatermarkedReports);
        }

        [TestMethod]
        public async Task InvalidId()
        {
            // Arrange
            var boxes = MessageBoxes.OKOnce();
            License license = null;
            Action<License> updateLicenseDetails = (l) => license = l;

            Util.DeleteLicenseFiles("TestAppDesign");

            // This uses the same NoResponse client as NoInternetConnection, yet the expected
            // message is the invalid-key one under a different caption, so a malformed id is
            // reported instead of the connection message.
            var httpClientMock = MockHttpClient.NoResponse();

            // Act
            License.Initialize("greek", "TestAppDesign", 123,
                boxes.UserPrompt, updateLicenseDetails, (HttpClient)httpClientMock);
            // The id has letters and dashes in place of the digits used in every other test, and
            // that is enough for the library to reject it.
            await Testing.ActivateLicense("kota-kota-kota-kota");

            // Assert
            boxes.AssertSingle("Ο κωδικός άδειας χρήσης 'kota-kota-kota-kota' δεν είναι έγκυρος.", 
                "TestAppDesign Αδειοδότηση", MessageBoxIcon.Exclamation, MessageBoxButtons.OK);
            // Even though the key is rejected, the license ends in the same no-license state as
            // after a server-side failure.
            Assert.IsNull(License.Instance.Edition);
            Assert.IsFalse(License.Instance.Restrictions.CanPrint);
            Assert.IsFalse(License.Instance.Restrictions.CanOpenProject);
            Assert.IsFalse(License.Instance.Restrictions.CanSave);
            Assert.IsFalse(License.Instance.Restrictions.CanCreateNewProject);
            Assert.AreEqual("(Δε βρέθηκε άδεια χρήσης)", License.Instance.TitleBarText);
            Assert.IsTrue(License.Instance.Restrictions.WatermarkedReports);
        }
    }
}
