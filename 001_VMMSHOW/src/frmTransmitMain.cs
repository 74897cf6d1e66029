using System;
using System.IO;
using System.Windows.Forms;
using System.Diagnostics;
using System.Threading;

using System.Text;

using static VMMSHOW.Module1;
using static VMMSHOW.ModuleSend;


namespace VMMSHOW
{
    public partial class frmTransmitMain
    {
        #region "Constants - Scope throughout the project"

        public const int HKEY_LOCAL_MACHINE = unchecked((int)0x80000002);

        // signal reading, pruning and network limits
        private const int SIGNAL_READ_TRIES = 6;
        private const int SIGNALS_KEPT = 20;
        private const int NET_SONG_MAX_BYTES = 60000;
        private const int UDP_MAX_BYTES = 65000;
        private const int RESEND_SECONDS = 20;

        // a playing signal older than this no longer describes a current song
        private static readonly TimeSpan WaitingSignalAge = TimeSpan.FromMinutes(20);

        // The signal folder as watched and listed, and the start of its files' names. Under Mono
        // a C:\AMPS\... path is one name in the working folder, so there the player's files are
        // names in the working folder that start with the signal folder's path.
        private static readonly bool bPathsAsNames = System.IO.Path.DirectorySeparatorChar != '\\';
        private static readonly string SIGNAL_FOLDER = bPathsAsNames ? "." : PATH_VMMPLAY;
        private static readonly string SIGNAL_PREFIX = bPathsAsNames ? PATH_VMMPLAY : "";

        // Mono makes a new window for a ShowInTaskbar change: it maps it again, hidden or not, and
        // runs Load a second time. There the window keeps its setting.
        private static readonly bool bTaskbarSwitch = Type.GetType("Mono.Runtime") == null;

        #endregion


        #region "Variables - Scope throughout the project"

        private int iProgress;

        // theater watcher - file system util event driver
        private System.IO.FileSystemWatcher myWatcher;

        // newest signal found at start-up, sent once if AMPS still plays its song
        private string _waitingSignal;

        /// <summary>
        /// Each song or clr bumps _songSerial. _lastSongSerial equals it only while the newest
        /// event is a song.
        /// </summary>
        private int _posSerial;
        private int _songSerial;
        private int _lastSongSerial;

        // the playing song's packet, rebroadcast at intervals
        private System.Xml.XmlDocument _netResend;
        /// <summary>
        /// volatile because the timer thread reads it while the position thread and signal
        /// processing write it.
        /// </summary>
        private volatile bool _netSongPlaying;
        private System.Threading.Timer _resendTimer;

        /// <summary>
        /// Static and shared by every packet kind, so Seq rises across songs, positions and
        /// messages alike.
        /// </summary>
        private static int _msgSeq = 0;

        private string sDisplayLanguage = "ENG";
        private string sLastTitle = "";
        private string sLastXML = "";

        // Signal time by its creation time (UTC); DateTime.MaxValue when the file can't be read
        private static DateTime SignalTimeUtc(string sSignalPath)
        {
            try
            {
                var objFileInfo = new System.IO.FileInfo(sSignalPath);
                // MaxValue never sorts before lastSignalUtc, so an unreadable signal is never
                // skipped, and it is not stored as the last time.
                return objFileInfo.Exists ? objFileInfo.CreationTimeUtc : DateTime.MaxValue;
            }
            catch (Exception)
            {
                return DateTime.MaxValue;
            }
        }

        #endregion

        #region "Initialization - Call once at start"

        public frmTransmitMain()
        {
            myWatcher = new System.IO.FileSystemWatcher();

            // ' The Me.InitializeComponent call is required for Windows Forms designer support.
            InitializeComponent();
        }

        private void mnuToolsOptions_Click(object sender, EventArgs e)
        {
            var fConfig = new frmHostConfig();

            fConfig.txtSID.Text = sSystemID; // show system id
            // PrepareSystem limits the port to 8081–8083, so exactly one option is checked.
            if (iUDPSendPort == 8081) fConfig.op8081.Checked = true;
            if (iUDPSendPort == 8082) fConfig.op8082.Checked = true;
            if (iUDPSendPort == 8083) fConfig.op8083.Checked = true;

            fConfig.ShowDialog(this);
            if (fConfig.DialogResult == DialogResult.OK)
            {
                // An empty ID falls back to AMPS, so packets never carry an empty SystemID.
                if (fConfig.txtSID.Text.Length == 0)
                    sSystemID = "AMPS";
                else
                    sSystemID = fConfig.txtSID.Text;
                objQuamenoIni.WriteString("System", "SID", sSystemID); // update system ID
                txtSID.Text = sSystemID;
                if (fConfig.op8081.Checked)
                    iUDPSendPort = 8081;
                if (fConfig.op8082.Checked)
                    iUDPSendPort = 8082;
                if (fConfig.op8083.Checked)
                    iUDPSendPort = 8083;
                objQuamenoIni.WriteInteger("System", "Port", iUDPSendPort);
                objQuamenoIni.Flush();
            }
            fConfig.Dispose();
        }

        private void frmTransmitMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Only closing from the UI is turned into hiding. Application.Exit closes for real.
            if (e.CloseReason == CloseReason.UserClosing)
            {
                // If the user tries to close the form via the UI (e.g., X button), cancel closing and instead hide the form...

                e.Cancel = true; // Cancel the close operation
                DoHideQUAMENO(); // Hide the form instead
            }

            // Else, allow closing (e.g., when Application.Exit() is called via Shut Down) ...
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // save messages!

            DoSaveMsg1();
            DoSaveMsg2();
            DoSaveMsg3();
            DoSaveMsg4();
            objQuamenoMsg.Flush();
            DoHideQUAMENO();
        }

        // Hides and releases the tray icon
        public void RemoveTrayIcon()
        {
            try
            {
                NotifyIcon1.Visible = false;
                NotifyIcon1.Dispose();
            }
            catch (Exception)
            {
            }
        }

        // Shows the tray icon with a "ready" balloon
        public void ShowReadyNotice()
        {
            try
            {
                NotifyIcon1.Visible = true;
                // Shown for 5000 ms.
                NotifyIcon1.ShowBalloonTip(5000, "AMPSvmm", "QUAMENO Transmitter Ready.", ToolTipIcon.Info);
            }
            catch (Exception ex)
            {
                Module1.LogQuietly(ex);
            }
        }

        public void DoHideQUAMENO()
        {
            this.Hide();
            if (bTaskbarSwitch) this.ShowInTaskbar = false;
        }

        private void frmTransmitMain_Layout(object sender, LayoutEventArgs e)
        {
        }

        private void frmTransmitMain_Load(object sender, EventArgs e)
        {
            this.Text = "AMPSvmm Transmitter";
            lblKey.Text = "";

            fTransmitMain = this;
            lblError.Visible = false;

            // A transmitter starts clean; PurgeSignalFolder keeps only the newest recent playing signal
            PurgeSignalFolder();
            DoSetLanguage();
            PrepareSystem();
            PrepDisplay();
            PrepMode();
            PrepBanners();
            Timer1.Interval = 30; // 30 

            ProgressBar1.Visible = false;

            StartWatcher();
            StartPositionReader();

            // Steady rebroadcast while a song plays keeps the network displays in step with
            // admin: late joiners, a server-PC reboot, a dropped datagram
            _resendTimer = new System.Threading.Timer(_ => RebroadcastSong(), null, RESEND_SECONDS * 1000, RESEND_SECONDS * 1000);
        }

