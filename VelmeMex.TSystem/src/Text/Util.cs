/*
 * Finds where two strings first differ and reports the position as text. Diff gives it as a line
 * and column, and DiffC as a raw character index.
 */
namespace VelmeMex.TSystem.Text
{
  using System;

  public class Util
  {
    /// <summary>
    /// returns first character position of file diff
    /// </summary>
    public static string Diff(string a, string b)
    {
      var linesA = a.Split(new string[] { Environment.NewLine }, StringSplitOptions.None);
      var linesB = b.Split(new string[] { Environment.NewLine }, StringSplitOptions.None);

      // Only positions both strings have are compared. Extra lines and extra characters at line
      // ends are skipped, so texts that differ only in length report no difference.
      for (int lineNo = 0; lineNo < Math.Min(linesA.Length, linesB.Length); lineNo++)
      {
        for (int chrNo = 0; chrNo < Math.Min(linesA[lineNo].Length, linesB[lineNo].Length); chrNo++)
        {
          var chA = linesA[lineNo][chrNo];
          var chB = linesB[lineNo][chrNo];
          // Positions are 1-based: a mismatch at the first character of the second line gives
          // line: 2, column: 1.
          if (chA != chB)
            return $"line: {lineNo + 1}, column: {chrNo + 1}";
        }
      }

      return "no difference found";
    }
  
    public static string DiffC(string a, string b)
    {
      // the length of lines might be different - we do not check that.
      for (int charIndex = 0; charIndex < Math.Min(a.Length, b.Length); charIndex++)
      {
        // Here the index is 0-based and counts line-break characters too.
        var chA = a[charIndex];
        var chB = b[charIndex];

        if (chA != chB)
        {
          return $"First diff found at charIndex: {charIndex} a={chA}, b={chB}";
        }
      }

      return "no difference found";
    }
  }
}
