namespace VelmeMex.Math;

/// <summary>
/// Linear interpolation between two values, and in a table of values: a value is looked up in a
/// key column and the result is read from another column of the rows around it.
/// </summary>
public class Interpolation
{
  /// <summary>
  /// Value number index of stepsCount values spaced evenly from "from" (index 0) to "to" (index
  /// stepsCount - 1). With a single step the value is "from".
  /// </summary>
  public static double Interpolate(double from, double to, int stepsCount, int index)
  {
    if (stepsCount <= 1) return from;
    return from + (to - from) * index / (stepsCount - 1);
  }

  /// <summary>
  /// The table whose rows are interpolated: one row per key value.
  /// </summary>
  public double[,] Table { get; set; }

  /// <summary>
  /// The column of Table that holds the key values, ascending or descending.
  /// </summary>
  public int KeyColumn { get; set; }

  /// <summary>
  /// The column of Table the result is read from.
  /// </summary>
  public int ColumnIndex { get; set; }

  /// <summary>
  /// The key value that is looked up in KeyColumn.
  /// </summary>
  public double ValueToInterpolate { get; set; }

  public Interpolation(double[,] table, double valueToInterpolate, int keyColumn, int columnIndex)
  {
    Table = table;
    ValueToInterpolate = valueToInterpolate;
    KeyColumn = keyColumn;
    ColumnIndex = columnIndex;
  }

  /// <summary>
  /// The value of ColumnIndex at ValueToInterpolate, linear between the two rows whose keys
  /// enclose it. A key before the first row or after the last takes the value of that row.
  /// </summary>
  public double InterpolatedValue
  {
    get
    {
      int rows = Table.GetLength(0);
      if (rows == 1) return Table[0, ColumnIndex];
      double x = ValueToInterpolate;
      bool ascending = Table[rows - 1, KeyColumn] >= Table[0, KeyColumn];
      for (int r = 0; r < rows - 1; r++)
      {
        double x1 = Table[r, KeyColumn], x2 = Table[r + 1, KeyColumn];
        bool before = ascending ? x <= x1 : x >= x1;
        if (r == 0 && before) return Table[0, ColumnIndex];
        bool within = ascending ? x <= x2 : x >= x2;
        if (within)
        {
          double y1 = Table[r, ColumnIndex], y2 = Table[r + 1, ColumnIndex];
          if (x2 == x1) return y1;
          return y1 + (y2 - y1) * (x - x1) / (x2 - x1);
        }
      }
      return Table[rows - 1, ColumnIndex];
    }
  }
}
