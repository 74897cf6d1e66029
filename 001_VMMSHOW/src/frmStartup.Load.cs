/*
 * Drives the startup settings form: on Load it styles the window, fills combo boxes, toggles and
 * sliders from shared configuration fields (imported from Module1) and from the objQuamenoIni
 * object, then loads the image and video rules. If the image rules cannot be read, it shows a
 * message and exits the process. Event handlers then write user changes back into those shared
 * fields, and a few handlers write to the ini object at once. A native ticker drawn inside
 * panelTicker is reached through _tickerHandle; a non-zero handle is the only test for "a ticker
 * is running", and StartTickerPreview, the only place that creates one, stops and zeroes any old
 * handle first. Switching between English and Hebrew flips RightToLeft, which recreates window
 * handles, so the ticker is stopped before the switch and restarted after, and OnHandleCreated
 * reapplies the title bar and icons.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using TenTec.Windows.iGridLib;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.Misc;
using static VMMSHOW.Module1;
using System.Security.Cryptography;

namespace VMMSHOW
{
    public partial class frmStartup : Form
    {

        /// <summary>
        /// Runs on every layout pass. It refreshes the window info and stretches the banner picture
        /// and the ticker panel to the form's current width.
        /// </summary>
        private void frmConfig_Layout(object sender, LayoutEventArgs e)
        {
            UpdateWindowInfo();
            picBanner.Width = Width;
            panelTicker.Width = Width;
        }

        /// <summary>
        /// Called first in frmStartup_Load. The window chrome is also applied from OnHandleCreated,
        /// so running it again here must be harmless: it only sets attributes and icons.
        /// </summary>
        private void DoFormColors()
        {
            ApplyWindowChrome();
            MenuStrip1.Renderer = new DarkMenuRenderer();
        }

        /// <summary>
        /// Dark immersive title bar (Win10 1809+/Win11) and an explicit .ico taskbar entry (Win32 WM_SETICON).
        /// Called from OnHandleCreated (initial + any recreate) and after DoFormColors.
        /// </summary>
        protected override void OnHandleCreated(EventArgs e)
        {
            // Runs on every handle creation, including the recreation that a RightToLeft change
            // causes in SetHebrew or SetEnglish. Without it, a language switch would lose the dark
            // title bar and the explicit icons.
            base.OnHandleCreated(e);
            ApplyWindowChrome();
        }

        /// <summary>
        /// Can run several times on the same handle: once from OnHandleCreated and once from
        /// DoFormColors. Each step only sets state, so repeating it has no extra effect.
        /// </summary>
        private void ApplyWindowChrome()
        {
            // Title bar: best-effort. 20 = DWMWA_USE_IMMERSIVE_DARK_MODE (Win10 2004+/Win11); 19 = Win10 1809-1909.
            try
            {
                int dark = 1;
                // Both attribute ids are always sent, and their return codes are ignored. The
                // try/catch only helps if the call itself throws, for example when the native
                // entry point cannot be loaded.
                DwmSetWindowAttribute(Handle, 20, ref dark, sizeof(int));
                DwmSetWindowAttribute(Handle, 19 /*DWMWA_USE_IMMERSIVE_DARK_MODE (legacy 1809-1909)*/, ref dark, sizeof(int));
            }
            catch (Exception ex) { }
            // Taskbar + ALT-TAB icon: set WM_SETICON for BOTH sizes explicitly.
            //   ICON_SMALL = taskbar (and small caption icon)
            //   ICON_BIG   = ALT-TAB switcher
            if (this.Icon != null)
            {
                // In Win32 terms, a wParam of 1 selects the big icon and zero selects the small
                // one. Both receive the same Icon handle, so Windows scales it for each use.
                SendMessage(this.Handle, WM_SETICON, new IntPtr(1), this.Icon.Handle);
                SendMessage(this.Handle, WM_SETICON, IntPtr.Zero, this.Icon.Handle);
            }
        }

        /// <summary>
        /// The sender is cast to NavItem, so wiring this handler to any other control type throws.
        /// Clicking the item that is already selected does nothing. Each of the eight labels
        /// selects a fixed tab index from 0 to 7, so the tab order in startupTabs must match this
        /// mapping. A NavItem not listed here moves the highlight but does not change the tab.
        /// </summary>
        private void MenuLabel_Click(object sender, EventArgs e)
        {
            NavItem selection = (NavItem)sender;
            if (selection != selectedLabel)
            {
                // The previous item is cleared before the new one is marked, so only one item
                // shows as selected. On the first call, from frmStartup_Load, selectedLabel is
                // null, and the null check skips the clearing.
                NavItem oldSelection = selectedLabel;
                selectedLabel = selection;
                if (oldSelection != null)
                {
                    oldSelection.Selected = false;
                }
                selectedLabel.Selected = true;

                if (selection == lblDisplayMenu)
                {
                    startupTabs.SelectedTab = startupTabs.Tabs[0];
                }

                if (selection == lblCurtainMenu)
                {
                    startupTabs.SelectedTab = startupTabs.Tabs[1];
                }

                if (selection == lblDisplayLanguageMenu)
                {
                    startupTabs.SelectedTab = startupTabs.Tabs[2];
                }

                if (selection == lblStageMenu)
                {
                    startupTabs.SelectedTab = startupTabs.Tabs[3];
                }

                if (selection == lblBannerMenu)
                {
                    startupTabs.SelectedTab = startupTabs.Tabs[4];
                }

                if (selection == lblBackgroundMenu)
                {
                    startupTabs.SelectedTab = startupTabs.Tabs[5];
                }

                if (selection == lblSlideshowMenu)
                {
                    startupTabs.SelectedTab = startupTabs.Tabs[6];
                }

                if (selection == lblAdvancedMenu)
                {
                    startupTabs.SelectedTab = startupTabs.Tabs[7];
                }
            }
        }

        /// <summary>
        /// Applies the stored settings to the controls. The order matters: the shared fields are
        /// read only after InitializeConfig has run. Everything from DoFormColors through
        /// ReadLanguageDefaults shares one try, so an exception at any step skips all later steps
        /// in that block. LoadRules and the preview updates run either way.
        /// </summary>
        private void frmStartup_Load(object sender, EventArgs e)
        {
            // If the setup below throws, the form keeps working with whatever
            // defaults are in place.
            try
            {
                // Apply the colour scheme before rendering.
                DoFormColors();
                startupTabs.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2013Backstage;
                // Acts as a simulated click. Because selectedLabel differs from lblDisplayMenu at
                // this point, the handler highlights the Display item and opens tab 0.
                MenuLabel_Click(lblDisplayMenu, System.EventArgs.Empty);
                Top = 1;
                Left = 1;
                PopulateScreens();
                SetWindowTitle();
                InitializeConfig();

                // Only the exact value "HEB" selects Hebrew; any other value, including an empty
                // one, gives English. Both setters return early if their menu item is already
                // checked.
                if (sDisplayLanguage == "HEB")
                {
                    SetHebrew();
                }
                else
                {
                    SetEnglish();
                }

                // Each toggle is set explicitly so the two never end up both on or both off. If
                // the toggle handlers run here, they write the same language back to
                // sPublicLanguage.
                if (sPublicLanguage == "HEB")
                {
                    toggleHebrew.Checked = true;
                    toggleEnglish.Checked = false;
                }
                else
                {
                    toggleEnglish.Checked = true;
                    toggleHebrew.Checked = false;
                }

                // If this toggle's change handler runs, it also sets iTickerDirection and
                // iScrollDir from the stored ticker language.
                if (sTickerLanguage == "HEB")
                {
                    toggleHebrewTicker.Checked = true;
                }
                else
                {
                    toggleHebrewTicker.Checked = false;
                }

                // The first pass makes the banner and ticker controls match bNoBanner and
                // bNoTicker before the ticker preview is started below. SetTickerVisible starts a
                // ticker here if one is shown and none is running yet.
                SetBannerVisible();
                SetTickerVisible();

                txtSID.Text = sSystemID;

                // UDP network: 3 channels -> ports 8081..8083 (8080 + choice).
                cboNetworkChannel.Items.Clear();
                cboNetworkChannel.Items.Add("1");
                cboNetworkChannel.Items.Add("2");
                cboNetworkChannel.Items.Add("3");

                // UDP virtual display: 3 stations.
                cboStationID.Items.Clear();
                cboStationID.Items.Add("1");
                cboStationID.Items.Add("2");
                cboStationID.Items.Add("3");

                // Reverses the port formula in cboNetworkChannel_SelectedIndexChanged. For
                // example, an iUDPPort of 8082 shows as channel "2".
                cboNetworkChannel.Text = (iUDPPort - 8080).ToString();
                cboStationID.Text = iStationID.ToString();
                txtMsg.Text = sTickerMessage;
                // Restarts the ticker with the stored message, colours and iTickerPPS. Because
                // StartTickerPreview passes !bPreviewLive, the ticker stays a static preview
                // unless a live preview is already on.
                StartTickerPreview();

                // Clamp to the slider's Minimum (5) / Maximum (15). Config can hold
                // out-of-range values and assigning the slider to that would throw and
                // break startup.
                try { sliderAnnounce.Value = Math.Max(5, Math.Min(15, iAnnounceLength)); }
                catch (Exception) { sliderAnnounce.Value = 10; }
                // The label shows the clamped value. A stored iAnnounceLength of 30, for example,
                // appears as "15 seconds".
                lblAnnounceDuration.Text = sliderAnnounce.Value.ToString() + " seconds";

                {
                    // Rounds the stored speed, then clamps it to the slider's own bounds. A speed
                    // of 37.6 becomes 38. If ValueChanged fires, sliderTickerSpeed_ValueChanged
                    // copies the clamped value back into iTickerPPS and pushes it to the running
                    // ticker.
                    int speedVal = (int)Math.Round(iTickerPPS);
                    if (speedVal < sliderTickerSpeed.Minimum) speedVal = sliderTickerSpeed.Minimum;
                    if (speedVal > sliderTickerSpeed.Maximum) speedVal = sliderTickerSpeed.Maximum;
                    sliderTickerSpeed.Value = speedVal;
                }

                // Only switches the toggle on. When bAnnounce is false, the toggle keeps whatever
                // state it already had.
                if (bAnnounce)
                {
                    toggleAnnounce.Checked = true;
                }

                // Index 0 means the banner is at the bottom and index 1 means any other position,
                // so the item order in cmbBannerPosition must follow this rule.
                if (bBannerBottom == true)
                {
                    cmbBannerPosition.SelectedIndex = 0;
                }
                else
                {
                    cmbBannerPosition.SelectedIndex = 1;
                }

                // These run a second time, after the language, ticker and banner controls above
                // have been set, so the visibility and enabled states match the final flags.
                SetTickerVisible();
                SetBannerVisible();
                mnuShowDebug.Checked = bDebug;

                CheckBoxModeMenu();

                // Unlike the two sliders above, this value is assigned without clamping. If it
                // throws, the catch below ends the setup and the fade and background settings are
                // not read.
                sliderSlideDuration.Value = iSlideDuration;

                // Each of these two methods fills its combo boxes before selecting an item,
                // because a SelectedIndex is only valid once the items exist.
                ReadFadeSettings();
                ReadBackgroundSettings();

                // Replaces the text that ReadBackgroundSettings took from the ini with the shared
                // sBackgroundImage field. The local variable of the same name in that method hides
                // this field.
                txtBackground.Text = sBackgroundImage;

                toggleHighPerfFade.Checked = bHighPerfFade;

                LoadFonts();

                PrepBanner();

                ReadLanguageDefaults();
            }
            catch (Exception ex)
            {
                // Prevent config apply on close — otherwise a failed
                // config load would overwrite the config file with
                // default/empty values.
                bLoadFailed = true;
                // Surface the exception so a blank settings window can't hide a real failure.
                LogQuietly(ex);
                // The stack trace goes into the message box itself, so the failing step can be
                // seen without opening the log.
                frmFancyMsgBox.ShowMsg("Startup crash: " + ex.Message + "\r\n\r\nSettings will not be saved this session.\r\n\r\n" + ex.StackTrace, MsgBoxStyle.Critical, "Debug");
            }

            // Runs outside the try above, so the rules are loaded, and a missing Rules.xml still
            // ends the process, even after a failed setup.
            LoadRules();

            // The three previews are drawn directly with a null sender once the form is fully
            // opaque, so they show the values loaded above.
            Opacity = 1d;
            UpdateCurtainPreview(null, System.EventArgs.Empty);
            UpdateBgPreview(null, System.EventArgs.Empty);
            UpdateBlankScreenPreview(null, System.EventArgs.Empty);
        }

        // Tries to load the video rules up to iAttempts times, pausing a second
        // between failed attempts. Returns the last failure (null on success).
        private Exception LoadVideoRules(int iAttempts)
        {
            // Makes up to iAttempts tries, logging each failure and pausing only between tries.
            // With iAttempts = 4, a database that keeps failing costs three one-second pauses, on
            // the UI thread. On success it assigns rulesVideos and returns null. On failure,
            // rulesVideos keeps its earlier value. With iAttempts of zero or less, the loop never
            // runs, and the method returns null without assigning anything.
            Exception lastError = null;
            for (int attempt = 1; attempt <= iAttempts; attempt++)
            {
                try
                {
                    // The VideoRules constructor is what reads the database, so its exceptions
                    // drive the retry loop.
                    rulesVideos = new QUAMENORules.VideoRules();
                    return null;
                }
                catch (Exception ex)
                {
                    lastError = ex;
                    LogQuietly(ex);
                    if (attempt < iAttempts)
                    {
                        System.Threading.Thread.Sleep(1000);
                    }
                }
            }
            return lastError;
        }

        void LoadRules()
        {
            // Picture rules: retry briefly on transient file errors before giving up.
            // "NORULES" and other errors fall through to the fatal paths.
            try
            {
                // The when filter swallows only IOException, UnauthorizedAccessException and
                // XmlException on attempts 1 to 5. That gives at most five 500 ms pauses. On the
                // sixth attempt, for a "NORULES" message, or for any other exception type, the
                // filter is false, and the exception reaches the outer catch. After any successful
                // attempt, break leaves the loop.
                for (int attempt = 1; attempt <= 6; attempt++)
                {
                    // The rules file is read from this fixed absolute path, wherever the program
                    // is installed.
                    try { rulesImages = new QUAMENORules.Rules("C:\\AMPS\\quameno\\xml\\Rules.xml"); break; }
                    catch (Exception ex) when (attempt < 6 && ex.Message != "NORULES" &&
                        (ex is IOException || ex is UnauthorizedAccessException || ex is XmlException))
                    {
                        System.Threading.Thread.Sleep(500); // ~3s total across the retries
                    }
                }
            }
            catch (Exception ex)
            {
                LogQuietly(ex);
                // The missing-file case is recognised by the exact Message text "NORULES" thrown
                // from the Rules constructor, not by the exception type.
                if (ex.Message == "NORULES")
                {
                    frmFancyMsgBox.ShowMsg("Rules.xml not found.\r\n\r\nYou must export rules from quamenoEdit before you can use this program.\r\n\r\nThe program will now close", MsgBoxStyle.OkOnly, "AMPSvmm: Fatal Error");
                    // Environment.Exit ends the process at once. Code after this point and the
                    // form's normal close path do not run, so the tray icon is taken down first.
                    Module1.RemoveTrayIcons();
                    Environment.Exit(0);
                }
                else
                {
                    // Two boxes are shown: first the raw exception message, then the general
                    // instructions.
                    frmFancyMsgBox.ShowMsg(ex.Message, MsgBoxStyle.OkOnly, "AMPSvmm: Fatal Error");
                    frmFancyMsgBox.ShowMsg("Unable to open Rules.xml\r\n\r\nYou must export rules from quamenoEdit before you can use this program.\r\n\r\nThe program will now close", MsgBoxStyle.OkOnly, "AMPSvmm: Error");
                    Module1.RemoveTrayIcons();
                    Environment.Exit(0);
                }
            }

            // Video rules are optional at launch - if the database is missing or
            // unreadable, quamenoShow still opens with image rules only.
            string dbPath = QUAMENORules.QuamenoDatabase.DatabasePathForReading();
            // A false result from File.Exists covers more than a missing file: it is also false
            // for an invalid path or one that cannot be accessed. In each of these cases the load
            // is not attempted, and a FileNotFoundException is built only to carry the message.
            Exception videoRulesError = null;
            if (!System.IO.File.Exists(dbPath))
            {
                videoRulesError = new System.IO.FileNotFoundException("The database " + dbPath +
                    " is missing. Run quamenoEdit to create it.");
            }
            else
            {
                videoRulesError = LoadVideoRules(4);
            }
            // On failure, bVideoRulesFailed is set and rulesVideos is replaced by a new instance
            // built with false. This way rulesVideos is never null when the counts and SkippedRows
            // are read below.
            if (videoRulesError != null)
            {
                bVideoRulesFailed = true;
                frmFancyMsgBox.ShowMsg("Unable to read the video rules from the database:\r\n" + videoRulesError.Message + "\r\n\r\nquamenoShow will try again when you press Go; otherwise the show will run without videos.", MsgBoxStyle.OkOnly, "AMPSvmm: Error");
                rulesVideos = new QUAMENORules.VideoRules(false);
            }

            // Fills both counts by ref: iRuleCount for image rules and iRuleCountV for video
            // rules.
            GetRuleCounts(ref iRuleCount, ref iRuleCountV);
            lblRulesStatus.Text = iRuleCount.ToString() + " image rules";
            lblVideoRulesStatus.Text = iRuleCountV.ToString() + " video rules";
            // Rows the video rules could not parse are counted rather than failing the load. The
            // count is added to the status label, for example "120 video rules (3 skipped: bad
            // data)".
            if (rulesVideos.SkippedRows > 0)
            {
                lblVideoRulesStatus.Text = lblVideoRulesStatus.Text + " (" + rulesVideos.SkippedRows.ToString() + " skipped: bad data)";
                // Any failure while logging is swallowed, so the label update above still stands.
                try { Log(rulesVideos.SkippedRows.ToString() + " video rules skipped: unreadable rule or timing data in quamenoMedia", LogLevels.Severe); } catch { }
            }
        }


        /// <summary>
        /// The item order defines the indexes used below, so adding or reordering items shifts
        /// every mapping. The stored SlideFade codes do not follow the list order: code 4 selects
        /// index 2, "Random", and code 2 selects index 3, "Circle". A missing key gives code 1,
        /// Dissolve. Any unknown code, including 0, falls to "None" at index 1.
        /// </summary>
        void ReadFadeSettings()
        {
            cbTransition.Items.Clear();
            cbTransition.Items.Add("Dissolve");
            cbTransition.Items.Add("None");
            cbTransition.Items.Add("Random");
            cbTransition.Items.Add("Circle");
            cbTransition.Items.Add("Square");
            cbTransition.Items.Add("Swipe Down");
            cbTransition.Items.Add("Swipe Left");
            cbTransition.Items.Add("Swipe Right");
            cbTransition.Items.Add("Swipe Up");
            cbTransition.Items.Add("Blinds Horizontal");
            cbTransition.Items.Add("Blinds Vertical");
            switch (objQuamenoIni.GetInteger("Options", "SlideFade", 1))
            {
                case 1:
                    {
                        cbTransition.SelectedIndex = 0;
                        mySlideFade = PicFadeMode.Fade;
                        break;
                    }

                case 2:
                    {
                        cbTransition.SelectedIndex = 3;
                        mySlideFade = PicFadeMode.Circle;
                        break;
                    }

                case 3:
                    {
                        cbTransition.SelectedIndex = 4;
                        mySlideFade = PicFadeMode.Square;
                        break;
                    }

                case 4:
                    {
                        cbTransition.SelectedIndex = 2;
                        mySlideFade = PicFadeMode.Random;
                        break;
                    }

                case 5:
                    {
                        cbTransition.SelectedIndex = 5;
                        mySlideFade = PicFadeMode.SwipeDown;
                        break;
                    }

                case 6:
                    {
                        cbTransition.SelectedIndex = 6;
                        mySlideFade = PicFadeMode.SwipeLeft;
                        break;
                    }

                case 7:
                    {
                        cbTransition.SelectedIndex = 7;
                        mySlideFade = PicFadeMode.SwipeRight;
                        break;
                    }

                case 8:
                    {
                        cbTransition.SelectedIndex = 8;
                        mySlideFade = PicFadeMode.SwipeUp;
                        break;
                    }

                case 9:
                    {
                        cbTransition.SelectedIndex = 9;
                        mySlideFade = PicFadeMode.BlindsHorizontal;
                        break;
                    }

                case 10:
                    {
                        cbTransition.SelectedIndex = 10;
                        mySlideFade = PicFadeMode.BlindsVertical;
                        break;
                    }

                default:
                    {
                        cbTransition.SelectedIndex = 1;
                        mySlideFade = PicFadeMode.None;
                        break;
                    }
            }
        }

        /// <summary>
        /// Fills and selects three parallel pairs of combo boxes: stage, curtain and blank screen.
        /// Each stored type string maps the same way. "Center", "Fill" or "Tile" selects "Image"
        /// (index 2) in the mode box and index 0, 1 or 2 in the layout box. "Solid Color" selects
        /// mode 1 and clears the layout box with -1. Anything else gives None. For example, "Tile"
        /// gives mode 2 and layout 2.
        /// </summary>
        void ReadBackgroundSettings()
        {
            cmbBgMode.Items.Clear();
            cmbBgMode.Items.Add("None");
            cmbBgMode.Items.Add("Solid Color");
            cmbBgMode.Items.Add("Image");
            cmbBackground.Items.Clear();
            cmbBackground.Items.Add("Center");
            cmbBackground.Items.Add("Fill");
            cmbBackground.Items.Add("Tile");

            // Curtain background controls
            cmbCurtainBgMode.Items.Clear();
            cmbCurtainBgMode.Items.Add("None");
            cmbCurtainBgMode.Items.Add("Solid Color");
            cmbCurtainBgMode.Items.Add("Image");
            cmbCurtainBackground.Items.Clear();
            cmbCurtainBackground.Items.Add("Center");
            cmbCurtainBackground.Items.Add("Fill");
            cmbCurtainBackground.Items.Add("Tile");

            string sMode = objQuamenoIni.GetString("Background", "BackgroundType", "None");
            // This local hides the shared sBackgroundImage field; frmStartup_Load later overwrites
            // txtBackground with the field's value.
            string sBackgroundImage = objQuamenoIni.GetString("Background", "BackgroundImage", "");
            string sCurtainMode = objQuamenoIni.GetString("Background", "CurtainBackgroundType", "None");
            string sCurtainBackground = objQuamenoIni.GetString("Background", "CurtainBackgroundImage", "");
            txtBackground.Text = sBackgroundImage;

            // Matching is exact and case-sensitive, so "fill" or a null value falls to the None
            // branch. The ?? "" keeps a null from reaching the switch.
            switch ((sMode ?? ""))
            {
                case "Center":
                    {
                        cmbBgMode.SelectedIndex = 2;
                        cmbBackground.SelectedIndex = 0;
                        myBackImageMode = BackImageMode.Center;
                        break;
                    }

                case "Fill":
                    {
                        cmbBgMode.SelectedIndex = 2;
                        cmbBackground.SelectedIndex = 1;
                        myBackImageMode = BackImageMode.Fill;
                        break;
                    }

                case "Tile":
                    {
                        cmbBgMode.SelectedIndex = 2;
                        cmbBackground.SelectedIndex = 2;
                        myBackImageMode = BackImageMode.Tile;
                        break;
                    }

                case "Solid Color":
                    {
                        cmbBgMode.SelectedIndex = 1;
                        cmbBackground.SelectedIndex = -1;
                        myBackImageMode = BackImageMode.SolidColor;
                        break;
                    }

                default:
                    {
                        cmbBgMode.SelectedIndex = 0;
                        cmbBackground.SelectedIndex = -1;
                        myBackImageMode = BackImageMode.None;
                        break;
                    }
            }

            // Curtain background
            txtCurtainBackground.Text = sCurtainBackground;
            // Same mapping as the stage background, applied to the curtain controls and
            // myCurtainBackImageMode.
            switch ((sCurtainMode ?? ""))
            {
                case "Center":
                    {
                        cmbCurtainBgMode.SelectedIndex = 2;
                        cmbCurtainBackground.SelectedIndex = 0;
                        myCurtainBackImageMode = BackImageMode.Center;
                        break;
                    }

                case "Fill":
                    {
                        cmbCurtainBgMode.SelectedIndex = 2;
                        cmbCurtainBackground.SelectedIndex = 1;
                        myCurtainBackImageMode = BackImageMode.Fill;
                        break;
                    }

                case "Tile":
                    {
                        cmbCurtainBgMode.SelectedIndex = 2;
                        cmbCurtainBackground.SelectedIndex = 2;
                        myCurtainBackImageMode = BackImageMode.Tile;
                        break;
                    }

                case "Solid Color":
                    {
                        cmbCurtainBgMode.SelectedIndex = 1;
                        cmbCurtainBackground.SelectedIndex = -1;
                        myCurtainBackImageMode = BackImageMode.SolidColor;
                        break;
                    }

                default:
                    {
                        cmbCurtainBgMode.SelectedIndex = 0;
                        cmbCurtainBackground.SelectedIndex = -1;
                        myCurtainBackImageMode = BackImageMode.None;
                        break;
                    }
            }

            // Blank screen controls
            cmbBlankBgMode.Items.Clear();
            cmbBlankBgMode.Items.Add("None");
            cmbBlankBgMode.Items.Add("Solid Color");
            cmbBlankBgMode.Items.Add("Image");
            cmbBlankScreen.Items.Clear();
            cmbBlankScreen.Items.Add("Center");
            cmbBlankScreen.Items.Add("Fill");
            cmbBlankScreen.Items.Add("Tile");

            string sBlankMode = objQuamenoIni.GetString("BlankScreen", "BlankScreenType", "None");
            string sBlankImage = objQuamenoIni.GetString("BlankScreen", "BlankScreenImage", "");
            txtBlankScreen.Text = sBlankImage;

            // Same mapping again, for the blank-screen controls and myBlankScreenImageMode.
            switch ((sBlankMode ?? ""))
            {
                case "Center":
                    {
                        cmbBlankBgMode.SelectedIndex = 2;
                        cmbBlankScreen.SelectedIndex = 0;
                        myBlankScreenImageMode = BackImageMode.Center;
                        break;
                    }

                case "Fill":
                    {
                        cmbBlankBgMode.SelectedIndex = 2;
                        cmbBlankScreen.SelectedIndex = 1;
                        myBlankScreenImageMode = BackImageMode.Fill;
                        break;
                    }

                case "Tile":
                    {
                        cmbBlankBgMode.SelectedIndex = 2;
                        cmbBlankScreen.SelectedIndex = 2;
                        myBlankScreenImageMode = BackImageMode.Tile;
                        break;
                    }

                case "Solid Color":
                    {
                        cmbBlankBgMode.SelectedIndex = 1;
                        cmbBlankScreen.SelectedIndex = -1;
                        myBlankScreenImageMode = BackImageMode.SolidColor;
                        break;
                    }

                default:
                    {
                        cmbBlankBgMode.SelectedIndex = 0;
                        cmbBlankScreen.SelectedIndex = -1;
                        myBlankScreenImageMode = BackImageMode.None;
                        break;
                    }
            }

            // The three colours come from shared fields, not from the ini values read in this
            // method.
            uccBackground.Color = colorStageBackground;
            uccCurtainBackground.Color = colorCurtainBackground;
            uccBlankScreen.Color = colorBlankScreen;
        }

        /// <summary>
        /// picBox serves as the loader, and picBanner shows the same Image object. txtBanner is
        /// updated only when the load succeeds, so a failure leaves both the preview and the file
        /// name unchanged.
        /// </summary>
        void PrepBanner()
        {
            // Load banner image if exists
            try
            {
                // The file inside the banners folder, combined as frmBanner combines it. Any load
                // failure leaves the preview empty.
                picBox.Load(Path.Combine(sBannerPath, sBannerFile));
                picBanner.Image = picBox.Image;
                txtBanner.Text = sBannerFile;
            }
            catch (Exception ex)
            {
                // No banner / unreadable file: the preview just stays empty.
            }
        }


        /// <summary>
        /// The two language toggles exclude each other. Only the toggle that becomes checked writes
        /// sPublicLanguage. Unchecking the other toggle runs its handler too, but that handler does
        /// nothing while unchecked.
        /// </summary>
        private void toggleHebrew_CheckedChanged(object sender, EventArgs e)
        {
            if (toggleHebrew.Checked)
            {
                toggleEnglish.Checked = false;
                sPublicLanguage = "HEB";
            }
        }

        private void toggleEnglish_CheckedChanged(object sender, EventArgs e)
        {
            if (toggleEnglish.Checked)
            {
                toggleHebrew.Checked = false;
                sPublicLanguage = "ENG";
            }

        }

        // Convert from a 1 based port menu to a range-based port.
        private void cboNetworkChannel_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Converts the channel number to a port, as in the example channel "3" giving port
            // 8083. Conversions.ToInteger throws if the box holds text that is not a number.
            if (!string.IsNullOrEmpty(cboNetworkChannel.Text))
            {
                iUDPPort = 8080 + Conversions.ToInteger(cboNetworkChannel.Text);
            }
        }

        private void cboStationID_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (!string.IsNullOrEmpty(cboStationID.Text))
            {
                // The station number is stored exactly as shown in the box, with no offset.
                iStationID = Conversions.ToInteger(cboStationID.Text);
            }
        }
        /// <summary>
        /// Ends the ticker completely and clears the live flag. btnPreview_Click's stop path, by
        /// contrast, keeps the ticker running in static mode.
        /// </summary>
        private void DoQuitPreview()
        {
            bPreviewLive = false;
            if (_tickerHandle != IntPtr.Zero)
            {
                ModernTickerInterop.StopTicker(_tickerHandle);
                _tickerHandle = IntPtr.Zero;
            }
            btnPreview.Text = "Preview";
        }

        private void btnQuit_Click(object sender, EventArgs e)
        {
            DoQuitPreview();
            // The preview is stopped before the settings are saved and the application exits. The
            // tray icon goes down while the display connection is still open.
            SaveConfigurationOptions();
            Module1.RemoveTrayIcons();
            Application.Exit();
        }

        /// <summary>
        /// Sets both the slider and iTickerPPS to 35, so the value is right even if the slider was
        /// already at 35 and its change handler does not fire.
        /// </summary>
        private void btnReset_Click(object sender, EventArgs e)
        {
            sliderTickerSpeed.Value = 35;
            iTickerPPS = 35;
            if (_tickerHandle != IntPtr.Zero)
                ModernTickerInterop.SetTickerSpeed(_tickerHandle, iTickerPPS);
        }

        /// <summary>
        /// A blank message is replaced by the built-in default, so the ticker never scrolls empty
        /// text. The message is written to the ini object at once, and bNewMessage marks it as
        /// changed.
        /// </summary>
        private void txtMsg_Validated(object sender, EventArgs e)
        {
            // Provide default if blank
            if (txtMsg.Text.Length == 0)
            {
                sTickerMessage = "AMPSvmm by Contoso Media";
                txtMsg.Text = sTickerMessage;
            }
            else
            {
                sTickerMessage = txtMsg.Text;
            }
            objQuamenoIni.WriteString("Ticker", "TickerMessage", sTickerMessage);
            bNewMessage = true;
            // Queue the new text on the running preview.
            if (_tickerHandle != IntPtr.Zero)
                ModernTickerInterop.EnqueueMessage(_tickerHandle, sTickerMessage + "   ", iTickerDirection == 1);
        }

        /// <summary>
        /// Switches between a live scroll and a static preview. Stopping only sets the running
        /// ticker to static. Starting rebuilds the ticker through StartTickerPreview.
        /// </summary>
        private void btnPreview_Click(object sender, EventArgs e)
        {
            if (bPreviewLive)
            {
                bPreviewLive = false;
                if (_tickerHandle != IntPtr.Zero)
                    ModernTickerInterop.SetTickerStaticPreview(_tickerHandle, true);
                btnPreview.Text = "Preview";
            }
            else
            {
                // The flag must be set before StartTickerPreview, because that method passes
                // !bPreviewLive as the static-preview flag.
                bPreviewLive = true;
                StartTickerPreview();
                btnPreview.Text = "Stop";
            }
        }

        private void toggleHebrewTicker_CheckedChanged(object sender, EventArgs e)
        {
            if (toggleHebrewTicker.Checked)
            {
                sTickerLanguage = "HEB";
                iTickerDirection = 1;
            }
            else
            {
                sTickerLanguage = "ENG";
                iTickerDirection = 0;
            }

            // Direction is captured when the ticker starts, so an in-flight preview has to
            // restart to pick up the new direction.
            iScrollDir = iTickerDirection;
            // DoQuitPreview clears bPreviewLive, so the flag is set back to true before the
            // restart to keep the preview live.
            if (bPreviewLive)
            {
                DoQuitPreview();
                bPreviewLive = true;
                StartTickerPreview();
                btnPreview.Text = "Stop";
            }
        }

        private void sliderTickerSpeed_ValueChanged(object sender, EventArgs e)
        {
            iTickerPPS = sliderTickerSpeed.Value;
            if (_tickerHandle != IntPtr.Zero)
                ModernTickerInterop.SetTickerSpeed(_tickerHandle, iTickerPPS);
        }

        /// <summary>
        /// Returns with _tickerHandle at zero when the panel is hidden. The native ticker draws
        /// into panelTicker's current handle, which is why a handle recreation requires a restart.
        /// If StartTicker returns zero, every other method treats that as "no ticker" through the
        /// same zero check.
        /// </summary>
        private void StartTickerPreview()
        {
            if (_tickerHandle != IntPtr.Zero)
            {
                ModernTickerInterop.StopTicker(_tickerHandle);
                _tickerHandle = IntPtr.Zero;
            }

            // panelTicker.Visible is kept in step with bNoTicker by SetTickerVisible, so a hidden
            // ticker is never started here.
            if (!panelTicker.Visible) return;

            uint bgArgb = ModernTickerInterop.ColorToARGB(_MyFontProperties.TickerBackcolor);
            uint fgArgb = ModernTickerInterop.ColorToARGB(_MyFontProperties.TickerForecolor);
            Font f = _MyFontProperties.TickerFont;
            bool rtl = (iTickerDirection == 1);
            _tickerHandle = ModernTickerInterop.StartTicker(panelTicker.Handle,
                sTickerMessage + "   ",
                bgArgb,
                f.FontFamily.Name,
                f.Size,
                fgArgb,
                iTickerPPS,
                rtl);
            if (_tickerHandle != IntPtr.Zero)
                ModernTickerInterop.SetTickerStaticPreview(_tickerHandle, !bPreviewLive);
        }

        /// <summary>
        /// The dialog starts in sBannerPath and returns both a full path and a bare file name. The
        /// full path is used to load the image, but only the file name is kept in sBannerFile;
        /// PrepBanner later combines it with sBannerPath again. A load failure leaves the earlier
        /// banner in place.
        /// </summary>
        private void btnBrowsePic_Click(object sender, EventArgs e)
        {
            frmBanner myDialog = new frmBanner();
            myDialog.sBrowsePath = sBannerPath;
            myDialog.ShowDialog(this);

            if (myDialog.DialogResult == DialogResult.OK)
            {
                try
                {
                    picBox.Load(myDialog.sFullPath);
                    picBanner.Image = picBox.Image;
                    sBannerFile = myDialog.sFileName;
                    txtBanner.Text = sBannerFile;
                }
                catch (Exception ex)
                {
                    // Picked/retained path was not loadable; just skip it.
                }
            }

            myDialog.Dispose();
        }

        /// <summary>
        /// Only maximizes; the button never restores the window.
        /// </summary>
        private void btnMaxWin_Click(object sender, EventArgs e)
        {
            if (WindowState != FormWindowState.Maximized)
            {
                WindowState = FormWindowState.Maximized;
            }
        }




        // Ticker to show or hide.
        private void mnuHideTicker_Click(object sender, EventArgs e)
        {
            if (bNoTicker == true)
            {
                bNoTicker = false;
            }
            else
            {
                bNoTicker = true;
            }
            SetTickerVisible();
        }

        /// <summary>
        /// Makes the menu check, the toggle, the panel and the ticker match bNoTicker. A hidden
        /// ticker is stopped. A shown ticker with no handle is started. When the ticker is hidden,
        /// the live preview is ended and its controls are disabled.
        /// </summary>
        private void SetTickerVisible()
        {
            mnuHideTicker.Checked = bNoTicker;
            // Setting the toggle can raise toggleShowTicker_CheckedChanged. That handler returns
            // early because bNoTicker already matches, which prevents a loop.
            toggleShowTicker.Checked = !bNoTicker;
            panelTicker.Visible = !bNoTicker;
            if (bNoTicker)
            {
                if (_tickerHandle != IntPtr.Zero)
                {
                    ModernTickerInterop.StopTicker(_tickerHandle);
                    _tickerHandle = IntPtr.Zero;
                }
            }
            else if (_tickerHandle == IntPtr.Zero)
            {
                StartTickerPreview();
            }
            // When the ticker is hidden, the handle has already been zeroed above, so
            // DoQuitPreview only clears the live flag and resets the button text.
            if (bNoTicker && bPreviewLive)
            {
                DoQuitPreview();
            }
            toggleHebrewTicker.Enabled = !bNoTicker;
            sliderTickerSpeed.Enabled = !bNoTicker;
            txtMsg.Enabled = !bNoTicker;
            btnPreview.Enabled = !bNoTicker;
            btnReset.Enabled = !bNoTicker;
        }

        private void mnuHideBanner_Click(object sender, EventArgs e)
        {
            if (bNoBanner == true)
            {
                bNoBanner = false;
            }
            else
            {
                bNoBanner = true;
            }
            SetBannerVisible();
        }


        /// <summary>
        /// Makes the menu check, the toggle and the picture match bNoBanner, and enables the
        /// banner's editing controls only while the banner is shown.
        /// </summary>
        void SetBannerVisible()
        {
            mnuHideBanner.Checked = bNoBanner;
            toggleShowBanner.Checked = !bNoBanner;
            picBanner.Visible = !bNoBanner;
            cmbBannerPosition.Enabled = !bNoBanner;
            txtBanner.Enabled = !bNoBanner;
            btnBrowsePic.Enabled = !bNoBanner;
        }

        private void toggleShowBanner_CheckedChanged(object sender, EventArgs e)
        {
            bool showBanner = toggleShowBanner.Checked;
            // Returns early when the flag already matches, so the toggle change caused by
            // SetBannerVisible does not start a second update.
            if (bNoBanner == !showBanner)
                return;
            bNoBanner = !showBanner;
            SetBannerVisible();
        }

        private void toggleShowTicker_CheckedChanged(object sender, EventArgs e)
        {
            bool showTicker = toggleShowTicker.Checked;
            if (bNoTicker == !showTicker)
                return;
            bNoTicker = !showTicker;
            SetTickerVisible();
        }

        private void mnuShowDebug_Click(object sender, EventArgs e)
        {
            if (bDebug == true)
            {
                bDebug = false;
            }
            else
            {
                bDebug = true;
            }
            mnuShowDebug.Checked = bDebug;
        }

        /// <summary>
        /// Returns early if English is already checked, so frmStartup_Load's call can be a no-op.
        /// Changing RightToLeft recreates window handles, and the ticker is bound to panelTicker's
        /// handle, so it is stopped first and restarted only if it was running. The choice is
        /// written to the ini object before the translation, the title and the tab mirroring are
        /// reapplied.
        /// </summary>
        void SetEnglish()
        {
            if (mnuLangEng.Checked)
                return;
            sDisplayLanguage = "ENG";
            mnuLangEng.Checked = true;
            mnuLangHeb.Checked = false;
            bool tickerWasRunning = StopTickerForRecreate();
            RightToLeft = RightToLeft.No;
            DoubleBuffered = true;
            if (tickerWasRunning)
                StartTickerPreview();
            objQuamenoIni.WriteString("Display", "DisplayLanguage", sDisplayLanguage);
            modTranslation.ApplyTranslation(this);
            SetWindowTitle();
            MirrorTabPages(false);
            UpdateWindowInfo();
            UpdateTargetInfo();
        }

        private void mnuLangEng_Click(object sender, EventArgs e)
        {
            SetEnglish();
        }

        /// <summary>
        /// Mirrors SetEnglish, with RightToLeft on, mirrored tab pages, and the same stop and
        /// restart of the ticker around the handle change.
        /// </summary>
        void SetHebrew()
        {
            if (mnuLangHeb.Checked)
                return;
            sDisplayLanguage = "HEB";
            mnuLangEng.Checked = false;
            mnuLangHeb.Checked = true;
            bool tickerWasRunning = StopTickerForRecreate();
            RightToLeft = RightToLeft.Yes;
            // RightToLeft change recreates the handle; drop double buffering so the
            // form draws directly.
            DoubleBuffered = false;
            if (tickerWasRunning)
                StartTickerPreview();
            objQuamenoIni.WriteString("Display", "DisplayLanguage", sDisplayLanguage);
            modTranslation.ApplyTranslation(this);
            SetWindowTitle();
            MirrorTabPages(true);
            UpdateWindowInfo();
            UpdateTargetInfo();
        }

        private void SetWindowTitle()
        {
            string sVersion = Application.ProductVersion;
            // Trim off text after version number (usually Revision 0)
            if (sVersion.Length > 2)
                sVersion = sVersion.Remove(sVersion.Length - 2);
            // Title template per language; Hebrew puts "גרסה" before the version.
            string title = modTranslation.GetText(this.Name, "FormTitle");
            if (string.IsNullOrEmpty(title)) title = "AMPSvmm Display";
            bool heb = (sDisplayLanguage == "HEB");
            this.Text = title + (heb ? " גרסה " : " ") + sVersion;
        }

        /// <summary>
        /// Returns whether a ticker was running, so the caller knows whether to restart it. If the
        /// stop fails, the error is logged and the handle is still zeroed, so the next
        /// StartTickerPreview begins from a clean state.
        /// </summary>
        private bool StopTickerForRecreate()
        {
            if (_tickerHandle == IntPtr.Zero)
                return false;
            try { ModernTickerInterop.StopTicker(_tickerHandle); }
            catch (Exception ex) { LogQuietly(ex); }
            _tickerHandle = IntPtr.Zero;
            return true;
        }

        private void mnuLangHeb_Click(object sender, EventArgs e)
        {
            SetHebrew();
        }
    }
}
