namespace VelmeMex.TSystem.Text
{
  using Collections;
  using System;
  using System.Collections.Generic;
  using System.Data;
  using System.Globalization;
  using System.Linq;
  using System.Reflection;
  using System.Text;

  /// <summary>
  /// Renders a sequence of items as a text table, one row per item and one column per listed
  /// property; an empty or null sequence leaves columns null and yields an empty string.
  /// </summary>
  public class Table<T>
  {
    IEnumerable<T> items;
    List<Column> columns;

    public List<Column> Columns => columns;

    /// <summary>
    /// Uses the specified property names as columns.
    /// </summary>
    /// <param name="items">The items to be tabulated</param>
    /// <param name="propertyNames">List of properties as columns</param>
    public Table(IEnumerable<T> items, params string[] propertyNames)
    {
      this.items = items;
      if (!AnyItems)
        return;
      if (propertyNames == null || !propertyNames.Any())
      {
        // Without names, every public property of the first item becomes a column, in reflection
        // order; later items of a derived type add none of their extra properties.
        propertyNames = GetAllPropertyNames(items.First()).ToArray();
      }
      columns = Column.FromPropertyNames(propertyNames);
    }

    /// <summary>
    /// Creates a table with a column of each entry in the diectionary.
    /// </summary>
    /// <param name="items">items to be tablulated</param>
    /// <param name="propertyNamesAndTitles">A collection of property names and the desired column titles</param>
    public Table(IEnumerable<T> items, Dictionary<string, string> propertyNamesAndTitles)
    {
      this.items = items;
      if (!AnyItems)
        return;

      // Columns follow the dictionary's key enumeration order, and each title becomes the header.
      columns = Column.FromPropertyNamesAndTitles(propertyNamesAndTitles);
    }

    private bool AnyItems => items != null && items.Any();

    private IEnumerable<string> GetAllPropertyNames(object item) 
      => item.GetType().GetProperties().Select(p => p.Name);

    /// <summary>
    /// Gives an exisitng column a new header title.
    /// </summary>
    /// <param name="header">new header text</param>
    /// <returns>returns this object upon completition.</returns>
    public Table<T> WithNewColumnHeader(string propertyName, string header)
    {
      // Throws if no column or more than one column has this property name, and throws on a table
      // built from no items because columns is then null.
      columns.Single(c => c.PropertyName == propertyName).Header = header;
      return this;
    }

    private string[,] GetStringTable(StringTabulationOptions options)
    {
      // Count() and ToList() re-enumerate items on every row, so a lazy sequence is evaluated many
      // times and must yield the same items each time.
      var table = new string[items.Count(), columns.Count];

      for (int rowIndex = 0; rowIndex < items.Count(); rowIndex++)
      {
        var item = items.ToList()[rowIndex];
        for (int columnIndex = 0; columnIndex < columns.Count; columnIndex++)
        {
          table[rowIndex, columnIndex] = columns[columnIndex].GetValue(item, options);
        }
      }

      return table;
    }

    public string Stringify(StringTabulationOptions options = null)
    {
      if (options == null)
        options = StringTabulationOptions.Default;

      if (!AnyItems)
        return string.Empty;

      var table = GetStringTable(options);

      return Stringify(table, Columns, options);
    }

    public static string Stringify(decimal[,] table, StringTabulationOptions options = null)
    {
      // Decimals are written with the invariant culture so the point is always '.', matching the
      // invariant parse that right-aligns numbers.
      var table1 = new string[table.GetLength(0), table.GetLength(1)];
      for (int i = 0; i < table.GetLength(0); i++)
      {
        for (int j = 0; j < table.GetLength(1); j++)
          table1[i, j] = table[i, j].ToString(CultureInfo.InvariantCulture);
      }
      var columns = Enumerable.Range(0, table.GetLength(1)).Select(i => new Column(i, i.ToString())).ToList();
      return Stringify(table1, columns, options);
    }

