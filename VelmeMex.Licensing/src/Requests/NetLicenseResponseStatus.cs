/*
 * Status codes for a network license reply. With no explicit numbers, each value follows its
 * position, starting with Ok at 0.
 */
namespace VelmeMex.Licensing.Requests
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
