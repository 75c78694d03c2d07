using System;
using System.Reflection;

namespace VelmeMex.TSystem.ComponentModel.Attributes
{
  /// <summary>
  /// The smallest and the largest value a numeric property may take, both included.
  /// </summary>
  [AttributeUsage(AttributeTargets.Property, AllowMultiple = false)]
  public class ValueRangeAttribute : System.Attribute
  {
    public ValueRangeAttribute(double min, double max)
    {
      Min = min;
      Max = max;
    }
    public double Min { get; }
    public double Max { get; }

    /// <summary>
    /// (min, max) of the property, or null when it has no ValueRange attribute.
    /// </summary>
    public static (double, double)? GetValueRange(PropertyInfo prop)
    {
      if (prop == null)
        return null;
      var attribute = (ValueRangeAttribute)System.Attribute.GetCustomAttribute(prop, typeof(ValueRangeAttribute));
      if (attribute == null)
        return null;
      return (attribute.Min, attribute.Max);
    }
  }
}
