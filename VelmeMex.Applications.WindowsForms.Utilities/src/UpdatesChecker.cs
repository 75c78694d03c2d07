/*
 * Asks a remote updates service whether a newer version exists and records the date of each check.
 * CheckForUpdates builds a request from values captured in the constructor plus error-report
 * counts. It posts that request as JSON on a background thread while a wait dialog is shown, then
 * may show an info dialog. After every check, today's date goes into a file in the application's
 * app-data folder, which ScheduledCheckPending reads back to decide whether another automatic
 * check is due.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Net.Http;
using System.Text;
using System.Windows.Forms;
using Newtonsoft.Json;
using VelmeMex.Licensing;

namespace VelmeMex.Applications.WindowsForms.Utilities
{
    public class UpdatesChecker
    {
        private string application;
        private string version;
        private string edition;
        private string licenseId;
        private string language;
        /// <summary>
        /// Captures the name, three-part version, license edition and id, and language code once,
        /// so every request from this instance carries the same values.
        /// </summary>
        public UpdatesChecker()
        {
            application = Applications.Application.Current.Name;
            version = TSystem.Version.GetVersion3Parts(Applications.Application.Current.Version).ToString();   // E.g. 1.2.3
            edition = License.Instance.Edition;
            licenseId = License.Instance.Id;
            language = Applications.Application.Current.Language == "Greek" ? "el" : "en";   // E.g. "el" or "en".
        }

        /// <param name="manuallyTriggered">If true, we will show "No updates are available" message if it is the latest version.</param>
        public CheckForNewVersionResponse CheckForUpdates( bool manuallyTriggered)
        {
            CheckForNewVersionRequest request = GetRequest();
            CheckForNewVersionResponse response = null;

            string msg = SimpleLocalization.L( "Checking for updates. Please wait...", "Έλεγχος για νεότερη έκδοση. Παρακαλώ περιμένετε...");
            // The thread stores the result in the captured local, which is read only after
            // ShowDialog returns.
            System.Threading.Thread thread = new System.Threading.Thread(() =>
            {
                response = GetResponse(request);
            });
            VelmeMex.WindowsForms.WaitFormThreaded frm = new VelmeMex.WindowsForms.WaitFormThreaded(msg, thread);
            frm.ShowDialog();

            // A null response from a failed call skips the dialog but still stamps the date file,
            // so a failed check also postpones the next scheduled one.
            if (response != null)
                HandleResponse(response, manuallyTriggered);

            File.WriteAllText(UpdatesCheckFile, DateTime.Now.ToString("yyyy-MM-dd"));
            return response;
        }

        private CheckForNewVersionRequest GetRequest()
        {
            (int nrOfExceptions, int nrOfReportedExceptions) = ErrorReports.GetErrorReportsStatistics(application);
            // Activations is always sent as zero.
            return new CheckForNewVersionRequest
            {
                Application = application,
                Edition = edition,
                Version = version,
                LicenseId = licenseId,
                Username = Environment.UserName,
                Computername = Environment.MachineName,
                Language = language,
                Activations = 0,
                NrOfExceptions = nrOfExceptions,
                NrOfReportedExceptions = nrOfReportedExceptions
            };
        }

        private string GetBaseUrl()
        {
            string res = "https://updates.example";         // Production server.
            return res;
        }
        private CheckForNewVersionResponse GetResponse(CheckForNewVersionRequest request)
        {
            string url = GetBaseUrl() + "/api/checkforupdates";
            string data = JsonConvert.SerializeObject(request);
            StringContent stringContent = new StringContent(data, Encoding.UTF8, "application/json");
            HttpClient client = new HttpClient();
            CheckForNewVersionResponse response = null;
            try
            {
                // Blocks on both async calls. Any network, HTTP or JSON failure lands in the empty
                // catch and leaves response null.
                string content = client.PostAsync(url, stringContent).Result.Content.ReadAsStringAsync().Result;
                response = JsonConvert.DeserializeObject<CheckForNewVersionResponse>(content);
            }
            catch { }
            finally { client.Dispose(); }

            return response;
        }

        internal static bool NewerVersionExists(string latestVersion)
        {
            // Compares System.Version values rather than strings, so 1.10.0 counts as newer than
            // 1.9.0.
            Version vLatest = TSystem.Version.GetVersion3Parts(latestVersion );
            Version vCurr = TSystem.Version.GetVersion3Parts(Applications.Application.Current.Version);
            return vLatest > vCurr;
        }

        private static void HandleResponse(CheckForNewVersionResponse response, bool manuallyTriggered)
        {
            // Shows the dialog when a newer version exists, when the user asked, or when the
            // license expired. Only an automatic check on an up-to-date, unexpired license returns
            // silently.
            if (!NewerVersionExists(response.LatestVersion) && !manuallyTriggered && !response.LicenseExpired)
                return;

            frmUpdatesInfo form = new frmUpdatesInfo(response.LatestVersion, response.LicenseExpired, manuallyTriggered, License.Instance);
            form.ShowDialog();
        }

        public bool ScheduledCheckPending()
        {
            // TimeSpan.Days counts whole days. A stored date of the 1st gives 15 at noon on the
            // 16th, so no check is pending, and 16 on the 17th, so a check is pending.
            return (DateTime.Now - LastCheckForUpdates()).Days > 15;
        }

        private string UpdatesCheckFile => Path.Combine( LocalDisk.AppDataApplicationFolder( application ) , "lastcheckforupdates");

        private DateTime LastCheckForUpdates()
        {
            // A date far in the past makes a missing or unreadable file count as overdue.
            DateTime res = new DateTime(2000, 1, 1);
            if (!File.Exists(UpdatesCheckFile))
                return res;

            try
            {
                string sDate = File.ReadAllText(UpdatesCheckFile);
                string[] fragments = sDate.Split('-');
                // Expects the yyyy-MM-dd text written by CheckForUpdates. Too few parts or
                // non-numeric parts fall to the catch.
                res = new DateTime(int.Parse(fragments[0]), int.Parse(fragments[1]), int.Parse(fragments[2]));
            }
            catch
            {
                res = new DateTime(2000, 1, 1);
            }

            return res;
        }

        /// <summary>
        /// Builds a fresh checker, so application and license values are read again at call time.
        /// </summary>
        public static bool NeedToCheckForUpdates(string application) => new UpdatesChecker().ScheduledCheckPending();
    }
}
