Namespace VMMedit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVideoBrowse
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVideoBrowse))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.statusBottom = New System.Windows.Forms.StatusStrip()
        Me.sbStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbPosition = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbDuration = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbBusy = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.imgList32 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTop = New System.Windows.Forms.TableLayoutPanel()
        Me.btnScan = New Infragistics.Win.Misc.UltraButton()
        Me.btnRescan = New Infragistics.Win.Misc.UltraButton()
        Me.btnExit = New Infragistics.Win.Misc.UltraButton()
        Me.MediaTimer = New System.Windows.Forms.Timer(Me.components)
        Me.pnlFooter = New System.Windows.Forms.Panel()
        Me.pnlFooterControls = New System.Windows.Forms.Panel()
        Me.pbProgress = New PlayProgressBar4.PlayProgressBar4()
        Me.btnStop = New Infragistics.Win.Misc.UltraButton()
        Me.panelVideo = New System.Windows.Forms.Panel()
        Me.UltraSplitter1 = New Infragistics.Win.Misc.UltraSplitter()
        Me.UltraSplitter2 = New Infragistics.Win.Misc.UltraSplitter()
        Me.pnlPreview = New System.Windows.Forms.Panel()
        Me.pnlPreviewControls = New System.Windows.Forms.Panel()
        Me.btAdd = New Infragistics.Win.Misc.UltraButton()
        Me.lblEndTime = New System.Windows.Forms.Label()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblEnd = New System.Windows.Forms.Label()
        Me.lblStart = New System.Windows.Forms.Label()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.optionClip = New System.Windows.Forms.RadioButton()
        Me.optionFile = New System.Windows.Forms.RadioButton()
        Me.btPreview = New Infragistics.Win.Misc.UltraButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.panelTopMain = New System.Windows.Forms.Panel()
        Me.pnlTopLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlTitles = New System.Windows.Forms.Panel()
        Me.lblFilePath = New System.Windows.Forms.Label()
        Me.lblAnywhere = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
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
        Me.pnlBody = New System.Windows.Forms.Panel()
        Me.pnlVideoList = New System.Windows.Forms.Panel()
        Me.iGridVid = New TenTec.Windows.iGridLib.iGrid()
        Me.iGridClips = New TenTec.Windows.iGridLib.iGrid()
        Me.IGrid2DefaultCellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
        Me.IGrid2DefaultColHdrStyle = New TenTec.Windows.iGridLib.iGColHdrStyle(True)
        Me.ImageListBusy = New System.Windows.Forms.ImageList(Me.components)
        Me.tmrRequests = New System.Windows.Forms.Timer(Me.components)
        Me.statusBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlFooter.SuspendLayout()
        Me.pnlFooterControls.SuspendLayout()
        Me.pnlPreview.SuspendLayout()
        Me.pnlPreviewControls.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.panelTopMain.SuspendLayout()
        Me.pnlTopLayout.SuspendLayout()
        Me.pnlTitles.SuspendLayout()
        Me.pnlSearch.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlReset.SuspendLayout()
        Me.pnlBody.SuspendLayout()
        Me.pnlVideoList.SuspendLayout()
        CType(Me.iGridVid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iGridClips, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'statusBottom
        '
        Me.statusBottom.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.statusBottom.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbStatus, Me.sbPosition, Me.sbDuration, Me.sbBusy, Me.sbText})
        Me.statusBottom.Location = New System.Drawing.Point(0, 775)
        Me.statusBottom.Name = "statusBottom"
        Me.statusBottom.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.statusBottom.Size = New System.Drawing.Size(1167, 42)
        Me.statusBottom.TabIndex = 0
        '
        'sbStatus
        '
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Size = New System.Drawing.Size(79, 32)
        Me.sbStatus.Text = "Status"
        '
        'sbPosition
        '
        Me.sbPosition.Name = "sbPosition"
        Me.sbPosition.Size = New System.Drawing.Size(99, 32)
        Me.sbPosition.Text = "Position"
        '
        'sbDuration
        '
        Me.sbDuration.Name = "sbDuration"
        Me.sbDuration.Size = New System.Drawing.Size(108, 32)
        Me.sbDuration.Text = "Duration"
        '
        'sbBusy
        '
        Me.sbBusy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.sbBusy.Image = CType(resources.GetObject("sbBusy.Image"), System.Drawing.Image)
        Me.sbBusy.Name = "sbBusy"
        Me.sbBusy.Size = New System.Drawing.Size(32, 32)
        '
        'sbText
        '
        Me.sbText.Name = "sbText"
        Me.sbText.Size = New System.Drawing.Size(82, 32)
        Me.sbText.Text = "sbText"
        '
        'imgList32
        '
        Me.imgList32.ImageStream = CType(resources.GetObject("imgList32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList32.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList32.Images.SetKeyName(0, "document_time.png")
        Me.imgList32.Images.SetKeyName(1, "Printer.png")
        Me.imgList32.Images.SetKeyName(2, "copy.png")
        Me.imgList32.Images.SetKeyName(3, "exit.png")
        Me.imgList32.Images.SetKeyName(4, "calendar_31.png")
        Me.imgList32.Images.SetKeyName(5, "font.png")
        Me.imgList32.Images.SetKeyName(6, "stop-icon-32x32.jpg")
        Me.imgList32.Images.SetKeyName(7, "Find.png")
        Me.imgList32.Images.SetKeyName(8, "Refresh.png")
        '
        'pnlTop
        '
        Me.pnlTop.ColumnCount = 8
        Me.pnlTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 2.0!))
        Me.pnlTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 2.0!))
        Me.pnlTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.pnlTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.pnlTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.pnlTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pnlTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.pnlTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.pnlTop.Controls.Add(Me.btnScan, 3, 0)
        Me.pnlTop.Controls.Add(Me.btnRescan, 4, 0)
        Me.pnlTop.Controls.Add(Me.btnExit, 6, 0)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.RowCount = 1
        Me.pnlTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.pnlTop.Size = New System.Drawing.Size(1167, 74)
        Me.pnlTop.TabIndex = 6
        '
        'btnScan
        '
        Me.btnScan.AcceptsFocus = False
        Appearance1.Image = "Find.png"
        Appearance1.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance1.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance1.TextVAlignAsString = "Bottom"
        Me.btnScan.Appearance = Appearance1
        Me.btnScan.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3d
        Me.btnScan.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScan.ImageList = Me.imgList32
        Me.btnScan.ImageSize = New System.Drawing.Size(32, 32)
        Me.btnScan.Location = New System.Drawing.Point(11, 3)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.Size = New System.Drawing.Size(58, 65)
        Me.btnScan.TabIndex = 6
        Me.btnScan.Text = "Scan"
        Me.btnScan.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnRescan
        '
        Me.btnRescan.AcceptsFocus = False
        Appearance2.Image = "Refresh.png"
        Appearance2.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance2.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance2.TextVAlignAsString = "Bottom"
        Me.btnRescan.Appearance = Appearance2
        Me.btnRescan.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3d
        Me.btnRescan.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRescan.ImageList = Me.imgList32
        Me.btnRescan.ImageSize = New System.Drawing.Size(32, 32)
        Me.btnRescan.Location = New System.Drawing.Point(75, 3)
        Me.btnRescan.Name = "btnRescan"
        Me.btnRescan.Size = New System.Drawing.Size(58, 65)
        Me.btnRescan.TabIndex = 7
        Me.btnRescan.Text = "Rescan"
        Me.btnRescan.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnExit
        '
        Me.btnExit.AcceptsFocus = False
        Appearance3.Image = "exit.png"
        Appearance3.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance3.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance3.TextVAlignAsString = "Bottom"
        Me.btnExit.Appearance = Appearance3
        Me.btnExit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3d
        Me.btnExit.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ImageList = Me.imgList32
        Me.btnExit.ImageSize = New System.Drawing.Size(32, 32)
        Me.btnExit.Location = New System.Drawing.Point(1102, 3)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(58, 65)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'pnlFooter
        '
        Me.pnlFooter.Controls.Add(Me.pnlFooterControls)
        Me.pnlFooter.Controls.Add(Me.panelVideo)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Location = New System.Drawing.Point(0, 615)
        Me.pnlFooter.MinimumSize = New System.Drawing.Size(0, 160)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(1167, 160)
        Me.pnlFooter.TabIndex = 10
        '
        'pnlFooterControls
        '
        Me.pnlFooterControls.Controls.Add(Me.pbProgress)
        Me.pnlFooterControls.Controls.Add(Me.btnStop)
        Me.pnlFooterControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFooterControls.Location = New System.Drawing.Point(284, 0)
        Me.pnlFooterControls.Name = "pnlFooterControls"
        Me.pnlFooterControls.Size = New System.Drawing.Size(883, 160)
        Me.pnlFooterControls.TabIndex = 10
        '
        'pbProgress
        '
        Me.pbProgress.AutoValidate = Global.System.Windows.Forms.AutoValidate.Disable
        Me.pbProgress.BackColor = System.Drawing.Color.Black
        Me.pbProgress.Location = New System.Drawing.Point(10, 22)
        Me.pbProgress.Margin = New System.Windows.Forms.Padding(7, 4, 7, 4)
        Me.pbProgress.Maximum = 100
        Me.pbProgress.Minimum = 0
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.ProgressBarColor = System.Drawing.Color.Blue
        Me.pbProgress.ProgressBarColor2 = System.Drawing.Color.Turquoise
        Me.pbProgress.ProgressBarText = System.Drawing.Color.White
        Me.pbProgress.ProgressBarText2 = System.Drawing.Color.Yellow
        Me.pbProgress.Size = New System.Drawing.Size(406, 51)
        Me.pbProgress.TabIndex = 11
        Me.pbProgress.Val1 = 0
        Me.pbProgress.Val2 = 0
        Me.pbProgress.Value = 0
        '
        'btnStop
        '
        Me.btnStop.AcceptsFocus = False
        Appearance4.Image = "stop-icon-32x32.jpg"
        Appearance4.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance4.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance4.TextVAlignAsString = "Bottom"
        Me.btnStop.Appearance = Appearance4
        Me.btnStop.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3d
        Me.btnStop.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStop.ImageList = Me.imgList32
        Me.btnStop.ImageSize = New System.Drawing.Size(32, 32)
        Me.btnStop.Location = New System.Drawing.Point(10, 80)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(70, 65)
        Me.btnStop.TabIndex = 10
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'panelVideo
        '
        Me.panelVideo.BackColor = System.Drawing.Color.Black
        Me.panelVideo.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelVideo.Location = New System.Drawing.Point(0, 0)
        Me.panelVideo.Name = "panelVideo"
        Me.panelVideo.Size = New System.Drawing.Size(284, 160)
        Me.panelVideo.TabIndex = 1
        '
        'UltraSplitter1
        '
        Me.UltraSplitter1.BackColor = System.Drawing.SystemColors.Control
        Me.UltraSplitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UltraSplitter1.Location = New System.Drawing.Point(0, 609)
        Me.UltraSplitter1.Name = "UltraSplitter1"
        Me.UltraSplitter1.RestoreExtent = 100
        Me.UltraSplitter1.Size = New System.Drawing.Size(1167, 6)
        Me.UltraSplitter1.TabIndex = 11
        '
        'UltraSplitter2
        '
        Me.UltraSplitter2.BackColor = System.Drawing.SystemColors.Control
        Me.UltraSplitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UltraSplitter2.Location = New System.Drawing.Point(0, 244)
        Me.UltraSplitter2.Name = "UltraSplitter2"
        Me.UltraSplitter2.RestoreExtent = 254
        Me.UltraSplitter2.Size = New System.Drawing.Size(1167, 6)
        Me.UltraSplitter2.TabIndex = 11
        '
        'pnlPreview
        '
        Me.pnlPreview.Controls.Add(Me.pnlPreviewControls)
        Me.pnlPreview.Controls.Add(Me.lblEndTime)
        Me.pnlPreview.Controls.Add(Me.lblStartTime)
        Me.pnlPreview.Controls.Add(Me.lblFileName)
        Me.pnlPreview.Controls.Add(Me.lblEnd)
        Me.pnlPreview.Controls.Add(Me.lblStart)
        Me.pnlPreview.Controls.Add(Me.lblFile)
        Me.pnlPreview.Controls.Add(Me.optionClip)
        Me.pnlPreview.Controls.Add(Me.optionFile)
        Me.pnlPreview.Controls.Add(Me.btPreview)
        Me.pnlPreview.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlPreview.Location = New System.Drawing.Point(0, 551)
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Size = New System.Drawing.Size(1167, 58)
        Me.pnlPreview.TabIndex = 12
        '
        'pnlPreviewControls
        '
        Me.pnlPreviewControls.Controls.Add(Me.btAdd)
        Me.pnlPreviewControls.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlPreviewControls.Location = New System.Drawing.Point(829, 0)
        Me.pnlPreviewControls.Name = "pnlPreviewControls"
        Me.pnlPreviewControls.Size = New System.Drawing.Size(338, 58)
        Me.pnlPreviewControls.TabIndex = 17
        '
        'btAdd
        '
        Me.btAdd.AcceptsFocus = False
        Appearance5.Image = CType(resources.GetObject("Appearance5.Image"), Object)
        Appearance5.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance5.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance5.TextHAlignAsString = "Center"
        Appearance5.TextVAlignAsString = "Middle"
        Me.btAdd.Appearance = Appearance5
        Me.btAdd.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3d
        Me.btAdd.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAdd.Location = New System.Drawing.Point(5, 7)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(47, 45)
        Me.btAdd.TabIndex = 9
        Me.btAdd.Text = "Add"
        Me.btAdd.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblEndTime
        '
        Me.lblEndTime.AutoSize = True
        Me.lblEndTime.Location = New System.Drawing.Point(354, 33)
        Me.lblEndTime.Name = "lblEndTime"
        Me.lblEndTime.Size = New System.Drawing.Size(98, 29)
        Me.lblEndTime.TabIndex = 16
        Me.lblEndTime.Text = "endtime"
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.Location = New System.Drawing.Point(245, 33)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(108, 29)
        Me.lblStartTime.TabIndex = 15
        Me.lblStartTime.Text = "starttime"
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFileName.Location = New System.Drawing.Point(245, 9)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(105, 31)
        Me.lblFileName.TabIndex = 14
        Me.lblFileName.Text = "filename"
        '
        'lblEnd
        '
        Me.lblEnd.AutoSize = True
        Me.lblEnd.Location = New System.Drawing.Point(316, 33)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(60, 29)
        Me.lblEnd.TabIndex = 13
        Me.lblEnd.Text = "End:"
        '
        'lblStart
        '
        Me.lblStart.AutoSize = True
        Me.lblStart.Location = New System.Drawing.Point(195, 33)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(72, 29)
        Me.lblStart.TabIndex = 12
        Me.lblStart.Text = "Start:"
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.Location = New System.Drawing.Point(195, 9)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(57, 29)
        Me.lblFile.TabIndex = 11
        Me.lblFile.Text = "File:"
        '
        'optionClip
        '
        Me.optionClip.AutoSize = True
        Me.optionClip.Location = New System.Drawing.Point(87, 31)
        Me.optionClip.Name = "optionClip"
        Me.optionClip.Size = New System.Drawing.Size(178, 33)
        Me.optionClip.TabIndex = 10
        Me.optionClip.Text = "Selected Clip"
        Me.optionClip.UseVisualStyleBackColor = True
        '
        'optionFile
        '
        Me.optionFile.AutoSize = True
        Me.optionFile.Checked = True
        Me.optionFile.Location = New System.Drawing.Point(87, 7)
        Me.optionFile.Name = "optionFile"
        Me.optionFile.Size = New System.Drawing.Size(149, 33)
        Me.optionFile.TabIndex = 9
        Me.optionFile.TabStop = True
        Me.optionFile.Text = "Entire File"
        Me.optionFile.UseVisualStyleBackColor = True
        '
        'btPreview
        '
        Me.btPreview.AcceptsFocus = False
        Appearance6.Image = CType(resources.GetObject("Appearance6.Image"), Object)
        Appearance6.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance6.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance6.TextHAlignAsString = "Center"
        Appearance6.TextVAlignAsString = "Middle"
        Me.btPreview.Appearance = Appearance6
        Me.btPreview.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3d
        Me.btPreview.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btPreview.Location = New System.Drawing.Point(7, 7)
        Me.btPreview.Name = "btPreview"
        Me.btPreview.Size = New System.Drawing.Size(47, 45)
        Me.btPreview.TabIndex = 8
        Me.btPreview.Text = "Preview"
        Me.btPreview.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.panelTopMain)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 74)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1167, 115)
        Me.Panel1.AutoSize = True
        Me.Panel1.TabIndex = 13
        '
        'panelTopMain
        '
        Me.panelTopMain.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panelTopMain.Controls.Add(Me.pnlTopLayout)
        Me.panelTopMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelTopMain.Location = New System.Drawing.Point(0, 0)
        Me.panelTopMain.Margin = New System.Windows.Forms.Padding(2)
        Me.panelTopMain.Name = "panelTopMain"
        Me.panelTopMain.Size = New System.Drawing.Size(1167, 115)
        Me.panelTopMain.AutoSize = True
        Me.panelTopMain.TabIndex = 3
        '
        'pnlTopLayout
        '
        Me.pnlTopLayout.ColumnCount = 6
        Me.pnlTopLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlTopLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.pnlTopLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.pnlTopLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.pnlTopLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 81.0!))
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
        Me.pnlTopLayout.Size = New System.Drawing.Size(1167, 115)
        Me.pnlTopLayout.AutoSize = True
        Me.pnlTopLayout.TabIndex = 29
        '
        'pnlTitles
        '
        Me.pnlTitles.Controls.Add(Me.lblFilePath)
        Me.pnlTitles.Controls.Add(Me.lblAnywhere)
        Me.pnlTitles.Controls.Add(Me.Label1)
        Me.pnlTitles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTitles.Location = New System.Drawing.Point(23, 3)
        Me.pnlTitles.Name = "pnlTitles"
        Me.pnlTitles.Size = New System.Drawing.Size(94, 110)
        Me.pnlTitles.TabIndex = 0
        '
        'lblFilePath
        '
        Me.lblFilePath.AutoSize = True
        Me.lblFilePath.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblFilePath.Location = New System.Drawing.Point(3, 46)
        Me.lblFilePath.Name = "lblFilePath"
        Me.lblFilePath.Size = New System.Drawing.Size(55, 15)
        Me.lblFilePath.TabIndex = 28
        Me.lblFilePath.Text = "File Path"
        Me.lblFilePath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAnywhere
        '
        Me.lblAnywhere.AutoSize = True
        Me.lblAnywhere.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblAnywhere.Location = New System.Drawing.Point(3, 11)
        Me.lblAnywhere.Name = "lblAnywhere"
        Me.lblAnywhere.Size = New System.Drawing.Size(30, 15)
        Me.lblAnywhere.TabIndex = 27
        Me.lblAnywhere.Text = "Any"
        Me.lblAnywhere.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.Location = New System.Drawing.Point(3, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 15)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "File Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSearch
        '
        Me.pnlSearch.Controls.Add(Me.txtFilePath)
        Me.pnlSearch.Controls.Add(Me.txtAnywhere)
        Me.pnlSearch.Controls.Add(Me.txtFileName)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSearch.Location = New System.Drawing.Point(120, 0)
        Me.pnlSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Size = New System.Drawing.Size(130, 110)
        Me.pnlSearch.TabIndex = 1
        '
        'txtFilePath
        '
        Me.txtFilePath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFilePath.Location = New System.Drawing.Point(0, 40)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(129, 28)
        Me.txtFilePath.TabIndex = 4
        '
        'txtAnywhere
        '
        Me.txtAnywhere.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAnywhere.Location = New System.Drawing.Point(0, 5)
        Me.txtAnywhere.Name = "txtAnywhere"
        Me.txtAnywhere.Size = New System.Drawing.Size(129, 28)
        Me.txtAnywhere.TabIndex = 3
        '
        'txtFileName
        '
        Me.txtFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFileName.Location = New System.Drawing.Point(0, 75)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(129, 28)
        Me.txtFileName.TabIndex = 5
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdClearFileName)
        Me.pnlButtons.Controls.Add(Me.cmdClearFilePath)
        Me.pnlButtons.Controls.Add(Me.cmdClearAnywhere)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlButtons.Location = New System.Drawing.Point(250, 0)
        Me.pnlButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(24, 110)
        Me.pnlButtons.TabIndex = 2
        '
        'cmdClearFileName
        '
        Appearance7.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance7.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.cmdClearFileName.Appearance = Appearance7
        Me.cmdClearFileName.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdClearFileName.Location = New System.Drawing.Point(0, 75)
        Me.cmdClearFileName.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdClearFileName.Name = "cmdClearFileName"
        Me.cmdClearFileName.ShowFocusRect = False
        Me.cmdClearFileName.ShowOutline = False
        Me.cmdClearFileName.Size = New System.Drawing.Size(21, 28)
        Me.cmdClearFileName.TabIndex = 31
        Me.cmdClearFileName.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.cmdClearFileName.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdClearFilePath
        '
        Appearance8.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance8.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.cmdClearFilePath.Appearance = Appearance8
        Me.cmdClearFilePath.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdClearFilePath.Location = New System.Drawing.Point(0, 40)
        Me.cmdClearFilePath.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdClearFilePath.Name = "cmdClearFilePath"
        Me.cmdClearFilePath.ShowFocusRect = False
        Me.cmdClearFilePath.ShowOutline = False
        Me.cmdClearFilePath.Size = New System.Drawing.Size(21, 28)
        Me.cmdClearFilePath.TabIndex = 30
        Me.cmdClearFilePath.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.cmdClearFilePath.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdClearAnywhere
        '
        Appearance9.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance9.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.cmdClearAnywhere.Appearance = Appearance9
        Me.cmdClearAnywhere.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdClearAnywhere.Location = New System.Drawing.Point(0, 5)
        Me.cmdClearAnywhere.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdClearAnywhere.Name = "cmdClearAnywhere"
        Me.cmdClearAnywhere.ShowFocusRect = False
        Me.cmdClearAnywhere.ShowOutline = False
        Me.cmdClearAnywhere.Size = New System.Drawing.Size(21, 28)
        Me.cmdClearAnywhere.TabIndex = 29
        Me.cmdClearAnywhere.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.cmdClearAnywhere.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'pnlReset
        '
        Me.pnlReset.Controls.Add(Me.cmdReset)
        Me.pnlReset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlReset.Location = New System.Drawing.Point(274, 0)
        Me.pnlReset.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlReset.Name = "pnlReset"
        Me.pnlReset.Size = New System.Drawing.Size(81, 110)
        Me.pnlReset.TabIndex = 3
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(0, 2)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(75, 23)
        Me.cmdReset.TabIndex = 7
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'pnlBody
        '
        Me.pnlBody.Controls.Add(Me.pnlVideoList)
        Me.pnlBody.Controls.Add(Me.UltraSplitter2)
        Me.pnlBody.Controls.Add(Me.iGridClips)
        Me.pnlBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBody.Location = New System.Drawing.Point(0, 148)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(1167, 403)
        Me.pnlBody.TabIndex = 14
        '
        'pnlVideoList
        '
        Me.pnlVideoList.Controls.Add(Me.iGridVid)
        Me.pnlVideoList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVideoList.Location = New System.Drawing.Point(0, 0)
        Me.pnlVideoList.Name = "pnlVideoList"
        Me.pnlVideoList.Size = New System.Drawing.Size(1167, 244)
        Me.pnlVideoList.TabIndex = 12
        '
        'iGridVid
        '
        Me.iGridVid.DefaultAutoGroupRow.Height = 30
        Me.iGridVid.DefaultRow.Height = 30
        Me.iGridVid.DefaultRow.NormalCellHeight = 30
        Me.iGridVid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.iGridVid.Header.Height = 32
        Me.iGridVid.Location = New System.Drawing.Point(0, 0)
        Me.iGridVid.Name = "iGridVid"
        Me.iGridVid.Size = New System.Drawing.Size(1167, 244)
        Me.iGridVid.TabIndex = 11
        '
        'iGridClips
        '
        Me.iGridClips.DefaultAutoGroupRow.Height = 30
        Me.iGridClips.DefaultCol.CellStyle = Me.IGrid2DefaultCellStyle
        Me.iGridClips.DefaultCol.ColHdrStyle = Me.IGrid2DefaultColHdrStyle
        Me.iGridClips.DefaultRow.Height = 30
        Me.iGridClips.DefaultRow.NormalCellHeight = 30
        Me.iGridClips.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.iGridClips.Header.Height = 32
        Me.iGridClips.Location = New System.Drawing.Point(0, 250)
        Me.iGridClips.Name = "iGridClips"
        Me.iGridClips.Size = New System.Drawing.Size(1167, 153)
        Me.iGridClips.TabIndex = 0
        '
        'ImageListBusy
        '
        Me.ImageListBusy.ImageStream = CType(resources.GetObject("ImageListBusy.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBusy.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListBusy.Images.SetKeyName(0, "busy_ready.png")
        Me.ImageListBusy.Images.SetKeyName(1, "busy_busy.png")
        '
        'tmrRequests
        '
        '
        'frmVideoBrowse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1167, 817)
        Me.Controls.Add(Me.pnlBody)
        Me.Controls.Add(Me.pnlPreview)
        Me.Controls.Add(Me.UltraSplitter1)
        Me.Controls.Add(Me.pnlFooter)
        Me.Controls.Add(Me.statusBottom)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "frmVideoBrowse"
        Me.Text = "Video Source Files"
        Me.statusBottom.ResumeLayout(False)
        Me.statusBottom.PerformLayout()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlFooter.ResumeLayout(False)
        Me.pnlFooterControls.ResumeLayout(False)
        Me.pnlPreview.ResumeLayout(False)
        Me.pnlPreview.PerformLayout()
        Me.pnlPreviewControls.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.panelTopMain.ResumeLayout(False)
        Me.pnlTopLayout.ResumeLayout(False)
        Me.pnlTitles.ResumeLayout(False)
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlSearch.PerformLayout()
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlReset.ResumeLayout(False)
        Me.pnlBody.ResumeLayout(False)
        Me.pnlVideoList.ResumeLayout(False)
        CType(Me.iGridVid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iGridClips, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents statusBottom As System.Windows.Forms.StatusStrip
    Friend WithEvents imgList32 As System.Windows.Forms.ImageList
    Friend WithEvents pnlTop As TableLayoutPanel
    Friend WithEvents btnExit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents MediaTimer As Timer
    Friend WithEvents sbStatus As ToolStripStatusLabel
    Friend WithEvents sbPosition As ToolStripStatusLabel
    Friend WithEvents sbDuration As ToolStripStatusLabel
    Friend WithEvents btnRescan As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnScan As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlFooter As Panel
    Friend WithEvents panelVideo As Panel
    Friend WithEvents UltraSplitter1 As Infragistics.Win.Misc.UltraSplitter
    Friend WithEvents UltraSplitter2 As Infragistics.Win.Misc.UltraSplitter
    Friend WithEvents pnlFooterControls As Panel
    Friend WithEvents pbProgress As PlayProgressBar4.PlayProgressBar4
    Friend WithEvents btnStop As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlPreview As Panel
    Friend WithEvents btPreview As Infragistics.Win.Misc.UltraButton
    Friend WithEvents optionClip As RadioButton
    Friend WithEvents optionFile As RadioButton
    Friend WithEvents lblStart As Label
    Friend WithEvents lblFile As Label
    Friend WithEvents lblFileName As Label
    Friend WithEvents lblEnd As Label
    Friend WithEvents lblEndTime As Label
    Friend WithEvents lblStartTime As Label
    Friend WithEvents pnlPreviewControls As Panel
    Friend WithEvents btAdd As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Panel1 As Panel
    Friend WithEvents panelTopMain As Panel
    Friend WithEvents pnlTopLayout As TableLayoutPanel
    Friend WithEvents pnlTitles As Panel
    Friend WithEvents lblFilePath As Label
    Friend WithEvents lblAnywhere As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents pnlSearch As Panel
    Friend WithEvents txtFilePath As TextBox
    Friend WithEvents txtAnywhere As TextBox
    Friend WithEvents txtFileName As TextBox
    Friend WithEvents pnlButtons As Panel
    Friend WithEvents cmdClearFileName As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClearFilePath As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClearAnywhere As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlReset As Panel
    Friend WithEvents cmdReset As Button
    Friend WithEvents pnlBody As Panel
    Friend WithEvents iGridClips As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents IGrid2DefaultCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents IGrid2DefaultColHdrStyle As TenTec.Windows.iGridLib.iGColHdrStyle
    Friend WithEvents sbBusy As ToolStripStatusLabel
    Friend WithEvents ImageListBusy As ImageList
    Friend WithEvents sbText As ToolStripStatusLabel
    Friend WithEvents tmrRequests As Timer
    Friend WithEvents pnlVideoList As Panel
    Friend WithEvents iGridVid As TenTec.Windows.iGridLib.iGrid

End Class
End Namespace
