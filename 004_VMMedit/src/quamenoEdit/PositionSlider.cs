/*
 * Keeps a TrackBar and a Player's playback position in step, in milliseconds, in both directions.
 * Player start and position events feed the media length and the position into SetBar. User
 * scrolling writes the bar value back to the player's position. While SetBar changes the bar, the
 * _updating flag makes Bar_Scroll ignore the change. Detach removes every handler the constructor
 * added.
 */
using System;
using System.Windows.Forms;
using ABX.VideoPlayer;

namespace quamenoEdit
{
    /// <summary>
    /// Connects a TrackBar to a Player.
    /// </summary>
    public class PositionSlider
    {
        private readonly Player _player;
        private readonly TrackBar _bar;
        /// <summary>
        /// When true, the bar uses Media.Length with FromBegin, and when false, Media.Duration with
        /// FromStart.
        /// </summary>
        private readonly bool _wholeFile;
        private bool _updating;

        public PositionSlider(Player player, TrackBar bar, bool wholeFile)
        {
            _player = player;
            _bar = bar;
            _wholeFile = wholeFile;

            _bar.Minimum = 0;
            // A range of 0..1 keeps the bar valid until the first SetBar.
            _bar.Maximum = 1;
            _bar.Value = 0;
            _bar.Scroll += Bar_Scroll;

            _player.Events.MediaPositionChanged += Player_PositionChanged;
            _player.Events.MediaStarted += Player_Started;
        }

        public void Detach()
        {
            _bar.Scroll -= Bar_Scroll;
            _player.Events.MediaPositionChanged -= Player_PositionChanged;
            _player.Events.MediaStarted -= Player_Started;
        }

        public void Refresh()
        {
            if (!_player.Playing)
            {
                // When the player is not playing, the bar shows an empty position on a range of 1.
                SetBar(1.0, 0.0);
                return;
            }

            if (_wholeFile)
                SetBar(_player.Media.Length.TotalMilliseconds, _player.Position.FromBegin.TotalMilliseconds);
            else
                SetBar(_player.Media.Duration.TotalMilliseconds, _player.Position.FromStart.TotalMilliseconds);
        }

        private void Player_Started(object sender, EventArgs e)
        {
            Refresh();
        }

        private void Player_PositionChanged(object sender, PositionEventArgs e)
        {
            // Event positions arrive in ticks and are converted to milliseconds here.
            if (_wholeFile)
                SetBar(_player.Media.Length.TotalMilliseconds, TimeSpan.FromTicks(e.FromBegin).TotalMilliseconds);
            else
                SetBar(_player.Media.Duration.TotalMilliseconds, TimeSpan.FromTicks(e.FromStart).TotalMilliseconds);
        }

        private void SetBar(double lengthMs, double positionMs)
        {
            if (_bar.IsDisposed)
                return;

            // The length is clamped to 1..int.MaxValue and then rounded, so 90500.4 ms becomes
            // 90500 and 0 becomes 1.
            int max = checked((int)Math.Round(Math.Max(1.0, Math.Min(lengthMs, int.MaxValue))));
            // The position is clamped to 0..max, so -3 becomes 0, and 120000 with a max of 90500
            // becomes 90500.
            int value = checked((int)Math.Round(Math.Max(0.0, Math.Min(positionMs, max))));

            _updating = true;
            try
            {
                if (_bar.Maximum != max)
                {
                    // Value is lowered before Maximum shrinks, because a TrackBar's Value must
                    // stay within its range.
                    if (_bar.Value > max) _bar.Value = 0;
                    _bar.Maximum = max;
                    // A max of 90500 gives a LargeChange of 4525 and a SmallChange of 452.
                    _bar.LargeChange = Math.Max(1, max / 20);
                    _bar.SmallChange = Math.Max(1, max / 200);
                }
                if (_bar.Value != value)
                    _bar.Value = value;
            }
            finally
            {
                _updating = false;
            }
        }

        private void Bar_Scroll(object sender, EventArgs e)
        {
            if (_updating) return;
            // When the player is stopped, scrolling is not written back to it.
            if (!_player.Playing) return;
            // The bar value is in milliseconds, the unit SetBar wrote it in.
            TimeSpan pos = TimeSpan.FromMilliseconds(_bar.Value);
            if (_wholeFile)
                _player.Position.FromBegin = pos;
            else
                _player.Position.FromStart = pos;
        }
    }
}
