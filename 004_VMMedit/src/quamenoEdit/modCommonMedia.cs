/*
 * Holds the playlist mode and stop-reason enums, the shared playback position and stop reason, and
 * a formatter. The formatter turns a millisecond value into "m:ss" text, or into "h:mm:ss" from
 * one hour up.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;
using ABX.VideoPlayer;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using PlayProgressBar4;


namespace quamenoEdit
{
    internal static class modCommonMedia
    {
        public enum PlayListModeEnum
        {
            Destructive = 1,
            Sequential,
            Looping,
            Shuffle
        }

        public enum MediaStopReason
        {
            MediaEnded,
            ButtonNext,
            ButtonStop
        }

        public static long iMediaCurrentMs;

        public static MediaStopReason PlayerStopReason;

        public static string TimeFormat(object arg)
        {
            if (arg == null)
                return "";
            // VB division yields a double that ToInteger rounds to whole seconds, so 999 ms
            // becomes 1 s. For example, 3725000 ms gives 3725 s, shown as "1:02:05", and 65000 ms
            // gives "1:05".
            int iTime = Conversions.ToInteger(Operators.DivideObject(arg, 1000));
            if (iTime == 0)
                return "0:00";
            if (iTime > 3599)
                return Strings.Format(Math.Floor((double)iTime / 3600.0), "0") + ":" + Strings.Format(Math.Floor((double)(iTime % 3600) / 60.0), "00") + ":" + Strings.Format(iTime % 60, "00");
            return Strings.Format(Math.Floor((double)iTime / 60.0), "0") + ":" + Strings.Format(iTime % 60, "00");
        }
    }
}
