/*
 * Edits the display fonts, colours and announcement-line options held in the shared
 * Module1._MyFontProperties object, using preview labels as the working copy. RefreshFontPreviews
 * loads the settings file into the labels, and each label's Tag keeps the real font while its
 * visible Font may be a shrunken copy. The Customize buttons open frmColorPick for one label and
 * copy any change back. The transparency, shadow and announcement values are written straight into
 * the shared object. OK and Apply run CommitChanges, which copies the labels into the object,
 * saves it and writes one RTF file per font; closing without OK reloads the file, so unsaved edits
 * made directly to the object are dropped.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinEditors;
using Microsoft.VisualBasic.CompilerServices;

namespace VMMSHOW;

/// <summary>
/// Dialog for the default font and colour settings. The labels are the working state between
/// loading and committing, so anything that reads a font must go through SampleFont rather than a
/// label's Font.
/// </summary>
[DesignerGenerated]
public class frmFonts : Form
{
    /// <summary>
    /// Raised only by Apply, after the settings have been saved, so subscribers can use the new
    /// values while the dialog stays open.
    /// </summary>
    public event ApplySettingsEventHandler ApplySettings;
    public delegate void ApplySettingsEventHandler();

    private IContainer components;
    internal FluentButton cmdOK;
    internal FluentButton cmdCancel;
    internal Label lblTitleSmall;
    internal Label lblSubTitle;
    internal Label lblTitleBig;
    internal Label lblDataValue;
    internal Label lblDataField;
    internal Label lblTickerText;
    internal FluentButton cmdEditTitle;
    internal FluentButton cmdEditSmall;
    internal FluentButton cmdEditSubtitle;
    internal FluentButton cmdEditDataF;
    internal FluentButton cmdEditDataV;
    internal FluentButton cmdEditLyrics;
    internal FluentButton cmdEditTicker;
    internal Label lblLyrics;
    internal RichTextBox rtb1;
    internal Label lblCurtainText;
    internal FluentButton cmdEditCurtain;
    internal Label lblCurtainSubTitleText;
    internal FluentButton cmdEditCurtainSubTitle;
    internal Label lblCurtainLines;
    internal ComboBox cboCurtainLines;
    internal UltraColorPicker clrCurtainLine;
    internal Panel pnlFooter;
    internal FluentButton cmdApply;

    public frmFonts()
    {
        InitializeComponent();
        // This handler is subscribed after InitializeComponent has already hooked frmFonts_Load,
        // so the previews are loaded and fitted before FitToScreenDpi runs.
        Load += delegate (object s, EventArgs e)
        {
            Module1.FitToScreenDpi(this);
        };
    }

    /// <summary>
    /// Set by the lines combo, the line colour picker and any edit confirmed in frmColorPick.
    /// </summary>
    public bool bDirty;

    private void frmFonts_Load(object sender, System.EventArgs e)
    {
        // Loads from file on every open, so the dialog always starts from the saved settings
        // rather than from leftover in-memory changes.
        RefreshFontPreviews();
    }

    private void frmFonts_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)
    {
        // Edit handlers write some values into the shared object at once. Reloading on Cancel or
        // close discards them. After Apply the file already holds the applied values, so those
        // survive a later Cancel.
        if (DialogResult != System.Windows.Forms.DialogResult.OK)
        {
            Module1._MyFontProperties.LoadFromFile();
        }
    }

    private void cmdOK_Click(object sender, System.EventArgs e)
    {
        // Commit first, because setting DialogResult closes the form and FormClosed checks for OK
        // to decide whether to reload.
        CommitChanges();
        DialogResult = DialogResult.OK;
    }

    private void CommitChanges()
    {
        // MyFontProperties is a class, so objFonts is the shared Module1 object itself and every
        // assignment lands on it rather than on a copy.
        MyFontProperties objFonts = Module1._MyFontProperties;
        // SampleFont returns the unscaled font kept in Tag, so a font shrunk for the preview is
        // never saved.
        objFonts.TitleFont = SampleFont(lblTitleBig);
        objFonts.TitleForecolor = lblTitleBig.ForeColor;
        objFonts.TitleBackcolor = lblTitleBig.BackColor;
        objFonts.SmallTitleFont = SampleFont(lblTitleSmall);
        objFonts.TitleSmallForecolor = lblTitleSmall.ForeColor;
        objFonts.TitleSmallBackcolor = lblTitleSmall.BackColor;
        objFonts.SubtitleFont = SampleFont(lblSubTitle);
        objFonts.SubTitleForecolor = lblSubTitle.ForeColor;
        objFonts.SubtitleBackcolor = lblSubTitle.BackColor;
        objFonts.DataFieldFont = SampleFont(lblDataField);
        objFonts.DataFieldForecolor = lblDataField.ForeColor;
        objFonts.DataFieldBackcolor = lblDataField.BackColor;
        objFonts.DataValueFont = SampleFont(lblDataValue);
        objFonts.DataValueForecolor = lblDataValue.ForeColor;
        objFonts.DataValueBackcolor = lblDataValue.BackColor;
        objFonts.LyricsFont = SampleFont(lblLyrics);
        objFonts.LyricsForecolor = lblLyrics.ForeColor;
        objFonts.LyricsBackcolor = lblLyrics.BackColor;
        objFonts.TickerFont = SampleFont(lblTickerText);
        objFonts.TickerForecolor = lblTickerText.ForeColor;
        objFonts.TickerBackcolor = lblTickerText.BackColor;
        objFonts.CurtainForecolor = lblCurtainText.ForeColor;
        objFonts.CurtainBackcolor = lblCurtainText.BackColor;
        // SelectedIndex is -1 when nothing is selected; the stored line count is then left as it
        // was.
        if (cboCurtainLines.SelectedIndex >= 0)
        {
            objFonts.CurtainLines = cboCurtainLines.SelectedIndex;
        }

        objFonts.CurtainLineColor = clrCurtainLine.Color;
        // Save happens before the RTF files, so a failure while writing them cannot undo the saved
        // settings.
        objFonts.SaveToFile();
        DoWriteRTFBackups();
    }

    public void RefreshFontPreviews()
    {
        // Overwrites the shared object from file first, so every label below shows saved values
        // only.
        Module1._MyFontProperties.LoadFromFile();
        SetSampleFont(lblTitleBig, Module1._MyFontProperties.TitleFont);
        lblTitleBig.ForeColor = Module1._MyFontProperties.TitleForecolor;
        lblTitleBig.BackColor = Module1._MyFontProperties.TitleBackcolor;
        SetSampleFont(lblTitleSmall, Module1._MyFontProperties.SmallTitleFont);
        lblTitleSmall.ForeColor = Module1._MyFontProperties.TitleSmallForecolor;
        lblTitleSmall.BackColor = Module1._MyFontProperties.TitleSmallBackcolor;
        SetSampleFont(lblSubTitle, Module1._MyFontProperties.SubtitleFont);
        lblSubTitle.ForeColor = Module1._MyFontProperties.SubTitleForecolor;
        lblSubTitle.BackColor = Module1._MyFontProperties.SubtitleBackcolor;
        SetSampleFont(lblDataValue, Module1._MyFontProperties.DataValueFont);
        lblDataValue.ForeColor = Module1._MyFontProperties.DataValueForecolor;
        lblDataValue.BackColor = Module1._MyFontProperties.DataValueBackcolor;
        SetSampleFont(lblDataField, Module1._MyFontProperties.DataFieldFont);
        lblDataField.ForeColor = Module1._MyFontProperties.DataFieldForecolor;
        lblDataField.BackColor = Module1._MyFontProperties.DataFieldBackcolor;
        SetSampleFont(lblLyrics, Module1._MyFontProperties.LyricsFont);
        lblLyrics.ForeColor = Module1._MyFontProperties.LyricsForecolor;
        lblLyrics.BackColor = Module1._MyFontProperties.LyricsBackcolor;
        SetSampleFont(lblTickerText, Module1._MyFontProperties.TickerFont);
        lblTickerText.ForeColor = Module1._MyFontProperties.TickerForecolor;
        lblTickerText.BackColor = Module1._MyFontProperties.TickerBackcolor;
        lblCurtainText.ForeColor = Module1._MyFontProperties.CurtainForecolor;
        lblCurtainText.BackColor = Module1._MyFontProperties.CurtainBackcolor;
        SetSampleFont(lblCurtainText, Module1._MyFontProperties.CurtainFont);
        lblCurtainSubTitleText.ForeColor = Module1._MyFontProperties.CurtainSubTitleForecolor;
        lblCurtainSubTitleText.BackColor = Module1._MyFontProperties.CurtainSubtitleBackcolor;
        SetSampleFont(lblCurtainSubTitleText, Module1._MyFontProperties.CurtainSubTitleFont);
        // The guard keeps repeated calls from adding the three choices again.
        if (cboCurtainLines.Items.Count == 0)
        {
            cboCurtainLines.Items.AddRange(new object[3]
            {
                "No lines",
                "Line under title",
                "Lines under title and subtitle"
            });
        }

        // Clamps the stored value into 0..Count-1. For example, a stored 5 gives Min(2, 5) = 2,
        // and -1 gives Max(0, -1) = 0. On the first call the index changes from -1, which raises
        // SelectedIndexChanged and sets bDirty.
        cboCurtainLines.SelectedIndex = Math.Max(0, Math.Min(checked(cboCurtainLines.Items.Count - 1), Module1._MyFontProperties.CurtainLines));
        clrCurtainLine.DefaultColor = MyFontProperties.DefaultCurtainLineColor;
        clrCurtainLine.Color = Module1._MyFontProperties.CurtainLineColor;
        UpdateCurtainLineControls();
    }

    private void UpdateCurtainLineControls()
    {
        // Index 0 is "No lines", so a line colour only matters for indexes 1 and 2.
        clrCurtainLine.Enabled = cboCurtainLines.SelectedIndex > 0;
    }

    private void cboCurtainLines_SelectedIndexChanged(object sender, System.EventArgs e)
    {
        bDirty = true;
        UpdateCurtainLineControls();
    }

    private void clrCurtainLine_ColorChanged(object sender, System.EventArgs e)
    {
        bDirty = true;
    }

    /// <summary>
    /// A null font leaves both the label's designer font and its old Tag in place. Otherwise Tag
    /// keeps the real font and the label shows a copy fitted to its size.
    /// </summary>
    private static void SetSampleFont(Label sample, Font real)
    {
        if (real is not null)
        {
            sample.Tag = real;
            sample.Font = FitSampleFont(sample, real);
        }
    }

    private static Font SampleFont(Label sample)
    {
        // Falls back to the label's own Font when SetSampleFont never stored one, such as when the
        // settings held a null font.
        return sample.Tag as Font ?? sample.Font;
    }

    /// <summary>
    /// Returns the real font whenever it fits. A smaller copy is made only when the text would
    /// overflow.
    /// </summary>
    private static Font FitSampleFont(Label sample, Font real)
    {
        Size clientSize = sample.ClientSize;
        // Measures the text as one unbounded line, so the result is the full width the text needs
        // at the real size.
        Size size = TextRenderer.MeasureText(sample.Text, real, new Size(int.MaxValue, int.MaxValue), TextFormatFlags.SingleLine | TextFormatFlags.NoPadding);
        // Labels this small, or text that measures as nothing, give no usable ratio, so the real
        // font is kept.
        if (clientSize.Width <= 8 || clientSize.Height <= 4 || size.Width <= 0 || size.Height <= 0)
        {
            return real;
        }

        // Keeps 8 pixels of width and 4 of height spare. For example, a 358x65 label with text
        // measuring 500x50 gives Min(350/500, 61/50) = 0.7, so a 24 pt font becomes 16.8 pt.
        float fScale = Math.Min((clientSize.Width - 8f) / size.Width, (clientSize.Height - 4f) / size.Height);
        if (fScale >= 1f)
        {
            return real;
        }

        // Never goes below 6 pt, even if the text still overflows at that size.
        return new Font(real.FontFamily, Math.Max(6f, real.SizeInPoints * fScale), real.Style, GraphicsUnit.Point, real.GdiCharSet);
    }

    /// <summary>
    /// bTrans and bShadow go in as the current flags and are changed only if the picker reports an
    /// edit; otherwise they come back untouched.
    /// </summary>
    private void DoModalFont(System.Windows.Forms.Label objTarget, string sSampleText, ref bool bTrans, ref bool bShadow)
    {
        using (var frm = new frmColorPick())
        {
            frm.lblSample.Text = sSampleText;
            // The picker receives the real font, not the shrunken preview, so the user edits the
            // value that will be saved.
            frm.lblSample.Font = SampleFont(objTarget);
            frm.lblSample.ForeColor = objTarget.ForeColor;
            frm.lblSample.BackColor = objTarget.BackColor;
            frm.colorF.DefaultColor = objTarget.ForeColor;
            frm.colorB.DefaultColor = objTarget.BackColor;
            frm.chkTransparent.Checked = bTrans;
            frm.chkShadow.Checked = bShadow;

            frm.ShowDialog(this);

            if (frm.bDirty)
            {
                bDirty = true;
                // Goes through SetSampleFont so the new font is stored in Tag and fitted again for
                // display.
                SetSampleFont(objTarget, frm.lblSample.Font);
                objTarget.ForeColor = frm.lblSample.ForeColor;
                objTarget.BackColor = frm.lblSample.BackColor;
                bTrans = frm.chkTransparent.Checked;
                bShadow = frm.chkShadow.Checked;
            }
        } // frm is disposed here
    }

    /// <summary>
    /// Each handler copies the flags back into the shared object right away. CommitChanges never
    /// writes these flags; they reach the file through its SaveToFile call, or are reloaded away on
    /// Cancel.
    /// </summary>
    private void cmdEditTitle_Click(object sender, System.EventArgs e) { bool bTrans = Module1._MyFontProperties.TitleTransparent, bShadow = Module1._MyFontProperties.TitleShadow; DoModalFont(lblTitleBig, "Title", ref bTrans, ref bShadow); Module1._MyFontProperties.TitleTransparent = bTrans; Module1._MyFontProperties.TitleShadow = bShadow; }
    private void cmdEditSmall_Click(object sender, System.EventArgs e) { bool bTrans = Module1._MyFontProperties.TitleSmallTransparent, bShadow = Module1._MyFontProperties.TitleSmallShadow; DoModalFont(lblTitleSmall, "Small Title", ref bTrans, ref bShadow); Module1._MyFontProperties.TitleSmallTransparent = bTrans; Module1._MyFontProperties.TitleSmallShadow= bShadow; }
    private void cmdEditSubtitle_Click(object sender, System.EventArgs e) { bool bTrans = Module1._MyFontProperties.SubtitleTransparent, bShadow = Module1._MyFontProperties.SubtitleShadow; DoModalFont(lblSubTitle, "Subtitle", ref bTrans, ref bShadow); Module1._MyFontProperties.SubtitleTransparent = bTrans; Module1._MyFontProperties.SubtitleShadow = bShadow; }
    private void cmdEditDataF_Click(object sender, System.EventArgs e) { bool bTrans = Module1._MyFontProperties.DataFieldTransparent, bShadow = Module1._MyFontProperties.DataFieldShadow; DoModalFont(lblDataField, "Database Field", ref bTrans, ref bShadow); Module1._MyFontProperties.DataFieldTransparent = bTrans; Module1._MyFontProperties.DataFieldShadow = bShadow; }
    private void cmdEditDataV_Click(object sender, System.EventArgs e) { bool bTrans = Module1._MyFontProperties.DataValueTransparent, bShadow = Module1._MyFontProperties.DataValueShadow; DoModalFont(lblDataValue, "Database Value", ref bTrans, ref bShadow); Module1._MyFontProperties.DataValueTransparent = bTrans; Module1._MyFontProperties.DataValueShadow = bShadow; }
    /// <summary>
    /// Lyrics and ticker keep no transparency or shadow settings, so the flags here are throwaway
    /// locals.
    /// </summary>
    private void cmdEditLyrics_Click(object sender, System.EventArgs e) { bool bTrans = false, bShadow = false; DoModalFont(lblLyrics, "Lyrics Text", ref bTrans, ref bShadow); }
    private void cmdEditTicker_Click(object sender, System.EventArgs e) { bool bTrans = false, bShadow = false; DoModalFont(lblTickerText, "Ticker Text", ref bTrans, ref bShadow); }
    private void cmdEditCurtain_Click(object sender, System.EventArgs e)
    {
        bool bTrans = Module1._MyFontProperties.CurtainTransparent, bShadow = Module1._MyFontProperties.CurtainShadow;
        DoModalFont(lblCurtainText, "Announcement Text", ref bTrans, ref bShadow);
        Module1._MyFontProperties.CurtainTransparent = bTrans;
        Module1._MyFontProperties.CurtainShadow = bShadow;
        // CommitChanges does not copy the announcement font, so this handler has to store it in
        // the shared object itself.
        Module1._MyFontProperties.CurtainFont = SampleFont(lblCurtainText);
        Module1._MyFontProperties.CurtainForecolor = lblCurtainText.ForeColor;
        Module1._MyFontProperties.CurtainBackcolor = lblCurtainText.BackColor;
    }
    private void cmdEditCurtainSubTitle_Click(object sender, System.EventArgs e)
    {
        bool bTrans = Module1._MyFontProperties.CurtainSubTitleTransparent, bShadow = Module1._MyFontProperties.CurtainSubTitleShadow;
        DoModalFont(lblCurtainSubTitleText, "Announcement Subtitle", ref bTrans, ref bShadow);
        Module1._MyFontProperties.CurtainSubTitleTransparent = bTrans;
        Module1._MyFontProperties.CurtainSubTitleShadow = bShadow;
        // Same as the announcement text: the subtitle font and colours only reach the shared
        // object here.
        Module1._MyFontProperties.CurtainSubTitleFont = SampleFont(lblCurtainSubTitleText);
        Module1._MyFontProperties.CurtainSubTitleForecolor = lblCurtainSubTitleText.ForeColor;
        Module1._MyFontProperties.CurtainSubtitleBackcolor = lblCurtainSubTitleText.BackColor;
    }

    private void DoWriteRTFBackups()
    {
        // Writes seven files, one per label; the two announcement fonts have no file.
        DoWrite("Title Font", SampleFont(lblTitleBig), "font-title");
        DoWrite("Small Title Font", SampleFont(lblTitleSmall), "font-smtitle");
        DoWrite("Subtitle Font", SampleFont(lblSubTitle), "font-subtitle");
        DoWrite("Data Field Font", SampleFont(lblDataField), "font-datatext");
        DoWrite("Data Value Font", SampleFont(lblDataValue), "font-datavalue");
        DoWrite("Lyrics Default Font", SampleFont(lblLyrics), "font-lyrics");
        DoWrite("Ticker Text Font", SampleFont(lblTickerText), "font-ticker");
    }

    private void DoWrite(string sText, Font fontTemp, string sFile)
    {
        // Each file name is built from sFile under a fixed folder.
        string sRtfPath = "C:\\AMPS\\quameno\\xml\\" + sFile + ".rtf";
        try
        {
            // rtb1 is a hidden box used only to produce RTF. SelectAll followed by SelectionFont
            // applies fontTemp to the whole text before saving.
            rtb1.Clear();
            rtb1.Text = sText;
            rtb1.SelectAll();
            rtb1.SelectionFont = fontTemp;
            rtb1.SaveFile(sRtfPath);
        }
        catch (Exception ex)
        {
            // The error is logged and swallowed, so one failed file does not stop the remaining
            // files or the commit.
            Module1.LogQuietly((ex));
        }
    }

    private void cmdApply_Click(object sender, System.EventArgs e)
    {
        // Saves without closing. Because the file now matches, a later Cancel reload keeps these
        // values.
        CommitChanges();
        ApplySettings?.Invoke();
    }

    [DebuggerNonUserCode]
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

    /// <summary>
    /// Besides layout, this wires every event handler, including Load and FormClosed. cmdCancel
    /// closes the dialog through its DialogResult of Cancel.
    /// </summary>
    [DebuggerStepThrough]
    private void InitializeComponent()
    {
        ComponentResourceManager resources = new ComponentResourceManager(typeof(frmFonts));
        cmdOK = new FluentButton();
        cmdOK.Click += cmdOK_Click;
        cmdCancel = new FluentButton();
        lblTitleSmall = new Label();
        lblSubTitle = new Label();
        lblTitleBig = new Label();
        lblDataValue = new Label();
        lblDataField = new Label();
        lblTickerText = new Label();
        cmdEditTitle = new FluentButton();
        cmdEditTitle.Click += cmdEditTitle_Click;
        cmdEditSmall = new FluentButton();
        cmdEditSmall.Click += cmdEditSmall_Click;
        cmdEditSubtitle = new FluentButton();
        cmdEditSubtitle.Click += cmdEditSubtitle_Click;
        cmdEditDataF = new FluentButton();
        cmdEditDataF.Click += cmdEditDataF_Click;
        cmdEditDataV = new FluentButton();
        cmdEditDataV.Click += cmdEditDataV_Click;
        cmdEditLyrics = new FluentButton();
        cmdEditLyrics.Click += cmdEditLyrics_Click;
        cmdEditTicker = new FluentButton();
        cmdEditTicker.Click += cmdEditTicker_Click;
        lblLyrics = new Label();
        rtb1 = new RichTextBox();
        lblCurtainText = new Label();
        cmdEditCurtain = new FluentButton();
        cmdEditCurtain.Click += cmdEditCurtain_Click;
        lblCurtainSubTitleText = new Label();
        cmdEditCurtainSubTitle = new FluentButton();
        cmdEditCurtainSubTitle.Click += cmdEditCurtainSubTitle_Click;
        lblCurtainLines = new Label();
        cboCurtainLines = new ComboBox();
        cboCurtainLines.SelectedIndexChanged += cboCurtainLines_SelectedIndexChanged;
        clrCurtainLine = new UltraColorPicker();
        clrCurtainLine.ColorChanged += clrCurtainLine_ColorChanged;
        pnlFooter = new Panel();
        cmdApply = new FluentButton();
        cmdApply.Click += cmdApply_Click;
        ((ISupportInitialize)clrCurtainLine).BeginInit();
        pnlFooter.SuspendLayout();
        SuspendLayout();

        cmdOK.Theme = FluentButtonTheme.Dark;
        cmdOK.Variant = FluentButtonVariant.Accent;
        cmdOK.BackColor = Color.FromArgb(63, 63, 70);
        cmdOK.FlatAppearance.BorderColor = Color.Black;
        cmdOK.FlatStyle = FlatStyle.Flat;
        cmdOK.ForeColor = Color.White;
        cmdOK.Location = new Point(514, 15);
        cmdOK.Margin = new Padding(4);
        cmdOK.Name = "cmdOK";
        cmdOK.Size = new Size(96, 48);
        cmdOK.TabIndex = 0;
        cmdOK.Text = "OK";
        cmdOK.UseVisualStyleBackColor = false;

        cmdCancel.Theme = FluentButtonTheme.Dark;
        cmdCancel.BackColor = Color.FromArgb(63, 63, 70);
        cmdCancel.DialogResult = DialogResult.Cancel;
        cmdCancel.FlatAppearance.BorderColor = Color.Black;
        cmdCancel.FlatStyle = FlatStyle.Flat;
        cmdCancel.ForeColor = Color.White;
        cmdCancel.Location = new Point(638, 15);
        cmdCancel.Margin = new Padding(4);
        cmdCancel.Name = "cmdCancel";
        cmdCancel.Size = new Size(96, 48);
        cmdCancel.TabIndex = 1;
        cmdCancel.Text = "Cancel";
        cmdCancel.UseVisualStyleBackColor = false;

        lblTitleSmall.AutoEllipsis = true;
        lblTitleSmall.BackColor = Color.DarkGray;
        lblTitleSmall.Font = new Font("Segoe UI", 18f, FontStyle.Regular, GraphicsUnit.Point, 177);
        lblTitleSmall.ForeColor = Color.Black;
        lblTitleSmall.Location = new Point(16, 89);
        lblTitleSmall.Margin = new Padding(4, 0, 4, 0);
        lblTitleSmall.Name = "lblTitleSmall";
        lblTitleSmall.Size = new Size(358, 54);
        lblTitleSmall.TabIndex = 53;
        lblTitleSmall.Text = "Small Title";
        lblTitleSmall.TextAlign = ContentAlignment.MiddleCenter;
        lblTitleSmall.UseMnemonic = false;

        lblSubTitle.AutoEllipsis = true;
        lblSubTitle.BackColor = Color.DarkGray;
        lblSubTitle.Font = new Font("Segoe UI", 13.8f, FontStyle.Regular, GraphicsUnit.Point, 177);
        lblSubTitle.ForeColor = Color.Black;
        lblSubTitle.Location = new Point(15, 149);
        lblSubTitle.Margin = new Padding(4, 0, 4, 0);
        lblSubTitle.Name = "lblSubTitle";
        lblSubTitle.Size = new Size(358, 49);
        lblSubTitle.TabIndex = 48;
        lblSubTitle.Text = "Subtitle";
        lblSubTitle.TextAlign = ContentAlignment.MiddleCenter;
        lblSubTitle.UseMnemonic = false;

        lblTitleBig.AutoEllipsis = true;
        lblTitleBig.BackColor = Color.DarkGray;
        lblTitleBig.Font = new Font("Segoe UI", 21.75f, FontStyle.Regular, GraphicsUnit.Point, 177);
        lblTitleBig.ForeColor = Color.Black;
        lblTitleBig.Location = new Point(15, 12);
        lblTitleBig.Margin = new Padding(4, 0, 4, 0);
        lblTitleBig.Name = "lblTitleBig";
        lblTitleBig.Size = new Size(358, 65);
        lblTitleBig.TabIndex = 47;
        lblTitleBig.Text = "Title";
        lblTitleBig.TextAlign = ContentAlignment.MiddleCenter;
        lblTitleBig.UseMnemonic = false;

        lblDataValue.AutoEllipsis = true;
        lblDataValue.BackColor = Color.Black;
        lblDataValue.Font = new Font("Segoe UI", 13.8f, FontStyle.Regular, GraphicsUnit.Point, 177);
        lblDataValue.ForeColor = Color.White;
        lblDataValue.Location = new Point(17, 311);
        lblDataValue.Margin = new Padding(4, 0, 4, 0);
        lblDataValue.Name = "lblDataValue";
        lblDataValue.Size = new Size(356, 65);
        lblDataValue.TabIndex = 51;
        lblDataValue.Text = "Data Value";
        lblDataValue.TextAlign = ContentAlignment.MiddleCenter;
        lblDataValue.UseMnemonic = false;

        lblDataField.AutoEllipsis = true;
        lblDataField.BackColor = Color.Black;
        lblDataField.Font = new Font("Segoe UI", 13.8f, FontStyle.Regular, GraphicsUnit.Point, 177);
        lblDataField.ForeColor = Color.White;
        lblDataField.Location = new Point(17, 230);
        lblDataField.Margin = new Padding(4, 0, 4, 0);
        lblDataField.Name = "lblDataField";
        lblDataField.Size = new Size(356, 65);
        lblDataField.TabIndex = 49;
        lblDataField.Text = "Data Field";
        lblDataField.TextAlign = ContentAlignment.MiddleCenter;
        lblDataField.UseMnemonic = false;

        lblTickerText.AutoEllipsis = true;
        lblTickerText.BackColor = Color.Black;
        lblTickerText.Font = new Font("Segoe UI", 24f, FontStyle.Regular, GraphicsUnit.Point, 177);
        lblTickerText.ForeColor = Color.Orange;
        lblTickerText.Location = new Point(588, 311);
        lblTickerText.Margin = new Padding(4, 0, 4, 0);
        lblTickerText.Name = "lblTickerText";
        lblTickerText.Size = new Size(357, 65);
        lblTickerText.TabIndex = 52;
        lblTickerText.Text = "Ticker Text";
        lblTickerText.TextAlign = ContentAlignment.MiddleCenter;
        lblTickerText.UseMnemonic = false;

        cmdEditTitle.Theme = FluentButtonTheme.Dark;
        cmdEditTitle.BackColor = Color.FromArgb(63, 63, 70);
        cmdEditTitle.FlatAppearance.BorderColor = Color.Black;
        cmdEditTitle.FlatStyle = FlatStyle.Flat;
        cmdEditTitle.ForeColor = Color.White;
        cmdEditTitle.Location = new Point(388, 25);
        cmdEditTitle.Margin = new Padding(4);
        cmdEditTitle.Name = "cmdEditTitle";
        cmdEditTitle.Size = new Size(148, 48);
        cmdEditTitle.TabIndex = 54;
        cmdEditTitle.Text = "Customize";
        cmdEditTitle.UseVisualStyleBackColor = false;

        cmdEditSmall.Theme = FluentButtonTheme.Dark;
        cmdEditSmall.BackColor = Color.FromArgb(63, 63, 70);
        cmdEditSmall.FlatAppearance.BorderColor = Color.Black;
        cmdEditSmall.FlatStyle = FlatStyle.Flat;
        cmdEditSmall.ForeColor = Color.White;
        cmdEditSmall.Location = new Point(388, 95);
        cmdEditSmall.Margin = new Padding(4);
        cmdEditSmall.Name = "cmdEditSmall";
        cmdEditSmall.Size = new Size(148, 48);
        cmdEditSmall.TabIndex = 55;
        cmdEditSmall.Text = "Customize";
        cmdEditSmall.UseVisualStyleBackColor = false;

        cmdEditSubtitle.Theme = FluentButtonTheme.Dark;
        cmdEditSubtitle.BackColor = Color.FromArgb(63, 63, 70);
        cmdEditSubtitle.FlatAppearance.BorderColor = Color.Black;
        cmdEditSubtitle.FlatStyle = FlatStyle.Flat;
        cmdEditSubtitle.ForeColor = Color.White;
        cmdEditSubtitle.Location = new Point(388, 151);
        cmdEditSubtitle.Margin = new Padding(4);
        cmdEditSubtitle.Name = "cmdEditSubtitle";
        cmdEditSubtitle.Size = new Size(148, 48);
        cmdEditSubtitle.TabIndex = 56;
        cmdEditSubtitle.Text = "Customize";
        cmdEditSubtitle.UseVisualStyleBackColor = false;

        cmdEditDataF.Theme = FluentButtonTheme.Dark;
        cmdEditDataF.BackColor = Color.FromArgb(63, 63, 70);
        cmdEditDataF.FlatAppearance.BorderColor = Color.Black;
        cmdEditDataF.FlatStyle = FlatStyle.Flat;
        cmdEditDataF.ForeColor = Color.White;
        cmdEditDataF.Location = new Point(388, 239);
        cmdEditDataF.Margin = new Padding(4);
        cmdEditDataF.Name = "cmdEditDataF";
        cmdEditDataF.Size = new Size(148, 48);
        cmdEditDataF.TabIndex = 57;
        cmdEditDataF.Text = "Customize";
        cmdEditDataF.UseVisualStyleBackColor = false;

        cmdEditDataV.Theme = FluentButtonTheme.Dark;
        cmdEditDataV.BackColor = Color.FromArgb(63, 63, 70);
        cmdEditDataV.FlatAppearance.BorderColor = Color.Black;
        cmdEditDataV.FlatStyle = FlatStyle.Flat;
        cmdEditDataV.ForeColor = Color.White;
        cmdEditDataV.Location = new Point(388, 311);
        cmdEditDataV.Margin = new Padding(4);
        cmdEditDataV.Name = "cmdEditDataV";
        cmdEditDataV.Size = new Size(148, 48);
        cmdEditDataV.TabIndex = 58;
        cmdEditDataV.Text = "Customize";
        cmdEditDataV.UseVisualStyleBackColor = false;

        cmdEditLyrics.Theme = FluentButtonTheme.Dark;
        cmdEditLyrics.BackColor = Color.FromArgb(63, 63, 70);
        cmdEditLyrics.FlatAppearance.BorderColor = Color.Black;
        cmdEditLyrics.FlatStyle = FlatStyle.Flat;
        cmdEditLyrics.ForeColor = Color.White;
        cmdEditLyrics.Location = new Point(953, 239);
        cmdEditLyrics.Margin = new Padding(4);
        cmdEditLyrics.Name = "cmdEditLyrics";
        cmdEditLyrics.Size = new Size(148, 48);
        cmdEditLyrics.TabIndex = 59;
        cmdEditLyrics.Text = "Customize";
        cmdEditLyrics.UseVisualStyleBackColor = false;

        cmdEditTicker.Theme = FluentButtonTheme.Dark;
        cmdEditTicker.BackColor = Color.FromArgb(63, 63, 70);
        cmdEditTicker.FlatAppearance.BorderColor = Color.Black;
        cmdEditTicker.FlatStyle = FlatStyle.Flat;
        cmdEditTicker.ForeColor = Color.White;
        cmdEditTicker.Location = new Point(953, 311);
        cmdEditTicker.Margin = new Padding(4);
        cmdEditTicker.Name = "cmdEditTicker";
        cmdEditTicker.Size = new Size(148, 48);
        cmdEditTicker.TabIndex = 60;
        cmdEditTicker.Text = "Customize";
        cmdEditTicker.UseVisualStyleBackColor = false;

        lblLyrics.AutoEllipsis = true;
        lblLyrics.BackColor = Color.DarkGray;
        lblLyrics.Font = new Font("Segoe UI", 13.8f, FontStyle.Regular, GraphicsUnit.Point, 177);
        lblLyrics.ForeColor = Color.Black;
        lblLyrics.Location = new Point(588, 230);
        lblLyrics.Margin = new Padding(4, 0, 4, 0);
        lblLyrics.Name = "lblLyrics";
        lblLyrics.Size = new Size(357, 65);
        lblLyrics.TabIndex = 61;
        lblLyrics.Text = "Lyrics Default";
        lblLyrics.TextAlign = ContentAlignment.MiddleCenter;
        lblLyrics.UseMnemonic = false;

        rtb1.Location = new Point(856, 262);
        rtb1.Name = "rtb1";
        rtb1.Size = new Size(25, 33);
        rtb1.TabIndex = 62;
        rtb1.Text = "";
        rtb1.Visible = false;

        lblCurtainText.AutoEllipsis = true;
        lblCurtainText.BackColor = Color.Black;
        lblCurtainText.Font = new Font("Tahoma", 24f, FontStyle.Regular, GraphicsUnit.Point, 0);
        lblCurtainText.ForeColor = Color.Orange;
        lblCurtainText.Location = new Point(588, 13);
        lblCurtainText.Margin = new Padding(4, 0, 4, 0);
        lblCurtainText.Name = "lblCurtainText";
        lblCurtainText.Size = new Size(357, 64);
        lblCurtainText.TabIndex = 63;
        lblCurtainText.Text = "Announcement Text";
        lblCurtainText.TextAlign = ContentAlignment.MiddleCenter;
        lblCurtainText.UseMnemonic = false;

        cmdEditCurtain.Theme = FluentButtonTheme.Dark;
        cmdEditCurtain.BackColor = Color.FromArgb(63, 63, 70);
        cmdEditCurtain.FlatAppearance.BorderColor = Color.Black;
        cmdEditCurtain.FlatStyle = FlatStyle.Flat;
        cmdEditCurtain.ForeColor = Color.White;
        cmdEditCurtain.Location = new Point(953, 25);
        cmdEditCurtain.Margin = new Padding(4);
        cmdEditCurtain.Name = "cmdEditCurtain";
        cmdEditCurtain.Size = new Size(148, 48);
        cmdEditCurtain.TabIndex = 64;
        cmdEditCurtain.Text = "Customize";
        cmdEditCurtain.UseVisualStyleBackColor = false;

        lblCurtainSubTitleText.AutoEllipsis = true;
        lblCurtainSubTitleText.BackColor = Color.Black;
        lblCurtainSubTitleText.Font = new Font("Tahoma", 16f, FontStyle.Regular, GraphicsUnit.Point, 0);
        lblCurtainSubTitleText.ForeColor = Color.Orange;
        lblCurtainSubTitleText.Location = new Point(588, 96);
        lblCurtainSubTitleText.Margin = new Padding(4, 0, 4, 0);
        lblCurtainSubTitleText.Name = "lblCurtainSubTitleText";
        lblCurtainSubTitleText.Size = new Size(357, 40);
        lblCurtainSubTitleText.TabIndex = 65;
        lblCurtainSubTitleText.Text = "Announcement Subtitle";
        lblCurtainSubTitleText.TextAlign = ContentAlignment.MiddleCenter;
        lblCurtainSubTitleText.UseMnemonic = false;

        cmdEditCurtainSubTitle.Theme = FluentButtonTheme.Dark;
        cmdEditCurtainSubTitle.BackColor = Color.FromArgb(63, 63, 70);
        cmdEditCurtainSubTitle.FlatAppearance.BorderColor = Color.Black;
        cmdEditCurtainSubTitle.FlatStyle = FlatStyle.Flat;
        cmdEditCurtainSubTitle.ForeColor = Color.White;
        cmdEditCurtainSubTitle.Location = new Point(953, 89);
        cmdEditCurtainSubTitle.Margin = new Padding(4);
        cmdEditCurtainSubTitle.Name = "cmdEditCurtainSubTitle";
        cmdEditCurtainSubTitle.Size = new Size(148, 48);
        cmdEditCurtainSubTitle.TabIndex = 66;
        cmdEditCurtainSubTitle.Text = "Customize";
        cmdEditCurtainSubTitle.UseVisualStyleBackColor = false;

        lblCurtainLines.ForeColor = Color.White;
        lblCurtainLines.Location = new Point(588, 160);
        lblCurtainLines.Margin = new Padding(4, 0, 4, 0);
        lblCurtainLines.Name = "lblCurtainLines";
        lblCurtainLines.Size = new Size(56, 29);
        lblCurtainLines.TabIndex = 68;
        lblCurtainLines.Text = "Lines";
        lblCurtainLines.TextAlign = ContentAlignment.MiddleLeft;

        cboCurtainLines.DropDownStyle = ComboBoxStyle.DropDownList;
        cboCurtainLines.FormattingEnabled = true;
        cboCurtainLines.Location = new Point(646, 160);
        cboCurtainLines.Margin = new Padding(4);
        cboCurtainLines.Name = "cboCurtainLines";
        cboCurtainLines.Size = new Size(299, 29);
        cboCurtainLines.TabIndex = 69;

        clrCurtainLine.DefaultColor = Color.FromArgb(50, 9, 247);
        clrCurtainLine.Location = new Point(953, 159);
        clrCurtainLine.Margin = new Padding(4);
        clrCurtainLine.Name = "clrCurtainLine";
        clrCurtainLine.Size = new Size(148, 31);
        clrCurtainLine.TabIndex = 70;

        pnlFooter.BackColor = Color.FromArgb(32, 32, 32);
        pnlFooter.Controls.Add(cmdApply);
        pnlFooter.Controls.Add(cmdOK);
        pnlFooter.Controls.Add(cmdCancel);
        pnlFooter.Dock = DockStyle.Bottom;
        pnlFooter.ForeColor = Color.White;
        pnlFooter.Location = new Point(0, 404);
        pnlFooter.Name = "pnlFooter";
        pnlFooter.Size = new Size(1124, 76);
        pnlFooter.TabIndex = 67;

        cmdApply.Theme = FluentButtonTheme.Dark;
        cmdApply.BackColor = Color.FromArgb(63, 63, 70);
        cmdApply.FlatAppearance.BorderColor = Color.Black;
        cmdApply.FlatStyle = FlatStyle.Flat;
        cmdApply.ForeColor = Color.White;
        cmdApply.Location = new Point(390, 15);
        cmdApply.Margin = new Padding(4);
        cmdApply.Name = "cmdApply";
        cmdApply.Size = new Size(96, 48);
        cmdApply.TabIndex = 2;
        cmdApply.Text = "Apply";
        cmdApply.UseVisualStyleBackColor = false;

        AcceptButton = cmdOK;
        AutoScaleDimensions = new SizeF(9f, 21f);
        AutoScaleMode = AutoScaleMode.Font;
        BackColor = Color.DimGray;
        CancelButton = cmdCancel;
        ClientSize = new Size(1134, 490);
        Controls.Add(clrCurtainLine);
        Controls.Add(cboCurtainLines);
        Controls.Add(lblCurtainLines);
        Controls.Add(cmdEditCurtain);
        Controls.Add(lblCurtainText);
        Controls.Add(cmdEditCurtainSubTitle);
        Controls.Add(lblCurtainSubTitleText);
        Controls.Add(rtb1);
        Controls.Add(lblLyrics);
        Controls.Add(cmdEditTicker);
        Controls.Add(cmdEditLyrics);
        Controls.Add(cmdEditDataV);
        Controls.Add(cmdEditDataF);
        Controls.Add(cmdEditSubtitle);
        Controls.Add(cmdEditSmall);
        Controls.Add(cmdEditTitle);
        Controls.Add(lblTitleSmall);
        Controls.Add(lblSubTitle);
        Controls.Add(lblTitleBig);
        Controls.Add(lblDataValue);
        Controls.Add(lblDataField);
        Controls.Add(lblTickerText);
        Controls.Add(pnlFooter);
        Font = new Font("Segoe UI", 12f, FontStyle.Regular, GraphicsUnit.Point, 177);
        FormBorderStyle = FormBorderStyle.FixedSingle;
        Icon = (Icon)resources.GetObject("$this.Icon");
        Margin = new Padding(4);
        MaximizeBox = false;
        MinimizeBox = false;
        Name = "frmFonts";
        RightToLeftLayout = true;
        ShowInTaskbar = false;
        StartPosition = FormStartPosition.CenterParent;
        Text = "Default Font Settings";
        ((ISupportInitialize)clrCurtainLine).EndInit();
        pnlFooter.ResumeLayout(false);
        Load += frmFonts_Load;
        FormClosed += frmFonts_FormClosed;
        ResumeLayout(false);
    }
}
