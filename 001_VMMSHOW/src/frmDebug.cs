/*
 * Code-behind for the debug message window: messages sit in a list box that the right-click menu
 * clears, and a user close only hides the window so the same instance can be shown again.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using iGr = TenTec.Windows.iGridLib;

namespace VMMSHOW
{
    public partial class frmDebug
    {

        public frmDebug() : base()
        {
            InitializeComponent();
            this.Load += (s, e) => Module1.FitToScreenDpi(this);
        }

        private void frmDebug_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Other close reasons, such as application exit, are not cancelled, so they still
            // close and dispose the form.
            if (e.CloseReason == CloseReason.UserClosing)
            {
                this.Visible = false; // Hide instead of close
                e.Cancel = true;     // Cancel so the form isn't disposed
            }
        }

        private void frmDebug_Load(object sender, EventArgs e)
        {
        }

        private void cmClearLog_Click(object sender, EventArgs e)
        {
            lstDebug.Items.Clear();
        }
    }

}
