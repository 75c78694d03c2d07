namespace VelmeMex.Applications.WindowsForms.Utilities
{
    /// <summary>
    /// The update server's answer to a CheckForNewVersionRequest, read from its JSON reply.
    /// </summary>
    public class CheckForNewVersionResponse
    {
        /// <summary>The newest released version, e.g. 1.2.3.</summary>
        public string LatestVersion { get; set; }
        /// <summary>True when the licence's support plan has expired, so updates need a renewal.</summary>
        public bool LicenseExpired { get; set; }
        /// <summary>Licence ids the server has revoked, added to the local list of revoked licences.</summary>
        public string[] RevokedLicenses { get; set; }
    }
}
