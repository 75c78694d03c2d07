/*
 * Exposes the current licence as a static singleton and drives its life cycle. Initialize sets up
 * localization, finds the licence file and sets up Controller. It then loads the licence through
 * the chosen controller, tries a silent renew when the package id differs, passes the details to
 * the UI callback and starts the controller. The parameterless Initialize reloads after the file
 * changes, and OnApplicationExit stops the controller and releases the licence. Static helpers
 * check user actions against Restrictions, map command names to dialogs, and keep a
 * comma-separated list of revoked licence ids in a hidden file under the user's application data
 * folder.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using VelmeMex.Localization;
using System.Windows.Forms;
using System.Net.Http;
using VelmeMex.Licensing.Null;
using VelmeMex.Licensing.Requests;
using VelmeMex.Licensing.Activation;
using Activator = VelmeMex.Licensing.Activation.Activator;

namespace VelmeMex.Licensing
{
    /// <summary>
    /// License singleton
    /// </summary>
    public abstract class License
    {
        /// <summary>
        /// Set by Initialize and invoked by UpdateLicenseDetailsInUi, so it must be non-null before
        /// any reload or UI update.
        /// </summary>
        protected static Action<License> UpdateDetails;
        internal static Localizer localizer;
        internal static string Language;
        public string Id { get; internal set; }
        public Status Status;
        public string Edition { get; internal set; }
        public Restrictions Restrictions;
        public DateTime? ExpireDate;
        public string CustomerName { get; internal set; }
        public int CustomerId { get; internal set; }
        public string Modules { get; internal set; }
        /// <summary>
        /// With no Id it returns the general profile page. Otherwise the text "LicenseId=" plus the
        /// Id is encoded as ASCII, then as Base64, and appended as the access value; for Id "42"
        /// that is LicenseId=42, which becomes TGljZW5zZUlkPTQy.
        /// </summary>
        public string WebLink { get {
                if (Id==null) return "https://www.vendor-portal.example/customer/profile";
                var rawText = "LicenseId=" + Id.ToString();
                var bytes = Encoding.ASCII.GetBytes(rawText);
                var base64 = Convert.ToBase64String(bytes); 
                return "https://www.vendor-portal.example/customer/login?access=" + base64; 
            } }
        /// <summary>
        /// Both watermark texts read through to Restrictions, so Restrictions must be set before
        /// they are read.
        /// </summary>
        public string WatermarkText1 => Restrictions.WatermarkText1;
        public string WatermarkText2 => Restrictions.WatermarkText2;
        protected License() { }
        public static License Instance { get; private set; }


        public static void Initialize(string language, string application, long packageId,UserPromptDelegate userPrompt, Action<License> updateDetails,HttpClient clientMock = null,string overrideMotherboardId=null,DateTime? lastDateVerification=null,int heartBeatInterval = 5000,int httpTimeout = 3000,string publicKey = null)
        {
            Language = language;
            localizer = new Localizer(language, "LicenseManager");
            // The same date fallback runs again inside Controller.Initialize, so both places end
            // with the given date or the current time.
            Controller.dateNow = lastDateVerification ?? DateTime.Now;
            // File.Instance must be set before Controller.Initialize, which chooses the controller
            // type from this file.
            File.Instance = File.GetFor(application);

            // A new client with httpTimeout milliseconds is built whenever no mock is passed, so
            // Controller's own three second fallback is never used from here.
            Controller.Initialize(application, packageId, File.Instance,userPrompt,clientMock ?? new HttpClient() { Timeout = TimeSpan.FromMilliseconds(httpTimeout) },overrideMotherboardId,lastDateVerification,heartBeatInterval);
            UpdateDetails = updateDetails;
            // LoadLicense must return a non-null licence, because its Status is read on the next
            // line.
            Instance = Controller.Instance.LoadLicense(File.Instance);
            // A package id mismatch starts a silent renew; this method does not reload Instance
            // after it.
            if (Instance.Status == Status.DifferentPackageId)
            {
                var activator = new Activator();
                activator.RenewSilent();
            }
            // The UI callback gets the loaded licence before the controller starts.
            UpdateLicenseDetailsInUi();
            Controller.Instance.Start();
        }
        /// <summary>
        /// Builds an in-memory local licence with Ok status and does not touch files or Controller;
        /// Language is not stored. With the default 999 days, Description adds no remaining-count
        /// line.
        /// </summary>
        public static void InitMock(string language, string application, string edition, int daysRemaining=999,string customerName= "TestCustomer",string modules = "")
        {
            localizer = new Localizer(language,"LicenseManager");
            Instance=new Local.LocalLicense();
            Instance.Modules = string.Empty;
            Instance.Edition = edition;
            Instance.Restrictions = Restrictions.ForEdition(language, application, edition, daysRemaining, customerName);
            Instance.Status = Status.Ok;
            Instance.Modules = modules;
        }
        /// <summary>
        /// Reload after the licence file changes: the running controller is stopped first, the file
        /// is looked up again by the stored application name, and the controller is re-selected
        /// before loading, updating the UI and starting. It relies on a previous full Initialize
        /// for the application name and the UI callback.
        /// </summary>
        public static void Initialize()
        {
            Controller.Instance.Stop();
            var file = File.GetFor(Controller.application);
            Controller.Initialize(file);
            Instance = Controller.Instance.LoadLicense(file);
            UpdateLicenseDetailsInUi();
            Controller.Instance.Start();
        }
        public static void OnApplicationExit()
        {
            Controller.Instance.Stop();
            Controller.Instance.ReleaseLicense();
        }
        internal static void UpdateLicenseDetailsInUi()
        {
            UpdateDetails(Instance);
        }
        public static void Activate()
        {
            var wf = new frmActivate();
            wf.ShowDialog();
        }
        public static void Deactivate()
        {
            var wf = new frmDeactivate();
            wf.ShowDialog();
        }
        /// <summary>
        /// async void lets it be stored as a System.Action in Action; callers cannot await it, and
        /// the response is not used here.
        /// </summary>
        public static async void Renew()
        {
            var activator = new Activator();
                ActivationResponse response = await activator.Renew(Instance.Id);
        }

        /// <summary>
        /// Reads and splits the whole file on every access and returns a new list, so changing the
        /// result does not change the file. A missing file gives an empty list, and an existing
        /// empty file gives one empty-string entry.
        /// </summary>
        public static List<string> RevokedLicenses
        {
            get
            {
                if (!System.IO.File.Exists(RevokedLicensesFile)) return new List<string>();
                return System.IO.File.ReadAllText(RevokedLicensesFile).Split(',').ToList();
            }
        }
        /// <summary>
        /// The folder is not created here, so writing through this path needs the VelmeMex folder
        /// under application data to exist.
        /// </summary>
        private static string RevokedLicensesFile { get => System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "VelmeMex", "rvl"); }
        /// <summary>
        /// Adds only ids not already stored and writes only if at least one was added; stored "a,b"
        /// merged with b and c is saved as "a,b,c".
        /// </summary>
        public static void AddToLocalRevokedLicensesAndSave(List<string> revokedLicenses)
        {
            var existing = RevokedLicenses; 
            var modified = false;
            foreach (var l in revokedLicenses)
            {
                if(!existing.Contains(l))
                {
                    existing.Add(l);
                    modified = true;
                }
            }
            if (!modified) return;
            var txt = string.Join(",",existing);
            // The attributes are reset to Normal before writing because overwriting a hidden file
            // with WriteAllText fails; Hidden is added again after writing, keeping any other
            // attributes.
            if(System.IO.File.Exists(RevokedLicensesFile))
            {
                System.IO.File.SetAttributes(RevokedLicensesFile, System.IO.FileAttributes.Normal);
            }
            System.IO.File.WriteAllText(RevokedLicensesFile, txt);
            System.IO.File.SetAttributes(RevokedLicensesFile, System.IO.File.GetAttributes(RevokedLicensesFile) | System.IO.FileAttributes.Hidden);
        }
        /// <summary>
        /// Deletes the current licence file and reloads, so the next load uses whatever file
        /// File.GetFor then returns.
        /// </summary>
        public static void ForceDeactivate()
        {
            System.IO.File.Delete(File.Instance.Path);
            Initialize();
        }



        #region Enumeration
        /// <summary>
        /// A new list on every read; LicenseDetails is in this set but AvailableCommands never
        /// returns it.
        /// </summary>
        public static List<string> CommandSet => new List<string>()
        {
            "ActivateLicense",
            "DeactivateLicense",
            "LicenseDetails",
            "WebProfile",
            "RenewLicense"
        };
        /// <summary>
        /// A NullLicense offers only activation. Any other licence offers the web profile and then
        /// either renewal, when the package id differs, or deactivation.
        /// </summary>
        public static List<string> AvailableCommands
        {
            get
            {
                var options = new List<string>();
                if (Instance is NullLicense)
                {
                    options.Add("ActivateLicense");
                    return options;
                }
                options.Add("WebProfile");
                if (Instance.Status == Status.DifferentPackageId)
                {
                    options.Add("RenewLicense");
                    return options;
                }
                options.Add("DeactivateLicense");
                return options;
            }
        }
        public static bool CommandIsAvailable(string command)
        {
            // Comparison is case-insensitive; a null command throws.
            return AvailableCommands.Any(c => c.ToLowerInvariant() == command.ToLowerInvariant());
        }
        /// <summary>
        /// The table is rebuilt on every call and keyed by lower-case names. Both the short and the
        /// License-suffixed names map to activate and deactivate, unknown names do nothing, and
        /// availability is not checked here.
        /// </summary>
        public static void Action(string action)
        {
            Dictionary<string, System.Action> actions = new Dictionary<string, System.Action>();
            // Passes WebLink to Process.Start, which opens it with the system's default handler.
            actions["webprofile"] = new System.Action(() => System.Diagnostics.Process.Start(Instance.WebLink));
            actions["activate"] = new System.Action(Activate);
            actions["deactivate"] = new System.Action(Deactivate);
            actions["activatelicense"] = new System.Action(Activate);
            actions["deactivatelicense"] = new System.Action(Deactivate);
            actions["licensedetails"] = new System.Action(ShowLicenseInfoWindow);
            actions["renewlicense"] = new System.Action(Renew);
            if (actions.ContainsKey(action.ToLowerInvariant())) actions[action.ToLowerInvariant()]();
        }

        #endregion
        internal static string GetString(string key, params string[] values) => localizer.GetString(key, values);

        public static void AfterNewOrAfterOpen_NoLicenseScreen()
        {
            Controller.AfterNewOrAfterOpen_NoLicenseScreen();
        }
        /// <summary>
        /// Multi-line summary; the customer name line appears only for a non-blank name, the
        /// customer id line only for an id above zero, and the file line only when File.Instance
        /// exists.
        /// </summary>
        public string Description
        {
            get
            {
                StringBuilder description = new StringBuilder();
                description.AppendLine("License Nr: " + Id);
                description.AppendLine("Application: " + Controller.application);
                description.AppendLine("Edition: " + Edition);
                description.AppendLine("Add-ons: " + Modules);
                if (!string.IsNullOrWhiteSpace(CustomerName)) description.AppendLine("Customer name: " + CustomerName);
                if (CustomerId >0) description.AppendLine($"Customer Id: {CustomerId}");
                if (File.Instance != null) description.AppendLine("File: " + File.Instance.Path);
                description.AppendLine("Status: " + Status.ToString());
                description.AppendLine($"PackageId: {Controller.packageId}");
                description.AppendLine("Web link: " + WebLink);
                return description.ToString();
            }
        }
        /// <summary>
        /// Prefix for denial messages: the localized reason for NotFound, NoMoreActivationsLeft or
        /// Expired followed by a space, or an empty string for any other status. The key check uses
        /// this object's Status, but the lookup and the Expired text read Instance; Can reads it on
        /// Instance, so both refer to the same licence there. Expired needs ExpireDate to have a
        /// value and prints day and month without leading zeros.
        /// </summary>
        private string NoLicenseStatus
        {
            get
            {
                var strings = new Dictionary<Status, Func<string>>
                    {
                        {Status.NotFound,()=> localizer.GetString("NoLicenseFound") + "." },
                        {Status.NoMoreActivationsLeft,()=>localizer.GetString("LicenseUsageExpired",Id)},
                        {Status.Expired,()=> localizer.GetString("SubscriptionHasExpired",Instance.Id,Instance.ExpireDate.Value.ToString("d/M/yyyy"))} 
                    };
                if (!strings.ContainsKey(Status)) return string.Empty;
                return strings[Instance.Status]() + " ";
            }
        }
        /// <summary>
        /// Returns ability unchanged and shows a warning only when it is false and notify is true;
        /// for NotFound and SaveDisabled the message is the NoLicenseFound text, ".", a space, then
        /// the SaveDisabled text.
        /// </summary>
        private static  bool Can(bool ability, bool notify, string messageKey)
        {
            if ( !ability & notify)
            {
                string message = Instance.NoLicenseStatus + localizer.GetString(messageKey);
                Controller.UserPrompt(message, GetString("Licensing"), MessageBoxIcon.Exclamation, MessageBoxButtons.OK);
            }
            return ability;
        }
        public static bool CanCreateNewProject(bool notifyIfNot) => Can(Instance.Restrictions.CanCreateNewProject, notifyIfNot, "CreateNewProjectDisabled");
        public static bool CanOpenProject(bool notifyIfNot) => Can(Instance.Restrictions.CanOpenProject, notifyIfNot, "OpenDisabled");
        public static bool CanSave(bool notifyIfNot) => Can(Instance.Restrictions.CanSave, notifyIfNot, "SaveDisabled");
        public static bool CanPrint(bool notifyIfNot) => Can(Instance.Restrictions.CanPrint, notifyIfNot, "PrintDisabled");
        public abstract string TitleBarText { get; }
        /// <summary>
        /// Replaces only the client shared through Controller, without reinitializing anything.
        /// </summary>
        public static void ResetHttpClientMock(HttpClient client)
        {
            
            Controller.httpClient = client;
        }
        public static void ShowLicenseInfoWindow()
        {
            var frm = new frmLicenseInfo();
            frm.ShowDialog();
        }
    }
}
