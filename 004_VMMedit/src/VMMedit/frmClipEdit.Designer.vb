Namespace VMMedit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmClipEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.pnlVideo = New System.Windows.Forms.Panel()
        Me.pnlTimeline = New TimelinePanel()
        Me.trackPosition = New System.Windows.Forms.TrackBar()
        Me.lblPosition = New System.Windows.Forms.Label()
        Me.btPlay = New Infragistics.Win.Misc.UltraButton()
        Me.btStepBack = New Infragistics.Win.Misc.UltraButton()
        Me.btStepFwd = New Infragistics.Win.Misc.UltraButton()
        Me.btBack5 = New Infragistics.Win.Misc.UltraButton()
        Me.btFwd5 = New Infragistics.Win.Misc.UltraButton()
        Me.grpStart = New System.Windows.Forms.GroupBox()
        Me.lblStartMs = New System.Windows.Forms.Label()
        Me.lblStartSec = New System.Windows.Forms.Label()
        Me.lblStartMin = New System.Windows.Forms.Label()
        Me.btGoStart = New Infragistics.Win.Misc.UltraButton()
        Me.btSetStart = New Infragistics.Win.Misc.UltraButton()
        Me.txtStartMs = New System.Windows.Forms.TextBox()
        Me.txtStartSeconds = New System.Windows.Forms.TextBox()
        Me.txtStartMinutes = New System.Windows.Forms.TextBox()
        Me.grpEnd = New System.Windows.Forms.GroupBox()
        Me.lblEndMs = New System.Windows.Forms.Label()
        Me.lblEndSec = New System.Windows.Forms.Label()
        Me.lblEndMin = New System.Windows.Forms.Label()
        Me.btGoEnd = New Infragistics.Win.Misc.UltraButton()
        Me.btSetEnd = New Infragistics.Win.Misc.UltraButton()
        Me.txtEndMs = New System.Windows.Forms.TextBox()
        Me.txtEndSeconds = New System.Windows.Forms.TextBox()
        Me.txtEndMinutes = New System.Windows.Forms.TextBox()
        Me.lblLength = New System.Windows.Forms.Label()
        Me.btPlayClip = New Infragistics.Win.Misc.UltraButton()
        Me.btReset = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.sbStart = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbEnd = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbLength = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbFull = New System.Windows.Forms.ToolStripStatusLabel()
        CType(Me.trackPosition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpStart.SuspendLayout()
        Me.grpEnd.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlVideo
        '
        Me.pnlVideo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlVideo.BackColor = System.Drawing.Color.Black
        Me.pnlVideo.Location = New System.Drawing.Point(12, 12)
        Me.pnlVideo.Name = "pnlVideo"
        Me.pnlVideo.Size = New System.Drawing.Size(736, 367)
        Me.pnlVideo.TabIndex = 0
        '
        'pnlTimeline
        '
        Me.pnlTimeline.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTimeline.Location = New System.Drawing.Point(12, 383)
        Me.pnlTimeline.Name = "pnlTimeline"
        Me.pnlTimeline.Size = New System.Drawing.Size(736, 30)
        Me.pnlTimeline.TabIndex = 16
        '
        'trackPosition
        '
        Me.trackPosition.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trackPosition.Location = New System.Drawing.Point(12, 415)
        Me.trackPosition.Name = "trackPosition"
        Me.trackPosition.Size = New System.Drawing.Size(736, 45)
        Me.trackPosition.TabIndex = 1
        Me.trackPosition.TickFrequency = 10000
        Me.trackPosition.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'lblPosition
        '
        Me.lblPosition.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPosition.Location = New System.Drawing.Point(498, 466)
        Me.lblPosition.Name = "lblPosition"
        Me.lblPosition.Size = New System.Drawing.Size(250, 30)
        Me.lblPosition.TabIndex = 7
        Me.lblPosition.Text = "0:00.000 / 0:00.000"
        Me.lblPosition.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btPlay
        '
        Me.btPlay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btPlay.Location = New System.Drawing.Point(12, 466)
        Me.btPlay.Name = "btPlay"
        Me.btPlay.Size = New System.Drawing.Size(80, 30)
        Me.btPlay.TabIndex = 2
        Me.btPlay.Text = "Play"
        '
        'btStepBack
        '
        Me.btStepBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btStepBack.Location = New System.Drawing.Point(104, 466)
        Me.btStepBack.Name = "btStepBack"
        Me.btStepBack.Size = New System.Drawing.Size(80, 30)
        Me.btStepBack.TabIndex = 3
        Me.btStepBack.Text = "< Frame"
        '
        'btStepFwd
        '
        Me.btStepFwd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btStepFwd.Location = New System.Drawing.Point(190, 466)
        Me.btStepFwd.Name = "btStepFwd"
        Me.btStepFwd.Size = New System.Drawing.Size(80, 30)
        Me.btStepFwd.TabIndex = 4
        Me.btStepFwd.Text = "Frame >"
        '
        'btBack5
        '
        Me.btBack5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btBack5.Location = New System.Drawing.Point(282, 466)
        Me.btBack5.Name = "btBack5"
        Me.btBack5.Size = New System.Drawing.Size(60, 30)
        Me.btBack5.TabIndex = 5
        Me.btBack5.Text = "-5s"
        '
        'btFwd5
        '
        Me.btFwd5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btFwd5.Location = New System.Drawing.Point(348, 466)
        Me.btFwd5.Name = "btFwd5"
        Me.btFwd5.Size = New System.Drawing.Size(60, 30)
        Me.btFwd5.TabIndex = 6
        Me.btFwd5.Text = "+5s"
        '
        'grpStart
        '
        Me.grpStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpStart.Controls.Add(Me.lblStartMs)
        Me.grpStart.Controls.Add(Me.lblStartSec)
        Me.grpStart.Controls.Add(Me.lblStartMin)
        Me.grpStart.Controls.Add(Me.btGoStart)
        Me.grpStart.Controls.Add(Me.btSetStart)
        Me.grpStart.Controls.Add(Me.txtStartMs)
        Me.grpStart.Controls.Add(Me.txtStartSeconds)
        Me.grpStart.Controls.Add(Me.txtStartMinutes)
        Me.grpStart.Location = New System.Drawing.Point(12, 506)
        Me.grpStart.Name = "grpStart"
        Me.grpStart.Size = New System.Drawing.Size(300, 80)
        Me.grpStart.TabIndex = 8
        Me.grpStart.TabStop = False
        Me.grpStart.Text = "Start"
        '
        'txtStartMinutes
        '
        Me.txtStartMinutes.Location = New System.Drawing.Point(12, 24)
        Me.txtStartMinutes.MaxLength = 4
        Me.txtStartMinutes.Name = "txtStartMinutes"
        Me.txtStartMinutes.Size = New System.Drawing.Size(42, 22)
        Me.txtStartMinutes.TabIndex = 0
        Me.txtStartMinutes.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtStartSeconds
        '
        Me.txtStartSeconds.Location = New System.Drawing.Point(60, 24)
        Me.txtStartSeconds.MaxLength = 3
        Me.txtStartSeconds.Name = "txtStartSeconds"
        Me.txtStartSeconds.Size = New System.Drawing.Size(42, 22)
        Me.txtStartSeconds.TabIndex = 1
        Me.txtStartSeconds.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtStartMs
        '
        Me.txtStartMs.Location = New System.Drawing.Point(108, 24)
        Me.txtStartMs.MaxLength = 4
        Me.txtStartMs.Name = "txtStartMs"
        Me.txtStartMs.Size = New System.Drawing.Size(42, 22)
        Me.txtStartMs.TabIndex = 2
        Me.txtStartMs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblStartMin
        '
        Me.lblStartMin.Location = New System.Drawing.Point(12, 50)
        Me.lblStartMin.Name = "lblStartMin"
        Me.lblStartMin.Size = New System.Drawing.Size(42, 18)
        Me.lblStartMin.TabIndex = 5
        Me.lblStartMin.Text = "min"
        Me.lblStartMin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStartSec
        '
        Me.lblStartSec.Location = New System.Drawing.Point(60, 50)
        Me.lblStartSec.Name = "lblStartSec"
        Me.lblStartSec.Size = New System.Drawing.Size(42, 18)
        Me.lblStartSec.TabIndex = 6
        Me.lblStartSec.Text = "sec"
        Me.lblStartSec.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStartMs
        '
        Me.lblStartMs.Location = New System.Drawing.Point(108, 50)
        Me.lblStartMs.Name = "lblStartMs"
        Me.lblStartMs.Size = New System.Drawing.Size(42, 18)
        Me.lblStartMs.TabIndex = 7
        Me.lblStartMs.Text = "ms"
        Me.lblStartMs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btSetStart
        '
        Me.btSetStart.Location = New System.Drawing.Point(166, 18)
        Me.btSetStart.Name = "btSetStart"
        Me.btSetStart.Size = New System.Drawing.Size(122, 26)
        Me.btSetStart.TabIndex = 3
        Me.btSetStart.Text = "Set to Current"
        '
        'btGoStart
        '
        Me.btGoStart.Location = New System.Drawing.Point(166, 47)
        Me.btGoStart.Name = "btGoStart"
        Me.btGoStart.Size = New System.Drawing.Size(122, 26)
        Me.btGoStart.TabIndex = 4
        Me.btGoStart.Text = "Go to Start"
        '
        'grpEnd
        '
        Me.grpEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpEnd.Controls.Add(Me.lblEndMs)
        Me.grpEnd.Controls.Add(Me.lblEndSec)
        Me.grpEnd.Controls.Add(Me.lblEndMin)
        Me.grpEnd.Controls.Add(Me.btGoEnd)
        Me.grpEnd.Controls.Add(Me.btSetEnd)
        Me.grpEnd.Controls.Add(Me.txtEndMs)
        Me.grpEnd.Controls.Add(Me.txtEndSeconds)
        Me.grpEnd.Controls.Add(Me.txtEndMinutes)
        Me.grpEnd.Location = New System.Drawing.Point(448, 506)
        Me.grpEnd.Name = "grpEnd"
        Me.grpEnd.Size = New System.Drawing.Size(300, 80)
        Me.grpEnd.TabIndex = 9
        Me.grpEnd.TabStop = False
        Me.grpEnd.Text = "End"
        '
        'txtEndMinutes
        '
        Me.txtEndMinutes.Location = New System.Drawing.Point(12, 24)
        Me.txtEndMinutes.MaxLength = 4
        Me.txtEndMinutes.Name = "txtEndMinutes"
        Me.txtEndMinutes.Size = New System.Drawing.Size(42, 22)
        Me.txtEndMinutes.TabIndex = 0
        Me.txtEndMinutes.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtEndSeconds
        '
        Me.txtEndSeconds.Location = New System.Drawing.Point(60, 24)
        Me.txtEndSeconds.MaxLength = 3
        Me.txtEndSeconds.Name = "txtEndSeconds"
        Me.txtEndSeconds.Size = New System.Drawing.Size(42, 22)
        Me.txtEndSeconds.TabIndex = 1
        Me.txtEndSeconds.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtEndMs
        '
        Me.txtEndMs.Location = New System.Drawing.Point(108, 24)
        Me.txtEndMs.MaxLength = 4
        Me.txtEndMs.Name = "txtEndMs"
        Me.txtEndMs.Size = New System.Drawing.Size(42, 22)
        Me.txtEndMs.TabIndex = 2
        Me.txtEndMs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblEndMin
        '
        Me.lblEndMin.Location = New System.Drawing.Point(12, 50)
        Me.lblEndMin.Name = "lblEndMin"
        Me.lblEndMin.Size = New System.Drawing.Size(42, 18)
        Me.lblEndMin.TabIndex = 5
        Me.lblEndMin.Text = "min"
        Me.lblEndMin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEndSec
        '
        Me.lblEndSec.Location = New System.Drawing.Point(60, 50)
        Me.lblEndSec.Name = "lblEndSec"
        Me.lblEndSec.Size = New System.Drawing.Size(42, 18)
        Me.lblEndSec.TabIndex = 6
        Me.lblEndSec.Text = "sec"
        Me.lblEndSec.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEndMs
        '
        Me.lblEndMs.Location = New System.Drawing.Point(108, 50)
        Me.lblEndMs.Name = "lblEndMs"
        Me.lblEndMs.Size = New System.Drawing.Size(42, 18)
        Me.lblEndMs.TabIndex = 7
        Me.lblEndMs.Text = "ms"
        Me.lblEndMs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btSetEnd
        '
        Me.btSetEnd.Location = New System.Drawing.Point(166, 18)
        Me.btSetEnd.Name = "btSetEnd"
        Me.btSetEnd.Size = New System.Drawing.Size(122, 26)
        Me.btSetEnd.TabIndex = 3
        Me.btSetEnd.Text = "Set to Current"
        '
        'btGoEnd
        '
        Me.btGoEnd.Location = New System.Drawing.Point(166, 47)
        Me.btGoEnd.Name = "btGoEnd"
        Me.btGoEnd.Size = New System.Drawing.Size(122, 26)
        Me.btGoEnd.TabIndex = 4
        Me.btGoEnd.Text = "Go to End"
        '
        'lblLength
        '
        Me.lblLength.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblLength.Location = New System.Drawing.Point(318, 512)
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Size = New System.Drawing.Size(124, 20)
        Me.lblLength.TabIndex = 10
        Me.lblLength.Text = "Length 0:00.000"
        Me.lblLength.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btPlayClip
        '
        Me.btPlayClip.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btPlayClip.Location = New System.Drawing.Point(330, 540)
        Me.btPlayClip.Name = "btPlayClip"
        Me.btPlayClip.Size = New System.Drawing.Size(100, 30)
        Me.btPlayClip.TabIndex = 11
        Me.btPlayClip.Text = "Play Clip"
        '
        'btReset
        '
        Me.btReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btReset.Location = New System.Drawing.Point(12, 598)
        Me.btReset.Name = "btReset"
        Me.btReset.Size = New System.Drawing.Size(110, 32)
        Me.btReset.TabIndex = 12
        Me.btReset.Text = "Reset"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(568, 598)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(85, 32)
        Me.cmdOK.TabIndex = 13
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(663, 598)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(85, 32)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "Cancel"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbStart, Me.sbEnd, Me.sbLength, Me.sbFull})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 640)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(760, 22)
        Me.StatusStrip1.TabIndex = 15
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'sbStart
        '
        Me.sbStart.Name = "sbStart"
        Me.sbStart.Size = New System.Drawing.Size(30, 17)
        Me.sbStart.Text = "start"
        '
        'sbEnd
        '
        Me.sbEnd.Name = "sbEnd"
        Me.sbEnd.Size = New System.Drawing.Size(27, 17)
        Me.sbEnd.Text = "end"
        '
        'sbLength
        '
        Me.sbLength.Name = "sbLength"
        Me.sbLength.Size = New System.Drawing.Size(41, 17)
        Me.sbLength.Text = "length"
        '
        'sbFull
        '
        Me.sbFull.Name = "sbFull"
        Me.sbFull.Size = New System.Drawing.Size(24, 17)
        Me.sbFull.Text = "full"
        '
        'frmClipEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(760, 662)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.btReset)
        Me.Controls.Add(Me.btPlayClip)
        Me.Controls.Add(Me.lblLength)
        Me.Controls.Add(Me.grpEnd)
        Me.Controls.Add(Me.grpStart)
        Me.Controls.Add(Me.lblPosition)
        Me.Controls.Add(Me.btFwd5)
        Me.Controls.Add(Me.btBack5)
        Me.Controls.Add(Me.btStepFwd)
        Me.Controls.Add(Me.btStepBack)
        Me.Controls.Add(Me.btPlay)
        Me.Controls.Add(Me.trackPosition)
        Me.Controls.Add(Me.pnlTimeline)
        Me.Controls.Add(Me.pnlVideo)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(776, 560)
        Me.Name = "frmClipEdit"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Set Time Markers"
        CType(Me.trackPosition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpStart.ResumeLayout(False)
        Me.grpStart.PerformLayout()
        Me.grpEnd.ResumeLayout(False)
        Me.grpEnd.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pnlVideo As System.Windows.Forms.Panel
    Friend WithEvents pnlTimeline As TimelinePanel
    Friend WithEvents trackPosition As System.Windows.Forms.TrackBar
    Friend WithEvents lblPosition As System.Windows.Forms.Label
    Friend WithEvents btPlay As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btStepBack As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btStepFwd As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btBack5 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btFwd5 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents grpStart As System.Windows.Forms.GroupBox
    Friend WithEvents lblStartMs As System.Windows.Forms.Label
    Friend WithEvents lblStartSec As System.Windows.Forms.Label
    Friend WithEvents lblStartMin As System.Windows.Forms.Label
    Friend WithEvents btGoStart As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btSetStart As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtStartMs As System.Windows.Forms.TextBox
    Friend WithEvents txtStartSeconds As System.Windows.Forms.TextBox
    Friend WithEvents txtStartMinutes As System.Windows.Forms.TextBox
    Friend WithEvents grpEnd As System.Windows.Forms.GroupBox
    Friend WithEvents lblEndMs As System.Windows.Forms.Label
    Friend WithEvents lblEndSec As System.Windows.Forms.Label
    Friend WithEvents lblEndMin As System.Windows.Forms.Label
    Friend WithEvents btGoEnd As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btSetEnd As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtEndMs As System.Windows.Forms.TextBox
    Friend WithEvents txtEndSeconds As System.Windows.Forms.TextBox
    Friend WithEvents txtEndMinutes As System.Windows.Forms.TextBox
    Friend WithEvents lblLength As System.Windows.Forms.Label
    Friend WithEvents btPlayClip As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btReset As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents sbStart As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sbEnd As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sbLength As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sbFull As System.Windows.Forms.ToolStripStatusLabel
End Class
End Namespace
