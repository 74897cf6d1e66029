// ReSharper disable StringLiteralTypo
// ReSharper disable InconsistentNaming
// ReSharper disable RedundantExplicitArrayCreation

using System;
using System.Collections.Generic;
using System.Collections.Concurrent;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using System.Xml;
using Microsoft.VisualBasic;

namespace VMMSHOW
{
    internal static class Module1
    {
        public static string sRootBanners;
        public static string sRootTitles;
        public static string sRootNames;
        public static string sRootLyrics;

        public const string PATH_QUAMENO = @"C:\AMPS\quameno\";
        public const string PATH_XML = @"C:\AMPS\quameno\xml\";
        public const string PATH_DATABASE = @"C:\AMPS\database\quameno\";
        public const string PATH_LOG = @"C:\AMPS\LOG\";
        public const string PATH_BANNERS = @"C:\AMPS\vmmart\banners\";
        public const string PATH_BACKGROUNDS = @"C:\AMPS\vmmart\backgrounds\";
        public const string PATH_BACKGROUNDS_ANNOUNCE = @"C:\AMPS\vmmart\backgrounds-announce\";
        public const string PATH_EXTRA = @"C:\AMPS\vmmart\extra\";
        public const string PATH_VMMPLAY = @"C:\AMPS\vmmplay\";

        // Win32 API
       [DllImport("user32.dll")]
        private static extern uint GetDpiForWindow(IntPtr hwnd);

        [DllImport("user32.dll")]
        private static extern uint GetDpiForSystem();

        public static NetworkMode myNetwork = NetworkMode.None;

        // Local (same-process) renderer: the UI thread drops control messages here instead
        // of a self-addressed UDP socket, and a dedicated thread drains it. No loopback.
        public static readonly ConcurrentQueue<string> LocalMessages = new ConcurrentQueue<string>();
        public static QUAMENORules.Rules rulesImages;
        public static QUAMENORules.VideoRules rulesVideos;

        public static frmDisplay fDisplayForm = null;

        public static QUAMENORules.RuleList _RuleList;
        public static QUAMENORules.RuleList _RuleListV;
        public static string sName;
        public static string sSystemID;
        public static string sPublicLanguage;
        public static string sDisplayLanguage;
        public static bool bLanguageOverride = false;
        public static string sTickerLanguage;
        public static int iDisplayMode = 0;
        public static bool bNoBanner = false;
        public static bool bNoTicker = false;
        public static bool bNewClear = false;
        public static bool bNewScroll = false;
        public static bool bNewTransition = false;
        public static int iNewTransition = 0;
        public static bool bDebug = false;
        public static int iLog = (int)LogLevels.Information;
        public static int iModeSet = 0;
        public static int iModeCurrent = 0;
        public static int iModeLast = -1;
        public static long lPlayTotal = 10L;
        public static bool bAnnounce = true;
        public static int iAnnounceLength = 10;
        public static int iSlideDuration = 5;
        public static PicFadeMode mySlideFade = PicFadeMode.None;
        public static BackImageMode myBackImageMode = BackImageMode.None;
        public static string sBackgroundImage = "";
        public static BackImageMode myCurtainBackImageMode = BackImageMode.None;
        public static string sCurtainBackgroundImage = "";
        public static BackImageMode myBlankScreenImageMode = BackImageMode.None;
        public static string sBlankScreenImage = "";
        public static Color colorStageBackground = Color.Black;
        public static Color colorCurtainBackground = Color.Black;
        public static Color colorBlankScreen = Color.Black;
        public static bool bHighPerfFade = true;
        public static bool bAnnounceHot = false;
        public static int iUDPPort = 8081;
        public static int iStationID = 1;
        public static string sBannerPath;
        public static string sBannerFile;
        public static bool bNewMessage = false;
        public static string sTickerMessage;
        public static int iTickerDirection = 0;
        public static bool bBannerBottom = true;
        public static float iTickerPPS = 35f;
        public static int iScrollDir;
        public static XmlNode PendingSong = null;
        public static frmStartup fStartupForm = null;
        public static XmlNode SongNode = null;
        public static XmlNode LastNode = null;
        public static bool bNewMode = false;
        public static int iNewMode = 0;
        public static bool bNewZoom = false;
        public static int iNewZoom = 100;
        public static bool bNewBanner = false;
        public static string sBannerFileNew = "";
        public static string sCurtainTitleE;
        public static string sCurtainSubE;
        public static string sCurtainTitleH;
        public static string sCurtainSubH;
        public static string sV4ES;
        public static string sV4E1;
        public static string sV4E2;
        public static string sV4E3;
        public static string sV4E4;
        public static string sV4E5;
        public static string sV4E1alias = "";
        public static string sV4E2alias = "";
        public static string sV4E3alias = "";
        public static string sV4E4alias = "";
        public static string sV4E5alias = "";
        public static string sV4HS;
        public static string sV4H1;
        public static string sV4H2;
        public static string sV4H3;
        public static string sV4H4;
        public static string sV4H5;
        public static string sV4H1alias = "";
        public static string sV4H2alias = "";
        public static string sV4H3alias = "";
        public static string sV4H4alias = "";
        public static string sV4H5alias = "";
        public static clsIni objQuamenoIni = new clsIni(PATH_XML + "display.ini");
        public static clsIni objQuamenoMsg = new clsIni(PATH_XML + "messages.ini");
        public static Color colorTicker;
        public static Color colorTickerBG;
        public static Color colorCurtain;
        public static Color colorCurtainBG;
        public static bool bCurtainTransparent;
        public static bool bCurtainShadow;
        public static Color colorCurtainSubTitle;
        public static Color colorCurtainSubTitleBG;
        public static bool bCurtainSubTitleTransparent;
        public static bool bCurtainSubTitleShadow;
        public static MyFontProperties _MyFontProperties = new MyFontProperties();
        public static frmDebug fDebug = new frmDebug();
        public static int iRuleCount = 0;
        public static int iRuleCountV = 0;
        public static UserType1 oDisplay = new UserType1();

        public enum NetworkMode
        {
            None = 0,
            Off = None,
            LAN = 1,
            Both = 2
        }

