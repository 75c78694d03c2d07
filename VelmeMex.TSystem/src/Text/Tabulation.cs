/*
 * Helpers for string tables: one prefixes a grid with a one-based row-number column, and one swaps
 * single-line box characters for double-line ones on a single line of rendered text.
 */
using System;
using System.Linq;
using VelmeMex.TSystem.Text;

namespace VelmeMex.TSystem.Text
{
  public class Tabulation
  {
    public static string[,] AddNumbersColumn(string[,] table)
    {
      // Column 0 holds the numbers 1, 2 and so on, and the original columns shift right by one.
      var t = new string[table.GetLength(0), table.GetLength(1) + 1];

      for (int i = 0; i < table.GetLength(0); i++)
      {
        for (int j = 0; j < table.GetLength(1); j++)
          t[i, j + 1] = table[i, j];
      }

      for (int i = 0; i < table.GetLength(0); i++)
        t[i, 0] = (i + 1).ToString();

      return t;
    }

    public static string ReplaceHeaderBorders(string table)
    {
      // Only the third line, index 2, is changed, and text with fewer than three lines throws.
      var y = table.Split(new[] { Environment.NewLine }, StringSplitOptions.None);
      y[2] = y[2].Replace("─", "═");
      y[2] = y[2].Replace("┌", "╔");
      y[2] = y[2].Replace("┼", "╪");
      y[2] = y[2].Replace("├", "╞");
      y[2] = y[2].Replace("┤", "╡");
      return string.Join(Environment.NewLine, y);
    }

  }
}
