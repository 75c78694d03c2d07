/*
 * Computes solar geometry from a day number, latitude and longitudes: declination, the sunrise or
 * sunset hour angle, solar-to-local clock time, and solar altitude and azimuth. There are two
 * sunrise/sunset routines, one keyed by Sun.EventType/TimeType and one keyed by the nested enums
 * behind the SunTim-returning overload. Both derive the hour angle from declination and turn it
 * into minutes around solar noon (720) at 4 minutes per degree. They then call
 * ConvertSolarTimeToLocalTime, which depends on GetDayOfTheYear and GetMonthDays. Every method is
 * static, and no state is shared.
 */
using System;
using static VelmeMex.Math.Util;

using Microsoft.VisualBasic.CompilerServices;

namespace VelmeMex.Physics
{
    using Math = System.Math;

    public class LegacyCode
    {
        /// <summary>
        /// Uses δ = 23.45·sin(360(284+n)/365). For n=172 the angle is 449.75°, whose sine is about
        /// 0.99999, so δ is about +23.45°. The product 360·(284+day) is computed in int before the
        /// division by 365d.
        /// </summary>
        public static double GetDeclinationAngle (int day)
        {
            double degrees = 360 * (284 + day) / 365d;
            return 23.45 * Math.Sin(DToR(degrees));
        }

        internal static string FindSunRiseORSunSetTime
            (Sun.EventType SunPosition, Sun.TimeType SunOrbitTime,
            double nLatitude_deg, double nLongitude_st, double nLongitude_loc, int NDay,
                ref int SolarHour, ref int SolarMinute,
                ref int LocalHour, ref int LocalMinute,
                ref double omega_deg)
        {
            double declinationAngle = GetDeclinationAngle(NDay);
            double delta_rad = DToR(declinationAngle);

            // Η φ που εμφανίζεται στον παρονομαστή του κλάσματος είναι το γεωγραφικό πλάτος
            double latitude_rad = DToR(nLatitude_deg);
            // Uses cos ω = −tan φ·tan δ. When the product lies outside [−1,1], Acos returns NaN.
            double omega_rad = Math.Acos((-Math.Tan(latitude_rad)) * Math.Tan(delta_rad));

            // In that case the method returns an empty string and leaves every ref output as the
            // caller passed it.
            if (double.IsNaN(omega_rad))
                return string.Empty;

            omega_deg = Math.Abs(RToD(omega_rad));
            if (SunPosition == Sun.EventType.SunRise)
            {
                // With ω=97.6°, 4ω = 390.4 minutes. Sunrise is 329.6 minutes, giving hour
                // floor(5.49)=5 and minute round(29.6)=30, which is 05:30. Sunset is 1110.4
                // minutes, which gives 18:30.
                SolarHour = (int)Math.Floor((720 - omega_deg * 4) / 60);
                SolarMinute = (int)Math.Round(720 - omega_deg * 4 - SolarHour * 60);
            }
            else
            {
                SolarHour = (int)Math.Floor((720 + omega_deg * 4) / 60);
                SolarMinute = (int)Math.Round(720 + omega_deg * 4 - SolarHour * 60);
            }
            // The hour is floored but the minute is rounded, so a remainder of 59.5 or more
            // becomes 60. This step carries it into the hour.
            if (SolarMinute >= 60)
            {
                SolarMinute = 0;
                SolarHour = SolarHour + 1;
            }

            // The sign makes morning hour angles negative and evening ones positive.
            if (SunPosition == Sun.EventType.SunRise)
                omega_deg = -omega_deg;

            // Only the ref outputs are used and the returned string is ignored, so local time is
            // filled in even when solar time is requested.
            ConvertSolarTimeToLocalTime(nLongitude_st, nLongitude_loc, NDay,
                SolarHour, SolarMinute,
                ref LocalHour, ref LocalMinute);

            if    (SunOrbitTime == Sun.TimeType.Solar)
            {
                return string.Format("{0}:{1}",
                    SolarHour.ToString().PadLeft(2, '0'),
                    SolarMinute.ToString().PadLeft(2, '0'));

            }
            else
            {
                return string.Format("{0}:{1}", 
                    LocalHour.ToString().PadLeft(2, '0'), 
                    LocalMinute.ToString().PadLeft(2, '0'));

            }
        }

