/*
 * Same members in the same order as the Requests enum, so each implicit number matches, starting
 * with Ok at 0.
 */
namespace VelmeMex.Licensing.Tests
{
    internal enum NetLicenseResponseStatus
    {
        Ok,
        Expired,
        NotForThisApplication,
        NotASubscriptionLicenseId,
        Dropped,
        LicenseIdNotFound,
        InvalidHeartBeat,
        UsedByAnotherUser,
        OkOtherUserDropped,
        AbnormalStatus
    }
}
