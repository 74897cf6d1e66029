''' <summary>
''' The editor's video jobs (sidebar preview, clip marks, clip editor, video source files), driven
''' through frmMain and the forms it opens, as a user runs them, on small video files written here.
''' </summary>
Public Class VideoJobsTests

#Region "helpers"

    ''' <summary>
    ''' Writes the low 32 bits of v big-endian, as MP4 box fields are stored. For example, 8000,
    ''' which is 1F40 in hex, gives {0, 0, 31, 64}.
    ''' </summary>
    Private Shared Function B32(v As Long) As Byte()
        Return {CByte((v >> 24) And 255), CByte((v >> 16) And 255), CByte((v >> 8) And 255), CByte(v And 255)}
    End Function

    ''' <summary>
    ''' An MP4 box is its size, its four-letter type and its body, and the size counts the 8 header
    ''' bytes as well. An stts body of 16 bytes gives a box of size 24.
    ''' </summary>
    Private Shared Function Box(type As String, ParamArray parts As Byte()()) As Byte()
        Dim body As Byte() = parts.SelectMany(Function(p) p).ToArray()
        Return B32(8 + body.Length).Concat(Text.Encoding.ASCII.GetBytes(type)).Concat(body).ToArray()
    End Function

    ''' <summary>Writes a header-only MP4 (no frames) of the given length, picture size and 25 fps, under video\ in the working folder.</summary>
    Private Shared Function MakeMp4(name As String, lengthMs As Integer, w As Integer, h As Integer) As String
        ' At 25 fps each frame lasts 40 ms, so 8000 ms gives 200 frames. Integer division drops
        ' any remainder under 40 ms.
        Dim frames As Integer = lengthMs \ 40
        ' Builds a minimal ISO base media layout with zero-filled fields. ftyp carries brand isom,
        ' and mvhd has timescale 1000, so its duration is the length in ms. tkhd holds width and
        ' height in 16.16 fixed point, hence the shift by 16. mdhd has timescale 25 and the frame
        ' count, hdlr marks a video track, and stts has one entry of frames samples, each one tick
        ' long. No media data follows.
        Dim mp4 As Byte() = Box("ftyp", Text.Encoding.ASCII.GetBytes("isom"), B32(512), Text.Encoding.ASCII.GetBytes("isom")).Concat(
            Box("moov",
                Box("mvhd", New Byte(11) {}, B32(1000), B32(lengthMs), New Byte(79) {}),
                Box("trak",
                    Box("tkhd", New Byte(75) {}, B32(w << 16), B32(h << 16)),
                    Box("mdia",
                        Box("mdhd", New Byte(11) {}, B32(25), B32(frames), New Byte(3) {}),
                        Box("hdlr", New Byte(7) {}, Text.Encoding.ASCII.GetBytes("vide"), New Byte(12) {}),
                        Box("minf", Box("stbl", Box("stts", New Byte(3) {}, B32(1), B32(frames), B32(1)))))))).ToArray()
        ' The file goes under video\ in the current folder. The name may carry subfolders, such as
        ' v\clip.mp4, so the parent is created first; an existing file is overwritten.
        Dim sPath As String = Path.Combine(Environment.CurrentDirectory, "video", name)
        Directory.CreateDirectory(Path.GetDirectoryName(sPath))
        File.WriteAllBytes(sPath, mp4)
        Return sPath
    End Function

    ''' <summary>A library row for a video, put in the database as the video browser's Add does.</summary>
    Private Shared Sub AddLibraryClip(ed As Editor, sPath As String, lengthMs As Double, startMs As Double, durationMs As Double)
        ' The clsFile is filled as a scanned file would be: its folder, its name and the
        ' file-system details from GetFSO.
        Dim f As New clsFile
        f.Path = Path.GetDirectoryName(sPath)
        f.Name = Path.GetFileName(sPath)
        f.GetFSO(New FileInfo(sPath))
        ' The rule names only the file and has no fields.
        Dim r As New QUAMENORules.Rule
        r.File = sPath
        f.RuleXML = r.toXML()
        ' The clip carries the full length, the clip start and the clip duration, all in ms. The
        ' row is then written through AddVideoRowAccess in DBStuff.
        Dim c As New MediaClip With {._video_length = lengthMs, ._video_start = startMs, ._video_duration = durationMs}
        Editor.CallModule("DBStuff", "AddVideoRowAccess", f, c)
        ' DoCheckSetData reloads the grid from the database, and the pump waits until the new name
        ' is visible.
        ed.Frm.DoCheckSetData()
        Editor.Pump(Function() ed.VisibleFileNames().Contains(f.Name))
    End Sub

    ''' <summary>Starts the editor with the sidebar shown.</summary>
    Private Shared Sub StartWithSideBar(ed As Editor)
        ed.Start()
        ' The menu item toggles the sidebar, so it is clicked only when it is not already checked.
        If Not DirectCast(ed.Part("mnuViewSideBar"), ToolStripMenuItem).Checked Then ed.Click("mnuViewSideBar")
    End Sub

    Private Shared Function Grid(owner As Object, name As String) As iGrid
        ' Part gives the control as an Object, which is converted to iGrid on return.
        Return Editor.Part(owner, name)
    End Function

    ''' <summary>Types into a box and leaves it, as Tab does (Validating, then Validated).</summary>
    Private Shared Sub TypeInto(box As TextBox, text As String)
        ' Setting Text alone raises no validation, so the events are raised by hand in the order
        ' Tab gives them.
        box.Text = text
        Dim ce As New ComponentModel.CancelEventArgs()
        ' A handler may cancel the leave or rewrite the text, such as turning a negative value
        ' into 0. Validated follows only when Validating left Cancel False.
        Editor.Invoke(box, "OnValidating", ce)
        If Not ce.Cancel Then Editor.Invoke(box, "OnValidated", EventArgs.Empty)
    End Sub

    ''' <summary>Opens Tools > Manage Video Source Files, runs act in it, then presses Exit.</summary>
    Private Shared Sub Browse(ed As Editor, act As Action(Of frmVideoBrowse))
        ' The browser is modal, so act is registered with WhenShown before the menu click that
        ' opens it. Exit then closes it, and the click returns.
        ed.WhenShown(Of frmVideoBrowse)(Sub(b)
                                            act(b)
                                            Editor.Click(b, "btnExit")
                                        End Sub)
        ed.Click("mnuToolsViewVideos")
    End Sub

    ''' <summary>Scans folder from the video browser's Scan button, as the user fills in frmScanVideos.</summary>
    Private Shared Sub Scan(ed As Editor, b As frmVideoBrowse, folder As String)
        ed.WhenShown(Of frmScanVideos)(Sub(s)
                                           ' The path is typed in and CheckSourcePath run as
                                           ' leaving the box would do. OK then runs the scan, and
                                           ' Cancel is pressed afterwards to leave the form.
                                           DirectCast(Editor.Part(s, "txtSourcePath"), TextBox).Text = folder
                                           Editor.Invoke(s, "CheckSourcePath")
                                           Editor.Click(s, "cmdOK")
                                           Editor.Click(s, "cmdCancel")
                                       End Sub)
        ' The handler is registered before btnScan because the scan form opens modally from it.
        Editor.Click(b, "btnScan")
    End Sub

    Private Shared Function VideoRow(b As frmVideoBrowse, fileName As String) As iGRow
        ' First throws if the browser grid has no row with that file name.
        Return Grid(b, "iGridVid").Rows.Cast(Of iGRow).First(Function(r) r.Cells("FileName").Text = fileName)
    End Function

