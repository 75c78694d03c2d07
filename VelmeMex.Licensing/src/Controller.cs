/*
 * Keeps the process-wide licensing settings (application name, package id, HTTP client,
 * motherboard id, reference date and prompt callback) in static fields, and picks one concrete
 * controller for the licence file's type. The full Initialize fills every field. The one-argument
 * overload only swaps Instance and keeps the other fields. UserPrompt calls the stored delegate,
 * so a full Initialize must run before any prompt. AfterNewOrAfterOpen_NoLicenseScreen reads
 * License.Instance to build a message for the current status.
 */
using System;
using System.Text;
using System.Windows.Forms;
using System.Net.Http;
using VelmeMex.Licensing.Requests;
using VelmeMex.Licensing.Activation;
using VelmeMex.Licensing.Null;
using VelmeMex.Licensing.Local;
using VelmeMex.Licensing.Net;
namespace VelmeMex.Licensing
{
    /// <summary>
    /// Subclasses decide how a licence is loaded from a file and how it is started, stopped and
    /// released; the static members are shared by every subclass.
    /// </summary>
    abstract class Controller
    {
        
        internal static string application;
        internal static long packageId;
        internal static HttpClient httpClient;
        internal static string motherBoardId;
        internal static DateTime dateNow;
        internal static Controller Instance { get; private set; }
        internal abstract License LoadLicense(File file);        
        static UserPromptDelegate UserPromptI;
        internal static string GetString(string key, params string[] values) => License.GetString(key, values);
        /// <summary>
        /// Puts the application name from Initialize in front of the caption; if the delegate was
        /// never stored, invoking it throws NullReferenceException.
        /// </summary>
        internal static DialogResult UserPrompt(string message, string caption, MessageBoxIcon icon, MessageBoxButtons buttons) => UserPromptI(message, application + " " + caption, icon, buttons);
        internal static void Initialize(string application, long packageId, File file,UserPromptDelegate userPrompt,HttpClient overrideHttpClient=null,string overrideMotherBoardId=null,DateTime? overrideDateNow=null,int heartbeatIntervalMs = 5000)
        {
            // A supplied client is used as is; only when none is given is a client with a three
            // second timeout built here.
            httpClient = overrideHttpClient ?? new HttpClient() { Timeout = new TimeSpan(0, 0, 3) };
            motherBoardId = overrideMotherBoardId ?? SystemManagement.GetMotherboardId();
            dateNow = overrideDateNow??DateTime.Now;
            Controller.application = application;
            Controller.packageId = packageId;
            // UserPromptI is assigned after the controller is created, so on the first call the
            // delegate is still unset while GetController runs.
            Instance = GetController(file,heartbeatIntervalMs);
            UserPromptI = userPrompt;
        }
        /// <summary>
        /// Re-selects the controller with the default five second heartbeat, even if the full
        /// Initialize was given another interval; all other static settings stay as they were.
        /// </summary>
        internal static void Initialize(File file)
        {
            Instance = GetController(file);
        }
        private static Controller GetController(File file,int heartbeatIntervalMs = 5000)
        {
            // A null file and any file type other than LocalFile or NetFile both yield a
            // NullController.
            if (file == null) return new NullController();
            if (file is LocalFile) return new LocalController();
            if (file is NetFile) return new NetController(heartbeatIntervalMs) ;
            return new NullController();
        }
        internal abstract void Start();
        internal abstract void Stop();
        internal abstract void ReleaseLicense();
        /// <summary>
        /// Does nothing when the status is Ok; otherwise shows one OK-only message made of a status
        /// headline, the restrictions description and, for some statuses, a hint.
        /// </summary>
        public static void AfterNewOrAfterOpen_NoLicenseScreen()
        {
            if (License.Instance.Status == Status.Ok) return;
            string message;
            string caption;
            switch (License.Instance.Status)
            {
                // The caption and the message headline use the same status-bar string, and the
                // message ends with the renew hint.
                case Status.DifferentPackageId:
                    caption = License.GetString("LicensePackageIDDifferent_StatusBar");
                    message = License.GetString("LicensePackageIDDifferent_StatusBar") + "\n\n" + License.Instance.Restrictions.Description() + "\n\n" +License.GetString("RenewLicense");
                    break;
                case Status.NotFound:
                    // Only NotFound ends with the activation hint; NoMoreActivationsLeft and the
                    // default case add no hint.
                    message = License.GetString("NoLicenseFound") + "\n\n" + License.Instance.Restrictions.Description()+ "\n\n"+License.GetString("ActivateLicense");
                    caption = License.GetString("NoLicenseFound");
                    break;
                case Status.NoMoreActivationsLeft:
                    message = License.GetString("NoMoreActivationsLeft") + "\n\n" + License.Instance.Restrictions.Description();
                    caption = License.GetString("NoMoreActivationsLeft");
                    break;
                default:
                    caption = License.GetString("LicenseInvalid");
                    message = License.GetString("LicenseInvalid") + "\n\n" + License.Instance.Restrictions.Description();
                    break;
            }
            UserPrompt(message, caption, MessageBoxIcon.Asterisk, MessageBoxButtons.OK);
        }
    }
}
