/*
 * Checks a proposed property value against the range from the ValueRangeAttribute on that
 * property, found by reflection; an unknown property or one without a range accepts any value.
 */
using VelmeMex.TSystem.ComponentModel.Attributes;

namespace VelmeMex.TSystem.ComponentModel.Validations
{
    public class PropertyValidator
    {
        public static bool IsValid(object o, string propertyName, object newValue)
        {
            var prop = o.GetType().GetProperty(propertyName);
            if (prop == null) return true;

            var attribute = ValueRangeAttribute.GetValueRange(prop);
            if (attribute == null) return true;


            double value = 0;
            // The value's text must parse as a double, and both bounds are inclusive, so with a
            // range of (0, 10) "10" passes while "10.5" and "abc" fail.
            if (!double.TryParse(newValue.ToString(), out value)) return false;

            var v = attribute.Value;
            return v.Item1 <= value && value <= v.Item2;

        }
    }

}
