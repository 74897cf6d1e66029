/*
 * Lets the user pick a folder, checks that it exists, then walks every subfolder and passes each
 * .wmv, .avi and .mp4 file it finds to modCommon.myVideos.Integrate, counting the files seen and
 * the new entries reported. Load, Browse and leaving the path box all go through CheckSourcePath,
 * which sets the shared modCommon.bSourceOnline and sSourcePath2 and the status icon. Scan runs
 * RunWizard, then RunScan, then Recurse, then FillFilesList, all on the UI thread.
 * Application.DoEvents keeps the window live during the scan, so Cancel and closing only set flags
 * that the scan loops check.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using quamenoRules;

namespace quamenoEdit
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class frmScanVideos : System.Windows.Forms.Form
    {
        /// <summary>
        /// Root folder for the scan, set by cmdOK_Click before RunWizard reads it.
        /// </summary>
        public string sScanPath;
        /// <summary>
        /// Set to true once the file count is above zero; callers can read it to see whether the
        /// scan touched the video list.
        /// </summary>
        public bool bDirty;
        /// <summary>
        /// Starts true so Cancel closes the dialog before any scan. RunScan sets it to false and
        /// RunWizard sets it back to true.
        /// </summary>
        private bool bWizardDone = true;
        /// <summary>
        /// Checked at the top of every folder iteration in Recurse, which returns early once it is
        /// set.
        /// </summary>
        private bool bWizardCancel;
        private bool bWizardRefresh;
        private int iFileCount;
        private int iNewFileCount;
        /// <summary>
        /// Set when the user tries to close mid-scan; cmdOK_Click closes the form after RunWizard
        /// returns.
        /// </summary>
        private bool bCloseWhenDone;
        /// <summary>
        /// Work list of folder paths: a breadth-first queue in the first phase of Recurse and the
        /// sorted list to scan in the second.
        /// </summary>
        private ArrayList myFolders = new ArrayList();
        private ArrayList myExpressFiles = new ArrayList();
        private string sLastPath = "";

        private IContainer components;
        internal Label lblFolders;
        internal Label lblFolderInfo;
        internal ProgressBar sbProgress;
        internal FolderBrowserDialog FolderBrowser;
        internal ImageList ImageList1;
        internal PictureBox pbStatus;
        internal TextBox txtSourcePath;
        internal Button cmdBrowse;
        internal Button cmdCancel;
        internal Button cmdOK;
        internal Label lblFiles;
        internal Label lblFileInfo;
        internal Label lblNewFiles;
        internal Panel panelTop;
        internal Label lblLine2;
        internal Label lblSubTitle;
        internal Label lblTitle;
        internal StatusStrip StatusStrip1;
        internal ToolStripStatusLabel sbText;

        public frmScanVideos()
        {
            InitializeComponent();
        }

        /// <summary>
        /// While a scan runs, this only raises the cancel flag; the running loop stops at its next
        /// folder.
        /// </summary>
        private void cmdCancel_Click(object sender, EventArgs e)
        {
            if (bWizardDone)
            {
                Close();
            }

            bWizardCancel = true;
        }

        /// <summary>
        /// The close is refused while a scan is running, because the loop still uses the form's
        /// controls. The request is turned into a cancel plus a close once cmdOK_Click regains
        /// control.
        /// </summary>
        private void ScanForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (!bWizardDone)
            {
                bWizardCancel = true;
                bCloseWhenDone = true;
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Runs the scan synchronously and then relabels Cancel as Close; with bWizardDone true,
        /// the next click closes the form.
        /// </summary>
        private void RunWizard()
        {
            modCommon.fMain.sbText.Text = "Scanning folders for video files...";
            RunScan();
            sbText.Text = "";
            cmdCancel.Text = "Close";
            bWizardDone = true;
            modCommon.fMain.sbText.Text = "";
        }

        private void RunScan()
        {
            Application.DoEvents();
            modCommon.myFiles = null;
            // A fresh, empty collection is passed by reference down to Recurse and FillFilesList.
            modCommon.myFiles = new clsFiles();
            var _f = new clsFile();
            // Must be cleared before Recurse so Cancel and closing become requests instead of
            // immediate actions.
            bWizardDone = false;
            iFileCount = 0;
            Recurse((string)sScanPath, ref modCommon.myFiles);
            // After a cancel the labels show the partial counts, and the progress bar stays where
            // it stopped.
            if (bWizardCancel)
            {
                lblFolders.Text = "Canceled.";
                lblFiles.Text = iFileCount.ToString();
                lblNewFiles.Text = FormatCount((int)iNewFileCount);
            }
            else
            {
                lblFolders.Text = myFolders.Count.ToString() + " folders.";
                lblFiles.Text = iFileCount.ToString();
                lblNewFiles.Text = FormatCount((int)iNewFileCount);
                sbProgress.Value = 100;
            }

            Application.DoEvents();
        }

        /// <summary>
        /// 0 gives an empty string, 1 gives "1 new file", and 7 gives "7 new files".
        /// </summary>
        private string FormatCount(int count)
        {
            int count1 = count;
            if (count1 == 0)
            {
                return "";
            }

            if (count1 == 1)
            {
                return "1 new file";
            }

            return count.ToString() + " new files";
        }

        /// <summary>
        /// Phase one grows myFolders by appending each folder's subfolders, using folderCount as
        /// the read index until it catches up with the list length. For example, [root] becomes
        /// [root, A, B] and then ends with folderCount 3. Phase two then scans each folder for
        /// video files.
        /// </summary>
        public void Recurse(string folder, ref clsFiles varFiles)
        {
            int folderCount = 0;
            string[] subFolders;
            int iCount = 0;
            myFolders.Clear();
            myFolders.Add(folder);
            sbProgress.Value = 0;
            lblFolders.Text = "Reading folders...";
            sbText.Text = "Analyzing folder structure...";
            Application.DoEvents();
            while (folderCount != myFolders.Count)
            {
                if (bWizardCancel)
                    return;

                try
                {
                    subFolders = Directory.GetDirectories(Conversions.ToString(myFolders[folderCount]));
                    myFolders.AddRange(subFolders);
                }
                catch (Exception ex)
                {
                }
                finally
                {
                    // Done in finally so that an unreadable folder, whose exception is swallowed,
                    // still moves the index on and the loop cannot stall.
                    folderCount = checked(folderCount + 1);
                }

                // The label refreshes every 10 folders below 100 and every 25 after that, which
                // limits the cost of DoEvents on large trees.
                if (folderCount < 100 && folderCount % 10 == 0)
                {
                    bWizardRefresh = true;
                }
                else if (folderCount > 99 && folderCount % 25 == 0)
                {
                    bWizardRefresh = true;
                }

                if (bWizardRefresh)
                {
                    bWizardRefresh = false;
                    lblFolders.Text = "Reading folders..." + folderCount.ToString();
                    Application.DoEvents();
                }
            }

            // The sort puts a parent folder's path before its subfolders', because a path is a
            // prefix of its children's paths.
            myFolders.Sort();
            bWizardRefresh = false;
            sbProgress.Visible = true;
            sbText.Text = "Processing files...";
            foreach (string currFolder in myFolders)
            {
                if (bWizardCancel)
                    return;

                bool _fileRead = true;
                try
                {
                    // This probe listing skips folders that cannot be read, so FillFilesList only
                    // gets folders whose listing succeeded.
                    Directory.GetFiles(currFolder);
                }
                catch (Exception ex)
                {
                    _fileRead = false;
                }

                if (_fileRead)
                {
                    FillFilesList(currFolder, ref varFiles);
                }

                // Uses iCount before it is incremented, so with 4 folders the bar shows 0, 25, 50
                // and 75. RunScan sets 100 when the scan finishes without a cancel. folderCount is
                // at least 1 because the root is always in the list.
                int percentComplete = checked((int)Math.Round((double)iCount / (double)folderCount * 100.0));
                sbProgress.Value = percentComplete;
                iCount = checked(iCount + 1);
                // Refreshes at 10, 20, 25, 30 and so on below 100, and then at 125, 150 and so on.
                if (iCount < 100 && iCount % 10 == 0)
                {
                    bWizardRefresh = true;
                }
                else if (iCount > 9 && iCount % 25 == 0)
                {
                    bWizardRefresh = true;
                }

                if (bWizardRefresh)
                {
                    bWizardRefresh = false;
                    lblFolders.Text = "Scanning folder " + iCount.ToString() + " of " + folderCount.ToString();
                    lblFiles.Text = iFileCount.ToString();
                    lblNewFiles.Text = FormatCount((int)iNewFileCount);
                    Application.DoEvents();
                }
            }

            Application.DoEvents();
        }

        /// <summary>
        /// Each extension pattern is searched in turn. Every match becomes a clsVideo with its file
        /// times and size, empty resolution and clip fields, and Dirty set, and is handed to
        /// Integrate.
        /// </summary>
        public void FillFilesList(string folder, ref clsFiles varFiles)
        {
            int iTest = 0;
            if (!string.IsNullOrEmpty(folder))
            {
                string[] extensions = { "*.wmv", "*.avi", "*.mp4" };
                foreach (var extension in extensions)
                {
                    foreach (var file in Directory.GetFiles(folder, extension))
                    {
                        string sPath = folder;
                        if (sPath.EndsWith( @"\"))
                        {
                            sPath = sPath.TrimEnd(new char[] { '\\' });
                        }

                        clsVideo _v = new clsVideo();
                        _v.Valid = true;
                        _v.FullPath = file;
                        // If the file details cannot be read, the time and size fields keep their
                        // defaults and the video is still integrated.
                        try
                        {
                            FileInfo file1 = new FileInfo(file);
                            _v.dtCreated = file1.CreationTime;
                            _v.dtModified = file1.LastWriteTime;
                            _v.Bytes = file1.Length;
                        }
                        catch (Exception ex)
                        {
                        }

                        _v.Resolution = "";
                        _v.clip_start = "";
                        _v.clip_end = "";
                        _v.Dirty = true;

                        iTest = checked(iTest + 1);
                        iFileCount = checked(iFileCount + 1);

                        // A positive return is added to the new-file tally; zero or less adds
                        // nothing.
                        int integrateResult = modCommon.myVideos.Integrate(_v);
                        if (integrateResult > 0)
                        {
                            // added
                            iNewFileCount = checked(iNewFileCount + integrateResult);
                        }
                    }
                }
            }

            // files were found so set the dirty flag
            if (iFileCount > 0)
                bDirty = true;
        }


        /// <summary>
        /// Looks at the folder segments from index 1 up to Length-3 for the first one that
        /// modCommon._fields accepts, and records it with the segment after it as its value. With
        /// c:\Genre\Drama\x\a.wmv, i runs over 1 and 2; if "Genre" is a field, the rule gets
        /// Genre=Drama. The bound keeps the value from ever being the file name.
        /// </summary>
        public object CreateRuleFromPath(string path)
        {
            Rule f = new Rule();
            f.File = path;
            string[] parts = path.Split('\\');
            for (int i = 1, loopTo = checked(parts.Length - 3); i <= loopTo; i = checked(i + 1))
            {
                if (modCommon._fields.IsField(parts[i]))
                {
                    // Value.doc is assigned before the Value is constructed so the new value
                    // belongs to this rule's document.
                    Value.doc = f.doc;
                    f.Add(parts[i], new Value(parts[checked(i + 1)]));
                    f.CalcRegularExpression();
                    break;
                }
            }

            return f.toXML();
        }

        /// <summary>
        /// Only a path that is both non-empty and different from the current text replaces the text
        /// box and is checked again.
        /// </summary>
        private void cmdBrowse_Click(object sender, EventArgs e)
        {
            string priorPath = txtSourcePath.Text;
            // do not show the "Make New Folder" button
            FolderBrowser.ShowNewFolderButton = false;
            // show the folder browser dialog box
            FolderBrowser.ShowDialog();
            // exit if the user clicked Cancel (the SelectedPath
            // property will be an empty string)
            if (string.IsNullOrEmpty(FolderBrowser.SelectedPath))
            {
                txtSourcePath.Focus();
                return;
            }

            // exit if there is no change
            if ((FolderBrowser.SelectedPath ?? "") == (priorPath ?? ""))
            {
                txtSourcePath.Focus();
                return;
            }

            // set the Text property of the TextBox control
            // to the selected path
            txtSourcePath.Text = FolderBrowser.SelectedPath;
            // check it out
            CheckSourcePath();
        }

        /// <summary>
        /// The progress bar stays hidden until Recurse starts processing files. CheckSourcePath
        /// checks any path already in the text box.
        /// </summary>
        private void frmScan_Load(object sender, EventArgs e)
        {
            sbProgress.Visible = false;
            CheckSourcePath();
            sbText.Text = "";
            lblFolders.Text = "";
            lblFiles.Text = "";
            lblNewFiles.Text = "";
        }

        /// <summary>
        /// Adds a trailing backslash when the text is longer than one character, then records in
        /// modCommon whether the folder exists. Image 0 is the ok icon and image 1 is the error
        /// icon.
        /// </summary>
        private void CheckSourcePath()
        {
            // if not end with a \ add it
            if (txtSourcePath.Text.Length > 1)
            {
                if (!txtSourcePath.Text.EndsWith( @"\"))
                    txtSourcePath.Text = txtSourcePath.Text + @"\";

            }

            // check if the directory exists
            string testPath = txtSourcePath.Text;
            if (string.IsNullOrEmpty(testPath))
            {
                modCommon.bSourceOnline = false;
            }
            else
            {
                modCommon.bSourceOnline = Directory.Exists(testPath);
            }

            // set status
            if (!modCommon.bSourceOnline)
            {
                pbStatus.Image = ImageList1.Images[1];
                sbText.Text = testPath + " is an invalid directory";
                modCommon.sSourcePath2 = "";
                // On an invalid path the browse dialog starts at the c: root.
                FolderBrowser.SelectedPath = @"c:\";
            }
            else
            {
                pbStatus.Image = ImageList1.Images[0];
                sbText.Text = "Ready to scan...";
                modCommon.sSourcePath2 = testPath;
                FolderBrowser.SelectedPath = testPath;
            }
        }

        /// <summary>
        /// The icon is cleared when the text differs from sLastPath, and CheckSourcePath then sets
        /// it again.
        /// </summary>
        private void txtSourcePath_Validated(object sender, EventArgs e)
        {
            if ((txtSourcePath.Text ?? "") != (sLastPath ?? ""))
            {
                DoClear();
            }

            CheckSourcePath();
        }

        private void DoClear()
        {
            pbStatus.Image = null;
        }

        /// <summary>
        /// Existence is checked again here because the text may have changed since the last
        /// validation. The path box, Browse and Scan are disabled so nothing can change during the
        /// synchronous scan. The form closes afterwards if the shared auto-wizard flag is set or a
        /// close was requested mid-scan.
        /// </summary>
        private void cmdOK_Click(object sender, EventArgs e)
        {
            string folder = txtSourcePath.Text;
            if (Directory.Exists(folder))
            {
                sScanPath = folder;
                modCommon.sSourcePath2 = folder;
                sScanPath = folder;
                txtSourcePath.Enabled = false;
                cmdBrowse.Visible = false;
                cmdOK.Visible = false;
                RunWizard();
                if (modCommon.bAutoFireWizard || bCloseWhenDone)
                {
                    Close();
                }
            }
            else
            {
                // A missing folder only clears sScanPath; no scan runs.
                sScanPath = "";
            }
        }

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

        /// <summary>
        /// Designer layout: the fixed 500 by 344 window, and the image list whose keys ok.png at
        /// index 0 and error.png at index 1 are used by CheckSourcePath.
        /// </summary>
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmScanVideos));
            this.lblFolders = new Label();
            this.lblFolderInfo = new Label();
            this.sbProgress = new ProgressBar();
            this.FolderBrowser = new FolderBrowserDialog();
            this.ImageList1 = new ImageList(this.components);
            this.pbStatus = new PictureBox();
            this.txtSourcePath = new TextBox();
            this.cmdBrowse = new Button();
            this.cmdCancel = new Button();
            this.cmdOK = new Button();
            this.lblFiles = new Label();
            this.lblFileInfo = new Label();
            this.lblNewFiles = new Label();
            this.panelTop = new Panel();
            this.lblLine2 = new Label();
            this.lblSubTitle = new Label();
            this.lblTitle = new Label();
            this.StatusStrip1 = new StatusStrip();
            this.sbText = new ToolStripStatusLabel();
            ((ISupportInitialize)this.pbStatus).BeginInit();
            this.panelTop.SuspendLayout();
            this.StatusStrip1.SuspendLayout();
            this.SuspendLayout();
            //
            // lblFolders
            //
            this.lblFolders.AutoSize = true;
            this.lblFolders.Location = new Point(104, 124);
            this.lblFolders.Name = "lblFolders";
            this.lblFolders.Size = new Size(13, 13);
            this.lblFolders.TabIndex = 4;
            this.lblFolders.Text = "0";
            //
            // lblFolderInfo
            //
            this.lblFolderInfo.AutoSize = true;
            this.lblFolderInfo.Location = new Point(43, 124);
            this.lblFolderInfo.Name = "lblFolderInfo";
            this.lblFolderInfo.Size = new Size(46, 13);
            this.lblFolderInfo.TabIndex = 3;
            this.lblFolderInfo.Text = "Folders:";
            //
            // sbProgress
            //
            this.sbProgress.Location = new Point(46, 172);
            this.sbProgress.Name = "sbProgress";
            this.sbProgress.Size = new Size(403, 23);
            this.sbProgress.TabIndex = 5;
            //
            // ImageList1
            //
            this.ImageList1.ImageStream = (ImageListStreamer)resources.GetObject("ImageList1.ImageStream");
            this.ImageList1.TransparentColor = Color.Transparent;
            this.ImageList1.Images.SetKeyName(0, "ok.png");
            this.ImageList1.Images.SetKeyName(1, "error.png");
            //
            // pbStatus
            //
            this.pbStatus.Location = new Point(23, 93);
            this.pbStatus.Margin = new Padding(2);
            this.pbStatus.Name = "pbStatus";
            this.pbStatus.Size = new Size(20, 18);
            this.pbStatus.SizeMode = PictureBoxSizeMode.CenterImage;
            this.pbStatus.TabIndex = 13;
            this.pbStatus.TabStop = false;
            //
            // txtSourcePath
            //
            this.txtSourcePath.AutoCompleteMode = AutoCompleteMode.SuggestAppend;
            this.txtSourcePath.AutoCompleteSource = AutoCompleteSource.FileSystemDirectories;
            this.txtSourcePath.Location = new Point(46, 92);
            this.txtSourcePath.Margin = new Padding(2);
            this.txtSourcePath.Name = "txtSourcePath";
            this.txtSourcePath.Size = new Size(403, 21);
            this.txtSourcePath.TabIndex = 10;
            this.txtSourcePath.Validated += new EventHandler(this.txtSourcePath_Validated);
            //
            // cmdBrowse
            //
            this.cmdBrowse.Location = new Point(384, 117);
            this.cmdBrowse.Margin = new Padding(2);
            this.cmdBrowse.Name = "cmdBrowse";
            this.cmdBrowse.Size = new Size(65, 27);
            this.cmdBrowse.TabIndex = 9;
            this.cmdBrowse.Text = "Browse";
            this.cmdBrowse.UseVisualStyleBackColor = true;
            this.cmdBrowse.Click += new EventHandler(this.cmdBrowse_Click);
            //
            // cmdCancel
            //
            this.cmdCancel.Location = new Point(384, 241);
            this.cmdCancel.Margin = new Padding(2);
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Size = new Size(65, 28);
            this.cmdCancel.TabIndex = 15;
            this.cmdCancel.Text = "Cancel";
            this.cmdCancel.UseVisualStyleBackColor = true;
            this.cmdCancel.Click += new EventHandler(this.cmdCancel_Click);
            //
            // cmdOK
            //
            this.cmdOK.Location = new Point(315, 241);
            this.cmdOK.Margin = new Padding(2);
            this.cmdOK.Name = "cmdOK";
            this.cmdOK.Size = new Size(65, 28);
            this.cmdOK.TabIndex = 14;
            this.cmdOK.Text = "Scan";
            this.cmdOK.UseVisualStyleBackColor = true;
            this.cmdOK.Click += new EventHandler(this.cmdOK_Click);
            //
            // lblFiles
            //
            this.lblFiles.AutoSize = true;
            this.lblFiles.Location = new Point(104, 147);
            this.lblFiles.Name = "lblFiles";
            this.lblFiles.Size = new Size(13, 13);
            this.lblFiles.TabIndex = 17;
            this.lblFiles.Text = "0";
            //
            // lblFileInfo
            //
            this.lblFileInfo.AutoSize = true;
            this.lblFileInfo.Location = new Point(43, 147);
            this.lblFileInfo.Name = "lblFileInfo";
            this.lblFileInfo.Size = new Size(32, 13);
            this.lblFileInfo.TabIndex = 16;
            this.lblFileInfo.Text = "Files:";
            //
            // lblNewFiles
            //
            this.lblNewFiles.AutoSize = true;
            this.lblNewFiles.Location = new Point(43, 214);
            this.lblNewFiles.Name = "lblNewFiles";
            this.lblNewFiles.Size = new Size(13, 13);
            this.lblNewFiles.TabIndex = 19;
            this.lblNewFiles.Text = "0";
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
            this.panelTop.Size = new Size(484, 72);
            this.panelTop.TabIndex = 37;
            //
            // lblLine2
            //
            this.lblLine2.BackColor = Color.DimGray;
            this.lblLine2.Dock = DockStyle.Bottom;
            this.lblLine2.Location = new Point(0, 71);
            this.lblLine2.Name = "lblLine2";
            this.lblLine2.Size = new Size(484, 1);
            this.lblLine2.TabIndex = 12;
            //
            // lblSubTitle
            //
            this.lblSubTitle.Location = new Point(43, 41);
            this.lblSubTitle.Name = "lblSubTitle";
            this.lblSubTitle.Size = new Size(406, 26);
            this.lblSubTitle.TabIndex = 1;
            this.lblSubTitle.Text = "Select the folder to scan for supported video files.";
            //
            // lblTitle
            //
            this.lblTitle.Font = new Font("Tahoma", 9F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(177)));
            this.lblTitle.Location = new Point(23, 9);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new Size(445, 23);
            this.lblTitle.TabIndex = 0;
            this.lblTitle.Text = "Media Scanner";
            //
            // StatusStrip1
            //
            this.StatusStrip1.Items.AddRange(new ToolStripItem[] { this.sbText });
            this.StatusStrip1.Location = new Point(0, 284);
            this.StatusStrip1.Name = "StatusStrip1";
            this.StatusStrip1.Size = new Size(484, 22);
            this.StatusStrip1.SizingGrip = false;
            this.StatusStrip1.TabIndex = 38;
            this.StatusStrip1.Text = "StatusStrip1";
            //
            // sbText
            //
            this.sbText.Name = "sbText";
            this.sbText.Size = new Size(13, 17);
            this.sbText.Text = "0";
            //
            // frmScanVideos
            //
            this.AutoScaleDimensions = new SizeF(96F, 96F);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.ClientSize = new Size(484, 306);
            this.Controls.Add(this.StatusStrip1);
            this.Controls.Add(this.panelTop);
            this.Controls.Add(this.lblNewFiles);
            this.Controls.Add(this.lblFiles);
            this.Controls.Add(this.lblFileInfo);
            this.Controls.Add(this.cmdCancel);
            this.Controls.Add(this.cmdOK);
            this.Controls.Add(this.pbStatus);
            this.Controls.Add(this.txtSourcePath);
            this.Controls.Add(this.cmdBrowse);
            this.Controls.Add(this.sbProgress);
            this.Controls.Add(this.lblFolders);
            this.Controls.Add(this.lblFolderInfo);
            this.Font = new Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.MaximizeBox = false;
            this.MaximumSize = new Size(500, 344);
            this.MinimizeBox = false;
            this.MinimumSize = new Size(500, 344);
            this.Name = "frmScanVideos";
            this.RightToLeftLayout = true;
            this.SizeGripStyle = SizeGripStyle.Hide;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Media Scanner (Video)";
            ((ISupportInitialize)this.pbStatus).EndInit();
            this.panelTop.ResumeLayout(false);
            this.StatusStrip1.ResumeLayout(false);
            this.StatusStrip1.PerformLayout();
            this.FormClosing += new FormClosingEventHandler(this.ScanForm_FormClosing);
            this.Load += new EventHandler(this.frmScan_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