        /// <summary>
        /// Local minutes = solar minutes + 4·(L_st − L_loc) − E, where E is an equation-of-time
        /// series in minutes over the day angle. For example, solar 300 minutes with L_st − L_loc =
        /// 6 and E = −3 gives 327 minutes, which is 05:27, or 06:27 inside the day range below.
        /// Results are not wrapped at 0 or 24 hours.
        /// </summary>
        private static string ConvertSolarTimeToLocalTime(double L_st, double L_loc, int nDay, int SolarHour, int SolarMinute, ref int LocalHour, ref int LocalMinute)
        {
            double rad = 360d * (nDay - 1) / 365;
            rad = DToR(rad);

            double E = 0.0172d + 0.3278d
                * Math.Cos(rad) - 7.3456d * Math.Sin(rad) - 3.3468d * Math.Cos(2 * rad)
                - 9.3544d * Math.Sin(2 * rad);

            // Multiply by 60 to get value in minutes: 
            float H1 = (int)Math.Round((double)((SolarHour * 60 + SolarMinute + 4 * (L_st - L_loc) - E)));
            // H1 is a whole number of minutes, so flooring and taking the remainder keep the
            // minute in 0–59 even for negative totals. For example, −10 becomes hour −1, minute
            // 50.
            LocalHour = (int)Math.Floor((double)((H1 / 60)));
            LocalMinute = (int)Math.Round(((double)(H1 - LocalHour * 60)));

            // These calls return 91 and 305. Both bounds are exclusive, so the extra hour applies
            // to days 92 through 304.
            int start_date = GetDayOfTheYear(4, 1);
            var end_date2 = GetDayOfTheYear(11, 1);

            if (nDay > start_date & nDay < end_date2)
                LocalHour = LocalHour + 1;

            return string.Format("{0}:{1}",
                LocalHour.ToString().PadLeft(2, '0'), 
                LocalMinute.ToString().PadLeft(2, '0'));
        }

        /// <summary>
        /// Adds the lengths of the months before Month, with February at 28 days: (4,1) gives
        /// 31+28+31+1 = 91. For Month ≤ 1 the loop does not run and DayOfMonth is returned
        /// unchanged. Neither argument is range-checked.
        /// </summary>
        public static int GetDayOfTheYear(int Month, int DayOfMonth)
        {
            int monthIndex;
            int dayOfMonth;
            var loopTo = Month - 1;
            for (monthIndex = 1; monthIndex <= loopTo; monthIndex++)
                DayOfMonth += GetMonthDays(monthIndex);
            dayOfMonth = DayOfMonth;
            return dayOfMonth;
        }

        /// <summary>
        /// Returns non-leap month lengths. Any value outside 1–12 falls through to 30.
        /// </summary>
        public static int GetMonthDays(int month)
        {
            switch (month)
            {
                case 1: return 31;
                case 2: return 28; 
                case 3: return 31;                
                case 4: return 30;                
                case 5: return 31;
                case 6: return 30;
                case 7: return 31; 
                case 8: return 31;
                case 9: return 30;
                case 10: return 31;
                case 11: return 30;
                case 12: return 31;
            }

            return 30;
        }

