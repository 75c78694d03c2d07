/*
 * Describes one table column: its position, the property it reads, its header text and an optional
 * custom getter, plus a Width that UpdateWidth fills from an already built string grid. Columns
 * can be built from property names or from a mixed array of ready initializers and names.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using VelmeMex.TSystem.Text;

namespace VelmeMex.TSystem.Text
{
  public class ColumnInitializer
  {
    public int Index;
    public string PropertyName; // ex. Value
    public string Header;
    /// <summary>
    /// When set, this getter replaces the reflection lookup in GetValue.
    /// </summary>
    public Func<object, string> ValueGetter;

    public int Width; // filled later

    public ColumnInitializer(int index, string propertyName, string header = null, Func<object, string> valueGetter = null)
    {
      this.Index = index;
      this.PropertyName = propertyName;
      this.Header = header ?? propertyName;
      this.ValueGetter = valueGetter;
    }

    /// <summary>
    /// The property must exist exactly once by name, otherwise Single throws. A null value yields
    /// a null string from ConvertToString.
    /// </summary>
    public string GetValue(object item)
    {
      if (ValueGetter != null)
        return ValueGetter(item);

      var p = item.GetType().GetProperties().Single(p2 => p2.Name == PropertyName);
      var v = p.GetValue(item);
      return ConvertToString(v);
    }

    string ConvertToString(object value)
    {
      // Doubles always get three decimals and group separators in invariant format, e.g. 1234.5
      // becomes "1,234.500".
      if (value is double)
        return ((double)value).ToString("N3", System.Globalization.CultureInfo.InvariantCulture);
      return value?.ToString();
    }

    public static List<ColumnInitializer> FromPropertyNames(string[] propertyNames)
    {
      return propertyNames.Select((p, i) => new ColumnInitializer(i, p)).ToList();
    }

    public static List<ColumnInitializer> FromColumnInitializers(object[] initializers)
    {
      var initializers2 = new List<ColumnInitializer>();
      for (int i = 0; i < initializers.Length; i++)
      {
        var c = initializers[i];
        if (c is ColumnInitializer)
          initializers2.Add(c as ColumnInitializer);
        else
          initializers2.Add(new ColumnInitializer(i, c.ToString()));
      }
      return initializers2;
    }

    internal void UpdateWidth(string[,] table, StringTabulationOptions options)
    {
      // Width becomes the longest non-null string in this column's cells, counting the header when
      // headers are shown, and 0 when there are none.
      var values = Enumerable.Range(0, table.GetLength(0)).Select(rowIndex => table[rowIndex, Index]).ToList();
      if (options.AddColumnHeaders)
        values.Add(Header);

      Width = values.Where(v => v != null).Select(v => v.Length).DefaultIfEmpty(0).Max();
    }
  }

}
