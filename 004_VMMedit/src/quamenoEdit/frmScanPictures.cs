/*
 * A Windows Forms dialog that checks a chosen folder and then walks its whole tree, registering
 * supported picture files in the media database. The Scan button calls RunWizard, then RunScan,
 * then Recurse, and Recurse calls FillFilesList for each readable folder. Recurse first gathers
 * every reachable subfolder into myFolders and sorts them. FillFilesList turns each picture into a
 * clsFile with one or more rule XML strings, then updates or adds database rows. The scan runs on
 * the UI thread, and Application.DoEvents lets Cancel or closing set bWizardCancel, which the
 * loops check between folders.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using quamenoRules;

namespace quamenoEdit
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
    public class frmScanPictures : System.Windows.Forms.Form
    {
        /// <summary>
        /// True when no scan is running. It starts true so Cancel closes the form at once, RunScan
        /// sets it false, and RunWizard sets it back.
        /// </summary>
        private bool bWizardDone = true;

        /// <summary>
        /// Serves as a queue while Recurse gathers folders, then as the sorted list it scans. Its
        /// count also bounds the progress percentage.
        /// </summary>
        private ArrayList myFolders = new ArrayList();
        /// <summary>
        /// Receives the folder name once for each file counted or added, so a folder appears as
        /// many times as it had files.
        /// </summary>
        private ArrayList myExpressFiles = new ArrayList();

        /// <summary>
        /// Compared with the text box in txtSourcePath_Validated to decide whether the status icon
        /// is cleared.
        /// </summary>
        private string sLastPath = "";

        /// <summary>
        /// Root of the scan, set by cmdOK_Click when the folder exists and set to "" otherwise.
        /// </summary>
        public string sScanPath;
        /// <summary>
        /// Set by FillFilesList once the scan has counted any file; nothing shown here resets it.
        /// </summary>
        public bool bDirty;
        /// <summary>
        /// Set by Cancel or by closing during a scan, and polled by both loops in Recurse.
        /// </summary>
        private bool bWizardCancel;
        /// <summary>
        /// Throttle flag: set when a counter reaches a refresh step and cleared as soon as the
        /// labels are redrawn.
        /// </summary>
        private bool bWizardRefresh;

        /// <summary>
        /// Total files counted during the scan. FillFilesList has a local variable of the same
        /// name, so it reaches this one through this.
        /// </summary>
        private int iFileCount;
        private int iNewFileCount;
        private int iErrorCount;

        /// <summary>
        /// Set when the window was closed during a scan, so cmdOK_Click closes the form once the
        /// scan returns.
        /// </summary>
        private bool bCloseWhenDone;

        public frmScanPictures()
        {
            InitializeComponent();
        }

        /// <summary>
        /// During a scan this handler can only raise the flag, because it runs inside a DoEvents
        /// call and the scan continues until a loop checks the flag.
        /// </summary>
        private void cmdCancel_Click(object sender, System.EventArgs e)
        {
            if (bWizardDone)
            {
                Close();
            }

            bWizardCancel = true;
        }

        /// <summary>
        /// The scan's call stack is still running inside cmdOK_Click, so a close is refused and
        /// turned into a cancel plus a close that happens later.
        /// </summary>
        private void ScanForm_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            if (bWizardDone == false)
            {
                bWizardCancel = true;
                bCloseWhenDone = true;
                e.Cancel = true;
            }
        }

        /// <summary>
        /// The status text is cleared only when there were no errors, so the error count message
        /// stays visible. The Cancel button then acts as Close.
        /// </summary>
        private void RunWizard()
        {
            modCommon.fMain.sbText.Text = "Scanning folders for media...";
            RunScan();
            if (iErrorCount == 0) sbText.Text = "";
            cmdCancel.Text = "Close";
            bWizardDone = true;
            modCommon.fMain.sbText.Text = "";
        }

        /// <summary>
        /// Replaces modCommon.myFiles with an empty clsFiles, which Recurse receives by ref and
        /// passes on to FillFilesList.
        /// </summary>
        private void RunScan()
        {
            Application.DoEvents();

            modCommon.myFiles = null;
            modCommon.myFiles = new clsFiles();
            clsFile myFile = new clsFile();

            bWizardDone = false;
            iFileCount = 0;
            iErrorCount = 0;
            Recurse(sScanPath, ref modCommon.myFiles);
            if (bWizardCancel)
            {
                lblFolders.Text = "Canceled.";
                lblFiles.Text = iFileCount.ToString();
                lblNewFiles.Text = FormatCount(iNewFileCount);
            }
            else
            {
                lblFolders.Text = myFolders.Count.ToString() + " folders.";
                lblFiles.Text = iFileCount.ToString();
                lblNewFiles.Text = FormatCount(iNewFileCount);
                // The loop computes the percentage before counting the folder, so its last value
                // stays below 100: with 4 folders it shows 0, 25, 50 and 75.
                sbProgress.Value = 100;
            }
            if (iErrorCount > 0)
            {
                sbText.Text = iErrorCount.ToString() + " file(s) could not be added. See the error log for details.";
            }
            Application.DoEvents();
        }

        /// <summary>
        /// For example, 0 gives "", 1 gives "1 new file", and 5 gives "5 new files".
        /// </summary>
        private string FormatCount(int count)
        {
            switch (count)
            {
                case 0: return "";
                case 1: return "1 new file";
                default: return count.ToString() + " new files";
            }
        }

        /// <summary>
        /// Phase one treats myFolders as a queue, with iFolderCount as the index of the next folder
        /// to expand. For a root with subfolders A and B, where A holds A1, the list grows to root,
        /// A, B, A1 and the loop stops at index 4.
        /// </summary>
        public void Recurse(string folder, ref clsFiles varFiles)
        {
            int iFolderCount = 0;
            int iScanCount = 0;
            int iPercent;
            bool success;
            myFolders.Clear();

            myFolders.Add(folder);
            sbProgress.Value = 0;
            lblFolders.Text = "Reading folders...";
            sbText.Text = "Analyzing folder structure...";
            Application.DoEvents();
            while (iFolderCount != myFolders.Count)
            {
                if (bWizardCancel) return;
                try
                {
                    string[] subdirs = Directory.GetDirectories(Conversions.ToString(myFolders[iFolderCount]));
                    myFolders.AddRange(subdirs);
                }
                catch (Exception) { }
                finally
                {
                    // Advancing in finally means an unreadable folder is skipped rather than
                    // expanded again forever.
                    iFolderCount += 1;
                }
                // Labels refresh every 10 folders below 100 and every 25 from 100 on: at 10, 20
                // and so on to 90, then 100, 125, 150.
                if ((iFolderCount < 100) && !((iFolderCount % 10) != 0))
                {
                    bWizardRefresh = true;
                }
                else if ((iFolderCount > 99) && !((iFolderCount % 25) != 0))
                {
                    bWizardRefresh = true;
                }
                if (bWizardRefresh)
                {
                    bWizardRefresh = false;
                    lblFolders.Text = "Reading folders..." + iFolderCount.ToString();
                    Application.DoEvents();
                }
            }
            // Sorting by full path puts a parent ahead of its subfolders, because its path is a
            // prefix of theirs.
            myFolders.Sort();
            bWizardRefresh = false;
            sbProgress.Visible = true;
            sbText.Text = "Processing media files...";

            foreach (string fdr in myFolders)
            {
                if (bWizardCancel) return;
                success = true;
                // This probe skips folders whose files cannot be listed, before FillFilesList
                // calls GetFiles on them without a guard.
                try
                {
                    Directory.GetFiles(fdr);
                }
                catch (Exception)
                {
                    success = false;
                }

                if (success)
                {
                    FillFilesList(fdr, ref varFiles);
                }

                // After phase one iFolderCount equals myFolders.Count, which is at least 1, so the
                // division never has a zero divisor.
                iPercent = (int)Math.Round((double)iScanCount / (double)iFolderCount * 100);
                sbProgress.Value = iPercent;

                iScanCount += 1;
                // Both branches can fire below 100, so refreshes come at 10, 20, 25, 30, 40, 50,
                // 60, 70, 75, 80, 90, and then 100, 125.
                if ((iScanCount < 100) & ((iScanCount % 10) == 0))
                {
                    bWizardRefresh = true;
                }
                else if ((iScanCount > 9) & ((iScanCount % 25) == 0))
                {
                    bWizardRefresh = true;
                }
                if (bWizardRefresh)
                {
                    bWizardRefresh = false;
                    lblFolders.Text = "Scanning folder " + iScanCount.ToString() + " of " + iFolderCount.ToString();
                    lblFiles.Text = iFileCount.ToString();
                    lblNewFiles.Text = FormatCount(iNewFileCount);
                    Application.DoEvents();
                }
            }

            Application.DoEvents();
        }

        /// <summary>
        /// Each supported extension is listed separately. Any exception for one file is logged,
        /// added to iErrorCount, and the next file is processed.
        /// </summary>
        public void FillFilesList(string folder, ref clsFiles varFiles)
        {
            int iFileCount = 0;
            int count = 0;

            if (!string.IsNullOrEmpty(folder))
            {
                // only supported picture types allowed
                string[] filters = { "*.jpg", "*.jfif", "*.bmp", "*.png" };
                foreach (string filter in filters)
                {
                    string[] files = Directory.GetFiles(folder, filter);
                    foreach (string strpath in files)
                    {
                        try
                        {
                            clsFile file = new clsFile();
                            file.Path = folder;
                            file.Name = Path.GetFileName(strpath);
                            FileInfo fso = new FileInfo(file.FullPath);
                            file.GetFSO(fso);

                            List<string> newRules = new List<string>();
                            // A companion file named like "photo.jpg.xml" holds /QUAMENO/Rule
                            // elements; each one yields a separate rule, and each rule becomes a
                            // separate row for a new file.
                            try
                            {
                                if (File.Exists(fso.FullName + ".xml"))
                                {
                                    XmlDocument xmldoc = new XmlDocument();
                                    xmldoc.Load(fso.FullName + ".xml");
                                    var nodes = xmldoc.SelectNodes("/QUAMENO/Rule");
                                    foreach (XmlElement node in nodes)
                                    {
                                        // A Rule is built from each element, so an element it
                                        // rejects throws into the catch below, which drops every
                                        // rule read from that companion file.
                                        var rule = new Rule(node);
                                        rule.File = fso.FullName;
                                        newRules.Add(node.OuterXml);
                                    }
                                }
                            }
                            catch (Exception ex)
                            {
                                // A bad companion file is logged but not added to iErrorCount, and
                                // the picture falls back to a rule derived from its path.
                                modCommon.LogError(ex, "frmScanPictures: companion XML " + fso.FullName);
                                newRules.Clear();
                            }

                            if (newRules.Count == 0)
                            {
                                string xml = Conversions.ToString(CreateRuleFromPath(file.FullPath));
                                // If the path rule comes back null, the file's own RuleXML is
                                // used.
                                newRules.Add(xml ?? file.RuleXML);
                            }

                            // A file already in the database only has its file information
                            // refreshed. Its rules are not applied, and it never counts as new.
                            if (DBStuff.MediaExists(file))
                            {
                                DBStuff.UpdateMediaFileInfo(file);
                                myExpressFiles.Add(folder);
                                iFileCount += 1;
                                this.iFileCount += 1;
                            }
                            else
                            {
                                // One row is added per rule, and the file counts once toward new
                                // files if any AddRow returned nonzero. A file with 3 rules adds 3
                                // to the file count.
                                count = 0;
                                foreach (var newRule in newRules)
                                {
                                    file.RuleXML = newRule;
                                    count += DBStuff.AddRow(file);
                                    myExpressFiles.Add(folder);
                                    iFileCount += 1;
                                    this.iFileCount += 1;
                                }
                                if (count > 0) this.iNewFileCount += 1;
                            }
                        }
                        catch (Exception ex)
                        {
                            modCommon.LogError(ex, "frmScanPictures: " + strpath);
                            iErrorCount += 1;
                        }
                    }
                }
            }

            // The test reads the scan-wide counter, so after any earlier folder counted files,
            // every later call sets bDirty again.
            if (this.iFileCount > 0) bDirty = true;
        }

        /// <summary>
        /// Skips the drive segment at index 0 and stops at Length-3, so the value after a field
        /// name is never the file name. For C:\pics\Year\2010\img.jpg, i runs from 1 to 2; if Year
        /// is a field, the rule is Year = 2010. Only the first field found is used, and with none
        /// the rule carries only File.
        /// </summary>
        public object CreateRuleFromPath(string path)
        {
            quamenoRules.Rule oRule = new quamenoRules.Rule();
            oRule.File = path;
            string[] passed = path.Split('\\');
            for (int i = 1, loopTo = passed.Length - 3; i <= loopTo; i++)
            {
                if (modCommon._fields.IsField(passed[i]))
                {
                    // Value.doc is static and is pointed at this rule's document before the Value
                    // is constructed.
                    Value.doc = oRule.doc;
                    oRule.Add(passed[i], new Value(passed[i + 1], ValueCompareType.Equal));
                    oRule.CalcRegularExpression();
                    break;
                }
            }
            return oRule.toXML();
        }

        /// <summary>
        /// The dialog result is not checked; an empty SelectedPath, or one equal to the current
        /// text, is treated as nothing chosen.
        /// </summary>
        private void cmdBrowse_Click(object sender, System.EventArgs e)
        {
            string oldPath = txtSourcePath.Text;
            FolderBrowser.ShowNewFolderButton = false;
            FolderBrowser.ShowDialog();
            if (string.IsNullOrEmpty(FolderBrowser.SelectedPath))
            {
                txtSourcePath.Focus();
                return;
            }

            // path is the same - do nothing
            if ((FolderBrowser.SelectedPath ?? "") == (oldPath ?? ""))
            {
                txtSourcePath.Focus();
                return;
            }

            txtSourcePath.Text = FolderBrowser.SelectedPath;
            CheckSourcePath();
        }

        private void frmScan_Load(object sender, System.EventArgs e)
        {
            sbProgress.Visible = false;
            // Checks whatever path the box holds at load. The status text it writes is then
            // cleared, but the status icon stays.
            CheckSourcePath();
            sbText.Text = "";
            lblFolders.Text = "";
            lblFiles.Text = "";
            lblNewFiles.Text = "";
        }

        /// <summary>
        /// Appends a backslash to any text longer than one character, so D:\Photos becomes
        /// D:\Photos\. It then records in modCommon whether the folder exists and which path was
        /// last good.
        /// </summary>
        private void CheckSourcePath()
        {
            if ((txtSourcePath.Text.Length > 1) & !txtSourcePath.Text.EndsWith(@"\"))
            {
                txtSourcePath.Text += @"\";
            }

            string scanPath = txtSourcePath.Text;
            if (string.IsNullOrEmpty(scanPath))
            {
                modCommon.bSourceOnline = false;
            }
            else
            {
                modCommon.bSourceOnline = Directory.Exists(scanPath);
            }

            // folder check
            if (!modCommon.bSourceOnline)
            {
                // Image 1 is the error icon and image 0 the ok icon, keyed in InitializeComponent.
                pbStatus.Image = ImageList1.Images[1];
                sbText.Text = scanPath + " is an invalid directory";
                modCommon.sSourcePath = "";

                // default last good
                FolderBrowser.SelectedPath = @"c:\";
            }
            else
            {
                pbStatus.Image = ImageList1.Images[0];
                sbText.Text = "Ready to scan...";
                modCommon.sSourcePath = scanPath;
                FolderBrowser.SelectedPath = scanPath;  // default last good
            }
        }

        private void txtSourcePath_Validated(object sender, System.EventArgs e)
        {
            if ((txtSourcePath.Text ?? "") != (sLastPath ?? ""))
            {
                // The icon is cleared only when the text changed, and CheckSourcePath sets it
                // again right after.
                DoClear();
            }

            CheckSourcePath();
        }

        private void DoClear()
        {
            pbStatus.Image = null;
        }

        private void cmdOK_Click(object sender, System.EventArgs e)
        {
            string path = txtSourcePath.Text;
            // Checked again because the text may have changed since it was last validated.
            if (Directory.Exists(path))
            {
                sScanPath = path;
                modCommon.sSourcePath = path;
                sScanPath = path;
                // The inputs are locked so the path cannot change during the synchronous scan that
                // RunWizard runs.
                txtSourcePath.Enabled = false;
                cmdBrowse.Visible = false;
                cmdOK.Visible = false;
                RunWizard();

                // express mode
                if (modCommon.bAutoFireWizard || bCloseWhenDone)
                {
                    Close();
                }
            }
            else
            {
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

        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.Label lblFolders;
        internal System.Windows.Forms.Label lblFolderInfo;
        internal System.Windows.Forms.ProgressBar sbProgress;
        internal System.Windows.Forms.FolderBrowserDialog FolderBrowser;
        internal System.Windows.Forms.ImageList ImageList1;
        internal System.Windows.Forms.PictureBox pbStatus;
        internal System.Windows.Forms.TextBox txtSourcePath;
        internal System.Windows.Forms.Button cmdBrowse;
        internal System.Windows.Forms.Button cmdCancel;
        internal System.Windows.Forms.Button cmdOK;
        internal System.Windows.Forms.Label lblFiles;
        internal System.Windows.Forms.Label lblFileInfo;
        internal System.Windows.Forms.Label lblNewFiles;
        internal System.Windows.Forms.Panel panelTop;
        internal System.Windows.Forms.Label lblLine2;
        internal System.Windows.Forms.Label lblSubTitle;
        internal System.Windows.Forms.Label lblTitle;
        internal System.Windows.Forms.StatusStrip StatusStrip1;
        internal System.Windows.Forms.ToolStripStatusLabel sbText;

        /// <summary>
        /// Besides layout, this wires the Validated, Click, FormClosing and Load handlers that
        /// drive the dialog.
        /// </summary>
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmScanPictures));
            this.lblFolders = new System.Windows.Forms.Label();
            this.lblFolderInfo = new System.Windows.Forms.Label();
            this.sbProgress = new System.Windows.Forms.ProgressBar();
            this.FolderBrowser = new System.Windows.Forms.FolderBrowserDialog();
            this.ImageList1 = new System.Windows.Forms.ImageList(this.components);
            this.pbStatus = new System.Windows.Forms.PictureBox();
            this.txtSourcePath = new System.Windows.Forms.TextBox();
            this.txtSourcePath.Validated += new System.EventHandler(this.txtSourcePath_Validated);
            this.cmdBrowse = new System.Windows.Forms.Button();
            this.cmdBrowse.Click += new System.EventHandler(this.cmdBrowse_Click);
            this.cmdCancel = new System.Windows.Forms.Button();
            this.cmdCancel.Click += new System.EventHandler(this.cmdCancel_Click);
            this.cmdOK = new System.Windows.Forms.Button();
            this.cmdOK.Click += new System.EventHandler(this.cmdOK_Click);
            this.lblFiles = new System.Windows.Forms.Label();
            this.lblFileInfo = new System.Windows.Forms.Label();
            this.lblNewFiles = new System.Windows.Forms.Label();
            this.panelTop = new System.Windows.Forms.Panel();
            this.lblLine2 = new System.Windows.Forms.Label();
            this.lblSubTitle = new System.Windows.Forms.Label();
            this.lblTitle = new System.Windows.Forms.Label();
            this.StatusStrip1 = new System.Windows.Forms.StatusStrip();
            this.sbText = new System.Windows.Forms.ToolStripStatusLabel();
            ((System.ComponentModel.ISupportInitialize)(this.pbStatus)).BeginInit();
            this.panelTop.SuspendLayout();
            this.StatusStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblFolders
            // 
            this.lblFolders.AutoSize = true;
            this.lblFolders.Location = new System.Drawing.Point(104, 124);
            this.lblFolders.Name = "lblFolders";
            this.lblFolders.Size = new System.Drawing.Size(13, 13);
            this.lblFolders.TabIndex = 4;
            this.lblFolders.Text = "0";
            // 
            // lblFolderInfo
            // 
            this.lblFolderInfo.AutoSize = true;
            this.lblFolderInfo.Location = new System.Drawing.Point(43, 124);
            this.lblFolderInfo.Name = "lblFolderInfo";
            this.lblFolderInfo.Size = new System.Drawing.Size(46, 13);
            this.lblFolderInfo.TabIndex = 3;
            this.lblFolderInfo.Text = "Folders:";
            // 
            // sbProgress
            // 
            this.sbProgress.Location = new System.Drawing.Point(46, 172);
            this.sbProgress.Name = "sbProgress";
            this.sbProgress.Size = new System.Drawing.Size(403, 23);
            this.sbProgress.TabIndex = 5;
            // 
            // ImageList1
            // 
            this.ImageList1.ImageStream = (System.Windows.Forms.ImageListStreamer)resources.GetObject("ImageList1.ImageStream");
            this.ImageList1.TransparentColor = System.Drawing.Color.Transparent;
            this.ImageList1.Images.SetKeyName(0, "ok.png");
            this.ImageList1.Images.SetKeyName(1, "error.png");
            // 
            // pbStatus
            // 
            this.pbStatus.Location = new System.Drawing.Point(23, 93);
            this.pbStatus.Margin = new System.Windows.Forms.Padding(2);
            this.pbStatus.Name = "pbStatus";
            this.pbStatus.Size = new System.Drawing.Size(20, 18);
            this.pbStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this.pbStatus.TabIndex = 13;
            this.pbStatus.TabStop = false;
            // 
            // txtSourcePath
            // 
            this.txtSourcePath.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.txtSourcePath.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories;
            this.txtSourcePath.Location = new System.Drawing.Point(46, 92);
            this.txtSourcePath.Margin = new System.Windows.Forms.Padding(2);
            this.txtSourcePath.Name = "txtSourcePath";
            this.txtSourcePath.Size = new System.Drawing.Size(403, 21);
            this.txtSourcePath.TabIndex = 10;
            // 
            // cmdBrowse
            // 
            this.cmdBrowse.Location = new System.Drawing.Point(384, 117);
            this.cmdBrowse.Margin = new System.Windows.Forms.Padding(2);
            this.cmdBrowse.Name = "cmdBrowse";
            this.cmdBrowse.Size = new System.Drawing.Size(65, 27);
            this.cmdBrowse.TabIndex = 9;
            this.cmdBrowse.Text = "Browse";
            this.cmdBrowse.UseVisualStyleBackColor = true;
            // 
            // cmdCancel
            // 
            this.cmdCancel.Location = new System.Drawing.Point(384, 241);
            this.cmdCancel.Margin = new System.Windows.Forms.Padding(2);
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Size = new System.Drawing.Size(65, 28);
            this.cmdCancel.TabIndex = 15;
            this.cmdCancel.Text = "Cancel";
            this.cmdCancel.UseVisualStyleBackColor = true;
            // 
            // cmdOK
            // 
            this.cmdOK.Location = new System.Drawing.Point(315, 241);
            this.cmdOK.Margin = new System.Windows.Forms.Padding(2);
            this.cmdOK.Name = "cmdOK";
            this.cmdOK.Size = new System.Drawing.Size(65, 28);
            this.cmdOK.TabIndex = 14;
            this.cmdOK.Text = "Scan";
            this.cmdOK.UseVisualStyleBackColor = true;
            // 
            // lblFiles
            // 
            this.lblFiles.AutoSize = true;
            this.lblFiles.Location = new System.Drawing.Point(104, 147);
            this.lblFiles.Name = "lblFiles";
            this.lblFiles.Size = new System.Drawing.Size(13, 13);
            this.lblFiles.TabIndex = 17;
            this.lblFiles.Text = "0";
            // 
            // lblFileInfo
            // 
            this.lblFileInfo.AutoSize = true;
            this.lblFileInfo.Location = new System.Drawing.Point(43, 147);
            this.lblFileInfo.Name = "lblFileInfo";
            this.lblFileInfo.Size = new System.Drawing.Size(32, 13);
            this.lblFileInfo.TabIndex = 16;
            this.lblFileInfo.Text = "Files:";
            // 
            // lblNewFiles
            // 
            this.lblNewFiles.AutoSize = true;
            this.lblNewFiles.Location = new System.Drawing.Point(43, 214);
            this.lblNewFiles.Name = "lblNewFiles";
            this.lblNewFiles.Size = new System.Drawing.Size(13, 13);
            this.lblNewFiles.TabIndex = 19;
            this.lblNewFiles.Text = "0";
            // 
            // panelTop
            // 
            this.panelTop.BackColor = System.Drawing.Color.White;
            this.panelTop.Controls.Add(this.lblLine2);
            this.panelTop.Controls.Add(this.lblSubTitle);
            this.panelTop.Controls.Add(this.lblTitle);
            this.panelTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelTop.Location = new System.Drawing.Point(0, 0);
            this.panelTop.Name = "panelTop";
            this.panelTop.Size = new System.Drawing.Size(484, 72);
            this.panelTop.TabIndex = 37;
            // 
            // lblLine2
            // 
            this.lblLine2.BackColor = System.Drawing.Color.DimGray;
            this.lblLine2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.lblLine2.Location = new System.Drawing.Point(0, 71);
            this.lblLine2.Name = "lblLine2";
            this.lblLine2.Size = new System.Drawing.Size(484, 1);
            this.lblLine2.TabIndex = 12;
            // 
            // lblSubTitle
            // 
            this.lblSubTitle.Location = new System.Drawing.Point(43, 41);
            this.lblSubTitle.Name = "lblSubTitle";
            this.lblSubTitle.Size = new System.Drawing.Size(406, 26);
            this.lblSubTitle.TabIndex = 1;
            this.lblSubTitle.Text = "Select the folder to scan for supported picture files.";
            // 
            // lblTitle
            // 
            this.lblTitle.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblTitle.Location = new System.Drawing.Point(23, 9);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(445, 23);
            this.lblTitle.TabIndex = 0;
            this.lblTitle.Text = "Media Scanner";
            // 
            // StatusStrip1
            // 
            this.StatusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.sbText});
            this.StatusStrip1.Location = new System.Drawing.Point(0, 284);
            this.StatusStrip1.Name = "StatusStrip1";
            this.StatusStrip1.Size = new System.Drawing.Size(484, 22);
            this.StatusStrip1.SizingGrip = false;
            this.StatusStrip1.TabIndex = 38;
            this.StatusStrip1.Text = "StatusStrip1";
            // 
            // sbText
            // 
            this.sbText.Name = "sbText";
            this.sbText.Size = new System.Drawing.Size(13, 17);
            this.sbText.Text = "0";
            // 
            // frmScanPictures
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(484, 306);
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
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmFolderScan";
            this.RightToLeftLayout = true;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Media Scanner";
            ((System.ComponentModel.ISupportInitialize)(this.pbStatus)).EndInit();
            this.panelTop.ResumeLayout(false);
            this.StatusStrip1.ResumeLayout(false);
            this.StatusStrip1.PerformLayout();
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(ScanForm_FormClosing);
            this.Load += new System.EventHandler(frmScan_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
