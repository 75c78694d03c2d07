using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.VisualBasic.CompilerServices;

namespace VelmeMex.Physics
{
    /// <summary>
    /// Represents a (non leap) year solar date (month, day, hour, minute).
    /// </summary>
    public class SolarDate
    {
        /// <summary>
        /// Any non-leap year works; it fixes February at 28 days so day of year runs 1..365.
        /// </summary>
        const int ANonLeapYear = 2019;

        private int _month;
        private int _day;
        private int _dayOfYear;
        private double _longitude;
        private double _refLongitude;
        private double _latitude;
        private int _hour;
        private int _minute;
        private string _language;
        private string _eventName;
        private string _hatchPattern;

        /// <summary>
        /// Returns an empty object (for internal use only).
        /// </summary>
        private SolarDate()
        {
            _language = string.Empty;
            _eventName = string.Empty;
            _hatchPattern = string.Empty;
        }

        /// <summary>
        /// Creates a solar date from a monthly reference day.
        /// </summary>
        /// <param name="month">Month (1 for January,... 12 for December).</param>
        public static SolarDate FromFirstDayOfMonth(int month)
        {
            // DateTime throws for a month outside 1..12.
            DateTime refDate = new DateTime(ANonLeapYear, month, 1);
            return new SolarDate
            {
                _month = month,
                _day = 1,
                _dayOfYear = refDate.DayOfYear
            };
        }

        /// <summary>
        /// Creates a solar date from a monthly day.
        /// </summary>
        /// <param name="month">Month (1 for January,... 12 for December).</param>
        /// <param name="day">Day of month (1 to 31).</param>
        public static SolarDate FromMonthAndDay(int month, int day)
        {
            // Day must exist in the month of a non-leap year; February 29 throws.
            DateTime refDate = new DateTime(ANonLeapYear, month, day);
            return new SolarDate
            {
                _month = month,
                _day = day,
                _dayOfYear = refDate.DayOfYear
            };
        }

        /// <summary>
        /// Creates a solar date from the day of the year.
        /// </summary>
        /// <param name="dayOfYear">Day of the year (1 to 365).</param>
        public static SolarDate FromDayOfYear(int dayOfYear)
        {
            DateTime refDate = new DateTime(ANonLeapYear, 1, 1);
            // Walks day by day from January 1; dayOfYear outside 1..365 never matches, and after
            // December 31 AddDays eventually throws.
            for (; refDate.DayOfYear != dayOfYear; refDate = refDate.AddDays(1))
            {
                // Just searching...
            }

            return new SolarDate
            {
                _month = refDate.Month,
                _day = refDate.Day,
                _dayOfYear = dayOfYear
            };
        }

        /// <summary>
        /// Creates a solar date from the day of the year, 
        /// specifying the sun position for the rest of it.
        /// </summary>
        /// <param name="dayOfYear">Day of the year (1 to 365).</param>
        /// <param name="latitude">Latitude of momnet to calculate sun position.</param>
        /// <param name="longitude">Longitude of momnet to calculate sun position.</param>
        /// <param name="refLongitude">Ref. Gr1 longitude to calculate sun position.</param>
        public static SolarDate FromDayOfYear(int dayOfYear, double latitude,
            double longitude, double refLongitude, int solarHour = 15, int solarMinute = 0,
            string language = "greek")
        {
            SolarDate solarDate = SolarDate.FromDayOfYear(dayOfYear);
            solarDate._latitude = latitude;
            solarDate._longitude = longitude;
            solarDate._refLongitude = refLongitude;
            solarDate._hour = solarHour;
            solarDate._minute = solarMinute;
            solarDate._language = language;
            return solarDate;
        }

        /// <summary>
        /// Returns the number of days in a given month (1 for January etc).
        /// </summary>
        public static int DaysInMonth(int month) { 
            return DateTime.DaysInMonth(ANonLeapYear, month); 
        }

        /// <summary>
        /// Returns the number of days in this month for a non leap year.
        /// </summary>
        public int DaysInThisMonth
        {
            get { return DaysInMonth(this.Month); }
        }

        /// <summary>
        /// Returns the month (1 for January,... 12 for December).
        /// </summary>
        public int Month { get => this._month; }

        /// <summary>
        /// Returns the day of month (1 to 31).
        /// </summary>
        public int Day { get => this._day; }

        /// <summary>
        /// Returns the day of year (1 to 365).
        /// </summary>
        public int DayOfYear => this._dayOfYear;

        /// <summary>
        /// Returns a date object representing June 21st.
        /// </summary>
        public static SolarDate SummerSolstice { get => FromDayOfYear(172); } // 172 = Earth.Constants.June21DayOfTheYear

