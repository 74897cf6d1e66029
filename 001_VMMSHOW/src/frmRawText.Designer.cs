using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace VMMSHOW
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmRawText : Form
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
            this.txtRaw = new TextBox();
            this.SuspendLayout();
            //
            // txtRaw
            //
            this.txtRaw.Dock = DockStyle.Fill;
            this.txtRaw.Font = new Font("Consolas", 9.75f);
            this.txtRaw.MaxLength = 0;
            this.txtRaw.Multiline = true;
            this.txtRaw.Name = "txtRaw";
            this.txtRaw.ReadOnly = true;
            this.txtRaw.ScrollBars = ScrollBars.Both;
            this.txtRaw.WordWrap = false;
            //
            // frmRawText
            //
            this.AutoScaleDimensions = new SizeF(7f, 15f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(640, 480);
            this.Controls.Add(this.txtRaw);
            this.Name = "frmRawText";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Song XML";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal TextBox txtRaw;
    }
}
