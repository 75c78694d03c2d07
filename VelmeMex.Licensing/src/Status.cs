namespace VelmeMex.Licensing
{
    /// <summary>
    /// States of the loaded license, from startup through failures of a network license.
    /// </summary>
    public enum Status
    {
        Uninitialized,
        InitializationStarted,
        NotFound,
        UnknownError,
        InvalidFileContents,
        DifferentPackageId,
        Ok,
        NetLicenseInitializing,
        ConnectionToServerLost,
        NoMoreActivationsLeft,
        LicenseIdNotFound,
        DroppedByAnotherUser,
        Abnormal,
        Expired,
        /// <summary>A trial licence: the program runs for its trial period.</summary>
        TRIAL
    }
}
