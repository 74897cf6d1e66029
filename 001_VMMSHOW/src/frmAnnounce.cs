using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace VMMSHOW
{
    /// <summary>
    /// The announcement curtain: title and subtitle over the curtain background. Timer1 fades it
    /// in, keeps it up, fades it out from iFadeThreshold and closes it at iFadeTerminate. Both
    /// limits count 250 to the second from the first tick (callers give 250 × the announce
    /// length, and 500 more for the fade-out). Its look comes from Module1's curtain colours and
    /// the curtain fonts, scaled by FontScale.
    /// </summary>
    public partial class frmAnnounce
    {
        public int iFadeThreshold;
        public int iFadeTerminate;
        public bool bIsPreview;
        public float FontScale = 1f;
        public event EventHandler FadeInComplete;

        private readonly Stopwatch _shown = new Stopwatch();
        private bool _bFadedIn;

        public frmAnnounce() : base()
        {
            InitializeComponent();
        }

        private void frmAnnounce_Load(object sender, EventArgs e)
        {
            // The display holds its slides and songs while its own curtain is up (a preview is
            // not the display's); the display's watchdog clears this if the curtain is stuck.
            if (!bIsPreview)
                Module1.bAnnounceHot = true;
            StyleLabel(lblInfo, Module1._MyFontProperties.CurtainFont, Module1.colorCurtain, Module1.colorCurtainBG, Module1.bCurtainTransparent, Module1.bCurtainShadow);
            StyleLabel(lblInfo2, Module1._MyFontProperties.CurtainSubTitleFont, Module1.colorCurtainSubTitle, Module1.colorCurtainSubTitleBG, Module1.bCurtainSubTitleTransparent, Module1.bCurtainSubTitleShadow);
            // A font taller than the title's box grows the box upward, so the title still ends
            // at the middle of the curtain.
            int iNeed = lblInfo.PreferredHeight;
            if (iNeed > lblInfo.Height)
            {
                lblInfo.Top -= iNeed - lblInfo.Height;
                lblInfo.Height = iNeed;
            }
            lblInfo2.Height = Math.Max(lblInfo2.Height, lblInfo2.PreferredHeight);
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            if (!bIsPreview)
                Module1.bAnnounceHot = false;
            base.OnFormClosed(e);
        }

        private void StyleLabel(ShadowLabel lbl, Font font, Color fore, Color back, bool bTrans, bool bShadow)
        {
            if (font != null)
                lbl.Font = new Font(font.FontFamily, Math.Max(6f, font.Size * FontScale), font.Style, font.Unit);
            // Colours that were never set (Empty) keep the designer's.
            if (!fore.IsEmpty)
                lbl.ForeColor = fore;
            lbl.EnableTransparent = bTrans;
            lbl.DrawShadow = bShadow;
            lbl.ShadowColor = back.IsEmpty ? Color.Black : back;
            lbl.BackColor = bTrans || back.IsEmpty ? Color.Transparent : back;
        }

        private void Timer1_Tick(object sender, EventArgs e)
        {
            if (!_shown.IsRunning)
                _shown.Start();
            int iTick = (int)(_shown.ElapsedMilliseconds / 4);
            if (!_bFadedIn)
            {
                // Ten steps up to full opacity.
                Opacity = Math.Min(1.0, Opacity + 0.1);
                if (Opacity >= 1.0)
                {
                    _bFadedIn = true;
                    FadeInComplete?.Invoke(this, EventArgs.Empty);
                }
            }
            if (bIsPreview)
                lblTimer.Text = Math.Max(0, (iFadeTerminate - iTick + 249) / 250).ToString();
            if (iTick >= iFadeTerminate)
            {
                Timer1.Enabled = false;
                Close();
                return;
            }
            if (iTick >= iFadeThreshold && _bFadedIn)
                Opacity = Math.Max(0.0, 1.0 - (iTick - iFadeThreshold) / (double)Math.Max(1, iFadeTerminate - iFadeThreshold));
        }

        // The curtain lines: none, one under the title, or one under the title and one under
        // the subtitle (CurtainLines 0, 1, 2).
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            CurtainLineMode lines = (CurtainLineMode)Module1._MyFontProperties.CurtainLines;
            if (lines == CurtainLineMode.None)
                return;
            int iThick = Math.Max(2, (int)Math.Round(3 * FontScale));
            int iWidth = Width * 6 / 10;
            using (Pen pen = new Pen(Module1._MyFontProperties.CurtainLineColor, iThick))
            {
                e.Graphics.DrawLine(pen, (Width - iWidth) / 2, lblInfo.Bottom + iThick, (Width + iWidth) / 2, lblInfo.Bottom + iThick);
                if (lines == CurtainLineMode.Both && lblInfo2.Visible)
                    e.Graphics.DrawLine(pen, (Width - iWidth) / 2, lblInfo2.Bottom + iThick, (Width + iWidth) / 2, lblInfo2.Bottom + iThick);
            }
        }
    }
}
