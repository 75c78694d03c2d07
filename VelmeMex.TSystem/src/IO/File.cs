/*
 * Detects a UTF-8 byte order mark (EF BB BF) at the start of a file or a byte array.
 */
using System.IO;

namespace VelmeMex.TSystem.IO
{
    public class File
    {
        public static bool HasByteOrderMark(string path)
        {
            // Reads the whole file into memory, although only its first three bytes are checked.
            var bytes = System.IO.File.ReadAllBytes(path);
            return ContainsByteOrderMark(bytes);
        }

        public static bool ContainsByteOrderMark(byte[] bytes)
        {
            // A null array or one shorter than three bytes counts as having no mark.
            if (bytes == null) return false;
            if (bytes.Length < 3) return false;

            return bytes[0] == '\xEF' && bytes[1] == '\xBB' && bytes[2] == '\xBF';
        }
    }
}
