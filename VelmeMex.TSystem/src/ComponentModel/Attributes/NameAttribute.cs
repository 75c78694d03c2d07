using System;
using System.Reflection;

namespace VelmeMex.TSystem.ComponentModel.Attributes
{
  /// <summary>
  /// The display name of a property or an enum value.
  /// </summary>
  [AttributeUsage(AttributeTargets.All, AllowMultiple = false)]
  public class NameAttribute : System.Attribute
  {
    public NameAttribute(string name)
    {
      Name = name;
    }
    public string Name { get; }

    /// <summary>
    /// The Name attribute of the property, or its own name when it has none.
    /// </summary>
    public static string GetName(PropertyInfo prop)
    {
      var attribute = (NameAttribute)System.Attribute.GetCustomAttribute(prop, typeof(NameAttribute));
      return attribute?.Name ?? prop.Name;
    }

    /// <summary>
    /// The Name attribute of the enum value, or the value's own name when it has none.
    /// </summary>
    public static string GetName(Enum value)
    {
      var field = value.GetType().GetField(value.ToString());
      var attribute = field == null ? null : (NameAttribute)System.Attribute.GetCustomAttribute(field, typeof(NameAttribute));
      return attribute?.Name ?? value.ToString();
    }
  }
}
