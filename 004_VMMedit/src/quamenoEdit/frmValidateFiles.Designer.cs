using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace quamenoEdit
{
    public partial class frmValidateFiles
    {
        private IContainer components;

        internal StatusStrip StatusStrip1;
        internal ToolStripStatusLabel sbText;
        internal Label lblValidateProgress;
        internal Label lblProgress;
        internal Label lblProgressInfo;
        internal Label lblStatus;
        internal Label lblStatusInfo;
        internal Button cmdCancel;
        internal Button cmdOK;
        internal ProgressBar sbProgress;
        internal Panel panelTop;
        internal Label lblLine2;
        internal Label lblSubTitle;
        internal Label lblTitle;
        internal CheckBox chkAutoDel;

        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmValidateFiles));
            this.StatusStrip1 = new StatusStrip();
            this.sbText = new ToolStripStatusLabel();
            this.lblValidateProgress = new Label();
            this.lblProgress = new Label();
            this.lblProgressInfo = new Label();
            this.lblStatus = new Label();
            this.lblStatusInfo = new Label();
            this.cmdCancel = new Button();
            this.cmdOK = new Button();
            this.sbProgress = new ProgressBar();
            this.panelTop = new Panel();
            this.lblLine2 = new Label();
            this.lblSubTitle = new Label();
            this.lblTitle = new Label();
            this.chkAutoDel = new CheckBox();
            this.StatusStrip1.SuspendLayout();
            this.panelTop.SuspendLayout();
            this.SuspendLayout();
            //
            // StatusStrip1
            //
            this.StatusStrip1.Items.AddRange(new ToolStripItem[] { this.sbText });
            this.StatusStrip1.Location = new Point(0, 306);
            this.StatusStrip1.Name = "StatusStrip1";
            this.StatusStrip1.Size = new Size(500, 22);
            this.StatusStrip1.SizingGrip = false;
            this.StatusStrip1.TabIndex = 2;
            this.StatusStrip1.Text = "StatusStrip1";
            //
            // sbText
            //
            this.sbText.Name = "sbText";
            this.sbText.Size = new Size(13, 17);
            this.sbText.Text = "0";
            //
            // lblValidateProgress
            //
            this.lblValidateProgress.AutoSize = true;
            this.lblValidateProgress.Location = new Point(43, 213);
            this.lblValidateProgress.Name = "lblValidateProgress";
            this.lblValidateProgress.Size = new Size(108, 13);
            this.lblValidateProgress.TabIndex = 34;
            this.lblValidateProgress.Text = "0 scanned, 0 skipped";
            //
            // lblProgress
            //
            this.lblProgress.AutoSize = true;
            this.lblProgress.Location = new Point(104, 129);
            this.lblProgress.Name = "lblProgress";
            this.lblProgress.Size = new Size(13, 13);
            this.lblProgress.TabIndex = 32;
            this.lblProgress.Text = "0";
            //
            // lblProgressInfo
            //
            this.lblProgressInfo.AutoSize = true;
            this.lblProgressInfo.Location = new Point(43, 129);
            this.lblProgressInfo.Name = "lblProgressInfo";
            this.lblProgressInfo.Size = new Size(53, 13);
            this.lblProgressInfo.TabIndex = 31;
            this.lblProgressInfo.Text = "Progress:";
            //
            // lblStatus
            //
            this.lblStatus.AutoSize = true;
            this.lblStatus.Location = new Point(104, 106);
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new Size(13, 13);
            this.lblStatus.TabIndex = 30;
            this.lblStatus.Text = "0";
            //
            // lblStatusInfo
            //
            this.lblStatusInfo.AutoSize = true;
            this.lblStatusInfo.Location = new Point(43, 106);
            this.lblStatusInfo.Name = "lblStatusInfo";
            this.lblStatusInfo.Size = new Size(42, 13);
            this.lblStatusInfo.TabIndex = 29;
            this.lblStatusInfo.Text = "Status:";
            //
            // cmdCancel
            //
            this.cmdCancel.Location = new Point(403, 260);
            this.cmdCancel.Margin = new Padding(2);
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Size = new Size(65, 28);
            this.cmdCancel.TabIndex = 28;
            this.cmdCancel.Text = "Cancel";
            this.cmdCancel.UseVisualStyleBackColor = true;
            this.cmdCancel.Click += new EventHandler(this.cmdCancel_Click);
            //
            // cmdOK
            //
            this.cmdOK.Location = new Point(334, 260);
            this.cmdOK.Margin = new Padding(2);
            this.cmdOK.Name = "cmdOK";
            this.cmdOK.Size = new Size(65, 28);
            this.cmdOK.TabIndex = 27;
            this.cmdOK.Text = "Validate";
            this.cmdOK.UseVisualStyleBackColor = true;
            this.cmdOK.Click += new EventHandler(this.cmdOK_Click);
            //
            // sbProgress
            //
            this.sbProgress.Location = new Point(42, 162);
            this.sbProgress.Name = "sbProgress";
            this.sbProgress.Size = new Size(426, 23);
            this.sbProgress.TabIndex = 26;
            //
            // panelTop
            //
            this.panelTop.BackColor = Color.White;
            this.panelTop.Controls.Add(this.lblLine2);
            this.panelTop.Controls.Add(this.lblSubTitle);
            this.panelTop.Controls.Add(this.lblTitle);
            this.panelTop.Dock = DockStyle.Top;
            this.panelTop.Location = new Point(0, 0);
            this.panelTop.Name = "panelTop";
            this.panelTop.Size = new Size(500, 72);
            this.panelTop.TabIndex = 36;
            //
            // lblLine2
            //
            this.lblLine2.BackColor = Color.DimGray;
            this.lblLine2.Dock = DockStyle.Bottom;
            this.lblLine2.Location = new Point(0, 71);
            this.lblLine2.Name = "lblLine2";
            this.lblLine2.Size = new Size(500, 1);
            this.lblLine2.TabIndex = 12;
            //
            // lblSubTitle
            //
            this.lblSubTitle.Location = new Point(43, 41);
            this.lblSubTitle.Name = "lblSubTitle";
            this.lblSubTitle.Size = new Size(425, 20);
            this.lblSubTitle.TabIndex = 1;
            this.lblSubTitle.Text = "Verify that the pictures in the media library can be opened.";
            //
            // lblTitle
            //
            this.lblTitle.Font = new Font("Tahoma", 9f, FontStyle.Bold, GraphicsUnit.Point, (byte)177);
            this.lblTitle.Location = new Point(23, 9);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new Size(465, 23);
            this.lblTitle.TabIndex = 0;
            this.lblTitle.Text = "Validate Picture Files";
            //
            // chkAutoDel
            //
            this.chkAutoDel.AutoSize = true;
            this.chkAutoDel.Location = new Point(46, 267);
            this.chkAutoDel.Name = "chkAutoDel";
            this.chkAutoDel.Size = new Size(188, 17);
            this.chkAutoDel.TabIndex = 37;
            this.chkAutoDel.Text = "Remove invalid tracks from library";
            this.chkAutoDel.UseVisualStyleBackColor = true;
            //
            // frmValidateFiles
            //
            this.AutoScaleDimensions = new SizeF(96f, 96f);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.ClientSize = new Size(500, 328);
            this.Controls.Add(this.chkAutoDel);
            this.Controls.Add(this.panelTop);
            this.Controls.Add(this.lblValidateProgress);
            this.Controls.Add(this.lblProgress);
            this.Controls.Add(this.lblProgressInfo);
            this.Controls.Add(this.lblStatus);
            this.Controls.Add(this.lblStatusInfo);
            this.Controls.Add(this.cmdCancel);
            this.Controls.Add(this.cmdOK);
            this.Controls.Add(this.sbProgress);
            this.Controls.Add(this.StatusStrip1);
            this.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "frmValidateFiles";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Validate Pictures";
            this.StatusStrip1.ResumeLayout(false);
            this.StatusStrip1.PerformLayout();
            this.panelTop.ResumeLayout(false);
            this.FormClosing += new FormClosingEventHandler(this.frmValidateFiles_FormClosing);
            this.Load += new EventHandler(this.frmTagScan_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
