using System;
using System.Diagnostics;
using System.Globalization;
using System.Xml;

namespace VMMSHOW
{
    // modLrcClock.cs
    // Lyrics clock: follows the playback position of the current song from
    // position updates and extrapolates it between them.
    //
    // Clock:
    //   - LrcNow() is the monotonic stopwatch timestamp; LrcTicksToMs() converts to ms.
    //     Stopwatch, not DateTime.Now -- a system clock step must not jerk the display.
    //   - A position update re-anchors rather than snapping: near-synced updates
    //     ease the error out over EaseMs (or twice the error, if longer). Only a
    //     jump larger than EaseLimitMs is taken as real.
    //   - Declared speed scales how fast the clock runs (rate = percent/100),
    //     and updates refine a clock ratio by comparing their position against
    //     what the clock predicted, kept within RateMin..RateMax.

    internal static class modLrcClock
    {
        // Largest position accepted: 24 hours.
        public const long LrcMaxPositionMs = 24L * 3600L * 1000L;
        // Age limit for position messages.
        private const long MaxAgeMs = 60 * 1000;
        // Age limit for song messages.
        internal const long MaxSongAgeMs = 30L * 60L * 1000L;
        // Larger jumps are taken as real transitions, not eased.
        private const long EaseLimitMs = 1000L;
        /// <summary>
        /// Time over which a near-synced error is absorbed; an error over half this stretches the
        /// span to twice the error, e.g. 600 ms eases over 1200 ms.
        /// </summary>
        private const long EaseMs = 800L;
        // Minimum span for the rate estimator.
        private const long RateSpanMs = 2000L;
        /// <summary>
        /// Bounds for the learned clock ratio; a sample implying more than 10 % drift is ignored,
        /// not clamped.
        /// </summary>
        private const double RateMin = 0.90;
        private const double RateMax = 1.10;
        // Margin past the song's recorded length before the clock counts it as ended.
        public const long LrcOverrunGraceMs = 5000L;
        // Only after this much silence in position updates may the clock
        // declare an overrun of the song's length.
        private const long PositionsLostMs = 8L * 1000L;

        /// <summary>
        /// Guards every field below; the Locked helpers assume the caller already holds it.
        /// </summary>
        private static readonly object _lock = new object();
        // Song of the last applied update.
        private static long _songId = -1;
        // Position and the system timestamp it was observed at.
        private static long _baseMs = 0;
        /// <summary>
        /// Stopwatch timestamp, not ms; position at any moment is _baseMs plus elapsed scaled by
        /// _rate and _clockRatio.
        /// </summary>
        private static long _baseTicks = 0;
        // Wall-clock speed of this song: 1.0 normal, 2.0 at 200 %.
        private static double _rate = 1d;
        /// <summary>
        /// Unknown means no usable anchor: reads return Unknown and position 0 until the next
        /// update.
        /// </summary>
        private static LrcPlayState _state = LrcPlayState.Unknown;
        /// <summary>
        /// When the current state began; LrcClockStoppedMs measures from here.
        /// </summary>
        private static long _stateTicks = 0;
        // System timestamp of the last applied update.
        private static long _lastMessageTicks = 0;
        // Error being absorbed gradually into _baseMs.
        private static long _easeMs = 0;
        /// <summary>
        /// Start of the easing, kept apart from _baseTicks so easing runs on its own span.
        /// </summary>
        private static long _easeTicks = 0;
        /// <summary>
        /// Never below EaseMs, so the division in PositionLocked is never by zero.
        /// </summary>
        private static long _easeSpanMs = EaseMs;
        // Learned ratio between the two players' clocks; persists across songs.
        private static double _clockRatio = 1d;
        // The measurement span for the rate estimator.
        private static long _anchorMs = 0;
        /// <summary>
        /// Paired with _anchorMs; moved only after a jump or once a full RateSpanMs has been
        /// measured, so short spans accumulate.
        /// </summary>
        private static long _anchorTicks = 0;
        // Song id and time of the most recent song message sent.
        private static long _sentSongId = -1;
        /// <summary>
        /// Read by LrcClockSongSentMs; only one song is tracked at a time.
        /// </summary>
        private static long _sentTicks = 0;
        // Recorded length of a song.
        private static long _lengthSongId = -1;
        /// <summary>
        /// 0 means unknown; reads then give -1 and no overrun is declared.
        /// </summary>
        private static long _lengthMs = 0;

