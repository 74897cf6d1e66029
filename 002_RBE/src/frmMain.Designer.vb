<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindowRTL = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txtSourcePath = New System.Windows.Forms.ToolStripTextBox()
        Me.btBrowse = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.btBatchFont = New System.Windows.Forms.ToolStripButton()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.iGridFiles = New TenTec.Windows.iGridLib.iGrid()
        Me.IGrid1DefaultCellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
        Me.IGrid1DefaultColHdrStyle = New TenTec.Windows.iGridLib.iGColHdrStyle(True)
        Me.IGrid1RowTextColCellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btCut = New System.Windows.Forms.ToolStripButton()
        Me.btCopy = New System.Windows.Forms.ToolStripButton()
        Me.btPaste = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btSetColor = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btSetFont = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btAlignLeft = New System.Windows.Forms.ToolStripButton()
        Me.btAlignCenter = New System.Windows.Forms.ToolStripButton()
        Me.btAlignRight = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btSave = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.sbText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.rText1 = New System.Windows.Forms.RichTextBox()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.iGridFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuWindow})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(858, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "File"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(92, 22)
        Me.mnuFileExit.Text = "Exit"
        '
        'mnuWindow
        '
        Me.mnuWindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWindowRTL})
        Me.mnuWindow.Name = "mnuWindow"
        Me.mnuWindow.Size = New System.Drawing.Size(63, 20)
        Me.mnuWindow.Text = "Window"
        '
        'mnuWindowRTL
        '
        Me.mnuWindowRTL.Name = "mnuWindowRTL"
        Me.mnuWindowRTL.Size = New System.Drawing.Size(143, 22)
        Me.mnuWindowRTL.Text = "Right-to-Left"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.txtSourcePath, Me.btBrowse, Me.ToolStripSeparator1, Me.ToolStripLabel2, Me.btBatchFont})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(858, 25)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(91, 22)
        Me.ToolStripLabel1.Text = "Working Folder:"
        '
        'txtSourcePath
        '
        Me.txtSourcePath.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtSourcePath.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories
        Me.txtSourcePath.AutoSize = False
        Me.txtSourcePath.Name = "txtSourcePath"
        Me.txtSourcePath.Size = New System.Drawing.Size(300, 25)
        '
        'btBrowse
        '
        Me.btBrowse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btBrowse.Image = CType(resources.GetObject("btBrowse.Image"), System.Drawing.Image)
        Me.btBrowse.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btBrowse.Name = "btBrowse"
        Me.btBrowse.Size = New System.Drawing.Size(23, 22)
        Me.btBrowse.Text = "Browse"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(105, 22)
        Me.ToolStripLabel2.Text = "Batch Commands:"
        '
        'btBatchFont
        '
        Me.btBatchFont.Image = CType(resources.GetObject("btBatchFont.Image"), System.Drawing.Image)
        Me.btBatchFont.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btBatchFont.Name = "btBatchFont"
        Me.btBatchFont.Size = New System.Drawing.Size(103, 22)
        Me.btBatchFont.Text = "Batch Set Font"
        '
        'iGridFiles
        '
        Me.iGridFiles.DefaultCol.CellStyle = Me.IGrid1DefaultCellStyle
        Me.iGridFiles.DefaultCol.ColHdrStyle = Me.IGrid1DefaultColHdrStyle
        Me.iGridFiles.Dock = System.Windows.Forms.DockStyle.Left
        Me.iGridFiles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.iGridFiles.Header.Height = 21
        Me.iGridFiles.Location = New System.Drawing.Point(0, 49)
        Me.iGridFiles.Name = "iGridFiles"
        Me.iGridFiles.RowTextCol.CellStyle = Me.IGrid1RowTextColCellStyle
        Me.iGridFiles.Size = New System.Drawing.Size(220, 511)
        Me.iGridFiles.TabIndex = 3
        Me.iGridFiles.TreeCol = Nothing
        Me.iGridFiles.TreeLines.Color = System.Drawing.SystemColors.WindowText
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(220, 49)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 511)
        Me.Splitter1.TabIndex = 4
        Me.Splitter1.TabStop = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btCut, Me.btCopy, Me.btPaste, Me.ToolStripSeparator5, Me.btSetColor, Me.ToolStripSeparator3, Me.btSetFont, Me.ToolStripSeparator4, Me.btAlignLeft, Me.btAlignCenter, Me.btAlignRight, Me.ToolStripSeparator2, Me.btSave})
        Me.ToolStrip2.Location = New System.Drawing.Point(223, 49)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(635, 25)
        Me.ToolStrip2.TabIndex = 5
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btCut
        '
        Me.btCut.Image = CType(resources.GetObject("btCut.Image"), System.Drawing.Image)
        Me.btCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btCut.Name = "btCut"
        Me.btCut.Size = New System.Drawing.Size(46, 22)
        Me.btCut.Text = "Cut"
        '
        'btCopy
        '
        Me.btCopy.Image = CType(resources.GetObject("btCopy.Image"), System.Drawing.Image)
        Me.btCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btCopy.Name = "btCopy"
        Me.btCopy.Size = New System.Drawing.Size(55, 22)
        Me.btCopy.Text = "Copy"
        '
        'btPaste
        '
        Me.btPaste.Image = CType(resources.GetObject("btPaste.Image"), System.Drawing.Image)
        Me.btPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btPaste.Name = "btPaste"
        Me.btPaste.Size = New System.Drawing.Size(55, 22)
        Me.btPaste.Text = "Paste"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'btSetColor
        '
        Me.btSetColor.Image = CType(resources.GetObject("btSetColor.Image"), System.Drawing.Image)
        Me.btSetColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btSetColor.Name = "btSetColor"
        Me.btSetColor.Size = New System.Drawing.Size(75, 22)
        Me.btSetColor.Text = "Set Color"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btSetFont
        '
        Me.btSetFont.Image = CType(resources.GetObject("btSetFont.Image"), System.Drawing.Image)
        Me.btSetFont.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btSetFont.Name = "btSetFont"
        Me.btSetFont.Size = New System.Drawing.Size(70, 22)
        Me.btSetFont.Text = "Set Font"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'btAlignLeft
        '
        Me.btAlignLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btAlignLeft.Image = CType(resources.GetObject("btAlignLeft.Image"), System.Drawing.Image)
        Me.btAlignLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btAlignLeft.Name = "btAlignLeft"
        Me.btAlignLeft.Size = New System.Drawing.Size(23, 22)
        Me.btAlignLeft.Text = "Align Left"
        '
        'btAlignCenter
        '
        Me.btAlignCenter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btAlignCenter.Image = CType(resources.GetObject("btAlignCenter.Image"), System.Drawing.Image)
        Me.btAlignCenter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btAlignCenter.Name = "btAlignCenter"
        Me.btAlignCenter.Size = New System.Drawing.Size(23, 22)
        Me.btAlignCenter.Text = "Align Center"
        '
        'btAlignRight
        '
        Me.btAlignRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btAlignRight.Image = CType(resources.GetObject("btAlignRight.Image"), System.Drawing.Image)
        Me.btAlignRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btAlignRight.Name = "btAlignRight"
        Me.btAlignRight.Size = New System.Drawing.Size(23, 22)
        Me.btAlignRight.Text = "Align Right"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btSave
        '
        Me.btSave.Image = CType(resources.GetObject("btSave.Image"), System.Drawing.Image)
        Me.btSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btSave.Name = "btSave"
        Me.btSave.Size = New System.Drawing.Size(51, 22)
        Me.btSave.Text = "Save"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbText})
        Me.StatusStrip1.Location = New System.Drawing.Point(223, 538)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(635, 22)
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'sbText
        '
        Me.sbText.Name = "sbText"
        Me.sbText.Size = New System.Drawing.Size(0, 17)
        '
        'rText1
        '
        Me.rText1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rText1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rText1.Location = New System.Drawing.Point(223, 74)
        Me.rText1.Name = "rText1"
        Me.rText1.Size = New System.Drawing.Size(635, 464)
        Me.rText1.TabIndex = 7
        Me.rText1.Text = ""
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(858, 560)
        Me.Controls.Add(Me.rText1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.iGridFiles)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.RightToLeftLayout = True
        Me.Text = "RTF Batch Editor"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.iGridFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtSourcePath As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btBrowse As System.Windows.Forms.ToolStripButton
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents iGridFiles As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents IGrid1DefaultCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents IGrid1DefaultColHdrStyle As TenTec.Windows.iGridLib.iGColHdrStyle
    Friend WithEvents IGrid1RowTextColCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents sbText As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents rText1 As System.Windows.Forms.RichTextBox
    Friend WithEvents btSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindowRTL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btBatchFont As System.Windows.Forms.ToolStripButton
    Friend WithEvents btSetColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btSetFont As System.Windows.Forms.ToolStripButton
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btAlignLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents btAlignCenter As System.Windows.Forms.ToolStripButton
    Friend WithEvents btAlignRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents btCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents btPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents btCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator

End Class