        // Fisher-Yates bag so the same random transition rarely appears twice running.
        private static readonly Random _fadeRnd = new Random();
        private static readonly List<PicFadeMode> _fadeBag = new List<PicFadeMode>();

        public struct UserType2
        {
            public int[] UDFkey;
            public string[] UDFName;
            public int Count;
            public bool[] bMedia;
        }
        public class UserType1
        {
            public long dbKey;
            public long Length;
            public string DisplayTitle;
            public string CurtainTitle;
            public string CurtainSubTitle;
            public string hCurtainTitle;
            public string hCurtainSubTitle;
            public string Title;
            public string Title2;
            public string Type;
            public string SubTitle;
            public bool Notes;
            public object NotesData;
            public bool Lyrics;
            public object LyricsData;
            public bool LyricsFile;
            public string LyricsDoc;
            public string hDisplayTitle;
            public string hTitle;
            public string hTitle2;
            public string hType;
            public string hSubTitle;
            public bool hNotes;
            public object hNotesData;
            public bool hLyrics;
            public object hLyricsData;
            public bool hLyricsFile;
            public string hLyricsDoc;
            public bool HasLyrics;
            public string LrcText = "";
            public string hLrcText = "";
            public string valE1;
            public string valE2;
            public string valE3;
            public string valE4;
            public string valE5;
            public string valH1;
            public string valH2;
            public string valH3;
            public string valH4;
            public string valH5;

            /// <summary>
            /// This resets the shared oDisplay, not the instance it is called on. Length goes back
            /// to 10 rather than 0, and NotesData and the h fields become empty strings.
            /// </summary>
            public void Clear()
            {
                oDisplay.dbKey = 0L;
                oDisplay.DisplayTitle = "";
                oDisplay.hDisplayTitle = "";
                oDisplay.Title = "";
                oDisplay.hTitle = "";
                oDisplay.Title2 = "";
                oDisplay.hTitle2 = "";
                oDisplay.Type = "";
                oDisplay.hType = "";
                oDisplay.Length = 10L;
                oDisplay.Notes = false;
                oDisplay.NotesData = "";
                oDisplay.LyricsDoc = "";
                oDisplay.LyricsFile = false;
                oDisplay.hNotes = false;
                oDisplay.hNotesData = "";
                oDisplay.hLyricsDoc = "";
                oDisplay.hLyricsFile = false;
                oDisplay.LrcText = "";
                oDisplay.hLrcText = "";
                oDisplay.HasLyrics = false;
                oDisplay.valE1 = "";
                oDisplay.valE2 = "";
                oDisplay.valE3 = "";
                oDisplay.valE4 = "";
                oDisplay.valE5 = "";
                oDisplay.valH1 = "";
                oDisplay.valH2 = "";
                oDisplay.valH3 = "";
                oDisplay.valH4 = "";
                oDisplay.valH5 = "";
            }
        }

        public enum PicFadeMode
        {
            None = 0,
            Fade,
            Random,
            Circle,
            Square,
            SwipeDown,
            SwipeLeft,
            SwipeRight,
            SwipeUp,
            BlindsHorizontal,
            BlindsVertical
        }

        public enum BackImageMode
        {
            None = 0,
            Center,
            Fill,
            Tile,
            SolidColor
        }

        // iLog is a ceiling: a message is written when its level is on it or lower.
        // 0 writes nothing, 3 (the default) writes everything but Debug.
        public enum LogLevels
        {
            None = 0,
            Severe = 1,
            Warning = 2,
            Information = 3,
            Debug = 4
        }
        public static Module1.UserType2 oDLabels;