        /// <summary>
        /// Outcome of one update, for diagnostics; a default value means the update was rejected.
        /// </summary>
        public struct LrcClockReport
        {
            public bool Applied;
            /// <summary>
            /// Ms between the position's origin and when it was applied.
            /// </summary>
            public long AgeMs;
            public bool Compared;
            /// <summary>
            /// Reported position minus the clock's prediction; positive means the clock was behind.
            /// </summary>
            public long ErrorMs;
            public bool Jumped;
            public double Ratio;
        }

        public enum LrcPlayState
        {
            Unknown = 0,
            Playing,
            Paused,
            Stopped
        }

        // ---------------------------------------------------------------------
        // Clock
        // ---------------------------------------------------------------------

        public static long LrcNow()
        {
            return Stopwatch.GetTimestamp();
        }

        public static long LrcTicksToMs(long ticks)
        {
            // Multiplies before dividing to keep sub-ms precision, e.g. 5,000 ticks at 10 MHz is 0
            // ms; the product overflows only for spans of many centuries.
            return (ticks * 1000L) / Stopwatch.Frequency;
        }

        private static long MsToTicks(long ms)
        {
            return (ms * Stopwatch.Frequency) / 1000L;
        }

        /// <summary>
        /// Returns the age in ms, or -1 for an unset stamp, one from the future, or one older than
        /// maxAgeMs.
        /// </summary>
        public static long LrcStampAgeMs(long stamp, long maxAgeMs = MaxAgeMs)
        {
            if (stamp <= 0)
                return -1;

            long a = LrcTicksToMs(LrcNow() - stamp);

            if (a < 0 || a > maxAgeMs)
                return -1;

            return a;
        }

        // Timestamp at which a message's position was valid. Network messages
        // carry their age in ms (Age), responses carry the sender's LrcNow()
        // stamp (Stamp). Anything missing or out of range falls back to the
        // receipt time.
        public static long LrcMessageOrigin(XmlElement e, bool bFromNetwork, long receivedTicks)
        {
            var ci = CultureInfo.InvariantCulture;
            // A zero or negative receipt time means the caller did not record one, so now is used.
            long receipt = receivedTicks > 0 ? receivedTicks : LrcNow();

            if (bFromNetwork)
            {
                // Song messages get the longer age limit.
                long maxAge = (e.Name == "Song") ? MaxSongAgeMs : MaxAgeMs;

                // An Age outside 0..maxAge is ignored rather than clamped, falling back to
                // receipt.
                if (long.TryParse(e.GetAttribute("Age"), NumberStyles.Integer, ci, out long age) && age >= 0 && age <= maxAge)
                    return checked(receipt - MsToTicks(age));
            }
            else
            {
                // Response Stamp, same LrcNow() clock as the ticks; bounded
                // so a bad value cannot poison the anchor.
                if (long.TryParse(e.GetAttribute("Stamp"), NumberStyles.Integer, ci, out long sent) && LrcStampAgeMs(sent, MaxAgeMs) >= 0)
                    return sent;
            }

            return receipt;
        }

