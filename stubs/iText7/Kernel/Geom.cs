// Stand-in for iText 7's iText.Kernel.Geom (Rectangle, PageSize) as VelmeMex calls it.
// Units are PDF points, origin at the page's bottom-left as in iText.
namespace iText.Kernel.Geom
{
    public class Rectangle
    {
        protected float x, y, width, height;

        public Rectangle(float x, float y, float width, float height)
        {
            this.x = x; this.y = y; this.width = width; this.height = height;
        }

        public float GetWidth() => width;
        public float GetHeight() => height;
        internal float GetX() => x;
        internal float GetTop() => y + height;
    }

    public class PageSize : Rectangle
    {
        /// <summary>ISO A4 portrait, 595 x 842 pt.</summary>
        public static readonly PageSize A4 = new PageSize(595, 842);

        internal PageSize(float width, float height) : base(0, 0, width, height) { }

        /// <summary>A new page size with width and height swapped (landscape from portrait).</summary>
        public PageSize Rotate() => new PageSize(height, width);
    }
}
