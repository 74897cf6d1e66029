/*
 * Sets up the "Data display settings" dialog, whose English and Hebrew tabs hold text boxes for
 * announcement titles, display titles, subtitles and five data fields with aliases. When the form
 * loads, the Hebrew title label gets its text from frmTranslate.Dictionary. LoadAuto then builds
 * one Fields object and gives sixteen entry boxes autocomplete suggestions from its ccdFields
 * list. The form is also fitted to the screen DPI on load. Reading the boxes' values is left to
 * the caller after the dialog closes with OK or Cancel.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace VMMSHOW
{
    
    public partial class frmDataOptions
    {
        public frmDataOptions()
        {
            InitializeComponent();
            // InitializeComponent has already attached frmDataOptions_Load, and Load handlers run
            // in the order they were added. So the label text and autocomplete setup run first,
            // and Module1.FitToScreenDpi runs after them.
            Load += (s, e) => Module1.FitToScreenDpi(this);
        }
        private void frmDataOptions_Load(object sender, EventArgs e)
        {
            // This replaces the design-time text of the Hebrew tab's title label with the text of
            // lblHebShemHarikud in frmTranslate.Dictionary.
            lblTitle2.Text = frmTranslate.Dictionary.lblHebShemHarikud.Text;
            LoadAuto();
        }
        private void LoadAuto()
        {
            // A new Fields instance is created on every load, so each opening of the dialog builds
            // its own suggestion list.
            var f = new Fields();
            // PopulateDictionary runs before any text box reads f.ccdFields below.
            f.PopulateDictionary();
            // Curtain Title English
            txtCurtainTitleE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            txtCurtainTitleE.AutoCompleteCustomSource = f.ccdFields;
            // With CustomSource and SuggestAppend, typing shows matching ccdFields entries in a
            // drop-down and completes the text inline. Both the source and the mode must be set
            // for suggestions to appear.
            txtCurtainTitleE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;

            // Curtain Sub English
            txtCurtainSubE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            txtCurtainSubE.AutoCompleteCustomSource = f.ccdFields;
            txtCurtainSubE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;

            // Curtain Title Hebrew
            txtCurtainTitleH.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            txtCurtainTitleH.AutoCompleteCustomSource = f.ccdFields;
            txtCurtainTitleH.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;

            // Curtain Sub Hebrew
            txtCurtainSubH.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            txtCurtainSubH.AutoCompleteCustomSource = f.ccdFields;
            txtCurtainSubH.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;

            // E1
            txtE1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            // Only the Source boxes E1 to E5 get suggestions. The Alias boxes beside them,
            // txtE1alias to txtE5alias, stay plain free-text input.
            txtE1.AutoCompleteCustomSource = f.ccdFields;
            txtE1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;

            // E2
            txtE2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            txtE2.AutoCompleteCustomSource = f.ccdFields;
            txtE2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;

            // E3
            txtE3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            txtE3.AutoCompleteCustomSource = f.ccdFields;
            txtE3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;

            // E4
            txtE4.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            txtE4.AutoCompleteCustomSource = f.ccdFields;
            txtE4.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;

            // E5
            txtE5.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            txtE5.AutoCompleteCustomSource = f.ccdFields;
            txtE5.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;

            // Sub1 (English)
            txtSub1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            txtSub1.AutoCompleteCustomSource = f.ccdFields;
            txtSub1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;

            // Sub2 (Hebrew)
            txtSub2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            txtSub2.AutoCompleteCustomSource = f.ccdFields;
            txtSub2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;

            // H1
            txtH1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            // The Hebrew-tab boxes get the same ccdFields list as the English ones. Their
            // right-to-left setting changes only how text is laid out, not what is suggested.
            txtH1.AutoCompleteCustomSource = f.ccdFields;
            txtH1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;

            // H2
            txtH2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            txtH2.AutoCompleteCustomSource = f.ccdFields;
            txtH2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;

            // H3
            txtH3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            txtH3.AutoCompleteCustomSource = f.ccdFields;
            txtH3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;

            // H4
            txtH4.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            txtH4.AutoCompleteCustomSource = f.ccdFields;
            txtH4.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;

            // H5
            txtH5.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            txtH5.AutoCompleteCustomSource = f.ccdFields;
            txtH5.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
        }
    }
}