        public static void RemoveTrayIcons()
        {
            // Only the transmitter draws notify icons.
            try
            {
                // The open forms are copied to a list first, so removing an icon can't change the
                // collection while it is being walked.
                var open = Application.OpenForms.Cast<Form>().ToList();
                foreach (var f in open)
                {
                    frmTransmitMain tx = f as frmTransmitMain;
                    if (tx != null)
                    {
                        tx.RemoveTrayIcon();
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        // Fonts and panels are laid out in physical pixels. A window that comes up on a
        // screen at a different scale than the system's gets DPI-scaled a second time,
        // which grows its fonts and clips its panels. Refit after the window has actually
        // been placed.
        public static void FitToScreenDpi(Form f)
        {
            try
            {
                if (f == null || !f.IsHandleCreated) return;
                uint dpi = GetDpiForWindow(f.Handle);      // the DPI the window was scaled at
                uint system = GetDpiForSystem();           // the DPI the layout was authored at
                // No refit is needed when the window is already at the system DPI or WinForms
                // already reports the window's DPI. A zero from either call means the DPI is
                // unknown and nothing is done.
                if (dpi == 0 || system == 0 || dpi == system || DeviceDpiOf(f) == (int)dpi) return;
                Point loc = f.Location;
                Size before = f.Size;
                Screen primary = Screen.PrimaryScreen;     // force a per-monitor DPI pass now
                // Moving the window onto the primary screen and back forces Windows to rescale it.
                // Both assignments are needed, since setting only the old location is a no-op.
                f.Location = new Point(primary.WorkingArea.Left + 20, primary.WorkingArea.Top + 20);
                f.Location = loc;
                // The cycle can change the window's size; keep it centred where it was and
                // inside the working area of its screen.
                var wa = Screen.FromPoint(loc).WorkingArea;
                // The window is recentred by half the size change. A window 1000 wide that grows
                // to 1200 moves 100 pixels left.
                int nx = loc.X - (f.Width - before.Width) / 2;
                int ny = loc.Y - (f.Height - before.Height) / 2;
                // The window is clamped right and bottom first, then left and top, so a window
                // larger than the working area ends up aligned to its top-left corner.
                nx = Math.Max(wa.Left, Math.Min(nx, wa.Right - f.Width));
                ny = Math.Max(wa.Top, Math.Min(ny, wa.Bottom - f.Height));
                f.Location = new Point(nx, ny);
            }
            catch (Exception ex) { LogQuietly(ex); }
        }
        // Control.DeviceDpi, or 96 under Mono, whose Windows Forms has no DeviceDpi and draws at
        // 96 dpi: the missing member throws when the method naming it is compiled.
        public static int DeviceDpiOf(Control c)
        {
            try { return ReadDeviceDpi(c); } catch (MissingMethodException) { return 96; }
        }
        private static int ReadDeviceDpi(Control c) { return c.DeviceDpi; }

        public static PicFadeMode GetRandomFade()
        {
            // Fisher-Yates bag: every transition comes once per round, so the same one
            // rarely comes back-to-back.
            if (_fadeBag.Count == 0)
            {
                _fadeBag.Add(PicFadeMode.Fade);
                _fadeBag.Add(PicFadeMode.Circle);
                _fadeBag.Add(PicFadeMode.Square);
                _fadeBag.Add(PicFadeMode.SwipeDown);
                _fadeBag.Add(PicFadeMode.SwipeLeft);
                _fadeBag.Add(PicFadeMode.SwipeRight);
                _fadeBag.Add(PicFadeMode.SwipeUp);
                _fadeBag.Add(PicFadeMode.BlindsHorizontal);
                _fadeBag.Add(PicFadeMode.BlindsVertical);
                // This is a standard Fisher-Yates shuffle: i runs from 8 down to 1, j is drawn
                // from 0 to i, and every order is equally likely.
                for (int i = _fadeBag.Count - 1; i > 0; i--)
                {
                    int j = _fadeRnd.Next(i + 1);
                    PicFadeMode t = _fadeBag[i];
                    _fadeBag[i] = _fadeBag[j];
                    _fadeBag[j] = t;
                }
            }
            // Transitions are taken from the end of the list, so RemoveAt does not shift the rest.
            var pick = _fadeBag[_fadeBag.Count - 1];
            _fadeBag.RemoveAt(_fadeBag.Count - 1);
            return pick;
        }

        private static bool bListening = false;

        // Identifies this instance. The transmitter multicasts songs on the LAN, and on
        // one host that same packet also comes back on loopback; the origin lets the
        // receiving loop leave a control message it already got locally alone.
        public static readonly string sOrigin = Guid.NewGuid().ToString("N");
        public static readonly AutoResetEvent LocalMessagesSignal = new AutoResetEvent(false);

        // Ceiling on a local backlog. Beyond it, messages collapse to the latest of their kind.
        private const int LOCAL_QUEUE_MAX = 500;

        // CollapseLocalQueue can run on more than one thread; two dequeuing concurrently
        // would split the backlog between them.
        private static readonly object _collapseLock = new object();
        private static readonly Regex regexOperation = new Regex("Operation=\"([^\"]*)\"", RegexOptions.Compiled);

        public static void UDPListen()
        {
            // The flag keeps a second call from starting another listener on the same port.
            if (bListening) return;
            bListening = true;
            // GetData owns its port and its own failure handling, on a thread of its own.
            var oThread = new Thread(GetData)
            {
                IsBackground = true
            };
            oThread.Start();
        }

        // Queues a control message for this process's renderer.
        public static void EnqueueLocal(string sMessage)
        {
            // The collapse runs before this message is added, so the new message always survives,
            // placed after the collapsed backlog.
            if (LocalMessages.Count >= LOCAL_QUEUE_MAX)
            {
                // The queue stays bounded: messages collapse to the latest of their kind,
                // the rest keep their order.
                CollapseLocalQueue();
            }
            LocalMessages.Enqueue(sMessage);
            LocalMessagesSignal.Set();
        }

        // Collapses a full backlog to the latest message of each kind, in arrival order,
        // followed by a single reload if any was queued.
        private static void CollapseLocalQueue()
        {
            lock (_collapseLock)
            {
                // The count is checked again inside the lock. A thread that waited while another
                // collapsed the queue then finds it short and returns without dequeuing.
                if (LocalMessages.Count < LOCAL_QUEUE_MAX) return;
                var latest = new Dictionary<string, KeyValuePair<int, string>>();
                var reloads = new List<string>();
                string m;
                int seq = 0;
                // Messages enqueued by other threads during the drain are also swept in and
                // collapsed with the rest.
                while (LocalMessages.TryDequeue(out m))
                {
                    seq++;
                    string kind = LocalMessageKind(m);
                    if (kind == "reload")
                    {
                        // Every reload does the same full reload, so one is enough.
                        if (reloads.Count == 0) reloads.Add(m);
                        continue;
                    }
                    // A later message of the same kind replaces the earlier one but keeps its own,
                    // later sequence number. The survivors therefore come back ordered by when
                    // their latest copy arrived.
                    latest[kind] = new KeyValuePair<int, string>(seq, m);
                }
                // Back in arrival order, the reload last.
                foreach (var x in latest.Values.OrderBy(x => x.Key)) LocalMessages.Enqueue(x.Value);
                foreach (string r in reloads) LocalMessages.Enqueue(r);
            }
        }

        private static void GetData()
        {
            if (myNetwork == NetworkMode.None)
            {
                // No UDP socket at all: every message is local.
                LocalMessageLoop();
                return;
            }

            // In Both mode, local messages get a second thread, and _procLock keeps the two loops
            // from handling messages at the same time.
            if (myNetwork == NetworkMode.Both)
            {
                // Local messages get their own loop beside the network loop.
                new Thread(LocalMessageLoop) { IsBackground = true, Name = "QUAMENO local messages" }.Start();
            }

            // Retry the bind for as long as the process lives: another program may hold
            // the port for a while.
            UdpClient udpServer = null;
            bool listenFailed = false;
            int bindAttempts = 0;
            while (udpServer == null)
            {
                try
                {
                    // Binding without an address listens on every interface, which lets it hear
                    // LAN multicast as well as loopback.
                    udpServer = new UdpClient(iUDPPort);
                    // The 4 MB buffer lets bursts queue in the kernel while a message is being
                    // handled under the lock. If the size is refused, the default buffer is kept.
                    try { udpServer.Client.ReceiveBufferSize = 4194304; }
                    catch (Exception) { }
                }
                catch (Exception ex)
                {
                    // Only the first bind failure is logged. Retries every five seconds would
                    // otherwise fill the log.
                    if (!listenFailed) LogQuietly(ex);
                    listenFailed = true;
                    bindAttempts++;
                    // After some failed attempts, say so on screen.
                    if (bindAttempts == 3) ShowListenProblem(ex.Message);
                    Thread.Sleep(5000);
                }
            }
            string lastError = "";
            while (true)
            {
                try
                {
                    IPEndPoint RemoteIpEndPoint = null;
                    byte[] content = udpServer.Receive(ref RemoteIpEndPoint);
                    // Stamp the arrival as soon as the packet comes off the socket.
                    long received = modLrcClock.LrcNow();
                    ProcUDPCommand(Encoding.UTF8.GetString(content), true, received);
                }
                catch (Exception ex)
                {
                    // Log each distinct failure once, and pause so a failing receive
                    // doesn't spin.
                    string key = ex.GetType().Name + ": " + ex.Message;
                    if (key != lastError)
                    {
                        lastError = key;
                        LogQuietly(ex);
                    }
                    // The 50 ms pause caps a persistent receive failure at about twenty attempts a
                    // second.
                    Thread.Sleep(50);
                }
            }
        }

        // Shown once, on a thread of its own, after the bind has failed several times.
        // Says the channel is taken and how to clear it.
        private static void ShowListenProblem(string sError)
        {
            try
            {
                var t = new Thread(() =>
                {
                    try
                    {
                        // The channel number is the port minus 8080, so port 8082 is shown as
                        // channel 2. The config only allows 8081 to 8083, which gives channels 1
                        // to 3.
                        MessageBox.Show("This display can't receive songs: network channel " + (iUDPPort - 8080).ToString() + " (UDP port " + iUDPPort.ToString() + ") is in use by another program." + "\r\n\r\n" + sError + "\r\n\r\nIt keeps trying. Close the other program, or pick another network channel on the transmitter and the displays.", "AMPSvmm", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly);
                    }
                    catch (Exception)
                    { }
                })
                { IsBackground = true };
                // MessageBox needs an STA thread. DefaultDesktopOnly lets the box show without an
                // owning form.
                t.SetApartmentState(ApartmentState.STA);
                t.Start();
            }
            catch (Exception) { }
        }

        // The renderer without a socket: drains the local queue.
        private static void LocalMessageLoop()
        {
            ProcessLocalBacklog();
            while (true)
            {
                // The one-second timeout means a message enqueued without its signal being seen
                // still gets drained within a second.
                LocalMessagesSignal.WaitOne(1000);
                string m = null;
                while (LocalMessages.TryDequeue(out m))
                {
                    // A bad local message is logged and skipped. The loop never stops.
                    try { ProcUDPCommand(m, false); }
                    catch (Exception ex) { LogQuietly(ex); }
                }
            }
        }

        // Played once, before the loop: what the queue holds at start-up collapses to the
        // latest message of each kind, scrolls are dropped and a reload is only queued.
        private static void ProcessLocalBacklog()
        {
            var latest = new Dictionary<string, KeyValuePair<int, string>>();
            string m;
            int seq = 0;
            bool bReload = false;
            while (LocalMessages.TryDequeue(out m))
            {
                seq++;
                string kind = LocalMessageKind(m);
                if (kind == "reload")
                {
                    bReload = true;
                    continue;
                }
                // Scrolls are dropped from the start-up backlog because a scroll only moves what
                // is already on screen, and there is nothing on screen yet.
                if (kind == "scroll")
                {
                    continue;
                }
                latest[kind] = new KeyValuePair<int, string>(seq, m);
            }
            // The reload is queued before the backlog is replayed, so the replay runs against the
            // current rules while the reload is still pending.
            if (bReload)
            {
                modReloadRules.QueueRulesReload("");
            }
            foreach (var x in latest.Values.OrderBy(x => x.Key))
            {
                try { ProcUDPCommand(x.Value, false); }
                catch (Exception ex) { LogQuietly(ex); }
            }
        }

        private static string LocalMessageKind(string sMsg)
        {
            Match match = regexOperation.Match(sMsg);
            // A message with no Operation attribute gets the kind "", so all such messages
            // collapse to one.
            string op = match.Success ? match.Groups[1].Value : "";
            // Song and clr share one kind, so whichever of the two came last wins. A clear after a
            // song removes the song, and a song after a clear replaces the clear.
            if (op == "Song" || op == "clr")
                return "song";
            return op;
        }

        // No DTD processing and no resolver, whatever the .NET version's defaults; network
        // input is also capped in size.
        private static XmlDocument LoadMessage(string sMessage, bool bFromNetwork)
        {
            var settings = new XmlReaderSettings
            {
                DtdProcessing = DtdProcessing.Prohibit,
                XmlResolver = null,
                MaxCharactersInDocument = (bFromNetwork ? 200000 : 0)
            };
            var doc = new XmlDocument { XmlResolver = null };
            using (var sr = new StringReader(sMessage))
            using (var xr = XmlReader.Create(sr, settings))
            {
                doc.Load(xr);
            }
            return doc;
        }

        // Ids already acted on. Keyed by the transmitter's origin so two transmitters with
        // equal sequence numbers are not mistaken for each other's retries.
        private static readonly string[] _seenMessages = new string[SEEN_MESSAGES];
        private static int _seenNext = 0;
        private const int SEEN_MESSAGES = 64;

        /// <summary>
        /// A message without Seq is never treated as a duplicate and takes no slot in the ring.
        /// </summary>
        private static bool SeenBefore(XmlElement e)
        {
            string seq = e.GetAttribute("Seq");
            if (string.IsNullOrEmpty(seq)) return false;
            string key = e.GetAttribute("Origin") + "|" + seq;
            // This is a linear scan over at most 64 keys, cheap at the rate control messages
            // arrive.
            if (Array.IndexOf(_seenMessages, key) >= 0) return true;
            _seenMessages[_seenNext] = key;
            // The ring holds the last 64 ids. The 65th id overwrites the oldest, so a retry
            // arriving after 64 newer messages is handled again.
            _seenNext = (_seenNext + 1) % SEEN_MESSAGES;
            return false;
        }

        // One message at a time, whichever thread got it.
        private static readonly object _procLock = new object();
        internal static readonly object RulesSwapLock = new object();

        private static void ProcUDPCommand(string sMessage, bool bFromNetwork, long receivedTicks = 0)
        {
            lock (_procLock) ProcUDPCommandCore(sMessage, bFromNetwork, receivedTicks);
        }

        // receivedTicks is the Stopwatch reading taken when the packet came off the
        // socket; zero for local messages.
        private static void ProcUDPCommandCore(string sMessage, bool bFromNetwork, long receivedTicks = 0)
        {
            // A malformed document throws out of here. The network loop logs the exception and
            // pauses, and the local loops log it and move on.
            XmlDocument xmlDocument = LoadMessage(sMessage, bFromNetwork);
            XmlElement documentElement = xmlDocument.DocumentElement;
            // Messages carry the SystemID of the transmitter that sent them, and only those
            // matching this display's SID are handled. A message without the attribute is compared
            // as an empty string, so it passes only when sSystemID is also null or empty.
            if ((documentElement.GetAttribute("SystemID") ?? "") != (sSystemID ?? ""))
            {
                // Another transmitter's channel. Keep quiet about the ordinary case.
                if (bDebug) ShowDebug(sSystemID + " message ignored.");
                return;
            }
            // A message this instance originated locally comes back here when it was also
            // multicast; anything carrying this origin and arriving off the network is the
            // loopback of it.
            if (bFromNetwork && (documentElement.GetAttribute("Origin") ?? "") == (sOrigin ?? "")) return;
            // Only network messages are de-duplicated. Local messages come off an in-process queue
            // and are never retried, so they skip the ring.
            if (bFromNetwork && SeenBefore(documentElement)) return;
            switch (documentElement.GetAttribute("Operation") ?? "")
            {
                case "Song":
                    XmlNode xmlNode = xmlDocument.SelectSingleNode("Song");
                    if (xmlNode == null) return;
                    // A resend of the song already on screen is dropped only when both Resend="1"
                    // and the content matches. A fresh send of the same song, without Resend, is
                    // shown again.
                    if (LastNode != null && (xmlNode.InnerXml ?? "") == (LastNode.InnerXml ?? "") && documentElement.GetAttribute("Resend") == "1")
                    {
                        // A retry of the song already shown.
                        return;
                    }
                    // Stamp this song with when AMPS4 fired it.
                    XmlNode lrcIdNode = xmlNode.SelectSingleNode("Field[@Key='" + ((int)StateSongKeys.ID).ToString() + "']");
                    if (lrcIdNode != null && long.TryParse(lrcIdNode.InnerText, System.Globalization.NumberStyles.Integer,
                        System.Globalization.CultureInfo.InvariantCulture, out long lrcSongId))
                    {
                        modLrcClock.LrcClockSongSent(lrcSongId, modLrcClock.LrcMessageOrigin(documentElement, bFromNetwork, receivedTicks));
                    }
                    SongNode = xmlNode;
                    LastNode = xmlNode;
                    bNewClear = false;
                    // PendingSong is read by another thread, so it is swapped atomically. The
                    // renderer picks up whichever song was written last.
                    Interlocked.Exchange(ref PendingSong, xmlNode);
                    break;
                case "clr":
                    SongNode = null;
                    LastNode = null;
                    // Clearing PendingSong as well as SongNode means a song queued just before the
                    // clear is not shown after it.
                    Interlocked.Exchange(ref PendingSong, null);
                    bNewClear = true;
                    break;
                case "scroll":
                    bNewScroll = true;
                    break;
                case "reload":
                    // The transmitter has saved edited rules. Queued, never done here, so
                    // the receive loop isn't blocked by the read.
                    modReloadRules.QueueRulesReload(documentElement.GetAttribute("Stamp"));
                    break;
                case "pos":
                    System.Globalization.CultureInfo c = System.Globalization.CultureInfo.InvariantCulture;
                    if (long.TryParse(documentElement.GetAttribute("SongID"), System.Globalization.NumberStyles.Integer, c, out long posId)
                        && long.TryParse(documentElement.GetAttribute("Ms"), System.Globalization.NumberStyles.Integer, c, out long posMs)
                        && posMs >= 0 && posMs <= 86400000L)
                    {
                        // A missing or unreadable Speed counts as 100, the same value the
                        // transmitter uses for normal speed.
                        if (!int.TryParse(documentElement.GetAttribute("Speed"), System.Globalization.NumberStyles.Integer, c, out int posSpeed)) posSpeed = 100;
                        // The clock steers the lyric highlight toward the reported position,
                        // allowing for how long the report took to get here.
                        modLrcClock.LrcClockReport lrcR = modLrcClock.LrcClockUpdate(posId, posMs, documentElement.GetAttribute("State"), posSpeed,
                            modLrcClock.LrcMessageOrigin(documentElement, bFromNetwork, receivedTicks));
                        // The last argument says whether the report carried a time at all. It only
                        // changes how the age is worded in the debug line.
                        ReportLrcClock(posId, posMs, documentElement.GetAttribute("State"), lrcR, documentElement.HasAttribute("Age") || documentElement.HasAttribute("Stamp"));
                    }
                    break;
                case "transition":
                    // Conversion.Val reads leading digits and ignores the rest, so "3x" gives 3
                    // and a non-numeric body gives 0.
                    iNewTransition = (int)System.Math.Round(Conversion.Val(documentElement.InnerText));
                    bNewTransition = true;
                    break;
                case "mode":
                    if ((documentElement.GetAttribute("DisplayID") ?? "") == (iStationID.ToString() ?? "") && int.TryParse(documentElement.InnerText, out int modeValue))
                    {
                        // Modes 11 to 13 are mapped onto 5 to 7, so 11 becomes 5 and 13 becomes 7.
                        // After that mapping, only 0 to 9 are accepted. Any other value, or a
                        // message for another DisplayID, leaves the mode unchanged.
                        if (modeValue >= 11 && modeValue <= 13)
                        {
                            modeValue -= 6;
                        }
                        if (modeValue >= 0 && modeValue <= 9)
                        {
                            iNewMode = modeValue;
                            bNewMode = true;
                        }
                    }
                    break;
                case "zoom":
                {
                    // DisplayID 0 zooms every display; otherwise it must name this one.
                    string zoomTarget = documentElement.GetAttribute("DisplayID");
                    // A zoom aimed at every display uses "0". The value is passed through
                    // frmDisplay.ValidZoom before it is stored, and a non-integer body is ignored.
                    if ((zoomTarget == "0" || (zoomTarget ?? "") == (iStationID.ToString() ?? "")) && int.TryParse(documentElement.InnerText, out int zoomValue))
                    {
                        iNewZoom = frmDisplay.ValidZoom(zoomValue);
                        bNewZoom = true;
                    }
                    break;
                }
                case "tmsg":
                    if ((documentElement.GetAttribute("DisplayID") ?? "") == (iStationID.ToString() ?? ""))
                    {
                        // Scroll is read with Val, so a missing attribute gives direction 0.
                        iTickerDirection = (int)System.Math.Round(Conversion.Val(documentElement.GetAttribute("Scroll")));
                        sTickerMessage = documentElement.InnerText;
                        bNewMessage = true;
                    }
                    break;
                case "banner":
                    if ((documentElement.GetAttribute("DisplayID") ?? "") == (iStationID.ToString() ?? ""))
                    {
                        // Only the file name is stored here. The banner is loaded later by whoever
                        // watches bNewBanner.
                        sBannerFileNew = documentElement.InnerText;
                        bNewBanner = true;
                    }
                    break;
            }
        }

        // The song whose LRC clock trouble has already been logged.
        private static long _lrcLoggedSongId = -1;

        private static void ReportLrcClock(long lSongId, long lMs, string sState, modLrcClock.LrcClockReport r, bool bTimed)
        {
            if (!r.Applied)
            {
                ShowDebug("LRC pos " + lSongId + " " + sState + " " + lMs + " ms: older than the last, dropped");
                return;
            }
            // A report with neither Age nor Stamp carries no time, so its age is unknown.
            var inv = System.Globalization.CultureInfo.InvariantCulture;
            string sAge = bTimed ? r.AgeMs + " ms" : "unknown (no time from AMPS4)";
            string line = "LRC pos " + lSongId + " " + sState + " " + lMs + " ms, age " + sAge;
            if (r.Compared)
            {
                // A positive ErrorMs means the lyrics were behind, a negative one ahead. The
                // magnitude is printed without its sign.
                line += ", lyrics were " + (r.ErrorMs >= 0 ? r.ErrorMs : -r.ErrorMs) + " ms "
                    + (r.ErrorMs > 0 ? "behind" : "ahead")
                    + (r.Jumped ? " (jumped: a seek, or a large slip)" : " (eased)");
            }
            line += ", clock rate " + r.Ratio.ToString("0.0000", inv);
            ShowDebug(line);

            // Each song is logged to the file at most once. A later song id re-arms the check.
            if (lSongId == _lrcLoggedSongId) return;
            // Once per song, real trouble only: lyrics off by a second or more, or a
            // report a second or more old.
            if ((r.Compared && Math.Abs(r.ErrorMs) >= 1000)
                || r.AgeMs >= 1000)
            {
                _lrcLoggedSongId = lSongId;
                LogQuietly(line, LogLevels.Information);
            }
        }

        public static void ShowDebug(string sEvent)
        {
            if (bDebug && fDebug.IsHandleCreated)
            {
                if (fDebug.InvokeRequired)
                    fDebug.BeginInvoke(new Action<string>(AddDebugLine), new object[] { sEvent });
                else
                    AddDebugLine(sEvent);
            }
            // Every debug event goes to the file whenever iLog is 4 or higher, even when the debug
            // window is closed.
            try { Log(sEvent, LogLevels.Debug); } catch { }
        }

        private static void AddDebugLine(string sEvent)
        {
            // The debug list is emptied once it passes 500 lines, reusing the queue ceiling as its
            // limit, so it never grows without bound.
            if (fDebug.lstDebug.Items.Count > LOCAL_QUEUE_MAX)
                fDebug.lstDebug.Items.Clear();
            fDebug.lstDebug.Items.Add(sEvent);
        }
        public static void Log(Exception Ex, LogLevels _LogLevel = LogLevels.Severe)
        {
            Log(Ex.Message + "\r\n" + Ex.StackTrace, _LogLevel);
        }

        // Never throws, so a failed log write inside an error handler can't escape it.
        public static void LogQuietly(Exception Ex)
        {
            try { Log(Ex, LogLevels.Severe); } catch { }
        }

        public static void LogQuietly(string message, LogLevels _LogLevel = LogLevels.Severe)
        {
            try { Log(message, _LogLevel); } catch { }
        }

        // Deletes log files older than thirty days, in its own guard: pruning is
        // housekeeping and must not take the log write down with it.
        private static void PruneOldLogs()
        {
            try
            {
                foreach (var lf in Directory.GetFiles(PATH_LOG, "QUAMENOPlayer-*.log"))
                {
                    // Age is judged by last write time, so a file appended to recently survives
                    // whatever its name says.
                    try { if ((DateTime.Now - File.GetLastWriteTime(lf)).TotalDays > 30) File.Delete(lf); } catch { }
                }
            }
            catch { }
        }

        public static void Log(string message, LogLevels _LogLevel = LogLevels.Severe)
        {
            // The level check runs before the lock, so filtered messages cost nothing.
            if ((int)_LogLevel <= iLog)
            {
                lock (LogLock)
                {
                    // One file per day, named for that day.
                    string sFile = "QUAMENOPlayer-" + DateTime.Now.ToString("yyyyMMdd") + ".log";
                    // Switch to the new day's file without restarting; the old file is
                    // closed first.
                    if (LogFile != null && !string.Equals(LogFile.Name, sFile, StringComparison.OrdinalIgnoreCase))
                    {
                        if (LogWriter != null) { LogWriter.Close(); LogWriter = null; }
                        LogFile = null;
                    }
                    if (LogFile == null)
                    {
                        System.IO.Directory.CreateDirectory(PATH_LOG);
                        // Pruning runs only when a new day's file is opened, not on every write.
                        PruneOldLogs();
                        LogFile = new FileInfo(PATH_LOG + sFile);
                    }
                    if (LogWriter == null)
                        LogWriter = LogFile.Open(System.IO.FileMode.Append, System.IO.FileAccess.Write, System.IO.FileShare.Read);
                    var data = (new UTF8Encoding(true)).GetBytes(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") + " " + _LogLevel + " " + message + "\r\n");
                    try
                    {
                        LogWriter.Write(data, 0, data.Length);
                        // Debug lines keep the file open and are flushed; any other line
                        // closes it.
                        if ((int)_LogLevel < (int)LogLevels.Debug) { LogWriter.Close(); LogWriter = null; }
                        else LogWriter.Flush();
                    }
                    catch
                    {
                        // Reopen on the next call rather than logging into a dead stream.
                        try { LogWriter.Dispose(); } catch { }
                        LogWriter = null;
                        // The failure is rethrown to the caller. LogQuietly is the variant that
                        // swallows it.
                        throw;
                    }
                }
            }
        }

        private static readonly object LogLock = new object();

        private static FileInfo LogFile = null;

        private static LogLevels LogLevel = LogLevels.Severe;

        private static FileStream LogWriter = null;

        private static bool bLogLevelRead = false;

        public static void InitializeConfig()
        {
            objQuamenoIni.Load();
            // A language given on the command line wins over the ini.
            if (!bLanguageOverride)
                sDisplayLanguage = objQuamenoIni.GetString("Display", "DisplayLanguage", "ENG");
            sPublicLanguage = objQuamenoIni.GetString("Display", "PublicLanguage", "ENG");
            sTickerLanguage = objQuamenoIni.GetString("Ticker", "TickerLanguage", "ENG");
            sSystemID = objQuamenoIni.GetString("System", "SID", "AMPS");
            iUDPPort = objQuamenoIni.GetInteger("System", "Port", 8081);
            // Only ports 8081 to 8083 are accepted. Anything else falls back to 8081, channel 1.
            if (iUDPPort < 8081 || iUDPPort > 8083)
                iUDPPort = 8081;
            iStationID = objQuamenoIni.GetInteger("System", "StationID", 1);
            // Station ids run from 1 to 3. An out-of-range id falls back to 1, and it then matches
            // the DisplayID of mode, zoom, ticker and banner messages.
            if (iStationID < 1 || iStationID > 3)
                iStationID = 1;
            bNoBanner = objQuamenoIni.GetBoolean("Banner", "HideBanner", false);
            bNoTicker = objQuamenoIni.GetBoolean("Ticker", "HideTicker", false);
            DirectoryInfo diExtra = new DirectoryInfo(PATH_EXTRA);
            if (!diExtra.Exists)
                diExtra.Create();
            DirectoryInfo diBanners = new DirectoryInfo(PATH_BANNERS);
            if (!diBanners.Exists)
                diBanners.Create();
            sBannerPath = PATH_BANNERS;
            sBannerFile = objQuamenoIni.GetString("Banner", "BannerFile", "banner.bmp");
            sTickerMessage = objQuamenoIni.GetString("Ticker", "TickerMessage", "AMPSvmm by Sample Media Co");
            iAnnounceLength = objQuamenoIni.GetInteger("Options", "AnnounceLength", 10);
            // TickerPPS is read as an integer, so fractional speeds can't be given. A value of 0
            // or below falls back to the Sleep and Pixels pair.
            float pps = objQuamenoIni.GetInteger("Ticker", "TickerPPS", 0);
            if (pps > 0f)
            {
                // The ticker's speed in pixels per second.
                iTickerPPS = pps;
            }
            else
            {
                // Legacy Sleep/Pixels derivation for files still carrying them.
                int iSleep = objQuamenoIni.GetInteger("Ticker", "Sleep", 50);
                // Sleep is floored at 15 ms and Pixels 0 becomes 1, which avoids dividing by zero
                // and a zero speed.
                if (iSleep < 15) iSleep = 15;
                int iPx = objQuamenoIni.GetInteger("Ticker", "Pixels", 1);
                if (iPx == 0) iPx = 1;
                // The speed is pixels times 1000 divided by Sleep. The defaults, 1 pixel every 50
                // ms, give 20 pixels per second, and 3 pixels every 15 ms give 200. A negative
                // Pixels value gives a negative speed, which the clamp below raises to 5.
                iTickerPPS = (float)(iPx * (1000.0 / iSleep));
            }
            // Whichever source is used, the final speed is held between 5 and 500 pixels per
            // second.
            if (iTickerPPS < 5f) iTickerPPS = 5f;
            if (iTickerPPS > 500f) iTickerPPS = 500f;
            bAnnounce = objQuamenoIni.GetBoolean("Options", "Announce", true);
            iLog = objQuamenoIni.GetInteger("System", "LogLevel", (int)LogLevels.Information);
            bBannerBottom = objQuamenoIni.GetBoolean("Banner", "BannerBottom", true);
            int iMode = objQuamenoIni.GetInteger("Display", "Mode", 0);
            // Mode is held to 0 to 9, the same range accepted from mode messages.
            if (iMode < 0 || iMode > 9) iMode = 0;
            iModeSet = iMode;
            iDisplayMode = iModeSet;
            // Clamp so a typo can't pin a slide on screen or strobe it.
            iSlideDuration = objQuamenoIni.GetInteger("Options", "SlideDuration", 5);
            // The slide duration is held between 2 and 30.
            if (iSlideDuration < 2) iSlideDuration = 2;
            if (iSlideDuration > 30) iSlideDuration = 30;
            // Background / curtain background / blank screen image and colors.
            sBackgroundImage = objQuamenoIni.GetString("Background", "BackgroundImage", "");
            sCurtainBackgroundImage = objQuamenoIni.GetString("Background", "CurtainBackgroundImage", "");
            sBlankScreenImage = objQuamenoIni.GetString("BlankScreen", "BlankScreenImage", "");
            // Colors are stored as signed ARGB integers. The default is black's ARGB value, which
            // is opaque.
            colorStageBackground = Color.FromArgb(objQuamenoIni.GetInteger("Background", "StageBackgroundColor", Color.Black.ToArgb()));
            colorCurtainBackground = Color.FromArgb(objQuamenoIni.GetInteger("Background", "CurtainBackgroundColor", Color.Black.ToArgb()));
            colorBlankScreen = Color.FromArgb(objQuamenoIni.GetInteger("BlankScreen", "BlankScreenColor", Color.Black.ToArgb()));
            bHighPerfFade = objQuamenoIni.GetBoolean("BlankScreen", "HighPerfFade", true);
        }


        public static void ReadLanguageDefaults()
        {
            sV4ES = objQuamenoIni.GetString("English", "v4es", "");
            sCurtainTitleE = objQuamenoIni.GetString("English", "CurtainTitleE", "");
            sCurtainSubE = objQuamenoIni.GetString("English", "CurtainSubE", "");
            sCurtainTitleH = objQuamenoIni.GetString("Hebrew", "CurtainTitleH", "");
            sCurtainSubH = objQuamenoIni.GetString("Hebrew", "CurtainSubH", "");
            sV4E1 = objQuamenoIni.GetString("English", "v4e1", "");
            sV4E1alias = objQuamenoIni.GetString("English", "v4e1a", "");
            sV4E2 = objQuamenoIni.GetString("English", "v4e2", "");
            sV4E2alias = objQuamenoIni.GetString("English", "v4e2a", "");
            sV4E3 = objQuamenoIni.GetString("English", "v4e3", "");
            sV4E3alias = objQuamenoIni.GetString("English", "v4e3a", "");
            sV4E4 = objQuamenoIni.GetString("English", "v4e4", "");
            sV4E4alias = objQuamenoIni.GetString("English", "v4e4a", "");
            sV4E5 = objQuamenoIni.GetString("English", "v4e5", "");
            sV4E5alias = objQuamenoIni.GetString("English", "v4e5a", "");
            sV4HS = objQuamenoIni.GetString("Hebrew", "v4hs", "");
            sV4H1 = objQuamenoIni.GetString("Hebrew", "v4h1", "");
            sV4H1alias = objQuamenoIni.GetString("Hebrew", "v4h1a", "");
            sV4H2 = objQuamenoIni.GetString("Hebrew", "v4h2", "");
            sV4H2alias = objQuamenoIni.GetString("Hebrew", "v4h2a", "");
            sV4H3 = objQuamenoIni.GetString("Hebrew", "v4h3", "");
            sV4H3alias = objQuamenoIni.GetString("Hebrew", "v4h3a", "");
            sV4H4 = objQuamenoIni.GetString("Hebrew", "v4h4", "");
            sV4H4alias = objQuamenoIni.GetString("Hebrew", "v4h4a", "");
            sV4H5 = objQuamenoIni.GetString("Hebrew", "v4h5", "");
            sV4H5alias = objQuamenoIni.GetString("Hebrew", "v4h5a", "");
        }


        public static void GetRuleCounts(ref int images, ref int videos)
        {
            // Both lists and counts are refreshed together, so the public counters always match
            // the lists last read.
            _RuleList = rulesImages.GetAllRules();
            images = _RuleList.Count;
            iRuleCount = images;
            _RuleListV = rulesVideos.GetAllRules();
            videos = _RuleListV.Count;
            iRuleCountV = videos;
        }

        // Loads an image file into a bitmap that shares nothing with the file, so the
        // file is not held open for the image's life.
        public static Bitmap LoadImageWithoutLocking(string sPath)
        {
            // Passing zero for both bounds means no scaling, only a full-size copy.
            return LoadImageFitted(sPath, 0, 0);
        }

        // Scale-to-fit load: when both bounds are given the image is scaled down to fit
        // inside them, never up. Returns null when the file is missing or unreadable.
        public static Bitmap LoadImageFitted(string sPath, int maxWidth, int maxHeight)
        {
            if (!File.Exists(sPath)) return null;
            Bitmap result = null;
            try
            {
                // The stream and the source image are both disposed before returning. new
                // Bitmap(source) and the drawn copy hold their own pixels, so the file is
                // released.
                using (var fs = new FileStream(sPath, FileMode.Open, FileAccess.Read))
                using (Image source = Image.FromStream(fs, false, false))
                {
                    double scale = 1.0;
                    if (maxWidth > 0 && maxHeight > 0)
                        scale = Math.Min(1.0, Math.Min((double)maxWidth / source.Width, (double)maxHeight / source.Height));
                    if (scale >= 1.0)
                    {
                        result = new Bitmap(source);
                    }
                    else
                    {
                        // Each side is at least 1 pixel, so an extreme aspect ratio can't produce
                        // a zero-sized bitmap.
                        int w = Math.Max(1, (int)Math.Round(source.Width * scale));
                        int h = Math.Max(1, (int)Math.Round(source.Height * scale));
                        result = new Bitmap(w, h, PixelFormat.Format32bppArgb);
                        using (Graphics g = Graphics.FromImage(result))
                        {
                            g.InterpolationMode = InterpolationMode.HighQualityBicubic;
                            g.PixelOffsetMode = PixelOffsetMode.HighQuality;
                            using (var ia = new ImageAttributes())
                            {
                                // TileFlipXY mirrors the edge pixels when the image is sampled
                                // past its border. Bicubic scaling then doesn't blend a dark or
                                // transparent fringe into the edges.
                                ia.SetWrapMode(WrapMode.TileFlipXY);
                                g.DrawImage(source, new Rectangle(0, 0, w, h), 0, 0, source.Width, source.Height, GraphicsUnit.Pixel, ia);
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
                // Any failure, such as a corrupt image or an out-of-memory error, returns null and
                // leaves no bitmap behind.
                if (result != null) result.Dispose();
                result = null;
            }
            return result;
        }
    }
}
