Namespace VMMedit
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents panelTopMain As System.Windows.Forms.Panel
    Friend WithEvents sbProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents WindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWinRTL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsScan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsValidate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsDataClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sbText As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditRemoveDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnDetails As System.Windows.Forms.ToolStripButton
    Friend WithEvents TimerA As System.Windows.Forms.Timer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents iGridLibrary As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents IGrid1DefaultCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents IGrid1DefaultColHdrStyle As TenTec.Windows.iGridLib.iGColHdrStyle
    Friend WithEvents IGrid1RowTextColCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sbDatabaseType As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmRClick As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tmrRequests As System.Windows.Forms.Timer
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents rClickLibrary As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents rmnuFilePath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rmnuFileName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rmnuFileExt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rmnuFileCreated As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rmnuFIleModified As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rmnuFileSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents rmnuvideo0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rmnuvideo2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rmnuvideo1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlData As System.Windows.Forms.Panel
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UltraToolTips As Infragistics.Win.UltraWinToolTip.UltraToolTipManager
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
End Class
End Namespace
