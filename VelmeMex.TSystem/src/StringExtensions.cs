/*
 * Extension helpers for strings and characters: Greek detection, transliteration and accent or
 * final-sigma handling, filename cleanup, substring extraction between markers or around digits,
 * integer extraction, padding and truncation, parsing delimited text into a double grid, and a
 * quote-aware field splitter. Several helpers build on one another: ExtractIntegers drives
 * GetStringPart, HasIntegerPart and the integer getters, GetSubstringWithDigits drives
 * ContainsDigits, and the custom IsDigit accepts only ASCII 0 to 9. DiffWith and Stringify hand
 * their work to StringDiffResult and Table.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using VelmeMex.TSystem.Text;
using System.Text.RegularExpressions;

namespace VelmeMex.TSystem
{
  public static class StringExtensions
  {


    /// <summary>
    /// Only lowercase Greek letters, including accented ones and the final sigma, are searched for,
    /// so an all-capital Greek string gives false.
    /// </summary>
    public static bool ContainsGreekCharacters(this string text)
    {
      var greek = "αβγδεζηθικλμνξοπρστυφχψωάέήίόύϋΰώς";

      foreach (var greekChar in greek)
      {
        if (text.Contains(greekChar.ToString()))
          return true;
      }

      return false;
    }

    public static string Greeklish(this string greekText)
    {
      // Lower-casing first lets the lowercase table cover capitals, and spaces become hyphens
      // before any letter is mapped.
      var English = greekText.ToLowerInvariant().Replace(" ", "-");

      string[] symbolsG = "α ά β γ δ ε έ ζ η ή θ ι ί ϊ ΐ κ λ μ ν ξ ο ό π ρ σ τ υ ύ ϋ ΰ φ χ ψ ω ώ ς".Split(' ');

      // Entries pair with symbolsG by position, so both lists must keep the same length and order;
      // for example θ becomes "th" and ψ becomes "ps".
      string[] symbolsE = "a a b g d e e z h h th i i i i k l m n x o o p r s t y y y y f x ps o o s".Split(' ');
      for (int i = 0; i < symbolsG.Length; i++)
      {
        var charG = symbolsG[i];
        var charE = symbolsE[i];
        English = English.Replace(charG, charE);
      }
      return English;
    }

    public static string RemoveFilenameDisallowedCharacters(this string filename)
    {
      // Each listed symbol is removed everywhere; a double underscore is dropped as a pair while a
      // single one stays, and spaces are kept.
      var disallowed = new[] { "/", ",", ".", "__", "!", "@", "#", "$", "%", "^", "&", "*", "(", ")", "+", "=", "{", "}", "[", "]", "|", "\\", "~", "`", "?", "<", ">", "\"", ";", ":", "'" };
      foreach (var d in disallowed)
        filename = filename.Replace(d, "");
      return filename;
    }

    public static StringDiffResult DiffWith(this string a, string b, bool ignoreTrailingSpaces = false)
    {
      // Trim removes leading as well as trailing whitespace from both strings.
      return new StringDiffResult(ignoreTrailingSpaces ? a.Trim() : a, ignoreTrailingSpaces ? b.Trim() : b);
    }

    /// <summary>
    /// The search is case-insensitive, and the end marker is looked for only after the start
    /// marker. Example: "x&lt;a&gt;y&lt;/a&gt;" with "&lt;a&gt;" and "&lt;/a&gt;" gives
    /// "&lt;a&gt;y&lt;/a&gt;", or "y" when markers are excluded. A missing marker gives an empty
    /// string.
    /// </summary>
    public static string GetBetween(this string input, string from, string to, bool includeFromAndTo = true)
    {
      var i1 = input.IndexOf(from, StringComparison.InvariantCultureIgnoreCase);
      if (i1 < 0)
        return string.Empty;

      var i2 = input.IndexOf(to, i1 + from.Length, StringComparison.InvariantCultureIgnoreCase);
      if (i2 < 0)
        return string.Empty;

      i2 += to.Length;

      if (!includeFromAndTo)
      {
        i2 = i2 - to.Length;
        i1 = i1 + from.Length;
      }

      return input.Substring(i1, i2 - i1);
    }

    public static string GetSubstringWithDigits(this string input)
    {
      var positions = new List<int>();
      for (var i = 0; i < input.Length; i++)
      {
        if (input[i].IsDigit())
          positions.Add(i);
      }

      if (positions.Count == 0)
        return string.Empty;

      // The result spans from the first to the last digit and keeps whatever lies between, e.g.
      // "ab12cd3e" gives "12cd3".
      return input.Substring(positions[0], positions[positions.Count - 1] - positions[0] + 1);
    }

    public static bool ContainsDigits(this string input)
    {
      return !string.IsNullOrWhiteSpace(input.GetSubstringWithDigits());
    }

    public static bool IsDigit(this char a)
    {
      return new[] { '0', '1', '2', '3', '4', '5', '6', '7', '8', '9' }.Contains(a);
    }

    public static bool IsInteger(this string a)
    {
      var e = 1;
      return int.TryParse(a, out e);
    }

    public static string EmptyStringIfNull(this string input)
    {
      return input ?? string.Empty;
    }

    /// <summary>
    /// Matches are counted without overlap, so "aaaa" contains "aa" twice. An empty subString gives
    /// 0.
    /// </summary>
    public static int CountStringOccurrencesOf(this string input, string subString)
    {
      var occurrences = 0;
      var position = 0;
      if (subString.Length == 0)
        return 0;
      while ((position = input.IndexOf(subString, position, StringComparison.Ordinal)) != -1)
      {
        position += subString.Length;
        ++occurrences;
      }
      return occurrences;
    }

    /// <summary>
    /// Each unbroken run of digits becomes one value, e.g. "a12b3" yields 12 then 3; signs are not
    /// read, and a run beyond the int range makes int.Parse throw.
    /// </summary>
    public static IEnumerable<int> ExtractIntegers(this string input)
    {
      var buffer = string.Empty;
      for (var i = 0; i < input.Length; i++)
      {
        if (input[i].IsDigit())
          buffer += input[i];
        else if (!string.IsNullOrEmpty(buffer))
        {
          var ret = int.Parse(buffer);
          buffer = string.Empty;
          yield return ret;
        }
      }
      if (!string.IsNullOrEmpty(buffer))
        yield return int.Parse(buffer);
    }

    public static string GetStringPart(this string input)
    {
      // Removes every occurrence of each parsed integer's text, so "a12b3" becomes "ab".
      input.ExtractIntegers().ToList().ForEach(i => input = input.Replace(i.ToString(), string.Empty));
      return input;
    }

    public static bool HasIntegerPart(this string input)
    {
      return input.ExtractIntegers().Any();
    }

    public static int GetInteger(this string input)
    {
      return input.ExtractIntegers().FirstOrDefault();
    }

    public static int? GetIntegerPart(this string input)
    {
      return input.ExtractIntegers().FirstOrDefault();
    }

    /// <summary>
    /// Only the first delimiter splits, e.g. "k=v=w" on "=" gives "k" and "v=w"; when the delimiter
    /// is absent, IndexOf returns -1 and Substring throws.
    /// </summary>
    public static IEnumerable<string> SplitOnlyAtFirstOccurence(this string input, string delimeter)
    {
      var splitIndex = input.IndexOf(delimeter);
      var parts = new List<string>();
      parts.Add(input.Substring(0, splitIndex));
      var rightIndex = splitIndex + delimeter.Length;
      var rightLength = input.Length - rightIndex;
      parts.Add(input.Substring(rightIndex, rightLength));
      return parts;
    }

    public static string Stringify(this string[,] input)
    {
      var stringified = Table<string>.Stringify(input, null, null);
      return stringified;
    }

    public static string PadMiddle(this string input, int width)
    {
      // Blank input gives all spaces, and input at least as long as width is cut to width minus
      // three characters plus "...", so the result stays width long.
      if (string.IsNullOrWhiteSpace(input))
        return new string(' ', width);
      if (input.Length >= width)
        return input.Substring(0, width - 3) + "...";

      int combinedPaddingLength = width - input.Length;
      // Odd padding puts the extra space on the right: "ab" at width 7 gets 2 spaces on the left
      // and 3 on the right.
      int leftPaddingLength = (int)Math.Floor((double)combinedPaddingLength / 2);
      int rightPaddingLength = combinedPaddingLength - leftPaddingLength;
      return new string(' ', leftPaddingLength) + input + new string(' ', rightPaddingLength);
    }

    /// <summary>
    /// Defaults are the environment newline and the invariant culture. Empty rows and cells are
    /// dropped, the first row sets the column count, and cells past that count in later rows are
    /// ignored.
    /// </summary>
    public static double[,] ToDoubleArray(this string input, string lineDelimeter = "", string cellDelimeter = "\t", IFormatProvider formatProvider = null)
    {
      if (string.IsNullOrWhiteSpace(lineDelimeter))
        lineDelimeter = Environment.NewLine;

      if (formatProvider == null)
        formatProvider = System.Globalization.CultureInfo.InvariantCulture;

      var rows = input.Split(new[] { lineDelimeter }, StringSplitOptions.RemoveEmptyEntries);
      var noOfColumns = rows.First().Split(new[] { cellDelimeter }, StringSplitOptions.RemoveEmptyEntries).Count();

      var doubles = new double[rows.Length, noOfColumns];

      for (int i = 0; i < rows.Length; i++)
      {
        var row = rows[i];
        var cells = row.Split(new[] { cellDelimeter }, StringSplitOptions.RemoveEmptyEntries);
        for (int j = 0; j < noOfColumns; j++)
          doubles[i, j] = double.Parse(cells[j], formatProvider);
      }

      return doubles;
    }

    public static string[] Split(this string input, string delimeter)
    {
      // Empty pieces are dropped, so consecutive delimiters count as one.
      return input.Split(new string[] { delimeter }, StringSplitOptions.RemoveEmptyEntries);
    }

    public static string GetEllipsis(this string input, int maxLength)
    {
      if (input.Length <= maxLength)
        return input;
      // The dots are added beyond maxLength, so the result can be three characters longer than
      // maxLength.
      return input.Substring(0, maxLength) + "...";
    }

    public static string RemoveAccentMarks(this string input)
    {
      // Characters pair by position, each accented Greek vowel mapping to its plain form;
      // diaeresis forms are left as they are.
      var without = "άέήύίόώΆΈΉΎΊΌΏ";
      var with = "αεηυιοωΑΕΗΥΙΟΩ";
      var s = input;
      for (int i = 0; i < without.Length; i++)
        s = s.Replace(without[i], with[i]);

      return s;
    }
    public static string ToUpperGr(this string input)
    {
      // The final sigma becomes an ordinary sigma first, so both upper-case to Σ; accents are not
      // removed here.
      var without = "ς";
      var with = "σ";
      var s = input;
      for (int i = 0; i < without.Length; i++)
        s = s.Replace(without[i], with[i]);

      return s.ToUpperInvariant();
    }

    /// <summary>
    /// A field that starts with a quote is joined with the fields after it until one ends with a
    /// quote, with the separator plus a space put back between them: a,"b,c",d split on ',' yields
    /// a, "b, c" and d. Quotes are kept, and a quoted field still open at the end is never
    /// returned.
    /// </summary>
    public static IEnumerable<string> SplitBy(this string input, char separator)
    {
      var fields = input.Split(separator);
      string currField = "";

      foreach (var field in fields)
      {
        if (currField == "")
        {
          currField = field;
          if (!field.StartsWith("\"") || (field.Length > 1 && field.EndsWith("\"")))
          {
            yield return currField;
            currField = "";
          }
        }
        else
        {
          currField += string.Format("{0} ", separator) + field;
          if (field.EndsWith("\""))
          {
            yield return currField;
            currField = "";
          }
        }
      }
    }

    public static string RemoveHtmlTags(this string input)
    {
      // Deletes everything from a < to the next >, without decoding entities.
      return Regex.Replace(input, "<[^>]*>", string.Empty);
    }
  }
}
