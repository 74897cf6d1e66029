using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace VMMSHOW
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmStart0 : Form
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
            this.lblSubTitle = new Label();
            this.cmdLocal = new FluentButton();
            this.lblAccess1 = new Label();
            this.cmdNetwork = new FluentButton();
            this.lblSQLite = new Label();
            this.cmdBoth = new FluentButton();
            this.lblSQL1 = new Label();
            this.btnCancel = new FluentButton();
            this.SuspendLayout();
            //
            // lblTitle
            //
            this.lblTitle.Font = new Font("Segoe UI", 14.25f, FontStyle.Bold);
            this.lblTitle.Location = new Point(20, 15);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new Size(500, 30);
            this.lblTitle.Text = "Select Display Mode";
            //
            // lblSubTitle
            //
            this.lblSubTitle.Location = new Point(20, 48);
            this.lblSubTitle.Name = "lblSubTitle";
            this.lblSubTitle.Size = new Size(500, 20);
            this.lblSubTitle.Text = "What display mode do you want to launch?";
            //
            // cmdLocal
            //
            this.cmdLocal.Variant = FluentButtonVariant.Accent;
            this.cmdLocal.Location = new Point(20, 85);
            this.cmdLocal.Name = "cmdLocal";
            this.cmdLocal.Size = new Size(220, 36);
            this.cmdLocal.TabIndex = 0;
            this.cmdLocal.Text = "   Local Display";
            this.cmdLocal.TextAlign = ContentAlignment.MiddleLeft;
            this.cmdLocal.Click += new System.EventHandler(this.cmdLocal_Click);
            //
            // lblAccess1
            //
            this.lblAccess1.Location = new Point(250, 85);
            this.lblAccess1.Name = "lblAccess1";
            this.lblAccess1.Size = new Size(270, 36);
            this.lblAccess1.Text = "Show display data on this computer.";
            this.lblAccess1.TextAlign = ContentAlignment.MiddleLeft;
            //
            // cmdNetwork
            //
            this.cmdNetwork.Location = new Point(20, 131);
            this.cmdNetwork.Name = "cmdNetwork";
            this.cmdNetwork.Size = new Size(220, 36);
            this.cmdNetwork.TabIndex = 1;
            this.cmdNetwork.Text = "   Network Display";
            this.cmdNetwork.TextAlign = ContentAlignment.MiddleLeft;
            this.cmdNetwork.Click += new System.EventHandler(this.cmdNetwork_Click);
            //
            // lblSQLite
            //
            this.lblSQLite.Location = new Point(250, 131);
            this.lblSQLite.Name = "lblSQLite";
            this.lblSQLite.Size = new Size(270, 36);
            this.lblSQLite.Text = "Transmit display data to the LAN.";
            this.lblSQLite.TextAlign = ContentAlignment.MiddleLeft;
            //
            // cmdBoth
            //
            this.cmdBoth.Location = new Point(20, 177);
            this.cmdBoth.Name = "cmdBoth";
            this.cmdBoth.Size = new Size(220, 36);
            this.cmdBoth.TabIndex = 2;
            this.cmdBoth.Text = "   Local and Network Display";
            this.cmdBoth.TextAlign = ContentAlignment.MiddleLeft;
            this.cmdBoth.Click += new System.EventHandler(this.cmdBoth_Click);
            //
            // lblSQL1
            //
            this.lblSQL1.Location = new Point(250, 177);
            this.lblSQL1.Name = "lblSQL1";
            this.lblSQL1.Size = new Size(270, 36);
            this.lblSQL1.Text = "Transmit display data to the LAN and show on this computer.";
            this.lblSQL1.TextAlign = ContentAlignment.MiddleLeft;
            //
            // btnCancel
            //
            this.btnCancel.DialogResult = DialogResult.Cancel;
            this.btnCancel.Location = new Point(420, 235);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(100, 30);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "Close";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            //
            // frmStart0
            //
            this.AutoScaleDimensions = new SizeF(7f, 15f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new Size(540, 280);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.lblSubTitle);
            this.Controls.Add(this.cmdLocal);
            this.Controls.Add(this.lblAccess1);
            this.Controls.Add(this.cmdNetwork);
            this.Controls.Add(this.lblSQLite);
            this.Controls.Add(this.cmdBoth);
            this.Controls.Add(this.lblSQL1);
            this.Controls.Add(this.btnCancel);
            this.Font = new Font("Segoe UI", 9f);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmStart0";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "AMPSvmm";
            this.Load += new System.EventHandler(this.frmStart0_Load);
            this.ResumeLayout(false);
        }

        internal Label lblTitle;
        internal Label lblSubTitle;
        internal FluentButton cmdLocal;
        internal Label lblAccess1;
        internal FluentButton cmdNetwork;
        internal Label lblSQLite;
        internal FluentButton cmdBoth;
        internal Label lblSQL1;
        internal FluentButton btnCancel;
    }
}
