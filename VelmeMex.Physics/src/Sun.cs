using System;
using static VelmeMex.Math.Util;

namespace VelmeMex.Physics
{
    using Math = System.Math;

    /// <summary>
    /// The sun's position and its rising and setting times at a place on a (non leap) day of the
    /// year. Angles are in degrees; azimuths count from south, negative towards east (morning)
    /// and positive towards west (afternoon), as in LegacyCode.
    /// </summary>
    public class Sun
    {
        public enum EventType { SunRise = 0, SunSet = 1 }

        /// <summary>
        /// Solar time (12:00 is solar noon) or local clock time.
        /// </summary>
        public enum TimeType { Solar = 0, Local = 1 }

        /// <summary>
        /// A moment of sunrise or sunset, in the time kind it was asked for.
        /// </summary>
        public class Time
        {
            private readonly int _hour;
            private readonly int _minute;
            private readonly double _azimuth;

            public Time(int hour, int minute, double azimuth)
            {
                _hour = hour;
                _minute = minute;
                _azimuth = azimuth;
            }

            public int Hour => _hour;
            public int Minute => _minute;

            /// <summary>
            /// The sun's azimuth at that moment (on the horizon).
            /// </summary>
            public double Azimuth => _azimuth;

            /// <summary>
            /// Returns the time in the form "hh:mm", e.g. "06:15".
            /// </summary>
            public override string ToString()
            {
                return string.Format("{0}:{1}", _hour.ToString().PadLeft(2, '0'), _minute.ToString().PadLeft(2, '0'));
            }
        }

        /// <summary>
        /// Where the sun stands: its altitude over the horizon and its azimuth.
        /// </summary>
        public class Position
        {
            private readonly double _altitude;
            private readonly double _azimuth;

            public Position(double altitude, double azimuth)
            {
                _altitude = altitude;
                _azimuth = azimuth;
            }

            public double Altitude => _altitude;
            public double Azimuth => _azimuth;

            /// <summary>
            /// True while the sun stands over the horizon (altitude above 0°).
            /// </summary>
            public bool SunHasRisenOverTheHorizon => _altitude > 0;
        }

        /// <summary>
        /// Returns the time of sunrise or sunset, or null when the sun neither rises nor sets that
        /// day (polar day or night).
        /// </summary>
        /// <param name="longitude">Longitude of the place.</param>
        /// <param name="refLongitude">Reference (standard time) longitude.</param>
        public static Time GetTime(EventType eventType, double latitude, double longitude,
            double refLongitude, int dayOfYear, TimeType timeType)
        {
            int solarHour = 0, solarMinute = 0, localHour = 0, localMinute = 0;
            double omega_deg = 0;
            string text = LegacyCode.FindSunRiseORSunSetTime(eventType, timeType,
                latitude, refLongitude, longitude, dayOfYear,
                ref solarHour, ref solarMinute, ref localHour, ref localMinute, ref omega_deg);
            if (string.IsNullOrEmpty(text))
                return null;

            // On the horizon the altitude is 0, so cos γs = −sin δ / cos φ; the sign follows the
            // hour angle (negative at sunrise).
            double delta_rad = DToR(LegacyCode.GetDeclinationAngle(dayOfYear));
            double cosAzimuth = -Math.Sin(delta_rad) / Math.Cos(DToR(latitude));
            cosAzimuth = Math.Max(-1, Math.Min(1, cosAzimuth));
            double azimuth = Math.Sign(omega_deg) * RToD(Math.Acos(cosAzimuth));

            if (timeType == TimeType.Solar)
                return new Time(solarHour, solarMinute, azimuth);
            return new Time(localHour, localMinute, azimuth);
        }

        /// <summary>
        /// The sun's altitude and azimuth at a latitude, day of the year and solar time.
        /// </summary>
        public static Position GetPosition(double latitude, int dayOfYear, int hour, int minute)
        {
            double alpha_deg = 0, gamma_s_deg = 0, omega_deg = 0, delta_deg = 0;
            LegacyCode.FindSolarAltitudeAndAzimuth(latitude, dayOfYear, hour, minute,
                ref alpha_deg, ref gamma_s_deg, ref omega_deg, ref delta_deg);
            return new Position(alpha_deg, gamma_s_deg);
        }

        /// <summary>
        /// The sun's position and its angles to a surface.
        /// </summary>
        /// <param name="orientationAngle">Compass angle of the surface's outward normal (0 north, 180 south).</param>
        /// <param name="tiltAngle">Tilt of the surface from the horizontal (90 for a wall).</param>
        /// <param name="alpha_deg">Solar altitude.</param>
        /// <param name="gamma_s_deg">Solar azimuth.</param>
        /// <param name="gamma_z_deg">Surface-solar azimuth, 0 to 360; from 90 to 270 the sun is behind the surface.</param>
        /// <param name="thita_deg">Angle of incidence between the sun's rays and the surface normal.</param>
        /// <param name="omega_deg">Hour angle.</param>
        /// <param name="delta_deg">Declination.</param>
        public static void GetSolarAltitudeAndAzimuthAndIncidenceAngle(double latitude, int dayOfYear,
            int hour, int minute, double orientationAngle, double tiltAngle,
            ref double alpha_deg, ref double gamma_s_deg, ref double gamma_z_deg,
            ref double thita_deg, ref double omega_deg, ref double delta_deg)
        {
            LegacyCode.FindSolarAltitudeAndAzimuth(latitude, dayOfYear, hour, minute,
                ref alpha_deg, ref gamma_s_deg, ref omega_deg, ref delta_deg);

            // The surface azimuth counts from south like the solar azimuth: orientation 180
            // (facing south) gives 0.
            double surfaceAzimuth = orientationAngle - 180;
            gamma_z_deg = (gamma_s_deg - surfaceAzimuth) % 360;
            if (gamma_z_deg < 0)
                gamma_z_deg += 360;

            double alpha_rad = DToR(alpha_deg);
            double beta_rad = DToR(tiltAngle);
            double cosThita = Math.Cos(alpha_rad) * Math.Cos(DToR(gamma_z_deg)) * Math.Sin(beta_rad)
                + Math.Sin(alpha_rad) * Math.Cos(beta_rad);
            cosThita = Math.Max(-1, Math.Min(1, cosThita));
            thita_deg = RToD(Math.Acos(cosThita));
        }
    }
}
