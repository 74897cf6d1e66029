// Stand-in for Switch.ToggleSwitch, the on/off switch of 001's setup window (frmStartup): a
// Windows Forms control with only the members 001 calls. A click flips Checked.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Switch
{
    public class ToggleSwitch : Control
    {
        private bool _checked;
        private Color _onColor = Color.FromArgb(33, 150, 243);
        private Color _offColor = Color.FromArgb(204, 204, 204);
        private Color _thumbColor = Color.White;

        public event EventHandler CheckedChanged;

        public ToggleSwitch()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor, true);
            BackColor = Color.Transparent;
            Size = new Size(45, 22);
            Cursor = Cursors.Hand;
        }

        public bool Checked
        {
            get { return _checked; }
            set
            {
                if (_checked == value) return;
                _checked = value;
                Invalidate();
                CheckedChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public Color OnColor { get { return _onColor; } set { _onColor = value; Invalidate(); } }
        public Color OffColor { get { return _offColor; } set { _offColor = value; Invalidate(); } }
        public Color ThumbColor { get { return _thumbColor; } set { _thumbColor = value; Invalidate(); } }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            if (Enabled) Checked = !Checked;
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            g.SmoothingMode = SmoothingMode.AntiAlias;
            int h = Math.Max(2, ClientSize.Height - 1), w = Math.Max(h, ClientSize.Width - 1);
            Color track = _checked ? _onColor : _offColor;
            if (!Enabled) track = Color.FromArgb(128, track);
            using (GraphicsPath path = new GraphicsPath())
            using (SolidBrush b = new SolidBrush(track))
            {
                path.AddArc(0, 0, h, h, 90, 180);
                path.AddArc(w - h, 0, h, h, 270, 180);
                path.CloseFigure();
                g.FillPath(b, path);
            }
            // The thumb sits at the right end when on, the left when off.
            int d = h - 4;
            int x = _checked ? w - h + 2 : 2;
            using (SolidBrush b = new SolidBrush(_thumbColor))
                g.FillEllipse(b, x, 2, d, d);
        }
    }
}
