/*
 * Dialog for choosing a font and foreground and background colours, previewed live on lblSample.
 * On Load, the font and colours lblSample already holds are copied into txtFont, lblFont and both
 * colour pickers. Each picker change recolours the sample at once, and the font goes through
 * FontDialog1. bDirty tells the caller whether to take the result.
 */
using System;
using System.Windows.Forms;

namespace VMMSHOW;

public partial class frmColorPick : System.Windows.Forms.Form
{
    public frmColorPick()
    {
        InitializeComponent();
        Load += (s, e) => Module1.FitToScreenDpi(this);
    }

    /// <summary>
    /// Set by a font change or OK, cleared by Cancel; closing another way keeps its last value.
    /// </summary>
    public bool bDirty;

    private void DoEditFont()
    {
        FontDialog1.AllowVerticalFonts = false;
        FontDialog1.FontMustExist = true;
        // Opens the dialog on the font currently shown in the sample.
        FontDialog1.Font = lblSample.Font;
        try
        {
            if (FontDialog1.ShowDialog(this) != DialogResult.OK)
                return;
        }
        catch (ArgumentException oe)
        {
            // The sample font stays unchanged after this failure.
            Module1.LogQuietly(oe);
            frmFancyMsgBox.ShowMsg("That font can\'t be used here. Choose a TrueType or OpenType font.", Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "Font");
            return;
        }

        // The sample font is set first because DoShowFontProperties reads it from lblSample.
        lblSample.Font = FontDialog1.Font;
        txtFont.Text = FontDialog1.Font.Name;
        DoShowFontProperties();
        bDirty = true;
    }

    private void colorF_ColorChanged(object sender, EventArgs e)
    {
        lblSample.ForeColor = colorF.Color;
    }

    private void ColorB_ColorChanged(object sender, EventArgs e)
    {
        lblSample.BackColor = colorB.Color;
    }

    private void frmColorPick_Load(object sender, EventArgs e)
    {
        txtFont.Text = lblSample.Font.Name;
        DoShowFontProperties();
        colorF.Color = lblSample.ForeColor;
        colorB.Color = lblSample.BackColor;
    }

    private void cbFont_SelectedIndexChanged(object sender, EventArgs e)
    {
    }

    private void cmdEditFont_Click(object sender, EventArgs e)
    {
        DoEditFont();
    }

    private void cmdOK_Click(object sender, EventArgs e)
    {
        bDirty = true;
        Close();
    }

    private void DoShowFontProperties()
    {
        string sTemp;
        // A 24-point bold italic font gives "24pt, Bold, Italic".
        sTemp = lblSample.Font.SizeInPoints.ToString() + "pt";
        if (lblSample.Font.Bold)
            sTemp += ", Bold";
        if (lblSample.Font.Italic)
            sTemp += ", Italic";
        lblFont.Text = sTemp;
    }

    private void cmdCancel_Click(object sender, EventArgs e)
    {
        // Cancel clears bDirty even after a font was changed.
        bDirty = false;
        Close();
    }
}
