using System;
using System.IO;
using System.Net;

namespace VelmeMex.TSystem.Net.Ftp
{
    /// <summary>
    /// Uploads files to an FTP server with the given credentials. Remote paths that do not start
    /// with "/" are taken below the root folder.
    /// </summary>
    public class FtpClient
    {
        public string Host { get; }
        public string RootFolder { get; }
        private readonly NetworkCredential credentials;

        public FtpClient(string host, string username, string password, string rootFolder = "")
        {
            Host = host.TrimEnd('/');
            RootFolder = (rootFolder ?? "").Trim('/');
            credentials = new NetworkCredential(username ?? "", password ?? "");
        }

        /// <summary>
        /// ftp://host/root/remotePath, or ftp://host/remotePath for an absolute remote path.
        /// </summary>
        public string GetUri(string remotePath)
        {
            remotePath = remotePath.Replace('\\', '/');
            if (remotePath.StartsWith("/") || RootFolder == "")
                return Host + "/" + remotePath.TrimStart('/');
            return Host + "/" + RootFolder + "/" + remotePath;
        }

        /// <summary>
        /// Uploads the local file to the remote path, overwriting it; with createFolders the
        /// remote folders are made first (folders that exist already are passed over).
        /// </summary>
        public void Upload(string localFile, string remotePath, bool createFolders)
        {
            if (createFolders)
                CreateFolders(remotePath);
            var request = (FtpWebRequest)WebRequest.Create(GetUri(remotePath));
            request.Method = WebRequestMethods.Ftp.UploadFile;
            request.Credentials = credentials;
            request.UseBinary = true;
            var bytes = File.ReadAllBytes(localFile);
            request.ContentLength = bytes.Length;
            using (var s = request.GetRequestStream())
                s.Write(bytes, 0, bytes.Length);
            using (request.GetResponse()) { }
        }

        private void CreateFolders(string remotePath)
        {
            var parts = remotePath.Replace('\\', '/').Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
            var path = remotePath.StartsWith("/") ? "/" : "";
            for (var i = 0; i < parts.Length - 1; i++)
            {
                path += parts[i] + "/";
                try
                {
                    var request = (FtpWebRequest)WebRequest.Create(GetUri(path));
                    request.Method = WebRequestMethods.Ftp.MakeDirectory;
                    request.Credentials = credentials;
                    using (request.GetResponse()) { }
                }
                catch (WebException ex) when (ex.Response is FtpWebResponse r && r.StatusCode == FtpStatusCode.ActionNotTakenFileUnavailable)
                {
                    // The folder exists already.
                }
            }
        }
    }
}