    public static string Stringify(string[,] table)
    {
      // Embedded newlines are removed because each cell must occupy one line for the borders to
      // line up.
      var table1 = new string[table.GetLength(0), table.GetLength(1)];
      for (int i = 0; i < table.GetLength(0); i++)
      {
        for (int j = 0; j < table.GetLength(1); j++)
          table1[i, j] = table[i, j].ToString(CultureInfo.InvariantCulture).Replace(Environment.NewLine, "");
      }
      var columns = Enumerable.Range(0, table.GetLength(1)).Select(i => new Column(i, i.ToString())).ToList();
      // This overload passes no options, so the defaults always apply.
      return Stringify(table1, columns);
    }

    public static string Stringify(double[,] table, StringTabulationOptions options = null)
    {
      var table1 = new string[table.GetLength(0), table.GetLength(1)];
      for (int i = 0; i < table.GetLength(0); i++)
      {
        for (int j = 0; j < table.GetLength(1); j++)
          table1[i, j] = table[i, j].ToString(CultureInfo.InvariantCulture) ;
      }
      var columns = Enumerable.Range(0, table.GetLength(1)).Select(i => new Column(i, i.ToString())).ToList();
      return Stringify(table1, columns, options);
    }

    /// <summary>
    /// Mutates the supplied columns: widths are set, indexes shift and a number column is inserted,
    /// so the same list cannot be stringified twice with AddNumbers.
    /// </summary>
    public static string Stringify(string[,] table, List<Column> columns, StringTabulationOptions options = null)
    {
      if (options == null)
        options = StringTabulationOptions.Default;

      // update the width of each column; this is the width of its longest value
      columns.ForEach(c => c.UpdateWidth(table, options));

      // Widths are measured again after the number column exists, since every data column has
      // moved one index to the right.
      if (options.AddNumbers)
      {
        table = Tabulation.AddNumbersColumn(table);
        // updates indexes of all property names: they shuld start on index 1 instead of 0.
        columns.ForEach(c => c.Index++);
        // insert new 'number' column at the front of the list
        columns.Insert(0, new Column(0, "Nr"));
        // update the width of each column again
        columns.ForEach(c => c.UpdateWidth(table, options));
      }

      if (options.AddColumnHeaders)
        table = AddHeadersRow(table, columns);

      // Border rows are sized from Column.Width, so each column's width must match the padded cell
      // lengths.
      var builder = new StringBuilder();
      
      if (options.AddBorders)
        builder.AppendLine(GetTopBorder(columns));
      
      // add rows
      for (int rowIndex = 0; rowIndex < table.GetLength(0); rowIndex++)
      {
        var row = GetRowString(table, rowIndex, options, columns);
        builder.Append(row);
        if (options.AddBorders)
          builder.Append(Environment.NewLine + GetSeparatorRow(rowIndex == table.GetLength(0) - 1, columns));

        // No newline after the last row, so the result never ends with a line break.
        if (rowIndex != table.GetLength(0) - 1)
          builder.Append(Environment.NewLine);
      }

      var result = builder.ToString();
      // The header row gets a distinct separator, which is only valid when a header row was added.
      if (options.AddColumnHeaders)
        result = Tabulation.ReplaceHeaderBorders(result);

      if (options.AddTableHeader && !string.IsNullOrWhiteSpace(options.TableHeader))
        result = AddTableHeader(result, options.TableHeader);

      return result;
    }

    private static string AddTableHeader(string table, string header)
    {
      // The first line's length is the table width, which requires borders to be on; without a
      // newline IndexOf returns -1 and the string constructors throw.
      var width = table.IndexOf(Environment.NewLine);
      var newTop = "┌" + new string('─', (width - 2)) + "┐" + Environment.NewLine;
      // Pads so the closing bar lines up: width 20 and header "Cars" (4) gives "│ " + 4 + 13
      // spaces + "│" = 20.
      newTop += "│ " + header + new string(' ', Math.Max(0, width - header.Length - 3)) + "│" + Environment.NewLine;
      // The old top border becomes an inner divider under the title.
      var oldTop = table.Substring(0, width).Replace("┌", "├").Replace("┐", "┤");
      var rest = table.Substring(width);

      return newTop + oldTop + rest;
    }

