/*
 * Opens the display setup window frmStartup the way the launcher does and calls its private
 * handlers by name through Ui.Call. It then checks controls, the dialogs those handlers open, and
 * what lands in display.ini. Open makes a fresh English drive, registers the window as
 * Module1.fStartupForm and answers the message box its load raises. Tests that expect a dialog
 * pass Ui.Run a handler that reads or fills that dialog. Saves go through
 * SaveConfigurationOptions, and a second frmStartup, built after Done hides the first, shows what
 * a restart reads back.
 */
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinTabControl;
using VMMSHOW;
using Xunit;

namespace VMMSHOWTests
{
    /// <summary>The display setup window frmStartup, opened as the launcher opens it.</summary>
    public class SetupWindowTests
    {
        private static frmStartup Open()
        {
            Drive.NewDrive();
            Module1.sDisplayLanguage = "ENG";
            frmStartup setup = null;
            // Pumping 200 ms after Show lets the load and its message box happen inside this Run
            // call.
            Ui.Run(() => { setup = new frmStartup(); Module1.fStartupForm = setup; setup.Show(); Ui.Pump(200); },
                f => { if (f is frmFancyMsgBox box) box.btnOK.PerformClick(); return f is frmFancyMsgBox; });
            return setup;
        }

        private static void Done(frmStartup setup)
        {
            // The window is hidden, not disposed.
            Ui.Run(() => setup.Hide());
        }

        [Fact]
        public void LeftNavigationSwitchesTheTabs()
        {
            frmStartup setup = Open();
            UltraTab banner = null, advanced = null;
            Ui.Run(() =>
            {
                // MenuLabel_Click picks the tab from its sender, so each call passes the menu
                // label itself.
                Ui.Call(setup, "MenuLabel_Click", setup.lblBannerMenu, System.EventArgs.Empty);
                banner = setup.startupTabs.SelectedTab;
                Ui.Call(setup, "MenuLabel_Click", setup.lblAdvancedMenu, System.EventArgs.Empty);
                advanced = setup.startupTabs.SelectedTab;
            });
            Assert.Equal("Banner", banner.Text);
            Assert.Equal("Advanced", advanced.Text);
            Done(setup);
        }

        [Fact]
        public void SettingsAreSavedToDisplayIniAndLoadedBack()
        {
            frmStartup setup = Open();
            Ui.Run(() =>
            {
                // Edited values reach display.ini only through SaveConfigurationOptions: SID goes
                // under System and the slider under Options as AnnounceLength.
                setup.txtSID.Text = "HALL2";
                setup.sliderAnnounce.Value = 7;
                Ui.Call(setup, "SaveConfigurationOptions");
            });
            clsIni ini = Drive.Ini();
            Assert.Equal("HALL2", ini.GetString("System", "SID", ""));
            Assert.Equal(7, ini.GetInteger("Options", "AnnounceLength", 0));
            Done(setup);
            frmStartup again = null;
            // A new frmStartup loads display.ini, so HALL2 and 7 in its controls prove the round
            // trip; its message box is answered as in Open.
            Ui.Run(() => { again = new frmStartup(); again.Show(); Ui.Pump(200); },
                f => { if (f is frmFancyMsgBox box) box.btnOK.PerformClick(); return f is frmFancyMsgBox; });
            Assert.Equal("HALL2", again.txtSID.Text);
            Assert.Equal(7, again.sliderAnnounce.Value);
            Done(again);
        }

        [Fact]
        public void ValidateListsTheRuleWhosePictureIsMissing()
        {
            frmStartup setup = Open();
            string[] listed = null;
            Ui.Run(() => Ui.Call(setup, "cmdValidateRules_Click", null, System.EventArgs.Empty), f =>
            {
                // The handler takes the second column of every row in frmValidate's results and
                // returns false.
                listed = ((frmValidate)f).lvwResults.Items.Cast<ListViewItem>().Select(i => i.SubItems[1].Text).ToArray();
                return false;
            });
            // On the fresh drive exactly one rule points at a picture file that doesn't exist.
            Assert.Equal(new[] { "C:\\AMPS\\vmmart\\pics\\gone.png" }, listed);
            Done(setup);
        }

