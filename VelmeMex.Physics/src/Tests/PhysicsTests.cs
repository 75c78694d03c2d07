using Microsoft.VisualStudio.TestTools.UnitTesting;

namespace VelmeMex.Physics.Tests
{
    [TestClass]
    public class PhysicsTests
    {
        /// <summary>
        /// Air at 25 °C holding 10 g/kg: about 50% relative humidity, 50.5 kJ/kg, dew point near 14 °C.
        /// At 38° N on June 21 the sun rises at 04:41 solar time (cos ω = −tan φ · tan δ) in the
        /// north-east, stands at 90 − 38 + 23.45 = 75.45° due south at noon, and sets symmetrically.
        /// </summary>
        [TestMethod]
        public void PsychrometryAndSunPosition()
        {
            Assert.AreEqual(101.325, Psychrometry.BarometricPressure(0), 0.001);
            Assert.AreEqual(50.5, Psychrometry.Enthalpy(25, 10), 0.1);
            Assert.AreEqual(50.0, Psychrometry.RelativeHumidity(25, 10), 1.5);
            Assert.AreEqual(14.0, Psychrometry.DewPointTemperature(25, 10), 0.5);

            var noon = SolarDate.FromDayOfYear(172, 38, 23.7, 30, 12, 0, "english");
            Assert.AreEqual(75.45, noon.Altitude, 0.05);
            Assert.AreEqual(0, noon.Azimuth, 0.5);

            Sun.Time sunrise = noon.GetSunriseTime();
            Sun.Time sunset = noon.GetSunsetTime();
            Assert.AreEqual("04:41", sunrise.ToString());
            Assert.AreEqual(24 * 60, sunrise.Hour * 60 + sunrise.Minute + sunset.Hour * 60 + sunset.Minute, 1);
            Assert.IsTrue(sunrise.Azimuth < -90 && sunrise.Azimuth > -135);
            Assert.AreEqual(-sunrise.Azimuth, sunset.Azimuth, 1e-9);

            Assert.IsFalse(Sun.GetPosition(38, 172, 3, 0).SunHasRisenOverTheHorizon);
            Assert.IsNull(Sun.GetTime(Sun.EventType.SunRise, 80, 23.7, 30, 172, Sun.TimeType.Solar));
        }

        /// <summary>
        /// Cold dry air holding 2 g/kg has its dew point below freezing, about -7.5 °C from the
        /// below-freezing fit; the above-freezing fit would give about -8.6 °C.
        /// </summary>
        [TestMethod]
        public void DewPointBelowFreezing()
        {
            Assert.AreEqual(-7.46, Psychrometry.DewPoint(0.002), 0.01);
        }
    }
}
