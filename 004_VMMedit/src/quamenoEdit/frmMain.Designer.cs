using System;
using System.Windows.Forms;

namespace quamenoEdit
{
    public partial class frmMain
    {
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.MenuStrip MenuStrip1;
        internal System.Windows.Forms.StatusStrip StatusStrip1;
        internal System.Windows.Forms.ToolStripMenuItem FileToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem mnuFileExit;
        internal System.Windows.Forms.Panel panelTopMain;
        internal System.Windows.Forms.ToolStripProgressBar sbProgress;
        internal System.Windows.Forms.ToolStrip ToolStrip1;
        internal System.Windows.Forms.ToolStripMenuItem WindowToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem mnuWinRTL;
        internal System.Windows.Forms.ToolStripMenuItem mnuTools;
        internal System.Windows.Forms.ToolStripMenuItem mnuToolsScan;
        internal System.Windows.Forms.ToolStripMenuItem mnuToolsValidate;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator1;
        internal System.Windows.Forms.ToolStripMenuItem mnuToolsData;
        internal System.Windows.Forms.ToolStripMenuItem mnuToolsDataClear;
        internal System.Windows.Forms.ToolStripStatusLabel sbText;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator2;
        internal System.Windows.Forms.ToolStripMenuItem ToolStripMenuItem1;
        internal System.Windows.Forms.ToolStripMenuItem mnuEditRemove;
        internal System.Windows.Forms.ToolStripMenuItem mnuEditRemoveDelete;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator3;
        internal System.Windows.Forms.ToolStripMenuItem OptionsToolStripMenuItem;
        internal System.Windows.Forms.ToolStripButton btnDetails;
        internal System.Windows.Forms.Timer TimerA;
        internal System.Windows.Forms.SplitContainer SplitContainer1;
        internal TenTec.Windows.iGridLib.iGrid iGridLibrary;
        internal TenTec.Windows.iGridLib.iGCellStyle IGrid1DefaultCellStyle;
        internal TenTec.Windows.iGridLib.iGColHdrStyle IGrid1DefaultColHdrStyle;
        internal TenTec.Windows.iGridLib.iGCellStyle IGrid1RowTextColCellStyle;
        internal System.Windows.Forms.ToolStripMenuItem HelpToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem mnuHelpAbout;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator4;
        internal System.Windows.Forms.ToolStripStatusLabel sbDatabaseType;
        internal System.Windows.Forms.ContextMenuStrip cmRClick;
        internal System.Windows.Forms.Timer tmrRequests;
        internal System.Windows.Forms.ImageList ImageList1;
        internal System.Windows.Forms.ContextMenuStrip rClickLibrary;
        internal System.Windows.Forms.ToolStripMenuItem rmnuFilePath;
        internal System.Windows.Forms.ToolStripMenuItem rmnuFileName;
        internal System.Windows.Forms.ToolStripMenuItem rmnuFileExt;
        internal System.Windows.Forms.ToolStripMenuItem rmnuFileCreated;
        internal System.Windows.Forms.ToolStripMenuItem rmnuFIleModified;
        internal System.Windows.Forms.ToolStripMenuItem rmnuFileSize;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator6;
        internal System.Windows.Forms.ToolStripMenuItem rmnuvideo0;
        internal System.Windows.Forms.ToolStripMenuItem rmnuvideo2;
        internal System.Windows.Forms.ToolStripMenuItem rmnuvideo1;
        internal System.Windows.Forms.Panel pnlData;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator5;
        internal Infragistics.Win.UltraWinToolTip.UltraToolTipManager UltraToolTips;
        internal System.Windows.Forms.ToolStripMenuItem ToolStripMenuItem2;
        internal System.Windows.Forms.ToolStripMenuItem mnuViewColGroups;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator7;
        internal System.Windows.Forms.ToolStripMenuItem mnuViewColumns;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator8;
        internal System.Windows.Forms.ToolStripMenuItem mnuViewToolBar;
        internal System.Windows.Forms.ToolStripMenuItem mnuViewTool0;
        internal System.Windows.Forms.ToolStripMenuItem mnuViewTool1;
        internal System.Windows.Forms.ToolStripMenuItem mnuViewTool2;
        internal System.Windows.Forms.ToolStripMenuItem mnuFileAdd;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator9;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator10;
        internal System.Windows.Forms.ToolStripMenuItem mnuToolsDataSelect;
        internal System.Windows.Forms.ToolStripButton btnSideShow;
        internal System.Windows.Forms.ToolStripButton btnSideHide;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator11;
        internal System.Windows.Forms.ToolStripMenuItem mnuViewSideBar;
        internal System.Windows.Forms.ToolStripStatusLabel sbBusy;
        internal System.Windows.Forms.ImageList ImageListBusy;
        internal System.Windows.Forms.Panel pnlSideSpacer;
        internal Infragistics.Win.Misc.UltraExpandableGroupBox ugFileTag;
        internal Infragistics.Win.Misc.UltraExpandableGroupBoxPanel ugFilePanel;
        internal System.Windows.Forms.Panel pnlSideTop;
        internal System.Windows.Forms.ToolStripMenuItem PlayToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem EditToolStripMenuItem;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator13;
        internal System.Windows.Forms.ToolStripMenuItem FileDetailsToolStripMenuItem;
        internal Infragistics.Win.Misc.UltraExpandableGroupBox ugMedia;
        internal Infragistics.Win.Misc.UltraExpandableGroupBoxPanel ugRulesPanel;
        internal System.Windows.Forms.TextBox txtFileInfo;
        internal System.Windows.Forms.Panel pnlSideFiller;
        internal System.Windows.Forms.PictureBox picPreview;
        internal System.Windows.Forms.Panel pnlSideSpacer2;
        internal TenTec.Windows.iGridLib.iGCellStyle IGrid1DefaultCellStyle1;
        internal TenTec.Windows.iGridLib.iGColHdrStyle IGrid1DefaultColHdrStyle1;
        internal TenTec.Windows.iGridLib.iGCellStyle IGrid1RowTextColCellStyle1;
        internal System.Windows.Forms.Button cmdEditRules;
        internal System.Windows.Forms.ToolStripButton btnRules;
        internal System.Windows.Forms.Label lblRules;
        internal System.Windows.Forms.Button cmdRename;
        internal System.Windows.Forms.ToolStripMenuItem ExportToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem CompanionXMLToolStripMenuItem;
        internal System.Windows.Forms.PictureBox picLoad;
        internal System.Windows.Forms.ToolStripMenuItem mnuFileSaveRules;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator12;
        internal System.Windows.Forms.TableLayoutPanel pnlTopLayout;
        internal System.Windows.Forms.Panel pnlTitles;
        internal System.Windows.Forms.Label lblFilePath;
        internal System.Windows.Forms.Label lblAnywhere;
        internal System.Windows.Forms.Label lblFileName;
        internal System.Windows.Forms.Panel pnlSearch;
        internal System.Windows.Forms.TextBox txtFilePath;
        internal System.Windows.Forms.TextBox txtAnywhere;
        internal System.Windows.Forms.TextBox txtFileName;
        internal System.Windows.Forms.Panel pnlButtons;
        internal Infragistics.Win.Misc.UltraButton cmdClearFileName;
        internal Infragistics.Win.Misc.UltraButton cmdClearFilePath;
        internal Infragistics.Win.Misc.UltraButton cmdClearAnywhere;
        internal System.Windows.Forms.Panel pnlReset;
        internal System.Windows.Forms.Button cmdReset;
        internal System.Windows.Forms.ToolStripMenuItem mnuToolsViewVideos;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator14;
        internal System.Windows.Forms.ToolStripMenuItem mnuViewAllMedia;
        internal System.Windows.Forms.ToolStripMenuItem mnuViewPictures;
        internal System.Windows.Forms.ToolStripMenuItem mnuViewVideoClips;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator16;
        internal System.Windows.Forms.ImageList imgList16;
        internal System.Windows.Forms.Panel pnlVideoPreview;
        internal System.Windows.Forms.Panel pnlVideo;
        internal System.Windows.Forms.Panel pnlVideoControls;
        internal System.Windows.Forms.ToolStrip tsPreview;
        internal System.Windows.Forms.ToolStripButton btPreview;
        internal System.Windows.Forms.ToolStripButton btEdit;
        internal System.Windows.Forms.ToolStripButton btStop;
        internal System.Windows.Forms.Timer MediaTimer;
        internal System.Windows.Forms.ToolStripButton btMute;
        internal System.Windows.Forms.ImageList ImageList24;
        internal System.Windows.Forms.TrackBar trackPreviewPlayer;
        internal System.Windows.Forms.Panel pnlEditVideoButtons;
        internal Infragistics.Win.Misc.UltraButton btMarkEnd;
        internal Infragistics.Win.Misc.UltraButton btMarkStart;
        internal Infragistics.Win.Misc.UltraButton btClear;
        internal System.Windows.Forms.Label lblCurPosition;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator15;
        internal System.Windows.Forms.ImageList imgList20;
        internal System.Windows.Forms.ImageList imgList48;