        [Fact]
        public void BannerBrowseListsTheBannersFolderAndTakesThePick()
        {
            frmStartup setup = Open();
            Ui.Run(() => Ui.Call(setup, "btnBrowsePic_Click", null, System.EventArgs.Empty), f =>
            {
                // The handler selects the first file frmBanner lists and confirms with OK.
                frmBanner pick = (frmBanner)f;
                pick.lvwFiles.Items[0].Selected = true;
                pick.btnOK.PerformClick();
                return true;
            });
            // The pick is kept as a bare file name in Module1.sBannerFile and is shown at once in
            // picBanner.
            Assert.Equal("banner1.bmp", Module1.sBannerFile);
            Assert.NotNull(setup.picBanner.Image);
            // Saving here is what lets the second window find banner1.bmp.
            Ui.Run(() => Ui.Call(setup, "SaveConfigurationOptions"));
            Done(setup);
            // after a restart the saved pick is found in the banners folder again
            frmStartup again = null;
            Ui.Run(() => { again = new frmStartup(); again.Show(); Ui.Pump(200); },
                f => { if (f is frmFancyMsgBox box) box.btnOK.PerformClick(); return f is frmFancyMsgBox; });
            Assert.Equal("banner1.bmp", again.txtBanner.Text);
            Assert.NotNull(again.picBanner.Image);
            Done(again);
        }

        [Fact]
        public void DataDisplayCaptionsAreWrittenToDisplayIni()
        {
            frmStartup setup = Open();
            Ui.Run(() =>
            {
                // mnuOptionsData_Click opens frmDataOptions, and the handler fills the first
                // caption and its alias before pressing OK.
                Ui.Call(setup, "mnuOptionsData_Click", null, System.EventArgs.Empty);
                // The save that follows writes the caption under English as v4e1 and the alias as
                // v4e1a.
                Ui.Call(setup, "SaveConfigurationOptions");
            }, f =>
            {
                frmDataOptions df = (frmDataOptions)f;
                df.txtE1.Text = "Artist";
                df.txtE1alias.Text = "Performer";
                df.cmdOK.PerformClick();
                return true;
            });
            clsIni ini = Drive.Ini();
            Assert.Equal("Artist", ini.GetString("English", "v4e1", ""));
            Assert.Equal("Performer", ini.GetString("English", "v4e1a", ""));
            Done(setup);
        }

        [Fact]
        public void LanguageHebrewTakesItsTextsFromHebTxtCsv()
        {
            frmStartup setup = Open();
            // heb-txt.csv is loaded from the test output folder, since Open doesn't load
            // translations.
            modTranslation.LoadTranslations(Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "heb-txt.csv"));
            string sFile = null;
            Ui.Run(() =>
            {
                // The File menu text is read while Hebrew is active, then English is switched back
                // so the window and the ini end in ENG.
                Ui.Call(setup, "mnuLangHeb_Click", null, System.EventArgs.Empty);
                sFile = setup.mnuFile.Text;
                Ui.Call(setup, "mnuLangEng_Click", null, System.EventArgs.Empty);
            });
            Assert.Equal("קובץ", sFile);
            Assert.Equal("File", setup.mnuFile.Text);
            // The language is read back from Module1.objQuamenoIni, and SaveConfigurationOptions
            // is never called in this test.
            Assert.Equal("ENG", Module1.objQuamenoIni.GetString("Display", "DisplayLanguage", ""));
            Done(setup);
        }

