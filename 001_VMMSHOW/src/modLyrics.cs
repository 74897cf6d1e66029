/*
 * Converts lyrics documents (RTF text, RTF files and DocX files) to HTML with the SautinSoft
 * RtfToHtml converter, and builds the base path of a lyrics file from its type and title. Each
 * Get* method gets its input bytes, takes ConvertLock, asks the optional stillWanted callback
 * whether to go on, converts with embedded images, and then adds a body style through
 * HtmlApplyBackColor or its RTL twin. A null result means stillWanted declined the work. An empty
 * string means a missing file, empty output or a thrown exception.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using SautinSoft;
using System.Text;

namespace VMMSHOW
{
    internal static class modLyrics
    {
        // One process-wide gate serialises the RtfToHtml conversion calls.
        internal static readonly object ConvertLock = new object();

        /// <summary>
        /// Root folder name used in place of "lyrics" when GetLyricsBasePath is called with bHebrew
        /// set.
        /// </summary>
        private static readonly string LYRICS_ROOT_HEB = "מילים";

        private const string LICENSE_KEY = "YOUR-RTFTOHTML-LICENSE-KEY";

        public static void LoadDoc(string sourcePath)
        {
        }

        //Load RTF to Object
        public static void LoadHtmlFromRtf(ref RichTextBox RichText, ref string htmlString, string sBackColor, string sForeColor, bool bRTL, float ScaleFactor)
        {
            // Selecting all text and setting SelectionColor changes the caller's own RichTextBox,
            // so the foreground colour becomes part of its Rtf before conversion; sBackColor is
            // applied later, as a body style only.
            RichText.SelectAll();
            RichText.SelectionColor = System.Drawing.Color.FromName(sForeColor);
            htmlString = GetHtmlFromRtf(RichText.Rtf, sBackColor, bRTL, ScaleFactor);
        }

        // Shared RTF->HTML core: converts in-memory RTF, injects the body style
        // and embeds images.
        public static string GetHtmlFromRtf(string rtfContent, string sBackColor, bool bRTL, float ScaleFactor, string sForeColor = "", string sFontFamily = "", Func<bool> stillWanted = null)
        {
            string htmlString = "";
            try
            {
                // Conversions queue on this lock, and a caller may stop wanting its result while
                // it waits, so stillWanted is checked only once the lock is held.
                lock (ConvertLock)
                {
                    // Re-check after the wait: skip the conversion when the caller no longer wants it.
                    if (stillWanted != null && !stillWanted())
                        return null;
                    RtfToHtml.SetLicense(LICENSE_KEY);
                    RtfToHtml rtfToHtml = new RtfToHtml();
                    using (MemoryStream rawRtfMs = new MemoryStream(Encoding.UTF8.GetBytes(rtfContent)))
                    using (MemoryStream rawHtmlMs = new MemoryStream())
                    {
                        var options = new RtfToHtml.HtmlFlowingSaveOptions();
                        options.EmbedImages = true;
                        rtfToHtml.Convert(rawRtfMs, rawHtmlMs, options);
                        // Everything above runs inside the lock; the style injection below runs
                        // outside it.
                        htmlString = Encoding.UTF8.GetString(rawHtmlMs.ToArray());
                    }
                }
                // Empty output skips styling and is returned as the empty string; of the three
                // converters, only this one passes a foreground colour and font family on to the
                // styling.
                if (!string.IsNullOrEmpty(htmlString))
                {
                    if (bRTL)
                        htmlString = HtmlApplyBackColorRTL(htmlString, sBackColor, ScaleFactor, sForeColor, sFontFamily);
                    else
                        htmlString = HtmlApplyBackColor(htmlString, sBackColor, ScaleFactor, sForeColor, sFontFamily);
                }
            }
            catch (Exception)
            {
                // Any exception from the converter or the styling is reported as an empty string,
                // the same value as empty output.
                htmlString = "";
            }
            return htmlString;
        }

        public static string GetHtmlFromRtfFile(string RtfPath, string sBackColor, bool bRTL, float ScaleFactor, Func<bool> stillWanted = null)
        {
            // A missing file returns the empty string without taking the lock, as distinct from
            // the null that a declined stillWanted check yields.
            if (!File.Exists(RtfPath))
                return "";
            string htmlString = "";
            try
            {
                // Read the raw RTF bytes.
                byte[] byRtf = File.ReadAllBytes(RtfPath);
                // The file is read before the lock, so disk reads do not hold up other queued
                // conversions.
                lock (ConvertLock)
                {
                    if (stillWanted != null && !stillWanted())
                        return null;
                    RtfToHtml.SetLicense(LICENSE_KEY);
                    RtfToHtml rtfToHtml = new RtfToHtml();
                    using (MemoryStream rawRtfMs = new MemoryStream(byRtf, false))
                    using (MemoryStream rawHtmlMs = new MemoryStream())
                    {
                        var options = new RtfToHtml.HtmlFlowingSaveOptions();
                        options.EmbedImages = true;
                        rtfToHtml.Convert(rawRtfMs, rawHtmlMs, options);
                        htmlString = Encoding.UTF8.GetString(rawHtmlMs.ToArray());
                    }
                }
                // Only background colour and direction are injected here; no foreground colour or
                // font family is passed.
                if (!string.IsNullOrEmpty(htmlString))
                {
                    if (bRTL)
                        htmlString = HtmlApplyBackColorRTL(htmlString, sBackColor, ScaleFactor);
                    else
                        htmlString = HtmlApplyBackColor(htmlString, sBackColor, ScaleFactor);
                }
            }
            catch (Exception)
            {
                htmlString = "";
            }
            return htmlString;
        }

        // DocX lyrics files
        public static void LoadHtmlFromDocX(string DocPath, ref string htmlString, string sBackColor, bool bRTL, float ScaleFactor)
        {
            htmlString = GetHtmlFromDocX(DocPath, sBackColor, bRTL, ScaleFactor);
        }

        public static string GetHtmlFromDocX(string DocPath, string sBackColor, bool bRTL, float ScaleFactor, Func<bool> stillWanted = null)
        {
            // Same flow as GetHtmlFromRtfFile: the DocX bytes go to the same converter with the
            // same options.
            if (!File.Exists(DocPath))
                return "";
            string htmlString = "";
            try
            {
                // Read the DocX lyrics bytes
                byte[] byDocX = File.ReadAllBytes(DocPath);
                lock (ConvertLock)
                {
                    if (stillWanted != null && !stillWanted())
                        return null;
                    RtfToHtml.SetLicense(LICENSE_KEY);
                    // Convert .docx data to .html
                    RtfToHtml rtfToHtml = new RtfToHtml();
                    using (MemoryStream rawDocXMs = new MemoryStream(byDocX, false))
                    using (MemoryStream rawHtmlMs = new MemoryStream())
                    {
                        var options = new RtfToHtml.HtmlFlowingSaveOptions();
                        options.EmbedImages = true;
                        rtfToHtml.Convert(rawDocXMs, rawHtmlMs, options);
                        htmlString = Encoding.UTF8.GetString(rawHtmlMs.ToArray());
                    }
                }

                //Set background color
                if (!string.IsNullOrEmpty(htmlString))
                {
                    if (bRTL)
                        htmlString = HtmlApplyBackColorRTL(htmlString, sBackColor, ScaleFactor);
                    else
                        htmlString = HtmlApplyBackColor(htmlString, sBackColor, ScaleFactor);
                }
            }
            catch (Exception)
            {
                htmlString = "";
            }
            return htmlString;
        }

        private static string HtmlApplyBackColor(string htmlString, string sColor, float scaleFactor, string sForeColor = "", string sFontFamily = "")
        {
            // Background is always set; color and font-family are added only when non-empty, with
            // sans-serif as the font fallback, e.g. black, white, Arial gives
            // background-color:black; color:white; font-family:'Arial',sans-serif;
            string sStyle = "background-color:" + sColor + ";";
            if (!string.IsNullOrEmpty(sForeColor))
                sStyle += " color:" + sForeColor + ";";
            if (!string.IsNullOrEmpty(sFontFamily))
                sStyle += " font-family:'" + sFontFamily + "',sans-serif;";
            // Only the literal tag <body> is matched, and every occurrence is replaced; a body tag
            // that already carries attributes is left without the style.
            return htmlString.Replace("<body>", "<body style=\"" + sStyle + "\" >");
        }

        private static string HtmlApplyBackColorRTL(string htmlString, string sColor, float scaleFactor, string sForeColor = "", string sFontFamily = "")
        {
            string sStyle = "background-color:" + sColor + ";";
            if (!string.IsNullOrEmpty(sForeColor))
                sStyle += " color:" + sForeColor + ";";
            if (!string.IsNullOrEmpty(sFontFamily))
                sStyle += " font-family:'" + sFontFamily + "',sans-serif;";
            // Same as HtmlApplyBackColor, plus dir="rtl" on the body tag.
            return htmlString.Replace("<body>", "<body dir=\"rtl\" style=\"" + sStyle + "\" >");
        }

        public static string ColorToHex(Color c)
        {
            // Alpha is dropped and each channel becomes two upper-case hex digits, so
            // Color.FromArgb(255, 128, 0) gives #FF8000.
            string sHexVal = "#" + c.R.ToString("X2") + c.G.ToString("X2") + c.B.ToString("X2");
            return sHexVal;
        }

        public static string GetLyricsBasePath(string sType, string sTitle, bool bHebrew)
        {
            // A title that is empty after sanitising returns the empty string rather than a folder
            // path.
            string nom = SafeFileName(sTitle ?? "");
            if (string.IsNullOrEmpty(nom))
                return "";
            // RootPath comes from the System section of the ini file, with a built-in default, and
            // is given a trailing backslash.
            string sPath = Module1.objQuamenoIni.GetString("System", "RootPath", "C:\\AMPS\\quameno\\");
            if (!sPath.EndsWith("\\")) sPath += "\\";
            string sRoot = bHebrew ? LYRICS_ROOT_HEB : "lyrics";
            // Example: RootPath C:\Data, type "Pop", title "My: Song" gives C:\Data\lyrics\Pop\My
            // Song, with no extension; an empty sanitised type leaves just the language folder.
            string sDir = sPath + sRoot + "\\" + SafeFileName(sType ?? "");
            if (!sDir.EndsWith("\\")) sDir += "\\";
            return sDir + nom;
        }

        public static string ReadTextLyrics(string sPath)
        {
            return LrcLyrics.ReadTextFile(sPath);
        }

        private static string SafeFileName(string nom)
        {
            string outputFilename = nom.Trim();
            // Dash runs collapse only when the first "--" starts at index 2 or later: "Song---x"
            // becomes "Song-x", while "a--b" keeps both dashes.
            if (outputFilename.IndexOf("--") > 1)
            {
                while (outputFilename.IndexOf("--") > -1)
                {
                    outputFilename = outputFilename.Replace("--", "-");
                }
            }
            //Replacements
            outputFilename = outputFilename.Replace("*", "");
            // These characters are removed, not replaced, so "AC/DC: Live?" becomes "ACDC Live".
            outputFilename = outputFilename.Replace("|", "");
            outputFilename = outputFilename.Replace("/", "");
            outputFilename = outputFilename.Replace(":", "");
            outputFilename = outputFilename.Replace("\"", "");
            outputFilename = outputFilename.Replace("<", "");
            outputFilename = outputFilename.Replace(">", "");
            outputFilename = outputFilename.Replace("?", "");

            // Truncation comes before the dash and dot trimming, so the final name can be shorter
            // than 99 characters.
            if (outputFilename.Length > 99)
            {
                outputFilename = outputFilename.Substring(0, 99);
            }
            // Remove leading and trailing dashes and dots
            outputFilename = outputFilename.TrimStart('-', '.');
            outputFilename = outputFilename.TrimEnd('-', '.');

            // Whitespace is trimmed only once, before the other steps, so spaces exposed by dash
            // or dot trimming stay, e.g. "- Song -" becomes " Song ".
            return outputFilename;
        }
    }
}
