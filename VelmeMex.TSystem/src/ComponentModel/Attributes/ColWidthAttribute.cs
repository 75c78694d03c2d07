using System;
using System.Reflection;

namespace VelmeMex.TSystem.ComponentModel.Attributes
{
  /// <summary>
  /// The width, in pixels, of the grid column that shows a property.
  /// </summary>
  [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field, AllowMultiple = false)]
  public class ColWidthAttribute : System.Attribute
  {
    public ColWidthAttribute(int width)
    {
      Width = width;
    }
    public int Width { get; }

    /// <summary>
    /// The ColWidth attribute of the property, or null when it has none.
    /// </summary>
    public static int? GetColumnWidth(PropertyInfo prop)
    {
      var attribute = (ColWidthAttribute)System.Attribute.GetCustomAttribute(prop, typeof(ColWidthAttribute));
      return attribute?.Width;
    }
  }
}
