// Stand-in for the Infragistics.Win.UltraWinEditors controls that the show (001) uses:
// UltraColorPicker, a colour box that opens a colour dialog when clicked, and UltraPictureBox,
// a box that draws its image, scaled down to fit when larger unless ScaleImage is Never.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
    /// <summary>Shows a colour and its name; a click (or Enter/Space) lets the user pick another.</summary>
    public class UltraColorPicker : Control, ISupportInitialize
    {
        private Color color = Color.Empty;

        public event EventHandler ColorChanged;

        public UltraColorPicker()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.Selectable, true);
        }

        /// <summary>The colour shown while Color is empty, and the one the dialog then starts from.</summary>
        public Color DefaultColor { get; set; }

        public Color Color
        {
            get { return color; }
            set
            {
                if (value == color)
                    return;
                color = value;
                Invalidate();
                ColorChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        private Color Shown
        {
            get { return color.IsEmpty ? DefaultColor : color; }
        }

        /// <summary>
        /// Picks through the standard Windows colour dialog, opened on every click or Enter/Space,
        /// whereas the Infragistics control drops down a colour palette below the box.
        /// </summary>
        private void PickColor()
        {
            using (ColorDialog dialog = new ColorDialog())
            {
                dialog.Color = Shown;
                dialog.FullOpen = true;
                if (dialog.ShowDialog(FindForm()) == DialogResult.OK)
                    Color = dialog.Color;
            }
        }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            Focus();
            PickColor();
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.KeyCode == Keys.Enter || e.KeyCode == Keys.Space)
                PickColor();
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            e.Graphics.Clear(Enabled ? SystemColors.Window : SystemColors.Control);
            Rectangle swatch = new Rectangle(3, 3, Math.Max(1, Height - 6) * 2, Math.Max(1, Height - 6));
            using (Brush b = new SolidBrush(Shown))
                e.Graphics.FillRectangle(b, swatch);
            e.Graphics.DrawRectangle(SystemPens.ControlDarkDark, swatch);
            e.Graphics.DrawRectangle(Focused ? SystemPens.Highlight : SystemPens.ControlDark, 0, 0, Width - 1, Height - 1);
            Color c = Shown;
            string name = c.IsEmpty ? "" : c.IsNamedColor ? c.Name : c.R + ", " + c.G + ", " + c.B;
            TextRenderer.DrawText(e.Graphics, name, Font, new Rectangle(swatch.Right + 4, 0, Width - swatch.Right - 4, Height),
                Enabled ? SystemColors.WindowText : SystemColors.GrayText, TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            Invalidate();
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            Invalidate();
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }

    /// <summary>Draws Image (an Image), placed as Appearance's ImageHAlign/ImageVAlign say; one larger
    /// than the box is scaled down to fit, keeping its shape, unless ScaleImage is Never.</summary>
    public class UltraPictureBox : Control
    {
        private object image;

        public UltraPictureBox()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor, true);
        }

        public object Image
        {
            get { return image; }
            set
            {
                image = value;
                Invalidate();
            }
        }

        public Appearance Appearance { get; set; } = new Appearance();
        public Color BorderShadowColor { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public ScaleImage? ScaleImage { get; set; }

        public Color BackColorInternal
        {
            get { return BackColor; }
            set { BackColor = value; }
        }

        /// <summary>
        /// BorderStyle and BorderShadowColor are stored but no border is drawn here, whereas the
        /// Infragistics box draws the border that BorderStyle names.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Image img = image as Image;
            if (img == null)
                return;
            double f = ScaleImage == Infragistics.Win.ScaleImage.Never ? 1 : Math.Min(1, Math.Min((double)Width / img.Width, (double)Height / img.Height));
            int w = (int)(img.Width * f), h = (int)(img.Height * f);
            // Appearance.ImageHAlign is not read, so the image is always centred across the box,
            // while the Infragistics control places it as ImageHAlign says.
            int x = (Width - w) / 2;
            int y = Appearance != null && Appearance.ImageVAlign == VAlign.Middle ? (Height - h) / 2 : 0;
            e.Graphics.DrawImage(img, x, y, w, h);
        }
    }
}
