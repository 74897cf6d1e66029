using System;
using System.Windows.Forms;

namespace VMMSHOW
{
    /// <summary>
    /// The launcher (AppMain's main form): Local, Network, or Local and Network display, or Close.
    /// A mode button sets Module1.myNetwork, starts the transmitter and, for a display on this
    /// computer, the display setup window; then the launcher hides itself.
    /// </summary>
    public partial class frmStart0
    {
        public frmStart0() : base()
        {
            InitializeComponent();
            this.Load += (s, e) => Module1.FitToScreenDpi(this);
        }

        private void frmStart0_Load(object sender, EventArgs e)
        {
            // The texts follow the display language; frmTranslate0 holds both sets.
            using (frmTranslate0 fTexts = new frmTranslate0())
            {
                if (Module1.sDisplayLanguage == "HEB")
                {
                    fTexts.SetMenusHeb(this);
                    this.RightToLeft = RightToLeft.Yes;
                    this.RightToLeftLayout = true;
                }
                else
                {
                    fTexts.SetMenusEng(this);
                }
            }
        }

        private void cmdLocal_Click(object sender, EventArgs e)
        {
            StartDisplayMode(Module1.NetworkMode.None);
        }

        private void cmdNetwork_Click(object sender, EventArgs e)
        {
            StartDisplayMode(Module1.NetworkMode.LAN);
        }

        private void cmdBoth_Click(object sender, EventArgs e)
        {
            StartDisplayMode(Module1.NetworkMode.Both);
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            // The launcher is the only open form, so closing it ends the program.
            this.Close();
        }

        private void StartDisplayMode(Module1.NetworkMode mode)
        {
            Module1.myNetwork = mode;
            // The transmitter runs in every mode: it feeds the local display through the local
            // queue and the network displays over UDP. Its Load sets ModuleSend.fTransmitMain.
            frmTransmitMain fTransmit = new frmTransmitMain();
            fTransmit.Show();
            fTransmit.ShowReadyNotice();
            if (mode != Module1.NetworkMode.LAN)
            {
                // With a display on this computer the transmitter waits in the tray and the
                // display setup window comes up.
                fTransmit.Hide();
                Module1.fStartupForm = new frmStartup();
                Module1.fStartupForm.Show();
            }
            this.Hide();
        }
    }
}
