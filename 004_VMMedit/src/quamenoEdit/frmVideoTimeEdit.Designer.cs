using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using System.Runtime.CompilerServices;


namespace quamenoEdit;

[DesignerGenerated]
public class frmVideoTimeEdit : Form
{
	private System.ComponentModel.IContainer components;

	public TimeSpan tsStartTime = new TimeSpan(0, 0, 30);
	public TimeSpan tsEndTime = new TimeSpan(0, 0, 45);
	private TimeSpan tsDuration = new TimeSpan(0, 0, 15);
	public int _MaxLengthMs = 600000;

	public frmVideoTimeEdit()
	{
		InitializeComponent();
	}

	private static int TimeBox(string s)
	{
		double d = Conversion.Val(s);
		return checked((int)Math.Round(Math.Max(0d, Math.Min(100000d, d))));
	}

	private void frmVideoTimeEdit_Load(object sender, EventArgs e)
	{
		ShowTimeMarkers();
		DoCalcEndTime();
		DoCalcStartTime();
		RefreshStatus();
	}

	private void ShowTimeMarkers()
	{
		txtStartMinutes.Text = Math.Floor(tsStartTime.TotalMinutes).ToString();
		txtStartSeconds.Text = tsStartTime.ToString("%s");
		txtStartMs.Text = tsStartTime.ToString("fff");
		txtEndMinutes.Text = Math.Floor(tsEndTime.TotalMinutes).ToString();
		txtEndSeconds.Text = tsEndTime.ToString("%s");
		txtEndMs.Text = tsEndTime.ToString("fff");
	}

	private void RefreshStatus()
	{
		tsDuration = tsEndTime - tsStartTime;
		sbStart.Text = "Starts " + Math.Floor(tsStartTime.TotalMinutes).ToString() + tsStartTime.ToString("\\:ss\\.fff");
		sbEnd.Text = "Ends " + Math.Floor(tsEndTime.TotalMinutes).ToString() + tsEndTime.ToString("\\:ss\\.fff");
		sbLength.Text = "Length " + Math.Floor(tsDuration.TotalMinutes).ToString() + tsDuration.ToString("\\:ss\\.fff");
		sbFull.Text = "Full Media " + new TimeSpan(0, 0, 0, 0, _MaxLengthMs).ToString();
	}

	private void txtStartMinutes_Validated(object sender, EventArgs e)
	{
		DoCalcStartTime();
	}

	private void txtStartSeconds_Validated(object sender, EventArgs e)
	{
		DoCalcStartTime();
	}

	private void txtStartMs_Validated(object sender, EventArgs e)
	{
		DoCalcStartTime();
	}

	private void txtEndMinutes_Validated(object sender, EventArgs e)
	{
		DoCalcEndTime();
	}

	private void txtEndSeconds_Validated(object sender, EventArgs e)
	{
		DoCalcEndTime();
	}

	private void txtEndMs_Validated(object sender, EventArgs e)
	{
		DoCalcEndTime();
	}

	private void txtStartMinutes_Validating(object sender, CancelEventArgs e)
	{
		if (Conversion.Val(txtStartMinutes.Text) < 0d)
		{
			txtStartMinutes.Text = "0";
		}
		if (string.IsNullOrWhiteSpace(txtStartMinutes.Text))
		{
			txtStartMinutes.Text = "0";
		}
	}

	private void txtStartSeconds_Validating(object sender, CancelEventArgs e)
	{
		if (Conversion.Val(txtStartSeconds.Text) < 0d)
		{
			txtStartSeconds.Text = "0";
		}
		if (string.IsNullOrWhiteSpace(txtStartSeconds.Text))
		{
			txtStartSeconds.Text = "0";
		}
		if (Conversion.Val(txtStartSeconds.Text) > 59d)
		{
			txtStartSeconds.Text = "59";
		}
	}

	private void txtStartMs_Validating(object sender, CancelEventArgs e)
	{
		if (Conversion.Val(txtStartMs.Text) < 0d)
		{
			txtStartMs.Text = "0";
		}
		if (string.IsNullOrWhiteSpace(txtStartMs.Text))
		{
			txtStartMs.Text = "0";
		}
		if (Conversion.Val(txtStartMs.Text) > 999d)
		{
			txtStartMs.Text = "999";
		}
	}

	private void txtEndMinutes_Validating(object sender, CancelEventArgs e)
	{
		if (Conversion.Val(txtEndMinutes.Text) < 0d)
		{
			txtEndMinutes.Text = "0";
		}
		if (string.IsNullOrWhiteSpace(txtEndMinutes.Text))
		{
			txtEndMinutes.Text = "0";
		}
	}

