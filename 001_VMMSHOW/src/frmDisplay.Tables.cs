/*
 * Holds two static read-only tables on frmDisplay: three zoom percentages and six file extensions,
 * each written with a leading dot.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Reflection;
using System.Security;
using System.Windows.Forms;

namespace VMMSHOW
{
    public partial class frmDisplay : Form
    {
        public static readonly int[] ZoomLevels = { 100, 110, 125 };
        private static readonly string[] LyricsExtensions = { ".lrc", ".htm", ".html", ".rtf", ".docx", ".txt" };
    }
}
