/*
 * Runs the startup window shown before the display: it tracks where this window and the chosen
 * output monitor sit, lets the user pick a target screen, and on Go saves the options and opens
 * the display form. Go, or the opacity fade that Timer1 drives, ends in ActivateDisplay, which
 * builds frmDisplay on the selected screen, publishes the banner and ticker unless they are
 * hidden, hides this form and starts UDP listening. SaveConfigurationOptions copies values from
 * the controls and Module1 into the INI object and normalises the in-memory background modes and
 * paths, so it runs before ActivateDisplay. The screen list and coordinate labels are refreshed
 * from LocationChanged and from the target combo's change handler, and isPopulatingScreens keeps
 * the rebuild from re-entering itself. Closing by the user or File > Exit removes tray icons and
 * ends the process.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

// Main configuration/startup form.
namespace VMMSHOW
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmStartup : System.Windows.Forms.Form
    {
        /// <summary>
        /// Win32 registry root handle for the local machine hive; 0x80000002 is above int.MaxValue,
        /// so unchecked turns it into the matching negative int instead of failing to compile.
        /// </summary>
        public const int HKEY_LOCAL_MACHINE = unchecked((int)0x80000002u);

        /// <summary>
        /// Win32 message that sets a window's large or small icon when sent through SendMessage.
        /// </summary>
        private const int WM_SETICON = 0x80;

        private NavItem selectedLabel;

        /// <summary>
        /// Milliseconds of fade elapsed; Timer1_Tick adds 50 per tick and DoFadeOut resets it to 0.
        /// </summary>
        private int iFadeMs;

        private bool bPreviewLive;

        /// <summary>
        /// Set once the fade has finished, so a tick already queued cannot call ActivateDisplay a
        /// second time.
        /// </summary>
        private bool bDone;

        /// <summary>
        /// Latches the first Go click; later clicks return at once.
        /// </summary>
        private bool bGoPressed;

        /// <summary>
        /// When set, SaveConfigurationOptions logs and writes nothing, so a half-loaded profile
        /// never overwrites the INI.
        /// </summary>
        private bool bLoadFailed;

        /// <summary>
        /// True while PopulateScreens rebuilds the combo, so the SelectedIndexChanged events raised
        /// by Clear and by the new selection do not call UpdateDisplayInfo.
        /// </summary>
        private bool isPopulatingScreens;

        /// <summary>
        /// Set when the video rules failed to load; btnGo_Click retries the load once before
        /// opening the display.
        /// </summary>
        private bool bVideoRulesFailed;

        private bool tabPagesMirrored;

        private clsPicFade etPreview;

        private frmAnnounce activePreviewCurtain;

        private Form activePreviewBackdrop;

        private System.ComponentModel.IContainer components;

        internal FluentButton btnBrowseBackground;
        internal System.Windows.Forms.PictureBox picBgPreview;
        internal FluentButton btnBrowseCurtainBackground;
        internal System.Windows.Forms.PictureBox picCurtainPreview;
        internal FluentButton btnBrowsePic;
        internal FluentButton btnGo;
        internal FluentButton btnMaxWin;
        internal FluentButton btnPreview;
        internal FluentButton btnQuit;
        internal FluentButton btnReset;
        internal System.Windows.Forms.ComboBox cboNetworkChannel;
        internal System.Windows.Forms.ComboBox cboStationID;
        internal System.Windows.Forms.ComboBox cboTargetScreen;
        internal System.Windows.Forms.ComboBox cbTransition;
        internal System.Windows.Forms.ComboBox cmbBackground;
        internal System.Windows.Forms.ComboBox cmbBgMode;
        internal Infragistics.Win.UltraWinEditors.UltraColorPicker uccBackground;
        internal System.Windows.Forms.ComboBox cmbCurtainBgMode;
        internal System.Windows.Forms.ComboBox cmbCurtainBackground;
        internal Infragistics.Win.UltraWinEditors.UltraColorPicker uccCurtainBackground;
        internal FluentButton cmdPreviewCurtain;
        internal FluentButton cmdTestOutput;
        internal FluentButton cmdValidateRules;
        internal System.Windows.Forms.OpenFileDialog dlgBackground;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.Label lblNetworkChannel;
        internal System.Windows.Forms.Label lblOutPosition;
        internal System.Windows.Forms.Label lblOutSize;
        internal System.Windows.Forms.Label lblRulesStatus;
        internal System.Windows.Forms.Label lblSID;
        internal System.Windows.Forms.Label lblStationID;
        internal System.Windows.Forms.Label lblPosition;
        internal System.Windows.Forms.Label lblVideoRulesStatus;
        internal System.Windows.Forms.Label lblSize;
        internal System.Windows.Forms.MenuStrip MenuStrip1;
        internal System.Windows.Forms.ToolStripMenuItem mnuFile;
        internal System.Windows.Forms.ToolStripMenuItem mnuFileExit;
        internal System.Windows.Forms.ToolStripMenuItem mnuHelp;
        internal System.Windows.Forms.ToolStripMenuItem mnuHelpAbout;
        internal System.Windows.Forms.ToolStripMenuItem mnuHideBanner;
        internal System.Windows.Forms.ToolStripMenuItem mnuHideTicker;
        internal System.Windows.Forms.ToolStripMenuItem mnuLang;
        internal System.Windows.Forms.ToolStripMenuItem mnuLangEng;
        internal System.Windows.Forms.ToolStripMenuItem mnuLangHeb;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode0;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode1;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode2;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode3;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode4;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode5;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode6;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode7;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode8;
        internal System.Windows.Forms.ToolStripMenuItem mnuMode9;
        internal System.Windows.Forms.ToolStripMenuItem mnuOptions;
        internal System.Windows.Forms.ToolStripMenuItem mnuOptionsData;
        internal System.Windows.Forms.ToolStripMenuItem mnuOptionsFonts;
        internal System.Windows.Forms.ToolStripMenuItem mnuShowDebug;
        internal System.Windows.Forms.ToolStripMenuItem mnuOptionsMetaDataExplorer;
        internal Infragistics.Win.UltraWinEditors.UltraPictureBox picBanner;
        internal System.Windows.Forms.PictureBox picBox;
        internal System.Windows.Forms.Panel pnlBottom;
        internal ModernSlider.ModernSlider sliderAnnounce;
        internal System.Windows.Forms.Label lblAnnounceDuration;
        internal System.Windows.Forms.Timer Timer1;
        internal System.Windows.Forms.Timer TimerTickerPreview;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator1;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator2;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator3;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator4;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator5;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator6;
        internal System.Windows.Forms.TextBox txtBackground;
        internal System.Windows.Forms.TextBox txtBanner;
        internal System.Windows.Forms.TextBox txtCurtainBackground;
        internal System.Windows.Forms.TextBox txtMsg;
        internal System.Windows.Forms.TextBox txtSID;
        internal System.Windows.Forms.Panel panelTicker;
        internal FluentButton cmdRefresh;
        internal System.Windows.Forms.CheckBox chkShowTicker;
        internal System.Windows.Forms.CheckBox chkShowBanner;
        internal Infragistics.Win.UltraWinTabControl.UltraTabControl startupTabs;
        internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage UltraTabSharedControlsPage1;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabDisplay;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabCurtain;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabStage;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabAdvanced;
        internal System.Windows.Forms.Panel pnlRight;
        internal System.Windows.Forms.FlowLayoutPanel FlowLayoutPanel1;
        internal NavItem lblDisplayMenu;
        internal NavItem lblCurtainMenu;
        internal NavItem lblStageMenu;
        internal NavItem lblAdvancedMenu;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabLanguage;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabBanner;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabBackground;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabSlideshow;
        internal NavItem lblDisplayLanguageMenu;
        internal NavItem lblBannerMenu;
        internal NavItem lblBackgroundMenu;
        internal NavItem lblSlideshowMenu;
        internal System.Windows.Forms.Label lblDisplayThis;
        internal System.Windows.Forms.Panel pnlDisplayThis;
        internal System.Windows.Forms.Label lblPresentHebrew;
        internal System.Windows.Forms.Label lblPresentEnglish;
        internal Switch.ToggleSwitch toggleHebrew;
        internal Switch.ToggleSwitch toggleEnglish;
        internal System.Windows.Forms.Label lblCurtain;
        internal System.Windows.Forms.Panel pnlCurtain;
        internal System.Windows.Forms.Label lblCurtainBackground;
        internal System.Windows.Forms.Panel pnlCurtainBackground;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.Label lblAnnounce;
        internal Switch.ToggleSwitch toggleAnnounce;
        internal System.Windows.Forms.Panel pnlTickerIcon;
        internal Switch.ToggleSwitch toggleShowTicker;
        internal Switch.ToggleSwitch toggleHebrewTicker;
        internal ModernSlider.ModernSlider sliderTickerSpeed;
        internal System.Windows.Forms.Panel pnlBannerIcon;
        internal Switch.ToggleSwitch toggleShowBanner;
        internal System.Windows.Forms.ComboBox cmbBannerPosition;
        internal System.Windows.Forms.Panel pnlSlideIcon;
        internal ModernSlider.ModernSlider sliderSlideDuration;
        internal System.Windows.Forms.Panel pnlBgIcon;
        internal System.Windows.Forms.Label Label9;
        internal System.Windows.Forms.Label Label8;
        internal System.Windows.Forms.Label Label6;
        internal System.Windows.Forms.Label Label5;
        internal System.Windows.Forms.Label Label4;
        internal System.Windows.Forms.Panel pnlIdentIcon;
        internal System.Windows.Forms.Panel pnlRulesIcon;
        internal System.Windows.Forms.Label Label12;
        internal System.Windows.Forms.Label Label11;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.Label Label10;
        internal System.Windows.Forms.Label Label14;
        internal System.Windows.Forms.Label Label13;
        internal System.Windows.Forms.Panel Panel1;
        internal System.Windows.Forms.Label Label15;
        internal System.Windows.Forms.Label Label18;
        internal System.Windows.Forms.Label Label17;
        internal System.Windows.Forms.Label Label16;
        internal FluentButton btnPreviewSlide;
        internal DoubleBufferedPictureBox picSlidePreview;
        internal System.Windows.Forms.Label lblBlankScreenHeader;
        internal System.Windows.Forms.Panel pnlBlankScreenIcon;
        internal System.Windows.Forms.ComboBox cmbBlankBgMode;
        internal Infragistics.Win.UltraWinEditors.UltraColorPicker uccBlankScreen;
        internal System.Windows.Forms.ComboBox cmbBlankScreen;
        internal System.Windows.Forms.TextBox txtBlankScreen;
        internal FluentButton btnBrowseBlankScreen;
        internal System.Windows.Forms.PictureBox picBlankScreenPreview;
        internal System.Windows.Forms.Label lblTickerSeparator;
        internal System.Windows.Forms.Label lblTickerHeader;
        internal System.Windows.Forms.Label Label19;
        internal Switch.ToggleSwitch toggleHighPerfFade;
        internal System.Windows.Forms.Label lblHighPerfFade;

        /// <summary>
        /// Sets a Desktop Window Manager attribute on a window; the value is passed by reference
        /// together with its size in bytes, and the result is an HRESULT.
        /// </summary>
        [DllImport("dwmapi.dll")]
        private static extern int DwmSetWindowAttribute(IntPtr hwnd, int attr, ref int attrValue, int attrSize);

        /// <summary>
        /// Sends a window message synchronously and returns the receiver's result, for example
        /// WM_SETICON with an icon handle as lParam.
        /// </summary>
        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        private static extern IntPtr SendMessage(IntPtr hWnd, int Msg, IntPtr wParam, IntPtr lParam);

        private nint _tickerHandle = IntPtr.Zero;

        /// <summary>
        /// Device name of the monitor this window was last seen on; UpdateDisplayInfo compares
        /// against it to notice a move to another screen.
        /// </summary>
        private string lastScreenDeviceName = "";

        private readonly Dictionary<Control, int> englishLeft = new();
        private readonly Dictionary<Control, int> englishWidth = new();

        private readonly List<Image> previewBitmaps = new();

        public frmStartup()
        {
            // Controls must exist before any DPI handler can walk them.
            InitializeComponent();
            // Mono's Windows Forms has no DpiChanged: the missing member throws when the method
            // naming it is compiled, and there are no DPI changes to follow.
            try { WatchDpiChanged(); } catch (MissingMethodException) { } catch (TypeLoadException) { }
        }

        private void WatchDpiChanged()
        {
            // Each DpiChanged queues one full recursive refresh of the control tree, starting at
            // this form.
            DpiChanged += (s, e) =>
                // BeginInvoke defers the label re-measure until the DPI change has been handled.
                BeginInvoke(new System.Action(() => RefreshAfterDpiChange(this)));
        }

        /// <summary>
        /// Walks the control tree depth first from parent, nudging auto-sized labels and combo
        /// boxes so they lay out again at the new DPI.
        /// </summary>
        private static void RefreshAfterDpiChange(System.Windows.Forms.Control parent)
        {
            foreach (System.Windows.Forms.Control c in parent.Controls)
            {
                // Only auto-sized labels are touched; fixed-size labels keep their bounds whatever
                // the text measures.
                if (c is System.Windows.Forms.Label lbl && lbl.AutoSize)
                {
                    // Empty-string toggle forces the label to re-measure its text.
                    string t = lbl.Text;
                    lbl.Text = "";
                    lbl.Text = t;
                }
                else if (c is System.Windows.Forms.ComboBox cb)
                {
                    // Re-set the Font to fire the internal layout recompute.
                    cb.Font = new System.Drawing.Font(cb.Font, cb.Font.Style);
                    cb.Font = null; // clear override — back to inherited
                }
                // Runs for every child, label and combo included, so controls nested at any depth
                // are reached.
                RefreshAfterDpiChange(c); // recurse into nested containers
            }
        }

        /// <summary>
        /// Creates the display form, stores it in Module1.fDisplayForm, places it on the chosen
        /// screen or over this window, shows it, fills in background, banner and ticker, then hides
        /// this form and starts UDP listening. It reads the Module1 fields that
        /// SaveConfigurationOptions sets, so that save must come first.
        /// </summary>
        private void ActivateDisplay()
        {
            var fNewForm = new frmDisplay();
            Module1.fDisplayForm = fNewForm;

            // Maximising here first matters for the fallback placement below, which copies this
            // window's bounds.
            if (WindowState != FormWindowState.Maximized)
            {
                WindowState = FormWindowState.Maximized;
                Refresh();
            }

            fNewForm.Text = "AMPSvmm Display";

            // Exact, case-sensitive match: only "HEB" flips the display to right-to-left.
            if ((Module1.sDisplayLanguage == "HEB"))
            {
                fNewForm.RightToLeft = RightToLeft.Yes;
            }

            // The banner panel docks to the bottom or the top edge of the display.
            if (Module1.bBannerBottom)
                fNewForm.pnlBottom.Dock = DockStyle.Bottom;
            else
                fNewForm.pnlBottom.Dock = DockStyle.Top;

            fNewForm.BackColor = Color.Black;
            fNewForm.StartPosition = FormStartPosition.Manual;
            
            var screens = System.Windows.Forms.Screen.AllScreens;
            // The combo index is used straight as an AllScreens index; PopulateScreens adds items
            // in AllScreens order, and the range check covers a screen count that changed since
            // then.
            if (cboTargetScreen.SelectedIndex > -1 && cboTargetScreen.SelectedIndex < screens.Length)
            {
                var targetScreen = screens[cboTargetScreen.SelectedIndex];
                // The display takes the whole monitor area, taskbar included, because Bounds is
                // used rather than WorkingArea.
                fNewForm.Left = targetScreen.Bounds.Left;
                fNewForm.Top = targetScreen.Bounds.Top;
                fNewForm.Width = targetScreen.Bounds.Width;
                fNewForm.Height = targetScreen.Bounds.Height;
                // The display is told which monitor device it was placed on.
                fNewForm.SetTargetScreen(targetScreen.DeviceName);
                fNewForm.Show();
            }
            else
            {
                // Fallback with no valid target: the display covers this window, shifted down 8
                // pixels. For example, Top 0 and Height 1040 give a display at Top 8 with Height
                // 1032.
                fNewForm.Left = Left;
                fNewForm.Width = Width;
                fNewForm.Top = Top + 8;
                fNewForm.Height = Height - 8;
                fNewForm.Show();
            }

            // Background, banner and ticker are set up only after Show, on a form already at its
            // final bounds.
            fNewForm.InitBackgroundImage();
            
            if (!Module1.bNoBanner)
                fNewForm.PublishBanner(Module1.sBannerFile);
                
            // Each of banner and ticker is skipped when its hide flag is set.
            if (!Module1.bNoTicker)
                fNewForm.PublishTicker();

            // Show the Public Language in the right-click menu (only English and Hebrew supported)
            if (((Module1.sPublicLanguage ?? "") == "HEB"))
            {
                // The null-coalesce makes a null sPublicLanguage count as English; only "HEB"
                // checks the Hebrew item, and exactly one of the two items ends up checked.
                fNewForm.mnuPublicLangEng.Checked = false;
                fNewForm.mnuPublicLangHeb.Checked = true;
            }
            else
            {
                fNewForm.mnuPublicLangEng.Checked = true;
                fNewForm.mnuPublicLangHeb.Checked = false;
            }

            // Hide keeps this form alive and raises no FormClosing, whose user-close branch would
            // end the process.
            Hide();        // Hide this form

            System.Windows.Forms.Application.DoEvents();      // Refresh screen by telling windows to do its job

            // Listening starts only after the display and its content are in place.
            Module1.UDPListen();
        }

        /// <summary>
        /// Fade-out step: each 50 ms tick lowers Opacity by 0.05, for example 0.75 after five ticks
        /// (250 ms); on the twentieth tick, at 1000 ms, it stops the timer and opens the display
        /// instead of setting Opacity to 0.
        /// </summary>
        private void Timer1_Tick(object sender, EventArgs e)
        {
            // Guards against a tick that was already queued when the fade finished.
            if (this.bDone)
                return;
            this.iFadeMs += 50;
            if (this.iFadeMs >= 1000)
            {
                // The timer is disabled and bDone set before DoEvents, because DoEvents can
                // dispatch another Tick that must do nothing.
                this.Timer1.Enabled = false;
                this.bDone = true;
                Application.DoEvents();    // Refresh screen by telling windows to do its job

                ActivateDisplay();
            }
            else
                this.Opacity = (1000 - this.iFadeMs) / 1000.0;
        }

        /// <summary>
        /// Tray icons are removed first because Environment.Exit ends the process at once, without
        /// closing the forms.
        /// </summary>
        private void mnuFileExit_Click(object sender, EventArgs e)
        {
            Module1.RemoveTrayIcons();
            Environment.Exit(0);
        }

        /// <summary>
        /// Opens the explorer as a modal dialog owned by this form; using disposes it when the
        /// dialog returns.
        /// </summary>
        private void mnuOptionsMetaDataExplorer_Click(object sender, EventArgs e)
        {
            using var form = new frmMetaDataExplorer();
            form.ShowDialog(this);
        }

        /// <summary>
        /// Starts the fade that Timer1_Tick runs; the display opens when the fade completes, not
        /// when this method returns.
        /// </summary>
        private void DoFadeOut()
        {
            // Hides Go so the fade cannot be started twice; iFadeMs is reset so the fade always
            // starts from full opacity.
            this.btnGo.Visible = false;
            this.iFadeMs = 0;
            this.Timer1.Interval = 50;
            this.Timer1.Enabled = true;
        }

        /// <summary>
        /// Go: stops any live preview, saves all options, retries a failed video rules load, then
        /// opens the display.
        /// </summary>
        private void btnGo_Click(object sender, EventArgs e)
        {
            if (this.bGoPressed) return;

            this.bGoPressed = true;
            // Disabling the button, on top of the flag, also stops further clicks from reaching
            // the handler while DoEvents below pumps messages.
            this.btnGo.Enabled = false;

            DoQuitPreview();
            // Lets the preview teardown finish painting before the save starts.
            System.Windows.Forms.Application.DoEvents();

            // Besides writing the INI, this resolves the background modes and paths in Module1
            // that ActivateDisplay passes to the display, so it must come first.
            SaveConfigurationOptions();

            // Re-try a failed video rules load before opening the display
            if (bVideoRulesFailed && LoadVideoRules(2) == null)
            {
                // A null result from LoadVideoRules(2) counts as success: the flag clears and the
                // rule counts and label are refreshed. On any other result the flag stays set and
                // the label keeps its text.
                bVideoRulesFailed = false;
                // Both counts are filled through ref parameters; only the video count is shown.
                Module1.GetRuleCounts(ref Module1.iRuleCount, ref Module1.iRuleCountV);
                this.lblVideoRulesStatus.Text = Module1.iRuleCountV.ToString() + " video rules";
            }

            ActivateDisplay();
        }

        /// <summary>
        /// Copies options from the controls and Module1 into the INI object under the Ticker,
        /// Display, Banner, Options, Background, BlankScreen and System sections, then flushes. For
        /// each background kind it also rewrites the Module1 mode and path, so the display gets a
        /// path only when the mode needs an image file and that file exists.
        /// </summary>
        private void SaveConfigurationOptions()
        {
            // Never write back a profile that failed to load
            if (bLoadFailed)
            {
                Module1.LogQuietly(new Exception("frmStartup did not finish loading; display.ini was not saved"));
                return;
            }

            // Save User Settings
            try
            {
                // A failure saving user settings is logged and the INI writes still go ahead.
                VMMSHOW.Properties.Settings.Default.Save();
            }
            catch (Exception ex)
            {
                Module1.LogQuietly(ex);
            }

            // Display Languages
            Module1.objQuamenoIni.WriteString("Ticker", "TickerLanguage", Module1.sTickerLanguage);
            // Languages and ticker speed come from Module1, not straight from the controls.
            Module1.objQuamenoIni.WriteString("Display", "PublicLanguage", Module1.sPublicLanguage);
            // Math.Round rounds halves to the even neighbour, so 2.5 becomes 2 and 3.5 becomes 4.
            Module1.objQuamenoIni.WriteInteger("Ticker", "TickerPPS", (int)Math.Round(Module1.iTickerPPS));

            // Banner Options
            Module1.objQuamenoIni.WriteString("Banner", "BannerFile", Module1.sBannerFile);
            // AnnounceLength is written only while announcements are on; otherwise that key is not
            // touched here.
            if (Module1.bAnnounce)
            {
                Module1.objQuamenoIni.WriteBoolean("Options", "Announce", true);
                Module1.objQuamenoIni.WriteInteger("Options", "AnnounceLength", Module1.iAnnounceLength);
            }
            else
                Module1.objQuamenoIni.WriteBoolean("Options", "Announce", false);

            if (Module1.bNoBanner)
                Module1.objQuamenoIni.WriteBoolean("Banner", "HideBanner", true);
            else
                Module1.objQuamenoIni.WriteBoolean("Banner", "HideBanner", false);

            if (Module1.bBannerBottom)
                Module1.objQuamenoIni.WriteBoolean("Banner", "BannerBottom", true);
            else
                Module1.objQuamenoIni.WriteBoolean("Banner", "BannerBottom", false);

            if (Module1.bNoTicker)
                Module1.objQuamenoIni.WriteBoolean("Ticker", "HideTicker", true);
            else
                Module1.objQuamenoIni.WriteBoolean("Ticker", "HideTicker", false);

            // Slideshow Options
            Module1.iSlideDuration = this.sliderSlideDuration.Value;
            // The slider value is stored in Module1 first, so this session uses it as well as the
            // INI.
            Module1.objQuamenoIni.WriteInteger("Options", "SlideDuration", Module1.iSlideDuration);
            // Transitions Settings
            switch (Module1.mySlideFade)
            {
                // Each fade mode maps to a fixed code from 1 to 10, for example SwipeLeft to 6;
                // any mode not listed, whatever its value, is written as 0.
                case Module1.PicFadeMode.Fade:
                    {
                        Module1.objQuamenoIni.WriteInteger("Options", "SlideFade", 1);
                        break;
                    }

                case Module1.PicFadeMode.Circle:
                    {
                        Module1.objQuamenoIni.WriteInteger("Options", "SlideFade", 2);
                        break;
                    }

                case Module1.PicFadeMode.Square:
                    {
                        Module1.objQuamenoIni.WriteInteger("Options", "SlideFade", 3);
                        break;
                    }

                case Module1.PicFadeMode.Random:
                    {
                        Module1.objQuamenoIni.WriteInteger("Options", "SlideFade", 4);
                        break;
                    }

                case Module1.PicFadeMode.SwipeDown:
                    {
                        Module1.objQuamenoIni.WriteInteger("Options", "SlideFade", 5);
                        break;
                    }

                case Module1.PicFadeMode.SwipeLeft:
                    {
                        Module1.objQuamenoIni.WriteInteger("Options", "SlideFade", 6);
                        break;
                    }

                case Module1.PicFadeMode.SwipeRight:
                    {
                        Module1.objQuamenoIni.WriteInteger("Options", "SlideFade", 7);
                        break;
                    }

                case Module1.PicFadeMode.SwipeUp:
                    {
                        Module1.objQuamenoIni.WriteInteger("Options", "SlideFade", 8);
                        break;
                    }

                case Module1.PicFadeMode.BlindsHorizontal:
                    {
                        Module1.objQuamenoIni.WriteInteger("Options", "SlideFade", 9);
                        break;
                    }

                case Module1.PicFadeMode.BlindsVertical:
                    {
                        Module1.objQuamenoIni.WriteInteger("Options", "SlideFade", 10);
                        break;
                    }

                default:
                    {
                        Module1.objQuamenoIni.WriteInteger("Options", "SlideFade", 0);
                        break;
                    }
            }

            // Background Options

            // Background image
            Module1.sBackgroundImage = txtBackground.Text;
            // Combo mapping: index 1 is solid colour, index 2 uses the fit combo (0 Center, 1
            // Fill, 2 Tile, else None), and any other index, -1 included, means None. For example,
            // mode 2 with fit 1 gives Fill.
            switch (cmbBgMode.SelectedIndex)
            {
                case 1:   // Solid Color
                    {
                        Module1.myBackImageMode = Module1.BackImageMode.SolidColor;
                        break;
                    }

                case 2:   // Image
                    {
                        switch (this.cmbBackground.SelectedIndex)
                        {
                            case 0: // Center
                                {
                                    Module1.myBackImageMode = Module1.BackImageMode.Center;
                                    break;
                                }

                            case 1: // Fill
                                {
                                    Module1.myBackImageMode = Module1.BackImageMode.Fill;
                                    break;
                                }

                            case 2: // Tile
                                {
                                    Module1.myBackImageMode = Module1.BackImageMode.Tile;
                                    break;
                                }

                            default:
                                {
                                    Module1.myBackImageMode = Module1.BackImageMode.None;
                                    break;
                                }
                        }

                        break;
                    }

                default:   // None
                    {
                        Module1.myBackImageMode = Module1.BackImageMode.None;
                        break;
                    }
            }

            // The mode is stored as text; "Solid Color" contains a space.
            switch (Module1.myBackImageMode)
            {
                case Module1.BackImageMode.Center:
                    {
                        Module1.objQuamenoIni.WriteString("Background", "BackgroundType", "Center");
                        break;
                    }

                case Module1.BackImageMode.Fill:
                    {
                        Module1.objQuamenoIni.WriteString("Background", "BackgroundType", "Fill");
                        break;
                    }

                case Module1.BackImageMode.Tile:
                    {
                        Module1.objQuamenoIni.WriteString("Background", "BackgroundType", "Tile");
                        break;
                    }

                 case Module1.BackImageMode.SolidColor:
                    {
                        // The colour saved is Module1.colorStageBackground; this method does not
                        // read it from the colour picker.
                        Module1.objQuamenoIni.WriteString("Background", "BackgroundType", "Solid Color");
                        // Also save the solid color so it can be restored on restart
                        Module1.objQuamenoIni.WriteInteger("Background", "StageBackgroundColor", Module1.colorStageBackground.ToArgb());
                        break;
                    }

                default:
                    {
                        Module1.objQuamenoIni.WriteString("Background", "BackgroundType", "None");
                        break;
                    }
            }

            // The path typed into the box is written even when the mode is None or the file is
            // missing; only the in-memory copy is cleaned below.
            Module1.objQuamenoIni.WriteString("Background", "BackgroundImage", Module1.sBackgroundImage);

            // Update in-memory state so the display uses the correct settings this session
            switch (Module1.myBackImageMode)
            {
                // In None and solid colour modes the in-memory path is cleared, so the display
                // loads no image.
                case Module1.BackImageMode.None:
                    {
                        Module1.sBackgroundImage = "";
                        break;
                    }

                case Module1.BackImageMode.SolidColor:
                    {
                        // Background image is irrelevant in solid color mode
                        Module1.sBackgroundImage = "";
                        break;
                    }

                default:
                    {
                        // Center, Fill, or Tile — validate that the image file actually exists
                        if (!Microsoft.VisualBasic.FileIO.FileSystem.FileExists(Module1.sBackgroundImage))
                        {
                            // A missing image file downgrades the session to None, while the INI
                            // already holds the Center, Fill or Tile type written above.
                            Module1.sBackgroundImage = "";
                            Module1.myBackImageMode = Module1.BackImageMode.None;
                        }

                        break;
                    }
            }

            // Curtain Background Options
            switch (cmbCurtainBgMode.SelectedIndex)
            {
                // Same index mapping as the stage background, read from the curtain combos.
                case 1:   // Solid Color
                    {
                        Module1.myCurtainBackImageMode = Module1.BackImageMode.SolidColor;
                        break;
                    }

                case 2:   // Image
                    {
                        switch (this.cmbCurtainBackground.SelectedIndex)
                        {
                            case 0: // Center
                                {
                                    Module1.myCurtainBackImageMode = Module1.BackImageMode.Center;
                                    break;
                                }

                            case 1: // Fill
                                {
                                    Module1.myCurtainBackImageMode = Module1.BackImageMode.Fill;
                                    break;
                                }

                            case 2: // Tile
                                {
                                    Module1.myCurtainBackImageMode = Module1.BackImageMode.Tile;
                                    break;
                                }

                            default:
                                {
                                    Module1.myCurtainBackImageMode = Module1.BackImageMode.None;
                                    break;
                                }
                        }

                        break;
                    }

                default:   // None
                    {
                        Module1.myCurtainBackImageMode = Module1.BackImageMode.None;
                        break;
                    }
            }

            switch (Module1.myCurtainBackImageMode)
            {
                case Module1.BackImageMode.Center:
                    {
                        Module1.objQuamenoIni.WriteString("Background", "CurtainBackgroundType", "Center");
                        break;
                    }

                case Module1.BackImageMode.Fill:
                    {
                        Module1.objQuamenoIni.WriteString("Background", "CurtainBackgroundType", "Fill");
                        break;
                    }

                case Module1.BackImageMode.Tile:
                    {
                        Module1.objQuamenoIni.WriteString("Background", "CurtainBackgroundType", "Tile");
                        break;
                    }

                case Module1.BackImageMode.SolidColor:
                    {
                        // The colour saved is Module1.colorCurtainBackground.
                        Module1.objQuamenoIni.WriteString("Background", "CurtainBackgroundType", "Solid Color");
                        // Also save the solid color so it can be restored on restart
                        Module1.objQuamenoIni.WriteInteger("Background", "CurtainBackgroundColor", Module1.colorCurtainBackground.ToArgb());
                        break;
                    }

                default:
                    {
                        Module1.objQuamenoIni.WriteString("Background", "CurtainBackgroundType", "None");
                        break;
                    }
            }

            // As with the stage background, the raw text is saved whatever the resolved mode.
            Module1.objQuamenoIni.WriteString("Background", "CurtainBackgroundImage", txtCurtainBackground.Text);

            // Update in-memory state so the display uses the correct settings this session:
            // only a resolved mode with an existing file keeps its path.
            if (Module1.myCurtainBackImageMode != Module1.BackImageMode.None &&
                Microsoft.VisualBasic.FileIO.FileSystem.FileExists(txtCurtainBackground.Text))
            {
                // Only a resolved mode, solid colour included, with an existing file keeps the
                // path in memory.
                Module1.sCurtainBackgroundImage = txtCurtainBackground.Text;
            }
            else
            {
                Module1.sCurtainBackgroundImage = "";
            }

            // Blank Live Screen Options
            Module1.sBlankScreenImage = txtBlankScreen.Text;
            // Same index mapping again, read from the blank-screen combos; the path is copied to
            // Module1 before the mode is known.
            switch (this.cmbBlankBgMode.SelectedIndex)
            {
                case 1:   // Solid Color
                    {
                        Module1.myBlankScreenImageMode = Module1.BackImageMode.SolidColor;
                        break;
                    }
                case 2:   // Image
                    {
                        switch (this.cmbBlankScreen.SelectedIndex)
                        {
                            case 0: // Center
                                {
                                    Module1.myBlankScreenImageMode = Module1.BackImageMode.Center;
                                    break;
                                }

                            case 1: // Fill
                                {
                                    Module1.myBlankScreenImageMode = Module1.BackImageMode.Fill;
                                    break;
                                }

                            case 2: // Tile
                                {
                                    Module1.myBlankScreenImageMode = Module1.BackImageMode.Tile;
                                    break;
                                }

                            default:
                                {
                                    Module1.myBlankScreenImageMode = Module1.BackImageMode.None;
                                    break;
                                }
                        }

                        break;
                    }

                default:
                    {
                        Module1.myBlankScreenImageMode = Module1.BackImageMode.None;
                        break;
                    }
            }

            switch (Module1.myBlankScreenImageMode)
            {
                case Module1.BackImageMode.Center:
                    {
                        Module1.objQuamenoIni.WriteString("BlankScreen", "BlankScreenType", "Center");
                        break;
                    }

                case Module1.BackImageMode.Fill:
                    {
                        Module1.objQuamenoIni.WriteString("BlankScreen", "BlankScreenType", "Fill");
                        break;
                    }

                case Module1.BackImageMode.Tile:
                    {
                        Module1.objQuamenoIni.WriteString("BlankScreen", "BlankScreenType", "Tile");
                        break;
                    }

                case Module1.BackImageMode.SolidColor:
                    {
                        // The colour saved is Module1.colorBlankScreen.
                        Module1.objQuamenoIni.WriteString("BlankScreen", "BlankScreenType", "Solid Color");
                        // Persist the chosen fill color so it survives restart.
                        Module1.objQuamenoIni.WriteInteger("BlankScreen", "BlankScreenColor", Module1.colorBlankScreen.ToArgb());
                        break;
                    }

                default:
                    {
                        Module1.objQuamenoIni.WriteString("BlankScreen", "BlankScreenType", "None");
                        break;
                    }
            }
            
            // Unlike the other two backgrounds, the image path reaches the INI only when the mode
            // is not None and the file exists. Otherwise the stored key is left as it is, and the
            // in-memory path and mode are both reset to empty and None.
            if (Module1.myBlankScreenImageMode != Module1.BackImageMode.None && Microsoft.VisualBasic.FileIO.FileSystem.FileExists(Module1.sBlankScreenImage))
            {
                Module1.objQuamenoIni.WriteString("BlankScreen", "BlankScreenImage", Module1.sBlankScreenImage);
            }
            else
            {
                Module1.sBlankScreenImage = "";
                Module1.myBlankScreenImageMode = Module1.BackImageMode.None;
            }

            // Persist the high-performance fade toggle.
            Module1.bHighPerfFade = toggleHighPerfFade.Checked;
            // Copied to Module1 first, so this session uses it too.
            Module1.objQuamenoIni.WriteBoolean("BlankScreen", "HighPerfFade", Module1.bHighPerfFade);

            // IP Communication Options
            if (this.txtSID.Text.Trim().Length == 0)
            {
                // Empty or whitespace-only input falls back to "AMPS"; any other input is stored
                // untrimmed, exactly as typed.
                Module1.sSystemID = "AMPS";
            }
            else
            {
                Module1.sSystemID = this.txtSID.Text;
            }

            Module1.objQuamenoIni.WriteString("System", "SID", Module1.sSystemID);
            // The send port is 8080 plus the channel number, for example channel "3" gives 8083.
            // Empty text keeps the current port, and non-numeric text makes Conversions.ToInteger
            // throw.
            if (!string.IsNullOrEmpty(this.cboNetworkChannel.Text))
                ModuleSend.iUDPSendPort = 8080 + Conversions.ToInteger(this.cboNetworkChannel.Text);
            Module1.objQuamenoIni.WriteInteger("System", "Port", ModuleSend.iUDPSendPort);
            // The station ID is written from Module1; this method does not read cboStationID.
            Module1.objQuamenoIni.WriteInteger("System", "StationID", Module1.iStationID);

            // Commit INI writes
            Module1.objQuamenoIni.Flush();
        }

        /// <summary>
        /// Tears down a live preview on any close; only a user close also removes tray icons and
        /// ends the whole process, and other close reasons let the close go on normally.
        /// </summary>
        private void frmConfig_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (this.bPreviewLive)
                DoQuitPreview();

            if (e.CloseReason == CloseReason.UserClosing)
            {
                Module1.RemoveTrayIcons();
                System.Environment.Exit(0);
            }
        }

        /// <summary>
        /// Rebuilds the target screen list in AllScreens order, so an item index is also a screen
        /// index, then chooses a selection and refreshes the target labels.
        /// </summary>
        private void PopulateScreens()
        {
            isPopulatingScreens = true;
            var thisScreen = System.Windows.Forms.Screen.FromControl(this);
            var allScreens = System.Windows.Forms.Screen.AllScreens;
            
            // Captured before Clear, which resets the selection to -1.
            int oldSelection = cboTargetScreen.SelectedIndex;
            cboTargetScreen.Items.Clear();
            for (int i = 0; i < allScreens.Length; i++)
            {
                var s = allScreens[i];
                string name = "";
                // Device names identify the monitor hosting this window; every other entry is
                // numbered from 1 by its position.
                if (s.DeviceName == thisScreen.DeviceName)
                    name = $"This Screen ({s.Bounds.Width}x{s.Bounds.Height})";
                else
                    name = $"Screen {i+1} ({s.Bounds.Width}x{s.Bounds.Height})";
                
                cboTargetScreen.Items.Add(name);
            }
            
            // The old index is kept whenever it still fits the new list, even if the screens
            // behind it changed; a single screen is simply selected.
            if (oldSelection >= 0 && oldSelection < cboTargetScreen.Items.Count)
                cboTargetScreen.SelectedIndex = oldSelection;
            else if (allScreens.Length == 1)
                cboTargetScreen.SelectedIndex = 0;
            else
            {
                // Find index of this screen and pick the next one
                int currentIndex = 0;
                // With several screens and no usable old index, the screen after this one is
                // chosen, wrapping to 0. For example, with three screens and this window on index
                // 2, 2 + 1 is not below 3, so index 0 is picked.
                for (int i = 0; i < allScreens.Length; i++)
                {
                    if (allScreens[i].DeviceName == thisScreen.DeviceName)
                    {
                        currentIndex = i;
                        break;
                    }
                }
                // Prefer "next" screen if multiple screens
                if (currentIndex + 1 < allScreens.Length)
                    cboTargetScreen.SelectedIndex = currentIndex + 1;
                else
                    cboTargetScreen.SelectedIndex = 0;
            }
            // Cleared before UpdateTargetInfo, which only writes labels and does not depend on the
            // flag.
            isPopulatingScreens = false;
            UpdateTargetInfo();
        }

        private void cmdRefresh_Click(object sender, EventArgs e)
        {
            // Lets the user rebuild the list after monitors are attached or removed.
            PopulateScreens();
        }

        private void cboTargetScreen_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Ignores the events raised while PopulateScreens is changing the items.
            if (!isPopulatingScreens)
                UpdateDisplayInfo();
        }

        /// <summary>
        /// Refreshes this window's position labels, rebuilds the screen list when the window has
        /// moved to another monitor, then refreshes the target labels.
        /// </summary>
        private void UpdateDisplayInfo()
        {
            UpdateWindowInfo();
            var thisScreen = System.Windows.Forms.Screen.FromControl(this);
            // Comparing device names rather than Screen objects means only a real change of
            // monitor triggers a rebuild; a move within the same monitor does not.
            if (thisScreen != null)
            {
                // Use DeviceName for reliable comparison as Screen objects can be ephemeral
                if (thisScreen.DeviceName != lastScreenDeviceName)
                {
                    lastScreenDeviceName = thisScreen.DeviceName;
                    PopulateScreens();
                }
            }
            UpdateTargetInfo();
        }

        // Shows this window's position and size.
        private void UpdateWindowInfo()
        {
            SetCoordText(lblPosition, "Position:", $"({Left},{Top})");
            SetCoordText(lblSize, "Size:", $"{Width}x{Height}");
        }

        /// <summary>
        /// With no valid selection, or a stale index beyond the current screens, the target labels
        /// keep their previous text.
        /// </summary>
        private void UpdateTargetInfo()
        {
            var screens = System.Windows.Forms.Screen.AllScreens;
            if (cboTargetScreen.SelectedIndex > -1 && cboTargetScreen.SelectedIndex < screens.Length)
            {
                var sc = screens[cboTargetScreen.SelectedIndex];
                var r = sc.Bounds;
                SetCoordText(lblOutPosition, "Position:", $"({r.Left},{r.Top})");
                SetCoordText(lblOutSize, "Size:", $"{r.Width}x{r.Height}");
            }
        }

        // Writes a translated caption plus a left-to-right embedded value, only when the text changed,
        // so unchanged labels are not re-measured.
        private void SetCoordText(Label lbl, string defaultCaption, string value)
        {
            // The caption is looked up by form name and label name; a null or empty result falls
            // back to the English default.
            string caption = modTranslation.GetText(this.Name, lbl.Name);
            if (string.IsNullOrEmpty(caption)) caption = defaultCaption;
            // U+202A (left-to-right embedding) and U+202C (pop directional formatting) keep the
            // numbers in order on right-to-left labels. For example, "Size:" and "1920x1080" give
            // "Size: " followed by 1920x1080 wrapped in those two marks.
            string want = caption + " \u202A" + value + "\u202C";
            if (lbl.Text != want)
                lbl.Text = want;
        }

        /// <summary>
        /// Every move refreshes the coordinate labels and catches a change of monitor.
        /// </summary>
        private void frmStartup_LocationChanged(object sender, EventArgs e)
        {
            UpdateDisplayInfo();
        }
    }
}
