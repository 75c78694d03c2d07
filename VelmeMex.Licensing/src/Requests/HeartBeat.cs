/*
 * Payload of one heartbeat: which user on which machine uses which license, plus an Action that
 * asks to release this license or drop another user.
 */
using System;
using VelmeMex.Encryption;

namespace VelmeMex.Licensing.Requests
{
    internal class HeartBeat
    {
        public enum ActionType
        {
            None = 0,
            ReleaseLicense = 1,
            DropOtherUser = 2,
        }

        public string Application;
        public string LicenseId;
        public string Username;
        public string Machine;
        public string MotherboardId;
        public ActionType Action;
    }
}
