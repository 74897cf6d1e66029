/*
 * Draws a horizontal timeline for a length in milliseconds and turns left-button clicks and drags
 * into seek requests. Callers push state through SetRange and PositionMs, and each repaints only
 * when a value changes. MsToX and XToMs map between milliseconds and pixels over the same inset
 * track width, so painting and hit-testing agree. Seeks are raised only when the length is
 * positive and a handler is attached; the panel never moves its own position.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace quamenoEdit
{
    // Compact transport timeline: track bar with tick marks and a start/end range.
    // Click/drag requests a seek, red position line, filled start/end segment.
    public class TimelinePanel : Panel
    {
        /// <summary>
        /// Also leaves room at each end so the position line at 0 or at the full length stays
        /// inside the control.
        /// </summary>
        private const int Inset = 13; // horizontal padding on both sides of the track

        private int iLengthMs;
        private int iStartMs;
        private int iEndMs;
        private int iPositionMs;

        public delegate void SeekRequestedEventHandler(int ms);
        public event SeekRequestedEventHandler SeekRequested;

        public TimelinePanel()
        {
            // Double buffering avoids flicker while dragging, and ResizeRedraw is needed because
            // every x coordinate depends on the client width.
            SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw |
                     ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            Cursor = Cursors.Hand;
        }

        public void SetRange(int lengthMs, int startMs, int endMs)
        {
            // Skipping identical values avoids a repaint when a caller pushes unchanged values
            // repeatedly.
            if (lengthMs == iLengthMs && startMs == iStartMs && endMs == iEndMs) return;
            iLengthMs = lengthMs;
            iStartMs = startMs;
            iEndMs = endMs;
            Invalidate();
        }

        public int PositionMs
        {
            get { return iPositionMs; }
            set
            {
                if (value == iPositionMs) return;
                iPositionMs = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Clamps ms into 0..length, then scales it over the usable width; a 500 px panel gives w =
        /// 474, so 30000 of 60000 ms lands at 13 + 237 = 250.
        /// </summary>
        private float MsToX(int ms)
        {
            int w = Math.Max(1, this.ClientSize.Width - (2 * Inset));
            if (iLengthMs <= 0) return Inset;
            return Inset + (w * (float)Math.Min(Math.Max(ms, 0), iLengthMs) / (float)iLengthMs);
        }

        /// <summary>
        /// Inverse of MsToX: x = 250 on a 500 px panel gives (250 - 13) / 474 = 0.5, which is 30000
        /// of 60000 ms; clicks in the insets clamp to 0 or to the full length.
        /// </summary>
        private int XToMs(int x)
        {
            int w = Math.Max(1, this.ClientSize.Width - (2 * Inset));
            double frac = (double)((double)(x - Inset) / (double)w);
            if (frac < 0) frac = 0;
            if (frac > 1) frac = 1;
            return (int)Math.Round(frac * iLengthMs);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(this.BackColor);

            // Starting 4 px down keeps the markers, which rise 3 px above the track, visible; the
            // 12 px taken off the height leave room for ticks up to 6 px below.
            int trackTop = 4;
            int barHeight = this.ClientSize.Height - 12;
            RectangleF track = new RectangleF(Inset, trackTop, this.ClientSize.Width - (2 * Inset), barHeight);

            using (SolidBrush trackBrush = new SolidBrush(Color.FromArgb(215, 215, 215)))
            {
                g.FillRectangle(trackBrush, track);
            }

            // tick marks
            if (iLengthMs > 0)
            {
                // Uses the smallest step whose ticks are at least 40 px apart, with ten minutes as
                // the fallback; 474 px over 120000 ms gives 3.95, 19.75 and 39.5 px for 1, 5 and
                // 10 s, so 15 s (59.25 px) is chosen.
                int[] steps = new int[] { 1000, 5000, 10000, 15000, 30000, 60000, 120000, 300000, 600000 };
                int step = steps[steps.Length - 1];
                foreach (int s in steps)
                {
                    if (track.Width * s / iLengthMs >= 40)
                    {
                        step = s;
                        break;
                    }
                }
                using (Pen tickPen = new Pen(Color.FromArgb(150, 150, 150)))
                {
                    for (int t = 0; t <= iLengthMs; t += step)
                    {
                        float x = MsToX(t);
                        // Whole minutes, including 0, get a taller tick.
                        int h = (t % 60000 == 0) ? 6 : 3;
                        g.DrawLine(tickPen, x, track.Bottom + 1, x, track.Bottom + 1 + h);
                    }
                }
            }

            // range segment
            if (iLengthMs > 0 && iEndMs > iStartMs)
            {
                float x0 = MsToX(iStartMs);
                float x1 = MsToX(iEndMs);
                using (SolidBrush segBrush = new SolidBrush(Color.FromArgb(150, 0, 120, 215)))
                {
                    // The width is at least 1 px so a very short range stays visible, and the
                    // opaque border drawn afterwards sits on top of the translucent fill.
                    g.FillRectangle(segBrush, x0, track.Top, Math.Max(1, x1 - x0), track.Height);
                }
                using (Pen markerPen = new Pen(Color.FromArgb(0, 84, 153), 2))
                {
                    g.DrawLine(markerPen, x0, track.Top - 3, x0, track.Bottom + 1);
                    g.DrawLine(markerPen, x1, track.Top - 3, x1, track.Bottom + 1);
                }
            }

            using (Pen borderPen = new Pen(Color.FromArgb(160, 160, 160)))
            {
                g.DrawRectangle(borderPen, track.X, track.Y, track.Width, track.Height);
            }

            // red position line
            if (iLengthMs > 0)
            {
                float x = MsToX(iPositionMs);
                using (Pen posPen = new Pen(Color.Red, 2))
                {
                    g.DrawLine(posPen, x, 0, x, track.Bottom + 2);
                }
            }
        }

        /// <summary>
        /// Together with OnMouseMove this gives scrubbing: the press and every move with the left
        /// button held each request a seek to the time under the pointer.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button == MouseButtons.Left && iLengthMs > 0 && SeekRequested != null)
                SeekRequested(XToMs(e.X));
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (e.Button == MouseButtons.Left && iLengthMs > 0 && SeekRequested != null)
                SeekRequested(XToMs(e.X));
        }
    }
}
