using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;
using Newtonsoft.Json;
using VelmeMex.Licensing.Local;
using VelmeMex.Licensing.Net;
using VelmeMex.Licensing.Requests;

namespace VelmeMex.Licensing.Activation
{
    /// <summary>
    /// Contains opreations for the activatio, deactivation, and renewal of licenses.
    /// </summary>
    internal class Activator
    {
        #region Constructors
        // (none)
        #endregion

        #region Public methods
        public bool Validate(string licenseId)
        {
            // Starts true and is cleared by the first failing check, so only one rule is reported
            // per call and the prompt below is shown at most once.
            bool valid = true;
            // Check if license id is empty
            if (string.IsNullOrWhiteSpace(licenseId))
                valid = false;
            // Check license id length
            else if (licenseId.Length > 15)
                valid = false;
            // Check if license id contains only numbers
            else if (!IsDigitsOnly(licenseId))
                valid = false;
            // Every rejected id shows the same message, whether it was blank, longer than 15
            // characters or not all digits.
            if (!valid)
            {
                // Display invalid license id message
                string message = License.GetString("InvalidLicenseId", licenseId);
                // This runs on the caller's thread, unlike the prompts in Activate, Renew and
                // Deactivate, which run inside Task.Run.
                Controller.UserPrompt(
                    message,
                    License.GetString("Licensing"),
                    MessageBoxIcon.Exclamation,
                    MessageBoxButtons.OK);
            }
            // True only for 1 to 15 characters, each an ASCII digit: "123456" passes, while "" and
            // "12a" fail.
            return valid;
        }

