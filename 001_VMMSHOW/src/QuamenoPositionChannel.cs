using System;
using System.IO;
using System.IO.MemoryMappedFiles;
using System.Security.AccessControl;
using System.Security.Principal;
using System.Threading;

namespace VMMSHOW
{
    // Shared-memory transport of the playback position between processes in the
    // same session.
    public sealed class QuamenoPositionChannel : IDisposable
    {
        /// <summary>
        /// Both names live in the session-local namespace, so only processes in the same session
        /// see them.
        /// </summary>
        public const string MapName = @"Local\AMPS_QuamenoPosition";
        public const string EventName = @"Local\AMPS_QuamenoPositionEvent";

        /// <summary>
        /// Layout: 0 valid flag, 4 sequence, 8 song, 16 position, 24 state, 28 speed, 32 stamp, 40
        /// stamp token; 44 bytes used.
        /// </summary>
        private const int Size = 64;
        private const int Version = 1;

        public const int StatePlay = 1;
        public const int StatePause = 2;
        public const int StateStop = 3;

        // Authenticated users, SYSTEM and Administrators get full access.
        private const string Sddl = "D:(A;;GA;;;AU)(A;;GA;;;SY)(A;;GA;;;BA)";

        private readonly MemoryMappedFile _map;
        private readonly MemoryMappedViewAccessor _view;
        private readonly EventWaitHandle _signal;
        private int _sequence;           // writer-side publish count

        public QuamenoPositionChannel()
        {
            MemoryMappedFileSecurity mapSec = new MemoryMappedFileSecurity();
            mapSec.SetSecurityDescriptorSddlForm(Sddl);
            _map = MemoryMappedFile.CreateOrOpen(
                MapName, Size, MemoryMappedFileAccess.ReadWrite,
                MemoryMappedFileOptions.None, mapSec, HandleInheritability.None);
            _view = _map.CreateViewAccessor(0, Size);

            EventWaitHandleSecurity evSec = new EventWaitHandleSecurity();
            evSec.SetSecurityDescriptorSddlForm(Sddl);
            bool created;
            // Auto-reset, so each Set releases a single waiting reader.
            _signal = new EventWaitHandle(
                false, EventResetMode.AutoReset, EventName, out created, evSec);

            // Continue a surviving block's sequence so the odd/even publish invariant
            // holds across writer restarts.
            _sequence = _view.ReadInt32(4);
        }

        // Set on every publish - a waiting reader wakes immediately
        // instead of waiting out its poll interval.
        public WaitHandle Signal => _signal;

        // Odd=writing / even=published seqlock around the payload.
        public void Write(long songId, long posMs, int state, int speedPercent, long stamp = 0)
        {
            // An odd stored sequence means a previous writer died mid-publish; bumping it keeps
            // the next value odd.
            if (_sequence % 2 != 0) _sequence++;     // heal a torn block left by a dead writer
            // For example sequence 6 becomes 7 while writing, and 8 once published.
            _sequence++;                              // odd: write in progress
            _view.Write(4, _sequence);
            // The barrier keeps the odd marker visible before any payload field changes.
            Thread.MemoryBarrier();
            _view.Write(0, 1);                        // valid
            _view.Write(8, songId);
            _view.Write(16, posMs);
            _view.Write(24, state);
            _view.Write(28, speedPercent);
            _view.Write(32, stamp);
            // The token equals the even sequence this publish ends on, letting readers match the
            // stamp to this write.
            _view.Write(40, _sequence + 1);           // stamp token
            // Payload must be complete before the even sequence is stored.
            Thread.MemoryBarrier();
            _sequence++;
            _view.Write(4, _sequence);
            _signal.Set();
        }

        // Returns false while nothing has ever been published - the payload is then
        // unknown and the caller must keep whatever it had.
        public bool TryRead(
            ref int sequence, ref long songId, ref long posMs,
            ref int state, ref int speedPercent, ref long stamp)
        {
            // Gives up after 20 tries; the first 5 retries only yield, later ones sleep 1 ms.
            for (int attempt = 1; attempt <= 20; attempt++)
            {
                int seqBefore = _view.ReadInt32(4);
                // Zero means the block was freshly created and never written.
                if (seqBefore == 0) return false;
                if (seqBefore % 2 != 0)
                {
                    Thread.Sleep((attempt > 5) ? 1 : 0);   // writer mid-publish
                    continue;
                }

                Thread.MemoryBarrier();
                int valid = _view.ReadInt32(0);
                songId = _view.ReadInt64(8);
                posMs = _view.ReadInt64(16);
                state = _view.ReadInt32(24);
                speedPercent = _view.ReadInt32(28);
                long stampRead = _view.ReadInt64(32);
                int stampToken = _view.ReadInt32(40);
                Thread.MemoryBarrier();

                // A changed sequence means a write overlapped the read and the copied fields may
                // be mixed.
                if (_view.ReadInt32(4) != seqBefore)
                {
                    Thread.Sleep((attempt > 5) ? 1 : 0);   // writer lapped the read
                    continue;
                }

                // Output parameters may already hold the copied values here even though false is
                // returned.
                if (valid != 1) return false;   // nothing valid published yet
                sequence = seqBefore;
                // A stamp whose token does not match this sequence is torn; report none.
                stamp = (stampToken == seqBefore) ? stampRead : 0;
                return true;
            }
            return false;
        }

        public static string StateName(int state)
        {
            switch (state)
            {
                case StatePlay: return "play";
                case StatePause: return "pause";
                case StateStop: return "stop";
                // Unknown states map to an empty name.
                default: return "";
            }
        }

        /// <summary>
        /// Disposing the event before the view and map ensures no further Set follows a freed view.
        /// </summary>
        public void Dispose()
        {
            _signal.Dispose();
            _view.Dispose();
            _map.Dispose();
        }
    }
}
