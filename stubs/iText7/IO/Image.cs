// Stand-in for iText 7's iText.IO.Image (ImageData, ImageDataFactory) as VelmeMex calls it:
// the image's bytes (PNG, JPEG, BMP, GIF), drawn by PDFsharp 6.2.4 as XImage.
using System;
using System.IO;
using PdfSharp.Drawing;

namespace iText.IO.Image
{
    public class ImageData
    {
        internal readonly byte[] Bytes;
        XImage image;

        internal ImageData(byte[] bytes)
        {
            if (bytes == null || bytes.Length == 0) throw new ArgumentException("No image data", nameof(bytes));
            Bytes = bytes;
        }

        /// <summary>
        /// The image for PDFsharp. GIF, 16-bit-per-channel PNG and other formats PDFsharp does not
        /// read are first converted to (8-bit) PNG with System.Drawing.
        /// </summary>
        internal XImage ToXImage()
        {
            if (image != null) return image;
            // A PNG's bit depth is byte 24, in its IHDR chunk.
            bool pngOrJpeg = (Bytes.Length > 24 && Bytes[0] == 0x89 && Bytes[1] == 0x50 && Bytes[24] <= 8) || (Bytes.Length > 2 && Bytes[0] == 0xFF && Bytes[1] == 0xD8);
            byte[] data = Bytes;
            if (!pngOrJpeg)
            {
                using (var src = new MemoryStream(Bytes))
                using (var bmp = System.Drawing.Image.FromStream(src))
                using (var png = new MemoryStream())
                {
                    bmp.Save(png, System.Drawing.Imaging.ImageFormat.Png);
                    data = png.ToArray();
                }
            }
            image = XImage.FromStream(new MemoryStream(data));
            return image;
        }

        /// <summary>Natural width in points (pixels at the image's resolution, 72 dpi if none).</summary>
        internal float GetWidth() => (float)ToXImage().PointWidth;

        internal float GetHeight() => (float)ToXImage().PointHeight;
    }

    public static class ImageDataFactory
    {
        public static ImageData Create(byte[] bytes) => new ImageData(bytes);

        public static ImageData CreateJpeg(Uri url) => new ImageData(File.ReadAllBytes(url.LocalPath));

        public static ImageData CreatePng(Uri url) => new ImageData(File.ReadAllBytes(url.LocalPath));
    }
}
