/*
 * Result codes for the test namespace, with the same numbers as the Requests enum. The list ends
 * at AbnormalStatus and has no InvalidId.
 */
namespace VelmeMex.Licensing.Tests
{
    /// <summary>
    /// Activation result values, from the server.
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
        /// Same 91 as in the Requests enum, so a number read into either type means the same
        /// result.
        /// </summary>
        LicenseUsageExpired = 91,
        InVirtualMachine = 10,
        HASPNotFound = 11,
        ProductNotFoundInHasp = 12,
        HaspProductExpired = 13,
        HaspActiveSuccess = 14,
        HASPInvalid = 15,
        AbnormalStatus = 16
    }
}