	private void txtEndSeconds_Validating(object sender, CancelEventArgs e)
	{
		if (Conversion.Val(txtEndSeconds.Text) < 0d)
		{
			txtEndSeconds.Text = "0";
		}
		if (string.IsNullOrWhiteSpace(txtEndSeconds.Text))
		{
			txtEndSeconds.Text = "0";
		}
		if (Conversion.Val(txtEndSeconds.Text) > 59d)
		{
			txtEndSeconds.Text = "59";
		}
	}

	private void txtEndMs_Validating(object sender, CancelEventArgs e)
	{
		if (Conversion.Val(txtEndMs.Text) < 0d)
		{
			txtEndMs.Text = "0";
		}
		if (string.IsNullOrWhiteSpace(txtEndMs.Text))
		{
			txtEndMs.Text = "0";
		}
		if (Conversion.Val(txtEndMs.Text) > 999d)
		{
			txtEndMs.Text = "999";
		}
	}

	private void DoCalcStartTime()
	{
		tsStartTime = new TimeSpan(0, 0, TimeBox(txtStartMinutes.Text), TimeBox(txtStartSeconds.Text), TimeBox(txtStartMs.Text));
		if (tsStartTime >= tsEndTime)
		{
			tsStartTime = new TimeSpan(0L);
			ShowTimeMarkers();
		}
		lblStartTime.Text = tsStartTime.ToString("g");
		RefreshStatus();
	}

	private void DoCalcEndTime()
	{
		tsEndTime = new TimeSpan(0, 0, TimeBox(txtEndMinutes.Text), TimeBox(txtEndSeconds.Text), TimeBox(txtEndMs.Text));
		if (tsEndTime.TotalMilliseconds > _MaxLengthMs)
		{
			tsEndTime = new TimeSpan(0, 0, 0, 0, _MaxLengthMs);
			ShowTimeMarkers();
		}
		if (tsEndTime <= tsStartTime)
		{
			tsEndTime = new TimeSpan(0, 0, 0, 0, _MaxLengthMs);
			ShowTimeMarkers();
		}
		lblEndTime.Text = tsEndTime.ToString("g");
		RefreshStatus();
	}

	[DebuggerNonUserCode()]
	protected override void Dispose(bool disposing)
	{
		try
		{
			if (disposing && components is not null)
			{
				components.Dispose();
			}
		}
		finally
		{
			base.Dispose(disposing);
		}
	}

