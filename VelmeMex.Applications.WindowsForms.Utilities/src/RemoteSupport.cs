using System.Diagnostics;
using System.IO;
using System.Net;

namespace VelmeMex.Applications.WindowsForms.Utilities
{
    public static class RemoteSupport
    {
        /// <summary>
        /// Path of the remote support tool executable.
        /// Typically: C:\Users\USER_NAME\Roaming\VelmeMex\remote_support_tool.exe
        /// </summary>
        private static string ToolExeFilePath => Path.Combine(LocalDisk.AppDataVelmeMexFolder, "remote_support_tool.exe");

        /// <summary>
        /// URI of the remote support tool executable.
        /// </summary>
        private static string DownloadToolUrl =>
            "https://get.anydesk.com/YOUR_CLIENT_ID/AnyDesk_VelmeMex_Client.exe";

        /// <summary>
        /// Once per two weeks do a fresh download of the remote support tool. It is an installation-less
        /// executable, and we don't know how the remote support party can escalate privileges, so we
        /// don't want to delete it after use - so after 15 days we force a refresh. This is also to make
        /// sure the latest bug-fixed version will be downloaded.
        /// Typically: It will check %USERPROFILE%\AppData\Roaming\VelmeMex\remote_support_tool.exe
        /// </summary>
        private static bool NeedToDownloadTool()
        {
            if (!File.Exists(ToolExeFilePath))
                return true;
            var fi = new FileInfo(ToolExeFilePath);
            return (System.DateTime.Now - fi.CreationTime).Days > 15;
        }

        /// <summary>
        /// Start the downloaded third-party remote support tool.
        /// </summary>
        public static void Start()
        {
            if (NeedToDownloadTool())
            {
                using (var client = new WebClient())
                {
                    client.DownloadFile(DownloadToolUrl, ToolExeFilePath);
                }
            }

            Process.Start(ToolExeFilePath);
        }
    }
}
