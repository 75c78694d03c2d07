namespace VelmeMex.Applications.WindowsForms.Utilities
{
    /// <summary>
    /// The JSON body UpdatesChecker posts to the update server's checkforupdates call: who asks
    /// (application, edition, version, licence, user, machine, language) and how many error reports
    /// this installation holds and has already sent.
    /// </summary>
    public class CheckForNewVersionRequest
    {
        public string Application { get; set; }
        public string Edition { get; set; }
        /// <summary>Three-part version, e.g. 1.2.3.</summary>
        public string Version { get; set; }
        public string LicenseId { get; set; }
        public string Username { get; set; }
        public string Computername { get; set; }
        /// <summary>"el" or "en".</summary>
        public string Language { get; set; }
        public int Activations { get; set; }
        /// <summary>Number of *.error_report files in the application's app-data folder.</summary>
        public int NrOfExceptions { get; set; }
        /// <summary>How many of those are marked as reported.</summary>
        public int NrOfReportedExceptions { get; set; }
    }
}
