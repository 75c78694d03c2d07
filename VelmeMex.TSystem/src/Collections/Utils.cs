using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace VelmeMex.TSystem.Collections
{
  public class Utils
  {
    /// <summary>
    /// A table of strings as a DataTable; with firstRowIsHeader the first row names the columns.
    /// </summary>
    public static DataTable ToDataTable(string[,] array, bool firstRowIsHeader)
    {
      var dt = new DataTable();
      int rows = array.GetLength(0), cols = array.GetLength(1);
      for (int c = 0; c < cols; c++) dt.Columns.Add(firstRowIsHeader && rows > 0 ? array[0, c] : "Column" + (c + 1));
      for (int r = firstRowIsHeader ? 1 : 0; r < rows; r++)
      {
        var row = dt.NewRow();
        for (int c = 0; c < cols; c++) row[c] = array[r, c];
        dt.Rows.Add(row);
      }
      return dt;
    }

    /// <summary>
    /// The item to select once the given one is removed from the list: the one after it, or the
    /// one before it when it is the last; default (null) when it is the only one or not in the list.
    /// </summary>
    public static T ToBeSelectedAfterRemoval<T>(IList<T> items, T removed)
    {
      if (items == null) return default(T);
      int i = items.IndexOf(removed);
      if (i < 0 || items.Count < 2) return default(T);
      return i + 1 < items.Count ? items[i + 1] : items[i - 1];
    }

    /// <summary>
    /// The items in reverse order, as a new list: {a, b, c} gives {c, b, a}.
    /// </summary>
    public static List<T> Invert<T>(IEnumerable<T> items) => items == null ? new List<T>() : items.Reverse().ToList();

    /// <summary>
    /// Every way of picking one item from each list, in list order; the count is the product of
    /// the list sizes, and an empty list gives no combination.
    /// </summary>
    public static IEnumerable<IEnumerable<T>> GetAllCombinations<T>(params IEnumerable<T>[] lists)
    {
      IEnumerable<IEnumerable<T>> combinations = new[] { Enumerable.Empty<T>() };
      foreach (var list in lists)
      {
        var items = list.ToList();
        combinations = combinations.SelectMany(c => items, (c, item) => c.Concat(new[] { item })).ToList();
      }
      return combinations;
    }

    /// <summary>
    /// One new dictionary with the entries of all the given ones, in order; on a repeated key the
    /// later dictionary wins. Null dictionaries are skipped.
    /// </summary>
    public static Dictionary<TKey, TValue> MergeDictionaries<TKey, TValue>(params Dictionary<TKey, TValue>[] dictionaries)
    {
      var result = new Dictionary<TKey, TValue>();
      foreach (var dictionary in dictionaries.Where(d => d != null))
        foreach (var kvp in dictionary)
          result[kvp.Key] = kvp.Value;
      return result;
    }
  
    /// <summary>
    /// The items found in every list, in the order of the first list, each once:
    /// {{a, b, c}, {c, a}} gives {a, c}. No lists give an empty list.
    /// </summary>
    public static List<T> Intersect<T>(IEnumerable<List<T>> lists)
    {
      var all = lists?.Where(l => l != null).ToList() ?? new List<List<T>>();
      if (all.Count == 0) return new List<T>();
      return all[0].Distinct().Where(item => all.Skip(1).All(l => l.Contains(item))).ToList();
    }

    /// <summary>
    /// The items of the first sequence that the second holds too, in the first's order, each once.
    /// </summary>
    public static List<T> Intersect<T>(IEnumerable<T> first, IEnumerable<T> second)
    {
      if (first == null || second == null) return new List<T>();
      var other = second.ToList();
      return first.Distinct().Where(other.Contains).ToList();
    }

    /// <summary>
    /// A two-row table (as Drawings.General.Att builds it: keys in row 0, values in row 1) as a
    /// dictionary, column by column; a later repeat of a key wins. Null or an empty table gives an
    /// empty dictionary.
    /// </summary>
    public static Dictionary<T, T> ArrayToDictionary<T>(T[,] array)
    {
      var result = new Dictionary<T, T>();
      if (array == null || array.GetLength(0) < 2) return result;
      for (int column = 0; column < array.GetLength(1); column++)
        if (array[0, column] != null)
          result[array[0, column]] = array[1, column];
      return result;
    }

    /// <summary>
    /// True when the items are all of one and the same runtime type (radiators only, rooms
    /// only...), so one editor can take them together; False for a mixed list, a null item, or
    /// none at all.
    /// </summary>
    public static bool IsHomogeneous<T>(IEnumerable<T> items)
    {
      var all = items?.ToList();
      if (all == null || all.Count == 0 || all[0] == null) return false;
      var firstType = all[0].GetType();
      return all.All(item => item != null && item.GetType() == firstType);
    }
  }
}
