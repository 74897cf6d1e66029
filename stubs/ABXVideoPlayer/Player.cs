// Stand-in for ABX.VideoPlayer.Player, the video player that 001's display window and 004's
// editor drive. It is a plain player: it draws no video and plays no sound. Play opens the file,
// reads its length (and picture size, frame rate, tracks) from the container header (MediaFile),
// and runs a clock on a Windows Forms timer from the start to the end it was given, raising
// MediaPositionChanged while it moves and MediaEndedNotice then MediaEnded when it reaches the
// end or is stopped. A file whose length can't be read is not played: LastError and
// LastErrorString say why.
using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace ABX.VideoPlayer
{
    // 001's display names this type for a field it never uses.
    public class Overlay { }

    public enum StopReason
    {
        // The natural end; 001 names it EndReached and 004 MediaEnded.
        EndReached,
        MediaEnded = EndReached,
        // Stop was called.
        Stopped,
        Error
    }

    public enum FullScreenMode
    {
        CoverCompleteScreen
    }

    public class PositionEventArgs : EventArgs
    {
        public PositionEventArgs(long fromBegin, long fromStart) { FromBegin = fromBegin; FromStart = fromStart; }
        // 100 ns ticks from the beginning of the file, and from the start the media was played from.
        public long FromBegin { get; private set; }
        public long FromStart { get; private set; }
    }

    public class EndedEventArgs : EventArgs
    {
        public EndedEventArgs(StopReason reason) { StopReason = reason; }
        public StopReason StopReason { get; private set; }
    }

    public sealed class Metadata : IDisposable
    {
        internal Metadata(Image image) { Image = image; }
        // The cover picture stored in the file, or null when it has none.
        public Image Image { get; private set; }
        public void Dispose()
        {
            if (Image != null) { Image.Dispose(); Image = null; }
        }
    }

    public sealed class Player : IDisposable
    {
        private readonly Timer _timer = new Timer();
        private readonly Stopwatch _clock = new Stopwatch();
        private MediaFile _media;
        private TimeSpan _start, _end, _base, _lastReported = TimeSpan.MinValue;
        private bool _playing, _paused, _disposed;

        public Player()
        {
            Audio = new PlayerAudio();
            Display = new PlayerDisplay();
            Events = new PlayerEvents();
            Has = new PlayerHas(this);
            Media = new PlayerMedia(this);
            Position = new PlayerPosition(this);
            _timer.Interval = 100;
            _timer.Tick += Timer_Tick;
        }

        // Nothing native is loaded, so there is nothing to be missing.
        public static bool FFmpegPresent { get { return true; } }
        public static string FFmpegError { get { return ""; } }

        public PlayerAudio Audio { get; private set; }
        public PlayerDisplay Display { get; private set; }
        public PlayerEvents Events { get; private set; }
        public PlayerHas Has { get; private set; }
        public PlayerMedia Media { get; private set; }
        public PlayerPosition Position { get; private set; }

        public bool LastError { get; private set; }
        public string LastErrorString { get; private set; } = "";
        public bool Repeat { get; set; }
        public bool SleepDisabled { get; set; }
        public bool Mute { get; set; }
        public bool FullScreen { get; set; }
        public FullScreenMode FullScreenMode { get; set; }

        // Milliseconds between clock ticks (position events).
        public int TimerInterval
        {
            get { return _timer.Interval; }
            set { _timer.Interval = Math.Max(1, value); }
        }

        // True from a successful Play until the end is reached or Stop is called, paused or not.
        public bool Playing { get { return _playing; } }

        public bool Paused
        {
            get { return _paused; }
            set
            {
                if (!_playing || value == _paused) return;
                _base = Now();
                _clock.Reset();
                _paused = value;
                if (!_paused) _clock.Start();
            }
        }

        internal MediaFile Loaded { get { return _playing ? _media : null; } }
        internal TimeSpan StartTime { get { return _playing ? _start : TimeSpan.Zero; } }
        internal TimeSpan EndTime { get { return _playing ? _end : TimeSpan.Zero; } }

        public void Play(string file)
        {
            Play(file, TimeSpan.Zero, TimeSpan.Zero);
        }

        // An end of zero (or past the end of the file) plays to the end of the file.
        public void Play(string file, TimeSpan start, TimeSpan end)
        {
            if (_disposed) throw new ObjectDisposedException(GetType().Name);
            // A new Play replaces what was playing, without an ended event.
            Halt();
            LastError = false;
            LastErrorString = "";

            string error;
            MediaFile media = MediaFile.Read(file, out error);
            if (media != null)
            {
                if (start < TimeSpan.Zero) start = TimeSpan.Zero;
                if (end <= TimeSpan.Zero || end > media.Length) end = media.Length;
                if (start >= end) { media = null; error = "The start time is not before the end of the media."; }
            }
            if (media == null)
            {
                LastError = true;
                LastErrorString = error;
                return;
            }

            _media = media;
            _start = start;
            _end = end;
            _base = start;
            _lastReported = TimeSpan.MinValue;
            _paused = false;
            _playing = true;
            _clock.Restart();
            _timer.Start();
            Events.OnMediaStarted(this);
        }

        public void Stop()
        {
            if (!_playing) return;
            Halt();
            Ended(StopReason.Stopped);
        }

        // The clock position from the beginning of the file.
        internal TimeSpan Now()
        {
            if (!_playing) return TimeSpan.Zero;
            TimeSpan t = _base + _clock.Elapsed;
            return t > _end ? _end : t;
        }

        internal void Seek(TimeSpan fromBegin)
        {
            if (!_playing) return;
            if (fromBegin < _start) fromBegin = _start;
            if (fromBegin > _end) fromBegin = _end;
            _base = fromBegin;
            if (_paused) _clock.Reset(); else _clock.Restart();
        }

        private void Halt()
        {
            _timer.Stop();
            _clock.Reset();
            _playing = false;
            _paused = false;
        }

        private void Ended(StopReason reason)
        {
            Events.OnMediaEndedNotice(this, reason);
            Events.OnMediaEnded(this, reason);
        }

        private void Timer_Tick(object sender, EventArgs e)
        {
            if (!_playing) return;
            TimeSpan now = Now();
            if (now != _lastReported)
            {
                _lastReported = now;
                Events.OnMediaPositionChanged(this, now.Ticks, (now - _start).Ticks);
            }
            // A handler may have stopped or restarted the player.
            if (!_playing || now < _end || _paused) return;
            if (Repeat) { Seek(_start); return; }
            Halt();
            Ended(StopReason.EndReached);
        }

        public void Dispose()
        {
            if (_disposed) return;
            _disposed = true;
            Halt();
            _timer.Dispose();
        }
    }

    public sealed class PlayerAudio
    {
        internal PlayerAudio() { Volume = 1f; Enabled = true; }
        // Kept for the caller; the stand-in makes no sound.
        public float Volume { get; set; }
        public bool Enabled { get; set; }
    }

    public sealed class PlayerDisplay
    {
        internal PlayerDisplay() { }
        // The control the video would be drawn on; the stand-in draws nothing there.
        public Control Window { get; set; }
        public bool Hold { get; set; }
        public bool DragEnabled { get; set; }
        public Cursor DragCursor { get; set; }

        public void HoldClear()
        {
            if (Window != null && !Window.IsDisposed) Window.Invalidate();
        }
    }

    public sealed class PlayerEvents
    {
        internal PlayerEvents() { }
        public event EventHandler MediaStarted;
        public event EventHandler<PositionEventArgs> MediaPositionChanged;
        public event EventHandler<EndedEventArgs> MediaEndedNotice;
        public event EventHandler<EndedEventArgs> MediaEnded;

        internal void OnMediaStarted(Player p) { MediaStarted?.Invoke(p, EventArgs.Empty); }
        internal void OnMediaPositionChanged(Player p, long fromBegin, long fromStart) { MediaPositionChanged?.Invoke(p, new PositionEventArgs(fromBegin, fromStart)); }
        internal void OnMediaEndedNotice(Player p, StopReason r) { MediaEndedNotice?.Invoke(p, new EndedEventArgs(r)); }
        internal void OnMediaEnded(Player p, StopReason r) { MediaEnded?.Invoke(p, new EndedEventArgs(r)); }
    }

    public sealed class PlayerHas
    {
        private readonly Player _p;
        internal PlayerHas(Player p) { _p = p; }
        public bool AudioOnly { get { MediaFile m = _p.Loaded; return m != null && m.HasAudio && !m.HasVideo; } }
    }

    public sealed class PlayerMedia
    {
        private readonly Player _p;
        internal PlayerMedia(Player p) { _p = p; }

        // The whole file's length; zero when nothing is playing.
        public TimeSpan Length { get { MediaFile m = _p.Loaded; return m == null ? TimeSpan.Zero : m.Length; } }
        // The span being played, from the start to the end given to Play.
        public TimeSpan Duration { get { return _p.EndTime - _p.StartTime; } }
        public Size VideoSourceSize { get { MediaFile m = _p.Loaded; return m == null ? Size.Empty : m.VideoSize; } }
        // Frames per second, 0 when the header doesn't give it.
        public float VideoFrameRate { get { MediaFile m = _p.Loaded; return m == null ? 0f : m.FrameRate; } }

        public Metadata GetMetadata()
        {
            MediaFile m = _p.Loaded;
            Image img = null;
            if (m != null && m.Cover != null)
            {
                try { img = Image.FromStream(new System.IO.MemoryStream(m.Cover)); }
                catch (ArgumentException) { }
            }
            return new Metadata(img);
        }
    }

    public sealed class PlayerPosition
    {
        private readonly Player _p;
        internal PlayerPosition(Player p) { _p = p; }

        // From the beginning of the file.
        public TimeSpan FromBegin
        {
            get { return _p.Now(); }
            set { _p.Seek(value); }
        }

        // From the start time given to Play.
        public TimeSpan FromStart
        {
            get { return _p.Playing ? _p.Now() - _p.StartTime : TimeSpan.Zero; }
            set { _p.Seek(_p.StartTime + value); }
        }
    }
}
