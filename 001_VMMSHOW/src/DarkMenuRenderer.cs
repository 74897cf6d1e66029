/*
 * Gives ToolStrip menus a dark look by pairing a colour table with a renderer that overrides three
 * drawing steps. DarkColorTable supplies the fills the base professional renderer paints, and
 * DarkMenuRenderer picks text, check and arrow colours to contrast with them: black on the light
 * grey or grey of selected and pressed items, WhiteSmoke on dim grey. Check marks and submenu
 * arrows come from an icon font when CheckGlyphFont finds one, which it probes once and caches in
 * static fields; otherwise the check is stroked by hand and the arrow falls back to the stock
 * triangle.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace VMMSHOW
{
    /// <summary>
    /// Dark theme for ToolStrip menus without owner-drawing the item text.
    /// (Owner-drawing the text was what broke the RTL menu: the text rectangles
    /// came out LTR.) Everything else is native rendering, so Windows 11 menus
    /// keep their native shape, RTL layout and keyboard selection.
    ///
    /// Usage: menu.Renderer = new DarkMenuRenderer();
    /// </summary>
    public class DarkMenuRenderer : ToolStripProfessionalRenderer
    {
        /// <summary>
        /// Handing the colour table to the base constructor is what makes the base renderer paint
        /// backgrounds, margins and borders in the dark colours.
        /// </summary>
        public DarkMenuRenderer()
            : base(new DarkColorTable())
        {
        }

        /// <summary>
        /// Setting TextColor before the base call is what makes the base draw the text in that
        /// colour; layout stays with the stock renderer.
        /// </summary>
        protected override void OnRenderItemText(ToolStripItemTextRenderEventArgs e)
        {
            // keep the stock highlight look for text, just with readable colours
            if (e.Item.Selected || e.Item.Pressed)
                e.TextColor = Color.Black;
            else
                e.TextColor = Color.WhiteSmoke;

            base.OnRenderItemText(e);
        }

        protected override void OnRenderItemCheck(ToolStripItemImageRenderEventArgs e)
        {
            // Non-menu and unchecked items return without drawing, and base is never called, so no
            // stock check box or check background appears.
            ToolStripMenuItem item = e.Item as ToolStripMenuItem;
            if (item == null || !item.Checked)
                return;

            Color color = (item.Selected || item.Pressed) ? Color.Black : Color.WhiteSmoke;
            Rectangle bounds = e.ImageRectangle;
            // An empty image rectangle is replaced by a square as wide as the item height at the
            // origin, so the mark still has an area to centre in.
            if (bounds.Width <= 0 || bounds.Height <= 0)
                bounds = new Rectangle(0, 0, item.Height, item.Height);

            // check mark glyph from the icon font; hand-drawn when the font is missing
            using (Font icons = CheckGlyphFont(Math.Max(8f, item.Height * 0.55f)))
            {
                if (icons != null)
                {
                    // The glyph is 55% of the item height with an 8-pixel floor (a 22-pixel item
                    // gives 12.1 px), centred without padding.
                    TextRenderer.DrawText(e.Graphics, "\uE73E", icons, bounds, color,
                        TextFormatFlags.HorizontalCenter | TextFormatFlags.SingleLine |
                        TextFormatFlags.VerticalCenter | TextFormatFlags.NoPadding);
                    return;
                }
            }

            // fallback: hand-drawn check mark
            float size = Math.Min(bounds.Width, bounds.Height) * 0.6f;
            // The mark takes 60% of the shorter side and is centred: a 20 by 20 box at the origin
            // gives size 12, left 4, top 4, and a pen width of about 1.71.
            float left = bounds.Left + (bounds.Width - size) / 2f;
            float top = bounds.Top + (bounds.Height - size) / 2f;

            // The Graphics is shared with the rest of the menu painting, so its smoothing mode is
            // saved and restored around the stroke.
            SmoothingMode oldMode = e.Graphics.SmoothingMode;
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
            using (Pen pen = new Pen(color, Math.Max(1.5f, size / 7f)))
            {
                pen.StartCap = LineCap.Round;
                pen.EndCap = LineCap.Round;
                pen.LineJoin = LineJoin.Round;
                e.Graphics.DrawLines(pen, new PointF[]
                {
                    new PointF(left, top + size * 0.55f),
                    new PointF(left + size * 0.38f, top + size * 0.9f),
                    new PointF(left + size, top + size * 0.1f)
                });
            }
            e.Graphics.SmoothingMode = oldMode;
        }

        // Submenu arrows: drawn from the icon font as
        // "ChevronRight"(E76C)/"ChevronLeft"(E76B) when it is installed,
        // otherwise the stock triangle.
        protected override void OnRenderArrow(ToolStripArrowRenderEventArgs e)
        {
            ToolStripMenuItem item = e.Item as ToolStripMenuItem;
            if (item == null || (e.Direction != ArrowDirection.Right && e.Direction != ArrowDirection.Left))
            {
                base.OnRenderArrow(e);
                return;
            }

            using (Font icons = CheckGlyphFont(Math.Max(7f, item.Height * 0.4f)))
            {
                if (icons == null)
                {
                    base.OnRenderArrow(e);
                    return;
                }

                Color color = (item.Selected || item.Pressed) ? Color.Black : Color.WhiteSmoke;
                string glyph = (e.Direction == ArrowDirection.Left) ? "\uE76B" : "\uE76C";
                Rectangle box = e.ArrowRectangle;
                int side = item.Height;
                // The box becomes a square as tall as the item, pinned to the arrow rectangle's
                // left edge for a left arrow and its right edge otherwise; since side equals the
                // height, the vertical offset is 0.
                box = (e.Direction == ArrowDirection.Left)
                    ? new Rectangle(box.Left, (item.Height - side) / 2, side, side)
                    : new Rectangle(box.Right - side, (item.Height - side) / 2, side, side);
                TextRenderer.DrawText(e.Graphics, glyph, icons, box, color,
                    TextFormatFlags.HorizontalCenter | TextFormatFlags.SingleLine |
                    TextFormatFlags.VerticalCenter | TextFormatFlags.NoPadding);
            }
        }

        /// <summary>
        /// Null until the first probe, then true or false for the rest of the process, so a missing
        /// font is looked up only once.
        /// </summary>
        private static bool? _hasGlyphFont;
        private static string _glyphFamily;

        // Icon font that actually has the glyphs (= it's installed)
        private static Font CheckGlyphFont(float pixelSize)
        {
            // Candidates are tried in order and the first whose FontFamily constructor succeeds is
            // kept; the constructor throws for a family that is not installed, which the catch
            // relies on.
            if (!_hasGlyphFont.HasValue)
            {
                foreach (string candidate in new string[] { "Segoe Fluent Icons", "Segoe MDL2 Assets" })
                {
                    try
                    {
                        using (FontFamily family = new FontFamily(candidate))
                        {
                            _glyphFamily = candidate;
                            _hasGlyphFont = true;
                            break;
                        }
                    }
                    catch (Exception)
                    {
                        // candidate not installed, try the next one
                    }
                }
                if (!_hasGlyphFont.HasValue)
                    _hasGlyphFont = false;
            }
            if (!_hasGlyphFont.GetValueOrDefault())
                return null;
            try
            {
                // Each call returns a new pixel-unit Font, so the size is device pixels, not
                // points; the caller owns it, as both render methods do with using.
                return new Font(_glyphFamily, pixelSize, FontStyle.Regular, GraphicsUnit.Pixel);
            }
            catch (Exception)
            {
                return null;
            }
        }
    }

    /// <summary>
    /// Dark version of the Windows color table.
    /// </summary>
    public class DarkColorTable : ProfessionalColorTable
    {
        public override Color ToolStripDropDownBackground
        {
            get { return Color.DimGray; }
        }
        public override Color ImageMarginGradientBegin
        {
            get { return Color.DimGray; }
        }
        public override Color ImageMarginGradientMiddle
        {
            get { return Color.DimGray; }
        }
        public override Color ImageMarginGradientEnd
        {
            get { return Color.DimGray; }
        }
        public override Color MenuBorder
        {
            get { return Color.Black; }
        }
        public override Color MenuItemBorder
        {
            get { return Color.DimGray; }
        }
        public override Color MenuItemSelected
        {
            get { return Color.LightGray; }
        }
        public override Color MenuStripGradientBegin
        {
            get { return Color.DimGray; }
        }
        public override Color MenuStripGradientEnd
        {
            get { return Color.DimGray; }
        }
        public override Color MenuItemSelectedGradientBegin
        {
            get { return Color.LightGray; }
        }
        public override Color MenuItemSelectedGradientEnd
        {
            get { return Color.LightGray; }
        }
        public override Color MenuItemPressedGradientBegin
        {
            get { return Color.Gray; }
        }
        public override Color MenuItemPressedGradientEnd
        {
            get { return Color.Gray; }
        }
    }
}
