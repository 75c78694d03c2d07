// Stand-in for iText 7's iText.Layout.Properties and iText.Layout.Borders as VelmeMex calls them.
using iText.Kernel.Colors;

namespace iText.Layout.Properties
{
    public enum AreaBreakType { NEXT_PAGE }

    /// <summary>Where a block sits across the width it is given.</summary>
    public enum HorizontalAlignment { LEFT, CENTER, RIGHT }

    /// <summary>Where content sits in the height of its box (table cells).</summary>
    public enum VerticalAlignment { TOP, MIDDLE, BOTTOM }

    /// <summary>How the lines of a paragraph are aligned.</summary>
    public enum TextAlignment { LEFT, CENTER, RIGHT, JUSTIFIED }

    public enum TabAlignment { LEFT, RIGHT }
}

namespace iText.Layout.Borders
{
    /// <summary>A cell border: its width in points and colour. NO_BORDER is Nothing.</summary>
    public abstract class Border
    {
        public static readonly Border NO_BORDER = null;

        protected readonly float width;
        protected readonly Color color;

        protected Border(Color color, float width)
        {
            this.color = color ?? new DeviceRgb(0, 0, 0);
            this.width = width;
        }

        internal float GetWidth() => width;
        internal Color GetColor() => color;
    }

    public class SolidBorder : Border
    {
        public SolidBorder(float width) : base(new DeviceRgb(0, 0, 0), width) { }
    }
}