        private void DoSetLanguage()
        {
            // NOT USED HERE
            mnuLanguage.Enabled = false;
        }

        private void btnTransition_Click(object sender, EventArgs e)
        {
            SendMessage(sSystemID, "transition", "", cmbTransition.SelectedIndex.ToString());
            ShowSend();
        }

        #endregion


        #region "Lyrics (signal) file (watcher)"

        // A transmitter starts clean: the newest recent playing signal (with its .xml) is kept
        // as the waiting signal; other files older than a minute are deleted
        private void PurgeSignalFolder()
        {
            // A missing folder throws here and is ignored. StartWatcher creates the folder
            // afterwards.
            foreach (var sFolder in new[] { SIGNAL_FOLDER })
            {
                var objFolder = new System.IO.DirectoryInfo(sFolder);
                try
                {
                    string sKeep = null;
                    string sKeepXml = null;
                    // Newest by creation time, with the name breaking ties. Null when no
                    // playing.*.signal file exists.
                    var objNewest = System.Linq.Enumerable.LastOrDefault(System.Linq.Enumerable.ThenBy(
                        System.Linq.Enumerable.OrderBy(objFolder.GetFiles(SIGNAL_PREFIX + "playing.*.signal"), f => f.CreationTimeUtc), f => f.Name));
                    // Kept only if under WaitingSignalAge old and its .xml partner exists. A lone
                    // .signal is deleted below like any other file.
                    if (objNewest != null && DateTime.UtcNow - objNewest.CreationTimeUtc < WaitingSignalAge
                        && System.IO.File.Exists(System.IO.Path.ChangeExtension(objNewest.FullName, ".xml")))
                    {
                        sKeep = objNewest.FullName; // candidate: kept and, if AMPS agrees, re-sent
                        sKeepXml = System.IO.Path.ChangeExtension(objNewest.FullName, ".xml");
                        _waitingSignal = sKeep;
                    }

                    foreach (var objFile in objFolder.GetFiles(SIGNAL_PREFIX + "*"))
                    {
                        if (string.Equals(objFile.FullName, sKeep, StringComparison.OrdinalIgnoreCase)
                            || string.Equals(objFile.FullName, sKeepXml, StringComparison.OrdinalIgnoreCase))
                            continue;
                        // Files under a minute old may still be being written, so they are kept
                        // even when not the candidate.
                        if (DateTime.UtcNow - objFile.CreationTimeUtc < TimeSpan.FromSeconds(60))
                            continue; // recent files are left alone
                        // A locked file is left for the next start.
                        try { objFile.Delete(); } catch (Exception) { }
                    }
                }
                catch (Exception)
                {
                }
            }
        }

        // send the song a dormant start-up-set signal describes - only if AMPS still plays that
        // song; a signal of any other song is left on disk and nothing is sent
        private void SendWaitingSignal()
        {
            if (_waitingSignal == null) return;
            // Cleared before any check, so later watcher restarts never send it again, whatever
            // the outcome.
            _waitingSignal = null; // one-shot: only the newest signal found at start-up

            // Looks up the newest signal again instead of using the stored path, since a newer one
            // may have arrived since start-up.
            string sSignal = NewestSignal();
            if (sSignal == null) return;

            long lPlaying;
            if (!AmpsSongInProgress(out lPlaying))
            {
                Module1.LogQuietly("Startup: the last signal, " + System.IO.Path.GetFileName(sSignal)
                    + ", is of a song AMPS no longer plays; not sent", Module1.LogLevels.Information);
                return;
            }

            long lSignalSong = SignalSongId(sSignal);
            // Refused only when both IDs are known. If either reads as 0 the signal is still sent.
            if (lSignalSong > 0 && lPlaying > 0 && lSignalSong != lPlaying)
            {
                Module1.LogQuietly("Startup: the last signal, " + System.IO.Path.GetFileName(sSignal)
                    + " (song " + lSignalSong + "), isn't the song AMPS plays (" + lPlaying + "); not sent", Module1.LogLevels.Information);
                return;
            }

            // Queued on the pool because ProcessSignal can block on the lock and on read retries.
            System.Threading.ThreadPool.QueueUserWorkItem(_ => ProcessSignal(sSignal));
        }

        // Newest signal still on disk, or null if none (or too old to represent a current song)
        private static string NewestSignal()
        {
            try
            {
                var objFolder = new System.IO.DirectoryInfo(SIGNAL_FOLDER);
                var objNewest = System.Linq.Enumerable.LastOrDefault(System.Linq.Enumerable.ThenBy(
                    System.Linq.Enumerable.OrderBy(objFolder.GetFiles(SIGNAL_PREFIX + "playing.*.signal"), f => f.CreationTimeUtc), f => f.Name));
                if (objNewest != null
                    && DateTime.UtcNow - objNewest.CreationTimeUtc < WaitingSignalAge
                    && System.IO.File.Exists(System.IO.Path.ChangeExtension(objNewest.FullName, ".xml")))
                    return objNewest.FullName;
            }
            catch (Exception ex)
            {
                Module1.LogQuietly(ex);
            }
            return null;
        }

        // The signal's song ID, or 0 if unreadable
        private static long SignalSongId(string sSignal)
        {
            try
            {
                var xmlDocument = new System.Xml.XmlDocument();

                using (var objXmlFile = new System.IO.FileStream(System.IO.Path.ChangeExtension(sSignal, ".xml"),
                    System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite | System.IO.FileShare.Delete))
                {
                    xmlDocument.Load(objXmlFile);
                }

                System.Xml.XmlNode objSongIdNode = xmlDocument.SelectSingleNode("/Song/Field[@Key='" + ((int)StateSongKeys.ID).ToString() + "']");
                if (objSongIdNode != null && long.TryParse(objSongIdNode.InnerText, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, out var lSongId))
                    return lSongId;
            }
            catch (Exception ex)
            {
                Module1.LogQuietly(ex);
            }
            return 0;
        }

        // AMPS's currently playing song per the position channel; false when AMPS is
        // stopped or the channel can't be read
        private static bool AmpsSongInProgress(out long lSongId)
        {
            lSongId = 0;
            try
            {
                using (var objChannel = new QuamenoPositionChannel())
                {
                    int iSerial = 0, iState = 0, iSpeed = 0;
                    long lSong = 0, lMs = 0, lStamp = 0;
                    if (!objChannel.TryRead(ref iSerial, ref lSong, ref lMs, ref iState, ref iSpeed, ref lStamp))
                        return false;
                    lSongId = lSong;
                    // Paused counts as still playing.
                    return iState == (int)PositionStates.Play || iState == (int)PositionStates.Pause;
                }
            }
            catch (Exception ex)
            {
                Module1.LogQuietly(ex);
                return false;
            }
        }