    /// <summary>
    /// Inserts a row into the table with each cell set to the corresponding column name
    /// </summary>
    /// <returns>New table inlcuding newly inserted row.</returns>
    static string[,] AddHeadersRow(string[,] table, List<Column> columns)
    {
      var headers = new string[table.GetLength(0) + 1, table.GetLength(1)];
      for (int r = 0; r < table.GetLength(0); r++)
      {
        for (int c = 0; c < table.GetLength(1); c++)
          headers[r + 1, c] = table[r, c];
      }
      // Headers fill from the right, so with fewer columns than table columns the leftmost cells
      // stay null.
      var index = headers.GetLength(1) - 1;
      for(int c = columns.Count - 1; c >= 0; c--)
        headers[0, index--] = columns[c].Header;

      return headers;
    }

    private static string GetRowString(string[,] table, int rowIndex, StringTabulationOptions options, List<Column> columns)
    {
      var builder = new StringBuilder();
      for (int colIndex = 0; colIndex < columns.Count; colIndex++)
      {
        var width = columns[colIndex].Width;
        var value = table[rowIndex, colIndex] ?? string.Empty;
        var tvalue = value.PadRight(width);

        // A value that parses as double but not int (e.g. "3.5") is right-aligned; "12" stays
        // left-aligned unless JustifyAllNumbersRight is set.
        var isDouble = double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, out double dd);
        // int.TryParse uses the current culture, unlike the double parse beside it.
        var isInteger = int.TryParse(value, out int iii);
        if (isDouble && !isInteger)
          tvalue = value.PadLeft(width); // right align all double, except those which are also intergers


        if ((isDouble | isInteger) && options.JustifyAllNumbersRight)
          tvalue = value.PadLeft(width); // right align

        if (options.AddBorders)
        {
          // Each cell adds "│ " before and a trailing space, plus " │" on the last column; the
          // border rows add the same 2 or 3 extra characters.
          tvalue = "│ " + tvalue;
          if (colIndex == columns.Count - 1)
            tvalue += " │";
          else
            tvalue += " ";
        }
        builder.Append(tvalue);
      }

      return builder.ToString();
    }

    private static string GetSeparatorRow(bool isLastRow, List<Column> columns)
    {
      string sep = string.Empty;
      for (int col = 0; col < columns.Count; col++)
      {
        string cell = GetCellBottomBorder(isLastRow, col, columns);
        sep += cell;
      }

      return sep;
    }

    private static string GetTopBorder(List<Column> columns)
    {
      var border = string.Empty;
      for (int col = 0; col < columns.Count; col++)
      {
        var left = col == 0 ? "┌" : "┬";
        // A width of 5 gives 7 dashes on inner columns and 6 plus "─┐" on the last, matching 5 +
        // "│ " + " " per cell.
        var width = columns[col].Width + 1;
        if (col != columns.Count - 1)
          width++;
        border += left + new string('─', width);

        if (col == columns.Count - 1)
          border += "─┐";
      }

      return border;
    }

    /// <summary>
    /// Get the complete bottom border for a single cell.
    /// </summary>
    private static string GetCellBottomBorder(bool isInLastRow, int col, List<Column> columns)
    {
      // Same width rule as the top border, so separator rows stay as wide as data rows.
      int width = columns[col].Width + 1;
      if (col != columns.Count - 1)
        width++;
      string leftChar = GetCellBottomBorderLeftChar(isInLastRow, col);
      string border = new string('─', width);
      border = leftChar + border;
      
      if (col == columns.Count - 1)
        border += GetCellBottomBorderRightChar(isInLastRow);

      return border;
    }

