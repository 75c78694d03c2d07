using System;
using static VelmeMex.Math.Util;
using Microsoft.VisualBasic.CompilerServices;

namespace VelmeMex.Physics
{
    using Math = System.Math;

    public class Psychrometry
    {
        /// <summary>
        /// Latent heat of vaporisation of water at 0 °C in kJ/kg, the value Enthalpy uses.
        /// </summary>
        public const double H_LatentHeatOfWater = 2501d;

        /// <summary>
        /// Πίεση στη στάθμη της θάλασσας.
        /// </summary>
        public static double p0 => BarometricPressure(0);

        /// <summary>
        /// Βαρομετρική πίεση σε έκταση kPa 
        /// </summary>
        /// <param name="z">ύψος από την επιφάνεια της θάλασσας σε m</param>
        public static double BarometricPressure(double z)
        {
            // Standard-atmosphere pressure in kPa; z = 0 gives 101.325 and 1000 m gives about
            // 89.9.
            return 101.325d * Math.Pow(1d - 0.0000225577d * z, 5.2559d); 
        }

        /// <summary>
        /// Σχετική υγρασία
        /// </summary>
        /// <param name="Tdb"/>
        /// <param name="w"/>
        /// <returns></returns>
        public static double RelativeHumidity(double tdb, double w)
        {
            //' 1) WaterVaporSaturationPressure Όγκοι (g_vapor) ατμών /αέρα
            var pvs = WaterVaporSaturationPressure(tdb);
            // Saturation humidity ratio in g/kg, always at sea-level pressure p0 whatever the
            // altitude.
            var g_vapor_sat = (621.98d * pvs) / (p0 - pvs);

            //' a ) φ= g_vapor / Gsat_vapor
            var phi = (w / g_vapor_sat) / (1d - (1d - (w / g_vapor_sat)) * ((pvs) / p0));
            return 100d * phi;
        }

        /// <summary>
        ///  Ενθαλπία σε kJ/kg
        /// </summary>
        /// <param name="tdb"/>
        /// <param name="w"/>
        /// <returns></returns>
        public static double Enthalpy(double tdb, double w)
        {
            // w is in g/kg, hence the division by 1000; 25 °C with 10 g/kg gives 25 + 0.01 ×
            // 2546.1 ≈ 50.5 kJ/kg.
            return tdb + (w / 1000) * (2501 + 1.805 * tdb);
        }

        /// <summary>
        /// Φ = Σχετική υγρασία σε %
        /// W = θλερότητα ανά Kg αέρα ξηρού
        /// </summary>
        public static double WetBulbTemperature(double nTDB, double nphi, ref double W_to_return)
        {
            int counter = 1;
            double wb, wt;
            double tolerance = 0.39;

            var pvs = WaterVaporSaturationPressure(nTDB);
            // Partial vapour pressure in kPa from relative humidity in percent.
            var g_vapor_sat = (nphi / 100) * pvs;

            var rv1 = g_vapor_sat;
            // Unlike RelativeHumidity this w is in kg/kg; W_to_return is scaled to g/kg.
            var w = (0.62198 * rv1) / (p0 - rv1);
            W_to_return = 1000d * w;

            var td = DewPoint(w);
            // Bisection bracket: from w up to w plus 0.4 g/kg per degree of dry-bulb to dew-point
            // gap.
            var wa1 = (0.4d * (nTDB - td)) / 1000d;
            var wt_plus_wa1 = w + wa1;
            var wt_minus_wa1 = w;
            wb = w + (wt_plus_wa1 - w) / 2;

            td = DewPoint(wb);

            // Saturated air: with no gap the ratio below would divide by zero.
            if (nTDB == td)
                return td;

            wt = (wb - wt_minus_wa1) * 1000 / Math.Abs(nTDB - td);

            // Bisects until the slope of added moisture per degree, rounded to 3 decimals, equals
            // 0.39 g/kg·K; exact equality on a float is rare, so the 30-step cap usually ends the
            // loop.
            while (RoundNumber(Convert.ToSingle(wt), 3) != tolerance)
            {
                if (wt > tolerance)
                {
                    wt_plus_wa1 = wb;
                }
                else
                {
                    w = wb;
                }
                wb = w + (wt_plus_wa1 - w) / 2;

                td = DewPoint(wb);
                wt = (wb - wt_minus_wa1) * 1000 / Math.Abs(nTDB - td);
                counter += 1;
                if (counter > 30)
                    return td;
            }
            return td;
        }

