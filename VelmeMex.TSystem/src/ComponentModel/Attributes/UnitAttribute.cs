using System;
using System.Reflection;

namespace VelmeMex.TSystem.ComponentModel.Attributes
{
  /// <summary>
  /// The unit a property's value is given in, e.g. "m" or "W".
  /// </summary>
  [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field, AllowMultiple = false)]
  public class UnitAttribute : System.Attribute
  {
    public UnitAttribute(string unit)
    {
      Unit = unit;
    }
    public string Unit { get; }

    /// <summary>
    /// The Unit attribute of the property, or null when it has none.
    /// </summary>
    public static string GetUnit(PropertyInfo prop)
    {
      var attribute = (UnitAttribute)System.Attribute.GetCustomAttribute(prop, typeof(UnitAttribute));
      return attribute?.Unit;
    }
  }
}
