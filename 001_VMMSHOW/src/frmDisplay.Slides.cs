/*
 * Styles the display form from the shared font settings and rotates slides and media through it.
 * PrepareFonts copies colors and flags from _MyFontProperties into Module1 and builds scaled fonts
 * for the ticker, lyric boxes, data labels, titles and context menu. Slide playback runs from
 * DoPublishNextSlide to ShowNextGoodSlide, which asks LoadSlideSource about each rule, drops
 * entries whose files are missing or unreadable, and passes a decoded image to LoadQUAMENOImage
 * for the transition. RootReachable, FileReady and MarkRootDown share the rootChecks cache, so a
 * slow or down network share is usually answered from the cache instead of stalling the UI thread.
 * DoMediaPlay starts video or audio, falling back to an error image when a file is missing or
 * won't open, and MediaTimer refreshes the track's duration each second.
 */
using static VMMSHOW.Module1;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using ABX.VideoPlayer;
using QUAMENORules;
using Rule = QUAMENORules.Rule;
using System.Media;

namespace VMMSHOW
{
    public partial class frmDisplay : System.Windows.Forms.Form
    {


        // Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // Only a managed dispose (disposing true) releases the component container; the base
            // form is disposed in either case.
            if (disposing && components is not null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Copies the ticker and curtain colors and flags from _MyFontProperties into Module1's
        /// globals, then sets fonts and colors on every display control. Each font created here by
        /// scaling is added to _scaledFonts; fonts used straight from the settings are not added.
        /// </summary>
        private void PrepareFonts()
        {
            float screenScale = ScreenScaleFactor;

            Module1.fDebug.Visible = Module1.bDebug;
            Module1.colorTicker = Module1._MyFontProperties.TickerForecolor;
            Module1.colorTickerBG = Module1._MyFontProperties.TickerBackcolor;
            Module1.colorCurtain = Module1._MyFontProperties.CurtainForecolor;
            Module1.colorCurtainBG = Module1._MyFontProperties.CurtainBackcolor;
            Module1.bCurtainTransparent = Module1._MyFontProperties.CurtainTransparent;
            Module1.bCurtainShadow = Module1._MyFontProperties.CurtainShadow;
            Module1.colorCurtainSubTitle = Module1._MyFontProperties.CurtainSubTitleForecolor;
            Module1.colorCurtainSubTitleBG = Module1._MyFontProperties.CurtainSubtitleBackcolor;
            Module1.bCurtainSubTitleTransparent = Module1._MyFontProperties.CurtainSubTitleTransparent;
            Module1.bCurtainSubTitleShadow = Module1._MyFontProperties.CurtainSubTitleShadow;
            // The list is emptied before this pass adds its fonts, so it holds only the fonts
            // built here; _lyricsPublishKey is reset along with it.
            _scaledFonts.Clear();
            _lyricsPublishKey = null;

            // theme the lyric panes with their own back color
            if (lyricsPane1 != null)
            {
                // Both panes take the lyrics back color, but only the existence of lyricsPane1 is
                // checked.
                lyricsPane1.BackColor = Module1._MyFontProperties.LyricsBackcolor;
                lyricsPane2.BackColor = Module1._MyFontProperties.LyricsBackcolor;
            }

            Color DataValueBackColor;
            Color DataValueForeColor;
            Color DataFieldBackColor;
            Color DataFieldForeColor;
            Font DataValueFont;
            Font DataFieldFont;

            // header ticker (painted by the native control)
            Font MyFont = Module1._MyFontProperties.TickerFont;
            // The ticker scale follows the form's pixel height, not ScreenScaleFactor: a height
            // over 2159 gives 2.631579, 1081 to 2159 gives 1.9298246, and 1080 or less keeps 1. A
            // 10 pt ticker font on a form 2160 high becomes about 26.3 pt.
            int iHeight = this.Height;
            float fRatio = 1f;
            if (iHeight > 2159 ) { fRatio = 2.631579f; } 
            else if (iHeight > 1080) { fRatio = 1.9298246f; }
            float tickerSize = MyFont.Size;

            if (fRatio > 1)
            {
                tickerSize = MyFont.Size * fRatio;
                MyFont = new Font(MyFont.FontFamily, tickerSize, MyFont.Style);
                _scaledFonts.Add(MyFont);
            }

            // The native ticker gets the style only once its handle exists; with a zero handle the
            // scaled font is still built and kept in _scaledFonts.
            if (_tickerHandle != IntPtr.Zero)
            {
                ModernTickerInterop.SetTickerStyle(_tickerHandle,
                    ModernTickerInterop.ColorToARGB(Module1.colorTickerBG),
                    MyFont.FontFamily.Name, tickerSize,
                    ModernTickerInterop.ColorToARGB(Module1.colorTicker));
            }

            // dedicated lyric-only fonts and colors
            MyFont = Module1._MyFontProperties.LyricsFont;
            // The lyric boxes use the lyrics font exactly as set, with no screen scaling.
            rText1.Font = MyFont;
            rText2.Font = MyFont;

            DataFieldForeColor = Module1._MyFontProperties.LyricsForecolor;
            DataFieldBackColor = Module1._MyFontProperties.LyricsBackcolor;
            // the rich text boxes need an opaque back color
            if (DataFieldBackColor.A < 255)
                DataFieldBackColor = Color.FromArgb(255, DataFieldBackColor);
            // Color.FromArgb(255, c) keeps the red, green and blue of the setting and only forces
            // alpha, so a half-transparent setting shows as its solid color.
            rText1.ForeColor = DataFieldForeColor;
            rText1.BackColor = DataFieldBackColor;
            rText2.ForeColor = DataFieldForeColor;
            rText2.BackColor = DataFieldBackColor;

            DataFieldForeColor = Module1._MyFontProperties.DataFieldForecolor;
            DataFieldBackColor = Module1._MyFontProperties.DataFieldBackcolor;
            DataFieldFont = Module1._MyFontProperties.DataFieldFont;
            // The data fonts use ScreenScaleFactor floored at 1, then multiplied by 1.5: a scale
            // of 0.8 gives 1.5 and a scale of 2 gives 3, so a 12 pt field font becomes 36 pt. The
            // same ratio is reused for the value font below.
            float dataFieldFontRatio = screenScale;
            if (dataFieldFontRatio < 1f) { dataFieldFontRatio = 1f; }
            dataFieldFontRatio *= 1.5f; // extra size for lowerthird info labels/values
            DataFieldFont = new Font(DataFieldFont.FontFamily, DataFieldFont.Size * dataFieldFontRatio, DataFieldFont.Style);
            _scaledFonts.Add(DataFieldFont);
            // All ten A and C labels share one field font, one pair of colors and the field
            // transparent and shadow flags; the B and D labels get the value style further down.
            SetLabelStyle(lblA1, DataFieldForeColor, DataFieldBackColor, DataFieldFont, Module1._MyFontProperties.DataFieldTransparent, Module1._MyFontProperties.DataFieldShadow);
            SetLabelStyle(lblA2, DataFieldForeColor, DataFieldBackColor, DataFieldFont, Module1._MyFontProperties.DataFieldTransparent, Module1._MyFontProperties.DataFieldShadow);
            SetLabelStyle(lblA3, DataFieldForeColor, DataFieldBackColor, DataFieldFont, Module1._MyFontProperties.DataFieldTransparent, Module1._MyFontProperties.DataFieldShadow);
            SetLabelStyle(lblA4, DataFieldForeColor, DataFieldBackColor, DataFieldFont, Module1._MyFontProperties.DataFieldTransparent, Module1._MyFontProperties.DataFieldShadow);
            SetLabelStyle(lblA5, DataFieldForeColor, DataFieldBackColor, DataFieldFont, Module1._MyFontProperties.DataFieldTransparent, Module1._MyFontProperties.DataFieldShadow);

            SetLabelStyle(lblC1, DataFieldForeColor, DataFieldBackColor, DataFieldFont, Module1._MyFontProperties.DataFieldTransparent, Module1._MyFontProperties.DataFieldShadow);
            SetLabelStyle(lblC2, DataFieldForeColor, DataFieldBackColor, DataFieldFont, Module1._MyFontProperties.DataFieldTransparent, Module1._MyFontProperties.DataFieldShadow);
            SetLabelStyle(lblC3, DataFieldForeColor, DataFieldBackColor, DataFieldFont, Module1._MyFontProperties.DataFieldTransparent, Module1._MyFontProperties.DataFieldShadow);
            SetLabelStyle(lblC4, DataFieldForeColor, DataFieldBackColor, DataFieldFont, Module1._MyFontProperties.DataFieldTransparent, Module1._MyFontProperties.DataFieldShadow);
            SetLabelStyle(lblC5, DataFieldForeColor, DataFieldBackColor, DataFieldFont, Module1._MyFontProperties.DataFieldTransparent, Module1._MyFontProperties.DataFieldShadow);

            DataValueForeColor = Module1._MyFontProperties.DataValueForecolor;
            DataValueBackColor = Module1._MyFontProperties.DataValueBackcolor;
            DataValueFont = Module1._MyFontProperties.DataValueFont;
            // The value font always gets a scaled copy, even at a ratio of 1.5 from a scale below
            // 1, so it is always added to _scaledFonts.
            DataValueFont = new Font(DataValueFont.FontFamily, DataValueFont.Size * dataFieldFontRatio, DataValueFont.Style);
            _scaledFonts.Add(DataValueFont);
            SetLabelStyle(lblB1, DataValueForeColor, DataValueBackColor, DataValueFont, Module1._MyFontProperties.DataValueTransparent, Module1._MyFontProperties.DataValueShadow);
            SetLabelStyle(lblB2, DataValueForeColor, DataValueBackColor, DataValueFont, Module1._MyFontProperties.DataValueTransparent, Module1._MyFontProperties.DataValueShadow);
            SetLabelStyle(lblB3, DataValueForeColor, DataValueBackColor, DataValueFont, Module1._MyFontProperties.DataValueTransparent, Module1._MyFontProperties.DataValueShadow);
            SetLabelStyle(lblB4, DataValueForeColor, DataValueBackColor, DataValueFont, Module1._MyFontProperties.DataValueTransparent, Module1._MyFontProperties.DataValueShadow);
            SetLabelStyle(lblB5, DataValueForeColor, DataValueBackColor, DataValueFont, Module1._MyFontProperties.DataValueTransparent, Module1._MyFontProperties.DataValueShadow);
            SetLabelStyle(lblD1, DataValueForeColor, DataValueBackColor, DataValueFont, Module1._MyFontProperties.DataValueTransparent, Module1._MyFontProperties.DataValueShadow);
            SetLabelStyle(lblD2, DataValueForeColor, DataValueBackColor, DataValueFont, Module1._MyFontProperties.DataValueTransparent, Module1._MyFontProperties.DataValueShadow);
            SetLabelStyle(lblD3, DataValueForeColor, DataValueBackColor, DataValueFont, Module1._MyFontProperties.DataValueTransparent, Module1._MyFontProperties.DataValueShadow);
            SetLabelStyle(lblD4, DataValueForeColor, DataValueBackColor, DataValueFont, Module1._MyFontProperties.DataValueTransparent, Module1._MyFontProperties.DataValueShadow);
            SetLabelStyle(lblD5, DataValueForeColor, DataValueBackColor, DataValueFont, Module1._MyFontProperties.DataValueTransparent, Module1._MyFontProperties.DataValueShadow);

            // Subtitle, title and small-title fonts only grow: a scale above 1 builds a scaled
            // copy, while a scale of 1 or less uses the setting's font as is, unlike the data
            // fonts, which always get the 1.5 boost.
            Font SubtitleFont = Module1._MyFontProperties.SubtitleFont;
            if (screenScale > 1.0f)
            {
                SubtitleFont = new Font(SubtitleFont.FontFamily, SubtitleFont.Size * screenScale, SubtitleFont.Style);
                _scaledFonts.Add(SubtitleFont);
            }
            lblSubTitle1.Font = SubtitleFont;
            lblSubTitle2.Font = SubtitleFont;

            // DataValueForeColor and DataValueBackColor are reused as scratch variables for the
            // subtitle and title colors from here on.
            DataValueForeColor = Module1._MyFontProperties.SubTitleForecolor;
            DataValueBackColor = Module1._MyFontProperties.SubtitleBackcolor;
            // The subtitle labels are set directly rather than through SetLabelStyle, so no
            // transparent or shadow flag is applied to them.
            lblSubTitle1.ForeColor = DataValueForeColor;
            lblSubTitle2.ForeColor = DataValueForeColor;
            lblSubTitle1.BackColor = DataValueBackColor;
            lblSubTitle2.BackColor = DataValueBackColor;

            Font TitleFont = Module1._MyFontProperties.TitleFont;
            if (screenScale > 1.0f)
            {
                TitleFont = new Font(TitleFont.FontFamily, TitleFont.Size * screenScale, TitleFont.Style);
                _scaledFonts.Add(TitleFont);
            }
            DataValueForeColor = Module1._MyFontProperties.TitleForecolor;
            DataValueBackColor = Module1._MyFontProperties.TitleBackcolor;
            SetLabelStyle(lblTitleBig, DataValueForeColor, DataValueBackColor, TitleFont, Module1._MyFontProperties.TitleTransparent, Module1._MyFontProperties.TitleShadow);

            Font SmallTitleFont = Module1._MyFontProperties.SmallTitleFont;
            if (screenScale > 1.0f)
            {
                SmallTitleFont = new Font(SmallTitleFont.FontFamily, SmallTitleFont.Size * screenScale, SmallTitleFont.Style);
                _scaledFonts.Add(SmallTitleFont);
            }
            DataValueForeColor = Module1._MyFontProperties.TitleSmallForecolor;
            DataValueBackColor = Module1._MyFontProperties.TitleSmallBackcolor;
            SetLabelStyle(lblTitleSmall, DataValueForeColor, DataValueBackColor, SmallTitleFont, Module1._MyFontProperties.TitleSmallTransparent, Module1._MyFontProperties.TitleSmallShadow);
            // lblTitle1 and lblTitle2 take the small-title font and colors together with the Title
            // transparent and shadow flags.
            SetLabelStyle(lblTitle1, DataValueForeColor, DataValueBackColor, SmallTitleFont, Module1._MyFontProperties.TitleTransparent, Module1._MyFontProperties.TitleShadow);
            SetLabelStyle(lblTitle2, DataValueForeColor, DataValueBackColor, SmallTitleFont, Module1._MyFontProperties.TitleTransparent, Module1._MyFontProperties.TitleShadow);

            // the right-click menu font follows the screen scale
            if (screenScale > 1.0f)
            {
                // The menu font scales from the system menu font rather than any setting; in the
                // unscaled branch SystemFonts.MenuFont itself is assigned and is not tracked in
                // _scaledFonts.
                Font menuFont = new Font(SystemFonts.MenuFont.FontFamily,
                    SystemFonts.MenuFont.Size * screenScale, SystemFonts.MenuFont.Style);
                _scaledFonts.Add(menuFont);
                RClickMenu.Font = menuFont;
            }
            else
            {
                RClickMenu.Font = SystemFonts.MenuFont;
            }

            // The check column is sized to the menu font's height with a 16-pixel floor: a font
            // height of 14 gives 16, and a height of 30 gives 30.
            ScaleMenuCheckMargin(RClickMenu, System.Math.Max(16, RClickMenu.Font.Height));
        }

        // matches a menu's check/image column to its row height,
        // sub-menus included
        private static void ScaleMenuCheckMargin(ToolStripDropDown menu, int iSize)
        {
            // Only items with their own drop-down are recursed into, each first taking the
            // parent's font so nested menus match the scaled size; plain items follow the parent's
            // ImageScalingSize.
            menu.ImageScalingSize = new Size(iSize, iSize);

            foreach (ToolStripItem menuItem in menu.Items)
            {
                if (menuItem is ToolStripMenuItem sub && sub.HasDropDownItems)
                {
                    sub.DropDown.Font = menu.Font;
                    ScaleMenuCheckMargin(sub.DropDown, iSize);
                }
            }
        }

        // the right-to-left layout goes on for Hebrew only
        private void SetDisplayLanguage()
        {
            // A null language is treated as empty, so it takes the left-to-right branch.
            if ((Module1.sDisplayLanguage ?? "") == "HEB")
                RClickMenu.RightToLeft = RightToLeft.Yes;
            else
                RClickMenu.RightToLeft = RightToLeft.No;
        }

        /// <summary>
        /// The dialog's ApplySettings event is wired only while the dialog is shown and unhooked
        /// before Dispose; the fonts are then reapplied once more whether or not the dialog raised
        /// ApplySettings.
        /// </summary>
        private void mnuChangeFonts_Click(object sender, EventArgs e)
        {
            frmFonts fFonts = new frmFonts();
            // The fonts dialog follows the same Hebrew-only right-to-left rule as the context
            // menu.
            if ((Module1.sDisplayLanguage ?? "") == "HEB")
                fFonts.RightToLeft = RightToLeft.Yes;

            fFonts.ApplySettings += fFonts_ApplySettings;
            GuardMenu(() => fFonts.ShowDialog());
            fFonts.ApplySettings -= fFonts_ApplySettings;
            fFonts.Dispose();
            fFonts_ApplySettings();
        }

        /// <summary>Re-sync the display to the current font settings and
        /// layout.</summary>
        public void ReapplyFonts()
        {
            fFonts_ApplySettings();
        }

        /// <summary>
        /// Fonts and colors are set on the controls first, and DisplayFormat then runs with them in
        /// place; both run inside one GuardMenu call.
        /// </summary>
        private void fFonts_ApplySettings()
        {
            GuardMenu(() => {
                PrepareFonts();
                DisplayFormat();
            });
        }

        /// <summary>
        /// Modes 8 and 9 are the ones LoadQUAMENOImage treats as a lyrics overlay, where slides
        /// swap with no transition.
        /// </summary>
        private void mnuMode8_Click(object sender, EventArgs e) { SetModeFromMenu(8); }
        private void mnuMode9_Click(object sender, EventArgs e) { SetModeFromMenu(9); }

        /// <summary>
        /// Answers whether the drive or share holding sFullPath can be reached, probing only
        /// network roots. A path GetPathRoot rejects answers false; relative paths, local drives
        /// and roots whose DriveInfo fails answer true at once. UNC roots (starting with two
        /// backslashes) and mapped network drives go through rootChecks, which keeps the last
        /// answer with the TickCount when it was taken.
        /// </summary>
        private bool RootReachable(string sFullPath)
        {
            string sRoot;
            try { sRoot = Path.GetPathRoot(sFullPath); }
            catch (Exception) { return false; }
            // An empty root means a relative path, which is never probed.
            if (string.IsNullOrEmpty(sRoot)) return true;

            if (!sRoot.StartsWith("\\\\"))
            {
                try
                {
                    // Every drive type other than Network, removable and unknown included, answers
                    // true without touching the cache.
                    if (new DriveInfo(sRoot).DriveType != DriveType.Network)
                        return true;
                }
                catch (Exception) { return true; }
            }

            bool bKnown = rootChecks.TryGetValue(sRoot, out System.Collections.Generic.KeyValuePair<bool, int> cached);
            // A cached answer less than 60000 ms old is returned as is; the subtraction runs in
            // unchecked int arithmetic, so the elapsed count stays right when
            // Environment.TickCount wraps.
            if (bKnown && Environment.TickCount - cached.Value < 60000)
                return cached.Key;

            if (bKnown && this.IsHandleCreated)
            {
                // re-probe off the UI thread rather than relying on whoever
                // asks next, so a share that comes back is picked up as it
                // returns instead of waiting for the next slide. at most one
                // probe in flight per root; this render still gets the
                // answer it had before
                if (_rootRechecking.Add(sRoot))
                {
                    // Directory.Exists runs on a pool thread, and its result is written back
                    // through BeginInvoke, so rootChecks and _rootRechecking are changed only on
                    // the UI thread. A faulted probe counts as down.
                    System.Threading.Tasks.Task.Run(() => Directory.Exists(sRoot))
                        .ContinueWith(t => {
                            bool bNow = !t.IsFaulted && t.Result;
                            // BeginInvoke throws once the form's handle is gone; the exception is
                            // swallowed, so a probe that finishes after the form has closed
                            // changes nothing.
                            try { this.BeginInvoke((System.Windows.Forms.MethodInvoker)(() => {
                                rootChecks[sRoot] = new System.Collections.Generic.KeyValuePair<bool, int>(bNow, Environment.TickCount);
                                _rootRechecking.Remove(sRoot);
                                if (!bNow)
                                    Module1.ShowDebug("Media share not reachable: " + sRoot);
                            })); } catch (Exception) { }
                        });
                }
                return cached.Key;
            }

            // A root seen for the first time, or any stale root before the form has a handle,
            // waits up to 2000 ms for the probe. A probe that does not finish in time counts as
            // down; the task is not cancelled, and its late result is ignored.
            var probe = System.Threading.Tasks.Task.Run(() => Directory.Exists(sRoot));
            bool bUp = false;
            try { bUp = probe.Wait(2000) && probe.Result; }
            catch (Exception) { bUp = false; }

            // Both up and down answers are cached, so calls for this root over the next minute
            // return without probing.
            rootChecks[sRoot] = new System.Collections.Generic.KeyValuePair<bool, int>(bUp, Environment.TickCount);
            if (!bUp)
                Module1.ShowDebug("Media share not reachable: " + sRoot);
            return bUp;
        }

        /// <summary>
        /// False for a null or empty path and for an unreachable root; otherwise File.Exists
        /// decides, and any exception counts as not present.
        /// </summary>
        private bool FileReady(string sPath)
        {
            if (string.IsNullOrEmpty(sPath)) return false;
            if (!RootReachable(sPath)) return false;

            // File.Exists never throws, it just says false when it can't
            // tell, so a dead share was being silently treated as a missing
            // file and falling through to the placeholder slide. that's
            // fine for a slide, but the clock can't afford the wait (a
            // stalled probe stalled the whole UI thread), so a slow call
            // retires its root for everyone
            int iStart = Environment.TickCount;
            bool bOk;
            try { bOk = File.Exists(sPath); }
            catch (Exception) { bOk = false; }

            // The timing covers File.Exists alone: a call that takes 1600 ms marks the root down
            // for everyone, yet still returns the answer it just got.
            if (Environment.TickCount - iStart > 1500) MarkRootDown(sPath);
            return bOk;
        }

        private void MarkRootDown(string sPath)
        {
            // after one share in the record has proven slow to answer,
            // treat it as not reachable for a while instead of paying the
            // wait every time. the clock asks the same questions every
            // second, so without this it pays the wait on every tick for
            // as long as the share stays down
            try
            {
                string sRoot = Path.GetPathRoot(sPath);
                if (!string.IsNullOrEmpty(sRoot))
                {
                    // Writing false with the current TickCount makes RootReachable answer false
                    // from the cache for the next 60000 ms; after that a root already in the cache
                    // is probed again in the background.
                    rootChecks[sRoot] = new System.Collections.Generic.KeyValuePair<bool, int>(false, Environment.TickCount);
                }

                Module1.ShowDebug("Slow share, treated as not reachable: " + sRoot);
            }
            catch (Exception) { }
        }

        /// <summary>
        /// A null rule shows the empty placeholder; only Image rules are handled, and any other
        /// rule type leaves the display as it is.
        /// </summary>
        public void LoadQUAMENO(Rule _rule)
        {
            if (_rule == null) {
                LoadQUAMENOImage("", "", null);
                return;
            }
            switch (_rule.Type) {
                case RuleType.Image:
                    LoadQUAMENOImage(_rule.File, _rule.Attribution);
                    break;
            }
        }

        // slides are decoded once, downscaled to fit the display
        private enum SlideLoad { Loaded, Missing, Unavailable, Failed }

        /// <summary>
        /// Sorts a slide into the outcome ShowNextGoodSlide acts on: Unavailable when the root is
        /// down, Missing when the file is absent or the loader returns null, Failed when decoding
        /// throws, Loaded otherwise. source is cleared first, so a non-Loaded result never carries
        /// an image. The image is fitted to picBoxD's width and height at the moment of the call.
        /// </summary>
        private SlideLoad LoadSlideSource(string sPath, ref System.Drawing.Image source)
        {
            source = null;
            if (!RootReachable(sPath)) return SlideLoad.Unavailable;
            if (!FileReady(sPath)) return SlideLoad.Missing;
            try
            {
                source = Module1.LoadImageFitted(sPath, picBoxD.Width, picBoxD.Height);
            }
            catch (Exception ex)
            {
                Module1.ShowDebug("Error loading slide image: " + ex.Message);
                return SlideLoad.Failed;
            }
            return source != null ? SlideLoad.Loaded : SlideLoad.Missing;
        }

        /// <summary>
        /// Shows one slide in picBoxD. The images held by modPictures and by the picture box are
        /// captured first so they can be released once the new slide has replaced them, and any
        /// running clsPicFade is cancelled before image state changes. A preloaded image is taken
        /// over and disposed here after SetNewImage has used it.
        /// </summary>
        public void LoadQUAMENOImage(string sPath, string caption = "", System.Drawing.Image preloaded = null)
        {
            System.Drawing.Image imgOldPic = modPictures.oldImage;
            System.Drawing.Image imgOldFG = picBoxD.Image;
            System.Drawing.Image imgOldBG = picBoxD.BackgroundImage;
            System.Drawing.Image imgOldTransition = null;

            if (et != null)
            {
                et.Cancel();
                et = null;
            }

            if (string.IsNullOrEmpty(sPath))
            {
                // stop any running dissolve before showing the empty image
                imgOldTransition = picBoxD.StopDissolve();
                // MakeEmptyImages refills both newImage and oldImage; the previous images captured
                // above are released only if nothing still refers to them.
                modPictures.MakeEmptyImages();
                picBoxD.Image = modPictures.newImage;
                picBoxD.BackgroundImage = modPictures.oldImage;
                ReleaseSlideImages(imgOldPic, imgOldFG, imgOldBG, imgOldTransition);
                return;
            }

            System.Drawing.Image source = preloaded;
            // The LoadSlideSource result is ignored here: any outcome but Loaded leaves source
            // null, and the blank resource is used with no caption, which is how an Unavailable
            // slide gets its placeholder.
            if (source is null) LoadSlideSource(sPath, ref source);
            if (source is null) {
                source = Properties.Resources.blank;
                caption = "";
            }

            try
            {
                // Every branch below shows modPictures.newImage after this call; source is
                // disposed in finally whether or not SetNewImage throws.
                modPictures.SetNewImage(picBoxD.Width, picBoxD.Height, source, caption);
            }
            finally
            {
                source.Dispose();
            }

            // In modes 8 and 9 the slide sits under the lyrics and is swapped directly. A Random
            // fade setting is resolved to one concrete mode for each slide.
            bool bLyricsOverlay = (Module1.iModeCurrent == 8 || Module1.iModeCurrent == 9);
            Module1.PicFadeMode myFade = Module1.mySlideFade;
            if (myFade == Module1.PicFadeMode.Random)
            {
                myFade = Module1.GetRandomFade();
            }

            try
            {
                // A plain Fade is the only mode that uses the picture box's own 700 ms dissolve
                // instead of clsPicFade.
                if (!bLyricsOverlay && (myFade == Module1.PicFadeMode.Fade))
                {
                    // crossfade runs on picBoxD's own dissolve, straight to
                    // newImage
                    picBoxD.DissolveToImage(modPictures.newImage, 700);
                }
                else if (!bLyricsOverlay && myFade != Module1.PicFadeMode.None)
                {
                    // stop any running dissolve before touching image state;
                    // the outgoing composite it held is released below
                    imgOldTransition = picBoxD.StopDissolve();

                    // hard swipe transitions take one outgoing image: the
                    // BackgroundImage, with the incoming slide over it as
                    // the new Image (which the transition leaves in place)
                    picBoxD.BackgroundImage = modPictures.oldImage;
                    // Dissolve is the default for any fade mode not listed in the switch.
                    modPictures.PicFade_Mode fadeMode = modPictures.PicFade_Mode.Dissolve;
                    switch (myFade)
                    {
                        case Module1.PicFadeMode.Circle:
                            fadeMode = modPictures.PicFade_Mode.Circle;
                            break;
                        case Module1.PicFadeMode.Square:
                            fadeMode = modPictures.PicFade_Mode.Square;
                            break;
                        case Module1.PicFadeMode.SwipeDown:
                            fadeMode = modPictures.PicFade_Mode.SwipeDown;
                            break;
                        case Module1.PicFadeMode.SwipeLeft:
                            fadeMode = modPictures.PicFade_Mode.SwipeLeft;
                            break;
                        case Module1.PicFadeMode.SwipeRight:
                            fadeMode = modPictures.PicFade_Mode.SwipeRight;
                            break;
                        case Module1.PicFadeMode.SwipeUp:
                            fadeMode = modPictures.PicFade_Mode.SwipeUp;
                            break;
                        case Module1.PicFadeMode.BlindsHorizontal:
                            fadeMode = modPictures.PicFade_Mode.BlindsHorizontal;
                            break;
                        case Module1.PicFadeMode.BlindsVertical:
                            fadeMode = modPictures.PicFade_Mode.BlindsVertical;
                            break;
                    }

                    // clsPicFade is given the incoming image, the target control, the name of the
                    // property it drives and the mode; it is kept in et so the next slide or the
                    // error path can cancel it.
                    et = new clsPicFade(modPictures.newImage, picBoxD, "Image", fadeMode, 25);
                    et.Start();
                }
                else
                {
                    // No transition: any dissolve is stopped and the slide is set directly, with
                    // the background cleared.
                    imgOldTransition = picBoxD.StopDissolve();
                    picBoxD.Image = modPictures.newImage;
                    picBoxD.BackgroundImage = null;
                }
            }
            catch (Exception ex)
            {
                // show the slide plainly instead of letting a failed
                // transition take the process down
                Module1.ShowDebug("Slide transition failed: " + ex.Message);
                if (et != null)
                {
                    try { et.Cancel(); } catch { }
                    et = null;
                }
                System.Drawing.Image imgDissolve = picBoxD.StopDissolve();
                // release the composite the dissolve held once the new
                // image is in place
                picBoxD.Image = modPictures.newImage;
                picBoxD.BackgroundImage = null;
                // The image StopDissolve hands back is kept for release unless it is the new slide
                // itself; if a transition image is already waiting, this one is disposed at once,
                // so only one is passed on.
                if (imgDissolve != null && imgDissolve != modPictures.newImage)
                {
                    if (imgOldTransition == null) { imgOldTransition = imgDissolve; } else { imgDissolve.Dispose(); }
                }
            }

            // newImage becomes oldImage, so the next slide's swipe transitions have it as their
            // outgoing image; ReleaseSlideImages then skips it because it is still referenced.
            modPictures.oldImage = modPictures.newImage;
            ReleaseSlideImages(imgOldPic, imgOldFG, imgOldBG, imgOldTransition);
        }

        /// <summary>Releases retired slide images that are no longer held by
        /// the picture box or by modPictures</summary>
        private void ReleaseSlideImages(params System.Drawing.Image[] images)
        {
            // An image is disposed only when it is non-null and not the current foreground,
            // background, oldImage or newImage. The comparison is by reference, so an equal but
            // distinct bitmap is still disposed.
            foreach (System.Drawing.Image imgOld in images) {
                if (imgOld != null
                    && !object.ReferenceEquals(imgOld, picBoxD.Image)
                    && !object.ReferenceEquals(imgOld, picBoxD.BackgroundImage)
                    && !object.ReferenceEquals(imgOld, modPictures.oldImage)
                    && !object.ReferenceEquals(imgOld, modPictures.newImage)) {
                    imgOld.Dispose();
                }
            }
        }

        /// <summary>
        /// Advances the slide show and resets iSlideTick. With first true it also lays down the
        /// stage background; with a null rule list it returns before doing anything, iSlideTick
        /// included.
        /// </summary>
        private void DoPublishNextSlide(bool first = false)
        {
            if (Module1._RuleList is null)
            {
                return;
            }
            if (first) {
                // on a show start the static background is rendered and
                // either dissolved in or set directly
                if (Module1.myBackImageMode == Module1.BackImageMode.SolidColor
                    || FileReady(Module1.sBackgroundImage)) {
                    // A solid color needs no file; an image mode is rendered only when its file
                    // passes FileReady, otherwise the background is cleared with null.
                    System.Drawing.Bitmap bmpBackground = RenderBackgroundBitmap(Module1.sBackgroundImage, Module1.myBackImageMode, Module1.colorStageBackground);
                    // The background dissolves in only when high-performance fading is on, no
                    // announcement is up, and the blank screen is either a solid color or a named
                    // image that is currently shown; otherwise it is set at once.
                    if (Module1.bHighPerfFade && !Module1.bAnnounce && (Module1.myBlankScreenImageMode == Module1.BackImageMode.SolidColor || !string.IsNullOrEmpty(Module1.sBlankScreenImage) && this.picBackground.Image != null)) {
                        // the blank-to-active transition: one timed dissolve
                        // on the display's own background card
                        picBackground.DissolveToImage(bmpBackground, 800);
                    } else {
                        SetBackgroundNow(bmpBackground);
                    }
                } else {
                    SetBackgroundNow(null);
                }
            }
            if (Module1._RuleList.Count == 0) {
                if (first) {
                    // empty list while live: the placeholder image
                    LoadQUAMENOImage("", "", null);
                }
                iSlideTick = 0;
                return;
            }
            // The first call still shows a list of one; later timed calls leave it showing rather
            // than reloading it on every tick.
            if (!first && Module1._RuleList.Count < 2) {
                // one picture in a timed show: nothing to advance to
                iSlideTick = 0;
                return;
            }
            ShowNextGoodSlide();
            iSlideTick = 0;
        }

        /// <summary>Picks the next playable slide and shows it. A slide whose
        /// file is missing or unreadable is dropped on the spot and the next
        /// one tried; a slide on an unreachable share is shown with the
        /// placeholder and kept in the list</summary>
        private void ShowNextGoodSlide()
        {
            // Loops until a slide is shown or the list runs out. With a single rule it reuses
            // index 0 instead of calling NextRule. Missing and Failed both drop the rule and try
            // again; when the list empties or NextRule returns null, the empty placeholder is
            // shown.
            while (Module1._RuleList.Count > 0) {
                Rule ruleNext = Module1._RuleList.Count == 1 ? Module1._RuleList[0] : Module1._RuleList.NextRule;
                if (ruleNext is null) break;

                System.Drawing.Image src = null;
                switch (LoadSlideSource(ruleNext.File, ref src)) {
                    case SlideLoad.Loaded:
                        LoadQUAMENOImage(ruleNext.File, ruleNext.Attribution, src);
                        return;
                    case SlideLoad.Unavailable:
                        // share or disk temporarily down: leave the show
                        // alone, the placeholder is right for this moment
                        LoadQUAMENOImage(ruleNext.File, ruleNext.Attribution);
                        return;
                }

                DropSlide(ruleNext);
            }

            LoadQUAMENOImage("", "", null);
        }

        /// <summary>Pulls a picture the display can't show out of the list and
        /// out of the image cache</summary>
        private void DropSlide(Rule r)
        {
            // The rule is removed at the index IndexOf finds; one not in the list is skipped. A
            // failure to drop it from rulesImages is logged and does not stop the debug line and
            // information log entry that follow.
            int iAt = Module1._RuleList.IndexOf(r);
            if (iAt >= 0) Module1._RuleList.Remove(iAt);
            try { Module1.rulesImages.DropFile(r.File); }
            catch (Exception ex)
            {
                Module1.LogQuietly(ex);
            }
            Module1.ShowDebug("Slide dropped (missing or unreadable): " + r.File);
            Module1.LogQuietly("Slide picture missing or unreadable, left out of the show until it changes: " + r.File, Module1.LogLevels.Information);
        }

        /// <summary>Applies a mode change and keeps the video state
        /// consistent. Leaving a video mode stops the player; entering one
        /// with videos in the list starts the video cycle</summary>
        private void SetNewMode(int index)
        {
            // Both iModeSet and iDisplayMode take the new index. Modes 1 to 7 stop a running video
            // show and hide the video panel, so index 3 during a video show stops the player; mode
            // 0 and modes 8 and up start the first video when video rules exist and no video show
            // is running. ScrubMenu runs in every case.
            Module1.iModeSet = index;
            Module1.iDisplayMode = index;

            if (Module1.iModeSet != 0 && Module1.iModeSet < 8) {
                if (bActiveVideoShow) {
                    bActiveVideoShow = false;
                    DoStopMedia();
                    pnlVideo.Visible = false;
                }
            } else {
                if (Module1._RuleListV is not null && Module1._RuleListV.Count > 0 && !bActiveVideoShow) {
                    FireFirstVideo();
                }
            }
            ScrubMenu();
        }

        // checks the menu item of the current mode
        private void CheckBoxModeDisplayMenuUpdate()
        {

            // For iModeSet 0 to 9 exactly one of the ten mode items ends up checked; any other
            // value leaves all of them unchecked.
            if (Module1.iModeSet == 0) { mnuMode0.Checked = true; } else { mnuMode0.Checked = false; }
            if (Module1.iModeSet == 1) { mnuMode1.Checked = true; } else { mnuMode1.Checked = false; }
            if (Module1.iModeSet == 2) { mnuMode2.Checked = true; } else { mnuMode2.Checked = false; }
            if (Module1.iModeSet == 3) { mnuMode3.Checked = true; } else { mnuMode3.Checked = false; }
            if (Module1.iModeSet == 4) { mnuMode4.Checked = true; } else { mnuMode4.Checked = false; }
            if (Module1.iModeSet == 5) { mnuMode5.Checked = true; } else { mnuMode5.Checked = false; }
            if (Module1.iModeSet == 6) { mnuMode6.Checked = true; } else { mnuMode6.Checked = false; }
            if (Module1.iModeSet == 7) { mnuMode7.Checked = true; } else { mnuMode7.Checked = false; }
            if (Module1.iModeSet == 8) { mnuMode8.Checked = true; } else { mnuMode8.Checked = false; }
            if (Module1.iModeSet == 9) { mnuMode9.Checked = true; } else { mnuMode9.Checked = false; }
        }

        public void DoMediaPlay(string path)
        {
            // The fallback image played in place of a missing file or one that won't open.
            string sBogus = @"C:\AMPS\vmmart\extra\error.jpg";
            {
                // Each call counts in iPlayCount, stops VideoSkipTimer and sets the stop reason to
                // MediaEnded before anything else. A track that is playing and paused is simply
                // resumed, and path is then ignored.
                iPlayCount += 1;
                VideoSkipTimer.Stop();
                modCommonMedia.PlayerStopReason = modCommonMedia.MediaStopReason.MediaEnded;
                if (LiveTrack.IsPlaying && LiveTrack.IsPaused) {
                    LiveTrack.IsPaused = false;
                    myPlayer.Paused = false;
                    return;
                }
                // ConditionalCompareObjectEqual applies Visual Basic comparison with text compare
                // off, so paths differing only in case count as different and are written.
                if (!Operators.ConditionalCompareObjectEqual(path, LiveTrack.FullPath, false)) {
                    LiveTrack.FullPath = path;
                }
                // The player volume is set to 0 before the previous track is stopped and the new
                // one started.
                myPlayer.Audio.Volume = 0f;
                if (myPlayer.Playing) {
                    DoStopMedia();
                }

                // iVideoStartTick records when this start began, taken before the file check so
                // the fallback path shares it.
                iVideoStartTick = Environment.TickCount;
                bool bMissingMedia = false;

                if (!FileReady(Conversions.ToString(LiveTrack.FullPath))) {
                    ShowDebug("File Missing. Media target = " + sBogus);
                    LiveTrack.FullPath = sBogus;
                    bMissingMedia = true;
                }

                // the bogus clip stands in for the spot, with its own
                // natural duration, so the rule still moves on
                if (bMissingMedia) {
                    LiveTrack.ClipStart = TimeSpan.Zero;
                    LiveTrack.ClipEnd = TimeSpan.Zero;
                } else {
                    LiveTrack.ClipStart = tsClipStartTime;
                    LiveTrack.ClipEnd = tsClipEndTime;
                }
                // A track is a clip when either bound is above zero: start 0 and end 30 s plays a
                // clip, while both zero plays the whole file. The fallback always has both zero.
                LiveTrack.IsClip = (LiveTrack.ClipStart > TimeSpan.Zero || LiveTrack.ClipEnd > TimeSpan.Zero);

                if (LiveTrack.IsClip) {
                    myPlayer.Play(Conversions.ToString(LiveTrack.FullPath), LiveTrack.ClipStart, LiveTrack.ClipEnd);
                } else {
                    myPlayer.Play(Conversions.ToString(LiveTrack.FullPath));
                }

                if (myPlayer.LastError) {

                    ShowDebug("Media Play Error.");
                    // a clip that can't be opened (moved or renamed
                    // since the playlist was made) would otherwise hang
                    // the video slot on the bogus clip. drop it from the
                    // rotation, then fire the next one
                    if (bActiveVideoShow && !bMissingMedia && _videoRuleNow is not null && string.Equals(Conversions.ToString(LiveTrack.FullPath), _videoRuleNow.File, StringComparison.OrdinalIgnoreCase)) {
                        // The rule is dropped only when a video show is active, the file was
                        // found, and the failing path matches _videoRuleNow's file ignoring case;
                        // the next video is fired through BeginInvoke so this call returns first.
                        DropVideo(_videoRuleNow, true, "won't open (" + myPlayer.LastErrorString + ")");
                        LiveTrack.IsPlaying = false;
                        if (this.IsHandleCreated) this.BeginInvoke((MethodInvoker)FireNextVideoSafe);
                        return;
                    }

                    // never leave the video slot black just because one element
                    // failed to open: fall back to the bogus clip (error.jpg),
                    // the same target a genuinely missing file uses
                    LiveTrack.Resolution = "error";
                    myPlayer.Play(sBogus);
                    if (myPlayer.LastError) {
                        // even the fallback won't open (eg codec missing), so
                        // re-arm the skip timer to try the next clip rather than
                        // parking here indefinitely
                        VideoSkipTimer.Start();
                        return;
                    }
                    LiveTrack.IsPlaying = true;
                    return;
                }

                // Audio-only media shows its metadata image zoomed in the panel; video uses the
                // image from picBlkSquare as the panel background.
                if (myPlayer.Has.AudioOnly) {
                    myMetadata = myPlayer.Media.GetMetadata();

                    pnlVideo.BackgroundImageLayout = ImageLayout.Zoom;
                    pnlVideo.BackgroundImage = myMetadata.Image;
                    LiveTrack.Resolution = "audio";
                } else {
                    // use the shared black square
                    pnlVideo.BackgroundImage = picBlkSquare.Image;
                }

                LiveTrack.CurPosition = 0d;
                LiveTrack.CurPositionMs = 0d;

                if (LiveTrack.IsClip) {
                    // Duration in seconds comes from ClipDuration for clips and from the media's
                    // full Duration otherwise.
                    LiveTrack.Duration = ClipDuration().TotalSeconds;
                } else {
                    LiveTrack.Duration = myPlayer.Media.Duration.TotalSeconds;
                }

                LiveTrack.IsPrep = true;
                LiveTrack.IsPlaying = true;
                LiveTrack.IsPaused = false;

                // MediaTimer is enabled at 1000 ms only after a successful start, never on the
                // error paths above.
                MediaTimer.Interval = 1000;
                MediaTimer.Enabled = true;
            }
        }

        /// <summary>
        /// The timer turns itself off on the first tick after IsPlaying goes false, so stopping
        /// media needs no separate timer stop.
        /// </summary>
        private void MediaTimer_Tick(object sender, EventArgs e)
        {
            if (!LiveTrack.IsPlaying) {
                MediaTimer.Enabled = false;
                return;
            }
            // keep the timer running on a failure; only the first one is logged
            try { DoTickUpdate(); }
            catch (Exception ex) { if (!_mediaTickErrorLogged) { _mediaTickErrorLogged = true;
                    Module1.LogQuietly(ex); } }
        }
        /// <summary>
        /// Recomputes the duration on every tick: clips convert ClipDuration's milliseconds to
        /// seconds, other media read Media.Length. Tick copies CurPosition only when the duration
        /// is positive, so media of unknown length leaves Tick unchanged.
        /// </summary>
        private void DoTickUpdate()
        {
            if (LiveTrack.IsClip) {
                TimeSpan ts = ClipDuration();
                LiveTrack.Duration = ts.TotalMilliseconds / 1000d;
            } else {
                LiveTrack.Duration = myPlayer.Media.Length.TotalSeconds;
            }
            if (LiveTrack.Duration > 0d) {
                LiveTrack.Tick = LiveTrack.CurPosition;
            }
            DoPaintTick();
        }

        private void DoPaintTick()
        {
        }

        /// <summary>
        /// The player is stopped only when LiveTrack says a track is playing; otherwise only the
        /// debug line is written. Clearing IsPlaying is what lets MediaTimer switch itself off on
        /// its next tick.
        /// </summary>
        private void DoStopMedia()
        {
            ShowDebug("DoStopMedia()");
            if (LiveTrack.IsPlaying) {
                myPlayer.Stop();
                LiveTrack.IsPlaying = false;
            }
        }

        private void pnlBody_Paint(object sender, PaintEventArgs e)
        {
        }

    }
}
