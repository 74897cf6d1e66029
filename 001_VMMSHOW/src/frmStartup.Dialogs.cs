/*
 * Handles the startup form's option controls and the dialogs opened from it, and keeps the shared
 * Module1 settings in step with what the user picks. Dialog handlers copy Module1 values into a
 * modal form and, for the data options, copy them back and write them to the ini object only when
 * OK is pressed. Layout state for right-to-left display lives in tabPagesMirrored and the
 * englishLeft and englishWidth maps, which MirrorTabPages fills when mirroring and reads when
 * restoring. Transition previews share etPreview and previewBitmaps, and ReleaseSlidePreview must
 * run before a new preview is built so old bitmaps are disposed and a running fade is cancelled.
 * Background and curtain previews swap images in their picture boxes the same way, disposing the
 * old image after detaching it.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace VMMSHOW
{
    public partial class frmStartup : Form
    {
        /// <summary>
        /// Flips every control on every tab page to a right-to-left layout when rtl is true, or
        /// puts it back when false. The early return on an unchanged flag matters: mirroring twice
        /// would move controls back to their English places, and the dictionaries would then hold
        /// mirrored positions instead of English ones.
        /// </summary>
        private void MirrorTabPages(bool rtl)
        {
            if (tabPagesMirrored == rtl)
                return;
            tabPagesMirrored = rtl;
            // Tabs is enumerated through the non-generic IEnumerable, so each item is cast to
            // UltraTab. Tabs with no TabPage are skipped.
            foreach (UltraTab tab in (IEnumerable)startupTabs.Tabs)
            {
                Control page = tab.TabPage;
                if (page == null)
                    continue;
                // Layout is suspended per page so that the moves below are applied together.
                // ResumeLayout(true) then performs the pending layout once.
                page.SuspendLayout();
                foreach (Control child in (IEnumerable)page.Controls)
                {
                    // Left and Right are stripped and Top and Bottom are kept; one horizontal side
                    // is added back below. A control anchored on both sides loses its stretching
                    // in either direction.
                    AnchorStyles anchors = child.Anchor & ~(AnchorStyles.Right | AnchorStyles.Left);
                    if (rtl)
                    {
                        // Remember the English geometry, so flipping back
                        // returns to exactly where it was.
                        englishLeft[child] = child.Left;
                        // Width is recorded only for auto-sized buttons, so on restore only those
                        // get their width reset; other controls keep whatever width they have.
                        if (child is Button && child.AutoSize)
                            englishWidth[child] = child.Width;
                        // Mirrors the gap to the edge. Page width 600 and a child at Left 20 with
                        // width 100 (Right 120) gives Left 480, so its right edge sits 20 pixels
                        // from the page's right edge.
                        child.Left = page.Width - child.Right;
                        child.Anchor = anchors | AnchorStyles.Right;
                    }
                    else
                    {
                        // Controls with no saved entries, for example ones added after mirroring,
                        // keep their current position and width and only get their anchor reset.
                        child.Anchor = anchors | AnchorStyles.Left;
                        int width;
                        if (englishWidth.TryGetValue(child, out width))
                            child.Width = width;
                        int left;
                        if (englishLeft.TryGetValue(child, out left))
                            child.Left = left;
                    }
                }
                // Runs after every control on the page has been moved, because the overlap test
                // compares the mirrored positions of labels and other controls.
                if (rtl)
                    ClearHebrewCaptions(page);
                page.ResumeLayout(true);
            }
        }

        // A control that shares a row with a label and sits on the label's left
        // side is moved out to the label's left, leaving an 8-pixel gap.
        private static void ClearHebrewCaptions(Control page)
        {
            // Compares every label with every non-label control on the same page, so the work
            // grows with the square of the control count. Controls are visited in collection
            // order, so a box moved for one label is tested against later labels at its new
            // position.
            foreach (Control label in page.Controls)
            {
                if (!(label is Label))
                    continue;
                foreach (Control box in page.Controls)
                {
                    if (box == label || box is Label)
                        continue;
                    // The first test requires the vertical ranges to overlap, meaning the two
                    // share a row. The second requires the box's horizontal center to lie left of
                    // the label's center. Controls that fail either test are left alone.
                    if (!(box.Top < label.Bottom && label.Top < box.Bottom)
                        || !(box.Left + box.Width / 2 < label.Left + label.Width / 2))
                        continue;
                    // A move happens only if the box comes within 8 pixels of the label's left
                    // edge and its new Left would not be negative. For a label at Left 300 and a
                    // box at Left 250 with width 100, 358 > 300, so the box moves to 192. With the
                    // label at Left 50 the target would be -58, so the box stays where it is.
                    if (box.Right + 8 > label.Left && label.Left - 8 - box.Width >= 0)
                        box.Left = label.Left - 8 - box.Width;
                }
            }
        }

        /// <summary>
        /// Shows the fonts dialog modally with its Apply button hidden. LoadFonts runs however the
        /// dialog was closed, so whatever the fonts settings file holds afterwards is applied.
        /// </summary>
        private void FontsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            frmFonts fn = new frmFonts();
            // The string comparison is case-sensitive, so only exactly "HEB" switches the dialog to
            // right-to-left.
            if (Module1.sDisplayLanguage == "HEB")
                fn.RightToLeft = RightToLeft.Yes;
            fn.cmdApply.Visible = false;
            fn.ShowDialog();
            fn.Dispose();
            LoadFonts();
        }

        /// <summary>
        /// Copies the checkbox state into the shared announce flag on every change.
        /// </summary>
        private void toggleAnnounce_CheckedChanged(object sender, EventArgs e)
        {
            if (toggleAnnounce.Checked == true)
                Module1.bAnnounce = true;
            else
                Module1.bAnnounce = false;
        }

        /// <summary>
        /// Stores the slider value as the announce length and shows the same number as seconds in
        /// the label.
        /// </summary>
        private void sliderAnnounce_ValueChanged(object sender, EventArgs e)
        {
            Module1.iAnnounceLength = sliderAnnounce.Value;
            lblAnnounceDuration.Text = sliderAnnounce.Value + " seconds";
        }

        /// <summary>
        /// Reloads font settings from file and pushes them to two consumers. The display form is
        /// updated only if it exists and is not disposed. The ticker is updated only when its
        /// native handle is non-zero.
        /// </summary>
        private void LoadFonts()
        {
            // Refresh from settings
            Module1._MyFontProperties.LoadFromFile();

            // Apply to Main Form
            if (Module1.fDisplayForm != null && !Module1.fDisplayForm.IsDisposed)
            {
                Module1.fDisplayForm.ReapplyFonts();
            }

            // Apply to Ticker
            if (_tickerHandle != IntPtr.Zero)
            {
                // Only the family name and size of the ticker font are passed to the native call;
                // its style is not part of the call. Both colors are packed to ARGB integers
                // first.
                var fnt = Module1._MyFontProperties.TickerFont;
                ModernTickerInterop.SetTickerStyle(_tickerHandle,
                    ModernTickerInterop.ColorToARGB(Module1._MyFontProperties.TickerBackcolor),
                    fnt.FontFamily.Name,
                    fnt.Size,
                    ModernTickerInterop.ColorToARGB(Module1._MyFontProperties.TickerForecolor));
            }
        }

        /// <summary>
        /// Modal about box, disposed as soon as it closes.
        /// </summary>
        private void mnuHelpAbout_Click(object sender, EventArgs e)
        {
            frmAbout about = new frmAbout();
            about.ShowDialog();
            about.Dispose();
        }

        /// <summary>
        /// Loads 26 Module1 strings into the data options dialog. The English fields are the
        /// subtitle, two curtain texts, five values and five aliases. The Hebrew fields mirror
        /// them.
        /// </summary>
        private void mnuOptionsData_Click(object sender, EventArgs e)
        {
            frmDataOptions df = new frmDataOptions();
            // As in the fonts handler, only an exact "HEB" switches the dialog to right-to-left.
            if (Module1.sDisplayLanguage == "HEB")
                df.RightToLeft = RightToLeft.Yes;
            df.txtSub1.Text = Module1.sV4ES;
            df.txtCurtainTitleE.Text = Module1.sCurtainTitleE;
            df.txtCurtainSubE.Text = Module1.sCurtainSubE;
            df.txtCurtainTitleH.Text = Module1.sCurtainTitleH;
            df.txtCurtainSubH.Text = Module1.sCurtainSubH;
            df.txtE1.Text = Module1.sV4E1;
            df.txtE2.Text = Module1.sV4E2;
            df.txtE3.Text = Module1.sV4E3;
            df.txtE4.Text = Module1.sV4E4;
            df.txtE5.Text = Module1.sV4E5;
            df.txtE1alias.Text = Module1.sV4E1alias;
            df.txtE2alias.Text = Module1.sV4E2alias;
            df.txtE3alias.Text = Module1.sV4E3alias;
            df.txtE4alias.Text = Module1.sV4E4alias;
            df.txtE5alias.Text = Module1.sV4E5alias;
            df.txtSub2.Text = Module1.sV4HS;
            df.txtH1.Text = Module1.sV4H1;
            df.txtH2.Text = Module1.sV4H2;
            df.txtH3.Text = Module1.sV4H3;
            df.txtH4.Text = Module1.sV4H4;
            df.txtH5.Text = Module1.sV4H5;
            df.txtH1alias.Text = Module1.sV4H1alias;
            df.txtH2alias.Text = Module1.sV4H2alias;
            df.txtH3alias.Text = Module1.sV4H3alias;
            df.txtH4alias.Text = Module1.sV4H4alias;
            df.txtH5alias.Text = Module1.sV4H5alias;
            // The dialog is modal. Values are copied back only when it returns OK, so Cancel
            // leaves both Module1 and the ini file untouched.
            df.ShowDialog();
            if (df.DialogResult == DialogResult.OK)
            {
                Module1.sV4ES = df.txtSub1.Text;
                Module1.sCurtainTitleE = df.txtCurtainTitleE.Text;
                Module1.sCurtainSubE = df.txtCurtainSubE.Text;
                Module1.sCurtainTitleH = df.txtCurtainTitleH.Text;
                Module1.sCurtainSubH = df.txtCurtainSubH.Text;
                Module1.sV4E1 = df.txtE1.Text;
                Module1.sV4E2 = df.txtE2.Text;
                Module1.sV4E3 = df.txtE3.Text;
                Module1.sV4E4 = df.txtE4.Text;
                Module1.sV4E5 = df.txtE5.Text;
                Module1.sV4E1alias = df.txtE1alias.Text;
                Module1.sV4E2alias = df.txtE2alias.Text;
                Module1.sV4E3alias = df.txtE3alias.Text;
                Module1.sV4E4alias = df.txtE4alias.Text;
                Module1.sV4E5alias = df.txtE5alias.Text;
                Module1.sV4HS = df.txtSub2.Text;
                Module1.sV4H1 = df.txtH1.Text;
                Module1.sV4H2 = df.txtH2.Text;
                Module1.sV4H3 = df.txtH3.Text;
                Module1.sV4H4 = df.txtH4.Text;
                Module1.sV4H5 = df.txtH5.Text;
                Module1.sV4H1alias = df.txtH1alias.Text;
                Module1.sV4H2alias = df.txtH2alias.Text;
                Module1.sV4H3alias = df.txtH3alias.Text;
                Module1.sV4H4alias = df.txtH4alias.Text;
                Module1.sV4H5alias = df.txtH5alias.Text;
                // Each value is written under a key in the ini object. Alias keys add an "a"
                // suffix to the value key, for example v4e1 and v4e1a. English values and English
                // curtain texts go to the English section, Hebrew ones to the Hebrew section.
                Module1.objQuamenoIni.WriteString("English", "v4e1", Module1.sV4E1);
                Module1.objQuamenoIni.WriteString("English", "v4e1a", Module1.sV4E1alias);
                Module1.objQuamenoIni.WriteString("English", "v4e2", Module1.sV4E2);
                Module1.objQuamenoIni.WriteString("English", "v4e2a", Module1.sV4E2alias);
                Module1.objQuamenoIni.WriteString("English", "v4e3", Module1.sV4E3);
                Module1.objQuamenoIni.WriteString("English", "v4e3a", Module1.sV4E3alias);
                Module1.objQuamenoIni.WriteString("English", "v4e4", Module1.sV4E4);
                Module1.objQuamenoIni.WriteString("English", "v4e4a", Module1.sV4E4alias);
                Module1.objQuamenoIni.WriteString("English", "v4e5", Module1.sV4E5);
                Module1.objQuamenoIni.WriteString("English", "v4e5a", Module1.sV4E5alias);
                Module1.objQuamenoIni.WriteString("English", "v4es", Module1.sV4ES);
                Module1.objQuamenoIni.WriteString("English", "CurtainTitleE", Module1.sCurtainTitleE);
                Module1.objQuamenoIni.WriteString("English", "CurtainSubE", Module1.sCurtainSubE);
                Module1.objQuamenoIni.WriteString("Hebrew", "CurtainTitleH", Module1.sCurtainTitleH);
                Module1.objQuamenoIni.WriteString("Hebrew", "CurtainSubH", Module1.sCurtainSubH);
                Module1.objQuamenoIni.WriteString("Hebrew", "v4h1", Module1.sV4H1);
                Module1.objQuamenoIni.WriteString("Hebrew", "v4h1a", Module1.sV4H1alias);
                Module1.objQuamenoIni.WriteString("Hebrew", "v4h2", Module1.sV4H2);
                Module1.objQuamenoIni.WriteString("Hebrew", "v4h2a", Module1.sV4H2alias);
                Module1.objQuamenoIni.WriteString("Hebrew", "v4h3", Module1.sV4H3);
                Module1.objQuamenoIni.WriteString("Hebrew", "v4h3a", Module1.sV4H3alias);
                Module1.objQuamenoIni.WriteString("Hebrew", "v4h4", Module1.sV4H4);
                Module1.objQuamenoIni.WriteString("Hebrew", "v4h4a", Module1.sV4H4alias);
                Module1.objQuamenoIni.WriteString("Hebrew", "v4h5", Module1.sV4H5);
                Module1.objQuamenoIni.WriteString("Hebrew", "v4h5a", Module1.sV4H5alias);
                Module1.objQuamenoIni.WriteString("Hebrew", "v4hs", Module1.sV4HS);
                // Called only after all 26 values have been written.
                Module1.ReadLanguageDefaults();
            }
            // Disposed on both the OK and the Cancel path.
            df.Dispose();
        }

        private void cmbBannerPosition_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 means bottom. Any other index, including -1 when nothing is selected, stores
            // false.
            Module1.bBannerBottom = cmbBannerPosition.SelectedIndex == 0;
        }

        /// <summary>
        /// Maps the combo position to a fade mode, so the combo's item order must match these
        /// cases. Index -1, or anything past 10, falls back to None.
        /// </summary>
        private void cmbTransition_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Fade transition selection
            switch (cbTransition.SelectedIndex)
            {
                case 0: Module1.mySlideFade = Module1.PicFadeMode.Fade; break;
                case 1: Module1.mySlideFade = Module1.PicFadeMode.None; break;
                case 2: Module1.mySlideFade = Module1.PicFadeMode.Random; break;
                case 3: Module1.mySlideFade = Module1.PicFadeMode.Circle; break;
                case 4: Module1.mySlideFade = Module1.PicFadeMode.Square; break;
                case 5: Module1.mySlideFade = Module1.PicFadeMode.SwipeDown; break;
                case 6: Module1.mySlideFade = Module1.PicFadeMode.SwipeLeft; break;
                case 7: Module1.mySlideFade = Module1.PicFadeMode.SwipeRight; break;
                case 8: Module1.mySlideFade = Module1.PicFadeMode.SwipeUp; break;
                case 9: Module1.mySlideFade = Module1.PicFadeMode.BlindsHorizontal; break;
                case 10: Module1.mySlideFade = Module1.PicFadeMode.BlindsVertical; break;
                default: Module1.mySlideFade = Module1.PicFadeMode.None; break;
            }

            // Enable/disable the preview button
            if (Module1.mySlideFade == Module1.PicFadeMode.None || Module1.mySlideFade == Module1.PicFadeMode.Random)
            {
                btnPreviewSlide.Enabled = false;
                picSlidePreview.BackColor = Color.Gray;
                ReleaseSlidePreview();
            }
            else
            {
                btnPreviewSlide.Enabled = true;
                picSlidePreview.BackColor = Color.Black;
                ReleaseSlidePreview();
            }
        }

        // Cancel a running transition and dispose the preview's images plus any
        // bitmaps left over from a previous preview.
        private void ReleaseSlidePreview()
        {
            // Cancels the running fade and drops the reference, so nothing later cancels the same
            // object again.
            if (etPreview != null)
            {
                etPreview.Cancel();
                etPreview = null;
            }
            // The tracked bitmaps are copied into a separate list so the images still held by the
            // picture box can be added before anything is disposed.
            var disposed = new List<Image>(previewBitmaps);
            // StopDissolve may hand back an image it was holding, and that image is disposed along
            // with the rest.
            Image restored = picSlidePreview.StopDissolve();
            if (restored != null)
                disposed.Add(restored);
            if (picSlidePreview.Image != null)
                disposed.Add(picSlidePreview.Image);
            if (picSlidePreview.BackgroundImage != null)
                disposed.Add(picSlidePreview.BackgroundImage);
            // The picture box is detached from both images before they are disposed, so it never
            // paints a disposed image.
            picSlidePreview.Image = null;
            picSlidePreview.BackgroundImage = null;
            foreach (Image img in disposed)
                img.Dispose();
            previewBitmaps.Clear();
        }

        /// <summary>
        /// Builds a fresh black and white pair sized to the preview box and plays the chosen
        /// transition between them. A zero-sized preview box would make the Bitmap constructor
        /// throw.
        /// </summary>
        private void btnPreviewSlide_Click(object sender, EventArgs e)
        {
            ReleaseSlidePreview();

            Bitmap blackSample = new Bitmap(picSlidePreview.Width, picSlidePreview.Height);
            using (Graphics g = Graphics.FromImage(blackSample))
                g.Clear(Color.Black);
            Bitmap whiteSample = new Bitmap(picSlidePreview.Width, picSlidePreview.Height);
            using (Graphics g = Graphics.FromImage(whiteSample))
                g.Clear(Color.White);
            // Registering both bitmaps here lets the next ReleaseSlidePreview dispose them,
            // whichever branch below uses them.
            previewBitmaps.Add(blackSample);
            previewBitmaps.Add(whiteSample);

            // Random picks an effect; preview one of them.
            Module1.PicFadeMode previewFade = Module1.mySlideFade;
            // Random is resolved once through GetRandomFade, so each click may preview a different
            // effect.
            if (previewFade == Module1.PicFadeMode.Random)
                previewFade = Module1.GetRandomFade();
            switch (previewFade)
            {
                case Module1.PicFadeMode.Fade:
                    {
                        // Dissolve from the first sample to the second over 700 ms.
                        picSlidePreview.Image = blackSample;
                        picSlidePreview.DissolveToImage(whiteSample, 700);
                        break;
                    }

                // With no transition the white sample is shown at once.
                case Module1.PicFadeMode.None:
                    {
                        picSlidePreview.Image = whiteSample;
                        break;
                    }

                // Every other mode shows the black sample as the background and lets clsPicFade
                // move the control's Image toward the white sample.
                default:
                    {
                        picSlidePreview.BackgroundImage = blackSample;
                        if (etPreview != null)
                            etPreview.Cancel();
                        etPreview = null;
                        // Dissolve is the fallback for any mode not listed in the inner switch.
                        modPictures.PicFade_Mode previewMode = modPictures.PicFade_Mode.Dissolve;
                        switch (previewFade)
                        {
                            case Module1.PicFadeMode.Circle:
                                previewMode = modPictures.PicFade_Mode.Circle;
                                break;
                            case Module1.PicFadeMode.Square:
                                previewMode = modPictures.PicFade_Mode.Square;
                                break;
                            case Module1.PicFadeMode.SwipeDown:
                                previewMode = modPictures.PicFade_Mode.SwipeDown;
                                break;
                            case Module1.PicFadeMode.SwipeLeft:
                                previewMode = modPictures.PicFade_Mode.SwipeLeft;
                                break;
                            case Module1.PicFadeMode.SwipeRight:
                                previewMode = modPictures.PicFade_Mode.SwipeRight;
                                break;
                            case Module1.PicFadeMode.SwipeUp:
                                previewMode = modPictures.PicFade_Mode.SwipeUp;
                                break;
                            case Module1.PicFadeMode.BlindsHorizontal:
                                previewMode = modPictures.PicFade_Mode.BlindsHorizontal;
                                break;
                            case Module1.PicFadeMode.BlindsVertical:
                                previewMode = modPictures.PicFade_Mode.BlindsVertical;
                                break;
                        }
                        // The fade object is kept in etPreview so ReleaseSlidePreview can cancel
                        // it on the next change or click.
                        etPreview = new clsPicFade(whiteSample, picSlidePreview, "Image", previewMode, 25);
                        etPreview.Start();
                        break;
                    }
            }
        }

        private void cmdValidateRules_Click(object sender, EventArgs e)
        {
            // With no image rules (count below 1), a message is shown instead of the validation
            // dialog.
            if (Module1.iRuleCount < 1)
            {
                frmFancyMsgBox.ShowMsg("No rules to validate.", MsgBoxStyle.OkOnly, "Done");
                return;
            }
            frmValidate validateDlg = new frmValidate();
            validateDlg.ShowDialog();
            validateDlg.Dispose();
            // After validation the image and video rule counts are read again into Module1 by
            // reference, and both status labels show the new totals.
            Module1.GetRuleCounts(ref Module1.iRuleCount, ref Module1.iRuleCountV);
            lblRulesStatus.Text = Module1.iRuleCount + " image rules";
            lblVideoRulesStatus.Text = Module1.iRuleCountV + " video rules";
        }

        private void btnBrowseBackground_Click(object sender, EventArgs e)
        {
            DoBrowseBackground();
        }

        /// <summary>
        /// Preselects the current background file when a non-empty path exists on disk.
        /// </summary>
        private void DoBrowseBackground()
        {
            if (Strings.Len(Module1.sBackgroundImage) > 0 && File.Exists(Module1.sBackgroundImage))
                dlgBackground.FileName = Module1.sBackgroundImage;
            dlgBackground.Filter = "All Files|*.*|Image Files (*)|*.bmp;*.gif;*.jpg;*.png";
            // FilterIndex is one-based, so index 1 selects "All Files", the first pair in the
            // filter string.
            dlgBackground.FilterIndex = 1;
            // The dialog result is not checked. After Cancel, FileName still holds its earlier
            // value, so that value is written back.
            dlgBackground.ShowDialog();
            if (!string.IsNullOrEmpty(dlgBackground.FileName))
            {
                Module1.sBackgroundImage = dlgBackground.FileName;
                txtBackground.Text = Module1.sBackgroundImage;
            }
        }

        /// <summary>
        /// Shared by the display-mode menu items. Clicking the item that is already checked does
        /// nothing.
        /// </summary>
        private void mnuModeX_Click(object sender, EventArgs e)
        {
            ToolStripMenuItem item = (ToolStripMenuItem)sender;
            if (item.Checked)
                return;
            // The mode number comes from the item's Tag. Conversions.ToInteger throws if the Tag
            // can't be converted.
            Module1.iModeSet = Conversions.ToInteger(item.Tag);
            Module1.iDisplayMode = Module1.iModeSet;
            // The mode is written to the Display section and flushed at once, then the menu checks
            // are refreshed.
            Module1.objQuamenoIni.WriteInteger("Display", "Mode", Module1.iModeSet);
            Module1.objQuamenoIni.Flush();
            CheckBoxModeMenu();
        }

        /// <summary>
        /// Checks exactly one of the ten items when iModeSet is 0 to 9, and none for any other
        /// value.
        /// </summary>
        private void CheckBoxModeMenu()
        {
            mnuMode0.Checked = Module1.iModeSet == 0;
            mnuMode1.Checked = Module1.iModeSet == 1;
            mnuMode2.Checked = Module1.iModeSet == 2;
            mnuMode3.Checked = Module1.iModeSet == 3;
            mnuMode4.Checked = Module1.iModeSet == 4;
            mnuMode5.Checked = Module1.iModeSet == 5;
            mnuMode6.Checked = Module1.iModeSet == 6;
            mnuMode7.Checked = Module1.iModeSet == 7;
            mnuMode8.Checked = Module1.iModeSet == 8;
            mnuMode9.Checked = Module1.iModeSet == 9;
        }

        private void cmdTestOutput_Click(object sender, EventArgs e)
        {
            try
            {
                // The selected index must address an existing screen. Otherwise the index is
                // reported, including -1 when nothing is selected.
                if (cboTargetScreen.SelectedIndex > -1 && cboTargetScreen.SelectedIndex < Screen.AllScreens.Length)
                {
                    Screen targetScreen = Screen.AllScreens[cboTargetScreen.SelectedIndex];

                    // Full-screen black backdrop so the chrome-less announce window
                    // blocks the desktop/background while testing
                    Form backdrop = new Form();
                    backdrop.FormBorderStyle = FormBorderStyle.None;
                    backdrop.BackColor = Color.Black;
                    backdrop.StartPosition = FormStartPosition.Manual;
                    backdrop.Bounds = targetScreen.Bounds;
                    // DoEvents lets the backdrop paint before the announce form is created and
                    // shown.
                    backdrop.Show();
                    Application.DoEvents();

                    frmAnnounce announceForm = new frmAnnounce();

                    // When the announce form closes, drop the backdrop (it owns the announce form,
                    // so it stays up for the form's length)
                    EventHandler cleanup = (s, ev) =>
                    {
                        if (backdrop != null && !backdrop.IsDisposed)
                        {
                            ((Form)s).Owner = null;
                            backdrop.Dispose();
                        }
                    };
                    announceForm.Disposed += cleanup;

                    // Marks the form as a preview and sizes it to the whole target screen.
                    announceForm.bIsPreview = true;
                    announceForm.Width = targetScreen.Bounds.Width;
                    announceForm.Height = targetScreen.Bounds.Height;
                    announceForm.Left = targetScreen.Bounds.Left;
                    announceForm.Top = targetScreen.Bounds.Top;
                    announceForm.Opacity = 1.0;
                    announceForm.lblInfo.Text = "Display Screen";
                    announceForm.lblInfo2.Text = "";
                    // lblInfo ends at the vertical center and lblInfo2 starts there, both spanning
                    // the full width. On a 1080-pixel screen with a 60-pixel label, lblInfo.Top is
                    // 480 and lblInfo2.Top is 540.
                    announceForm.lblInfo.Top = (int)Math.Round(announceForm.Height / 2.0 - announceForm.lblInfo.Height);
                    announceForm.lblInfo.Left = 0;
                    announceForm.lblInfo.Width = announceForm.Width;
                    announceForm.lblInfo2.Top = (int)Math.Round(announceForm.Height / 2.0);
                    announceForm.lblInfo2.Left = 0;
                    announceForm.lblInfo2.Width = announceForm.Width;

                    // The form's timer ticks every 50 ms. The two fade values are handed to the
                    // form's own fields before the timer starts.
                    announceForm.Timer1.Interval = 50;
                    announceForm.iFadeThreshold = 2000;
                    announceForm.iFadeTerminate = 2500;
                    announceForm.Timer1.Enabled = true;

                    // Show above the backdrop
                    announceForm.Show(backdrop);
                    // The colors are applied after Show, so they override whatever the form set
                    // while loading.
                    announceForm.BackgroundImage = null;
                    announceForm.BackColor = Color.Black;
                    announceForm.lblInfo.ForeColor = Color.Yellow;
                    announceForm.lblInfo.BackColor = Color.Black;
                    announceForm.lblInfo2.ForeColor = Color.Yellow;
                    announceForm.lblInfo2.BackColor = Color.Black;
                }
                else
                    frmFancyMsgBox.ShowMsg("Invalid Screen Selected: " + cboTargetScreen.SelectedIndex.ToString(), MsgBoxStyle.OkOnly);
            }
            catch (Exception ex)
            {
                // Any failure while building the test is shown with the full exception text.
                frmFancyMsgBox.ShowMsg("Error showing test: " + ex.ToString(), MsgBoxStyle.OkOnly);
            }
        }

        private void cmbCurtainBgMode_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 hides all curtain background controls, and index 1 shows the color picker.
            // Any other index, including -1, shows the image file controls and selects the first
            // background option if none is selected.
            switch (cmbCurtainBgMode.SelectedIndex)
            {
                case 0: // None
                    picCurtainPreview.Visible = false;
                    uccCurtainBackground.Visible = false;
                    cmbCurtainBackground.Visible = false;
                    txtCurtainBackground.Visible = false;
                    btnBrowseCurtainBackground.Visible = false;
                    Module1.myCurtainBackImageMode = Module1.BackImageMode.None;
                    break;
                case 1: // Color
                    // The old preview image is detached before disposal, so the solid color shows
                    // and the box holds no disposed image.
                    if (picCurtainPreview.Image != null)
                    {
                        Image temp = picCurtainPreview.Image;
                        picCurtainPreview.Image = null;
                        temp.Dispose();
                    }
                    picCurtainPreview.BackColor = Module1.colorCurtainBackground;
                    picCurtainPreview.Visible = true;
                    uccCurtainBackground.Visible = true;
                    cmbCurtainBackground.Visible = false;
                    txtCurtainBackground.Visible = false;
                    btnBrowseCurtainBackground.Visible = false;
                    Module1.myCurtainBackImageMode = Module1.BackImageMode.SolidColor;
                    break;
                default: // Image
                    picCurtainPreview.Visible = true;
                    uccCurtainBackground.Visible = false;
                    cmbCurtainBackground.Visible = true;
                    txtCurtainBackground.Visible = true;
                    btnBrowseCurtainBackground.Visible = true;
                    if (cmbCurtainBackground.SelectedIndex < 0)
                        cmbCurtainBackground.SelectedIndex = 0;
                    break;
            }
            // Called for every mode, but it acts only when the image mode (index 2) is selected.
            UpdateCurtainPreview(sender, e);
        }

        private void UpdateCurtainPreview(object sender, EventArgs e)
        {
            // Only the image mode (index 2) loads a file. For the other modes the preview box is
            // left as the mode switch set it.
            if (cmbCurtainBgMode.SelectedIndex == 2)
            {
                try
                {
                    if (File.Exists(txtCurtainBackground.Text))
                    {
                        if (picCurtainPreview.Image != null)
                        {
                            Image temp = picCurtainPreview.Image;
                            picCurtainPreview.Image = null;
                            temp.Dispose();
                        }
                        picCurtainPreview.Image = Module1.LoadImageWithoutLocking(txtCurtainBackground.Text);
                        picCurtainPreview.Visible = true;
                    }
                    else
                    {
                        // A missing path clears the preview to plain black.
                        picCurtainPreview.Image = null;
                        picCurtainPreview.BackColor = Color.Black;
                    }
                }
                catch (Exception) { /* preview-only; keep existing preview */ }
            }
        }

        private void UpdateBgPreview(object sender, EventArgs e)
        {
            // Load the preview image WITHOUT file locking, and swap through a local
            // so the preview box never references already-disposed memory.
            try
            {
                // When the path exists the old image is replaced. When it doesn't, or the load
                // throws, the preview ends up empty.
                if (File.Exists(txtBackground.Text))
                {
                    if (picBgPreview.Image != null)
                    {
                        Image temp = picBgPreview.Image;
                        picBgPreview.Image = null;
                        temp.Dispose();
                    }
                    picBgPreview.Image = Module1.LoadImageWithoutLocking(txtBackground.Text);
                }
                else if (picBgPreview.Image != null)
                {
                    Image temp = picBgPreview.Image;
                    picBgPreview.Image = null;
                    temp.Dispose();
                }
            }
            catch (Exception)
            {
                if (picBgPreview.Image != null)
                {
                    Image temp = picBgPreview.Image;
                    picBgPreview.Image = null;
                    temp.Dispose();
                }
            }

            // Index 0 centers the preview image, 1 stretches it and 2 draws it at normal size. Any
            // other index, including -1, zooms it.
            switch (cmbBackground.SelectedIndex)
            {
                case 0: picBgPreview.SizeMode = PictureBoxSizeMode.CenterImage; break;
                case 1: picBgPreview.SizeMode = PictureBoxSizeMode.StretchImage; break;
                case 2: picBgPreview.SizeMode = PictureBoxSizeMode.Normal; break;
                default: picBgPreview.SizeMode = PictureBoxSizeMode.Zoom; break;
            }
        }


        /// <summary>
        /// A new dialog is created on each click, with Image Files as the first filter so it is
        /// preselected. The current path is preselected only if that file exists.
        /// </summary>
        private void btnBrowseCurtainBackground_Click(object sender, System.EventArgs e)
        {
            var ofd = new OpenFileDialog();
            ofd.Title = "Select Curtain Background Image";
            ofd.InitialDirectory = @"C:\AMPS\vmmart\backgrounds-announce\";
            ofd.Filter = "Image Files (*)|*.bmp;*.gif;*.jpg;*.png|All Files|*.*";
            ofd.FilterIndex = 1;
            if (Microsoft.VisualBasic.FileIO.FileSystem.FileExists(txtCurtainBackground.Text))
                ofd.FileName = txtCurtainBackground.Text;
            // The text box changes only when the user confirms with OK.
            if (ofd.ShowDialog() == DialogResult.OK)
                txtCurtainBackground.Text = ofd.FileName;
        }
    }
}