#End Region

#Region "sidebar preview, marks and clip editor"

    <Fact>
    Public Sub SidebarPreviewPlaysTheClipOrTheWholeFileStopMuteAndSliderSeek()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            StartWithSideBar(ed)
                            ' Uses an 8000 ms file whose clip starts at 2000 and lasts 3000.
                            AddLibraryClip(ed, MakeMp4(Path.Combine("v", "clip.mp4"), 8000, 160, 120), 8000, 2000, 3000)
                            Dim gLib = ed.Grid
                            ' Making the first row current is what shows the preview panel,
                            ' checked next.
                            gLib.CurRow = gLib.Rows(0)
                            Assert.True(DirectCast(ed.Part("pnlVideoPreview"), Panel).Visible)

                            ed.Click("btPreview")
                            Dim player As ABX.VideoPlayer.Player = ed.Part("myPreviewPlayer")
                            Assert.True(player.Playing)
                            ' The preview plays only the clip: the media lasts the 3000 ms of the
                            ' clip. The position, counted from the file's beginning, lies between
                            ' the clip start at 2000 and its end at 5000.
                            Assert.Equal(3000.0, player.Media.Duration.TotalMilliseconds)
                            Assert.InRange(player.Position.FromBegin.TotalMilliseconds, 2000.0, 5000.0)

                            Dim bar As TrackBar = ed.Part("trackPreviewPlayer")
                            ' The pump gives the player time before the slider's maximum is read;
                            ' the slider spans the clip, 0 to 3000.
                            Editor.Pump(Function() False, 150)
                            Assert.Equal(3000, bar.Maximum)
                            bar.Value = 2500
                            ' Setting Value raises no scroll event, so OnScroll is raised by hand.
                            ' 2500 on the slider is 2500 ms into the clip, measured by FromStart
                            ' from the clip start, with up to 400 ms of play allowed.
                            Editor.Invoke(bar, "OnScroll", EventArgs.Empty)
                            Assert.InRange(player.Position.FromStart.TotalMilliseconds, 2500.0, 2900.0)

                            ' Each click of btMute flips the volume: the first gives 1.0, the
                            ' second 0.0.
                            ed.Click("btMute")
                            Assert.Equal(1.0F, player.Audio.Volume)
                            ed.Click("btMute")
                            Assert.Equal(0.0F, player.Audio.Volume)

                            ed.Click("btStop")
                            Assert.False(player.Playing)
                            ' Stop halts the player and also hides the slider.
                            Assert.False(bar.Visible)

                            ' A row whose clip has no length plays the whole file.
                            gLib.CurRow.Cells("video_duration").Value = 0
                            ed.Click("btPreview")
                            Assert.Equal(8000.0, player.Media.Duration.TotalMilliseconds)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub PreviewMarksSetStartSetEndAndClearReachTheGridAndTheDatabase()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            StartWithSideBar(ed)
                            ' Here the clip spans the whole file, from 0 to 8000.
                            AddLibraryClip(ed, MakeMp4(Path.Combine("v", "clip.mp4"), 8000, 160, 120), 8000, 0, 8000)
                            Dim gLib = ed.Grid
                            gLib.CurRow = gLib.Rows(0)
                            Dim player As ABX.VideoPlayer.Player = ed.Part("myPreviewPlayer")
                            ed.Click("btPreview")
                            ' The position is moved to 1000 ms and the pump lets it settle. The
                            ' player keeps running, so the mark lands between 1000 and 1500.
                            player.Position.FromBegin = TimeSpan.FromMilliseconds(1000)
                            Editor.Pump(Function() False, 150)
                            ed.Click("btMarkStart")
                            Dim iStart As Integer = CInt(Val(gLib.CurRow.Cells("video_start").Value))
                            Assert.InRange(iStart, 1000, 1500)
                            ' Set Start keeps the clip's end at the file end, so the duration
                            ' becomes 8000 less the start; a start of 1200 gives 6800. The start
                            ' is written to the database at once.
                            Assert.Equal(8000 - iStart, CInt(Val(gLib.CurRow.Cells("video_duration").Value)))
                            Assert.Equal(CDbl(iStart), CDbl(Editor.Sql(Editor.DB2026, "select video_start from quamenoMedia")))

                            ' Set Start replays the new clip, from the start mark.
                            Assert.True(player.Playing)
                            player.Position.FromBegin = TimeSpan.FromMilliseconds(4000)
                            Editor.Pump(Function() False, 150)
                            ' Set End takes the position as the end, so the duration is that
                            ' position less the start. A start of 1200 and an end near 4100 give a
                            ' duration near 2900.
                            ed.Click("btMarkEnd")
                            Dim iDuration As Integer = CInt(Val(gLib.CurRow.Cells("video_duration").Value))
                            Assert.InRange(iStart + iDuration, 4000, 4500)
                            Assert.Equal(CDbl(iDuration), CDbl(Editor.Sql(Editor.DB2026, "select video_duration from quamenoMedia")))

                            ' Clear puts the clip back to the whole file, start 0 and duration
                            ' 8000, in both the database and the grid.
                            ed.Click("btClear")
                            Assert.Equal(0.0, CDbl(Editor.Sql(Editor.DB2026, "select video_start from quamenoMedia")))
                            Assert.Equal(8000.0, CDbl(Editor.Sql(Editor.DB2026, "select video_duration from quamenoMedia")))
                            Assert.Equal("8000", gLib.CurRow.Cells("video_duration").Value.ToString)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub ClipEditorTransportTimelineBoxesAndOkSaveTheMarks()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            StartWithSideBar(ed)
                            ' Uses a 20000 ms file with the clip over all of it. The handler runs
                            ' when btEdit opens the clip editor.
                            AddLibraryClip(ed, MakeMp4(Path.Combine("v", "clip.mp4"), 20000, 160, 120), 20000, 0, 20000)
                            Dim gLib = ed.Grid
                            gLib.CurRow = gLib.Rows(0)
                            ed.WhenShown(Of frmClipEdit)(
                                Sub(f)
                                    ' pos reads the editor player's position from the file's
                                    ' beginning, in ms.
                                    Dim pos = Function() DirectCast(Editor.Part(f, "myPlayer"), ABX.VideoPlayer.Player).Position.FromBegin.TotalMilliseconds
                                    Dim timeline As TimelinePanel = Editor.Part(f, "pnlTimeline")
                                    ' A click at the middle of the timeline goes to 10 s.
                                    Editor.Invoke(timeline, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, timeline.ClientSize.Width \ 2, 5, 0))
                                    Assert.InRange(pos(), 9000.0, 11000.0)
                                    ' A drag to the left edge goes to 0.
                                    Editor.Invoke(timeline, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 0, 5, 0))
                                    Assert.Equal(0.0, pos())
                                    Editor.Click(f, "btFwd5")
                                    Assert.Equal(5000.0, pos())
                                    ' One step is one frame, 40 ms at 25 fps, so 5000 becomes
                                    ' 5040. The step back returns to 5000, which Set Start then
                                    ' marks.
                                    Editor.Click(f, "btStepFwd")
                                    Assert.Equal(5040.0, pos())
                                    Editor.Click(f, "btStepBack")
                                    Editor.Click(f, "btSetStart")
                                    ' Two jumps forward and one back take 5000 to 10000, which Set
                                    ' End marks, making a clip 5 s long.
                                    Editor.Click(f, "btFwd5")
                                    Editor.Click(f, "btFwd5")
                                    Editor.Click(f, "btBack5")
                                    Editor.Click(f, "btSetEnd")
                                    ' Mid from position 8 skips the first seven characters of the
                                    ' label text, leaving the length 0:05.000.
                                    Assert.Equal("0:05.000", Mid(DirectCast(Editor.Part(f, "sbLength"), ToolStripStatusLabel).Text, 8))
                                    Editor.Click(f, "btGoStart")
                                    Assert.Equal(5000.0, pos())
                                    Editor.Click(f, "btGoEnd")
                                    Assert.Equal(10000.0, pos())
                                    ' Play runs the clock; Play Clip starts at the start mark.
                                    Editor.Click(f, "btPlay")
                                    Editor.Pump(Function() False, 200)
                                    ' After 200 ms of play the position has passed the 10000 where
                                    ' it stood.
                                    Assert.True(pos() > 10000.0)
                                    Editor.Click(f, "btPlayClip")
                                    ' Play Clip jumps back to the start mark at 5000.
                                    Assert.InRange(pos(), 5000.0, 5300.0)
                                    ' Reset takes the whole file; the boxes then set the end to 0:12.250.
                                    Editor.Click(f, "btReset")
                                    ' Reset sets the marks to the whole 20 s file, shown as 20 in
                                    ' the end-seconds box.
                                    Assert.Equal("20", DirectCast(Editor.Part(f, "txtEndSeconds"), TextBox).Text)
                                    ' End seconds 12 and end ms 250 give an end of 12250 ms with
                                    ' the start at 0, so the duration saved on OK is 12250.
                                    TypeInto(Editor.Part(f, "txtEndSeconds"), "12")
                                    TypeInto(Editor.Part(f, "txtEndMs"), "250")
                                    Editor.Click(f, "cmdOK")
                                End Sub)
                            ' The handler was registered before btEdit because the editor opens
                            ' modally from it.
                            ed.Click("btEdit")
                            Assert.Equal(0.0, CDbl(Editor.Sql(Editor.DB2026, "select video_start from quamenoMedia")))
                            Assert.Equal(12250.0, CDbl(Editor.Sql(Editor.DB2026, "select video_duration from quamenoMedia")))
                            Assert.Equal(12250.0, CDbl(gLib.CurRow.Cells("video_duration").Value))
                        End Using
                    End Sub)
    End Sub