        private void PrepareSystem()
        {
            // system ID and UDP send port from the ini
            objQuamenoIni.Load(); // not loaded yet when /lang=he skipped it at start-up
            sSystemID = objQuamenoIni.GetString("System", "SID", "AMPS");
            sUDPSendAddress = objQuamenoIni.GetString("System", "SendAddress", "255.255.255.255");
            string sPortInstance = objQuamenoIni.GetInteger("System", "Port", 8081).ToString();
            try
            {
                // Val reads the leading number and 0 when there is none. The range check below
                // turns 0 or, say, 8090 into 8081.
                iUDPSendPort = (int)Math.Round(Microsoft.VisualBasic.Conversion.Val(sPortInstance));
            }
            catch (Exception)
            {
                iUDPSendPort = 8081;
            }

            if (iUDPSendPort < 8081 || iUDPSendPort > 8083)
            {
                iUDPSendPort = 8081;
            }
        }

        private void ShowSend()
        {
            iProgress = 0;
            ProgressBar1.Value = 0;
            ProgressBar1.Visible = true;
            Timer1.Enabled = true;
        }

        private void StartWatcher()
        {
            myWatcher.Renamed += FileRenamed;
            // Mono moves a file by link and unlink, so a signal renamed into place by a Mono
            // program shows up as created.
            if (bPathsAsNames) myWatcher.Created += FileRenamed;
            myWatcher.Error += WatcherError;

            try
            {
                var objSignalFolder = new System.IO.DirectoryInfo(SIGNAL_FOLDER);

                if (!objSignalFolder.Exists)
                {
                    objSignalFolder.Create();
                }

                myWatcher.Path = SIGNAL_FOLDER;
                myWatcher.IncludeSubdirectories = false;
                myWatcher.EnableRaisingEvents = true;

                SendWaitingSignal();
            }
            catch (Exception ex)
            {
                Module1.LogQuietly(ex);
                // The watcher's folder is gone or unreachable: keep retrying until it comes back
                RestartWatcher();
            }
        }

        // FileSystemWatcher failed (e.g. buffer overflow during a burst, or the folder
        // went away). Re-arm on a thread-pool thread and re-fire the newest signal so
        //  the displays catch up instead of freezing on a stale frame.
        private void WatcherError(object source, System.IO.ErrorEventArgs e)
        {
            Module1.LogQuietly(e.GetException());
            // Waits on a pool thread so the watcher's error callback returns at once.
            System.Threading.ThreadPool.QueueUserWorkItem(_ =>
            {
                // brief settle, then rebuild the watcher on the new folder
                System.Threading.Thread.Sleep(500);
                RestartWatcher(bResendLatest: true);
            });
        }

        // Re-creates the folder (if missing) and re-arms the watcher; optionally re-sends
        //  the newest signal. Retries every 5 seconds until it succeeds.
        private void RestartWatcher(bool bResendLatest = false)
        {
            // Ends the retry chain once the form is gone.
            if (this.IsDisposed) return;

            try
            {
                // Events are off while Path changes, so no event fires for a half-set watcher.
                myWatcher.EnableRaisingEvents = false;

                System.IO.Directory.CreateDirectory(SIGNAL_FOLDER);

                if ((myWatcher.Path ?? "") != SIGNAL_FOLDER)
                {
                    myWatcher.Path = SIGNAL_FOLDER;
                    myWatcher.IncludeSubdirectories = false;
                }

                myWatcher.EnableRaisingEvents = true;

                // Runs only the first time the watcher arms, since the waiting signal is one-shot.
                SendWaitingSignal();

                if (bResendLatest) ResendNewestSignal();
            }
            catch (Exception)
            {
                // keep retrying until the folder comes back
                System.Threading.ThreadPool.QueueUserWorkItem(_ =>
                {
                    System.Threading.Thread.Sleep(5000);
                    RestartWatcher(bResendLatest);
                });
            }
        }

        private void FileChanged(object source, System.IO.FileSystemEventArgs e)
        {
            // do nothing
        }

        private string GetTitle(string xml)
        {
            var xmlDocument = new System.Xml.XmlDocument();
            xmlDocument.LoadXml(xml);
            // A song without a Title gives an empty title.
            var node = (System.Xml.XmlElement)xmlDocument.SelectSingleNode("Song/Title");
            if (node == null)
            {
                return "";
            }
            return node.InnerText;
        }

        private void SetTitle(string title)
        {
            try
            {
                // BeginInvoke keeps the signal thread from waiting on the UI. Before the handle
                // exists the title is dropped.
                if (fTransmitMain == null || fTransmitMain.IsDisposed || !fTransmitMain.IsHandleCreated)
                    return;
                fTransmitMain.BeginInvoke(new Action<string>(ShowTitle), new object[] { title });
            }
            catch { }
        }

        private void ShowTitle(string title)
        {
            lblKey.Text = title;
            ShowSend();
        }

        private void FileRenamed(object s, System.IO.FileSystemEventArgs e)
        {
            // a signal renamed into place is complete: process it
            if (!e.FullPath.EndsWith(".signal", StringComparison.OrdinalIgnoreCase)
                || !e.Name.StartsWith(SIGNAL_PREFIX, StringComparison.OrdinalIgnoreCase)) return;
            // Runs on the watcher's thread, not the UI thread.
            ProcessSignal(e.FullPath);
        }

        // Signals are processed one at a time; the last sent signal's name, creation time
        // and age keep an older signal from being sent after a newer one
        private readonly object _signalLock = new object();
        private string sLastSignalName = "";
        private DateTime lastSignalUtc = DateTime.MinValue;
        private readonly Stopwatch _sinceLastSignal = new Stopwatch();


        // one signal: hand the *.signal song to the displays
        private void ProcessSignal(string sSignalPath, bool bResend = false)
        {
            // Serialises the watcher thread, the start-up work item and the watcher restart, so
            // last-signal state is updated by one signal at a time.
            lock (_signalLock)
            {
                ProcessSignalBody(sSignalPath, bResend);
            }
        }

