/*
 * Stores the start form's interface texts in labels, an English column and a Heb column, and
 * copies one column onto a frmStart0 instance on request. SetMenusEng and SetMenusHeb write the
 * same nine controls of the target, each from its matching me-prefixed label. The labels only need
 * to exist, which the constructor ensures by calling InitializeComponent, so the form need not be
 * shown.
 */
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace VMMSHOW
{
    [DesignerGenerated()]
    public class frmTranslate0 : Form
    {
        public frmTranslate0()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Assigns each of the target's nine texts from its English label; a null target throws on
        /// the first line, and a new text on frmStart0 needs a label pair here plus a line in both
        /// methods.
        /// </summary>
        public void SetMenusEng(frmStart0 targetForm)
        {
            targetForm.lblSubTitle.Text = this.meEnlblSubTitle.Text;
            targetForm.lblTitle.Text = this.meEnlblTitle.Text;
            targetForm.lblSQLite.Text = this.meEnlblSQLite.Text;
            targetForm.cmdNetwork.Text = this.meEncmdNetwork.Text;
            targetForm.lblSQL1.Text = this.meEnlblSQL1.Text;
            targetForm.lblAccess1.Text = this.meEnlblAccess1.Text;
            targetForm.cmdBoth.Text = this.meEncmdBoth.Text;
            targetForm.cmdLocal.Text = this.meEncmdLocal.Text;
            targetForm.btnCancel.Text = this.meEnbtnCancel.Text;
        }
        /// <summary>
        /// Mirrors SetMenusEng line for line with the Heb labels, so switching language back and
        /// forth just overwrites the same nine texts.
        /// </summary>
        public void SetMenusHeb(frmStart0 targetForm)
        {
            targetForm.lblSubTitle.Text = this.meHeblblSubTitle.Text;
            targetForm.lblTitle.Text = this.meHeblblTitle.Text;
            targetForm.lblSQLite.Text = this.meHeblblSQLite.Text;
            targetForm.cmdNetwork.Text = this.meHebcmdNetwork.Text;
            targetForm.lblSQL1.Text = this.meHeblblSQL1.Text;
            targetForm.lblAccess1.Text = this.meHeblblAccess1.Text;
            targetForm.cmdBoth.Text = this.meHebcmdBoth.Text;
            targetForm.cmdLocal.Text = this.meHebcmdLocal.Text;
            targetForm.btnCancel.Text = this.meHebbtnCancel.Text;
        }

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components;

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && this.components != null)
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }
        /// <summary>
        /// Labels get only text and position, with no names or sizes; AutoSize sizes them.
        /// </summary>
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            meEnlblSubTitle = new System.Windows.Forms.Label();
            meHeblblSubTitle = new System.Windows.Forms.Label();
            meEnlblTitle = new System.Windows.Forms.Label();
            meHeblblTitle = new System.Windows.Forms.Label();
            meEnlblSQLite = new System.Windows.Forms.Label();
            meHeblblSQLite = new System.Windows.Forms.Label();
            meEncmdNetwork = new System.Windows.Forms.Label();
            meHebcmdNetwork = new System.Windows.Forms.Label();
            meEnlblSQL1 = new System.Windows.Forms.Label();
            meHeblblSQL1 = new System.Windows.Forms.Label();
            meEnlblAccess1 = new System.Windows.Forms.Label();
            meHeblblAccess1 = new System.Windows.Forms.Label();
            meEncmdBoth = new System.Windows.Forms.Label();
            meHebcmdBoth = new System.Windows.Forms.Label();
            meEncmdLocal = new System.Windows.Forms.Label();
            meHebcmdLocal = new System.Windows.Forms.Label();
            meEnbtnCancel = new System.Windows.Forms.Label();
            meHebbtnCancel = new System.Windows.Forms.Label();
            this.SuspendLayout();
            //
            // meEnlblSubTitle
            //
            meEnlblSubTitle.AutoSize = true;
            meEnlblSubTitle.Location = new System.Drawing.Point(10, 10);
            meEnlblSubTitle.Text = "What display mode do you want to launch?";
            //
            // meHeblblSubTitle
            //
            meHeblblSubTitle.AutoSize = true;
            meHeblblSubTitle.Location = new System.Drawing.Point(250, 10);
            meHeblblSubTitle.Text = "what display mode do you want to launch?";
            //
            // meEnlblTitle
            //
            meEnlblTitle.AutoSize = true;
            meEnlblTitle.Location = new System.Drawing.Point(10, 35);
            meEnlblTitle.Text = "Select Display Mode";
            //
            // meHeblblTitle
            //
            meHeblblTitle.AutoSize = true;
            meHeblblTitle.Location = new System.Drawing.Point(250, 35);
            meHeblblTitle.Text = "select display mode";
            //
            // meEnlblSQLite
            //
            meEnlblSQLite.AutoSize = true;
            meEnlblSQLite.Location = new System.Drawing.Point(10, 60);
            meEnlblSQLite.Text = "Transmit display data to the LAN.";
            //
            // meHeblblSQLite
            //
            meHeblblSQLite.AutoSize = true;
            meHeblblSQLite.Location = new System.Drawing.Point(250, 60);
            meHeblblSQLite.Text = "transmit display data to the lan.";
            //
            // meEncmdNetwork
            //
            meEncmdNetwork.AutoSize = true;
            meEncmdNetwork.Location = new System.Drawing.Point(10, 85);
            meEncmdNetwork.Text = "   Network Display";
            //
            // meHebcmdNetwork
            //
            meHebcmdNetwork.AutoSize = true;
            meHebcmdNetwork.Location = new System.Drawing.Point(250, 85);
            meHebcmdNetwork.Text = "   network display";
            //
            // meEnlblSQL1
            //
            meEnlblSQL1.AutoSize = true;
            meEnlblSQL1.Location = new System.Drawing.Point(10, 110);
            meEnlblSQL1.Text = "Transmit display data to the LAN and show on this computer.";
            //
            // meHeblblSQL1
            //
            meHeblblSQL1.AutoSize = true;
            meHeblblSQL1.Location = new System.Drawing.Point(250, 110);
            meHeblblSQL1.Text = "transmit display data to the lan and show on this computer.";
            //
            // meEnlblAccess1
            //
            meEnlblAccess1.AutoSize = true;
            meEnlblAccess1.Location = new System.Drawing.Point(10, 135);
            meEnlblAccess1.Text = "Show display data on this computer.";
            //
            // meHeblblAccess1
            //
            meHeblblAccess1.AutoSize = true;
            meHeblblAccess1.Location = new System.Drawing.Point(250, 135);
            meHeblblAccess1.Text = "show display data on this computer.";
            //
            // meEncmdBoth
            //
            meEncmdBoth.AutoSize = true;
            meEncmdBoth.Location = new System.Drawing.Point(10, 160);
            meEncmdBoth.Text = "   Local and Network Display";
            //
            // meHebcmdBoth
            //
            meHebcmdBoth.AutoSize = true;
            meHebcmdBoth.Location = new System.Drawing.Point(250, 160);
            meHebcmdBoth.Text = "   local and network display";
            //
            // meEncmdLocal
            //
            meEncmdLocal.AutoSize = true;
            meEncmdLocal.Location = new System.Drawing.Point(10, 185);
            meEncmdLocal.Text = "   Local Display";
            //
            // meHebcmdLocal
            //
            meHebcmdLocal.AutoSize = true;
            meHebcmdLocal.Location = new System.Drawing.Point(250, 185);
            meHebcmdLocal.Text = "   local display";
            //
            // meEnbtnCancel
            //
            meEnbtnCancel.AutoSize = true;
            meEnbtnCancel.Location = new System.Drawing.Point(10, 210);
            meEnbtnCancel.Text = "Close";
            //
            // meHebbtnCancel
            //
            meHebbtnCancel.AutoSize = true;
            meHebbtnCancel.Location = new System.Drawing.Point(250, 210);
            meHebbtnCancel.Text = "close";
            //
            // frmTranslate0
            //
            this.Controls.Add(meEnlblSubTitle);
            this.Controls.Add(meHeblblSubTitle);
            this.Controls.Add(meEnlblTitle);
            this.Controls.Add(meHeblblTitle);
            this.Controls.Add(meEnlblSQLite);
            this.Controls.Add(meHeblblSQLite);
            this.Controls.Add(meEncmdNetwork);
            this.Controls.Add(meHebcmdNetwork);
            this.Controls.Add(meEnlblSQL1);
            this.Controls.Add(meHeblblSQL1);
            this.Controls.Add(meEnlblAccess1);
            this.Controls.Add(meHeblblAccess1);
            this.Controls.Add(meEncmdBoth);
            this.Controls.Add(meHebcmdBoth);
            this.Controls.Add(meEncmdLocal);
            this.Controls.Add(meHebcmdLocal);
            this.Controls.Add(meEnbtnCancel);
            this.Controls.Add(meHebbtnCancel);
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(600, 600);
            this.Name = "frmTranslate0";
            this.Text = "Translation0";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        internal Label meEnlblSubTitle;
        internal Label meHeblblSubTitle;
        internal Label meEnlblTitle;
        internal Label meHeblblTitle;
        internal Label meEnlblSQLite;
        internal Label meHeblblSQLite;
        internal Label meEncmdNetwork;
        internal Label meHebcmdNetwork;
        internal Label meEnlblSQL1;
        internal Label meHeblblSQL1;
        internal Label meEnlblAccess1;
        internal Label meHeblblAccess1;
        internal Label meEncmdBoth;
        internal Label meHebcmdBoth;
        internal Label meEncmdLocal;
        internal Label meHebcmdLocal;
        internal Label meEnbtnCancel;
        internal Label meHebbtnCancel;
    }
}