        /// <summary>
        /// Applies one position update; returns a report with Applied false when the position,
        /// state or ordering is rejected, leaving the clock untouched.
        /// </summary>
        public static LrcClockReport LrcClockUpdate(long songId, long posMs, string sState, int speedPercent, long originTicks)
        {
            LrcClockReport report = new LrcClockReport();

            if (posMs < 0 || posMs > LrcMaxPositionMs)
                return report;

            LrcPlayState newState;

            switch (sState ?? "")
            {
                case "play":  newState = LrcPlayState.Playing; break;
                case "pause": newState = LrcPlayState.Paused;  break;
                case "stop":  newState = LrcPlayState.Stopped; break;
                default:      return report;
            }

            // Speeds outside 25 % .. 400 % count as normal speed.
            double rate = (speedPercent >= 25 && speedPercent <= 400) ? speedPercent / 100.0 : 1.0;

            lock (_lock)
            {
                long now = LrcNow();

                // Age measures how stale the message is, not when it arrived.
                long origin = Math.Min(originTicks, now);
                // A message older than the current anchor of the same song is dropped.
                if (songId == _songId && origin < _baseTicks)
                    return report;

                report.Applied = true;
                report.AgeMs = LrcTicksToMs(now - origin);
                _lastMessageTicks = now;

                bool SameSong = songId == _songId;
                // Comparison needs an unbroken playing interval at one speed; any change is a
                // transition.
                bool ClockRunning = SameSong && newState == LrcPlayState.Playing && _state == LrcPlayState.Playing && rate == _rate;

                if (!SameSong || newState != _state)
                    _stateTicks = origin;

                if (ClockRunning)
                {
                    // What the clock would report for this message right now.
                    long expected = PositionLocked(origin);
                    report.Compared = true;
                    report.ErrorMs = posMs - expected;

                    // Measured span runs from the last anchor.
                    long span = LrcTicksToMs(origin - _anchorTicks);
                    bool NearSynced = Math.Abs(report.ErrorMs) <= EaseLimitMs;

                    // Rate: compare what this player says against the clock
                    // time since the anchor, and move the ratio 20 % towards
                    // the ratio that difference implies.
                    if (span >= RateSpanMs && NearSynced)
                    {
                        // Clock ms since the anchor is span times _rate; e.g. 2100 ms of position
                        // over 2000 ms at rate 1 gives 1.05.
                        double NewRatio = (posMs - _anchorMs) / (span * _rate);

                        if (NewRatio >= RateMin && NewRatio <= RateMax)
                            _clockRatio = Math.Max(RateMin, Math.Min(RateMax, 0.8 * _clockRatio + 0.2 * NewRatio));
                    }

                    // A small error is eased out; only a jump too large to be
                    // a misprediction is taken as real.
                    if (NearSynced)
                    {
                        // Rebasing on the prediction keeps the display continuous; the error is
                        // then added back gradually.
                        _baseMs = expected;
                        _easeMs = report.ErrorMs;
                        _easeTicks = origin;
                        _easeSpanMs = Math.Max(EaseMs, 2L * Math.Abs(report.ErrorMs));
                    }
                    else
                    {
                        report.Jumped = true;
                        _baseMs = posMs;
                        _easeMs = 0;
                    }

                    // Keeping the old anchor while span is short lets the next update measure over
                    // a longer span.
                    if (!NearSynced || span >= RateSpanMs)
                    {
                        _anchorMs = posMs;
                        _anchorTicks = origin;
                    }
                }
                else
                {
                    // Transition (song change, pause, stop): content changes, not jumps.
                    report.Jumped = true;

                    if (newState != LrcPlayState.Stopped)
                    {
                        // Paused or playing: the reported position is taken as is.
                        _baseMs = Math.Max(0L, posMs);
                    }
                    else if (SameSong)
                    {
                        // Stopped: freeze at the current position.
                        _baseMs = PositionLocked(origin);
                    }
                    else
                    {
                        _baseMs = 0;
                    }

                    _easeMs = 0;
                    // Transitions restart the rate measurement from the new base.
                    _anchorMs = _baseMs;
                    _anchorTicks = origin;
                }

                _songId = songId;
                _baseTicks = origin;
                _rate = rate;
                _state = newState;
                report.Ratio = _clockRatio;
            }

            return report;
        }

        /// <summary>
        /// Records a song message sent; origin clamped to now, as in LrcClockUpdate.
        /// </summary>
        public static void LrcClockSongSent(long songId, long originTicks)
        {
            lock (_lock)
            {
                long origin = Math.Min(originTicks, LrcNow());

                _sentSongId = songId;
                _sentTicks = origin;

                // The song is sent again over its stopped clock: the stopped
                // state no longer holds, so the next update re-anchors.
                if (songId == _songId && _state == LrcPlayState.Stopped && origin >= _baseTicks)
                {
                    _state = LrcPlayState.Unknown;
                    _baseTicks = origin;
                    _easeMs = 0;
                }
            }
        }

