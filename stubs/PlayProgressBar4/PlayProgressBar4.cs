// Stand-in for PlayProgressBar4.PlayProgressBar4, the playback bar of 004's video browser
// (frmVideoBrowse): a UserControl with only the members 004 calls. It fills Value of
// Minimum..Maximum from ProgressBarColor to ProgressBarColor2 and writes Val1 at the left in
// ProgressBarText and Val2 at the right in ProgressBarText2, both as seconds shown m:ss. Clicks
// reach the caller through the inherited MouseDown event.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace PlayProgressBar4
{
    public class PlayProgressBar4 : UserControl
    {
        private int _minimum = 0, _maximum = 100, _value = 0, _val1 = 0, _val2 = 0;
        private Color _barColor = Color.Blue, _barColor2 = Color.Turquoise;
        private Color _text = Color.White, _text2 = Color.Yellow;

        public PlayProgressBar4()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            BackColor = Color.Black;
        }

        public int Minimum { get { return _minimum; } set { _minimum = value; Invalidate(); } }
        public int Maximum { get { return _maximum; } set { _maximum = value; Invalidate(); } }
        public int Value { get { return _value; } set { _value = value; Invalidate(); } }
        public int Val1 { get { return _val1; } set { _val1 = value; Invalidate(); } }
        public int Val2 { get { return _val2; } set { _val2 = value; Invalidate(); } }
        public Color ProgressBarColor { get { return _barColor; } set { _barColor = value; Invalidate(); } }
        public Color ProgressBarColor2 { get { return _barColor2; } set { _barColor2 = value; Invalidate(); } }
        public Color ProgressBarText { get { return _text; } set { _text = value; Invalidate(); } }
        public Color ProgressBarText2 { get { return _text2; } set { _text2 = value; Invalidate(); } }

        private static string Seconds(int s)
        {
            TimeSpan t = TimeSpan.FromSeconds(Math.Abs(s));
            return (s < 0 ? "-" : "") + (t.Hours > 0 ? t.ToString(@"h\:mm\:ss") : t.ToString(@"m\:ss"));
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Rectangle r = ClientRectangle;
            if (r.Width <= 0 || r.Height <= 0) return;
            // Values outside the range are drawn at its ends.
            int span = _maximum - _minimum;
            double f = span <= 0 ? 0 : Math.Max(0, Math.Min(1, (double)(_value - _minimum) / span));
            int w = (int)Math.Round(f * r.Width);
            if (w > 0)
            {
                using (LinearGradientBrush b = new LinearGradientBrush(r, _barColor, _barColor2, LinearGradientMode.Horizontal))
                    e.Graphics.FillRectangle(b, new Rectangle(r.X, r.Y, w, r.Height));
            }
            TextRenderer.DrawText(e.Graphics, Seconds(_val1), Font, r, _text, TextFormatFlags.Left | TextFormatFlags.VerticalCenter);
            TextRenderer.DrawText(e.Graphics, Seconds(_val2), Font, r, _text2, TextFormatFlags.Right | TextFormatFlags.VerticalCenter);
        }
    }
}