        public static void FindSolarAltitudeAndAzimuth
                    (double nLatitude, int NDay, int Hour, int Minute,
                    ref double alpha_deg, ref double gamma_s_deg,
                    ref double omega_deg, ref double delta_deg)
        {
            delta_deg = GetDeclinationAngle(NDay);
            double delta_rad = DToR(delta_deg);
            double latitude_rad = DToR(nLatitude);
            // The hour angle is 15° per hour from solar noon and is positive in the morning: 09:00
            // gives 0.25·(720−540) = 45°.
            omega_deg = 0.25 * (720 - (Hour * 60 + Minute));
            double omega_rad = DToR(omega_deg);
            double arg_1 = Math.Cos(latitude_rad) * Math.Cos(delta_rad) * Math.Cos(omega_rad) + Math.Sin(latitude_rad) * Math.Sin(delta_rad);
            // The clamp keeps floating-point excess beyond ±1 from turning Asin into NaN.
            if (arg_1 > 1)
                arg_1 = 1;
            else if (arg_1 < -1)
                arg_1 = -1;

            double alpha_rad = Math.Asin(arg_1);
            alpha_deg = RToD(alpha_rad);

            // Ευαίσθητο κομμάτι:
            double arg_2 = ((Math.Sin(alpha_rad) * Math.Sin(latitude_rad) - Math.Sin(delta_rad)) / (Math.Cos(alpha_rad) * Math.Cos(latitude_rad)));
            // The azimuth cosine is clamped before Acos. At φ=40°, δ=0 and noon, α=50° and the
            // quotient is tan 50°·tan 40° = 1, so γs = 0.
            if (arg_2 > 1)
                arg_2 = 1;
            else if (arg_2 < -1)
                arg_2 = -1;

            // Acos yields 0–180°, so the sign comes from the clock: negative before 12:00,
            // positive from 12:00 on.
            if (Hour * 60 + Minute < 720)
                gamma_s_deg = -Math.Abs(RToD(Math.Acos(arg_2)));
            else
            {
                gamma_s_deg = Math.Abs(RToD(Math.Acos(arg_2)));
            }
        }

        /// <summary>
        /// Performs the same computation without the hour-angle and declination outputs, taking
        /// declination from FindDeclinationAngle.
        /// </summary>
        public static void FindSolarAltitudeAndAzimuth(double nLatitude, int NDay, int Hour, int Minute, 
            ref double alpha_deg, ref double gamma_s_deg)
        {
            double delta_deg = FindDeclinationAngle(NDay);
            double delta_rad = DToR(delta_deg);
            double latitude_rad = DToR(nLatitude);
            double omega_deg = 0.25 * ((720) - ((Hour * 60) + Minute));
            double omega_rad = DToR(omega_deg);
            double arg_1 = Math.Cos(latitude_rad) * Math.Cos(delta_rad) * Math.Cos(omega_rad) + Math.Sin(latitude_rad) * Math.Sin(delta_rad);
            if (arg_1 > 1)
                arg_1 = 1;
            else if (arg_1 < -1)
            {
                arg_1 = -1;
            }

            double alpha_rad = Math.Asin(arg_1);
            alpha_deg = RToD(Math.Asin(arg_1));


            // ευαίσθητο κομμάτι:
            double arg_2 = (Math.Sin(alpha_rad) * Math.Sin(latitude_rad) - Math.Sin(delta_rad)) /
                (Math.Cos(alpha_rad) * Math.Cos(latitude_rad));
            if (arg_2 > 1)
                arg_2 = 1;
            else if (arg_2 < -1)
                arg_2 = -1;

            if (Hour * 60 + Minute < 720)
                gamma_s_deg = -Math.Abs(RToD(Math.Acos(arg_2)));
            else
            {
                gamma_s_deg = Math.Abs(RToD(Math.Acos(arg_2)));
            }
        }

        public class SunTim
        {
            private int _SolarHour;
            private int _SolarMinute;
            private int _LocalHour;
            private int _LocalMinute;
            private double _Omega;

            public int SolarHour { get => _SolarHour; }
            public int SolarMinute { get => _SolarMinute; }
            public int LocalHour { get => _LocalHour; }
            public int LocalMinute { get => _LocalMinute; }
            public double Omega { get => _Omega; }

            public SunTim(int solarHour, int solarMinute, int localHour, 
                int localMinute, double omega)
            {
                this._SolarHour = solarHour;
                this._SolarMinute = solarMinute;
                this._LocalHour = localHour;
                this._LocalMinute = localMinute;
                this._Omega = omega;
            }

            public string LocalString
            {
                get
                {
                    return string.Format("{0}:{1}", 
                        LocalHour.ToString().PadLeft(2, '0'),
                        LocalMinute.ToString().PadLeft(2, '0'));
                }
            }
        }

        public enum SunOrbitTimeIndex { SolarTime = 0, LocalTime = 1 }
        public enum SunPositionIndex { SunRise = 0, SunSet = 1 }

