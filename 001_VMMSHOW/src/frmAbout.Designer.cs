using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace VMMSHOW
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmAbout : Form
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
            this.lblTitle = new Label();
            this.lblVersion = new Label();
            this.lblCopyright = new Label();
            this.btnOK = new FluentButton();
            this.SuspendLayout();
            //
            // lblTitle
            //
            this.lblTitle.Font = new Font("Segoe UI", 14.25f, FontStyle.Bold);
            this.lblTitle.Location = new Point(20, 20);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new Size(340, 30);
            //
            // lblVersion
            //
            this.lblVersion.Location = new Point(20, 58);
            this.lblVersion.Name = "lblVersion";
            this.lblVersion.Size = new Size(340, 20);
            //
            // lblCopyright
            //
            this.lblCopyright.Location = new Point(20, 82);
            this.lblCopyright.Name = "lblCopyright";
            this.lblCopyright.Size = new Size(340, 40);
            //
            // btnOK
            //
            this.btnOK.Variant = FluentButtonVariant.Accent;
            this.btnOK.DialogResult = DialogResult.OK;
            this.btnOK.Location = new Point(270, 130);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new Size(90, 30);
            this.btnOK.TabIndex = 0;
            this.btnOK.Text = "OK";
            //
            // frmAbout
            //
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new SizeF(7f, 15f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.btnOK;
            this.ClientSize = new Size(380, 175);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.lblVersion);
            this.Controls.Add(this.lblCopyright);
            this.Controls.Add(this.btnOK);
            this.Font = new Font("Segoe UI", 9f);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmAbout";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "About";
            this.Load += new System.EventHandler(this.frmAbout_Load);
            this.ResumeLayout(false);
        }

        internal Label lblTitle;
        internal Label lblVersion;
        internal Label lblCopyright;
        internal FluentButton btnOK;
    }
}