        // Reads the signal's song and sends it; a signal older than the one sent within the
        // last 10 seconds is skipped
        private void ProcessSignalBody(string sSignalPath, bool bResend)
        {
            string sXML = "";
            string sTitle = "";
            try
            {
                string sSignalName = System.IO.Path.GetFileName(sSignalPath);
                DateTime signalUtc = SignalTimeUtc(sSignalPath);

                // All three tests must hold to skip: the name sorts ordinally before the last sent
                // name, the file was created earlier, and the last send was under 10 seconds ago.
                // So a late rename of playing.a.signal right after playing.b.signal is dropped,
                // but the same rename 15 seconds later is sent.
                if (string.CompareOrdinal(sSignalName, sLastSignalName) < 0
                    && signalUtc < lastSignalUtc && _sinceLastSignal.IsRunning
                    && _sinceLastSignal.Elapsed.TotalSeconds < 10)
                {
                    Module1.LogQuietly("Signal " + sSignalName + " skipped: " + sLastSignalName + " was already sent", Module1.LogLevels.Information);
                    return; // older signal than the last one sent
                }
                string sXMLPath = System.IO.Path.ChangeExtension(sSignalPath, ".xml");

                // load the song; a first read can still race the file's last write - retry briefly
                var xmlDocument = new System.Xml.XmlDocument();
                // Up to SIGNAL_READ_TRIES reads, 250 ms apart, so at most 1.25 s of waiting. The
                // filter lets the last IOException reach the outer catch, which shows it. A parse
                // error is never retried.
                for (int iTry = 1; iTry <= SIGNAL_READ_TRIES; iTry++)
                {
                    try
                    {
                        // Through a stream: Load(path) takes the path as a URI, which Mono
                        // reads as C:/AMPS/..., another file than the signal's.
                        using (var objXmlFile = System.IO.File.OpenRead(sXMLPath)) xmlDocument.Load(objXmlFile);
                        break;
                    }
                    catch (System.IO.IOException) when (iTry < SIGNAL_READ_TRIES)
                    {
                        System.Threading.Thread.Sleep(250);
                    }
                }

                // Not a lyric signal: a position signal is not transmitted and is deleted here

                if (xmlDocument.DocumentElement != null && xmlDocument.DocumentElement.Name == "Position")
                {
                    DeleteSignalFiles(sXMLPath);
                    return;
                }

                sXML = xmlDocument.OuterXml;

                sTitle = GetTitle(sXML);

                // send
                SendXMLSong(sSystemID, "Song", "", sXML, bResend);

                SetTitle(sTitle);

                // Updated only after a successful send. A failed signal does not block older ones.
                sLastSignalName = sSignalName; // signals older than this are no longer sent
                if (signalUtc != DateTime.MaxValue) lastSignalUtc = signalUtc;
                _sinceLastSignal.Restart();
                sLastTitle = sTitle;
                sLastXML = sXML;

                DisplayError("");

                // Pruning runs after every song sent.
                PruneSignalFiles();
            }
            catch (System.Xml.XmlException ex)
            {
                DisplayError(ex.Message);
                Module1.LogQuietly(ex);
                // log the document that failed
                try { Module1.Log(sXML, Module1.LogLevels.Information); } catch { }
            }
            catch (Exception ex)
            {
                DisplayError(ex.Message);
                Module1.LogQuietly(ex);
            }
        }

        // After a watcher restart: resend the newest playing signal written within the
        // last minute, unless the displays were cleared since the last song
        private void ResendNewestSignal()
        {
            try
            {
                // Equal serials mean the last event was a song, not a clr.
                if (_songSerial != _lastSongSerial)
                {
                    Module1.LogQuietly("Resend after a watcher restart skipped: cleared since the last song", Module1.LogLevels.Information);
                    return; // cleared (Operation=clr) since the last song: AMPS plays nothing
                }

                var objFolder = new System.IO.DirectoryInfo(SIGNAL_FOLDER);
                // newest signal wins; the name breaks ties between equal creation times
                var objNewest = System.Linq.Enumerable.LastOrDefault(System.Linq.Enumerable.ThenBy(
                    System.Linq.Enumerable.OrderBy(objFolder.GetFiles(SIGNAL_PREFIX + "playing.*.signal"), f => f.CreationTimeUtc), f => f.Name));
                // LastWriteTime in local time here, creation time above for ordering. Only a
                // signal written in the last minute is re-sent, and it is marked Resend.
                if (objNewest != null
                    && (DateTime.Now - objNewest.LastWriteTime).TotalSeconds < 60)
                    ProcessSignal(objNewest.FullName, bResend: true);
            }
            catch (Exception ex)
            {
                Module1.LogQuietly(ex);
            }
        }

        #endregion

        #region "Playhead positions (shared memory)"

        // The AMPS position channel (shared memory) is read on a background thread; each
        // new record is re-broadcast as a pos message
        private Thread _posThread;

        private void StartPositionReader()
        {
            if (_posThread != null) return;
            // A background thread, so the never-ending loop doesn't keep the process alive at
            // exit.
            _posThread = new Thread(PositionReaderLoop) { IsBackground = true, Name = "QUAMENO positions" };
            _posThread.Start();
        }

