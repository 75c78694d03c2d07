// Stand-in for the VectorDraw CAD engine's drawing files (.vds/.vdml/.vdcl): the stand-in's own
// plain text format, one record per line, fields separated by tabs, numbers in invariant culture:
//   VDSTANDIN 1
//   LAYER   name  argb  lineweight
//   BLOCK   name  ox oy oz      (figures follow until ENDBLOCK)
//   FIG     type  layer  argb|FG  lineweight  data...
// with type LINE, PLINE, CIRCLE, ARC, TEXT, ATTDEF (a TEXT record followed by the tag), POINT, 3DFACE,
// POLYFACE, RECT, INSERT.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using VectorDraw.Geometry;
using VectorDraw.Professional.Constants;
using VectorDraw.Professional.vdCollections;
using VectorDraw.Professional.vdFigures;
using VectorDraw.Professional.vdObjects;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Professional.Internal
{
    /// <summary>
    /// Builds the whole file in memory and writes it at once. Blocks are written before the model's
    /// figures, so an INSERT read later finds its block by name through Blocks.FindName. Write
    /// leaves out deleted figures and types the switch does not list. Esc and Unesc turn
    /// backslashes, tabs and line breaks in names and text into escapes and back, so such
    /// characters cannot split a record or a field. Read starts with New from Open, throws
    /// FormatException when the first line is not the header, skips blank lines and unknown
    /// records, and sends each FIG either to the block opened by the last BLOCK or, after ENDBLOCK,
    /// to the model. A figure with an empty layer name goes on the active layer; any other name
    /// goes through Layers.Add.
    /// </summary>
    internal static class DrawingFile
    {
        private const string Header = "VDSTANDIN 1";
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        private static string N(double d) { return d.ToString("R", Inv); }
        private static string P(gPoint p) { return N(p.x) + " " + N(p.y) + " " + N(p.z); }
        private static string Esc(string s) { return (s ?? "").Replace("\\", "\\\\").Replace("\t", "\\t").Replace("\n", "\\n").Replace("\r", "\\r"); }
        private static string Unesc(string s)
        {
            var sb = new StringBuilder();
            for (int i = 0; i < s.Length; i++)
            {
                if (s[i] == '\\' && i + 1 < s.Length)
                {
                    char c = s[++i];
                    sb.Append(c == 't' ? '\t' : c == 'n' ? '\n' : c == 'r' ? '\r' : c);
                }
                else sb.Append(s[i]);
            }
            return sb.ToString();
        }

        internal static void Write(vdDocument doc, string fileName)
        {
            var sb = new StringBuilder();
            sb.AppendLine(Header);
            foreach (var l in doc.Layers)
                sb.AppendLine(string.Join("\t", "LAYER", Esc(l.Name), l.PenColor.SystemColor.ToArgb().ToString(Inv), ((int)l.LineWeight).ToString(Inv)));
            foreach (var b in doc.Blocks)
            {
                sb.AppendLine(string.Join("\t", "BLOCK", Esc(b.Name), P(b.Origin)));
                foreach (var f in b.Entities) WriteFigure(sb, f);
                sb.AppendLine("ENDBLOCK");
            }
            foreach (var f in doc.Model.Entities) WriteFigure(sb, f);
            File.WriteAllText(fileName, sb.ToString(), Encoding.UTF8);
        }

        private static void WriteFigure(StringBuilder sb, vdFigure f)
        {
            if (f.Deleted) return;
            string data;
            string type;
            switch (f)
            {
                case vdArc a: type = "ARC"; data = P(a.Center) + "\t" + N(a.Radius) + "\t" + N(a.StartAngle) + "\t" + N(a.EndAngle); break;
                case vdCircle c: type = "CIRCLE"; data = P(c.Center) + "\t" + N(c.Radius); break;
                case vdLine l: type = "LINE"; data = P(l.StartPoint) + "\t" + P(l.EndPoint); break;
                case vdPolyline p:
                    type = "PLINE";
                    data = ((int)p.Flag).ToString(Inv) + "\t" + string.Join(";", p.VertexList.Select(v => P(v) + " " + N(v.Bulge)));
                    break;
                case vdAttribDef ad: type = "ATTDEF"; data = TextData(ad) + "\t" + Esc(ad.TagString); break;
                case vdText t: type = "TEXT"; data = TextData(t); break;
                case vdPoint pt: type = "POINT"; data = P(pt.InsPoint); break;
                case vd3DFace face: type = "3DFACE"; data = string.Join(";", face.VertexList.Select(P)); break;
                case vdPolyface pf: type = "POLYFACE"; data = string.Join(";", pf.VertexList.Select(P)) + "\t" + string.Join(" ", pf.FaceList.Select(i => i.ToString(Inv))); break;
                case vdRect r: type = "RECT"; data = P(r.InsertionPoint) + "\t" + N(r.Width) + "\t" + N(r.Height) + "\t" + N(r.Rotation); break;
                case vdInsert ins: type = "INSERT"; data = Esc(ins.Block?.Name) + "\t" + P(ins.InsertionPoint) + "\t" + N(ins.Xscale) + " " + N(ins.Yscale) + " " + N(ins.Zscale) + "\t" + N(ins.Rotation); break;
                default: return; // figures the format does not hold are left out
            }
            string color = f.PenColor.IsForGround ? "FG" : f.PenColor.SystemColor.ToArgb().ToString(Inv);
            sb.AppendLine(string.Join("\t", "FIG", type, Esc(f.Layer?.Name ?? ""), color, ((int)f.LineWeight).ToString(Inv), data));
        }

        private static string TextData(vdText t)
        {
            return P(t.InsertionPoint) + "\t" + N(t.Height) + "\t" + N(t.Rotation) + "\t" + ((int)t.HorJustify).ToString(Inv) + "\t" + ((int)t.VerJustify).ToString(Inv) + "\t" + Esc(t.TextString);
        }
        private static void ReadText(vdText t, string[] f, int k)
        {
            t.TextString = Unesc(f[k + 5]); t.InsertionPoint = ReadP(f[k]); t.Height = D(f[k + 1]); t.Rotation = D(f[k + 2]);
            t.HorJustify = (VdConstHorJust)int.Parse(f[k + 3], Inv); t.VerJustify = (VdConstVerJust)int.Parse(f[k + 4], Inv);
        }

        private static double D(string s) { return double.Parse(s, NumberStyles.Float, Inv); }
        private static gPoint ReadP(string s)
        {
            var p = s.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            return new gPoint(D(p[0]), D(p[1]), D(p[2]));
        }

        internal static void Read(vdDocument doc, string fileName)
        {
            var lines = File.ReadAllLines(fileName, Encoding.UTF8);
            if (lines.Length == 0 || lines[0].Trim() != Header) throw new FormatException("Not a drawing of the VectorDraw stand-in: " + fileName);
            vdBlock block = null;
            for (int i = 1; i < lines.Length; i++)
            {
                if (lines[i].Length == 0) continue;
                var f = lines[i].Split('\t');
                switch (f[0])
                {
                    case "LAYER":
                        var layer = doc.Layers.Add(Unesc(f[1]));
                        layer.PenColor = new vdColor(Color.FromArgb(int.Parse(f[2], Inv)));
                        layer.LineWeight = (VdConstLineWeight)int.Parse(f[3], Inv);
                        break;
                    case "BLOCK":
                        block = doc.Blocks.Add(Unesc(f[1]));
                        block.Origin = ReadP(f[2]);
                        break;
                    case "ENDBLOCK":
                        block = null;
                        break;
                    case "FIG":
                        var fig = ReadFigure(doc, f);
                        if (fig == null) break;
                        if (block != null) block.Entities.AddItem(fig); else doc.Model.Entities.AddItem(fig);
                        break;
                }
            }
        }

        private static vdFigure ReadFigure(vdDocument doc, string[] f)
        {
            vdFigure fig;
            int k = 5;
            switch (f[1])
            {
                case "LINE": fig = new vdLine(doc, ReadP(f[k]), ReadP(f[k + 1])); break;
                case "PLINE":
                    var pl = new vdPolyline(doc) { Flag = (VdConstPlineFlag)int.Parse(f[k], Inv) };
                    if (f.Length > k + 1 && f[k + 1].Length > 0)
                        foreach (var v in f[k + 1].Split(';'))
                        {
                            var c = v.Split(' ');
                            pl.VertexList.Add(new Vertex(D(c[0]), D(c[1]), D(c[2]), D(c[3])));
                        }
                    fig = pl;
                    break;
                case "CIRCLE": fig = new vdCircle(doc, ReadP(f[k]), D(f[k + 1])); break;
                case "ARC": fig = new vdArc(doc, ReadP(f[k]), D(f[k + 1]), D(f[k + 2]), D(f[k + 3])); break;
                case "TEXT": fig = new vdText(doc); ReadText((vdText)fig, f, k); break;
                case "ATTDEF": var ad = new vdAttribDef(doc) { TagString = Unesc(f[k + 6]) }; ReadText(ad, f, k); fig = ad; break;
                case "POINT": fig = new vdPoint(doc, ReadP(f[k])); break;
                case "3DFACE": fig = new vd3DFace(doc, new gPoints(f[k].Split(';').Select(ReadP))); break;
                case "POLYFACE":
                    var pf = new vdPolyface(doc);
                    if (f[k].Length > 0) pf.VertexList = new gPoints(f[k].Split(';').Select(ReadP));
                    if (f.Length > k + 1 && f[k + 1].Length > 0) pf.FaceList = f[k + 1].Split(' ').Select(s => int.Parse(s, Inv)).ToList();
                    fig = pf;
                    break;
                case "RECT": fig = new vdRect(doc) { InsertionPoint = ReadP(f[k]), Width = D(f[k + 1]), Height = D(f[k + 2]), Rotation = D(f[k + 3]) }; break;
                case "INSERT":
                    var sc = ReadP(f[k + 2]);
                    fig = new vdInsert(doc) { Block = doc.Blocks.FindName(Unesc(f[k])), InsertionPoint = ReadP(f[k + 1]), Xscale = sc.x, Yscale = sc.y, Zscale = sc.z, Rotation = D(f[k + 3]) };
                    break;
                default: return null;
            }
            string layer = Unesc(f[2]);
            fig.Layer = layer.Length > 0 ? doc.Layers.Add(layer) : doc.ActiveLayer;
            fig.PenColor = f[3] == "FG" ? new vdColor { IsForGround = true } : new vdColor(Color.FromArgb(int.Parse(f[3], Inv)));
            fig.LineWeight = (VdConstLineWeight)int.Parse(f[4], Inv);
            return fig;
        }
    }
}