	[DebuggerStepThrough()]
	private void InitializeComponent()
	{
		lblTitle = new System.Windows.Forms.Label();
		StatusStrip1 = new System.Windows.Forms.StatusStrip();
		sbStart = new System.Windows.Forms.ToolStripStatusLabel();
		sbEnd = new System.Windows.Forms.ToolStripStatusLabel();
		sbLength = new System.Windows.Forms.ToolStripStatusLabel();
		sbFull = new System.Windows.Forms.ToolStripStatusLabel();
		Label1 = new System.Windows.Forms.Label();
		Label2 = new System.Windows.Forms.Label();
		lblMinutes = new System.Windows.Forms.Label();
		lblSeconds = new System.Windows.Forms.Label();
		Label4 = new System.Windows.Forms.Label();
		cmdOK = new Infragistics.Win.Misc.UltraButton();
		cmdCancel = new Infragistics.Win.Misc.UltraButton();
		lblStartTime = new System.Windows.Forms.Label();
		lblEndTime = new System.Windows.Forms.Label();
		txtStartMinutes = new System.Windows.Forms.TextBox();
		txtStartMinutes.Validated += new EventHandler(this.txtStartMinutes_Validated);
		txtStartMinutes.Validating += new CancelEventHandler(this.txtStartMinutes_Validating);		
		txtStartSeconds = new System.Windows.Forms.TextBox();
		txtStartSeconds.Validated += new EventHandler(this.txtStartSeconds_Validated);
		txtStartSeconds.Validating += new CancelEventHandler(this.txtStartSeconds_Validating);		
		txtStartMs = new System.Windows.Forms.TextBox();
		txtStartMs.Validated += new EventHandler(this.txtStartMs_Validated);
		txtStartMs.Validating += new CancelEventHandler(this.txtStartMs_Validating);		
		txtEndMs = new System.Windows.Forms.TextBox();
		txtEndMs.Validated += new EventHandler(this.txtEndMs_Validated);
		txtEndMs.Validating += new CancelEventHandler(this.txtEndMs_Validating);		
		txtEndSeconds = new System.Windows.Forms.TextBox();
		txtEndSeconds.Validated += new EventHandler(this.txtEndSeconds_Validated);
		txtEndSeconds.Validating += new CancelEventHandler(this.txtEndSeconds_Validating);		
		txtEndMinutes = new System.Windows.Forms.TextBox();
		txtEndMinutes.Validated += new EventHandler(this.txtEndMinutes_Validated);
		txtEndMinutes.Validating += new CancelEventHandler(this.txtEndMinutes_Validating);		
		StatusStrip1.SuspendLayout();
		SuspendLayout();
		// 
		// lblTitle
		// 
		lblTitle.Location = new System.Drawing.Point(12, 9);
		lblTitle.Name = "lblTitle";
		lblTitle.Size = new System.Drawing.Size(445, 42);
		lblTitle.TabIndex = 0;
		lblTitle.Text = "Select video clip start and end times";
		lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// StatusStrip1
		// 
		StatusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {sbStart, sbEnd, sbLength, sbFull});
		StatusStrip1.Location = new System.Drawing.Point(0, 373);
		StatusStrip1.Name = "StatusStrip1";
		StatusStrip1.Size = new System.Drawing.Size(475, 22);
		StatusStrip1.SizingGrip = false;
		StatusStrip1.TabIndex = 1;
		StatusStrip1.Text = "StatusStrip1";
		// 
		// sbStart
		// 
		sbStart.Name = "sbStart";
		sbStart.Size = new System.Drawing.Size(30, 17);
		sbStart.Text = "start";
		// 
		// sbEnd
		// 
		sbEnd.Name = "sbEnd";
		sbEnd.Size = new System.Drawing.Size(27, 17);
		sbEnd.Text = "end";
		// 
		// sbLength
		// 
		sbLength.Name = "sbLength";
		sbLength.Size = new System.Drawing.Size(41, 17);
		sbLength.Text = "length";
		// 
		// sbFull
		// 
		sbFull.Name = "sbFull";
		sbFull.Size = new System.Drawing.Size(24, 17);
		sbFull.Text = "full";
		// 
		// Label1
		// 
		Label1.Font = new System.Drawing.Font("Tahoma", 9.0f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(0));
		Label1.Location = new System.Drawing.Point(57, 71);
		Label1.Name = "Label1";
		Label1.Size = new System.Drawing.Size(154, 16);
		Label1.TabIndex = 4;
		Label1.Text = "Start Time";
		Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// Label2
		// 
		Label2.Font = new System.Drawing.Font("Tahoma", 9.0f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(0));
		Label2.Location = new System.Drawing.Point(258, 71);
		Label2.Name = "Label2";
		Label2.Size = new System.Drawing.Size(154, 16);
		Label2.TabIndex = 5;
		Label2.Text = "End Time";
		Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// lblMinutes
		// 
		lblMinutes.Location = new System.Drawing.Point(184, 133);
		lblMinutes.Name = "lblMinutes";
		lblMinutes.Size = new System.Drawing.Size(100, 23);
		lblMinutes.TabIndex = 6;
		lblMinutes.Text = "Minutes";
		lblMinutes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// lblSeconds
		// 
		lblSeconds.Location = new System.Drawing.Point(184, 168);
		lblSeconds.Name = "lblSeconds";
		lblSeconds.Size = new System.Drawing.Size(100, 23);
		lblSeconds.TabIndex = 7;
		lblSeconds.Text = "Seconds";
		lblSeconds.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// Label4
		// 
		Label4.Location = new System.Drawing.Point(184, 203);
		Label4.Name = "Label4";
		Label4.Size = new System.Drawing.Size(100, 23);
		Label4.TabIndex = 8;
		Label4.Text = "Ms";
		Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// cmdOK
		// 
		cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
		cmdOK.Location = new System.Drawing.Point(136, 288);
		cmdOK.Name = "cmdOK";
		cmdOK.Size = new System.Drawing.Size(75, 39);
		cmdOK.TabIndex = 9;
		cmdOK.Text = "OK";
		// 
		// cmdCancel
		// 
		cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
		cmdCancel.Location = new System.Drawing.Point(261, 288);
		cmdCancel.Name = "cmdCancel";
		cmdCancel.Size = new System.Drawing.Size(75, 39);
		cmdCancel.TabIndex = 10;
		cmdCancel.Text = "Cancel";
		// 
		// lblStartTime
		// 
		lblStartTime.Location = new System.Drawing.Point(57, 96);
		lblStartTime.Name = "lblStartTime";
		lblStartTime.Size = new System.Drawing.Size(154, 16);
		lblStartTime.TabIndex = 11;
		lblStartTime.Text = "0:00.000";
		lblStartTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// lblEndTime
		// 
		lblEndTime.Location = new System.Drawing.Point(258, 96);
		lblEndTime.Name = "lblEndTime";
		lblEndTime.Size = new System.Drawing.Size(154, 16);
		lblEndTime.TabIndex = 12;
		lblEndTime.Text = "0:00.000";
		lblEndTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// txtStartMinutes
		// 
		txtStartMinutes.Location = new System.Drawing.Point(112, 133);
		txtStartMinutes.MaxLength = 4;
		txtStartMinutes.Name = "txtStartMinutes";
		txtStartMinutes.Size = new System.Drawing.Size(42, 22);
		txtStartMinutes.TabIndex = 13;
		txtStartMinutes.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
		// 
		// txtStartSeconds
		// 
		txtStartSeconds.Location = new System.Drawing.Point(112, 169);
		txtStartSeconds.MaxLength = 3;
		txtStartSeconds.Name = "txtStartSeconds";
		txtStartSeconds.Size = new System.Drawing.Size(42, 22);
		txtStartSeconds.TabIndex = 14;
		txtStartSeconds.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
		// 
		// txtStartMs
		// 
		txtStartMs.Location = new System.Drawing.Point(112, 204);
		txtStartMs.MaxLength = 4;
		txtStartMs.Name = "txtStartMs";
		txtStartMs.Size = new System.Drawing.Size(42, 22);
		txtStartMs.TabIndex = 15;
		txtStartMs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
		// 
		// txtEndMs
		// 
		txtEndMs.Location = new System.Drawing.Point(310, 204);
		txtEndMs.MaxLength = 4;
		txtEndMs.Name = "txtEndMs";
		txtEndMs.Size = new System.Drawing.Size(42, 22);
		txtEndMs.TabIndex = 18;
		txtEndMs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
		// 
		// txtEndSeconds
		// 
		txtEndSeconds.Location = new System.Drawing.Point(310, 169);
		txtEndSeconds.MaxLength = 3;
		txtEndSeconds.Name = "txtEndSeconds";
		txtEndSeconds.Size = new System.Drawing.Size(42, 22);
		txtEndSeconds.TabIndex = 17;
		txtEndSeconds.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
		// 
		// txtEndMinutes
		// 
		txtEndMinutes.Location = new System.Drawing.Point(310, 133);
		txtEndMinutes.MaxLength = 4;
		txtEndMinutes.Name = "txtEndMinutes";
		txtEndMinutes.Size = new System.Drawing.Size(42, 22);
		txtEndMinutes.TabIndex = 16;
		txtEndMinutes.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
		//
		// frmVideoTimeEdit
		// 
		AutoScaleDimensions = new System.Drawing.SizeF(96.0f, 96.0f);
		AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
		CancelButton = cmdCancel;
		ClientSize = new System.Drawing.Size(475, 395);
		Controls.Add(txtEndMs);
		Controls.Add(txtEndSeconds);
		Controls.Add(txtEndMinutes);
		Controls.Add(txtStartMs);
		Controls.Add(txtStartSeconds);
		Controls.Add(txtStartMinutes);
		Controls.Add(lblEndTime);
		Controls.Add(lblStartTime);
		Controls.Add(cmdCancel);
		Controls.Add(cmdOK);
		Controls.Add(Label4);
		Controls.Add(lblSeconds);
		Controls.Add(lblMinutes);
		Controls.Add(Label2);
		Controls.Add(Label1);
		Controls.Add(StatusStrip1);
		Controls.Add(lblTitle);
		Font = new System.Drawing.Font("Tahoma", 9.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(0));
		FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
		Name = "frmVideoTimeEdit";
		ShowInTaskbar = false;
		Text = "Set Time Markers";
		StatusStrip1.ResumeLayout(false);
		StatusStrip1.PerformLayout();
		Load += new EventHandler(frmVideoTimeEdit_Load);
		ResumeLayout(false);
		PerformLayout();
	}

	internal Infragistics.Win.Misc.UltraButton cmdCancel;
	internal Infragistics.Win.Misc.UltraButton cmdOK;
	internal System.Windows.Forms.Label Label1;
	internal System.Windows.Forms.Label Label2;
	internal System.Windows.Forms.Label Label4;
	internal System.Windows.Forms.Label lblEndTime;
	internal System.Windows.Forms.Label lblMinutes;
	internal System.Windows.Forms.Label lblSeconds;
	internal System.Windows.Forms.Label lblStartTime;
	internal System.Windows.Forms.Label lblTitle;
	internal System.Windows.Forms.StatusStrip StatusStrip1;
	internal System.Windows.Forms.ToolStripStatusLabel sbEnd;
	internal System.Windows.Forms.ToolStripStatusLabel sbLength;
	internal System.Windows.Forms.ToolStripStatusLabel sbStart;
	internal System.Windows.Forms.TextBox txtEndMinutes;
	internal System.Windows.Forms.TextBox txtEndMs;
	internal System.Windows.Forms.TextBox txtEndSeconds;
	internal System.Windows.Forms.TextBox txtStartMinutes;
	internal System.Windows.Forms.TextBox txtStartMs;
	internal System.Windows.Forms.TextBox txtStartSeconds;
	internal System.Windows.Forms.ToolStripStatusLabel sbFull;
}
