/*
 * Converts data to and from raw Deflate bytes, with helpers that add Base64 text and UTF-8 string
 * steps around that core. Compress and Decompress do the byte work, and every string, file and
 * image helper except the image one passes through them. The _i variants swap "+", "/" and "=" for
 * "-", "_" and ".", and reverse that swap on the way back, so they must be used as a pair. No
 * state is shared, as every method is static.
 */
using System.IO.Compression;
using System.IO;
using System;
using Microsoft.VisualBasic;

namespace VelmeMex
{

    public class Compression
    {
        public static byte[] Compress(byte[] data)
        {
            MemoryStream output = new MemoryStream();
            DeflateStream dstream = new DeflateStream(output, CompressionMode.Compress);
            dstream.Write(data, 0, data.Length);
            dstream.Flush();
            // Closing the Deflate stream writes its final block into output. ToArray still works
            // after the MemoryStream is closed.
            dstream.Close();
            return output.ToArray();
        }
        public static byte[] Decompress(byte[] data)
        {
            try
            {
                using (var compressedStream = new MemoryStream(data))
                {
                    // With leaveOpen set to true, disposing the Deflate stream leaves
                    // compressedStream open, and the outer using disposes it.
                    using (Stream decompressedStream = new DeflateStream(compressedStream, CompressionMode.Decompress, true))
                    {
                        // The compressed length is used only as the read block size. For example,
                        // 100 compressed bytes are read back in chunks of at most 100.
                        var result = RetrieveBytesFromStream(decompressedStream, data.Length);
                        return result;

                    }
                }
            }
            catch (Exception ex)
            {
                throw;
            }

        }

        private static byte[] RetrieveBytesFromStream(Stream stream, int bytesblock)
        {
            byte[] bytes = default;
            var totalBytes = 0;

            try
            {
                do
                {
                    // Each pass grows the buffer by one block plus one. With a block of 100, the
                    // first pass sizes it to 101 and reads 60. The next pass sizes it to 161,
                    // reads 0 and stops.
                    global::System.Array.Resize(ref bytes, totalBytes + bytesblock + 1);
                    int bytesRead = stream.Read(bytes, totalBytes, bytesblock);
                    if (bytesRead == 0)
                        break;
                    totalBytes += bytesRead;
                }
                while (true);
                // Trims the buffer to exactly totalBytes, so 60 in the example. With an empty
                // block, the first read returns 0 and the result is empty.
                global::System.Array.Resize(ref bytes, totalBytes - 1 + 1);
                return bytes;
            }
            catch(Exception ex)
            {
                throw;
            }
            
        }

        public static string DecompressFromBase64(string Base64String)
        {
            byte[] compressedBytes = Convert.FromBase64String(Base64String);
            byte[] decompressedBytes = Decompress(compressedBytes);

            // The decompressed bytes are taken to be UTF-8 text.
            return System.Text.Encoding.UTF8.GetString(decompressedBytes);
        }

        public static string DecompressFromBase64_i(string Base64String)
        {
            // These replacements undo the character swap made by CompressToBase64_i, so standard
            // Base64 decoding can follow.
            Base64String = Base64String.Replace("-", "+");
            Base64String = Base64String.Replace("_", "/");
            Base64String = Base64String.Replace(".", "=");

            byte[] compressedBytes = Convert.FromBase64String(Base64String);
            byte[] decompressedBytes = Decompress(compressedBytes);

            return System.Text.Encoding.UTF8.GetString(decompressedBytes);
        }

        public static string CompressToBase64(string s)
        {
            var bytes = System.Text.Encoding.UTF8.GetBytes(s);
            var compressedBytes = Compress(bytes);
            var bs64 = Convert.ToBase64String(compressedBytes, 0, compressedBytes.Length);
            return bs64;
        }
        public static string CompressToBase64_i(string s)
        {
            string bs64 = CompressToBase64(s);
            bs64 = bs64.Replace("+", "-");
            bs64 = bs64.Replace("/", "_");
            bs64 = bs64.Replace("=", ".");
            return bs64;
        }

        public static string FileCompressToBase64(string FilePath)
        {
            var bytes = System.IO.File.ReadAllBytes(FilePath);
            var compressedBytes = Compress(bytes);

            return Convert.ToBase64String(compressedBytes);
        }

        public static byte[] Base64StringDecompressToByteArray(string Base64String)
        {
            byte[] compressedBytes = Convert.FromBase64String(Base64String);
            byte[] decompressedBytes = Decompress(compressedBytes);

            return decompressedBytes;
        }

        public static System.Drawing.Image GetImageFromCompressedBase64(string s)
        {
            // The Base64 text is decoded straight into image bytes. No Deflate step is applied
            // here. The stream stays open, as the image reads from it for as long as it lives.
            var b = Convert.FromBase64String(s);
            MemoryStream ms = new MemoryStream(b);
            System.Drawing.Image rs = System.Drawing.Image.FromStream(ms);
            return rs;
        }
    }

}
