/*
 * Keeps a network license alive by posting heartbeat requests from a background thread and writing
 * each result into License.Instance as status, edition and restrictions. LoadLicense only returns
 * an initializing placeholder. Start launches the loop, which posts, compares the response with
 * the previous one, and sleeps heartbeatIntervalMs until a stop result or stopPending ends it.
 * Stop, ReleaseLicense and the finalizer set stopPending, which the loop reads at the top of each
 * pass. Failed posts count as null responses, and the fifth failure in a row is reported as a lost
 * connection.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using VelmeMex.Licensing.Requests;

namespace VelmeMex.Licensing.Net
{
    internal class NetController : Controller
    {      
        private const int RequestTimeoutIntervalSeconds = 3;
        private string machine;
        private string username;
        /// <summary>
        /// Any non-null response resets this to zero.
        /// </summary>
        private int consecutiveNullResponses;
        private bool stopPending=false;
        private const int disconnectedThreshold = 5;
        private int heartbeatIntervalMs;
        /// <summary>
        /// Guards Start so that only one heartbeat thread is created.
        /// </summary>
        bool started = false;

        public NetController(int heartbeatIntervalMs = 5000)
        {
            this.heartbeatIntervalMs = heartbeatIntervalMs;
            machine = SystemManagement.GetComputerName();
            username = Environment.UserName;
        }
        /// <summary>
        /// Destructor, in case they didn't call Stop.
        /// </summary>
        ~NetController()
        {
            stopPending = true;
        }

        internal override License LoadLicense(File file)
        {            
            // Status stays initializing until the background loop processes a heartbeat.
            return new NetLicense {
                Id = ((NetFile)file).LicenseId,
                Status = Status.NetLicenseInitializing,
                Restrictions = Restrictions.InitializingNetLicense(License.Language, application)
            };
        }
        internal override void Start()
        {
            if (started) return;
            started = true;

            var loop = new Thread(Loop);
            // A background thread does not keep the process running when the application exits.
            loop.IsBackground = true;
            loop.Start();           
        }
       private void Loop()
        {            
            HeartBeatResponse previousResponse = null;
            while (true)
            {
                // Stop takes effect only here, so a loop that is sleeping finishes its current
                // interval first.
                if (stopPending) return;
                var request = GetHeartBeatRequest();
                var response = Post(request);
                var result = Process(response, previousResponse);
                if (result.Break) return;
                // Stored even when null, so the next comparison is made against that null.
                previousResponse = response;
                Thread.Sleep(heartbeatIntervalMs);                
            }                 
        }
        private HeartbeatProcessingResult Process(HeartBeatResponse current, HeartBeatResponse previous)
        {
            if (current == null) consecutiveNullResponses++;
            else consecutiveNullResponses = 0;

            // The equality test fires the warning once, on the fifth consecutive failure. Later
            // failures push the count past five and retry without prompting until a response
            // resets it to zero.
            if (ConnectionLost)
            {
                // The message depends on whether any heartbeat has moved the status off
                // initializing.
                var messageStringId = (License.Instance.Status == Status.NetLicenseInitializing) 
                    ? "CouldNotConnectToLicensingServer" : "ConnectionToLicenseServerLost";

                SetLicenseDetails(null);
                License.UpdateLicenseDetailsInUi();

                string message = GetString(messageStringId);
                string caption = GetString("Subscription");
                Controller.UserPrompt(message, caption, MessageBoxIcon.Warning, MessageBoxButtons.OK);                
                return HeartbeatProcessingResult.NullResponse_TryAgain();
            }

            if (current == null) return HeartbeatProcessingResult.NullResponse_TryAgain();

            // On Yes, a DropOtherUser request is sent and its response becomes the license
            // details. On No, heartbeating stops.
            if (current.Status == NetLicenseResponseStatus.UsedByAnotherUser)
            {
                var confirm = Controller.UserPrompt(current.ToUserPromptMessage(License.Language), GetString("Licensing"), MessageBoxIcon.Question, MessageBoxButtons.YesNo);
                if (confirm == DialogResult.No)
                {
                    return HeartbeatProcessingResult.StopHeartbeating();
                }
                else
                {
                    var dropOutRequest = GetHeartBeatRequest();
                    dropOutRequest.Action = HeartBeat.ActionType.DropOtherUser;
                    var dropOutResponse = Post(dropOutRequest);                    
                    SetLicenseDetails(dropOutResponse);
                    License.UpdateLicenseDetailsInUi();
                    return HeartbeatProcessingResult.OkContinue(dropOutResponse.GetServerDefinedHeartbeatInterval());
                }
            }

            // The UI is refreshed only when the response differs from the previous one.
            if (!HeartBeatResponse.Same(current, previous))
            {
                SetLicenseDetails(current);
                License.UpdateLicenseDetailsInUi();
            }

            if (current.Status == NetLicenseResponseStatus.Ok || current.Status == NetLicenseResponseStatus.OkOtherUserDropped)
                return HeartbeatProcessingResult.OkContinue(current.GetServerDefinedHeartbeatInterval());
            
            // Any other status warns and stops heartbeating, and Dropped also schedules save to be
            // disabled.
            Controller.UserPrompt(current.ToUserPromptMessage(License.Language), GetString("Licensing"), MessageBoxIcon.Warning, MessageBoxButtons.OK);
            if (current.Status == NetLicenseResponseStatus.Dropped)
                 DisableSaveIn5Minutes();
            return HeartbeatProcessingResult.StopHeartbeating();
        }

        private void DisableSaveIn5Minutes()
        {
            // Waits 300000 ms before turning off saving. If the thread is aborted during the
            // sleep, the catch lets the disabling still run.
            var disablingThread = new Thread(() => { 
                try { 
                    Thread.Sleep(300000); // sleep for 5 minutes
                } catch (ThreadAbortException) { // this is to be expected when in unit tests
                }
                License.Instance.Restrictions.CanSave = false;
                Controller.UserPrompt(GetString("SaveWasDisabled"), GetString("Licensing"), MessageBoxIcon.Warning, MessageBoxButtons.OK);                
            });
            disablingThread.IsBackground = true;
            disablingThread.Start();            
        }
        private bool ConnectionLost
        {
            get { return consecutiveNullResponses == disconnectedThreshold; }
        }
        private void SetLicenseDetails(HeartBeatResponse response)
        {
            // Ok and OkOtherUserDropped grant edition restrictions with an empty customer name.
            if (response != null &&
                (response.Status == NetLicenseResponseStatus.Ok
                || response.Status == NetLicenseResponseStatus.OkOtherUserDropped))
            {
                License.Instance.Modules = response.GetFieldValue("Modules");
                License.Instance.Edition = response.GetFieldValue("Edition");
                License.Instance.Restrictions = Restrictions.ForEdition(License.Language, application, License.Instance.Edition, int.MaxValue, string.Empty);
                License.Instance.Status = Status.Ok;
                License.Instance.ExpireDate = response.GetExpireDate();
            }
            else
            {
                // Every other case, including a null response, gets dropped-user restrictions, and
                // a null response also clears ExpireDate.
                if (response != null && response.Status == NetLicenseResponseStatus.Dropped)
                {
                    ((NetLicense)License.Instance).OtherUsername = response.GetFieldValue("User");
                }
                License.Instance.Status = GetStatus(response);
                License.Instance.ExpireDate = response?.GetExpireDate();
                License.Instance.Restrictions = Restrictions.RestrictionsForDroppedUser(License.Language, application);
            }
        }
        private Status GetStatus(HeartBeatResponse response)
        {
            if (response == null) return Status.ConnectionToServerLost;

            // A response status with no entry here throws KeyNotFoundException.
            var statuses = new Dictionary<NetLicenseResponseStatus, Status>()
            {
                { NetLicenseResponseStatus.Dropped, Status.DroppedByAnotherUser},
                { NetLicenseResponseStatus.Expired, Status.Expired},
                { NetLicenseResponseStatus.InvalidHeartBeat, Status.UnknownError},
                { NetLicenseResponseStatus.LicenseIdNotFound, Status.LicenseIdNotFound},
                { NetLicenseResponseStatus.NotASubscriptionLicenseId, Status.UnknownError},
                { NetLicenseResponseStatus.NotForThisApplication, Status.UnknownError},
                { NetLicenseResponseStatus.OkOtherUserDropped, Status.Ok},
                { NetLicenseResponseStatus.Ok, Status.Ok},
                { NetLicenseResponseStatus.UsedByAnotherUser, Status.NetLicenseInitializing},
                { NetLicenseResponseStatus.AbnormalStatus, Status.Abnormal},                
            };

            return statuses[response.Status];
        }

        private HeartBeatResponse Post(HeartBeat beat)
        {
            var url = "https://www.license-server.example/api/netlicense/heartbeat";
            var json = JsonConvert.SerializeObject(beat);
            var content = new StringContent(json, Encoding.UTF8, "application/json");

            try
            {
                // Blocks on Result. Any exception while sending, reading or deserializing becomes
                // a null response, which Process counts toward the lost-connection threshold.
                string responseString = httpClient.PostAsync(url, content).Result.Content.ReadAsStringAsync().Result;
                return JsonConvert.DeserializeObject<HeartBeatResponse>(responseString);
            }
            catch //catch okay, return null below
            {
                return null;
            }
        } 
        private HeartBeat GetHeartBeatRequest()
        {
            // Built fresh for each post, so it always carries the current License.Instance.Id.
            return new HeartBeat
            {
                LicenseId = License.Instance.Id,
                Application = application,
                Machine = machine,
                MotherboardId = motherBoardId,
                Username = username,
            };            
        }
        internal override void Stop()
        {
            stopPending = true;
        }
        internal override void ReleaseLicense()
        {
            // Stops the loop before asking the server to release the license, and the response is
            // ignored.
            stopPending = true;
            var request = GetHeartBeatRequest();
            request.Action = HeartBeat.ActionType.ReleaseLicense;
            Post(request);            
        }
    }
}
