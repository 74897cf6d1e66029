// Stand-in for ModernSlider.ModernSlider, the flat slider of 001's setup window (frmStartup): a
// Windows Forms control with only the members 001 calls. The user drags or clicks the track, or
// uses the arrow keys; Value stays between Minimum and Maximum.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace ModernSlider
{
    public class ModernSlider : Control
    {
        private int _minimum = 0, _maximum = 100, _value = 0, _thumbSize = 16;
        private Color _fillColor = Color.FromArgb(33, 150, 243);
        private Color _trackColor = Color.FromArgb(204, 204, 204);
        private Color _thumbColor = Color.White;
        private Color _thumbBorderColor = Color.FromArgb(204, 204, 204);
        private bool _dragging;

        public event EventHandler ValueChanged;

        public ModernSlider()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor | ControlStyles.Selectable, true);
            BackColor = Color.Transparent;
            Size = new Size(150, 20);
        }

        public int Minimum
        {
            get { return _minimum; }
            set
            {
                _minimum = value;
                if (_maximum < value) _maximum = value;
                if (_value < value) _value = value;
                Invalidate();
            }
        }

        public int Maximum
        {
            get { return _maximum; }
            set
            {
                _maximum = value;
                if (_minimum > value) _minimum = value;
                if (_value > value) _value = value;
                Invalidate();
            }
        }

        // Out-of-range values are clamped to the range. A new range clamps Value without raising
        // ValueChanged; only a set of Value itself raises it.
        public int Value
        {
            get { return _value; }
            set
            {
                int v = Math.Max(_minimum, Math.Min(_maximum, value));
                if (v == _value) return;
                _value = v;
                Invalidate();
                ValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public int ThumbSize { get { return _thumbSize; } set { _thumbSize = Math.Max(4, value); Invalidate(); } }
        public Color FillColor { get { return _fillColor; } set { _fillColor = value; Invalidate(); } }
        public Color TrackColor { get { return _trackColor; } set { _trackColor = value; Invalidate(); } }
        public Color ThumbColor { get { return _thumbColor; } set { _thumbColor = value; Invalidate(); } }
        public Color ThumbBorderColor { get { return _thumbBorderColor; } set { _thumbBorderColor = value; Invalidate(); } }

        private int TrackLeft { get { return _thumbSize / 2; } }
        private int TrackWidth { get { return Math.Max(1, ClientSize.Width - _thumbSize); } }

        private int ThumbCenter()
        {
            int span = _maximum - _minimum;
            double f = span <= 0 ? 0 : (double)(_value - _minimum) / span;
            return TrackLeft + (int)Math.Round(f * TrackWidth);
        }

        private void SetFromX(int x)
        {
            double f = Math.Max(0, Math.Min(1, (double)(x - TrackLeft) / TrackWidth));
            Value = _minimum + (int)Math.Round(f * (_maximum - _minimum));
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (!Enabled || e.Button != MouseButtons.Left) return;
            Focus();
            _dragging = true;
            SetFromX(e.X);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (_dragging) SetFromX(e.X);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            _dragging = false;
        }

        protected override bool IsInputKey(Keys keyData)
        {
            return keyData == Keys.Left || keyData == Keys.Right || base.IsInputKey(keyData);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (!Enabled) return;
            if (e.KeyCode == Keys.Left) Value = _value - 1;
            else if (e.KeyCode == Keys.Right) Value = _value + 1;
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
            int cy = ClientSize.Height / 2, cx = ThumbCenter();
            int alpha = Enabled ? 255 : 110;
            using (Pen track = new Pen(Color.FromArgb(alpha, _trackColor), 4))
            using (Pen fill = new Pen(Color.FromArgb(alpha, _fillColor), 4))
            {
                track.StartCap = track.EndCap = fill.StartCap = fill.EndCap = LineCap.Round;
                g.DrawLine(track, TrackLeft, cy, TrackLeft + TrackWidth, cy);
                if (cx > TrackLeft) g.DrawLine(fill, TrackLeft, cy, cx, cy);
            }
            Rectangle thumb = new Rectangle(cx - _thumbSize / 2, cy - _thumbSize / 2, _thumbSize - 1, _thumbSize - 1);
            using (SolidBrush b = new SolidBrush(Color.FromArgb(alpha, _thumbColor)))
            using (Pen p = new Pen(_thumbBorderColor))
            {
                g.FillEllipse(b, thumb);
                g.DrawEllipse(p, thumb);
            }
        }
    }
}
