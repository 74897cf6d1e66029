Namespace VMMedit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVideoTimeEdit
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.sbStart = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbEnd = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbLength = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbFull = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblMinutes = New System.Windows.Forms.Label()
        Me.lblSeconds = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.lblEndTime = New System.Windows.Forms.Label()
        Me.txtStartMinutes = New System.Windows.Forms.TextBox()
        Me.txtStartSeconds = New System.Windows.Forms.TextBox()
        Me.txtStartMs = New System.Windows.Forms.TextBox()
        Me.txtEndMs = New System.Windows.Forms.TextBox()
        Me.txtEndSeconds = New System.Windows.Forms.TextBox()
        Me.txtEndMinutes = New System.Windows.Forms.TextBox()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(12, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(445, 42)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Select video clip start and end times"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbStart, Me.sbEnd, Me.sbLength, Me.sbFull})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 373)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(475, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 1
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
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(57, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Start Time"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(258, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(154, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "End Time"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMinutes
        '
        Me.lblMinutes.Location = New System.Drawing.Point(184, 133)
        Me.lblMinutes.Name = "lblMinutes"
        Me.lblMinutes.Size = New System.Drawing.Size(100, 23)
        Me.lblMinutes.TabIndex = 6
        Me.lblMinutes.Text = "Minutes"
        Me.lblMinutes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSeconds
        '
        Me.lblSeconds.Location = New System.Drawing.Point(184, 168)
        Me.lblSeconds.Name = "lblSeconds"
        Me.lblSeconds.Size = New System.Drawing.Size(100, 23)
        Me.lblSeconds.TabIndex = 7
        Me.lblSeconds.Text = "Seconds"
        Me.lblSeconds.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(184, 203)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 23)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Ms"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(136, 288)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 39)
        Me.cmdOK.TabIndex = 9
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(261, 288)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 39)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "Cancel"
        '
        'lblStartTime
        '
        Me.lblStartTime.Location = New System.Drawing.Point(57, 96)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(154, 16)
        Me.lblStartTime.TabIndex = 11
        Me.lblStartTime.Text = "0:00.000"
        Me.lblStartTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEndTime
        '
        Me.lblEndTime.Location = New System.Drawing.Point(258, 96)
        Me.lblEndTime.Name = "lblEndTime"
        Me.lblEndTime.Size = New System.Drawing.Size(154, 16)
        Me.lblEndTime.TabIndex = 12
        Me.lblEndTime.Text = "0:00.000"
        Me.lblEndTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtStartMinutes
        '
        Me.txtStartMinutes.Location = New System.Drawing.Point(112, 133)
        Me.txtStartMinutes.MaxLength = 4
        Me.txtStartMinutes.Name = "txtStartMinutes"
        Me.txtStartMinutes.Size = New System.Drawing.Size(42, 22)
        Me.txtStartMinutes.TabIndex = 13
        Me.txtStartMinutes.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtStartSeconds
        '
        Me.txtStartSeconds.Location = New System.Drawing.Point(112, 169)
        Me.txtStartSeconds.MaxLength = 3
        Me.txtStartSeconds.Name = "txtStartSeconds"
        Me.txtStartSeconds.Size = New System.Drawing.Size(42, 22)
        Me.txtStartSeconds.TabIndex = 14
        Me.txtStartSeconds.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtStartMs
        '
        Me.txtStartMs.Location = New System.Drawing.Point(112, 204)
        Me.txtStartMs.MaxLength = 4
        Me.txtStartMs.Name = "txtStartMs"
        Me.txtStartMs.Size = New System.Drawing.Size(42, 22)
        Me.txtStartMs.TabIndex = 15
        Me.txtStartMs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtEndMs
        '
        Me.txtEndMs.Location = New System.Drawing.Point(310, 204)
        Me.txtEndMs.MaxLength = 4
        Me.txtEndMs.Name = "txtEndMs"
        Me.txtEndMs.Size = New System.Drawing.Size(42, 22)
        Me.txtEndMs.TabIndex = 18
        Me.txtEndMs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtEndSeconds
        '
        Me.txtEndSeconds.Location = New System.Drawing.Point(310, 169)
        Me.txtEndSeconds.MaxLength = 3
        Me.txtEndSeconds.Name = "txtEndSeconds"
        Me.txtEndSeconds.Size = New System.Drawing.Size(42, 22)
        Me.txtEndSeconds.TabIndex = 17
        Me.txtEndSeconds.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtEndMinutes
        '
        Me.txtEndMinutes.Location = New System.Drawing.Point(310, 133)
        Me.txtEndMinutes.MaxLength = 4
        Me.txtEndMinutes.Name = "txtEndMinutes"
        Me.txtEndMinutes.Size = New System.Drawing.Size(42, 22)
        Me.txtEndMinutes.TabIndex = 16
        Me.txtEndMinutes.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmVideoTimeEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(475, 395)
        Me.Controls.Add(Me.txtEndMs)
        Me.Controls.Add(Me.txtEndSeconds)
        Me.Controls.Add(Me.txtEndMinutes)
        Me.Controls.Add(Me.txtStartMs)
        Me.Controls.Add(Me.txtStartSeconds)
        Me.Controls.Add(Me.txtStartMinutes)
        Me.Controls.Add(Me.lblEndTime)
        Me.Controls.Add(Me.lblStartTime)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblSeconds)
        Me.Controls.Add(Me.lblMinutes)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.lblTitle)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmVideoTimeEdit"
        Me.ShowInTaskbar = False
        Me.Text = "Set Time Markers"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents sbLength As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sbStart As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sbEnd As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblMinutes As System.Windows.Forms.Label
    Friend WithEvents lblSeconds As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents lblEndTime As System.Windows.Forms.Label
    Friend WithEvents txtStartMinutes As System.Windows.Forms.TextBox
    Friend WithEvents txtStartSeconds As System.Windows.Forms.TextBox
    Friend WithEvents txtStartMs As System.Windows.Forms.TextBox
    Friend WithEvents txtEndMs As System.Windows.Forms.TextBox
    Friend WithEvents txtEndSeconds As System.Windows.Forms.TextBox
    Friend WithEvents txtEndMinutes As System.Windows.Forms.TextBox
    Friend WithEvents sbFull As System.Windows.Forms.ToolStripStatusLabel
End Class
End Namespace
