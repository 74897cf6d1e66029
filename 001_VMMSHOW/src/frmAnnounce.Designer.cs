using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace VMMSHOW
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmAnnounce : Form
    {
        // Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.lblInfo = new ShadowLabel();
            this.lblInfo2 = new ShadowLabel();
            this.lblTimer = new Label();
            this.Timer1 = new Timer(this.components);
            this.SuspendLayout();
            //
            // lblInfo
            //
            this.lblInfo.BackColor = Color.Transparent;
            this.lblInfo.Font = new Font("Segoe UI", 36f, FontStyle.Bold);
            this.lblInfo.ForeColor = Color.White;
            this.lblInfo.Location = new Point(0, 230);
            this.lblInfo.Name = "lblInfo";
            this.lblInfo.Size = new Size(1024, 154);
            this.lblInfo.TextAlign = ContentAlignment.BottomCenter;
            this.lblInfo.UseMnemonic = false;
            //
            // lblInfo2
            //
            this.lblInfo2.BackColor = Color.Transparent;
            this.lblInfo2.Font = new Font("Segoe UI", 24f);
            this.lblInfo2.ForeColor = Color.White;
            this.lblInfo2.Location = new Point(0, 384);
            this.lblInfo2.Name = "lblInfo2";
            this.lblInfo2.Size = new Size(1024, 100);
            this.lblInfo2.TextAlign = ContentAlignment.TopCenter;
            this.lblInfo2.UseMnemonic = false;
            //
            // lblTimer
            //
            this.lblTimer.AutoSize = true;
            this.lblTimer.BackColor = Color.Transparent;
            this.lblTimer.Font = new Font("Segoe UI", 12f);
            this.lblTimer.ForeColor = Color.Gray;
            this.lblTimer.Location = new Point(12, 12);
            this.lblTimer.Name = "lblTimer";
            this.lblTimer.Visible = false;
            //
            // Timer1
            //
            this.Timer1.Interval = 50;
            this.Timer1.Tick += new System.EventHandler(this.Timer1_Tick);
            //
            // frmAnnounce
            //
            this.AutoScaleMode = AutoScaleMode.None;
            this.BackColor = Color.Black;
            this.ClientSize = new Size(1024, 768);
            this.Controls.Add(this.lblInfo);
            this.Controls.Add(this.lblInfo2);
            this.Controls.Add(this.lblTimer);
            this.FormBorderStyle = FormBorderStyle.None;
            this.Name = "frmAnnounce";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.Manual;
            this.Text = "Announcement";
            this.Load += new System.EventHandler(this.frmAnnounce_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal ShadowLabel lblInfo;
        internal ShadowLabel lblInfo2;
        internal Label lblTimer;
        internal Timer Timer1;
    }
}