        /// <summary>
        /// Η συνάρτηση WaterVaporSaturationPressure επιστρέφει την πίεση υδρατμών σε KPa
        /// </summary>
        public static double WaterVaporSaturationPressure(double t_Celsius)
        {
            // Uses 273 rather than 273.15 for Kelvin; the coefficients below are the ASHRAE
            // Hyland–Wexler fits over water (t ≥ 0) and ice.
            var T_Kelvin = 273d + t_Celsius;
            double num1;
            // The Log10 ratio is a natural log; the fit yields Pa, divided by 1000 to get kPa.
            if (t_Celsius >= 0d)
                num1 = -5800.2206d / T_Kelvin + 1.3914993d + -0.048640239d * T_Kelvin + 4.1764768d * Math.Pow(10d, -5d) * Math.Pow(T_Kelvin, 2d) + -1.4452093d * Math.Pow(10d, -8d) * Math.Pow(T_Kelvin, 3d) + 6.5459673d * Math.Log10(T_Kelvin) / Math.Log10(2.718282d);
            else
                num1 = -5674.5359d / T_Kelvin + 6.3925247d + -0.0096778430d * T_Kelvin + 6.22115701d * Math.Pow(10d, -7d) * Math.Pow(T_Kelvin, 2d) + 2.0747825d * Math.Pow(10d, -9d) * Math.Pow(T_Kelvin, 3d) + -9.484024d * Math.Pow(10d, -13d) * Math.Pow(T_Kelvin, 4d) + 4.1635019d * Math.Log10(T_Kelvin) / Math.Log10(2.718282d);

            // Σε kPa = 1/1000 = 0.001kPa
            double num2 = Math.Pow(2.718282d, num1) / 1000d;
            // Result rounded to 4 decimals, about 0.1 Pa.
            float num3 = RoundNumber(num2, 4);
            return num3;
        }


        /// <summary>
        /// Βοηθητική 
        /// </summary>
        /// <param name="Number"> </param>
        /// <param name="Digits"> </param>
        /// <returns></returns>
        private static float RoundNumber(double Number, int Digits)
        {
            // Int32 conversion overflows for Number × 10^Digits beyond about 2.1e9.
            return Convert.ToSingle(Convert.ToInt32(Math.Round((Number * Math.Pow(10d, Digits)))) / Math.Pow(10d, Digits));
        }


        /// <summary>
        /// Θερμοκρασία σημείου δρόσου (αρχαίο)
        /// </summary>
        /// <param name="nW"> Περιεκτικότητα του αέρα σε υγρασία σε g </param>
        public static double DewPoint(double nW)
        {
            double td = default;
            double td1 = 0;

            // Vapour pressure in kPa from a humidity ratio in kg/kg, the unit WetBulbTemperature
            // passes.
            var pw = (p0) * nW / (0.62198 + nW);

            if (pw <= 0)
                td1 = 0;
            else
            {
                var x = Math.Log10(pw) / Math.Log10(2.718282d);
                // The above-freezing fit decides which formula applies.
                td = 6.54 + 14.526 * x + 0.7389 * Math.Pow(x, 2) + 0.09486 * Math.Pow(x, 3) + 0.4569 * Math.Pow(Math.Abs(pw), 0.1984);
                if (td >= 0)
                {
                    td = 6.54 + 14.526 * x;
                    td = td + 0.7389 * Math.Pow(x, 2);
                    td = td + 0.09486 * Math.Pow(x, 3);
                    td = td + 0.4569 * Math.Pow(Math.Abs(pw), 0.1984);
                }
                else
                {
                    td = 6.09 + 12.608 * x + 0.4959 * Math.Pow(x, 2);
                }
                td1 = td;
            }
            return td1;
        }

        /// <summary>
        /// Επιστρέφει τη θερμοκρασία σημείου δρόσου
        /// </summary>
        /// <param name="tdb">ξηρή θερμοκρασία αέρα σε βαθμούς C</param>
        /// <param name="W">περιεκτικότητα αέρα σε υγρασία σε g</param>
        public static double DewPointTemperature(double tdb, double W)
        {
            // No moisture yields 0 °C, not a dew point.
            if (W <= 0)
                return 0;

            // ' 1) WaterVaporSaturationPressure
            var pvs = WaterVaporSaturationPressure(tdb);

            //' a ) φ= g_vapor / Gsat_vapor
            var rh = RelativeHumidity(tdb, W);
            double phi = rh;
            // Rebuilds the vapour pressure from relative humidity, so it shares the sea-level
            // pressure of RelativeHumidity.
            var pw = (pvs) * (phi / 100);


            if (pw <= 0) return 0;

            var x = Math.Log(pw);
            //' b ) Από τη σχέση υπολογίζεται η pw  θερμοκρασία υδρατμών, από την οποία υπολογίζεται 
            //' η τd – θερμοκρασία σημείου δρόσου-:
            //' Returns the natural logarithm of a specified number (X). Natural (# e) logarithms are based 
            //' on the constant # e, which is approximately 2.71828182845904.

            return tdb < 0 ? 6.09 + 12.608 * x + 0.4959 * Math.Pow(x, 2) : 6.54 + 14.526 * x + 0.7389 * Math.Pow(x, 2) + 0.09486 * Math.Pow(x, 3) + 0.4569 * Math.Pow(pw, 0.1984);
        }

        public static int GetDayOfTheYear(int month, int dayOfMonth)
        {
            return LegacyCode.GetDayOfTheYear(month, dayOfMonth);
        }
    }
}