        /// <summary>
        /// Ms since the song was sent, or -1 when another song or none was sent.
        /// </summary>
        public static long LrcClockSongSentMs(long songId)
        {
            lock (_lock)
            {
                if (songId < 0 || songId != _sentSongId)
                    return -1;

                return LrcTicksToMs(LrcNow() - _sentTicks);
            }
        }

        public static void LrcClockSetLength(long songId, long lengthMs)
        {
            lock (_lock)
            {
                _lengthSongId = songId;
                // Out-of-range lengths are stored as 0, which reads as unknown.
                _lengthMs = (lengthMs > 0 && lengthMs <= LrcMaxPositionMs) ? lengthMs : 0;
            }
        }

        public static long LrcClockLengthMs(long songId)
        {
            lock (_lock)
            {
                if (songId < 0 || songId != _lengthSongId || _lengthMs <= 0)
                    return -1;

                return _lengthMs;
            }
        }

        // How far a playing clock has run past the song's recorded length plus
        // grace, or -1. Only while position updates have been silent.
        private static long OverrunLocked(long now)
        {
            if (_state != LrcPlayState.Playing || _songId != _lengthSongId || _lengthMs <= 0)
                return -1;

            // While updates still arrive the player's position is trusted even past the length.
            if (LrcTicksToMs(now - _lastMessageTicks) < PositionsLostMs)
                return -1;

            // e.g. length 180000 ms and clock at 186000 ms gives 1000 ms overrun.
            long overrun = PositionLocked(now) - (_lengthMs + LrcOverrunGraceMs);

            if (overrun < 0)
                return -1;

            return overrun;
        }

        // Current state and position of the song; an overrun clock reads as
        // stopped at the song's length.
        public static LrcPlayState LrcClockRead(long songId, ref long posMs)
        {
            lock (_lock)
            {
                // Also covers a different song's query: only the last updated song has a position.
                if (songId != _songId || _state == LrcPlayState.Unknown)
                {
                    posMs = 0;
                    return LrcPlayState.Unknown;
                }

                long now = LrcNow();

                if (OverrunLocked(now) >= 0)
                {
                    posMs = _lengthMs;
                    return LrcPlayState.Stopped;
                }

                posMs = PositionLocked(now);
                return _state;
            }
        }

        // Milliseconds since the song stopped; for a playing song, how far the
        // clock has overrun the song's length; -1 otherwise.
        public static long LrcClockStoppedMs(long songId)
        {
            lock (_lock)
            {
                if (songId != _songId)
                    return -1;

                if (_state == LrcPlayState.Playing)
                    return OverrunLocked(LrcNow());

                if (_state != LrcPlayState.Stopped)
                    return -1;

                return LrcTicksToMs(LrcNow() - _stateTicks);
            }
        }

        /// <summary>
        /// Caller holds _lock. Paused, stopped or unknown clocks stay frozen at _baseMs.
        /// </summary>
        private static long PositionLocked(long now)
        {
            if (_state != LrcPlayState.Playing)
                return _baseMs;

            long elapsed = Math.Max(0L, LrcTicksToMs(now - _baseTicks));
            // e.g. base 10000, 2000 ms elapsed, rate 1.5, ratio 1.0 gives 13000.
            long pos = _baseMs + (long)Math.Round(elapsed * _rate * _clockRatio);

            if (_easeMs != 0)
            {
                long easeElapsed = Math.Max(0L, LrcTicksToMs(now - _easeTicks));
                // Linear easing: e.g. error 400 over 800 ms adds 200 at 400 ms, the full 400 from
                // 800 ms on.
                pos += easeElapsed >= _easeSpanMs
                    ? _easeMs
                    : (_easeMs * easeElapsed) / _easeSpanMs;
            }

            // A negative error eased early in the song cannot make the position negative.
            return Math.Max(0L, pos);
        }

    }
}
