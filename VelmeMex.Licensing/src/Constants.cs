namespace VelmeMex.Licensing
{
    /// <summary>
    /// Contains constant values used by the library.
    /// </summary>
    internal static class Constants
    {
        /// <summary>
        /// The server URL.
        /// </summary>
        public const string ServerUrl = "https://www.licensing-server.example";
        /// <summary>
        /// The heartbeat interval, in seconds. Client sends a message to the server every this many seconds.
        /// </summary>
        public const int HeartBeatIntervalSeconds = 5;
    }
}
