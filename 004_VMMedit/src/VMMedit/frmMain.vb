' Declares the controls and private state for one part of the main form class. The controls are
' filter-clearing buttons, view menu items, image lists, and a video preview area with play, edit,
' stop, mute, seek and clip-marking controls. The fields hold the preview player, clip bounds,
' grid row counts and filter text. No methods appear here. The other parts of the class share
' these fields and must assign the object fields first, since they start as Nothing.
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel
Imports System.IO
Imports TenTec.Windows.iGridLib


Namespace VMMedit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods bind to these controls through Handles clauses, and rebinds
    ''' them whenever the field is reassigned.
    ''' </summary>
    Friend WithEvents cmdClearFileName As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClearFilePath As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClearAnywhere As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlReset As System.Windows.Forms.Panel
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents mnuToolsViewVideos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuViewAllMedia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewPictures As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewVideoClips As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents imgList16 As System.Windows.Forms.ImageList
    Friend WithEvents pnlVideoPreview As System.Windows.Forms.Panel
    Friend WithEvents pnlVideo As System.Windows.Forms.Panel
    Friend WithEvents pnlVideoControls As System.Windows.Forms.Panel
    Friend WithEvents tsPreview As System.Windows.Forms.ToolStrip
    Friend WithEvents btPreview As System.Windows.Forms.ToolStripButton
    Friend WithEvents btEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents btStop As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can update the preview
    ''' controls directly without marshalling.
    ''' </summary>
    Friend WithEvents MediaTimer As System.Windows.Forms.Timer
    Friend WithEvents btMute As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImageList24 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Setting a TrackBar Value outside its Minimum to Maximum range throws
    ''' ArgumentOutOfRangeException, so any position written here must be clamped first.
    ''' </summary>
    Friend WithEvents trackPreviewPlayer As System.Windows.Forms.TrackBar
    Friend WithEvents pnlEditVideoButtons As System.Windows.Forms.Panel
    Friend WithEvents btMarkEnd As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btMarkStart As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btClear As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblCurPosition As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents imgList20 As System.Windows.Forms.ImageList
    Friend WithEvents imgList48 As System.Windows.Forms.ImageList

    'Media preview
    Private myPreviewPlayer As ABX.VideoPlayer.Player
    Private previewSlider As PositionSlider
    Private myMetadata As ABX.VideoPlayer.Metadata
    Private LiveTrack As MediaTrack
    ''' <summary>
    ''' Both clip bounds default to TimeSpan.Zero, so an unmarked start and end compare equal rather
    ''' than being empty.
    ''' </summary>
    Private tsClipStartTime As TimeSpan
    Private tsClipEndTime As TimeSpan
    'Grid control
    ''' <summary>
    ''' Starts at 0 until assigned, like every Integer field here.
    ''' </summary>
    Private myRowBookmark As Integer
    'Grid load / display
    Private iTotalRows As Integer
    Private iVisibleRows As Integer
    Private bShown() As Boolean
    'File filter
    Private sFilterAny As String
    ''' <summary>
    ''' These filter strings stay Nothing until assigned, so any comparison or concatenation with
    ''' them must allow for Nothing.
    ''' </summary>
    Private sFilterFilePath As String
    Private sFilterFileName As String
    'Drag
    'Other...
    ''' <summary>
    ''' Nothing until filled, as with the array above. The status-bar busy images cannot be read
    ''' from it before that.
    ''' </summary>
    Private busyIcons() As Image

End Class
End Namespace
