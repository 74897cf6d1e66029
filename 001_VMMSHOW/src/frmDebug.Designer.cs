using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using iGr = TenTec.Windows.iGridLib;

namespace VMMSHOW
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class frmDebug : Form
	{
		
		//Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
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
		
		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;
		
		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmDebug));
            this.lstDebug = new System.Windows.Forms.ListBox();
            this.StatusStrip1 = new System.Windows.Forms.StatusStrip();
            this.sbMaster = new System.Windows.Forms.ToolStripStatusLabel();
            this.lblTime = new System.Windows.Forms.ToolStripStatusLabel();
            this.sbLyrics = new System.Windows.Forms.ToolStripStatusLabel();
            this.sbLyrics2 = new System.Windows.Forms.ToolStripStatusLabel();
            this.cmRightClick = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.cmClearLog = new System.Windows.Forms.ToolStripMenuItem();
            this.cmClearLog.Click += new System.EventHandler(this.cmClearLog_Click);
            this.StatusStrip1.SuspendLayout();
            this.cmRightClick.SuspendLayout();
            this.SuspendLayout();
            //
            //lstDebug
            //
            this.lstDebug.ContextMenuStrip = this.cmRightClick;
            this.lstDebug.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lstDebug.FormattingEnabled = true;
            this.lstDebug.ItemHeight = 14;
            this.lstDebug.Location = new System.Drawing.Point(0, 0);
            this.lstDebug.Name = "lstDebug";
            this.lstDebug.Size = new System.Drawing.Size(296, 439);
            this.lstDebug.TabIndex = 22;
            //
            //StatusStrip1
            //
            this.StatusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.sbMaster, this.lblTime, this.sbLyrics, this.sbLyrics2 });
            this.StatusStrip1.Location = new System.Drawing.Point(0, 439);
            this.StatusStrip1.Name = "StatusStrip1";
            this.StatusStrip1.Size = new System.Drawing.Size(296, 24);
            this.StatusStrip1.TabIndex = 23;
            this.StatusStrip1.Text = "StatusStrip1";
            //
            //sbMaster
            //
            this.sbMaster.Name = "sbMaster";
            this.sbMaster.Size = new System.Drawing.Size(13, 19);
            this.sbMaster.Text = "0";
            // 
            // lblTime
            // 
            this.lblTime.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All;
            this.lblTime.Name = "lblTime";
            this.lblTime.Size = new System.Drawing.Size(17, 19);
            this.lblTime.Text = "0";
            //
            //sbLyrics
            //
            this.sbLyrics.Name = "sbLyrics";
            this.sbLyrics.Size = new System.Drawing.Size(22, 19);
            this.sbLyrics.Text = "---";
            //
            //sbLyrics2
            //
            this.sbLyrics2.Name = "sbLyrics2";
            this.sbLyrics2.Size = new System.Drawing.Size(22, 19);
            this.sbLyrics2.Text = "---";
            //
            //cmRightClick
            //
            this.cmRightClick.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.cmClearLog });
            this.cmRightClick.Name = "cmRightClick";
            this.cmRightClick.Size = new System.Drawing.Size(125, 26);
            //
            //cmClearLog
            //
            this.cmClearLog.Name = "cmClearLog";
            this.cmClearLog.Size = new System.Drawing.Size(124, 22);
            this.cmClearLog.Text = "Clear Log";
            //
            //frmDebug
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(7.0f, 14.0f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(296, 463);
            this.Controls.Add(this.lstDebug);
            this.Controls.Add(this.StatusStrip1);
            this.Font = new System.Drawing.Font("Segoe UI", 9.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmDebug";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Debug Messages";
            this.TopMost = true;
            this.StatusStrip1.ResumeLayout(false);
            this.StatusStrip1.PerformLayout();
            this.cmRightClick.ResumeLayout(false);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmDebug_FormClosing);
            this.Load += new System.EventHandler(this.frmDebug_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
		internal System.Windows.Forms.ListBox lstDebug;
		internal System.Windows.Forms.StatusStrip StatusStrip1;
		internal System.Windows.Forms.ToolStripStatusLabel lblTime;
		internal System.Windows.Forms.ToolStripStatusLabel sbLyrics;
        internal System.Windows.Forms.ToolStripStatusLabel sbLyrics2;
        internal System.Windows.Forms.ToolStripStatusLabel sbMaster;
        internal System.Windows.Forms.ContextMenuStrip cmRightClick;
        internal System.Windows.Forms.ToolStripMenuItem cmClearLog;
    }
	
}
