// Stand-in for the VectorDraw CAD engine's reading of hatch pattern files (vdHatchPatterns.Load):
// the plain .pat text format, where a line "*NAME, description" starts a pattern and each
// following line "angle, x-origin, y-origin, delta-x, delta-y [, dash, ...]" adds a family of
// lines (angle in degrees in the file, kept in radians). ";" starts a comment.
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using VectorDraw.DrawElements;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Professional.vdCollections
{
    public partial class vdHatchPatterns
    {
        /// <summary>
        /// Adds the patterns of a .pat file; with <paramref name="replaceExisting"/> a pattern of
        /// the same name is replaced, otherwise kept. False when the file cannot be read.
        /// </summary>
        public bool Load(string fileName, bool replaceExisting)
        {
            if (!File.Exists(fileName)) return false;
            vdHatchPattern current = null;
            foreach (var raw in File.ReadAllLines(fileName))
            {
                var line = raw;
                int c = line.IndexOf(';');
                if (c >= 0) line = line.Substring(0, c);
                line = line.Trim();
                if (line.Length == 0) continue;
                if (line.StartsWith("*"))
                {
                    var parts = line.Substring(1).Split(new[] { ',' }, 2);
                    current = new vdHatchPattern(Owner, parts[0].Trim()) { Description = parts.Length > 1 ? parts[1].Trim() : "" };
                    var existing = FindName(current.Name);
                    if (existing != null)
                    {
                        if (!replaceExisting) { current = null; continue; }
                        Remove(existing);
                    }
                    Add(current);
                    continue;
                }
                if (current == null) continue;
                var v = line.Split(',').Select(s => double.Parse(s.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture)).ToArray();
                if (v.Length < 5) continue;
                current.PatternLines.Add(new grPatternLine(v[0] * Math.PI / 180, v[1], v[2], v[3], v[4], v.Skip(5), false));
            }
            return true;
        }
    }
}