        /// <summary>
        /// Calls the private overload with LocalTime, discards its string and wraps the ref
        /// outputs, which start at 0, in a SunTim. That overload has no NaN early return.
        /// </summary>
        public static SunTim FindSunRiseORSunSetTime(SunPositionIndex sunPosition, 
            double latitude, double longitude_st, double longitude_loc, int dayOfYear)
        {
            int SolarHour, SolarMinute, LocalHour, LocalMinute;
            SolarHour = default; SolarMinute = default; LocalHour = default; LocalMinute = default;
            double omega_deg = default;
            FindSunRiseORSunSetTime(sunPosition, SunOrbitTimeIndex.LocalTime, 
                latitude, longitude_st, longitude_loc, dayOfYear,
                ref SolarHour, ref SolarMinute,
                ref LocalHour, ref LocalMinute,
                ref omega_deg);

            return new SunTim(SolarHour, SolarMinute, LocalHour, LocalMinute, omega_deg);
        }

        private static string FindSunRiseORSunSetTime(SunPositionIndex SunPosition, SunOrbitTimeIndex SunOrbitTime,
                double nLatitude, double nLongitude_st, double nLongitude_loc, int NDay, 
                ref int SolarHour, ref int SolarMinute, 
                ref int LocalHour, ref int LocalMinute, 
                ref double omega_deg)
        {
            var declinationAngle = FindDeclinationAngle(NDay);
            var delta_rad = DToR(declinationAngle);
            // Η φ που εμφανίζεται στον παρονομαστή του κλάσματος είναι το γεωγραφικό πλάτος 
            var latitude_rad = DToR(nLatitude);
            var omega_rad = Math.Acos(- Math.Tan(latitude_rad) * Math.Tan(delta_rad));
            omega_deg = Math.Abs(RToD(omega_rad));

            if (SunPosition == SunPositionIndex.SunRise)
            {
                // Here the hour is rounded, so the minute can range from −30 to 30. For example,
                // 350 minutes gives hour 6 and minute −10.
                SolarHour = (int) Math.Round((720 - (omega_deg * 4))  / 60);
                SolarMinute = (int) Math.Round(720 - (omega_deg * 4) - (SolarHour * 60));
            }
            else
            {
                SolarHour = (int) Math.Round((720 + (omega_deg * 4))  / 60);
                SolarMinute = (int) Math.Round(720 + (omega_deg * 4) - (SolarHour * 60));
            }
            if (SunPosition == SunPositionIndex.SunRise)
                omega_deg = -omega_deg;

            // The conversion uses only the total SolarHour·60+SolarMinute, so a negative minute
            // still yields the correct local time.
            ConvertSolarTimeToLocalTime(nLongitude_st, nLongitude_loc, NDay,
                SolarHour, SolarMinute,
                ref LocalHour, ref LocalMinute);

            // Turns hour 6, minute −10 into 5:50. Only the solar pair needs this step.
            if (SolarMinute < 0)
            {
                SolarHour -= 1;
                SolarMinute += 60;
            }
            // Hours are unpadded and minutes are zero-padded, as in 5:50.
            if (SunOrbitTime == SunOrbitTimeIndex.SolarTime)
                if (SolarMinute >= 10)
                    return Conversions.ToString(SolarHour) + ":" + Conversions.ToString(SolarMinute);
                else
                    return Conversions.ToString(SolarHour) + ":0" + Conversions.ToString(SolarMinute);
            else
                if (LocalMinute >= 10)
                    return Conversions.ToString(LocalHour) + ":" + Conversions.ToString(LocalMinute);
                else
                    return Conversions.ToString(LocalHour) + ":0" + Conversions.ToString(LocalMinute);
        }

        /// <summary>
        /// Uses the same formula as GetDeclinationAngle, but days above 365 count as 365 and the
        /// angle is computed in single precision. Day 355: 360·639/365 ≈ 630.25°, giving about
        /// −23.45°.
        /// </summary>
        public static double FindDeclinationAngle(int nDay)
        {
            if (nDay > 365)
                nDay = 365;
            double angle = (360f * (284f + nDay)) / 365f;
            angle = (angle * Math.PI) / 180.0d;
            return 23.45d * Math.Sin(angle);
        }
    }
}
