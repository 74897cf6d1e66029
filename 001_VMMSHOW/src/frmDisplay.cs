/*
 * Runs the show window: it lays out title, data, lyrics and picture controls scaled from a
 * 1024x768 design, applies a zoom saved in the ini file, and follows a named target screen through
 * display-setting changes. Those changes are debounced on a timer; the form hides itself when that
 * screen disappears and redraws when it returns or changes size. Loading sets up the bottom ticker
 * and banner band, the two lyrics web panes and the video player, and closes the process if FFmpeg
 * is absent. Video rules play one after another: when one ends, it is dropped if it failed or
 * ended too soon, and the next one fires either at once or after a five-second timer. Any relayout
 * that must redraw the current song sets Module1.iModeLast to -1 before calling DisplayFormat.
 */
using Microsoft.Web.WebView2.Core;
using Microsoft.Web.WebView2.WinForms;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Win32;
using SautinSoft;
using System;
using System.IO;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using ABX.VideoPlayer;
using Infragistics.Win.Misc;
using TenTec.Windows.iGridLib;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTabControl;
using VMMSHOW;
using QUAMENORules;
using static VMMSHOW.Module1;

namespace VMMSHOW
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmDisplay : System.Windows.Forms.Form
    {

        [DllImport("kernel32.dll")]
        static extern uint SetThreadExecutionState(uint esFlags);

        [DllImport("user32.dll")] static extern bool ShowWindow(IntPtr hWnd, int nCmdShow);

        /// <summary>
        /// Combined in the Load handler into one SetThreadExecutionState call.
        /// </summary>
        const uint ES_CONTINUOUS = 0x80000000;
        const uint ES_SYSTEM_REQUIRED = 0x00000001;
        const uint ES_DISPLAY_REQUIRED = 0x00000002;

        /// <summary>
        /// Passed to ShowWindow when the lost screen returns, so the form reappears without taking
        /// focus from other windows.
        /// </summary>
        const int SW_SHOWNA = 8;   /* SW_SHOWNOACTIVATE */

        private int _currentTopOffset;
        bool bLiveFeed = false;
        long iMasterTick = 0;
        bool bAnnounceCurtain = false;
        private int iSlideTick;
        private bool bLyricsValid;

        private clsPicFade _et;
        /// <summary>
        /// Both accessors are marked Synchronized, so each get and set takes a lock on this form
        /// instance.
        /// </summary>
        private clsPicFade et {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get {
                return this._et;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                this._et = value;
            }
        }

        int _LyricsTotalTimeMs = -1;
        float _LyricsPercent = 0;
        long _LyricsCurrentTick = 0;
        int _LyricsScrollSpeed = 100;
        int _Lyrics1ScrollTop = 0;
        int _Lyrics2ScrollTop = 0;
        double _Lyrics1FirstTop = -1;
        double _Lyrics2FirstTop = -1;
        int _Lyrics1LastTop = -1;
        int _Lyrics2LastTop = -1;
        double _Lyrics1DocHeight = -1;
        double _Lyrics2DocHeight = -1;
        string _lyricsToken1 = "";
        string _lyricsToken2 = "";
        private bool _browserBlank1 = true;
        private bool _browserBlank2 = true;
        private bool _LyricsHot;

        private int _lyricsRequest;
        private string _lyricsPublishKey;
        private LyricsWebPane lyricsPane1;
        private LyricsWebPane lyricsPane2;

        private Player myPlayer;

        private Overlay myOverlay;

        private Metadata myMetadata;

        TimeSpan tsClipStartTime;

        TimeSpan tsClipEndTime;

        long iMediaCurrentMs = 0L;

        int iPlayCount = 0;

        bool bActiveVideoShow = false;

        /// <summary>
        /// Device name of the screen the form should cover; while it is null or empty,
        /// RefitToScreen does nothing.
        /// </summary>
        private string _screenDevice;
        private bool _screenLost;   // the external screen went away - reported once, when it does
        private System.Windows.Forms.Timer _screenTimer;   // debounce for DisplaySettingsChanged bursts

        /// <summary>
        /// Environment.TickCount at the start of the current video; MyPlayer_MediaEnded subtracts
        /// it to spot a video that ended within 1500 ms.
        /// </summary>
        private int iVideoStartTick;
        /// <summary>
        /// Rule of the video now playing; MyPlayer_MediaEnded compares its file with LiveTrack, and
        /// DropVideo clears it when this rule is dropped.
        /// </summary>
        private Rule _videoRuleNow;
        /// <summary>
        /// Used as a one-shot: its tick stops it first, and it is started after a failed or
        /// too-short video to wait 5 seconds before the next one.
        /// </summary>
        private System.Windows.Forms.Timer VideoSkipTimer;

        private LrcView lrcView1;
        private LrcView lrcView2;
        private const int LrcOffsetDefault = 100;
        private const int LrcOffsetStep = 100;
        private const int LrcOffsetMin = -2000;
        private const int LrcOffsetMax = 5000;
        private System.Windows.Forms.ToolStripMenuItem mnuLrcTiming;
        /// <summary>
        /// Starts at LrcOffsetDefault, 100 ms.
        /// </summary>
        int _lrcOffsetMs = LrcOffsetDefault;
        private readonly Stopwatch _lyricsWatch = new Stopwatch();

        // When the lyrics first appeared
        private long _LyricsStartMs = 0L;

        private Dictionary<Control, int> _designHeights;

        // The first offending position is logged (quietly)
        private bool _mediaTickErrorLogged;
        private string _lastTickError = "";

        private readonly List<Font> _scaledFonts = new List<Font>();

        private IntPtr _tickerHandle = IntPtr.Zero;

        private System.Threading.Mutex fMutex = new System.Threading.Mutex();

        /// <summary>
        /// Starts true; together with Module1.SongNode it decides whether zoom and screen changes
        /// must redraw a song.
        /// </summary>
        bool bBlanked = true;

        /// <summary>
        /// Holds the current media's path, clip marks and position; MyPlayer_MediaPositionChanged
        /// updates it and DoPlayerEnded clears it.
        /// </summary>
        private MediaTrack LiveTrack = new MediaTrack();

        /// <summary>
        /// Requested zoom in percent; Load reads it from the ini and every value passes through
        /// ValidZoom.
        /// </summary>
        int _zoomPercent = 100;

        private readonly Stopwatch _songShown = Stopwatch.StartNew();
        private long _stopBlankedKey = -1L;
        private int _blankAfterStopSec = -1;
        private readonly Stopwatch _curtainUp = new Stopwatch();

        // Bitmaps keyed by address, so each one resolves once for the run
        private readonly System.Collections.Generic.Dictionary<string, Bitmap> _bgCache =
            new System.Collections.Generic.Dictionary<string, Bitmap>(
                System.StringComparer.OrdinalIgnoreCase);

        /// <summary>
        /// Keys compare ordinally and ignore case, so paths that differ only in letter case share
        /// one entry.
        /// </summary>
        private readonly System.Collections.Generic.Dictionary<string,
            System.Collections.Generic.KeyValuePair<bool, int>> rootChecks =
            new System.Collections.Generic.Dictionary<string,
                System.Collections.Generic.KeyValuePair<bool, int>>(
                    System.StringComparer.OrdinalIgnoreCase);

        private readonly System.Collections.Generic.HashSet<string> _rootRechecking =
            new System.Collections.Generic.HashSet<string>(System.StringComparer.OrdinalIgnoreCase);

        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.Panel pnlBottom;
        internal UltraPictureBox picBanner;
        internal System.Windows.Forms.Panel panelTicker;
        internal System.Windows.Forms.ContextMenuStrip RClickMenu;
        internal System.Windows.Forms.ToolStripMenuItem mnuClose;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator1;
        internal System.Windows.Forms.Timer TimerDisplay;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode0;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator2;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode1;
        internal System.Windows.Forms.Timer TimerAnnounce;
        internal System.Windows.Forms.ToolStripMenuItem mnuPublicLang;
        internal System.Windows.Forms.ToolStripMenuItem mnuPublicLangEng;
        internal System.Windows.Forms.ToolStripMenuItem mnuPublicLangHeb;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator3;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode2;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode3;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator4;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode5;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode7;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode4;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode6;
        internal System.Windows.Forms.Panel pnlBody;
        internal System.Windows.Forms.Panel pnlLyrics1;
        internal System.Windows.Forms.Panel pnlTitle2;
        internal ShadowLabel lblSubTitle2;
        internal ShadowLabel lblTitle2;
        internal System.Windows.Forms.Panel pnlTitle1;
        internal ShadowLabel lblSubTitle1;
        internal ShadowLabel lblTitle1;
        internal System.Windows.Forms.Panel pnlLyrics2;
        internal DoubleBufferedPictureBox picBoxD;
        internal ShadowLabel lblTitleSmall;
        internal ShadowLabel lblTitleBig;
        internal System.Windows.Forms.PictureBox picLoad;
        internal System.Windows.Forms.TableLayoutPanel pnlData1;
        internal ShadowLabel lblA5;
        internal ShadowLabel lblA1;
        internal ShadowLabel lblB1;
        internal ShadowLabel lblA2;
        internal ShadowLabel lblA3;
        internal ShadowLabel lblA4;
        internal ShadowLabel lblB2;
        internal ShadowLabel lblB3;
        internal ShadowLabel lblB4;
        internal ShadowLabel lblB5;
        internal System.Windows.Forms.TableLayoutPanel pnlData2;
        internal ShadowLabel lblD5;
        internal ShadowLabel lblD1;
        internal ShadowLabel lblD2;
        internal ShadowLabel lblD3;
        internal ShadowLabel lblD4;
        internal ShadowLabel lblC1;
        internal ShadowLabel lblC2;
        internal ShadowLabel lblC3;
        internal ShadowLabel lblC4;
        internal ShadowLabel lblC5;
        internal System.Windows.Forms.ToolStripMenuItem mnuOptions;
        internal System.Windows.Forms.ToolStripMenuItem mnuChangeFonts;
        internal System.Windows.Forms.ToolStripMenuItem mnuZoom;
        internal System.Windows.Forms.ToolStripMenuItem mnuZoom100;
        internal System.Windows.Forms.ToolStripMenuItem mnuZoom110;
        internal System.Windows.Forms.ToolStripMenuItem mnuZoom125;
        internal System.Windows.Forms.RichTextBox rText1;
        internal System.Windows.Forms.RichTextBox rText2;
        internal WebView2 lyricsBrowser1;
        internal WebView2 lyricsBrowser2;
        internal System.Windows.Forms.Timer TimerLyrics;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator5;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode8;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode9;
        internal System.Windows.Forms.Panel pnlVideo;
        internal System.Windows.Forms.Timer MediaTimer;
        internal System.Windows.Forms.PictureBox picBlkSquare;
        internal DoubleBufferedPictureBox picBackground;

        public frmDisplay() {
            // The skip timer is built before InitializeComponent, so it exists before any handler
            // that could start it.
            VideoSkipTimer = new System.Windows.Forms.Timer();
            VideoSkipTimer.Tick += VideoSkipTimer_Tick;
            VideoSkipTimer.Interval = 5000;
            this.InitializeComponent();
            // The hook sits in its own method so that a runtime lacking Form.DpiChanged fails only
            // at this call; the TypeLoadException is swallowed and the form still builds.
            try { HookDpiChanged(); } catch (TypeLoadException) { }
        }

        /// <summary>
        /// Ratio to the 1024x768 design, taking the tighter axis; for a 1920x1080 form this is
        /// min(1.875, 1.40625) = 1.40625.
        /// </summary>
        private float BaseScaleFactor => Math.Min(this.Width / 1024f, this.Height / 768f);

        /// <summary>
        /// Requested zoom, capped so that 1010 design pixels at the base scale fit within Width -
        /// 10, and never below 1.0. For 1920x1080 at 125%, the cap is 1910 / (1010 x 1.40625) =
        /// 1.345, so 1.25 stands. For 1024x768 at 125%, the cap is 1014 / 1010 = 1.004, which wins.
        /// </summary>
        private float ZoomFactor {
            get {
                float z = this._zoomPercent / 100f;
                float f = BaseScaleFactor;
                if (f > 0.0 && Width > 10) {
                    z = (float)Math.Min(z, (Width - 10) / (1010f * f));
                }
                return (float)Math.Max(1.0, z);
            }
        }

        /// <summary>
        /// Base scale times zoom; the picture box is sized from its 500x356 design size with this
        /// factor.
        /// </summary>
        private float ScreenScaleFactor => BaseScaleFactor * ZoomFactor;

        private void frmDisplay_DpiChanged(object sender, DpiChangedEventArgs e) {
            // Cancelling stops Windows Forms from rescaling the form on a DPI change; the layout
            // is derived from the form's own size instead.
            e.Cancel = true;
        }

        // Mono's Windows Forms has no DpiChanged (an OnDpiChanged override keeps the form from
        // loading there): the hook then fails when it is compiled, and nothing rescales anyway.
        private void HookDpiChanged() { DpiChanged += frmDisplay_DpiChanged; }

        /// <summary>
        /// Any value not found in ZoomLevels falls back to 100.
        /// </summary>
        public static int ValidZoom(int value) {
            if (System.Array.IndexOf(ZoomLevels, value) < 0)
                value = 100;
            return value;
        }

        /// <summary>
        /// Order matters: the value is validated, the call returns early if nothing changed, then
        /// the zoom is saved, the menu ticks are updated, fonts and data panels are rescaled, the
        /// picture is resized, and only then is a shown song redrawn.
        /// </summary>
        private void SetZoom(int iPercent) {
            iPercent = ValidZoom(iPercent);
            if (iPercent == _zoomPercent)
                return;

            _zoomPercent = iPercent;

            Module1.ShowDebug("Zoom " + iPercent + "%");

            /* The zoom is capped so the whole stage still fits left to right: say so. */
            if (Math.Abs(ZoomFactor - iPercent / 100.0f) > 0.005) {
                LogQuietly("Zoom " + iPercent + "% held to "
                    + (int)Math.Round(ZoomFactor * 100.0f)
                    + "% so the stage fits this screen's width", LogLevels.Information);
            }

            // A failed ini write is only logged; the new zoom still applies for this run.
            try {
                Module1.objQuamenoIni.WriteInteger("Display", "Zoom", _zoomPercent);
                Module1.objQuamenoIni.Flush();
            }
            catch (Exception e) {
                LogQuietly(e);
            }

            UpdateZoomMenu();

            PrepareFonts();
            ScaleDataPanels();
            picBoxD.Width = (int)Math.Round(500f * ScreenScaleFactor);
            picBoxD.Height = (int)Math.Round(356f * ScreenScaleFactor);

            // Setting iModeLast to -1 makes DisplayFormat lay out again even though the mode
            // itself is unchanged; a blanked display or one with no song is left alone.
            if (Module1.SongNode != null && !bBlanked) {
                Module1.iModeLast = -1;
                DisplayFormat();
            }
        }

        /// <summary>
        /// Only three zoom items exist; a zoom other than 100, 110 or 125 leaves all of them
        /// unchecked.
        /// </summary>
        private void UpdateZoomMenu() {
            mnuZoom100.Checked = _zoomPercent == 100;
            mnuZoom110.Checked = _zoomPercent == 110;
            mnuZoom125.Checked = _zoomPercent == 125;
        }

        private void mnuZoom_Click(object sender, EventArgs e) {
            ToolStripMenuItem item = sender as ToolStripMenuItem;
            if (item == null)
                return;

            // The menu item's Tag holds the percent; Val turns a tag that does not parse into 0,
            // which then passes through ValidZoom.
            GuardMenu(() => SetZoom((int)Math.Round(Microsoft.VisualBasic.Conversion.Val(Conversions.ToString(item.Tag)))));
        }

        /// <summary>
        /// Any exception from the action is logged and swallowed, so it does not propagate out of
        /// the menu or timer handler that called it.
        /// </summary>
        private void GuardMenu(Action work) {
            try {
                work();
            }
            catch (Exception ex) {
                Module1.LogQuietly(ex);
            }
        }

        /// <summary>
        /// The controls that CenterZoomedStage measures and moves as one block.
        /// </summary>
        private Control[] StageControls() {
            return new Control[] { pnlTitle1, pnlTitle2, pnlData1, pnlData2, pnlLyrics1, pnlLyrics2, picBoxD };
        }

        /* When the scale outgrows the screen, pull the stage back so it fits the
           space left over by the bottom panel. */
        private void CenterZoomedStage() {
            // Only zoomed layouts are re-centred, and modes 8 and above are skipped.
            if (_zoomPercent == 100 || Module1.iModeCurrent >= 8)
                return;

            // The usable band is the client height minus a visible bottom panel; when that panel
            // is docked at the top, the band starts below it.
            int cTop = 0, cHeight, cBottom;
            cHeight = this.ClientRectangle.Height;
            if (pnlBottom.Visible) {
                cHeight -= pnlBottom.Height;
                if (pnlBottom.Dock == DockStyle.Top)
                    cTop = pnlBottom.Height;
            }
            cBottom = cTop + cHeight;

            int top = int.MaxValue, bottom = int.MinValue;
            foreach (Control c in StageControls()) {
                if (!c.Visible)
                    continue;
                top = Math.Min(top, c.Top);
                bottom = Math.Max(bottom, c.Bottom);
            }
            // No visible stage control means there is nothing to move.
            if (top == int.MaxValue)
                return;

            /* Slide the picture up next to the text above it first, then shrink it
               if the stage still does not fit. */
            if (picBoxD.Visible && (bottom - top > cHeight - 8)) {
                // Finds the lowest bottom edge among visible controls lying wholly above the
                // picture, then lifts the picture to 8 px below that edge if it sits lower.
                int anchorBottom = top;
                foreach (Control c in StageControls()) {
                    if (c.Visible && !ReferenceEquals(c, picBoxD) && c.Bottom <= picBoxD.Top)
                        anchorBottom = Math.Max(anchorBottom, c.Bottom);
                }
                int nestedTop = anchorBottom + 8;
                if (nestedTop < picBoxD.Top)
                    picBoxD.Top = nestedTop;

                bottom = int.MinValue;
                foreach (Control c in StageControls()) {
                    if (c.Visible)
                        bottom = Math.Max(bottom, c.Bottom);
                }
                // Still too tall: the picture shrinks by the overflow, but never below its
                // unzoomed design height. With cHeight 900 and a 1000 px stage, over = 1000 - 892
                // = 108, so a 600 px picture becomes 492.
                if (bottom - top > cHeight - 8) {
                    int over = (bottom - top) - (cHeight - 8);
                    int floor = (int)Math.Round(356f * BaseScaleFactor);
                    picBoxD.Height = Math.Max(floor, picBoxD.Height - over);

                    bottom = int.MinValue;
                    foreach (Control c in StageControls()) {
                        if (c.Visible)
                            bottom = Math.Max(bottom, c.Bottom);
                    }
                }
            }

            // Centres the block in the band, then clamps it so 4 px margins stay top and bottom.
            // With cTop 0, cHeight 1000 and a stage 800 tall: wanted = 100, and the limit 1000 - 4
            // - 800 = 196 leaves it at 100. A stage taller than the band gets pinned at cTop + 4.
            int wanted = cTop + (cHeight - (bottom - top)) / 2;
            /* Never push the stage off the top. */
            wanted = Math.Max(cTop + 4, Math.Min(wanted, cBottom - 4 - (bottom - top)));
            int delta = wanted - top;
            if (delta == 0)
                return;

            foreach (Control c in StageControls())
                if (c.Visible)
                    c.Top = c.Top + delta;

            // Lyrics panels then stretch down to 4 px above the band's bottom, with 50 px as the
            // minimum height.
            foreach (Panel p in new Panel[] { pnlLyrics1, pnlLyrics2 })
                if (p.Visible)
                    p.Height = Math.Max(50, cBottom - 4 - p.Top);
        }

        private void frmDisplay_FormClosed(object sender, FormClosedEventArgs e) {
            // SystemEvents is static and holds its subscribers, so the handler is removed before
            // the process exits with code 0.
            SystemEvents.DisplaySettingsChanged -= OnDisplaySettingsChanged;
            Module1.RemoveTrayIcons();
            Environment.Exit(0);
        }

        /// <summary>
        /// Three height bands set the panel height, and the ticker scales by the same ratio to the
        /// 114 px base, since 300/114 = 2.631579 and 220/114 = 1.9298246. On a 2160-high form the
        /// ticker is round(61 x 2.631579) = 161 px; on a 1440-high one it is 118; at 1080 and below
        /// it is 61.
        /// </summary>
        private void SizeBottomPanel() {
            int iHeight = this.Height;
            float fScale = 1f;
            if (iHeight > 2159) {
                pnlBottom.Height = 300;
                fScale = 2.631579f;
            }
            else if (iHeight > 1080) {
                pnlBottom.Height = 220;
                fScale = 1.9298246f;
            }
            else {
                pnlBottom.Height = 114;
            }

            panelTicker.Height = (int)Math.Round(61f * fScale);
            panelTicker.Dock = DockStyle.None;
            panelTicker.Anchor = AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            panelTicker.Left = 0;
            panelTicker.Width = pnlBottom.Width;
            panelTicker.Top = pnlBottom.Height - panelTicker.Height;

            // With neither ticker nor banner shown, the whole bottom panel is hidden, which also
            // removes it from CenterZoomedStage's sums.
            if (!panelTicker.Visible && !picBanner.Visible)
                pnlBottom.Visible = false;

            // Ticker without banner: the panel shrinks to exactly the ticker's height.
            if (panelTicker.Visible && !picBanner.Visible) {
                pnlBottom.Height = panelTicker.Height;
                panelTicker.Top = 0;
            }
        }

        public void SetTargetScreen(string sDeviceName) {
            _screenDevice = sDeviceName;
        }

        private void OnDisplaySettingsChanged(object sender, EventArgs e) {
            try {
                // BeginInvoke needs a live window handle, so events arriving before the handle
                // exists or after disposal are ignored.
                if (IsDisposed || !IsHandleCreated)
                    return;
                /* Raised on another thread and often in bursts: wait until the
                   settings have settled, then look at the screen once. */
                BeginInvoke((MethodInvoker)delegate {
                    // The timer is created lazily on the UI thread. Each event stops and restarts
                    // it, so RefitToScreen runs once, 2 seconds after the last event in a burst;
                    // the tick stops the timer, making it one-shot.
                    if (_screenTimer == null) {
                        _screenTimer = new System.Windows.Forms.Timer();
                        _screenTimer.Interval = 2000;
                        _screenTimer.Tick += delegate (object s, EventArgs ev) {
                            _screenTimer.Stop();
                            GuardMenu(RefitToScreen);
                        };
                    }
                    _screenTimer.Stop();
                    _screenTimer.Start();
                });
            }
            catch (Exception ex) {
                LogQuietly(ex);
            }
        }

        private void RefitToScreen() {
            if (string.IsNullOrEmpty(_screenDevice))
                return;

            // Matches the stored device name against the current screens, ignoring case.
            Screen screen = System.Linq.Enumerable.FirstOrDefault(Screen.AllScreens,
                s => string.Equals(s.DeviceName, _screenDevice, StringComparison.OrdinalIgnoreCase));

            if (screen == null) {
                // _screenLost makes the warning, the full-screen exit and the Hide happen only on
                // the first pass after the screen disappears.
                if (!_screenLost) {
                    _screenLost = true;
                    LogQuietly("Display screen " + _screenDevice + " is gone: the display is hidden until"
                        + " it comes back", LogLevels.Warning);   /* ONCE, not once a second */
                    try {
                        if (myPlayer != null && myPlayer.FullScreen)
                            myPlayer.FullScreen = false;
                    }
                    catch (Exception e) {
                        LogQuietly(e);
                    }
                    Hide();
                }
                return;
            }

            // Read before being cleared, so the return is reported exactly once.
            bool cameBack = _screenLost;
            _screenLost = false;

            var newBounds = screen.Bounds;
            // Compares sizes only; a screen that moved but kept its size gets new bounds without a
            // full relayout.
            bool resized = Bounds.Size != newBounds.Size;
            if (Bounds != newBounds)
                Bounds = newBounds;   /* covers it whether it returned or merely changed */

            if (cameBack) {
                LogQuietly("Display screen " + _screenDevice + " is back (" + newBounds.Width + "x"
                    + newBounds.Height + ")", LogLevels.Information);
                /* Shown again without being activated */
                ShowWindow(Handle, SW_SHOWNA);
                // A returning screen of the same size needs only a redraw; a resized one falls
                // through to the full relayout below, which also redraws.
                if (!resized && Module1.SongNode != null && !bBlanked) {
                    Module1.iModeLast = -1;   /* its mode signature is untouched - an early return would skip the redraw */
                    DisplayFormat();
                }
            }

            if (!resized)
                return;

            LogQuietly("Display screen is now " + newBounds.Width + "x" + newBounds.Height
                + ": laid out again", LogLevels.Information);

            // Same rescaling sequence as SetZoom, preceded by the bottom panel, which depends on
            // the new form height.
            SizeBottomPanel();
            PrepareFonts();
            ScaleDataPanels();
            picBoxD.Width = (int)Math.Round(500f * ScreenScaleFactor);
            picBoxD.Height = (int)Math.Round(356f * ScreenScaleFactor);

            bool songShown = Module1.SongNode != null && !bBlanked;
            // The backdrop is rendered again for the new size and told whether the stage is empty,
            // before the song is drawn on top of it.
            SetBackgroundNow(RenderBackdrop(!songShown));
            if (songShown) {
                Module1.iModeLast = -1;
                DisplayFormat();
            }
        }

        private void frmDisplay_Load(object sender, EventArgs e) {
            // ES_CONTINUOUS keeps the system and display awake for as long as the process runs,
            // not just for one call.
            // kernel32 is Windows only: elsewhere the call is missing and the screen is left as it is.
            try { SetThreadExecutionState(ES_CONTINUOUS | ES_SYSTEM_REQUIRED | ES_DISPLAY_REQUIRED); }
            catch (Exception ex) when (ex is DllNotFoundException || ex is EntryPointNotFoundException) { }

            // The video and bottom panels move onto the form itself and go to the front so they
            // cover the stage; the ticker is then raised within the bottom panel.
            pnlVideo.Parent = this;
            pnlVideo.BringToFront();
            pnlBottom.Parent = this;
            pnlBottom.BringToFront();
            panelTicker.BringToFront();

            RClickMenu.Renderer = new DarkMenuRenderer();
            RClickMenu.BackColor = Color.DimGray;
            RClickMenu.ForeColor = Color.WhiteSmoke;

            Module1.fDebug.Visible = Module1.bDebug;
            panelTicker.Visible = !Module1.bNoTicker;
            picBanner.Visible = !Module1.bNoBanner;
            // Runs after the ticker and banner visibility is set, because it hides or shrinks the
            // bottom panel according to those flags.
            SizeBottomPanel();

            SystemEvents.DisplaySettingsChanged += OnDisplaySettingsChanged;

            LoadQUAMENOImage("", "", null);
            ProcessDisplayStart();
            picBoxD.Image = modPictures.newImage;
            SetLanguagePublic();

            pnlTitle2.RightToLeft = RightToLeft.Yes;
            lblTitle2.RightToLeft = RightToLeft.Yes;
            lblSubTitle2.RightToLeft = RightToLeft.Yes;
            lblTitle1.RightToLeft = RightToLeft.No;
            lblSubTitle1.RightToLeft = RightToLeft.No;
            lblTitle1.ShrinkToFit = true;
            lblTitle2.ShrinkToFit = true;
            lblSubTitle1.ShrinkToFit = true;
            lblSubTitle2.ShrinkToFit = true;

            // The saved zoom must be loaded before the picture box is sized from
            // ScreenScaleFactor.
            _zoomPercent = ValidZoom(Module1.objQuamenoIni.GetInteger("Display", "Zoom", 100));
            UpdateZoomMenu();
            picBoxD.Width = (int)Math.Round(500f * ScreenScaleFactor);
            picBoxD.Height = (int)Math.Round(356f * ScreenScaleFactor);

            Module1.ShowDebug("QUAMENO Start");
            Module1.ShowDebug("Listening to Network");
            Module1.ShowDebug("System ID = " + Module1.sSystemID);
            Module1.ShowDebug("Display ID = " + Module1.iStationID);
            if (Module1.bAnnounce)
                Module1.ShowDebug("Announcements ON");
            else
                Module1.ShowDebug("Announcements OFF");
            Module1.ShowDebug("Image Rule Count " + Module1.iRuleCount);
            Module1.ShowDebug("Video Rule Count " + Module1.iRuleCountV);
            Module1.ShowDebug("Slide Duration " + Module1.iSlideDuration);

            DisplayBlank();
            CheckBoxModeDisplayMenuUpdate();
            ScrubMenu();
            PrepareFonts();

            TimerDisplay.Interval = 1000;
            TimerDisplay.Enabled = true;

            rText1.Visible = false;
            rText2.Visible = false;

            LyricsWebPane.Logger = sMessage => Module1.LogQuietly(sMessage, Module1.LogLevels.Severe);
            lyricsPane1 = new LyricsWebPane(lyricsBrowser1, "lyrics1");
            lyricsPane2 = new LyricsWebPane(lyricsBrowser2, "lyrics2");
            // A pane may replace its WebView2; these handlers keep the form's browser fields
            // pointing at the pane's current view.
            lyricsPane1.ViewReplaced += (s, ev) => { lyricsBrowser1 = lyricsPane1.View; };
            lyricsPane2.ViewReplaced += (s, ev) => { lyricsBrowser2 = lyricsPane2.View; };
            lyricsBrowser1.Visible = true;
            lyricsBrowser2.Visible = true;

            // Only 0, 1 and 2 are accepted; anything else becomes 1 before the cast to
            // ScrollStyles.
            int iScrollBar = Module1.objQuamenoIni.GetInteger("Lyrics", "ScrollBar", 1);
            if (iScrollBar != 0 && iScrollBar != 2)
                iScrollBar = 1;
            LyricsWebPane.ScrollStyles scrollStyle = (LyricsWebPane.ScrollStyles)iScrollBar;
            lyricsPane1.ScrollStyle = scrollStyle;
            lyricsPane2.ScrollStyle = scrollStyle;
            lyricsPane1.Initialize(RClickMenu, Module1._MyFontProperties.LyricsBackcolor);
            lyricsPane2.Initialize(RClickMenu, Module1._MyFontProperties.LyricsBackcolor);

            // The rules library asks this form whether a file's root is reachable, and reports
            // slow paths back to it through MarkRootDown.
            QUAMENORules.Rules.PathReachable = sFile => RootReachable(sFile);
            QUAMENORules.Rules.PathSlow = MarkRootDown;

            // Without FFmpeg the player cannot run, so the process exits with code 1 before
            // PreparePlayer. A failure to write the log is ignored, so the message box still
            // shows.
            if (!Player.FFmpegPresent) {
                try {
                    Module1.Log("FFmpeg (abxvp.dll and the av*.dll files) not found; quamenoShow cannot play media and is closing", Module1.LogLevels.Severe);
                }
                catch {
                }
                frmFancyMsgBox.ShowMsg("FFmpeg is required and not found.", Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "Critical Application Error", null);
                Environment.Exit(1);
            }

            PreparePlayer();
            ScaleDataPanels();
        }

        /// <summary>
        /// The player draws into pnlVideo, with audio and dragging turned off and no repeat; its
        /// end and position events drive the video show.
        /// </summary>
        private void PreparePlayer() {
            myPlayer = new Player();
            myPlayer.TimerInterval = 50;
            myPlayer.Display.Window = pnlVideo;
            myPlayer.Repeat = false;
            myPlayer.SleepDisabled = false;
            myPlayer.Audio.Enabled = false;
            myPlayer.Display.DragEnabled = false;
            myPlayer.Events.MediaEndedNotice += MyPlayer_MediaEndedNotice;
            myPlayer.Events.MediaEnded += MyPlayer_MediaEnded;
            myPlayer.Events.MediaPositionChanged += MyPlayer_MediaPositionChanged;
        }

        private void MyPlayer_MediaEndedNotice(object sender, ABX.VideoPlayer.EndedEventArgs e) {
        }

        private void MyPlayer_MediaEnded(object sender, ABX.VideoPlayer.EndedEventArgs e) {
            // Metadata is released on every stop; only a natural end or an error goes on to choose
            // the next video.
            DisposeMetadata();
            if (e.StopReason != StopReason.EndReached
                && e.StopReason != StopReason.Error) {
                return;
            }
            Rule r = _videoRuleNow;
            // Computed before DoPlayerEnded clears LiveTrack; otherwise the path would already be
            // gone. It checks that the track that ended belongs to the current rule.
            bool sameVideo = r != null && string.Equals(
                Conversions.ToString(LiveTrack.FullPath), r.File, StringComparison.OrdinalIgnoreCase);
            DoPlayerEnded();
            if (!bActiveVideoShow)
                return;
            // TickCount differences stay correct when the counter wraps, because the subtraction
            // is done in int.
            int iElapsedMs = System.Environment.TickCount - iVideoStartTick;
            // An error on the rule's own file drops every rule for that file and moves on at once.
            // A clip of that rule ending within 1500 ms drops only this rule. An unrelated error
            // or a short end waits for the 5-second timer. A normal end fires the next video right
            // away.
            if (sameVideo && e.StopReason == StopReason.Error) {
                DropVideo(r, true, "failed while playing");
                FireNextVideoSafe();
            }
            else if (sameVideo && iElapsedMs < 1500) {
                DropVideo(r, false, "ended as soon as it started (its clip marks?)");
                FireNextVideoSafe();
            }
            else if (e.StopReason == StopReason.Error || iElapsedMs < 1500)
                VideoSkipTimer.Start();
            else
                FireNextVideoSafe();
        }

        // The next video rule that is actually playable - missing ones are dropped
        private Rule NextPlayableVideo() {
            // Loops until a playable rule turns up or the list runs dry. A rule whose root is
            // unreachable is returned rather than dropped, so an offline drive does not empty the
            // show. Each missing file is dropped, which shrinks the list so the loop moves on.
            while (Module1._RuleListV != null && Module1._RuleListV.Count > 0) {
                Rule ruleNext = Module1._RuleListV.NextRule;
                if (ruleNext == null)
                    return null;

                if (!RootReachable(ruleNext.File) || FileReady(ruleNext.File))
                    return ruleNext;

                DropVideo(ruleNext, true, "missing");
            }
            return null;
        }

        private void DropVideo(Rule r, bool wholeFile, string sReason) {
            if (Module1._RuleListV != null) {
                // Walks backwards so that removing by index does not skip the entry that slides
                // into the freed slot.
                for (int i = Module1._RuleListV.Count - 1; i >= 0; i--) {
                    Rule ruleItem = Module1._RuleListV[i];
                    // Always removes this exact rule; with wholeFile, every rule naming the same
                    // file, ignoring case, goes too.
                    if (ReferenceEquals(ruleItem, r)
                        || (wholeFile && string.Equals(ruleItem.File, r.File, StringComparison.OrdinalIgnoreCase)))
                        Module1._RuleListV.Remove(i);
                }
            }

            if (wholeFile) {
                try {
                    // Only whole-file drops are passed to rulesVideos; a failure there is logged
                    // and the local drop still stands.
                    Module1.rulesVideos.DropFile(r.File);
                }
                catch (Exception ex) {
                    Module1.LogQuietly(ex);
                }
            }

            // Clearing the current rule stops a later end event from matching a video that has
            // already been dropped.
            if (ReferenceEquals(r, _videoRuleNow))
                _videoRuleNow = null;

            Module1.ShowDebug("Video dropped (" + sReason + "): " + r.File);
            Module1.LogQuietly("Video " + sReason + ", left out of the show"
                + (wholeFile ? " until it changes" : " for this song") + ": " + r.File, Module1.LogLevels.Information);
        }

        private void FireNextVideoSafe() {
            // If starting the next video throws, the exception is logged and the skip timer
            // retries after 5 seconds rather than stopping the show.
            try {
                FireNextVideo();
            }
            catch (Exception ex) {
                Module1.LogQuietly(ex);
                VideoSkipTimer.Start();
            }
        }

        private void VideoSkipTimer_Tick(object sender, EventArgs e) {
            VideoSkipTimer.Stop();
            // Checked again because the show may have stopped during the 5-second wait.
            if (bActiveVideoShow)
                FireNextVideoSafe();
        }

        private TimeSpan ClipDuration() {
            // With an end mark, the length is end minus start. Without one, it is the media length
            // minus the start, floored at zero: a 60 s file cut at 15 s gives 45 s, and one cut at
            // 70 s gives 0.
            if (LiveTrack.ClipEnd > TimeSpan.Zero)
                return LiveTrack.ClipEnd - LiveTrack.ClipStart;

            TimeSpan tsRest = myPlayer.Media.Length - LiveTrack.ClipStart;
            if (tsRest < TimeSpan.Zero)
                return TimeSpan.Zero;
            return tsRest;
        }

        private void MyPlayer_MediaPositionChanged(object sender, ABX.VideoPlayer.PositionEventArgs e) {
            if (LiveTrack.IsClip)
                LiveTrack.Duration = ClipDuration().TotalSeconds;
            else
                LiveTrack.Duration = myPlayer.Media.Length.TotalSeconds;

            // FromStart is divided by 10000, the number of 100 ns ticks in a millisecond, after
            // negatives are clamped to 0. Values above int.MaxValue are clamped before they are
            // narrowed.
            long ms = Math.Max(0L, e.FromStart) / 10000L;
            iMediaCurrentMs = ms;
            LiveTrack.CurPositionMs = (int)Math.Min(int.MaxValue, ms);
            // Adding 500 rounds to the nearest second: 2499 ms gives 2 and 2500 ms gives 3.
            LiveTrack.CurPosition = (int)Math.Min(int.MaxValue, (ms + 500L) / 1000L);
        }

        private void DisposeMetadata() {
            // Does nothing when there is no metadata. The panel's background is cleared before
            // disposal, and the field is set to null so a second call does nothing.
            if (myMetadata != null) {
                pnlVideo.BackgroundImage = null;
                myMetadata.Dispose();
                myMetadata = null;
            }
        }

        private void DoPlayerEnded() {
            // MyPlayer_MediaEnded reads LiveTrack's path before calling this, because the track is
            // empty afterwards.
            LiveTrack.Clear();
        }
    }
}