        // Loops for the life of the process, reopening the channel after a failure
        private void PositionReaderLoop()
        {
            QuamenoPositionChannel objChannel = null;
            int iLastSerial = -1; // only records with a new serial are sent
            bool bOpenFailed = false;

            long lSong = 0, lMs = 0, lStamp = 0;
            int iState = 0, iSpeed = 0, iSerial = 0;

            while (true)
            {
                try
                {
                    if (objChannel == null)
                    {
                        objChannel = new QuamenoPositionChannel();
                        if (bOpenFailed)
                        {
                            Module1.LogQuietly("QUAMENO positions: shared memory open again", Module1.LogLevels.Information);
                            bOpenFailed = false;
                        }
                        // Starts at the serial already in the channel, so a record present before
                        // opening is not sent.
                        if (!objChannel.TryRead(ref iLastSerial, ref lSong, ref lMs, ref iState, ref iSpeed, ref lStamp))
                            iLastSerial = -1; // nothing held yet: the first report whatever its serial
                    }

                    // Blocks until AMPS signals a new record, so the loop uses no CPU while idle.
                    if (objChannel.Signal.WaitOne())
                    {
                        if (objChannel.TryRead(ref iSerial, ref lSong, ref lMs, ref iState, ref iSpeed, ref lStamp)
                            && iSerial != iLastSerial)
                        {
                            iLastSerial = iSerial;
                            SendPosition(lSong, lMs, iState, iSpeed, lStamp);
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Only the first failure of a run is logged. The flag resets when the channel
                    // opens again.
                    if (!bOpenFailed)
                    {
                        Module1.LogQuietly(ex);
                        bOpenFailed = true;
                    }
                    // The channel is disposed and rebuilt on the next pass.
                    if (objChannel != null) { try { objChannel.Dispose(); } catch { } objChannel = null; }
                    Thread.Sleep(5000); // keep retrying until the channel opens
                }
            }
        }

        private void SendPosition(long lSongId, long lMs, int iState, int iSpeed, long lStamp)
        {
            var objState = (PositionStates)iState;
            string sState = QuamenoPositionChannel.StateName(iState);
            // Returns before taking a serial, so an unknown state does not cancel a pending
            // repeat.
            if (string.IsNullOrEmpty(sState)) return; // zeroed / unsupported channel

            // Each report takes a serial. The delayed repeat below is sent only if no report came
            // after it.
            int iSerial = System.Threading.Interlocked.Increment(ref _posSerial);
            // Any state except Clear, Pause included, keeps the song rebroadcast.
            _netSongPlaying = objState != PositionStates.Clear;

            SendPositionMessage(lSongId, lMs, sState, iSpeed, lStamp);

            // a Clear or Pause report is sent again a second later unless a newer report superseded it
            if (objState == PositionStates.Clear || objState == PositionStates.Pause)
            {
                System.Threading.Tasks.Task.Delay(1000).ContinueWith(_ =>
                {
                    if (_posSerial != iSerial) return; // superseded (song change, clear, new state)
                    try { SendPositionMessage(lSongId, lMs, sState, iSpeed, lStamp); }
                    catch (Exception ex) { Module1.LogQuietly(ex); }
                });
            }
        }

        private void SendPositionMessage(long lSongId, long lMs, string sState, int iSpeed, long lStamp)
        {
            var culture = System.Globalization.CultureInfo.InvariantCulture;
            SendMessage(sSystemID, "pos",
                "SongID=\"" + lSongId.ToString(culture) + "\" Ms=\"" + lMs.ToString(culture) + "\" " +
                "State=\"" + sState + "\" Speed=\"" + iSpeed.ToString(culture) + "\" " + TimingAttributes(lStamp), "");
        }

        // Stamp and Age attributes of a position message; none when the stamp's age is
        // unreadable or implausible
        private static string TimingAttributes(long lStamp)
        {
            // Positions accept a stamp up to 60000 ms old, songs up to 1800000 ms (30 minutes). A
            // negative age means unusable and drops both attributes.
            long lAge = modLrcClock.LrcStampAgeMs(lStamp, 60000L);
            if (lAge < 0) return ""; // unread clock / implausible: Stamp unset
            var culture = System.Globalization.CultureInfo.InvariantCulture;
            return "Stamp=\"" + lStamp.ToString(culture) + "\" Age=\"" + lAge.ToString(culture) + "\" ";
        }

        // Refreshes the song's Age from its Stamp; drops Age when the stamp is unusable
        private static void SetSongAge(System.Xml.XmlElement objSong)
        {
            long lStamp;
            long lAge = -1;
            // A missing or non-numeric Stamp removes Age, so an old Age is never re-sent.
            if (long.TryParse(objSong.GetAttribute("Stamp"), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, out lStamp))
                lAge = modLrcClock.LrcStampAgeMs(lStamp, 1800000L);
            if (lAge >= 0)
                objSong.SetAttribute("Age", lAge.ToString(System.Globalization.CultureInfo.InvariantCulture));
            else
                objSong.RemoveAttribute("Age");
        }

        private void DeleteSignalFiles(string sXmlPath)
        {
            // Both partners are deleted whichever one exists. Failures are ignored.
            foreach (string sFile in new[] { sXmlPath, System.IO.Path.ChangeExtension(sXmlPath, ".signal") })
            {
                try { System.IO.File.Delete(sFile); }
                catch (Exception) { }
            }
        }

        // Keep the newest SIGNALS_KEPT song signals, delete the rest (oldest first)
        private void PruneSignalFiles()
        {
            try
            {
                var signalFiles = new System.IO.DirectoryInfo(SIGNAL_FOLDER).GetFiles(SIGNAL_PREFIX + "playing.*.signal");
                // For example, 25 signals means the 5 oldest are deleted, each with its .xml.
                if (signalFiles.Length <= SIGNALS_KEPT) return;
                foreach (var objFile in System.Linq.Enumerable.Take(System.Linq.Enumerable.ThenBy(
                    System.Linq.Enumerable.OrderBy(signalFiles, f => f.CreationTimeUtc), f => f.Name), signalFiles.Length - SIGNALS_KEPT))
                    DeleteSignalFiles(System.IO.Path.ChangeExtension(objFile.FullName, ".xml"));
            }
            catch (Exception)
            {
            }
        }

        #endregion

        #region "Sending &TCP Shared Memory between Transmitter and <Windows> Client"

        // Wraps an operation in an <AMPS> packet, queues it for local display clients and
        // sends it by UDP on the configured port
        private void SendMessage(string SystemID, string Operation, string Attributes, string Value)
        {
            // Only SystemID is encoded here. Attributes and Value go in as given, so callers must
            // encode any text they pass.
            string sPacket = "<" + "AMPS SystemID=\"" + System.Net.WebUtility.HtmlEncode(SystemID) + "\" Operation=\"" + Operation + "\" Origin=\"" + sOrigin + "\" Seq=\"" + NextSeq() + "\" " + Attributes + ">" + Value + "</" + "AMPS>";
            int iSerial = 0;
            // A clr bumps _songSerial past _lastSongSerial. That stops the delayed song repeat,
            // the steady rebroadcast and ResendNewestSignal until the next song.
            if (Operation == "clr") // "all channels cleared": the last word of a song
            {
                // a clear supersedes any pending resend of the previous song's packet
                iSerial = System.Threading.Interlocked.Increment(ref _songSerial);
                _netResend = null;
            }
            // LAN mode skips the local display queue; Off sends nothing over the network
            if (myNetwork != NetworkMode.LAN) EnqueueLocal(sPacket);
            if (myNetwork == NetworkMode.Off) return;

            // send via datapipe
            UDPBlast(iUDPSendPort, sPacket);

            if (Operation == "clr") // late joiners / restarted PCs catch up to the ending
            {
                // Repeated once after 1.5 s unless a new song or another clr has changed the
                // serial since.
                System.Threading.Tasks.Task.Delay(1500).ContinueWith(_ =>
                {
                    if (_songSerial != iSerial) return; // a new song superseded - never rewind it
                    try { UDPBlast(iUDPSendPort, sPacket); }
                    catch (Exception ex) { Module1.LogQuietly(ex); }
                });
            }
        }

        // Next packet sequence number
        private static string NextSeq()
        {
            // Interlocked because the UI thread, the position thread, the timer and delayed tasks
            // all take numbers.
            return System.Threading.Interlocked.Increment(ref _msgSeq).ToString(System.Globalization.CultureInfo.InvariantCulture);
        }

        // Steady rebroadcast of the playing song's packet with a fresh Age and Seq
        private void RebroadcastSong()
        {
            try
            {
                // This is the lock ProcessSignal holds, so a rebroadcast never interleaves with a
                // new song replacing _netResend.
                lock (_signalLock) // same lock signal processing takes
                {
                    var resend = _netResend;
                    // Sends nothing after a clr (serials differ), after a Clear position report,
                    // in Off mode, or before a song has gone out.
                    if (resend == null || !_netSongPlaying || myNetwork == NetworkMode.Off
                        || _songSerial != _lastSongSerial) return;
                    string xml;
                    // The 1.5 s repeat in SendXMLSong edits the same document under this lock. Age
                    // and Seq are changed and read as one step.
                    lock (resend)
                    {
                        var objSong = (System.Xml.XmlElement)resend.SelectSingleNode("Song");
                        if (objSong == null) return;
                        SetSongAge(objSong);
                        objSong.SetAttribute("Seq", NextSeq());
                        xml = resend.OuterXml;
                    }

                    UDPBlast(iUDPSendPort, xml);
                }
            }
            catch (Exception ex)
            {
                Module1.LogQuietly(ex);
            }
        }

        private void SendXMLSong(string SystemID, string Operation, string Attributes, string Value, bool bResend = false)
        {
            // decorate the song packet
            var objXml = new System.Xml.XmlDocument();
            // Value must be XML with a Song root. Otherwise song is null and the exception goes up
            // to ProcessSignalBody's catch.
            objXml.LoadXml(Value);
            var song = (System.Xml.XmlElement)objXml.SelectSingleNode("Song");
            song.SetAttribute("SystemID", SystemID);
            song.SetAttribute("Operation", Operation);
            song.SetAttribute("Origin", sOrigin);
            song.SetAttribute("Seq", NextSeq());
            if (bResend) song.SetAttribute("Resend", "1");

            // Order matters here. The serial is bumped and the kept packet dropped before anything
            // is sent, so the timer and an older delayed repeat stop sending the previous song
            // even if this send fails.
            int iSerial = System.Threading.Interlocked.Increment(ref _songSerial);
            _lastSongSerial = iSerial;
            _netResend = null; // the new song supersedes any rebroadcast of the old one
            _netSongPlaying = false;

            // LAN mode skips the local display queue; Off sends nothing over the network
            if (myNetwork != NetworkMode.LAN) EnqueueLocal(objXml.OuterXml);
            if (myNetwork == NetworkMode.Off) return;

            // Age is set before measuring, because it adds bytes to the datagram.
            SetSongAge(song);

            // A song larger than one datagram is sent without its LRC lyrics, or not at all
            string xml = SongForNetwork(objXml);
            if (xml == null) return;

            // A failed send keeps no packet, so nothing is rebroadcast for this song.
            if (!UDPBlast(iUDPSendPort, xml)) return; // setup or send failure already logged

            // the packet as sent is kept for the steady rebroadcast
            var objResendDoc = new System.Xml.XmlDocument();
            objResendDoc.LoadXml(xml);
            var resendSong = (System.Xml.XmlElement)objResendDoc.SelectSingleNode("Song");
            // Every copy after the first is marked Resend="1".
            resendSong.SetAttribute("Resend", "1");
            _netSongPlaying = true; // from here on the packet is rebroadcast at intervals
            _netResend = objResendDoc;

            // One extra copy 1.5 s later, with a fresh Age and Seq, unless another song or a clr
            // came first.
            System.Threading.Tasks.Task.Delay(1500).ContinueWith(_ =>
            {
                if (_songSerial != iSerial) return; // a new song superseded - never rewind it
                string sXmlSnapshot;
                lock (objResendDoc) { SetSongAge(resendSong); resendSong.SetAttribute("Seq", NextSeq()); sXmlSnapshot = objResendDoc.OuterXml; }
                UDPBlast(iUDPSendPort, sXmlSnapshot);
            });
        }

        // The song as sent over the network: the whole song if it fits, else the song
        // without its Lrc elements if that fits, else null
        private string SongForNetwork(System.Xml.XmlDocument doc)
        {
            string xml = doc.OuterXml;
            int iBytes = System.Text.Encoding.UTF8.GetByteCount(xml);
            // Sizes are UTF-8 bytes. For example, a 62000-byte song is over 60000, so its Lrc
            // elements are removed. If what remains is 20000 bytes it fits under 65000 and is
            // sent.
            if (iBytes <= NET_SONG_MAX_BYTES) return xml;

            // The deep clone leaves the caller's document whole.
            var objLean = (System.Xml.XmlDocument)doc.CloneNode(true);
            // Copied to a list first, because removing nodes while walking the XmlNodeList result
            // would skip entries.
            foreach (System.Xml.XmlNode objOldLrc in System.Linq.Enumerable.ToList(System.Linq.Enumerable.Cast<System.Xml.XmlNode>(objLean.SelectNodes("Song/Lrc"))))
                objOldLrc.ParentNode.RemoveChild(objOldLrc);
            xml = objLean.OuterXml;
            int iLeanBytes = System.Text.Encoding.UTF8.GetByteCount(xml);
            if (iLeanBytes <= UDP_MAX_BYTES)
            {
                Module1.LogQuietly("Song too large for one network message (" + iBytes + " bytes): sent to network displays without its LRC lyrics", Module1.LogLevels.Warning);
                return xml;
            }

            Module1.LogQuietly("Song too large for one network message (" + iLeanBytes + " bytes without LRC lyrics): not sent to network displays", Module1.LogLevels.Warning);
            return null;
        }

        #endregion


        #region "Display and Message Preparations"

        private void PrepMode()
        {
            // present mode

            cmbMode1.Items.Clear();
            cmbMode1.Items.Add("1");
            cmbMode1.Items.Add("2");
            cmbMode1.Items.Add("3");
            cmbMode1.SelectedIndex = 0;

            // present mode

            cmbMode.Items.Clear();
            cmbMode.Items.Add("Automatic");
            cmbMode.Items.Add("Simple");
            cmbMode.Items.Add("Lyrics");
            cmbMode.Items.Add("Media");
            cmbMode.Items.Add("Lyrics + Media");
            cmbMode.Items.Add("Hybrid: Data + Data");
            cmbMode.Items.Add("Hybrid: Data + Data + Media");
            cmbMode.Items.Add("Hybrid: Lyrics + Lyrics");
            cmbMode.Items.Add("HD Video");
            cmbMode.Items.Add("HD Video fullscreen");
            cmbMode.SelectedIndex = 0;
        }

        private void PrepDisplay()
        {
            objQuamenoMsg.Load();
            string s = "";

            // banner

            cmbMsg1.Items.Clear();
            cmbMsg2.Items.Clear();
            cmbMsg3.Items.Clear();
            cmbMsg4.Items.Clear();

            cmbBanner1.Items.Clear();

            // messages

            cmbMsg1.Items.Add("1");
            cmbMsg1.Items.Add("2");
            cmbMsg1.Items.Add("3");
            cmbMsg1.SelectedIndex = 0;

            cmbMsg2.Items.Add("1");
            cmbMsg2.Items.Add("2");
            cmbMsg2.Items.Add("3");
            cmbMsg2.SelectedIndex = 0;

            cmbMsg3.Items.Add("1");
            cmbMsg3.Items.Add("2");
            cmbMsg3.Items.Add("3");
            cmbMsg3.SelectedIndex = 0;

            cmbMsg4.Items.Add("1");
            cmbMsg4.Items.Add("2");
            cmbMsg4.Items.Add("3");
            cmbMsg4.SelectedIndex = 0;

            cmbBanner1.Items.Add("1");
            cmbBanner1.Items.Add("2");
            cmbBanner1.Items.Add("3");
            cmbBanner1.SelectedIndex = 0;

            // transition

            cmbTransition.Items.Clear();

            cmbTransition.Items.Add("Dissolve");
            cmbTransition.Items.Add("None");
            cmbTransition.Items.Add("Random");
            cmbTransition.Items.Add("Circle");
            cmbTransition.Items.Add("Square");
            cmbTransition.Items.Add("Swipe Down");
            cmbTransition.Items.Add("Swipe Left");
            cmbTransition.Items.Add("Swipe Right");
            cmbTransition.Items.Add("Swipe Up");
            cmbTransition.Items.Add("Blinds Horizontal");
            cmbTransition.Items.Add("Blinds Vertical");

            cmbTransition.SelectedIndex = 0;

            s = objQuamenoIni.GetString("Banner", "BannerFile", "banner.bmp");
            txtBanner1.Text = s;

            s = objQuamenoMsg.GetString("Messages", "Msg1", "Saved Message 1");
            // Texts are saved HTML-encoded by DoSaveMsg1–4 and decoded here for editing.
            txtMsg1.Text = System.Net.WebUtility.HtmlDecode(s);
            // Checking the box raises CheckedChanged, which also sets the text right-to-left.
            if (objQuamenoMsg.GetInteger("Messages", "Msg1SD", 0) == 1)
            {
                chkMsg1.Checked = true;
            }

            s = objQuamenoMsg.GetString("Messages", "Msg2", "Saved Message 2");
            txtMsg2.Text = System.Net.WebUtility.HtmlDecode(s);
            if (objQuamenoMsg.GetInteger("Messages", "Msg2SD", 0) == 1)
            {
                chkMsg2.Checked = true;
            }

            s = objQuamenoMsg.GetString("Messages", "Msg3", "Saved Message 3");
            txtMsg3.Text = System.Net.WebUtility.HtmlDecode(s);
            if (objQuamenoMsg.GetInteger("Messages", "Msg3SD", 0) == 1)
            {
                chkMsg3.Checked = true;
            }

            s = objQuamenoMsg.GetString("Messages", "Msg4", "Saved Message 4");
            txtMsg4.Text = System.Net.WebUtility.HtmlDecode(s);
            if (objQuamenoMsg.GetInteger("Messages", "Msg4SD", 0) == 1)
            {
                chkMsg4.Checked = true;
            }

            s = objQuamenoIni.GetString("System", "SID", "AMPS");
            sSystemID = s;
            txtSID.Text = s;
        }

        private void NotifyIcon1_BalloonTipShown(object sender, EventArgs e)
        {
        }

        private void NotifyIcon1_Click(object sender, EventArgs e)
        {
        }

        private void DoShowQUAMENO()
        {
            // Restore properties BEFORE making it visible

            try
            {
                this.WindowState = FormWindowState.Normal;
            }
            // assume not maximized  
            catch (Exception)
            {
            }

            try
            {
                if (bTaskbarSwitch) this.ShowInTaskbar = true;
                // TopMost is set and then cleared after Show, so the form comes to the front
                // without staying above other windows.
                this.TopMost = true;
            }
            // in case tray exit  
            catch (Exception)
            {
            }

            try
            {
                this.Show(); // realize the form
                this.Focus();
                this.TopMost = false;
            }
            catch (Exception)
            {
            }
        }

        private void mnuFileExit_Click(object sender, EventArgs e)
        {
            if (ConfirmShutdown())
            {
                RemoveTrayIcon();
                Application.Exit();
            }
        }

        private bool ConfirmShutdown()
        {
            string sMsg = "Do you want to close AMPSvmm and stop sending display updates?";
            var objConfirm = frmFancyMsgBox.ShowMsg(sMsg, Microsoft.VisualBasic.MsgBoxStyle.YesNo, "AMPSvmm");
            return objConfirm == Microsoft.VisualBasic.MsgBoxResult.Yes;
        }

        private void btnSend1_Click(object sender, EventArgs e)
        {
            sDisplayID = cmbMsg1.Text;

            if (chkMsg1.Checked == true)
            {
                sScroll = "1";
            }
            else
            {
                sScroll = "0";
            }

            // Text is encoded here because SendMessage puts Value in as given.
            SendMessage(sSystemID, "tmsg", "DisplayID=\"" + sDisplayID + "\" Scroll=\"" + sScroll + "\"", System.Net.WebUtility.HtmlEncode(txtMsg1.Text));

            ShowSend();
        }

        private void btnBanner1_Click(object sender, EventArgs e)
        {
            sDisplayID = cmbBanner1.Text;
            SendMessage(sSystemID, "banner", "DisplayID=\"" + sDisplayID + "\"", System.Net.WebUtility.HtmlEncode(txtBanner1.Text));
            objQuamenoIni.WriteString("Banner", "BannerFile", txtBanner1.Text);
            objQuamenoIni.Flush();

            ShowSend();
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            lblKey.Text = "-";
            SendMessage(sSystemID, "clr", "", "");
            // reset

            sLastXML = "";
            ShowSend();
        }

        // Asks the displays to reload their rules
        private void btnReloadRules_Click(object sender, EventArgs e)
        {
            // The stamp is local time as 14 digits, one new value per second.
            SendMessage(sSystemID, "reload", "Stamp=\"" + System.DateTime.Now.ToString("yyyyMMddHHmmss") + "\"", "");
            // In LAN mode the local display queue is skipped, so only network displays reload.
            lblKey.Text = myNetwork == NetworkMode.LAN ? "Reload sent to the network displays" : "Reloading rules...";

            ShowSend();
        }

        // Sends the display zoom held in the menu item's Tag to the displays
        private void mnuToolsZoom_Click(object sender, EventArgs e)
        {
            if (!(sender is ToolStripMenuItem item)) return;
            // The Tag string becomes a number, for example "110" to 110. A missing Tag reads as 0
            // before ValidZoom.
            var iZoom = frmDisplay.ValidZoom((int)Math.Round(Microsoft.VisualBasic.Conversion.Val(item.Tag?.ToString())));
            SendMessage(sSystemID, "zoom", "DisplayID=\"0\"", iZoom.ToString());
            lblKey.Text = "Display zoom " + iZoom + "% sent";
            ShowSend();
        }

        // Show a reload report sent back from one of the network's display machines
        public void ShowReloadResult(string sResult, bool bOk)
        {
            try
            {
                // Called from other threads, so the label is updated through BeginInvoke.
                if (this.IsDisposed || !this.IsHandleCreated) return;
                this.BeginInvoke(new Action<string, bool>(ApplyReloadResult), new object[] { sResult, bOk });
            }
            catch { }
        }

        private void ApplyReloadResult(string sResult, bool bOk)
        {
            lblKey.Text = sResult;
            if (bOk)
                lblError.Visible = false;
            else
            {
                lblError.Text = sResult;
                lblError.Visible = true;
            }
        }

        private void btnSend2_Click(object sender, EventArgs e)
        {
            sDisplayID = cmbMsg2.Text;

            if (chkMsg2.Checked == true)
            {
                sScroll = "1";
            }
            else
            {
                sScroll = "0";
            }

            SendMessage(sSystemID, "tmsg", "DisplayID=\"" + sDisplayID + "\" Scroll=\"" + sScroll + "\"", System.Net.WebUtility.HtmlEncode(txtMsg2.Text));

            ShowSend();
        }

        private void btnSend3_Click(object sender, EventArgs e)
        {
            sDisplayID = cmbMsg3.Text;

            if (chkMsg3.Checked == true)
            {
                sScroll = "1";
            }
            else
            {
                sScroll = "0";
            }

            SendMessage(sSystemID, "tmsg", "DisplayID=\"" + sDisplayID + "\" Scroll=\"" + sScroll + "\"", System.Net.WebUtility.HtmlEncode(txtMsg3.Text));

            ShowSend();
        }

        private void btnSend4_Click(object sender, EventArgs e)
        {
            sDisplayID = cmbMsg4.Text;

            if (chkMsg4.Checked == true)
            {
                sScroll = "1";
            }
            else
            {
                sScroll = "0";
            }

            SendMessage(sSystemID, "tmsg", "DisplayID=\"" + sDisplayID + "\" Scroll=\"" + sScroll + "\"", System.Net.WebUtility.HtmlEncode(txtMsg4.Text));

            ShowSend();
        }

        private void Timer1_Tick(object sender, EventArgs e)
        {
            // tick
            iProgress = iProgress + 20;
            if (iProgress < 101)
            {
                ProgressBar1.Value = iProgress;
            }
            else
            {
                Timer1.Enabled = false;
                ProgressBar1.Visible = false;
            }
        }

        private void chkMsg1_CheckedChanged(object sender, EventArgs e)
        {
            if (chkMsg1.Checked == true)
            {
                txtMsg1.RightToLeft = RightToLeft.Yes;
            }
            else
            {
                txtMsg1.RightToLeft = RightToLeft.No;
            }
        }

        private void chkMsg2_CheckedChanged(object sender, EventArgs e)
        {
            if (chkMsg2.Checked == true)
            {
                txtMsg2.RightToLeft = RightToLeft.Yes;
            }
            else
            {
                txtMsg2.RightToLeft = RightToLeft.No;
            }
        }

        private void chkMsg3_CheckedChanged(object sender, EventArgs e)
        {
            if (chkMsg3.Checked == true)
            {
                txtMsg3.RightToLeft = RightToLeft.Yes;
            }
            else
            {
                txtMsg3.RightToLeft = RightToLeft.No;
            }
        }

        private void chkMsg4_CheckedChanged(object sender, EventArgs e)
        {
            if (chkMsg4.Checked == true)
            {
                txtMsg4.RightToLeft = RightToLeft.Yes;
            }
            else
            {
                txtMsg4.RightToLeft = RightToLeft.No;
            }
        }

        private void DisplayError(string serrmsg)
        {
            try
            {
                // Called from receiver/ other threads ...
                if (this.IsDisposed || !this.IsHandleCreated) return;
                this.BeginInvoke(new Action<string>(ShowError), new object[] { serrmsg });
            }
            catch { }
        }

        private void ShowError(string sErrMsg)
        {
            lblError.Text = sErrMsg;
            lblError.Visible = !string.IsNullOrEmpty(sErrMsg);
        }

        #endregion

        private void AboutToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // TopMost is off while About is open so the dialog isn't covered, then restored.
            bool bTop = this.TopMost;
            this.TopMost = false;
            var objAbout = new frmAbout();
            objAbout.ShowDialog();
            objAbout.Dispose();
            this.TopMost = bTop;
        }

        private void cmdScroll_Click(object sender, EventArgs e)
        {
            lblKey.Text = "+";
            SendMessage(sSystemID, "scroll", "", "");
            ShowSend();
        }

        private void ShutDownQUAMENOTransmitterToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (!ConfirmShutdown()) return;

            DoHideQUAMENO();
            RemoveTrayIcon();
            Application.Exit();
        }