#End Region

#Region "video source files"

    <Fact>
    Public Sub VideoBrowseScanPutsWmvAviAndMp4FilesIntoTheVideoList()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            ' The folder made by MakeMp4 gets an MP4 file, a 16-byte .avi, a .wmv
                            ' in a subfolder and a text file.
                            Dim dir As String = Path.GetDirectoryName(MakeMp4("a.mp4", 4000, 64, 48))
                            File.WriteAllBytes(Path.Combine(dir, "b.avi"), New Byte(15) {})
                            Directory.CreateDirectory(Path.Combine(dir, "sub"))
                            File.WriteAllBytes(Path.Combine(dir, "sub", "c.wmv"), New Byte(15) {})
                            File.WriteAllText(Path.Combine(dir, "notes.txt"), "x")
                            StartWithSideBar(ed)
                            Browse(ed, Sub(b)
                                           Scan(ed, b, dir)
                                           ' The scan goes into subfolders, which finds c.wmv, and
                                           ' leaves out notes.txt. The names are sorted so the
                                           ' check does not rest on the grid's order.
                                           Assert.Equal({"a.mp4", "b.avi", "c.wmv"}, Grid(b, "iGridVid").Rows.Cast(Of iGRow).Select(Function(r) r.Cells("FileName").Text).OrderBy(Function(s) s).ToArray())
                                       End Sub)
                            ' Each found file gets one VideoList record.
                            Assert.Equal(3L, CLng(Editor.Sql(Editor.DB2026, "select count(*) from VideoList")))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub VideoBrowseGridFiltersAndClipList()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim a As String = MakeMp4("a.mp4", 60000, 64, 48)
                            ' b.mp4 is a byte copy of a.mp4, so only the library clip added for
                            ' a.mp4 tells the two apart.
                            File.Copy(a, Path.Combine(Path.GetDirectoryName(a), "b.mp4"))
                            StartWithSideBar(ed)
                            ' The library clip on a.mp4 starts at 1000 and lasts 2000.
                            AddLibraryClip(ed, a, 60000, 1000, 2000)
                            Browse(ed, Sub(b)
                                           Scan(ed, b, Path.GetDirectoryName(a))
                                           ' Clip reads Yes for a file with a library clip and No
                                           ' for one without.
                                           Assert.Equal("Yes", VideoRow(b, "a.mp4").Cells("Clip").Text)
                                           Assert.Equal("No", VideoRow(b, "b.mp4").Cells("Clip").Text)
                                           ' The filter text is part of a name. The pump waits
                                           ' until the grid applies it and hides a.mp4.
                                           TypeInto(Editor.Part(b, "txtFileName"), "b.mp")
                                           Editor.Pump(Function() Not VideoRow(b, "a.mp4").Visible)
                                           Assert.False(VideoRow(b, "a.mp4").Visible)
                                           Assert.True(VideoRow(b, "b.mp4").Visible)
                                           ' cmdReset clears the filter, and the pump waits for
                                           ' a.mp4 to show again.
                                           Editor.Click(b, "cmdReset")
                                           Editor.Pump(Function() VideoRow(b, "a.mp4").Visible)
                                           Assert.True(VideoRow(b, "a.mp4").Visible)
                                           ' The clip list shows the library's clips of the selected file.
                                           Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                           ' Single throws unless exactly one clip is listed for
                                           ' a.mp4.
                                           Dim clip = Grid(b, "iGridClips").Rows.Cast(Of iGRow).Single()
                                           Assert.Equal(1000, CInt(clip.Cells("clip_start").Value))
                                           ' The clip end is its start plus its duration, 1000 +
                                           ' 2000.
                                           Assert.Equal(3000, CInt(clip.Cells("clip_end").Value))
                                       End Sub)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub VideoBrowseSelectingARowAnalysesLengthAndResolution()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim sVideo As String = MakeMp4("a.mp4", 6000, 320, 240)
                            StartWithSideBar(ed)
                            Browse(ed, Sub(b)
                                           Scan(ed, b, Path.GetDirectoryName(sVideo))
                                           Dim vid = Grid(b, "iGridVid")
                                           ' Making the row current runs the analysis, which reads
                                           ' the picture size and the length from the MP4 header.
                                           vid.CurRow = VideoRow(b, "a.mp4")
                                           Assert.Equal("320x240", vid.CurRow.Cells("Resolution").Text)
                                           Assert.Equal(6000.0, CDbl(vid.CurRow.Cells("video_full_length").Value))
                                           ' The label adds the length in minutes and seconds, so
                                           ' 6000 ms shows as 0:06.
                                           Assert.Equal("a.mp4 [0:06]", DirectCast(Editor.Part(b, "lblFileName"), Label).Text)
                                       End Sub)
                            ' Close saved what the analysis found.
                            Assert.Equal(6000.0, CDbl(Editor.Sql(Editor.DB2026, "select video_length from VideoList")))
                            Assert.Equal("320x240", Editor.Sql(Editor.DB2026, "select video_resolution from VideoList").ToString().Trim())
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub VideoBrowseRescanResetsTheLengthOfAChangedFile()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim sVideo As String = MakeMp4("a.mp4", 6000, 320, 240)
                            StartWithSideBar(ed)
                            Browse(ed, Sub(b)
                                           Scan(ed, b, Path.GetDirectoryName(sVideo))
                                           Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                           ' a.mp4 is overwritten by a 9000 ms file, and its write
                                           ' time is set an hour ahead so the rescan finds it
                                           ' changed.
                                           File.Copy(MakeMp4("new.mp4", 9000, 320, 240), sVideo, True)
                                           File.SetLastWriteTime(sVideo, Now.AddHours(1))
                                           ' The Editor's Yes answers the rescan's question.
                                           ed.Answer = DialogResult.Yes
                                           Editor.Click(b, "btnRescan")
                                           ' A changed file loses its stored length, which reads 0
                                           ' until the row is analysed again.
                                           Assert.Equal(0.0, CDbl(VideoRow(b, "a.mp4").Cells("video_full_length").Value))
                                           ' Making the row current again runs the analysis, which
                                           ' reads 9000 from the new header.
                                           Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                           Assert.Equal(9000.0, CDbl(VideoRow(b, "a.mp4").Cells("video_full_length").Value))
                                       End Sub)
                            ' Exit saved the new length to VideoList.
                            Assert.Equal(9000.0, CDbl(Editor.Sql(Editor.DB2026, "select video_length from VideoList")))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub VideoBrowsePreviewFileOrClipProgressBarSeeks()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim sVideo As String = MakeMp4("a.mp4", 60000, 320, 240)
                            StartWithSideBar(ed)
                            Browse(ed, Sub(b)
                                           Scan(ed, b, Path.GetDirectoryName(sVideo))
                                           Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                           Dim player As ABX.VideoPlayer.Player = Editor.Part(b, "myPlayer")
                                           Dim bar As Control = Editor.Part(b, "pbProgress")
                                           Editor.Click(b, "btPreview")
                                           ' Before a clip is chosen, the preview plays the whole
                                           ' 60000 ms file.
                                           Assert.Equal(60000.0, player.Media.Duration.TotalMilliseconds)
                                           ' A press at half the progress bar's width seeks to
                                           ' half of 60000, or 30000 ms, with room for rounding
                                           ' and play.
                                           Editor.Invoke(bar, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, bar.Width \ 2, 2, 0))
                                           Assert.InRange(player.Position.FromBegin.TotalMilliseconds, 29000.0, 31500.0)
                                           Editor.Click(b, "btnStop")
                                           Assert.False(player.Playing)
                                           ' Selected Clip plays the preview times, 0:30 to 0:45.
                                           DirectCast(Editor.Part(b, "optionClip"), RadioButton).Checked = True
                                           Editor.Click(b, "btPreview")
                                           ' The media now spans only the clip, 15000 ms.
                                           Assert.Equal(15000.0, player.Media.Duration.TotalMilliseconds)
                                           ' Half the bar's width is now half the clip, 7500 ms
                                           ' after the clip start.
                                           Editor.Invoke(bar, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, bar.Width \ 2, 2, 0))
                                           Assert.InRange(player.Position.FromStart.TotalMilliseconds, 7000.0, 8500.0)
                                           Editor.Pump(Function() False, 200)
                                           ' The bar's Value is read through Part; after 200 ms
                                           ' more of play it stands at 50 or more.
                                           Assert.True(DirectCast(Editor.Part(bar, "Value"), Integer) >= 50)
                                       End Sub)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub VideoBrowseClipTimesByVideoTimeEditReachTheVideoList()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim sVideo As String = MakeMp4("a.mp4", 60000, 320, 240)
                            StartWithSideBar(ed)
                            Browse(ed, Sub(b)
                                           Scan(ed, b, Path.GetDirectoryName(sVideo))
                                           Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                           ' The handler is registered before the click on
                                           ' lblStartTime, which opens the time editor modally.
                                           ed.WhenShown(Of frmVideoTimeEdit)(Sub(t)
                                                                                 TypeInto(Editor.Part(t, "txtStartSeconds"), "10")
                                                                                 TypeInto(Editor.Part(t, "txtEndSeconds"), "20")
                                                                                 ' The start is 10 s and the end 20 s plus 500 ms,
                                                                                 ' which is 20500 ms.
                                                                                 TypeInto(Editor.Part(t, "txtEndMs"), "500")
                                                                                 Editor.Click(t, "cmdOK")
                                                                             End Sub)
                                           ' OnClick is raised on the start-time label, as a click
                                           ' on it would raise it.
                                           Editor.Invoke(Editor.Part(b, "lblStartTime"), "OnClick", EventArgs.Empty)
                                           Assert.Equal("0:20.500", DirectCast(Editor.Part(b, "lblEndTime"), Label).Text)
                                       End Sub)
                            ' The times are stored in ms: 10 s as 10000 and 20.5 s as 20500.
                            Assert.Equal("10000", Editor.Sql(Editor.DB2026, "select clip_start from VideoList").ToString().Trim())
                            Assert.Equal("20500", Editor.Sql(Editor.DB2026, "select clip_end from VideoList").ToString().Trim())
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub VideoBrowseAddPutsOneLibraryRowPerRule()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim sVideo As String = MakeMp4("a.mp4", 60000, 320, 240)
                            ' Two rules go into the companion file of a.mp4, each written with
                            ' toXML inside one QUAMENO root.
                            Dim r1 As New QUAMENORules.Rule With {.File = sVideo}
                            Dim r2 As New QUAMENORules.Rule With {.File = sVideo & "2"}
                            File.WriteAllText(sVideo & ".xml", "<QUAMENO>" & r1.toXML() & r2.toXML() & "</QUAMENO>")
                            StartWithSideBar(ed)
                            Browse(ed, Sub(b)
                                           Scan(ed, b, Path.GetDirectoryName(sVideo))
                                           Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                           ' Clip mode makes Add use the preview clip: start 30000
                                           ' and duration 15000 of the 60000 ms file, as the query
                                           ' checks.
                                           DirectCast(Editor.Part(b, "optionClip"), RadioButton).Checked = True
                                           Editor.Click(b, "btAdd")
                                           ' Add writes one library row per rule in the companion
                                           ' file, two here, each with the same clip times.
                                           Assert.Equal(2L, CLng(Editor.Sql(Editor.DB2026, "select count(*) from quamenoMedia where video_start=30000 and video_duration=15000 and video_length=60000")))
                                           ' Single throws unless the library grid holds exactly
                                           ' one row, and that row must be the one with the
                                           ' highest ID.
                                           Dim added = ed.Grid.Rows.Cast(Of iGRow).Single()
                                           Assert.Equal(CLng(Editor.Sql(Editor.DB2026, "select max(ID) from quamenoMedia")), CLng(added.Cells("ID").Value))
                                           Assert.Equal("Yes", VideoRow(b, "a.mp4").Cells("Clip").Text)
                                           Assert.Equal(1, Grid(b, "iGridClips").Rows.Count)
                                       End Sub)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub VideoBrowseDeleteAsksThenRemovesTheSource()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim a As String = MakeMp4("a.mp4", 6000, 64, 48)
                            File.Copy(a, Path.Combine(Path.GetDirectoryName(a), "b.mp4"))
                            StartWithSideBar(ed)
                            Browse(ed, Sub(b)
                                           Scan(ed, b, Path.GetDirectoryName(a))
                                           Dim vid = Grid(b, "iGridVid")
                                           vid.CurRow = VideoRow(b, "a.mp4")
                                           ' No answers the delete question, so both rows stay.
                                           ed.Answer = DialogResult.No
                                           ' Delete is sent to the grid's own key handler, as a
                                           ' key press would be while the grid has focus.
                                           Editor.Invoke(vid, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                                           Editor.Pump(Function() False, 100)
                                           Assert.Equal(2, vid.Rows.Count)
                                           ' After that dialog a click on the row gives the grid the keyboard again.
                                           Dim view As DataGridView = Editor.Part(vid, "View")
                                           Dim cell As Rectangle = view.GetCellDisplayRectangle(view.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.HeaderText = "FileName").Index, VideoRow(b, "a.mp4").Index, False)
                                           ' A press 2 pixels inside that cell selects it and
                                           ' gives focus back to the grid, so the next Delete goes
                                           ' to b.ActiveControl.
                                           Editor.Invoke(view, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, cell.X + 2, cell.Y + 2, 0))
                                           ' Yes lets the delete take the row out of both the grid
                                           ' and VideoList.
                                           ed.Answer = DialogResult.Yes
                                           Editor.Invoke(b.ActiveControl, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                                           Assert.Equal({"b.mp4"}, vid.Rows.Cast(Of iGRow).Select(Function(r) r.Cells("FileName").Text).ToArray())
                                           Assert.Equal(1L, CLng(Editor.Sql(Editor.DB2026, "select count(*) from VideoList")))
                                       End Sub)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub VideoBrowseCloseSavesTheListAndLayoutAndReloadsTheLibrary()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            ' The video goes under Artist\Abba, so without a companion file its
                            ' rule is built from the path.
                            Dim sVideo As String = MakeMp4(Path.Combine("Artist", "Abba", "a.mp4"), 60000, 320, 240)
                            StartWithSideBar(ed)
                            ' Default is read through reflection and then used late bound, so its
                            ' properties are set by name.
                            Dim settings As Object = GetType(frmMain).Assembly.GetType("My.MySettings").GetProperty("Default").GetValue(Nothing)
                            ' The video layout setting is emptied, so the check after Exit sees
                            ' only what closing the browser wrote.
                            settings.myLayoutVideos = ""
                            Browse(ed, Sub(b)
                                           Scan(ed, b, Path.GetDirectoryName(sVideo))
                                           Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                           ' With no clip mode chosen, Add puts the whole file in
                                           ' the library.
                                           Editor.Click(b, "btAdd")
                                       End Sub)
                            Assert.StartsWith("ID|0|", CStr(settings.myLayoutVideos))
                            Assert.Equal(60000.0, CDbl(Editor.Sql(Editor.DB2026, "select video_length from VideoList")))
                            ' The library was read again from the database, so the new row has its extension.
                            Assert.Equal(".mp4", ed.Grid.Rows(0).Cells("FileExt").Text)
                            ' Without a companion .xml the rule comes from the path: the folder Artist names a field, the one under it its value.
                            Dim r As New QUAMENORules.Rule(CStr(Editor.Sql(Editor.DB2026, "select rule from quamenoMedia")))
                            Assert.Equal("Abba", r.FieldValues("Artist")(0).a)
                        End Using
                    End Sub)
    End Sub

