/*
 * Shared state and helpers for the editor: global forms, setting and option flags, media record
 * structures, and small utilities. The utilities save XML through a temporary file, get short
 * paths, launch files on background threads, re-place a form after a DPI mismatch, and log errors.
 * Background launches report failures by posting to fMain when its handle exists, and otherwise
 * write to the log through LogError, which the other modules also use for their failures.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using System.Xml;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Win32;


namespace quamenoEdit
{
    internal static class modCommon
    {
        public enum AudioMode : short
        {
            Mono,
            Stereo,
            MonoSplitLeft,
            MonoSplitRight
        }

        public struct MediaFileObject
        {
            public int Valid;
            public string FilePath;
            public string FileName;
            public string FileExt;
            public DateTime Created;
            public DateTime Modified;
            public long FileSize;
        }

        public struct MediaFileTag
        {
            public string Tag;
            public DateTime Stamp;
            public string Artist;
            public string Title;
            public string Album;
            public string Year;
            public string Genre;
            public string Track;
            public string Comment;
            public string BPM;
            public string BitRate;
            public string Channels;
            public string Encoder;
            public string FileFormat;
            public long FileLength;
        }

        public enum ViewState
        {
            All,
            Pictures,
            VideoClips
        }

        /// <summary>
        /// ShowFromThread posts background messages to this form's UI thread. While it is null,
        /// those messages only go to the log.
        /// </summary>
        internal static frmMain fMain;

        public static clsFiles myFiles;

        public static List<clsFile> myFileList;

        public static clsFiles myFiles2;

        public const int COLOR_ACTIVECAPTION = 2;

        public const int COLOR_GRADIENTACTIVECAPTION = 27;

        /// <summary>
        /// Same value as modReg.enRegRoot.HKEY_LOCAL_MACHINE.
        /// </summary>
        public const int HKEY_LOCAL_MACHINE = -2147483646;

        [DllImport("user32", EntryPoint = "GetSysColor", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
        public static extern int GetSysColor(int nIndex);

        /// <summary>
        /// VBByRefStr passes the strings by reference as VB-style strings, so the API writes its
        /// result into the space-filled buffer that GetSafePath supplies.
        /// </summary>
        [DllImport("kernel32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        private static extern int GetShortPathName(
          [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpszLongPath,
          [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpszShortPath,
          int cchBuffer);

        [DllImport("user32.dll")]
        private static extern uint GetDpiForWindow(IntPtr hwnd);

        [DllImport("user32.dll")]
        private static extern uint GetDpiForSystem();

        /// <summary>
        /// Writes to sPath + ".tmp" first, so a failed save leaves an existing file untouched.
        /// File.Replace swaps the new file in when the target exists; File.Move places it when
        /// there is none.
        /// </summary>
        public static void SaveXmlSafely(XmlDocument doc, string sPath)
        {
            string tmp = sPath + ".tmp";
            try
            {
                doc.Save(tmp);
                if (File.Exists(sPath))
                {
                    // A null backup name means the previous contents are not kept anywhere.
                    File.Replace(tmp, sPath, null);
                }
                else
                {
                    File.Move(tmp, sPath);
                }
            }
            catch
            {
                // On failure, an existing .tmp becomes the target only when no target exists;
                // otherwise the .tmp is deleted. Cleanup errors are ignored and the original
                // exception is rethrown.
                try
                {
                    if (!File.Exists(sPath) && File.Exists(tmp))
                    {
                        File.Move(tmp, sPath);
                    }
                    else
                    {
                        File.Delete(tmp);
                    }
                }
                catch (Exception)
                {
                }
                throw;
            }
        }

        public static string GetSafePath(string sourcePath)
        {
            // The API gets a 100-character buffer and returns the length it wrote. A return below
            // 100 trims the buffer to that length, so 0 (failure) gives "". A return of 100 or
            // more means the buffer was too small, and the whole space-filled buffer is returned.
            string ret = new string(' ', 100);
            int num = GetShortPathName(ref sourcePath, ref ret, 100);
            string result;
            if (num < ret.Length)
            {
                result = ret.Substring(0, num);
            }
            else
            {
                result = ret;
            }
            return result;
        }

        public static bool IsMedia(string file)
        {
            file = file.ToLower();
            return false;
        }

        public static string GetFileSize(string VarSize)
        {
            return Strings.Format(Conversions.ToDouble(VarSize) / 1024.0 / 1024.0, "###0.000") + " MB";
        }

        public static void MediaPlay(string sTargetPath)
        {
            // A null or empty path is ignored. Otherwise the file is opened through the shell on a
            // new thread, so a slow or failing start does not block the caller.
            if (string.IsNullOrEmpty(sTargetPath))
                return;
            new Thread(() => DoShell(sTargetPath)).Start();
        }

        private static void DoShell(string sTargetPath)
        {
            try
            {
                Process.Start(sTargetPath);
            }
            catch (Exception)
            {
                ShowFromThread("Unable to run " + sTargetPath, "File Error");
            }
        }

        private static void ShowFromThread(string sMessage, string sTitle)
        {
            try
            {
                frmMain f = fMain;
                // The handle and disposal checks avoid BeginInvoke on a form that cannot accept
                // it. BeginInvoke queues the message box on the UI thread without waiting for it.
                if (f != null && f.IsHandleCreated && !f.IsDisposed)
                    f.BeginInvoke(new Action(() => frmFancyMsgBox.ShowMsg(sMessage, MsgBoxStyle.OkOnly, sTitle)));
                else
                    LogError(new InvalidOperationException(sMessage), "modCommon: shell");
            }
            catch (Exception ex)
            {
                LogError(ex, "modCommon: shell");
            }
        }

        /// <summary>
        /// Same as MediaPlay, but passes sTargetParams as the command-line arguments of the started
        /// program.
        /// </summary>
        public static void MediaPlay2(string sTargetPath, string sTargetParams)
        {
            if (string.IsNullOrEmpty(sTargetPath))
                return;
            new Thread(() => DoShell2(sTargetPath, sTargetParams)).Start();
        }

        private static void DoShell2(string sTargetPath, string sTargetParams)
        {
            try
            {
                Process.Start(sTargetPath, sTargetParams);
            }
            catch (Exception)
            {
                ShowFromThread("Unable to run " + sTargetPath, "File Error");
            }
        }

        public static void FitToScreenDpi(Form f)
        {
            try
            {
                // Runs only on a form with a created handle, because the DPI query needs f.Handle.
                if (f == null || !f.IsHandleCreated)
                    return;
                uint forWindow = GetDpiForWindow(f.Handle);
                uint forSystem = GetDpiForSystem();
                // Exits when either DPI query returns 0, when the window and system DPI agree, or
                // when the form already reports the window's DPI.
                if (forWindow == 0U || forSystem == 0U || forWindow == forSystem || f.DeviceDpi == (int)forWindow)
                    return;
                // The moves are done in Normal state; a maximized or minimized form is put back
                // into its original state at the end.
                FormWindowState wasState = f.WindowState;
                if (wasState != FormWindowState.Normal)
                    f.WindowState = FormWindowState.Normal;
                Point wantLocation = f.Location;
                Size autoScaledSize = f.Size;
                Screen primary = Screen.PrimaryScreen;
                // The form is moved onto the primary screen's working area and then back to its
                // original spot. Any size change from that round trip is measured against
                // autoScaledSize below.
                f.Location = new Point(primary.WorkingArea.Left + 20, primary.WorkingArea.Top + 20);
                f.Location = wantLocation;
                Rectangle wa = Screen.FromPoint(wantLocation).WorkingArea;
                // Shifts the form by half its size change so it stays centered on the old spot.
                // For example, a width grown from 800 to 1000 moves X left by 100.
                int x = checked(wantLocation.X - checked(checked(f.Width - autoScaledSize.Width) / 2));
                int y = checked(wantLocation.Y - checked(checked(f.Height - autoScaledSize.Height) / 2));
                // Clamps the form into the working area of the screen holding wantLocation. If the
                // form is wider or taller than that area, Max wins and the left or top edge sits
                // at the area's edge.
                x = Math.Max(wa.Left, Math.Min(x, checked(wa.Right - f.Width)));
                y = Math.Max(wa.Top, Math.Min(y, checked(wa.Bottom - f.Height)));
                f.Location = new Point(x, y);
                if (wasState != FormWindowState.Normal)
                    f.WindowState = wasState;
            }
            catch (Exception ex)
            {
                modCommon.LogError(ex, "FitToScreenDpi");
            }
        }

        public static Fields _fields = new Fields();

        public static XMLINI iniQUAMENO = new XMLINI();

        public static bool bSourceOnline = false;

        public static string sSourcePath = "";

        public static string sSourcePath2 = "";

        public static clsVideos myVideos = new clsVideos();

        public static bool bID3UseV1 = false;

        public static bool bAutoFireWizard = false;

        public static frmSplash fSplash = new frmSplash();

        public static bool bUseAMPSHighlight = true;

        public static bool bUseSplashScreen = true;

        public static bool bRTL = false;

        public static string sDisplayLanguage = "ENG";

        public static bool bAutoArtist = false;

        public static bool bAutoAlbum = false;

        public static bool bAutoYear = false;

        public static bool bUseAMPSPreview = false;

        public static bool bDoSecondTry = false;

        public static bool bDoReload = false;

        public static int iTotalRowsToRead = 0;

        public static bool bLoadingDone = false;

        /// <summary>
        /// Appends a timestamped entry to C:\AMPS\LOG\quamenoEdit_ErrorLog.txt; any logging failure is
        /// swallowed so logging can never throw.
        /// </summary>
        public static void LogError(Exception ex, string context = "")
        {
            try
            {
                string logDir = @"C:\AMPS\LOG";
                if (!Directory.Exists(logDir))
                    Directory.CreateDirectory(logDir);

                string logPath = Path.Combine(logDir, "quamenoEdit_ErrorLog.txt");
                // Each entry holds the local time, an optional [context] tag, the message and the
                // stack trace, followed by a blank line.
                string logMessage = $"{DateTime.Now:yyyy-MM-dd HH:mm:ss} - ";
                if (!string.IsNullOrEmpty(context))
                    logMessage += $"[{context}] ";
                logMessage += $"{ex.Message}\r\n{ex.StackTrace}\r\n\r\n";

                File.AppendAllText(logPath, logMessage);
            }
            catch
            {
            }
        }
    }
}