        public List<string> GetHourIntervalSolarStops()
        {
            List<string> lst = new List<string>();

            // Sunrise and sunset here are in solar time, matching the whole-hour stops added in
            // between.
            var nSunRise = Sun.GetTime(Sun.EventType.SunRise, this._latitude, this._longitude, this._refLongitude, this._dayOfYear, Sun.TimeType.Solar);
            lst.Add(nSunRise.ToString());
            var nSunDown = Sun.GetTime(Sun.EventType.SunSet, this._latitude, this._longitude, this._refLongitude, this._dayOfYear, Sun.TimeType.Solar);

            // Adds each whole hour after sunrise up to the sunset hour; if sunset falls exactly on
            // the hour, it repeats, and Distinct drops it.
            for (int j = nSunRise.Hour + 1; j <= nSunDown.Hour; j++)
                lst.Add(string.Format("{0}:00", j.ToString().PadLeft(2, '0')));

            lst.Add(nSunDown.ToString());

            return lst.Distinct().ToList();
        }

        /// <summary>
        /// The moment the sun raises.
        /// </summary>
        public Sun.Time GetSunriseTime()
        {
            return Sun.GetTime(Sun.EventType.SunRise,
                this._latitude, this._longitude, this._refLongitude,
                this._dayOfYear, Sun.TimeType.Solar);
        }

        /// <summary>
        /// The moment the sun sets.
        /// </summary>
        /// <returns></returns>
        public Sun.Time GetSunsetTime()
        {
            return Sun.GetTime(Sun.EventType.SunSet,
                this._latitude, this._longitude, this._refLongitude,
                this._dayOfYear, Sun.TimeType.Solar);
        }

        /// <summary>
        /// The sun's position at the given location (day, hour, minute).
        /// </summary>
        public Sun.Position GetSunPosition()
        {
            return Sun.GetPosition(this._latitude, _dayOfYear, _hour, _minute);
        }

        /// <summary>
        /// The sun's altitude at the given location (day, hour, minute).
        /// </summary>
        public double Altitude => GetSunPosition().Altitude;

        /// <summary>
        /// The sun's azimuth at the given location (day, hour, minute).
        /// </summary>
        public double Azimuth => GetSunPosition().Azimuth;

        /// <summary>
        /// Returns a string such as "φL=45.000°".
        /// </summary>
        public string LatitudeShortLabel => string.Format("φL={0}°", this._latitude.ToString("N3"));

        public string LatitudeLabel => string.Format("{0} {1}", 
            L("Latitude", "Γεωγρ. πλάτος"),
            LatitudeShortLabel);

        /// <summary>
        /// Returns a string such as "α=45°".
        /// </summary>
        public string AltitudeShortLabel => string.Format("α={0}°", this.Altitude.ToString("N0"));
        public string AltitudeLabel => string.Format("{0} {1}", 
            L("Solar altitude", "Ηλιακό ύψος"),
            AltitudeShortLabel);
        /// <summary>
        /// Returns a string such as "γs=45°".
        /// </summary>
        public string AzimuthShortLabel => string.Format("γs={0}°", this.Azimuth.ToString("N0"));
        public string AzimuthLabel => string.Format("{0} {1}",
            L("Solar azimuth", "Ηλιακό αζιμούθιο"),
            AzimuthShortLabel);

        /// <summary>
        /// Returns a long string such as "Ανατολή: 06:15".
        /// </summary>
        public string SunriseLabel => string.Format("{0}: {1}", L("Sunrise", "Ανατολή"), GetSunriseTime().ToString());

        /// <summary>
        /// Returns a long string such as "Δύση: 19:45".
        /// </summary>
        public string SunsetLabel => string.Format("{0}: {1}", L("Sunset", "Δύση"), GetSunsetTime().ToString());

        /// <summary>
        /// Returns a string such as "06:15-19:45".
        /// </summary>
        public string SunriseToSunsetShortInfo => string.Format("{0}-{1}", GetSunriseTime().ToString(), GetSunsetTime().ToString());

        /// <summary>
        /// Returns a long string such as "Ανατολή: 06:15 Δύση: 19:45".
        /// </summary>
        public string SunriseToSunsetInfo => string.Format("{0} {1}", SunriseLabel, SunsetLabel);

        private string L(string english, string greek)
        {
            // Case-insensitive match on "greek"; any other language value gives English.
            if (Operators.CompareString(this._language.ToLowerInvariant(), "greek", false) == 0)
                return greek;
            else
                return english;
        }

        /// <summary>
        /// Returns the hour of the day.
        /// </summary>
        public int Hour { get => _hour; }

        /// <summary>
        /// Returns the minute of the hour.
        /// </summary>
        public int Minute { get => _minute; }

        /// <summary>
        /// Returns the time in the form "hh:mm". E.g. "10:15" or "15:45".
        /// </summary>
        public string Time { get => string.Format("{0}:{1}", this._hour.ToString().PadLeft(2, '0'), this._minute.ToString().PadLeft(2, '0')); }

        /// <summary>
        /// Returns a text with the day, the time and the event name on separate lines.
        /// </summary>
        public string Description
        {
            get
            {
                // Only the day number 172 is named; every other day, not just December 21, shows
                // "21 Δεκ.".
                var stDayOfYear = (this.DayOfYear == 172) ? "21 Ιουν." : "21 Δεκ.";

                return stDayOfYear + Environment.NewLine + this.Time + Environment.NewLine + this.EventName;
            }
        }

        public string EventName { get => _eventName; set => _eventName = value; }
        public string HatchPattern { get => _hatchPattern; set => _hatchPattern = value; }
        public double Latitude { get => _latitude; }
    }
}
