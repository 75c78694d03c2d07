using System;
using System.Reflection;

namespace VelmeMex.TSystem.ComponentModel.Attributes
{
  /// <summary>
  /// How many decimals a property's value is shown with.
  /// </summary>
  [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field, AllowMultiple = false)]
  public class DecimalsAttribute : System.Attribute
  {
    public DecimalsAttribute(int decimals)
    {
      Decimals = decimals;
    }
    public int Decimals { get; }

    /// <summary>
    /// The Decimals attribute of the property, or null when it has none.
    /// </summary>
    public static int? GetDecimals(PropertyInfo prop)
    {
      var attribute = (DecimalsAttribute)System.Attribute.GetCustomAttribute(prop, typeof(DecimalsAttribute));
      return attribute?.Decimals;
    }
  }
}
