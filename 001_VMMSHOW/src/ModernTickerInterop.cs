/*
 * Each public wrapper checks one shared failure flag, ignores a zero handle, calls the native
 * export, and turns a load-type exception into a permanent off state. StartTicker produces the
 * handle the other calls take; when it returns IntPtr.Zero, every later call with that handle does
 * nothing.
 */
using System;
using System.Runtime.InteropServices;

namespace VMMSHOW
{
    // Native ModernTicker.dll (Win32/Skia).
    // Resilience: if this DLL can't be loaded at all (missing or corrupt), every call here
    // becomes a no-op and the app keeps running without the ticker. A DllImport's
    // load/entry-point exception arrives on the first call, so every call is individually
    // guarded, and the first failure is reported once.
    internal static class ModernTickerInterop
    {
        /// <summary>
        /// Static and never reset, so one load failure disables all tickers for the process.
        /// </summary>
        private static bool _tickerFailed;

        /// <summary>
        /// Strings are marshalled as UTF-16; the bool parameters use the default DllImport
        /// marshalling as a 4-byte Win32 BOOL.
        /// </summary>
        [DllImport("ModernTicker.dll", EntryPoint = "StartTicker", CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Unicode)]
        private static extern IntPtr NativeStartTicker(IntPtr hParent, string message, uint bgColorARGB, string fontName, float fontSizePt, uint fontColorARGB, float speedPps, bool isRtl);

        [DllImport("ModernTicker.dll", EntryPoint = "StopTicker", CallingConvention = CallingConvention.StdCall)]
        private static extern void NativeStopTicker(IntPtr tickerHandle);

        [DllImport("ModernTicker.dll", EntryPoint = "EnqueueMessage", CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Unicode)]
        private static extern void NativeEnqueueMessage(IntPtr tickerHandle, string message, bool isRtl);

        [DllImport("ModernTicker.dll", EntryPoint = "SetTickerSpeed", CallingConvention = CallingConvention.StdCall)]
        private static extern void NativeSetTickerSpeed(IntPtr tickerHandle, float speedPps);

        [DllImport("ModernTicker.dll", EntryPoint = "SetTickerStyle", CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Unicode)]
        private static extern void NativeSetTickerStyle(IntPtr tickerHandle, uint bgColorARGB, string fontName, float fontSizePt, uint fontColorARGB);

        [DllImport("ModernTicker.dll", EntryPoint = "SetTickerStaticPreview", CallingConvention = CallingConvention.StdCall)]
        private static extern void NativeSetTickerStaticPreview(IntPtr tickerHandle, bool isStatic);

        // False once ModernTicker.dll has failed to load.
        public static bool TickerAvailable { get { return !_tickerFailed; } }

        /// <summary>
        /// Only these three types count as load failures; any other exception from a native call is
        /// not caught here and reaches the caller.
        /// </summary>
        private static bool IsLoadFailure(Exception ex)
        {
            return (ex is DllNotFoundException || ex is EntryPointNotFoundException || ex is BadImageFormatException);
        }

        /// <summary>
        /// The flag is set before logging, so the log line is written once even if later calls fail
        /// too.
        /// </summary>
        private static void TickerFailed(Exception ex)
        {
            if (_tickerFailed) return;
            _tickerFailed = true;
            Module1.LogQuietly("ModernTicker.dll could not be loaded; the ticker is off for this session. " + ex.ToString(), Module1.LogLevels.Severe);
        }

        /// <summary>
        /// Returns IntPtr.Zero when the library is unavailable, which the other wrappers then treat
        /// as no ticker.
        /// </summary>
        public static IntPtr StartTicker(IntPtr hParent, string message, uint bgColorARGB, string fontName, float fontSizePt, uint fontColorARGB, float speedPps, bool isRtl)
        {
            if (_tickerFailed) return IntPtr.Zero;
            try { return NativeStartTicker(hParent, message, bgColorARGB, fontName, fontSizePt, fontColorARGB, speedPps, isRtl); }
            catch (Exception ex) when (IsLoadFailure(ex)) { TickerFailed(ex); return IntPtr.Zero; }
        }

        public static void StopTicker(IntPtr tickerHandle)
        {
            if (_tickerFailed || tickerHandle == IntPtr.Zero) return;
            try { NativeStopTicker(tickerHandle); }
            catch (Exception ex) when (IsLoadFailure(ex)) { TickerFailed(ex); }
        }

        public static void EnqueueMessage(IntPtr tickerHandle, string message, bool isRtl)
        {
            if (_tickerFailed || tickerHandle == IntPtr.Zero) return;
            try { NativeEnqueueMessage(tickerHandle, message, isRtl); }
            catch (Exception ex) when (IsLoadFailure(ex)) { TickerFailed(ex); }
        }

        public static void SetTickerSpeed(IntPtr tickerHandle, float speedPps)
        {
            if (_tickerFailed || tickerHandle == IntPtr.Zero) return;
            try { NativeSetTickerSpeed(tickerHandle, speedPps); }
            catch (Exception ex) when (IsLoadFailure(ex)) { TickerFailed(ex); }
        }

        public static void SetTickerStyle(IntPtr tickerHandle, uint bgColorARGB, string fontName, float fontSizePt, uint fontColorARGB)
        {
            if (_tickerFailed || tickerHandle == IntPtr.Zero) return;
            try { NativeSetTickerStyle(tickerHandle, bgColorARGB, fontName, fontSizePt, fontColorARGB); }
            catch (Exception ex) when (IsLoadFailure(ex)) { TickerFailed(ex); }
        }

        public static void SetTickerStaticPreview(IntPtr tickerHandle, bool isStatic)
        {
            if (_tickerFailed || tickerHandle == IntPtr.Zero) return;
            try { NativeSetTickerStaticPreview(tickerHandle, isStatic); }
            catch (Exception ex) when (IsLoadFailure(ex)) { TickerFailed(ex); }
        }

        /// <summary>
        /// ToArgb packs alpha into the top byte and the unchecked cast keeps the bits, so opaque
        /// white (-1) becomes 0xFFFFFFFF.
        /// </summary>
        public static uint ColorToARGB(System.Drawing.Color c)
        {
            return unchecked((uint)c.ToArgb());
        }
    }
}
