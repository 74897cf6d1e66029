/*
 * The main window of the media rules editor. It loads media rows from the database into the
 * library grid and filters them on a background worker. It shows the current row's picture or
 * video preview with its display rule in the side panel, and it edits, renames, removes and
 * exports rows. A filter change travels from TextChanged to DoFilterRequest, which snapshots the
 * cells on the UI thread; bgwData runs DoFilter, and RunWorkerCompleted stores bShown and applies
 * it through DoShowVisible. tmrRequests reissues deferred requests and tmrAutoWidth resizes
 * columns afterwards. Preview state lives in LiveTrack and myPreviewPlayer, which preview, stop,
 * mark and clip-edit all share, so PreparePlayer must run in Load before any row refresh.
 */
using System;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinTabControl;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;
using System.Collections.Generic;
using ABX.VideoPlayer;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;
using System.Xml;
using System.Drawing;
using System.ComponentModel;
using System.IO;
using System.Threading;
using static quamenoEdit.modCommon;
using quamenoRules;
using static quamenoEdit.modReg;
using static quamenoEdit.modTasks;
using static quamenoEdit.modPictures;
using static quamenoEdit.modTraverse;
using static quamenoEdit.modCCD;
using Microsoft.VisualBasic.FileIO;
using DrawingImage = System.Drawing.Image;
using FileAttributes = System.IO.FileAttributes;

namespace quamenoEdit
{
	[DesignerGenerated()]
	public partial class frmMain : Form
    {
        /// <summary>
        /// Created in PreparePlayer and rendering into pnlVideo. Many methods (ClearSidePanel,
        /// CurRowChanged, TimeMark) use it without a null check, so it has to exist before the
        /// first row change or sidebar refresh. DoShutDown unhooks its events and disposes it.
        /// </summary>
        ABX.VideoPlayer.Player myPreviewPlayer;
        /// <summary>
        /// Ties myPreviewPlayer to the trackPreviewPlayer trackbar; it is created once in
        /// PreparePlayer.
        /// </summary>
        PositionSlider previewSlider;
        /// <summary>
        /// Set only when DoMediaPlay finds audio-only media. Its Image becomes pnlVideo's
        /// background, which is why DisposeMetadata clears that background before disposing it.
        /// </summary>
        ABX.VideoPlayer.Metadata myMetadata;
        /// <summary>
        /// State of the preview in progress: full path, clip flag, clip start and end, current
        /// position in seconds and milliseconds, and the playing and paused flags. DoStopMedia and
        /// DoFireStop trust its IsPlaying flag, so it must be kept in step with the player.
        /// </summary>
        MediaTrack LiveTrack;
        /// <summary>
        /// Reset to false in DoPlayerEnded.
        /// </summary>
        private bool bEnding;
        private bool IsError;
        /// <summary>
        /// Incremented on every DoMediaPlay call, including calls that only resume a paused track.
        /// </summary>
        private int iPlayCount;
        /// <summary>
        /// Starts true, so previews play silently until the Mute button is used. DoMediaPlay and
        /// CheckSetMute turn it into a volume of 0 or 1, and DoEditClipTime passes it to the clip
        /// dialog.
        /// </summary>
        private bool bMutePlayer = true;
        /// <summary>
        /// Clip bounds built by DoTryPreview from the row's start and duration cells and consumed
        /// by DoMediaPlay. DoEditClipTime overwrites them with the values accepted in the clip
        /// dialog.
        /// </summary>
        private TimeSpan tsClipStartTime;
        private TimeSpan tsClipEndTime;
        private int myRowBookmark;
        /// <summary>
        /// Counters filled by DoCountRows: iTrackCount counts normal rows only, iTotalRows counts
        /// every row including group headers, and iVisibleRows is recomputed by DoShowVisible after
        /// each filter pass.
        /// </summary>
        private int iTrackCount = 0;
        private int iTotalRows = 0;
        private int iVisibleRows = 0;
        /// <summary>
        /// Raised by DoFilterReset while it blanks the three search boxes, so their three
        /// TextChanged events don't each start a filter request.
        /// </summary>
        private bool bBlockFilter = false;
        private bool bWorkerBusy;
        /// <summary>
        /// Set when a request arrives while bgwData is still running, or when a finished result no
        /// longer matches the grid's row count. tmrRequests turns it back into a request, and
        /// tmrAutoWidth waits while it is set.
        /// </summary>
        private bool bRequestPending;
        /// <summary>
        /// Mirrors the grid's group box visibility. It picks which branch of DoShowVisible runs and
        /// is saved as ShowColGroups at shutdown.
        /// </summary>
        private bool bUseGrouping;
        private bool bUseRegEx;
        /// <summary>
        /// Debounce timer for column auto-width. Each DoShowVisible that changes visibility
        /// restarts it, so AutoWidth runs 400 ms after the last change.
        /// </summary>
        private System.Windows.Forms.Timer tmrAutoWidth;
        /// <summary>
        /// Per-row visibility flags indexed by grid row index. PrepareSearchCollection replaces the
        /// array on every reload, and RunWorkerCompleted replaces it only with a result whose
        /// length equals the current row count.
        /// </summary>
        private bool[] bShown;
        /// <summary>
        /// The filter strings are copied from the boxes in DoFilterRequest. The three flags below
        /// are set by the TextChanged handlers. The worker thread reads both sets.
        /// </summary>
        private string sFilterAny;
        private string sFilterFilePath;
        private string sFilterFileName;
        private bool bFilterAny;
        private bool bFilterFilePath;
        private bool bFilterFileName;
        private int iDragCount;
        /// <summary>
        /// Set by GetLayout when Shift is held and the saved layout is skipped. frmMain_Load
        /// reports it to the user at the end of loading.
        /// </summary>
        private bool bResetLayout;
        private iGCellStyle fCellStyleSize;
        /// <summary>
        /// The current media view (all, pictures or video clips). SetView writes it and
        /// RowFilterTest reads it on the worker thread.
        /// </summary>
        private ViewState GlobalView;
        public bool bAudioReady;
        private DrawingImage[] busyIcons;
        /// <summary>
        /// Its DoWork and RunWorkerCompleted handlers and its cancellation support are set up in
        /// frmMain_Load.
        /// </summary>
        private System.ComponentModel.BackgroundWorker bgwData = new System.ComponentModel.BackgroundWorker();
        /// <summary>
        /// True when all three search boxes are empty. Together with the All view, it lets DoFilter
        /// mark every row shown without testing each one.
        /// </summary>
        private bool bNoFilter = true;
        private string sOriginalValue = "";

        /// <summary>
        /// Flipped by chkLocked_Click.
        /// </summary>
        public bool bGridLocked = true;

        /// <summary>
        /// The auto-width timer is created and hooked before InitializeComponent. The Load delegate
        /// here is added after InitializeComponent has subscribed frmMain_Load, so FitToScreenDpi
        /// runs after the main load handler finishes. modCommon.fMain gives the rest of the program
        /// a reference to this window.
        /// </summary>
        public frmMain()
        {
            tmrAutoWidth = new System.Windows.Forms.Timer { Interval = 400 };
            tmrAutoWidth.Tick += tmrAutoWidth_Tick;
            InitializeComponent();
            Load += delegate (object s, EventArgs e) { modCommon.FitToScreenDpi(this); };
            modCommon.fMain = this;

            // BeginInvoke queues RefreshAfterDpiChange to run after the current message, which
            // includes the pending resize and font change.
            DpiChanged += delegate (object s, DpiChangedEventArgs e)
            {
                // DpiChanged arrives as the window is being resized, before its
                // new size and Font are applied; resizing the grid's rows at
                // that point reads the old font and leaves them short. Defer.
                BeginInvoke((Action)RefreshAfterDpiChange);
            };
        }


        /// <summary>
        /// Re-measures auto-sized labels and recomputes every grid row height for the current font,
        /// then auto-sizes the columns. The grid part is skipped when there are no rows or no
        /// columns. Any exception is logged rather than thrown, so a failed refresh doesn't break
        /// the DPI transition.
        /// </summary>
        private void RefreshAfterDpiChange()
        {
            try
            {
                RefreshAutoSizeLabels(this);
                if (iGridLibrary.Rows.Count > 0 && iGridLibrary.Cols.Count > 0)
                {
                    iGridLibrary.BeginUpdate();
                    try
                    {
                        // Recompute the default/AutoGroup rows and every
                        // existing row for the new font metrics.
                        int rowH = iGridLibrary.GetPreferredRowHeight(true, true);
                        // Setting the default and AutoGroup heights covers rows added later. The
                        // loop that follows fixes the rows that already exist.
                        iGridLibrary.DefaultRow.Height = rowH;
                        iGridLibrary.DefaultAutoGroupRow.Height = rowH;
                        for (int i = 0; i < iGridLibrary.Rows.Count; i++)
                            iGridLibrary.Rows[i].Height = rowH;
                        iGridLibrary.Cols.AutoWidth();
                    }
                    finally
                    {
                        // EndUpdate sits in finally so the grid redraws even when a height or
                        // width call throws.
                        iGridLibrary.EndUpdate();
                    }
                }
            }
            catch (Exception ex)
            {
                modCommon.LogError(ex, "DPI change");
            }
        }

        // AutoSize labels keep the size measured for the old font after a DPI
        // change, so their text is clipped. Re-setting the Text makes each one
        // re-measure against the current metrics.
        private static void RefreshAutoSizeLabels(Control parent)
        {
            // Walks the whole control tree depth-first, so labels nested in panels and group boxes
            // are reached as well.
            foreach (Control c in parent.Controls)
            {
                if (c is Label lbl && lbl.AutoSize)
                {
                    string t = lbl.Text;
                    // Assigning the same string back would not count as a change, so the text is
                    // blanked first to force a re-measure.
                    lbl.Text = "";
                    lbl.Text = t;
                }
                RefreshAutoSizeLabels(c);
            }
        }
        
        private clsPicFade et;

        /// <summary>
        /// Errors from Select are logged instead of thrown, because focus is only a convenience
        /// after dialogs and clicks.
        /// </summary>
        private void FocusGrid()
        {
            try { iGridLibrary.Select(); }
            catch (Exception ex) { LogError(ex, "frmMain: iGridLibrary.Select()"); }
        }

        /// <summary>
        /// Fills the library grid from the database. For more than 1000 rows it first shows a
        /// loading dialog on its own thread: 1000 rows get no dialog, 1001 rows get one. After the
        /// fill it sizes the columns and recounts rows. bLoadingDone is cleared here and set true
        /// again only by DoRestartWorld's finally block.
        /// </summary>
        private void LoadSQLDatabase()
        {
            modCommon.iTotalRowsToRead = DBStuff.GetTotalRowCount();

            modCommon.bLoadingDone = false;
            if (iTotalRowsToRead > 1000)
            {
                Thread thread1 = new Thread(ShowLoad)
                {
                    IsBackground = true
                };
                // A Windows Forms dialog needs an STA thread. IsBackground keeps that thread from
                // holding the process open at exit.
                thread1.SetApartmentState(ApartmentState.STA);
                thread1.Start();
            }

            // Lets pending messages, such as the loading dialog's first paint, run before the fill
            // blocks the UI thread.
            System.Windows.Forms.Application.DoEvents();

            iGridLibrary.SuspendLayout();
            // The fill runs between SuspendLayout and ResumeLayout, so the grid lays out once
            // rather than once per row.
            DBStuff.FillGridFromDB(iGridLibrary);
            iGridLibrary.ResumeLayout();

            iGridLibrary.Cols.AutoWidth();
            DoCountRows();
        }

        /// <summary>
        /// Runs on the extra thread. ShowDialog blocks only that thread's message loop, not the
        /// main window's.
        /// </summary>
        private void ShowLoad()
        {
            var load = new frmLoading();
            load.iRowsToRead = modCommon.iTotalRowsToRead;
            load.ShowDialog();
        }

        /// <summary>
        /// Worked example: 2 group header rows plus 5 normal rows, 3 of them visible, gives
        /// iTotalRows 7, iTrackCount 5 and iVisibleRows 3. Header rows count only toward
        /// iTotalRows.
        /// </summary>
        private void DoCountRows()
        {
            iTotalRows = 0;
            iTrackCount = 0;
            iVisibleRows = 0;
            foreach (iGRow row in iGridLibrary.Rows)
            {
                if (row.Type == iGRowType.Normal)
                {
                    iTrackCount += 1;
                    if (row.Visible)
                    {
                        iVisibleRows += 1;
                    }
                }
                iTotalRows += 1;
            }
        }

        // One row's contribution to the filter, read on the UI thread so the
        // worker never has to touch cell objects.
        private class FilterRow
        {
            /// <summary>
            /// Plain copies of one row's cells, made on the UI thread. Header rows keep Normal
            /// false and leave all three strings null.
            /// </summary>
            public bool Normal;
            public string VideoLength;
            public string FilePath;
            public string FileName;
        }

        // After a filter-field change, decide what visibility we want
        // and hand it to the worker. Never blocks waiting on a prior run.
        private void DoFilterRequest()
        {
            // Returns while DoFilterReset is clearing the boxes; that method makes one request
            // itself afterwards.
            if (bBlockFilter) return;

            sFilterAny = txtAnywhere.Text;
            sFilterFilePath = txtFilePath.Text;
            sFilterFileName = txtFileName.Text;

            // Computed from the copied strings, not from the bFilter flags, so it is current even
            // when a handler hasn't run yet.
            bNoFilter = string.IsNullOrEmpty(sFilterAny)
                && string.IsNullOrEmpty(sFilterFilePath)
                && string.IsNullOrEmpty(sFilterFileName);

            // bWorkerBusy is not consulted here; bgwData.IsBusy alone decides whether the new pass
            // has to wait.
            if (bgwData.IsBusy)
            {
                // A scan is still running: cancel it and let bRequestPending
                // kick a fresh pass once it has finished.
                bRequestPending = true;
                bgwData.CancelAsync();
                return;
            }

            // SetBusyIcon(true) is paired with the SetBusyIcon(false) at the end of
            // bgwData_RunWorkerCompleted.
            bWorkerBusy = true;
            SetBusyIcon(true);
            // The snapshot is passed as the argument, so the worker reads only plain strings and
            // never touches grid cell objects.
            bgwData.RunWorkerAsync(SnapshotFilterRows());
        }

        /// <summary>
        /// Runs on a thread-pool thread. A null result from DoFilter means cancellation was seen;
        /// setting e.Cancel makes RunWorkerCompleted skip the result entirely.
        /// </summary>
        private void bgwData_DoWork(object sender, DoWorkEventArgs e)
        {
            FilterRow[] rows = (FilterRow[])e.Argument;
            bool[] result = DoFilter(rows);
            if (result == null)
            {
                e.Cancel = true;
                return;
            }
            e.Result = result;
        }

        /// <summary>
        /// Returns one flag per snapshot row, or null as soon as a cancellation is requested. It
        /// also reads bNoFilter, GlobalView and the filter fields directly.
        /// </summary>
        private bool[] DoFilter(FilterRow[] rows)
        {
            var newShown = new bool[rows.Length];

            // Worked example: with all boxes empty and view All, every flag is set true in a plain
            // loop without calling RowFilterTest.
            if (bNoFilter && GlobalView == ViewState.All)
            {
                // RowFilterTest would just return true for every row, but the
                // per-row pass is the expensive part. Skip it entirely.
                for (int r = 0; r <= rows.Length - 1; r++)
                    newShown[r] = true;
            }
            else
            {
                // Walks from the last row to the first. Checking CancellationPending once per row
                // means a cancel takes effect after at most one more row test.
                for (int r = rows.Length - 1; r >= 0; r -= 1)
                {
                    if (bgwData.CancellationPending) return null;
                    newShown[r] = RowFilterTest(rows[r]);
                }
            }

            return newShown;
        }

        /// <summary>
        /// Copies the type and the three cells the filter reads for every grid row, in grid order,
        /// so index r in the result matches grid row r.
        /// </summary>
        private FilterRow[] SnapshotFilterRows()
        {
            var rows = new FilterRow[iGridLibrary.Rows.Count];
            for (int r = 0; r <= rows.Length - 1; r++)
            {
                iGRow src = iGridLibrary.Rows[r];
                var snap = new FilterRow();
                snap.Normal = src.Type == iGRowType.Normal;
                // Only normal rows have these cells to read; header rows are passed as bare
                // markers.
                if (snap.Normal)
                {
                    snap.VideoLength = src.Cells["video_length"].Text;
                    snap.FilePath = src.Cells["FilePath"].Text;
                    snap.FileName = src.Cells["FileName"].Text;
                }
                rows[r] = snap;
            }
            return rows;
        }

        // How many entries are trustworthy right now: the smaller of the count
        // the last filter pass covered and the current row count.
        private int FilterRowCount()
        {
            // Worked example: bShown of length 101, iTotalRows 100 and 98 grid rows gives 98. A
            // null array gives 0, so the loop in DoShowVisible does nothing.
            if (bShown == null) return 0;
            return Math.Min(Math.Min(iTotalRows, iGridLibrary.Rows.Count), bShown.Length);
        }

