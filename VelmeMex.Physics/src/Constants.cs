/*
 * Holds shared numeric constants, among them a double-precision pi.
 */
namespace VelmeMex.Physics
{
    public class Constants
    {
        public const double E = 206010d;
        public const double Pi = 3.1415926535897931d;
    }
}
