Namespace VMMedit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVideoAnalyze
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVideoAnalyze))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.sbText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.sbProgress = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.lblProgressInfo = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblStatusInfo = New System.Windows.Forms.Label()
        Me.chkForceScan = New System.Windows.Forms.CheckBox()
        Me.lblScanProgress = New System.Windows.Forms.Label()
        Me.chkAnalyzeLength = New System.Windows.Forms.CheckBox()
        Me.panelTop = New System.Windows.Forms.Panel()
        Me.lblLine2 = New System.Windows.Forms.Label()
        Me.lblSubTitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1.SuspendLayout()
        Me.panelTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbText})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 301)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(511, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'sbText
        '
        Me.sbText.Name = "sbText"
        Me.sbText.Size = New System.Drawing.Size(13, 17)
        Me.sbText.Text = "0"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(403, 254)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(65, 28)
        Me.cmdCancel.TabIndex = 18
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(334, 254)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(65, 28)
        Me.cmdOK.TabIndex = 17
        Me.cmdOK.Text = "Scan"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'sbProgress
        '
        Me.sbProgress.Location = New System.Drawing.Point(46, 218)
        Me.sbProgress.Name = "sbProgress"
        Me.sbProgress.Size = New System.Drawing.Size(422, 23)
        Me.sbProgress.TabIndex = 16
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(104, 119)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(13, 13)
        Me.lblProgress.TabIndex = 22
        Me.lblProgress.Text = "0"
        '
        'lblProgressInfo
        '
        Me.lblProgressInfo.AutoSize = True
        Me.lblProgressInfo.Location = New System.Drawing.Point(43, 119)
        Me.lblProgressInfo.Name = "lblProgressInfo"
        Me.lblProgressInfo.Size = New System.Drawing.Size(53, 13)
        Me.lblProgressInfo.TabIndex = 21
        Me.lblProgressInfo.Text = "Progress:"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(104, 96)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(13, 13)
        Me.lblStatus.TabIndex = 20
        Me.lblStatus.Text = "0"
        '
        'lblStatusInfo
        '
        Me.lblStatusInfo.AutoSize = True
        Me.lblStatusInfo.Location = New System.Drawing.Point(43, 96)
        Me.lblStatusInfo.Name = "lblStatusInfo"
        Me.lblStatusInfo.Size = New System.Drawing.Size(42, 13)
        Me.lblStatusInfo.TabIndex = 19
        Me.lblStatusInfo.Text = "Status:"
        '
        'chkForceScan
        '
        Me.chkForceScan.AutoSize = True
        Me.chkForceScan.Location = New System.Drawing.Point(46, 190)
        Me.chkForceScan.Name = "chkForceScan"
        Me.chkForceScan.Size = New System.Drawing.Size(151, 17)
        Me.chkForceScan.TabIndex = 24
        Me.chkForceScan.Text = "Force all tracks to analyze"
        Me.ToolTip1.SetToolTip(Me.chkForceScan, "Tracks are skipped when the modified timestamp of the file matches the database. " & _
        " Check this box to reload all file data.")
        Me.chkForceScan.UseVisualStyleBackColor = True
        '
        'lblScanProgress
        '
        Me.lblScanProgress.AutoSize = True
        Me.lblScanProgress.Location = New System.Drawing.Point(43, 262)
        Me.lblScanProgress.Name = "lblScanProgress"
        Me.lblScanProgress.Size = New System.Drawing.Size(117, 13)
        Me.lblScanProgress.TabIndex = 25
        Me.lblScanProgress.Text = "0 processed, 0 skipped"
        '
        'chkAnalyzeLength
        '
        Me.chkAnalyzeLength.AutoSize = True
        Me.chkAnalyzeLength.Checked = True
        Me.chkAnalyzeLength.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAnalyzeLength.Location = New System.Drawing.Point(46, 167)
        Me.chkAnalyzeLength.Name = "chkAnalyzeLength"
        Me.chkAnalyzeLength.Size = New System.Drawing.Size(159, 17)
        Me.chkAnalyzeLength.TabIndex = 26
        Me.chkAnalyzeLength.Text = "Analyze files for play length"
        Me.ToolTip1.SetToolTip(Me.chkAnalyzeLength, "Some compression formats require the file data to be previewed to determine file " & _
        "length.  Check this box to analyze file length.")
        Me.chkAnalyzeLength.UseVisualStyleBackColor = True
        '
        'panelTop
        '
        Me.panelTop.BackColor = System.Drawing.Color.White
        Me.panelTop.Controls.Add(Me.lblLine2)
        Me.panelTop.Controls.Add(Me.lblSubTitle)
        Me.panelTop.Controls.Add(Me.lblTitle)
        Me.panelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelTop.Location = New System.Drawing.Point(0, 0)
        Me.panelTop.Name = "panelTop"
        Me.panelTop.Size = New System.Drawing.Size(511, 72)
        Me.panelTop.TabIndex = 37
        '
        'lblLine2
        '
        Me.lblLine2.BackColor = System.Drawing.Color.DimGray
        Me.lblLine2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblLine2.Location = New System.Drawing.Point(0, 71)
        Me.lblLine2.Name = "lblLine2"
        Me.lblLine2.Size = New System.Drawing.Size(511, 1)
        Me.lblLine2.TabIndex = 12
        '
        'lblSubTitle
        '
        Me.lblSubTitle.Location = New System.Drawing.Point(43, 41)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(425, 20)
        Me.lblSubTitle.TabIndex = 1
        Me.lblSubTitle.Text = "Analyze files for meta data and playback properties."
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(23, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(465, 23)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Analyze Video Files"
        '
        'frmVideoAnalyze
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(511, 323)
        Me.Controls.Add(Me.panelTop)
        Me.Controls.Add(Me.chkAnalyzeLength)
        Me.Controls.Add(Me.lblScanProgress)
        Me.Controls.Add(Me.chkForceScan)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.lblProgressInfo)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblStatusInfo)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.sbProgress)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVideoAnalyze"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Analyze Video Files"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.panelTop.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents sbText As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents sbProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents lblProgressInfo As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblStatusInfo As System.Windows.Forms.Label
    Friend WithEvents chkForceScan As System.Windows.Forms.CheckBox
    Friend WithEvents lblScanProgress As System.Windows.Forms.Label
    Friend WithEvents chkAnalyzeLength As System.Windows.Forms.CheckBox
    Friend WithEvents panelTop As System.Windows.Forms.Panel
    Friend WithEvents lblLine2 As System.Windows.Forms.Label
    Friend WithEvents lblSubTitle As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
End Namespace