#End Region

#Region "rules: clip bounds, time formatting"

    <Fact>
    Public Sub ClipBoundsClipEditorBoxesKeepTheEndWithinTheFileAndTheStartBeforeTheEnd()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            ' The clip editor is made and shown directly, without the main form: a
                            ' 20000 ms file, that length as its maximum, and a clip from 5 to 10
                            ' s.
                            Dim f As New frmClipEdit With {.MediaPath = MakeMp4("a.mp4", 20000, 64, 48), ._MaxLengthMs = 20000, .tsStartTime = TimeSpan.FromSeconds(5), .tsEndTime = TimeSpan.FromSeconds(10)}
                            f.Show()
                            ' Two minutes, or 120 s, is past the 20 s file, so the end is held at
                            ' 20 s.
                            TypeInto(Editor.Part(f, "txtEndMinutes"), "2")
                            Assert.Equal(TimeSpan.FromSeconds(20), f.tsEndTime)
                            ' A start of 25 s is past the 20 s end, so the start falls back to
                            ' zero.
                            TypeInto(Editor.Part(f, "txtStartSeconds"), "25")
                            Assert.Equal(TimeSpan.Zero, f.tsStartTime)
                            ' A negative ms value is turned into 0 in the box itself.
                            TypeInto(Editor.Part(f, "txtStartMs"), "-3")
                            Assert.Equal("0", DirectCast(Editor.Part(f, "txtStartMs"), TextBox).Text)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub ClipBoundsAStartMarkPastTheEndMovesTheEndToTheFileEnd()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            StartWithSideBar(ed)
                            ' Uses an 8000 ms file with a clip from 1000 to 3000.
                            AddLibraryClip(ed, MakeMp4("a.mp4", 8000, 64, 48), 8000, 1000, 2000)
                            Dim gLib = ed.Grid
                            gLib.CurRow = gLib.Rows(0)
                            ' TimeMark is called with a start of 5000 ms, past the clip's end at
                            ' 3000. The end then moves to the file's end, so the duration is 8000
                            ' - 5000 = 3000.
                            Editor.Invoke(ed.Frm, "TimeMark", "start", 5000.0)
                            Assert.Equal(3000.0, CDbl(Editor.Sql(Editor.DB2026, "select video_duration from quamenoMedia")))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub VideoBrowseAnalysisDropsClipTimesBeyondTheFile()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim sVideo As String = MakeMp4("a.mp4", 6000, 64, 48)
                            StartWithSideBar(ed)
                            Browse(ed, Sub(b)
                                           ' The first visit scans the file into VideoList, and
                                           ' the browser closes before the record is edited.
                                           Scan(ed, b, Path.GetDirectoryName(sVideo))
                                       End Sub)
                            ' The clip end of 9000 is set past the 6000 ms file, while the start
                            ' of 2000 lies inside it.
                            Editor.Sql(Editor.DB2026, "UPDATE VideoList SET clip_start='2000', clip_end='9000'")
                            Browse(ed, Sub(b)
                                           ' On the second visit, making the row current runs the
                                           ' analysis, which empties a clip end beyond the file
                                           ' length.
                                           Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                           Assert.Equal("", VideoRow(b, "a.mp4").Cells("clip_end").Text)
                                       End Sub)
                            ' The emptied value was also written back to the database.
                            Assert.Equal("", Editor.Sql(Editor.DB2026, "select clip_end from VideoList").ToString().Trim())
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub TimeFormattingLengthsInMillisecondsShowAsMinutesAndSeconds()
        ' The provider formats lengths in ms as m:ss, or as h:mm:ss from an hour on.
        Dim ms As New PlayLengthFormatProviderMs
        ' 61500 ms is 61.5 s and shows as 1:02. 3725000 ms is 1 h 2 min 5 s.
        Assert.Equal("1:02", ms.Format("{0}", 61500, ms))
        Assert.Equal("1:02:05", ms.Format("{0}", 3725000, ms))
        ' An empty string gives an empty result.
        Assert.Equal("", ms.Format("{0}", "", ms))
        ' TimeFormat in modCommonMedia turns 754000 ms, which is 754 s, into 12 min 34 s, while
        ' 400 ms shows as 0:00.
        Assert.Equal("12:34", Editor.CallModule("modCommonMedia", "TimeFormat", 754000))
        Assert.Equal("0:00", Editor.CallModule("modCommonMedia", "TimeFormat", 400))
    End Sub

#End Region

End Class