        /// <summary>
        /// Checks whether a string consists of the digits 0 to 9 only.
        /// </summary>
        /// <param name="str">The string to check.</param>
        /// <returns>Whether all characters are digits.</returns>
        private static bool IsDigitsOnly(string str)
        {
            // An empty string has no characters, so the loop is skipped and true is returned.
            // Validate rejects blank ids before calling this.
            foreach (char c in str)
            {
                // Compares against the ASCII range only. Unlike char.IsDigit, this also rejects
                // other Unicode digits such as Arabic-Indic ones.
                if (c < '0' || c > '9')
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Activates the license on this machine.
        /// </summary>
        /// <param name="id">The license id.</param>
        /// <param name="removableDrive">The removable drive for external license file.</param>
        /// <returns>The activation response.</returns>
        internal async Task<ActivationResponse> Activate(string id, string removableDrive = "")
        {
            // An invalid id returns before any server call and before the worker task starts.
            if (!Validate(id))
                return ActivationResponse.InvalidId();
            // Assigned inside the lambda and read after the await. The await makes sure the task
            // has finished, so the value is set by then.
            ActivationResponse response = null;
            // The blocking HTTP call in Post and the file writes run on a thread-pool thread, not
            // the calling thread.
            await Task.Run(() =>
            {
                // Make activation request to server
                response = Post("activate", GetActivationRequest(id, removableDrive));
                // The license file is written only after the server reports success. Any other
                // result leaves the disk as it was.
                if (response.Result == ActivationResult.Success)
                {
                    // Create, populate, and save license file
                    if (!CreateAndSaveLicense(id, response, removableDrive))
                    {
                        // Overwrites the server's Success, so the icon check below shows the
                        // exclamation icon and the caller sees the save failure.
                        response.Result = ActivationResult.CouldNotSaveFileToDisk;
                    }
                    // Load license object
                    License.Initialize();
                }
                // Format message
                MessageBoxIcon icon = (response.Result == ActivationResult.Success) ? MessageBoxIcon.Asterisk : MessageBoxIcon.Exclamation;
                // Reached for every result. The message depends on the result code that is set at
                // this point.
                string message = GetMessage(response, id, ActionType.Activation);
                // Display activation results
                Controller.UserPrompt(
                    message,
                    License.GetString("LicenseActivation"),
                    icon,
                    MessageBoxButtons.OK);
            });
            return response;
        }

        /// <summary>
        /// Renews the license on this machine.
        /// </summary>
        /// <param name="id">The license id.</param>
        /// <returns>The renewal response.</returns>
        internal async Task<ActivationResponse> Renew(string id)
        {
            // Renew does not call Validate. The id is only used to build the message, and the
            // request takes its id from License.Instance.
            ActivationResponse response = null;
            await Task.Run(() =>
            {
                // Make renewal request to server
                response = Post("renew", GetRenewRequest());
                // On success the existing license file is saved again at its current path with the
                // current package id. No new file is created.
                if (response.Result == ActivationResult.Success)
                {
                    // Create, populate, and save license file
                    var localLicense = (File.Instance as LocalFile);
                    localLicense.packageId = Controller.packageId;
                    // Saves to the path the file was loaded from, so a license on a removable
                    // drive stays there.
                    localLicense.Save(localLicense.Path);
                    // Load license object
                    License.Initialize();
                }
                // Format message
                MessageBoxIcon icon = (response.Result == ActivationResult.Success) ? MessageBoxIcon.Asterisk : MessageBoxIcon.Exclamation;
                string message = GetMessage(response, id, ActionType.Renewal);
                // Display renewal results
                Controller.UserPrompt(
                    message,
                    License.GetString("LicenseRenewal"),
                    icon,
                    MessageBoxButtons.OK);
            });
            // Returns the same object that Post produced, after the prompt has been shown.
            return response;
        }

        /// <summary>
        /// Renews a local file based license on this machine without user prompts (for auto renewals).
        /// </summary>
        /// <returns>Whether the renewal was successful.</returns>
        internal bool RenewSilent()
        {
            // Make renewal request to server
            var response = Post("renew", GetRenewRequest());
            // Same steps as Renew but with no prompt. This also means a network failure reported
            // as NoInternet only shows up as false.
            if (response.Result == ActivationResult.Success)
            {
                // Create, populate, and save license file
                var localLicense = (File.Instance as LocalFile);
                localLicense.packageId = Controller.packageId;
                localLicense.Save(localLicense.Path);
                // Load license object
                License.Initialize();
                // True only when the server reported Success and no exception was thrown while
                // saving or reloading.
                return true;
            }
            return false;
        }

        /// <summary>
        /// Deactivates the license on this machine.
        /// </summary>
        /// <param name="id">The license id.</param>
        /// <returns>The deactivation response.</returns>
        internal async Task<ActivationResponse> Deactivate(string id)
        {
            // Checked before the request, as in Activate, so an invalid id never reaches the
            // server.
            if (!Validate(id))
                return ActivationResponse.InvalidId();
            ActivationResponse response = null;
            await Task.Run(() =>
            {
                // Make deactivation request to server
                response = Post("deactivate", GetDeactivationRequest(id));
                // The local file is removed only after the server confirms. If the request fails,
                // the file stays.
                if (response.Result == ActivationResult.Success)
                {
                    // Clear read-only attribute
                    System.IO.File.SetAttributes(File.Instance.Path, System.IO.FileAttributes.Normal);
                    // Delete license file
                    System.IO.File.Delete(File.Instance.Path);
                    // Load or clear license object
                    License.Initialize();
                }
                // Format message
                MessageBoxIcon icon = (response.Result == ActivationResult.Success) ? MessageBoxIcon.Asterisk : MessageBoxIcon.Exclamation;
                // Built after the file has been deleted and License.Initialize has run.
                string message = GetMessage(response, id, ActionType.Deactivation);
                // Display deactivation results
                Controller.UserPrompt(
                    message,
                    License.GetString("LicenseDeactivation"),
                    icon,
                    MessageBoxButtons.OK);
            });
            return response;
        }
        #endregion

        #region Activation methods
        /// <summary>
        /// Sends a license management request to the server.
        /// </summary>
        /// <param name="endpoint">The API endpoint URL for the action to perform.</param>
        /// <param name="body">The request body.</param>
        /// <returns>The activation response.</returns>
        private ActivationResponse Post(string endpoint, object body)
        {
            // The endpoint is added as a path segment under /license, so "renew" gives ServerUrl +
            // "/license/renew".
            string url = $"{Constants.ServerUrl}/license/{endpoint}";
            // Sent as JSON with the request class's property names, such as Lic_Id and
            // Volume_Serial.
            string requestBodyJson = JsonConvert.SerializeObject(body);
            var httpContent = new StringContent(requestBodyJson, Encoding.UTF8, "application/json");
            try
            {
                // Calling .Result blocks this thread until the response arrives. Callers run it on
                // a worker thread or, in RenewSilent, accept the block.
                string response = Controller.httpClient.PostAsync(url, httpContent).Result.Content.ReadAsStringAsync().Result;
                // An empty body is turned into an exception, so it ends up in the same NoInternet
                // branch below.
                if (response == string.Empty)
                    throw new Exception("Null http response");
                // The HTTP status code is never checked. Only the Result value in the JSON body is
                // used.
                return JsonConvert.DeserializeObject<ActivationResponse>(response);
            }
            catch
            {
                // If there is no internet connection
                return new ActivationResponse() { Result = ActivationResult.NoInternet };
            }
        }

        /// <summary>
        /// Creates an activation request object.
        /// </summary>
        /// <param name="licenseId">The license id.</param>
        /// <param name="removableDrive">The removable drive root directory.</param>
        /// <returns>The activation request.</returns>
        private ActivateRequest GetActivationRequest(string licenseId, string removableDrive = "")
        {
            string application = Controller.application;
            string computerName = SystemManagement.GetComputerName();
            string motherboardId = SystemManagement.GetMotherboardId();
            string manufacturer = Environment.MachineName;
            string userName = Environment.UserName;
            string packageId = Controller.packageId.ToString();
            string filename = GetLicenseSavePath(removableDrive);
            string volumeSerial = SystemManagement.GetDriveSerialNumber(GetLicenseSavePath(removableDrive));
            // Filename and Volume_Serial come from the same save path that CreateAndSaveLicense
            // later writes to, so they describe where the file will be.
            ActivateRequest ret_obj = new ActivateRequest() { Lic_Id = licenseId, Application = application, Computer_Name = computerName, Motherboard_Id = motherboardId, Machine_Manufacturer = manufacturer, User_Name = userName, Package_Id = packageId, Filename = filename, Volume_Serial = volumeSerial };
            return ret_obj;
        }

        /// <summary>
        /// Creates a renewal request object.
        /// </summary>
        /// <returns>The renewal request.</returns>
        private RenewRequest GetRenewRequest()
        {
            return new RenewRequest()
            {
                Lic_Id = License.Instance.Id,
                Application = Controller.application,
                Computer_Name = SystemManagement.GetComputerName(),
                Motherboard_Id = SystemManagement.GetMotherboardId(),
                Machine_Manufacturer = Environment.MachineName,
                User_Name = Environment.UserName,
                Package_Id = Controller.packageId.ToString(),
                Filename = File.Instance.Path,
                Volume_Serial = SystemManagement.GetDriveSerialNumber(File.Instance.Path)
            };
        }

        /// <summary>
        /// Creates a deactivation request object.
        /// </summary>
        /// <param name="licenseId">The license id.</param>
        /// <returns>The deactivation request.</returns>
        private DeactivateRequest GetDeactivationRequest(string licenseId)
        {
            // Deactivation sends an empty Filename and Volume_Serial, unlike activation and
            // renewal.
            return new DeactivateRequest()
            {
                Lic_Id = licenseId,
                Application = Controller.application,
                Computer_Name = SystemManagement.GetComputerName(),
                Motherboard_Id = SystemManagement.GetMotherboardId(),
                Machine_Manufacturer = Environment.MachineName,
                User_Name = Environment.UserName,
                Package_Id = Controller.packageId.ToString(),
                Filename = "",
                Volume_Serial = ""
            };
        }

        /// <summary>
        /// Creates and saves a license file.
        /// </summary>
        /// <param name="id">The license id of the license file.</param>
        /// <param name="response">The activation response.</param>
        /// <param name="removableDrive">The path for the removable drive.</param>
        /// <returns>Whether it was successful.</returns>
        private bool CreateAndSaveLicense(string id, ActivationResponse response, string removableDrive = "", string overrideDriveSerialNumber = "")
        {
            // "Net" is compared with case sensitivity. Any other Type, including null, is saved as
            // a local file.
            if (response.Type == "Net")
            {
                NetFile license = new NetFile(id);
                bool success = license.Save();
                // File.Instance is replaced even when the save failed, so it reflects whatever
                // exists on disk afterwards.
                File.Instance = File.GetFor(Controller.application);
                return success;
            }
            else
            {
                string fileNameOutput = GetLicenseSavePath(removableDrive);
                LocalFile license = LocalFile.FromActivationResponse(id, response);
                bool success = license.Save(fileNameOutput, overrideDriveSerialNumber);
                // Reloaded after saving so that Renew and Deactivate later use this file's Path.
                File.Instance = File.GetFor(Controller.application);
                return success;
            }
        }

        /// <summary>
        /// Gets the license file save path.
        /// </summary>
        /// <param name="removableDrive">The removable drive root directory.</param>
        private string GetLicenseSavePath(string removableDrive = "")
        {
            // A removable drive puts the file in the drive root. For example, "E:\" with
            // application "App" gives "E:\App.lic".
            if (!string.IsNullOrEmpty(removableDrive))
                return System.IO.Path.Combine(removableDrive, Controller.application + ".lic");
            // With no removable drive, the file goes to
            // %APPDATA%\VelmeMex\<application>\<application>.lic.
            string companyFolder = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "VelmeMex");
            string appFolder = System.IO.Path.Combine(companyFolder, Controller.application);
            string fileName = System.IO.Path.Combine(appFolder, Controller.application + ".lic");
            return fileName;
        }

        /// <summary>
        /// Returns the message string for an activation request.
        /// </summary>
        /// <param name="response">The response body.</param>
        /// <param name="licenseId">The license id.</param>
        /// <returns>The message.</returns>
        private string GetMessage(ActivationResponse response, string licenseId, ActionType actionType)
        {
            // Each entry is a lambda, so only the message for the actual result is formatted.
            var dict = new Dictionary<ActivationResult, Func<string>>
            {
                { ActivationResult.LicenseIDNotFound, () => License.GetString("LicenseIDNotFound", licenseId) },
                { ActivationResult.LicenseIDNotForThisApplication, () => License.GetString("LicenseNotForThisApplication_Simplified", licenseId, Controller.application) },
                { ActivationResult.LicenseExpired, () => 
                    {
                        var dict2 = new Dictionary<ActionType, string>
                        {
                            { ActionType.Activation, "Activated" },
                            { ActionType.Deactivation, "Deactivated" },
                            { ActionType.Renewal, "Renewed"}
                        };
                        // Builds the resource key from the action, for example Renewal gives
                        // "CannotBeRenewedExpired".
                        return License.GetString("CannotBe" + dict2[actionType] + "Expired", licenseId);
                    }
                },
                { ActivationResult.NoInternet, () => License.GetString(actionType.ToString() + "RequiresInternetConnection") },
                { ActivationResult.AlreadyActivated, () => License.GetString("AlreadyActivatedByUser", licenseId, response.UserName, response.ComputerName) },
                { ActivationResult.AbnormalStatus, () => License.GetString("AbnormalStatus", licenseId) },
                { ActivationResult.LicenseNotActive, () => License.GetString("CannotBeDeactivatedBecauseItIsNotActivated", licenseId) },
                { ActivationResult.Success, () => GetSuccessMessage(response, actionType) },
            };
            // Looks up the result directly, so only the results listed above have a message.
            return dict[response.Result]();
        }

        /// <summary>
        /// Message shown after a successful activation, renewal or deactivation.
        /// </summary>
        private string GetSuccessMessage(ActivationResponse response, ActionType actionType)
        {
            switch (actionType)
            {
                case ActionType.Activation:
                    var status = License.GetString("ActivationSuccess", response.Edition);
                    // Values of 100 or more skip the extra line. For 30, the message adds
                    // "DaysLeft" with 29.
                    if (response.AllowedActivations < 100)
                        status += "\n\n" + License.GetString("DaysLeft", (response.AllowedActivations - 1).ToString());
                    return status;
                case ActionType.Deactivation:
                    return License.GetString("DeactivationSuccess");
                case ActionType.Renewal:
                    return License.GetString("RenewalSuccess");
                default:
                    return string.Empty;
            }
        }

        /// <summary>
        /// Picks the message wording and the resource keys used in GetMessage.
        /// </summary>
        private enum ActionType
        {
            Activation,
            Deactivation,
            Renewal,
        }
        #endregion
    }
}
