using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace VMMSHOW
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmHostConfig : Form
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
            this.lblSID = new Label();
            this.txtSID = new TextBox();
            this.grpPort = new GroupBox();
            this.op8081 = new RadioButton();
            this.op8082 = new RadioButton();
            this.op8083 = new RadioButton();
            this.btnOK = new FluentButton();
            this.btnCancel = new FluentButton();
            this.grpPort.SuspendLayout();
            this.SuspendLayout();
            //
            // lblSID
            //
            this.lblSID.Location = new Point(15, 18);
            this.lblSID.Name = "lblSID";
            this.lblSID.Size = new Size(90, 20);
            this.lblSID.Text = "System ID:";
            //
            // txtSID
            //
            this.txtSID.Location = new Point(110, 15);
            this.txtSID.Name = "txtSID";
            this.txtSID.Size = new Size(120, 23);
            this.txtSID.TabIndex = 0;
            //
            // grpPort
            //
            this.grpPort.Controls.Add(this.op8081);
            this.grpPort.Controls.Add(this.op8082);
            this.grpPort.Controls.Add(this.op8083);
            this.grpPort.Location = new Point(15, 50);
            this.grpPort.Name = "grpPort";
            this.grpPort.Size = new Size(215, 105);
            this.grpPort.TabIndex = 1;
            this.grpPort.TabStop = false;
            this.grpPort.Text = "Network Channel";
            //
            // op8081
            //
            this.op8081.Location = new Point(15, 22);
            this.op8081.Name = "op8081";
            this.op8081.Size = new Size(180, 24);
            this.op8081.Text = "Channel 1 (port 8081)";
            //
            // op8082
            //
            this.op8082.Location = new Point(15, 48);
            this.op8082.Name = "op8082";
            this.op8082.Size = new Size(180, 24);
            this.op8082.Text = "Channel 2 (port 8082)";
            //
            // op8083
            //
            this.op8083.Location = new Point(15, 74);
            this.op8083.Name = "op8083";
            this.op8083.Size = new Size(180, 24);
            this.op8083.Text = "Channel 3 (port 8083)";
            //
            // btnOK
            //
            this.btnOK.Variant = FluentButtonVariant.Accent;
            this.btnOK.DialogResult = DialogResult.OK;
            this.btnOK.Location = new Point(40, 170);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new Size(90, 30);
            this.btnOK.TabIndex = 2;
            this.btnOK.Text = "OK";
            //
            // btnCancel
            //
            this.btnCancel.DialogResult = DialogResult.Cancel;
            this.btnCancel.Location = new Point(140, 170);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(90, 30);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "Cancel";
            //
            // frmHostConfig
            //
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new SizeF(7f, 15f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new Size(250, 215);
            this.Controls.Add(this.lblSID);
            this.Controls.Add(this.txtSID);
            this.Controls.Add(this.grpPort);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.Font = new Font("Segoe UI", 9f);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmHostConfig";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "AMPSvmm Options";
            this.grpPort.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal Label lblSID;
        internal TextBox txtSID;
        internal GroupBox grpPort;
        internal RadioButton op8081;
        internal RadioButton op8082;
        internal RadioButton op8083;
        internal FluentButton btnOK;
        internal FluentButton btnCancel;
    }
}
