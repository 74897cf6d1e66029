using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.ComponentModel;
using Microsoft.VisualBasic;
using Microsoft.Web.WebView2.Core;
using Microsoft.Win32;

namespace VMMSHOW
{
    // Startup check that makes "a required .dll was not found" actionable: which file is
    // missing or blocked, which Windows rule blocked it, a log path, and what the user
    // can try. It verifies every known dependency so one failure tells the whole story.
    //
    // A native .dll's load failure does not reliably show the real cause: Smart App
    // Control, application control, antivirus quarantine and a plain missing file can all
    // surface as the same "file was not found" message. LoadLibraryEx is called directly
    // so the actual Win32 error code comes back and the cause can be named.
    internal static class modDependencies
    {
        // Native DLLs the program loads.
        private static readonly string[] NativeDlls = {
            "ABX.dll", "abxvp.dll", "ModernTicker.dll", "x86\\libSkiaSharp.dll",
            "x86\\libHarfBuzzSharp.dll", "runtimes\\win-x86\\native\\WebView2Loader.dll"
        };

        // FFmpeg's core DLLs, located by name prefix.
        private static readonly string[] FFmpegPrefixes = {
            "avutil-", "swresample-", "swscale-", "avcodec-", "avformat-"
        };

        // LOAD_WITH_ALTERED_SEARCH_PATH makes the called DLL search its own folder first,
        // which is what natively loaded C++ DLLs need to find their support DLLs.
        private const uint LOAD_WITH_ALTERED_SEARCH_PATH = 0x00000008;
        // Suppresses the system's own "file could not be loaded" error dialog for this
        // thread; the result is reported through the message box below instead.
        private const uint SEM_FAILCRITICALERRORS = 0x00000001;

        /// <summary>
        /// CharSet.Unicode binds to LoadLibraryExW, so paths outside the ANSI code page still work.
        /// </summary>
        [DllImport("kernel32.dll", SetLastError = true, CharSet = CharSet.Unicode)]
        private static extern IntPtr LoadLibraryEx(string lpFileName, IntPtr hFile, uint dwFlags);

        /// <summary>
        /// SetLastError is needed so Marshal.GetLastWin32Error reads this call's error and not one
        /// from later runtime calls.
        /// </summary>
        [DllImport("kernel32.dll", SetLastError = true)]
        private static extern bool SetThreadErrorMode(uint dwNewMode, ref uint lpOldMode);

        // True when an exception anywhere in the chain is an application-control block
        // (Smart App Control / software restriction policy / AppLocker ...), which is a
        // different failure from a missing file and needs different advice.
        // HRESULT 0x800711C7 = ERROR_APPCONTROL_BLOCKED_THIS_DLL; 0xC0E90002 = an application-control block.
        public static bool IsAppControlBlock(Exception ex)
        {
            // Walks InnerException because loader errors often come wrapped, for example inside a
            // TypeInitializationException.
            while (ex != null)
            {
                uint hr = unchecked((uint)ex.HResult);
                if (hr == 0x800711C7u || hr == 0xC0E90002u) return true;
                ex = ex.InnerException;
            }
            return false;
        }

