// Stands in for the Ascend.NET value types (Ascend.Border, Ascend.BorderColor, Ascend.CornerRadius,
// Ascend.Windows.Forms.RenderMode) and the gradient painting its controls share.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Ascend
{
    /// <summary>Border width in pixels, the same on every side.</summary>
    public class Border
    {
        public Border(int width) { Width = width; }
        internal int Width { get; }
    }

    /// <summary>Colour of the border, the same on every side.</summary>
    public class BorderColor
    {
        public BorderColor(Color color) { Color = color; }
        internal Color Color { get; }
    }

    /// <summary>Radius in pixels of each corner of a rounded rectangle.</summary>
    public struct CornerRadius
    {
        public int TopLeft, TopRight, BottomLeft, BottomRight;
        public CornerRadius(int all) : this(all, all, all, all) { }
        public CornerRadius(int topLeft, int topRight, int bottomLeft, int bottomRight)
        {
            TopLeft = topLeft; TopRight = topRight; BottomLeft = bottomLeft; BottomRight = bottomRight;
        }
    }
}

namespace Ascend.Windows.Forms
{
    /// <summary>How the gradient fill is finished: flat, plain, glossy or with a glow.</summary>
    public enum RenderMode
    {
        Default = 0,
        FastLite = 1,
        Additive = 2,
        Classic = 3,
        System = 4,
        Windows8 = 5,
        Vista = 6,
        Office2007 = 7,
        GradientAndGel_Vert2 = 8,
        HorzGradient_Plus_Ellipse = 9,
    }

    internal static class GradientPainter
    {
        public static GraphicsPath RoundedPath(Rectangle r, CornerRadius c)
        {
            var p = new GraphicsPath();
            int max = Math.Max(0, Math.Min(r.Width, r.Height) / 2);
            Corner(p, r.Left, r.Top, Math.Min(c.TopLeft, max), 180);
            Corner(p, r.Right, r.Top, Math.Min(c.TopRight, max), 270);
            Corner(p, r.Right, r.Bottom, Math.Min(c.BottomRight, max), 0);
            Corner(p, r.Left, r.Bottom, Math.Min(c.BottomLeft, max), 90);
            p.CloseFigure();
            return p;
        }

        static void Corner(GraphicsPath p, int x, int y, int radius, float start)
        {
            if (radius <= 0) { p.AddLine(x, y, x, y); return; }
            int d = radius * 2;
            int ax = start == 180 || start == 90 ? x : x - d;
            int ay = start == 180 || start == 270 ? y : y - d;
            p.AddArc(ax, ay, d, d, start, 90);
        }

        public static Color Fade(Color c, int alpha) => Color.FromArgb(Math.Max(0, Math.Min(255, alpha)) * c.A / 255, c);

        /// <summary>Fills bounds with the gradient in the given mode, then draws the border.</summary>
        public static void Paint(Graphics g, Rectangle bounds, CornerRadius corners, Color high, Color low,
            LinearGradientMode mode, RenderMode render, int alpha, bool antiAlias, Border border, BorderColor borderColor)
        {
            if (bounds.Width <= 0 || bounds.Height <= 0) return;
            g.SmoothingMode = antiAlias ? SmoothingMode.AntiAlias : SmoothingMode.None;
            var outline = new Rectangle(bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1);
            using (var path = RoundedPath(outline, corners))
            {
                bool flat = render == RenderMode.Classic || render == RenderMode.System || render == RenderMode.Windows8;
                using (Brush fill = flat ? (Brush)new SolidBrush(Fade(low, alpha))
                    : new LinearGradientBrush(bounds, Fade(high, alpha), Fade(low, alpha), mode))
                    g.FillPath(fill, path);
                if (render >= RenderMode.Vista && render <= RenderMode.GradientAndGel_Vert2)
                {
                    var top = new Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height / 2);
                    var clip = g.Clip;
                    g.SetClip(path, CombineMode.Intersect);
                    using (var gel = new SolidBrush(Fade(Color.FromArgb(90, Color.White), alpha)))
                        g.FillRectangle(gel, top);
                    g.Clip = clip;
                }
                else if (render == RenderMode.HorzGradient_Plus_Ellipse || render == RenderMode.Additive)
                {
                    var glow = new Rectangle(bounds.X - bounds.Width / 4, bounds.Y + bounds.Height / 2, bounds.Width * 3 / 2, bounds.Height);
                    using (var ellipse = new GraphicsPath())
                    {
                        ellipse.AddEllipse(glow);
                        using (var brush = new PathGradientBrush(ellipse) { CenterColor = Fade(Color.FromArgb(110, Color.White), alpha), SurroundColors = new[] { Color.Transparent } })
                        {
                            var clip = g.Clip;
                            g.SetClip(path, CombineMode.Intersect);
                            g.FillEllipse(brush, glow);
                            g.Clip = clip;
                        }
                    }
                }
                if (border != null && border.Width > 0 && borderColor != null)
                    using (var pen = new Pen(Fade(borderColor.Color, alpha), border.Width))
                        g.DrawPath(pen, path);
            }
        }

        /// <summary>Where an item of the given size sits inside bounds for a ContentAlignment.</summary>
        public static Rectangle Align(Rectangle bounds, Size size, ContentAlignment align)
        {
            int x = bounds.X, y = bounds.Y;
            int a = (int)align;
            if ((a & 0x222) != 0) x += (bounds.Width - size.Width) / 2;
            else if ((a & 0x444) != 0) x += bounds.Width - size.Width;
            if ((a & 0x070) != 0) y += (bounds.Height - size.Height) / 2;
            else if ((a & 0x700) != 0) y += bounds.Height - size.Height;
            return new Rectangle(new Point(x, y), size);
        }
    }
}
