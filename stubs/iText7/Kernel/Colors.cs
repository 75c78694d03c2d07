// Stand-in for iText 7's iText.Kernel.Colors (Color, DeviceRgb, DeviceCmyk) as VelmeMex calls it;
// colours are handed on to PDFsharp 6.2.4 as XColor.
using PdfSharp.Drawing;

namespace iText.Kernel.Colors
{
    /// <summary>A colour; ToXColor gives PDFsharp's equivalent.</summary>
    public abstract class Color
    {
        internal abstract XColor ToXColor();

        /// <summary>Converts an RGB colour to CMYK (K = 1 - max(r,g,b)).</summary>
        public static DeviceCmyk ConvertRgbToCmyk(DeviceRgb rgb)
        {
            float r = rgb.R / 255f, g = rgb.G / 255f, b = rgb.B / 255f;
            float k = 1 - System.Math.Max(r, System.Math.Max(g, b));
            if (k >= 1) return new DeviceCmyk(0, 0, 0, 1);
            return new DeviceCmyk((1 - r - k) / (1 - k), (1 - g - k) / (1 - k), (1 - b - k) / (1 - k), k);
        }
    }

    public class DeviceRgb : Color
    {
        internal readonly int R, G, B;

        public DeviceRgb(int r, int g, int b) { R = r; G = g; B = b; }

        /// <summary>The colour's red, green and blue; alpha is not kept.</summary>
        public DeviceRgb(System.Drawing.Color color) : this(color.R, color.G, color.B) { }

        internal override XColor ToXColor() => XColor.FromArgb(R, G, B);
    }

    public class DeviceCmyk : Color
    {
        internal readonly float C, M, Y, K;

        internal DeviceCmyk(float c, float m, float y, float k) { C = c; M = m; Y = y; K = k; }

        internal override XColor ToXColor() => XColor.FromCmyk(C, M, Y, K);
    }
}
