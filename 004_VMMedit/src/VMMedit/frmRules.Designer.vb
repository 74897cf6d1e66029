Namespace VMMedit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRules
    Inherits System.Windows.Forms.Form

    'Form explicitly overrides Dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRules))
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.pnlPreview = New System.Windows.Forms.Panel()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.lstFiles = New System.Windows.Forms.ListBox()
        Me.lblFIleName = New System.Windows.Forms.Label()
        Me.lblRulePreview = New System.Windows.Forms.Label()
        Me.pnlTools = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btClear = New System.Windows.Forms.ToolStripButton()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.iGridRules = New TenTec.Windows.iGridLib.iGrid()
        Me.IGrid1DefaultCellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
        Me.IGrid1DefaultColHdrStyle = New TenTec.Windows.iGridLib.iGColHdrStyle(True)
        Me.IGrid1RowTextColCellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
        Me.chkAdvanced = New System.Windows.Forms.CheckBox()
        Me.pnlPreview.SuspendLayout()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTools.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        CType(Me.iGridRules, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(546, 374)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(85, 34)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(637, 374)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(85, 34)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'pnlPreview
        '
        Me.pnlPreview.BackColor = System.Drawing.Color.Black
        Me.pnlPreview.Controls.Add(Me.picPreview)
        Me.pnlPreview.Location = New System.Drawing.Point(509, 52)
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Size = New System.Drawing.Size(246, 178)
        Me.pnlPreview.TabIndex = 3
        '
        'picPreview
        '
        Me.picPreview.Location = New System.Drawing.Point(34, 3)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(179, 170)
        Me.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPreview.TabIndex = 3
        Me.picPreview.TabStop = False
        '
        'lstFiles
        '
        Me.lstFiles.FormattingEnabled = True
        Me.lstFiles.ItemHeight = 15
        Me.lstFiles.Location = New System.Drawing.Point(509, 228)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.lstFiles.Size = New System.Drawing.Size(243, 124)
        Me.lstFiles.TabIndex = 5
        '
        'lblFIleName
        '
        Me.lblFIleName.AutoSize = True
        Me.lblFIleName.Location = New System.Drawing.Point(506, 21)
        Me.lblFIleName.Name = "lblFIleName"
        Me.lblFIleName.Size = New System.Drawing.Size(55, 15)
        Me.lblFIleName.TabIndex = 4
        Me.lblFIleName.Text = "Filename"
        '
        'lblRulePreview
        '
        Me.lblRulePreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRulePreview.Location = New System.Drawing.Point(12, 239)
        Me.lblRulePreview.Name = "lblRulePreview"
        Me.lblRulePreview.Size = New System.Drawing.Size(462, 81)
        Me.lblRulePreview.TabIndex = 10
        '
        'pnlTools
        '
        Me.pnlTools.Controls.Add(Me.ToolStrip1)
        Me.pnlTools.Location = New System.Drawing.Point(12, 13)
        Me.pnlTools.Name = "pnlTools"
        Me.pnlTools.Size = New System.Drawing.Size(462, 31)
        Me.pnlTools.TabIndex = 12
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btDelete, Me.ToolStripSeparator1, Me.btClear})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStrip1.Size = New System.Drawing.Size(462, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btDelete
        '
        Me.btDelete.Image = CType(resources.GetObject("btDelete.Image"), System.Drawing.Image)
        Me.btDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btDelete.Name = "btDelete"
        Me.btDelete.Size = New System.Drawing.Size(86, 22)
        Me.btDelete.Text = "Delete Rule"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btClear
        '
        Me.btClear.Image = CType(resources.GetObject("btClear.Image"), System.Drawing.Image)
        Me.btClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btClear.Name = "btClear"
        Me.btClear.Size = New System.Drawing.Size(85, 22)
        Me.btClear.Text = "Clear Rules"
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.iGridRules)
        Me.pnlGrid.Location = New System.Drawing.Point(12, 52)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(462, 174)
        Me.pnlGrid.TabIndex = 13
        '
        'iGridRules
        '
        Me.iGridRules.DefaultCol.CellStyle = Me.IGrid1DefaultCellStyle
        Me.iGridRules.DefaultCol.ColHdrStyle = Me.IGrid1DefaultColHdrStyle
        Me.iGridRules.Dock = System.Windows.Forms.DockStyle.Fill
        Me.iGridRules.Location = New System.Drawing.Point(0, 0)
        Me.iGridRules.Name = "iGridRules"
        Me.iGridRules.RowHeader.Width = 18
        Me.iGridRules.Size = New System.Drawing.Size(462, 174)
        Me.iGridRules.TabIndex = 0
        '
        'IGrid1RowTextColCellStyle
        '
        '
        'chkAdvanced
        '
        Me.chkAdvanced.AutoSize = True
        Me.chkAdvanced.Location = New System.Drawing.Point(12, 337)
        Me.chkAdvanced.Name = "chkAdvanced"
        Me.chkAdvanced.Size = New System.Drawing.Size(181, 19)
        Me.chkAdvanced.TabIndex = 14
        Me.chkAdvanced.Text = "Use advanced rule definitions"
        Me.chkAdvanced.UseVisualStyleBackColor = True
        '
        'frmRules
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(774, 421)
        Me.Controls.Add(Me.chkAdvanced)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.pnlTools)
        Me.Controls.Add(Me.lblRulePreview)
        Me.Controls.Add(Me.pnlPreview)
        Me.Controls.Add(Me.lstFiles)
        Me.Controls.Add(Me.lblFIleName)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmRules"
        Me.RightToLeftLayout = True
        Me.Text = "Display Rules"
        Me.pnlPreview.ResumeLayout(False)
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTools.ResumeLayout(False)
        Me.pnlTools.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnlGrid.ResumeLayout(False)
        CType(Me.iGridRules, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents pnlPreview As System.Windows.Forms.Panel
    Friend WithEvents picPreview As System.Windows.Forms.PictureBox
    Friend WithEvents lblFIleName As System.Windows.Forms.Label
    Friend WithEvents lstFiles As System.Windows.Forms.ListBox
    Friend WithEvents lblRulePreview As System.Windows.Forms.Label
    Friend WithEvents pnlTools As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents iGridRules As TenTec.Windows.iGridLib.iGrid

    Friend WithEvents IGrid1DefaultCellStyle As TenTec.Windows.iGridLib.iGCellStyle

    Friend WithEvents IGrid1DefaultColHdrStyle As TenTec.Windows.iGridLib.iGColHdrStyle

    Friend WithEvents IGrid1RowTextColCellStyle As TenTec.Windows.iGridLib.iGCellStyle

    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkAdvanced As System.Windows.Forms.CheckBox
End Class
End Namespace
