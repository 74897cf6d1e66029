/*
 * Scans the rows visible in the main window's library grid as a modal progress dialog, showing a
 * progress bar, counts and an estimated time remaining. Load counts the visible rows and closes at
 * once if there are none. Scan, or activation while the main form's auto-fire flag is set, runs
 * DoKickOff, which captures the checkbox options and runs DoScan on the UI thread, pumping
 * messages through Application.DoEvents. Cancel and window closing only set bWizardCancel while
 * the loop runs, and DoScan closes the form itself once the loop ends.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace quamenoEdit;

[DesignerGenerated]
public partial class frmVideoAnalyze : Form
{
	/// <summary>
	/// Public so a caller can read it after the dialog closes.
	/// </summary>
	public bool bDirty;

	private int iMaxCount;

	private bool bWizardRefresh;

	private bool bWizardCancel;

	private bool bForceScan;

	private bool bAnalyzeLength;

	private int iScanCount;

	private int iSkipCount;

	private int iBrokeCount;

	/// <summary>
	/// True only while DoScan's loop runs; FormClosing uses it to turn a close into a cancel
	/// request.
	/// </summary>
	private bool bRunning;

	public frmVideoAnalyze()
	{
		bAnalyzeLength = true;
		InitializeComponent();
	}

	private void frmTagScan_Activated(object sender, EventArgs e)
	{
		// DoScan clears this flag, so a later activation does not start a second scan.
		if (modCommon.bAutoFireWizard)
		{
			DoKickOff();
		}
	}

	private void frmTagScan_Load(object sender, EventArgs e)
	{
		iMaxCount = 0;
		lblProgressInfo.Visible = false;
		bAnalyzeLength = Conversions.ToBoolean(Properties.Settings.Default["DoAnalyzeLength"]);
		chkAnalyzeLength.Checked = bAnalyzeLength;
		// Only visible rows count, matching the rows DoScan walks, so the total fits the progress
		// display.
		foreach (iGRow row in modCommon.fMain.iGridLibrary.Rows)
		{
			if (row.Visible)
			{
				iMaxCount++;
			}
		}
		sbText.Text = "Ready to process";
		lblScanProgress.Text = "";
		if (iMaxCount == 0)
		{
			frmFancyMsgBox.ShowMsg("Nothing to do", MsgBoxStyle.OkOnly, "Zero Tracks", null);
			Close();
		}
		lblStatus.Text = "Ready to validate files";
		lblProgress.Text = "";
		sbProgress.Visible = false;
	}

	private void cmdScan_Click(object sender, EventArgs e)
	{
		lblStatus.Text = "";
		Application.DoEvents();
		DoScan();
	}

	private void DoScan()
	{
		DateTime startTime = DateTime.Now;
		int elapsed = 0;
		int remaining = 0;
		float secsPerTrack = 0f;
		cmdOK.Visible = false;
		// Cleared first so that activations raised by the DoEvents calls below do not re-enter the
		// scan.
		modCommon.bAutoFireWizard = false;
		int count = 0;
		int total = 0;
		total = iMaxCount;
		lblStatus.Text = "Working...";
		sbText.Text = "Processing " + iMaxCount + " tracks for file tags.";
		sbProgress.Visible = true;
		// The library grid is hidden during the loop, and the finally block shows it again even if
		// the loop throws.
		modCommon.fMain.iGridLibrary.Visible = false;
		bRunning = true;
		Application.DoEvents();
		try
		{
			foreach (iGRow item in modCommon.fMain.iGridLibrary.Rows)
			{
				if (!item.Visible || item.Type != iGRowType.Normal)
				{
					continue;
				}
				checked
				{
					if (bWizardCancel)
					{
						break;
					}
					iScanCount++;
					if (bWizardCancel)
					{
						break;
					}
					// The percent uses count before it is incremented, so it stays between 0 and
					// 99; for example, 50 of 200 done gives 25.
					int percent = (int)Math.Round((double)count / (double)total * 100.0);
					sbProgress.Value = percent;
					count++;
					// Refresh cadence depends on size: over 1000 rows every 100th row, 501 to 1000
					// every 25th, 101 to 500 every 10th or 25th, and under 100 every row.
					if (total > 1000 && count % 100 == 0)
					{
						bWizardRefresh = true;
					}
					else if (total < 1001 && count % 25 == 0)
					{
						bWizardRefresh = true;
					}
					else if (total < 501 && count % 10 == 0)
					{
						bWizardRefresh = true;
					}
					else if (total < 100)
					{
						bWizardRefresh = true;
					}
					if (bWizardRefresh)
					{
						bWizardRefresh = false;
						lblProgress.Text = "Processing track " + count + " of " + total;
						lblScanProgress.Text = iScanCount - iSkipCount + " processed";
						lblScanProgress.Text = lblScanProgress.Text + ", " + iSkipCount + " skipped";
						if (iBrokeCount > 0)
						{
							lblScanProgress.Text = lblScanProgress.Text + ", " + iBrokeCount + " broken";
						}
						elapsed = (int)DateAndTime.DateDiff(DateInterval.Second, startTime, DateTime.Now);
						// Dividing by iScanCount + 1 avoids division by zero; 20 s elapsed over 49
						// scanned rows gives 0.4 s/track, and 150 rows left gives 60 s, shown as
						// 1:00.
						secsPerTrack = (float)((double)elapsed / (double)(iScanCount + 1));
						remaining = (int)Math.Round(secsPerTrack * (float)(iMaxCount - count));
						if (elapsed < 5)
						{
							sbText.Text = "Calculating time remaining...";
						}
						else
						{
							sbText.Text = "Elapsed time = " + PlayTimeFormat(elapsed) + ", estimated remaining = " + PlayTimeFormat(remaining) + ". (" + Strings.Format(secsPerTrack, "0.0000") + " secs/track)";
						}
						// DoEvents is where Cancel clicks and close requests run, setting
						// bWizardCancel for the next check.
						Application.DoEvents();
					}
					if (bWizardCancel)
					{
						break;
					}
				}
			}
		}
		finally
		{
			bRunning = false;
			modCommon.fMain.iGridLibrary.Visible = true;
		}
		// Succeeds because bRunning is now false, so FormClosing no longer cancels it.
		Close();
	}

	/// <summary>
	/// Under one second gives "0:00"; 125 gives "2:05"; 3725 gives "1:02:05".
	/// </summary>
	private string PlayTimeFormat(long iSeconds)
	{
		string result = null;
		checked
		{
			if (iSeconds < 1)
			{
				return "0:00";
			}
			if (iSeconds > 3599)
			{
				result = string.Format("{0:0}", Math.Floor((double)iSeconds / 3600.0)) + ":" + string.Format("{0:00}", Math.Floor((iSeconds % 3600) / 60.0)) + ":" + string.Format("{0:00}", iSeconds % 60);
			}
			else
			{
				result = string.Format("{0:0}", Math.Floor((double)iSeconds / 60.0)) + ":" + string.Format("{0:00}", iSeconds % 60);
			}
			return result;
		}
	}

	private void cmdOK_Click(object sender, EventArgs e)
	{
		DoKickOff();
	}

	private void DoKickOff()
	{
		lblProgressInfo.Visible = true;
		lblStatus.Text = "";
		chkForceScan.Enabled = false;
		chkAnalyzeLength.Enabled = false;
		// Options are copied into fields with their checkboxes disabled, so they cannot change
		// mid-scan.
		bForceScan = chkForceScan.Checked;
		bAnalyzeLength = chkAnalyzeLength.Checked;
		modCommon.fMain.sbText.Text = "Processing tracks...";
		Application.DoEvents();
		DoScan();
	}

	private void cmdCancel_Click(object sender, EventArgs e)
	{
		bWizardCancel = true;
		Close();
	}

	private void frmVideoAnalyze_FormClosing(object sender, FormClosingEventArgs e)
	{
		if (bRunning)
		{
			bWizardCancel = true;
			// The close is refused while scanning; the loop then breaks and DoScan closes the
			// form.
			e.Cancel = true;
		}
	}
}
