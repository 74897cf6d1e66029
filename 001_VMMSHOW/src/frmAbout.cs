using System;
using System.Windows.Forms;

namespace VMMSHOW
{
    /// <summary>
    /// Help › About for the show's setup window and transmitter, and for the editor, which uses
    /// this same class. Title and copyright come from AppInfo, the version from the running
    /// program.
    /// </summary>
    public partial class frmAbout
    {
        public frmAbout() : base()
        {
            InitializeComponent();
            this.Load += (s, e) => Module1.FitToScreenDpi(this);
        }

        private void frmAbout_Load(object sender, EventArgs e)
        {
            this.Text = "About " + AppInfo.Title;
            lblTitle.Text = AppInfo.Title;
            lblVersion.Text = "Version " + Application.ProductVersion;
            lblCopyright.Text = AppInfo.Copyright;
        }
    }
}