        private void ToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            DoShowQUAMENO();
        }

        private void NotifyIcon1_MouseDown(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                DoShowQUAMENO();
            }
        }

        private void DoShowRaw()
        {
            var objRaw = new frmRawText();
            objRaw.Text = sLastTitle;
            objRaw.txtRaw.Text = sLastXML;
            objRaw.DoFormatDisplay();
            objRaw.Show();
        }

        private void lblKey_DoubleClick(object sender, EventArgs e)
        {
            // show the last song XML sent
            DoShowRaw();
        }

        private void btnMode1_Click(object sender, EventArgs e)
        {
            int iPresentMode = ReadMode();
            sDisplayID = cmbMode1.Text;
            SendMessage(sSystemID, "mode", "DisplayID=\"" + sDisplayID + "\"", iPresentMode.ToString());
            ShowSend();
        }

        private int ReadMode()
        {
            int iPresentMode = 0;
            int i = cmbMode.SelectedIndex;
            // Index and mode number match. No selection (-1) or anything past 9 sends 0.
            if (i == 0) iPresentMode = 0;      // auto
            else if (i == 1) iPresentMode = 1; // simple
            else if (i == 2) iPresentMode = 2; // lyrics 
            else if (i == 3) iPresentMode = 3; // media
            else if (i == 4) iPresentMode = 4; // lyrics + media
            else if (i == 5) iPresentMode = 5; // hybrid
            else if (i == 6) iPresentMode = 6; // hybrid + media(video)
            else if (i == 7) iPresentMode = 7; // hybrid
            else if (i == 8) iPresentMode = 8; // HD video
            else if (i == 9) iPresentMode = 9; // HD video fullscreen
            else iPresentMode = 0;             // auto
            return iPresentMode;
        }

        // Scan AMPS banner folder and populate txtBanner1 with filenames
        private void PrepBanners()
        {
            string sBannerFolder = @"C:\AMPS\vmmart\banners\";
            txtBanner1.Items.Clear();
            txtBanner1.AutoCompleteCustomSource.Clear();

            if (System.IO.Directory.Exists(sBannerFolder))
            {
                // Only file names go into the list. The displays are sent the name alone.
                foreach (string sFile in Microsoft.VisualBasic.FileIO.FileSystem.GetFiles(sBannerFolder))
                {
                    string sFileName = System.IO.Path.GetFileName(sFile);
                    txtBanner1.Items.Add(sFileName);
                    txtBanner1.AutoCompleteCustomSource.Add(sFileName);
                }

                txtBanner1.AutoCompleteMode = AutoCompleteMode.SuggestAppend;
                txtBanner1.AutoCompleteSource = AutoCompleteSource.CustomSource;
            }
            else
            {
                txtBanner1.AutoCompleteMode = AutoCompleteMode.None;
            }
        }

        private void txtMsg1_Validated(object sender, EventArgs e)
        {
            DoSaveMsg1();
        }

        private void DoSaveMsg1()
        {
            int iScroll = 0;
            if (chkMsg1.Checked)
            {
                iScroll = 1;
            }
            else
            {
                iScroll = 0;
            }
            objQuamenoMsg.WriteString("Messages", "Msg1", System.Net.WebUtility.HtmlEncode(txtMsg1.Text));
            objQuamenoMsg.WriteInteger("Messages", "Msg1SD", iScroll);
            objQuamenoMsg.Flush();
        }

        private void txtMsg2_Validated(object sender, EventArgs e)
        {
            DoSaveMsg2();
        }

        private void DoSaveMsg2()
        {
            int iScroll = 0;
            if (chkMsg2.Checked)
            {
                iScroll = 1;
            }
            else
            {
                iScroll = 0;
            }
            objQuamenoMsg.WriteString("Messages", "Msg2", System.Net.WebUtility.HtmlEncode(txtMsg2.Text));
            objQuamenoMsg.WriteInteger("Messages", "Msg2SD", iScroll);
            objQuamenoMsg.Flush();
        }

        private void txtMsg3_Validated(object sender, EventArgs e)
        {
            DoSaveMsg3();
        }

        private void DoSaveMsg3()
        {
            int iScroll = 0;
            if (chkMsg3.Checked)
            {
                iScroll = 1;
            }
            else
            {
                iScroll = 0;
            }
            objQuamenoMsg.WriteString("Messages", "Msg3", System.Net.WebUtility.HtmlEncode(txtMsg3.Text));
            objQuamenoMsg.WriteInteger("Messages", "Msg3SD", iScroll);
            objQuamenoMsg.Flush();
        }

        private void txtMsg4_Validated(object sender, EventArgs e)
        {
            DoSaveMsg4();
        }

        private void DoSaveMsg4()
        {
            int iScroll = 0;
            if (chkMsg4.Checked)
            {
                iScroll = 1;
            }
            else
            {
                iScroll = 0;
            }
            objQuamenoMsg.WriteString("Messages", "Msg4", System.Net.WebUtility.HtmlEncode(txtMsg4.Text));
            objQuamenoMsg.WriteInteger("Messages", "Msg4SD", iScroll);
            objQuamenoMsg.Flush();
        }
    }
}
