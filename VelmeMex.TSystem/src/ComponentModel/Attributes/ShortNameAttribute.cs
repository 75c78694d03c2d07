using System;
using System.Reflection;

namespace VelmeMex.TSystem.ComponentModel.Attributes
{
  /// <summary>
  /// A short name of a property or an enum value, for narrow places such as grid headers.
  /// </summary>
  [AttributeUsage(AttributeTargets.All, AllowMultiple = false)]
  public class ShortNameAttribute : System.Attribute
  {
    public ShortNameAttribute(string shortName)
    {
      ShortName = shortName;
    }
    public string ShortName { get; }

    /// <summary>
    /// The ShortName attribute of the property, or null when it has none.
    /// </summary>
    public static string GetShortName(PropertyInfo prop)
    {
      var attribute = (ShortNameAttribute)System.Attribute.GetCustomAttribute(prop, typeof(ShortNameAttribute));
      return attribute?.ShortName;
    }
  }
}
