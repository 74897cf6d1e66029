using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;

namespace quamenoEdit;

public partial class frmVideoAnalyze : Form
{
	private IContainer components;

	internal StatusStrip StatusStrip1;

	internal ToolStripStatusLabel sbText;

	internal Button cmdCancel;

	internal Button cmdOK;

	internal ProgressBar sbProgress;

	internal Label lblProgress;

	internal Label lblProgressInfo;

	internal Label lblStatus;

	internal Label lblStatusInfo;

	internal CheckBox chkForceScan;

	internal Label lblScanProgress;

	internal CheckBox chkAnalyzeLength;

	internal Panel panelTop;

	internal Label lblLine2;

	internal Label lblSubTitle;

	internal Label lblTitle;

	internal ToolTip ToolTip1;

	[DebuggerNonUserCode]
	protected override void Dispose(bool disposing)
	{
		try
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
		}
		finally
		{
			base.Dispose(disposing);
		}
	}

	[System.Diagnostics.DebuggerStepThrough]
	private void InitializeComponent()
	{
		this.components = new System.ComponentModel.Container();
		System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(quamenoEdit.frmVideoAnalyze));
		this.StatusStrip1 = new System.Windows.Forms.StatusStrip();
		this.sbText = new System.Windows.Forms.ToolStripStatusLabel();
		this.cmdCancel = new System.Windows.Forms.Button();
		this.cmdCancel.Click += new System.EventHandler(cmdCancel_Click);
		this.cmdOK = new System.Windows.Forms.Button();
		this.cmdOK.Click += new System.EventHandler(cmdOK_Click);
		this.sbProgress = new System.Windows.Forms.ProgressBar();
		this.lblProgress = new System.Windows.Forms.Label();
		this.lblProgressInfo = new System.Windows.Forms.Label();
		this.lblStatus = new System.Windows.Forms.Label();
		this.lblStatusInfo = new System.Windows.Forms.Label();
		this.chkForceScan = new System.Windows.Forms.CheckBox();
		this.lblScanProgress = new System.Windows.Forms.Label();
		this.chkAnalyzeLength = new System.Windows.Forms.CheckBox();
		this.panelTop = new System.Windows.Forms.Panel();
		this.lblLine2 = new System.Windows.Forms.Label();
		this.lblSubTitle = new System.Windows.Forms.Label();
		this.lblTitle = new System.Windows.Forms.Label();
		this.ToolTip1 = new System.Windows.Forms.ToolTip(components);
		this.StatusStrip1.SuspendLayout();
		this.panelTop.SuspendLayout();
		base.SuspendLayout();
		this.StatusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[1]
		{
			this.sbText
		});
		this.StatusStrip1.Location = new System.Drawing.Point(0, 301);
		this.StatusStrip1.Name = "StatusStrip1";
		this.StatusStrip1.Size = new System.Drawing.Size(511, 22);
		this.StatusStrip1.TabIndex = 1;
		this.StatusStrip1.Text = "StatusStrip1";
		this.sbText.Name = "sbText";
		this.sbText.Size = new System.Drawing.Size(13, 17);
		this.sbText.Text = "0";
		this.cmdCancel.Location = new System.Drawing.Point(403, 254);
		this.cmdCancel.Margin = new System.Windows.Forms.Padding(2);
		this.cmdCancel.Name = "cmdCancel";
		this.cmdCancel.Size = new System.Drawing.Size(65, 28);
		this.cmdCancel.TabIndex = 18;
		this.cmdCancel.Text = "Cancel";
		this.cmdCancel.UseVisualStyleBackColor = true;
		this.cmdOK.Location = new System.Drawing.Point(334, 254);
		this.cmdOK.Margin = new System.Windows.Forms.Padding(2);
		this.cmdOK.Name = "cmdOK";
		this.cmdOK.Size = new System.Drawing.Size(65, 28);
		this.cmdOK.TabIndex = 17;
		this.cmdOK.Text = "Scan";
		this.cmdOK.UseVisualStyleBackColor = true;
		this.sbProgress.Location = new System.Drawing.Point(46, 218);
		this.sbProgress.Name = "sbProgress";
		this.sbProgress.Size = new System.Drawing.Size(422, 23);
		this.sbProgress.TabIndex = 16;
		this.lblProgress.AutoSize = true;
		this.lblProgress.Location = new System.Drawing.Point(104, 119);
		this.lblProgress.Name = "lblProgress";
		this.lblProgress.Size = new System.Drawing.Size(13, 13);
		this.lblProgress.TabIndex = 22;
		this.lblProgress.Text = "0";
		this.lblProgressInfo.AutoSize = true;
		this.lblProgressInfo.Location = new System.Drawing.Point(43, 119);
		this.lblProgressInfo.Name = "lblProgressInfo";
		this.lblProgressInfo.Size = new System.Drawing.Size(53, 13);
		this.lblProgressInfo.TabIndex = 21;
		this.lblProgressInfo.Text = "Progress:";
		this.lblStatus.AutoSize = true;
		this.lblStatus.Location = new System.Drawing.Point(104, 96);
		this.lblStatus.Name = "lblStatus";
		this.lblStatus.Size = new System.Drawing.Size(13, 13);
		this.lblStatus.TabIndex = 20;
		this.lblStatus.Text = "0";
		this.lblStatusInfo.AutoSize = true;
		this.lblStatusInfo.Location = new System.Drawing.Point(43, 96);
		this.lblStatusInfo.Name = "lblStatusInfo";
		this.lblStatusInfo.Size = new System.Drawing.Size(42, 13);
		this.lblStatusInfo.TabIndex = 19;
		this.lblStatusInfo.Text = "Status:";
		this.chkForceScan.AutoSize = true;
		this.chkForceScan.Location = new System.Drawing.Point(46, 190);
		this.chkForceScan.Name = "chkForceScan";
		this.chkForceScan.Size = new System.Drawing.Size(151, 17);
		this.chkForceScan.TabIndex = 24;
		this.chkForceScan.Text = "Force all tracks to analyze";
		this.ToolTip1.SetToolTip(this.chkForceScan, "Tracks are skipped when the modified timestamp of the file matches the database.  Check this box to reload all file data.");
		this.chkForceScan.UseVisualStyleBackColor = true;
		this.lblScanProgress.AutoSize = true;
		this.lblScanProgress.Location = new System.Drawing.Point(43, 262);
		this.lblScanProgress.Name = "lblScanProgress";
		this.lblScanProgress.Size = new System.Drawing.Size(117, 13);
		this.lblScanProgress.TabIndex = 25;
		this.lblScanProgress.Text = "0 processed, 0 skipped";
		this.chkAnalyzeLength.AutoSize = true;
		this.chkAnalyzeLength.Checked = true;
		this.chkAnalyzeLength.CheckState = System.Windows.Forms.CheckState.Checked;
		this.chkAnalyzeLength.Location = new System.Drawing.Point(46, 167);
		this.chkAnalyzeLength.Name = "chkAnalyzeLength";
		this.chkAnalyzeLength.Size = new System.Drawing.Size(159, 17);
		this.chkAnalyzeLength.TabIndex = 26;
		this.chkAnalyzeLength.Text = "Analyze files for play length";
		this.ToolTip1.SetToolTip(this.chkAnalyzeLength, "Some compression formats require the file data to be previewed to determine file length.  Check this box to analyze file length.");
		this.chkAnalyzeLength.UseVisualStyleBackColor = true;
		this.panelTop.BackColor = System.Drawing.Color.White;
		this.panelTop.Controls.Add(this.lblLine2);
		this.panelTop.Controls.Add(this.lblSubTitle);
		this.panelTop.Controls.Add(this.lblTitle);
		this.panelTop.Dock = System.Windows.Forms.DockStyle.Top;
		this.panelTop.Location = new System.Drawing.Point(0, 0);
		this.panelTop.Name = "panelTop";
		this.panelTop.Size = new System.Drawing.Size(511, 72);
		this.panelTop.TabIndex = 37;
		this.lblLine2.BackColor = System.Drawing.Color.DimGray;
		this.lblLine2.Dock = System.Windows.Forms.DockStyle.Bottom;
		this.lblLine2.Location = new System.Drawing.Point(0, 71);
		this.lblLine2.Name = "lblLine2";
		this.lblLine2.Size = new System.Drawing.Size(511, 1);
		this.lblLine2.TabIndex = 12;
		this.lblSubTitle.Location = new System.Drawing.Point(43, 41);
		this.lblSubTitle.Name = "lblSubTitle";
		this.lblSubTitle.Size = new System.Drawing.Size(425, 20);
		this.lblSubTitle.TabIndex = 1;
		this.lblSubTitle.Text = "Analyze files for meta data and playback properties.";
		this.lblTitle.Font = new System.Drawing.Font("Tahoma", 9f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 177);
		this.lblTitle.Location = new System.Drawing.Point(23, 9);
		this.lblTitle.Name = "lblTitle";
		this.lblTitle.Size = new System.Drawing.Size(465, 23);
		this.lblTitle.TabIndex = 0;
		this.lblTitle.Text = "Analyze Video Files";
		base.AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
		base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
		base.ClientSize = new System.Drawing.Size(511, 323);
		base.Controls.Add(this.panelTop);
		base.Controls.Add(this.chkAnalyzeLength);
		base.Controls.Add(this.lblScanProgress);
		base.Controls.Add(this.chkForceScan);
		base.Controls.Add(this.lblProgress);
		base.Controls.Add(this.lblProgressInfo);
		base.Controls.Add(this.lblStatus);
		base.Controls.Add(this.lblStatusInfo);
		base.Controls.Add(this.cmdCancel);
		base.Controls.Add(this.cmdOK);
		base.Controls.Add(this.sbProgress);
		base.Controls.Add(this.StatusStrip1);
		base.Font = new System.Drawing.Font("Tahoma", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 177);
		base.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
		base.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
		base.MaximizeBox = false;
		base.MinimizeBox = false;
		base.Name = "frmVideoAnalyze";
		base.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
		this.Text = "Analyze Video Files";
		this.StatusStrip1.ResumeLayout(false);
		this.StatusStrip1.PerformLayout();
		this.panelTop.ResumeLayout(false);
		base.Activated += new System.EventHandler(frmTagScan_Activated);
		base.FormClosing += new System.Windows.Forms.FormClosingEventHandler(frmVideoAnalyze_FormClosing);
		base.Load += new System.EventHandler(frmTagScan_Load);
		base.ResumeLayout(false);
		base.PerformLayout();
	}
}
