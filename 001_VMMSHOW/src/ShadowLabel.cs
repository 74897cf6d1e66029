using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace VMMSHOW
{
    /// <summary>
    /// The display's text label: a Label that can draw its text over a drop shadow
    /// (DrawShadow, in ShadowColor) and shrink its font until the text fits its width
    /// (ShrinkToFit). EnableTransparent records that the label is shown on a transparent
    /// BackColor, which the caller sets and the Label paints by drawing its parent behind.
    /// </summary>
    public class ShadowLabel : Label
    {
        private bool _enableTransparent;
        private bool _drawShadow;
        private bool _shrinkToFit;
        private Color _shadowColor = Color.Black;

        public ShadowLabel()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
        }

        [DefaultValue(false)]
        public bool EnableTransparent
        {
            get { return _enableTransparent; }
            set { _enableTransparent = value; Invalidate(); }
        }

        [DefaultValue(false)]
        public bool DrawShadow
        {
            get { return _drawShadow; }
            set { _drawShadow = value; Invalidate(); }
        }

        public Color ShadowColor
        {
            get { return _shadowColor; }
            set { _shadowColor = value; Invalidate(); }
        }

        [DefaultValue(false)]
        public bool ShrinkToFit
        {
            get { return _shrinkToFit; }
            set { _shrinkToFit = value; Invalidate(); }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (!_drawShadow && !_shrinkToFit)
            {
                base.OnPaint(e);
                return;
            }
            TextFormatFlags flags = AlignFlags() | TextFormatFlags.NoPrefix;
            if (RightToLeft == RightToLeft.Yes)
                flags |= TextFormatFlags.RightToLeft;
            Font font = Font;
            Font shrunk = null;
            // The font loses half a point at a time until one line of text fits the width,
            // down to 6 pt.
            if (_shrinkToFit && !AutoSize && Text.Length > 0)
            {
                float size = font.Size;
                while (size > 6f && TextRenderer.MeasureText(e.Graphics, Text, font, Size.Empty, flags).Width > ClientSize.Width)
                {
                    size -= 0.5f;
                    if (shrunk != null)
                        shrunk.Dispose();
                    shrunk = new Font(Font.FontFamily, size, Font.Style, Font.Unit);
                    font = shrunk;
                }
            }
            else if (AutoEllipsis)
            {
                flags |= TextFormatFlags.EndEllipsis;
            }
            Rectangle rc = ClientRectangle;
            if (_drawShadow)
            {
                // The shadow sits down and right by a sixteenth of the font size, at least 1 px.
                int offset = Math.Max(1, (int)Math.Round(font.SizeInPoints / 16f));
                Rectangle rcShadow = rc;
                rcShadow.Offset(offset, offset);
                TextRenderer.DrawText(e.Graphics, Text, font, rcShadow, _shadowColor, flags);
            }
            TextRenderer.DrawText(e.Graphics, Text, font, rc, Enabled ? ForeColor : SystemColors.GrayText, flags);
            if (shrunk != null)
                shrunk.Dispose();
        }

        private TextFormatFlags AlignFlags()
        {
            switch (TextAlign)
            {
                case ContentAlignment.TopLeft: return TextFormatFlags.Top | TextFormatFlags.Left;
                case ContentAlignment.TopCenter: return TextFormatFlags.Top | TextFormatFlags.HorizontalCenter;
                case ContentAlignment.TopRight: return TextFormatFlags.Top | TextFormatFlags.Right;
                case ContentAlignment.MiddleLeft: return TextFormatFlags.VerticalCenter | TextFormatFlags.Left;
                case ContentAlignment.MiddleCenter: return TextFormatFlags.VerticalCenter | TextFormatFlags.HorizontalCenter;
                case ContentAlignment.MiddleRight: return TextFormatFlags.VerticalCenter | TextFormatFlags.Right;
                case ContentAlignment.BottomLeft: return TextFormatFlags.Bottom | TextFormatFlags.Left;
                case ContentAlignment.BottomCenter: return TextFormatFlags.Bottom | TextFormatFlags.HorizontalCenter;
                default: return TextFormatFlags.Bottom | TextFormatFlags.Right;
            }
        }
    }
}
