Namespace VMMedit
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveRules = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompanionXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditRemoveDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewColumns = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewToolBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewTool0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewTool1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewTool2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewSideBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewAllMedia = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewPictures = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewVideoClips = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewColGroups = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWinRTL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsScan = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsValidate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsViewVideos = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsDataClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsDataSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.sbDatabaseType = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbBusy = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.sbText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.panelTopMain = New System.Windows.Forms.Panel()
        Me.pnlTopLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlTitles = New System.Windows.Forms.Panel()
        Me.lblFilePath = New System.Windows.Forms.Label()
        Me.lblAnywhere = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.pnlSearch = New System.Windows.Forms.Panel()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.txtAnywhere = New System.Windows.Forms.TextBox()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdClearFileName = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClearFilePath = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClearAnywhere = New Infragistics.Win.Misc.UltraButton()
        Me.pnlReset = New System.Windows.Forms.Panel()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnRules = New System.Windows.Forms.ToolStripButton()
        Me.btnDetails = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSideShow = New System.Windows.Forms.ToolStripButton()
        Me.btnSideHide = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.TimerA = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.iGridLibrary = New TenTec.Windows.iGridLib.iGrid()
        Me.IGrid1DefaultCellStyle = New TenTec.Windows.iGridLib.iGCellStyle()
        Me.IGrid1DefaultColHdrStyle = New TenTec.Windows.iGridLib.iGColHdrStyle()
        Me.pnlData = New System.Windows.Forms.Panel()
        Me.pnlSideFiller = New System.Windows.Forms.Panel()
        Me.pnlEditVideoButtons = New System.Windows.Forms.Panel()
        Me.lblCurPosition = New System.Windows.Forms.Label()
        Me.btMarkEnd = New Infragistics.Win.Misc.UltraButton()
        Me.btMarkStart = New Infragistics.Win.Misc.UltraButton()
        Me.btClear = New Infragistics.Win.Misc.UltraButton()
        Me.trackPreviewPlayer = New System.Windows.Forms.TrackBar()
        Me.pnlVideoPreview = New System.Windows.Forms.Panel()
        Me.pnlVideo = New System.Windows.Forms.Panel()
        Me.pnlVideoControls = New System.Windows.Forms.Panel()
        Me.tsPreview = New System.Windows.Forms.ToolStrip()
        Me.btPreview = New System.Windows.Forms.ToolStripButton()
        Me.btStop = New System.Windows.Forms.ToolStripButton()
        Me.btEdit = New System.Windows.Forms.ToolStripButton()
        Me.btMute = New System.Windows.Forms.ToolStripButton()
        Me.ImageList24 = New System.Windows.Forms.ImageList(Me.components)
        Me.picLoad = New System.Windows.Forms.PictureBox()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.pnlSideSpacer2 = New System.Windows.Forms.Panel()
        Me.ugMedia = New Infragistics.Win.Misc.UltraExpandableGroupBox()
        Me.ugRulesPanel = New Infragistics.Win.Misc.UltraExpandableGroupBoxPanel()
        Me.lblRules = New System.Windows.Forms.Label()
        Me.cmdEditRules = New System.Windows.Forms.Button()
        Me.pnlSideSpacer = New System.Windows.Forms.Panel()
        Me.ugFileTag = New Infragistics.Win.Misc.UltraExpandableGroupBox()
        Me.ugFilePanel = New Infragistics.Win.Misc.UltraExpandableGroupBoxPanel()
        Me.cmdRename = New System.Windows.Forms.Button()
        Me.txtFileInfo = New System.Windows.Forms.TextBox()
        Me.pnlSideTop = New System.Windows.Forms.Panel()
        Me.IGrid1RowTextColCellStyle = New TenTec.Windows.iGridLib.iGCellStyle()
        Me.IGrid1DefaultCellStyle1 = New TenTec.Windows.iGridLib.iGCellStyle()
        Me.IGrid1DefaultColHdrStyle1 = New TenTec.Windows.iGridLib.iGColHdrStyle()
        Me.IGrid1RowTextColCellStyle1 = New TenTec.Windows.iGridLib.iGCellStyle()
        Me.cmRClick = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PlayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.FileDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrRequests = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.rClickLibrary = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.rmnuFilePath = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnuFileName = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnuFileExt = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnuFileCreated = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnuFIleModified = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnuFileSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.rmnuvideo0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnuvideo1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnuvideo2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.UltraToolTips = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        Me.ImageListBusy = New System.Windows.Forms.ImageList(Me.components)
        Me.imgList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.MediaTimer = New System.Windows.Forms.Timer(Me.components)
        Me.imgList20 = New System.Windows.Forms.ImageList(Me.components)
        Me.imgList48 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.panelTopMain.SuspendLayout()
        Me.pnlTopLayout.SuspendLayout()
        Me.pnlTitles.SuspendLayout()
        Me.pnlSearch.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlReset.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.iGridLibrary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlData.SuspendLayout()
        Me.pnlSideFiller.SuspendLayout()
        Me.pnlEditVideoButtons.SuspendLayout()
        CType(Me.trackPreviewPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlVideoPreview.SuspendLayout()
        Me.pnlVideoControls.SuspendLayout()
        Me.tsPreview.SuspendLayout()
        CType(Me.picLoad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugMedia.SuspendLayout()
        Me.ugRulesPanel.SuspendLayout()
        CType(Me.ugFileTag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugFileTag.SuspendLayout()
        Me.ugFilePanel.SuspendLayout()
        Me.cmRClick.SuspendLayout()
        Me.rClickLibrary.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.WindowToolStripMenuItem, Me.mnuTools, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(5, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1335, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileSaveRules, Me.ToolStripSeparator15, Me.mnuFileAdd, Me.ToolStripSeparator12, Me.ExportToolStripMenuItem, Me.ToolStripSeparator9, Me.mnuFileExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'mnuFileSaveRules
        '
        Me.mnuFileSaveRules.Name = "mnuFileSaveRules"
        Me.mnuFileSaveRules.Size = New System.Drawing.Size(211, 22)
        Me.mnuFileSaveRules.Text = "Save Media Display Rules"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(208, 6)
        '
        'mnuFileAdd
        '
        Me.mnuFileAdd.Name = "mnuFileAdd"
        Me.mnuFileAdd.Size = New System.Drawing.Size(211, 22)
        Me.mnuFileAdd.Text = "Add Files (Media Scanner)"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(208, 6)
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CompanionXMLToolStripMenuItem})
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.ExportToolStripMenuItem.Text = "Export"
        '
        'CompanionXMLToolStripMenuItem
        '
        Me.CompanionXMLToolStripMenuItem.Name = "CompanionXMLToolStripMenuItem"
        Me.CompanionXMLToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.CompanionXMLToolStripMenuItem.Text = "Companion XML"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(208, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(211, 22)
        Me.mnuFileExit.Text = "Exit"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditRemove, Me.mnuEditRemoveDelete, Me.ToolStripSeparator3, Me.OptionsToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(39, 20)
        Me.ToolStripMenuItem1.Text = "Edit"
        '
        'mnuEditRemove
        '
        Me.mnuEditRemove.Name = "mnuEditRemove"
        Me.mnuEditRemove.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
        Me.mnuEditRemove.Size = New System.Drawing.Size(337, 22)
        Me.mnuEditRemove.Text = "Remove Media File"
        '
        'mnuEditRemoveDelete
        '
        Me.mnuEditRemoveDelete.Name = "mnuEditRemoveDelete"
        Me.mnuEditRemoveDelete.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
        Me.mnuEditRemoveDelete.Size = New System.Drawing.Size(337, 22)
        Me.mnuEditRemoveDelete.Text = "Remove Media File and Delete File"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(334, 6)
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(337, 22)
        Me.OptionsToolStripMenuItem.Text = "Preferences"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewColumns, Me.ToolStripSeparator8, Me.mnuViewToolBar, Me.mnuViewSideBar, Me.ToolStripSeparator7, Me.mnuViewAllMedia, Me.mnuViewPictures, Me.mnuViewVideoClips, Me.ToolStripSeparator16, Me.mnuViewColGroups})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(44, 20)
        Me.ToolStripMenuItem2.Text = "View"
        '
        'mnuViewColumns
        '
        Me.mnuViewColumns.Name = "mnuViewColumns"
        Me.mnuViewColumns.Size = New System.Drawing.Size(202, 22)
        Me.mnuViewColumns.Text = "Select Visible Columns"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(199, 6)
        '
        'mnuViewToolBar
        '
        Me.mnuViewToolBar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewTool0, Me.mnuViewTool1, Me.mnuViewTool2})
        Me.mnuViewToolBar.Name = "mnuViewToolBar"
        Me.mnuViewToolBar.Size = New System.Drawing.Size(202, 22)
        Me.mnuViewToolBar.Text = "Toolbar"
        '
        'mnuViewTool0
        '
        Me.mnuViewTool0.Name = "mnuViewTool0"
        Me.mnuViewTool0.Size = New System.Drawing.Size(149, 22)
        Me.mnuViewTool0.Text = "Icons and Text"
        '
        'mnuViewTool1
        '
        Me.mnuViewTool1.Name = "mnuViewTool1"
        Me.mnuViewTool1.Size = New System.Drawing.Size(149, 22)
        Me.mnuViewTool1.Text = "Icons"
        '
        'mnuViewTool2
        '
        Me.mnuViewTool2.Name = "mnuViewTool2"
        Me.mnuViewTool2.Size = New System.Drawing.Size(149, 22)
        Me.mnuViewTool2.Text = "None"
        '
        'mnuViewSideBar
        '
        Me.mnuViewSideBar.Name = "mnuViewSideBar"
        Me.mnuViewSideBar.Size = New System.Drawing.Size(202, 22)
        Me.mnuViewSideBar.Text = "Show Sidebar"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(199, 6)
        '
        'mnuViewAllMedia
        '
        Me.mnuViewAllMedia.Name = "mnuViewAllMedia"
        Me.mnuViewAllMedia.Size = New System.Drawing.Size(202, 22)
        Me.mnuViewAllMedia.Text = "All Media Files"
        '
        'mnuViewPictures
        '
        Me.mnuViewPictures.Name = "mnuViewPictures"
        Me.mnuViewPictures.Size = New System.Drawing.Size(202, 22)
        Me.mnuViewPictures.Text = "Pictures"
        '
        'mnuViewVideoClips
        '
        Me.mnuViewVideoClips.Name = "mnuViewVideoClips"
        Me.mnuViewVideoClips.Size = New System.Drawing.Size(202, 22)
        Me.mnuViewVideoClips.Text = "Video Clips"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(199, 6)
        '
        'mnuViewColGroups
        '
        Me.mnuViewColGroups.Name = "mnuViewColGroups"
        Me.mnuViewColGroups.Size = New System.Drawing.Size(202, 22)
        Me.mnuViewColGroups.Text = "Show Column Grouping"
        '
        'WindowToolStripMenuItem
        '
        Me.WindowToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWinRTL})
        Me.WindowToolStripMenuItem.Name = "WindowToolStripMenuItem"
        Me.WindowToolStripMenuItem.Size = New System.Drawing.Size(63, 20)
        Me.WindowToolStripMenuItem.Text = "Window"
        '
        'mnuWinRTL
        '
        Me.mnuWinRTL.Name = "mnuWinRTL"
        Me.mnuWinRTL.Size = New System.Drawing.Size(139, 22)
        Me.mnuWinRTL.Text = "Right to Left"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsScan, Me.ToolStripSeparator2, Me.mnuToolsValidate, Me.ToolStripSeparator1, Me.mnuToolsViewVideos, Me.ToolStripSeparator14, Me.mnuToolsData})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(47, 20)
        Me.mnuTools.Text = "Tools"
        '
        'mnuToolsScan
        '
        Me.mnuToolsScan.Name = "mnuToolsScan"
        Me.mnuToolsScan.Size = New System.Drawing.Size(215, 22)
        Me.mnuToolsScan.Text = "Media Scanner"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(212, 6)
        '
        'mnuToolsValidate
        '
        Me.mnuToolsValidate.Name = "mnuToolsValidate"
        Me.mnuToolsValidate.Size = New System.Drawing.Size(215, 22)
        Me.mnuToolsValidate.Text = "Validate Picture Files"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(212, 6)
        '
        'mnuToolsViewVideos
        '
        Me.mnuToolsViewVideos.Name = "mnuToolsViewVideos"
        Me.mnuToolsViewVideos.Size = New System.Drawing.Size(215, 22)
        Me.mnuToolsViewVideos.Text = "Manage Video Source Files"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(212, 6)
        '
        'mnuToolsData
        '
        Me.mnuToolsData.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsDataClear, Me.ToolStripSeparator10, Me.mnuToolsDataSelect})
        Me.mnuToolsData.Name = "mnuToolsData"
        Me.mnuToolsData.Size = New System.Drawing.Size(215, 22)
        Me.mnuToolsData.Text = "Database Tools"
        '
        'mnuToolsDataClear
        '
        Me.mnuToolsDataClear.Name = "mnuToolsDataClear"
        Me.mnuToolsDataClear.Size = New System.Drawing.Size(226, 22)
        Me.mnuToolsDataClear.Text = "Clear Media Object Database"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(223, 6)
        '
        'mnuToolsDataSelect
        '
        Me.mnuToolsDataSelect.Name = "mnuToolsDataSelect"
        Me.mnuToolsDataSelect.Size = New System.Drawing.Size(226, 22)
        Me.mnuToolsDataSelect.Text = "Database Location"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpAbout})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(107, 22)
        Me.mnuHelpAbout.Text = "About"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbDatabaseType, Me.sbBusy, Me.sbProgress, Me.sbText})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 818)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 12, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1335, 45)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'sbDatabaseType
        '
        Me.sbDatabaseType.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.sbDatabaseType.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.sbDatabaseType.Name = "sbDatabaseType"
        Me.sbDatabaseType.Size = New System.Drawing.Size(73, 40)
        Me.sbDatabaseType.Text = "Access"
        '
        'sbBusy
        '
        Me.sbBusy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.sbBusy.Image = CType(resources.GetObject("sbBusy.Image"), System.Drawing.Image)
        Me.sbBusy.Name = "sbBusy"
        Me.sbBusy.Size = New System.Drawing.Size(32, 40)
        '
        'sbProgress
        '
        Me.sbProgress.Name = "sbProgress"
        Me.sbProgress.Size = New System.Drawing.Size(87, 39)
        '
        'sbText
        '
        Me.sbText.Name = "sbText"
        Me.sbText.Size = New System.Drawing.Size(0, 40)
        '
        'panelTopMain
        '
        Me.panelTopMain.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panelTopMain.Controls.Add(Me.pnlTopLayout)
        Me.panelTopMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelTopMain.Location = New System.Drawing.Point(0, 24)
        Me.panelTopMain.Margin = New System.Windows.Forms.Padding(2)
        Me.panelTopMain.Name = "panelTopMain"
        Me.panelTopMain.Size = New System.Drawing.Size(1335, 96)
        Me.panelTopMain.TabIndex = 2
        '
        'pnlTopLayout
        '
        Me.pnlTopLayout.ColumnCount = 6
        Me.pnlTopLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.pnlTopLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 117.0!))
        Me.pnlTopLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 152.0!))
        Me.pnlTopLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.pnlTopLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 94.0!))
        Me.pnlTopLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlTopLayout.Controls.Add(Me.pnlTitles, 1, 0)
        Me.pnlTopLayout.Controls.Add(Me.pnlSearch, 2, 0)
        Me.pnlTopLayout.Controls.Add(Me.pnlButtons, 3, 0)
        Me.pnlTopLayout.Controls.Add(Me.pnlReset, 4, 0)
        Me.pnlTopLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTopLayout.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopLayout.Name = "pnlTopLayout"
        Me.pnlTopLayout.RowCount = 1
        Me.pnlTopLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pnlTopLayout.Size = New System.Drawing.Size(1335, 96)
        Me.pnlTopLayout.TabIndex = 29
        '
        'pnlTitles
        '
        Me.pnlTitles.Controls.Add(Me.lblFilePath)
        Me.pnlTitles.Controls.Add(Me.lblAnywhere)
        Me.pnlTitles.Controls.Add(Me.lblFileName)
        Me.pnlTitles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTitles.Location = New System.Drawing.Point(26, 3)
        Me.pnlTitles.Name = "pnlTitles"
        Me.pnlTitles.Size = New System.Drawing.Size(111, 90)
        Me.pnlTitles.TabIndex = 0
        '
        'lblFilePath
        '
        Me.lblFilePath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFilePath.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblFilePath.Location = New System.Drawing.Point(3, 27)
        Me.lblFilePath.Name = "lblFilePath"
        Me.lblFilePath.Size = New System.Drawing.Size(106, 23)
        Me.lblFilePath.TabIndex = 28
        Me.lblFilePath.Text = "File Path"
        Me.lblFilePath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAnywhere
        '
        Me.lblAnywhere.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAnywhere.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblAnywhere.Location = New System.Drawing.Point(3, 0)
        Me.lblAnywhere.Name = "lblAnywhere"
        Me.lblAnywhere.Size = New System.Drawing.Size(106, 23)
        Me.lblAnywhere.TabIndex = 27
        Me.lblAnywhere.Text = "Any"
        Me.lblAnywhere.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFileName
        '
        Me.lblFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFileName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblFileName.Location = New System.Drawing.Point(3, 54)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(106, 23)
        Me.lblFileName.TabIndex = 26
        Me.lblFileName.Text = "File Name "
        Me.lblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSearch
        '
        Me.pnlSearch.Controls.Add(Me.txtFilePath)
        Me.pnlSearch.Controls.Add(Me.txtAnywhere)
        Me.pnlSearch.Controls.Add(Me.txtFileName)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSearch.Location = New System.Drawing.Point(140, 0)
        Me.pnlSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Size = New System.Drawing.Size(152, 96)
        Me.pnlSearch.TabIndex = 1
        '
        'txtFilePath
        '
        Me.txtFilePath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFilePath.Location = New System.Drawing.Point(0, 30)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(150, 23)
        Me.txtFilePath.TabIndex = 4
        '
        'txtAnywhere
        '
        Me.txtAnywhere.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAnywhere.Location = New System.Drawing.Point(0, 3)
        Me.txtAnywhere.Name = "txtAnywhere"
        Me.txtAnywhere.Size = New System.Drawing.Size(150, 23)
        Me.txtAnywhere.TabIndex = 3
        '
        'txtFileName
        '
        Me.txtFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFileName.Location = New System.Drawing.Point(0, 58)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(150, 23)
        Me.txtFileName.TabIndex = 5
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdClearFileName)
        Me.pnlButtons.Controls.Add(Me.cmdClearFilePath)
        Me.pnlButtons.Controls.Add(Me.cmdClearAnywhere)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlButtons.Location = New System.Drawing.Point(292, 0)
        Me.pnlButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(28, 96)
        Me.pnlButtons.TabIndex = 2
        '
        'cmdClearFileName
        '
        Appearance1.Image = "Erase.png"
        Appearance1.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance1.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.cmdClearFileName.Appearance = Appearance1
        Me.cmdClearFileName.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.cmdClearFileName.ImageList = Me.imgList20
        Me.cmdClearFileName.Location = New System.Drawing.Point(0, 58)
        Me.cmdClearFileName.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdClearFileName.Name = "cmdClearFileName"
        Me.cmdClearFileName.ShowFocusRect = False
        Me.cmdClearFileName.ShowOutline = False
        Me.cmdClearFileName.Size = New System.Drawing.Size(24, 24)
        Me.cmdClearFileName.TabIndex = 31
        Me.cmdClearFileName.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.cmdClearFileName.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdClearFilePath
        '
        Appearance2.Image = "Erase.png"
        Appearance2.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance2.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.cmdClearFilePath.Appearance = Appearance2
        Me.cmdClearFilePath.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.cmdClearFilePath.ImageList = Me.imgList20
        Me.cmdClearFilePath.Location = New System.Drawing.Point(0, 30)
        Me.cmdClearFilePath.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdClearFilePath.Name = "cmdClearFilePath"
        Me.cmdClearFilePath.ShowFocusRect = False
        Me.cmdClearFilePath.ShowOutline = False
        Me.cmdClearFilePath.Size = New System.Drawing.Size(24, 24)
        Me.cmdClearFilePath.TabIndex = 30
        Me.cmdClearFilePath.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.cmdClearFilePath.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdClearAnywhere
        '
        Appearance3.Image = "Erase.png"
        Appearance3.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance3.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.cmdClearAnywhere.Appearance = Appearance3
        Me.cmdClearAnywhere.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.cmdClearAnywhere.ImageList = Me.imgList20
        Me.cmdClearAnywhere.Location = New System.Drawing.Point(0, 3)
        Me.cmdClearAnywhere.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdClearAnywhere.Name = "cmdClearAnywhere"
        Me.cmdClearAnywhere.ShowFocusRect = False
        Me.cmdClearAnywhere.ShowOutline = False
        Me.cmdClearAnywhere.Size = New System.Drawing.Size(24, 24)
        Me.cmdClearAnywhere.TabIndex = 29
        Me.cmdClearAnywhere.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.cmdClearAnywhere.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'pnlReset
        '
        Me.pnlReset.Controls.Add(Me.cmdReset)
        Me.pnlReset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlReset.Location = New System.Drawing.Point(320, 0)
        Me.pnlReset.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlReset.Name = "pnlReset"
        Me.pnlReset.Size = New System.Drawing.Size(94, 96)
        Me.pnlReset.TabIndex = 3
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(0, 2)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(87, 27)
        Me.cmdReset.TabIndex = 7
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRules, Me.btnDetails, Me.ToolStripSeparator4, Me.ToolStripSeparator5, Me.btnSideShow, Me.btnSideHide, Me.ToolStripSeparator11})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 120)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1335, 39)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnRules
        '
        Me.btnRules.Image = CType(resources.GetObject("btnRules.Image"), System.Drawing.Image)
        Me.btnRules.ImageTransparentColor = System.Drawing.Color.White
        Me.btnRules.Name = "btnRules"
        Me.btnRules.Size = New System.Drawing.Size(135, 36)
        Me.btnRules.Text = "Edit Display Rules"
        '
        'btnDetails
        '
        Me.btnDetails.Image = CType(resources.GetObject("btnDetails.Image"), System.Drawing.Image)
        Me.btnDetails.ImageTransparentColor = System.Drawing.Color.White
        Me.btnDetails.Name = "btnDetails"
        Me.btnDetails.Size = New System.Drawing.Size(99, 36)
        Me.btnDetails.Text = "File Details"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'btnSideShow
        '
        Me.btnSideShow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSideShow.Name = "btnSideShow"
        Me.btnSideShow.Size = New System.Drawing.Size(118, 36)
        Me.btnSideShow.Text = "Show Media Sidebar"
        '
        'btnSideHide
        '
        Me.btnSideHide.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSideHide.Name = "btnSideHide"
        Me.btnSideHide.Size = New System.Drawing.Size(114, 36)
        Me.btnSideHide.Text = "Hide Media Sidebar"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 39)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 159)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.iGridLibrary)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlData)
        Me.SplitContainer1.Panel2.Padding = New System.Windows.Forms.Padding(2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1335, 659)
        Me.SplitContainer1.SplitterDistance = 878
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 4
        '
        'iGridLibrary
        '
        Me.iGridLibrary.DefaultCol.CellStyle = Me.IGrid1DefaultCellStyle
        Me.iGridLibrary.DefaultCol.ColHdrStyle = Me.IGrid1DefaultColHdrStyle
        Me.iGridLibrary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.iGridLibrary.Location = New System.Drawing.Point(0, 0)
        Me.iGridLibrary.Name = "iGridLibrary"
        Me.iGridLibrary.RowHeader.Width = 18
        Me.iGridLibrary.Size = New System.Drawing.Size(878, 659)
        Me.iGridLibrary.TabIndex = 7
        '
        'pnlData
        '
        Me.pnlData.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlData.Controls.Add(Me.pnlSideFiller)
        Me.pnlData.Controls.Add(Me.pnlSideSpacer2)
        Me.pnlData.Controls.Add(Me.ugMedia)
        Me.pnlData.Controls.Add(Me.pnlSideSpacer)
        Me.pnlData.Controls.Add(Me.ugFileTag)
        Me.pnlData.Controls.Add(Me.pnlSideTop)
        Me.pnlData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlData.Location = New System.Drawing.Point(2, 2)
        Me.pnlData.Name = "pnlData"
        Me.pnlData.Padding = New System.Windows.Forms.Padding(2, 0, 5, 5)
        Me.pnlData.Size = New System.Drawing.Size(448, 655)
        Me.pnlData.TabIndex = 0
        '
        'pnlSideFiller
        '
        Me.pnlSideFiller.BackColor = System.Drawing.Color.Black
        Me.pnlSideFiller.Controls.Add(Me.pnlEditVideoButtons)
        Me.pnlSideFiller.Controls.Add(Me.trackPreviewPlayer)
        Me.pnlSideFiller.Controls.Add(Me.pnlVideoPreview)
        Me.pnlSideFiller.Controls.Add(Me.picLoad)
        Me.pnlSideFiller.Controls.Add(Me.picPreview)
        Me.pnlSideFiller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSideFiller.Location = New System.Drawing.Point(2, 353)
        Me.pnlSideFiller.Name = "pnlSideFiller"
        Me.pnlSideFiller.Size = New System.Drawing.Size(441, 297)
        Me.pnlSideFiller.TabIndex = 10
        '
        'pnlEditVideoButtons
        '
        Me.pnlEditVideoButtons.Controls.Add(Me.lblCurPosition)
        Me.pnlEditVideoButtons.Controls.Add(Me.btMarkEnd)
        Me.pnlEditVideoButtons.Controls.Add(Me.btMarkStart)
        Me.pnlEditVideoButtons.Controls.Add(Me.btClear)
        Me.pnlEditVideoButtons.Location = New System.Drawing.Point(12, 240)
        Me.pnlEditVideoButtons.Name = "pnlEditVideoButtons"
        Me.pnlEditVideoButtons.Size = New System.Drawing.Size(428, 62)
        Me.pnlEditVideoButtons.TabIndex = 4
        '
        'lblCurPosition
        '
        Me.lblCurPosition.AutoSize = True
        Me.lblCurPosition.ForeColor = System.Drawing.Color.White
        Me.lblCurPosition.Location = New System.Drawing.Point(297, 23)
        Me.lblCurPosition.Name = "lblCurPosition"
        Me.lblCurPosition.Size = New System.Drawing.Size(13, 15)
        Me.lblCurPosition.TabIndex = 3
        Me.lblCurPosition.Text = "0"
        '
        'btMarkEnd
        '
        Me.btMarkEnd.Location = New System.Drawing.Point(203, 17)
        Me.btMarkEnd.Name = "btMarkEnd"
        Me.btMarkEnd.Size = New System.Drawing.Size(87, 27)
        Me.btMarkEnd.TabIndex = 2
        Me.btMarkEnd.Text = "Set End"
        '
        'btMarkStart
        '
        Me.btMarkStart.Location = New System.Drawing.Point(108, 17)
        Me.btMarkStart.Name = "btMarkStart"
        Me.btMarkStart.Size = New System.Drawing.Size(87, 27)
        Me.btMarkStart.TabIndex = 1
        Me.btMarkStart.Text = "Set Start"
        '
        'btClear
        '
        Me.btClear.Location = New System.Drawing.Point(14, 17)
        Me.btClear.Name = "btClear"
        Me.btClear.Size = New System.Drawing.Size(87, 27)
        Me.btClear.TabIndex = 0
        Me.btClear.Text = "Clear Marks"
        '
        'trackPreviewPlayer
        '
        Me.trackPreviewPlayer.Location = New System.Drawing.Point(26, 160)
        Me.trackPreviewPlayer.Name = "trackPreviewPlayer"
        Me.trackPreviewPlayer.Size = New System.Drawing.Size(292, 45)
        Me.trackPreviewPlayer.TabIndex = 3
        Me.trackPreviewPlayer.TickFrequency = 10000
        Me.trackPreviewPlayer.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'pnlVideoPreview
        '
        Me.pnlVideoPreview.BackColor = System.Drawing.Color.Maroon
        Me.pnlVideoPreview.Controls.Add(Me.pnlVideo)
        Me.pnlVideoPreview.Controls.Add(Me.pnlVideoControls)
        Me.pnlVideoPreview.Location = New System.Drawing.Point(41, 18)
        Me.pnlVideoPreview.Name = "pnlVideoPreview"
        Me.pnlVideoPreview.Size = New System.Drawing.Size(280, 160)
        Me.pnlVideoPreview.TabIndex = 2
        '
        'pnlVideo
        '
        Me.pnlVideo.BackColor = System.Drawing.Color.Salmon
        Me.pnlVideo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVideo.Location = New System.Drawing.Point(0, 69)
        Me.pnlVideo.Name = "pnlVideo"
        Me.pnlVideo.Size = New System.Drawing.Size(280, 91)
        Me.pnlVideo.TabIndex = 0
        '
        'pnlVideoControls
        '
        Me.pnlVideoControls.BackColor = System.Drawing.SystemColors.Control
        Me.pnlVideoControls.Controls.Add(Me.tsPreview)
        Me.pnlVideoControls.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlVideoControls.Location = New System.Drawing.Point(0, 0)
        Me.pnlVideoControls.Name = "pnlVideoControls"
        Me.pnlVideoControls.Size = New System.Drawing.Size(280, 39)
        Me.pnlVideoControls.TabIndex = 1
        '
        'tsPreview
        '
        Me.tsPreview.BackColor = System.Drawing.SystemColors.Control
        Me.tsPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsPreview.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsPreview.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsPreview.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btPreview, Me.btStop, Me.btEdit, Me.btMute})
        Me.tsPreview.Location = New System.Drawing.Point(0, 0)
        Me.tsPreview.Name = "tsPreview"
        Me.tsPreview.Size = New System.Drawing.Size(280, 39)
        Me.tsPreview.TabIndex = 0
        Me.tsPreview.Text = "tsPreview"
        '
        'btPreview
        '
        Me.btPreview.Name = "btPreview"
        Me.btPreview.Size = New System.Drawing.Size(84, 36)
        Me.btPreview.Text = "Preview"
        '
        'btStop
        '
        Me.btStop.Name = "btStop"
        Me.btStop.Size = New System.Drawing.Size(67, 36)
        Me.btStop.Text = "Stop"
        '
        'btEdit
        '
        Me.btEdit.Name = "btEdit"
        Me.btEdit.Size = New System.Drawing.Size(63, 36)
        Me.btEdit.Text = "Edit"
        '
        'btMute
        '
        Me.btMute.Name = "btMute"
        Me.btMute.Size = New System.Drawing.Size(71, 36)
        Me.btMute.Text = "Mute"
        '
        'ImageList24
        '
        Me.ImageList24.ImageStream = CType(resources.GetObject("ImageList24.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList24.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList24.Images.SetKeyName(0, "sound_on.png")
        Me.ImageList24.Images.SetKeyName(1, "sound_off.png")
        '
        'picLoad
        '
        Me.picLoad.Location = New System.Drawing.Point(41, 100)
        Me.picLoad.Name = "picLoad"
        Me.picLoad.Size = New System.Drawing.Size(195, 114)
        Me.picLoad.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLoad.TabIndex = 1
        Me.picLoad.TabStop = False
        '
        'picPreview
        '
        Me.picPreview.Location = New System.Drawing.Point(12, 18)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(227, 132)
        Me.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picPreview.TabIndex = 0
        Me.picPreview.TabStop = False
        '
        'pnlSideSpacer2
        '
        Me.pnlSideSpacer2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlSideSpacer2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSideSpacer2.Location = New System.Drawing.Point(2, 328)
        Me.pnlSideSpacer2.Name = "pnlSideSpacer2"
        Me.pnlSideSpacer2.Size = New System.Drawing.Size(441, 25)
        Me.pnlSideSpacer2.TabIndex = 9
        '
        'ugMedia
        '
        Me.ugMedia.Controls.Add(Me.ugRulesPanel)
        Me.ugMedia.Dock = System.Windows.Forms.DockStyle.Top
        Me.ugMedia.ExpandedSize = New System.Drawing.Size(441, 186)
        Me.ugMedia.ExpansionIndicator = CType(1, Infragistics.Win.Misc.GroupBoxExpansionIndicator)
        Me.ugMedia.HeaderClickAction = CType(2, Infragistics.Win.Misc.GroupBoxHeaderClickAction)
        Me.ugMedia.Location = New System.Drawing.Point(2, 142)
        Me.ugMedia.Name = "ugMedia"
        Me.ugMedia.ShowFocus = False
        Me.ugMedia.Size = New System.Drawing.Size(441, 186)
        Me.ugMedia.TabIndex = 8
        Me.ugMedia.Text = "Display Rules"
        Me.ugMedia.ViewStyle = CType(4, Infragistics.Win.Misc.GroupBoxViewStyle)
        '
        'ugRulesPanel
        '
        Me.ugRulesPanel.Controls.Add(Me.lblRules)
        Me.ugRulesPanel.Controls.Add(Me.cmdEditRules)
        Me.ugRulesPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugRulesPanel.Location = New System.Drawing.Point(2, 22)
        Me.ugRulesPanel.Name = "ugRulesPanel"
        Me.ugRulesPanel.Size = New System.Drawing.Size(437, 162)
        Me.ugRulesPanel.TabIndex = 0
        '
        'lblRules
        '
        Me.lblRules.AutoSize = True
        Me.lblRules.BackColor = System.Drawing.Color.Transparent
        Me.lblRules.Location = New System.Drawing.Point(6, 47)
        Me.lblRules.Name = "lblRules"
        Me.lblRules.Size = New System.Drawing.Size(35, 15)
        Me.lblRules.TabIndex = 2
        Me.lblRules.Text = "Rules"
        '
        'cmdEditRules
        '
        Me.cmdEditRules.Location = New System.Drawing.Point(9, 3)
        Me.cmdEditRules.Name = "cmdEditRules"
        Me.cmdEditRules.Size = New System.Drawing.Size(87, 27)
        Me.cmdEditRules.TabIndex = 1
        Me.cmdEditRules.Text = "Edit"
        Me.cmdEditRules.UseVisualStyleBackColor = True
        '
        'pnlSideSpacer
        '
        Me.pnlSideSpacer.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlSideSpacer.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSideSpacer.Location = New System.Drawing.Point(2, 117)
        Me.pnlSideSpacer.Name = "pnlSideSpacer"
        Me.pnlSideSpacer.Size = New System.Drawing.Size(441, 25)
        Me.pnlSideSpacer.TabIndex = 7
        '
        'ugFileTag
        '
        Appearance4.BackColor = System.Drawing.Color.Silver
        Appearance4.BackColor2 = System.Drawing.Color.White
        Appearance4.BackGradientAlignment = CType(2, Infragistics.Win.GradientAlignment)
        Me.ugFileTag.Appearance = Appearance4
        Me.ugFileTag.Controls.Add(Me.ugFilePanel)
        Me.ugFileTag.Dock = System.Windows.Forms.DockStyle.Top
        Me.ugFileTag.ExpandedSize = New System.Drawing.Size(441, 97)
        Me.ugFileTag.ExpansionIndicator = CType(1, Infragistics.Win.Misc.GroupBoxExpansionIndicator)
        Appearance5.FontData.Name = "Tahoma"
        Me.ugFileTag.HeaderAppearance = Appearance5
        Me.ugFileTag.HeaderClickAction = CType(2, Infragistics.Win.Misc.GroupBoxHeaderClickAction)
        Me.ugFileTag.Location = New System.Drawing.Point(2, 20)
        Me.ugFileTag.Name = "ugFileTag"
        Me.ugFileTag.ShowFocus = False
        Me.ugFileTag.Size = New System.Drawing.Size(441, 97)
        Me.ugFileTag.TabIndex = 6
        Me.ugFileTag.Text = "Media File"
        Me.ugFileTag.UseAppStyling = False
        Me.ugFileTag.ViewStyle = CType(4, Infragistics.Win.Misc.GroupBoxViewStyle)
        '
        'ugFilePanel
        '
        Me.ugFilePanel.Controls.Add(Me.cmdRename)
        Me.ugFilePanel.Controls.Add(Me.txtFileInfo)
        Me.ugFilePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugFilePanel.Location = New System.Drawing.Point(2, 20)
        Me.ugFilePanel.Name = "ugFilePanel"
        Me.ugFilePanel.Size = New System.Drawing.Size(437, 75)
        Me.ugFilePanel.TabIndex = 0
        '
        'cmdRename
        '
        Me.cmdRename.Location = New System.Drawing.Point(9, 40)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.Size = New System.Drawing.Size(87, 27)
        Me.cmdRename.TabIndex = 2
        Me.cmdRename.Text = "Rename"
        Me.cmdRename.UseVisualStyleBackColor = True
        '
        'txtFileInfo
        '
        Me.txtFileInfo.Location = New System.Drawing.Point(9, 9)
        Me.txtFileInfo.Name = "txtFileInfo"
        Me.txtFileInfo.Size = New System.Drawing.Size(227, 23)
        Me.txtFileInfo.TabIndex = 1
        '
        'pnlSideTop
        '
        Me.pnlSideTop.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlSideTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSideTop.Location = New System.Drawing.Point(2, 0)
        Me.pnlSideTop.Name = "pnlSideTop"
        Me.pnlSideTop.Size = New System.Drawing.Size(441, 20)
        Me.pnlSideTop.TabIndex = 5
        '
        'cmRClick
        '
        Me.cmRClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PlayToolStripMenuItem, Me.EditToolStripMenuItem, Me.ToolStripSeparator13, Me.FileDetailsToolStripMenuItem})
        Me.cmRClick.Name = "cmRClick"
        Me.cmRClick.Size = New System.Drawing.Size(131, 76)
        '
        'PlayToolStripMenuItem
        '
        Me.PlayToolStripMenuItem.Name = "PlayToolStripMenuItem"
        Me.PlayToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.PlayToolStripMenuItem.Text = "Play"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(127, 6)
        '
        'FileDetailsToolStripMenuItem
        '
        Me.FileDetailsToolStripMenuItem.Name = "FileDetailsToolStripMenuItem"
        Me.FileDetailsToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.FileDetailsToolStripMenuItem.Text = "File Details"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "lock.png")
        Me.ImageList1.Images.SetKeyName(1, "lock_open.png")
        Me.ImageList1.Images.SetKeyName(2, "window.png")
        Me.ImageList1.Images.SetKeyName(3, "window_split_hor.png")
        '
        'rClickLibrary
        '
        Me.rClickLibrary.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.rmnuFilePath, Me.rmnuFileName, Me.rmnuFileExt, Me.rmnuFileCreated, Me.rmnuFIleModified, Me.rmnuFileSize, Me.ToolStripSeparator6, Me.rmnuvideo0, Me.rmnuvideo1, Me.rmnuvideo2})
        Me.rClickLibrary.Name = "cmRClick"
        Me.rClickLibrary.Size = New System.Drawing.Size(146, 208)
        '
        'rmnuFilePath
        '
        Me.rmnuFilePath.Name = "rmnuFilePath"
        Me.rmnuFilePath.Size = New System.Drawing.Size(145, 22)
        Me.rmnuFilePath.Tag = "FilePath"
        Me.rmnuFilePath.Text = "File Path"
        '
        'rmnuFileName
        '
        Me.rmnuFileName.Name = "rmnuFileName"
        Me.rmnuFileName.Size = New System.Drawing.Size(145, 22)
        Me.rmnuFileName.Tag = "FileName"
        Me.rmnuFileName.Text = "File Name"
        '
        'rmnuFileExt
        '
        Me.rmnuFileExt.Name = "rmnuFileExt"
        Me.rmnuFileExt.Size = New System.Drawing.Size(145, 22)
        Me.rmnuFileExt.Tag = "FileExt"
        Me.rmnuFileExt.Text = "File Extension"
        '
        'rmnuFileCreated
        '
        Me.rmnuFileCreated.Name = "rmnuFileCreated"
        Me.rmnuFileCreated.Size = New System.Drawing.Size(145, 22)
        Me.rmnuFileCreated.Tag = "Created"
        Me.rmnuFileCreated.Text = "File Created"
        '
        'rmnuFIleModified
        '
        Me.rmnuFIleModified.Name = "rmnuFIleModified"
        Me.rmnuFIleModified.Size = New System.Drawing.Size(145, 22)
        Me.rmnuFIleModified.Tag = "Modified"
        Me.rmnuFIleModified.Text = "File Modified"
        '
        'rmnuFileSize
        '
        Me.rmnuFileSize.Name = "rmnuFileSize"
        Me.rmnuFileSize.Size = New System.Drawing.Size(145, 22)
        Me.rmnuFileSize.Tag = "FileSize"
        Me.rmnuFileSize.Text = "File Size"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(142, 6)
        '
        'rmnuvideo0
        '
        Me.rmnuvideo0.Name = "rmnuvideo0"
        Me.rmnuvideo0.Size = New System.Drawing.Size(145, 22)
        Me.rmnuvideo0.Tag = "video_length"
        Me.rmnuvideo0.Text = "Video"
        '
        'rmnuvideo1
        '
        Me.rmnuvideo1.Name = "rmnuvideo1"
        Me.rmnuvideo1.Size = New System.Drawing.Size(145, 22)
        Me.rmnuvideo1.Tag = "video_start"
        Me.rmnuvideo1.Text = "Clip Start"
        '
        'rmnuvideo2
        '
        Me.rmnuvideo2.Name = "rmnuvideo2"
        Me.rmnuvideo2.Size = New System.Drawing.Size(145, 22)
        Me.rmnuvideo2.Tag = "video_duration"
        Me.rmnuvideo2.Text = "Clip Duration"
        '
        'UltraToolTips
        '
        Me.UltraToolTips.ContainingControl = Me
        '
        'ImageListBusy
        '
        Me.ImageListBusy.ImageStream = CType(resources.GetObject("ImageListBusy.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBusy.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListBusy.Images.SetKeyName(0, "busy_ready.png")
        Me.ImageListBusy.Images.SetKeyName(1, "busy_busy.png")
        '
        'imgList16
        '
        Me.imgList16.ImageStream = CType(resources.GetObject("imgList16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList16.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList16.Images.SetKeyName(0, "picture.png")
        Me.imgList16.Images.SetKeyName(1, "movie.png")
        '
        'imgList20
        '
        Me.imgList20.ImageStream = CType(resources.GetObject("imgList20.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList20.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList20.Images.SetKeyName(0, "Erase.png")
        '
        'imgList48
        '
        Me.imgList48.ImageStream = CType(resources.GetObject("imgList48.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList48.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList48.Images.SetKeyName(0, "Edit.png")
        Me.imgList48.Images.SetKeyName(1, "Text.png")
        '
        'frmMain
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1335, 863)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.panelTopMain)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "frmMain"
        Me.RightToLeftLayout = True
        Me.Text = "AMPSvmm Rules Editor"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.panelTopMain.ResumeLayout(False)
        Me.pnlTopLayout.ResumeLayout(False)
        Me.pnlTitles.ResumeLayout(False)
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlSearch.PerformLayout()
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlReset.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.iGridLibrary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlData.ResumeLayout(False)
        Me.pnlSideFiller.ResumeLayout(False)
        Me.pnlSideFiller.PerformLayout()
        Me.pnlEditVideoButtons.ResumeLayout(False)
        Me.pnlEditVideoButtons.PerformLayout()
        CType(Me.trackPreviewPlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlVideoPreview.ResumeLayout(False)
        Me.tsPreview.ResumeLayout(False)
        Me.tsPreview.PerformLayout()
        Me.pnlVideoControls.ResumeLayout(False)
        Me.pnlVideoControls.PerformLayout()
        CType(Me.picLoad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugMedia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugMedia.ResumeLayout(False)
        Me.ugRulesPanel.ResumeLayout(False)
        Me.ugRulesPanel.PerformLayout()
        CType(Me.ugFileTag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugFileTag.ResumeLayout(False)
        Me.ugFilePanel.ResumeLayout(False)
        Me.ugFilePanel.PerformLayout()
        Me.cmRClick.ResumeLayout(False)
        Me.rClickLibrary.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
