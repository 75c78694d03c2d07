/*
 * Holds the switches for text table rendering: borders, row numbers, column and table headers,
 * right-justified numbers and the decimal count.
 */
namespace VelmeMex.TSystem.Text
{
  public class StringTabulationOptions
  {
    public string TableHeader;
    /// <summary>
    /// Each access returns a new instance, so callers may change it freely.
    /// </summary>
    public static StringTabulationOptions Default { get { return new StringTabulationOptions(); } }
    public static StringTabulationOptions NoNumbers { get { return new StringTabulationOptions() { AddNumbers = false }; } }

    public bool AddBorders = true;
    public bool AddNumbers = true;
    public bool AddColumnHeaders = true;
    public bool AddTableHeader = false;
    public bool JustifyAllNumbersRight = false;
    public int DoubleNoOfDecimals = 3;
  }
}
