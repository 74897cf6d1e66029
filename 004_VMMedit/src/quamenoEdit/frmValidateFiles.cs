/*
 * Counts the visible normal rows of the main library grid, then validates each one through
 * modTasks.TaskValidateRow and can remove the broken ones from the database. The scan runs on the
 * UI thread inside DoValidate and pumps messages with Application.DoEvents, so Cancel and the
 * close box can set bWizardCancel, which the loop checks between rows. Broken row IDs and target
 * paths are collected for each run and read only after the loop, for the removal prompt. Both a
 * finished and a cancelled run end by closing the form.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace quamenoEdit
{
    // File validation: reload every visible track and detect broken picture files / video.
    // Rows are checked one by one on the UI thread; the library grid is hidden while scanning.
    [DesignerGenerated()]
    public partial class frmValidateFiles : Form
    {
        /// <summary>
        /// Set as soon as a scan starts, whether or not anything is later found or removed.
        /// </summary>
        public bool bDirty;
        /// <summary>
        /// iMaxCount is the number of visible normal rows counted on load, used as the progress
        /// total and in the time estimate.
        /// </summary>
        private int iMaxCount, iFoundCount;
        private bool bWizardRefresh;
        /// <summary>
        /// Set by Cancel or by a close attempt; the loop polls it before, after and at the end of
        /// each row.
        /// </summary>
        private bool bWizardCancel;
        private int iSkipCount;
        private int iBrokeCount;
        /// <summary>
        /// True only while the loop runs; FormClosing uses it to turn a close into a cancel
        /// request.
        /// </summary>
        private bool bRunning;
        private bool bAnalyzeFormat;
        private bool bAnalyzeLength;

        // Last scan results (broken / duds), kept for the Remove step.
        private readonly List<int> brokenIDs = new List<int>();
        /// <summary>
        /// Case-insensitive, so paths differing only in case count once; when its size differs from
        /// brokenIDs, several rows share a file.
        /// </summary>
        private readonly HashSet<string> brokenFiles = new HashSet<string>(StringComparer.OrdinalIgnoreCase);

        public frmValidateFiles()
        {
            InitializeComponent();
        }

        /// <summary>
        /// While scanning, the close is refused and becomes a cancel request; DoValidate calls
        /// Close again after the loop, when bRunning is false and the close goes through.
        /// </summary>
        private void frmValidateFiles_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (bRunning)
            {
                bWizardCancel = true;
                e.Cancel = true;
                return;
            }
        }

        private void frmTagScan_Load(object sender, EventArgs e)
        {
            iMaxCount = 0;
            lblProgressInfo.Visible = false;

            // Rows are counted one by one, but the status line reports distinct target paths
            // ignoring case, with a missing target counted as an empty path.
            var seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (iGRow row in modCommon.fMain.iGridLibrary.Rows)
            {
                if (row.Visible && row.Type == iGRowType.Normal)
                {
                    iMaxCount += 1;
                    seen.Add(row.Cells["target"].Text ?? "");
                }
            }
            sbText.Text = "Ready to validate " + seen.Count + " files.";
            lblValidateProgress.Text = "";
            if (iMaxCount == 0)
            {
                frmFancyMsgBox.ShowMsg("Nothing to do", MsgBoxStyle.OkOnly, "Zero Tracks", null);
                this.Close();
            }

            lblStatus.Text = "Ready to validate";
            lblProgress.Text = "";
            sbProgress.Visible = false;
        }

        private void DoValidate()
        {
            DateTime dStart = DateTime.Now;
            int iElapsed = 0;
            int iRemaining = 0;
            float fRatio = 0f;

            // Hiding the Validate button keeps it from being clicked again while DoEvents pumps
            // input during the scan.
            cmdOK.Visible = false;
            bDirty = true;
            modCommon.bAutoFireWizard = false;

            int iCount = 0;
            int iTotal = iMaxCount;

            lblStatus.Text = "Validating files...";
            sbText.Text = "Validating " + iMaxCount + " files.";
            sbProgress.Visible = true;
            Application.DoEvents();

            iBrokeCount = 0;
            iSkipCount = 0;
            brokenIDs.Clear();
            brokenFiles.Clear();

            bRunning = true;
            // The grid is restored in the finally block, so it comes back even if a row check
            // throws.
            modCommon.fMain.iGridLibrary.Visible = false;
            try
            {
                foreach (iGRow row in modCommon.fMain.iGridLibrary.Rows)
                {
                    if (row.Visible && row.Type == iGRowType.Normal)
                    {
                        if (bWizardCancel) break;

                        // Skipped rows are only counted, while broken rows keep their ID, parsed
                        // with Val and rounded, plus their target path for the removal step.
                        modTasks.ScanResult result = modTasks.TaskValidateRow(row);
                        if (result == modTasks.ScanResult.Skipped)
                        {
                            iSkipCount += 1;
                        }
                        else if (result == modTasks.ScanResult.Broken)
                        {
                            iBrokeCount += 1;
                            brokenIDs.Add((int)Math.Round(Conversion.Val(row.Cells["ID"].Text)));
                            brokenFiles.Add(row.Cells["target"].Text ?? "");
                        }

                        if (bWizardCancel) break;

                        // Uses the count from before this row, so the value starts at 0 and stays
                        // just under 100 until rounding.
                        int iPercent = (int)Math.Round(iCount / (double)iTotal * 100.0);
                        sbProgress.Value = iPercent;
                        iCount += 1;

                        // How often the display refreshes depends on the row count: over 1000 rows
                        // every 100th row, up to 1000 rows every 25th, under 501 rows also every
                        // 10th, and under 100 rows every row. With 300 rows, row 30 refreshes
                        // through the third branch.
                        if (iTotal > 1000 && iCount % 100 == 0)
                            bWizardRefresh = true;
                        else if (iTotal < 1001 && iCount % 25 == 0)
                            bWizardRefresh = true;
                        else if (iTotal < 501 && iCount % 10 == 0)
                            bWizardRefresh = true;
                        else if (iTotal < 100)
                            bWizardRefresh = true;

                        if (bWizardRefresh)
                        {
                            bWizardRefresh = false;

                            lblProgress.Text = "Validating file " + iCount + " of " + iTotal;
                            if (iBrokeCount == 1)
                                lblValidateProgress.Text = iBrokeCount + " broken file";
                            else
                                lblValidateProgress.Text = iBrokeCount + " broken files";
                            if (iSkipCount > 0)
                                lblValidateProgress.Text += ", " + iSkipCount + " skipped (drive not available)";

                            iElapsed = (int)DateAndTime.DateDiff(DateInterval.Second, dStart, DateTime.Now);
                            // iCount is at least 1 here, so the ratio is defined; 20 s after 200
                            // of 1000 rows gives 0.1 s per row and 0.1 * 800 = 80 s remaining.
                            fRatio = (float)((double)iElapsed / iCount);
                            iRemaining = (int)Math.Round(fRatio * (iMaxCount - iCount));

                            // The estimate stays hidden for the first 5 s, shows a placeholder
                            // while under half done, and is displayed from 10 s on.
                            if (iElapsed < 5)
                            {
                                sbText.Text = "";
                            }
                            else if (iElapsed < 10)
                            {
                                if (iPercent < 50)
                                    sbText.Text = "Calculating time remaining...";
                            }
                            else
                            {
                                sbText.Text = "Elapsed time = " + PlayTimeFormat(iElapsed) + ", estimated remaining = " + PlayTimeFormat(iRemaining) + ". (" + Strings.Format(fRatio, "0.0000") + " secs/track)";
                            }

                            Application.DoEvents();
                        }

                        if (bWizardCancel) break;
                    }
                }
            }
            finally
            {
                bRunning = false;
                modCommon.fMain.iGridLibrary.Visible = true;
            }

            // A cancelled run closes without offering removal, even if broken rows were found.
            if (bWizardCancel)
            {
                Close();
                return;
            }

            if (chkAutoDel.Checked && brokenIDs.Count > 0)
            {
                // The row count is added only when it differs from the number of distinct files,
                // which happens when several rows share a target.
                string sKillMsg = "Remove " + brokenFiles.Count + " missing file(s)" + (brokenIDs.Count != brokenFiles.Count ? " (" + brokenIDs.Count + " rows)" : "") + " from the library?";
                if (iSkipCount > 0)
                    sKillMsg += "\r\n\r\n" + iSkipCount + " file(s) on drives that are not available were skipped and will be kept.";

                // DefaultButton2 makes No the default answer.
                if (frmFancyMsgBox.ShowMsg(sKillMsg, MsgBoxStyle.YesNo | MsgBoxStyle.DefaultButton2, "Remove missing files", null) == MsgBoxResult.Yes)
                {
                    int iRemoveFails = 0;
                    foreach (var id in brokenIDs)
                    {
                        // Each removal has its own try, so a failure is logged and counted without
                        // stopping the rest.
                        try { DBStuff.dbRemoveTrack(id); }
                        catch (Exception exj) { modCommon.LogError(exj, "frmValidateFiles remove " + id); iRemoveFails += 1; }
                    }
                    if (iRemoveFails == 0)
                        frmFancyMsgBox.ShowMsg(brokenIDs.Count + " missing row(s) removed from library", MsgBoxStyle.OkOnly, "Invalid files removed", null);
                    else
                        frmFancyMsgBox.ShowMsg((brokenIDs.Count - iRemoveFails) + " missing row(s) removed; " + iRemoveFails + " could not be removed.", MsgBoxStyle.OkOnly, "Invalid files removed", null);
                }
            }

            Close();
        }

        /// <summary>
        /// Formats seconds as m:ss, or as h:mm:ss from one hour up; 125 gives 2:05, 3725 gives
        /// 1:02:05, and anything under 1 gives 0:00.
        /// </summary>
        private string PlayTimeFormat(long iSeconds)
        {
            string sFormat = null;

            if (iSeconds < 1L)
            {
                sFormat = "0:00";
                return sFormat;
            }

            if (iSeconds > 3599L)
                sFormat = Strings.Format(Math.Floor(iSeconds / 3600d), "0") + ":" + Strings.Format(Math.Floor((iSeconds % 3600) / 60d), "00") + ":" + Strings.Format(iSeconds % 60, "00");
            else
                sFormat = Strings.Format(Math.Floor(iSeconds / 60d), "0") + ":" + Strings.Format(iSeconds % 60, "00");

            return sFormat;
        }

        private void cmdOK_Click(object sender, EventArgs e)
        {
            // Locking the checkbox keeps the removal choice read after the scan equal to what was
            // shown during it.
            chkAutoDel.Enabled = false;
            lblStatus.Text = "";
            lblProgressInfo.Visible = true;
            modCommon.fMain.sbText.Text = "Validating files...";
            Application.DoEvents();
            DoValidate();
        }

        /// <summary>
        /// During a scan FormClosing refuses this Close, so the flag stops the loop and DoValidate
        /// closes the form afterwards.
        /// </summary>
        private void cmdCancel_Click(object sender, EventArgs e)
        {
            bWizardCancel = true;
            Close();
        }
    }
}
