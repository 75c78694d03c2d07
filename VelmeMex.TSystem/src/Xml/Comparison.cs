/*
 * Compares two XML files line by line after both are read and beautified, recording where they
 * differ. Each line is trimmed and normalized first: a self-closing tag is rewritten as an open
 * and close pair, and for a fixed set of parameter names an empty element counts the same as one
 * holding 0. Differences are kept as StringDiffResult objects, and the index and text of the
 * latest difference are exposed as fields.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using VelmeMex.Xml;

namespace VelmeMex.TSystem.Xml
{
  public class Comparison
  {
    public readonly bool AreIdentical;
    /// <summary>
    /// These describe the latest difference found and keep their defaults when nothing differs.
    /// </summary>
    public readonly int DiffLineIndex;
    public readonly string DiffLineA, DiffLineB;
    List<StringDiffResult> diffResults = new List<StringDiffResult>();
    Dictionary<string, string> tagEquivalents;
    public readonly string ContentsA, ContentsB;

    /// <summary>
    /// Lines are compared by position after the XML is beautified, so an inserted line shifts every
    /// later line. Extra trailing lines in one file make the files differ.
    /// </summary>
    public Comparison(string fileA, string fileB, string[] ignoreLinesThatContain = null, bool stopOnFirstDiff = true)
    {
      this.tagEquivalents = GetTagEquivalents();
      this.ContentsA = VelmeMex.Xml.Util.ReadAndBeautifyXml(fileA);
      this.ContentsB = VelmeMex.Xml.Util.ReadAndBeautifyXml(fileB);

      var aLines = ContentsA.Split(new[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);
      var bLines = ContentsB.Split(new[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);

      var n = Math.Min(aLines.Length, bLines.Length);

      for (int i = 0; i < n; i++)
      {
        var lineA = Formalize(aLines[i]);
        var lineB = Formalize(bLines[i]);

        // Only the A line is tested against the ignore strings; a matching line is skipped
        // whatever B holds.
        if (ignoreLinesThatContain != null && ignoreLinesThatContain.Any(a => lineA.Contains(a)))
        {
          // ignore
        }
        else if (lineA != lineB)
        {
          DiffLineIndex = i;
          DiffLineA = lineA;
          DiffLineB = lineB;
          diffResults.Add(lineA.DiffWith(lineB));
          AreIdentical = false;

          if (stopOnFirstDiff)
            return;
        }
      }

      // This is reached only when there is no early return, and a length mismatch alone makes the
      // files differ.
      AreIdentical = !diffResults.Any() && aLines.Length == bLines.Length;
    }

    public StringDiffResult DiffResult
    {
      get { return diffResults.FirstOrDefault(); }
    }
    public StringDiffResult[] DiffResults
    {
      get { return diffResults.ToArray(); }
    }
    string Formalize(string text)
    {
      if (text.EndsWith("/>"))
      {
        // Example: "<ahu_rows/>" gives the tag "ahu_rows", then "<ahu_rows></ahu_rows>", which the
        // table maps to "<ahu_rows>0</ahu_rows>".
        var tag = text.GetBetween("<", "/>", false).Trim();
        return GetEquivalent("<" + tag + "></" + tag + ">").Trim();
      }

      return GetEquivalent(text).Trim();
    }


    string GetEquivalent(string text)
    {
      if (tagEquivalents.ContainsKey(text.Trim()))
        return tagEquivalents[text.Trim()];

      return text;
    }

    Dictionary<string, string> GetTagEquivalents()
    {
      var dehumidifierParameters = "ahu_exists,ahu_rows,solar_collector_exists,blg_parameter19,blg_parameter21";
      // Keys are the empty elements, and values are the same elements holding 0.
      return dehumidifierParameters.Split(',').ToDictionary(t => "<" + t + "></" + t + ">", t => "<" + t + ">0</" + t + ">");

    }
  }
}
