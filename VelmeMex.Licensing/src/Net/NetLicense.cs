/*
 * The network-license form of License. It maps each Status to a title-bar message and prefixes
 * every message with the localized Subscription string.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace VelmeMex.Licensing.Net
{
    internal class NetLicense : License
    {
        /// <summary>
        /// Set by NetController from the User field of a Dropped response, and shown for
        /// DroppedByAnotherUser.
        /// </summary>
        internal string OtherUsername;
        public override string TitleBarText
        {
            get
            {
                return GetTitlebarText();
            }
        }

        private string GetTitlebarText()
        {
            // The Ok and Expired entries read ExpireDate.Value, so they need ExpireDate to be set;
            // NetController's SetLicenseDetails sets it from a non-null response together with
            // those statuses. Dates print day/month/year without padding.
            var messages = new Dictionary<Status, Func<string>>()
            {
                { Status.Uninitialized, () => "(the license has not been initialized)" },
                { Status.InitializationStarted, () => "(the initialization was started)" },
                { Status.NotFound, () => GetString("NoLicenseFound") },
                { Status.UnknownError, () => "(unknown error)" },
                { Status.InvalidFileContents, () => "(invalid license file contents)" },
                { Status.DifferentPackageId, () => "(packageId mismatch -- needs renewal)" },
                { Status.Ok, () => $"{Edition} ({GetString("Expires")} {ExpireDate.Value.ToString("d/M/yyyy")})" },
                { Status.NetLicenseInitializing, () => GetString("Initializing") },
                { Status.ConnectionToServerLost, () => GetString("CouldNotConnectToLicensingServerStatus") },
                { Status.NoMoreActivationsLeft, () => "(no more activations left)" },
                { Status.LicenseIdNotFound, () => GetString("NoLicenseFound") },
                { Status.DroppedByAnotherUser, () => $"({GetString("UsedByAnotherUser", OtherUsername)})" },
                { Status.Abnormal, () => GetString("AbnormalStatus", Id) ?? ""},
                { Status.Expired, () => $"({GetString("SubscriptionHasExpired", Id, ExpireDate.Value.ToString("d/M/yyyy"))})" },
            };

            // A Status with no entry here, such as one not listed above, makes the lookup throw.
            var message = messages[Status].Invoke();
            return $"{GetString("Subscription")} {message}";
        }
    }
}
