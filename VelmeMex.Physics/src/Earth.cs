/*
 * Earth helpers: a day-of-year lookup forwarded to LegacyCode, and nested constants for gravity,
 * axial tilt and the solstice day numbers of a non-leap year.
 */
namespace VelmeMex.Physics
{
    public class Earth
    {
        public static int GetDayOfTheYear(int month, int dayOfMonth)
        {
            return LegacyCode.GetDayOfTheYear(month, dayOfMonth);
        }

        public class Constants
        {
            public const double Gravitational = 9.81d;

            /// <summary>Κλίση του άξονα της Γης ως προς το επίπεδο της εκλειπτικής του τροχιάς.</summary>
            public const double TiltAngleDegrees = 23.45d;
            /// <summary>
            /// 172 = 31+28+31+30+31+21 counts June 21 with a 28-day February; 355 = 334+21 does the
            /// same for December 21.
            /// </summary>
            public const int June21DayOfTheYear = 172;
            public const int SummerSolsticeDayOfTheYear = June21DayOfTheYear;
            public const int December21DayOfTheYear = 355;
            public const int WinterSolsticeDayOfTheYear = December21DayOfTheYear;
        }
    }
}
