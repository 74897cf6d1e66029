namespace VMMSHOW
{
    public class frmTranslation : System.Windows.Forms.Form
    {
        public frmTranslation()
        {
            InitializeComponent();
            this.Load += (s, e) => Module1.FitToScreenDpi(this);
        }

        public void SetMenusEng(frmStartup targetForm)
        {
            targetForm.Label14.Text = meEnLabel14.Text; // "Display Screen Settings";
            targetForm.lblDisplayThis.Text = meEnlblDisplayThis.Text; // "This Screen";
            targetForm.btnMaxWin.Text = meEnbtnMaxWin.Text; // "Fill";
            targetForm.lblPosition.Text = meEnlblPosition.Text; // "Position:";
            targetForm.lblSize.Text = meEnlblSize.Text; // "Size:";
            targetForm.cmdRefresh.Text = meEncmdRefresh.Text; // "Refresh";
            targetForm.cmdTestOutput.Text = meEncmdTestOutput.Text; // "Test";
            targetForm.lblOutPosition.Text = meEnlblPosition.Text; // "Position:";
            targetForm.lblOutSize.Text = meEnlblSize.Text; // "Size:";
            targetForm.Label3.Text = meEnLabel3.Text; // "Duration";
            targetForm.lblAnnounce.Text = meEnlblAnnounce.Text; // "Show transition screens";
            targetForm.lblCurtainBackground.Text = meEnlblCurtainBackground.Text; // "Announcement Background Image";
            targetForm.lblCurtain.Text = meEnlblCurtain.Text; // "Announcements";
            targetForm.cmdPreviewCurtain.Text = meEncmdPreviewCurtain.Text; // "Preview";
            targetForm.lblAnnounceDuration.Text = meEnlblAnnounceDuration.Text; // "10 seconds";
            targetForm.btnBrowseCurtainBackground.Text = meEnbtnBrowseCurtainBackground.Text; // "Browse";
            targetForm.Label13.Text = meEnLabel13.Text; // "Display Language";
            targetForm.lblPresentHebrew.Text = meEnlblPresentHebrew.Text; // "Present in Hebrew";
            targetForm.lblPresentEnglish.Text = meEnlblPresentEnglish.Text; // "Present in English";
            targetForm.lblBlankScreenHeader.Text = meEnlblBlankScreenHeader.Text; // "Blank Screen Image";
            targetForm.btnBrowseBlankScreen.Text = meEnbtnBrowseBlankScreen.Text; // "Browse";
            targetForm.lblHighPerfFade.Text = meEnlblHighPerfFade.Text; // "Use High-Res Dissolve";
            targetForm.Label19.Text = meEnLabel19.Text; // "Banner & Ticker Location";
            targetForm.Label16.Text = meEnLabel16.Text; // "Banner Settings";
            targetForm.btnBrowsePic.Text = meEnbtnBrowsePic.Text; // "Browse";
            targetForm.Label5.Text = meEnLabel5.Text; // "Show Banner";
            targetForm.lblTickerHeader.Text = meEnlblTickerHeader.Text; // "Ticker Text Settings";
            targetForm.sliderTickerSpeed.Text = meEnsliderTickerSpeed.Text; // "Speed";
            targetForm.btnPreview.Text = meEnbtnPreview.Text; // "Preview";
            targetForm.btnReset.Text = meEnbtnReset.Text; // "Reset";
            targetForm.Label6.Text = meEnLabel6.Text; // "Show Ticker";
            targetForm.Label4.Text = meEnLabel4.Text; // "Right-to-Left text (Hebrew)";
            targetForm.Label9.Text = meEnLabel9.Text; // "Default Message Text";
            targetForm.Label8.Text = meEnLabel8.Text; // "Pixels per second";
            targetForm.btnBrowseBackground.Text = meEnbtnBrowseBackground.Text; // "Browse";
            targetForm.Label12.Text = meEnLabel12.Text; // "Background Image";
            targetForm.btnPreviewSlide.Text = meEnbtnPreviewSlide.Text; // "Preview";
            targetForm.sliderSlideDuration.Text = meEnsliderSlideDuration.Text; // "Duration";
            targetForm.Label1.Text = meEnLabel1.Text; // "Duration";
            targetForm.Label10.Text = meEnLabel10.Text; // "Slideshow Settings";
            targetForm.Label11.Text = meEnLabel11.Text; // "Transition";
            targetForm.Label18.Text = meEnLabel18.Text; // "Media Display Rules";
            targetForm.Label17.Text = meEnLabel17.Text; // "Advanced System Settings";
            targetForm.lblNetworkChannel.Text = meEnlblNetworkChannel.Text; // "Network Channel:";
            targetForm.lblStationID.Text = meEnlblStationID.Text; // "Display Station ID:";
            targetForm.lblSID.Text = meEnlblSID.Text; // "System ID:";
            targetForm.lblVideoRulesStatus.Text = meEnlblVideoRulesStatus.Text; // "0 video rules";
            targetForm.lblRulesStatus.Text = meEnlblRulesStatus.Text; // "0 image rules";
            targetForm.cmdValidateRules.Text = meEncmdValidateRules.Text; // "Validate";
            targetForm.Label15.Text = meEnLabel15.Text; // "Ticker Text Settings";
            targetForm.btnQuit.Text = meEnbtnQuit.Text; // "Quit";
            targetForm.btnGo.Text = meEnbtnGo.Text; // "Open";
            targetForm.lblDisplayMenu.Text = meEnlblDisplayMenu.Text; // "Display";
            targetForm.lblCurtainMenu.Text = meEnlblCurtainMenu.Text; // "Announcements";
            targetForm.lblDisplayLanguageMenu.Text = meEnlblDisplayLanguageMenu.Text; // "Display Language";
            targetForm.lblStageMenu.Text = meEnlblStageMenu.Text; // "Blank Screen";
            targetForm.lblBannerMenu.Text = meEnlblBannerMenu.Text; // "Banner";
            targetForm.lblBackgroundMenu.Text = meEnlblBackgroundMenu.Text; // "Background";
            targetForm.lblSlideshowMenu.Text = meEnlblSlideshowMenu.Text; // "Slideshow";
            targetForm.lblAdvancedMenu.Text = meEnlblAdvancedMenu.Text; // "Advanced";
            targetForm.mnuFile.Text = meEnmnuFile.Text; // "File";
            targetForm.mnuFileExit.Text = meEnmnuFileExit.Text; // "Exit";
            targetForm.mnuOptions.Text = meEnmnuOptions.Text; // "Options";
            targetForm.mnuOptionsData.Text = meEnmnuOptionsData.Text; // "Data Display";
            targetForm.mnuOptionsFonts.Text = meEnmnuOptionsFonts.Text; // "Fonts";
            targetForm.mnuHideBanner.Text = meEnmnuHideBanner.Text; // "Hide Banner";
            targetForm.mnuHideTicker.Text = meEnmnuHideTicker.Text; // "Hide Ticker";
            targetForm.mnuShowDebug.Text = meEnmnuShowDebug.Text; // "Show Debug Info";
            targetForm.mnuMode.Text = meEnmnuMode.Text; // "Presentation Mode";
            targetForm.mnuMode0.Text = meEnmnuMode0.Text; // "Automatic";
            targetForm.mnuMode1.Text = meEnmnuMode1.Text; // "Simple";
            targetForm.mnuMode2.Text = meEnmnuMode2.Text; // "Lyrics";
            targetForm.mnuMode3.Text = meEnmnuMode3.Text; // "Media";
            targetForm.mnuMode4.Text = meEnmnuMode4.Text; // "Lyrics && Media";
            targetForm.mnuMode5.Text = meEnmnuMode5.Text; // "Hybrid Data && Data";
            targetForm.mnuMode6.Text = meEnmnuMode6.Text; // "Hybrid Data && Media";
            targetForm.mnuMode7.Text = meEnmnuMode7.Text; // "Hybrid Lyrics && Lyrics";
            targetForm.mnuMode8.Text = meEnmnuMode8.Text; // "HD Video";
            targetForm.mnuMode9.Text = meEnmnuMode9.Text; // "HD Video fullscreen";
            targetForm.mnuLang.Text = meEnmnuLang.Text; // "Language";
            targetForm.mnuLangEng.Text = meEnmnuLangEng.Text; // "English";
            targetForm.mnuLangHeb.Text = meEnmnuLangHeb.Text; // "Hebrew";
            targetForm.mnuHelp.Text = meEnmnuHelp.Text; // "Help";
            targetForm.mnuHelpAbout.Text = meEnmnuHelpAbout.Text; // "About";
        }

        public void SetMenusHeb(frmStartup targetForm)
        {
            targetForm.Label14.Text = meHebLabel14.Text; // "display screen settings";
            targetForm.lblDisplayThis.Text = meHeblblDisplayThis.Text; // "this screen";
            targetForm.btnMaxWin.Text = meHebbtnMaxWin.Text; // "fill";
            targetForm.lblPosition.Text = meHeblblPosition.Text; // "position:";
            targetForm.lblSize.Text = meHeblblSize.Text; // "size:";
            targetForm.cmdRefresh.Text = meHebcmdRefresh.Text; // "refresh";
            targetForm.cmdTestOutput.Text = meHebcmdTestOutput.Text; // "test";
            targetForm.lblOutPosition.Text = meHeblblPosition.Text; // "position:";
            targetForm.lblOutSize.Text = meHeblblSize.Text; // "size:";
            targetForm.Label3.Text = meHebLabel3.Text; // "duration";
            targetForm.lblAnnounce.Text = meHeblblAnnounce.Text; // "show transition screens";
            targetForm.lblCurtainBackground.Text = meHeblblCurtainBackground.Text; // "announcement background image";
            targetForm.lblCurtain.Text = meHeblblCurtain.Text; // "announcements";
            targetForm.cmdPreviewCurtain.Text = meHebcmdPreviewCurtain.Text; // "preview";
            targetForm.lblAnnounceDuration.Text = meHeblblAnnounceDuration.Text; // "10 seconds";
            targetForm.btnBrowseCurtainBackground.Text = meHebbtnBrowseCurtainBackground.Text; // "browse";
            targetForm.Label13.Text = meHebLabel13.Text; // "display language";
            targetForm.lblPresentHebrew.Text = meHeblblPresentHebrew.Text; // "present in hebrew";
            targetForm.lblPresentEnglish.Text = meHeblblPresentEnglish.Text; // "present in english";
            targetForm.lblBlankScreenHeader.Text = meHeblblBlankScreenHeader.Text; // "blank screen image";
            targetForm.btnBrowseBlankScreen.Text = meHebbtnBrowseBlankScreen.Text; // "browse";
            targetForm.lblHighPerfFade.Text = meHeblblHighPerfFade.Text; // "use high-res dissolve";
            targetForm.Label19.Text = meHebLabel19.Text; // "banner & ticker location";
            targetForm.Label16.Text = meHebLabel16.Text; // "banner settings";
            targetForm.btnBrowsePic.Text = meHebbtnBrowsePic.Text; // "browse";
            targetForm.Label5.Text = meHebLabel5.Text; // "show banner";
            targetForm.lblTickerHeader.Text = meHeblblTickerHeader.Text; // "ticker text settings";
            targetForm.sliderTickerSpeed.Text = meHebsliderTickerSpeed.Text; // "speed";
            targetForm.btnPreview.Text = meHebbtnPreview.Text; // "preview";
            targetForm.btnReset.Text = meHebbtnReset.Text; // "reset";
            targetForm.Label6.Text = meHebLabel6.Text; // "show ticker";
            targetForm.Label4.Text = meHebLabel4.Text; // "right-to-left text (hebrew)";
            targetForm.Label9.Text = meHebLabel9.Text; // "default message text";
            targetForm.Label8.Text = meHebLabel8.Text; // "pixels per second";
            targetForm.btnBrowseBackground.Text = meHebbtnBrowseBackground.Text; // "browse";
            targetForm.Label12.Text = meHebLabel12.Text; // "background image";
            targetForm.btnPreviewSlide.Text = meHebbtnPreviewSlide.Text; // "preview";
            targetForm.sliderSlideDuration.Text = meHebsliderSlideDuration.Text; // "duration";
            targetForm.Label1.Text = meHebLabel1.Text; // "duration";
            targetForm.Label10.Text = meHebLabel10.Text; // "slideshow settings";
            targetForm.Label11.Text = meHebLabel11.Text; // "transition";
            targetForm.Label18.Text = meHebLabel18.Text; // "media display rules";
            targetForm.Label17.Text = meHebLabel17.Text; // "advanced system settings";
            targetForm.lblNetworkChannel.Text = meHeblblNetworkChannel.Text; // "network channel:";
            targetForm.lblStationID.Text = meHeblblStationID.Text; // "display station id:";
            targetForm.lblSID.Text = meHeblblSID.Text; // "system id:";
            targetForm.lblVideoRulesStatus.Text = meHeblblVideoRulesStatus.Text; // "0 video rules";
            targetForm.lblRulesStatus.Text = meHeblblRulesStatus.Text; // "0 image rules";
            targetForm.cmdValidateRules.Text = meHebcmdValidateRules.Text; // "validate";
            targetForm.Label15.Text = meHebLabel15.Text; // "ticker text settings";
            targetForm.btnQuit.Text = meHebbtnQuit.Text; // "quit";
            targetForm.btnGo.Text = meHebbtnGo.Text; // "open";
            targetForm.lblDisplayMenu.Text = meHeblblDisplayMenu.Text; // "display";
            targetForm.lblCurtainMenu.Text = meHeblblCurtainMenu.Text; // "announcements";
            targetForm.lblDisplayLanguageMenu.Text = meHeblblDisplayLanguageMenu.Text; // "display language";
            targetForm.lblStageMenu.Text = meHeblblStageMenu.Text; // "blank screen";
            targetForm.lblBannerMenu.Text = meHeblblBannerMenu.Text; // "banner";
            targetForm.lblBackgroundMenu.Text = meHeblblBackgroundMenu.Text; // "background";
            targetForm.lblSlideshowMenu.Text = meHeblblSlideshowMenu.Text; // "slideshow";
            targetForm.lblAdvancedMenu.Text = meHeblblAdvancedMenu.Text; // "advanced";
            targetForm.mnuFile.Text = meHebmnuFile.Text; // "file";
            targetForm.mnuFileExit.Text = meHebmnuFileExit.Text; // "exit";
            targetForm.mnuOptions.Text = meHebmnuOptions.Text; // "options";
            targetForm.mnuOptionsData.Text = meHebmnuOptionsData.Text; // "data display";
            targetForm.mnuOptionsFonts.Text = meHebmnuOptionsFonts.Text; // "fonts";
            targetForm.mnuHideBanner.Text = meHebmnuHideBanner.Text; // "hide banner";
            targetForm.mnuHideTicker.Text = meHebmnuHideTicker.Text; // "hide ticker";
            targetForm.mnuShowDebug.Text = meHebmnuShowDebug.Text; // "show debug info";
            targetForm.mnuMode.Text = meHebmnuMode.Text; // "presentation mode";
            targetForm.mnuMode0.Text = meHebmnuMode0.Text; // "automatic";
            targetForm.mnuMode1.Text = meHebmnuMode1.Text; // "simple";
            targetForm.mnuMode2.Text = meHebmnuMode2.Text; // "lyrics";
            targetForm.mnuMode3.Text = meHebmnuMode3.Text; // "media";
            targetForm.mnuMode4.Text = meHebmnuMode4.Text; // "lyrics && media";
            targetForm.mnuMode5.Text = meHebmnuMode5.Text; // "hybrid data && data";
            targetForm.mnuMode6.Text = meHebmnuMode6.Text; // "hybrid data && media";
            targetForm.mnuMode7.Text = meHebmnuMode7.Text; // "hybrid lyrics && lyrics";
            targetForm.mnuMode8.Text = meHebmnuMode8.Text; // "hd video";
            targetForm.mnuMode9.Text = meHebmnuMode9.Text; // "hd video fullscreen";
            targetForm.mnuLang.Text = meHebmnuLang.Text; // "language";
            targetForm.mnuLangEng.Text = meHebmnuLangEng.Text; // "english";
            targetForm.mnuLangHeb.Text = meHebmnuLangHeb.Text; // "hebrew";
            targetForm.mnuHelp.Text = meHebmnuHelp.Text; // "help";
            targetForm.mnuHelpAbout.Text = meHebmnuHelpAbout.Text; // "about";
        }

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        private System.ComponentModel.IContainer components;

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.meEnLabel14 = new System.Windows.Forms.Label();
            this.meHebLabel14 = new System.Windows.Forms.Label();
            this.meEnlblDisplayThis = new System.Windows.Forms.Label();
            this.meHeblblDisplayThis = new System.Windows.Forms.Label();
            this.meEnbtnMaxWin = new System.Windows.Forms.Label();
            this.meHebbtnMaxWin = new System.Windows.Forms.Label();
            this.meEnlblPosition = new System.Windows.Forms.Label();
            this.meHeblblPosition = new System.Windows.Forms.Label();
            this.meEnlblSize = new System.Windows.Forms.Label();
            this.meHeblblSize = new System.Windows.Forms.Label();
            this.meEncmdRefresh = new System.Windows.Forms.Label();
            this.meHebcmdRefresh = new System.Windows.Forms.Label();
            this.meEncmdTestOutput = new System.Windows.Forms.Label();
            this.meHebcmdTestOutput = new System.Windows.Forms.Label();
            this.meEnLabel3 = new System.Windows.Forms.Label();
            this.meHebLabel3 = new System.Windows.Forms.Label();
            this.meEnlblAnnounce = new System.Windows.Forms.Label();
            this.meHeblblAnnounce = new System.Windows.Forms.Label();
            this.meEnlblCurtainBackground = new System.Windows.Forms.Label();
            this.meHeblblCurtainBackground = new System.Windows.Forms.Label();
            this.meEnlblCurtain = new System.Windows.Forms.Label();
            this.meHeblblCurtain = new System.Windows.Forms.Label();
            this.meEncmdPreviewCurtain = new System.Windows.Forms.Label();
            this.meHebcmdPreviewCurtain = new System.Windows.Forms.Label();
            this.meEnlblAnnounceDuration = new System.Windows.Forms.Label();
            this.meHeblblAnnounceDuration = new System.Windows.Forms.Label();
            this.meEnbtnBrowseCurtainBackground = new System.Windows.Forms.Label();
            this.meHebbtnBrowseCurtainBackground = new System.Windows.Forms.Label();
            this.meEnLabel13 = new System.Windows.Forms.Label();
            this.meHebLabel13 = new System.Windows.Forms.Label();
            this.meEnlblPresentHebrew = new System.Windows.Forms.Label();
            this.meHeblblPresentHebrew = new System.Windows.Forms.Label();
            this.meEnlblPresentEnglish = new System.Windows.Forms.Label();
            this.meHeblblPresentEnglish = new System.Windows.Forms.Label();
            this.meEnlblBlankScreenHeader = new System.Windows.Forms.Label();
            this.meHeblblBlankScreenHeader = new System.Windows.Forms.Label();
            this.meEnbtnBrowseBlankScreen = new System.Windows.Forms.Label();
            this.meHebbtnBrowseBlankScreen = new System.Windows.Forms.Label();
            this.meEnlblHighPerfFade = new System.Windows.Forms.Label();
            this.meHeblblHighPerfFade = new System.Windows.Forms.Label();
            this.meEnLabel19 = new System.Windows.Forms.Label();
            this.meHebLabel19 = new System.Windows.Forms.Label();
            this.meEnLabel16 = new System.Windows.Forms.Label();
            this.meHebLabel16 = new System.Windows.Forms.Label();
            this.meEnbtnBrowsePic = new System.Windows.Forms.Label();
            this.meHebbtnBrowsePic = new System.Windows.Forms.Label();
            this.meEnLabel5 = new System.Windows.Forms.Label();
            this.meHebLabel5 = new System.Windows.Forms.Label();
            this.meEnlblTickerHeader = new System.Windows.Forms.Label();
            this.meHeblblTickerHeader = new System.Windows.Forms.Label();
            this.meEnsliderTickerSpeed = new System.Windows.Forms.Label();
            this.meHebsliderTickerSpeed = new System.Windows.Forms.Label();
            this.meEnbtnPreview = new System.Windows.Forms.Label();
            this.meHebbtnPreview = new System.Windows.Forms.Label();
            this.meEnbtnReset = new System.Windows.Forms.Label();
            this.meHebbtnReset = new System.Windows.Forms.Label();
            this.meEnLabel6 = new System.Windows.Forms.Label();
            this.meHebLabel6 = new System.Windows.Forms.Label();
            this.meEnLabel4 = new System.Windows.Forms.Label();
            this.meHebLabel4 = new System.Windows.Forms.Label();
            this.meEnLabel9 = new System.Windows.Forms.Label();
            this.meHebLabel9 = new System.Windows.Forms.Label();
            this.meEnLabel8 = new System.Windows.Forms.Label();
            this.meHebLabel8 = new System.Windows.Forms.Label();
            this.meEnbtnBrowseBackground = new System.Windows.Forms.Label();
            this.meHebbtnBrowseBackground = new System.Windows.Forms.Label();
            this.meEnLabel12 = new System.Windows.Forms.Label();
            this.meHebLabel12 = new System.Windows.Forms.Label();
            this.meEnbtnPreviewSlide = new System.Windows.Forms.Label();
            this.meHebbtnPreviewSlide = new System.Windows.Forms.Label();
            this.meEnsliderSlideDuration = new System.Windows.Forms.Label();
            this.meHebsliderSlideDuration = new System.Windows.Forms.Label();
            this.meEnLabel1 = new System.Windows.Forms.Label();
            this.meHebLabel1 = new System.Windows.Forms.Label();
            this.meEnLabel10 = new System.Windows.Forms.Label();
            this.meHebLabel10 = new System.Windows.Forms.Label();
            this.meEnLabel11 = new System.Windows.Forms.Label();
            this.meHebLabel11 = new System.Windows.Forms.Label();
            this.meEnLabel18 = new System.Windows.Forms.Label();
            this.meHebLabel18 = new System.Windows.Forms.Label();
            this.meEnLabel17 = new System.Windows.Forms.Label();
            this.meHebLabel17 = new System.Windows.Forms.Label();
            this.meEnlblNetworkChannel = new System.Windows.Forms.Label();
            this.meHeblblNetworkChannel = new System.Windows.Forms.Label();
            this.meEnlblStationID = new System.Windows.Forms.Label();
            this.meHeblblStationID = new System.Windows.Forms.Label();
            this.meEnlblSID = new System.Windows.Forms.Label();
            this.meHeblblSID = new System.Windows.Forms.Label();
            this.meEnlblVideoRulesStatus = new System.Windows.Forms.Label();
            this.meHeblblVideoRulesStatus = new System.Windows.Forms.Label();
            this.meEnlblRulesStatus = new System.Windows.Forms.Label();
            this.meHeblblRulesStatus = new System.Windows.Forms.Label();
            this.meEncmdValidateRules = new System.Windows.Forms.Label();
            this.meHebcmdValidateRules = new System.Windows.Forms.Label();
            this.meEnLabel15 = new System.Windows.Forms.Label();
            this.meHebLabel15 = new System.Windows.Forms.Label();
            this.meEnbtnQuit = new System.Windows.Forms.Label();
            this.meHebbtnQuit = new System.Windows.Forms.Label();
            this.meEnbtnGo = new System.Windows.Forms.Label();
            this.meHebbtnGo = new System.Windows.Forms.Label();
            this.meEnlblDisplayMenu = new System.Windows.Forms.Label();
            this.meHeblblDisplayMenu = new System.Windows.Forms.Label();
            this.meEnlblCurtainMenu = new System.Windows.Forms.Label();
            this.meHeblblCurtainMenu = new System.Windows.Forms.Label();
            this.meEnlblDisplayLanguageMenu = new System.Windows.Forms.Label();
            this.meHeblblDisplayLanguageMenu = new System.Windows.Forms.Label();
            this.meEnlblStageMenu = new System.Windows.Forms.Label();
            this.meHeblblStageMenu = new System.Windows.Forms.Label();
            this.meEnlblBannerMenu = new System.Windows.Forms.Label();
            this.meHeblblBannerMenu = new System.Windows.Forms.Label();
            this.meEnlblBackgroundMenu = new System.Windows.Forms.Label();
            this.meHeblblBackgroundMenu = new System.Windows.Forms.Label();
            this.meEnlblSlideshowMenu = new System.Windows.Forms.Label();
            this.meHeblblSlideshowMenu = new System.Windows.Forms.Label();
            this.meEnlblAdvancedMenu = new System.Windows.Forms.Label();
            this.meHeblblAdvancedMenu = new System.Windows.Forms.Label();
            this.meEnmnuFile = new System.Windows.Forms.Label();
            this.meHebmnuFile = new System.Windows.Forms.Label();
            this.meEnmnuFileExit = new System.Windows.Forms.Label();
            this.meHebmnuFileExit = new System.Windows.Forms.Label();
            this.meEnmnuOptions = new System.Windows.Forms.Label();
            this.meHebmnuOptions = new System.Windows.Forms.Label();
            this.meEnmnuOptionsData = new System.Windows.Forms.Label();
            this.meHebmnuOptionsData = new System.Windows.Forms.Label();
            this.meEnmnuOptionsFonts = new System.Windows.Forms.Label();
            this.meHebmnuOptionsFonts = new System.Windows.Forms.Label();
            this.meEnmnuHideBanner = new System.Windows.Forms.Label();
            this.meHebmnuHideBanner = new System.Windows.Forms.Label();
            this.meEnmnuHideTicker = new System.Windows.Forms.Label();
            this.meHebmnuHideTicker = new System.Windows.Forms.Label();
            this.meEnmnuShowDebug = new System.Windows.Forms.Label();
            this.meHebmnuShowDebug = new System.Windows.Forms.Label();
            this.meEnmnuMode = new System.Windows.Forms.Label();
            this.meHebmnuMode = new System.Windows.Forms.Label();
            this.meEnmnuMode0 = new System.Windows.Forms.Label();
            this.meHebmnuMode0 = new System.Windows.Forms.Label();
            this.meEnmnuMode1 = new System.Windows.Forms.Label();
            this.meHebmnuMode1 = new System.Windows.Forms.Label();
            this.meEnmnuMode2 = new System.Windows.Forms.Label();
            this.meHebmnuMode2 = new System.Windows.Forms.Label();
            this.meEnmnuMode3 = new System.Windows.Forms.Label();
            this.meHebmnuMode3 = new System.Windows.Forms.Label();
            this.meEnmnuMode4 = new System.Windows.Forms.Label();
            this.meHebmnuMode4 = new System.Windows.Forms.Label();
            this.meEnmnuMode5 = new System.Windows.Forms.Label();
            this.meHebmnuMode5 = new System.Windows.Forms.Label();
            this.meEnmnuMode6 = new System.Windows.Forms.Label();
            this.meHebmnuMode6 = new System.Windows.Forms.Label();
            this.meEnmnuMode7 = new System.Windows.Forms.Label();
            this.meHebmnuMode7 = new System.Windows.Forms.Label();
            this.meEnmnuMode8 = new System.Windows.Forms.Label();
            this.meHebmnuMode8 = new System.Windows.Forms.Label();
            this.meEnmnuMode9 = new System.Windows.Forms.Label();
            this.meHebmnuMode9 = new System.Windows.Forms.Label();
            this.meEnmnuLang = new System.Windows.Forms.Label();
            this.meHebmnuLang = new System.Windows.Forms.Label();
            this.meEnmnuLangEng = new System.Windows.Forms.Label();
            this.meHebmnuLangEng = new System.Windows.Forms.Label();
            this.meEnmnuLangHeb = new System.Windows.Forms.Label();
            this.meHebmnuLangHeb = new System.Windows.Forms.Label();
            this.meEnmnuHelp = new System.Windows.Forms.Label();
            this.meHebmnuHelp = new System.Windows.Forms.Label();
            this.meEnmnuHelpAbout = new System.Windows.Forms.Label();
            this.meHebmnuHelpAbout = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // meEnLabel14
            // 
            this.meEnLabel14.AutoSize = true;
            this.meEnLabel14.Location = new System.Drawing.Point(10, 10);
            this.meEnLabel14.Text = "Display Screen Settings";
            // 
            // meHebLabel14
            // 
            this.meHebLabel14.AutoSize = true;
            this.meHebLabel14.Location = new System.Drawing.Point(250, 10);
            this.meHebLabel14.Text = "display screen settings";
            // 
            // meEnlblDisplayThis
            // 
            this.meEnlblDisplayThis.AutoSize = true;
            this.meEnlblDisplayThis.Location = new System.Drawing.Point(10, 35);
            this.meEnlblDisplayThis.Text = "This Screen";
            // 
            // meHeblblDisplayThis
            // 
            this.meHeblblDisplayThis.AutoSize = true;
            this.meHeblblDisplayThis.Location = new System.Drawing.Point(250, 35);
            this.meHeblblDisplayThis.Text = "this screen";
            // 
            // meEnbtnMaxWin
            // 
            this.meEnbtnMaxWin.AutoSize = true;
            this.meEnbtnMaxWin.Location = new System.Drawing.Point(10, 60);
            this.meEnbtnMaxWin.Text = "Fill";
            // 
            // meHebbtnMaxWin
            // 
            this.meHebbtnMaxWin.AutoSize = true;
            this.meHebbtnMaxWin.Location = new System.Drawing.Point(250, 60);
            this.meHebbtnMaxWin.Text = "fill";
            // 
            // meEnlblPosition
            // 
            this.meEnlblPosition.AutoSize = true;
            this.meEnlblPosition.Location = new System.Drawing.Point(10, 85);
            this.meEnlblPosition.Text = "Position:";
            // 
            // meHeblblPosition
            // 
            this.meHeblblPosition.AutoSize = true;
            this.meHeblblPosition.Location = new System.Drawing.Point(250, 85);
            this.meHeblblPosition.Text = "position:";
            // 
            // meEnlblSize
            // 
            this.meEnlblSize.AutoSize = true;
            this.meEnlblSize.Location = new System.Drawing.Point(10, 210);
            this.meEnlblSize.Text = "Size:";
            // 
            // meHeblblSize
            // 
            this.meHeblblSize.AutoSize = true;
            this.meHeblblSize.Location = new System.Drawing.Point(250, 210);
            this.meHeblblSize.Text = "size:";
            // 
            // meEncmdRefresh
            // 
            this.meEncmdRefresh.AutoSize = true;
            this.meEncmdRefresh.Location = new System.Drawing.Point(10, 235);
            this.meEncmdRefresh.Text = "Refresh";
            // 
            // meHebcmdRefresh
            // 
            this.meHebcmdRefresh.AutoSize = true;
            this.meHebcmdRefresh.Location = new System.Drawing.Point(250, 235);
            this.meHebcmdRefresh.Text = "refresh";
            // 
            // meEncmdTestOutput
            // 
            this.meEncmdTestOutput.AutoSize = true;
            this.meEncmdTestOutput.Location = new System.Drawing.Point(10, 260);
            this.meEncmdTestOutput.Text = "Test";
            // 
            // meHebcmdTestOutput
            // 
            this.meHebcmdTestOutput.AutoSize = true;
            this.meHebcmdTestOutput.Location = new System.Drawing.Point(250, 260);
            this.meHebcmdTestOutput.Text = "test";
            // 
            // meEnLabel3
            // 
            this.meEnLabel3.AutoSize = true;
            this.meEnLabel3.Location = new System.Drawing.Point(10, 385);
            this.meEnLabel3.Text = "Duration";
            // 
            // meHebLabel3
            // 
            this.meHebLabel3.AutoSize = true;
            this.meHebLabel3.Location = new System.Drawing.Point(250, 385);
            this.meHebLabel3.Text = "duration";
            // 
            // meEnlblAnnounce
            // 
            this.meEnlblAnnounce.AutoSize = true;
            this.meEnlblAnnounce.Location = new System.Drawing.Point(10, 410);
            this.meEnlblAnnounce.Text = "Show transition screens";
            // 
            // meHeblblAnnounce
            // 
            this.meHeblblAnnounce.AutoSize = true;
            this.meHeblblAnnounce.Location = new System.Drawing.Point(250, 410);
            this.meHeblblAnnounce.Text = "show transition screens";
            // 
            // meEnlblCurtainBackground
            // 
            this.meEnlblCurtainBackground.AutoSize = true;
            this.meEnlblCurtainBackground.Location = new System.Drawing.Point(10, 435);
            this.meEnlblCurtainBackground.Text = "Announcement Background Image";
            // 
            // meHeblblCurtainBackground
            // 
            this.meHeblblCurtainBackground.AutoSize = true;
            this.meHeblblCurtainBackground.Location = new System.Drawing.Point(250, 435);
            this.meHeblblCurtainBackground.Text = "announcement background image";
            // 
            // meEnlblCurtain
            // 
            this.meEnlblCurtain.AutoSize = true;
            this.meEnlblCurtain.Location = new System.Drawing.Point(10, 460);
            this.meEnlblCurtain.Text = "Announcements";
            // 
            // meHeblblCurtain
            // 
            this.meHeblblCurtain.AutoSize = true;
            this.meHeblblCurtain.Location = new System.Drawing.Point(250, 460);
            this.meHeblblCurtain.Text = "announcements";
            // 
            // meEncmdPreviewCurtain
            // 
            this.meEncmdPreviewCurtain.AutoSize = true;
            this.meEncmdPreviewCurtain.Location = new System.Drawing.Point(10, 485);
            this.meEncmdPreviewCurtain.Text = "Preview";
            // 
            // meHebcmdPreviewCurtain
            // 
            this.meHebcmdPreviewCurtain.AutoSize = true;
            this.meHebcmdPreviewCurtain.Location = new System.Drawing.Point(250, 485);
            this.meHebcmdPreviewCurtain.Text = "preview";
            // 
            // meEnlblAnnounceDuration
            // 
            this.meEnlblAnnounceDuration.AutoSize = true;
            this.meEnlblAnnounceDuration.Location = new System.Drawing.Point(10, 510);
            this.meEnlblAnnounceDuration.Text = "10 seconds";
            // 
            // meHeblblAnnounceDuration
            // 
            this.meHeblblAnnounceDuration.AutoSize = true;
            this.meHeblblAnnounceDuration.Location = new System.Drawing.Point(250, 510);
            this.meHeblblAnnounceDuration.Text = "10 seconds";
            // 
            // meEnbtnBrowseCurtainBackground
            // 
            this.meEnbtnBrowseCurtainBackground.AutoSize = true;
            this.meEnbtnBrowseCurtainBackground.Location = new System.Drawing.Point(10, 535);
            this.meEnbtnBrowseCurtainBackground.Text = "Browse";
            // 
            // meHebbtnBrowseCurtainBackground
            // 
            this.meHebbtnBrowseCurtainBackground.AutoSize = true;
            this.meHebbtnBrowseCurtainBackground.Location = new System.Drawing.Point(250, 535);
            this.meHebbtnBrowseCurtainBackground.Text = "browse";
            // 
            // meEnLabel13
            // 
            this.meEnLabel13.AutoSize = true;
            this.meEnLabel13.Location = new System.Drawing.Point(10, 560);
            this.meEnLabel13.Text = "Display Language";
            // 
            // meHebLabel13
            // 
            this.meHebLabel13.AutoSize = true;
            this.meHebLabel13.Location = new System.Drawing.Point(250, 560);
            this.meHebLabel13.Text = "display language";
            // 
            // meEnlblPresentHebrew
            // 
            this.meEnlblPresentHebrew.AutoSize = true;
            this.meEnlblPresentHebrew.Location = new System.Drawing.Point(10, 585);
            this.meEnlblPresentHebrew.Text = "Present in Hebrew";
            // 
            // meHeblblPresentHebrew
            // 
            this.meHeblblPresentHebrew.AutoSize = true;
            this.meHeblblPresentHebrew.Location = new System.Drawing.Point(250, 585);
            this.meHeblblPresentHebrew.Text = "present in hebrew";
            // 
            // meEnlblPresentEnglish
            // 
            this.meEnlblPresentEnglish.AutoSize = true;
            this.meEnlblPresentEnglish.Location = new System.Drawing.Point(10, 610);
            this.meEnlblPresentEnglish.Text = "Present in English";
            // 
            // meHeblblPresentEnglish
            // 
            this.meHeblblPresentEnglish.AutoSize = true;
            this.meHeblblPresentEnglish.Location = new System.Drawing.Point(250, 610);
            this.meHeblblPresentEnglish.Text = "present in english";
            // 
            // meEnlblBlankScreenHeader
            // 
            this.meEnlblBlankScreenHeader.AutoSize = true;
            this.meEnlblBlankScreenHeader.Location = new System.Drawing.Point(10, 635);
            this.meEnlblBlankScreenHeader.Text = "Blank Screen Image";
            // 
            // meHeblblBlankScreenHeader
            // 
            this.meHeblblBlankScreenHeader.AutoSize = true;
            this.meHeblblBlankScreenHeader.Location = new System.Drawing.Point(250, 635);
            this.meHeblblBlankScreenHeader.Text = "blank screen image";
            // 
            // meEnbtnBrowseBlankScreen
            // 
            this.meEnbtnBrowseBlankScreen.AutoSize = true;
            this.meEnbtnBrowseBlankScreen.Location = new System.Drawing.Point(10, 660);
            this.meEnbtnBrowseBlankScreen.Text = "Browse";
            // 
            // meHebbtnBrowseBlankScreen
            // 
            this.meHebbtnBrowseBlankScreen.AutoSize = true;
            this.meHebbtnBrowseBlankScreen.Location = new System.Drawing.Point(250, 660);
            this.meHebbtnBrowseBlankScreen.Text = "browse";
            // 
            // meEnlblHighPerfFade
            // 
            this.meEnlblHighPerfFade.AutoSize = true;
            this.meEnlblHighPerfFade.Location = new System.Drawing.Point(10, 685);
            this.meEnlblHighPerfFade.Text = "Use High-Res Dissolve";
            // 
            // meHeblblHighPerfFade
            // 
            this.meHeblblHighPerfFade.AutoSize = true;
            this.meHeblblHighPerfFade.Location = new System.Drawing.Point(250, 685);
            this.meHeblblHighPerfFade.Text = "use high-res dissolve";
            // 
            // meEnLabel19
            // 
            this.meEnLabel19.AutoSize = true;
            this.meEnLabel19.Location = new System.Drawing.Point(10, 710);
            this.meEnLabel19.Text = "Banner & Ticker Location";
            // 
            // meHebLabel19
            // 
            this.meHebLabel19.AutoSize = true;
            this.meHebLabel19.Location = new System.Drawing.Point(250, 710);
            this.meHebLabel19.Text = "banner & ticker location";
            // 
            // meEnLabel16
            // 
            this.meEnLabel16.AutoSize = true;
            this.meEnLabel16.Location = new System.Drawing.Point(10, 735);
            this.meEnLabel16.Text = "Banner Settings";
            // 
            // meHebLabel16
            // 
            this.meHebLabel16.AutoSize = true;
            this.meHebLabel16.Location = new System.Drawing.Point(250, 735);
            this.meHebLabel16.Text = "banner settings";
            // 
            // meEnbtnBrowsePic
            // 
            this.meEnbtnBrowsePic.AutoSize = true;
            this.meEnbtnBrowsePic.Location = new System.Drawing.Point(10, 760);
            this.meEnbtnBrowsePic.Text = "Browse";
            // 
            // meHebbtnBrowsePic
            // 
            this.meHebbtnBrowsePic.AutoSize = true;
            this.meHebbtnBrowsePic.Location = new System.Drawing.Point(250, 760);
            this.meHebbtnBrowsePic.Text = "browse";
            // 
            // meEnLabel5
            // 
            this.meEnLabel5.AutoSize = true;
            this.meEnLabel5.Location = new System.Drawing.Point(10, 785);
            this.meEnLabel5.Text = "Show Banner";
            // 
            // meHebLabel5
            // 
            this.meHebLabel5.AutoSize = true;
            this.meHebLabel5.Location = new System.Drawing.Point(250, 785);
            this.meHebLabel5.Text = "show banner";
            // 
            // meEnlblTickerHeader
            // 
            this.meEnlblTickerHeader.AutoSize = true;
            this.meEnlblTickerHeader.Location = new System.Drawing.Point(10, 810);
            this.meEnlblTickerHeader.Text = "Ticker Text Settings";
            // 
            // meHeblblTickerHeader
            // 
            this.meHeblblTickerHeader.AutoSize = true;
            this.meHeblblTickerHeader.Location = new System.Drawing.Point(250, 810);
            this.meHeblblTickerHeader.Text = "ticker text settings";
            // 
            // meEnsliderTickerSpeed
            // 
            this.meEnsliderTickerSpeed.AutoSize = true;
            this.meEnsliderTickerSpeed.Location = new System.Drawing.Point(10, 835);
            this.meEnsliderTickerSpeed.Text = "Speed";
            // 
            // meHebsliderTickerSpeed
            // 
            this.meHebsliderTickerSpeed.AutoSize = true;
            this.meHebsliderTickerSpeed.Location = new System.Drawing.Point(250, 835);
            this.meHebsliderTickerSpeed.Text = "speed";
            // 
            // meEnbtnPreview
            // 
            this.meEnbtnPreview.AutoSize = true;
            this.meEnbtnPreview.Location = new System.Drawing.Point(10, 860);
            this.meEnbtnPreview.Text = "Preview";
            // 
            // meHebbtnPreview
            // 
            this.meHebbtnPreview.AutoSize = true;
            this.meHebbtnPreview.Location = new System.Drawing.Point(250, 860);
            this.meHebbtnPreview.Text = "preview";
            // 
            // meEnbtnReset
            // 
            this.meEnbtnReset.AutoSize = true;
            this.meEnbtnReset.Location = new System.Drawing.Point(10, 885);
            this.meEnbtnReset.Text = "Reset";
            // 
            // meHebbtnReset
            // 
            this.meHebbtnReset.AutoSize = true;
            this.meHebbtnReset.Location = new System.Drawing.Point(250, 885);
            this.meHebbtnReset.Text = "reset";
            // 
            // meEnLabel6
            // 
            this.meEnLabel6.AutoSize = true;
            this.meEnLabel6.Location = new System.Drawing.Point(10, 910);
            this.meEnLabel6.Text = "Show Ticker";
            // 
            // meHebLabel6
            // 
            this.meHebLabel6.AutoSize = true;
            this.meHebLabel6.Location = new System.Drawing.Point(250, 910);
            this.meHebLabel6.Text = "show ticker";
            // 
            // meEnLabel4
            // 
            this.meEnLabel4.AutoSize = true;
            this.meEnLabel4.Location = new System.Drawing.Point(10, 935);
            this.meEnLabel4.Text = "Right-to-Left text (Hebrew)";
            // 
            // meHebLabel4
            // 
            this.meHebLabel4.AutoSize = true;
            this.meHebLabel4.Location = new System.Drawing.Point(250, 935);
            this.meHebLabel4.Text = "right-to-left text (hebrew)";
            // 
            // meEnLabel9
            // 
            this.meEnLabel9.AutoSize = true;
            this.meEnLabel9.Location = new System.Drawing.Point(10, 960);
            this.meEnLabel9.Text = "Default Message Text";
            // 
            // meHebLabel9
            // 
            this.meHebLabel9.AutoSize = true;
            this.meHebLabel9.Location = new System.Drawing.Point(250, 960);
            this.meHebLabel9.Text = "default message text";
            // 
            // meEnLabel8
            // 
            this.meEnLabel8.AutoSize = true;
            this.meEnLabel8.Location = new System.Drawing.Point(10, 985);
            this.meEnLabel8.Text = "Pixels per second";
            // 
            // meHebLabel8
            // 
            this.meHebLabel8.AutoSize = true;
            this.meHebLabel8.Location = new System.Drawing.Point(250, 985);
            this.meHebLabel8.Text = "pixels per second";
            // 
            // meEnbtnBrowseBackground
            // 
            this.meEnbtnBrowseBackground.AutoSize = true;
            this.meEnbtnBrowseBackground.Location = new System.Drawing.Point(10, 1010);
            this.meEnbtnBrowseBackground.Text = "Browse";
            // 
            // meHebbtnBrowseBackground
            // 
            this.meHebbtnBrowseBackground.AutoSize = true;
            this.meHebbtnBrowseBackground.Location = new System.Drawing.Point(250, 1010);
            this.meHebbtnBrowseBackground.Text = "browse";
            // 
            // meEnLabel12
            // 
            this.meEnLabel12.AutoSize = true;
            this.meEnLabel12.Location = new System.Drawing.Point(10, 1035);
            this.meEnLabel12.Text = "Background Image";
            // 
            // meHebLabel12
            // 
            this.meHebLabel12.AutoSize = true;
            this.meHebLabel12.Location = new System.Drawing.Point(250, 1035);
            this.meHebLabel12.Text = "background image";
            // 
            // meEnbtnPreviewSlide
            // 
            this.meEnbtnPreviewSlide.AutoSize = true;
            this.meEnbtnPreviewSlide.Location = new System.Drawing.Point(10, 1060);
            this.meEnbtnPreviewSlide.Text = "Preview";
            // 
            // meHebbtnPreviewSlide
            // 
            this.meHebbtnPreviewSlide.AutoSize = true;
            this.meHebbtnPreviewSlide.Location = new System.Drawing.Point(250, 1060);
            this.meHebbtnPreviewSlide.Text = "preview";
            // 
            // meEnsliderSlideDuration
            // 
            this.meEnsliderSlideDuration.AutoSize = true;
            this.meEnsliderSlideDuration.Location = new System.Drawing.Point(10, 1085);
            this.meEnsliderSlideDuration.Text = "Duration";
            // 
            // meHebsliderSlideDuration
            // 
            this.meHebsliderSlideDuration.AutoSize = true;
            this.meHebsliderSlideDuration.Location = new System.Drawing.Point(250, 1085);
            this.meHebsliderSlideDuration.Text = "duration";
            // 
            // meEnLabel1
            // 
            this.meEnLabel1.AutoSize = true;
            this.meEnLabel1.Location = new System.Drawing.Point(10, 1110);
            this.meEnLabel1.Text = "Duration";
            // 
            // meHebLabel1
            // 
            this.meHebLabel1.AutoSize = true;
            this.meHebLabel1.Location = new System.Drawing.Point(250, 1110);
            this.meHebLabel1.Text = "duration";
            // 
            // meEnLabel10
            // 
            this.meEnLabel10.AutoSize = true;
            this.meEnLabel10.Location = new System.Drawing.Point(10, 1135);
            this.meEnLabel10.Text = "Slideshow Settings";
            // 
            // meHebLabel10
            // 
            this.meHebLabel10.AutoSize = true;
            this.meHebLabel10.Location = new System.Drawing.Point(250, 1135);
            this.meHebLabel10.Text = "slideshow settings";
            // 
            // meEnLabel11
            // 
            this.meEnLabel11.AutoSize = true;
            this.meEnLabel11.Location = new System.Drawing.Point(10, 1160);
            this.meEnLabel11.Text = "Transition";
            // 
            // meHebLabel11
            // 
            this.meHebLabel11.AutoSize = true;
            this.meHebLabel11.Location = new System.Drawing.Point(250, 1160);
            this.meHebLabel11.Text = "transition";
            // 
            // meEnLabel18
            // 
            this.meEnLabel18.AutoSize = true;
            this.meEnLabel18.Location = new System.Drawing.Point(10, 1185);
            this.meEnLabel18.Text = "Media Display Rules";
            // 
            // meHebLabel18
            // 
            this.meHebLabel18.AutoSize = true;
            this.meHebLabel18.Location = new System.Drawing.Point(250, 1185);
            this.meHebLabel18.Text = "media display rules";
            // 
            // meEnLabel17
            // 
            this.meEnLabel17.AutoSize = true;
            this.meEnLabel17.Location = new System.Drawing.Point(10, 1210);
            this.meEnLabel17.Text = "Advanced System Settings";
            // 
            // meHebLabel17
            // 
            this.meHebLabel17.AutoSize = true;
            this.meHebLabel17.Location = new System.Drawing.Point(250, 1210);
            this.meHebLabel17.Text = "advanced system settings";
            // 
            // meEnlblNetworkChannel
            // 
            this.meEnlblNetworkChannel.AutoSize = true;
            this.meEnlblNetworkChannel.Location = new System.Drawing.Point(10, 1235);
            this.meEnlblNetworkChannel.Text = "Network Channel:";
            // 
            // meHeblblNetworkChannel
            // 
            this.meHeblblNetworkChannel.AutoSize = true;
            this.meHeblblNetworkChannel.Location = new System.Drawing.Point(250, 1235);
            this.meHeblblNetworkChannel.Text = "network channel:";
            // 
            // meEnlblStationID
            // 
            this.meEnlblStationID.AutoSize = true;
            this.meEnlblStationID.Location = new System.Drawing.Point(10, 1260);
            this.meEnlblStationID.Text = "Display Station ID:";
            // 
            // meHeblblStationID
            // 
            this.meHeblblStationID.AutoSize = true;
            this.meHeblblStationID.Location = new System.Drawing.Point(250, 1260);
            this.meHeblblStationID.Text = "display station id:";
            // 
            // meEnlblSID
            // 
            this.meEnlblSID.AutoSize = true;
            this.meEnlblSID.Location = new System.Drawing.Point(10, 1285);
            this.meEnlblSID.Text = "System ID:";
            // 
            // meHeblblSID
            // 
            this.meHeblblSID.AutoSize = true;
            this.meHeblblSID.Location = new System.Drawing.Point(250, 1285);
            this.meHeblblSID.Text = "system id:";
            // 
            // meEnlblVideoRulesStatus
            // 
            this.meEnlblVideoRulesStatus.AutoSize = true;
            this.meEnlblVideoRulesStatus.Location = new System.Drawing.Point(10, 1310);
            this.meEnlblVideoRulesStatus.Text = "0 video rules";
            // 
            // meHeblblVideoRulesStatus
            // 
            this.meHeblblVideoRulesStatus.AutoSize = true;
            this.meHeblblVideoRulesStatus.Location = new System.Drawing.Point(250, 1310);
            this.meHeblblVideoRulesStatus.Text = "0 video rules";
            // 
            // meEnlblRulesStatus
            // 
            this.meEnlblRulesStatus.AutoSize = true;
            this.meEnlblRulesStatus.Location = new System.Drawing.Point(10, 1335);
            this.meEnlblRulesStatus.Text = "0 image rules";
            // 
            // meHeblblRulesStatus
            // 
            this.meHeblblRulesStatus.AutoSize = true;
            this.meHeblblRulesStatus.Location = new System.Drawing.Point(250, 1335);
            this.meHeblblRulesStatus.Text = "0 image rules";
            // 
            // meEncmdValidateRules
            // 
            this.meEncmdValidateRules.AutoSize = true;
            this.meEncmdValidateRules.Location = new System.Drawing.Point(10, 1360);
            this.meEncmdValidateRules.Text = "Validate";
            // 
            // meHebcmdValidateRules
            // 
            this.meHebcmdValidateRules.AutoSize = true;
            this.meHebcmdValidateRules.Location = new System.Drawing.Point(250, 1360);
            this.meHebcmdValidateRules.Text = "validate";
            // 
            // meEnLabel15
            // 
            this.meEnLabel15.AutoSize = true;
            this.meEnLabel15.Location = new System.Drawing.Point(10, 1385);
            this.meEnLabel15.Text = "Ticker Text Settings";
            // 
            // meHebLabel15
            // 
            this.meHebLabel15.AutoSize = true;
            this.meHebLabel15.Location = new System.Drawing.Point(250, 1385);
            this.meHebLabel15.Text = "ticker text settings";
            // 
            // meEnbtnQuit
            // 
            this.meEnbtnQuit.AutoSize = true;
            this.meEnbtnQuit.Location = new System.Drawing.Point(10, 1410);
            this.meEnbtnQuit.Text = "Quit";
            // 
            // meHebbtnQuit
            // 
            this.meHebbtnQuit.AutoSize = true;
            this.meHebbtnQuit.Location = new System.Drawing.Point(250, 1410);
            this.meHebbtnQuit.Text = "quit";
            // 
            // meEnbtnGo
            // 
            this.meEnbtnGo.AutoSize = true;
            this.meEnbtnGo.Location = new System.Drawing.Point(10, 1435);
            this.meEnbtnGo.Text = "Open";
            // 
            // meHebbtnGo
            // 
            this.meHebbtnGo.AutoSize = true;
            this.meHebbtnGo.Location = new System.Drawing.Point(250, 1435);
            this.meHebbtnGo.Text = "open";
            // 
            // meEnlblDisplayMenu
            // 
            this.meEnlblDisplayMenu.AutoSize = true;
            this.meEnlblDisplayMenu.Location = new System.Drawing.Point(10, 1460);
            this.meEnlblDisplayMenu.Text = "Display";
            // 
            // meHeblblDisplayMenu
            // 
            this.meHeblblDisplayMenu.AutoSize = true;
            this.meHeblblDisplayMenu.Location = new System.Drawing.Point(250, 1460);
            this.meHeblblDisplayMenu.Text = "display";
            // 
            // meEnlblCurtainMenu
            // 
            this.meEnlblCurtainMenu.AutoSize = true;
            this.meEnlblCurtainMenu.Location = new System.Drawing.Point(10, 1485);
            this.meEnlblCurtainMenu.Text = "Announcements";
            // 
            // meHeblblCurtainMenu
            // 
            this.meHeblblCurtainMenu.AutoSize = true;
            this.meHeblblCurtainMenu.Location = new System.Drawing.Point(250, 1485);
            this.meHeblblCurtainMenu.Text = "announcements";
            // 
            // meEnlblDisplayLanguageMenu
            // 
            this.meEnlblDisplayLanguageMenu.AutoSize = true;
            this.meEnlblDisplayLanguageMenu.Location = new System.Drawing.Point(10, 1510);
            this.meEnlblDisplayLanguageMenu.Text = "Display Language";
            // 
            // meHeblblDisplayLanguageMenu
            // 
            this.meHeblblDisplayLanguageMenu.AutoSize = true;
            this.meHeblblDisplayLanguageMenu.Location = new System.Drawing.Point(250, 1510);
            this.meHeblblDisplayLanguageMenu.Text = "display language";
            // 
            // meEnlblStageMenu
            // 
            this.meEnlblStageMenu.AutoSize = true;
            this.meEnlblStageMenu.Location = new System.Drawing.Point(10, 1535);
            this.meEnlblStageMenu.Text = "Blank Screen";
            // 
            // meHeblblStageMenu
            // 
            this.meHeblblStageMenu.AutoSize = true;
            this.meHeblblStageMenu.Location = new System.Drawing.Point(250, 1535);
            this.meHeblblStageMenu.Text = "blank screen";
            // 
            // meEnlblBannerMenu
            // 
            this.meEnlblBannerMenu.AutoSize = true;
            this.meEnlblBannerMenu.Location = new System.Drawing.Point(10, 1560);
            this.meEnlblBannerMenu.Text = "Banner";
            // 
            // meHeblblBannerMenu
            // 
            this.meHeblblBannerMenu.AutoSize = true;
            this.meHeblblBannerMenu.Location = new System.Drawing.Point(250, 1560);
            this.meHeblblBannerMenu.Text = "banner";
            // 
            // meEnlblBackgroundMenu
            // 
            this.meEnlblBackgroundMenu.AutoSize = true;
            this.meEnlblBackgroundMenu.Location = new System.Drawing.Point(10, 1585);
            this.meEnlblBackgroundMenu.Text = "Background";
            // 
            // meHeblblBackgroundMenu
            // 
            this.meHeblblBackgroundMenu.AutoSize = true;
            this.meHeblblBackgroundMenu.Location = new System.Drawing.Point(250, 1585);
            this.meHeblblBackgroundMenu.Text = "background";
            // 
            // meEnlblSlideshowMenu
            // 
            this.meEnlblSlideshowMenu.AutoSize = true;
            this.meEnlblSlideshowMenu.Location = new System.Drawing.Point(10, 1610);
            this.meEnlblSlideshowMenu.Text = "Slideshow";
            // 
            // meHeblblSlideshowMenu
            // 
            this.meHeblblSlideshowMenu.AutoSize = true;
            this.meHeblblSlideshowMenu.Location = new System.Drawing.Point(250, 1610);
            this.meHeblblSlideshowMenu.Text = "slideshow";
            // 
            // meEnlblAdvancedMenu
            // 
            this.meEnlblAdvancedMenu.AutoSize = true;
            this.meEnlblAdvancedMenu.Location = new System.Drawing.Point(10, 1635);
            this.meEnlblAdvancedMenu.Text = "Advanced";
            // 
            // meHeblblAdvancedMenu
            // 
            this.meHeblblAdvancedMenu.AutoSize = true;
            this.meHeblblAdvancedMenu.Location = new System.Drawing.Point(250, 1635);
            this.meHeblblAdvancedMenu.Text = "advanced";
            // 
            // meEnmnuFile
            // 
            this.meEnmnuFile.AutoSize = true;
            this.meEnmnuFile.Location = new System.Drawing.Point(10, 1660);
            this.meEnmnuFile.Text = "File";
            // 
            // meHebmnuFile
            // 
            this.meHebmnuFile.AutoSize = true;
            this.meHebmnuFile.Location = new System.Drawing.Point(250, 1660);
            this.meHebmnuFile.Text = "file";
            // 
            // meEnmnuFileExit
            // 
            this.meEnmnuFileExit.AutoSize = true;
            this.meEnmnuFileExit.Location = new System.Drawing.Point(10, 1685);
            this.meEnmnuFileExit.Text = "Exit";
            // 
            // meHebmnuFileExit
            // 
            this.meHebmnuFileExit.AutoSize = true;
            this.meHebmnuFileExit.Location = new System.Drawing.Point(250, 1685);
            this.meHebmnuFileExit.Text = "exit";
            // 
            // meEnmnuOptions
            // 
            this.meEnmnuOptions.AutoSize = true;
            this.meEnmnuOptions.Location = new System.Drawing.Point(10, 1710);
            this.meEnmnuOptions.Text = "Options";
            // 
            // meHebmnuOptions
            // 
            this.meHebmnuOptions.AutoSize = true;
            this.meHebmnuOptions.Location = new System.Drawing.Point(250, 1710);
            this.meHebmnuOptions.Text = "options";
            // 
            // meEnmnuOptionsData
            // 
            this.meEnmnuOptionsData.AutoSize = true;
            this.meEnmnuOptionsData.Location = new System.Drawing.Point(10, 1735);
            this.meEnmnuOptionsData.Text = "Data Display";
            // 
            // meHebmnuOptionsData
            // 
            this.meHebmnuOptionsData.AutoSize = true;
            this.meHebmnuOptionsData.Location = new System.Drawing.Point(250, 1735);
            this.meHebmnuOptionsData.Text = "data display";
            // 
            // meEnmnuOptionsFonts
            // 
            this.meEnmnuOptionsFonts.AutoSize = true;
            this.meEnmnuOptionsFonts.Location = new System.Drawing.Point(10, 1760);
            this.meEnmnuOptionsFonts.Text = "Fonts";
            // 
            // meHebmnuOptionsFonts
            // 
            this.meHebmnuOptionsFonts.AutoSize = true;
            this.meHebmnuOptionsFonts.Location = new System.Drawing.Point(250, 1760);
            this.meHebmnuOptionsFonts.Text = "fonts";
            // 
            // meEnmnuHideBanner
            // 
            this.meEnmnuHideBanner.AutoSize = true;
            this.meEnmnuHideBanner.Location = new System.Drawing.Point(10, 1785);
            this.meEnmnuHideBanner.Text = "Hide Banner";
            // 
            // meHebmnuHideBanner
            // 
            this.meHebmnuHideBanner.AutoSize = true;
            this.meHebmnuHideBanner.Location = new System.Drawing.Point(250, 1785);
            this.meHebmnuHideBanner.Text = "hide banner";
            // 
            // meEnmnuHideTicker
            // 
            this.meEnmnuHideTicker.AutoSize = true;
            this.meEnmnuHideTicker.Location = new System.Drawing.Point(10, 1810);
            this.meEnmnuHideTicker.Text = "Hide Ticker";
            // 
            // meHebmnuHideTicker
            // 
            this.meHebmnuHideTicker.AutoSize = true;
            this.meHebmnuHideTicker.Location = new System.Drawing.Point(250, 1810);
            this.meHebmnuHideTicker.Text = "hide ticker";
            // 
            // meEnmnuShowDebug
            // 
            this.meEnmnuShowDebug.AutoSize = true;
            this.meEnmnuShowDebug.Location = new System.Drawing.Point(10, 1835);
            this.meEnmnuShowDebug.Text = "Show Debug Info";
            // 
            // meHebmnuShowDebug
            // 
            this.meHebmnuShowDebug.AutoSize = true;
            this.meHebmnuShowDebug.Location = new System.Drawing.Point(250, 1835);
            this.meHebmnuShowDebug.Text = "show debug info";
            // 
            // meEnmnuMode
            // 
            this.meEnmnuMode.AutoSize = true;
            this.meEnmnuMode.Location = new System.Drawing.Point(10, 1860);
            this.meEnmnuMode.Text = "Presentation Mode";
            // 
            // meHebmnuMode
            // 
            this.meHebmnuMode.AutoSize = true;
            this.meHebmnuMode.Location = new System.Drawing.Point(250, 1860);
            this.meHebmnuMode.Text = "presentation mode";
            // 
            // meEnmnuMode0
            // 
            this.meEnmnuMode0.AutoSize = true;
            this.meEnmnuMode0.Location = new System.Drawing.Point(10, 1885);
            this.meEnmnuMode0.Text = "Automatic";
            // 
            // meHebmnuMode0
            // 
            this.meHebmnuMode0.AutoSize = true;
            this.meHebmnuMode0.Location = new System.Drawing.Point(250, 1885);
            this.meHebmnuMode0.Text = "automatic";
            // 
            // meEnmnuMode1
            // 
            this.meEnmnuMode1.AutoSize = true;
            this.meEnmnuMode1.Location = new System.Drawing.Point(10, 1910);
            this.meEnmnuMode1.Text = "Simple";
            // 
            // meHebmnuMode1
            // 
            this.meHebmnuMode1.AutoSize = true;
            this.meHebmnuMode1.Location = new System.Drawing.Point(250, 1910);
            this.meHebmnuMode1.Text = "simple";
            // 
            // meEnmnuMode2
            // 
            this.meEnmnuMode2.AutoSize = true;
            this.meEnmnuMode2.Location = new System.Drawing.Point(10, 1935);
            this.meEnmnuMode2.Text = "Lyrics";
            // 
            // meHebmnuMode2
            // 
            this.meHebmnuMode2.AutoSize = true;
            this.meHebmnuMode2.Location = new System.Drawing.Point(250, 1935);
            this.meHebmnuMode2.Text = "lyrics";
            // 
            // meEnmnuMode3
            // 
            this.meEnmnuMode3.AutoSize = true;
            this.meEnmnuMode3.Location = new System.Drawing.Point(10, 1960);
            this.meEnmnuMode3.Text = "Media";
            // 
            // meHebmnuMode3
            // 
            this.meHebmnuMode3.AutoSize = true;
            this.meHebmnuMode3.Location = new System.Drawing.Point(250, 1960);
            this.meHebmnuMode3.Text = "media";
            // 
            // meEnmnuMode4
            // 
            this.meEnmnuMode4.AutoSize = true;
            this.meEnmnuMode4.Location = new System.Drawing.Point(10, 1985);
            this.meEnmnuMode4.Text = "Lyrics && Media";
            // 
            // meHebmnuMode4
            // 
            this.meHebmnuMode4.AutoSize = true;
            this.meHebmnuMode4.Location = new System.Drawing.Point(250, 1985);
            this.meHebmnuMode4.Text = "lyrics && media";
            // 
            // meEnmnuMode5
            // 
            this.meEnmnuMode5.AutoSize = true;
            this.meEnmnuMode5.Location = new System.Drawing.Point(10, 2010);
            this.meEnmnuMode5.Text = "Hybrid Data && Data";
            // 
            // meHebmnuMode5
            // 
            this.meHebmnuMode5.AutoSize = true;
            this.meHebmnuMode5.Location = new System.Drawing.Point(250, 2010);
            this.meHebmnuMode5.Text = "hybrid data && data";
            // 
            // meEnmnuMode6
            // 
            this.meEnmnuMode6.AutoSize = true;
            this.meEnmnuMode6.Location = new System.Drawing.Point(10, 2035);
            this.meEnmnuMode6.Text = "Hybrid Data && Media";
            // 
            // meHebmnuMode6
            // 
            this.meHebmnuMode6.AutoSize = true;
            this.meHebmnuMode6.Location = new System.Drawing.Point(250, 2035);
            this.meHebmnuMode6.Text = "hybrid data && media";
            // 
            // meEnmnuMode7
            // 
            this.meEnmnuMode7.AutoSize = true;
            this.meEnmnuMode7.Location = new System.Drawing.Point(10, 2060);
            this.meEnmnuMode7.Text = "Hybrid Lyrics && Lyrics";
            // 
            // meHebmnuMode7
            // 
            this.meHebmnuMode7.AutoSize = true;
            this.meHebmnuMode7.Location = new System.Drawing.Point(250, 2060);
            this.meHebmnuMode7.Text = "hybrid lyrics && lyrics";
            // 
            // meEnmnuMode8
            // 
            this.meEnmnuMode8.AutoSize = true;
            this.meEnmnuMode8.Location = new System.Drawing.Point(10, 2085);
            this.meEnmnuMode8.Text = "HD Video";
            // 
            // meHebmnuMode8
            // 
            this.meHebmnuMode8.AutoSize = true;
            this.meHebmnuMode8.Location = new System.Drawing.Point(250, 2085);
            this.meHebmnuMode8.Text = "hd video";
            // 
            // meEnmnuMode9
            // 
            this.meEnmnuMode9.AutoSize = true;
            this.meEnmnuMode9.Location = new System.Drawing.Point(10, 2110);
            this.meEnmnuMode9.Text = "HD Video fullscreen";
            // 
            // meHebmnuMode9
            // 
            this.meHebmnuMode9.AutoSize = true;
            this.meHebmnuMode9.Location = new System.Drawing.Point(250, 2110);
            this.meHebmnuMode9.Text = "hd video fullscreen";
            // 
            // meEnmnuLang
            // 
            this.meEnmnuLang.AutoSize = true;
            this.meEnmnuLang.Location = new System.Drawing.Point(10, 2135);
            this.meEnmnuLang.Text = "Language";
            // 
            // meHebmnuLang
            // 
            this.meHebmnuLang.AutoSize = true;
            this.meHebmnuLang.Location = new System.Drawing.Point(250, 2135);
            this.meHebmnuLang.Text = "language";
            // 
            // meEnmnuLangEng
            // 
            this.meEnmnuLangEng.AutoSize = true;
            this.meEnmnuLangEng.Location = new System.Drawing.Point(10, 2160);
            this.meEnmnuLangEng.Text = "English";
            // 
            // meHebmnuLangEng
            // 
            this.meHebmnuLangEng.AutoSize = true;
            this.meHebmnuLangEng.Location = new System.Drawing.Point(250, 2160);
            this.meHebmnuLangEng.Text = "english";
            // 
            // meEnmnuLangHeb
            // 
            this.meEnmnuLangHeb.AutoSize = true;
            this.meEnmnuLangHeb.Location = new System.Drawing.Point(10, 2185);
            this.meEnmnuLangHeb.Text = "Hebrew";
            // 
            // meHebmnuLangHeb
            // 
            this.meHebmnuLangHeb.AutoSize = true;
            this.meHebmnuLangHeb.Location = new System.Drawing.Point(250, 2185);
            this.meHebmnuLangHeb.Text = "hebrew";
            // 
            // meEnmnuHelp
            // 
            this.meEnmnuHelp.AutoSize = true;
            this.meEnmnuHelp.Location = new System.Drawing.Point(10, 2210);
            this.meEnmnuHelp.Text = "Help";
            // 
            // meHebmnuHelp
            // 
            this.meHebmnuHelp.AutoSize = true;
            this.meHebmnuHelp.Location = new System.Drawing.Point(250, 2210);
            this.meHebmnuHelp.Text = "help";
            // 
            // meEnmnuHelpAbout
            // 
            this.meEnmnuHelpAbout.AutoSize = true;
            this.meEnmnuHelpAbout.Location = new System.Drawing.Point(10, 2235);
            this.meEnmnuHelpAbout.Text = "About";
            // 
            // meHebmnuHelpAbout
            // 
            this.meHebmnuHelpAbout.AutoSize = true;
            this.meHebmnuHelpAbout.Location = new System.Drawing.Point(250, 2235);
            this.meHebmnuHelpAbout.Text = "about";
            // 
            // frmTranslation
            // 
            this.Controls.Add(this.meEnLabel14);
            this.Controls.Add(this.meHebLabel14);
            this.Controls.Add(this.meEnlblDisplayThis);
            this.Controls.Add(this.meHeblblDisplayThis);
            this.Controls.Add(this.meEnbtnMaxWin);
            this.Controls.Add(this.meHebbtnMaxWin);
            this.Controls.Add(this.meEnlblPosition);
            this.Controls.Add(this.meHeblblPosition);
            this.Controls.Add(this.meEnlblSize);
            this.Controls.Add(this.meHeblblSize);
            this.Controls.Add(this.meEncmdRefresh);
            this.Controls.Add(this.meHebcmdRefresh);
            this.Controls.Add(this.meEncmdTestOutput);
            this.Controls.Add(this.meHebcmdTestOutput);
            this.Controls.Add(this.meEnLabel3);
            this.Controls.Add(this.meHebLabel3);
            this.Controls.Add(this.meEnlblAnnounce);
            this.Controls.Add(this.meHeblblAnnounce);
            this.Controls.Add(this.meEnlblCurtainBackground);
            this.Controls.Add(this.meHeblblCurtainBackground);
            this.Controls.Add(this.meEnlblCurtain);
            this.Controls.Add(this.meHeblblCurtain);
            this.Controls.Add(this.meEncmdPreviewCurtain);
            this.Controls.Add(this.meHebcmdPreviewCurtain);
            this.Controls.Add(this.meEnlblAnnounceDuration);
            this.Controls.Add(this.meHeblblAnnounceDuration);
            this.Controls.Add(this.meEnbtnBrowseCurtainBackground);
            this.Controls.Add(this.meHebbtnBrowseCurtainBackground);
            this.Controls.Add(this.meEnLabel13);
            this.Controls.Add(this.meHebLabel13);
            this.Controls.Add(this.meEnlblPresentHebrew);
            this.Controls.Add(this.meHeblblPresentHebrew);
            this.Controls.Add(this.meEnlblPresentEnglish);
            this.Controls.Add(this.meHeblblPresentEnglish);
            this.Controls.Add(this.meEnlblBlankScreenHeader);
            this.Controls.Add(this.meHeblblBlankScreenHeader);
            this.Controls.Add(this.meEnbtnBrowseBlankScreen);
            this.Controls.Add(this.meHebbtnBrowseBlankScreen);
            this.Controls.Add(this.meEnlblHighPerfFade);
            this.Controls.Add(this.meHeblblHighPerfFade);
            this.Controls.Add(this.meEnLabel19);
            this.Controls.Add(this.meHebLabel19);
            this.Controls.Add(this.meEnLabel16);
            this.Controls.Add(this.meHebLabel16);
            this.Controls.Add(this.meEnbtnBrowsePic);
            this.Controls.Add(this.meHebbtnBrowsePic);
            this.Controls.Add(this.meEnLabel5);
            this.Controls.Add(this.meHebLabel5);
            this.Controls.Add(this.meEnlblTickerHeader);
            this.Controls.Add(this.meHeblblTickerHeader);
            this.Controls.Add(this.meEnsliderTickerSpeed);
            this.Controls.Add(this.meHebsliderTickerSpeed);
            this.Controls.Add(this.meEnbtnPreview);
            this.Controls.Add(this.meHebbtnPreview);
            this.Controls.Add(this.meEnbtnReset);
            this.Controls.Add(this.meHebbtnReset);
            this.Controls.Add(this.meEnLabel6);
            this.Controls.Add(this.meHebLabel6);
            this.Controls.Add(this.meEnLabel4);
            this.Controls.Add(this.meHebLabel4);
            this.Controls.Add(this.meEnLabel9);
            this.Controls.Add(this.meHebLabel9);
            this.Controls.Add(this.meEnLabel8);
            this.Controls.Add(this.meHebLabel8);
            this.Controls.Add(this.meEnbtnBrowseBackground);
            this.Controls.Add(this.meHebbtnBrowseBackground);
            this.Controls.Add(this.meEnLabel12);
            this.Controls.Add(this.meHebLabel12);
            this.Controls.Add(this.meEnbtnPreviewSlide);
            this.Controls.Add(this.meHebbtnPreviewSlide);
            this.Controls.Add(this.meEnsliderSlideDuration);
            this.Controls.Add(this.meHebsliderSlideDuration);
            this.Controls.Add(this.meEnLabel1);
            this.Controls.Add(this.meHebLabel1);
            this.Controls.Add(this.meEnLabel10);
            this.Controls.Add(this.meHebLabel10);
            this.Controls.Add(this.meEnLabel11);
            this.Controls.Add(this.meHebLabel11);
            this.Controls.Add(this.meEnLabel18);
            this.Controls.Add(this.meHebLabel18);
            this.Controls.Add(this.meEnLabel17);
            this.Controls.Add(this.meHebLabel17);
            this.Controls.Add(this.meEnlblNetworkChannel);
            this.Controls.Add(this.meHeblblNetworkChannel);
            this.Controls.Add(this.meEnlblStationID);
            this.Controls.Add(this.meHeblblStationID);
            this.Controls.Add(this.meEnlblSID);
            this.Controls.Add(this.meHeblblSID);
            this.Controls.Add(this.meEnlblVideoRulesStatus);
            this.Controls.Add(this.meHeblblVideoRulesStatus);
            this.Controls.Add(this.meEnlblRulesStatus);
            this.Controls.Add(this.meHeblblRulesStatus);
            this.Controls.Add(this.meEncmdValidateRules);
            this.Controls.Add(this.meHebcmdValidateRules);
            this.Controls.Add(this.meEnLabel15);
            this.Controls.Add(this.meHebLabel15);
            this.Controls.Add(this.meEnbtnQuit);
            this.Controls.Add(this.meHebbtnQuit);
            this.Controls.Add(this.meEnbtnGo);
            this.Controls.Add(this.meHebbtnGo);
            this.Controls.Add(this.meEnlblDisplayMenu);
            this.Controls.Add(this.meHeblblDisplayMenu);
            this.Controls.Add(this.meEnlblCurtainMenu);
            this.Controls.Add(this.meHeblblCurtainMenu);
            this.Controls.Add(this.meEnlblDisplayLanguageMenu);
            this.Controls.Add(this.meHeblblDisplayLanguageMenu);
            this.Controls.Add(this.meEnlblStageMenu);
            this.Controls.Add(this.meHeblblStageMenu);
            this.Controls.Add(this.meEnlblBannerMenu);
            this.Controls.Add(this.meHeblblBannerMenu);
            this.Controls.Add(this.meEnlblBackgroundMenu);
            this.Controls.Add(this.meHeblblBackgroundMenu);
            this.Controls.Add(this.meEnlblSlideshowMenu);
            this.Controls.Add(this.meHeblblSlideshowMenu);
            this.Controls.Add(this.meEnlblAdvancedMenu);
            this.Controls.Add(this.meHeblblAdvancedMenu);
            this.Controls.Add(this.meEnmnuFile);
            this.Controls.Add(this.meHebmnuFile);
            this.Controls.Add(this.meEnmnuFileExit);
            this.Controls.Add(this.meHebmnuFileExit);
            this.Controls.Add(this.meEnmnuOptions);
            this.Controls.Add(this.meHebmnuOptions);
            this.Controls.Add(this.meEnmnuOptionsData);
            this.Controls.Add(this.meHebmnuOptionsData);
            this.Controls.Add(this.meEnmnuOptionsFonts);
            this.Controls.Add(this.meHebmnuOptionsFonts);
            this.Controls.Add(this.meEnmnuHideBanner);
            this.Controls.Add(this.meHebmnuHideBanner);
            this.Controls.Add(this.meEnmnuHideTicker);
            this.Controls.Add(this.meHebmnuHideTicker);
            this.Controls.Add(this.meEnmnuShowDebug);
            this.Controls.Add(this.meHebmnuShowDebug);
            this.Controls.Add(this.meEnmnuMode);
            this.Controls.Add(this.meHebmnuMode);
            this.Controls.Add(this.meEnmnuMode0);
            this.Controls.Add(this.meHebmnuMode0);
            this.Controls.Add(this.meEnmnuMode1);
            this.Controls.Add(this.meHebmnuMode1);
            this.Controls.Add(this.meEnmnuMode2);
            this.Controls.Add(this.meHebmnuMode2);
            this.Controls.Add(this.meEnmnuMode3);
            this.Controls.Add(this.meHebmnuMode3);
            this.Controls.Add(this.meEnmnuMode4);
            this.Controls.Add(this.meHebmnuMode4);
            this.Controls.Add(this.meEnmnuMode5);
            this.Controls.Add(this.meHebmnuMode5);
            this.Controls.Add(this.meEnmnuMode6);
            this.Controls.Add(this.meHebmnuMode6);
            this.Controls.Add(this.meEnmnuMode7);
            this.Controls.Add(this.meHebmnuMode7);
            this.Controls.Add(this.meEnmnuMode8);
            this.Controls.Add(this.meHebmnuMode8);
            this.Controls.Add(this.meEnmnuMode9);
            this.Controls.Add(this.meHebmnuMode9);
            this.Controls.Add(this.meEnmnuLang);
            this.Controls.Add(this.meHebmnuLang);
            this.Controls.Add(this.meEnmnuLangEng);
            this.Controls.Add(this.meHebmnuLangEng);
            this.Controls.Add(this.meEnmnuLangHeb);
            this.Controls.Add(this.meHebmnuLangHeb);
            this.Controls.Add(this.meEnmnuHelp);
            this.Controls.Add(this.meHebmnuHelp);
            this.Controls.Add(this.meEnmnuHelpAbout);
            this.Controls.Add(this.meHebmnuHelpAbout);
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(600, 600);
            this.Name = "frmTranslation";
            this.Text = "Translation";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal System.Windows.Forms.Label meEnLabel14;
        internal System.Windows.Forms.Label meHebLabel14;
        internal System.Windows.Forms.Label meEnlblDisplayThis;
        internal System.Windows.Forms.Label meHeblblDisplayThis;
        internal System.Windows.Forms.Label meEnbtnMaxWin;
        internal System.Windows.Forms.Label meHebbtnMaxWin;
        internal System.Windows.Forms.Label meEnlblPosition;
        internal System.Windows.Forms.Label meHeblblPosition;
        internal System.Windows.Forms.Label meEnlblSize;
        internal System.Windows.Forms.Label meHeblblSize;
        internal System.Windows.Forms.Label meEncmdRefresh;
        internal System.Windows.Forms.Label meHebcmdRefresh;
        internal System.Windows.Forms.Label meEncmdTestOutput;
        internal System.Windows.Forms.Label meHebcmdTestOutput;
        internal System.Windows.Forms.Label meEnLabel3;
        internal System.Windows.Forms.Label meHebLabel3;
        internal System.Windows.Forms.Label meEnlblAnnounce;
        internal System.Windows.Forms.Label meHeblblAnnounce;
        internal System.Windows.Forms.Label meEnlblCurtainBackground;
        internal System.Windows.Forms.Label meHeblblCurtainBackground;
        internal System.Windows.Forms.Label meEnlblCurtain;
        internal System.Windows.Forms.Label meHeblblCurtain;
        internal System.Windows.Forms.Label meEncmdPreviewCurtain;
        internal System.Windows.Forms.Label meHebcmdPreviewCurtain;
        internal System.Windows.Forms.Label meEnlblAnnounceDuration;
        internal System.Windows.Forms.Label meHeblblAnnounceDuration;
        internal System.Windows.Forms.Label meEnbtnBrowseCurtainBackground;
        internal System.Windows.Forms.Label meHebbtnBrowseCurtainBackground;
        internal System.Windows.Forms.Label meEnLabel13;
        internal System.Windows.Forms.Label meHebLabel13;
        internal System.Windows.Forms.Label meEnlblPresentHebrew;
        internal System.Windows.Forms.Label meHeblblPresentHebrew;
        internal System.Windows.Forms.Label meEnlblPresentEnglish;
        internal System.Windows.Forms.Label meHeblblPresentEnglish;
        internal System.Windows.Forms.Label meEnlblBlankScreenHeader;
        internal System.Windows.Forms.Label meHeblblBlankScreenHeader;
        internal System.Windows.Forms.Label meEnbtnBrowseBlankScreen;
        internal System.Windows.Forms.Label meHebbtnBrowseBlankScreen;
        internal System.Windows.Forms.Label meEnlblHighPerfFade;
        internal System.Windows.Forms.Label meHeblblHighPerfFade;
        internal System.Windows.Forms.Label meEnLabel19;
        internal System.Windows.Forms.Label meHebLabel19;
        internal System.Windows.Forms.Label meEnLabel16;
        internal System.Windows.Forms.Label meHebLabel16;
        internal System.Windows.Forms.Label meEnbtnBrowsePic;
        internal System.Windows.Forms.Label meHebbtnBrowsePic;
        internal System.Windows.Forms.Label meEnLabel5;
        internal System.Windows.Forms.Label meHebLabel5;
        internal System.Windows.Forms.Label meEnlblTickerHeader;
        internal System.Windows.Forms.Label meHeblblTickerHeader;
        internal System.Windows.Forms.Label meEnsliderTickerSpeed;
        internal System.Windows.Forms.Label meHebsliderTickerSpeed;
        internal System.Windows.Forms.Label meEnbtnPreview;
        internal System.Windows.Forms.Label meHebbtnPreview;
        internal System.Windows.Forms.Label meEnbtnReset;
        internal System.Windows.Forms.Label meHebbtnReset;
        internal System.Windows.Forms.Label meEnLabel6;
        internal System.Windows.Forms.Label meHebLabel6;
        internal System.Windows.Forms.Label meEnLabel4;
        internal System.Windows.Forms.Label meHebLabel4;
        internal System.Windows.Forms.Label meEnLabel9;
        internal System.Windows.Forms.Label meHebLabel9;
        internal System.Windows.Forms.Label meEnLabel8;
        internal System.Windows.Forms.Label meHebLabel8;
        internal System.Windows.Forms.Label meEnbtnBrowseBackground;
        internal System.Windows.Forms.Label meHebbtnBrowseBackground;
        internal System.Windows.Forms.Label meEnLabel12;
        internal System.Windows.Forms.Label meHebLabel12;
        internal System.Windows.Forms.Label meEnbtnPreviewSlide;
        internal System.Windows.Forms.Label meHebbtnPreviewSlide;
        internal System.Windows.Forms.Label meEnsliderSlideDuration;
        internal System.Windows.Forms.Label meHebsliderSlideDuration;
        internal System.Windows.Forms.Label meEnLabel1;
        internal System.Windows.Forms.Label meHebLabel1;
        internal System.Windows.Forms.Label meEnLabel10;
        internal System.Windows.Forms.Label meHebLabel10;
        internal System.Windows.Forms.Label meEnLabel11;
        internal System.Windows.Forms.Label meHebLabel11;
        internal System.Windows.Forms.Label meEnLabel18;
        internal System.Windows.Forms.Label meHebLabel18;
        internal System.Windows.Forms.Label meEnLabel17;
        internal System.Windows.Forms.Label meHebLabel17;
        internal System.Windows.Forms.Label meEnlblNetworkChannel;
        internal System.Windows.Forms.Label meHeblblNetworkChannel;
        internal System.Windows.Forms.Label meEnlblStationID;
        internal System.Windows.Forms.Label meHeblblStationID;
        internal System.Windows.Forms.Label meEnlblSID;
        internal System.Windows.Forms.Label meHeblblSID;
        internal System.Windows.Forms.Label meEnlblVideoRulesStatus;
        internal System.Windows.Forms.Label meHeblblVideoRulesStatus;
        internal System.Windows.Forms.Label meEnlblRulesStatus;
        internal System.Windows.Forms.Label meHeblblRulesStatus;
        internal System.Windows.Forms.Label meEncmdValidateRules;
        internal System.Windows.Forms.Label meHebcmdValidateRules;
        internal System.Windows.Forms.Label meEnLabel15;
        internal System.Windows.Forms.Label meHebLabel15;
        internal System.Windows.Forms.Label meEnbtnQuit;
        internal System.Windows.Forms.Label meHebbtnQuit;
        internal System.Windows.Forms.Label meEnbtnGo;
        internal System.Windows.Forms.Label meHebbtnGo;
        internal System.Windows.Forms.Label meEnlblDisplayMenu;
        internal System.Windows.Forms.Label meHeblblDisplayMenu;
        internal System.Windows.Forms.Label meEnlblCurtainMenu;
        internal System.Windows.Forms.Label meHeblblCurtainMenu;
        internal System.Windows.Forms.Label meEnlblDisplayLanguageMenu;
        internal System.Windows.Forms.Label meHeblblDisplayLanguageMenu;
        internal System.Windows.Forms.Label meEnlblStageMenu;
        internal System.Windows.Forms.Label meHeblblStageMenu;
        internal System.Windows.Forms.Label meEnlblBannerMenu;
        internal System.Windows.Forms.Label meHeblblBannerMenu;
        internal System.Windows.Forms.Label meEnlblBackgroundMenu;
        internal System.Windows.Forms.Label meHeblblBackgroundMenu;
        internal System.Windows.Forms.Label meEnlblSlideshowMenu;
        internal System.Windows.Forms.Label meHeblblSlideshowMenu;
        internal System.Windows.Forms.Label meEnlblAdvancedMenu;
        internal System.Windows.Forms.Label meHeblblAdvancedMenu;
        internal System.Windows.Forms.Label meEnmnuFile;
        internal System.Windows.Forms.Label meHebmnuFile;
        internal System.Windows.Forms.Label meEnmnuFileExit;
        internal System.Windows.Forms.Label meHebmnuFileExit;
        internal System.Windows.Forms.Label meEnmnuOptions;
        internal System.Windows.Forms.Label meHebmnuOptions;
        internal System.Windows.Forms.Label meEnmnuOptionsData;
        internal System.Windows.Forms.Label meHebmnuOptionsData;
        internal System.Windows.Forms.Label meEnmnuOptionsFonts;
        internal System.Windows.Forms.Label meHebmnuOptionsFonts;
        internal System.Windows.Forms.Label meEnmnuHideBanner;
        internal System.Windows.Forms.Label meHebmnuHideBanner;
        internal System.Windows.Forms.Label meEnmnuHideTicker;
        internal System.Windows.Forms.Label meHebmnuHideTicker;
        internal System.Windows.Forms.Label meEnmnuShowDebug;
        internal System.Windows.Forms.Label meHebmnuShowDebug;
        internal System.Windows.Forms.Label meEnmnuMode;
        internal System.Windows.Forms.Label meHebmnuMode;
        internal System.Windows.Forms.Label meEnmnuMode0;
        internal System.Windows.Forms.Label meHebmnuMode0;
        internal System.Windows.Forms.Label meEnmnuMode1;
        internal System.Windows.Forms.Label meHebmnuMode1;
        internal System.Windows.Forms.Label meEnmnuMode2;
        internal System.Windows.Forms.Label meHebmnuMode2;
        internal System.Windows.Forms.Label meEnmnuMode3;
        internal System.Windows.Forms.Label meHebmnuMode3;
        internal System.Windows.Forms.Label meEnmnuMode4;
        internal System.Windows.Forms.Label meHebmnuMode4;
        internal System.Windows.Forms.Label meEnmnuMode5;
        internal System.Windows.Forms.Label meHebmnuMode5;
        internal System.Windows.Forms.Label meEnmnuMode6;
        internal System.Windows.Forms.Label meHebmnuMode6;
        internal System.Windows.Forms.Label meEnmnuMode7;
        internal System.Windows.Forms.Label meHebmnuMode7;
        internal System.Windows.Forms.Label meEnmnuMode8;
        internal System.Windows.Forms.Label meHebmnuMode8;
        internal System.Windows.Forms.Label meEnmnuMode9;
        internal System.Windows.Forms.Label meHebmnuMode9;
        internal System.Windows.Forms.Label meEnmnuLang;
        internal System.Windows.Forms.Label meHebmnuLang;
        internal System.Windows.Forms.Label meEnmnuLangEng;
        internal System.Windows.Forms.Label meHebmnuLangEng;
        internal System.Windows.Forms.Label meEnmnuLangHeb;
        internal System.Windows.Forms.Label meHebmnuLangHeb;
        internal System.Windows.Forms.Label meEnmnuHelp;
        internal System.Windows.Forms.Label meHebmnuHelp;
        internal System.Windows.Forms.Label meEnmnuHelpAbout;
        internal System.Windows.Forms.Label meHebmnuHelpAbout;
    }
}
