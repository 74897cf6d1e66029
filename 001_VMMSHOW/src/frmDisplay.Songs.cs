/*
 * Drives the song display form. A timer tick (DisplayTick) reads command flags and a queued song
 * that other code leaves in Module1, and applies banner, mode, zoom, transition, song, ticker,
 * scroll and clear requests in that order. A queued song is parsed under fMutex into
 * Module1.oDisplay and the active slide and video rule lists, with lyrics taken from embedded
 * text, the song's lyrics field or a folder lookup. DisplayBlank reduces the show to a blank
 * background, and CheckBlankAfterStop calls it a set time after a song stops. Announcements show a
 * fading curtain over a backdrop, and a watchdog closes curtains that stay up too long, while the
 * ticker is a native scroller started, stopped and fed through ModernTickerInterop.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;
using System.Net.Sockets;
using System.Threading;
using Infragistics.Win;
using Infragistics.Win.UltraWinTabControl;
using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Win32;
using System.Linq;
using Microsoft.Web.WebView2.Core;
using System.Globalization;
using static VMMSHOW.Module1;
using System.Runtime.InteropServices;

namespace VMMSHOW
{
    public partial class frmDisplay : System.Windows.Forms.Form
    {
        /// <summary>
        /// Loads a banner image from sBannerPath and swaps it into picBanner. Every outcome (the
        /// bNoBanner opt-out, a file that is not ready, a null load or an exception) ends in a
        /// debug line and not an error, so a bad banner leaves the current one showing.
        /// </summary>
        public void PublishBanner(string sBannerFileName)
        {
            // Load Banner from file and display in pb
            if (Module1.bNoBanner)
            {
                Module1.ShowDebug("Show Banner = False, Load cancelled");
                return;
            }

            Module1.ShowDebug("Load banner (" + sBannerFileName + ")");

            // Path.Combine drops sBannerPath if sBannerFileName is itself a rooted path.
            string path = Path.Combine(Module1.sBannerPath, sBannerFileName);
            if (FileReady(path))
            {
                try
                {
                    Image image = Module1.LoadImageWithoutLocking(path);
                    if (image == null)
                    {
                        Module1.ShowDebug("Banner Load Fail");
                        return;
                    }
                    // Swap, then dispose the old bitmap.
                    Image imgOld = (Image)picBanner.Image;
                    picLoad.Image = null;
                    picBanner.Image = image;
                    // The old bitmap is disposed only after picBanner holds the new one, so the
                    // control never points at a disposed image. The reference check keeps the
                    // fresh image from being disposed if the loader handed back the same instance.
                    if (imgOld != null && !object.ReferenceEquals(imgOld, image))
                    {
                        imgOld.Dispose();
                    }
                    Module1.ShowDebug("Banner Load OK");
                }
                catch (Exception)
                {
                    Module1.ShowDebug("Banner Load Fail");
                }
            }
            else
            {
                Module1.ShowDebug("Banner File Not Found");
            }
        }

        

        /// <summary>
        /// The menu close goes straight to a full teardown and process exit.
        /// </summary>
        private void mnuClose_Click(object sender, System.EventArgs e)
        {
            KillDisplay();
        }

                
        /// <summary>
        /// The ticker is stopped and its handle zeroed first, media is stopped before the player is
        /// disposed, and then tray icons, the transmit form and this form are released.
        /// Environment.Exit(0) ends the process, so any code placed after it never runs.
        /// </summary>
        private void KillDisplay()
        {
            if (_tickerHandle != IntPtr.Zero)
            {
                ModernTickerInterop.StopTicker(_tickerHandle);
                _tickerHandle = IntPtr.Zero;
            }
            DoStopMedia();
            if (myPlayer != null) { myPlayer.Dispose(); }
            // The tray icon goes down while the display connection is still open.
            Module1.RemoveTrayIcons();
            ModuleSend.fTransmitMain.Dispose();
            Dispose();
            Environment.Exit(0);
        }

        
        // Ticker ON when it was off
        // Ticker (Track) OFF when running
        public void PublishTicker()
        {
            // Acts as a toggle. When bLiveFeed is true the ticker is running, so a call stops it
            // and returns. Otherwise the call starts a fresh ticker, and it stops any existing
            // handle first, so this form never holds two ticker handles.
            if (this.bLiveFeed)
            {
                // OFF: stop ticker
                bLiveFeed = false;
                if (_tickerHandle != IntPtr.Zero)
                {
                    ModernTickerInterop.StopTicker(_tickerHandle);
                    _tickerHandle = IntPtr.Zero;
                }
                return;
            }
            bLiveFeed = true;

            // Restart ticker with current settings
            if (_tickerHandle != IntPtr.Zero)
            {
                ModernTickerInterop.StopTicker(_tickerHandle);
                _tickerHandle = IntPtr.Zero;
            }

            // Resolve theme colors and fix black-invisible issue
            Color tickerBg = Module1._MyFontProperties.TickerBackcolor;
            // Any colour whose RGB is all zero, whatever its alpha, is replaced with opaque
            // (1,1,1). That colour looks black but no longer equals black.
            if (tickerBg.ToArgb() == Color.Black.ToArgb() || (tickerBg.R == 0 && tickerBg.G == 0 && tickerBg.B == 0))
            {
                tickerBg = Color.FromArgb(255, 1, 1, 1);
            }

            uint bgArgb = ModernTickerInterop.ColorToARGB(tickerBg);
            // The panel behind the ticker gets the same adjusted background, so the two match.
            panelTicker.BackColor = tickerBg;

            // Resolve theme text color: black-invisible fix
            Color tickerFg = Module1._MyFontProperties.TickerForecolor;
            if (tickerFg.ToArgb() == Color.Black.ToArgb() || (tickerFg.R == 0 && tickerFg.G == 0 && tickerFg.B == 0))
            {
                tickerFg = Color.FromArgb(255, 1, 1, 1);
            }
            uint textArgb = ModernTickerInterop.ColorToARGB(tickerFg);

            Font tickerFont = Module1._MyFontProperties.TickerFont;

            // The font is scaled by form height. Above 2159 px the factor is 40/15.2 ≈ 2.632, from
            // 1081 to 2159 px it is 1.9298246, and otherwise it is 1. For example, a 12 pt font at
            // height 1440 becomes about 23.16 pt, and at 1080 it stays 12 pt.
            int resY = this.Height;
            float yFactor = 1f;

            if (resY > 2159)
            {
                yFactor = 40f / 15.2f;
            }
            else if (resY > 1080)
            {
                yFactor = 1.9298246f;
            }

            float fontSize = tickerFont.Size;
            if (yFactor > 1) fontSize = tickerFont.Size * yFactor;

            // iTickerDirection 1 means right-to-left, and the same value is copied into
            // iScrollDir. The message gets three trailing spaces here and in UpdateTickerMessage
            // alike.
            bool rtl = Module1.iTickerDirection == 1;
            string tickerMsg = Module1.sTickerMessage + "   ";
            
            Module1.iScrollDir = Module1.iTickerDirection;

            // The returned handle is kept in _tickerHandle. Zero means no ticker, which is the
            // value this method, UpdateTickerMessage and KillDisplay test for.
            _tickerHandle = ModernTickerInterop.StartTicker(
                panelTicker.Handle,
                tickerMsg,
                bgArgb,
                tickerFont.FontFamily.Name,
                fontSize,
                textArgb,
                Module1.iTickerPPS,
                rtl);
        }

        // Called when sTickerMessage changes (Hot-update)
        public void UpdateTickerMessage()
        {
            // With no running ticker nothing is queued. The new text is still read from
            // sTickerMessage the next time PublishTicker starts a ticker.
            if (_tickerHandle != IntPtr.Zero)
            {
                bool rtl = Module1.iTickerDirection == 1;
                ModernTickerInterop.EnqueueMessage(_tickerHandle, Module1.sTickerMessage + "   ", rtl);
            }
        }

        /// <summary>
        /// When _screenLost is set, no curtain is shown and the display mode and format are
        /// reapplied instead. Otherwise the curtain covers the full form height from the top of
        /// pnlBody, and a Hebrew display language flips its layout to right-to-left.
        /// </summary>
        private void MakeAnnouncement(string sInfo, string sInfo2)
        {
            if (_screenLost)
            {
                DisplaySetMode();
                DisplayFormat();
                return;
            }

            frmAnnounce fAnnounce = new frmAnnounce();
            int iCurtainHeight = this.Height;

            if (Module1.sDisplayLanguage == "HEB")
            {
                fAnnounce.RightToLeftLayout = true;
            }

            // Backdrop under the curtain while it goes up; it closes when the
            // curtain has faded in.
            var backdrop = new CurtainBackdrop();
            backdrop.Bounds = new Rectangle(this.Left, this.Top + pnlBody.Top, this.Width, iCurtainHeight);
            backdrop.Show();
            // removeBackdrop checks IsDisposed first, so running it from FadeInComplete, from
            // Disposed and from the failure path closes the backdrop only once.
            EventHandler removeBackdrop = (s, ev) => { if (backdrop != null && !backdrop.IsDisposed) { backdrop.Close(); backdrop.Dispose(); } };
            // Remove it when the curtain's fade-in completes, then again on Disposed as a failsafe.
            fAnnounce.FadeInComplete += removeBackdrop;
            fAnnounce.Disposed += removeBackdrop;

            // A failure while preparing must not strand the backdrop:
            // close the backdrop, release the curtain, re-show whatever was live.
            try
            {
                PrepareCurtain(fAnnounce, iCurtainHeight, sInfo, sInfo2);
            }
            catch (Exception ex)
            {
                Module1.LogQuietly(ex);
                removeBackdrop(null, EventArgs.Empty);
                try { fAnnounce.Dispose(); } catch { }
                DisplaySetMode();
                DisplayFormat();
                return;
            }

            // These steps run only after the curtain has been shown. The fade values scale with
            // iAnnounceLength: a value of 10 gives iFadeThreshold 2500 and iFadeTerminate 3000.
            // Timer1 is enabled last, after all of its values are set.
            bAnnounceCurtain = false;

            TimerAnnounce.Interval = 1000;
            TimerAnnounce.Enabled = true;
            fAnnounce.iFadeThreshold = 250 * Module1.iAnnounceLength;
            fAnnounce.iFadeTerminate = 250 * Module1.iAnnounceLength + 500;

            fAnnounce.Timer1.Enabled = true;
        }

        /// <summary>
        /// Configure an announcement curtain's background, size and text, then show it.
        /// </summary>
        private void PrepareCurtain(frmAnnounce fAnnounce, int iCurtainHeight, string sInfo, string sInfo2)
        {
            // The curtain's top lines up with pnlBody on screen. Any exception here propagates to
            // MakeAnnouncement, which removes the backdrop and disposes the curtain.
            fAnnounce.Top = this.Top + pnlBody.Top;

            // Curtain background follows the configured mode.
            if (Module1.myCurtainBackImageMode == Module1.BackImageMode.SolidColor)
            {
                // In solid colour mode the old background image is detached before it is disposed,
                // then colorCurtainBackground is applied.
                Image barOld = fAnnounce.BackgroundImage;
                fAnnounce.BackgroundImage = null;
                if (barOld != null) { barOld.Dispose(); }
                fAnnounce.BackColor = Module1.colorCurtainBackground;
            }
            else if (Module1.myCurtainBackImageMode != Module1.BackImageMode.SolidColor && FileReady(Module1.sCurtainBackgroundImage))
            {
                Image imgOld = fAnnounce.BackgroundImage;
                if (Module1.myCurtainBackImageMode == Module1.BackImageMode.Center || Module1.myCurtainBackImageMode == Module1.BackImageMode.Tile)
                {
                    fAnnounce.BackgroundImage = Module1.LoadImageWithoutLocking(Module1.sCurtainBackgroundImage);
                }
                else
                {
                    fAnnounce.BackgroundImage = Module1.LoadImageFitted(Module1.sCurtainBackgroundImage, this.Width, iCurtainHeight);
                }

                // Free the previous curtain image.
                if (imgOld != null) { imgOld.Dispose(); }

                switch (Module1.myCurtainBackImageMode)
                {
                    // Center, Fill and Tile map to their layouts, and any other image mode falls
                    // through to Zoom.
                    case Module1.BackImageMode.Center:
                        fAnnounce.BackgroundImageLayout = ImageLayout.Center;
                        break;
                    case Module1.BackImageMode.Fill:
                        fAnnounce.BackgroundImageLayout = ImageLayout.Stretch;
                        break;
                    case Module1.BackImageMode.Tile:
                        fAnnounce.BackgroundImageLayout = ImageLayout.Tile;
                        break;
                    default:
                        fAnnounce.BackgroundImageLayout = ImageLayout.Zoom;
                        break;
                }
            }
            else
            {
                // An image mode whose file is not ready falls back to colorCurtainBG, a different
                // field from colorCurtainBackground, and leaves any existing background image in
                // place.
                fAnnounce.BackColor = Module1.colorCurtainBG;
            }

            fAnnounce.Width = this.Width;
            fAnnounce.Left = this.Left;
            fAnnounce.Height = iCurtainHeight;
            // The curtain starts fully transparent, so it appears only as its opacity is raised.
            fAnnounce.Opacity = 0;

            fAnnounce.FontScale = this.ZoomFactor;

            fAnnounce.lblInfo.Text = sInfo;
            fAnnounce.lblInfo2.Text = sInfo2;
            // A blank or whitespace-only second line is hidden.
            if (string.IsNullOrWhiteSpace(sInfo2)) { fAnnounce.lblInfo2.Visible = false; }
            else { fAnnounce.lblInfo2.Visible = true; }

            // The two lines sit above and below the midpoint.
            fAnnounce.lblInfo.Top = (int)Math.Round(iCurtainHeight / 2.0 - fAnnounce.lblInfo.Height);
            fAnnounce.lblInfo.Left = 0;
            fAnnounce.lblInfo.Width = fAnnounce.Width;
            // For a 1080 px curtain with a 100 px lblInfo, lblInfo.Top is 540 − 100 = 440, so that
            // label ends at the midpoint, and lblInfo2.Top is 540. Both labels span the full
            // curtain width.
            fAnnounce.lblInfo2.Top = (int)Math.Round(iCurtainHeight / 2.0);
            fAnnounce.lblInfo2.Left = 0;
            fAnnounce.lblInfo2.Width = fAnnounce.Width;
            fAnnounce.Timer1.Interval = 50;
            // Show is called last, so every property is set before the form appears.
            fAnnounce.Show();
        }

        /// <summary>
        /// Exceptions from a tick are caught here so they do not escape the timer's event handler.
        /// The remaining steps of that tick are skipped, and the next tick runs normally.
        /// </summary>
        private void TimerDisplay_Tick(object sender, System.EventArgs e)
        {
            try
            {
                DisplayTick();
            }
            catch (System.Exception ex)
            {
                LogTickError(ex);
            }
        }

        // Log each distinct tick error once; repeats of the same error are skipped.
        private void LogTickError(Exception ex)
        {
            // The error key is the type name plus the message. It is compared only with the last
            // logged key, so the sequence A, A, A logs once while A, B, A logs three times. On the
            // first error _lastTickError is null and is compared as an empty string.
            string sError = ex.GetType().Name + ": " + ex.Message;
            if ((sError ?? "") == (_lastTickError ?? "")) { return; }
            _lastTickError = sError;
            Module1.LogQuietly(ex);
        }

        /// <summary>
        /// Blank the screen once the current song has been stopped for the
        /// configured number of seconds (Lyrics/BlankAfterStopSec). Once per song.
        /// </summary>
        private void CheckBlankAfterStop()
        {
            // A negative _blankAfterStopSec means the setting has not been read yet. It is read
            // once (default 20) and clamped to at least 0, and 0 turns blanking off.
            if (_blankAfterStopSec < 0)
            {
                _blankAfterStopSec = Math.Max(0, Module1.objQuamenoIni.GetInteger("Lyrics", "BlankAfterStopSec", 20));
            }
            // Nothing happens when there is no song (dbKey ≤ 0) or when this song has already been
            // blanked.
            if (_blankAfterStopSec == 0 || Module1.oDisplay.dbKey <= 0 || Module1.oDisplay.dbKey == _stopBlankedKey) { return; }

            long stopMs = modLrcClock.LrcClockStoppedMs(Module1.oDisplay.dbKey);
            // Fires only while the stopped song is still the one on screen.
            if (stopMs < _blankAfterStopSec * 1000L || stopMs > _songShown.ElapsedMilliseconds) { return; }

            XmlNode node = Module1.LastNode;
            if (Module1.PendingSong != null) { return; } // a new song is already queued
            // The pending-song check comes before _stopBlankedKey is recorded, so an attempt
            // skipped for a queued song is not marked as done.
            _stopBlankedKey = Module1.oDisplay.dbKey;
            // Clear the last song record so a later blank for this song is a no-op.
            if (node != null) { Interlocked.CompareExchange(ref Module1.LastNode, null, node); }
            Module1.ShowDebug("Stopped " + _blankAfterStopSec + " s: blank");
            DisplayBlank();
        }

        /// <summary>
        /// If a curtain stays up well past its announce length, close any leftover
        /// curtain forms and release bAnnounceHot so the display recovers.
        /// </summary>
        private void CurtainWatchdog()
        {
            // The first call while a curtain is hot starts the stopwatch, and DisplayTick resets
            // it whenever no curtain is hot. The limit is max(5, iAnnounceLength) + 15 seconds: an
            // announce length of 3 gives 20 s, and 30 gives 45 s.
            if (!_curtainUp.IsRunning) { _curtainUp.Restart(); return; }
            if (_curtainUp.Elapsed.TotalSeconds < Math.Max(5, Module1.iAnnounceLength) + 15) { return; }

            _curtainUp.Reset();
            Module1.LogQuietly("A curtain was still up " + (Math.Max(5, Module1.iAnnounceLength) + 15) + " s after it should have closed: closed", Module1.LogLevels.Warning);
            try
            {
                // ToList takes a snapshot of OpenForms, so closing curtains does not change the
                // collection while it is being enumerated.
                foreach (Form open in Application.OpenForms.Cast<Form>().ToList())
                {
                    if (open is frmAnnounce) { open.Close(); }
                }
            }
            catch (Exception ex) { Module1.LogQuietly(ex); }
            // bAnnounceHot is cleared even if closing failed, so DisplayTick goes on with its
            // normal work in this same tick.
            Module1.bAnnounceHot = false;
        }

        private void DisplayTick()
        {
            // Both counters wrap. iMasterTick goes from 32001 back to 1, and iSlideTick past 32000
            // restarts at 100. ProcessSongBody also resets iMasterTick to 0.
            iMasterTick += 1L;
            if (iMasterTick > 32000L)
            {
                iMasterTick = 1L;
            }
            iSlideTick += 1;
            // Lyrics are scrolled on every tick unless _LyricsHot is set.
            if (!_LyricsHot)
            {
                DoScrollLyrics();
            }
            // While a curtain is hot, iSlideTick is held at 0 so the slide interval starts over
            // afterwards. The early return below skips all command flags, queued songs and slide
            // changes until the curtain clears.
            if (Module1.bAnnounceHot)
            {
                iSlideTick = 0;
            }
            if (iSlideTick > 32000)
            {
                iSlideTick = 100;
            }
            if (Module1.bAnnounceHot)
            {
                CurtainWatchdog();
                if (Module1.bAnnounceHot) { return; }
            }
            else
            {
                _curtainUp.Reset();
            }

            // This runs before the queued song is taken, and it backs off when a song is pending.
            CheckBlankAfterStop();

            if (Module1.bDebug)
            {
                Module1.fDebug.sbMaster.Text = Conversions.ToString(iMasterTick);
                Module1.fDebug.lblTime.Text = Conversions.ToString(iSlideTick);
                if (_LyricsHot)
                {
                    Module1.fDebug.sbLyrics.Text = _LyricsPercent.ToString() + "%";
                    Module1.fDebug.sbLyrics2.Text = "";
                }
            }

            // Each command flag is cleared before its action runs, so a flag set again during the
            // action is kept for the next tick. A clear that arrives in the same tick as a new
            // song is handled after the song and blanks it.
            if (Module1.bNewBanner)
            {
                Module1.bNewBanner = false;
                PublishBanner(Module1.sBannerFileNew);
            }
            if (Module1.bNewMode)
            {
                Module1.bNewMode = false;
                Module1.ShowDebug("New Mode: " + Conversions.ToString(Module1.iNewMode));
                SetNewMode(Module1.iNewMode);
            }
            if (Module1.bNewZoom)
            {
                Module1.bNewZoom = false;
                SetZoom(Module1.iNewZoom);
            }
            if (Module1.bNewTransition)
            {
                Module1.bNewTransition = false;
                Module1.ShowDebug("New Transition Mode: " + Conversions.ToString(Module1.iNewTransition));
                // iNewTransition values 0 to 10 select a mode, and any other value gives None.
                switch (Module1.iNewTransition)
                {
                    case 0:
                        Module1.mySlideFade = Module1.PicFadeMode.Fade;
                        break;
                    case 1:
                        Module1.mySlideFade = Module1.PicFadeMode.None;
                        break;
                    case 2:
                        Module1.mySlideFade = Module1.PicFadeMode.Random;
                        break;
                    case 3:
                        Module1.mySlideFade = Module1.PicFadeMode.Circle;
                        break;
                    case 4:
                        Module1.mySlideFade = Module1.PicFadeMode.Square;
                        break;
                    case 5:
                        Module1.mySlideFade = Module1.PicFadeMode.SwipeDown;
                        break;
                    case 6:
                        Module1.mySlideFade = Module1.PicFadeMode.SwipeLeft;
                        break;
                    case 7:
                        Module1.mySlideFade = Module1.PicFadeMode.SwipeRight;
                        break;
                    case 8:
                        Module1.mySlideFade = Module1.PicFadeMode.SwipeUp;
                        break;
                    case 9:
                        Module1.mySlideFade = Module1.PicFadeMode.BlindsHorizontal;
                        break;
                    case 10:
                        Module1.mySlideFade = Module1.PicFadeMode.BlindsVertical;
                        break;
                    default:
                        Module1.mySlideFade = Module1.PicFadeMode.None;
                        break;
                }
                // Keep the transition dropdown in sync when changed via commands
                try
                {
                    // Any exception from updating the dropdown is swallowed so it cannot stop the
                    // tick. The transition itself has already been set.
                    if (Module1.fStartupForm != null && !Module1.fStartupForm.IsDisposed)
                        Module1.fStartupForm.cbTransition.SelectedIndex = Module1.iNewTransition;
                }
                catch (Exception) { }
            }
            // Take the queued song, if any, atomically.
            XmlNode pendingNode = Interlocked.Exchange(ref Module1.PendingSong, null);
            // Interlocked.Exchange takes the queued node and empties the slot in one step, so each
            // queued song is processed once. On a tick that takes a song, the slide advance below
            // is skipped.
            if (pendingNode != null)
            {
                ProcessSong((XmlElement)pendingNode);
                Module1.ShowDebug("NEW KEY: " + Conversions.ToString(Module1.oDisplay.dbKey) + " " + Module1.oDisplay.Title);
                if (Module1.oDisplay.DisplayTitle == "-")
                {
                    // For a hidden title ("-"), SongNode is cleared only if it still refers to
                    // this node, and then the screen is blanked.
                    Interlocked.CompareExchange(ref Module1.SongNode, null, pendingNode);
                    DisplayBlank();
                }
            }
            else if (iSlideTick > Module1.iSlideDuration && picBoxD.Visible)
            {
                // Slides advance once iSlideTick passes iSlideDuration while the picture box is
                // visible. Because DisplayBlank hides picBoxD, slides stop advancing after a
                // blank.
                DoPublishNextSlide(false);
            }
            if (Module1.bNewMessage)
            {
                Module1.bNewMessage = false;
                // The direction only changes the debug label here, since UpdateTickerMessage reads
                // the direction itself.
                if (Module1.iTickerDirection == 1)
                {
                    Module1.ShowDebug("NEW MSG(Heb): ");
                }
                else
                {
                    Module1.ShowDebug("NEW MSG: ");
                }
                Module1.ShowDebug(Module1.sTickerMessage);
                UpdateTickerMessage();
            }
            if (Module1.bNewScroll)
            {
                Module1.ShowDebug("COMMAND: Scroll Lyrics");
                Module1.bNewScroll = false;
                // The scroll command calls DoScrollLyrics once more on top of the per-tick call.
                DoScrollLyrics();
            }
            if (Module1.bNewClear)
            {
                Module1.ShowDebug("COMMAND: Clear");
                Module1.bNewClear = false;
                DisplayBlank();
            }
        }

        /// <summary>
        /// Returns the first Field child whose Name attribute equals Name, or null when there is
        /// none. XPathLit quoting keeps names that contain quotes valid as XPath.
        /// </summary>
        private string GetValueByName(System.Xml.XmlNode Song, string Name)
        {
            // Field selected by XPath; an absent field returns null.
            var node = Song.SelectSingleNode("Field[@Name=" + XPathLit(Name) + "]");
            return node == null ? null : node.InnerText;
        }

        /// <summary>
        /// XPath 1.0 string literal quoting: XPath has no escape syntax, so a value
        /// containing one quote style must use the other; a value with BOTH needs
        /// concat(), else the expression is a parse error.
        /// </summary>
        private static string XPathLit(string s)
        {
            // Examples: abc becomes 'abc', and it's becomes "it's". a'b"c becomes concat('a', "'",
            // 'b"c'), because each ' is replaced by a closing quote, a quoted apostrophe and a
            // reopening quote. A null input becomes ''.
            s = s ?? "";
            if (!s.Contains("'")) { return "'" + s + "'"; }
            if (!s.Contains("\"")) { return "\"" + s + "\""; }
            return "concat('" + s.Replace("'", "', \"'\", '") + "')";
        }
        
        /// <summary>
        /// Curtain-title value: the title fields (Field Key 1 = ENG title,
        /// 21 = HEB title) are cleaned with TitleGen; every other value
        /// passes through raw.
        /// </summary>
        private string GetCurtainTitleValue(System.Xml.XmlNode Song, string Name)
        {
            var node = Song.SelectSingleNode("Field[@Name=" + XPathLit(Name) + "]");
            if (node == null) { return null; }
            // The Key attribute is read null-safely, so a field without Key returns its raw text.
            // The key is compared with the Title and TitleHEB enum values written as integer
            // strings.
            string sKey = node.Attributes?["Key"]?.Value;
            if (sKey == ((int)modAMPS4.FieldKeyValue.Title).ToString() || sKey == ((int)modAMPS4.FieldKeyValue.TitleHEB).ToString())
            {
                return TitleGen(node.InnerText);
            }
            return node.InnerText;
        }

        
        /// <summary>
        /// Despite its name, the Name parameter holds a Key attribute value; callers pass an enum's
        /// integer as a string.
        /// </summary>
        private string GetValueByKey(System.Xml.XmlNode Song, string Name)
        {
            var node = Song.SelectSingleNode("Field[@Key=" + XPathLit(Name) + "]");
            return node == null ? null : node.InnerText;
        }

        /// <summary>
        /// Lyrics text embedded in a song node: <Lrc Language="ENG|HEB">…</Lrc>.
        /// Empty string = no element; the folder lyrics file is the fallback.
        /// </summary>
        private string GetSongLrcText(System.Xml.XmlNode Song, string sLang)
        {
            var node = Song.SelectSingleNode("Lrc[@Language=" + XPathLit(sLang) + "]");
            // A missing Lrc element gives "" rather than null, so callers test the result with
            // IsNullOrEmpty.
            return node == null ? "" : node.InnerText;
        }

        /// <summary>
        /// Existing lyrics file for a song, found from its lyrics base path and the
        /// known lyrics extensions — first found wins.
        /// </summary>
        private string FindFolderLyrics(string sType, string sTitle, bool bHebrew)
        {
            // Extensions are tried in LyricsExtensions order, and the first ready file wins. A
            // blank base path or an exception gives "".
            try
            {
                string sBase = modLyrics.GetLyricsBasePath(sType, sTitle, bHebrew);
                if (string.IsNullOrEmpty(sBase)) { return ""; }
                foreach (string sExt in LyricsExtensions)
                {
                    if (FileReady(sBase + sExt))
                    {
                        Module1.ShowDebug("Lyrics file: " + sBase + sExt);
                        return sBase + sExt;
                    }
                }
            }
            catch (Exception ex)
            {
                Module1.ShowDebug("Lyrics file lookup fail: " + ex.Message);
            }
            return "";
        }
        
        /// <summary>
        /// Sets the no-song state (dbKey −1) with the same ready document and lyrics flags for both
        /// languages, then publishes lyrics for it.
        /// </summary>
        private void ProcessDisplayStart()
        {
            _lyricsPublishKey = null;
            Module1.oDisplay.Clear();
            // -1: no song.
            Module1.oDisplay.dbKey = -1L;
            Module1.oDisplay.LyricsDoc = @"C:\AMPS\vmmart\extra\ready.htm";
            Module1.oDisplay.Lyrics = true;
            Module1.oDisplay.hLyricsDoc = @"C:\AMPS\vmmart\extra\ready.htm";
            Module1.oDisplay.hLyrics = true;
            Module1.oDisplay.HasLyrics = true;
            PublishLyrics("");
        }

        /// <summary>
        /// fMutex is held for the whole body and released in finally, even on an exception.
        /// ApplyReloadedRules takes the same mutex, so rule lists are never rebuilt while a song is
        /// being parsed. WaitOne waits without a timeout.
        /// </summary>
        private void ProcessSong(XmlElement Song)
        {
            // Hold fMutex for the whole body.
            fMutex.WaitOne();
            try { ProcessSongBody(Song); } finally { fMutex.ReleaseMutex(); }
        }

        // Rebuild the current song's active slide and video rule lists from the
        // reloaded rule stores (Module1.rulesImages/rulesVideos).
        public void ApplyReloadedRules()
        {
            var song = Module1.SongNode as System.Xml.XmlElement;
            // Returns before taking the mutex when there is no current song, the display is
            // blanked, or there is no active rule list (DisplayBlank sets it to null).
            if (song == null || bBlanked || Module1._RuleList == null) { return; }
            fMutex.WaitOne();
            try
            {
                // Snapshot the two shared rule stores under RulesSwapLock.
                QUAMENORules.Rules rules_ImagesSnap;
                QUAMENORules.VideoRules rules_VideosSnap;
                // The lock is held only while the two references are read, and GetRules then works
                // on the local copies.
                lock (Module1.RulesSwapLock)
                {
                    rules_ImagesSnap = Module1.rulesImages;
                    rules_VideosSnap = Module1.rulesVideos;
                }
                QUAMENORules.RuleList fresh_Images = rules_ImagesSnap.GetRules(song);
                QUAMENORules.RuleList fresh_Videos = rules_VideosSnap.GetRules(song);
                fresh_Images.Order = QUAMENORules.RuleListOrder.SortOrder;
                fresh_Videos.Order = QUAMENORules.RuleListOrder.SortOrder;
                // The lists are assigned only after both GetRules calls and the Order settings
                // succeed, so an exception leaves the previous lists in place.
                Module1._RuleList = fresh_Images;
                Module1._RuleListV = fresh_Videos;
                Module1.ShowDebug("Rules reloaded: " + fresh_Images.Count + " slides, " + fresh_Videos.Count + " videos for the current song");
            }
            catch (Exception ex) { Module1.LogQuietly(ex); }
            finally { fMutex.ReleaseMutex(); }
        }

        private void ProcessSongBody(XmlElement Song)
        {
            Module1.ShowDebug("ProcessSong()");

            // Resets per-song state. The lyrics timer stops, _songShown restarts
            // (CheckBlankAfterStop compares the stop time with it), and _stopBlankedKey is set to
            // −1 so this song can be blanked once.
            Module1.oDisplay.Clear();
            TimerLyrics.Enabled = false;
            _LyricsHot = false;
            _lyricsPublishKey = null;
            _songShown.Restart();
            _stopBlankedKey = -1;

            // Read the rule stores once under the swap lock, then build this song's
            // lists from the local copies.
            QUAMENORules.Rules rules_ImagesSnap;
            QUAMENORules.VideoRules rules_VideosSnap;
            lock (Module1.RulesSwapLock)
            {
                rules_ImagesSnap = Module1.rulesImages;
                rules_VideosSnap = Module1.rulesVideos;
            }
            var localRules = rules_ImagesSnap.GetRules(Song);
            var localVideoRules = rules_VideosSnap.GetRules(Song);
            Module1._RuleList = localRules;
            Module1._RuleListV = localVideoRules;
            bBlanked = false;
            int iValue = Module1._RuleList.Count;
            if (iValue == 1)
            {
                Module1.ShowDebug("1 slide");
            }
            else
            {
                Module1.ShowDebug(Conversions.ToString(iValue) + " slides");
            }
            int i;
            string sTitle;
            string sTitleH;
            // The debug loops count from 1 and index with i − 1, logging each rule's file before
            // the sort order is set.
            for (i = 1; i <= Module1._RuleList.Count; i++)
            {
                Module1.ShowDebug(Module1._RuleList[i - 1].File);
            }
            iValue = Module1._RuleListV.Count;
            if (iValue == 1)
            {
                Module1.ShowDebug("1 video");
            }
            else
            {
                Module1.ShowDebug(Conversions.ToString(iValue) + " videos");
            }
            for (i = 1; i <= Module1._RuleListV.Count; i++)
            {
                Module1.ShowDebug(Module1._RuleListV[i - 1].File);
            }
            Module1._RuleList.Order = QUAMENORules.RuleListOrder.SortOrder;
            Module1._RuleListV.Order = QUAMENORules.RuleListOrder.SortOrder;
            
            // A "-" in either language's display title field sets DisplayTitle to "-" and returns
            // before the titles, dbKey, fields, lyrics and clock are filled. DisplayTick then
            // blanks the screen.
            sTitle = GetValueByKey(Song, ((int)modAMPS4.FieldKeyValue.quameno_Display).ToString());
            sTitleH = GetValueByKey(Song, ((int)modAMPS4.FieldKeyValue.quameno_DisplayH).ToString());

            // Hide title if key is "-"
            if (sTitle == "-" | sTitleH == "-")
            {
                Module1.oDisplay.DisplayTitle = "-";
                return;
            }

            // Fallback: if the display title fields are missing/empty, use the English and Hebrew titles
            if (string.IsNullOrEmpty(sTitle)) { sTitle = TitleGen(GetValueByKey(Song, ((int)modAMPS4.FieldKeyValue.Title).ToString())); }
            if (string.IsNullOrEmpty(sTitleH)) { sTitleH = TitleGen(GetValueByKey(Song, ((int)modAMPS4.FieldKeyValue.TitleHEB).ToString())); }

            Module1.oDisplay.Title = sTitle;
            Module1.oDisplay.hTitle = sTitleH;
            // Song number; blank/missing/garbage = -1 (no song).
            Module1.oDisplay.dbKey = ParseSongNumber(GetValueByKey(Song, ((int)modAMPS4.FieldKeyValue.ID).ToString()), -1L);
            Module1.oDisplay.DisplayTitle = Module1.oDisplay.Title;
            Module1.oDisplay.hDisplayTitle = Module1.oDisplay.hTitle;
            // An empty configured field name yields "". A configured name whose field is absent
            // yields null from the lookup. Only curtain titles that point at a title-key field
            // pass through TitleGen.
            if (string.IsNullOrEmpty(Module1.sCurtainTitleE)) { Module1.oDisplay.CurtainTitle = ""; } else { Module1.oDisplay.CurtainTitle = GetCurtainTitleValue(Song, Module1.sCurtainTitleE); }
            if (string.IsNullOrEmpty(Module1.sCurtainSubE)) { Module1.oDisplay.CurtainSubTitle = ""; } else { Module1.oDisplay.CurtainSubTitle = GetValueByName(Song, Module1.sCurtainSubE); }
            if (string.IsNullOrEmpty(Module1.sCurtainTitleH)) { Module1.oDisplay.hCurtainTitle = ""; } else { Module1.oDisplay.hCurtainTitle = GetCurtainTitleValue(Song, Module1.sCurtainTitleH); }
            if (string.IsNullOrEmpty(Module1.sCurtainSubH)) { Module1.oDisplay.hCurtainSubTitle = ""; } else { Module1.oDisplay.hCurtainSubTitle = GetValueByName(Song, Module1.sCurtainSubH); }
            if (string.IsNullOrEmpty(Module1.sV4ES)) { Module1.oDisplay.SubTitle = ""; } else { Module1.oDisplay.SubTitle = GetValueByName(Song, Module1.sV4ES); }
            if (string.IsNullOrEmpty(Module1.sV4HS)) { Module1.oDisplay.hSubTitle = ""; } else { Module1.oDisplay.hSubTitle = GetValueByName(Song, Module1.sV4HS); }
            // Visual assets: no field name configured = empty value
            if (string.IsNullOrEmpty(Module1.sV4E1)) { Module1.oDisplay.valE1 = ""; } else { Module1.oDisplay.valE1 = GetValueByName(Song, Module1.sV4E1); }
            if (string.IsNullOrEmpty(Module1.sV4E2)) { Module1.oDisplay.valE2 = ""; } else { Module1.oDisplay.valE2 = GetValueByName(Song, Module1.sV4E2); }
            if (string.IsNullOrEmpty(Module1.sV4E3)) { Module1.oDisplay.valE3 = ""; } else { Module1.oDisplay.valE3 = GetValueByName(Song, Module1.sV4E3); }
            if (string.IsNullOrEmpty(Module1.sV4E4)) { Module1.oDisplay.valE4 = ""; } else { Module1.oDisplay.valE4 = GetValueByName(Song, Module1.sV4E4); }
            if (string.IsNullOrEmpty(Module1.sV4E5)) { Module1.oDisplay.valE5 = ""; } else { Module1.oDisplay.valE5 = GetValueByName(Song, Module1.sV4E5); }
            
            if (string.IsNullOrEmpty(Module1.sV4H1)) { Module1.oDisplay.valH1 = ""; } else { Module1.oDisplay.valH1 = GetValueByName(Song, Module1.sV4H1); }
            if (string.IsNullOrEmpty(Module1.sV4H2)) { Module1.oDisplay.valH2 = ""; } else { Module1.oDisplay.valH2 = GetValueByName(Song, Module1.sV4H2); }
            if (string.IsNullOrEmpty(Module1.sV4H3)) { Module1.oDisplay.valH3 = ""; } else { Module1.oDisplay.valH3 = GetValueByName(Song, Module1.sV4H3); }
            if (string.IsNullOrEmpty(Module1.sV4H4)) { Module1.oDisplay.valH4 = ""; } else { Module1.oDisplay.valH4 = GetValueByName(Song, Module1.sV4H4); }
            if (string.IsNullOrEmpty(Module1.sV4H5)) { Module1.oDisplay.valH5 = ""; } else { Module1.oDisplay.valH5 = GetValueByName(Song, Module1.sV4H5); }

            Module1.oDisplay.NotesData = GetValueByKey(Song, ((int)modAMPS4.FieldKeyValue.Notes).ToString());
            // Strings.Len of null is 0, so missing notes leave the flag unset, and notes need more
            // than 2 characters. A lyrics value needs more than 5 characters to count as a file
            // reference; whether the file exists is checked below.
            if (Strings.Len(Module1.oDisplay.NotesData) > 2)
            {
                Module1.oDisplay.Notes = true;
            }
            Module1.oDisplay.LyricsDoc = GetValueByKey(Song, ((int)modAMPS4.FieldKeyValue.Lyrics).ToString());
            if ((Module1.oDisplay.LyricsDoc?.Length ?? 0) > 5)
            {
                Module1.oDisplay.LyricsFile = true;
            }
            Module1.oDisplay.hNotesData = GetValueByKey(Song, ((int)modAMPS4.FieldKeyValue.NotesHEB).ToString());
            if (Strings.Len(Module1.oDisplay.hNotesData) > 2)
            {
                Module1.oDisplay.hNotes = true;
            }
            Module1.oDisplay.hLyricsDoc = GetValueByKey(Song, ((int)modAMPS4.FieldKeyValue.LyricsHEB).ToString());
            if ((Module1.oDisplay.hLyricsDoc?.Length ?? 0) > 5)
            {
                Module1.oDisplay.hLyricsFile = true;
            }

            // Embedded lyrics text, per language.
            Module1.oDisplay.LrcText = GetSongLrcText(Song, "ENG");
            Module1.oDisplay.hLrcText = GetSongLrcText(Song, "HEB");

            // No embedded text and no usable lyrics file: look for an existing
            // lyrics file for this song in the lyrics folders.
            if (string.IsNullOrEmpty(Module1.oDisplay.LrcText)
                && (!Module1.oDisplay.LyricsFile || !FileReady(Module1.oDisplay.LyricsDoc)))
            {
                string sFallback = FindFolderLyrics(GetValueByKey(Song, ((int)modAMPS4.FieldKeyValue.Type).ToString()),
                    GetValueByKey(Song, ((int)modAMPS4.FieldKeyValue.Title).ToString()), false);
                if (!string.IsNullOrEmpty(sFallback)) { Module1.oDisplay.LyricsDoc = sFallback; Module1.oDisplay.LyricsFile = true; }
            }
            if (string.IsNullOrEmpty(Module1.oDisplay.hLrcText)
                && (!Module1.oDisplay.hLyricsFile || !FileReady(Module1.oDisplay.hLyricsDoc)))
            {
                string sFallbackH = FindFolderLyrics(GetValueByKey(Song, ((int)modAMPS4.FieldKeyValue.TypeHebrew).ToString()),
                    GetValueByKey(Song, ((int)modAMPS4.FieldKeyValue.TitleHEB).ToString()), true);
                if (!string.IsNullOrEmpty(sFallbackH)) { Module1.oDisplay.hLyricsDoc = sFallbackH; Module1.oDisplay.hLyricsFile = true; }
            }

            // Set the lyrics clock's song length before publishing the display.
            modLrcClock.LrcClockSetLength(Module1.oDisplay.dbKey, SongLengthSeconds(GetValueByKey(Song, ((int)modAMPS4.FieldKeyValue.Length).ToString()), 0L) * 1000L);
            PublishDisplay();

            Module1.oDisplay.Length = SongLengthSeconds(GetValueByKey(Song, ((int)modAMPS4.FieldKeyValue.Length).ToString()), 10L);
            Module1.lPlayTotal = Module1.oDisplay.Length;
            iMasterTick = 0L;

        }

        /// <summary>
        /// Song length in whole seconds: invariant parse (decimals accepted),
        /// rounded and clamped into the 0..864000 s range.
        /// Blank/missing/garbage = the caller's default.
        /// </summary>
        private static long SongLengthSeconds(string sValue, long lDefault)
        {
            // Clamped to the range 0 to 864000 s (10 days): "-5" gives 0, "1e7" gives 864000, and
            // "" gives the caller's default.
            return Math.Max(0L, Math.Min(864000L, ParseSongNumber(sValue, lDefault)));
        }

        /// <summary>
        /// Whole number from a field value ("12.0" accepted, rounded).
        /// Blank/missing/garbage = the caller's default.
        /// </summary>
        private static long ParseSongNumber(string sValue, long lDefault)
        {
            double dValue;
            // Parsing trims the value and uses the invariant culture, so "12.5" reads the same in
            // any locale, while "12,5" fails and gives the default. The range check keeps the
            // value within long before the cast. Math.Round sends halves to the even number, so
            // "12.5" becomes 12 and "13.5" becomes 14.
            if (double.TryParse((sValue ?? "").Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out dValue)
                && dValue > -9.0E+18 && dValue < 9.0E+18)
            {
                return (long)Math.Round(dValue);
            }
            return lDefault;
        }

        
        private string TitleGen(string sInput)
        {
            // The text is cut at the first '-', then at '(', then at '_', each only when the
            // character appears after position 0. "Song_Remix (Live)" becomes "Song", while
            // "-Intro" stays "-Intro".
            if (string.IsNullOrEmpty(sInput)) { return ""; }
            string sTitle = sInput;
            if (sTitle.IndexOf("-") > 0)
            {
                sTitle = sTitle.Substring(0, sTitle.IndexOf("-"));
            }
            if (sTitle.IndexOf("(") > 0)
            {
                sTitle = sTitle.Substring(0, sTitle.IndexOf("("));
            }
            if (sTitle.IndexOf("_") > 0)
            {
                sTitle = sTitle.Substring(0, sTitle.IndexOf("_"));
            }
            return sTitle.Trim();
        }

        
        private void DisplayBlank()
        {
            Module1.ShowDebug("DisplayBlank()");
            // bBlanked is set and the rule lists are nulled, so ApplyReloadedRules does nothing
            // until the next song arrives.
            bBlanked = true;
            Module1._RuleList = null;
            Module1._RuleListV = null;
            _lyricsPublishKey = null;
            Module1.oDisplay.HasLyrics = false;  // lyrics clock is idle until the next song
            if (myPlayer != null && myPlayer.Playing) { DoStopMedia(); }
            pnlVideo.Visible = false;
            bActiveVideoShow = false;
            VideoSkipTimer.Stop();
            // In mode 9 the player leaves full screen and the bottom panel is restored. The
            // restore runs even if leaving full screen throws, and iModeLast −1 keeps this from
            // repeating.
            if (Module1.iModeLast == 9)
            {
                try
                {
                    if (myPlayer != null && myPlayer.FullScreen)
                        myPlayer.FullScreen = false;
                }
                catch (Exception ex) { Module1.LogQuietly(ex); }
                RestoreBottomPanelAfterFullScreen();
                Module1.iModeLast = -1;
            }
            TimerLyrics.Enabled = false;
            _LyricsHot = false;
            // Clear both lyric views.
            if (lrcView1 != null) { ShowLrc(false, null); ShowLrc(true, null); }
            // This matches the 10 s default length that ProcessSongBody uses when a song has no
            // length.
            Module1.lPlayTotal = 10L;
            pnlTitle1.Visible = false;
            pnlTitle2.Visible = false;
            lblSubTitle1.Visible = false;
            lblSubTitle2.Visible = false;
            pnlData1.Visible = false;
            pnlData2.Visible = false;
            pnlLyrics1.Visible = false;
            pnlLyrics2.Visible = false;
            picBoxD.Visible = false;

            // The blank image is used when the blank mode is solid colour or its file is ready,
            // and it is rendered once. It dissolves in over 800 when high-performance fade is on
            // and the current background is a solid colour or a shown image; otherwise it is set
            // at once.
            if (Module1.myBlankScreenImageMode == Module1.BackImageMode.SolidColor || FileReady(Module1.sBlankScreenImage))
            {
                // Render the blank screen once, then dissolve to it or set it directly.
                Bitmap blankNew = RenderBackgroundBitmap(Module1.sBlankScreenImage, Module1.myBlankScreenImageMode, Module1.colorBlankScreen);
                if (Module1.bHighPerfFade && (Module1.myBackImageMode == Module1.BackImageMode.SolidColor || (!string.IsNullOrEmpty(Module1.sBackgroundImage) && picBackground.Image != null)))
                {
                    picBackground.DissolveToImage(blankNew, 800);
                }
                else
                {
                    SetBackgroundNow(blankNew);
                }
            }
            else if (Module1.myBackImageMode != Module1.BackImageMode.SolidColor && string.IsNullOrEmpty(Module1.sBackgroundImage))
            {
                SetBackgroundNow(null);
            }
        }
    }
}
