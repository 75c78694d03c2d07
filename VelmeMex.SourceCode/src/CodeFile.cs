/*
 * Represents one VB or C# source file on disk for a batch migration and cleanup tool. It caches
 * the file's lines, raw bytes and detected character set on first use, offers checks on them, and
 * offers rewrites that overwrite the file in place. Write methods work either from the cached
 * Lines or from a fresh File.ReadAllText. None of them resets the lines cache, so later calls on
 * the same instance can see the text as it was before a rewrite. The static GetAllInside and
 * GetAllInRepository build instances from a folder or from the repository's project files.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using VelmeMex.TSystem;
using Ude;

namespace VelmeMex.SourceCode
{
    using FileSystem = VelmeMex.FileSystem.FileSystem;
    [DebuggerDisplay("{file.FullName}")]
    public class CodeFile
    {
        /// <summary>
        /// The wrapped file. Every read and write goes through its FullName, except the clipboard
        /// and ToLower rewrites, which use the lowercased Path.
        /// </summary>
        private FileInfo file;
        /// <summary>
        /// Substrings matched against the lowercased full path by IncludedInProcessing, so folder
        /// names count too. For example, any path containing "assembly" anywhere is excluded, as is
        /// "form1.designer.vb" through ".designer".
        /// </summary>
        public static string[] CodeFileNameExclusionsLowerCase = new[] { ".designer", "codefile.cs", "assembly", "myapplication", "ifcviewer" };

        /// <summary>
        /// Filled lazily by the CharacterSet getter and overwritten by RedetectCharSet; null means
        /// not yet detected.
        /// </summary>
        private CharacterSetDetectionResult characterSet = null;
        public class CharacterSetDetectionResult
        {
            public readonly string CharacterSet;
            public readonly float Confidence;
            public CharacterSetDetectionResult(string cset, float conf)
            {
                CharacterSet = cset;
                // A detector that reports no charset yields an empty name here, which IsValid then
                // treats as invalid.
                if (CharacterSet == null) CharacterSet = string.Empty;
                Confidence = conf;
            }

            /// <summary>
            /// Uses exact, case-sensitive matching. "EmptyFile" is the marker DetectCharSet returns
            /// for files shorter than three bytes, so tiny files count as valid without being
            /// analysed.
            /// </summary>
            public bool IsValid
            {
                get
                {
                    if (CharacterSet == null) return false;
                    if (CharacterSet == "UTF-8" || CharacterSet == "ASCII" || CharacterSet == "EmptyFile") return true;
                    return false;
                }
            }
        }

        /// <summary>
        /// Used by GetAllInRepository to drop files listed by more than one project. Equal
        /// lowercased paths give equal hashes, because the hash is just the path length; different
        /// paths of the same length share a bucket and fall back to Equals.
        /// </summary>
        public class PathComparer : IEqualityComparer<CodeFile>
        {
            public bool Equals(CodeFile x, CodeFile y) => x.Path == y.Path;
            public int GetHashCode(CodeFile obj) => obj.Path.Length;
        }

        private byte[] bytes = null;
        private string[] lines = null;

        public CodeFile(string path) : this(new FileInfo(path))
        {
        }

        public CodeFile(FileInfo file)
        {
            this.file = file;
        }

        /// <summary>
        /// Read once and cached. A missing file yields an empty array, and that empty array is
        /// cached too, so a file created later is not seen by this instance.
        /// </summary>
        public string[] Lines
        {
            get
            {
                if (lines == null)
                {
                    if (File.Exists(file.FullName))
                        lines = File.ReadAllLines(file.FullName);
                    else
                        lines = new string[] { };
                }
                return lines;
            }
        }
        /// <summary>
        /// Cached until SaveWithoutBOM clears it. Unlike Lines there is no existence check, so a
        /// missing file makes File.ReadAllBytes throw.
        /// </summary>
        public byte[] Bytes
        {
            get
            {
                if (bytes == null)
                    bytes = File.ReadAllBytes(file.FullName);
                return bytes;
            }
        }
        public CharacterSetDetectionResult CharacterSet
        {
            get
            {
                if (characterSet == null) characterSet = DetectCharSet();
                return characterSet;
            }
        }
        /// <summary>
        /// Lowercased, so it serves both as the comparison key for exclusions and PathComparer and,
        /// in some methods, as the path handed to File reads and writes.
        /// </summary>
        public string Path => file.FullName.ToLowerInvariant();
        /// <summary>
        /// Drops every line that mentions "option strict" or "option explicit" in any case and at
        /// any position, including inside comments or strings, then rewrites the file from the
        /// cached lines.
        /// </summary>
        public void RemoveOptionExplicit()
        {
            var content =
                Lines.Where(l => !l.ToLowerInvariant().Contains("option strict") && !l.ToLowerInvariant().Contains("option explicit"))
                     .ToList();
            File.WriteAllLines(file.FullName, content);
        }
        /// <summary>
        /// Turns "Namespace Geometry" into "Namespace VelmeMex.Geometry". The check for "Namespace"
        /// is case-sensitive, so "namespace" in lower case passes through unchanged.
        /// </summary>
        public void AddVelmeMexPrefixToNamespace()
        {
            var content =
                Lines.Select(l =>
                    {
                        if (!l.Contains("Namespace")) return l;

                        // Lines that already hold `VelmeMex.` are skipped, so running this again
                        // does not add the prefix twice. Any line with `Namespace `, including
                        // `End Namespace`, is otherwise rewritten.
                        if (l.Contains("Namespace") && l.Contains("VelmeMex.")) return l;

                        return l.Replace("Namespace ", "Namespace VelmeMex.");
                    })
                     .ToList();
            File.WriteAllLines(file.FullName, content);
        }
        /// <summary>
        /// Builds 13 functions × 4 prefixes = 52 entries, such as "(Math.Sqrt" →
        /// "(System.Math.Sqrt". A "." is not among the prefixes, so an already qualified
        /// "System.Math.Sqrt" is not matched again.
        /// </summary>
        private Dictionary<string, string> GetMathReplacements()
        {
            var functions = new List<string> { "Floor", "Pow", "PI", "Log", "Exp", "Sqrt", "Cos", "Sin", "Tan", "Abs", "Round", "Max", "Min" };
            var prefixes = new List<string> { " ", "(", "-", "+" };
            var ret = new Dictionary<string, string>();
            functions.ForEach(f => prefixes.ForEach(p => ret.Add(p + "Math." + f, p + "System.Math." + f)));
            return ret;
        }
        /// <summary>
        /// Merges the math tables with one-off renames into a single map for ReplaceKnownChanges.
        /// Dictionary.Add throws on a duplicate key, so any new entry must not repeat an existing
        /// one. An empty value deletes only the matched text, leaving the rest of the line, or an
        /// empty line if the whole line matched. Entries interact: "ImageController." becomes
        /// "Imaging.Utils." while "_Imaging.Utils.GetCachedImage" maps back to
        /// "_ImageController.GetCachedImage", so the final text depends on which runs first.
        /// </summary>
        private Dictionary<string, string> GetCodeReplacements()
        {
            var dict = new Dictionary<string, string>();

            foreach (var replacement in GetMathReplacements()) dict.Add(replacement.Key, replacement.Value);
            foreach (var replacement in GetMathFunctionReplacements()) dict.Add(replacement.Key, replacement.Value);

            dict.Add(" As Label", " As System.Windows.Forms.Label");
            dict.Add("Imports WindowsForms.Infragistics.Grids.", "");
            dict.Add("WindowsForms.Grids.", "WindowsForms.Infragistics.Grids.");
            dict.Add("My.Application.Language", "Applications.Application.Current.Language");
            dict.Add("My.Application.ProductLibManager.", "VelmeMex.Products.Manager.Instance.");
            dict.Add("Imports VelmeMex.Products.Manager.Instance", "");
            dict.Add("WindowsForms.IDataChanger.", "Undo.IDataChanger.");
            dict.Add("Architectural.Elements.ViewSettings.ViewTypes3D", "Drawings.ViewTypes3D");
            dict.Add("ImageController.", "Imaging.Utils.");
            dict.Add("LibraryBase.", "Libraries.");
            dict.Add("Enumerations.GetAllEnumValues", "VelmeMex.TSystem.Enumeration.GetAllEnumValues");
            dict.Add("Drawings.Document.FiguresGroup", "Drawings.FiguresGroup");
            dict.Add("(Libraries.LibraryType.User", "(VelmeMex.Libraries.LibraryType.User");
            dict.Add("(Libraries.LibraryType.VelmeMex", "(VelmeMex.Libraries.LibraryType.VelmeMex");
            dict.Add(" Libraries.LibraryType.User", " VelmeMex.Libraries.LibraryType.User");
            dict.Add(" Libraries.LibraryType.VelmeMex", " VelmeMex.Libraries.LibraryType.VelmeMex");
            dict.Add(" Libraries.ObjectLibrary", " VelmeMex.Libraries.ObjectLibrary");
            dict.Add(" Libraries.ILibraryWithUnits", " VelmeMex.Libraries.ILibraryWithUnits");
            dict.Add("My.Application.StartupPath", "Applications.Application.Current.Folders.StartupPath");
            dict.Add(" Triple(Of ", " TSystem.Triple(Of ");
            dict.Add(" Tuple(Of ", " TSystem.Tuple(Of ");
            dict.Add(" Quaduple(Of ", " TSystem.Quaduple(Of ");
            dict.Add("VelmeMex.System.", "VelmeMex.TSystem.");
            dict.Add("WindowsForms.IDataChanger", "Undo.IDataChanger");
            dict.Add("WindowsForms.IHasToolSet", "WindowsForms.Toolsets.IHasToolSet");
            dict.Add("LocalMachine.RunningUnderIDE", "System.Diagnostics.Debugger.IsAttached");
            dict.Add("Reports.UI.pnlEditSettings", "Reports.Win.pnlEditSettings");
            dict.Add("My.Application.GetTempFilepath", "Applications.Application.Current.Folders.GetTempFilepath");
            dict.Add("My.Application.AppDataRootVelmeMexFolder", "Applications.Application.Current.Folders.AppDataRootVelmeMexFolder");
            dict.Add(" Libraries.Favorite", " VelmeMex.Libraries.Favorite");
            dict.Add("Imports VelmeMex.System", "");
            dict.Add("Serialization.ClipboardSerializer", "Serialization.WindowsForms.ClipboardSerializer");
            dict.Add("Manager.InstanceGetCachedLibrary", "Manager.Instance.GetCachedLibrary");
            dict.Add("InstanceGetModelCategory", "Instance.GetModelCategory");
            dict.Add("InstanceGetProductsUpdater", "Instance.GetProductsUpdater");
            dict.Add("My.Application.TempFilesCollection", "Applications.Application.Current.Folders.TempFilesCollection");
            dict.Add("_Imaging.Utils.GetCachedImage", "_ImageController.GetCachedImage");
            dict.Add(".AppDataRootVelmeMexFolder", ".GetAppDataRootVelmeMexFolder");
            dict.Add("My.Application.Dev_CanEditLibraries", "Applications.Application.Current.DeveloperSettings.CanEditLibraries");
            dict.Add("ImageController(Imaging.Utils.CachingModes.SharedCaching)", "Imaging.Cache(Imaging.Cache.CachingModes.SharedCaching)");
            dict.Add("vdUtil.ToolsHandler.", "ToolsHandler.");
            dict.Add("My.Application.MyDocumentsFolder", "Applications.Application.Current.Folders.MyDocumentsFolder");
            dict.Add("ChangeΤype.", "ChangeTypes.");
            dict.Add("Reports.UI.frmGauge", "Reports.Win.frmGauge");
            dict.Add("My.Application.AppDataFolder", "Applications.Application.Current.Folders.GetAppDataFolder");
            dict.Add("LocalMachine.Wait", "Util.Wait");
            dict.Add("My.Application.Settings.MessageSettings", "Applications.MainForms.FormsApplication.Current.Settings.MessageSettings");

            return dict;
        }
        /// <summary>
        /// Besides the specific renames, the catch-all "MathFunctions." → "VelmeMex.Math.Util."
        /// also matches the specific keys. "MathFunctions.ArcSin" ends up as "System.Math.Asin"
        /// only if its own entry is applied before the catch-all.
        /// </summary>
        private Dictionary<string, string> GetMathFunctionReplacements()
        {
            var mathFunctionReplacements = new Dictionary<string, string>()
            {
                {"MathFunctions.ArcSin" , "System.Math.Asin"},
                {"MathFunctions.ArcCos" , "System.Math.Acos"},
                {"MathFunctions.DToR" , "VelmeMex.Geometry.Angle.DToR"},
                {"MathFunctions.RToD" , "VelmeMex.Geometry.Angle.RToD"},
                {"MathFunctions.Pi" , "System.Math.PI"},
                {"MathFunctions.Log10" , "VelmeMex.Math.Util.Log10"},
                {"Globals.DegreesToRadians" , "VelmeMex.Geometry.Angle.DToR"},
                {"MathFunctions." , "VelmeMex.Math.Util."},
            };
            return mathFunctionReplacements;
        }
        /// <summary>
        /// Performs plain ordinal substring replacement over the whole file text, once per map
        /// entry, with each step working on the previous step's output. The Lines cache is left
        /// untouched.
        /// </summary>
        public void ReplaceKnownChanges()
        {
            var content = File.ReadAllText(file.FullName);
            var codeReplacements = GetCodeReplacements();
            foreach (var replacement in codeReplacements)
            {
                content = content.Replace(replacement.Key, replacement.Value);
            }
            File.WriteAllText(file.FullName, content);
        }
        /// <summary>
        /// Matches only lines that start with "Imports" in column one with that exact casing;
        /// indented import lines are treated as code.
        /// </summary>
        private List<string> GetImports(List<string> lines) => lines.Where(l => l.StartsWith("Imports")).Select(l => l.Trim()).ToList();
        /// <summary>
        /// Guesses needed imports from substrings of the non-import text, so keys like "Dictionary"
        /// or "Engineer" also match inside longer identifiers and comments. For a file using
        /// "IList(Of Integer)", both "IList(Of " and "List(Of " match, but the Contains check on
        /// necessaryImports adds "Imports System.Collections.Generic" only once.
        /// </summary>
        public void AddMissingImports()
        {
            var imports = new Dictionary<string, string>{
                { "ExtendedList(Of ", "VelmeMex.TSystem.ComponentModel"}
                ,{"DataTypes."       , "VelmeMex.DataTypes" }
                ,{"DataTable"        , "System.Data"}
                ,{"DataRow"          , "System.Data"}
                ,{"DataView"         , "System.Data"}
                ,{"IList"            , "System.Collections"}
                ,{"IList(Of "        , "System.Collections.Generic"}
                ,{"List(Of "         , "System.Collections.Generic"}
                ,{"Dictionary"       , "System.Collections.Generic"}
                ,{"IIf("             , "Microsoft.VisualBasic"}
                ,{"Color."           , "System.Drawing"}
                ,{"Of Color"         , "System.Drawing"}
                ,{"Toolsets.NumericUpDown"    , "VelmeMex.WindowsForms"}
                ,{"ContextMenuStrip" , "System.Windows.Forms"}
                ,{"ToolStripMenuItem" , "System.Windows.Forms"}
                ,{"ComboBoxStyle.DropDownList" , "System.Windows.Forms"}
                ,{"ToolStrip" , "System.Windows.Forms"}
                ,{"IsNumeric("             , "Microsoft.VisualBasic"}
                ,{"Triple(Of "             , "VelmeMex.TSystem"}
                ,{"DialogResult."          , "System.Windows.Forms"}
                ,{"Process."               , "System.Diagnostics"}
                ,{" Exception"             , "System"}
                ,{"DateTime"               , "System"}
                ,{"Guid"                   , "System"}
                ,{"[Enum]"                 , "System"}
                ,{" Array "                , "System"}
                ,{"EventArgs"              , "System"}
                ,{"IComparer"              , "System.Collections"}
                ,{"ArrayList"              , "System.Collections"}
                ,{"vbNewLine"              , "Microsoft.VisualBasic"}
                ,{"Int("                   , "Microsoft.VisualBasic"}
                ,{"vbCrLf"                 , "Microsoft.VisualBasic"}
                ,{"MsgBox("                , "Microsoft.VisualBasic"}
                ,{"TreeView"               , "System.Windows.Forms"}
                ,{"ImageList"              , "System.Windows.Forms"}
                ,{"Clipboard."             , "System.Windows.Forms"}
                ,{"As Category"            , "VelmeMex.Models"}
                ,{"As Image"               , "System.Drawing"}
                ,{"As Color"               , "System.Drawing"}
                ,{"Font("                  , "System.Drawing"}
                ,{"Debugger"               , "System.Diagnostics"}
                ,{"Toolsets.ToolStateChangedEventArgs" , "VelmeMex.WindowsForms" }
                ,{"CategoryMultilingual"   , "VelmeMex.Models"}
                ,{"pnlItemWithImage"       , "VelmeMex.WindowsForms" }
                ,{"TypeName("              , "Microsoft.VisualBasic"}
                ,{"frmGenericDialog"       , "VelmeMex.Applications.WindowsForms" }
                ,{"ToolsHandler."         , "VelmeMex.Applications.WindowsForms"}
                ,{"Engineer"              , "VelmeMex.Models"}
            };
            var necessaryImports = GetImports(Lines.ToList());
            var content = string.Join("\n", Lines.Where(l => !l.StartsWith("Imports")).ToList());
            foreach (var import in imports)
            {
                var toBeAdded = "Imports " + import.Value;
                if (content.Contains(import.Key) && !content.Contains(toBeAdded) && !necessaryImports.Contains(toBeAdded))
                    necessaryImports.Add(toBeAdded);
            }
            // Designer files get System.Windows.Forms whether or not a key matched.
            if (file.FullName.ToLowerInvariant().Contains(".designer.vb"))
            {
                if (!necessaryImports.Contains("Imports System.Windows.Forms")) necessaryImports.Add("Imports System.Windows.Forms");
            }

            SortImports(ref necessaryImports);

            // Rejoining with "\n" turns CRLF endings into LF and drops the final line terminator.
            // With no imports at all, the file starts with a blank line.
            content = string.Join("\n", necessaryImports) + "\n" + content;
            File.WriteAllText(file.FullName, content);
        }
        /// <summary>
        /// Moves every column-one Imports line to the top in sorted order, even ones that sat lower
        /// in the file. A file without any is left unwritten.
        /// </summary>
        public void SortImports()
        {
            var imports = GetImports(Lines.ToList());

            if (!imports.Any()) return;

            var content = string.Join("\n", Lines.Where(l => !l.StartsWith("Imports")).ToList());

            SortImports(ref imports);

            content = string.Join("\n", imports) + "\n" + content;
            File.WriteAllText(file.FullName, content);
        }
        /// <summary>
        /// Example: "Imports VelmeMex.Geometry", "Imports Microsoft.VisualBasic", "Imports
        /// System.IO" come out as System.IO, Microsoft.VisualBasic, VelmeMex.Geometry. The list is
        /// replaced through the ref parameter rather than sorted in place.
        /// </summary>
        private void SortImports(ref List<string> imports)
        {

            // Temporarily prefixing System with `aaa` and VelmeMex with `zzz` makes the
            // ordinal-ish Sort place System imports first and VelmeMex imports last, with all
            // others in between.
            imports = imports.Select(i => i.Replace("Imports System", "Imports aaaSystem")).ToList();
            imports = imports.Select(i => i.Replace("Imports VelmeMex", "Imports zzzVelmeMex")).ToList();
            imports.Sort();
            imports = imports.Select(i => i.Replace("Imports aaaSystem", "Imports System")).ToList();
            imports = imports.Select(i => i.Replace("Imports zzzVelmeMex", "Imports VelmeMex")).ToList();
        }

        /// <summary>
        /// Keeps files ending in .vb or .cs in any case. Unlike GetAllInRepository, it applies no
        /// exclusion list and no existence check.
        /// </summary>
        public static List<CodeFile> GetAllInside(string rootFolder)
        {
            List<FileInfo> files = new List<FileInfo>();
            List<DirectoryInfo> folders = new List<DirectoryInfo>();
            FileSystem.GetFilesAndDirsRecursively(rootFolder, ref files, ref folders, "");
            return files.Where(f => f.Name.ToLowerInvariant().EndsWith(".vb") || f.Name.ToLowerInvariant().EndsWith(".cs")).Select(f => new CodeFile(f)).ToList();
        }
        /// <summary>
        /// The list is built eagerly, so each file's existence and exclusion are checked once at
        /// call time.
        /// </summary>
        public static IEnumerable<CodeFile> GetAllInRepository()
        {
            var projects = Project.GetAllProjectFilesInRepository().Select(f => new Project(f)).SelectMany(p => p.CodeFiles).ToList();
            var cfs = projects.Distinct(new PathComparer()).Where(p => File.Exists(p.Path)).Where(p => p.IncludedInProcessing).ToList();

            return cfs;
        }

        /// <summary>
        /// File.ReadAllLines returns an empty last element only when the file ends with a blank
        /// line: "a\r\n" gives ["a"], but "a\r\n\r\n" gives ["a", ""]. An empty or missing file
        /// makes Last() throw.
        /// </summary>
        public bool HasConsistentFileEnding()
        {
            return Lines.Last() == string.Empty;
        }

        public bool IncludedInProcessing
        {
            get
            {
                return !CodeFileNameExclusionsLowerCase.Any(ex => Path.Contains(ex));
            }
        }

        /// <summary>
        /// A line counts only if it lacks "Invariant" anywhere, so an already converted
        /// ".ToLowerInvariant()" is not flagged.
        /// </summary>
        public bool HasToLowerWithoutInvariantCulture()
        {
            return Lines.Any(l => l.Contains(".ToLower") && !l.Contains("Invariant"));
        }

        public bool ContainsUICulture()
        {
            return Lines.Any(l => l.Contains("CurrentUICulture"));
        }

        /// <summary>
        /// "Clipboard.Contains" also matches ContainsText, ContainsImage and similar calls.
        /// ReplaceUnmockedClipboardReference rewrites only GetData, GetImage, SetData and
        /// ContainsData, so lines using the other calls are still reported after it runs.
        /// </summary>
        public bool ContainsUnmockedClipboardReference()
        {
            if (Path.ToLowerInvariant().Contains(@"windowsforms\util.vb")) return false;
            if (Path.ToLowerInvariant().Contains(@"codefile.cs")) return false;
            var terms = new[] { "GetData", "SetData", "Contains", "SetText", "GetImage" };
            return Lines.Any(l => terms.Any(t => l.Contains("Clipboard." + t)));
        }

        /// <summary>
        /// Only calls written with "(" directly after the name are rewritten. The file is read
        /// afresh, and the Lines cache is not updated.
        /// </summary>
        public void ReplaceUnmockedClipboardReference()
        {
            var content = File.ReadAllText(Path);
            content = content.Replace("Clipboard.GetData(", "VelmeMex.WindowsForms.Util.ClipboardGetData(");
            content = content.Replace("Clipboard.GetImage(", "VelmeMex.WindowsForms.Util.ClipboardGetImage(");
            content = content.Replace("Clipboard.SetData(", "VelmeMex.WindowsForms.Util.ClipboardSetData(");
            content = content.Replace("Clipboard.ContainsData(", "VelmeMex.WindowsForms.Util.ClipboardContainsData(");
            File.WriteAllText(Path, content);
        }
        public void SaveWithReplacedToLowerWithoutInvariantCulture()
        {
            // Reading Lines here is what fills the lines field used below; the rewrite itself runs
            // ReplaceToLower on every line, not just the filtered ones.
            var linesWithProblems = Lines.Where(l => l.Contains(".ToLower") && !l.Contains("Culture")).ToList();
            var replacedLines = linesWithProblems.Select(l => ReplaceToLower(l)).ToList();
            var contents =
                lines
                .Select(line => ReplaceToLower(line));
            // Encoding.UTF8 writes a byte order mark, which SaveWithoutBOM then strips.
            File.WriteAllLines(Path, contents.ToArray(), Encoding.UTF8);
            SaveWithoutBOM();
        }

        /// <summary>
        /// Example: "s.ToLower() = t" becomes "s.ToLowerInvariant() = t", "s.ToLower.Trim" becomes
        /// "s.ToLowerInvariant().Trim", and a line ending in ".ToLower" gets "Invariant()"
        /// appended. ".ToLower(culture)" and an existing ".ToLowerInvariant()" match none of the
        /// suffixes, so they stay as they are.
        /// </summary>
        private string ReplaceToLower(string line)
        {
            var prefixes = new List<string> { "()", " ", ".", ",", "}" };
            string searchFor = ".ToLower";
            string replaceWith = ".ToLowerInvariant()";

            line = prefixes.Aggregate(line, (a, b) => a.Replace(searchFor + b, b == "()" ? replaceWith : replaceWith + b));
            if (line.EndsWith(searchFor)) line = line.Substring(0, line.Length - searchFor.Length) + replaceWith;
            return line;
        }

        public bool ContainsBadGreekEncoding()
        {
            return TextEncoding.ContainsBadGreekEncoding(Bytes);
        }

        public Encoding GetEnconding()
        {
            return TextEncoding.GetEncoding(file.FullName);
        }

        /// <summary>
        /// Decodes with one encoding and re-encodes with the other, then strips a leading mark. It
        /// returns true whenever no exception escapes.
        /// </summary>
        public bool SaveWithEncoding(Encoding from, Encoding to)
        {
            var content = File.ReadAllText(file.FullName, from);
            File.WriteAllText(file.FullName, content, to);
            SaveWithoutBOM();
            return true;
        }

        /// <summary>
        /// Clearing the cache first makes the check read the file as it is now on disk. After the
        /// write, the cache still holds the bytes as read before the mark was removed. Three bytes
        /// is the length of a UTF-8 byte order mark.
        /// </summary>
        public bool SaveWithoutBOM()
        {
            bytes = null;
            if (!HasByteOrderMark()) return false;
            var newBytes = Bytes.Skip(3).ToArray();
            File.WriteAllBytes(file.FullName, newBytes);
            return true;
        }
        /// <summary>
        /// Each pass removes three bytes at the reported start and rescans from the beginning until
        /// -1 comes back. It works from the cached Bytes and writes the file even when nothing was
        /// removed.
        /// </summary>
        public bool RemoveBadEncodingCharactersAndSave()
        {
            var newBytes = Bytes.ToList();
            int idx = TextEncoding.GetStartIndexOfBadGreekEncoding(newBytes);
            while (idx > -1)
            {
                newBytes.RemoveRange(idx, 3);
                idx = TextEncoding.GetStartIndexOfBadGreekEncoding(newBytes);
            }
            File.WriteAllBytes(file.FullName, newBytes.ToArray());
            return true;
        }
        public bool HasByteOrderMark()
        {
            return TSystem.IO.File.ContainsByteOrderMark(Bytes);
        }

        /// <summary>
        /// True as soon as any byte is 195 or more; a pure ASCII file gives false.
        /// </summary>
        public bool HasBytesGreaterThanOrEqualTo195()
        {
            var greater195 = Bytes.Where(b => b >= 195).ToList();

            return greater195.Any();
        }

        /// <summary>
        /// Compares the first two UTF-8 bytes of each character in TextEncoding.GreekChars against
        /// every adjacent byte pair. On a match it skips the pair's second byte, so pairs never
        /// overlap. Each listed character must encode to at least two bytes for b[1] to exist.
        /// </summary>
        public bool ContainsUTF8EncodedGreekCharacters()
        {
            var greekUTFBytes = TextEncoding.GreekChars.Select(c => Encoding.UTF8.GetBytes(c.ToString()));
            if (Bytes.Length < 2) return false;
            var concurrent = 0;
            for (var i = 0; i < Bytes.Length - 1; i++)
            {
                var c1 = Bytes[i];
                var c2 = Bytes[i + 1];
                if (greekUTFBytes.Any(b => b[0] == c1 && b[1] == c2))
                {
                    concurrent++;
                    i++;
                }
            }
            return concurrent > 0;
        }

        /// <summary>
        /// Passing Encoding.UTF8 to File.WriteAllText writes a byte order mark, and nothing here
        /// removes it. The caches are not cleared.
        /// </summary>
        public bool ConvertISO8859_7toUtf8AndSave()
        {
            var iso8859_7_Encoding = Encoding.GetEncoding("ISO-8859-7");
            var content = File.ReadAllText(file.FullName, iso8859_7_Encoding);
            File.WriteAllText(file.FullName, content, Encoding.UTF8);
            return true;
        }
        /// <summary>
        /// CharacterSet caches its first result, so this must be called after a conversion to see
        /// the new charset.
        /// </summary>
        public void RedetectCharSet() => characterSet = DetectCharSet();

        private CharacterSetDetectionResult DetectCharSet()
        {
            using (var fs = File.OpenRead(file.FullName))
            {
                // Files under three bytes skip the detector and report "EmptyFile" with confidence
                // 1.
                if (fs.Length < 3)
                    return new CharacterSetDetectionResult("EmptyFile", 1);
                // If Feed throws, RestoreOutput is not reached.
                ConsoleUtil.SuppressOutput();
                var cdet = new CharsetDetector();
                cdet.Feed(fs);
                cdet.DataEnd();
                ConsoleUtil.RestoreOutput();

                return new CharacterSetDetectionResult(cdet.Charset, cdet.Confidence);
            }
        }
    }
}
