/*
 * Result codes for activating, renewing and deactivating a license. Activator reads them from the
 * server's JSON reply and sets NoInternet and CouldNotSaveFileToDisk itself.
 */
namespace VelmeMex.Licensing.Requests
{
    /// <summary>
    /// All possible activation result values, from the server.
    /// </summary>
    internal enum ActivationResult
    {
        Undefined = 0,
        Success = 1,
        AlreadyActivated = 2,
        UnknownError = 3,
        NoInternet = 4,
        LicenseIDNotFound = 5,
        CouldNotSaveFileToDisk = 6,
        LicenseIDNotForThisApplication = 7,
        LicenseNotActive = 8,
        LicenseExpired = 9,
        /// <summary>
        /// Numbered 91, out of sequence. JSON numbers map to members by value, so each explicit
        /// number must match what the server sends.
        /// </summary>
        LicenseUsageExpired = 91,
        InVirtualMachine = 10,
        HASPNotFound = 11,
        ProductNotFoundInHasp = 12,
        HaspProductExpired = 13,
        HaspActiveSuccess = 14,
        HASPInvalid = 15,
        AbnormalStatus = 16,
        InvalidId = 17
    }
}
