/*
 * Holds one shared static field for the stop reason: media ended, next button or stop button.
 */
using System.Data.Odbc;
using System.Windows.Forms;
using ABX.VideoPlayer;
using System.Drawing.Imaging;

namespace VMMSHOW
{
    internal static class modCommonMedia
    {
        public static MediaStopReason PlayerStopReason;

        public enum MediaStopReason
        {
            MediaEnded,
            ButtonNext,
            ButtonStop
        }
    }
}
