/*
 * Reloads the image and video rule tables without stopping the display. QueueRulesReload admits
 * one reload at a time and runs ReloadRules on a pool thread. ReloadRules first writes the rules
 * in use to a dump file through the UI thread, then builds fresh tables with retries. If both
 * tables load, it swaps them into Module1 under RulesSwapLock, refreshes the display and splash
 * forms with BeginInvoke, and reports the result. If loading fails, the old tables stay in place
 * and only the error is reported.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using QUAMENORules;

namespace VMMSHOW
{
    /// <summary>
    /// Reload rules. New rule tables are built on a worker thread and swapped in with one
    /// assignment under Module1.RulesSwapLock. Load errors are retried a few times.
    /// A failed reload keeps the old rules.
    /// </summary>
    internal static class modReloadRules
    {
        const int LOAD_ATTEMPTS = 6;          // ~3 s total
        const int LOAD_RETRY_MS = 500;
        const int DUMPS_KEPT = 10;
        const string DUMP_PREFIX = "quamenoShow-rules-";
        /// <summary>
        /// Holds 0 when idle and 1 while a reload runs; only Interlocked calls touch it.
        /// </summary>
        static int _reloading;                // one reload at a time (Interlocked)

        /// <summary>Start a reload on a background thread. Drops concurrent reloads.</summary>
        public static void QueueRulesReload(string sStamp)
        {
            // A reload needs existing tables to dump and replace, so it is refused until the first
            // load has set both of them.
            if (Module1.rulesImages == null || Module1.rulesVideos == null)
            {
                Module1.LogQuietly("Reload rules: no rules loaded yet, command dropped", Module1.LogLevels.Information);
                return;
            }

            // Only the caller that moves the flag from 0 to 1 goes on; any later call made while
            // it is 1 returns at once instead of queuing.
            if (Interlocked.CompareExchange(ref _reloading, 1, 0) != 0)
            {
                Module1.LogQuietly("Reload rules: a reload is already running, command dropped", Module1.LogLevels.Information);
                return;
            }

            // The finally block resets the flag on success, on failure and on exceptions, so one
            // failed reload cannot block every later one.
            ThreadPool.QueueUserWorkItem(delegate
            {
                try { ReloadRules(sStamp); }
                catch (Exception ex)
                {
                    Module1.LogQuietly(ex);
                    ReportReload("Rules not reloaded: " + ex.Message, false);
                }
                finally { Interlocked.Exchange(ref _reloading, 0); }
            });
        }

        /// <summary>Dump the rules in use on the ui thread.</summary>
        static string DumpOnUiThread()
        {
            // The display form is preferred. If it is gone or has no handle yet, any open form
            // with a handle will do, because the form only serves to reach the UI thread.
            Control uiControl = Module1.fDisplayForm;
            if (uiControl == null || uiControl.IsDisposed || !uiControl.IsHandleCreated)
            {
                try
                {
                    // Enumerating OpenForms can throw if forms open or close during the loop; that
                    // case counts as having no form.
                    uiControl = Application.OpenForms.Cast<Form>()
                        .FirstOrDefault(f => !f.IsDisposed && f.IsHandleCreated);
                }
                catch (InvalidOperationException)
                { uiControl = null; }
            }

            // Invoke blocks the worker until the dump is written on the UI thread. With no usable
            // form, or when already on that thread, the dump runs on the current thread.
            if (uiControl != null && uiControl.InvokeRequired)
            {
                try { return (string)uiControl.Invoke((Func<string>)DumpCurrentRules); }
                catch (Exception ex) { Module1.LogQuietly(ex); return null; }
            }
            return DumpCurrentRules();
        }

        static void ReloadRules(string sStamp)
        {
            var sw = System.Diagnostics.Stopwatch.StartNew();
            Module1.LogQuietly("Reload rules: command " + (string.IsNullOrEmpty(sStamp) ? "(no stamp)" : sStamp)
                + " received", Module1.LogLevels.Information);

            // 1. dump the rules in use, on the UI thread
            var sDump = DumpOnUiThread();

            // 2. build new tables - nobody sees them until the swap
            Rules newImages = null;
            VideoRules newVideos = null;
            // Returns null when both tables were built, otherwise the last error text; the new
            // tables stay local until the swap.
            var sLoadError = LoadWithRetries(ref newImages, ref newVideos);
            if (sLoadError != null)
            {
                Module1.LogQuietly("Reload rules: FAILED, the rules in use are kept - " + sLoadError, Module1.LogLevels.Severe);
                ReportReload("Rules not reloaded (kept the old ones): " + sLoadError, false);
                return;
            }

            // The counts come from the new tables before the swap, so the messages describe what
            // was loaded even if another reload replaces them later.
            var iImages = newImages.GetAllRules().Count;
            var iVideos = newVideos.GetAllRules().Count;

            // 3. swap in one assignment
            lock (Module1.RulesSwapLock)
            {
                // Readers that take RulesSwapLock see either both old tables or both new ones,
                // never a mix.
                Module1.rulesImages = newImages;
                Module1.rulesVideos = newVideos;
            }
            Rule.ClearRegexFailures();

            // 4. refresh the display - BeginInvoke, do not wait for the display thread
            try
            {
                // BeginInvoke queues ApplyReloadedRules and returns, so a busy display thread
                // cannot stall the worker. The handle check avoids posting to a form that cannot
                // take messages.
                var frm = Module1.fDisplayForm;
                if (frm != null && !frm.IsDisposed && frm.IsHandleCreated)
                    frm.BeginInvoke((MethodInvoker)frm.ApplyReloadedRules);
            }
            catch (Exception ex) { Module1.LogQuietly(ex); }

            // 5. counts in the splash
            try
            {
                var frmStartup = Module1.fStartupForm;
                if (frmStartup != null && !frmStartup.IsDisposed && frmStartup.IsHandleCreated)
                    frmStartup.BeginInvoke((Action)delegate
                    {
                        // The splash labels are updated whether or not the display form exists;
                        // the lambda captures the local counts and newVideos.
                        if (Module1.fDisplayForm == null)
                            try
                            {
                                int iI = 0, iV = 0;
                                Module1.GetRuleCounts(ref iI, ref iV);
                            }
                            catch (Exception ex) { Module1.LogQuietly(ex); }
                        frmStartup.lblRulesStatus.Text = iImages.ToString() + " image rules";
                        frmStartup.lblVideoRulesStatus.Text = iVideos.ToString() + " video rules"
                            + (newVideos.SkippedRows > 0
                                ? " (" + newVideos.SkippedRows.ToString() + " skipped: bad data)" : "");
                    });
            }
            catch (Exception ex) { Module1.LogQuietly(ex); }

            var sResult = "Rules reloaded: " + iImages.ToString() + " image, " + iVideos.ToString() + " video";
            if (newVideos.SkippedRows > 0)
                sResult += " (" + newVideos.SkippedRows.ToString() + " video rules skipped: bad data)";

            // sDump is null when the dump failed, and then the log line leaves out the path of the
            // previous rules.
            Module1.LogQuietly("Reload rules: " + sResult + " in " + sw.ElapsedMilliseconds.ToString() + " ms"
                + (sDump != null ? "; previous rules in " + sDump : ""), Module1.LogLevels.Information);

            ReportReload(sResult, true);
        }

        /// <summary>Load the rules files, retrying.</summary>
        static string LoadWithRetries(ref Rules images, ref VideoRules videos)
        {
            string sLastError = null;
            // A table that is already built is kept across attempts. For example, if Rules.xml
            // loads on attempt 1 and the database appears on attempt 3, the image table is built
            // once and the video table on attempt 3.
            for (int iAttempt = 1; iAttempt <= LOAD_ATTEMPTS; iAttempt++)
            {
                try
                {
                    if (images == null)
                        images = new Rules("C:\\AMPS\\quameno\\xml\\Rules.xml");

                    // The database file is checked before VideoRules is constructed, so a missing
                    // file becomes a retryable error with the path in its message.
                    if (!File.Exists(QuamenoDatabase.DatabasePathForReading()))
                        throw new FileNotFoundException("video rules database not found: " + QuamenoDatabase.DatabasePathForReading());

                    if (videos == null)
                        videos = new VideoRules();
                    return null;
                }
                catch (Exception ex)
                {
                    // Only the first and last failures are logged, so six failed attempts write
                    // two log entries, not six.
                    sLastError = (ex.Message == "NORULES") ? "Rules.xml not found" : ex.Message;
                    if (iAttempt == 1 || iAttempt == LOAD_ATTEMPTS)
                        Module1.LogQuietly(ex);
                    // No sleep follows the last attempt, so six attempts add at most five waits of
                    // 500 ms.
                    if (iAttempt < LOAD_ATTEMPTS)
                        Thread.Sleep(LOAD_RETRY_MS);
                }
            }
            return sLastError;
        }

        /// <summary>The rules about to be replaced, one file in C:\AMPS\LOG.</summary>
        static string DumpCurrentRules()
        {
            try
            {
                // The file name in the comment below already depends on this folder existing, so
                // it is created on every dump; an existing folder is left alone.
                Directory.CreateDirectory("C:\\AMPS\\LOG\\");
                // Second-resolution timestamp, e.g. quamenoShow-rules-20240131-142500.txt; two dumps
                // in the same second overwrite each other.
                var sPath = "C:\\AMPS\\LOG\\" + DUMP_PREFIX + System.DateTime.Now.ToString("yyyyMMdd-HHmmss") + ".txt";

                // The file is opened with overwrite, not append, and is written as UTF-8 with a
                // byte order mark.
                using (var w = new StreamWriter(sPath, false, new UTF8Encoding(true)))
                {
                    w.WriteLine("quamenoShow rules in use before the reload of " + System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"));
                    w.WriteLine("Rules.xml: " + "C:\\AMPS\\quameno\\xml\\Rules.xml" + FileStamp("C:\\AMPS\\quameno\\xml\\Rules.xml"));
                    var sDb = QuamenoDatabase.DatabasePathForReading();
                    w.WriteLine("Database:  " + sDb + FileStamp(sDb));
                    w.WriteLine();

                    // These are the tables still in use, because the dump runs before the swap.
                    var rulesI = Module1.rulesImages.GetAllRules();
                    w.WriteLine("[Image rules: " + rulesI.Count.ToString() + "]");
                    for (int i = 0; i < rulesI.Count; i++)
                        w.WriteLine(RuleLine(rulesI[i]));
                    w.WriteLine();

                    var rulesV = Module1.rulesVideos.GetAllRules();
                    w.WriteLine("[Video rules: " + rulesV.Count.ToString() + "]");
                    for (int i = 0; i < rulesV.Count; i++)
                    {
                        var r = rulesV[i];
                        w.WriteLine("PlayAt=" + r.PlayAt + " PlayEnd=" + r.PlayEnd + " " + RuleLine(r));
                    }
                }

                // Pruning runs only after a dump file was written, so the new dump counts toward
                // the ten that are kept.
                PruneDumps();
                return sPath;
            }
            catch (Exception ex)
            {
                Module1.LogQuietly(ex);
                return null;
            }
        }

        static string RuleLine(Rule r)
        {
            // Each rule's XML is flattened to one line. A rule whose XML cannot be read yields a
            // placeholder line, so the rest of the dump is still written.
            try { return r.RuleNode.OuterXml.Replace("\r", " ").Replace("\n", " "); }
            catch (Exception ex) { return "(unreadable rule: " + ex.Message + ")"; }
        }

        static string FileStamp(string sPath)
        {
            try
            {
                var fi = new FileInfo(sPath);
                if (!fi.Exists)
                    return " (missing)";
                // Appends size and last write time so the dump records which file versions were
                // loaded; any error gives an empty suffix.
                return " (" + fi.Length.ToString() + " bytes, " + fi.LastWriteTime.ToString("yyyy-MM-dd HH:mm:ss") + ")";
            }
            catch { return ""; }
        }

        static void PruneDumps()
        {
            try
            {
                // Listed through the full path of the pattern: where C:\AMPS\LOG\ is no folder (the
                // dumps are then names in the working folder) the same names are still found.
                var sPattern = Path.GetFullPath("C:\\AMPS\\LOG\\" + DUMP_PREFIX + "*.txt");
                var files = new DirectoryInfo(Path.GetDirectoryName(sPattern)).GetFiles(Path.GetFileName(sPattern));
                if (files.Length <= DUMPS_KEPT)
                    return;
                // The names differ only in their yyyyMMdd-HHmmss stamp, so name order is time
                // order. For example, with 13 dumps the 3 oldest are deleted. A file that cannot
                // be deleted is skipped.
                foreach (var f in files.OrderBy(f => f.Name).Take(files.Length - DUMPS_KEPT))
                    try { f.Delete(); } catch { }
            }
            catch { }
        }

        static void ReportReload(string sResult, bool bOk)
        {
            try
            {
                // Any exception is swallowed, so reporting can never turn a finished reload into a
                // failed one; with no transmit form, nothing is shown.
                var frm = ModuleSend.fTransmitMain;
                if (frm != null)
                    frm.ShowReloadResult(sResult, bOk);
            }
            catch { }
        }
    }
}