        /// <summary>
        /// Applies the view first, then each active search box; every test must pass. File name and
        /// file path need their own text to appear, ignoring case. The Any box needs its text in
        /// either the path or the name: "beach" matches path "D:\Photos\Beach" with name "a.jpg".
        /// </summary>
        private bool RowFilterTest(FilterRow row)
        {
            // Header rows return before any string is read, since their strings are null.
            if (!row.Normal) return true;   // separator/placeholder rows: always visible

            bool show = true;

            string sVidLen = row.VideoLength;
            string sFilePath = row.FilePath;
            string sFileName = row.FileName;

            switch (GlobalView)
            {
                case modCommon.ViewState.All:
                    // no filter
                    show = true;
                    break;

                case modCommon.ViewState.Pictures:
                    // The Pictures view hides rows whose video_length text is "Yes". The
                    // VideoClips view hides "No". Any other text passes both views.
                    if (sVidLen == "Yes")
                        show = false;
                    break;

                case modCommon.ViewState.VideoClips:
                    if (sVidLen == "No")
                        show = false;
                    break;
            }

            // Each later test runs only while show is still true, so the first failing test
            // decides.
            if (show && bFilterFileName)
            {
                if (sFileName.IndexOf(sFilterFileName, System.StringComparison.CurrentCultureIgnoreCase) == -1)
                    show = false;
            }

            if (show && bFilterFilePath)
            {
                if (sFilePath.IndexOf(sFilterFilePath, System.StringComparison.CurrentCultureIgnoreCase) == -1)
                    show = false;
            }

            if (show && bFilterAny)
            {
                // The single | evaluates both IndexOf calls, but the result is the same as ||. A
                // match in either field keeps the row.
                if (sFilePath.IndexOf(sFilterAny, System.StringComparison.CurrentCultureIgnoreCase) > -1
                    | sFileName.IndexOf(sFilterAny, System.StringComparison.CurrentCultureIgnoreCase) > -1)
                {
                    show = true;
                }
                else
                {
                    show = false;
                }
            }

            return show;
        }

        /// <summary>
        /// Copies bShown onto the grid rows' Visible property and recounts iVisibleRows, inside one
        /// BeginUpdate/EndUpdate batch. Auto-width is scheduled only when at least one row actually
        /// changed visibility.
        /// </summary>
        private void DoShowVisible()
        {
            if (iGridLibrary.Rows.Count < 1)
                return;

            bool changed = false;
            iGridLibrary.BeginUpdate();
            try
            {
                this.iVisibleRows = 0;
                // With grouping, the loop runs bottom-up so each header is reached after all of
                // its member rows. It also recomputes each header's visible-member count, and
                // hides headers left with no visible members.
                if ((bUseGrouping == true))
                {

                    // fix group counts
                    int iMaxLevel = iGridLibrary.Rows[iGridLibrary.Rows.Count - 1].Level - 1;

                    // The deepest header level is taken as one less than the last row's Level, and
                    // there is one counter per header level. Example: normal rows at level 2 give
                    // iMaxLevel 1 and two counters.
                    int[] iGroupCount = new int[iMaxLevel + 1];
                    int iCount1 = 0;
                    // iCount1 collects visible normal rows seen since the last header.
                    for (int i = iGridLibrary.Rows.Count - 1; i >= 0; i -= 1)
                    {
                        iGRow myRow = iGridLibrary.Rows[i];
                        switch (myRow.Type)
                        {
                            case iGRowType.Normal:
                                // Rows past the end of bShown are treated as shown.
                                bool bShow = (i >= bShown.Length) || bShown[i];
                                if ((myRow.Visible != bShow))
                                {
                                    myRow.Visible = bShow;
                                    changed = true;
                                }

                                if (bShow == false)
                                    break;

                                iCount1 += 1;
                                this.iVisibleRows += 1;
                                break;

                            case iGRowType.AutoGroup:
                                bool bHmmm;
                                // At a deepest-level header, the rows just counted are added to
                                // every level's counter, so higher headers total their sub-groups.
                                // Example: 3 visible rows under a level-1 header make the counters
                                // [3,3].
                                if ((myRow.Level == iMaxLevel))
                                {
                                    for (int j = 0; j <= iMaxLevel; j += 1)
                                    {
                                        ref int argref = ref iGroupCount[j];
                                        argref = (argref + iCount1);
                                    }
                                }

                                // A header is hidden when its own level's counter is zero, meaning
                                // no visible rows anywhere beneath it.
                                bHmmm = (iGroupCount[myRow.Level] >= 1) ? true : false;
                                if ((myRow.Visible != bHmmm))
                                {
                                    myRow.Visible = bHmmm;
                                    changed = true;
                                }

                                // The count is appended to the original header text kept in Tag,
                                // not to the current text, so repeated passes don't pile counts
                                // up. Example: "2021  (3) ".
                                myRow.RowTextCell.Value = (object)myRow.Tag + "  (" + iGroupCount[myRow.Level].ToString() + ") ";
                                // Resetting this level's counter and iCount1 starts the next group
                                // fresh. Higher levels keep their totals until their own header is
                                // reached.
                                iGroupCount[myRow.Level] = 0;
                                iCount1 = 0;
                                break;
                        }
                    }
                }
                else
                {
                    // Without grouping, only the entries FilterRowCount trusts are applied. Rows
                    // beyond that count keep their current visibility.
                    for (int i = FilterRowCount() - 1; i >= 0; i -= 1)
                    {
                        iGRow myRow = iGridLibrary.Rows[i];
                        if (myRow.Visible != bShown[i])
                        {
                            myRow.Visible = bShown[i];
                            changed = true;
                        }

                        // Only normal rows add to the visible count, so headers never inflate the
                        // status bar figure.
                        if (bShown[i] && myRow.Type == iGRowType.Normal)
                            this.iVisibleRows += 1;
                    }
                }
            }
            finally
            {
                iGridLibrary.EndUpdate();
            }

            // Stop followed by Start restarts the 400 ms interval, so a burst of passes leads to a
            // single AutoWidth.
            if (changed)
            {
                // Coalesce a burst of visibility changes into one pass.
                tmrAutoWidth.Stop();
                tmrAutoWidth.Start();
            }

        }

        /// <summary>
        /// Esc clears the box, which fires TextChanged and so a new filter request. Page Up/Down
        /// and the arrow keys move the grid's current row while focus stays in the box.
        /// </summary>
        private void txtSearchBox_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                ((TextBox)sender).Text = "";
                e.Handled = true;
            }

            if (e.KeyCode == Keys.PageUp)
            {
                e.Handled = true;
                iGridLibrary.PerformAction(iGActions.GoPrevPage);
            }

            if (e.KeyCode == Keys.PageDown)
            {
                e.Handled = true;
                iGridLibrary.PerformAction(iGActions.GoNextPage);
            }

            if (e.KeyCode == Keys.Up)
            {
                e.Handled = true;
                iGridLibrary.PerformAction(iGActions.GoUpRow);
            }