    private static string GetCellBottomBorderLeftChar(bool isInLastRow, int col)
    {
      if (col == 0 && !isInLastRow)
        return "├";
      else if (col == 0 & isInLastRow)
        return "└";
      else if (isInLastRow)
        return "┴";
      else
        return "┼";
    }

    private static string GetCellBottomBorderRightChar(bool isInLastRow)
    {
      return isInLastRow ? "─┘" : "─┤";
    }

    /// <summary>
    /// columns have a index and a width. They represent an object's properties.
    /// </summary>
    public class Column
    {
      public int Index;
      public string PropertyName;
      public string Header;
      public Func<T, string> ValueGetter;
      public int Width;

      public Column(int index, string propertyName, string header = null, Func<T, string> valueGetter = null)
      {
        Index = index;
        PropertyName = propertyName;
        Header = header ?? propertyName;
        ValueGetter = valueGetter;
      }

      public string GetValue(T item, StringTabulationOptions options)
      {
        if (ValueGetter != null)
          return ValueGetter(item);
        else
        {
          // Throws unless the runtime type has exactly one public property with this name.
          var property = item.GetType().GetProperties().Single(p => p.Name == PropertyName);
          object value = property.GetValue(item);
          return ConvertToString(value, options);
        }
      }

      private string ConvertToString(object value, StringTabulationOptions options)
      {
        if (value is double)
          return ((double)value).ToString($"N{options.DoubleNoOfDecimals}", CultureInfo.InvariantCulture);
        else if (value is decimal)
          return ((decimal)value).ToString($"N{options.DoubleNoOfDecimals}", CultureInfo.InvariantCulture);
        else if (value == null)
          return "Null";
        else
          return value.ToString();
      }

      /// <summary>
      /// Adds each item as a column in the table. Names and headers are set to the item name.
      /// </summary>
      public static List<Column> FromPropertyNames(string[] propertyNames)
        => propertyNames.Select((p, i) => new Column(i, p)).ToList();

      /// <summary>
      /// Creates a table with a column of each item's value.
      /// </summary>
      /// <param name="propertyNamesAndTitles">A collection of property names and the desired column titles</param>
      public static List<Column> FromPropertyNamesAndTitles(Dictionary<string, string> propertyNamesAndTitles)
        => propertyNamesAndTitles.Keys.Select((key, index) => new Column(index, key, propertyNamesAndTitles[key])).ToList();

      /// <summary>
      /// Uses an object array to initialize the columns. Column items are used as they are; any other item becomes a column named after its string value.
      /// </summary>
      public static List<Column> FromColumnInitializers(object[] initializers)
      {
        var result = new List<Column>();
        for (int i = 0; i < initializers.Length; i++)
        {
          object item = initializers[i];
          if (item is Column)
            result.Add(item as Column);
          else
            result.Add(new Column(i, item.ToString()));
        }
        return result;
      }

      internal void UpdateWidth(string[,] table, StringTabulationOptions options)
      {
        // Index must be below the table's column count or the lookup throws.
        var allItemsInColumn = Enumerable.Range(0, table.GetLength(0)).Select(rowIndex => table[rowIndex, Index]).ToList();
        if (options.AddColumnHeaders)
          allItemsInColumn.Add(Header);

        // Null cells are skipped; the header counts only when headers are shown.
        this.Width = allItemsInColumn.Where(v => v != null).Select(v => v.Length).DefaultIfEmpty(0).Max();
      }
    }
  }

  public class RegExHelper
  {
    /// <summary>
    /// A regular expression for integers
    /// </summary>
    public const string Integers = @"\d+";

    /// <summary>
    /// Returns the digit runs as strings, in order; a minus sign is not included, so "-5" yields
    /// "5".
    /// </summary>
    public static string[] ExtractIntegersFrom(string input)
      => System.Text.RegularExpressions.Regex.Matches(input, Integers).Cast<System.Text.RegularExpressions.Match>().Select(m => m.Value).ToArray();
  }
}