        [Fact]
        public void MetaDataExplorerShowsTheFieldsOfMetaDataXml()
        {
            frmStartup setup = Open();
            string[] fields = null;
            int iValues = 0;
            Ui.Run(() => Ui.Call(setup, "mnuOptionsMetaDataExplorer_Click", null, System.EventArgs.Empty), f =>
            {
                frmMetaDataExplorer mx = (frmMetaDataExplorer)f;
                // The left grid holds one field name per row in its first cell. Making the third
                // row, Year, current fills the right grid with that field's values, two of them
                // here.
                fields = Enumerable.Range(0, mx.iGridLeft.Rows.Count).Select(i => (string)mx.iGridLeft.Rows[i].Cells[0].Value).ToArray();
                mx.iGridLeft.CurRow = mx.iGridLeft.Rows[2];
                iValues = mx.iGridRight.Rows.Count;
                return false;
            });
            Assert.Equal(new[] { "Artist", "Title", "Year" }, fields);
            Assert.Equal(2, iValues);
            Done(setup);
        }

        [Fact]
        public void PresentationModeAndHideMenusTakeEffect()
        {
            frmStartup setup = Open();
            bool bBannerBox = true;
            Ui.Run(() =>
            {
                // mnuModeX_Click takes the mode from its sender, so passing mnuMode3 sets mode 3
                // in Module1 and in objQuamenoIni, checks mnuMode3 and clears mnuMode0.
                Ui.Call(setup, "mnuModeX_Click", setup.mnuMode3, System.EventArgs.Empty);
                Ui.Call(setup, "mnuHideBanner_Click", null, System.EventArgs.Empty);
                // picBanner's visibility is read between the two calls to mnuHideBanner_Click, and
                // after the first call it must be hidden.
                bBannerBox = setup.picBanner.Visible;
                Ui.Call(setup, "mnuHideBanner_Click", null, System.EventArgs.Empty);
            });
            Assert.Equal(3, Module1.iDisplayMode);
            Assert.Equal(3, Module1.objQuamenoIni.GetInteger("Display", "Mode", 0));
            Assert.True(setup.mnuMode3.Checked);
            Assert.False(setup.mnuMode0.Checked);
            Assert.False(bBannerBox);
            Done(setup);
        }

        [Fact]
        public void FontsTitleColorIsPickedAroundAChangeOfFont()
        {
            frmStartup setup = Open();
            bool bPickerOpen = false;
            Ui.Run(() => Ui.Call(setup, "FontsToolStripMenuItem_Click", null, System.EventArgs.Empty), f =>
            {
                // frmFonts gets Edit Title, which opens the colour picker, then OK. The clicks are
                // posted with BeginInvoke so they run after the handler returns, once the dialog
                // is showing.
                if (f is frmFonts fonts)
                    fonts.BeginInvoke((System.Action)(() => { fonts.cmdEditTitle.PerformClick(); fonts.cmdOK.PerformClick(); }));
                else if (f is frmColorPick pick)
                    pick.BeginInvoke((System.Action)(() =>
                    {
                        // Red is set before the font change, so the test shows that the colour
                        // survives it.
                        pick.colorF.Color = Color.Red;
                        // The font dialog that Change opens is closed unanswered, and the picker stays open.
                        pick.cmdEditFont.PerformClick();
                        // A DialogResult still None after the font button shows that the picker
                        // wasn't closed by it.
                        bPickerOpen = pick.DialogResult == DialogResult.None;
                        pick.cmdOK.PerformClick();
                    }));
                // Returns true only for the two dialogs it handles.
                return f is frmFonts || f is frmColorPick;
            });
            Assert.True(bPickerOpen);
            // ARGB values are compared because Color equality also compares how the colour was
            // named.
            Assert.Equal(Color.Red.ToArgb(), Module1._MyFontProperties.TitleForecolor.ToArgb());
            Done(setup);
        }

        [Fact]
        public void HelpAboutNamesTheProgram()
        {
            frmStartup setup = Open();
            string sTitle = null;
            Ui.Run(() => Ui.Call(setup, "mnuHelpAbout_Click", null, System.EventArgs.Empty), f =>
            {
                sTitle = ((frmAbout)f).lblTitle.Text;
                return false;
            });
            // Only checks that the About dialog's title is non-empty.
            Assert.False(string.IsNullOrEmpty(sTitle));
            Done(setup);
        }
    }
}
