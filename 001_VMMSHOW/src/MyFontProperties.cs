/*
 * Holds the display styling for each text element a show form draws: titles, small title,
 * subtitle, lyrics, data field names and values, ticker, curtain text and subtitle, and the
 * curtain's lines. Each element has a font, fore and back colours, and transparent and shadow
 * flags. The constructor calls LoadFromFile, which takes the fonts from Settings.Default and every
 * colour, flag and the line count from the "Colors" section of the INI object on Module1.
 * SaveToFile writes the same values back to both stores. Property setters only assign fields, so
 * edits stay in memory until SaveToFile runs, and colour strings read from the INI pass through
 * testColor.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using Microsoft.VisualBasic;

/// <summary>
/// Fonts and color defitions are organized into properties in a Settings.Designer.cs
/// file.  The values these properties hold must be available in display forms
/// while they are open.  These values should be defined at run time, and maintained
/// by a single class.  Above all, these values should be accessible as a whole during
/// run-time.
/// 
/// Using a class with instances of it freely accessable will provide these functional needs.
/// </summary>
namespace VMMSHOW
{
    /// <summary>
    /// Each instance reads both stores when it is built and keeps its own private copy of the
    /// values. An edit made through one instance reaches another only after the first calls
    /// SaveToFile and the second calls LoadFromFile.
    /// </summary>
    public class MyFontProperties
    {
        /// <summary>
        /// Transparent and Shadow flags come only from the INI file, under keys ending in "Trans"
        /// and "Shadow", and are false when a key is absent.
        /// </summary>
        private bool _TitleTransparent;
        private bool _TitleShadow;
        private bool _TitleSmallTransparent;
        private bool _TitleSmallShadow;
        private bool _SubtitleTransparent;
        private bool _SubtitleShadow;
        private bool _DataFieldTransparent;
        private bool _DataFieldShadow;
        private bool _DataValueTransparent;
        private bool _DataValueShadow;

        /// <summary>
        /// Fonts are persisted in Settings.Default, while the colours beside them go to the INI
        /// file. Store keys do not always match field names: lyrics use the LNText keys, data
        /// values use DBText and data field names use DBField.
        /// </summary>
        private Font _TitleFont;
        private Color _TitleForeColor;
        private Color _TitleBackColor;
        private Font _TitleSmallFont;
        private Color _TitleSmallForeColor;
        private Color _TitleSmallBackColor;
        private Font _SubtitleFont;
        private Color _SubtitleForeColor;
        private Color _SubtitleBackColor;
        private Font _LyricsFont;
        private Color _LyricsForeColor;
        private Color _LyricsBackColor;
        private Font _DataFieldFont;
        private Color _DataFieldForeColor;
        private Color _DataFieldBackColor;
        private Font _DataValueFont;
        private Color _DataValueForeColor;
        private Color _DataValueBackColor;
        private Font _TickerFont;
        private Color _TickerForeColor;
        private Color _TickerBackColor;
        /// <summary>
        /// The curtain text and the curtain subtitle each keep their own font, colours and flags;
        /// the subtitle ones are stored under the CurtainSub INI keys.
        /// </summary>
        private Color _CurtainForeColor;
        private Color _CurtainBackColor;
        private bool _CurtainTransparent;
        private bool _CurtainShadow;
        private Font _CurtainFont;
        private Color _CurtainSubTitleForeColor;
        private Color _CurtainSubTitleBackColor;
        private bool _CurtainSubTitleTransparent;
        private bool _CurtainSubTitleShadow;
        private Font _CurtainSubTitleFont;

        // Single curtain line colour. Defaults to a blue.
        public static readonly System.Drawing.Color DefaultCurtainLineColor = System.Drawing.Color.FromArgb(255, 50, 9, 247);

        /// <summary>
        /// The setter clamps to the range 0 to 2, so assigning 5 stores 2 and assigning -3 stores
        /// 0; readers can rely on that range.
        /// </summary>
        [Category("Curtain"), Description("Lines on the curtain: 0 none, 1 under the title, 2 under the title and the subtitle")]
        public int CurtainLines
        {
            get { return _CurtainLines; }
            set { _CurtainLines = Math.Max(0, Math.Min(2, value)); }
        }
        /// <summary>
        /// Starts at 1, the same default LoadFromFile passes to the INI read. After construction it
        /// is only changed through the clamping setter above.
        /// </summary>
        private int _CurtainLines = 1;

        [Category("Curtain"), Description("Color of the curtain's lines")]
        public System.Drawing.Color CurtainLineColor
        {
            get { return _CurtainLineColor; }
            set { _CurtainLineColor = value; }
        }
        /// <summary>
        /// Starts at the blue constant, but LoadFromFile overwrites it. Its INI default "FF3209F7"
        /// splits into A=FF, R=32, G=09, B=F7, which is 255, 50, 9, 247, the same colour as the
        /// constant.
        /// </summary>
        private System.Drawing.Color _CurtainLineColor = DefaultCurtainLineColor;
            [Category("Curtain"), DefaultValue(""), Description("Font for Curtain Text")]
        public Font CurtainFont
        {
            get { return _CurtainFont; }
            set { _CurtainFont = value; }
        }
        [Category("Curtain"), DefaultValue(""), Description("Font for Curtain SubTitle")]
        public Font CurtainSubTitleFont
        {
            get { return _CurtainSubTitleFont; }
            set { _CurtainSubTitleFont = value; }
        }
        /// <summary>
        /// The title's fore and back colour properties spell "color" in lowercase, unlike their
        /// backing fields; both map to the TitleFG and TitleBG INI keys.
        /// </summary>
        [Category("_Title"), DefaultValue(""), Description("Forecolor for TITLE data")]
        public Color TitleForecolor
        {
            get { return _TitleForeColor; }
            set { _TitleForeColor = value; }
        }
        [Category("_Title"), DefaultValue(""), Description("Backcolor for TITLE data")]
        public Color TitleBackcolor
        {
            get { return _TitleBackColor; }
            set { _TitleBackColor = value; }
        }
        [Category("_Title"), DefaultValue(""), Description("Font for TITLE data")]
        public Font TitleFont
        {
            get { return _TitleFont; }
            set { _TitleFont = value; }
        }
        [Category("_Title2"), DefaultValue(""), Description("Forecolor for SMALL TITLE data")]
        public Color TitleSmallForecolor
        {
            get { return _TitleSmallForeColor; }
            set { _TitleSmallForeColor = value; }
        }
        [Category("_Title2"), DefaultValue(""), Description("Backcolor for SMALL TITLE data")]
        public Color TitleSmallBackcolor
        {
            get { return _TitleSmallBackColor; }
            set { _TitleSmallBackColor = value; }
        }
        /// <summary>
        /// SmallTitleFont reads and writes _TitleSmallFont, which is stored under the
        /// TitleSmallFont setting, so the name order differs from the other small-title members.
        /// </summary>
        [Category("_Title2"), DefaultValue(""), Description("Font for small TITLE data")]
        public Font SmallTitleFont
        {
            get { return _TitleSmallFont; }
            set { _TitleSmallFont = value; }
        }
        /// <summary>
        /// The subtitle properties share the "_Title2" category with the small-title ones, so a
        /// property grid shows both groups together.
        /// </summary>
        [Category("_Title2"), DefaultValue(""), Description("Forecolor for SUB-TITLE data")]
        public Color SubTitleForecolor
        {
            get { return _SubtitleForeColor; }
            set { _SubtitleForeColor = value; }
        }
        [Category("_Title2"), DefaultValue(""), Description("Backcolor for SUB-TITLE data")]
        public Color SubtitleBackcolor
        {
            get { return _SubtitleBackColor; }
            set { _SubtitleBackColor = value; }
        }
        [Category("_Title2"), DefaultValue(""), Description("Font for SUB-TITLE data")]
        public Font SubtitleFont
        {
            get { return _SubtitleFont; }
            set { _SubtitleFont = value; }
        }
        /// <summary>
        /// Lyrics values are stored under the LNTextFont setting and the LNTextFG and LNTextBG INI
        /// keys.
        /// </summary>
        [Category("Lyrics"), DefaultValue(""), Description("Font for LYRICS")]
        public Font LyricsFont
        {
            get { return _LyricsFont; }
            set { _LyricsFont = value; }
        }
        [Category("Lyrics"), DefaultValue(""), Description("Forecolor for LYRICS")]
        public Color LyricsForecolor
        {
            get { return _LyricsForeColor; }
            set { _LyricsForeColor = value; }
        }
        [Category("Lyrics"), DefaultValue(""), Description("Backcolor for LYRICS")]
        public Color LyricsBackcolor
        {
            get { return _LyricsBackColor; }
            set { _LyricsBackColor = value; }
        }
        /// <summary>
        /// Data values map to DBTextFont and the DBText INI keys; data field names map to
        /// DBFieldFont and the DBField keys.
        /// </summary>
        [Category("Data"), DefaultValue(""), Description("Font for data values")]
        public Font DataValueFont
        {
            get { return _DataValueFont; }
            set { _DataValueFont = value; }
        }
        [Category("Data"), DefaultValue(""), Description("Font for data field names")]
        public Font DataFieldFont
        {
            get { return _DataFieldFont; }
            set { _DataFieldFont = value; }
        }
        [Category("Data"), DefaultValue(""), Description("Forecolor for data field names")]
        public Color DataFieldForecolor
        {
            get { return _DataFieldForeColor; }
            set { _DataFieldForeColor = value; }
        }
        [Category("Data"), DefaultValue(""), Description("Backcolor for data field names")]
        public Color DataFieldBackcolor
        {
            get { return _DataFieldBackColor; }
            set { _DataFieldBackColor = value; }
        }
        [Category("Data"), DefaultValue(""), Description("Forecolor for data values")]
        public Color DataValueForecolor
        {
            get { return _DataValueForeColor; }
            set { _DataValueForeColor = value; }
        }
        [Category("Data"), DefaultValue(""), Description("Backcolor for data values")]
        public Color DataValueBackcolor
        {
            get { return _DataValueBackColor; }
            set { _DataValueBackColor = value; }
        }
        /// <summary>
        /// The ticker has a font and two colours but no transparent or shadow flag; its colours
        /// default to DarkOrange on Black.
        /// </summary>
        [Category("Ticker"), DefaultValue(""), Description("Font for Ticker")]
        public Font TickerFont
        {
            get { return _TickerFont; }
            set { _TickerFont = value; }
        }
        [Category("Ticker"), DefaultValue(""), Description("Forecolor for Ticker")]
        public Color TickerForecolor
        {
            get { return _TickerForeColor; }
            set { _TickerForeColor = value; }
        }
        [Category("Ticker"), DefaultValue(""), Description("Backcolor for Ticker")]
        public Color TickerBackcolor
        {
            get { return _TickerBackColor; }
            set { _TickerBackColor = value; }
        }
        [Category("Curtain"), DefaultValue(""), Description("Forecolor for Curtain Text")]
        public Color CurtainForecolor
        {
            get { return _CurtainForeColor; }
            set { _CurtainForeColor = value; }
        }
        [Category("Curtain"), DefaultValue(""), Description("Backcolor for Curtain Text")]
        public Color CurtainBackcolor
        {
            get { return _CurtainBackColor; }
            set { _CurtainBackColor = value; }
        }
        [Category("Curtain"), DefaultValue(""), Description("Forecolor for Curtain SubTitle Text")]
        public Color CurtainSubTitleForecolor
        {
            get { return _CurtainSubTitleForeColor; }
            set { _CurtainSubTitleForeColor = value; }
        }
        /// <summary>
        /// The spelling with a lowercase "t" in Subtitle differs from the field
        /// _CurtainSubTitleBackColor that it reads and writes.
        /// </summary>
        [Category("Curtain"), DefaultValue(""), Description("Backcolor for Curtain SubTitle Text")]
        public Color CurtainSubtitleBackcolor
        {
            get { return _CurtainSubTitleBackColor; }
            set { _CurtainSubTitleBackColor = value; }
        }
        /// <summary>
        /// None of the boolean properties has a Category attribute, so a property grid lists them
        /// under its default group rather than beside their element.
        /// </summary>
        public bool CurtainTransparent
        {
            get { return _CurtainTransparent; }
            set { _CurtainTransparent = value; }
        }
        public bool CurtainSubTitleTransparent
        {
            get { return _CurtainSubTitleTransparent; }
            set { _CurtainSubTitleTransparent = value; }
        }
        public bool CurtainShadow
        {
            get { return _CurtainShadow; }
            set { _CurtainShadow = value; }
        }
        public bool CurtainSubTitleShadow
        {
            get { return _CurtainSubTitleShadow; }
            set { _CurtainSubTitleShadow = value; }
        }
        public bool TitleTransparent
        {
            get { return _TitleTransparent; }
            set { _TitleTransparent = value; }
        }
        public bool TitleShadow
        {
            get { return _TitleShadow; }
            set { _TitleShadow = value; }
        }
        public bool TitleSmallTransparent
        {
            get { return _TitleSmallTransparent; }
            set { _TitleSmallTransparent = value; }
        }
        public bool TitleSmallShadow
        {
            get { return _TitleSmallShadow; }
            set { _TitleSmallShadow = value; }
        }
        public bool SubtitleTransparent
        {
            get { return _SubtitleTransparent; }
            set { _SubtitleTransparent = value; }
        }
        public bool SubtitleShadow
        {
            get { return _SubtitleShadow; }
            set { _SubtitleShadow = value; }
        }
        public bool DataFieldTransparent
        {
            get { return _DataFieldTransparent; }
            set { _DataFieldTransparent = value; }
        }
        public bool DataFieldShadow
        {
            get { return _DataFieldShadow; }
            set { _DataFieldShadow = value; }
        }
        public bool DataValueTransparent
        {
            get { return _DataValueTransparent; }
            set { _DataValueTransparent = value; }
        }
        public bool DataValueShadow
        {
            get { return _DataValueShadow; }
            set { _DataValueShadow = value; }
        }
        /// <summary>
        /// Loading runs inside the constructor, so Settings.Default and Module1.objQuamenoIni must
        /// be usable before any instance is created.
        /// </summary>
        public MyFontProperties()
        { LoadFromFile(); }
        /// <summary>
        /// Overwrites every field from the stores. Calling it again on an existing instance
        /// discards unsaved edits.
        /// </summary>
        public void LoadFromFile()
        {
            // Every font is taken as-is from Settings.Default, with no check or fallback, so a
            // setting with no value leaves the field without a font.
            _TitleFont = VMMSHOW.Properties.Settings.Default.TitleFont;
            _TitleSmallFont = VMMSHOW.Properties.Settings.Default.TitleSmallFont;
            _SubtitleFont = VMMSHOW.Properties.Settings.Default.SubTitleFont;
            _LyricsFont = VMMSHOW.Properties.Settings.Default.LNTextFont;
            _DataValueFont = VMMSHOW.Properties.Settings.Default.DBTextFont;
            _DataFieldFont = VMMSHOW.Properties.Settings.Default.DBFieldFont;
            _TickerFont = VMMSHOW.Properties.Settings.Default.TickerFont;
            _CurtainFont = VMMSHOW.Properties.Settings.Default.CurtainFont;
            _CurtainSubTitleFont = VMMSHOW.Properties.Settings.Default.CurtainSubTitleFont;
            // The name in the third argument is used only when the key is absent. A present but
            // unreadable value goes through testColor and becomes Black. For example, TitleBG set
            // to "Bluish" gives Black, not Silver.
            _TitleForeColor = testColor(Module1.objQuamenoIni.GetString("Colors", "TitleFG", "Black"));
            _TitleBackColor = testColor(Module1.objQuamenoIni.GetString("Colors", "TitleBG", "Silver"));
            _TitleSmallForeColor = testColor(Module1.objQuamenoIni.GetString("Colors", "TitleSmFG", "Black"));
            _TitleSmallBackColor = testColor(Module1.objQuamenoIni.GetString("Colors", "TitleSmBG", "Silver"));
            _SubtitleForeColor = testColor(Module1.objQuamenoIni.GetString("Colors", "SubTitleFG", "Black"));
            _SubtitleBackColor = testColor(Module1.objQuamenoIni.GetString("Colors", "SubTitleBG", "Silver"));
            _LyricsForeColor = testColor(Module1.objQuamenoIni.GetString("Colors", "LNTextFG", "Black"));
            _LyricsBackColor = testColor(Module1.objQuamenoIni.GetString("Colors", "LNTextBG", "White"));
            _DataFieldForeColor = testColor(Module1.objQuamenoIni.GetString("Colors", "DBFieldFG", "White"));
            _DataFieldBackColor = testColor(Module1.objQuamenoIni.GetString("Colors", "DBFieldBG", "Black"));
            _DataValueForeColor = testColor(Module1.objQuamenoIni.GetString("Colors", "DBTextFG", "Yellow"));
            _DataValueBackColor = testColor(Module1.objQuamenoIni.GetString("Colors", "DBTextBG", "Black"));
            // Each flag defaults to false when its key is absent.
            _TitleTransparent = Module1.objQuamenoIni.GetBoolean("Colors", "TitleTrans", false);
            _TitleShadow = Module1.objQuamenoIni.GetBoolean("Colors", "TitleShadow", false);
            _TitleSmallTransparent = Module1.objQuamenoIni.GetBoolean("Colors", "TitleSmTrans", false);
            _TitleSmallShadow = Module1.objQuamenoIni.GetBoolean("Colors", "TitleSmShadow", false);
            _SubtitleTransparent = Module1.objQuamenoIni.GetBoolean("Colors", "SubTitleTrans", false);
            _SubtitleShadow = Module1.objQuamenoIni.GetBoolean("Colors", "SubTitleShadow", false);
            _DataFieldTransparent = Module1.objQuamenoIni.GetBoolean("Colors", "DBFieldTrans", false);
            _DataFieldShadow = Module1.objQuamenoIni.GetBoolean("Colors", "DBFieldShadow", false);
            _DataValueTransparent = Module1.objQuamenoIni.GetBoolean("Colors", "DBTextTrans", false);
            _DataValueShadow = Module1.objQuamenoIni.GetBoolean("Colors", "DBTextShadow", false);
            _TickerForeColor = testColor(Module1.objQuamenoIni.GetString("Colors", "TickerFG", "DarkOrange"));
            _TickerBackColor = testColor(Module1.objQuamenoIni.GetString("Colors", "TickerBG", "Black"));
            _CurtainForeColor = testColor(Module1.objQuamenoIni.GetString("Colors", "CurtainFG", "Orange"));
            _CurtainBackColor = testColor(Module1.objQuamenoIni.GetString("Colors", "CurtainBG", "Black"));
            _CurtainTransparent = Module1.objQuamenoIni.GetBoolean("Colors", "CurtainTrans", false);
            _CurtainShadow = Module1.objQuamenoIni.GetBoolean("Colors", "CurtainShadow", false);
            _CurtainSubTitleForeColor = testColor(Module1.objQuamenoIni.GetString("Colors", "CurtainSubFG", "Orange"));
            _CurtainSubTitleBackColor = testColor(Module1.objQuamenoIni.GetString("Colors", "CurtainSubBG", "Black"));
            _CurtainSubTitleTransparent = Module1.objQuamenoIni.GetBoolean("Colors", "CurtainSubTrans", false);
            _CurtainSubTitleShadow = Module1.objQuamenoIni.GetBoolean("Colors", "CurtainSubShadow", false);
            // Goes through the property rather than the field so the INI value is clamped; a
            // stored 7 loads as 2.
            this.CurtainLines = Module1.objQuamenoIni.GetInteger("Colors", "CurtainLines", 1);
            // The default is an eight-digit hexadecimal ARGB string rather than a colour name, so
            // it reaches testColor's hexadecimal branch.
            _CurtainLineColor = testColor(Module1.objQuamenoIni.GetString("Colors", "CurtainLineColor", "FF3209F7"));
        }

        /// <summary>
        /// Turns a stored string into a Color. It tries a known colour name first, then an
        /// eight-character AARRGGBB hexadecimal string. Any other input, including a string that
        /// throws while parsing, gives Color.Black.
        /// </summary>
        public Color testColor(string sTemp)
        {
            bool xtest;
            Color xColor;
            xtest = false;
            // FromName gives a colour whose IsKnownColor is false when the name is not recognised,
            // and that result sends the string on to the hexadecimal branch.
            xColor = Color.FromName(sTemp);
            if (xColor.IsKnownColor)
                xtest = true;

            if (xtest)
                return xColor;

            // The try block covers the substring and conversion steps, so a failure there leads to
            // the Black fallback rather than an exception for the caller.
            try
            {
                // Only exactly eight characters are parsed. A six-digit RGB string such as
                // "FF0000" skips this branch and yields Black.
                if (sTemp.Length == 8)
                {
                    // The pairs are read in alpha, red, green, blue order. "FF3209F7" gives sA
                    // "FF", sR "32", sG "09" and sB "F7".
                    string sA = sTemp.Substring(0, 2);
                    string sR = sTemp.Substring(2, 2);
                    string sG = sTemp.Substring(4, 2);
                    string sB = sTemp.Substring(6, 2);
                    // The "&H" prefix makes Conversion.Val read the pair as hexadecimal, and
                    // Math.Round converts the Double it returns to a whole number. For two
                    // hexadecimal digits the result is between 0 and 255, the range FromArgb
                    // accepts; "F7" gives 247.
                    int iA = Convert.ToInt32(Math.Round(Conversion.Val("&H" + sA)));
                    int iR = Convert.ToInt32(Math.Round(Conversion.Val("&H" + sR)));
                    int iG = Convert.ToInt32(Math.Round(Conversion.Val("&H" + sG)));
                    int iB = Convert.ToInt32(Math.Round(Conversion.Val("&H" + sB)));
                    xColor = Color.FromArgb(iA, iR, iG, iB);
                    if (!xColor.IsEmpty)
                        xtest = true;

                }

            }
            catch (Exception)
            {
                // Any exception from the parsing steps ends in the Black fallback below.
                xtest = false;
            }

            if (xtest)
                return xColor;

            // Black is the result for every string that is neither a known name nor a parsed
            // eight-character value, whatever default the caller passed to the INI read.
            return Color.Black;
        }

        /// <summary>
        /// Persist the current fonts to the Default settings instance and
        /// colours to the INI file.
        /// </summary>
        public void SaveToFile()
        {
            // Fonts go back to Settings.Default under the same setting names LoadFromFile reads,
            // so the two methods must be kept in step when a font is added.
            var d = VMMSHOW.Properties.Settings.Default;
            d.TitleFont = _TitleFont;
            d.TitleSmallFont = _TitleSmallFont;
            d.SubTitleFont = _SubtitleFont;
            d.LNTextFont = _LyricsFont;
            d.DBTextFont = _DataValueFont;
            d.DBFieldFont = _DataFieldFont;
            d.TickerFont = _TickerFont;
            d.CurtainFont = _CurtainFont;
            d.CurtainSubTitleFont = _CurtainSubTitleFont;
            // A failure to save the settings is only logged, and the INI writes still run. In that
            // case the colours and flags are saved while the fonts are not.
            try { d.Save(); }
            catch (Exception ex) { Module1.LogQuietly(ex); }

            // Colours live in the INI file keyed by "Colors" section
            Module1.objQuamenoIni.WriteString("Colors", "TitleFG", _TitleForeColor.Name);
            // Color.Name gives the colour's name for a known colour and a hexadecimal string for a
            // colour built from ARGB values. testColor reads such a string back only when it is
            // eight characters long.
            Module1.objQuamenoIni.WriteString("Colors", "TitleBG", _TitleBackColor.Name);
            Module1.objQuamenoIni.WriteString("Colors", "TitleSmFG", _TitleSmallForeColor.Name);
            Module1.objQuamenoIni.WriteString("Colors", "TitleSmBG", _TitleSmallBackColor.Name);
            Module1.objQuamenoIni.WriteString("Colors", "SubTitleFG", _SubtitleForeColor.Name);
            Module1.objQuamenoIni.WriteString("Colors", "SubTitleBG", _SubtitleBackColor.Name);
            Module1.objQuamenoIni.WriteString("Colors", "LNTextFG", _LyricsForeColor.Name);
            Module1.objQuamenoIni.WriteString("Colors", "LNTextBG", _LyricsBackColor.Name);
            Module1.objQuamenoIni.WriteString("Colors", "DBFieldFG", _DataFieldForeColor.Name);
            Module1.objQuamenoIni.WriteString("Colors", "DBFieldBG", _DataFieldBackColor.Name);
            Module1.objQuamenoIni.WriteString("Colors", "DBTextFG", _DataValueForeColor.Name);
            Module1.objQuamenoIni.WriteString("Colors", "DBTextBG", _DataValueBackColor.Name);
            // Flags are written under the same keys LoadFromFile reads, so a renamed key in one
            // method must be renamed in the other.
            Module1.objQuamenoIni.WriteBoolean("Colors", "TitleTrans", _TitleTransparent);
            Module1.objQuamenoIni.WriteBoolean("Colors", "TitleShadow", _TitleShadow);
            Module1.objQuamenoIni.WriteBoolean("Colors", "TitleSmTrans", _TitleSmallTransparent);
            Module1.objQuamenoIni.WriteBoolean("Colors", "TitleSmShadow", _TitleSmallShadow);
            Module1.objQuamenoIni.WriteBoolean("Colors", "SubTitleTrans", _SubtitleTransparent);
            Module1.objQuamenoIni.WriteBoolean("Colors", "SubTitleShadow", _SubtitleShadow);
            Module1.objQuamenoIni.WriteBoolean("Colors", "DBFieldTrans", _DataFieldTransparent);
            Module1.objQuamenoIni.WriteBoolean("Colors", "DBFieldShadow", _DataFieldShadow);
            Module1.objQuamenoIni.WriteBoolean("Colors", "DBTextTrans", _DataValueTransparent);
            Module1.objQuamenoIni.WriteBoolean("Colors", "DBTextShadow", _DataValueShadow);
            Module1.objQuamenoIni.WriteString("Colors", "TickerFG", _TickerForeColor.Name);
            Module1.objQuamenoIni.WriteString("Colors", "TickerBG", _TickerBackColor.Name);
            Module1.objQuamenoIni.WriteString("Colors", "CurtainFG", _CurtainForeColor.Name);
            Module1.objQuamenoIni.WriteString("Colors", "CurtainBG", _CurtainBackColor.Name);
            Module1.objQuamenoIni.WriteBoolean("Colors", "CurtainTrans", _CurtainTransparent);
            Module1.objQuamenoIni.WriteBoolean("Colors", "CurtainShadow", _CurtainShadow);
            Module1.objQuamenoIni.WriteString("Colors", "CurtainSubFG", _CurtainSubTitleForeColor.Name);
            Module1.objQuamenoIni.WriteString("Colors", "CurtainSubBG", _CurtainSubTitleBackColor.Name);
            Module1.objQuamenoIni.WriteBoolean("Colors", "CurtainSubTrans", _CurtainSubTitleTransparent);
            Module1.objQuamenoIni.WriteBoolean("Colors", "CurtainSubShadow", _CurtainSubTitleShadow);
            // The field is already clamped by the property setter, so the saved value is always 0,
            // 1 or 2.
            Module1.objQuamenoIni.WriteInteger("Colors", "CurtainLines", _CurtainLines);
            Module1.objQuamenoIni.WriteString("Colors", "CurtainLineColor", _CurtainLineColor.Name);
            // Runs once, after every value in the Colors section has been written.
            Module1.objQuamenoIni.Flush();
        }
    }
}