        [System.Diagnostics.DebuggerNonUserCode]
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            this.MenuStrip1 = new System.Windows.Forms.MenuStrip();
            this.FileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileSaveRules = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileSaveRules.Click += new System.EventHandler(this.mnuFileSaveRules_Click);
            this.ToolStripSeparator15 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuFileAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileAdd.Click += new System.EventHandler(this.mnuFileAdd_Click);
            this.ToolStripSeparator12 = new System.Windows.Forms.ToolStripSeparator();
            this.ExportToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CompanionXMLToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CompanionXMLToolStripMenuItem.Click += new System.EventHandler(this.CompanionXMLToolStripMenuItem_Click);
            this.ToolStripSeparator9 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuFileExit = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileExit.Click += new System.EventHandler(this.mnuFileExit_Click);
            this.ToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuEditRemove = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuEditRemove.Click += new System.EventHandler(this.mnuEditRemove_Click);
            this.mnuEditRemoveDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuEditRemoveDelete.Click += new System.EventHandler(this.mnuEditRemoveDelete_Click);
            this.ToolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.OptionsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.OptionsToolStripMenuItem.Click += new System.EventHandler(this.OptionsToolStripMenuItem_Click);
            this.ToolStripMenuItem2 = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuViewColumns = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuViewColumns.Click += new System.EventHandler(this.mnuViewColumns_Click);
            this.ToolStripSeparator8 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuViewToolBar = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuViewTool0 = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuViewTool0.Click += new System.EventHandler(this.mnuViewTool0_Click);
            this.mnuViewTool1 = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuViewTool1.Click += new System.EventHandler(this.mnuViewTool1_Click);
            this.mnuViewTool2 = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuViewTool2.Click += new System.EventHandler(this.mnuViewTool2_Click);
            this.mnuViewSideBar = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuViewSideBar.Click += new System.EventHandler(this.mnuViewSideBar_Click);
            this.ToolStripSeparator7 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuViewAllMedia = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuViewAllMedia.Click += new System.EventHandler(this.mnuViewAllMedia_Click);
            this.mnuViewPictures = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuViewPictures.Click += new System.EventHandler(this.mnuViewPictures_Click);
            this.mnuViewVideoClips = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuViewVideoClips.Click += new System.EventHandler(this.mnuViewVideoClips_Click);
            this.ToolStripSeparator16 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuViewColGroups = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuViewColGroups.Click += new System.EventHandler(this.mnuViewColGroups_Click);
            this.WindowToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuWinRTL = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuWinRTL.Click += new System.EventHandler(this.mnuWinRTL_Click);
            this.mnuTools = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuToolsScan = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuToolsScan.Click += new System.EventHandler(this.mnuToolsScan_Click);
            this.ToolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuToolsValidate = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuToolsValidate.Click += new System.EventHandler(this.mnuToolsValidate_Click);
            this.ToolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuToolsViewVideos = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuToolsViewVideos.Click += new System.EventHandler(this.mnuToolsViewVideos_Click);
            this.ToolStripSeparator14 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuToolsData = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuToolsDataClear = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuToolsDataClear.Click += new System.EventHandler(this.mnuToolsDataClear_Click);
            this.ToolStripSeparator10 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuToolsDataSelect = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuToolsDataSelect.Click += new System.EventHandler(this.mnuToolsDataSelect_Click);
            this.HelpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuHelpAbout = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuHelpAbout.Click += new System.EventHandler(this.mnuHelpAbout_Click);
            this.StatusStrip1 = new System.Windows.Forms.StatusStrip();
            this.sbDatabaseType = new System.Windows.Forms.ToolStripStatusLabel();
            this.sbBusy = new System.Windows.Forms.ToolStripStatusLabel();
            this.sbProgress = new System.Windows.Forms.ToolStripProgressBar();
            this.sbText = new System.Windows.Forms.ToolStripStatusLabel();
            this.panelTopMain = new System.Windows.Forms.Panel();
            this.pnlTopLayout = new System.Windows.Forms.TableLayoutPanel();
            this.pnlTitles = new System.Windows.Forms.Panel();
            this.lblFilePath = new System.Windows.Forms.Label();
            this.lblAnywhere = new System.Windows.Forms.Label();
            this.lblFileName = new System.Windows.Forms.Label();
            this.pnlSearch = new System.Windows.Forms.Panel();
            this.txtFilePath = new System.Windows.Forms.TextBox();
            this.txtFilePath.TextChanged += new System.EventHandler(this.txtFilePath_TextChanged);
            this.txtAnywhere = new System.Windows.Forms.TextBox();
            this.txtAnywhere.TextChanged += new System.EventHandler(this.txtAnywhere_TextChanged);
            this.txtFileName = new System.Windows.Forms.TextBox();
            this.txtFileName.TextChanged += new System.EventHandler(this.txtFileName_TextChanged);
            this.pnlButtons = new System.Windows.Forms.Panel();
            this.cmdClearFileName = new Infragistics.Win.Misc.UltraButton();
            this.cmdClearFileName.Click += new System.EventHandler(this.cmdClearFileName_Click);
            this.cmdClearFilePath = new Infragistics.Win.Misc.UltraButton();
            this.cmdClearFilePath.Click += new System.EventHandler(this.cmdClearFilePath_Click);
            this.cmdClearAnywhere = new Infragistics.Win.Misc.UltraButton();
            this.cmdClearAnywhere.Click += new System.EventHandler(this.cmdClearAnywhere_Click);
            this.pnlReset = new System.Windows.Forms.Panel();
            this.cmdReset = new System.Windows.Forms.Button();
            this.cmdReset.Click += new System.EventHandler(this.cmdReset_Click);
            this.ToolStrip1 = new System.Windows.Forms.ToolStrip();
            this.btnRules = new System.Windows.Forms.ToolStripButton();
            this.btnRules.Click += new System.EventHandler(this.btnRules_Click);
            this.btnDetails = new System.Windows.Forms.ToolStripButton();
            this.btnDetails.Click += new System.EventHandler(this.btnFileDetails_Click);
            this.ToolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.ToolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.btnSideShow = new System.Windows.Forms.ToolStripButton();
            this.btnSideShow.Click += new System.EventHandler(this.btnSideShow_Click);
            this.btnSideHide = new System.Windows.Forms.ToolStripButton();
            this.btnSideHide.Click += new System.EventHandler(this.btnSideHide_Click);
            this.ToolStripSeparator11 = new System.Windows.Forms.ToolStripSeparator();
            this.TimerA = new System.Windows.Forms.Timer(this.components);
            this.TimerA.Tick += new System.EventHandler(this.TimerA_Tick);
            this.SplitContainer1 = new System.Windows.Forms.SplitContainer();
            this.iGridLibrary = new TenTec.Windows.iGridLib.iGrid();
            this.iGridLibrary.AfterContentsGrouped += new System.EventHandler(this.iGridLibrary_AfterContentsGrouped);
            this.iGridLibrary.ColHdrMouseEnter += new TenTec.Windows.iGridLib.iGColHdrMouseEnterLeaveEventHandler(this.iGridLibrary_ColHdrMouseEnter);
            this.iGridLibrary.ColHdrMouseLeave += new TenTec.Windows.iGridLib.iGColHdrMouseEnterLeaveEventHandler(this.iGridLibrary_ColHdrMouseLeave);
            this.iGridLibrary.ColHdrMouseUp += new TenTec.Windows.iGridLib.iGColHdrMouseUpEventHandler(this.iGridLibrary_ColHdrMouseUp);
            this.iGridLibrary.DoubleClick += new System.EventHandler(this.iGridLibrary_DoubleClick);
            this.iGridLibrary.RequestEdit += new TenTec.Windows.iGridLib.iGRequestEditEventHandler(this.iGridLibrary_RequestEdit);
            this.iGridLibrary.SelectionChanged += new System.EventHandler(this.iGridLibrary_SelectionChanged);
            this.iGridLibrary.CurRowChanged += new TenTec.Windows.iGridLib.iGCurRowChangedEventHandler(this.iGridLibrary_CurRowChanged);
            this.iGridLibrary.Click += new System.EventHandler(this.iGridLibrary_Click);
            this.iGridLibrary.CellDynamicFormatting += new TenTec.Windows.iGridLib.iGCellDynamicFormattingEventHandler(this.iGridLibrary_CellDynamicFormatting);
            this.IGrid1DefaultCellStyle = new TenTec.Windows.iGridLib.iGCellStyle();
            this.IGrid1DefaultColHdrStyle = new TenTec.Windows.iGridLib.iGColHdrStyle();
            this.pnlData = new System.Windows.Forms.Panel();
            this.pnlSideFiller = new System.Windows.Forms.Panel();
            this.pnlEditVideoButtons = new System.Windows.Forms.Panel();
            this.lblCurPosition = new System.Windows.Forms.Label();
            this.btMarkEnd = new Infragistics.Win.Misc.UltraButton();
            this.btMarkEnd.Click += new System.EventHandler(this.btMarkEnd_Click);
            this.btMarkStart = new Infragistics.Win.Misc.UltraButton();
            this.btMarkStart.Click += new System.EventHandler(this.btMarkStart_Click);
            this.btClear = new Infragistics.Win.Misc.UltraButton();
            this.btClear.Click += new System.EventHandler(this.btClear_Click);
            this.trackPreviewPlayer = new System.Windows.Forms.TrackBar();
            this.pnlVideoPreview = new System.Windows.Forms.Panel();
            this.pnlVideoPreview.Resize += new System.EventHandler(this.pnlVideoPreview_Resize);
            this.pnlVideo = new System.Windows.Forms.Panel();
            this.pnlVideoControls = new System.Windows.Forms.Panel();
            this.pnlVideoControls.Paint += new System.Windows.Forms.PaintEventHandler(this.pnlVideoControls_Paint);
            this.tsPreview = new System.Windows.Forms.ToolStrip();
            this.btPreview = new System.Windows.Forms.ToolStripButton();
            this.btPreview.Click += new System.EventHandler(this.btPreview_Click);
            this.btStop = new System.Windows.Forms.ToolStripButton();
            this.btStop.Click += new System.EventHandler(this.btStop_Click);
            this.btEdit = new System.Windows.Forms.ToolStripButton();
            this.btEdit.Click += new System.EventHandler(this.btEdit_Click);
            this.btMute = new System.Windows.Forms.ToolStripButton();
            this.btMute.Click += new System.EventHandler(this.btMute_Click);
            this.ImageList24 = new System.Windows.Forms.ImageList(this.components);
            this.picLoad = new System.Windows.Forms.PictureBox();
            this.picPreview = new System.Windows.Forms.PictureBox();
            this.pnlSideSpacer2 = new System.Windows.Forms.Panel();
            this.ugMedia = new Infragistics.Win.Misc.UltraExpandableGroupBox();
            this.ugRulesPanel = new Infragistics.Win.Misc.UltraExpandableGroupBoxPanel();
            this.ugRulesPanel.Layout += new System.Windows.Forms.LayoutEventHandler(this.ugFilePanel_Layout);
            this.lblRules = new System.Windows.Forms.Label();
            this.cmdEditRules = new System.Windows.Forms.Button();
            this.cmdEditRules.Click += new System.EventHandler(this.cmdEditRules_Click);
            this.pnlSideSpacer = new System.Windows.Forms.Panel();
            this.ugFileTag = new Infragistics.Win.Misc.UltraExpandableGroupBox();
            this.ugFilePanel = new Infragistics.Win.Misc.UltraExpandableGroupBoxPanel();
            this.ugFilePanel.Layout += new System.Windows.Forms.LayoutEventHandler(this.ugPanel_Layout);
            this.cmdRename = new System.Windows.Forms.Button();
            this.cmdRename.Click += new System.EventHandler(this.cmdRename_Click);
            this.txtFileInfo = new System.Windows.Forms.TextBox();
            this.pnlSideTop = new System.Windows.Forms.Panel();
            this.IGrid1RowTextColCellStyle = new TenTec.Windows.iGridLib.iGCellStyle();
            this.IGrid1DefaultCellStyle1 = new TenTec.Windows.iGridLib.iGCellStyle();
            this.IGrid1DefaultColHdrStyle1 = new TenTec.Windows.iGridLib.iGColHdrStyle();
            this.IGrid1RowTextColCellStyle1 = new TenTec.Windows.iGridLib.iGCellStyle();
            this.cmRClick = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.PlayToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.EditToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.EditToolStripMenuItem.Click += new System.EventHandler(this.EditToolStripMenuItem_Click);
            this.ToolStripSeparator13 = new System.Windows.Forms.ToolStripSeparator();
            this.FileDetailsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.FileDetailsToolStripMenuItem.Click += new System.EventHandler(this.FileDetailsToolStripMenuItem_Click);
            this.tmrRequests = new System.Windows.Forms.Timer(this.components);
            this.tmrRequests.Tick += new System.EventHandler(this.tmrRequests_Tick);
            this.ImageList1 = new System.Windows.Forms.ImageList(this.components);
            this.rClickLibrary = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.rmnuFilePath = new System.Windows.Forms.ToolStripMenuItem();
            this.rmnuFilePath.Click += new System.EventHandler(this.rmnuClick);
            this.rmnuFileName = new System.Windows.Forms.ToolStripMenuItem();
            this.rmnuFileExt = new System.Windows.Forms.ToolStripMenuItem();
            this.rmnuFileExt.Click += new System.EventHandler(this.rmnuClick);
            this.rmnuFileCreated = new System.Windows.Forms.ToolStripMenuItem();
            this.rmnuFileCreated.Click += new System.EventHandler(this.rmnuClick);
            this.rmnuFIleModified = new System.Windows.Forms.ToolStripMenuItem();
            this.rmnuFIleModified.Click += new System.EventHandler(this.rmnuClick);
            this.rmnuFileSize = new System.Windows.Forms.ToolStripMenuItem();
            this.rmnuFileSize.Click += new System.EventHandler(this.rmnuClick);
            this.ToolStripSeparator6 = new System.Windows.Forms.ToolStripSeparator();
            this.rmnuvideo0 = new System.Windows.Forms.ToolStripMenuItem();
            this.rmnuvideo0.Click += new System.EventHandler(this.rmnuvideoClick);
            this.rmnuvideo1 = new System.Windows.Forms.ToolStripMenuItem();
            this.rmnuvideo1.Click += new System.EventHandler(this.rmnuvideoClick);
            this.rmnuvideo2 = new System.Windows.Forms.ToolStripMenuItem();
            this.rmnuvideo2.Click += new System.EventHandler(this.rmnuvideoClick);
            this.UltraToolTips = new Infragistics.Win.UltraWinToolTip.UltraToolTipManager(this.components);
            this.ImageListBusy = new System.Windows.Forms.ImageList(this.components);
            this.imgList16 = new System.Windows.Forms.ImageList(this.components);
            this.MediaTimer = new System.Windows.Forms.Timer(this.components);
            this.MediaTimer.Tick += new System.EventHandler(this.MediaTimer_Tick);
            this.imgList20 = new System.Windows.Forms.ImageList(this.components);
            this.imgList48 = new System.Windows.Forms.ImageList(this.components);
            this.MenuStrip1.SuspendLayout();
            this.StatusStrip1.SuspendLayout();
            this.panelTopMain.SuspendLayout();
            this.pnlTopLayout.SuspendLayout();
            this.pnlTitles.SuspendLayout();
            this.pnlSearch.SuspendLayout();
            this.pnlButtons.SuspendLayout();
            this.pnlReset.SuspendLayout();
            this.ToolStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.SplitContainer1)).BeginInit();
            this.SplitContainer1.Panel1.SuspendLayout();
            this.SplitContainer1.Panel2.SuspendLayout();
            this.SplitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.iGridLibrary)).BeginInit();
            this.pnlData.SuspendLayout();
            this.pnlSideFiller.SuspendLayout();
            this.pnlEditVideoButtons.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.trackPreviewPlayer)).BeginInit();
            this.pnlVideoPreview.SuspendLayout();
            this.pnlVideoControls.SuspendLayout();
            this.tsPreview.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picLoad)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picPreview)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ugMedia)).BeginInit();
            this.ugMedia.SuspendLayout();
            this.ugRulesPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ugFileTag)).BeginInit();
            this.ugFileTag.SuspendLayout();
            this.ugFilePanel.SuspendLayout();
            this.cmRClick.SuspendLayout();
            this.rClickLibrary.SuspendLayout();
            this.SuspendLayout();
            // 
            // MenuStrip1
            // 
            this.MenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.FileToolStripMenuItem,
            this.ToolStripMenuItem1,
            this.ToolStripMenuItem2,
            this.WindowToolStripMenuItem,
            this.mnuTools,
            this.HelpToolStripMenuItem});
            this.MenuStrip1.Location = new System.Drawing.Point(0, 0);
            this.MenuStrip1.Name = "MenuStrip1";
            this.MenuStrip1.Padding = new System.Windows.Forms.Padding(5, 2, 0, 2);
            this.MenuStrip1.Size = new System.Drawing.Size(1335, 24);
            this.MenuStrip1.TabIndex = 0;
            this.MenuStrip1.Text = "MenuStrip1";
            // 
            // FileToolStripMenuItem
            // 
            this.FileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuFileSaveRules,
            this.ToolStripSeparator15,
            this.mnuFileAdd,
            this.ToolStripSeparator12,
            this.ExportToolStripMenuItem,
            this.ToolStripSeparator9,
            this.mnuFileExit});
            this.FileToolStripMenuItem.Name = "FileToolStripMenuItem";
            this.FileToolStripMenuItem.Size = new System.Drawing.Size(37, 20);
            this.FileToolStripMenuItem.Text = "File";
            // 
            // mnuFileSaveRules
            // 
            this.mnuFileSaveRules.Name = "mnuFileSaveRules";
            this.mnuFileSaveRules.Size = new System.Drawing.Size(211, 22);
            this.mnuFileSaveRules.Text = "Save Media Display Rules";
            // 
            // ToolStripSeparator15
            // 
            this.ToolStripSeparator15.Name = "ToolStripSeparator15";
            this.ToolStripSeparator15.Size = new System.Drawing.Size(208, 6);
            // 
            // mnuFileAdd
            // 
            this.mnuFileAdd.Name = "mnuFileAdd";
            this.mnuFileAdd.Size = new System.Drawing.Size(211, 22);
            this.mnuFileAdd.Text = "Add Files (Media Scanner)";
            // 
            // ToolStripSeparator12
            // 
            this.ToolStripSeparator12.Name = "ToolStripSeparator12";
            this.ToolStripSeparator12.Size = new System.Drawing.Size(208, 6);
            // 
            // ExportToolStripMenuItem
            // 
            this.ExportToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.CompanionXMLToolStripMenuItem});
            this.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem";
            this.ExportToolStripMenuItem.Size = new System.Drawing.Size(211, 22);
            this.ExportToolStripMenuItem.Text = "Export";
            // 
            // CompanionXMLToolStripMenuItem
            // 
            this.CompanionXMLToolStripMenuItem.Name = "CompanionXMLToolStripMenuItem";
            this.CompanionXMLToolStripMenuItem.Size = new System.Drawing.Size(164, 22);
            this.CompanionXMLToolStripMenuItem.Text = "Companion XML";
            // 
            // ToolStripSeparator9
            // 
            this.ToolStripSeparator9.Name = "ToolStripSeparator9";
            this.ToolStripSeparator9.Size = new System.Drawing.Size(208, 6);
            // 
            // mnuFileExit
            // 
            this.mnuFileExit.Name = "mnuFileExit";
            this.mnuFileExit.Size = new System.Drawing.Size(211, 22);
            this.mnuFileExit.Text = "Exit";
            // 
            // ToolStripMenuItem1
            // 
            this.ToolStripMenuItem1.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuEditRemove,
            this.mnuEditRemoveDelete,
            this.ToolStripSeparator3,
            this.OptionsToolStripMenuItem});
            this.ToolStripMenuItem1.Name = "ToolStripMenuItem1";
            this.ToolStripMenuItem1.Size = new System.Drawing.Size(39, 20);
            this.ToolStripMenuItem1.Text = "Edit";
            // 
            // mnuEditRemove
            // 
            this.mnuEditRemove.Name = "mnuEditRemove";
            this.mnuEditRemove.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Shift | System.Windows.Forms.Keys.Delete)));
            this.mnuEditRemove.Size = new System.Drawing.Size(337, 22);
            this.mnuEditRemove.Text = "Remove Media File";
            // 
            // mnuEditRemoveDelete
            // 
            this.mnuEditRemoveDelete.Name = "mnuEditRemoveDelete";
            this.mnuEditRemoveDelete.ShortcutKeys = ((System.Windows.Forms.Keys)(((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Shift) | System.Windows.Forms.Keys.Delete)));
            this.mnuEditRemoveDelete.Size = new System.Drawing.Size(337, 22);
            this.mnuEditRemoveDelete.Text = "Remove Media File and Delete File";
            // 
            // ToolStripSeparator3
            // 
            this.ToolStripSeparator3.Name = "ToolStripSeparator3";
            this.ToolStripSeparator3.Size = new System.Drawing.Size(334, 6);
            // 
            // OptionsToolStripMenuItem
            // 
            this.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem";
            this.OptionsToolStripMenuItem.Size = new System.Drawing.Size(337, 22);
            this.OptionsToolStripMenuItem.Text = "Preferences";
            // 
            // ToolStripMenuItem2
            // 
            this.ToolStripMenuItem2.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuViewColumns,
            this.ToolStripSeparator8,
            this.mnuViewToolBar,
            this.mnuViewSideBar,
            this.ToolStripSeparator7,
            this.mnuViewAllMedia,
            this.mnuViewPictures,
            this.mnuViewVideoClips,
            this.ToolStripSeparator16,
            this.mnuViewColGroups});
            this.ToolStripMenuItem2.Name = "ToolStripMenuItem2";
            this.ToolStripMenuItem2.Size = new System.Drawing.Size(44, 20);
            this.ToolStripMenuItem2.Text = "View";
            // 
            // mnuViewColumns
            // 
            this.mnuViewColumns.Name = "mnuViewColumns";
            this.mnuViewColumns.Size = new System.Drawing.Size(202, 22);
            this.mnuViewColumns.Text = "Select Visible Columns";
            // 
            // ToolStripSeparator8
            // 
            this.ToolStripSeparator8.Name = "ToolStripSeparator8";
            this.ToolStripSeparator8.Size = new System.Drawing.Size(199, 6);
            // 
            // mnuViewToolBar
            // 
            this.mnuViewToolBar.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuViewTool0,
            this.mnuViewTool1,
            this.mnuViewTool2});
            this.mnuViewToolBar.Name = "mnuViewToolBar";
            this.mnuViewToolBar.Size = new System.Drawing.Size(202, 22);
            this.mnuViewToolBar.Text = "Toolbar";
            // 
            // mnuViewTool0
            // 
            this.mnuViewTool0.Name = "mnuViewTool0";
            this.mnuViewTool0.Size = new System.Drawing.Size(149, 22);
            this.mnuViewTool0.Text = "Icons and Text";
            // 
            // mnuViewTool1
            // 
            this.mnuViewTool1.Name = "mnuViewTool1";
            this.mnuViewTool1.Size = new System.Drawing.Size(149, 22);
            this.mnuViewTool1.Text = "Icons";
            // 
            // mnuViewTool2
            // 
            this.mnuViewTool2.Name = "mnuViewTool2";
            this.mnuViewTool2.Size = new System.Drawing.Size(149, 22);
            this.mnuViewTool2.Text = "None";
            // 
            // mnuViewSideBar
            // 
            this.mnuViewSideBar.Name = "mnuViewSideBar";
            this.mnuViewSideBar.Size = new System.Drawing.Size(202, 22);
            this.mnuViewSideBar.Text = "Show Sidebar";
            // 
            // ToolStripSeparator7
            // 
            this.ToolStripSeparator7.Name = "ToolStripSeparator7";
            this.ToolStripSeparator7.Size = new System.Drawing.Size(199, 6);
            // 
            // mnuViewAllMedia
            // 
            this.mnuViewAllMedia.Name = "mnuViewAllMedia";
            this.mnuViewAllMedia.Size = new System.Drawing.Size(202, 22);
            this.mnuViewAllMedia.Text = "All Media Files";
            // 
            // mnuViewPictures
            // 
            this.mnuViewPictures.Name = "mnuViewPictures";
            this.mnuViewPictures.Size = new System.Drawing.Size(202, 22);
            this.mnuViewPictures.Text = "Pictures";
            // 
            // mnuViewVideoClips
            // 
            this.mnuViewVideoClips.Name = "mnuViewVideoClips";
            this.mnuViewVideoClips.Size = new System.Drawing.Size(202, 22);
            this.mnuViewVideoClips.Text = "Video Clips";
            // 
            // ToolStripSeparator16
            // 
            this.ToolStripSeparator16.Name = "ToolStripSeparator16";
            this.ToolStripSeparator16.Size = new System.Drawing.Size(199, 6);
            // 
            // mnuViewColGroups
            // 
            this.mnuViewColGroups.Name = "mnuViewColGroups";
            this.mnuViewColGroups.Size = new System.Drawing.Size(202, 22);
            this.mnuViewColGroups.Text = "Show Column Grouping";
            // 
            // WindowToolStripMenuItem
            // 
            this.WindowToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuWinRTL});
            this.WindowToolStripMenuItem.Name = "WindowToolStripMenuItem";
            this.WindowToolStripMenuItem.Size = new System.Drawing.Size(63, 20);
            this.WindowToolStripMenuItem.Text = "Window";
            // 
            // mnuWinRTL
            // 
            this.mnuWinRTL.Name = "mnuWinRTL";
            this.mnuWinRTL.Size = new System.Drawing.Size(139, 22);
            this.mnuWinRTL.Text = "Right to Left";
            // 
            // mnuTools
            // 
            this.mnuTools.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuToolsScan,
            this.ToolStripSeparator2,
            this.mnuToolsValidate,
            this.ToolStripSeparator1,
            this.mnuToolsViewVideos,
            this.ToolStripSeparator14,
            this.mnuToolsData});
            this.mnuTools.Name = "mnuTools";
            this.mnuTools.Size = new System.Drawing.Size(47, 20);
            this.mnuTools.Text = "Tools";
            // 
            // mnuToolsScan
            // 
            this.mnuToolsScan.Name = "mnuToolsScan";
            this.mnuToolsScan.Size = new System.Drawing.Size(215, 22);
            this.mnuToolsScan.Text = "Media Scanner";
            // 
            // ToolStripSeparator2
            // 
            this.ToolStripSeparator2.Name = "ToolStripSeparator2";
            this.ToolStripSeparator2.Size = new System.Drawing.Size(212, 6);
            // 
            // mnuToolsValidate
            // 
            this.mnuToolsValidate.Name = "mnuToolsValidate";
            this.mnuToolsValidate.Size = new System.Drawing.Size(215, 22);
            this.mnuToolsValidate.Text = "Validate Picture Files";
            // 
            // ToolStripSeparator1
            // 
            this.ToolStripSeparator1.Name = "ToolStripSeparator1";
            this.ToolStripSeparator1.Size = new System.Drawing.Size(212, 6);
            // 
            // mnuToolsViewVideos
            // 
            this.mnuToolsViewVideos.Name = "mnuToolsViewVideos";
            this.mnuToolsViewVideos.Size = new System.Drawing.Size(215, 22);
            this.mnuToolsViewVideos.Text = "Manage Video Source Files";
            // 
            // ToolStripSeparator14
            // 
            this.ToolStripSeparator14.Name = "ToolStripSeparator14";
            this.ToolStripSeparator14.Size = new System.Drawing.Size(212, 6);
            // 
            // mnuToolsData
            // 
            this.mnuToolsData.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuToolsDataClear,
            this.ToolStripSeparator10,
            this.mnuToolsDataSelect});
            this.mnuToolsData.Name = "mnuToolsData";
            this.mnuToolsData.Size = new System.Drawing.Size(215, 22);
            this.mnuToolsData.Text = "Database Tools";
            // 
            // mnuToolsDataClear
            // 
            this.mnuToolsDataClear.Name = "mnuToolsDataClear";
            this.mnuToolsDataClear.Size = new System.Drawing.Size(226, 22);
            this.mnuToolsDataClear.Text = "Clear Media Object Database";
            // 
            // ToolStripSeparator10
            // 
            this.ToolStripSeparator10.Name = "ToolStripSeparator10";
            this.ToolStripSeparator10.Size = new System.Drawing.Size(223, 6);
            // 
            // mnuToolsDataSelect
            // 
            this.mnuToolsDataSelect.Name = "mnuToolsDataSelect";
            this.mnuToolsDataSelect.Size = new System.Drawing.Size(226, 22);
            this.mnuToolsDataSelect.Text = "Database Location";
            // 
            // HelpToolStripMenuItem
            // 
            this.HelpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuHelpAbout});
            this.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem";
            this.HelpToolStripMenuItem.Size = new System.Drawing.Size(44, 20);
            this.HelpToolStripMenuItem.Text = "Help";
            // 
            // mnuHelpAbout
            // 
            this.mnuHelpAbout.Name = "mnuHelpAbout";
            this.mnuHelpAbout.Size = new System.Drawing.Size(107, 22);
            this.mnuHelpAbout.Text = "About";
            // 
            // StatusStrip1
            // 
            this.StatusStrip1.ImageScalingSize = new System.Drawing.Size(32, 32);
            this.StatusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.sbDatabaseType,
            this.sbBusy,
            this.sbProgress,
            this.sbText});
            this.StatusStrip1.Location = new System.Drawing.Point(0, 818);
            this.StatusStrip1.Name = "StatusStrip1";
            this.StatusStrip1.Padding = new System.Windows.Forms.Padding(1, 0, 12, 0);
            this.StatusStrip1.Size = new System.Drawing.Size(1335, 45);
            this.StatusStrip1.TabIndex = 1;
            this.StatusStrip1.Text = "StatusStrip1";
            // 
            // sbDatabaseType
            // 
            this.sbDatabaseType.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All;
            this.sbDatabaseType.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner;
            this.sbDatabaseType.Name = "sbDatabaseType";
            this.sbDatabaseType.Size = new System.Drawing.Size(73, 40);
            this.sbDatabaseType.Text = "Access";
            // 
            // sbBusy
            // 
            this.sbBusy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.sbBusy.Image = ((System.Drawing.Image)(resources.GetObject("sbBusy.Image")));
            this.sbBusy.Name = "sbBusy";
            this.sbBusy.Size = new System.Drawing.Size(32, 40);
            // 
            // sbProgress
            // 
            this.sbProgress.Name = "sbProgress";
            this.sbProgress.Size = new System.Drawing.Size(87, 39);
            // 
            // sbText
            // 
            this.sbText.Name = "sbText";
            this.sbText.Size = new System.Drawing.Size(0, 40);
            // 
            // panelTopMain
            // 
            this.panelTopMain.BackColor = System.Drawing.SystemColors.ControlDark;
            this.panelTopMain.Controls.Add(this.pnlTopLayout);
            this.panelTopMain.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelTopMain.Location = new System.Drawing.Point(0, 24);
            this.panelTopMain.Margin = new System.Windows.Forms.Padding(2);
            this.panelTopMain.Name = "panelTopMain";
            this.panelTopMain.Size = new System.Drawing.Size(1335, 96);
            this.panelTopMain.TabIndex = 2;
            // 
            // pnlTopLayout
            // 
            this.pnlTopLayout.ColumnCount = 6;
            this.pnlTopLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 23F));
            this.pnlTopLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 117F));
            this.pnlTopLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 152F));
            this.pnlTopLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 28F));
            this.pnlTopLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 94F));
            this.pnlTopLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.pnlTopLayout.Controls.Add(this.pnlTitles, 1, 0);
            this.pnlTopLayout.Controls.Add(this.pnlSearch, 2, 0);
            this.pnlTopLayout.Controls.Add(this.pnlButtons, 3, 0);
            this.pnlTopLayout.Controls.Add(this.pnlReset, 4, 0);
            this.pnlTopLayout.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlTopLayout.Location = new System.Drawing.Point(0, 0);
            this.pnlTopLayout.Name = "pnlTopLayout";
            this.pnlTopLayout.RowCount = 1;
            this.pnlTopLayout.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.pnlTopLayout.Size = new System.Drawing.Size(1335, 96);
            this.pnlTopLayout.TabIndex = 29;
            // 
            // pnlTitles
            // 
            this.pnlTitles.Controls.Add(this.lblFilePath);
            this.pnlTitles.Controls.Add(this.lblAnywhere);
            this.pnlTitles.Controls.Add(this.lblFileName);
            this.pnlTitles.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlTitles.Location = new System.Drawing.Point(26, 3);
            this.pnlTitles.Name = "pnlTitles";
            this.pnlTitles.Size = new System.Drawing.Size(111, 90);
            this.pnlTitles.TabIndex = 0;
            // 
            // lblFilePath
            // 
            this.lblFilePath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblFilePath.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.lblFilePath.Location = new System.Drawing.Point(3, 27);
            this.lblFilePath.Name = "lblFilePath";
            this.lblFilePath.Size = new System.Drawing.Size(106, 23);
            this.lblFilePath.TabIndex = 28;
            this.lblFilePath.Text = "File Path";
            this.lblFilePath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblAnywhere
            // 
            this.lblAnywhere.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblAnywhere.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.lblAnywhere.Location = new System.Drawing.Point(3, 0);
            this.lblAnywhere.Name = "lblAnywhere";
            this.lblAnywhere.Size = new System.Drawing.Size(106, 23);
            this.lblAnywhere.TabIndex = 27;
            this.lblAnywhere.Text = "Any";
            this.lblAnywhere.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblFileName
            // 
            this.lblFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblFileName.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.lblFileName.Location = new System.Drawing.Point(3, 54);
            this.lblFileName.Name = "lblFileName";
            this.lblFileName.Size = new System.Drawing.Size(106, 23);
            this.lblFileName.TabIndex = 26;
            this.lblFileName.Text = "File Name ";
            this.lblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // pnlSearch
            // 
            this.pnlSearch.Controls.Add(this.txtFilePath);
            this.pnlSearch.Controls.Add(this.txtAnywhere);
            this.pnlSearch.Controls.Add(this.txtFileName);
            this.pnlSearch.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlSearch.Location = new System.Drawing.Point(140, 0);
            this.pnlSearch.Margin = new System.Windows.Forms.Padding(0);
            this.pnlSearch.Name = "pnlSearch";
            this.pnlSearch.Size = new System.Drawing.Size(152, 96);
            this.pnlSearch.TabIndex = 1;
            // 
            // txtFilePath
            // 
            this.txtFilePath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtFilePath.Location = new System.Drawing.Point(0, 30);
            this.txtFilePath.Name = "txtFilePath";
            this.txtFilePath.Size = new System.Drawing.Size(150, 23);
            this.txtFilePath.TabIndex = 4;
            // 
            // txtAnywhere
            // 
            this.txtAnywhere.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtAnywhere.Location = new System.Drawing.Point(0, 3);
            this.txtAnywhere.Name = "txtAnywhere";
            this.txtAnywhere.Size = new System.Drawing.Size(150, 23);
            this.txtAnywhere.TabIndex = 3;
            // 
            // txtFileName
            // 
            this.txtFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtFileName.Location = new System.Drawing.Point(0, 58);
            this.txtFileName.Name = "txtFileName";
            this.txtFileName.Size = new System.Drawing.Size(150, 23);
            this.txtFileName.TabIndex = 5;
            // 
            // pnlButtons
            // 
            this.pnlButtons.Controls.Add(this.cmdClearFileName);
            this.pnlButtons.Controls.Add(this.cmdClearFilePath);
            this.pnlButtons.Controls.Add(this.cmdClearAnywhere);
            this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlButtons.Location = new System.Drawing.Point(292, 0);
            this.pnlButtons.Margin = new System.Windows.Forms.Padding(0);
            this.pnlButtons.Name = "pnlButtons";
            this.pnlButtons.Size = new System.Drawing.Size(28, 96);
            this.pnlButtons.TabIndex = 2;
            // 
            // cmdClearFileName
            // 
            appearance1.Image = "Erase.png";
            appearance1.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance1.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.cmdClearFileName.Appearance = appearance1;
            this.cmdClearFileName.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless;
            this.cmdClearFileName.ImageList = this.imgList20;
            this.cmdClearFileName.Location = new System.Drawing.Point(0, 58);
            this.cmdClearFileName.Margin = new System.Windows.Forms.Padding(0);
            this.cmdClearFileName.Name = "cmdClearFileName";
            this.cmdClearFileName.ShowFocusRect = false;
            this.cmdClearFileName.ShowOutline = false;
            this.cmdClearFileName.Size = new System.Drawing.Size(24, 24);
            this.cmdClearFileName.TabIndex = 31;
            this.cmdClearFileName.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.cmdClearFileName.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // cmdClearFilePath
            // 
            appearance2.Image = "Erase.png";
            appearance2.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance2.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.cmdClearFilePath.Appearance = appearance2;
            this.cmdClearFilePath.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless;
            this.cmdClearFilePath.ImageList = this.imgList20;
            this.cmdClearFilePath.Location = new System.Drawing.Point(0, 30);
            this.cmdClearFilePath.Margin = new System.Windows.Forms.Padding(0);
            this.cmdClearFilePath.Name = "cmdClearFilePath";
            this.cmdClearFilePath.ShowFocusRect = false;
            this.cmdClearFilePath.ShowOutline = false;
            this.cmdClearFilePath.Size = new System.Drawing.Size(24, 24);
            this.cmdClearFilePath.TabIndex = 30;
            this.cmdClearFilePath.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.cmdClearFilePath.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // cmdClearAnywhere
            // 
            appearance3.Image = "Erase.png";
            appearance3.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance3.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.cmdClearAnywhere.Appearance = appearance3;
            this.cmdClearAnywhere.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless;
            this.cmdClearAnywhere.ImageList = this.imgList20;
            this.cmdClearAnywhere.Location = new System.Drawing.Point(0, 3);
            this.cmdClearAnywhere.Margin = new System.Windows.Forms.Padding(0);
            this.cmdClearAnywhere.Name = "cmdClearAnywhere";
            this.cmdClearAnywhere.ShowFocusRect = false;
            this.cmdClearAnywhere.ShowOutline = false;
            this.cmdClearAnywhere.Size = new System.Drawing.Size(24, 24);
            this.cmdClearAnywhere.TabIndex = 29;
            this.cmdClearAnywhere.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.cmdClearAnywhere.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // pnlReset
            // 
            this.pnlReset.Controls.Add(this.cmdReset);
            this.pnlReset.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlReset.Location = new System.Drawing.Point(320, 0);
            this.pnlReset.Margin = new System.Windows.Forms.Padding(0);
            this.pnlReset.Name = "pnlReset";
            this.pnlReset.Size = new System.Drawing.Size(94, 96);
            this.pnlReset.TabIndex = 3;
            // 
            // cmdReset
            // 
            this.cmdReset.Location = new System.Drawing.Point(0, 2);
            this.cmdReset.Name = "cmdReset";
            this.cmdReset.Size = new System.Drawing.Size(87, 27);
            this.cmdReset.TabIndex = 7;
            this.cmdReset.Text = "Reset";
            this.cmdReset.UseVisualStyleBackColor = true;
            // 
            // ToolStrip1
            // 
            this.ToolStrip1.BackColor = System.Drawing.SystemColors.Control;
            this.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.ToolStrip1.ImageScalingSize = new System.Drawing.Size(32, 32);
            this.ToolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnRules,
            this.btnDetails,
            this.ToolStripSeparator4,
            this.ToolStripSeparator5,
            this.btnSideShow,
            this.btnSideHide,
            this.ToolStripSeparator11});
            this.ToolStrip1.Location = new System.Drawing.Point(0, 120);
            this.ToolStrip1.Name = "ToolStrip1";
            this.ToolStrip1.Size = new System.Drawing.Size(1335, 39);
            this.ToolStrip1.TabIndex = 3;
            this.ToolStrip1.Text = "ToolStrip1";
            // 
            // btnRules
            // 
            this.btnRules.Image = ((System.Drawing.Image)(resources.GetObject("btnRules.Image")));
            this.btnRules.ImageTransparentColor = System.Drawing.Color.White;
            this.btnRules.Name = "btnRules";
            this.btnRules.Size = new System.Drawing.Size(135, 36);
            this.btnRules.Text = "Edit Display Rules";
            // 
            // btnDetails
            // 
            this.btnDetails.Image = ((System.Drawing.Image)(resources.GetObject("btnDetails.Image")));
            this.btnDetails.ImageTransparentColor = System.Drawing.Color.White;
            this.btnDetails.Name = "btnDetails";
            this.btnDetails.Size = new System.Drawing.Size(99, 36);
            this.btnDetails.Text = "File Details";
            // 
            // ToolStripSeparator4
            // 
            this.ToolStripSeparator4.Name = "ToolStripSeparator4";
            this.ToolStripSeparator4.Size = new System.Drawing.Size(6, 39);
            // 
            // ToolStripSeparator5
            // 
            this.ToolStripSeparator5.Name = "ToolStripSeparator5";
            this.ToolStripSeparator5.Size = new System.Drawing.Size(6, 39);
            // 
            // btnSideShow
            // 
            this.btnSideShow.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnSideShow.Name = "btnSideShow";
            this.btnSideShow.Size = new System.Drawing.Size(118, 36);
            this.btnSideShow.Text = "Show Media Sidebar";
            // 
            // btnSideHide
            // 
            this.btnSideHide.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnSideHide.Name = "btnSideHide";
            this.btnSideHide.Size = new System.Drawing.Size(114, 36);
            this.btnSideHide.Text = "Hide Media Sidebar";
            // 
            // ToolStripSeparator11
            // 
            this.ToolStripSeparator11.Name = "ToolStripSeparator11";
            this.ToolStripSeparator11.Size = new System.Drawing.Size(6, 39);
            // 
            // SplitContainer1
            // 
            this.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.SplitContainer1.Location = new System.Drawing.Point(0, 159);
            this.SplitContainer1.Name = "SplitContainer1";
            // 
            // SplitContainer1.Panel1
            // 
            this.SplitContainer1.Panel1.Controls.Add(this.iGridLibrary);
            // 
            // SplitContainer1.Panel2
            // 
            this.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.ControlDark;
            this.SplitContainer1.Panel2.Controls.Add(this.pnlData);
            this.SplitContainer1.Panel2.Padding = new System.Windows.Forms.Padding(2);
            this.SplitContainer1.Size = new System.Drawing.Size(1335, 659);
            this.SplitContainer1.SplitterDistance = 878;
            this.SplitContainer1.SplitterWidth = 5;
            this.SplitContainer1.TabIndex = 4;
            // 
            // iGridLibrary
            // 
            this.iGridLibrary.DefaultCol.CellStyle = this.IGrid1DefaultCellStyle;
            this.iGridLibrary.DefaultCol.ColHdrStyle = this.IGrid1DefaultColHdrStyle;
            this.iGridLibrary.Dock = System.Windows.Forms.DockStyle.Fill;
            this.iGridLibrary.Location = new System.Drawing.Point(0, 0);
            this.iGridLibrary.Name = "iGridLibrary";
            this.iGridLibrary.RowHeader.Width = 18;
            this.iGridLibrary.Size = new System.Drawing.Size(878, 659);
            this.iGridLibrary.TabIndex = 7;
            // 
            // pnlData
            // 
            this.pnlData.BackColor = System.Drawing.SystemColors.ControlDark;
            this.pnlData.Controls.Add(this.pnlSideFiller);
            this.pnlData.Controls.Add(this.pnlSideSpacer2);
            this.pnlData.Controls.Add(this.ugMedia);
            this.pnlData.Controls.Add(this.pnlSideSpacer);
            this.pnlData.Controls.Add(this.ugFileTag);
            this.pnlData.Controls.Add(this.pnlSideTop);
            this.pnlData.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlData.Location = new System.Drawing.Point(2, 2);
            this.pnlData.Name = "pnlData";
            this.pnlData.Padding = new System.Windows.Forms.Padding(2, 0, 5, 5);
            this.pnlData.Size = new System.Drawing.Size(448, 655);
            this.pnlData.TabIndex = 0;
            // 
            // pnlSideFiller
            // 
            this.pnlSideFiller.BackColor = System.Drawing.Color.Black;
            this.pnlSideFiller.Controls.Add(this.pnlEditVideoButtons);
            this.pnlSideFiller.Controls.Add(this.trackPreviewPlayer);
            this.pnlSideFiller.Controls.Add(this.pnlVideoPreview);
            this.pnlSideFiller.Controls.Add(this.picLoad);
            this.pnlSideFiller.Controls.Add(this.picPreview);
            this.pnlSideFiller.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlSideFiller.Location = new System.Drawing.Point(2, 353);
            this.pnlSideFiller.Name = "pnlSideFiller";
            this.pnlSideFiller.Size = new System.Drawing.Size(441, 297);
            this.pnlSideFiller.TabIndex = 10;
            // 
            // pnlEditVideoButtons
            // 
            this.pnlEditVideoButtons.Controls.Add(this.lblCurPosition);
            this.pnlEditVideoButtons.Controls.Add(this.btMarkEnd);
            this.pnlEditVideoButtons.Controls.Add(this.btMarkStart);
            this.pnlEditVideoButtons.Controls.Add(this.btClear);
            this.pnlEditVideoButtons.Location = new System.Drawing.Point(12, 240);
            this.pnlEditVideoButtons.Name = "pnlEditVideoButtons";
            this.pnlEditVideoButtons.Size = new System.Drawing.Size(428, 62);
            this.pnlEditVideoButtons.TabIndex = 4;
            // 
            // lblCurPosition
            // 
            this.lblCurPosition.AutoSize = true;
            this.lblCurPosition.ForeColor = System.Drawing.Color.White;
            this.lblCurPosition.Location = new System.Drawing.Point(297, 23);
            this.lblCurPosition.Name = "lblCurPosition";
            this.lblCurPosition.Size = new System.Drawing.Size(13, 15);
            this.lblCurPosition.TabIndex = 3;
            this.lblCurPosition.Text = "0";
            // 
            // btMarkEnd
            // 
            this.btMarkEnd.Location = new System.Drawing.Point(203, 17);
            this.btMarkEnd.Name = "btMarkEnd";
            this.btMarkEnd.Size = new System.Drawing.Size(87, 27);
            this.btMarkEnd.TabIndex = 2;
            this.btMarkEnd.Text = "Set End";
            // 
            // btMarkStart
            // 
            this.btMarkStart.Location = new System.Drawing.Point(108, 17);
            this.btMarkStart.Name = "btMarkStart";
            this.btMarkStart.Size = new System.Drawing.Size(87, 27);
            this.btMarkStart.TabIndex = 1;
            this.btMarkStart.Text = "Set Start";
            // 
            // btClear
            // 
            this.btClear.Location = new System.Drawing.Point(14, 17);
            this.btClear.Name = "btClear";
            this.btClear.Size = new System.Drawing.Size(87, 27);
            this.btClear.TabIndex = 0;
            this.btClear.Text = "Clear Marks";
            // 
            // trackPreviewPlayer
            // 
            this.trackPreviewPlayer.Location = new System.Drawing.Point(26, 160);
            this.trackPreviewPlayer.Name = "trackPreviewPlayer";
            this.trackPreviewPlayer.Size = new System.Drawing.Size(292, 45);
            this.trackPreviewPlayer.TabIndex = 3;
            this.trackPreviewPlayer.TickFrequency = 10000;
            this.trackPreviewPlayer.TickStyle = System.Windows.Forms.TickStyle.Both;
            // 
            // pnlVideoPreview
            // 
            this.pnlVideoPreview.BackColor = System.Drawing.Color.Maroon;
            this.pnlVideoPreview.Controls.Add(this.pnlVideo);
            this.pnlVideoPreview.Controls.Add(this.pnlVideoControls);
            this.pnlVideoPreview.Location = new System.Drawing.Point(41, 18);
            this.pnlVideoPreview.Name = "pnlVideoPreview";
            this.pnlVideoPreview.Size = new System.Drawing.Size(280, 160);
            this.pnlVideoPreview.TabIndex = 2;
            // 
            // pnlVideo
            // 
            this.pnlVideo.BackColor = System.Drawing.Color.Salmon;
            this.pnlVideo.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlVideo.Location = new System.Drawing.Point(0, 69);
            this.pnlVideo.Name = "pnlVideo";
            this.pnlVideo.Size = new System.Drawing.Size(280, 91);
            this.pnlVideo.TabIndex = 0;
            // 
            // pnlVideoControls
            // 
            this.pnlVideoControls.BackColor = System.Drawing.SystemColors.Control;
            this.pnlVideoControls.Controls.Add(this.tsPreview);
            this.pnlVideoControls.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlVideoControls.Location = new System.Drawing.Point(0, 0);
            this.pnlVideoControls.Name = "pnlVideoControls";
            this.pnlVideoControls.Size = new System.Drawing.Size(280, 39);
            this.pnlVideoControls.TabIndex = 1;
            // 
            // tsPreview
            // 
            this.tsPreview.BackColor = System.Drawing.SystemColors.Control;
            this.tsPreview.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tsPreview.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.tsPreview.ImageScalingSize = new System.Drawing.Size(32, 32);
            this.tsPreview.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btPreview,
            this.btStop,
            this.btEdit,
            this.btMute});
            this.tsPreview.Location = new System.Drawing.Point(0, 0);
            this.tsPreview.Name = "tsPreview";
            this.tsPreview.Size = new System.Drawing.Size(280, 39);
            this.tsPreview.TabIndex = 0;
            this.tsPreview.Text = "tsPreview";
            // 
            // btPreview
            // 
            this.btPreview.Name = "btPreview";
            this.btPreview.Size = new System.Drawing.Size(84, 36);
            this.btPreview.Text = "Preview";
            // 
            // btStop
            // 
            this.btStop.Name = "btStop";
            this.btStop.Size = new System.Drawing.Size(67, 36);
            this.btStop.Text = "Stop";
            // 
            // btEdit
            // 
            this.btEdit.Name = "btEdit";
            this.btEdit.Size = new System.Drawing.Size(63, 36);
            this.btEdit.Text = "Edit";
            // 
            // btMute
            // 
            this.btMute.Name = "btMute";
            this.btMute.Size = new System.Drawing.Size(71, 36);
            this.btMute.Text = "Mute";
            // 
            // ImageList24
            // 
            this.ImageList24.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImageList24.ImageStream")));
            this.ImageList24.TransparentColor = System.Drawing.Color.Transparent;
            this.ImageList24.Images.SetKeyName(0, "sound_on.png");
            this.ImageList24.Images.SetKeyName(1, "sound_off.png");
            // 
            // picLoad
            // 
            this.picLoad.Location = new System.Drawing.Point(41, 100);
            this.picLoad.Name = "picLoad";
            this.picLoad.Size = new System.Drawing.Size(195, 114);
            this.picLoad.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.picLoad.TabIndex = 1;
            this.picLoad.TabStop = false;
            // 
            // picPreview
            // 
            this.picPreview.Location = new System.Drawing.Point(12, 18);
            this.picPreview.Name = "picPreview";
            this.picPreview.Size = new System.Drawing.Size(227, 132);
            this.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this.picPreview.TabIndex = 0;
            this.picPreview.TabStop = false;
            // 
            // pnlSideSpacer2
            // 
            this.pnlSideSpacer2.BackColor = System.Drawing.SystemColors.ControlDark;
            this.pnlSideSpacer2.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlSideSpacer2.Location = new System.Drawing.Point(2, 328);
            this.pnlSideSpacer2.Name = "pnlSideSpacer2";
            this.pnlSideSpacer2.Size = new System.Drawing.Size(441, 25);
            this.pnlSideSpacer2.TabIndex = 9;
            // 
            // ugMedia
            // 
            this.ugMedia.Controls.Add(this.ugRulesPanel);
            this.ugMedia.Dock = System.Windows.Forms.DockStyle.Top;
            this.ugMedia.ExpandedSize = new System.Drawing.Size(441, 186);
            this.ugMedia.ExpansionIndicator = Infragistics.Win.Misc.GroupBoxExpansionIndicator.Near;
            this.ugMedia.HeaderClickAction = Infragistics.Win.Misc.GroupBoxHeaderClickAction.ToggleExpansion;
            this.ugMedia.Location = new System.Drawing.Point(2, 142);
            this.ugMedia.Name = "ugMedia";
            this.ugMedia.ShowFocus = false;
            this.ugMedia.Size = new System.Drawing.Size(441, 186);
            this.ugMedia.TabIndex = 8;
            this.ugMedia.Text = "Display Rules";
            this.ugMedia.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007;
            // 
            // ugRulesPanel
            // 
            this.ugRulesPanel.Controls.Add(this.lblRules);
            this.ugRulesPanel.Controls.Add(this.cmdEditRules);
            this.ugRulesPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ugRulesPanel.Location = new System.Drawing.Point(2, 22);
            this.ugRulesPanel.Name = "ugRulesPanel";
            this.ugRulesPanel.Size = new System.Drawing.Size(437, 162);
            this.ugRulesPanel.TabIndex = 0;
            // 
            // lblRules
            // 
            this.lblRules.AutoSize = true;
            this.lblRules.BackColor = System.Drawing.Color.Transparent;
            this.lblRules.Location = new System.Drawing.Point(6, 47);
            this.lblRules.Name = "lblRules";
            this.lblRules.Size = new System.Drawing.Size(35, 15);
            this.lblRules.TabIndex = 2;
            this.lblRules.Text = "Rules";
            // 
            // cmdEditRules
            // 
            this.cmdEditRules.Location = new System.Drawing.Point(9, 3);
            this.cmdEditRules.Name = "cmdEditRules";
            this.cmdEditRules.Size = new System.Drawing.Size(87, 27);
            this.cmdEditRules.TabIndex = 1;
            this.cmdEditRules.Text = "Edit";
            this.cmdEditRules.UseVisualStyleBackColor = true;
            // 
            // pnlSideSpacer
            // 
            this.pnlSideSpacer.BackColor = System.Drawing.SystemColors.ControlDark;
            this.pnlSideSpacer.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlSideSpacer.Location = new System.Drawing.Point(2, 117);
            this.pnlSideSpacer.Name = "pnlSideSpacer";
            this.pnlSideSpacer.Size = new System.Drawing.Size(441, 25);
            this.pnlSideSpacer.TabIndex = 7;
            // 
            // ugFileTag
            // 
            appearance4.BackColor = System.Drawing.Color.Silver;
            appearance4.BackColor2 = System.Drawing.Color.White;
            appearance4.BackGradientAlignment = Infragistics.Win.GradientAlignment.Client;
            this.ugFileTag.Appearance = appearance4;
            this.ugFileTag.Controls.Add(this.ugFilePanel);
            this.ugFileTag.Dock = System.Windows.Forms.DockStyle.Top;
            this.ugFileTag.ExpandedSize = new System.Drawing.Size(441, 97);
            this.ugFileTag.ExpansionIndicator = Infragistics.Win.Misc.GroupBoxExpansionIndicator.Near;
            appearance5.FontData.Name = "Tahoma";
            this.ugFileTag.HeaderAppearance = appearance5;
            this.ugFileTag.HeaderClickAction = Infragistics.Win.Misc.GroupBoxHeaderClickAction.ToggleExpansion;
            this.ugFileTag.Location = new System.Drawing.Point(2, 20);
            this.ugFileTag.Name = "ugFileTag";
            this.ugFileTag.ShowFocus = false;
            this.ugFileTag.Size = new System.Drawing.Size(441, 97);
            this.ugFileTag.TabIndex = 6;
            this.ugFileTag.Text = "Media File";
            this.ugFileTag.UseAppStyling = false;
            this.ugFileTag.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007;
            // 
            // ugFilePanel
            // 
            this.ugFilePanel.Controls.Add(this.cmdRename);
            this.ugFilePanel.Controls.Add(this.txtFileInfo);
            this.ugFilePanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ugFilePanel.Location = new System.Drawing.Point(2, 20);
            this.ugFilePanel.Name = "ugFilePanel";
            this.ugFilePanel.Size = new System.Drawing.Size(437, 75);
            this.ugFilePanel.TabIndex = 0;
            // 
            // cmdRename
            // 
            this.cmdRename.Location = new System.Drawing.Point(9, 40);
            this.cmdRename.Name = "cmdRename";
            this.cmdRename.Size = new System.Drawing.Size(87, 27);
            this.cmdRename.TabIndex = 2;
            this.cmdRename.Text = "Rename";
            this.cmdRename.UseVisualStyleBackColor = true;
            // 
            // txtFileInfo
            // 
            this.txtFileInfo.Location = new System.Drawing.Point(9, 9);
            this.txtFileInfo.Name = "txtFileInfo";
            this.txtFileInfo.Size = new System.Drawing.Size(227, 23);
            this.txtFileInfo.TabIndex = 1;
            // 
            // pnlSideTop
            // 
            this.pnlSideTop.BackColor = System.Drawing.SystemColors.ControlDark;
            this.pnlSideTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlSideTop.Location = new System.Drawing.Point(2, 0);
            this.pnlSideTop.Name = "pnlSideTop";
            this.pnlSideTop.Size = new System.Drawing.Size(441, 20);
            this.pnlSideTop.TabIndex = 5;
            // 
            // cmRClick
            // 
            this.cmRClick.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.PlayToolStripMenuItem,
            this.EditToolStripMenuItem,
            this.ToolStripSeparator13,
            this.FileDetailsToolStripMenuItem});
            this.cmRClick.Name = "cmRClick";
            this.cmRClick.Size = new System.Drawing.Size(131, 76);
            // 
            // PlayToolStripMenuItem
            // 
            this.PlayToolStripMenuItem.Name = "PlayToolStripMenuItem";
            this.PlayToolStripMenuItem.Size = new System.Drawing.Size(130, 22);
            this.PlayToolStripMenuItem.Text = "Play";
            // 
            // EditToolStripMenuItem
            // 
            this.EditToolStripMenuItem.Name = "EditToolStripMenuItem";
            this.EditToolStripMenuItem.Size = new System.Drawing.Size(130, 22);
            this.EditToolStripMenuItem.Text = "Edit";
            // 
            // ToolStripSeparator13
            // 
            this.ToolStripSeparator13.Name = "ToolStripSeparator13";
            this.ToolStripSeparator13.Size = new System.Drawing.Size(127, 6);
            // 
            // FileDetailsToolStripMenuItem
            // 
            this.FileDetailsToolStripMenuItem.Name = "FileDetailsToolStripMenuItem";
            this.FileDetailsToolStripMenuItem.Size = new System.Drawing.Size(130, 22);
            this.FileDetailsToolStripMenuItem.Text = "File Details";
            // 
            // ImageList1
            // 
            this.ImageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImageList1.ImageStream")));
            this.ImageList1.TransparentColor = System.Drawing.Color.Transparent;
            this.ImageList1.Images.SetKeyName(0, "lock.png");
            this.ImageList1.Images.SetKeyName(1, "lock_open.png");
            this.ImageList1.Images.SetKeyName(2, "window.png");
            this.ImageList1.Images.SetKeyName(3, "window_split_hor.png");
            // 
            // rClickLibrary
            // 
            this.rClickLibrary.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.rmnuFilePath,
            this.rmnuFileName,
            this.rmnuFileExt,
            this.rmnuFileCreated,
            this.rmnuFIleModified,
            this.rmnuFileSize,
            this.ToolStripSeparator6,
            this.rmnuvideo0,
            this.rmnuvideo1,
            this.rmnuvideo2});
            this.rClickLibrary.Name = "cmRClick";
            this.rClickLibrary.Size = new System.Drawing.Size(146, 208);
            // 
            // rmnuFilePath
            // 
            this.rmnuFilePath.Name = "rmnuFilePath";
            this.rmnuFilePath.Size = new System.Drawing.Size(145, 22);
            this.rmnuFilePath.Tag = "FilePath";
            this.rmnuFilePath.Text = "File Path";
            // 
            // rmnuFileName
            // 
            this.rmnuFileName.Name = "rmnuFileName";
            this.rmnuFileName.Size = new System.Drawing.Size(145, 22);
            this.rmnuFileName.Tag = "FileName";
            this.rmnuFileName.Text = "File Name";
            // 
            // rmnuFileExt
            // 
            this.rmnuFileExt.Name = "rmnuFileExt";
            this.rmnuFileExt.Size = new System.Drawing.Size(145, 22);
            this.rmnuFileExt.Tag = "FileExt";
            this.rmnuFileExt.Text = "File Extension";
            // 
            // rmnuFileCreated
            // 
            this.rmnuFileCreated.Name = "rmnuFileCreated";
            this.rmnuFileCreated.Size = new System.Drawing.Size(145, 22);
            this.rmnuFileCreated.Tag = "Created";
            this.rmnuFileCreated.Text = "File Created";
            // 
            // rmnuFIleModified
            // 
            this.rmnuFIleModified.Name = "rmnuFIleModified";
            this.rmnuFIleModified.Size = new System.Drawing.Size(145, 22);
            this.rmnuFIleModified.Tag = "Modified";
            this.rmnuFIleModified.Text = "File Modified";
            // 
            // rmnuFileSize
            // 
            this.rmnuFileSize.Name = "rmnuFileSize";
            this.rmnuFileSize.Size = new System.Drawing.Size(145, 22);
            this.rmnuFileSize.Tag = "FileSize";
            this.rmnuFileSize.Text = "File Size";
            // 
            // ToolStripSeparator6
            // 
            this.ToolStripSeparator6.Name = "ToolStripSeparator6";
            this.ToolStripSeparator6.Size = new System.Drawing.Size(142, 6);
            // 
            // rmnuvideo0
            // 
            this.rmnuvideo0.Name = "rmnuvideo0";
            this.rmnuvideo0.Size = new System.Drawing.Size(145, 22);
            this.rmnuvideo0.Tag = "video_length";
            this.rmnuvideo0.Text = "Video";
            // 
            // rmnuvideo1
            // 
            this.rmnuvideo1.Name = "rmnuvideo1";
            this.rmnuvideo1.Size = new System.Drawing.Size(145, 22);
            this.rmnuvideo1.Tag = "video_start";
            this.rmnuvideo1.Text = "Clip Start";
            // 
            // rmnuvideo2
            // 
            this.rmnuvideo2.Name = "rmnuvideo2";
            this.rmnuvideo2.Size = new System.Drawing.Size(145, 22);
            this.rmnuvideo2.Tag = "video_duration";
            this.rmnuvideo2.Text = "Clip Duration";
            // 
            // UltraToolTips
            // 
            this.UltraToolTips.ContainingControl = this;
            // 
            // ImageListBusy
            // 
            this.ImageListBusy.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImageListBusy.ImageStream")));
            this.ImageListBusy.TransparentColor = System.Drawing.Color.Transparent;
            this.ImageListBusy.Images.SetKeyName(0, "busy_ready.png");
            this.ImageListBusy.Images.SetKeyName(1, "busy_busy.png");
            // 
            // imgList16
            // 
            this.imgList16.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgList16.ImageStream")));
            this.imgList16.TransparentColor = System.Drawing.Color.Transparent;
            this.imgList16.Images.SetKeyName(0, "picture.png");
            this.imgList16.Images.SetKeyName(1, "movie.png");
            // 
            // imgList20
            // 
            this.imgList20.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgList20.ImageStream")));
            this.imgList20.TransparentColor = System.Drawing.Color.Transparent;
            this.imgList20.Images.SetKeyName(0, "Erase.png");
            // 
            // imgList48
            // 
            this.imgList48.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgList48.ImageStream")));
            this.imgList48.TransparentColor = System.Drawing.Color.Transparent;
            this.imgList48.Images.SetKeyName(0, "Edit.png");
            this.imgList48.Images.SetKeyName(1, "Text.png");
            // 
            // frmMain
            // 
            this.AllowDrop = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(1335, 863);
            this.Controls.Add(this.SplitContainer1);
            this.Controls.Add(this.ToolStrip1);
            this.Controls.Add(this.panelTopMain);
            this.Controls.Add(this.StatusStrip1);
            this.Controls.Add(this.MenuStrip1);
            this.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MainMenuStrip = this.MenuStrip1;
            this.Margin = new System.Windows.Forms.Padding(2);
            this.Name = "frmMain";
            this.RightToLeftLayout = true;
            this.Text = "AMPSvmm Rules Editor";
            this.MenuStrip1.ResumeLayout(false);
            this.MenuStrip1.PerformLayout();
            this.StatusStrip1.ResumeLayout(false);
            this.StatusStrip1.PerformLayout();
            this.panelTopMain.ResumeLayout(false);
            this.pnlTopLayout.ResumeLayout(false);
            this.pnlTitles.ResumeLayout(false);
            this.pnlSearch.ResumeLayout(false);
            this.pnlSearch.PerformLayout();
            this.pnlButtons.ResumeLayout(false);
            this.pnlReset.ResumeLayout(false);
            this.ToolStrip1.ResumeLayout(false);
            this.ToolStrip1.PerformLayout();
            this.SplitContainer1.Panel1.ResumeLayout(false);
            this.SplitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.SplitContainer1)).EndInit();
            this.SplitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.iGridLibrary)).EndInit();
            this.pnlData.ResumeLayout(false);
            this.pnlSideFiller.ResumeLayout(false);
            this.pnlSideFiller.PerformLayout();
            this.pnlEditVideoButtons.ResumeLayout(false);
            this.pnlEditVideoButtons.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.trackPreviewPlayer)).EndInit();
            this.pnlVideoPreview.ResumeLayout(false);
            this.tsPreview.ResumeLayout(false);
            this.tsPreview.PerformLayout();
            this.pnlVideoControls.ResumeLayout(false);
            this.pnlVideoControls.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picLoad)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picPreview)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ugMedia)).EndInit();
            this.ugMedia.ResumeLayout(false);
            this.ugRulesPanel.ResumeLayout(false);
            this.ugRulesPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ugFileTag)).EndInit();
            this.ugFileTag.ResumeLayout(false);
            this.ugFilePanel.ResumeLayout(false);
            this.ugFilePanel.PerformLayout();
            this.cmRClick.ResumeLayout(false);
            this.rClickLibrary.ResumeLayout(false);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMain_FormClosing);
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
