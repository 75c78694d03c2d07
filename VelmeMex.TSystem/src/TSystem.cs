/*
 * Small general helpers: enum attribute lookup, console silencing, double rounding, parsing and
 * comparison, 2-D array slicing, hashing, guid extraction, numeric ranges, line-by-line text
 * diffing, DataTable conversion, byte-order-mark and byte-sequence checks, number formatting,
 * process launching and two-language text selection. Most are independent static or extension
 * methods, though a few call each other: DoubleEqualityComparer goes through Double.AreEqual into
 * EqualTo, GetGuid and ExtractAllGuidsFrom go through ExtractGuids, ContainsBadGreekEncoding goes
 * through GetStartIndexOfBadGreekEncoding, and Find goes through IntegerRange.Contains. State that
 * changes at run time sits in statics: the saved console writer in ConsoleUtil and Language in the
 * Applications SimpleLocalization, which adds that default and forwards to the TSystem one.
 * StringDiffResult does its whole comparison in its constructor, so its results are set once it
 * exists.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.IO;
using System.Data;
using VelmeMex.TSystem;
using VelmeMex.TSystem.Text;


namespace VelmeMex.TSystem
{
    public static class Attribute
    {
        /// <summary>
        /// Looks up the enum member's field by name and returns the single TAttribute declared on
        /// it, or null when there is none; more than one such attribute makes SingleOrDefault throw
        /// InvalidOperationException.
        /// </summary>
        public static TAttribute GetAttribute<TAttribute>(
                this System.Enum value)
                where TAttribute : System.Attribute
        {
            var type = value.GetType();
            // Enum.GetName yields null for a value with no named member, such as a cast number or
            // a combination of flags, and GetField(null) then throws ArgumentNullException.
            var name = System.Enum.GetName(type, value);

            return type.GetField(name)
                .GetCustomAttributes(false)
                .OfType<TAttribute>()
                .SingleOrDefault();
        }


    }

    public class ConsoleUtil
    {
        /// <summary>
        /// Holds Console.Out as it was before SuppressOutput, so the two methods must be called in
        /// pairs; a second SuppressOutput before RestoreOutput stores TextWriter.Null here and the
        /// earlier writer is lost.
        /// </summary>
        private static TextWriter outBeforeSuppress;

        public static void SuppressOutput()
        {
            outBeforeSuppress = Console.Out;
            Console.SetOut(TextWriter.Null);
        }
        public static void RestoreOutput()
        {
            // Called without an earlier SuppressOutput, this passes null and Console.SetOut throws
            // ArgumentNullException.
            Console.SetOut(outBeforeSuppress);
            outBeforeSuppress = null;
        }
    }
    public class Date
    {
        public Date()
        {

        }
        /// <summary>
        /// Invariant abbreviated names, index 0 for January through 11 for December, so "Jan" to
        /// "Dec"; only the month of each date matters, and the year and day just make a valid date.
        /// </summary>
        public static string[] MonthNames = Enumerable.Range(1, 12)
            .Select(m => new DateTime(2000, m, 1).ToString("MMM", System.Globalization.CultureInfo.InvariantCulture))
            .ToArray();
    }
    public static class Decimal
    {
        /// <summary>
        /// Rounds the double first, with Math.Round's default to-even midpoint rule, then converts:
        /// Round(2.5, 0) gives 2, while Double.Round(2.5, 0) gives 3.
        /// </summary>
        public static decimal Round(double d, int decimals) => (decimal)Math.Round(d, decimals);
    }
    public class DoubleEqualityComparer : IEqualityComparer<double>
    {
        private double equalityThreshold;

        public DoubleEqualityComparer(double equalityThreshold = 0.001)
        {
            this.equalityThreshold = equalityThreshold;
        }

        public bool Equals(double x, double y) => Double.AreEqual(x, y, equalityThreshold);
        /// <summary>
        /// Every double gets the same hash code, so hashed collections put all values in one bucket
        /// and leave the match to Equals with its threshold; a per-value hash would split values
        /// Equals counts as equal, such as 1.0001 and 1.0002.
        /// </summary>
        public int GetHashCode(double obj) => 1;
    }

    public static class Double
    {
        /// <summary>
        /// The comparison is strict: with threshold 0.1, 1.0 and 1.05 are equal but 1.0 and 1.2 are
        /// not.
        /// </summary>
        public static bool AreEqual(double a, double b, double threshold = 0.00001) => a.EqualTo(b, threshold);
        /// <summary>
        /// Converts to decimal before rounding and rounds midpoints away from zero, so 2.5 becomes
        /// 3 and -2.5 becomes -3; NaN, infinities and magnitudes beyond decimal's range throw
        /// OverflowException at the cast.
        /// </summary>
        public static decimal Round(double number, int decimals) => Math.Round((decimal)number, decimals, MidpointRounding.AwayFromZero);
        /// <summary>
        /// Never reports failure: the result is the parsed number or 0, so "0" and "abc" both give
        /// 0. The Number style with the invariant culture reads "1,234.5" as 1234.5; a null value
        /// throws at the ToString call.
        /// </summary>
        public static double TryParse(string value)
        {
            double res = 0.0;
            bool success = double.TryParse(value.ToString(), System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, out res);
            return res;
        }
    }
    public static class DoubleExtensions
    {
        /// <summary>
        /// N format with the invariant culture, so commas group thousands and a dot marks decimals:
        /// 1234.5678 gives "1,234.568".
        /// </summary>
        public static string ToStringInv(this double value, int numberOfDecimals = 3) => value.ToString($"N{numberOfDecimals}", System.Globalization.CultureInfo.InvariantCulture);
        public static bool EqualTo(this double value, double other, double threshold = 0.00001) => Math.Abs(value - other) < threshold;
        /// <summary>
        /// Each cell uses the N format in the current culture, unlike ToStringInv, so separators
        /// follow the running thread's culture.
        /// </summary>
        public static string[,] ToStringArray(this double[,] array, int decimals = 2)
        {
            string[,] result = new string[array.GetLength(0), array.GetLength(1)];
            for (int row = 0; row < array.GetLength(0); row++)
                for (int col = 0; col < array.GetLength(1); col++)
                    result[row, col] = array[row, col].ToString("N" + decimals.ToString());

            return result;
        }

        /// <summary>
        /// For a number between the smallest and largest elements, returns the largest element
        /// below it, then the smallest element above it, passing over elements equal to it: {5, 1,
        /// 3} and 2 sort to {1, 3, 5} and give {1, 3}. A number outside that span comes back alone
        /// in a one-element array, and an empty array gives null.
        /// </summary>
        public static double[] GetBounds(this double[] array, double number)
        {
            double[] sorted = array.OrderBy(x => x).ToArray();
            if (!sorted.Any())
                return null;
            if (number < sorted.First())
                return new[] { number };
            if (number > sorted.Last())
                return new[] { number };

            // These starting values remain when no element lies on that side: 1 in {1, 3, 5} gives
            // {double.MaxValue, 3}, and 5 gives {3, double.MinValue}.
            double upper = double.MaxValue, lower = double.MinValue;
            for (int i = 0; i < sorted.Length; i++)
            {
                // Ascending order makes the last element below win here. The loop stops at the
                // first element above, so the result is the nearest one.
                if (number > sorted[i])
                    upper = sorted[i];
                if (number < sorted[i])
                {
                    lower = sorted[i];
                    break;
                }
            }

            return new double[] { upper, lower };
        }
        /// <summary>
        /// Copies row rowIndex into a new array as long as the second dimension; an index outside
        /// the rows throws IndexOutOfRangeException.
        /// </summary>
        public static double[] GetRowValues(this double[,] array, int rowIndex)
        {
            double[] result = new double[array.GetLength(1)];
            for (int i = 0; i < array.GetLength(1); i++)
                result[i] = array[rowIndex, i];
            return result;
        }
        public static double[] GetColumnValues(this double[,] array, int columnIndex)
        {
            //First dimension is rows, second is columns
            double[] result = new double[array.GetLength(0)];

            for (int i = 0; i < array.GetLength(0); i++)
                result[i] = array[i, columnIndex];
            return result;
        }
    }
    public class Encryption
    {
        /// <summary>
        /// SHA-256 digest of the string's UTF-8 bytes, 32 bytes long; a null string throws in
        /// GetBytes.
        /// </summary>
        public static byte[] GetHash(string inputString)
        {
            HashAlgorithm algorithm = SHA256.Create();
            return algorithm.ComputeHash(Encoding.UTF8.GetBytes(inputString));
        }
        /// <summary>
        /// Each hash byte becomes two uppercase hex digits, giving 64 characters.
        /// </summary>
        public static string GetHashString(string inputString)
        {
            StringBuilder sb = new StringBuilder();
            foreach (byte b in GetHash(inputString))
                sb.Append(b.ToString("X2"));

            return sb.ToString();
        }
        public static string GetMD5Hash(string input)
        {
            using (MD5 md5 = MD5.Create())
            {                
                // ASCII encoding turns each non-ASCII character into '?', so strings that differ
                // only in such characters, like Greek words of equal length, get the same MD5
                // hash.
                byte[] data = System.Text.Encoding.ASCII.GetBytes(input);
                byte[] hash = md5.ComputeHash(data);
                
                StringBuilder sBuilder = new StringBuilder();
                
                // The 16 digest bytes become 32 uppercase hex digits.
                for (int i = 0; i < hash.Length; i++)
                {
                    sBuilder.Append(hash[i].ToString("X2"));
                }                
                return sBuilder.ToString();
            }
        }
    }
    public static class Enumeration
    {
        public static System.Array GetAllEnumValues(System.Enum iEnum) => System.Enum.GetValues(iEnum.GetType());
        public static System.Array GetAllEnumValues(Type enumType) => Enum.GetValues(enumType);
        /// <summary>
        /// T must be an enum type, otherwise Enum.GetValues throws ArgumentException at once.
        /// </summary>
        public static IEnumerable<T> GetAllEnumValues<T>() => System.Enum.GetValues(typeof(T)).Cast<T>();
        /// <summary>
        /// Keys are the members' numeric values through Convert.ToInt32, and values are the text
        /// NameAttribute.GetName gives for each member.
        /// </summary>
        public static Dictionary<int,string> GetAllEnumValuesAsDictionary<T>() => GetAllEnumValues<T>().Cast<Enum>().ToDictionary(k => Convert.ToInt32(k), k => TSystem.ComponentModel.Attributes.NameAttribute.GetName(k));
        public static Dictionary<Enum, string> GetAllEnumValuesAsDictionaryE<T>() => GetAllEnumValues<T>().Cast<Enum>().ToDictionary(k => k, k => TSystem.ComponentModel.Attributes.NameAttribute.GetName(k));
    }
    public class GuidUtil
    {
        public static string[] ExtractGuids(string line)
        {
            // Matches lowercase letters and digits in 8-4-4-4-12 groups, so uppercase hex digits
            // do not match while letters beyond f do; "id=1a2b3c4d-0000-1111-2222-333344445555;"
            // yields that one guid.
            string guidRegex = "([a-z0-9]{8}[-][a-z0-9]{4}[-][a-z0-9]{4}[-][a-z0-9]{4}[-][a-z0-9]{12})";
            string[] guids = Regex.Matches(line, guidRegex)
                .Cast<Match>()
                .Select(m => m.Value)
            .ToArray();

            return guids;
        }

        /// <summary>
        /// The first guid in the line, as ExtractGuids finds them, or an empty string when there is
        /// none.
        /// </summary>
        public static string GetGuid(string line) => ExtractGuids(line).FirstOrDefault() ?? string.Empty;

        public static string[] ExtractAllGuidsFrom(string filename)
        {
            // Keeps every match in line order, duplicates included; a guid split across a line
            // break is not found.
            string[] guids = System.IO.File.ReadAllLines(filename)
                .SelectMany(l => ExtractGuids(l))
            .ToArray();
            return guids;
        }
    }
    public class RealRange
    {
        public double LowerBound { get; private set; }
        public double UpperBound { get; private set; }

        /// <summary>
        /// string.Format uses the current culture, so with a comma decimal separator 1.5 and 2.5
        /// print as "(1,5,2,5)".
        /// </summary>
        public override string ToString() => string.Format("({0},{1})", LowerBound, UpperBound);

        public RealRange(double lowerBound, double upperBound)
        {
            // Bounds given in reverse order go through Util.Swap before they are stored.
            if (lowerBound > upperBound)
                Util.Swap(ref lowerBound, ref upperBound);
            LowerBound = lowerBound;
            UpperBound = upperBound;
        }
        /// <summary>
        /// range is the full width centred on middle: FromMiddle(5, 2) spans 4 to 6.
        /// </summary>
        public static RealRange FromMiddle(double middle, double range) => new RealRange(middle - range / 2, middle + range / 2);
        /// <summary>
        /// Open at the lower end and closed at the upper: the range from 4 to 6 contains 6 but not
        /// 4.
        /// </summary>
        public bool Contains(double value) => LowerBound < value && UpperBound >= value;
    }
    public class StringDiffResult
    {
        string[] alines;
        string[] blines;
        public bool AreEqual { get; set; }
        public int? LineIndexDiff { get; set; }
        public int? ColumnIndexDiff { get; set; }
        public string Description { get; private set; }

        /// <summary>
        /// Records only the first difference; Description stays null when the texts match.
        /// LineIndexDiff and ColumnIndexDiff are zero-based, while the description shows the line
        /// one-based and the column zero-based.
        /// </summary>
        public StringDiffResult(string a, string b)
        {
            AreEqual = true;
            // Only Environment.NewLine splits lines, so other line-ending characters, such as a
            // lone \r or \n, stay inside the lines being compared.
            alines = a.Split(new string[] { Environment.NewLine }, StringSplitOptions.None);
            blines = b.Split(new string[] { Environment.NewLine }, StringSplitOptions.None);
            // Lines beyond the shorter text are not compared character by character. A text that
            // only has extra lines is reported as differing at the first extra line.
            int minLength = Math.Min(alines.Length, blines.Length);

            for (int i = 0; i < minLength; i++)
            {
                int? colDiff = null;
                bool areEqual = CompareSingleLine(alines[i], blines[i], out colDiff);

                if (!areEqual)
                {
                    ColumnIndexDiff = colDiff;
                    LineIndexDiff = i;
                    AreEqual = false;
                    Description = $"Difference found at line {LineIndexDiff + 1}, column {ColumnIndexDiff}{Environment.NewLine}";
                    Description += alines[i] + Environment.NewLine;
                    Description += blines[i] + Environment.NewLine;
                    // The caret sits under the first differing character: "abc" against "abd"
                    // gives column 2, so two spaces precede it.
                    Description += new string(' ', ColumnIndexDiff.Value) + "^";
                    return;
                }
            }
            // This description carries only the header line, without the two lines and caret.
            if (alines.Length != blines.Length)
            {
                ColumnIndexDiff = 0;
                LineIndexDiff = minLength;
                AreEqual = false;
                Description = $"Difference found at line {LineIndexDiff + 1}, column {ColumnIndexDiff}{Environment.NewLine}";
            }
        }

        /// <summary>
        /// Yields the first index where the lines differ, or the shorter length when one is a
        /// prefix of the other: "ab" against "abc" gives 2, and so does "abc" against "ab".
        /// </summary>
        private bool CompareSingleLine(string a, string b, out int? colDiff)
        {
            for (int i = 0; i < a.Length; i++)
            {
                if (!(i < b.Length))
                {
                    colDiff = i;
                    return false;
                }
                if (a[i] != b[i])
                {
                    colDiff = i;
                    return false;
                }
            }
            if (b.Length > a.Length)
            {
                colDiff = a.Length;
                return false;
            }

            colDiff = null;
            return true;
        }
        /// <summary>
        /// For equal texts Description is null, which concatenation treats as empty, so the file
        /// then opens with the blank lines and the "String A:" header.
        /// </summary>
        public void SaveIn(string path)
        {
            // Description already starts with the header line.
            string text = Description;
            text += Environment.NewLine + Environment.NewLine + "String A:" + Environment.NewLine;
            text += string.Join(Environment.NewLine, alines);
            text += Environment.NewLine + Environment.NewLine + "String B:" + Environment.NewLine;
            text += string.Join(Environment.NewLine, blines);

            File.WriteAllText(path, text);
        }
    }
    public static class DataTableExtensions
    {
        /// <summary>
        /// Fills a rows-by-columns array from each cell's ToString, so a DBNull cell becomes an
        /// empty string; a table without rows gives a zero-row array.
        /// </summary>
        public static string[,] ToStringArray(this DataTable table)
        {
            string[,] result = new string[table.Rows.Count, table.Columns.Count];

            //assign column names
            if (table.Rows.Count > 0)
                for (int i = 0; i < table.Columns.Count; i++)
                    result[0, i] = table.Columns[i].ColumnName.Replace(Environment.NewLine, string.Empty);

            //assign values
            for (int col = 0; col < table.Columns.Count; col++)
                for (int row = 0; row < table.Rows.Count; row++)
                    result[row, col] = table.Rows[row][col].ToString();

            return result;
        }
        /// <summary>
        /// Describes each DataColumn by position and name, leaving the other two Column arguments
        /// null, and passes the cell array to Table&lt;string&gt;.Stringify with no tabulation
        /// options.
        /// </summary>
        public static string Stringify(this DataTable table)
        {
            string[,] a = ToStringArray(table);
            List<Table<string>.Column> columns = table.Columns.Cast<DataColumn>()
                .Select((col, index) => new Table<string>.Column(index, col.ColumnName, null, null))
                .ToList();

            return Table<string>.Stringify(a, columns, (StringTabulationOptions)null);
        }
    }
    public class TestsOnlyException : Exception
    {
        public TestsOnlyException() : base("Allowed only in unit tests") { }
    }
    public class TextEncoding
    {
        /// <summary>
        /// The array is public and writable, so changing its elements changes what the
        /// Greek-encoding checks search for.
        /// </summary>
        public static byte[] BadEncodingSequence = new byte[] { 239, 191, 189 };
        /// <summary>
        /// Decides only by the byte-order mark and returns null when none matches, so a file
        /// without a mark gives null even if its content is valid UTF-8.
        /// </summary>
        public static Encoding GetEncoding(string filename)
        {
            // Read the BOM
            var bom = new byte[4];
            using (var file = new FileStream(filename, FileMode.Open, FileAccess.Read))
            {
                // A file shorter than four bytes leaves the unread positions zero, and those zeros
                // take part in the comparisons below.
                file.Read(bom, 0, 4);
            }

            if (bom[0] == 0x2b && bom[1] == 0x2f && bom[2] == 0x76) return Encoding.UTF7;
            if (bom[0] == 0xef && bom[1] == 0xbb && bom[2] == 0xbf) return Encoding.UTF8;
            // UTF-32LE is tested before UTF-16LE because its mark starts with the same FF FE pair;
            // in the other order every UTF-32LE file would be reported as UTF-16LE.
            if (bom[0] == 0xff && bom[1] == 0xfe && bom[2] == 0 && bom[3] == 0) return Encoding.UTF32; //UTF-32LE 
            if (bom[0] == 0xff && bom[1] == 0xfe) return Encoding.Unicode; //UTF-16LE
            if (bom[0] == 0xfe && bom[1] == 0xff) return Encoding.BigEndianUnicode; //UTF-16BE
            // Big-endian UTF-32 with a byte-order mark, since Encoding.UTF32 is little-endian.
            if (bom[0] == 0 && bom[1] == 0 && bom[2] == 0xfe && bom[3] == 0xff) return new UTF32Encoding(true, true);//UTF-32BE

            return null;
        }

        /// <summary>
        /// Reads the whole file into memory before scanning.
        /// </summary>
        public static bool ContainsBadGreekEncoding(string filename) => ContainsBadGreekEncoding(File.ReadAllBytes(filename));
        public static bool ContainsBadGreekEncoding(byte[] bytes) => GetStartIndexOfBadGreekEncoding(bytes.ToList()) > -1;

        /// <summary>
        /// Returns where the first occurrence of BadEncodingSequence starts, or -1; the loop stops
        /// two short of the end so bytes[i + 2] stays in range. {65, 239, 191, 189} gives 1.
        /// </summary>
        public static int GetStartIndexOfBadGreekEncoding(List<byte> bytes)
        {
            if (bytes.Count < 3)
                return -1;

            for (int i = 0; i < bytes.Count - 2; i++)
            {
                if (bytes[i] == BadEncodingSequence[0] && bytes[i + 1] == BadEncodingSequence[1] && bytes[i + 2] == BadEncodingSequence[2])
                    return i;
            }

            return -1;

        }

        /// <summary>
        /// 48 letters, the 24 capitals then the 24 small letters, with no final-sigma form.
        /// </summary>
        public static string GreekChars { get => "ΑΒΓΔΕΖΗΘΙΚΛΜΝΞΟΠΡΣΤΥΦΧΨΩαβγδεζηθικλμνξοπρστυφχψω"; }
        /// <summary>
        /// One byte per letter, so 48 bytes. On .NET Core and later this encoding name resolves
        /// only after a code-pages encoding provider is registered; otherwise GetEncoding throws.
        /// </summary>
        public static byte[] GreekCharsInIso8859_7() => Encoding.GetEncoding("ISO-8859-7").GetBytes(GreekChars);
        /// <summary>
        /// Two bytes per letter in UTF-8, so 96 bytes.
        /// </summary>
        public static byte[] GreekCharsInUTF8() => Encoding.UTF8.GetBytes(GreekChars);
    }
    public class IntegerRange
    {
        public int LowerBound { get; private set; }
        public int UpperBound { get; private set; }
        public override string ToString() => string.Format("({0},{1})", LowerBound, UpperBound);

        /// <summary>
        /// Unlike RealRange, the bounds are stored as given, so a lower bound above the upper
        /// leaves a range whose Contains accepts nothing.
        /// </summary>
        public IntegerRange(int lowerBound, int upperBound)
        {
            LowerBound = lowerBound;
            UpperBound = upperBound;
        }
        /// <summary>
        /// With exactly two extracted integers, the smaller becomes the lower bound whatever their
        /// order. With one, a '&lt;' anywhere in the input makes it the upper bound over
        /// int.MinValue, otherwise a '&gt;' makes it the lower bound under int.MaxValue, with
        /// '&lt;' checked first. Any other count, or one integer with neither sign, throws
        /// ArgumentException.
        /// </summary>
        public static IntegerRange FromString(string input)
        {
            var ints = input.ExtractIntegers().OrderBy(i => i).ToList();
            if (ints.Count == 2)
                return new IntegerRange(ints.First(), ints.Last());
            if (ints.Count == 1)
            {
                if (input.Contains("<"))
                    return new IntegerRange(int.MinValue, ints.First());
                if (input.Contains(">"))
                    return new IntegerRange(ints.First(), int.MaxValue);
            }

            throw new ArgumentException("Bad input for integer range");
        }
        /// <summary>
        /// Open below and closed above, like RealRange: (0, 10) contains 10 and 0.5 but not 0, so a
        /// range read from "&gt;5" excludes 5 itself.
        /// </summary>
        public bool Contains(double value) => LowerBound < value && UpperBound >= value;
        /// <summary>
        /// Expands a comma list of numbers and inclusive hyphen ranges: "1, 3-5" gives 1, 3, 4, 5,
        /// and blank input gives nothing. The sequence is lazy, so a part int.Parse rejects throws
        /// only when the result is enumerated.
        /// </summary>
        public static IEnumerable<int> Spread(string desc)
        {
            if (string.IsNullOrWhiteSpace(desc))
                return Enumerable.Empty<int>();

            return desc.Split(',')
                .SelectMany(p =>
                {
                    string part = p.Trim();
                    if (part.Contains("-"))
                    {
                        // A minus sign splits here too: "-2" leaves an empty first piece that
                        // int.Parse rejects, and "5-3" gives a negative count that
                        // Enumerable.Range rejects.
                        var split = part.Split('-');
                        var start = int.Parse(split[0]);
                        var end = int.Parse(split[1]);
                        return Enumerable.Range(start, end - start + 1);
                    }

                    return new List<int> { int.Parse(part) };
                }
              );
        }
        /// <summary>
        /// Pairs each step with the next: steps 0, 10, 20 give (0, 10) and (10, 20), while fewer
        /// than two steps give an empty list.
        /// </summary>
        public static IEnumerable<IntegerRange> GetFromIntermediateSteps(params int[] steps)
            => steps.Take(steps.Length - 1).Select((s, i) => new IntegerRange(steps[i], steps[i + 1])).ToList();
    }
    public static class IntegerRangeExtensions
    {
        /// <summary>
        /// First range whose Contains accepts the value, or null: with the ranges from steps 0, 10,
        /// 20, 10 falls in (0, 10), 15 in (10, 20), and 0 in none.
        /// </summary>
        public static IntegerRange Find(this IEnumerable<IntegerRange> ranges, double value) => ranges.FirstOrDefault(r => r.Contains(value));
    }
    /// <summary>
    /// Example:
    /// Console.WriteLine(0.0d.ToString("##.###", beautifyZero));
    /// will display blank string instead of 0
    /// </summary>
    public class NumberFormatProvider : IFormatProvider, ICustomFormatter
    {
        /// <summary>
        /// Picks which values Format replaces: exactly zero, zero or below, below zero, every
        /// value, or none.
        /// </summary>
        public enum ReplaceOptions { ZeroValues, LessEqualThanZero, LessThanZero, AllValues, None };

        private ReplaceOptions _option;
        private string _stringForZeroValues = "";
        /// <summary>
        /// The replacement is used for whatever values the option selects, not just zeros.
        /// </summary>
        public NumberFormatProvider(string zeroValueReplacement, ReplaceOptions replaceOption = ReplaceOptions.ZeroValues)
        {
            _stringForZeroValues = zeroValueReplacement;
            _option = replaceOption;
        }

        // Called when a custom formatter is requested for a value.
        public object GetFormat(Type formatType)
        {
            // A formatting call that asks for a custom formatter gets this object; any other
            // request gets null, so that service falls back to its default.
            if (formatType == typeof(ICustomFormatter))
                return this;
            return null;
        }

        // disambiguates overloaded Format
        public string Format(string fmt, object arg, IFormatProvider formatProvider)
        {
            return Format(fmt, arg);
        }

        // Returns the replacement string for values matching the chosen option,
        // otherwise the value formatted with the given format string
        public string Format(string fmt, object arg)
        {
            try
            {
                // Every argument goes through double before formatting. A non-numeric argument is
                // formatted as it is.
                var tmp = Convert.ToDouble(arg);
                bool isValidValueToReplace = false;
                switch (_option)
                {
                    case ReplaceOptions.ZeroValues:
                        isValidValueToReplace = (tmp == 0);
                        break;
                    case ReplaceOptions.LessEqualThanZero:
                        isValidValueToReplace = (tmp <= 0);
                        break;
                    case ReplaceOptions.LessThanZero:
                        isValidValueToReplace = (tmp < 0);
                        break;
                    case ReplaceOptions.AllValues:
                        isValidValueToReplace = true;
                        break;
                    default:
                        break;
                }
                if (isValidValueToReplace)
                    return _stringForZeroValues;
                // The provider passed to the three-argument Format is not forwarded, so the
                // current culture sets the separators.
                return tmp.ToString(fmt);
            }
            catch (Exception)
            {
                // Values Convert cannot turn into a double, such as a DateTime or non-numeric
                // text, end up here; formattable ones keep the format string with the current
                // culture, and the rest use ToString.
                if (arg is IFormattable formattable)
                    return formattable.ToString(fmt, System.Globalization.CultureInfo.CurrentCulture);
                return arg?.ToString() ?? string.Empty;
            }
        }
    }
    public class ShellExecuteResult
    {
        public int ExitCode;
        /// <summary>
        /// Shell reports 0 without waiting when waitForExit is false, so Success is then true
        /// whatever the program's outcome.
        /// </summary>
        public bool Success => ExitCode == 0;
    }
    public class ShellExecutor
    {
        /// <summary>
        /// Starts the program directly rather than through the shell, which output redirection
        /// needs; an empty working directory means the current one. With a logger, standard output
        /// is read asynchronously and each line goes to the logger, including a final null when the
        /// stream closes. With waitForExit the call blocks and returns the real exit code.
        /// </summary>
        public static ShellExecuteResult Shell(string filename, string arguments, string workingDirectory = "", bool waitForExit = true, Action<string> logger = null)
        {
            var process = new System.Diagnostics.Process();
            process.StartInfo = new System.Diagnostics.ProcessStartInfo()
            {
                FileName = filename,
                Arguments = arguments,
                WorkingDirectory = workingDirectory,
                UseShellExecute = false                
            };

            if (logger != null)
            {                
                // On .NET Core and later, code page 737 resolves only after a code-pages encoding
                // provider is registered; otherwise GetEncoding throws.
                process.StartInfo.StandardOutputEncoding = System.Text.Encoding.GetEncoding(737);
                process.StartInfo.CreateNoWindow = true;
                process.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden;
                process.StartInfo.RedirectStandardOutput = true;
                // These handlers run on thread-pool threads, so the logger may run at the same
                // time as the caller's code.
                process.OutputDataReceived += (sender, e) => logger(e.Data);
                process.ErrorDataReceived += (sender, e) => logger(e.Data);                
            }
            process.Start();
            // Asynchronous reading can begin only after Start; without it the redirected output
            // would go unread.
            if(logger!=null)
                process.BeginOutputReadLine();
            if (waitForExit)
            {
                // The parameterless WaitForExit also waits for asynchronous output to drain, so
                // every line has reached the logger before the exit code is read.
                process.WaitForExit();
                var result = new ShellExecuteResult() { ExitCode = process.ExitCode };
                process.Dispose();
                return result;
            }
            else
            {
                // With a logger the Process object is kept so its output events keep firing;
                // disposing frees only the handle, and the started program runs on either way.
                if (logger == null)
                    process.Dispose();
                return new ShellExecuteResult() { ExitCode = 0 };
            }
        }
    }
    public class SimpleLocalization
    {
        public static string L(string englishText, string greekText, string language) => Localize(englishText, greekText, language);
        /// <summary>
        /// Any language other than "greek", compared case-insensitively, gives the English text; a
        /// null language throws at ToLowerInvariant.
        /// </summary>
        public static string Localize(string englishText, string greekText, string language) => language.ToLowerInvariant() == "greek" ? greekText : englishText;
    }
}
namespace VelmeMex.Applications
{
    /// <summary>
    /// TSystem.SimpleLocalization with the running program's language: the parts that name it
    /// here call L without a language.
    /// </summary>
    public class SimpleLocalization
    {
        /// <summary>
        /// The language L uses when it is given none; the running Application sets it to its own.
        /// </summary>
        public static string Language { get; set; } = "English";
        /// <summary>
        /// An explicit language wins over Language; if both are null, the null reaches
        /// ToLowerInvariant in the TSystem class and throws.
        /// </summary>
        public static string L(string englishText, string greekText, string language = null) => Localize(englishText, greekText, language ?? Language);
        /// <summary>The English or the Greek one of two values of any type, by the language as L chooses.</summary>
        public static T L<T>(T englishValue, T greekValue) => (Language ?? "").ToLowerInvariant() == "greek" ? greekValue : englishValue;
        /// <summary>
        /// Forwards without the default, so language has to be given here.
        /// </summary>
        public static string Localize(string englishText, string greekText, string language) => TSystem.SimpleLocalization.Localize(englishText, greekText, language);
    }
}
namespace VelmeMex.TSystem
{
    public static class StringBuilderExtensions
    {
        /// <summary>
        /// Returns the same builder so calls chain, as in new
        /// StringBuilder().WithLine("a").WithLines(rest).
        /// </summary>
        public static StringBuilder WithLine(this StringBuilder builder, string text)
        {
            builder.AppendLine(text);
            return builder;
        }
        public static StringBuilder WithLines(this StringBuilder builder, IEnumerable<string> lines)
        {
            // The list is built first, so a lazy sequence is enumerated once; each line ends with
            // Environment.NewLine.
            lines.ToList().ForEach(l => builder.AppendLine(l));
            return builder;
        }
    }
}
