using System;

namespace VelmeMex.TSystem.ComponentModel.Attributes
{
  /// <summary>
  /// The format a numeric property's value is shown with, e.g. "0.00" or "N2".
  /// </summary>
  [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field, AllowMultiple = false)]
  public class NumberFormatAttribute : System.Attribute
  {
    public NumberFormatAttribute(string format)
    {
      Format = format;
    }
    public string Format { get; }
  }
}
