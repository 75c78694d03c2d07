using System;
using System.Collections.Generic;
using System.Linq;

namespace VelmeMex.TSystem.Collections
{
  public static class EnumerableExtensions
  {
    /// <summary>
    /// Every unordered pair of two different positions, each once: n items give n(n-1)/2 couples,
    /// the earlier item first.
    /// </summary>
    public static IEnumerable<System.Tuple<T, T>> ToDistinctCouples<T>(this IEnumerable<T> items)
    {
      var list = items.ToList();
      for (int i = 0; i < list.Count; i++)
        for (int j = i + 1; j < list.Count; j++)
          yield return System.Tuple.Create(list[i], list[j]);
    }

    /// <summary>
    /// Cuts the items, in order, into lists of <paramref name="size"/> items; the last list holds
    /// what is left. 32 items in subsets of 15 give 15, 15 and 2.
    /// </summary>
    public static IEnumerable<List<T>> ToSubsetsOf<T>(this IEnumerable<T> items, int size)
    {
      if (size < 1)
        throw new ArgumentOutOfRangeException(nameof(size));
      var subset = new List<T>(size);
      foreach (T item in items)
      {
        subset.Add(item);
        if (subset.Count == size)
        {
          yield return subset;
          subset = new List<T>(size);
        }
      }
      if (subset.Count > 0)
        yield return subset;
    }
  }
}
