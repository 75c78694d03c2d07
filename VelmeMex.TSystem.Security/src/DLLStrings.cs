/*
 * Exposes four key strings through static properties of DllStrings, and each property forwards to
 * StringTable in the KeyStrings namespace. StringTable's static constructor rewrites one byte
 * array in place. After that, each getter decodes its own fixed UTF-8 slice of the array on first
 * request and caches the result in a slot. The class also declares native imports from a companion
 * library with the same four key names.
 */
using System.Text;
using System.Runtime.InteropServices;
using System.Threading;
using KeyStrings;

namespace VelmeMex.TSystem.Security
{
    /// <summary>
    /// Static facade. Reading any property is the first use of StringTable, which runs
    /// StringTable's static constructor before the value is returned.
    /// </summary>
    public class DllStrings
    {
        private const string VelmeMexCLibname = ".\\VelmeMexCLib.dll";

        #region DLL IMPORTS
        /// <summary>
        /// Entry points are given as decorated C++ symbol names with the stdcall convention, and
        /// each call writes its result into the caller's StringBuilder as ANSI characters.
        /// </summary>
        [DllImport(VelmeMexCLibname, EntryPoint = "?getEncKey@@YGXPAD@Z", CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Ansi)]
        private static extern void getEncKey(StringBuilder e);
        
        [DllImport(VelmeMexCLibname, EntryPoint = "?getManKey@@YGXPAD@Z", CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Ansi)]
        private static extern void getManKey(StringBuilder e);
        
        [DllImport(VelmeMexCLibname, EntryPoint = "?getDBPass@@YGXPAD@Z", CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Ansi)]
        private static extern void getDBPass(StringBuilder e);
        
        [DllImport(VelmeMexCLibname, EntryPoint = "?getPDFLockKey@@YGXPAD@Z", CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Ansi)]
        private static extern void getPDFLockKey(StringBuilder e);
        #endregion
        
        /// <summary>
        /// Encryption key
        /// </summary>
        public static string EncryptionKey
        {
            get
            {
                return StringTable.GetEncryptionKey();
            }
        }
        
        /// <summary>
        /// Manual key
        /// </summary>
        public static string ManualKey
        {
            get
            {
                return StringTable.GetManualKey();
            }
        }
        
        /// <summary>
        /// Online database encryption key
        /// </summary>
        public static string OnlineDBKey
        {
            get
            {
                return StringTable.GetOnlineDbKey();
            }
        }
        
        /// <summary>
        /// PDF Lock-key
        /// </summary>
        public static string PDFKey
        {
            get
            {
                return StringTable.GetPdfKey();
            }
        }
    }
}

namespace KeyStrings
{
    [StructLayout(LayoutKind.Auto, CharSet = CharSet.Auto)]
    internal class StringTable
    {
        /// <summary>
        /// After the static constructor runs, this array holds four strings back to back, at bytes
        /// 0–11, 12–15, 16–30 and 31–46, which together cover all 47 bytes.
        /// </summary>
        internal static byte[]          EncodedData;
        /// <summary>
        /// One slot per getter, indexed 0 to 3. A null slot means that string has not been decoded
        /// yet.
        /// </summary>
        internal static string[]        CachedStrings;
        
        /// <summary>
        /// Decodes length bytes starting at baseIndex as UTF-8 and stores the result in slot index,
        /// so later calls for that slot skip decoding.
        /// </summary>
        private static string FetchString           (int index, int baseIndex, int length)
        {
            var result  = Encoding.UTF8.GetString(StringTable.EncodedData, baseIndex, length);
            StringTable.CachedStrings[index] = result;
            return result;
        }
        
        /// <summary>
        /// Each getter pairs a slot with an offset and length, and ?? calls FetchString only while
        /// the slot is null. For example, the first GetManualKey call decodes bytes 12 to 15, and
        /// later calls return the cached string.
        /// </summary>
        public static string GetEncryptionKey       ()  => StringTable.CachedStrings[0] ?? StringTable.FetchString(0, 0, 12);
        public static string GetManualKey           ()  => StringTable.CachedStrings[1] ?? StringTable.FetchString(1, 12, 4);
        public static string GetOnlineDbKey         ()  => StringTable.CachedStrings[2] ?? StringTable.FetchString(2, 16, 15);
        public static string GetPdfKey              ()  => StringTable.CachedStrings[3] ?? StringTable.FetchString(3, 31, 16);

        /// <summary>
        /// Runs once, before any member is used, so the array is already rewritten when FetchString
        /// first reads it.
        /// </summary>
        static StringTable()
        {
            StringTable.CachedStrings       = new string[4];
            StringTable.EncodedData         = new byte[]
                                            {
                                                0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 
                                                        0x00, 0x00, 0x00, 0x00, 0x00, 
                                                        0x00, 0x00, 0x00, 0x00, 0x00, 
                                                        0x00, 0x00, 0x00, 0x00, 0x00, 
                                                        0x00, 0x00, 0x00, 0x00, 0x00, 
                                                        0x00, 0x00, 0x00, 0x00, 0x00, 
                                                        0x00, 0x00, 0x00, 0x00, 0x00, 
                                                        0x00, 0x00, 0x00, 0x00, 0x00, 
                                                        0x00, 0x00, 0x00, 0x00, 0x00, 
                                                        0x00
                                            };
            // Each byte is XORed with its own index and with 170, so the byte b at index 3 becomes
            // b ^ 3 ^ 170. Running the loop twice would restore the stored bytes, so it must run
            // exactly once.
            for (var i = 0; i < StringTable.EncodedData.Length; i++)
                StringTable.EncodedData[i]  = (byte) (StringTable.EncodedData[i] ^ i ^ 170);
        }
    }
}
