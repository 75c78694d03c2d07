using System;
using System.Reflection;

namespace VelmeMex.TSystem.ComponentModel.Attributes
{
  /// <summary>
  /// The step by which a numeric property's editor goes up or down.
  /// </summary>
  [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field, AllowMultiple = false)]
  public class IncrementAttribute : System.Attribute
  {
    public IncrementAttribute(double increment)
    {
      Increment = increment;
    }
    public double Increment { get; }

    /// <summary>
    /// The Increment attribute of the property, or null when it has none.
    /// </summary>
    public static double? GetIncrement(PropertyInfo prop)
    {
      var attribute = (IncrementAttribute)System.Attribute.GetCustomAttribute(prop, typeof(IncrementAttribute));
      return attribute?.Increment;
    }
  }
}
