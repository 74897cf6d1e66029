Namespace VMMedit
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuViewColGroups As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuViewColumns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuViewToolBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewTool0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewTool1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewTool2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsDataSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSideShow As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSideHide As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuViewSideBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sbBusy As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ImageListBusy As System.Windows.Forms.ImageList
    Friend WithEvents pnlSideSpacer As System.Windows.Forms.Panel
    Friend WithEvents ugFileTag As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents ugFilePanel As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents pnlSideTop As System.Windows.Forms.Panel
    Friend WithEvents PlayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents FileDetailsToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ugMedia As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents ugRulesPanel As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents txtFileInfo As System.Windows.Forms.TextBox
    Friend WithEvents pnlSideFiller As System.Windows.Forms.Panel
    Friend WithEvents picPreview As System.Windows.Forms.PictureBox
    Friend WithEvents pnlSideSpacer2 As System.Windows.Forms.Panel
    Friend WithEvents IGrid1DefaultCellStyle1 As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents IGrid1DefaultColHdrStyle1 As TenTec.Windows.iGridLib.iGColHdrStyle
    Friend WithEvents IGrid1RowTextColCellStyle1 As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents cmdEditRules As System.Windows.Forms.Button
    Friend WithEvents btnRules As Windows.Forms.ToolStripButton
    Friend WithEvents lblRules As Windows.Forms.Label
    Friend WithEvents cmdRename As Windows.Forms.Button
    Friend WithEvents ExportToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompanionXMLToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents picLoad As Windows.Forms.PictureBox
    Friend WithEvents mnuFileSaveRules As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As Windows.Forms.ToolStripSeparator
    Friend WithEvents pnlTopLayout As Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlTitles As Windows.Forms.Panel
    Friend WithEvents lblFilePath As Windows.Forms.Label
    Friend WithEvents lblAnywhere As Windows.Forms.Label
    Friend WithEvents lblFileName As Windows.Forms.Label
    Friend WithEvents pnlSearch As Windows.Forms.Panel
    Friend WithEvents txtFilePath As Windows.Forms.TextBox
    Friend WithEvents txtAnywhere As Windows.Forms.TextBox
    Friend WithEvents txtFileName As Windows.Forms.TextBox
    Friend WithEvents pnlButtons As Windows.Forms.Panel
End Class
End Namespace
