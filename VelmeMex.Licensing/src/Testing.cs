/*
 * Test helpers that run Activator activation, renewal and deactivation, build mocked heartbeat or
 * activation responses from field values, and write licence files. The three activation helpers
 * await the call and return true whatever the response contains, so failures show up only as
 * exceptions. CreateTestLicense builds the target path itself and either saves a net licence by id
 * or fills and saves a local licence file.
 */
using System;
using System.Collections.Generic;
using VelmeMex.Licensing.Requests;
using System.Threading.Tasks;
using VelmeMex.Licensing.Net;
using VelmeMex.Licensing.Local;
using VelmeMex.Licensing.Activation;
using Activator = VelmeMex.Licensing.Activation.Activator;

namespace VelmeMex.Licensing
{
    public class Testing
    {
        /// <summary>
        /// The response is ignored, so true only means the awaited call completed without throwing.
        /// </summary>
        public static async Task<bool> ActivateLicense(string licenseId,string removableDrive ="")
        {
            var activator = new Activator();
            var ret = await activator.Activate(licenseId,removableDrive);
            return true;
        }
        public static async Task<bool> RenewLicense(string licenseId)
        {
            var activator = new Activator();
            ActivationResponse ret = await activator.Renew(licenseId);
            return true;
        }
        public static async Task<bool> DeactivateLicense(string licenseId)
        {
            var activator = new Activator();
            var ret = await activator.Deactivate(licenseId);
            return true;
        }
        public enum MockedResponseType
        {
            HeartbeatResponse,
            ActivationResponse
        } 
        /// <summary>
        /// Only the chosen factory runs; fieldValues, null by default, is passed to it unchanged.
        /// </summary>
        public static object GetMockedResponse(MockedResponseType responseType,Dictionary<string,object> fieldValues = null)
        {
            var responses = new Dictionary<MockedResponseType, Func<object>>()
            {
                { MockedResponseType.HeartbeatResponse,() =>HeartBeatResponse.FromFieldValues(fieldValues)},
                { MockedResponseType.ActivationResponse,() =>ActivationResponse.FromFieldValues(fieldValues)}
            };
            // An enum value with no entry in the table throws KeyNotFoundException.
            return responses[responseType]();
        }
        public enum LicenseType
        {
            Local,
            Net
        }
        /// <summary>
        /// Writes a licence to %AppData%\VelmeMex\&lt;application&gt;\&lt;application&gt;.lic and
        /// returns that path. It also sets Controller.application, which later licence calls read.
        /// </summary>
        public static string CreateTestLicense(LicenseType type,
            string id,
            string application,
            string edition,
            long packageId,
            int allowedActivations,
            int noOfActivations,
            string modules,
            int customerId,
            string customerName,
            DateTime purchaseDate,
            DateTime lastAccessDate,
            string overrideDriveSerialNumber="")
        {
            var appData = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "VelmeMex");
            var appDir = System.IO.Path.Combine(appData, application);
            var licenseFile = System.IO.Path.Combine(appDir, application + ".lic");
            // The directory is created for both licence types, before the type is checked.
            if (!System.IO.Directory.Exists(appDir)) System.IO.Directory.CreateDirectory(appDir);

            Controller.application = application;
            // For Net, only the id is given to NetFile, and the returned path is the one computed
            // above, not passed to NetFile.
            if (type == LicenseType.Net)
            {
                new NetFile(id).Save();
                return licenseFile;
            }
            var localFile = new LocalFile()
            {
                id = id,
                application = application,
                edition = edition, 
                packageId = packageId, 
                allowedActivations = allowedActivations,
                noOfActivations = noOfActivations,
                customerId = customerId,
                customerName = customerName,
                purchaseDate = purchaseDate,
                lastAccessDate = lastAccessDate,
                modules = modules
            };
            // The override drive serial is passed through to Save; an empty string is the default.
            localFile.Save(licenseFile, overrideDriveSerialNumber);
            return licenseFile;
        }
    }
}
