using System;
using System.Reflection;

namespace VelmeMex.TSystem.ComponentModel.Attributes
{
  /// <summary>
  /// The values a string property may take.
  /// </summary>
  [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field, AllowMultiple = false)]
  public class ValueListAttribute : System.Attribute
  {
    public ValueListAttribute(params string[] values)
    {
      Values = values;
    }
    public string[] Values { get; }

    /// <summary>
    /// The values of the property's ValueList attribute, or null when it has none.
    /// </summary>
    public static string[] GetValues(PropertyInfo prop)
    {
      var attribute = (ValueListAttribute)System.Attribute.GetCustomAttribute(prop, typeof(ValueListAttribute));
      return attribute?.Values;
    }
  }
}
