using System.Collections.Generic;

namespace VelmeMex.Math;

/// <summary>
/// One choice of k items taken from a set, the items in the order they stand in the set.
/// GetAllPossible lists every such choice once (n over k of them), without repeats and
/// without regard to order: {a, b} is listed, {b, a} is not.
/// </summary>
public class Combination<T>
{
    public Combination(T[] items)
    {
        Items = items;
    }

    /// <summary>The chosen items.</summary>
    public T[] Items { get; }

    /// <summary>
    /// Every combination of k items out of items, in lexicographic order of their positions.
    /// For k greater than the number of items, or k below 1, there is none.
    /// </summary>
    public static IEnumerable<Combination<T>> GetAllPossible(T[] items, int k)
    {
        int n = items == null ? 0 : items.Length;
        if (k < 1 || k > n)
            yield break;

        var index = new int[k];
        for (int i = 0; i < k; i++)
            index[i] = i;

        while (true)
        {
            var chosen = new T[k];
            for (int i = 0; i < k; i++)
                chosen[i] = items[index[i]];
            yield return new Combination<T>(chosen);

            // Advance the rightmost position that can still move right.
            int p = k - 1;
            while (p >= 0 && index[p] == n - k + p)
                p--;
            if (p < 0)
                yield break;
            index[p]++;
            for (int i = p + 1; i < k; i++)
                index[i] = index[i - 1] + 1;
        }
    }
}
