/*
 * Converts between rectangular two-dimensional arrays and row sequences or delimited text, builds
 * labelled sample grids, and passes string grids to Table for rendering. Serialize and Deserialize
 * are meant as a pair: rows are joined by a vertical tab and cells by a tab unless other
 * delimiters are given.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using VelmeMex.TSystem.Collections;
using VelmeMex.TSystem.Text;

namespace VelmeMex.TSystem
{
  public class ArrayUtil
  {
    /// <summary>
    /// Rows are produced lazily, one per first-dimension index, and each row is a new list, so
    /// changing it leaves the array untouched.
    /// </summary>
    public static IEnumerable<IEnumerable<T>> ToRows<T>(T[,] cells)
    {
      for (int i = 0; i < cells.GetLength(0); i++)
      {
        // copy
        var row = new List<T>();
        for (int j = 0; j < cells.GetLength(1); j++)
          row.Add(cells[i, j]);

        yield return row;
      }
    }

    /// <summary>
    /// Cuts the flat sequence into rows of the given column count with ToSubsetsOf, then fills the
    /// grid row by row.
    /// </summary>
    public static T[,] To2dArray<T>(IEnumerable<T> items, int columns)
    {
      return To2dArray(items.ToSubsetsOf(columns));
    }

    public static T[,] To2dArray<T>(IEnumerable<IEnumerable<T>> rows)
    {
      var list = rows.Select(r => r.ToList()).ToList();
      // The first row fixes the column count: an empty sequence makes list[0] throw, a shorter
      // later row throws on indexing, and a longer one is cut.
      var cells = new T[list.Count, list[0].Count];
      for (int i = 0; i < list.Count; i++)
        for (int j = 0; j < list[0].Count; j++)
          cells[i, j] = list[i][j];

      return cells;
    }

    public static string Serialize(string[,] array, string rowDelimiter = "\v", string cellDelimiter = "\t")
    {
      List<string> rows = new List<string>();
      for (int i = 0; i < array.GetLength(0); i++)
      {
        var cells = new List<string>();
        for (int j = 0; j < array.GetLength(1); j++)
        {
          cells.Add(array[i, j]);
        }
        rows.Add(string.Join(cellDelimiter, cells));
      }
      return string.Join(rowDelimiter, rows);
    }

    public static string[,] Deserialize(string serialized, string rowDelimiter = "\v", string cellDelimiter = "\t")
    {
      var rows = serialized.Split(rowDelimiter);
      var columns = rows[0].Split(cellDelimiter);
      // The column count comes from the first row, so a later row with more cells throws and one
      // with fewer leaves trailing nulls.
      var cells = new string[rows.Length, columns.Length];
      for (int i = 0; i < rows.Length; i++)
      {
        var cells2 = rows[i].Split(cellDelimiter);
        for (int j = 0; j < cells2.Length; j++)
        {
          cells[i, j] = cells2[j];
        }
      }
      return cells;
    }

    public static string[,] GetSample2dArray(int rows, int columns)
    {
      var w = new string[rows, columns];
      for (int i = 0; i < rows; i++)
        for (int j = 0; j < columns; j++)
          w[i, j] = string.Format("Row {0}, Column {1}", i + 1, j + 1);

      return w;
    }


    public static string Stringify(string[,] array) => Table<string>.Stringify(array);
  }
}
