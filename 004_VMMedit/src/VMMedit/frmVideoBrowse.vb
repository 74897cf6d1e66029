' Shows the stored list of source video files in a grid, checks each file on disk, and lets the
' user preview a file or a time range of it and record clips. Rows come from myVideos through
' ProcessVideoRow. Selecting a row re-checks the file, measures its length and resolution with a
' muted play pass when needed, fills the preview panel, and lists the file's existing clips from
' frmMain's library grid. Per-path clip counts in two dictionaries feed the Clip column, and
' bDirty makes pending list changes get flushed before scans and on close. Filter boxes send a row
' snapshot to a BackgroundWorker, whose result sets row visibility, and a 100 ms timer re-issues
' requests that arrive mid-search.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports ABX.VideoPlayer
Imports System.Text
Imports TenTec.Windows.iGridLib
Imports QUAMENORules
Namespace VMMedit
Public Class frmVideoBrowse
    Dim xmlVideos As System.Xml.Linq.XDocument
    ''' <summary>
    ''' The single player for the form. It is created in PreparePlayer and serves both audible
    ''' previews and the muted measuring passes of DoMediaAnalyze, so starting one stops the other.
    ''' It is disposed in FormClosing.
    ''' </summary>
    Dim myPlayer As Player
    ''' <summary>
    ''' Metadata of an audio-only file whose image is shown as the video panel background.
    ''' DisposeMetadata releases it when playback ends.
    ''' </summary>
    Dim myMetadata As Metadata
    ''' <summary>
    ''' State of the file now playing or being measured. DoMediaAnalyze leaves DurationAnalyze (ms)
    ''' and Resolution here, and callers read them straight after the call.
    ''' </summary>
    Dim LiveTrack As MediaTrack
    Dim bEnding As Boolean = False
    Dim IsError As Boolean = False
    Dim iPlayCount As Integer = 0
    ''' <summary>
    ''' True while DoReadVideoFiles fills the grid. FormClosing refuses a user close while it is
    ''' set.
    ''' </summary>
    Dim bBusyProcess As Boolean = False
    ''' <summary>
    ''' Current preview range. It defaults to 30 s to 45 s in several places, is changed by
    ''' DoEditClipTime and PopulatePreviewPanel, and is read by DoMediaPlay in clip mode and by
    ''' DoAddCurrentRow.
    ''' </summary>
    Dim tsClipStartTime As TimeSpan
    Dim tsClipEndTime As TimeSpan
    ''' <summary>
    ''' Number of library clips per full path, built once from frmMain.iGridLibrary. Keys are
    ''' lowercased and the comparer is the default one, so every lookup must lowercase the path
    ''' first.
    ''' </summary>
    Dim myOldVideoClips As New System.Collections.Generic.SortedDictionary(Of String, Integer)
    ''' <summary>
    ''' Number of clips added in this session per lowercased path, kept by AddUpdateNewVideoRules.
    ''' PrescanRules and PopulateClips read it together with myOldVideoClips.
    ''' </summary>
    Dim myNewVideoClips As New System.Collections.Generic.SortedDictionary(Of String, Integer)
    ''' <summary>
    ''' Set whenever a clsVideo entry changes. Scan, rescan and closing call DBStuff.FlushVideoList
    ''' only while it is set.
    ''' </summary>
    Public bDirty As Boolean = False
    ''' <summary>
    ''' Runs RowFilterTest over a row snapshot off the UI thread. Its handlers and cancellation
    ''' support are set up in the Load handler.
    ''' </summary>
    Dim bgwSearch As New BackgroundWorker

    ''' <summary>
    ''' Indexed by grid row index. The worker result replaces it with an array exactly as long as
    ''' the row count, and DoCountRows reallocates it to iTotalRows + 1 when the length differs.
    ''' </summary>
    Dim bShown() As Boolean                       '  rows the user wants to see
    '
    '      filter states
    Dim bBlockFilter As Boolean = False
    ''' <summary>
    ''' Set when a search is started and cleared in RunWorkerCompleted.
    ''' </summary>
    Dim bWorkerBusy As Boolean = False
    ''' <summary>
    ''' Set when a filter change arrives while a search runs, or when the row count changed during a
    ''' search. tmrRequests polls it and starts a new search.
    ''' </summary>
    Dim bRequestPending As Boolean = False
    ''' <summary>
    ''' True when all three filter boxes are empty. DoFilter then marks every row visible without
    ''' testing any of them.
    ''' </summary>
    Dim bNoFilter As Boolean = True
    ''' <summary>
    ''' The filter strings are copied from the text boxes on the UI thread and read by RowFilterTest
    ''' on the worker thread.
    ''' </summary>
    Dim sFilterAny As String
    Dim sFilterFilePath As String
    Dim sFilterFileName As String
    ''' <summary>
    ''' Each flag says whether its text box is non-empty. The TextChanged handlers set them, and
    ''' RowFilterTest applies only the filters whose flag is True.
    ''' </summary>
    Dim bFilterAny As Boolean = False
    Dim bFilterFilePath As Boolean = False
    Dim bFilterFileName As Boolean = False
    Dim myRowBookmark As Int32
    ''' <summary>
    ''' Counted by DoCountRows: iTrackCount counts normal rows, iTotalRows counts every row
    ''' including group rows, and iVisibleRows counts visible normal rows (DoShowVisible also
    ''' recounts it).
    ''' </summary>
    Private iTrackCount As Integer = 0
    Private iTotalRows As Integer
    Private iVisibleRows As Integer
    ''' <summary>
    ''' Index of the clip row that was current when a preview started, or -1 when there was none.
    ''' </summary>
    Dim previewClipIndex As Integer = -1

    ''' <summary>
    ''' Caches, per drive root, whether Directory.Exists was true, with case-insensitive keys.
    ''' Reading many files on a missing drive then probes that root once. DoReadVideoFiles clears it
    ''' so drives attached or removed between reads are noticed.
    ''' </summary>
    Private rootAvailable As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
    Private busyIcons() As Image
    ''' <summary>
    ''' Status bar busy light: ImageListBusy holds busy_ready.png (0) and busy_busy.png (1).
    ''' </summary>
    Private Sub SetBusyIcon(ByVal bBusy As Boolean)
        sbBusy.Image = ImageListBusy.Images(If(bBusy, 1, 0))
    End Sub

    ''' <summary>
    ''' Any running preview is stopped before the form closes. The FormClosing handler then saves
    ''' pending changes and the layout.
    ''' </summary>
    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        CheckCancelPreview()
        DoCheckExit()
    End Sub
    Private Sub DoCheckExit()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Clears the collection and fills rows again from the stored list without refreshing file
    ''' metadata, then recounts. It does not clear iGridVid itself, so callers do that first when
    ''' rows already exist.
    ''' </summary>
    Private Sub DoLoadVideoList()
        myVideos.Clear()
        DoReadVideoFiles(False)
        DoCountRows()
    End Sub
    Private Sub btnScan_Click(sender As System.Object, e As System.EventArgs) Handles btnScan.Click
        CheckCancelPreview()
        DoFindVideoFiles()
    End Sub
    ''' <summary>
    ''' Opens the scan dialog seeded with the source path. If the dialog reports changes, the grid
    ''' is emptied, the list is flushed and everything is read again.
    ''' </summary>
    Private Sub DoFindVideoFiles()
        Dim fScan As New frmScanVideos
        If bRTL Then
            fScan.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        End If
        Dim sPath As String = sSourcePath2

        ' An empty source path falls back to a fixed default folder.
        If sPath <> "" Then
            fScan.txtSourcePath.Text = sPath
        Else
            fScan.txtSourcePath.Text = "C:\AMPS\quameno\"
        End If

        ' Pending edits are flushed before the dialog runs, so they are written before the stored
        ' list can change underneath them.
        If bDirty Then
            DBStuff.FlushVideoList()
        End If

        fScan.ShowDialog()
        If fScan.bDirty Then
            iGridVid.Rows.Clear()
            iGridVid.Visible = True
            DoSaveVideoList()
            DoLoadVideoList()
        End If
        fScan.Dispose()
    End Sub
    ''' <summary>
    ''' A user close is refused while the list is being read. Other close reasons go ahead. The
    ''' steps stop playback, stop the request timer, cancel any search, flush changes, save the grid
    ''' layout and dispose the player.
    ''' </summary>
    Private Sub frmVideoBrowse_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If bBusyProcess AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Exit Sub
        End If

        DoStopMedia()
        tmrRequests.Stop()
        If bgwSearch.IsBusy Then
            bgwSearch.CancelAsync()
        End If

        If bDirty Then
            DBStuff.FlushVideoList()
        End If

        My.Settings.myLayoutVideos = iGridVid.LayoutObject.Text
        If myPlayer IsNot Nothing Then
            myPlayer.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Order matters here. The player and both grids must exist before rows load. DoBuildDictionary
    ''' must run before DoLoadVideoList, because ProcessVideoRow fills the Clip column from it.
    ''' PrepareSearchCollection needs the loaded rows to size bShown.
    ''' </summary>
    Private Sub frmVideoBrowse_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.sbStatus.Text = "Loading"
        tsClipStartTime = New TimeSpan(0, 0, 30)
        tsClipEndTime = New TimeSpan(0, 0, 45)

        RefreshPreviewPanel()

        LiveTrack = New MediaTrack

        ' Without FFmpeg the error is logged and shown, and the form closes. Exit Sub skips all
        ' further setup.
        If Not Player.FFmpegPresent Then
            LogError(New Exception(Player.FFmpegError), "frmVideoBrowse: FFmpeg")
            frmFancyMsgBox.ShowMsg("FFmpeg is required and not found." & vbCrLf & vbCrLf & Player.FFmpegError, _
                                  MsgBoxStyle.OkOnly, _
                                  "Critical Application Error", Nothing)
            Me.Close()
            Exit Sub

        End If
        PreparePlayer()
        ShowPreviewControls(False)

        PrepareGrid()
        PrepareGridClips()

        Me.Show()

        ' The clip counts must exist before the rows are built, since PrescanRules reads them for
        ' each row.
        DoBuildDictionary()
        DoLoadVideoList()
        PrepareSearchCollection()
        bgwSearch.WorkerSupportsCancellation = True
        AddHandler bgwSearch.DoWork, AddressOf bgwSearch_DoWork
        AddHandler bgwSearch.RunWorkerCompleted, AddressOf bgwSearch_RunWorkerCompleted
        DoFixColumnsWidths()
        DoSetHighlight()

        ' initial selected state
        RefreshStatus()

    End Sub
    ''' <summary>
    ''' Sizes the named iGridVid columns to their content, and every visible iGridClips column.
    ''' </summary>
    Private Sub DoFixColumnsWidths()
        With Me.iGridVid
            .Cols.Item("clip").AutoWidth()
            .Cols.Item("filepath").AutoWidth()
            .Cols.Item("Filename").AutoWidth()
            .Cols.Item("Fileext").AutoWidth()
            .Cols.Item("Filesize").AutoWidth()
            .Cols.Item("Created").AutoWidth()
            .Cols.Item("Modified").AutoWidth()
            .Cols.Item("Resolution").AutoWidth()
            .Cols.Item("Video_full_length").AutoWidth()
            .Cols.Item("clip_length").AutoWidth()
            .Cols.Item("clip_start").AutoWidth()
            .Cols.Item("clip_end").AutoWidth()
        End With
        With Me.iGridClips
            For Each c As iGCol In .Cols
                If c.Visible Then
                    c.AutoWidth()
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Counts library rows whose Video_length cell text is "Yes", keyed by lowercased full path.
    ''' For example, two such rows for D:\v\a.mp4 give the key d:\v\a.mp4 the value 2.
    ''' </summary>
    Private Sub DoBuildDictionary()
        Dim sKey As String
        For Each g As iGRow In frmMain.iGridLibrary.Rows
            If g.Cells("Video_length").Text = "Yes" Then
                sKey = BuildFullPath(g.Cells("Filepath").Text, g.Cells("FileName").Text)
                sKey = sKey.ToLower()
                If myOldVideoClips.ContainsKey(sKey) Then
                    Dim ii As Int32 = myOldVideoClips(sKey)
                    ii += 1
                    myOldVideoClips(sKey) = ii
                Else
                    myOldVideoClips.Add(sKey.ToLower(), 1)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Resets the panel to no file, whole-file mode and the default 30 s to 45 s range. The empty
    ''' lblFileName.Tag makes DoTryPreview do nothing until a row is loaded.
    ''' </summary>
    Private Sub RefreshPreviewPanel()

        lblFileName.Text = ""
        lblFileName.Tag = ""

        optionFile.Checked = True

        tsClipStartTime = New TimeSpan(0, 0, 30)
        tsClipEndTime = New TimeSpan(0, 0, 45)
        RefreshPreviewTimes()
    End Sub
    ''' <summary>
    ''' Writes total whole minutes followed by seconds and milliseconds. 75.5 s gives TotalMinutes
    ''' 1.258, floored to 1, then ":15.500", so "1:15.500". Minutes are not capped at 59: 3725 s
    ''' shows as "62:05.000".
    ''' </summary>
    Private Sub RefreshPreviewTimes()

        lblStartTime.Text = Math.Floor(tsClipStartTime.TotalMinutes) & _
            tsClipStartTime.ToString("\:ss\.fff")
        lblEndTime.Text = Math.Floor(tsClipEndTime.TotalMinutes) & _
            tsClipEndTime.ToString("\:ss\.fff")

    End Sub
    ''' <summary>
    ''' Defines the iGridVid columns by key. The rest of the form reads and writes cells only
    ''' through these keys, and the order in which columns are added fixes the index used by
    ''' CellDynamicFormatting.
    ''' </summary>
    Private Sub PrepareGrid()
        With Me.iGridVid
            .SuspendLayout()
            .ReadOnly = False

            .SelectionMode = iGSelectionMode.MultiSimple
            .RowMode = True

            .GroupBox.Visible = False
            ' Temporary rows and columns are added so GetPreferredRowHeight has content to
            ' measure. They are cleared before the real columns are added.
            .Cols.AddRange(2)
            .Rows.AddRange(2)

            .DefaultRow.Height = .GetPreferredRowHeight(True, True)
            .DefaultAutoGroupRow.Height = .DefaultRow.Height
            .Rows.Clear()
            .Cols.Clear()

        End With

        Dim colID As iGCol
        colID = iGridVid.Cols.Add()
        colID.Key = "ID"
        colID.Text = "ID"
        colID.Visible = False

        ' 0 when the file was found, 1 when the file or its drive root is missing. A value of 1
        ' turns the FileName cell red and blocks clip editing and adding.
        Dim colValid As iGCol
        colValid = iGridVid.Cols.Add()
        colValid.Key = "Valid"
        colValid.Text = "Valid"
        colValid.Visible = False

        ' "Yes" or "No", taken from PrescanRules for the row's lowercased path.
        Dim colClip As iGCol
        colClip = iGridVid.Cols.Add()
        colClip.Key = "Clip"
        colClip.Text = "Clip"
        colClip.Visible = True
        colClip.Width = 40

        Dim colFullPath As iGCol
        colFullPath = iGridVid.Cols.Add()
        colFullPath.Key = "FullPath"
        colFullPath.Text = "FullPath"
        colFullPath.Visible = False

        Dim colFilePath As iGCol
        colFilePath = iGridVid.Cols.Add()
        colFilePath.Key = "FilePath"
        colFilePath.Text = "FilePath"

        Dim colFileName As iGCol
        colFileName = iGridVid.Cols.Add()
        colFileName.Key = "FileName"
        colFileName.Text = "FileName"
        colFileName.AllowGrouping = False

        Dim colFileExt As iGCol

        colFileExt = iGridVid.Cols.Add()
        colFileExt.Key = "FileExt"
        colFileExt.Text = "FileExt"

        Dim colFileSize As iGCol
        colFileSize = iGridVid.Cols.Add()
        colFileSize.Key = "FileSize"
        colFileSize.Text = "FileSize"
        colFileSize.AllowGrouping = False
        ' The raw byte count stays in the cell, and MsgSizeFormatProvider formats it for display.
        colFileSize.CellStyle.FormatString = "{0}"
        colFileSize.CellStyle.FormatProvider = New MsgSizeFormatProvider

        Dim colResolution As iGCol
        colResolution = iGridVid.Cols.Add()
        colResolution.Key = "Resolution"
        colResolution.Text = "Resolution"
        colResolution.AllowGrouping = False


        ' Full length in milliseconds, sorted by value rather than by its formatted text.
        Dim colVideoFullLength As iGCol
        colVideoFullLength = iGridVid.Cols.Add()
        colVideoFullLength.Key = "video_full_length"
        colVideoFullLength.Text = "Video Full"
        colVideoFullLength.AllowGrouping = False
        colVideoFullLength.CellStyle.TextAlign = iGContentAlignment.MiddleRight
        colVideoFullLength.SortType = iGSortType.ByValue
        colVideoFullLength.CellStyle.FormatString = "{0}"
        colVideoFullLength.CellStyle.FormatProvider = New PlayLengthFormatProviderMs

        ' The clip columns also hold milliseconds and use the same formatter as the full length.
        Dim colClipLength As iGCol
        colClipLength = iGridVid.Cols.Add()
        colClipLength.Key = "clip_length"
        colClipLength.Text = "Preview Length"
        colClipLength.Visible = True
        colClipLength.CellStyle.TextAlign = iGContentAlignment.MiddleRight
        colClipLength.CellStyle.FormatString = "{0}"
        colClipLength.CellStyle.FormatProvider = New PlayLengthFormatProviderMs

        Dim colClipStart As iGCol
        colClipStart = iGridVid.Cols.Add()
        colClipStart.Key = "clip_start"
        colClipStart.Text = "Preview Start"
        colClipStart.Visible = True

        colClipStart.CellStyle.TextAlign = iGContentAlignment.MiddleRight
        colClipStart.CellStyle.FormatString = "{0}"
        colClipStart.CellStyle.FormatProvider = New PlayLengthFormatProviderMs

        Dim colClipEnd As iGCol
        colClipEnd = iGridVid.Cols.Add()
        colClipEnd.Key = "clip_end"
        colClipEnd.Text = "Preview End"
        colClipEnd.Visible = True
        colClipEnd.CellStyle.TextAlign = iGContentAlignment.MiddleRight
        colClipEnd.CellStyle.FormatString = "{0}"
        colClipEnd.CellStyle.FormatProvider = New PlayLengthFormatProviderMs

        '-------------------

        Dim colCreated As iGCol
        colCreated = iGridVid.Cols.Add()
        colCreated.Key = "Created"
        colCreated.Text = "Created"
        colCreated.AllowGrouping = False

        Dim colModified As iGCol
        colModified = iGridVid.Cols.Add()
        colModified.Key = "Modified"
        colModified.Text = "Modified"
        colModified.AllowGrouping = False


        If My.Settings.myLayoutVideos <> "" Then
        End If
        iGridVid.ResumeLayout()


    End Sub
    ''' <summary>
    ''' Same setup as PrepareGrid, for the clip list. rowindex keeps the index of the source row in
    ''' frmMain.iGridLibrary.
    ''' </summary>
    Private Sub PrepareGridClips()
        With Me.iGridClips
            .SuspendLayout()
            .ReadOnly = False

            .SelectionMode = iGSelectionMode.MultiSimple
            .RowMode = True

            .GroupBox.Visible = False
            .Cols.AddRange(2)
            .Rows.AddRange(2)

            .DefaultRow.Height = .GetPreferredRowHeight(True, True)
            .DefaultAutoGroupRow.Height = .DefaultRow.Height
            .Rows.Clear()
            .Cols.Clear()

        End With

        Dim colID As iGCol
        colID = iGridClips.Cols.Add()
        colID.Key = "ID"
        colID.Text = "ID"
        colID.Visible = False

        ' Index of the library row the clip was copied from.
        Dim colRowIndex As iGCol
        colRowIndex = iGridClips.Cols.Add()
        colRowIndex.Key = "rowindex"
        colRowIndex.Text = "rowindex"
        colRowIndex.Visible = False

        Dim colFullPath As iGCol
        colFullPath = iGridClips.Cols.Add()
        colFullPath.Key = "FullPath"
        colFullPath.Text = "FullPath"
        colFullPath.Visible = False

        Dim colFileName As iGCol
        colFileName = iGridClips.Cols.Add()
        colFileName.Key = "FileName"
        colFileName.Text = "FileName"
        colFileName.AllowGrouping = False

        Dim colVideoFullLength As iGCol
        colVideoFullLength = iGridClips.Cols.Add()
        colVideoFullLength.Key = "video_full_length"
        colVideoFullLength.Text = "Video Full"
        colVideoFullLength.AllowGrouping = False
        colVideoFullLength.CellStyle.TextAlign = iGContentAlignment.MiddleRight
        colVideoFullLength.SortType = iGSortType.ByValue
        colVideoFullLength.CellStyle.FormatString = "{0}"
        colVideoFullLength.CellStyle.FormatProvider = New PlayLengthFormatProviderMs

        Dim colClipLength As iGCol
        colClipLength = iGridClips.Cols.Add()
        colClipLength.Key = "clip_length"
        colClipLength.Text = "Clip Length"
        colClipLength.Visible = True
        colClipLength.CellStyle.TextAlign = iGContentAlignment.MiddleRight
        colClipLength.CellStyle.FormatString = "{0}"
        colClipLength.CellStyle.FormatProvider = New PlayLengthFormatProviderMs

        Dim colClipStart As iGCol
        colClipStart = iGridClips.Cols.Add()
        colClipStart.Key = "clip_start"
        colClipStart.Text = "Clip Start"
        colClipStart.Visible = True

        colClipStart.CellStyle.TextAlign = iGContentAlignment.MiddleRight
        colClipStart.CellStyle.FormatString = "{0}"
        colClipStart.CellStyle.FormatProvider = New PlayLengthFormatProviderMs

        Dim colClipEnd As iGCol
        colClipEnd = iGridClips.Cols.Add()
        colClipEnd.Key = "clip_end"
        colClipEnd.Text = "Clip End"
        colClipEnd.Visible = True
        colClipEnd.CellStyle.TextAlign = iGContentAlignment.MiddleRight
        colClipEnd.CellStyle.FormatString = "{0}"
        colClipEnd.CellStyle.FormatProvider = New PlayLengthFormatProviderMs

        '-------------------


        iGridClips.ResumeLayout()
    End Sub
    ''' <summary>
    ''' After confirmation, pending edits are flushed and the grid and collection are emptied. The
    ''' list is then read with bRescan True, so files whose modified time changed get fresh
    ''' metadata.
    ''' </summary>
    Private Sub btnRescan_Click(sender As System.Object, e As System.EventArgs) Handles btnRescan.Click
        CheckCancelPreview()
        If frmFancyMsgBox.ShowMsg("Rescan all video source file properties?", MsgBoxStyle.YesNo, "Rescan", Nothing) <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        If bDirty Then
            DBStuff.FlushVideoList()
        End If
        Me.iGridVid.Rows.Clear()
        myVideos.Clear()

        DoReadVideoFiles(True)
        DoCountRows()

    End Sub

    ''' <summary>
    ''' If GetPathRoot throws, for example on illegal path characters, the result is False. A
    ''' relative path has an empty root, which returns True and leaves the decision to File.Exists.
    ''' Otherwise the cached Directory.Exists of the root is used: "D:\v\a.mp4" probes "D:\" once,
    ''' and later D: paths reuse that answer.
    ''' </summary>
    Private Function RootIsAvailable(ByVal sFullPath As String) As Boolean
        Dim root As String

        Try
            root = System.IO.Path.GetPathRoot(sFullPath)
        Catch ex As Exception
            Return False
        End Try

        If String.IsNullOrEmpty(root) Then
            Return True
        End If

        Dim bAvailable As Boolean
        If rootAvailable.TryGetValue(root, bAvailable) = False Then
            bAvailable = System.IO.Directory.Exists(root)
            rootAvailable(root) = bAvailable
        End If

        Return bAvailable

    End Function

    ''' <summary>
    ''' Fills one grid row from a clsVideo. A reachable file gets Valid 0 and every column. A
    ''' missing file gets Valid 1 and only identity columns. When called on an existing row, cells
    ''' of the missing branch keep their old values.
    ''' </summary>
    Private Sub ProcessVideoRow(ByVal r As iGRow, ByVal v As clsVideo, ByVal bRescan As Boolean)

        If RootIsAvailable(v.FullPath) AndAlso System.IO.File.Exists(v.FullPath) Then
            Dim fInfo As New FileInfo(v.FullPath)
            r.Cells("Valid").Value = 0
            r.Cells("ID").Value = v.ID

            ' Any clip count above zero, old or new, marks the row as having clips.
            If PrescanRules(v.FullPath.ToLower()) > 0 Then
                r.Cells("Clip").Value = "Yes"
            Else
                r.Cells("Clip").Value = "No"
            End If


            r.Cells("FullPath").Value = v.FullPath
            r.Cells("filepath").Value = v.FilePath
            r.Cells("filename").Value = v.FileName
            r.Cells("fileext").Value = v.FileExt


            Dim bModifiedChanged As Boolean = False
            ' The timestamps are compared as formatted text, so a difference finer than the text
            ' shows does not count as a change.
            If v.dtModified.ToString <> fInfo.LastWriteTime.ToString Then
                bModifiedChanged = True
            End If
            ' Only a rescan acts on a changed timestamp. It zeroes video_length so the next
            ' selection of the row measures the file again in DoCheckVidRow, and it refreshes
            ' created, modified and size.
            If bRescan Then
                If fInfo.Exists Then

                    If bModifiedChanged Then

                        v.video_length = 0
                        v.Dirty = True
                        bDirty = True
                        v.dtCreated = fInfo.CreationTime
                        v.dtModified = fInfo.LastWriteTime
                        v.Bytes = fInfo.Length

                    End If

                End If

            End If


            r.Cells("Created").Value = v.dtCreated
            r.Cells("Modified").Value = v.dtModified
            r.Cells("FileSize").Value = v.Bytes

            r.Cells("video_full_length").Value = v.video_length
            r.Cells("clip_start").Value = v.clip_start
            r.Cells("clip_end").Value = v.clip_end

            r.Cells("resolution").Value = v.Resolution

        Else
            r.Cells("Valid").Value = 1
            r.Cells("ID").Value = v.ID

            If PrescanRules(v.FullPath.ToLower()) > 0 Then
                r.Cells("Clip").Value = "Yes"
            Else
                r.Cells("Clip").Value = "No"
            End If
            r.Cells("FullPath").Value = v.FullPath
            r.Cells("filepath").Value = v.FilePath
            r.Cells("filename").Value = v.FileName
            r.Cells("fileext").Value = v.FileExt

        End If


    End Sub
    ''' <summary>
    ''' Reads the stored list and adds one grid row per myVideos entry, in collection order. Each
    ''' row is checked against the disk through ProcessVideoRow.
    ''' </summary>
    Private Sub DoReadVideoFiles(ByVal bRescan As Boolean)
        bBusyProcess = True
        tsClipStartTime = New TimeSpan(0, 0, 30)
        tsClipEndTime = New TimeSpan(0, 0, 45)

        RefreshPreviewPanel()

        Me.Cursor = Cursors.WaitCursor

        ' Cleared so each read probes drive roots afresh.
        rootAvailable.Clear()
        DBStuff.ReadVideoList()

        ' The updates are batched so the grid redraws once after all rows are added.
        iGridVid.BeginUpdate()
        iGridVid.SuspendLayout()

        For Each v As clsVideo In myVideos

            Dim r As iGRow = iGridVid.Rows.Add
            ProcessVideoRow(r, v, bRescan)
        Next


        iGridVid.ResumeLayout()
        iGridVid.Cols.AutoWidth()
        iGridVid.EndUpdate()
        SetButtonsBusy(bBusyProcess)

        bBusyProcess = False
        SetButtonsBusy(bBusyProcess)
        Me.Cursor = Cursors.Default

    End Sub
    Private Sub DoValidateVideoFiles()

    End Sub
    Private Sub SetButtonsBusy(ByVal busy As Boolean)
        btnScan.Enabled = Not busy
        btnRescan.Enabled = Not busy
        btnExit.Enabled = Not busy
        lblStart.Enabled = Not busy
        lblEnd.Enabled = Not busy
    End Sub
    ''' <summary>
    ''' Flushes unconditionally, unlike the flushes guarded by bDirty elsewhere.
    ''' </summary>
    Private Sub DoSaveVideoList()

        DBStuff.FlushVideoList()

    End Sub
    Private Sub DoSaveVideosXML()
        Dim sPath As String = "C:\AMPS\quameno\xml\myVideos.xml"

        If System.IO.File.Exists(sPath) Then
            My.Computer.FileSystem.DeleteFile(sPath)
        End If


        Dim stream As New FileStream(sPath, FileMode.Create)
        Dim xmlWriter As New XmlTextWriter(stream, Encoding.Unicode)

        xmlWriter.WriteStartDocument()
        xmlWriter.WriteStartElement("media")

        If myVideos.Count > 0 Then
            For Each v As clsVideo In myVideos
                xmlWriter.WriteStartElement("video")
                xmlWriter.WriteElementString("fullpath", v.FullPath)
                xmlWriter.WriteEndElement()

            Next
        End If

        xmlWriter.WriteEndElement()
        xmlWriter.WriteEndDocument()
        xmlWriter.Close()

        Dim sTarget As String = ""

        Dim XVideo As XElement = New XElement(XName.Get("Video", ""))
        XVideo.Add(New XElement(XName.Get("Target", ""), sTarget))
        XVideo.Add(New XElement(XName.Get("TimeCreated", ""), Now.ToString("dd MMMM yyyy")))


    End Sub
    Private Sub DoLoadVideosXML()

        Dim sPath As String = "C:\AMPS\quameno\xml\myVideos.xml"

        If System.IO.File.Exists(sPath) Then
            myVideos = New clsVideos
            xmlVideos = XDocument.Load(sPath)

            For Each xVideo As XElement In xmlVideos.Root.Elements("video")
                Dim v As New clsVideo

                v.FullPath = xVideo.Element("fullpath").Value
                myVideos.Add(v)
                myVideos.Integrate(v)

            Next

            For Each v As clsVideo In myVideos
                DoMediaAnalyze(v.FullPath)

                Dim b As Integer = PrescanRules(v.FullPath.ToLower)
                Dim r As iGRow = iGridVid.Rows.Add

                If b = 0 Then
                    r.Cells("Clip").Value = "No"
                Else
                    r.Cells("Clip").Value = "Yes"

                End If

                r.Cells("FullPath").Value = v.FullPath
                r.Cells("FilePath").Value = v.FilePath
                r.Cells("FileName").Value = v.FileName
                r.Cells("FileExt").Value = v.FileExt

                r.Cells("Created").Value = v.dtCreated
                r.Cells("Modified").Value = v.dtModified
                r.Cells("FileSize").Value = v.Bytes

                r.Cells("Resolution").Value = LiveTrack.Resolution
                r.Cells("video_full_length").Value = LiveTrack.DurationAnalyze
                r.Cells("video_full_length").AuxValue = LiveTrack.DurationAnalyze


                r.Cells("clip_start").Value = tsClipStartTime.TotalMilliseconds
                r.Cells("clip_end").Value = tsClipEndTime.TotalMilliseconds
                r = Nothing
            Next


        Else
            xmlVideos = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Cells cannot be edited in place. Clip times change only through DoEditClipTime.
    ''' </summary>
    Private Sub iGridVid_RequestEdit(sender As Object, e As iGRequestEditEventArgs) Handles iGridVid.RequestEdit

        e.DoDefault = False

    End Sub
    ''' <summary>
    ''' Position events arrive every 50 ms and video draws into panelVideo. With Repeat off,
    ''' MediaEnded fires at the end, and that handler is what resets the preview panel.
    ''' </summary>
    Private Sub PreparePlayer()
        myPlayer = New Player
        myPlayer.TimerInterval = 50 ' ms

        myPlayer.Display.Window = Me.panelVideo
        myPlayer.Repeat = False
        myPlayer.SleepDisabled = True

        myPlayer.Display.Hold = True
        myPlayer.Display.DragEnabled = True
        myPlayer.Display.DragCursor = Cursors.SizeAll

        AddHandler myPlayer.Events.MediaEndedNotice, AddressOf MyPlayer_MediaEndedNotice
        AddHandler myPlayer.Events.MediaEnded, AddressOf MyPlayer_MediaEnded
        AddHandler myPlayer.Events.MediaPositionChanged, AddressOf MyPlayer_MediaPositionChanged
    End Sub
    Private Sub MyPlayer_MediaEndedNotice(sender As Object, e As EndedEventArgs)


    End Sub
    ''' <summary>
    ''' The cover image is released first, then track state and preview controls are reset.
    ''' </summary>
    Private Sub MyPlayer_MediaEnded(sender As Object, e As EndedEventArgs)
        DisposeMetadata()
        DoPlayerEnded()
    End Sub
    ''' <summary>
    ''' Converts the event's ticks into milliseconds and whole seconds on LiveTrack. CInt rounds to
    ''' nearest, so 12.6 s gives CurPositionMs 12600 and CurPosition 13. In clip mode Duration is
    ''' end minus start, for example 45 - 30 = 15 s.
    ''' </summary>
    Private Sub MyPlayer_MediaPositionChanged(sender As Object, e As PositionEventArgs)
        Dim iPositionMs As Int32 = 0

        If LiveTrack.IsClip Then
            Dim ts As TimeSpan = LiveTrack.ClipEnd - LiveTrack.ClipStart
            LiveTrack.Duration = ts.TotalSeconds
        Else
            LiveTrack.Duration = myPlayer.Media.Length.TotalSeconds
        End If
        iMediaCurrentMs = CLng((TimeSpan.FromTicks(e.FromStart).TotalMilliseconds))


        iPositionMs = 0

        iPositionMs = CInt((TimeSpan.FromTicks(e.FromStart).TotalMilliseconds))

        LiveTrack.CurPositionMs = iPositionMs
        iPositionMs = CInt((TimeSpan.FromTicks(e.FromStart).TotalSeconds))

        LiveTrack.CurPosition = iPositionMs


    End Sub
    ''' <summary>
    ''' The background is cleared before disposing, so the panel never paints an image that has been
    ''' disposed.
    ''' </summary>
    Private Sub DisposeMetadata()
        If myMetadata IsNot Nothing Then
            panelVideo.BackgroundImage = Nothing
            myMetadata.Dispose()
            myMetadata = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Clears the track, the held display frame and the status fields, and hides the stop button
    ''' and progress bar.
    ''' </summary>
    Private Sub DoPlayerEnded()

        bEnding = False
        LiveTrack.Clear()

        myPlayer.Display.HoldClear()
        ShowPreviewControls(False)
        sbStatus.Text = ""
        sbPosition.Text = ""
        sbDuration.Text = ""

    End Sub
    ''' <summary>
    ''' If the track is paused it is only resumed. Otherwise any playback stops and the file plays
    ''' whole or over the clip range. A play error is shown and ends the call. On success,
    ''' resolution and duration are set and MediaTimer drives the progress bar. A missing file
    ''' leaves IsPlaying False, so DoFireStart shows no controls.
    ''' </summary>
    Public Sub DoMediaPlay(path As String)

        DoPaintZero()

        iPlayCount = iPlayCount + 1

        PlayerStopReason = MediaStopReason.MediaEnded

        If LiveTrack.IsPlaying AndAlso LiveTrack.IsPaused Then
            LiveTrack.IsPaused = False
            myPlayer.Paused = False

            Exit Sub
        End If

        If path <> LiveTrack.FullPath Then
            LiveTrack.FullPath = path
        End If

        IsError = False
        myPlayer.Mute = False

        DoStopMedia()

        If System.IO.File.Exists(LiveTrack.FullPath) Then

            ' Clip mode hands both bounds to the player, so only that range plays and the duration
            ' is the range length.
            If optionClip.Checked Then
                LiveTrack.IsClip = True
                LiveTrack.ClipStart = tsClipStartTime
                LiveTrack.ClipEnd = tsClipEndTime
                myPlayer.Play(LiveTrack.FullPath, LiveTrack.ClipStart, LiveTrack.ClipEnd)

            Else
                myPlayer.Play(LiveTrack.FullPath)

            End If

            ' LastError is checked right after Play, before any media properties are read.
            If myPlayer.LastError Then
                LiveTrack.Resolution = "error"
                frmFancyMsgBox.ShowMsg(myPlayer.LastErrorString, MsgBoxStyle.OkOnly, "", Nothing)
                ShowPreviewControls(False)
                Exit Sub
            Else
                ' Audio-only media show their embedded image, zoomed, instead of video, and report
                ' "audio" as the resolution.
                If myPlayer.Has.AudioOnly Then
                    myMetadata = myPlayer.Media.GetMetadata
                    panelVideo.BackgroundImageLayout = ImageLayout.Zoom
                    panelVideo.BackgroundImage = myMetadata.Image
                    LiveTrack.Resolution = "audio"
                Else

                    CalculateResolution()

                End If

                LiveTrack.CurPosition = 0
                LiveTrack.CurPositionMs = 0
                sbPosition.Text = LiveTrack.CurPositionMs

                If LiveTrack.IsClip Then
                    Dim ts As TimeSpan = LiveTrack.ClipEnd - LiveTrack.ClipStart
                    LiveTrack.Duration = ts.TotalSeconds
                Else
                    LiveTrack.Duration = myPlayer.Media.Duration.TotalSeconds
                End If
                sbDuration.Text = LiveTrack.Duration
                LiveTrack.IsPrep = True
                LiveTrack.IsPlaying = True
                LiveTrack.IsPaused = False
                MediaTimer.Enabled = True

            End If
        End If

    End Sub
    ''' <summary>
    ''' Plays the file muted only to read its length and resolution, then stops it again. On error,
    ''' Resolution is "error" and DurationAnalyze is 0, and DoAddCurrentRow refuses a row marked
    ''' "error". A file of 2 min 5.5 s gives DurationAnalyze 125500.
    ''' </summary>
    Public Sub DoMediaAnalyze(path As String)

        DoPaintZero()

        iPlayCount = iPlayCount + 1

        PlayerStopReason = MediaStopReason.MediaEnded

        If path <> LiveTrack.FullPath Then
            LiveTrack.FullPath = path
        End If

        IsError = False

        DoStopMedia()
        myPlayer.Mute = True
        myPlayer.Play(LiveTrack.FullPath)



        If myPlayer.LastError Then
            LiveTrack.Resolution = "error"
            LiveTrack.DurationAnalyze = 0

        Else
            If myPlayer.Has.AudioOnly Then
                myMetadata = myPlayer.Media.GetMetadata
                panelVideo.BackgroundImageLayout = ImageLayout.Zoom
                panelVideo.BackgroundImage = myMetadata.Image
                LiveTrack.Resolution = "audio"
            Else

                CalculateResolution()

            End If


            LiveTrack.CurPosition = 0
            LiveTrack.CurPositionMs = 0

            LiveTrack.Duration = myPlayer.Media.Duration.TotalSeconds
            LiveTrack.DurationAnalyze = myPlayer.Media.Duration.TotalMilliseconds
            LiveTrack.IsPlaying = False

            If myPlayer.Playing Then
                myPlayer.Stop()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Builds "width x height" text from the source frame size, for example "1920x1080".
    ''' </summary>
    Private Sub CalculateResolution()
        Dim width As Integer = 0
        Dim Height As Integer = 0

        width = myPlayer.Media.VideoSourceSize.Width
        Height = myPlayer.Media.VideoSourceSize.Height
        LiveTrack.Resolution = CStr(width) & "x" & CStr(Height)

    End Sub

    Private Sub DoMediaEnded()

        LiveTrack.IsPlaying = False

        DoPaintZero()

    End Sub
    ''' <summary>
    ''' Zeroes the progress bar and clears the status fields before a new play or measuring pass.
    ''' </summary>
    Private Sub DoPaintZero()
        With pbProgress
            .Val1 = 0
            .Val2 = 0
            .Value = 0
        End With
        sbStatus.Text = ""
        sbPosition.Text = ""
        sbDuration.Text = ""
    End Sub
    ''' <summary>
    ''' Double-clicking a row previews the file already loaded into the preview panel.
    ''' </summary>
    Private Sub iGridVid_DoubleClick(sender As Object, e As EventArgs) Handles iGridVid.DoubleClick
        If iGridVid.Rows.Count > 0 AndAlso Not IsNothing(iGridVid.CurRow) Then
            DoTryPreview()

        End If

    End Sub
    ''' <summary>
    ''' The timer turns itself off once the track stops playing, so it never updates after playback
    ''' ends.
    ''' </summary>
    Private Sub MediaTimer_Tick(sender As Object, e As EventArgs) Handles MediaTimer.Tick
        If LiveTrack.IsPlaying = False Then
            MediaTimer.Enabled = False
            Exit Sub
        End If
        DoTickUpdate()

    End Sub
    ''' <summary>
    ''' Recomputes the duration, then updates the status texts only when the value stored in their
    ''' Tag differs. A zero duration is never shown. The progress bar is repainted from the track's
    ''' elapsed, remaining and percent values.
    ''' </summary>
    Private Sub DoTickUpdate()

        If LiveTrack.IsClip Then
            Dim ts As TimeSpan = LiveTrack.ClipEnd - LiveTrack.ClipStart
            LiveTrack.Duration = ts.TotalMilliseconds / 1000
        Else
            LiveTrack.Duration = (myPlayer.Media.Length.TotalSeconds)
        End If

        If sbDuration.Tag <> LiveTrack.Duration Then
            If LiveTrack.Duration > 0 Then
                sbDuration.Tag = LiveTrack.Duration
                sbDuration.Text = sbDuration.Tag.ToString
            End If
        End If

        If sbPosition.Tag <> LiveTrack.CurPosition Then
            sbPosition.Tag = LiveTrack.CurPosition
            sbPosition.Text = sbPosition.Tag.ToString
        End If


        If LiveTrack.Duration > 0 Then
            LiveTrack.Tick = LiveTrack.CurPosition
        End If
        DoPaintTick()

    End Sub
    Private Sub DoPaintTick()
        With pbProgress
            .Val1 = LiveTrack.TimeElapsed
            .Val2 = LiveTrack.TimeRemaining
            .Value = LiveTrack.TimePercent
        End With

    End Sub
    ''' <summary>
    ''' Records which clip row was current, starts playback, and shows the stop button and progress
    ''' bar only if playback actually started.
    ''' </summary>
    Private Sub DoFireStart(sTarget As String)
        previewClipIndex = -1
        If iGridClips.Rows.Count <> 0 AndAlso _
            Not IsNothing(iGridClips.CurRow) Then
            previewClipIndex = iGridClips.CurRow.Index
        End If
        DoMediaPlay(sTarget)


        If LiveTrack.IsPlaying Then
            ShowPreviewControls(True)
        End If
    End Sub
    ''' <summary>
    ''' Stop is sent to the player even when the track is not flagged as playing.
    ''' </summary>
    Private Sub DoFireStop()
        If LiveTrack.IsPlaying Then
            LiveTrack.IsPlaying = False
            ShowPreviewControls(False)
        End If
        myPlayer.Stop()

    End Sub
    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        DoFireStop()

    End Sub
    ''' <summary>
    ''' The click position becomes a fraction of the bar width. x = 150 on a 600 px bar gives 0.25,
    ''' which for a 15 s clip jumps 3.75 s in.
    ''' </summary>
    Private Sub pbProgress_MouseDown(sender As Object, e As MouseEventArgs) Handles pbProgress.MouseDown

        Dim dPercent As Decimal = New Decimal(e.X / pbProgress.Width)
        DoJumpPercent(dPercent)


    End Sub
    ''' <summary>
    ''' Ignored when the duration is zero or nothing plays. Clip mode sets Position.FromStart and
    ''' whole-file mode sets Position.FromBegin, each with the same seconds value.
    ''' </summary>
    Public Sub DoJumpPercent(percent As Decimal)
        If LiveTrack.Duration = 0 Then
            Exit Sub
        End If

        If Not LiveTrack.IsPlaying Then
            Exit Sub
        End If


        Dim dJump As Double = 0.0
        dJump = LiveTrack.Duration * Convert.ToDouble(percent)
        If optionClip.Checked Then
            myPlayer.Position.FromStart = TimeSpan.FromSeconds(dJump)
        Else
            myPlayer.Position.FromBegin = TimeSpan.FromSeconds(dJump)
        End If


    End Sub
    Private Sub ShowPreviewControls(bVisible As Boolean)
        pbProgress.Visible = bVisible
        btnStop.Visible = bVisible

    End Sub

    ''' <summary>
    ''' Stops a running preview. Every button action that changes the list calls this first.
    ''' </summary>
    Private Sub CheckCancelPreview()
        If LiveTrack.IsPlaying Then
            DoFireStop()
        End If

    End Sub
    ''' <summary>
    ''' Keeps the footer at least 160 px high. Setting Height raises Resize again, and that pass
    ''' sizes the panel. The width is round(height / 9) * 16 for a 16:9 panel: a height of 180 gives
    ''' 320, and 200 gives 22 * 16 = 352.
    ''' </summary>
    Private Sub pnlFooter_Resize(sender As Object, e As EventArgs) Handles pnlFooter.Resize
        If pnlFooter.Height < 160 Then
            pnlFooter.Height = 160
            Exit Sub
        End If
        Dim iPanel As Int32 = 0
        iPanel = CInt(pnlFooter.Height / 9)
        iPanel = iPanel * 16

        panelVideo.Width = iPanel

    End Sub


    ''' <summary>
    ''' Stops playback and empties the clip list. With no row, the panel is reset. DoCheckVidRow
    ''' runs before PopulatePreviewPanel and PopulateClips so they read the full-length cell after
    ''' any fresh measurement.
    ''' </summary>
    Private Sub iGridVid_CurRowChanged(sender As Object, e As EventArgs) Handles iGridVid.CurRowChanged
        DoStopMedia()
        iGridClips.Rows.Clear()

        If IsNothing(iGridVid.CurRow) Then
            RefreshPreviewPanel()
            Exit Sub
        End If
        DoCheckVidRow()
        PopulatePreviewPanel()
        PopulateClips(lblFileName.Tag.ToString.ToLower())
        With iGridClips
            .Cols.Item("FileName").AutoWidth()
            .Cols.Item("video_full_Length").AutoWidth()
            .Cols.Item("clip_length").AutoWidth()
            .Cols.Item("clip_start").AutoWidth()
            .Cols.Item("clip_end").AutoWidth()
        End With
    End Sub
    ''' <summary>
    ''' Finds the clsVideo with the row's ID by linear search and does nothing if none matches. It
    ''' re-checks the file on disk and measures length and resolution again when the file changed or
    ''' its stored length is 0.
    ''' </summary>
    Private Sub DoCheckVidRow()
        Dim bFound As Boolean = False
        Dim bCheckDur As Boolean = False

        Dim iID As Int32 = CInt(iGridVid.CurRow.Cells("ID").Value)

        Dim v As New clsVideo

        For Each xv As clsVideo In myVideos
            If xv.ID = iID Then
                bFound = True
                v = xv

                Exit For
            End If
        Next

        If bFound Then
            ' A row marked missing is checked again. rootAvailable is cleared only by
            ' DoReadVideoFiles, so a root cached as missing keeps the row invalid here until the
            ' list is read again.
            If iGridVid.CurRow.Cells("Valid").Value = 1 Then
                ProcessVideoRow(iGridVid.CurRow, v, True)
                If iGridVid.CurRow.Cells("Valid").Value = 1 Then
                    Exit Sub
                End If

            End If
            Dim fInfo As New FileInfo(v.FullPath)
            ' The file vanished after the row was built, so the row is marked missing and refilled
            ' through the missing branch.
            If Not fInfo.Exists Then

                iGridVid.CurRow.Cells("Valid").Value = 1
                ProcessVideoRow(iGridVid.CurRow, v, True)

                Exit Sub
            End If

            Dim bModifiedChanged As Boolean = False
            If v.dtModified.ToString <> fInfo.LastWriteTime.ToString Then
                bModifiedChanged = True
            End If

            ' A changed timestamp refreshes the metadata and forces measuring. Val of an empty or
            ' non-numeric length is 0, which also forces it.
            If fInfo.Exists AndAlso bModifiedChanged Then

                v.video_length = 0
                v.Dirty = True
                bDirty = True
                v.dtCreated = fInfo.CreationTime
                v.dtModified = fInfo.LastWriteTime
                v.Bytes = fInfo.Length

                iGridVid.CurRow.Cells("Created").Value = v.dtCreated
                iGridVid.CurRow.Cells("Modified").Value = v.dtModified
                iGridVid.CurRow.Cells("FileSize").Value = v.Bytes

                bCheckDur = True
            ElseIf Val(v.video_length) = 0 Then
                bCheckDur = True

            End If

            If bCheckDur Then
                DoMediaAnalyze(v.FullPath)
                iGridVid.CurRow.Cells("video_full_length").Value = LiveTrack.DurationAnalyze

                v.video_length = LiveTrack.DurationAnalyze
                iGridVid.CurRow.Cells("resolution").Value = LiveTrack.Resolution
                v.Resolution = LiveTrack.Resolution
                Dim lDur As Double = LiveTrack.DurationAnalyze

                ' A stored range that no longer fits the measured length is cleared, and
                ' PopulatePreviewPanel then falls back to the defaults. With a 20000 ms file and
                ' clip_end "45000", both bounds are cleared. A failed measurement (0) leaves the
                ' range as it was.
                If lDur > 0 Then
                    If CDbl(Val(v.clip_end)) > lDur _
                        OrElse CDbl(Val(v.clip_start)) >= lDur Then
                        v.clip_start = ""
                        v.clip_end = ""
                    End If
                End If

                iGridVid.CurRow.Cells("clip_start").Value = v.clip_start
                iGridVid.CurRow.Cells("clip_end").Value = v.clip_end

                v.Dirty = True
                bDirty = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' The library is scanned only when either counter knows the path. Each library row whose
    ''' target text equals the lowercased path becomes a clip row. clip_end is start plus length, so
    ''' 30000 + 15000 = 45000.
    ''' </summary>
    Private Sub PopulateClips(target As String)
        If myOldVideoClips.ContainsKey(target) Or myNewVideoClips.ContainsKey(target) Then

            For Each g As iGRow In frmMain.iGridLibrary.Rows
                If g.Cells("target").Text = target Then

                    Dim gNewRow As iGRow = iGridClips.Rows.Add
                    gNewRow.Cells("rowindex").Value = g.Index
                    gNewRow.Cells("FileName").Value = g.Cells("FileName").Text
                    gNewRow.Cells("video_full_length").Value = iGridVid.CurRow.Cells("video_full_length").Value
                    Dim iStart As Int32 = CellMs(g.Cells("video_start").Value)
                    Dim iLength As Int32 = CellMs(g.Cells("video_duration").Value)
                    gNewRow.Cells("clip_start").Value = iStart
                    gNewRow.Cells("clip_length").Value = iLength
                    gNewRow.Cells("clip_end").Value = iStart + iLength

                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Nothing and DBNull give 0. Otherwise Val reads the leading number of the text and CInt
    ''' rounds it, so "12.6" gives 13 and "abc" gives 0.
    ''' </summary>
    Private Shared Function CellMs(v As Object) As Int32
        If IsNothing(v) OrElse IsDBNull(v) Then
            Return 0
        Else
            Return CInt(Val(v.ToString))
        End If
    End Function

    ''' <summary>
    ''' Old library clips count in full, but new clips from this session add at most 1. With 2 old
    ''' and 3 new the result is 3.
    ''' </summary>
    Private Function PrescanRules(matchText As String) As Integer
        Dim nTop As Integer = 0
        If myOldVideoClips.ContainsKey(matchText) Then
            nTop = myOldVideoClips(matchText)
        End If

        If myNewVideoClips.ContainsKey(matchText) Then
            nTop += 1
        End If
        Return nTop

    End Function
    ''' <summary>
    ''' lblFile.Tag keeps the full length in ms, which DoEditClipTime uses as the upper bound.
    ''' lblFileName.Tag keeps the full path used by preview and by PopulateClips. A blank clip_start
    ''' selects whole-file mode with the 30 s default, and a stored value selects clip mode.
    ''' </summary>
    Private Sub PopulatePreviewPanel()
        If IsNothing(iGridVid.CurRow) Then
            Exit Sub
        End If

        lblFile.Tag = iGridVid.CurRow.Cells("video_full_length").Value

        lblFileName.Text = iGridVid.CurRow.Cells("Filename").Text & " [" & TimeFormat(lblFile.Tag) & "]"

        lblFileName.Tag = iGridVid.CurRow.Cells("fullpath").Text
        If String.IsNullOrWhiteSpace(iGridVid.CurRow.Cells("clip_start").Text) Then
            optionFile.Checked = True
            tsClipStartTime = New TimeSpan(0, 0, 0, 0, 30000)
        Else
            optionClip.Checked = True
            ' The stored millisecond value, text or number, is converted with CInt into the
            ' TimeSpan's millisecond part.
            tsClipStartTime = New TimeSpan(0, 0, 0, 0, CInt(iGridVid.CurRow.Cells("clip_start").Value))

        End If
        If String.IsNullOrWhiteSpace(iGridVid.CurRow.Cells("clip_end").Text) Then
            tsClipEndTime = New TimeSpan(0, 0, 0, 0, 45000)

        Else
            tsClipEndTime = New TimeSpan(0, 0, 0, 0, CInt(iGridVid.CurRow.Cells("clip_end").Value))

        End If
        RefreshPreviewTimes()

    End Sub


    Private Sub btPreview_Click(sender As Object, e As EventArgs) Handles btPreview.Click
        DoTryPreview()
    End Sub
    ''' <summary>
    ''' An empty path means no row is loaded, so nothing plays.
    ''' </summary>
    Private Sub DoTryPreview()
        DoStopMedia()
        Dim path As String = lblFileName.Tag.ToString
        If path <> "" Then
            DoFireStart(path)
        End If

    End Sub
    ''' <summary>
    ''' Stops only what LiveTrack marks as playing. Row changes call it first, so a preview and a
    ''' measuring pass never overlap.
    ''' </summary>
    Private Sub DoStopMedia()
        If LiveTrack.IsPlaying Then
            myPlayer.Stop()
            LiveTrack.IsPlaying = False

        End If

    End Sub

    Private Sub lblStartTime_Click(sender As Object, e As EventArgs) Handles lblStartTime.Click
        DoEditClipTime()
    End Sub
    Private Sub lblEndTime_Click(sender As Object, e As EventArgs) Handles lblEndTime.Click
        DoEditClipTime()
    End Sub
    ''' <summary>
    ''' Needs a current row that is Valid 0 with a known positive length. The dialog gets that
    ''' length as the limit plus the current range. On OK, the row cells and the first clsVideo
    ''' whose FullPath matches exactly get the new bounds, stored as millisecond text such as
    ''' "30000", and the list is marked dirty.
    ''' </summary>
    Private Sub DoEditClipTime()
        If IsNothing(iGridVid.CurRow) Then
            Exit Sub

        End If
        Dim maxFileLengthMs As Int32 = CellMs(Me.lblFile.Tag)
        Dim iValid As Int32 = CellMs(iGridVid.CurRow.Cells("Valid").Value)
        If iValid <> 0 OrElse maxFileLengthMs <= 0 Then
            frmFancyMsgBox.ShowMsg("The clip times can't be set: the video is missing or its length is unknown.", _
                                  MsgBoxStyle.OkOnly, _
                                  "Clip Times", Nothing)
            Exit Sub

        End If

        Dim frmVTE As New frmVideoTimeEdit

        frmVTE._MaxLengthMs = maxFileLengthMs

        frmVTE.tsStartTime = Me.tsClipStartTime
        frmVTE.tsEndTime = Me.tsClipEndTime
        frmVTE.ShowDialog(Me)

        If frmVTE.DialogResult = DialogResult.OK Then
            tsClipStartTime = frmVTE.tsStartTime
            tsClipEndTime = frmVTE.tsEndTime
            If Not IsNothing(iGridVid.CurRow) Then
                iGridVid.CurRow.Cells("clip_start").Value = tsClipStartTime.TotalMilliseconds
                iGridVid.CurRow.Cells("clip_end").Value = tsClipEndTime.TotalMilliseconds
                Dim sPath As String = iGridVid.CurRow.Cells("fullpath").Text


                For Each v As clsVideo In myVideos
                    If v.FullPath = sPath Then
                        v.clip_start = tsClipStartTime.TotalMilliseconds.ToString
                        v.clip_end = tsClipEndTime.TotalMilliseconds.ToString

                        v.Dirty = True
                        bDirty = True
                        Exit For
                    End If

                Next
            End If
            RefreshPreviewTimes()

        End If

        frmVTE.Dispose()
    End Sub

    Private Sub iGridVideos_CurCellChangeRequest(sender As Object, e As iGCurCellChangeRequestEventArgs)

    End Sub
    ''' <summary>
    ''' Adds a clip for the current row. With Shift held the grid moves to the next row instead,
    ''' whose row change rebuilds the clip list. Otherwise the list is rebuilt so the new clip
    ''' shows.
    ''' </summary>
    Private Sub btAdd_Click(sender As Object, e As EventArgs) Handles btAdd.Click
        DoAddCurrentRow()

        If My.Computer.Keyboard.ShiftKeyDown Then
            iGridVid.PerformAction(iGActions.GoNextRow)
            Exit Sub
        End If

        iGridClips.Rows.Clear()
        PopulateClips(lblFileName.Tag.ToString.ToLower())

    End Sub
    ''' <summary>
    ''' Refuses missing files and rows marked "error". A clip of 30000 to 45000 ms gives start 30000
    ''' and duration 15000, and whole-file mode gives start 0 and duration equal to the full length.
    ''' One database row is added per rule. Only the last inserted ID gets a library grid row.
    ''' </summary>
    Private Sub DoAddCurrentRow()
        If IsNothing(iGridVid.CurRow) Then
            Exit Sub
        End If
        If iGridVid.CurRow.Cells("Valid").Value > 0 Then
            frmFancyMsgBox.ShowMsg("File not found", _
                                  MsgBoxStyle.OkOnly, "Error", Nothing)
            Exit Sub
        End If
        If iGridVid.CurRow.Cells("Resolution").Text = "error" Then
            frmFancyMsgBox.ShowMsg("Video file doesn't open properly", _
                                  MsgBoxStyle.OkOnly, "Error", Nothing)
            Exit Sub
        End If

        Dim newID As Int32 = -1
        Dim f As New clsFile
        Dim c As New MediaClip
        Dim sFullPath As String = ""

        f.Path = iGridVid.CurRow.Cells("filepath").Text
        f.Name = iGridVid.CurRow.Cells("filename").Text
        If optionClip.Checked Then
            c._video_length = CDbl(iGridVid.CurRow.Cells("video_full_length").Value)


            c._video_start = tsClipStartTime.TotalMilliseconds
            c._video_duration = tsClipEndTime.TotalMilliseconds - tsClipStartTime.TotalMilliseconds
        Else

            c._video_length = CDbl(iGridVid.CurRow.Cells("video_full_length").Value)

            c._video_start = 0
            c._video_duration = CDbl(iGridVid.CurRow.Cells("video_full_length").Value)

        End If

        ' Existence is checked again at add time, since the file may have gone after the row was
        ' validated.
        Dim fInfo As FileInfo = New FileInfo(f.FullPath)

        sFullPath = f.FullPath.ToLower

        If Not fInfo.Exists Then
            frmFancyMsgBox.ShowMsg("File not found", _
                                  MsgBoxStyle.OkOnly, "Error", Nothing)
            Exit Sub
        End If

        f.GetFSO(fInfo)

        Dim newRules As New List(Of String)

        Try


            ' A companion file named after the video plus ".xml" can supply rules. Each
            ' /QUAMENO/Rule element is built as a Rule before its XML is kept, and any exception
            ' clears the whole list, so a partial set is never used.
            If File.Exists(fInfo.FullName & ".xml") Then
                Dim companionDoc As New XmlDocument
                ' With no resolver, external references in the companion document are not fetched.
                companionDoc.XmlResolver = Nothing
                companionDoc.Load(fInfo.FullName & ".xml")

                For Each xChild As XmlElement In companionDoc.SelectNodes("/QUAMENO/Rule")

                    Dim mrRule As New QUAMENORules.Rule(xChild)

                    newRules.Add(xChild.OuterXml)
                Next
            End If
        Catch ex As Exception
            LogError(ex, "frmVideoBrowse: companion XML")
            newRules.Clear()
        End Try

        ' Without companion rules, one rule is derived from the folder names in the path. If that
        ' conversion yields Nothing, f.RuleXML is used instead.
        If newRules.Count = 0 Then
            Dim calcRule As String = CStr(CreateRuleFromPath(f.FullPath))
            newRules.Add(If(calcRule, f.RuleXML))
        End If

        Try


            For Each s As String In newRules
                f.RuleXML = s
                DBStuff.AddVideoRowAccess(f, c)

                newID = DBStuff.GetLastAccessIndex

                ' The session counter rises once per inserted rule, so the Clip column and
                ' PopulateClips notice the path.
                AddUpdateNewVideoRules(sFullPath)

                bDirty = True
            Next
        Catch ex As Exception
            LogError(ex, "frmVideoBrowse: AddVideoRowAccess")
            frmFancyMsgBox.ShowMsg("The clip could not be added to the database." & vbCrLf & ex.Message, _
                                  MsgBoxStyle.OkOnly, "DB Error", Nothing)
        End Try

        ' newID stays -1 when nothing was inserted, so no library row is added.
        If newID > 0 Then

            iGridVid.CurRow.Cells("Clip").Value = "Yes"


            Dim g As iGRow = frmMain.iGridLibrary.Rows.Add
            g.Cells("ID").Value = newID
            g.Cells("Valid").Value = 0
            ' The target is stored lowercase, so PopulateClips' comparison with the lowercased
            ' path finds it.
            g.Cells("target").Value = f.FullPath.ToLower
            g.Cells("filepath").Value = f.Path
            g.Cells("filename").Value = f.Name
            g.Cells("video_length").Value = c._video_duration
            g.Cells("video_start").Value = c._video_start
            g.Cells("video_duration").Value = c._video_duration

        End If


    End Sub

    ''' <summary>
    ''' Increments the session count for a path and returns it: 1 on the first call for a path, 2 on
    ''' the second.
    ''' </summary>
    Private Function AddUpdateNewVideoRules(target As String) As Integer
        If myNewVideoClips.ContainsKey(target) Then
            Dim nTop As Integer = 0
            nTop = myNewVideoClips(target)
            nTop += 1
            myNewVideoClips(target) = nTop
        Else
            myNewVideoClips.Add(target, 1)
        End If

        Return myNewVideoClips(target)
    End Function

    ''' <summary>
    ''' Splits the path on backslashes and walks the folder segments until the first one
    ''' _fields.IsField accepts. That segment becomes a field and the next segment its
    ''' case-insensitive value. The bound Length - 3 keeps the value a folder name.
    ''' "C:\media\genre\rock\a.mp4" has 5 parts, so only indexes 1 and 2 are tried: a "genre" match
    ''' gives genre = rock. With no match, the rule holds only the file.
    ''' </summary>
    Public Function CreateRuleFromPath(ByVal path As String) As Object
        Dim mRule As QUAMENORules.Rule
        mRule = New Rule
        mRule.File = path
        Dim vals As String() = path.Split("\"c, IO.Path.DirectorySeparatorChar)
        Dim i As Int32
        For i = 1 To vals.Length - 3

            If _fields.IsField(vals(i)) Then

                Value.doc = mRule.doc
                mRule.Add(vals(i), New Value(vals(i + 1), ValueCompareType.CaseIgnoreMatch))

                mRule.CalcRegularExpression()
                Exit For
            End If

        Next
        Return mRule.toXML()

    End Function

    Private Sub iGridVideos_CellDynamicFormatting(sender As Object, e As iGCellDynamicFormattingEventArgs)


        If e.ColIndex = 5 AndAlso e.RowIndex > -1 Then
            If Me.iGridVid.Cells(e.RowIndex, "resolution").Text = "error" Then
                e.BackColor = Color.Yellow


            End If
            If iGridVid.Cells(e.RowIndex, "Valid").Text = "1" Then
                e.BackColor = Color.Red


            End If

        End If
    End Sub
    ''' <summary>
    ''' Ignored while a reset clears the boxes. The filter strings are copied and the grid rows are
    ''' snapshotted on the UI thread, so the worker never reads controls. A running search is
    ''' cancelled and flagged pending, and the timer restarts it once the worker is free.
    ''' </summary>
    Private Sub DoFilterRequest()
        If bBlockFilter Then
            Exit Sub
        End If

        ' set new range to search
        sFilterAny = txtAnywhere.Text
        sFilterFilePath = txtFilePath.Text
        sFilterFileName = txtFileName.Text

        If (sFilterAny = "" AndAlso sFilterFilePath = "" AndAlso sFilterFileName = "") Then
            bNoFilter = True
        Else
            bNoFilter = False
        End If

        If bgwSearch.IsBusy Then
            ' put in request-pending state

            bRequestPending = True
            bgwSearch.CancelAsync()

        Else
            bWorkerBusy = True
            SetBusyIcon(True)

            bgwSearch.RunWorkerAsync(SnapshotFilterRows)
        End If
    End Sub
    '##########################################
    '   reset button
    '
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
        DoFilterReset()
    End Sub
    ''' <summary>
    ''' Blocking stops three separate searches while the boxes are cleared. The TextChanged handlers
    ''' still update the bFilter flags, and a single request follows.
    ''' </summary>
    Private Sub DoFilterReset()
        bBlockFilter = True
        txtAnywhere.Text = ""
        txtFilePath.Text = ""
        txtFileName.Text = ""
        bBlockFilter = False
        DoFilterRequest()

        iGridVid.Focus()
    End Sub
    Private Sub txtAnywhere_TextChanged(sender As Object, e As EventArgs) Handles txtAnywhere.TextChanged
        If txtAnywhere.Text = "" Then
            bFilterAny = False
        Else
            bFilterAny = True
        End If
        DoFilterRequest()

    End Sub

    Private Sub txtFileName_TextChanged(sender As Object, e As EventArgs) Handles txtFileName.TextChanged
        If txtFileName.Text = "" Then
            bFilterFileName = False
        Else
            bFilterFileName = True
        End If
        DoFilterRequest()


    End Sub
    Private Sub txtFilePath_TextChanged(sender As Object, e As EventArgs) Handles txtFilePath.TextChanged
        If txtFilePath.Text = "" Then
            bFilterFilePath = False
        Else
            bFilterFilePath = True
        End If
        DoFilterRequest()

    End Sub
    ''' <summary>
    ''' Runs on the worker thread. A Nothing result from DoFilter means cancellation was seen, which
    ''' is reported as a cancelled run.
    ''' </summary>
    Private Sub bgwSearch_DoWork(sender As Object, e As DoWorkEventArgs)
        Dim rows As FilterRow() = CType(e.Argument, FilterRow())
        Dim visible As Boolean() = DoFilter(rows)

        If visible Is Nothing Then
            e.Cancel = True
            Exit Sub
        End If

        e.Result = visible

    End Sub
    ''' <summary>
    ''' With no filter every row is visible and cancellation is not checked. Otherwise rows are
    ''' tested from last to first, with CancellationPending checked before each row.
    ''' </summary>
    Private Function DoFilter(rows() As FilterRow) As Boolean()
        Dim bResult As Boolean() = New Boolean(rows.Length - 1) {}

        If bNoFilter Then
            For i As Integer = 0 To rows.Length - 1
                bResult(i) = True
            Next
        Else
            For i As Integer = rows.Length - 1 To 0 Step -1
                If bgwSearch.CancellationPending Then

                    Return Nothing
                End If
                bResult(i) = RowFilterTest(rows(i))
            Next
        End If

        Return bResult
    End Function

    ''' <summary>
    ''' Group rows are marked non-normal and keep no texts. RowFilterTest passes them before reading
    ''' any text.
    ''' </summary>
    Private Function SnapshotFilterRows() As FilterRow()
        ' This function is called from the UI thread
        Dim result As FilterRow() = New FilterRow(iGridVid.Rows.Count - 1) {}

        For i As Integer = 0 To result.Length - 1
            Dim gridRow As iGRow = iGridVid.Rows(i)
            Dim fr As New FilterRow

            fr.Normal = (gridRow.Type = iGRowType.Normal)

            If fr.Normal Then

                fr.FilePath = gridRow.Cells("FilePath").Text


                fr.FileName = gridRow.Cells("FileName").Text

            End If
            result(i) = fr

        Next
        Return result
    End Function

    ''' <summary>
    ''' The smallest of iTotalRows, the grid row count and the bShown length, or 0 before bShown
    ''' exists. For example 9, 9 and 10 give 9, so DoShowVisible never indexes past either array.
    ''' </summary>
    Private Function FilterRowCount() As Integer
        If bShown Is Nothing Then
            Return 0
        End If
        Return Math.Min(Math.Min((iTotalRows), iGridVid.Rows.Count), bShown.Length)

    End Function
    ''' <summary>
    ''' Every active filter must pass. The name and path filters each need a case-insensitive
    ''' substring match in their own field, and the anywhere filter matches if either field contains
    ''' it. With anywhere "rock", path "D:\Rock\" and name "a.mp4", the row passes.
    ''' </summary>
    Private Function RowFilterTest(row As FilterRow) As Boolean
        If Not row.Normal Then
            Return True
        End If
        Dim bOkay As Boolean = True

        Dim sFilePath As String = row.FilePath
        Dim sFileName As String = row.FileName
        If bOkay AndAlso bFilterFileName AndAlso _
            sFileName.IndexOf(sFilterFileName, StringComparison.CurrentCultureIgnoreCase) = -1 Then
            bOkay = False
        End If
        If bOkay AndAlso bFilterFilePath AndAlso _
            sFilePath.IndexOf(sFilterFilePath, StringComparison.CurrentCultureIgnoreCase) = -1 Then
            bOkay = False
        End If
        If bOkay AndAlso bFilterAny Then


            If sFilePath.IndexOf(sFilterAny, StringComparison.CurrentCultureIgnoreCase) > -1 _
                Or sFileName.IndexOf(sFilterAny, StringComparison.CurrentCultureIgnoreCase) > -1 Then
                bOkay = True
            Else
                bOkay = False


            End If
        End If



        Return bOkay
    End Function

    ''' <summary>
    ''' Runs on the UI thread and does nothing once the form is disposed. A cancelled run only
    ''' clears the busy state, since its pending flag is already set. A result whose length no
    ''' longer equals the row count is discarded and requested again. Otherwise visibility,
    ''' selection and status are refreshed.
    ''' </summary>
    Private Sub bgwSearch_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If Me.IsDisposed OrElse Me.Disposing Then
            Exit Sub

        End If

        If e.Cancelled Then

        ElseIf e.Error IsNot Nothing Then
            LogError(e.Error, "bgwSearch")
        Else
            Dim visible As Boolean() = CType(e.Result, Boolean())
            If visible.Length = iGridVid.Rows.Count Then
                bShown = visible
                DoShowVisible()
                DoSelectFirst()
                RefreshStatus()
            Else


                ' a row was added while working
                bRequestPending = True
            End If
        End If

        SetBusyIcon(False)
        bWorkerBusy = False
    End Sub
    ''' <summary>
    ''' Recounts all rows, normal rows and visible normal rows. bShown is reallocated to iTotalRows
    ''' + 1 entries when its length differs: 5 rows give 6.
    ''' </summary>
    Private Sub DoCountRows()

        iTotalRows = 0
        iTrackCount = 0
        iVisibleRows = 0

        Dim gridRow As iGRow

        For Each gridRow In iGridVid.Rows
            If gridRow.Type = iGRowType.Normal Then
                iTrackCount += 1
                If gridRow.Visible Then
                    iVisibleRows += 1
                End If
            End If

            iTotalRows += 1
        Next
        If bShown Is Nothing OrElse bShown.Length <> iTotalRows + 1 Then
            bShown = New Boolean(iTotalRows) {}
        End If


    End Sub

    '################################################################################################################
    '  status bar
    '
    Private Sub RefreshStatus()
        ' Counts selected rows that are visible and normal, and builds text such as "12 tracks
        ' total. 9 visible, 2 selected". The singular "track" is used only when the total is
        ' exactly 1.
        Dim nSelectedCount As Integer = 0
        Dim bDetailDone As Boolean = False
        If iGridVid.SelectedRows.Count > 0 Then

            Dim row As iGRow

            For Each row In iGridVid.SelectedRows
                If row.Visible AndAlso row.Type = iGRowType.Normal Then

                    If Not bDetailDone Then
                        bDetailDone = FillDetail(row, First)
                    End If

                    nSelectedCount = nSelectedCount + 1

                End If

            Next

        End If


        If (iTrackCount = 1) Then
            sbText.Text = iTrackCount & " track total. " & iVisibleRows & " visible"
        Else
            sbText.Text = iTrackCount & " tracks total. " & iVisibleRows & " visible"
        End If


        If (nSelectedCount > 0) Then
            sbText.Text = sbText.Text & ", " & nSelectedCount & " selected"

        End If
    End Sub

    Public Function FillDetail(row As iGRow, Optional first As Boolean = True) As Boolean
        Dim bReturn As Boolean = False

        Return bReturn
    End Function


    ''' <summary>
    ''' Copies bShown onto row visibility for the first FilterRowCount rows and recounts the visible
    ''' normal ones. Rows beyond that count keep their current visibility.
    ''' </summary>
    Private Sub DoShowVisible()


        If iGridVid.Rows.Count < 1 Then

            Exit Sub

        End If

        iGridVid.SuspendLayout()
        iVisibleRows = 0
        For i As Integer = FilterRowCount() - 1 To 0 Step -1
            Dim row As iGRow = iGridVid.Rows(i)
            row.Visible = bShown(i)
            If row.Visible AndAlso row.Type = iGRowType.Normal Then
                iVisibleRows += 1

            End If
            row = Nothing
        Next
        iGridVid.ResumeLayout()
        iGridVid.Cols.AutoWidth()


    End Sub
    ''' <summary>
    ''' Clears the selection and selects the current row after moving to the first one.
    ''' </summary>
    Private Sub DoSelectFirst()
        With iGridVid
            .PerformAction(iGActions.UnselectAllRows)
            .PerformAction(iGActions.GoFirstRow)
            If (.CurRow IsNot Nothing) Then

                .CurRow.Selected = True
            End If
        End With

    End Sub

    ''' <summary>
    ''' Always allocates a fresh bShown of iTotalRows + 1 entries, then starts polling for pending
    ''' filter requests every 100 ms.
    ''' </summary>
    Private Sub PrepareSearchCollection()
        DoCountRows()
        bShown = New Boolean(iTotalRows) {}

        tmrRequests.Interval = 100
        tmrRequests.Enabled = True


    End Sub
    ''' <summary>
    ''' The flag is cleared before the call, so a request that meets a busy worker sets it again for
    ''' a later tick.
    ''' </summary>
    Private Sub tmrRequests_Tick(sender As Object, e As EventArgs) Handles tmrRequests.Tick
        If bRequestPending Then
            bRequestPending = False
            DoFilterRequest()
        End If
    End Sub
    ''' <summary>
    ''' Clearing the text raises TextChanged, which resets the filter flag and issues a new request.
    ''' </summary>
    Private Sub cmdClearAnywhere_Click(sender As Object, e As EventArgs) Handles cmdClearAnywhere.Click
        With txtAnywhere
            .Text = ""
            .Focus()
        End With
    End Sub

    Private Sub cmdClearFilePath_Click(sender As Object, e As EventArgs) Handles cmdClearFilePath.Click
        With txtFilePath
            .Text = ""
            .Focus()
        End With
    End Sub

    Private Sub cmdClearFileName_Click(sender As Object, e As EventArgs) Handles cmdClearFileName.Click
        With txtFileName
            .Text = ""
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Column index 5 is FileName in the order PrepareGrid adds columns, so adding a column in
    ''' front of it moves this highlight. Rows with Valid "1" turn that cell red.
    ''' </summary>
    Private Sub iGridVid_CellDynamicFormatting(sender As Object, e As iGCellDynamicFormattingEventArgs) Handles iGridVid.CellDynamicFormatting
        If e.ColIndex = 5 AndAlso e.RowIndex > -1 Then
            If iGridVid.Cells(e.RowIndex, "Valid").Text = "1" Then
                e.BackColor = Color.Red


            End If

        End If
    End Sub
    ''' <summary>
    ''' Reads the highlight option from the registry with a default of "1", which CBool turns into
    ''' True. When it is on, the system highlight colour gets alpha 100 of 255. Both grids use the
    ''' result for selected rows.
    ''' </summary>
    Private Sub DoSetHighlight()
        bUseAMPSHighlight = CBool(fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, _
                                              "SOFTWARE\SYMEDOR\AMPS4\Options", _
                                              "HighLight", "1"))

        Dim highLight As Color = SystemColors.Highlight

        If bUseAMPSHighlight Then
            highLight = System.Drawing.Color.FromArgb(100, highLight.R, highLight.G, highLight.B)
        End If


        With iGridVid
            .SelRowsBackColor = highLight
            .SelRowsForeColor = SystemColors.HighlightText
        End With
        With iGridClips
            .SelRowsBackColor = highLight
            .SelRowsForeColor = SystemColors.HighlightText

        End With

    End Sub

    Private Sub iGridVid_Click(sender As Object, e As EventArgs) Handles iGridVid.Click

    End Sub

    ''' <summary>
    ''' Delete removes the current row after confirmation.
    ''' </summary>
    Private Sub iGridVid_KeyDown(sender As Object, e As KeyEventArgs) Handles iGridVid.KeyDown
        If e.KeyCode = Keys.Delete AndAlso iGridVid.Rows.Count > 0 Then
            PromptDeleteRow()
        End If
    End Sub
    Private Sub PromptDeleteRow()
        If IsNothing(iGridVid.CurRow) Then
            Exit Sub
        End If
        ' The ID is taken before the prompt and passed on as the database key.
        Dim iId As Int32 = CInt(iGridVid.CurRow.Cells("ID").Value)

        If frmFancyMsgBox.ShowMsg("Remove " & iGridVid.CurRow.Cells("filename").Text, _
                                    MsgBoxStyle.YesNo, _
                                  "Remove media file from source list", Nothing) <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        DoDeleteRow(iId)

    End Sub
    ''' <summary>
    ''' The grid first moves off the row, then removes it by its saved index. The matching clsVideo
    ''' is removed by ID, searching from the end. Both clip counters for the path are dropped, so
    ''' PopulateClips skips the library for that path, and finally the stored item is deleted and
    ''' the counts refreshed.
    ''' </summary>
    Private Sub DoDeleteRow(key As Int32)
        Dim ii As Int32 = 0
        Dim iRow As Int32 = iGridVid.CurRow.Index
        Dim iID As Int32 = CInt(iGridVid.CurRow.Cells("ID").Value)
        Dim sFullPath As String = iGridVid.CurRow.Cells("FullPath").Text
        iGridVid.PerformAction(iGActions.GoNextRow)

        iGridVid.Rows.RemoveAt(iRow)


        ii = myVideos.Count - 1
        While ii >= 0
            If myVideos.Item(ii).ID = iID Then
                myVideos.RemoveAt(ii)
                Exit While
            End If
            ii -= 1
        End While

        If myOldVideoClips.ContainsKey(sFullPath.ToLower) Then
            myOldVideoClips.Remove(sFullPath.ToLower)

        End If
        If myNewVideoClips.ContainsKey(sFullPath.ToLower) Then
            myNewVideoClips.Remove(sFullPath.ToLower)

        End If

        DBStuff.RemoveVideoListItem(key)
        DoCountRows()
        RefreshStatus()


    End Sub

    Private Sub iGridClips_Click(sender As Object, e As EventArgs) Handles iGridClips.Click

    End Sub

    ''' <summary>
    ''' Clip rows are read-only.
    ''' </summary>
    Private Sub iGridClips_RequestEdit(sender As Object, e As iGRequestEditEventArgs) Handles iGridClips.RequestEdit
        e.DoDefault = False
    End Sub

    ''' <summary>
    ''' Picks the preview mode from the selected clip. A clip starting at 0 whose length equals the
    ''' full length, for example 0 and 125500 of 125500, selects whole-file mode, and any other
    ''' selects clip mode. Only the option buttons change, while tsClipStartTime and tsClipEndTime
    ''' stay as they are.
    ''' </summary>
    Private Sub iGridClips_CurRowChanged(sender As Object, e As EventArgs) Handles iGridClips.CurRowChanged
        DoStopMedia()
        If iGridClips.Rows.Count = 0 OrElse IsNothing(iGridClips.CurRow) Then

            Exit Sub
        End If

        Dim clipRow As iGRow = iGridClips.CurRow

        Dim iStartMs As Integer = CellMs(clipRow.Cells("clip_start").Value)
        Dim iLengthMs As Integer = CellMs(clipRow.Cells("clip_length").Value)
        Dim iFullLengthMs As Integer = CellMs(clipRow.Cells("video_full_length").Value)

        If iStartMs = 0 AndAlso iLengthMs = iFullLengthMs Then
            optionFile.Checked = True
        Else
            optionClip.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Holds just the values the filter reads. It is filled on the UI thread, so the worker never
    ''' touches grid cells.
    ''' </summary>
    Private Class FilterRow
        Public Normal As Boolean
        Public FilePath As String
        Public FileName As String

    End Class


End Class
End Namespace
