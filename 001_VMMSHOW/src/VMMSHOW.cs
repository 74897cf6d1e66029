using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;

namespace VMMSHOW
{
    // Always-on-top backdrop used to hide the desktop behind the secondary monitor while the
    // theater is open. ShowWithoutActivation is overridden so it can be shown without stealing
    // focus from the control window on the primary monitor.
    public class CurtainBackdrop : Form
    {
        public CurtainBackdrop()
        {
            FormBorderStyle = FormBorderStyle.None;
            BackColor = Color.Black;
            // Manual placement makes Windows honor the location and bounds the caller assigns
            // instead of choosing its own.
            StartPosition = FormStartPosition.Manual;
            ShowInTaskbar = false;
            try { HookDpiChanged(); } catch (TypeLoadException) { }
        }

        protected override bool ShowWithoutActivation
        {
            get { return true; }
        }

        // Pixel-mapped full-screen cover: content must never rescale on a per-monitor DPI change.
        // Mono's Windows Forms has no DpiChanged (an OnDpiChanged override keeps the form from
        // loading there): the hook then fails when it is compiled, and nothing rescales anyway.
        private void CurtainBackdrop_DpiChanged(object sender, DpiChangedEventArgs e)
        {
            e.Cancel = true;
        }
        private void HookDpiChanged() { DpiChanged += CurtainBackdrop_DpiChanged; }

        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams cp = base.CreateParams;
                // WS_EX_NOACTIVATE so the backdrop never takes focus if it ever receives a click.
                cp.ExStyle |= 0x08000000;
                // WS_EX_TOOLWINDOW keeps the backdrop out of the Alt+Tab list.
                cp.ExStyle |= 0x80;
                return cp;
            }
        }
    }

    // Fluent-styled owner-draw button replicating the Windows 11 system dialog buttons:
    // rounded corners, 1px bordered flat fills with a separate edge line, rest, hover and
    // press colors, focus outline, and a dimmed disabled state. Accent uses the Fluent accent
    // (#0067c0) with white text; Standard uses the secondary button colors.
    public class FluentButton : Button
    {
        private FluentButtonVariant _variant = FluentButtonVariant.Standard;
        private FluentButtonTheme _theme = FluentButtonTheme.Light;
        private bool _hover;
        private bool _pressed;

        // Raw system DPI, used before the handle exists.
        [DllImport("user32.dll")]
        private static extern uint GetDpiForSystem();

        public FluentButton()
        {
            SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            FlatStyle = FlatStyle.Flat;
            FlatAppearance.BorderSize = 0;
            Cursor = Cursors.Default;
        }

        [DefaultValue(FluentButtonVariant.Standard)]
        [Category("Appearance")]
        public FluentButtonVariant Variant
        {
            get { return _variant; }
            set { if (_variant != value) { _variant = value; Invalidate(); } }
        }

        [DefaultValue(FluentButtonTheme.Light)]
        [Category("Appearance")]
        public FluentButtonTheme Theme
        {
            get { return _theme; }
            set { if (_theme != value) { _theme = value; Invalidate(); } }
        }

        // Multiplier converting the fixed 96-dpi design metrics to device pixels for this
        // button's current monitor.
        private float DpiScale
        {
            // DeviceDpi needs a handle. Example: 144 dpi gives a scale of 1.5, so the 32 px
            // minimum height becomes 48.
            get { return (IsHandleCreated ? Module1.DeviceDpiOf(this) : SystemDpi()) / 96f; }
        }

        // DPI read before the handle exists: the process-wide raw system value.
        private static int SystemDpi()
        {
            // If the call throws, for example because the entry point is absent, 96 is used and
            // the scale stays 1.
            try { return (int)GetDpiForSystem(); } catch (Exception) { return 96; }
        }

        private Palette CurrentPalette()
        {
            bool a = _variant == FluentButtonVariant.Accent;
            if (_theme == FluentButtonTheme.Dark)
                return a ? DarkAccent : DarkStandard;
            return a ? LightAccent : LightStandard;
        }

        protected override void OnMouseEnter(EventArgs e) { _hover = true; Invalidate(); base.OnMouseEnter(e); }
        /// <summary>
        /// Leaving the button also clears the pressed look, so dragging off it does not leave it
        /// drawn pressed.
        /// </summary>
        protected override void OnMouseLeave(EventArgs e) { _hover = false; _pressed = false; Invalidate(); base.OnMouseLeave(e); }
        // Invalidate only on state changes so WM_MOUSEMOVE storms don't flood the message queue with WM_PAINTs.
        protected override void OnMouseDown(MouseEventArgs mevent)
        {
            if (mevent.Button == MouseButtons.Left) { _pressed = true; Invalidate(); }
            base.OnMouseDown(mevent);
        }
        protected override void OnMouseUp(MouseEventArgs mevent)
        {
            if (_pressed) { _pressed = false; Invalidate(); }
            base.OnMouseUp(mevent);
        }
        protected override void OnKeyDown(KeyEventArgs kevent)
        {
            // The !_pressed test stops key auto-repeat from invalidating on every repeated
            // key-down.
            if (kevent.KeyCode == Keys.Space && !_pressed) { _pressed = true; Invalidate(); }
            base.OnKeyDown(kevent);
        }
        protected override void OnKeyUp(KeyEventArgs kevent)
        {
            if (_pressed) { _pressed = false; Invalidate(); }
            base.OnKeyUp(kevent);
        }
        protected override void OnGotFocus(EventArgs e) { Invalidate(); base.OnGotFocus(e); }
        /// <summary>
        /// Focus moving away while Space is held would otherwise leave the button drawn pressed.
        /// </summary>
        protected override void OnLostFocus(EventArgs e) { _pressed = false; Invalidate(); base.OnLostFocus(e); }
        protected override void OnEnabledChanged(EventArgs e) { Invalidate(); base.OnEnabledChanged(e); }
        protected override void OnTextChanged(EventArgs e) { Invalidate(); base.OnTextChanged(e); }

        public override Size GetPreferredSize(Size proposedSize)
        {
            // proposedSize is ignored. Example at scale 1.5: 40x15 text gives 73 wide and max(48,
            // 30) = 48 high.
            Size s = TextRenderer.MeasureText(Text ?? "", Font);
            float dpi = DpiScale;
            return new Size(s.Width + (int)System.Math.Round(22f * dpi), System.Math.Max((int)System.Math.Round(32f * dpi), s.Height + (int)System.Math.Round(10f * dpi)));
        }

        // Height 32 / width padding 22 / corner 4 at 96 dpi, scaled by DpiScale to this
        // monitor's native resolution.
        protected override void OnPaint(PaintEventArgs pevent)
        {
            Graphics g = pevent.Graphics;
            float dpi = DpiScale;
            Color back = EffectiveBackColor();
            // Clearing with the ancestor color makes the pixels outside the rounded corners match
            // the surface behind the button.
            g.Clear(back);
            // Below 4 px per side there is no room for the rounded shape, so only the backdrop is
            // drawn.
            if (Width < 4 || Height < 4) return;

            Palette p = CurrentPalette();
            Color fill, usedBorder, spareBorder, usedText;
            // At rest or on hover without BorderHover, spareBorder differs from usedBorder and an
            // edge line is drawn. Disabled, pressed and a hover with BorderHover set use one color
            // and draw no edge line.
            if (!Enabled) { fill = p.Disabled; usedBorder = spareBorder = p.BorderDisabled; usedText = p.TextDisabled; }
            else if (_pressed) { fill = p.Pressed; usedBorder = spareBorder = p.Border; usedText = p.TextPressed; }
            else { fill = _hover ? p.Hover : p.Rest; usedBorder = _hover && !p.BorderHover.IsEmpty ? p.BorderHover : p.Border; spareBorder = _hover && !p.BorderHover.IsEmpty ? p.BorderHover : p.BorderEdge; usedText = p.Text; }

            g.SmoothingMode = SmoothingMode.AntiAlias;
            float radius = 4f * dpi;
            // The half-pixel inset puts the 1 px antialiased stroke on pixel centers, inside the
            // control bounds.
            RectangleF rect = new RectangleF(0.5f, 0.5f, Width - 1f, Height - 1f);
            using (GraphicsPath path = RoundedRect(rect, radius))
            {
                using (SolidBrush fb = new SolidBrush(fill)) g.FillPath(fb, path);
                using (Pen border = new Pen(usedBorder, 1f)) g.DrawPath(border, path);
                if (spareBorder != usedBorder)
                {
                    using (Pen edge = new Pen(spareBorder, 1f))
                    {
                        float y = p.EdgeOnTop ? rect.Top : rect.Bottom;
                        // The edge line stops one radius short of each side so it never crosses
                        // the corner arcs.
                        g.DrawLine(edge, rect.Left + radius, y, rect.Right - radius, y);
                    }
                }
            }
            if (Focused && ShowFocusCues)
            {
                // The focus ring is at least 2 px wide; at 144 dpi it is 3 px. Its rectangle is
                // inset by half the pen width so the stroke stays inside the control.
                float ow = System.Math.Max(2f, 2f * dpi);
                using (GraphicsPath outer = RoundedRect(new RectangleF(ow / 2f, ow / 2f, Width - ow, Height - ow), radius + 1f))
                using (Pen op = new Pen(p.FocusOuter, ow)) g.DrawPath(op, outer);
                RectangleF inner = new RectangleF(ow + 0.5f, ow + 0.5f, Width - 2f * ow - 1f, Height - 2f * ow - 1f);
                // The inner ring is skipped when the button is too small to hold it inside the
                // outer ring.
                if (inner.Width > 2f && inner.Height > 2f)
                    using (GraphicsPath ip = RoundedRect(inner, System.Math.Max(1f, radius - 1f)))
                    using (Pen inp = new Pen(p.FocusInner, 1f)) g.DrawPath(inp, ip);
            }
            g.SmoothingMode = SmoothingMode.None;
            TextFormatFlags flags = TextFormatFlags.EndEllipsis | TextFormatFlags.HorizontalCenter | TextFormatFlags.SingleLine | TextFormatFlags.VerticalCenter;
            // With HidePrefix, an ampersand is still treated as a mnemonic marker and not drawn,
            // but no underline appears.
            if (!ShowKeyboardCues) flags |= TextFormatFlags.HidePrefix;
            if (RightToLeft == RightToLeft.Yes) flags |= TextFormatFlags.RightToLeft;
            // This leaves a 6 px margin on each side at 96 dpi. The width never goes below zero on
            // very narrow buttons.
            Rectangle textRect = new Rectangle((int)System.Math.Round(6f * dpi), 0, System.Math.Max(0, Width - (int)System.Math.Round(12f * dpi)), Height);
            TextRenderer.DrawText(g, Text ?? "", Font, textRect, usedText, flags);
        }

        private Color EffectiveBackColor()
        {
            // Walk up to the first fully opaque ancestor. A translucent BackColor would not give a
            // solid color to clear with. SystemColors.Control is used when no ancestor is opaque.
            for (Control c = Parent; c != null; c = c.Parent)
                if (c.BackColor.A == 255) return c.BackColor;
            return SystemColors.Control;
        }

        private static GraphicsPath RoundedRect(RectangleF r, float radius)
        {
            GraphicsPath p = new GraphicsPath();
            // The diameter is clamped to the shorter side so opposite arcs never overlap. At 0.5
            // px or less, a plain rectangle is used.
            float d = System.Math.Min(radius * 2f, System.Math.Min(r.Width, r.Height));
            if (d <= 0.5f) { p.AddRectangle(r); return p; }
            p.AddArc(r.Left, r.Top, d, d, 180f, 90f);
            p.AddArc(r.Right - d, r.Top, d, d, 270f, 90f);
            p.AddArc(r.Right - d, r.Bottom - d, d, d, 0f, 90f);
            p.AddArc(r.Left, r.Bottom - d, d, d, 90f, 90f);
            p.CloseFigure();
            return p;
        }

        // Fluent color tokens. The edge line is drawn along the bottom, or along the top where
        // EdgeOnTop is set.
        private static readonly Palette LightStandard = new Palette {
            Rest = Color.FromArgb(251, 251, 251), Hover = Color.FromArgb(246, 246, 246), Pressed = Color.FromArgb(245, 245, 245), Disabled = Color.FromArgb(245, 245, 245),
            Border = Color.FromArgb(229, 229, 229), BorderEdge = Color.FromArgb(204, 204, 204), BorderDisabled = Color.FromArgb(229, 229, 229), EdgeOnTop = false,
            Text = Color.FromArgb(27, 27, 27), TextPressed = Color.FromArgb(93, 93, 93), TextDisabled = Color.FromArgb(160, 160, 160),
            FocusOuter = Color.FromArgb(27, 27, 27), FocusInner = Color.White
        };
        private static readonly Palette LightAccent = new Palette {
            Rest = Color.FromArgb(0, 103, 192), Hover = Color.FromArgb(25, 117, 197), Pressed = Color.FromArgb(49, 131, 202), Disabled = Color.FromArgb(200, 200, 200),
            Border = Color.FromArgb(20, 113, 196), BorderEdge = Color.FromArgb(0, 62, 146), BorderDisabled = Color.FromArgb(200, 200, 200), EdgeOnTop = false,
            Text = Color.White, TextPressed = Color.FromArgb(220, 234, 247), TextDisabled = Color.White,
            FocusOuter = Color.FromArgb(27, 27, 27), FocusInner = Color.White
        };
        private static readonly Palette DarkStandard = new Palette {
            Rest = Color.FromArgb(45, 45, 45), Hover = Color.FromArgb(60, 60, 60), Pressed = Color.FromArgb(39, 39, 39), Disabled = Color.FromArgb(41, 41, 41),
            Border = Color.FromArgb(48, 48, 48), BorderEdge = Color.FromArgb(53, 53, 53), BorderHover = Color.FromArgb(80, 80, 80), BorderDisabled = Color.FromArgb(48, 48, 48), EdgeOnTop = true,
            Text = Color.White, TextPressed = Color.FromArgb(206, 206, 206), TextDisabled = Color.FromArgb(117, 117, 117),
            FocusOuter = Color.White, FocusInner = Color.FromArgb(0, 0, 0)
        };
        private static readonly Palette DarkAccent = new Palette {
            Rest = Color.FromArgb(96, 205, 255), Hover = Color.FromArgb(70, 178, 230), Pressed = Color.FromArgb(83, 170, 210), Disabled = Color.FromArgb(67, 67, 67),
            Border = Color.FromArgb(110, 210, 255), BorderEdge = Color.FromArgb(82, 176, 219), BorderDisabled = Color.FromArgb(67, 67, 67), EdgeOnTop = false,
            Text = Color.Black, TextPressed = Color.FromArgb(42, 85, 105), TextDisabled = Color.FromArgb(167, 167, 167),
            FocusOuter = Color.White, FocusInner = Color.FromArgb(0, 0, 0)
        };

        private sealed class Palette
        {
            public Color Rest, Hover, Pressed, Disabled, Border, BorderEdge, BorderDisabled, Text, TextPressed, TextDisabled, FocusOuter, FocusInner;
            public Color BorderHover = Color.Empty; // when set, used for the whole border while hovered
            public bool EdgeOnTop; // false: edge line along the bottom; true: along the top
        }
    }

    // Rounded, double-buffered pill item for the nav-rail sidebar: hover wash, and an accent
    // pill marker on the selected row. The backdrop is painted manually from the tracked colors.
    public class NavItem : Label
    {
        private bool _selected;
        private bool _hover;

        public NavItem()
        {
            // UserPaint is not set, so Label still paints the text itself. Only the background is
            // drawn here.
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            ForeColor = Color.White;
        }

        [DefaultValue(false)]
        [Category("Appearance")]
        public bool Selected
        {
            get { return _selected; }
            set { if (_selected != value) { _selected = value; SyncBackColor(); Invalidate(); } }
        }

        protected override void OnMouseEnter(EventArgs e) { _hover = true; SyncBackColor(); Invalidate(); base.OnMouseEnter(e); }
        protected override void OnMouseLeave(EventArgs e) { _hover = false; SyncBackColor(); Invalidate(); base.OnMouseLeave(e); }
        /// <summary>
        /// base runs first so Parent is already updated when the pane color is looked up.
        /// </summary>
        protected override void OnParentChanged(EventArgs e) { base.OnParentChanged(e); SyncBackColor(); }

        private static readonly Color HoverFill = Color.FromArgb(48, 48, 48);
        private static readonly Color SelectedFill = Color.FromArgb(56, 56, 56);
        private static readonly Color SelectedHoverFill = Color.FromArgb(64, 64, 64);
        private static readonly Color Pill = Color.FromArgb(96, 205, 255);

        private Color ItemFill()
        {
            if (_selected) return _hover ? SelectedHoverFill : SelectedFill;
            if (_hover) return HoverFill;
            return Color.Empty;
        }

        // The item stays opaque: BackColor tracks the effective fill, or the pane color when
        // there is none.
        private void SyncBackColor()
        {
            Color f = ItemFill();
            Color c = f.IsEmpty ? PaneColor() : f;
            // Assigning BackColor raises its change handling, so the value is written only when it
            // actually differs.
            if (BackColor != c) BackColor = c;
        }

        private Color PaneColor()
        {
            for (Control c = Parent; c != null; c = c.Parent)
                if (c.BackColor.A == 255) return c.BackColor;
            // This dark fallback applies when no ancestor has an opaque BackColor.
            return Color.FromArgb(32, 32, 32);
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            // Clearing with the pane color makes the corners outside the rounded fill show the
            // pane, not the item's BackColor.
            g.Clear(PaneColor());
            Color fill = ItemFill();
            if (fill.IsEmpty || Width < 8 || Height < 6) return;
            float dpi = Module1.DeviceDpiOf(this) / 96f;
            g.SmoothingMode = SmoothingMode.AntiAlias;
            // The fill is inset 2 px per side at 96 dpi. Example: a 200x36 item gives a 195x31
            // fill rectangle at (2,2).
            RectangleF rect = new RectangleF(2f * dpi, 2f * dpi, Width - 4f * dpi - 1f, Height - 4f * dpi - 1f);
            using (GraphicsPath path = RoundedRect(rect, 4f * dpi))
            using (SolidBrush b = new SolidBrush(fill)) g.FillPath(b, path);
            if (_selected)
            {
                float bar = 3f * dpi;
                // The pill is 16 px tall at 96 dpi, reduced on short rows to keep 3 px free above
                // and below, and centered vertically.
                float h = System.Math.Min(16f * dpi, rect.Height - 6f * dpi);
                // A mirrored control already flips coordinates, so the pill is moved to the right
                // edge only for right-to-left without mirroring.
                float left = (RightToLeft == RightToLeft.Yes && !IsMirrored) ? rect.Right - bar - 1f * dpi : rect.Left + 1f * dpi;
                using (GraphicsPath barPath = RoundedRect(new RectangleF(left, rect.Top + (rect.Height - h) / 2f, bar, h), bar / 2f))
                using (SolidBrush ab = new SolidBrush(Pill)) g.FillPath(ab, barPath);
            }
            g.SmoothingMode = SmoothingMode.None;
        }

        private static GraphicsPath RoundedRect(RectangleF r, float radius)
        {
            GraphicsPath p = new GraphicsPath();
            float d = System.Math.Min(radius * 2f, System.Math.Min(r.Width, r.Height));
            if (d <= 0.5f) { p.AddRectangle(r); return p; }
            p.AddArc(r.Left, r.Top, d, d, 180f, 90f);
            p.AddArc(r.Right - d, r.Top, d, d, 270f, 90f);
            p.AddArc(r.Right - d, r.Bottom - d, d, d, 0f, 90f);
            p.AddArc(r.Left, r.Bottom - d, d, d, 90f, 90f);
            p.CloseFigure();
            return p;
        }
    }

    // Flicker-free PictureBox. The standard PictureBox renders in WM_PAINT without double
    // buffering, which can show as a flash beneath the image on every repaint.
    // This subclass paints into an off-screen buffer first and flushes the full surface in a
    // single blit, and can cross-fade from the current image to a new one.
    public class DoubleBufferedPictureBox : PictureBox
    {
        private System.Windows.Forms.Timer _dissolveTimer;
        private float _imageOpacity = 1.0f;
        private bool _isDissolving = false;
        private float _dissolveStep = 0.05f;

        // The caller's original full-resolution image. While dissolving, BackgroundImage and
        // Image hold copies downscaled to DISSOLVE_MAX_WIDTH; this original is committed when
        // the dissolve completes, or handed back by StopDissolve().
        private System.Drawing.Image _fullResTarget;
        private const int DISSOLVE_MAX_WIDTH = 1920;

        public event EventHandler DissolveCompleted;

        public DoubleBufferedPictureBox()
        {
            // UserPaint = we override OnPaint, so the base class will not paint on its own.
            // AllPaintingInWmPaint = background/border painted inside the same WM_PAINT.
            // OptimizedDoubleBuffer = every paint cycle is rendered to an off-screen buffer
            //                       and presented to the screen in one blit.
            this.SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            this.UpdateStyles();
        }

        protected override CreateParams CreateParams
        {
            get
            {
                // WS_EX_COMPOSITED: paint the window and its descendants with double buffering.
                CreateParams cp = base.CreateParams;
                // WS_EX_COMPOSITED makes Windows paint this window and its children bottom-to-top
                // through one off-screen buffer.
                cp.ExStyle |= 0x02000000;
                return cp;
            }
        }

        private Bitmap DownscaleForDissolve(System.Drawing.Image img)
        {
            if (img == null) return null;
            // Even an image within the width cap is copied, so the control only ever disposes
            // bitmaps it created itself. The caller's original lives only in _fullResTarget.
            if (img.Width <= DISSOLVE_MAX_WIDTH) return new Bitmap(img);

            // Example: 3840x2160 gives scale 0.5, so the copy is 1920x1080. The aspect ratio is
            // kept, with the height rounded.
            float scale = (float)DISSOLVE_MAX_WIDTH / (float)img.Width;
            int newWidth = DISSOLVE_MAX_WIDTH;
            int newHeight = (int)System.Math.Round(img.Height * scale);

            Bitmap result = new Bitmap(newWidth, newHeight, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
            using (Graphics g = Graphics.FromImage(result))
            {
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Bilinear;
                g.DrawImage(img, 0, 0, newWidth, newHeight);
            }
            return result;
        }

        public void DissolveToImage(System.Drawing.Image newImage, int durationMs = 800)
        {
            // The old timer is stopped before anything is swapped, so a pending tick cannot commit
            // the superseded target while the new pair is being built.
            if (_dissolveTimer != null)
            {
                _dissolveTimer.Stop();
                _dissolveTimer.Dispose();
                _dissolveTimer = null;
            }

            // Dispose only the previous pending target (now superseded), never the new caller image.
            if (_fullResTarget != null && _fullResTarget != newImage) _fullResTarget.Dispose();

            _fullResTarget = newImage;
            Bitmap dissolveSource = null;
            System.Drawing.Image dissolveTarget = null;

            try
            {
                // The composite is rebuilt only when both layers are present and the control has a
                // size. Otherwise the else branch copies the current Image.
                if (_isDissolving && this.BackgroundImage != null && this.Image != null && this.Width > 0 && this.Height > 0)
                {
                    // Interrupted dissolve: rebuild the current composite as a fresh, downscaled
                    // bitmap and use it as the new background.
                    int dissolveWidth = System.Math.Min(this.Width, DISSOLVE_MAX_WIDTH);
                    // This sizes the rebuilt frame to the control, capped at the width limit. A
                    // 2560x1440 control gives a 1920x1080 bitmap; the height is at least 1.
                    float scale = (float)dissolveWidth / (float)this.Width;
                    int dissolveHeight = System.Math.Max(1, (int)System.Math.Round(this.Height * scale));

                    dissolveSource = new Bitmap(dissolveWidth, dissolveHeight, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
                    using (Graphics g = Graphics.FromImage(dissolveSource))
                    {
                        g.DrawImage(this.BackgroundImage, 0, 0, dissolveWidth, dissolveHeight);

                        // Composite the partially-revealed image over the background at the
                        // current opacity so the rebuild stays visually continuous.
                        if (_imageOpacity > 0f)
                        {
                            System.Drawing.Imaging.ColorMatrix cm = new System.Drawing.Imaging.ColorMatrix();
                            // Matrix33 scales the alpha channel. An opacity of 0.4 draws the image
                            // at 40% over what is already there.
                            cm.Matrix33 = _imageOpacity;
                            using (System.Drawing.Imaging.ImageAttributes attrs = new System.Drawing.Imaging.ImageAttributes())
                            {
                                attrs.SetColorMatrix(cm);
                                g.DrawImage(
                                    this.Image,
                                    new Rectangle(0, 0, dissolveWidth, dissolveHeight),
                                    0, 0, this.Image.Width, this.Image.Height,
                                    GraphicsUnit.Pixel,
                                    attrs
                                );
                            }
                        }
                    }
                }
                else
                {
                    // Create a downscaled source for BackgroundImage to keep the first frame fast
                    dissolveSource = DownscaleForDissolve(this.Image);
                }
                
                dissolveTarget = DownscaleForDissolve(newImage);
            }
            catch (Exception)
            {
                if (dissolveSource != null) dissolveSource.Dispose();
                ShowWithoutDissolve(newImage);
                return;
            }

            // Swap before dispose: never release a bitmap while the property still references it.
            System.Drawing.Image toDisposeBg = this.BackgroundImage;
            System.Drawing.Image toDisposeFg = this.Image;
            this.BackgroundImage = dissolveSource;
            this.Image = dissolveTarget;
            if (toDisposeBg != null) toDisposeBg.Dispose();
            // Images handed to DissolveToImage become owned by the control. A target committed by
            // an earlier dissolve sits in Image and is disposed here once replaced.
            if (toDisposeFg != null && toDisposeFg != newImage) toDisposeFg.Dispose();

            // Starting at zero means the first paint after the swap shows only the background, so
            // the old picture stays on screen with no jump.
            _imageOpacity = 0f;
            _isDissolving = true;

            // Timer ticks are about 33 ms apart. 800 ms gives 24 steps of about 0.0417 each. Any
            // duration under 33 ms gives one step, which finishes on the first tick.
            int interval = 33;
            int steps = System.Math.Max(1, durationMs / interval);
            _dissolveStep = 1.0f / (float)steps;

            _dissolveTimer = new System.Windows.Forms.Timer();
            _dissolveTimer.Interval = interval;
            _dissolveTimer.Tick += DissolveTimerTick;
            _dissolveTimer.Start();
        }

        private void ShowWithoutDissolve(System.Drawing.Image newImage)
        {
            // _fullResTarget is cleared without disposing it, because on this path it is newImage
            // itself, which is now shown as Image.
            _isDissolving = false;
            _imageOpacity = 1.0f;
            _fullResTarget = null;

            System.Drawing.Image toDisposeBg = this.BackgroundImage;
            System.Drawing.Image toDisposeFg = this.Image;
            this.BackgroundImage = null;
            this.Image = newImage;

            // Dispose the replaced pair but never the caller's image.
            if (toDisposeBg != null && toDisposeBg != newImage) toDisposeBg.Dispose();
            if (toDisposeFg != null && toDisposeFg != newImage) toDisposeFg.Dispose();

            // Raised even though no fade ran, so listeners get one completion for every
            // DissolveToImage call that reaches this path.
            if (DissolveCompleted != null) DissolveCompleted(this, EventArgs.Empty);
            this.Invalidate(false);
        }

        // Stops any in-flight dissolve and returns the caller's original full-resolution target,
        // handing its ownership back to the caller; returns null when no target was pending.
        public System.Drawing.Image StopDissolve()
        {
            if (_dissolveTimer != null)
            {
                _dissolveTimer.Stop();
                _dissolveTimer.Dispose();
                _dissolveTimer = null;
            }
            // The downscaled copies stay displayed. Only the pending original is returned, and the
            // caller then owns and must dispose it.
            _isDissolving = false;
            _imageOpacity = 1.0f;

            System.Drawing.Image realTarget = _fullResTarget;
            _fullResTarget = null;

            return realTarget;
        }

        private void DissolveTimerTick(object sender, EventArgs e)
        {
            _imageOpacity += _dissolveStep;
            // Repeated float additions may overshoot or land just under 1, so the value is
            // clamped. The commit runs on the first tick that reaches 1.
            if (_imageOpacity >= 1.0f)
            {
                _imageOpacity = 1.0f;
                _isDissolving = false;
                _dissolveTimer.Stop();
                _dissolveTimer.Dispose();
                _dissolveTimer = null;

                System.Drawing.Image toDisposeBg = this.BackgroundImage;
                System.Drawing.Image toDisposeFg = this.Image;
                this.BackgroundImage = null;
                // The full-resolution original replaces the downscaled copy only at the end, so
                // every fading frame works on bitmaps no wider than DISSOLVE_MAX_WIDTH.
                this.Image = _fullResTarget;
                _fullResTarget = null;

                if (toDisposeBg != null) toDisposeBg.Dispose();
                if (toDisposeFg != null) toDisposeFg.Dispose();

                if (DissolveCompleted != null) DissolveCompleted(this, EventArgs.Empty);
            }
            // false limits the repaint to this control and leaves child controls alone.
            this.Invalidate(false);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            if (_isDissolving)
            {
                // Trade quality for update speed during dissolve transitions
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Bilinear;
                g.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighSpeed;
                g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighSpeed;
            }
            else
            {
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
            }

            // Whole control is drawn by us (UserPaint + AllPaintingInWmPaint): backdrop first, then image(s).
            // Any area not covered by the background image is filled with BackColor.
            if (this.BackgroundImage == null || !FitRect(this.BackgroundImage).Equals(this.ClientRectangle))
            {
                using (SolidBrush bg = new SolidBrush(this.BackColor))
                    g.FillRectangle(bg, this.ClientRectangle);
            }
            if (this.BackgroundImage != null)
            {
                g.DrawImage(this.BackgroundImage, FitRect(this.BackgroundImage));
            }
            if (this.Image != null && _imageOpacity > 0f)
            {
                // A fully opaque image is drawn without ImageAttributes, which is the cheaper
                // path.
                if (_imageOpacity >= 1.0f)
                {
                    g.DrawImage(this.Image, FitRect(this.Image));
                }
                else
                {
                    System.Drawing.Imaging.ColorMatrix cm = new System.Drawing.Imaging.ColorMatrix();
                    cm.Matrix33 = _imageOpacity;
                    System.Drawing.Imaging.ImageAttributes attrs = new System.Drawing.Imaging.ImageAttributes();
                    attrs.SetColorMatrix(cm);
                    g.DrawImage(
                        this.Image,
                        FitRect(this.Image),
                        0, 0, this.Image.Width, this.Image.Height,
                        GraphicsUnit.Pixel,
                        attrs
                    );
                    attrs.Dispose();
                }
            }
        }

        // Destination rectangle that fits the image's aspect inside the client area, centered (letterbox / pillarbox).
        // Calculated per paint from the live control size, never cached.
        private Rectangle FitRect(System.Drawing.Image img)
        {
            int cw = this.Width;
            int ch = this.Height;
            // Degenerate sizes, or an image exactly the size of the control, map onto the whole
            // client area without scaling.
            if (img == null || img.Width <= 0 || img.Height <= 0 || cw <= 0 || ch <= 0) return new Rectangle(0, 0, cw, ch);
            if (img.Width == cw && img.Height == ch) return new Rectangle(0, 0, cw, ch);
            // Example: a 1600x900 image in an 800x800 control gives scale 0.5, which draws at
            // 800x450 with a y offset of 175 (letterbox).
            double scale = System.Math.Min((double)cw / img.Width, (double)ch / img.Height);
            // Each side is at least 1 pixel, so a very small scale never yields an empty
            // destination.
            int w = System.Math.Max(1, (int)System.Math.Round(img.Width * scale));
            int h = System.Math.Max(1, (int)System.Math.Round(img.Height * scale));
            return new Rectangle((cw - w) / 2, (ch - h) / 2, w, h);
        }

        // No separate background erase; OnPaint draws the backdrop itself.
        protected override void OnPaintBackground(PaintEventArgs e)
        {
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (_dissolveTimer != null)
                {
                    _dissolveTimer.Stop();
                    _dissolveTimer.Dispose();
                    _dissolveTimer = null;
                }
                // A target still pending here was never handed back, so the control disposes it.
                if (_fullResTarget != null) _fullResTarget.Dispose();
                _fullResTarget = null;
            }
            base.Dispose(disposing);
        }
    }
}