        // Smart App Control mode from the registry: 1 = On, 2 = Evaluation, 0/-1 = off
        // or unknown.
        public static int GetSmartAppControlState()
        {
            try
            {
                using (RegistryKey key = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Control\CI\Policy"))
                {
                    object v = key == null ? null : key.GetValue("VerifiedAndReputablePolicyState");
                    // Only a DWORD value is trusted; a missing key, another value type or any
                    // registry error gives -1.
                    if (v is int iState) return iState;
                }
            }
            catch { }
            return -1;
        }

        public static void CheckDependencies()
        {
            List<string> problems = new List<string>();
            string appDir = AppInfo.DirectoryPath;
            // Read once and passed to AdviceText, so the logged state and the advice shown agree.
            int sacState = GetSmartAppControlState();
            Module1.LogQuietly("Startup check (Smart App Control state " + sacState.ToString() + ")", Module1.LogLevels.Information);

            uint uOldMode = 0;
            // Only restored if setting it worked; bModeSet guards against putting back an uOldMode
            // that was never filled in.
            bool bModeSet = false;
            // Off Windows (Mono) kernel32 has no SetThreadErrorMode and there is no dialog to hold back.
            try { bModeSet = SetThreadErrorMode(SEM_FAILCRITICALERRORS, ref uOldMode); } catch (EntryPointNotFoundException) { } catch (DllNotFoundException) { }
            try
            {
                CheckAll(appDir, problems);
            }
            finally
            {
                // Put the thread back the way it was before this check.
                if (bModeSet) { uint uIgnore = 0; SetThreadErrorMode(uOldMode, ref uIgnore); }
            }

            if (problems.Count == 0) return;
            Module1.LogQuietly("Startup check: " + problems.Count.ToString() + " file(s) could not be loaded: " + string.Join("; ", problems), Module1.LogLevels.Severe);

            // Shown only when there are problems. Startup continues after OK, so callers must cope
            // with missing features.
            frmFancyMsgBox.ShowMsg("AMPSvmm could not load " + (problems.Count == 1 ? "this file" : "these files") + ":\r\n\r\n" + string.Join("\r\n", problems) + "\r\n\r\n" + AdviceText(sacState) + "\r\n\r\nAMPSvmm will start, but the parts that need " + (problems.Count == 1 ? "it" : "them") + " won't work.\r\nDetails are in the log in C:\\AMPS\\LOG\\", MsgBoxStyle.OkOnly, "AMPSvmm : Startup Check", null);
        }

        // Checks every dependency with the real loader and reports every failure. The
        // FFmpeg files are looked for in the ffmpeg folder, or the program folder if
        // there is none.
        private static void CheckAll(string appDir, List<string> problems)
        {
            // Only direct references of this assembly are loaded; their own dependencies are
            // checked only as far as Assembly.Load pulls them in.
            foreach (System.Reflection.AssemblyName an in System.Reflection.Assembly.GetExecutingAssembly().GetReferencedAssemblies())
            {
                try { System.Reflection.Assembly.Load(an); }
                catch (Exception ex) { problems.Add(an.Name + ".dll: " + ManagedReason(ex)); Module1.LogQuietly("Startup check: " + an.FullName + " - " + ex.ToString(), Module1.LogLevels.Severe); }
            }

            // FFmpeg: look for the versioned core files.
            string ff = Path.Combine(appDir, "ffmpeg");
            if (!Directory.Exists(ff)) ff = appDir;
            foreach (string prefix in FFmpegPrefixes)
            {
                // Only the first match per prefix is tried; if several versions are present, which
                // one comes first is decided by Directory.GetFiles order.
                string[] found = Directory.GetFiles(ff, prefix + "*.dll");
                if (found.Length == 0)
                {
                    problems.Add("ffmpeg\\" + prefix + "*.dll: missing (videos won't play)");
                    continue;
                }
                // Loaded from its own folder with LOAD_WITH_ALTERED_SEARCH_PATH, so the other
                // FFmpeg DLLs next to it can resolve as it loads.
                string r = TryLoadNative(found[0]);
                if (r != null) problems.Add("ffmpeg\\" + Path.GetFileName(found[0]) + ": " + r + " (videos won't play)");
            }

            // Fixed native DLLs.
            foreach (string rel in NativeDlls)
            {
                // Paths are relative to the program folder; a subfolder such as x86 must exist for
                // the check to pass.
                string r = TryLoadNative(Path.Combine(appDir, rel));
                if (r != null) problems.Add(rel + ": " + r);
            }

            // WebView2 Runtime: the lyrics pages render through it. Reported, not just
            // logged, so a missing runtime doesn't silently leave the lyrics area blank.
            try
            {
                // Throws when no runtime is installed; only that case is reported here.
                string v = CoreWebView2Environment.GetAvailableBrowserVersionString();
                Module1.LogQuietly("Startup check: WebView2 Runtime " + v, Module1.LogLevels.Information);
            }
            catch (Exception ex)
            {
                problems.Add("Microsoft Edge WebView2 Runtime: not installed (lyrics pages won't show; get it from https://go.microsoft.com/fwlink/p/?LinkId=2124703)");
                Module1.LogQuietly("Startup check: WebView2 Runtime - " + ex.ToString(), Module1.LogLevels.Severe);
            }
        }

        // Loads one native DLL the way the process will see it. Returns null on success,
        // otherwise a one-line reason.
        private static string TryLoadNative(string fullPath)
        {
            // A missing file is reported before the loader runs, so no Win32 error is logged for
            // it.
            if (!File.Exists(fullPath)) return "missing";
            // On success the module stays loaded for the process, since it is never freed here.
            IntPtr h = LoadLibraryEx(fullPath, IntPtr.Zero, LOAD_WITH_ALTERED_SEARCH_PATH);
            if (h != IntPtr.Zero) return null;
            // Must be read right after LoadLibraryEx, before any other call that sets the last
            // error.
            int err = Marshal.GetLastWin32Error();
            string reason = NativeReason(err);
            Module1.LogQuietly("Startup check: LoadLibraryEx " + fullPath + " failed, Win32 error " + err.ToString(), Module1.LogLevels.Severe);
            return reason;
        }

        // Win32 load errors that actually mean something different from "file not found".
        private static string NativeReason(int code)
        {
            switch (code)
            {
                case 2:    // ERROR_FILE_NOT_FOUND
                case 3:    // ERROR_PATH_NOT_FOUND
                    return "missing";
                case 126:  // ERROR_MOD_NOT_FOUND: a dependency the DLL needs is missing
                    return "a file it needs is missing (often the Microsoft Visual C++ runtime)";
                case 193:  // ERROR_BAD_EXE_FORMAT
                    return "not a valid 32-bit Windows file (damaged or the wrong version)";
                case 5:    // ERROR_ACCESS_DENIED
                    return "access denied";
                case 225:  // ERROR_VIRUS_INFECTED
                    return "blocked by antivirus (reported as a virus)";
                case 1260: // blocked by policy
                case 4551: // ERROR_APPCONTROL_BLOCKED_THIS_DLL
                case 4556: // ERROR_APPCONTROL_BLOCKED_INVALID_HASH
                    return "blocked by Windows (Smart App Control or an application-control policy)";
                default:
                    // Unlisted codes fall back to the system message with the number. Example:
                    // "... (error 1114)".
                    return new Win32Exception(code).Message + " (error " + code.ToString() + ")";
            }
        }

        // Classifies a managed load exception the same way NativeReason() does for native
        // DLLs, so assemblies and native DLLs report consistently.
        private static string ManagedReason(Exception ex)
        {
            // Checked first, because a blocked assembly can also surface as a FileLoadException.
            if (IsAppControlBlock(ex)) return "blocked by Windows (Smart App Control or an application-control policy)";
            if (ex is FileNotFoundException) return "missing";
            if (ex is BadImageFormatException) return "damaged or the wrong version";
            if (ex is FileLoadException) return "could not be loaded (blocked, damaged or the wrong version)";
            return ex.Message;
        }

        // Common follow-up instructions. With the default -2 the Smart App Control state
        // is read here.
        private static string AdviceText(int sacState = -2)
        {
            if (sacState == -2) sacState = GetSmartAppControlState();
            string tail = "The file may be missing, blocked by Windows (Smart App Control or an application-control policy), or quarantined by antivirus software. Reinstall AMPSvmm, or check your antivirus quarantine and Windows Security > App & browser control.";
            if (sacState == 1)       // On
                tail += "\r\n\r\nSmart App Control is On on this PC. You can run AMPSvmm by opening Windows Security > App & browser control > Smart App Control settings, and setting it to Off.";
            return tail;
        }

        // If any exception in the chain is a native-.dll / assembly load failure, returns the
        // text to report; otherwise returns null so the caller falls back to its generic
        // messages.
        public static string DescribeLoadFailure(Exception ex)
        {
            // Windows blocked a load or execution (Smart App Control / application control /
            // quarantine): name it straight away rather than falling through to a generic
            // message.
            if (IsAppControlBlock(ex))
                return "Windows blocked a file AMPSvmm needs (Smart App Control or an application-control policy).\r\n\r\n" + AdviceText() + "\r\n\r\nDetails were saved to C:\\AMPS\\LOG\\vmmshow_error.txt";

            // Returns the first recognisable file name in the chain, starting from the outermost
            // exception.
            for (Exception cur = ex; cur != null; cur = cur.InnerException)
            {
                string name = null;
                if (cur is FileNotFoundException) name = ((FileNotFoundException)cur).FileName;
                else if (cur is FileLoadException) name = ((FileLoadException)cur).FileName;
                else if (cur is BadImageFormatException) name = ((BadImageFormatException)cur).FileName;
                else if (cur is DllNotFoundException || cur is EntryPointNotFoundException) name = cur.Message; // names the blocked .dll

                // For FileNotFoundException/FileLoadException, only a name that looks like
                // a file or an assembly name is reported.
                if (name != null && (cur is FileNotFoundException || cur is FileLoadException))
                {
                    string ln = name.ToLowerInvariant();
                    // Drops names that look like neither a file nor an assembly name, which would
                    // tell the user nothing.
                    if (!ln.EndsWith(".dll") && !ln.EndsWith(".exe") && !ln.Contains("version="))
                        name = null;
                }
                if (name != null)
                {
                    // Display just the file, not an assembly-name qualifier.
                    string shown = name;
                    if (shown.Contains(",") && !shown.Contains("\\"))
                        shown = shown.Substring(0, shown.IndexOf(',')) + ".dll";
                    return "AMPSvmm could not load a file it needs:\r\n\r\n" + shown + "\r\n\r\n" + AdviceText() + "\r\n\r\nDetails were saved to C:\\AMPS\\LOG\\vmmshow_error.txt";
                }
            }
            return null;
        }
    }
}