            if (e.KeyCode == Keys.Down)
            {
                e.Handled = true;
                iGridLibrary.PerformAction(iGActions.GoDownRow);
            }

        }

        /// <summary>
        /// The flag follows whether the box holds text, then a filter pass is requested. The file
        /// name and file path handlers below work the same way.
        /// </summary>
        private void txtAnywhere_TextChanged(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(this.txtAnywhere.Text))
            {
                this.bFilterAny = false;
            }
            else
            {
                this.bFilterAny = true;
            }
            DoFilterRequest();
        }

        private void txtFileName_TextChanged(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(txtFileName.Text))
            {
                this.bFilterFileName = false;
            }
            else
            {
                this.bFilterFileName = true;
            }
            DoFilterRequest();
        }

        private void cmdReset_Click(object sender, EventArgs e)
        {
            this.DoFilterReset();
        }

        /// <summary>
        /// Blanks all three search boxes with filtering blocked, then requests one pass and puts
        /// focus back on the grid.
        /// </summary>
        private void DoFilterReset()
        {
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
            // Any TextChanged fired while this is set returns early from DoFilterRequest.
            this.bBlockFilter = true;
            // Setting .Text to "" on a TextBox that already reads "" doesn't
            // fire TextChanged, so the request is made explicitly below.
            this.txtAnywhere.Text = "";
            this.txtFilePath.Text = "";
            this.txtFileName.Text = "";
            this.bBlockFilter = false;
            DoFilterRequest();
            this.iGridLibrary.Focus();
        }

        /// <summary>
        /// Runs on the UI thread. A cancelled pass applies nothing; DoFilterRequest already set
        /// bRequestPending, so tmrRequests starts the replacement. A worker exception is logged. In
        /// every case the busy icon and flag are cleared at the end.
        /// </summary>
        private void bgwData_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (!e.Cancelled)
            {
                System.Exception ex = e.Error;
                if (ex != null)
                {
                    LogError(ex, "bgwData");
                }
                else
                {
                    // The result is applied only when its length equals the current grid row
                    // count; otherwise a fresh pass is requested.
                    bool[] newShown = (bool[])e.Result;

                    // The grid may have been reloaded while this pass was in
                    // flight. Only apply the flags when they match the current
                    // row count; otherwise ask for a fresh pass.
                    if (newShown.Length == iGridLibrary.Rows.Count)
                    {
                        bShown = newShown;
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
                        try
                        {
                            // The order matters: visibility is applied first, so the first-row
                            // selection lands on a visible row and the status text uses the new
                            // iVisibleRows.
                            DoShowVisible();
                            DoSelectFirst();
                            RefreshStatus();
                        }
                        finally
                        {
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
                        }
                    }
                    else
                    {
                        bRequestPending = true;
                    }
                }
            }
            // Reached on every outcome (cancel, error, stale or applied), so the busy icon never
            // stays on.
            SetBusyIcon(false);
            bWorkerBusy = false;
        }

        // Pure cosmetics (how wide the columns end up), off the critical path.
        private void tmrAutoWidth_Tick(object sender, EventArgs e)
        {
            // While a pass is running or pending, the timer keeps ticking and retries every 400
            // ms. It stops itself only when it actually resizes.
            if (bgwData.IsBusy || bRequestPending) return;
            tmrAutoWidth.Stop();

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
            try
            {
                iGridLibrary.Cols.AutoWidth();
            }
            finally
            {
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
            }
        }

        /// <summary>
        /// Ticks every 100 ms once PrepareSearchCollection enables it. The flag is cleared before
        /// the request, so a request that finds the worker busy can set it again.
        /// </summary>
        private void tmrRequests_Tick(object sender, EventArgs e)
        {
            if (bRequestPending)
            {
                bRequestPending = false;
                DoFilterRequest();
            }
        }

        private void txtFilePath_TextChanged(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(this.txtFilePath.Text))
            {
                this.bFilterFilePath = false;
            }
            else
            {
                this.bFilterFilePath = true;
            }

            DoFilterRequest();
        }

        private void mnuFileExit_Click(object sender, EventArgs e)
        {
            DoShutDownRequest();
        }

        /// <summary>
        /// Asks for confirmation when the ExitPrompt registry value, default "1", is true. No or
        /// Cancel returns focus to the grid and leaves the window open; otherwise DoShutDown runs.
        /// </summary>
        private void DoShutDownRequest()
        {
            if (Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "ExitPrompt", "1")))
            {
                MsgBoxResult answer = frmFancyMsgBox.ShowMsg("Quit program?", MsgBoxStyle.YesNo | MsgBoxStyle.DefaultButton2, "Exit AMPSvmm editor", null);
                if (answer == MsgBoxResult.Cancel | answer == MsgBoxResult.No)
                {
                    FocusGrid();
                    return;
                }
            }

            DoShutDown();

        }

        /// <summary>
        /// Shuts down in this order: stop the preview, detach and dispose the player, save the
        /// source paths, grid layout and grouping choice, write the RTL flag to the registry,
        /// release pooled connections, then restart or exit depending on bDoReload.
        /// </summary>
        public void DoShutDown()
        {
            // Playback is stopped before the player is disposed.
            DoStopMedia();
            if (myPreviewPlayer != null)
            {
                myPreviewPlayer.Events.MediaEnded -= MyPreviewPlayer_MediaEnded;
                myPreviewPlayer.Events.MediaPositionChanged -= MyPreviewPlayer_MediaPositionChanged;
                myPreviewPlayer.Dispose();
            }
            tmrAutoWidth.Dispose();
            this.Cursor = Cursors.WaitCursor;
            // The grid layout is saved as the layout object's text. GetLayout reads it back at the
            // next start unless Shift is held.
            Properties.Settings.Default.SourcePath = modCommon.sSourcePath;
            Properties.Settings.Default.SourcePath2 = modCommon.sSourcePath2;
            Properties.Settings.Default.myLayout = iGridLibrary.LayoutObject.Text;
            Properties.Settings.Default.ShowColGroups = this.bUseGrouping;
            Properties.Settings.Default.Save();

            if (modCommon.bRTL == true)
            {
                modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPSvmm\Options", "RTL", "1");
            }
            else
            {
                modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPSvmm\Options", "RTL", "0");
            }

            // Pooled database connections are released before the application closes.
            PooledConnection.ReleaseAll();
            this.Cursor = Cursors.Default;
            if (bDoReload)
            {
                System.Windows.Forms.Application.Restart();
            }
            else
            {
                System.Windows.Forms.Application.Exit();
            }

            System.Windows.Forms.Application.Exit();
        }

        /// <summary>
        /// Application.Exit, as used by DoShutDown, comes back here as ApplicationExitCall and is
        /// let through. A user close is cancelled and sent to DoShutDownRequest, which exits
        /// through that same path if confirmed. Windows shutdown and Task Manager skip the prompt
        /// but still save state. Any other close reason is refused.
        /// </summary>
        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (e.CloseReason == CloseReason.ApplicationExitCall)
            {
                e.Cancel = false;
            }
            else if (e.CloseReason == CloseReason.WindowsShutDown | e.CloseReason == CloseReason.TaskManagerClosing)
            {
                // No prompt is shown here; DoShutDown saves state and the close is allowed.
                DoShutDown();
                e.Cancel = false;
            }
            else if (e.CloseReason == CloseReason.UserClosing)
            {
                DoShutDownRequest();
                e.Cancel = true;
            }
            else
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Returns false and shows the steps for producing the metadata file when the fixed
        /// metadata XML is missing; frmMain_Load then exits.
        /// </summary>
        private bool CheckMeta()
        {
            if (Microsoft.VisualBasic.FileIO.FileSystem.FileExists(@"C:\AMPS\quameno\xml\MetaData.xml") == true)
            {
                return true;
            }
            else
            {
                frmFancyMsgBox.ShowMsg("Track Data Required!\r\n\r\nPlease run AMPS4. Open track manager.\r\nTools..AMPSvmm Tools...Export names to AMPSvmm edit\r\nThen run this program again.", MsgBoxStyle.OkOnly, "AMPSvmm: MetaData Error", null);
                return false;
            }
        }

        /// <summary>
        /// Startup order matters. The metadata check comes first, then the preview widgets are
        /// hidden, the blank images made, and paths and settings read. After that the worker is
        /// wired and LiveTrack and the player created before the grid and sidebar. The sidebar
        /// refresh reaches ClearSidePanel, which uses both LiveTrack and the player. DataStart then
        /// loads the data.
        /// </summary>
        private void frmMain_Load(System.Object sender, System.EventArgs e)
		{
			MenuStrip1.ImageScalingSize = new System.Drawing.Size(16, 16);

			cmRClick.ImageScalingSize = new System.Drawing.Size(16, 16);
			rClickLibrary.ImageScalingSize = new Size(16, 16);

			if (CheckMeta() == false)
            {
                // need meta data
                System.Windows.Forms.Application.Exit();
                // Application.Exit does not stop this method, so the return is needed to skip the
                // rest of the setup.
                return;
            }
            
            // initialize XML
            modCommon.iniQUAMENO = new XMLINI("C:\\AMPS\\xml\\quameno.xml");

            // The rule text, video panel, trackbar and mark buttons start hidden or empty. They
            // appear only once a row or a playback fills them.
            lblRules.Text = "";

            picLoad.Visible = false;
            pnlVideoPreview.Visible = false;
            trackPreviewPlayer.Visible = false;
            pnlEditVideoButtons.Visible = false;
            pnlVideoPreview.BackColor = System.Drawing.Color.Black;
            pnlVideoPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            pnlVideo.BackColor = System.Drawing.Color.Black;

            // Both picture boxes start on the images made by MakeEmptyImages, so the preview is
            // never null before the first row loads.
            MyPicFadeMode = PicFade_Mode.Dissolve;
            MakeEmptyImages();
            picLoad.Image = oldImage;
            picPreview.Image = newImage;

            if (modCommon.bUseSplashScreen)
                fSplash.Show();

            this.Cursor = Cursors.WaitCursor;
            System.Windows.Forms.Application.DoEvents();

            // Source paths are checked and set before LoadSettings reads the saved paths and RTL
            // flag.
            modCheckSet.DoCheckSetPaths();
            LoadSettings();
            sbDatabaseType.Text = "";

            SetBusyIcon(true);
            
            // Wired once here; every later DoFilterRequest relies on these handlers and on
            // cancellation support.
            bgwData.WorkerSupportsCancellation = true;
            bgwData.DoWork += bgwData_DoWork;
            bgwData.RunWorkerCompleted += bgwData_RunWorkerCompleted;
            
            // LiveTrack must exist before PreparePlayer and before any row refresh, which both
            // read it.
            LiveTrack = new MediaTrack();

            // The player is created before SetSideBarMode below, because that path can call
            // ClearSidePanel, which uses the player's display.
            PreparePlayer();
            PrepareLibraryGrid();
            PrepareRuleGrid();
            DoSetHighlight();
            DoPrepareFonts();
            PrepareVisuals();
            DoFixupToolbar();
            SetUltraColors();

            DoCountRows();
            sbProgress.Visible = false;
            sbText.Text = "Loading...";

            rmnuFileName.Enabled = false;
            
            iGridLibrary.PerformAction(iGActions.GoFirstRow);
            // Applies the saved sidebar mode and refreshes the current row's side panel.
            SetSideBarMode();

            System.Windows.Forms.Application.DoEvents();
            System.Threading.Thread.Sleep(100);

            this.Cursor = Cursors.Default;

            fSplash.Dispose();

            // Loads the database and fills the grid; until this call the grid has columns but no
            // rows.
            DataStart();

            // Opens maximized when the MaxWindow registry value, default "1", is true.
            if (Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "MaxWindow", "1")))
            {
                WindowState = FormWindowState.Maximized;
            }
            else
            {
                WindowState = FormWindowState.Normal;
            }

            if (bResetLayout)
            {
                frmFancyMsgBox.ShowMsg("Column layout was reset because the SHIFT key was detected during startup", MsgBoxStyle.OkOnly, "Column Layout Reset", null);
            }

            SetBusyIcon(false);
            // SetView only sets the view and its menu checks; the filter request made during
            // loading already covered the All view.
            SetView(ViewState.All);

            DoSelectFirst();
            FocusGrid();
        }

        /// <summary>
        /// Records the view for RowFilterTest and checks the matching menu item. Callers request a
        /// filter pass themselves afterwards.
        /// </summary>
        private void SetView(ViewState mode)
        {
            GlobalView = mode;
            switch (mode)
            {
                case ViewState.Pictures:
                    mnuViewAllMedia.Checked = false;
                    mnuViewPictures.Checked = true;
                    mnuViewVideoClips.Checked = false;
                    break;

                case ViewState.VideoClips:
                    mnuViewAllMedia.Checked = false;
                    mnuViewPictures.Checked = false;
                    mnuViewVideoClips.Checked = true;
                    break;

                // Any value other than Pictures or VideoClips checks the All item, but GlobalView
                // keeps the value passed in.
                default:
                    mnuViewAllMedia.Checked = true;
                    mnuViewPictures.Checked = false;
                    mnuViewVideoClips.Checked = false;
                    break;
            }
        }

        /// <summary>
        /// Moves to the first row and column and selects that row if there is one.
        /// </summary>
        private void DoSelectFirst()
        {
            var gg = iGridLibrary;
            gg.PerformAction(iGActions.GoFirstRow);
            gg.PerformAction(iGActions.GoFirstCol);
            if ((gg.CurRow != null))
            {
                gg.CurRow.Selected = true;
            }

            // The side panel is cleared when there is no current row, or it is hidden, or it is a
            // group header, so it never shows stale details.
            if (gg.CurRow == null || gg.CurRow.Visible == false || gg.CurRow.Type != iGRowType.Normal)
            {
                // no current row so clear info
                this.ClearSidePanel();
            }

        }
        
        private void DataStart()
        {
            DoCheckSetData();
        }

        /// <summary>
        /// Prepares the database, shows the database type, builds the video list, and reloads the
        /// grid. It then resets the filter state and updates the status text.
        /// </summary>
        public void DoCheckSetData()
        {
            modCheckSet.DoPrepareDatabase();
            sbDatabaseType.Text = "Access";
            modCheckSet.DoCreateVideoList();

            DoRestartWorld();

            PrepareSearchCollection();

            RefreshStatus();
        }

        /// <summary>
        /// Reloads everything derived from the database: grid rows, the target column and the
        /// lookup dictionaries.
        /// </summary>
        private void DoRestartWorld()
        {
            // Rows are cleared before loading so FillGridFromDB starts from an empty grid.
            iGridLibrary.Rows.Clear();
            try
            {
                LoadSQLDatabase();
                BuildTargets();
                BuildDictionaries();
                modCCD.BuildDictionaryYear();
                ConnectAutoComplete();
            }
            finally
            {
                // Done even if the read threw partway, so a failed reload
                // isn't left looking like a scan still in progress.
                modCommon.bLoadingDone = true;
            }
        }

        /// <summary>
        /// Fills the hidden target column with the lower-cased full path of each row. cmdRename
        /// later matches rows that share a file through this column.
        /// </summary>
        private void BuildTargets()
        {
            foreach (iGRow row in iGridLibrary.Rows)
            {
                // Both parts are lower-cased before joining, so matching on target ignores case
                // differences in stored paths.
                row.Cells["target"].Value =
                    modTasks.BuildFullPath(row.Cells["FilePath"].Text.ToLower(),
                                           row.Cells["FileName"].Text.ToLower());
            }
        }

        /// <summary>
        /// Sets each header-menu item's check to its column's current visibility. rmnuClick and
        /// rmnuvideoClick then invert whatever the check shows.
        /// </summary>
        private void PrepareRMenu()
        {
            var i = iGridLibrary;
            rmnuFilePath.Checked = i.Cols["FilePath"].Visible;
            rmnuFileName.Checked = i.Cols["FileName"].Visible;
            rmnuFileExt.Checked = i.Cols["FileExt"].Visible;
            rmnuFileCreated.Checked = i.Cols["Created"].Visible;
            rmnuFIleModified.Checked = i.Cols["Modified"].Visible;
            rmnuFileSize.Checked = i.Cols["FileSize"].Visible;
            rmnuvideo0.Checked = i.Cols["video_length"].Visible;
            rmnuvideo1.Checked = i.Cols["video_start"].Visible;
            rmnuvideo2.Checked = i.Cols["video_duration"].Visible;
        }
        
        /// <summary>
        /// Recounts rows and allocates a fresh all-false bShown, one slot longer than the row
        /// count. FilterRowCount still caps at the grid's row count. It also starts tmrRequests at
        /// 100 ms.
        /// </summary>
        private void PrepareSearchCollection()
        {
            DoCountRows();
            bShown = new bool[iTotalRows + 1];
            tmrRequests.Interval = 100;
            tmrRequests.Enabled = true;
        }
        
        /// <summary>
        /// Applies the saved bSideBar setting. It collapses or shows the right-hand panel and shows
        /// whichever of the show and hide buttons fits, then refreshes the side panel so the
        /// preview follows the new mode.
        /// </summary>
        private void SetSideBarMode()
        {
            btnSideShow.Image = this.ImageList1.Images[3];
            btnSideHide.Image = this.ImageList1.Images[2];
            bool bSideMode = false;
            bSideMode = Properties.Settings.Default.bSideBar;
            mnuViewSideBar.Checked = bSideMode;
            if (bSideMode == true)
            {
                SplitContainer1.Panel2Collapsed = false;
                btnSideShow.Visible = false;
                btnSideHide.Visible = true;
            }
            else
            {
                SplitContainer1.Panel2Collapsed = true;
                btnSideHide.Visible = false;
                btnSideShow.Visible = true;
            }

            // DoRowRefresh loads the preview only when the sidebar setting is on.
            DoRowRefresh();

        }
        
        /// <summary>
        /// Called at startup and after Preferences. A true RTL value switches the form to
        /// right-to-left; a false value leaves the current direction as it is.
        /// </summary>
        private void LoadSettings()
        {
            
            modCommon.sSourcePath = Properties.Settings.Default.SourcePath;
            modCommon.sSourcePath2 = Properties.Settings.Default.SourcePath2;
            modCommon.bRTL = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPSvmm\Options", "RTL", "0"));
            if (modCommon.bRTL == true)
            {
                this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            }
            
        }

        private void SetUltraColors()
        {
            try
            {
                // The returned colour integer is unpacked with red in the lowest byte, green in
                // the next and blue in the third. Example: 0x00FF8040 gives red 0x40, green 0x80
                // and blue 0xFF.
                int SysColor = modCommon.GetSysColor(27);
                // SysColor / 256 and / 0x10000 shift the value right by 8 and 16 bits before each
                // mask.
                System.Drawing.Color ModernColor = System.Drawing.Color.FromArgb(255, SysColor & 255, (SysColor / 256) & 255, (SysColor / 0x10000) & 255);
                ugFileTag.HeaderAppearance.BackColor2 = ModernColor;
                ugMedia.HeaderAppearance.BackColor2 = ModernColor;
                ugFileTag.HeaderAppearance.BackColor = System.Drawing.SystemColors.ActiveCaption;
                ugMedia.HeaderAppearance.BackColor = System.Drawing.SystemColors.ActiveCaption;
                ugFileTag.HeaderAppearance.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
                ugMedia.HeaderAppearance.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
            }
            catch (Exception ex)
            {
                LogError(ex, "frmMain: FormLoad");
            }
        }

        /// <summary>
        /// Counts selected rows that are visible normal rows, and passes the first one to
        /// FillDetail. Example text: "5 tracks total. 3 visible, 2 selected". The word is singular
        /// only when exactly one track is loaded.
        /// </summary>
        private void RefreshStatus()
        {
            int iSelected = 0;
            bool bFirstTime = false;
            if (iGridLibrary.SelectedRows.Count > 0)
            {
                foreach (iGRow row in iGridLibrary.SelectedRows)
                {
                    if (row.Visible)
                    {
                        if (row.Type == iGRowType.Normal)
                        {
                            if (bFirstTime == false)
                            {
                                // FillDetail is called for later rows only while the earlier calls
                                // have returned false.
                                bFirstTime = FillDetail(row, modTraverse.First);
                            }
                            iSelected += 1;
                        }
                    }
                }
            }

            if (iTrackCount == 1)
            {
                sbText.Text = iTrackCount.ToString() + " track total. " + iVisibleRows.ToString() + " visible";
            }
            else
            {
                sbText.Text = iTrackCount.ToString() + " tracks total. " + iVisibleRows.ToString() + " visible";
            }

            if (iSelected > 0)
            {
                sbText.Text = sbText.Text + ", " + iSelected.ToString() + " selected";
            }
        }

        /// <summary>
        /// Builds the library grid's fixed column set with keys the rest of the form looks up by
        /// name. It then applies any saved layout and attaches the row context menu.
        /// </summary>
        private void PrepareLibraryGrid()
        {
            var gg = iGridLibrary;
			gg.SuspendLayout();

			gg.ReadOnly = false;
            gg.SelectionMode = iGSelectionMode.MultiExtended;
            gg.RowMode = true;
            gg.GroupBox.Visible = true;
            // Two columns and two rows are added only long enough to measure the preferred row
            // height. They are removed again right after.
            gg.Cols.AddRange(2);
            gg.Rows.AddRange(2);
            gg.DefaultRow.Height = gg.GetPreferredRowHeight(true, true);
            gg.DefaultAutoGroupRow.Height = gg.DefaultRow.Height;
            gg.Rows.Clear();
            gg.Cols.Clear();

            // Column order gives ID index 0, Valid 1, FilePath 2 and FileName 3.
            // iGridLibrary_CellDynamicFormatting depends on FileName being index 3.
            iGCol colID = iGridLibrary.Cols.Add();
			colID.Key = "ID";
			colID.Text = "ID";
			colID.Visible = false;

			iGCol colValid = iGridLibrary.Cols.Add();
			colValid.Key = "Valid";
			colValid.Text = "Valid";
			colValid.Visible = false;

			iGCol colPath = iGridLibrary.Cols.Add();
            colPath.Key = "FilePath";
            colPath.Text = "FilePath";

            iGCol colFileName = iGridLibrary.Cols.Add();
            colFileName.Key = "FileName";
            colFileName.Text = "FileName";
            colFileName.AllowGrouping = false;

            iGCol colFileExt = iGridLibrary.Cols.Add();
            colFileExt.Key = "FileExt";
            colFileExt.Text = "FileExt";

            iGCol colFileCreated = iGridLibrary.Cols.Add();
            colFileCreated.Key = "Created";
            colFileCreated.Text = "Created";
            colFileCreated.AllowGrouping = false;

            iGCol colFileModified = iGridLibrary.Cols.Add();
            colFileModified.Key = "Modified";
            colFileModified.Text = "Modified";
            colFileModified.AllowGrouping = false;

            iGCol colFileSize = iGridLibrary.Cols.Add();
            colFileSize.Key = "FileSize";
            colFileSize.Text = "FileSize";
            colFileSize.AllowGrouping = false;
            // Sizes and video lengths keep their raw values in the cell. The format providers only
            // change how they are displayed.
            colFileSize.CellStyle.FormatString = "{0}";
            colFileSize.CellStyle.FormatProvider = new MsgSizeFormatProvider();

            iGCol colVideo = iGridLibrary.Cols.Add();
            colVideo.Key = "video_length";
            colVideo.Text = "Video";
            colVideo.AllowGrouping = false;
            // Sorting by value makes these numeric columns sort numerically rather than as text.
            colVideo.SortType = iGSortType.ByValue;
            colVideo.CellStyle.FormatString = "{0}";
            colVideo.CellStyle.FormatProvider = new VideoFormatProvider();

            iGCol colClipLength = iGridLibrary.Cols.Add();
            colClipLength.Key = "video_duration";
            colClipLength.Text = "Clip Length";
            colClipLength.AllowGrouping = false;
            colClipLength.CellStyle.TextAlign = iGContentAlignment.MiddleRight;
            colClipLength.SortType = iGSortType.ByValue;
            colClipLength.CellStyle.FormatString = "{0}";
            colClipLength.CellStyle.FormatProvider = new PlayLengthFormatProviderMs();

            iGCol colClipStart = iGridLibrary.Cols.Add();
            colClipStart.Key = "video_start";
            colClipStart.Text = "Clip Start";
            colClipStart.AllowGrouping = false;
            colClipStart.CellStyle.TextAlign = iGContentAlignment.MiddleRight;
            colClipStart.SortType = iGSortType.ByValue;
            colClipStart.CellStyle.FormatString = "{0}";
            colClipStart.CellStyle.FormatProvider = new PlayLengthFormatProviderMs();

            // Hidden column holding each row's rule, either as its stored string or as a parsed
            // Rule object cached back by DoRowRefresh and DoEditRules.
            iGCol colRule = iGridLibrary.Cols.Add();
            colRule.Key = "Rule";
            colRule.Text = "Display Rules";
            colRule.Visible = false;
            colRule.AllowGrouping = false;

            // Hidden lower-cased full path filled by BuildTargets, used to find rows that share
            // one file.
            iGCol colTarget = iGridLibrary.Cols.Add();
            colTarget.Key = "target";
            colTarget.Text = "target";
            colTarget.AllowGrouping = false;
			colTarget.Visible = false;

			// The saved layout is applied after every column exists, so the keys it refers to can
			// be resolved.
			GetLayout();

			gg.ResumeLayout();

			// This menu is removed while the mouse is over a column header and restored when it
			// leaves.
			gg.ContextMenuStrip = cmRClick;
        }
        
        private void PrepareRuleGrid()
        {
        }

        /// <summary>
        /// Applies the saved column layout. An empty setting leaves the defaults. Holding Shift
        /// skips the layout and sets bResetLayout for the startup message. Layout text the grid
        /// rejects is logged and ignored.
        /// </summary>
        private void GetLayout()
        {
            string sLayout = "";
            sLayout = (string)Properties.Settings.Default["myLayout"];
            if (String.IsNullOrEmpty(sLayout))
            {
                return;
            }

            // Equality with Keys.Shift means Shift alone; Shift held with Ctrl or Alt does not
            // reset the layout.
            if (System.Windows.Forms.Control.ModifierKeys == Keys.Shift)
            {
                bResetLayout = true;
                return;
            }
            
            var gg = iGridLibrary;
            try
            {
                gg.LayoutObject.Text = sLayout;
            }
            catch (Exception ex)
            {
                LogError(ex, "frmMain: Grid Layout Load");
            }

            
        }

        private void DoGetDetailsOld()
        {
            string sFilePath = "";
            try
            {
                sFilePath = Conversions.ToString(iGridLibrary.CurRow.Cells["FilePath"].Value);
            }
            catch (Exception ex)
            {
                LogError(ex, "frmMain: Get FilePath from Grid");
            }

            if (string.IsNullOrEmpty(sFilePath))
                return;

            if (!sFilePath.EndsWith(@"\"))
                sFilePath += @"\";
            sFilePath += Conversions.ToString(iGridLibrary.CurRow.Cells["FileName"].Value);

            frmFI_any dlg = new frmFI_any();
            dlg.myPath = sFilePath;
            if (dlg.ReadFile() == true)
            {
                dlg.ShowDialog();
            }
            dlg.Dispose();
        }
        
        /// <summary>
        /// Flips the right-to-left flag and applies it at once. DoShutDown writes it to the
        /// registry, and LoadSettings reads it at the next start.
        /// </summary>
        private void mnuWinRTL_Click(object sender, EventArgs e)
        {
            if (modCommon.bRTL == true)
            {
                modCommon.bRTL = false;
            }
            else
            {
                modCommon.bRTL = true;
            }

            mnuWinRTL.Checked = modCommon.bRTL;

            if (modCommon.bRTL == true)
            {
                this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            }
            else
            {
                this.RightToLeft = System.Windows.Forms.RightToLeft.No;
            }
        }

        private void mnuToolsScan_Click(object sender, EventArgs e)
        {
            DoStartMediaScan();
        }

        /// <summary>
        /// Stops any preview and runs the scanner. When bAutoFireWizard is set, the form is
        /// disabled and TimerA is armed for one second; its tick re-enables the form and opens the
        /// analyzer. Otherwise the first row is selected.
        /// </summary>
        private void DoStartMediaScan()
        {
            DoStopMedia();
            DoFileScan();

            if (modCommon.bAutoFireWizard == true)
            {
                this.Enabled = false;
                System.Windows.Forms.Application.DoEvents();
                TimerA.Interval = 1000;
                TimerA.Enabled = true;
            }
            else
            {
                DoSelectFirst();
            }
        }

        /// <summary>
        /// Opens the scanner with the stored source path, or a fixed default when none is stored.
        /// When the dialog reports changes, the grid is reloaded from the database and the filter
        /// rerun.
        /// </summary>
        private void DoFileScan()
        {
            frmScanPictures dlg = new frmScanPictures();
            if (modCommon.bRTL == true)
            {
                dlg.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            }

            string sSourcePath = modCommon.sSourcePath;
            if (!string.IsNullOrEmpty(sSourcePath))
            {
                dlg.txtSourcePath.Text = sSourcePath;
            }
            else
            {
                dlg.txtSourcePath.Text = "C:\\AMPS\\quameno\\";
            }


            dlg.ShowDialog();

            // The filter state is rebuilt after the reload, because row indexes from before the
            // scan no longer apply.
            if (dlg.bDirty)
            {
                iGridLibrary.Rows.Clear();
                iGridLibrary.Visible = true;

                this.Cursor = Cursors.WaitCursor;

                DoRestartWorld();

                PrepareSearchCollection();
                DoFilterRequest();

                this.Cursor = Cursors.Default;
            }

            dlg.Dispose();
        }

        private void mnuToolsDataClear_Click(object sender, EventArgs e)
        {
            DoClearAllData();
        }

        /// <summary>
        /// Clears the whole track database after two confirmations. Only Yes on each one continues.
        /// </summary>
        private void DoClearAllData()
        {
            DoStopMedia();

            if (frmFancyMsgBox.ShowMsg("Do you REALLY want to clear all your track data?", MsgBoxStyle.YesNoCancel, "Clear Track Database", null) != MsgBoxResult.Yes)
            {
                return;
            }

            if (frmFancyMsgBox.ShowMsg("Are you sure?", MsgBoxStyle.YesNo, "Confirm Clear Track Database", null) != MsgBoxResult.Yes)
            {
                return;
            }
            
            this.Cursor = Cursors.WaitCursor;
            System.Windows.Forms.Application.DoEvents();

            try
            {
                // A failed purge is logged and reported. The grid is still reloaded afterwards, so
                // it shows whatever the database holds.
                DBStuff.DoPurgeData();
            }
            catch (Exception ex)
            {
                LogError(ex, "Clear Track Database");
                this.Cursor = Cursors.Default;
                frmFancyMsgBox.ShowMsg("The track database could not be cleared.\r\n\r\n" + ex.Message, MsgBoxStyle.OkOnly, "Clear Track Database", null);
            }

            ClearTagDisplay();

            DoRestartWorld();
            PrepareSearchCollection();
            DoFilterRequest();

            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Runs the validation dialog when at least one row is visible. If the dialog reports
        /// changes, the grid is reloaded and the filter rerun; the first row is reselected
        /// afterwards.
        /// </summary>
        private void DoValidate()
        {

            DoStopMedia();

            if (this.iVisibleRows < 1)
            {
                frmFancyMsgBox.ShowMsg("Validate only works with visible rows", MsgBoxStyle.OkOnly, "Nothing to do", null);
                return;
            }

            var f = new frmValidateFiles();
            // Grid layout is suspended while the dialog is open, then resumed and the columns
            // auto-sized.
            iGridLibrary.SuspendLayout();

            f.ShowDialog();

            iGridLibrary.ResumeLayout();
            iGridLibrary.Cols.AutoWidth();

            if (f.bDirty == true)
            {
                this.Cursor = Cursors.WaitCursor;
                DoRestartWorld();
                PrepareSearchCollection();
                DoFilterRequest();
                this.Cursor = Cursors.Default;
            }

            f.Dispose();
            DoSelectFirst();

        }

        /// <summary>
        /// Same pattern as DoValidate for the analyzer dialog: at least one visible row is
        /// required, and the grid is reloaded when the dialog reports changes.
        /// </summary>
        private void DoTagScan()
        {
            if (this.iVisibleRows < 1)
            {
                frmFancyMsgBox.ShowMsg("The track analyzer only works on visible tracks", MsgBoxStyle.OkOnly, "Nothing to do", null);
                return;
            }

            iGridLibrary.SuspendLayout();
            var dlg = new frmVideoAnalyze();
            dlg.ShowDialog();
            iGridLibrary.ResumeLayout();
            iGridLibrary.Cols.AutoWidth();

            if (dlg.bDirty)
            {
                this.Cursor = Cursors.WaitCursor;
                DoRestartWorld();
                PrepareSearchCollection();
                DoFilterRequest();
                this.Cursor = Cursors.Default;
            }

            dlg.Dispose();
            DoSelectFirst();

        }

        private void btnFileDetails_Click(object sender, EventArgs e)
        {
            DoGetDetails();
        }

        /// <summary>
        /// One-shot timer: it switches itself off, re-enables the form that DoStartMediaScan
        /// disabled, and opens the analyzer if the flag is still set.
        /// </summary>
        private void TimerA_Tick(object sender, EventArgs e)
        {
            TimerA.Enabled = false;
            this.Enabled = true;
            if (modCommon.bAutoFireWizard == true)
            {
                DoTagScan();
            }
        }

        private void pnlDrag_Paint(object sender, PaintEventArgs e)
        {
        }

        private void mnuHelpAbout_Click(object sender, EventArgs e)
        {
            var frm = new frmAbout();
            frm.ShowDialog();
            frm.Dispose();
        }

        /// <summary>
        /// Reads the saved ShowColGroups choice; holding Shift at startup forces it off. It then
        /// shows or hides the group box, sets bUseGrouping and sizes the side panel's top spacer to
        /// match.
        /// </summary>
        private void PrepareVisuals()
        {
            bool bView = Conversions.ToBoolean(Properties.Settings.Default["ShowColGroups"]);

            if (System.Windows.Forms.Control.ModifierKeys == Keys.Shift)
                bView = false;

            mnuViewColGroups.Checked = bView;
            this.iGridLibrary.GroupBox.Visible = bView;
            bUseGrouping = bView;
            DoFixSidePanel();
        }
        
        /// <summary>
        /// Grouping adds and removes header rows, so existing row indexes change. Each header's
        /// text is first kept in Tag for DoShowVisible's counts, then bShown is reset and a new
        /// pass requested.
        /// </summary>
        private void iGridLibrary_AfterContentsGrouped(object sender, EventArgs e)
        {
            // Tags are stored only when at least one column is grouped; with no grouping there are
            // no header rows.
            if (iGridLibrary.GroupObject.Count > 0)
            {
                foreach (iGRow row in iGridLibrary.Rows)
                {
                    if (row.Type == iGRowType.AutoGroup)
                    {
                        row.Tag = row.RowTextCell.Text;
                    }
                }
            }

            PrepareSearchCollection();
            DoFilterRequest();
        }

        /// <summary>
        /// With the row menu removed over a header, a right-click there shows only the column menu
        /// opened in ColHdrMouseUp.
        /// </summary>
        private void iGridLibrary_ColHdrMouseEnter(object sender, iGColHdrMouseEnterLeaveEventArgs e)
        {
            iGridLibrary.ContextMenuStrip = null;
        }

        private void iGridLibrary_ColHdrMouseLeave(object sender, iGColHdrMouseEnterLeaveEventArgs e)
        {
            iGridLibrary.ContextMenuStrip = cmRClick;
        }
        
        /// <summary>
        /// A right-click on any header except index 0 refreshes the column checks and opens the
        /// column menu at the header's top-right corner.
        /// </summary>
        private void iGridLibrary_ColHdrMouseUp(System.Object sender, TenTec.Windows.iGridLib.iGColHdrMouseUpEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                if (e.ColIndex > 0)
                {
                    PrepareRMenu();
                    this.rClickLibrary.Show(iGridLibrary, new Point(e.Bounds.Right, e.Bounds.Top));
                }
            }
        }

        private void iGridLibrary_DoubleClick(object sender, EventArgs e)
        {
        }

        private void cmDetails_Click(object sender, EventArgs e)
        {
            DoGetDetails();
        }

        /// <summary>
        /// DoDefault is set false for every column, so no cell is ever edited in place in the
        /// library grid.
        /// </summary>
        private void iGridLibrary_RequestEdit(object sender, iGRequestEditEventArgs e)
        {
            switch (e.ColIndex)
            {
                default:
                    break;
            }
            e.DoDefault = false;
        }

        /// <summary>
        /// Blanking the box fires TextChanged and so a new filter pass, if it held text. Focus then
        /// moves to the box. The two buttons below work the same way.
        /// </summary>
        private void cmdClearAnywhere_Click(object sender, EventArgs e)
        {
            TextBox t = this.txtAnywhere;
            t.Text = "";
            t.Focus();
        }

        private void cmdClearFilePath_Click(object sender, EventArgs e)
        {
            TextBox t = this.txtFilePath;
            t.Text = "";
            t.Focus();
        }

        private void cmdClearFileName_Click(object sender, EventArgs e)
        {
            TextBox t = this.txtFileName;
            t.Text = "";
            t.Focus();
        }

        /// <summary>
        /// Toggles the group box and its menu check, copies the result into bUseGrouping, and
        /// resizes the side panel's top spacer.
        /// </summary>
        private void mnuViewColGroups_Click(object sender, EventArgs e)
        {
            if ((this.iGridLibrary.GroupBox.Visible == true))
            {
                this.iGridLibrary.GroupBox.Visible = false;
                mnuViewColGroups.Checked = false;
            }
            else
            {
                this.iGridLibrary.GroupBox.Visible = true;
                mnuViewColGroups.Checked = true;
            }

            bUseGrouping = mnuViewColGroups.Checked;
            DoFixSidePanel();
        }

        /// <summary>
        /// Keeps the side panel's content level with the grid rows. Example: with a 30-pixel group
        /// box the spacer is 34 pixels; without grouping it is 4.
        /// </summary>
        private void DoFixSidePanel()
        {
            if ((bUseGrouping == true))
            {
                pnlSideTop.Height = 4 + iGridLibrary.GroupBox.Height;
            }
            else
            {
                pnlSideTop.Height = 4;
            }
        }

        /// <summary>
        /// Reads the HighLight registry value, default "1". When it is on, the selection colour is
        /// the system highlight with alpha 100, so the row colours show through; otherwise the
        /// highlight is used opaque.
        /// </summary>
        private void DoSetHighlight()
        {
            modCommon.bUseAMPSHighlight = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "HighLight", "1"));
            System.Drawing.Color ModernColor = System.Drawing.SystemColors.Highlight;
            if (modCommon.bUseAMPSHighlight)
            {
                ModernColor = System.Drawing.Color.FromArgb(100, ModernColor.R, ModernColor.G, ModernColor.B);
            }

            var ggg = this.iGridLibrary;
            ggg.SelRowsBackColor = ModernColor;
            ggg.SelRowsForeColor = System.Drawing.SystemColors.HighlightText;
        }

        private void mnuToolsValidate_Click(object sender, EventArgs e)
        {
            DoValidate();
        }

        /// <summary>
        /// Each header-menu item's Tag holds a column key. The item's check shows the current
        /// visibility (set in PrepareRMenu), so a click hides a checked column and shows an
        /// unchecked one.
        /// </summary>
        private void rmnuClick(object sender, EventArgs e)
        {
            var n = (ToolStripMenuItem)sender;
            string sClick = (string)n.Tag;
            if ((n.Checked))
            {
                iGridLibrary.Cols[sClick].Visible = false;
            }
            else
            {
                iGridLibrary.Cols[sClick].Visible = true;
            }
        }

        /// <summary>
        /// Same inversion as rmnuClick, used by the three video column items.
        /// </summary>
        private void rmnuvideoClick(object sender, EventArgs e)
        {
            var n = (ToolStripMenuItem)sender;
            string sClick = (string)n.Tag;
            if ((n.Checked))
            {
                iGridLibrary.Cols[sClick].Visible = false;
            }
            else
            {
                iGridLibrary.Cols[sClick].Visible = true;
            }
        }
        
        /// <summary>
        /// Opens the column chooser dialog and disposes it when it closes.
        /// </summary>
        private void mnuViewColumns_Click(object sender, EventArgs e)
        {
            var f = new frmColumns();
            f.ShowDialog();
            f.Dispose();
        }

        /// <summary>
        /// Any change in selection recounts the selected rows for the status bar.
        /// </summary>
        private void iGridLibrary_SelectionChanged(System.Object sender, System.EventArgs e)
        {
            RefreshStatus();
        }

        /// <summary>
        /// Fits the path box, picture preview and video panel to the group panel's width, keeping
        /// the preview at 16:9. Example: a 436-pixel panel gives a 420-pixel preview, 420 / 16 * 9
        /// = 236.25, rounded to 236 high.
        /// </summary>
        private void ugPanel_Layout(object sender, LayoutEventArgs e)
        {
            int NewWidth = this.ugFilePanel.Width;
            // Widths under 40 are raised to 40, so the controls never get a zero or negative
            // width.
            if (NewWidth < 40)
                NewWidth = 40;
            if (NewWidth > 20)
            {
                txtFileInfo.Width = NewWidth - 16;
                picPreview.Width = NewWidth - 16;
                picPreview.Height = System.Convert.ToInt32(Math.Round(Conversion.Val(picPreview.Width) / 16d * 9d));
                pnlVideoPreview.Location = picPreview.Location;
                pnlVideoPreview.Width = picPreview.Width;
                // The video panel is 60 pixels taller than the picture, which leaves room for its
                // toolbar above the video area.
                pnlVideoPreview.Height = picPreview.Height + 60;
            }
        }
        
        private void ConnectAutoComplete()
        {
        }

        // The readable form of a rule: its text followed by attribution and source.
        private string RuleSummary(quamenoRules.Rule r, string ruleText)
        {
            // keep the label within the panel so the text wraps instead of
            // disappearing off the right edge
            try
            {
                // The maximum width is the space from the label's left edge to the parent's edge
                // minus 8, but never under 100. A height of 0 leaves the height unlimited.
                if (this.lblRules.Parent != null)
                    this.lblRules.MaximumSize = new System.Drawing.Size(
                        Math.Max(100, this.lblRules.Parent.ClientSize.Width - this.lblRules.Left - 8), 0);
            }
            catch { }

            // Without a Rule object only the text is returned. Otherwise attribution and source
            // are appended when present, e.g. text, a blank line, "© Name", then the source on the
            // next line.
            if (r == null) return ruleText;
            string s = ruleText;
            string attrib = r.Attribution;
            string source = r.Source;
            if (!string.IsNullOrEmpty(attrib)) s += "\r\n\r\n© " + attrib;
            if (!string.IsNullOrEmpty(source)) s += "\r\n" + source;
            return s;
        }

        /// <summary>
        /// Rebuilds the side panel for the current row. It shows the full path, a picture or video
        /// preview in sidebar mode, and the rule text, then calls FillDetail for the row and, when
        /// several are selected, for other visible selected rows. Header rows and no current row
        /// clear the panel instead.
        /// </summary>
        private void DoRowRefresh()
        {
            var row = iGridLibrary.CurRow;

            if (row == null || !Equals(row.Type, iGRowType.Normal))
            {
                txtFileInfo.Text = "";
                lblRules.Text = "";
                ClearSidePanel();
                return;
            }

            string path, filename, sLength;

            path = row.Cells["FilePath"].Text;
            filename = row.Cells["FileName"].Text;
            // txtFileInfo also serves as the source path for Details, Edit and the picture
            // preview, so it has to be set before them.
            txtFileInfo.Text = BuildFullPath(path, filename);

            // preview
            bool bSideMode = false;
            bSideMode = Properties.Settings.Default.bSideBar;
            sLength = row.Cells["video_length"].Text;
            // With the sidebar hidden, neither preview is loaded. A video_length that is neither
            // "No" nor "Yes" leaves both previews as they were.
            if (bSideMode == true & sLength == "No")
            {
                // picture
                picPreview.Visible = true;
                pnlVideoPreview.Visible = false;
                LoadQUAMENOImage((txtFileInfo.Text));
            }
            else if (bSideMode == true & sLength == "Yes")
            {
                // video
                picPreview.Visible = false;
                pnlVideoPreview.Visible = true;
            }


            // A rule still held as a string is parsed and cached back in the
            // cell as a Rule object. A damaged rule mustn't stop the panel
            // from updating.
            try
            {
                // A rule parsed from a string is cached back into the cell below, so later
                // refreshes skip the parse.
                if (row.Cells["Rule"].Value is string)
                {
                    quamenoRules.Rule rr = new quamenoRules.Rule((string)row.Cells["Rule"].Value);
                    string pipeStr = rr.ToString();
                    lblRules.Text = RuleSummary(rr, pipeStr);
                    row.Cells["Rule"].Value = rr;
                }
                else
                {
                    lblRules.Text = RuleSummary(row.Cells["Rule"].Value as quamenoRules.Rule, row.Cells["Rule"].Text);
                }
            }
            catch (Exception ruleEx)
            {
                modCommon.LogError(ruleEx, "frmMain: unreadable rule for " + row.Cells["FileName"].Text);
                lblRules.Text = "(this rule can't be read)";
            }

            // Only clear the details when there's genuinely no row to show.
            if (iGridLibrary.CurRow == null)
            {
                ClearTagDisplay();
                return;
            }
            // FillDetail for the other selected rows is called only while earlier calls have
            // returned false.
            bool bFirstTime = FillDetail(iGridLibrary.CurRow, true);
            if (iGridLibrary.SelectedRows.Count > 1)
            {
                foreach (iGRow line in iGridLibrary.SelectedRows)
                {
                    if (line.Visible & bFirstTime == false)
                    {
                        bFirstTime = FillDetail(line, false);
                    }
                }
            }
        }

        /// <summary>
        /// Stops playback, empties LiveTrack, clears the held video frame and any audio cover
        /// image, and hides the video panel. It also clears the path, the picture and the rule
        /// text. It relies on LiveTrack and the player existing.
        /// </summary>
        private void ClearSidePanel()
        {
            DoFireStop();
            LiveTrack.Clear();
            myPreviewPlayer.Display.HoldClear();
            DisposeMetadata();
            pnlVideoPreview.Visible = false;
            ClearTagDisplay();
            lblRules.Text = "";
        }

        /// <summary>
        /// Clears the path and removes the picture preview image. The image is disposed unless it
        /// is the same object picLoad still shows.
        /// </summary>
        private void ClearTagDisplay()
        {
            txtFileInfo.Text = "";
            DrawingImage image = picPreview.Image;
            picPreview.Image = null;
            if (image != null && !ReferenceEquals(image, picLoad.Image))
                image.Dispose();
        }

        public bool FillDetail(iGRow row, bool first = true)
        {
            return false;
        }

        /// <summary>
        /// A playing preview is stopped before the panel switches to the new row.
        /// </summary>
        private void iGridLibrary_CurRowChanged(object sender, EventArgs e)
        {
            if ((myPreviewPlayer.Playing == true))
            {
                DoStopMedia();
            }

            DoRowRefresh();
        }

        /// <summary>
        /// Opens Preferences. Fonts are rebuilt only when the dialog marks them changed, and the
        /// dictionaries only when autocomplete changed. Settings and highlight colour are always
        /// reread.
        /// </summary>
        private void OptionsToolStripMenuItem_Click(System.Object sender, System.EventArgs e)
        {
            var dlg = new frmPreferences();
            dlg.ShowDialog();

            if (dlg.bDirtyFonts)
            {
                DoPrepareFonts();
            }

            LoadSettings();
            DoSetHighlight();

            if (dlg.bDirtyAutoComplete)
            {
                BuildDictionaries();
                modCCD.BuildDictionaryYear();
                ConnectAutoComplete();
            }

            dlg.Dispose();
        }

        /// <summary>
        /// Applies the registry font, then the custom odd and even row colours when enabled.
        /// Otherwise both are set to default(Color), the empty colour.
        /// </summary>
        private void DoPrepareFonts()
        {
            ProcessFont1();
            if (Properties.Settings.Default.bCustomRowColor)
            {
                var ig = iGridLibrary;
                ig.BackColorOddRows = Properties.Settings.Default.RowColor1;
                ig.BackColorEvenRows = Properties.Settings.Default.RowColor2;
            }
            else
            {
                var ig2 = iGridLibrary;
                ig2.BackColorOddRows = default(Color);
                ig2.BackColorEvenRows = default(Color);
            }
        }

        /// <summary>
        /// Builds the grid font from the Font1Name, Font1Size and Font1Bold registry values, with
        /// defaults Tahoma, 9 and not bold. Only the Font constructor is guarded; if it throws,
        /// plain Tahoma 9 is used.
        /// </summary>
        private void ProcessFont1()
        {
            var oFont = default(Font);
            string fFam = (string)modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Fonts", "Font1Name", "Tahoma");
            int fSize = Conversions.ToInteger(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Fonts", "Font1Size", "9"));
            bool fBold = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Fonts", "Font1Bold", "False"));
            var fStyle = FontStyle.Regular;
            if ((fBold))
            {
                fStyle = FontStyle.Bold;
            }

            try
            {
                oFont = new Font(fFam, fSize, fStyle);
            }
            catch (Exception)
            {
                oFont = new Font("Tahoma", 9, FontStyle.Regular);
            }

            iGridLibrary.Font = oFont;
            modTasks.FixGridFont(iGridLibrary);
        }

        private void mnuViewTool0_Click(object sender, EventArgs e)
        {
            Properties.Settings.Default.myToolBar = 0;
            DoFixupToolbar();
        }

        private void mnuViewTool1_Click(object sender, EventArgs e)
        {
            Properties.Settings.Default.myToolBar = 1;
            DoFixupToolbar();
        }

        private void mnuViewTool2_Click(object sender, EventArgs e)
        {
            Properties.Settings.Default.myToolBar = 2;
            DoFixupToolbar();
        }

        /// <summary>
        /// Applies the saved toolbar choice: 0 shows images and text, 1 images only, and 2 hides
        /// the toolbar. Any other value shows images and text with no menu item checked.
        /// </summary>
        private void DoFixupToolbar()
        {
            int iChoice = (int)Properties.Settings.Default.myToolBar;
            mnuViewTool0.Checked = iChoice == 0;
            mnuViewTool1.Checked = iChoice == 1;
            mnuViewTool2.Checked = iChoice == 2;
            ToolStripItemDisplayStyle thisType;
            switch (iChoice)
            {
                case 2:
                    thisType = ToolStripItemDisplayStyle.Image;
                    break;
                case 1:
                    thisType = ToolStripItemDisplayStyle.Image;
                    break;
                default:
                    thisType = ToolStripItemDisplayStyle.ImageAndText;
                    break;
            }

            btnDetails.DisplayStyle = thisType;
            btnSideShow.DisplayStyle = thisType;
            btnSideHide.DisplayStyle = thisType;

            // The display style is set even for choice 2; it takes effect if another choice shows
            // the toolbar again.
            if (iChoice == 2)
            {
                ToolStrip1.Visible = false;
            }
            else
            {
                ToolStrip1.Visible = true;
            }
        }

        private void mnuFileAdd_Click(object sender, EventArgs e)
        {
            DoStartMediaScan();
        }

        /// <summary>
        /// Removes the selected visible rows from the database and the grid, and with PurgeFile
        /// also sends their files to the Recycle Bin. It then reselects a row near the first
        /// removed one and rebuilds the filter state.
        /// </summary>
        private void DoDeleteRows(bool PurgeFile)
        {
            var row = (iGRow)null;
            bool bHideDialog;
            if (iGridLibrary.SelectedRows.Count > 0)
            {
                int iGridIndex = iGridLibrary.SelectedRows[0].Index;

                DialogResult dlgResultB;
                bool bConfirm = true;

                if (PurgeFile == true)
                {
                    // Deleting files and only removing rows have their own registry prompt flags,
                    // DeletePrompt and RemovePrompt, both defaulting to "1".
                    bConfirm = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "DeletePrompt", "1"));
                }
                else if (PurgeFile == false)
                {
                    bConfirm = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "RemovePrompt", "1"));
                }

                if (bConfirm == true)
                {
                    var dlgConfirm = new frmConfirm1();
                    if (PurgeFile == true)
                    {
                        if (iGridLibrary.SelectedRows.Count > 1)
                        {
                            dlgConfirm.Text = "Remove and Delete Media Files";
                            dlgConfirm.lblInfo.Text = "Delete " + iGridLibrary.SelectedRows.Count.ToString() + " files from the hard drive?";
                        }
                        else
                        {
                            dlgConfirm.Text = "Remove and Delete Media File";
                            dlgConfirm.lblInfo.Text = "Delete file from the hard drive?\r\n" + iGridLibrary.Cells[iGridIndex, "FileName"].Text;
                        }
                    }
                    else if (PurgeFile == false)
                    {
                        if (iGridLibrary.SelectedRows.Count > 1)
                        {
                            dlgConfirm.Text = "Remove Media Files";
                            dlgConfirm.lblInfo.Text = "Remove " + iGridLibrary.SelectedRows.Count.ToString() + " files from the library?";
                        }
                        else
                        {
                            dlgConfirm.Text = "Remove Media File";
                            dlgConfirm.lblInfo.Text = "Remove file from the media library?\r\n" + iGridLibrary.Cells[iGridIndex, "FileName"].Text;
                        }
                    }

                    dlgConfirm.ShowDialog();

                    // Ticking the dialog's checkbox writes "0" to the matching prompt key, so
                    // later removals of that kind skip confirmation.
                    if (dlgConfirm.chkHideDialog.Checked)
                    {
                        if (PurgeFile == true)
                        {
                            modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "DeletePrompt", "0");
                        }
                        else if (PurgeFile == false)
                        {
                            modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "RemovePrompt", "0");
                        }
                    }

                    dlgResultB = dlgConfirm.DialogResult;
                    bHideDialog = dlgConfirm.chkHideDialog.Checked;
                    if (bHideDialog == true)
                    {
                        modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "id3v1Prompt", "0");
                    }

                    dlgConfirm.Dispose();
                }
                else
                {
                    // Without a prompt the removal goes ahead as if OK was pressed.
                    dlgResultB = DialogResult.OK;
                }

                if (dlgResultB != DialogResult.OK)
                {
                    return;
                }

                // Walks the selected rows from last to first. Hidden rows and header rows in the
                // selection are left alone.
                for (int i = iGridLibrary.SelectedRows.Count - 1; i >= 0; i -= 1)
                {
                    row = iGridLibrary.SelectedRows[i];

                    if (row.Visible == true)
                    {
                        if (row.Type == iGRowType.Normal)
                        {
                            // Path from the row itself (matches the delete
                            // query's match key and removes the right file)
                            string sTarget = modTasks.BuildFullPath(row.Cells["FilePath"].Text, row.Cells["FileName"].Text);
                            // Delete from DB first; only remove from grid
                            // and disk after the DB call succeeds, so a
                            // failure can't leave an orphan DB row pointing
                            // at a file we no longer show.
                            try
                            {
                                // The row ID is read from its cell text with Val and rounded, so
                                // non-numeric text becomes 0.
                                DBStuff.dbRemoveTrack(
                                    (int)Math.Round(Microsoft.VisualBasic.Conversion.Val(row.Cells["ID"].Text)));
                            }
                            catch (Exception ex)
                            {
                                modCommon.LogError(ex, "frmMain: DoDeleteRows");
                                frmFancyMsgBox.ShowMsg(
                                    "Could not remove " + row.Cells["FileName"].Text + " from the library.\r\n" + ex.Message,
                                    MsgBoxStyle.OkOnly, "DB Error", null);
                                // The first database failure ends the loop. Rows already removed
                                // stay removed, and the rest stay in the grid.
                                break;
                            }
                            iGridLibrary.Rows.RemoveAt(row.Index);

                            if (PurgeFile == true)
                            {
                                if (System.IO.File.Exists(sTarget) == true)
                                {
                                    try
                                    {
                                        // The file goes to the Recycle Bin, and only error dialogs
                                        // are shown, not progress.
                                        Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(sTarget, UIOption.OnlyErrorDialogs, RecycleOption.SendToRecycleBin);
                                    }
                                    catch (Exception ex)
                                    {
                                        frmFancyMsgBox.ShowMsg(ex.Message, MsgBoxStyle.OkOnly, "Could not delete file", null);
                                    }
                                }
                                else
                                {
                                    frmFancyMsgBox.ShowMsg(sTarget + "\r\nFile not found", MsgBoxStyle.OkOnly, "Could not delete file", null);
                                }
                            }
                        }
                    }
                }

                // Example: 10 rows, removal starting at index 8, 8 rows left. The index is clamped
                // to 7, the new last row. An empty grid returns here without rebuilding the filter
                // state.
                if (iGridIndex >= iGridLibrary.Rows.Count)
                {
                    if (iGridLibrary.Rows.Count == 0)
                        return;
                    iGridIndex = iGridLibrary.Rows.Count - 1;
                }
                // An index of 0 isn't set explicitly; the check below moves to the first row when
                // no row is current.
                if (iGridIndex > 0)
                {
                    iGridLibrary.CurRow = iGridLibrary.Rows[iGridIndex];
                    iGridLibrary.CurRow.Selected = true;
                    iGridLibrary.CurRow.EnsureVisible();
                }

                if ((iGridLibrary.CurRow == null))
                {
                    try
                    {
                        iGridLibrary.PerformAction(iGActions.GoFirstRow);
                        iGridLibrary.CurRow.Selected = true;
                    }
                    catch (Exception ex)
                    {
                        modCommon.LogError(ex, "frmMain: Select CurRow");
                    }
                }
            }
            
            // Row indexes changed, so bShown is rebuilt and a new filter pass requested.
            PrepareSearchCollection();
            DoFilterRequest();
        }

        private void mnuEditRemove_Click(object sender, EventArgs e)
        {
            DoDeleteRows(false);
        }

        private void mnuEditRemoveDelete_Click(object sender, EventArgs e)
        {
            DoDeleteRows(true);
        }
        private void iGridLibrary_Click(object sender, EventArgs e)
        {
        }
        private void btnFileInfo_Click(object sender, EventArgs e)
        {
            this.DoGetDetails();
        }

        /// <summary>
        /// Shows the file details dialog for the path in txtFileInfo. An empty path does nothing; a
        /// missing file gets a message. The dialog opens only when ReadFile returns true.
        /// </summary>
        private void DoGetDetails()
        {
            bool bHideDialog = false;
            FocusGrid();
            if (string.IsNullOrEmpty(txtFileInfo.Text))
                return;

            var sFile = (string)txtFileInfo.Text;

            if ((!System.IO.File.Exists(sFile)))
            {
                frmFancyMsgBox.ShowMsg(sFile + "\r\nFile not found", MsgBoxStyle.OkOnly, "File error", null);
                return;
            }

            var dlg = new frmFI_any();
            if (modCommon.bRTL == true)
            {
                dlg.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            }

            dlg.myPath = sFile;
            if (dlg.ReadFile() == true)
            {
                dlg.ShowDialog();
            }
            dlg.Dispose();
        }

        private void mnuToolsDataSelect_Click(object sender, EventArgs e)
        {
            DoBeginSelectDatabase();
        }

        private void DoBeginSelectDatabase()
        {
            DoPickDatabase();
        }

        /// <summary>
        /// Stops the preview and opens the database location dialog. The using block disposes the
        /// dialog when it closes.
        /// </summary>
        private void DoPickDatabase()
        {
            DoStopMedia();
            
            using (frmDBAccess db = new frmDBAccess())
                db.ShowDialog(this);                    
        }

        private void DoPreview()
        {
            if (string.IsNullOrEmpty(txtFileInfo.Text))
                return;

            modCommon.MediaPlay(txtFileInfo.Text);
        }

        private void btnFileEdit_Click(object sender, EventArgs e)
        {
            DoEditMusicFile();
        }

        /// <summary>
        /// Opens the current file in the configured sound editor. The SoundEditor flag, default
        /// "0", must be on, and the file must exist. The Target value, default "%file%", is a
        /// command template whose %file% is replaced by the full path.
        /// </summary>
        private void DoEditMusicFile()
        {
            string sAppParams = "";
            string sTarget = "";

            bool bActive = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Programs", "SoundEditor", "0"));
            if (bActive == false)
            {
                frmFancyMsgBox.ShowMsg("No Sound Editor Configured.", MsgBoxStyle.OkOnly, "Unable to Open File", null);
                return;
            }

            sTarget = txtFileInfo.Text;
            if (sTarget == null || string.IsNullOrEmpty(sTarget))
            {
                frmFancyMsgBox.ShowMsg("No file to open", MsgBoxStyle.OkOnly, "Unable to Open File", null);
                return;
            }

            if (!System.IO.File.Exists(sTarget))
            {
                // no file
                frmFancyMsgBox.ShowMsg("File not found", MsgBoxStyle.OkOnly, "Unable to Open File", null);
                return;
            }

            sAppParams = (string)modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Programs", "Target", "%file%");
            // Example: the template editor.exe "%file%" becomes editor.exe "D:\Media\clip.mp4" and
            // is run by Shell as a command line.
            sTarget = sAppParams.Replace("%file%", (string)txtFileInfo.Text);

            try
            {
                // Shell is called without waiting, so the editor runs independently. A launch
                // failure shows one message.
                Interaction.Shell(sTarget, AppWinStyle.NormalFocus, false);
            }
            catch (Exception)
            {
                frmFancyMsgBox.ShowMsg("Unable to launch sound editor", MsgBoxStyle.Critical, "Error opening file", null);
            }

            return;

        }

        /// <summary>
        /// The show and hide buttons write the setting, and SetSideBarMode applies it and refreshes
        /// the panel.
        /// </summary>
        private void btnSideShow_Click(object sender, EventArgs e)
        {
            Properties.Settings.Default.bSideBar = true;
            SetSideBarMode();
        }

        private void btnSideHide_Click(object sender, EventArgs e)
        {
            Properties.Settings.Default.bSideBar = false;
            SetSideBarMode();
        }

        /// <summary>
        /// The menu item inverts its current check: a checked item hides the sidebar.
        /// </summary>
        private void mnuViewSideBar_Click(object sender, EventArgs e)
        {
            if (mnuViewSideBar.Checked == true)
            {
                Properties.Settings.Default.bSideBar = false;
            }
            else
            {
                Properties.Settings.Default.bSideBar = true;
            }
            SetSideBarMode();
        }

        /// <summary>
        /// Paints the FileName cell (column index 3 in the column order built by
        /// PrepareLibraryGrid) red when the row's Valid cell reads "1". Header rows and the column
        /// header are skipped by the RowIndex check.
        /// </summary>
        private void iGridLibrary_CellDynamicFormatting(object sender, iGCellDynamicFormattingEventArgs e)
        {
            if (e.ColIndex == 3 & e.RowIndex > -1)
            {
                string xx = iGridLibrary.Cells[e.RowIndex, "Valid"].Text;
                if (iGridLibrary.Cells[e.RowIndex, "Valid"].Text == "1")
                {
                    e.BackColor = System.Drawing.Color.Red;
                }
            }
        }

        private void btnEdit_Click(object sender, EventArgs e)
        {
            DoEditMusicFile();
        }

        private void lblTagLink_LinkClicked(System.Object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
        {
            FocusGrid();
            DoGetDetails();
        }

        private void ugFilePanel_Layout(System.Object sender, System.Windows.Forms.LayoutEventArgs e)
        {
        }

        private void EditToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DoEditMusicFile();
        }

        private void FileDetailsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DoGetDetails();
        }

        /// <summary>
        /// Flips bGridLocked and returns focus to the grid.
        /// </summary>
        private void chkLocked_Click(object sender, EventArgs e)
        {
            if (bGridLocked == false)
            {
                bGridLocked = true;
            }
            else
            {
                bGridLocked = false;
            }
            FocusGrid();
        }

        private void chkLocked_CheckedChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Empties the three lookup dictionaries in modCCD; the year dictionary is rebuilt
        /// separately by modCCD.BuildDictionaryYear.
        /// </summary>
        private void BuildDictionaries()
        {
            modCCD.ccd1.Clear();
            modCCD.ccdArtist.Clear();
            modCCD.ccdAlbum.Clear();
        }

        private void IGridRule_AfterCommitEdit(object sender, iGAfterCommitEditEventArgs e)
        {
        }

        private void cmdEditRules_Click(object sender, EventArgs e)
        {
            DoEditRules();
            FocusGrid();
        }

        private void btnRules_Click(object sender, EventArgs e)
        {
            DoEditRules();
            FocusGrid();
        }

        /// <summary>
        /// Edits the rule of every selected visible normal row, or of the current row when none is
        /// selected. The dialog works on a copy of the focused row's rule. On OK, that row gets the
        /// edited rule, and every other row gets its own rule with the edited conditions copied in.
        /// Each save goes to the database and the cell, and failures are listed.
        /// </summary>
        private void DoEditRules()
        {
            // Edit the highlighted rows, as many as you like. With none
            // highlighted the current row is edited.
            var rowsToEdit = new List<iGRow>();
            // Hidden rows and group headers in the selection are not edited.
            foreach (iGRow row in iGridLibrary.SelectedRows)
            {
                if (row.Type == iGRowType.Normal && row.Visible)
                    rowsToEdit.Add(row);
            }
            // With no usable selection, a current row that is missing or a header means there is
            // nothing to edit.
            if (rowsToEdit.Count == 0)
            {
                if (iGridLibrary.CurRow == null || iGridLibrary.CurRow.Type != iGRowType.Normal)
                    return;
                rowsToEdit.Add(iGridLibrary.CurRow);
            }

            var dlg = new frmRules();
            if (modCommon.bRTL == true)
            {
                dlg.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
                dlg.ToolStrip1.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            }

            // The dialog is told how many rows the edit will cover.
            int editCount = rowsToEdit.Count;
            dlg.iEditCount = editCount;

            // The focused row's own rule is what's on the dialog.
            iGRow currentRow = rowsToEdit.Contains(iGridLibrary.CurRow) ? iGridLibrary.CurRow : rowsToEdit[0];

            // Rule object cached directly in the cell. Fall back to the pipe
            // string for rows that still hold it.
            var ruleObj = currentRow.Cells["Rule"].Value;

            // Rules from cells are always copied before being given to the dialog. Cancelling
            // therefore leaves every row's cached rule untouched.
            Rule rule;
            try
            {
                // A non-empty string is parsed, a Rule is copied through its XML, and anything
                // else starts a blank rule.
                if ((ruleObj is string) && !string.IsNullOrEmpty((string)ruleObj))
                {
                    // Legacy pipe-string row: parse it.
                    rule = new Rule((string)ruleObj);
                }
                else if (ruleObj is Rule)
                {
                    // The dialog edits a COPY, never the row's own rule.
                    rule = new Rule(((Rule)ruleObj).toXML());
                }
                else
                {
                    rule = new Rule();
                }

                // The rule's File is set from the row's own path and name before the dialog copy
                // is made.
                rule.File = modTasks.BuildFullPath(currentRow.Cells["Filepath"].Text, currentRow.Cells["FileName"].Text);
                dlg._rule = new Rule(rule.toXML());
            }
            catch (Exception ex)
            {
                // Don't start a fresh rule without asking: saving one over
                // the top would be permanent.
                LogError(ex, "DoEditRules: unreadable rule for " + currentRow.Cells["FileName"].Text);
                // A rule that can't be read is replaced by a blank one only if the user answers
                // Yes; otherwise the dialog is discarded.
                if (frmFancyMsgBox.ShowMsg("The rule of " + currentRow.Cells["FileName"].Text + " can't be read.\r\n\r\nEdit it as a new rule?",
                             MsgBoxStyle.YesNo, "Rules", null) != MsgBoxResult.Yes)
                {
                    dlg.Dispose();
                    return;
                }
                rule = new Rule();
                rule.File = modTasks.BuildFullPath(currentRow.Cells["Filepath"].Text, currentRow.Cells["FileName"].Text);
                dlg._rule = new Rule(rule.toXML());
            }

            // The dialog's Advanced checkbox starts from the loaded rule.
            if (rule.Advanced)
            {
                dlg.chkAdvanced.Checked = true;
            }

            dlg.ShowDialog();

            if (dlg.DialogResult == DialogResult.OK)
            {
                rule = dlg._rule;
                // Rules not marked Advanced get their regular expression recalculated from their
                // conditions before saving.
                if (!rule.Advanced)
                {
                    rule.CalcRegularExpression();
                }

                // Save to every edited row and refresh it, so the grid doesn't
                // keep showing the old conditions until you reselect the row.
                var failed = new List<string>();
                string lastError = "";
                foreach (iGRow r in rowsToEdit)
                {
                    try
                    {
                        Rule rr;
                        // Reference comparison: only the focused row itself takes the edited rule
                        // whole.
                        if ((object)r == (object)currentRow)
                        {
                            rr = rule;
                        }
                        else
                        {
                            // Every row keeps its own filename and target: only
                            // the conditions are copied from the edited rule.
                            object otherRuleObj = r.Cells["Rule"].Value;
                            if ((otherRuleObj is string) && !string.IsNullOrEmpty((string)otherRuleObj))
                                rr = new Rule((string)otherRuleObj);   // legacy pipe-string row
                            else if (otherRuleObj is Rule)
                                rr = new Rule(((Rule)otherRuleObj).toXML());
                            else
                                rr = new Rule();
                            // Other rows keep their own File and take only the conditions, so each
                            // still points at its own media.
                            rr.CopyConditionsFrom(rule);
                            rr.File = modTasks.BuildFullPath(r.Cells["Filepath"].Text, r.Cells["FileName"].Text);
                        }

                        // The database is written first. The cell is updated only when that write
                        // succeeds, so grid and database agree.
                        DBStuff.UpdateDB(Conversions.ToInteger(r.Cells["ID"].Value), "Rule", rr.toXML());
                        r.Cells["Rule"].Value = rr;
                    }
                    catch (Exception ex)
                    {
                        LogError(ex, "frmMain: DoEditRules");
                        failed.Add(r.Cells["FileName"].Text);
                        lastError = ex.Message;
                    }
                }

                if (failed.Count > 0)
                {
                    // At most 10 names are listed. Example: 25 failures out of 30 rows list 10
                    // names, then "... and 15 more", then "5 of 30 files were saved."
                    string names = string.Join("\r\n", failed.GetRange(0, Math.Min(10, failed.Count)));
                    if (failed.Count > 10) names += "\r\n... and " + (failed.Count - 10).ToString() + " more";
                    // Only say how many were saved when some were.
                    string savedNote = failed.Count < rowsToEdit.Count
                        ? "\r\n\r\n" + (rowsToEdit.Count - failed.Count).ToString() + " of " + rowsToEdit.Count.ToString() + " files were saved."
                        : "";
                    frmFancyMsgBox.ShowMsg("The rules could not be saved to the database for:\r\n" + names + savedNote + "\r\n\r\n" + lastError, MsgBoxStyle.OkOnly, "DB Error", null);
                }
            }

            dlg.Dispose();
            // Refreshes the side panel so the rule text shows the saved rule.
            DoRowRefresh();
        }

        /// <summary>
        /// Shows the picture at sPath in the preview. It loads into picLoad, or uses the blank
        /// resource when the file is missing or unreadable. It then has modPictures scale that into
        /// a frame the size of picPreview and disposes the previous frames. An empty path resets to
        /// the empty images.
        /// </summary>
        public void LoadQUAMENOImage(string sPath)
        {
            if (string.IsNullOrEmpty(sPath))
            {
                MakeEmptyImages();
                return;
            }
            bool bPicLoaded = false;
            // The previous images are kept so they can be disposed after the new ones are in
            // place.
            DrawingImage oldLoad = picLoad.Image;
            DrawingImage oldPreview = picPreview.Image;
            if (System.IO.File.Exists(sPath))
            {
                try
                {
                    // A null result from SafeImageLoad counts as a failed load, the same as an
                    // exception.
                    picLoad.Image = modTasks.SafeImageLoad(sPath);
                    if (picLoad.Image != null)
                        bPicLoaded = true;
                }
                catch (Exception ex)
                {
                    LogError(ex, "frmMain: LoadQUAMENOImage");
                }
            }
            if (bPicLoaded == false)
            {
                // file not found, data corrupted
                picLoad.Image = quamenoEdit.Properties.Resources.blank;
            }
            // SetNewImage reads picLoad and leaves its result in modPictures' newImage, which
            // becomes the preview.
            modPictures.SetNewImage(picPreview.Width, picPreview.Height, picLoad);
            picPreview.Image = newImage;
            // Keeps modPictures' oldImage on the frame now shown.
            oldImage = newImage;
            // Free the previous frames.
            if (oldLoad != null && !ReferenceEquals(oldLoad, picLoad.Image)
                && !ReferenceEquals(oldLoad, picPreview.Image))
                oldLoad.Dispose();
            // An old frame is disposed only when neither box still shows it, and the old preview
            // only when it isn't the same object as the old picLoad image.
            if (oldPreview != null && !ReferenceEquals(oldPreview, oldLoad)
                && !ReferenceEquals(oldPreview, picLoad.Image)
                && !ReferenceEquals(oldPreview, picPreview.Image))
                oldPreview.Dispose();
        }

        /// <summary>
        /// Renames the current row's file through a Save As dialog. It moves the file and its
        /// companion .xml, updates the database row (or undoes the move if that fails), updates
        /// video list paths, then rewrites every row sharing the old path and each row's rule.
        /// </summary>
        private void cmdRename_Click(object sender, System.EventArgs e)
        {
            if (iGridLibrary.CurRow == null || iGridLibrary.CurRow.Type != iGRowType.Normal)
                return;
            var row = iGridLibrary.CurRow;

            // Save As dialog prefilled with the current name and folder.
            var dlg = new System.Windows.Forms.SaveFileDialog();
            string oldName = row.Cells["FileName"].Text;
            // Example: "photo.jpg" gives DefaultExt "jpg" and the filter "JPG Files
            // (*.jpg)|*.jpg|All files (*.*)|*.*".
            string ext = System.IO.Path.GetExtension(oldName);
            dlg.InitialDirectory = row.Cells["Filepath"].Text;
            dlg.FileName = oldName;
            dlg.OverwritePrompt = false; // the checks below do this job
            // With no extension, the dialog keeps its default filter.
            if (!string.IsNullOrEmpty(ext))
            {
                if (ext.StartsWith(".")) ext = ext.Substring(1);
                dlg.DefaultExt = ext;
                dlg.Filter = ext.ToUpper() + " Files (*." + ext + ")|*." + ext + "|All files (*.*)|*.*";
            }
            if (dlg.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                return;

            // The old path is built from the row's cells, the same way the rest of the form builds
            // full paths.
            string oldTarget = modTasks.BuildFullPath(row.Cells["FilePath"].Text, row.Cells["FileName"].Text);
            string newTarget = dlg.FileName;
            // Exactly the same path: nothing to do. A change of case only
            // still goes ahead.
            if (string.Equals(oldTarget, newTarget, System.StringComparison.Ordinal))
                return;
            // The existence check is skipped for a case-only change. On a case-insensitive file
            // system, File.Exists would find the file being renamed.
            if (!string.Equals(oldTarget, newTarget, System.StringComparison.OrdinalIgnoreCase)
                && System.IO.File.Exists(newTarget))
            {
                frmFancyMsgBox.ShowMsg("A file with that name already exists.\r\n" + newTarget, MsgBoxStyle.OkOnly, "Rename", null);
                return;
            }

            // Preview playback is stopped before the file is moved.
            DoFireStop();

            try
            {
                System.IO.File.Move(oldTarget, newTarget);
            }
            catch (Exception ex)
            {
                LogError(ex, "frmMain: Rename File");
                frmFancyMsgBox.ShowMsg("Could not rename the file.\r\n" + ex.Message, MsgBoxStyle.OkOnly, "Rename", null);
                return;
            }

            // Companion xml travels with it (failure here keeps going)
            bool bMovedXml = false;
            // A companion .xml is moved to the new path with ".xml" appended. Failure here only
            // warns; the rename itself stands.
            if (System.IO.File.Exists(oldTarget + ".xml"))
            {
                try
                {
                    System.IO.File.Move(oldTarget + ".xml", newTarget + ".xml");
                    bMovedXml = true;
                }
                catch (Exception ex)
                {
                    LogError(ex, "frmMain: Rename companion XML");
                    frmFancyMsgBox.ShowMsg("The file was renamed, but its companion .xml could not be.\r\n" + ex.Message,
                        MsgBoxStyle.OkOnly, "Rename", null);
                }
            }

            // Now make the library agree: the grid cells (also the lookup key
            // for siblings, which share target), then the DB row, then the
            // rule's File field and its cells.
            string oldTargetLower = row.Cells["target"].Text;
            // Rows are matched on the lower-cased target saved before the rename, ignoring case,
            // so every row for this file gets the new name.
            var siblings = new List<iGRow>();
            foreach (iGRow other in iGridLibrary.Rows)
            {
                if (other.Type == iGRowType.Normal && string.Equals(other.Cells["target"].Text, oldTargetLower, System.StringComparison.OrdinalIgnoreCase))
                    siblings.Add(other);
            }
            if (!siblings.Contains(row)) siblings.Add(row); // in case the target cell was stale

            // The new file's details are read from disk. The extension is lower-cased, and Found
            // is set for the database update.
            clsFile info = new clsFile();
            info.GetFSO(new System.IO.FileInfo(newTarget));
            info.ext = info.ext?.ToLower();
            info.Found = true;

            // Rename the one row in the database.
            int iRenamed = DBStuff.RenameMediaFile(
                row.Cells["FilePath"].Text, row.Cells["FileName"].Text, row.Cells["FileExt"].Text, info);

            // When no row was renamed, the file info is saved by ID instead.
            bool bDbSaved = iRenamed > 0 || (iRenamed == 0 && DBStuff.dbSaveFileInfo((int)Math.Round(Conversion.Val(row.Cells["ID"].Text)), info));
            // bDbSaved is true when RenameMediaFile changed at least one row, or when it changed
            // none and saving the file info by ID succeeded. A negative count counts as failure.
            if (!bDbSaved)
            {
                string sRestore = "";
                bool bRestored = false;
                try
                {
                    // Undo: the media file is moved back first, then the .xml if it had been
                    // moved. The message below says where each ended up.
                    System.IO.File.Move(newTarget, oldTarget);
                    bRestored = true;
                    if (bMovedXml) System.IO.File.Move(newTarget + ".xml", oldTarget + ".xml");
                    sRestore = "The file keeps its old name.";
                }
                catch (Exception ex)
                {
                    LogError(ex, "frmMain: Rename undo");
                    // Say where the file actually is now.
                    sRestore = bRestored
                        ? "The file keeps its old name, but its companion .xml is still " + newTarget + ".xml."
                        : "The file is now " + newTarget + ", but the library still lists the old name.";
                }
                frmFancyMsgBox.ShowMsg("The library could not be updated with the new name.\r\n\r\n" + sRestore,
                    MsgBoxStyle.OkOnly, "Rename", null);
                return;
            }

            // The video playlists key on the same full path
            if (DBStuff.RenameVideoListPath(oldTarget, newTarget) > 0)
            {
                // Video list entries whose path matched the old path, ignoring case, are pointed
                // at the new path in memory too.
                for (int i = 0; i < myVideos.Count; i++)
                {
                    clsVideo vv = myVideos.Item(i);
                    if (string.Equals(vv.FullPath, oldTarget, System.StringComparison.OrdinalIgnoreCase))
                        vv.FullPath = newTarget;
                }
            }

            int iFailed = 0;
            foreach (iGRow sib in siblings)
            {
                sib.Cells["FilePath"].Value = info.Path;
                sib.Cells["FileName"].Value = info.Name;
                sib.Cells["FileExt"].Value = info.ext;
                // The new target is lower-cased, as BuildTargets does, so later matching still
                // works.
                sib.Cells["target"].Value = modTasks.BuildFullPath(info.Path, info.Name).ToLower();

                quamenoRules.Rule rule;
                // The rule is parsed from a string or taken from the cached object, and a blank
                // one is used when the cell holds neither.
                if (sib.Cells["Rule"].Value is string)
                    rule = new Rule((string)sib.Cells["Rule"].Value);
                else if (sib.Cells["Rule"].Value is quamenoRules.Rule)
                    rule = (quamenoRules.Rule)sib.Cells["Rule"].Value;
                else
                    rule = new Rule();
                // A rule that rejects the new File is logged and skipped; its cell and database
                // row keep the old rule.
                try
                {
                    rule.File = newTarget;
                }
                catch (Exception ex)
                {
                    // A damaged rule must not abort writing the others' files
                    LogError(ex, "frmMain: Rename, unreadable rule for " + newTarget);
                    continue;
                }
                sib.Cells["Rule"].Value = rule;
                try
                {
                    // Each sibling's rule is saved by its own ID. Failures are counted and
                    // reported once after the loop.
                    DBStuff.UpdateDB(Conversions.ToInteger(sib.Cells["ID"].Value), "Rule", rule.toXML());
                }
                catch (Exception ex)
                {
                    LogError(ex, "frmMain: Rename UpdateDB");
                    iFailed += 1;
                }
            }

            if (iFailed > 0)
            {
                frmFancyMsgBox.ShowMsg("The file was renamed, but " + iFailed.ToString() + " of its rules could not be saved. See the error log for details.",
                    MsgBoxStyle.OkOnly, "DB Error", null);
            }

            // Refreshes the side panel so the path box and rule text show the new name.
            DoRowRefresh();
        }

        // Append the rule to the companion XML or start a fresh one stamped
        // with the export timestamp.
        private void WriteRule(Rule r, string timestamp, string sRowFile)
        {
            // Row's own path, not r.File from the rule object, which can lag
            // behind the grid after a rename
            string file = string.IsNullOrEmpty(sRowFile) ? r.File : sRowFile;
            // Uses the row's path when given, otherwise the rule's File. With neither there is
            // nowhere to write.
            if (string.IsNullOrEmpty(file)) return;

            // Each media file's companion is its full path with ".xml" appended.
            var f = new System.IO.FileInfo(file + ".xml");
            var r2 = new Rule(r.toXML());
            // The written copy keeps only the bare file name in File, and the caller's rule is
            // left unchanged.
            r2.File = Path.GetFileName(file);

            var dom = new System.Xml.XmlDocument();
            if (f.Exists)
            {
                dom.Load(f.FullName);
                // A companion already stamped with this export's timestamp gets the rule appended.
                // Example: two rows for the same file in one export put two rules in one document,
                // while a later export replaces the file.
                if (dom.DocumentElement != null && dom.DocumentElement.GetAttribute("TimeStamp").Equals(timestamp))
                {
                    var rdom = new System.Xml.XmlDocument();
                    rdom.LoadXml(r2.toXML());
                    dom.DocumentElement.AppendChild(dom.ImportNode(rdom.DocumentElement, true));
                    modCommon.SaveXmlSafely(dom, f.FullName);
                    return;
                }
            }

            // Any other existing file is overwritten with a new root carrying this export's
            // timestamp.
            dom.LoadXml("<?xml version=\"1.0\" encoding=\"UTF-16\"?><QUAMENO TimeStamp=\"" + timestamp + "\">" + r2.toXML() + "</QUAMENO>");
            modCommon.SaveXmlSafely(dom, f.FullName);
        }

        private void CompanionXMLToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            // One timestamp is used for the whole export, to 7 decimal places of seconds, so
            // WriteRule can tell which companions this run has already written.
            string timestamp = System.DateTime.Now.ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss.fffffff");
            int iSkipped = 0;

            foreach (iGRow row in iGridLibrary.Rows)
            {
                if (row.Type == iGRowType.Normal)
                {
                    object ruleObj = row.Cells["Rule"].Value;
                    // Row's own path, not the rule's File field.
                    string rowFile = modTasks.BuildFullPath(row.Cells["FilePath"].Text, row.Cells["FileName"].Text);
                    try
                    {
                        // Rows whose rule cell is neither a string nor a Rule are skipped without
                        // being counted.
                        if (ruleObj is string)
                            WriteRule(new Rule((string)ruleObj), timestamp, rowFile);
                        else if (ruleObj is Rule)
                            WriteRule((Rule)ruleObj, timestamp, rowFile);
                    }
                    catch (Exception ex)
                    {
                        // One damaged file's XML can't kill the rest
                        LogError(ex, "frmMain: Companion XML " + row.Cells["FileName"].Text);
                        iSkipped += 1;
                    }
                }
            }

            if (iSkipped > 0)
            {
                frmFancyMsgBox.ShowMsg(iSkipped.ToString() + " companion XML file(s) could not be written.\r\nSee the error log for details.",
                    MsgBoxStyle.OkOnly, "Companion XML", null);
            }
        }

        /// <summary>
        /// Writes the rules of every picture row into one XML file at a fixed path. Unreadable
        /// rules are skipped and counted. Any other exception abandons the save and reports it.
        /// </summary>
        private void mnuFileSaveRules_Click(object sender, System.EventArgs e)
        {
            string sPath = "C:\\AMPS\\quameno\\xml\\Rules.xml";
            int iSkipped = 0;
            this.Cursor = Cursors.WaitCursor;
            try
            {
                // Build the export by appending each rule to one document.
                var dom = new System.Xml.XmlDocument();
                dom.AppendChild(dom.CreateXmlDeclaration("1.0", "UTF-16", null));
                System.Xml.XmlElement rootDoc = dom.CreateElement("QUAMENO");
                dom.AppendChild(rootDoc);

                foreach (iGRow row in iGridLibrary.Rows)
                {
                    if (row.Type == iGRowType.Normal)
                    {
                        // Only rows whose video_length reads "No" are exported.
                        if (row.Cells["video_length"].Text == "No")
                        {
                            // skip video files
                            object ruleObj = row.Cells["Rule"].Value;
                            string ruleXml = null;
                            if (ruleObj is string)
                                ruleXml = (string)ruleObj;
                            else if (ruleObj is Rule)
                                ruleXml = ((Rule)ruleObj).toXML();

                            // An empty string cell is skipped silently. A Rule object that
                            // produced no XML is counted as skipped.
                            if (string.IsNullOrEmpty(ruleXml))
                            {
                                if (ruleObj is Rule) iSkipped += 1;
                            }
                            else
                            {
                                try
                                {
                                    var ed = new System.Xml.XmlDocument();
                                    ed.LoadXml(ruleXml);
                                    // Each rule's XML is parsed on its own and imported under the
                                    // shared root, so one bad rule is skipped without spoiling the
                                    // file.
                                    rootDoc.AppendChild(dom.ImportNode(ed.DocumentElement, true));
                                }
                                catch (System.Xml.XmlException ex)
                                {
                                    LogError(ex, "Save Rules: " + row.Cells["FileName"].Text);
                                    iSkipped += 1;
                                }
                            }
                        }
                    }
                }
                // The file is written only after every row has been processed.
                modCommon.SaveXmlSafely(dom, sPath);
            }
            catch (Exception ex)
            {
                this.Cursor = Cursors.Default;
                LogError(ex, "Save Rules");
                frmFancyMsgBox.ShowMsg("The display rules could not be saved.\r\n\r\n" + sPath + "\r\n" + ex.Message,
                    MsgBoxStyle.OkOnly, "Save Rules", null);
                return;
            }
            finally
            {
                this.Cursor = Cursors.Default;
            }

            string sReport = "Media Display Rules Saved\r\n\r\n" + sPath;
            if (iSkipped > 0)
                sReport += "\r\n\r\n" + iSkipped.ToString() + " unreadable rule(s) were skipped. See the error log for details.";
            frmFancyMsgBox.ShowMsg(sReport, MsgBoxStyle.OkOnly, "Save Completed", null);
        }
        
        private void mnuToolsViewVideos_Click(object sender, System.EventArgs e)
        {
            DoViewVideos();
        }

        /// <summary>
        /// Stops the preview and opens the video source browser. When it reports changes, the grid
        /// is reloaded and the filter rerun, as after a scan.
        /// </summary>
        private void DoViewVideos()
        {
            DoStopMedia();

            frmVideoBrowse dlg = new frmVideoBrowse();
            dlg.ShowDialog();

            if (dlg.bDirty)
            {
                iGridLibrary.Rows.Clear();
                iGridLibrary.Visible = true;

                this.Cursor = Cursors.WaitCursor;

                DoRestartWorld();

                PrepareSearchCollection();
                DoFilterRequest();

                this.Cursor = Cursors.Default;
            }

            dlg.Dispose();
        }

        /// <summary>
        /// Each view item sets the view and requests a filter pass, since the view is part of
        /// RowFilterTest.
        /// </summary>
        private void mnuViewAllMedia_Click(object sender, System.EventArgs e)
        {
            SetView(ViewState.All);
            DoFilterRequest();
        }

        private void mnuViewPictures_Click(object sender, System.EventArgs e)
        {
            SetView(ViewState.Pictures);
            DoFilterRequest();
        }

        private void mnuViewVideoClips_Click(object sender, System.EventArgs e)
        {
            SetView(ViewState.VideoClips);
            DoFilterRequest();
        }

        /// <summary>
        /// Creates the preview player on pnlVideo and wires its ended and position events. It also
        /// links the trackbar and draws the button icons.
        /// </summary>
        private void PreparePlayer()
        {
            myPreviewPlayer = new ABX.VideoPlayer.Player();
            // The player's timer interval is 50 ms; playback doesn't repeat, and the display holds
            // its last frame.
            myPreviewPlayer.TimerInterval = 50;
            myPreviewPlayer.Display.Window = pnlVideo;
            myPreviewPlayer.Repeat = false;
            myPreviewPlayer.SleepDisabled = true;
            myPreviewPlayer.Display.Hold = true;
            myPreviewPlayer.Display.DragEnabled = true;
            myPreviewPlayer.Display.DragCursor = Cursors.SizeAll;
            myPreviewPlayer.Events.MediaEndedNotice += MyPreviewPlayer_MediaEndedNotice;
            myPreviewPlayer.Events.MediaEnded += MyPreviewPlayer_MediaEnded;
            myPreviewPlayer.Events.MediaPositionChanged += MyPreviewPlayer_MediaPositionChanged;
            // The trackbar follows and drives the player through PositionSlider.
            previewSlider = new PositionSlider(myPreviewPlayer, trackPreviewPlayer, false);

            btPreview.Image = MakePlayerIcon("play");
            btStop.Image = MakePlayerIcon("stop");
            btEdit.Image = MakePlayerIcon("edit");
            SetMuteIcon();
        }

        /// <summary>
        /// Swaps the mute button icon and text. The icon shows the current state and the text names
        /// what a click will do. The old icon bitmap is disposed after being replaced.
        /// </summary>
        private void SetMuteIcon()
        {
            Image oldIcon = btMute.Image;
            btMute.Image = MakePlayerIcon(bMutePlayer ? "muted" : "sound");
            btMute.Text = bMutePlayer ? "Unmute" : "Mute";
            if (oldIcon != null) oldIcon.Dispose();
        }

        // The player button icons are drawn on demand.
        private Image MakePlayerIcon(string kind)
        {
            // Draws a 32 by 32 icon and returns a new bitmap each call; the caller owns it. An
            // unknown kind returns a transparent blank bitmap.
            var bmp = new Bitmap(32, 32);
            var blue = Color.FromArgb(30, 120, 210);
            using (Graphics g = Graphics.FromImage(bmp))
            {
                g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
                // kind ?? "" keeps a null kind out of the switch, so null draws nothing.
                switch (kind ?? "")
                {
                    case "play":
                        using (var bg = new SolidBrush(blue))
                            g.FillEllipse(bg, 2, 2, 27, 27);
                        g.FillPolygon(Brushes.White, new PointF[] {
                            new PointF(12f, 9f), new PointF(23f, 15.5f), new PointF(12f, 22f) });
                        break;
                    case "stop":
                        using (var bg = new SolidBrush(blue))
                            g.FillEllipse(bg, 2, 2, 27, 27);
                        g.FillRectangle(Brushes.White, 10.5f, 10.5f, 10f, 10f);
                        break;
                    case "edit":
                        // pencil: blue shaft, darker tip, lit grip
                        using (var wood = new Pen(blue, 8f))
                            g.DrawLine(wood, 9, 23, 23, 9);
                        using (var tip = new Pen(Color.FromArgb(20, 80, 150), 8f))
                            g.DrawLine(tip, 23, 9, 27, 5);
                        using (var lead = new SolidBrush(blue))
                            g.FillPolygon(lead, new PointF[] {
                                new PointF(5.5f, 20.5f), new PointF(11.5f, 26.5f), new PointF(3f, 29f) });
                        break;
                    case "sound":
                    case "muted":
                        using (var sp = new SolidBrush(blue))
                            g.FillPolygon(sp, new PointF[] {
                                new PointF(4f, 12f), new PointF(10f, 12f), new PointF(17f, 5f),
                                new PointF(17f, 27f), new PointF(10f, 20f), new PointF(4f, 20f) });
                        if (kind == "sound")
                        {
                            using (var wave = new Pen(blue, 2.5f))
                            {
                                g.DrawArc(wave, 14, 10, 10, 12, -50, 100);
                                g.DrawArc(wave, 13, 5, 17, 22, -50, 100);
                            }
                        }
                        else
                        {
                            using (var x = new Pen(Color.FromArgb(210, 40, 40), 3f))
                            {
                                g.DrawLine(x, 20, 11, 29, 21);
                                g.DrawLine(x, 29, 11, 20, 21);
                            }
                        }
                        break;   // "sound" = audible (click to mute), "muted" = muted (click to unmute)
                }
            }
            return bmp;
        }

        private void MyPreviewPlayer_MediaEndedNotice(object sender, EndedEventArgs e)
        {
        }

        /// <summary>
        /// Frees any cover image, then resets playback state and hides the clip controls.
        /// </summary>
        private void MyPreviewPlayer_MediaEnded(object sender, EndedEventArgs e)
        {
            DisposeMetadata();
            DoPlayerEnded();
        }

        /// <summary>
        /// Updates LiveTrack from each position event. A clip's duration is its end minus its
        /// start; otherwise the media length is used. Positions arrive in ticks.
        /// </summary>
        private void MyPreviewPlayer_MediaPositionChanged(object sender, PositionEventArgs e)
        {
            var mySec = Conversion.Int(0);
            if ((LiveTrack.IsClip))
            {
                TimeSpan elapsed = LiveTrack.ClipEnd - LiveTrack.ClipStart;
                LiveTrack.Duration = elapsed.TotalSeconds;
            }
            else
            {
                LiveTrack.Duration = myPreviewPlayer.Media.Length.TotalSeconds;
            }

            // FromStart in ticks becomes iMediaCurrentMs. Example: 25,000,000 ticks is 2500 ms.
            modCommonMedia.iMediaCurrentMs = (long)Math.Round(TimeSpan.FromTicks(e.FromStart).TotalMilliseconds);

            // FromBegin in milliseconds goes to CurPositionMs, which the Set Start and Set End
            // buttons mark.
            mySec = (int)Math.Round(TimeSpan.FromTicks(e.FromBegin).TotalMilliseconds);
            LiveTrack.CurPositionMs = mySec;
            // CurPosition is FromStart in whole seconds: 2.5 s rounds to 2 under Math.Round's
            // default to-even rule.
            mySec = (int)Math.Round(TimeSpan.FromTicks(e.FromStart).TotalSeconds);
            LiveTrack.CurPosition = mySec;

        }

        private void DisposeMetadata()
        {
            if (myMetadata is object)
            {
                // Clear the preview image before freeing the metadata; otherwise the
                // panel is left holding a disposed Image (which then throws in Paint).
                pnlVideo.BackgroundImage = null;
                myMetadata.Dispose();
                myMetadata = null;
            }
        }

        /// <summary>
        /// Resets after playback ends: clears LiveTrack, clears the held frame and hides the
        /// trackbar and mark buttons.
        /// </summary>
        private void DoPlayerEnded()
        {
            bEnding = false;
            LiveTrack.Clear();
            myPreviewPlayer.Display.HoldClear();
            ShowPreviewControls(false);
        }

        /// <summary>
        /// Shows or hides the trackbar and mark buttons together.
        /// </summary>
        private void ShowPreviewControls(bool bShown)
        {
            trackPreviewPlayer.Visible = bShown;
            pnlEditVideoButtons.Visible = bShown;
        }

        private void btPreview_Click(object sender, EventArgs e)
        {
            DoTryPreview();
        }

        /// <summary>
        /// Starts a preview of the current row. A clip duration above zero plays only the clip.
        /// Example: start 5000 and duration 3000 play from 0:05.000 to 0:08.000. A zero or missing
        /// duration plays the whole file.
        /// </summary>
        private void DoTryPreview()
        {
            long ClipStart;
            long ClipDuration;

            DoStopMedia();

            var row = iGridLibrary.CurRow;
            if ((row == null))
                return;

            LiveTrack.FullPath = modTasks.BuildFullPath(row.Cells["FilePath"].Text, row.Cells["FileName"].Text);
            ClipStart = CellMs("video_start");
            ClipDuration = CellMs("video_duration");
            // CellMs reads 0 for empty cells, so a row without clip marks plays in full.
            if (ClipDuration > 0L)
            {
                LiveTrack.IsClip = true;
                tsClipStartTime = new TimeSpan(0, 0, 0, 0, (int)ClipStart);
                tsClipEndTime = new TimeSpan(0, 0, 0, 0, (int)(ClipStart + ClipDuration));
            }
            else
            {
                LiveTrack.IsClip = false;
            }

            // An empty path means there is nothing to play.
            if (Operators.ConditionalCompareObjectEqual(LiveTrack.FullPath, "", false))
            {
                return;
            }

            DoFireStart(Conversions.ToString(LiveTrack.FullPath));
        }

        /// <summary>
        /// Calls Stop only when LiveTrack records playback, and clears that flag.
        /// </summary>
        private void DoStopMedia()
        {
            if ((LiveTrack.IsPlaying == true))
            {
                myPreviewPlayer.Stop();
                LiveTrack.IsPlaying = false;
            }
        }

        /// <summary>
        /// Plays the file and shows the trackbar and mark buttons only if LiveTrack reports playing
        /// afterwards.
        /// </summary>
        private void DoFireStart(string sTarget)
        {
            // Only switch the panel into video mode once playback really started,
            // so a failed preview doesn't leave the player controls showing.
            DoMediaPlay(sTarget);
            if (LiveTrack.IsPlaying)
                ShowPreviewControls(true);
        }

        private void DoPaintZero()
        {
            lblCurPosition.Text = "0";
        }

        /// <summary>
        /// Plays path in the preview. A paused track is resumed instead. Otherwise it sets the
        /// volume from the mute choice, stops the previous track, and plays the clip or whole file.
        /// A player error is reported. Audio-only media shows its cover image; video media records
        /// its resolution.
        /// </summary>
        public void DoMediaPlay(string path)
        {
            DoPaintZero();
            iPlayCount += 1;
            modCommonMedia.PlayerStopReason = modCommonMedia.MediaStopReason.MediaEnded;

            // Resuming returns at once, so the position and clip settings of the paused playback
            // are kept.
            if (LiveTrack.IsPlaying && LiveTrack.IsPaused)
            {
                LiveTrack.IsPaused = false;
                myPreviewPlayer.Paused = false;
                return; // Required
            }

            if (Operators.ConditionalCompareObjectNotEqual(path, LiveTrack.FullPath, false))
            {
                LiveTrack.FullPath = path;
            }

            IsError = false;
            // The volume is set before playback starts, so a muted preview never plays a moment of
            // sound.
            if (bMutePlayer)
            {
                myPreviewPlayer.Audio.Volume = 0f;
            }
            else
            {
                myPreviewPlayer.Audio.Volume = 1f;
            }

            // Any earlier playback stops before the new file opens.
            DoStopMedia();

            // A missing file returns silently, leaving LiveTrack not playing, so DoFireStart keeps
            // the controls hidden.
            if (!File.Exists(Conversions.ToString(LiveTrack.FullPath)))
            {
                return;
            }

            // Clip playback passes the clip bounds computed by DoTryPreview or set by
            // DoEditClipTime.
            if (LiveTrack.IsClip)
            {
                LiveTrack.IsClip = true;
                LiveTrack.ClipStart = tsClipStartTime;
                LiveTrack.ClipEnd = tsClipEndTime;
                myPreviewPlayer.Play(Conversions.ToString(LiveTrack.FullPath), LiveTrack.ClipStart, LiveTrack.ClipEnd);
            }
            else
            {
                myPreviewPlayer.Play(Conversions.ToString(LiveTrack.FullPath));
            }

            // After an error the resolution reads "error", and the clip controls are hidden.
            if (myPreviewPlayer.LastError)
            {
                LiveTrack.Resolution = "error";
                frmFancyMsgBox.ShowMsg(myPreviewPlayer.LastErrorString, MsgBoxStyle.OkOnly, "", null);
                ShowPreviewControls(false);
                return;
            }

            // The metadata is kept in myMetadata, because its image stays on pnlVideo until
            // DisposeMetadata clears it.
            if ((myPreviewPlayer.Has.AudioOnly))
            {
                myMetadata = myPreviewPlayer.Media.GetMetadata();
                pnlVideo.BackgroundImageLayout = ImageLayout.Zoom;
                pnlVideo.BackgroundImage = myMetadata.Image;
                LiveTrack.Resolution = "audio";
            }
            else
            {
                CalculateResolution();
            }

            LiveTrack.CurPosition = 0.0d;
            LiveTrack.CurPositionMs = 0.0d;

            // The clip's duration is its end minus its start, in seconds; a whole file uses the
            // media's duration.
            if (LiveTrack.IsClip)
            {
                TimeSpan span = LiveTrack.ClipEnd - LiveTrack.ClipStart;
                LiveTrack.Duration = span.TotalSeconds;
            }
            else
            {
                LiveTrack.Duration = myPreviewPlayer.Media.Duration.TotalSeconds;

            }

            // The flags are set last, so DoStopMedia and MediaTimer treat the preview as playing
            // only after it really started.
            LiveTrack.IsPrep = true;
            LiveTrack.IsPlaying = true;
            LiveTrack.IsPaused = false;
            // MediaTimer switches itself off once IsPlaying goes false.
            this.MediaTimer.Enabled = true;

        }

        /// <summary>
        /// Records the source video size as text. Example: "1920x1080".
        /// </summary>
        private void CalculateResolution()
        {
            var width = 0;
            var height = 0;

            width = myPreviewPlayer.Media.VideoSourceSize.Width;
            height = myPreviewPlayer.Media.VideoSourceSize.Height;
            LiveTrack.Resolution = width.ToString() + "x" + height.ToString();
        }

        /// <summary>
        /// Stops itself once playback has ended; otherwise it refreshes the duration and position
        /// label.
        /// </summary>
        private void MediaTimer_Tick(object sender, EventArgs e)
        {
            if ((LiveTrack.IsPlaying == false))
            {
                this.MediaTimer.Enabled = false;
                return;
            }

            DoTickUpdate();
        }

        /// <summary>
        /// Recomputes the duration each tick, as clip length or media length, then copies the
        /// position into Tick when the duration is positive and repaints the millisecond label.
        /// </summary>
        private void DoTickUpdate()
        {
            if ((LiveTrack.IsClip == true))
            {
                TimeSpan tsSpan = LiveTrack.ClipEnd - LiveTrack.ClipStart;
                LiveTrack.Duration = (tsSpan.TotalMilliseconds / 1000d);
            }
            else
            {
                LiveTrack.Duration = myPreviewPlayer.Media.Length.TotalSeconds;
            }

            if ((LiveTrack.Duration > 0d))
            {
                LiveTrack.Tick = LiveTrack.CurPosition;
            }

            DoPaintTick();
        }

        private void DoPaintTick()
        {
            this.lblCurPosition.Text = modCommonMedia.iMediaCurrentMs.ToString();
        }

        private void btStop_Click(object sender, EventArgs e)
        {
            DoFireStop();
        }

        /// <summary>
        /// Clears LiveTrack's playing flag and hides the clip controls when it was playing. The
        /// player is stopped in either case.
        /// </summary>
        private void DoFireStop()
        {
            if ((LiveTrack.IsPlaying == true))
            {
                LiveTrack.IsPlaying = false;
                ShowPreviewControls(false);
            }

            myPreviewPlayer.Stop();

        }

        /// <summary>
        /// Flips mute, updates the button, then applies the new volume to the playback in progress.
        /// </summary>
        private void btMute_Click(object sender, EventArgs e)
        {
            if ((bMutePlayer == true))
            {
                bMutePlayer = false;
            }
            else
            {
                bMutePlayer = true;
            }
            SetMuteIcon();

            CheckSetMute();
        }

        /// <summary>
        /// Mute is volume 0 and sound is full volume 1; there are no levels between.
        /// </summary>
        private void CheckSetMute()
        {
            if ((bMutePlayer == true))
            {
                myPreviewPlayer.Audio.Volume = 0.0f;
            }
            else
            {
                myPreviewPlayer.Audio.Volume = 1.0f;
            }
        }

        private void pnlVideoPreview_Resize(object sender, EventArgs e)
        {
            // Keep the transport bar and the edit/mark row at fixed
            // offsets below the video panel.
            trackPreviewPlayer.Left = pnlVideoPreview.Left;
            // Example: a preview at top 18 and height 160 puts the trackbar top at 182.
            trackPreviewPlayer.Width = pnlVideoPreview.Width;
            trackPreviewPlayer.Top = pnlVideoPreview.Top + pnlVideoPreview.Height + 4;
            pnlEditVideoButtons.Left = pnlVideoPreview.Left;
            // The mark buttons sit 16 pixels under the trackbar: 182 + 45 + 16 = 243 with a
            // 45-pixel trackbar.
            pnlEditVideoButtons.Top = trackPreviewPlayer.Top + trackPreviewPlayer.Height + 16;
        }

        /// <summary>
        /// Playback is stopped before the clip editor opens.
        /// </summary>
        private void btEdit_Click(object sender, EventArgs e)
        {
            DoFireStop();
            DoEditClipTime();
        }

        // Read a millisecond value from the current row's cell, located by
        // column key; empty or out-of-range values read as 0.
        private int CellMs(string name)
        {
            // Reads the current row; callers check that a current row exists before calling.
            var v = iGridLibrary.CurRow.Cells[name].Value;
            if (v == null || v is System.DBNull) return 0;
            // Val reads the leading number of the text: "1500" gives 1500, "12abc" gives 12, and
            // "" gives 0.
            double d = Conversion.Val(v.ToString());
            // Values outside the int range read as 0 rather than overflowing the cast.
            if (double.IsNaN(d) || d < int.MinValue || d > int.MaxValue) return 0;
            return (int)Math.Round(d);
        }

        /// <summary>
        /// Saves LiveTrack's clip marks to the database under the current row's ID, read from its
        /// cell with Val. A failed save is reported to the user.
        /// </summary>
        private void SaveVideoMarks()
        {
            // Persist the clip/position marks to the database as well as the grid,
            // otherwise a fresh load reads stale values
            var row = iGridLibrary.CurRow;
            // LiveTrack's clip fields must already hold the new marks; every caller sets them just
            // before calling.
            if (!DBStuff.dbSaveVideoMarks((int)Math.Round(Conversion.Val(row.Cells["ID"].Text)), LiveTrack))
            {
                frmFancyMsgBox.ShowMsg("The clip marks could not be saved to the database.\r\nSee the error log for details.",
                    MsgBoxStyle.OkOnly, "DB Error", null);
            }
        }

        /// <summary>
        /// Opens the clip editor on the current row's marks. On OK, the grid cells, LiveTrack and
        /// the database get the new length, start and duration.
        /// </summary>
        private void DoEditClipTime()
        {
            if ((iGridLibrary.CurRow == null))
            {
                return;
            }

            int MasterLength = CellMs("video_length");
            int Start = CellMs("video_start");
            int Duration = CellMs("video_duration");
            // Example: start 2000 and duration 3000 give an end of 5000 ms for the dialog.
            int End = Start + Duration;

            var dlg = new frmClipEdit();
            iGRow row = iGridLibrary.CurRow;
            dlg.MediaPath = modTasks.BuildFullPath(row.Cells["FilePath"].Text, row.Cells["FileName"].Text);
            dlg.Muted = bMutePlayer;
            dlg._MaxLengthMs = MasterLength;
            dlg.tsStartTime = new TimeSpan(0, 0, 0, 0, (int)Start);
            dlg.tsEndTime = new TimeSpan(0, 0, 0, 0, (int)End);
            dlg.ShowDialog(this);

            // Cancel leaves the cells, LiveTrack and the stored clip bounds unchanged.
            if (dlg.DialogResult == DialogResult.OK)
            {
                tsClipStartTime = dlg.tsStartTime;
                tsClipEndTime = dlg.tsEndTime;
                if ((iGridLibrary.CurRow is object))
                {
                    MasterLength = dlg._MaxLengthMs;
                    iGridLibrary.CurRow.Cells["video_length"].Value = MasterLength;
                    iGridLibrary.CurRow.Cells["video_start"].Value = tsClipStartTime.TotalMilliseconds;
                    // Duration is stored as end minus start: an end of 8000 and start of 5000 give
                    // 3000.
                    iGridLibrary.CurRow.Cells["video_duration"].Value = tsClipEndTime.TotalMilliseconds - tsClipStartTime.TotalMilliseconds;
                    LiveTrack.DurationAnalyze = MasterLength;
                    LiveTrack.ClipStart = tsClipStartTime;
                    LiveTrack.ClipEnd = tsClipEndTime;
                    // Saved only after LiveTrack holds the new bounds, which SaveVideoMarks
                    // writes.
                    SaveVideoMarks();
                }
            }
            dlg.Dispose();
            this.Activate();
            this.FocusGrid();
        }

        /// <summary>
        /// Sets clip marks from the player position. "clear" resets to the whole file, "start"
        /// moves the start, and "end" moves the end. Each choice writes the cells, updates
        /// LiveTrack, saves to the database and restarts the preview.
        /// </summary>
        private void TimeMark(string action, double mark)
        {
            if (iGridLibrary.CurRow == null)
                return;

            int MasterLength = CellMs("video_length");
            int Start = CellMs("video_start");
            int Duration = CellMs("video_duration");
            int End = Start + Duration;

            // The mark arrives in milliseconds and is rounded to a whole number.
            int iMark = (int)Math.Round(mark);

            // Playback is stopped before the marks change.
            if (myPreviewPlayer.Playing)
                DoStopMedia();

            switch (action)
            {
                case "clear":
                    if (iGridLibrary.CurRow != null)
                    {
                        iGridLibrary.CurRow.Cells["video_start"].Value = 0;
                        // Clearing sets start to 0 and duration to the full length, so the clip
                        // covers the whole file.
                        iGridLibrary.CurRow.Cells["video_duration"].Value = MasterLength.ToString();
                        LiveTrack.DurationAnalyze = MasterLength;
                        LiveTrack.ClipStart = new TimeSpan(0L);
                        LiveTrack.ClipEnd = new TimeSpan(0, 0, 0, 0, MasterLength);
                        SaveVideoMarks();
                        DoTryPreview();
                        return;
                    }
                    break;
                case "start":
                    if (iGridLibrary.CurRow != null)
                    {
                        // Example: length 60000, start 10000 and duration 20000 give an end of
                        // 30000. A new start at 35000 is past that end, so the end moves to 60000
                        // and the duration becomes 25000.
                        if (End <= iMark | End > MasterLength)
                        {
                            // reset end to end of track
                            End = MasterLength;
                        }

                        iGridLibrary.CurRow.Cells["video_start"].Value = iMark.ToString();
                        iGridLibrary.CurRow.Cells["video_duration"].Value = (End - iMark).ToString();
                        LiveTrack.DurationAnalyze = MasterLength;
                        LiveTrack.ClipStart = new TimeSpan(0, 0, 0, 0, iMark);
                        LiveTrack.ClipEnd = new TimeSpan(0, 0, 0, 0, End);
                        SaveVideoMarks();
                        DoTryPreview();
                        return;
                    }
                    break;
                case "end":
                    if (iGridLibrary.CurRow != null)
                    {
                        // An end at or before the start is refused with a message, and nothing
                        // changes.
                        if (iMark <= Start)
                        {
                            frmFancyMsgBox.ShowMsg("The end mark must be after the start mark.", MsgBoxStyle.OkOnly, "Mark End", null);
                            return;
                        }
                        iGridLibrary.CurRow.Cells["video_start"].Value = Start.ToString();
                        // Example: start 10000 and an end mark at 25000 give a duration of 15000.
                        Duration = iMark - Start;
                        iGridLibrary.CurRow.Cells["video_duration"].Value = Duration.ToString();
                        LiveTrack.DurationAnalyze = MasterLength;
                        LiveTrack.ClipStart = new TimeSpan(0, 0, 0, 0, Start);
                        LiveTrack.ClipEnd = new TimeSpan(0, 0, 0, 0, iMark);
                        SaveVideoMarks();
                        DoTryPreview();
                        return;
                    }
                    break;
                // Only the three action strings above are valid; anything else shows an error.
                default:
                    frmFancyMsgBox.ShowMsg("Error", MsgBoxStyle.OkOnly, "action error", null);
                    break;
            }
        }

        /// <summary>
        /// Each mark button returns focus to the grid, then applies its action. Set Start and Set
        /// End pass the live position in milliseconds.
        /// </summary>
        private void btClear_Click(object sender, EventArgs e)
        {
            FocusGrid();
            TimeMark("clear", 0.0d);
        }

        private void btMarkStart_Click(object sender, EventArgs e)
        {
            FocusGrid();
            TimeMark("start", LiveTrack.CurPositionMs);
        }

        private void btMarkEnd_Click(object sender, EventArgs e)
        {
            FocusGrid();
            TimeMark("end", LiveTrack.CurPositionMs);
        }

        private void pnlVideoControls_Paint(object sender, PaintEventArgs e)
        {
        }
    }
}
