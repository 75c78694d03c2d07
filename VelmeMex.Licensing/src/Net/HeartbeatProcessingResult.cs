/*
 * Describes what handling one heartbeat response leads to: wait IntervalSeconds before the next
 * try, or stop when Break is set.
 */
namespace VelmeMex.Licensing.Net
{
    /// <summary>
    /// The result of processing the heartbeat response
    /// </summary>
    internal class HeartbeatProcessingResult
    {
        public int IntervalSeconds;
        public bool Break;

        /// <summary>
        /// A null response gives a 5-second retry; StopHeartbeating leaves IntervalSeconds at 0
        /// with Break set.
        /// </summary>
        public static HeartbeatProcessingResult NullResponse_TryAgain() =>
            new HeartbeatProcessingResult() { IntervalSeconds = 5 };

        public static HeartbeatProcessingResult OkContinue(int seconds) =>
            new HeartbeatProcessingResult() { IntervalSeconds = seconds };

        public static HeartbeatProcessingResult StopHeartbeating() =>
            new HeartbeatProcessingResult() { Break = true };
    }
}
