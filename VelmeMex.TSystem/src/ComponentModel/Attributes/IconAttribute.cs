using System;

namespace VelmeMex.TSystem.ComponentModel.Attributes
{
  /// <summary>
  /// The image file (relative to the images folder) that shows an enum value.
  /// </summary>
  [AttributeUsage(AttributeTargets.Field, AllowMultiple = false)]
  public class IconAttribute : System.Attribute
  {
    public IconAttribute(string icon)
    {
      Icon = icon;
    }
    public string Icon { get; }

    /// <summary>
    /// The Icon attribute of the enum value, or an empty string when it has none.
    /// </summary>
    public static string GetIcon(Enum value) => value.GetAttribute<IconAttribute>()?.Icon ?? string.Empty;
  }
}
