using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;


namespace quamenoEdit
{

    [DesignerGenerated]
    public class frmSplash : Form
    {
        private IContainer components;

        internal virtual Panel Panel1 { get; set; }

        internal virtual Label lblVersion { get; set; }

        internal virtual Label lblName { get; set; }

        internal virtual PictureBox pic1 { get; set; }

        internal virtual Label lbStatus { get; set; }

        internal virtual Label lblCopyright { get; set; }

        public frmSplash()
        {
            this.InitializeComponent();
        }

        private void frmSplash_Load(object sender, EventArgs e)
        {
            this.lblName.Text = AppInfo.Title;
            string clean = Application.ProductVersion.ToString();
            clean = clean.Remove(clean.Length - 2);
            this.lblVersion.Text = "Version " + clean;
        }

        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            // The components container is disposed only on an explicit Dispose, not from a
            // finalizer. The base call then disposes the form and its controls.
            if (disposing)
            {
                IContainer container = this.components;
                if (container != null)
                {
                    container.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmSplash));
            this.Panel1 = new Panel();
            this.lblCopyright = new Label();
            this.lbStatus = new Label();
            this.lblVersion = new Label();
            this.lblName = new Label();
            this.pic1 = new PictureBox();
            this.Panel1.SuspendLayout();
            ((ISupportInitialize)this.pic1).BeginInit();
            this.SuspendLayout();
            this.Panel1.BorderStyle = BorderStyle.FixedSingle;
            this.Panel1.Controls.Add(this.lblCopyright);
            this.Panel1.Controls.Add(this.lbStatus);
            this.Panel1.Controls.Add(this.lblVersion);
            this.Panel1.Controls.Add(this.lblName);
            this.Panel1.Controls.Add(this.pic1);
            this.Panel1.Dock = DockStyle.Fill;
            this.Panel1.Location = new Point(0, 0);
            this.Panel1.Name = "Panel1";
            this.Panel1.Size = new Size(409, 128);
            this.Panel1.TabIndex = 3;
            this.lblCopyright.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.lblCopyright.Location = new Point(22, 98);
            this.lblCopyright.Name = "lblCopyright";
            this.lblCopyright.Size = new Size(208, 23);
            this.lblCopyright.TabIndex = 6;
            this.lblCopyright.Text = "Copyright © Northwind Media, Inc. 1997-2010";
            this.lbStatus.AutoSize = true;
            this.lbStatus.Location = new Point(187, 75);
            this.lbStatus.Name = "lbStatus";
            this.lbStatus.Size = new Size(0, 13);
            this.lbStatus.TabIndex = 5;
            this.lblVersion.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.lblVersion.Location = new Point(22, 52);
            this.lblVersion.Name = "lblVersion";
            this.lblVersion.Size = new Size(208, 23);
            this.lblVersion.TabIndex = 4;
            this.lblVersion.Text = "Version 4.0.0";
            this.lblName.Font = new Font("Tahoma", 9f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.lblName.Location = new Point(22, 27);
            this.lblName.Name = "lblName";
            this.lblName.Size = new Size(208, 23);
            this.lblName.TabIndex = 3;
            this.lblName.Text = "AMPS Media Manager";
            this.pic1.Image = (Image)resources.GetObject("pic1.Image");
            this.pic1.Location = new Point(256, -1);
            this.pic1.Name = "pic1";
            this.pic1.Size = new Size(128, 128);
            this.pic1.SizeMode = PictureBoxSizeMode.StretchImage;
            this.pic1.TabIndex = 1;
            this.pic1.TabStop = false;
            this.AutoScaleDimensions = new SizeF(96f, 96f);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.BackColor = Color.White;
            this.ClientSize = new Size(409, 128);
            this.Controls.Add(this.Panel1);
            this.FormBorderStyle = FormBorderStyle.None;
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.Name = "frmSplash";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "AMPS";
            this.Panel1.ResumeLayout(false);
            this.Panel1.PerformLayout();
            ((ISupportInitialize)this.pic1).EndInit();
            base.Load += new EventHandler(this.frmSplash_Load);
            this.ResumeLayout(false);
        }
    }
}
