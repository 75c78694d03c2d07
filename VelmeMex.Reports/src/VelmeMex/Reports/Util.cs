/*
 * Static helpers that turn a property reached by a path on an object into report text. They return
 * its formatted value, optionally followed by its unit description, the unit alone, or the format
 * string from the property's schema.
 */
using System.Runtime.CompilerServices;
using VelmeMex.Reflection;
using static VelmeMex.Units;

namespace VelmeMex.Reports
{
    public class Util
    {
        public static string Val(object obj, string path, bool AddUnit = false, bool InBrackets = false)
        {
            string returnValue = PropertiesUtil.FormatedValue(RuntimeHelpers.GetObjectValue(obj), path);
            // With AddUnit, the unit text follows after a space, or in square brackets when
            // InBrackets is set. For example, value "5" with unit "m" gives "5 m" or "5 [m]".
            // InBrackets has no effect without AddUnit.
            if (AddUnit)
            {
                string unit = UnitConverter.GetUnitDescription(PropertiesUtil.GetPropertyUnit(RuntimeHelpers.GetObjectValue(obj), path));
                if (InBrackets)
                    returnValue = returnValue + " [" + unit + "]";
                else
                {
                    returnValue = returnValue + " " + unit;
                }
            }
            return returnValue;
        }

        public static string Unit(object obj, string path)
        {
            return UnitConverter.GetUnitDescription(PropertiesUtil.GetPropertyUnit(RuntimeHelpers.GetObjectValue(obj), path));
        }

        public static string Frmt(object obj, string path)
        {
            // -1 is passed in by reference as the starting unit, and only the Format of the
            // returned schema is used.
            int currentUnit = -1;
            return PropertiesUtil.GetPropertySchemaInfo(RuntimeHelpers.GetObjectValue(obj), path, ref currentUnit).Format;
        }
    }
}
