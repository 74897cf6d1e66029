using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace VMMSHOW
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmValidate : Form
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
            this.lvwResults = new ListView();
            this.colKind = new ColumnHeader();
            this.colFile = new ColumnHeader();
            this.colRule = new ColumnHeader();
            this.lblSummary = new Label();
            this.btnClose = new FluentButton();
            this.SuspendLayout();
            //
            // lvwResults
            //
            this.lvwResults.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.lvwResults.Columns.AddRange(new ColumnHeader[] { this.colKind, this.colFile, this.colRule });
            this.lvwResults.FullRowSelect = true;
            this.lvwResults.Location = new Point(12, 12);
            this.lvwResults.Name = "lvwResults";
            this.lvwResults.Size = new Size(660, 300);
            this.lvwResults.TabIndex = 0;
            this.lvwResults.View = View.Details;
            this.colKind.Text = "Rule";
            this.colKind.Width = 60;
            this.colFile.Text = "Missing file";
            this.colFile.Width = 330;
            this.colRule.Text = "Condition";
            this.colRule.Width = 250;
            //
            // lblSummary
            //
            this.lblSummary.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.lblSummary.Location = new Point(12, 325);
            this.lblSummary.Name = "lblSummary";
            this.lblSummary.Size = new Size(500, 20);
            //
            // btnClose
            //
            this.btnClose.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnClose.DialogResult = DialogResult.OK;
            this.btnClose.Location = new Point(582, 320);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new Size(90, 30);
            this.btnClose.TabIndex = 1;
            this.btnClose.Text = "Close";
            //
            // frmValidate
            //
            this.AcceptButton = this.btnClose;
            this.AutoScaleDimensions = new SizeF(7f, 15f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.btnClose;
            this.ClientSize = new Size(684, 362);
            this.Controls.Add(this.lvwResults);
            this.Controls.Add(this.lblSummary);
            this.Controls.Add(this.btnClose);
            this.Font = new Font("Segoe UI", 9f);
            this.MinimizeBox = false;
            this.Name = "frmValidate";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Validate Rules";
            this.Load += new System.EventHandler(this.frmValidate_Load);
            this.ResumeLayout(false);
        }

        internal ListView lvwResults;
        internal ColumnHeader colKind;
        internal ColumnHeader colFile;
        internal ColumnHeader colRule;
        internal Label lblSummary;
        internal FluentButton btnClose;
    }
}
