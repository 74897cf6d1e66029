''' <summary>
''' The editor's video jobs (sidebar preview, clip marks, clip editor, video source files), driven
''' through frmMain and the forms it opens, as a user runs them, on small video files written here.
''' Each test has its own working folder, which stands for drive C: (C:\AMPS\... paths are names
''' in it), and its own UI thread; dialogs are answered by a timer, so none blocks.
''' </summary>
<Xunit.Collection("VMMedit")>
Public Class VideoJobsTests

    Private Const META As String = "<?xml version=""1.0""?><QUAMENO><Field><Name>Genre</Name><Value>Rock</Value><Value>Pop</Value></Field></QUAMENO>"
    Private Const ANY_MEMBER As Reflection.BindingFlags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static

    Private Shared failure As Exception

#Region "helpers"

    ''' <summary>
    ''' Runs the body on its own STA thread (with the synchronization context Application.Run gives)
    ''' in a new working folder with a new database, as at a first start of the program.
    ''' </summary>
    Private Shared Sub OnUi(body As Action)
        failure = Nothing
        Dim oldDir As String = Environment.CurrentDirectory
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "vmmv" & Guid.NewGuid().ToString("N"))
        Dim t As New Threading.Thread(Sub()
                                          WindowsFormsSynchronizationContext.AutoInstall = False
                                          Threading.SynchronizationContext.SetSynchronizationContext(New UiContext())
                                          IO.Directory.CreateDirectory(dir)
                                          Environment.CurrentDirectory = dir
                                          IO.File.WriteAllText("C:\AMPS\quameno\xml\MetaData.xml", META)
                                          Modul("modCommon").GetField("fSplash").SetValue(Nothing, New VMMedit.frmSplash)
                                          Try
                                              CloseDatabase()
                                              Modul("modCheckSet").GetMethod("DoCheckSetPaths").Invoke(Nothing, Nothing)
                                              ' The blank database lies beside the program, also when the test runner shadow-copies it.
                                              Dim blank As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(VMMedit.frmMain).Assembly.Location), "blank2010.mdb")
                                              If Not IO.File.Exists(blank) Then IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "blank2010.mdb"), blank)
                                              AnswerMsg(DialogResult.OK)    ' "Blank database prepared."
                                              Modul("modCheckSet").GetMethod("DoPrepareDatabase").Invoke(Nothing, Nothing)
                                              Modul("modCheckSet").GetMethod("DoCreateVideoList").Invoke(Nothing, Nothing)
                                              body()
                                          Catch ex As Exception
                                              If failure Is Nothing Then failure = ex
                                          Finally
                                              For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                  f.Dispose()
                                              Next
                                              CloseDatabase()
                                              WindowsFormsSynchronizationContext.AutoInstall = True
                                          End Try
                                      End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        Dim bDone As Boolean = t.Join(60000)
        Environment.CurrentDirectory = oldDir
        If bDone Then
            Try
                IO.Directory.Delete(dir, True)
            Catch
            End Try
        End If
        If Not bDone Then Throw New TimeoutException("the UI thread did not finish")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>
    ''' Closes the program's shared connection and empties its pool, as at the end of a process, so
    ''' that the next open finds the database of the working folder then current.
    ''' </summary>
    Private Shared Sub CloseDatabase()
        Dim conn = GetType(VMMedit.PooledConnection).GetField("DBConn1", ANY_MEMBER)
        If conn.GetValue(Nothing) Is Nothing Then Return
        VMMedit.PooledConnection.ReleaseAll()
        DirectCast(conn.GetValue(Nothing), IDisposable).Dispose()
        conn.SetValue(Nothing, Nothing)
        DirectCast(GetType(VMMedit.PooledConnection).GetField("Pool", ANY_MEMBER).GetValue(Nothing), Microsoft.VisualBasic.Collection).Clear()
    End Sub

    ''' <summary>
    ''' Posts background work's reports to the UI thread that made it, as Application.Run's context
    ''' does (Mono's own context posts to the first UI thread of the process, gone after one test).
    ''' </summary>
    Private Class UiContext
        Inherits Threading.SynchronizationContext
        Private ReadOnly ctl As New Control

        Public Sub New()
            ctl.CreateControl()
            Dim h As IntPtr = ctl.Handle
        End Sub

        Public Overrides Sub Post(d As Threading.SendOrPostCallback, state As Object)
            ctl.BeginInvoke(d, state)
        End Sub

        Public Overrides Sub Send(d As Threading.SendOrPostCallback, state As Object)
            ctl.Invoke(d, state)
        End Sub

        Public Overrides Function CreateCopy() As Threading.SynchronizationContext
            Return Me
        End Function
    End Class

    Private Shared Function Modul(name As String) As Type
        Return GetType(VMMedit.frmMain).Assembly.GetType("VMMedit." & name)
    End Function

    ''' <summary>A control or field of a form or object, by name (Friend and Private members too).</summary>
    Private Shared Function Part(target As Object, name As String) As Object
        Dim t As Type = target.GetType()
        While t IsNot Nothing
            Dim p = t.GetProperty(name, ANY_MEMBER Or Reflection.BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(target)
            Dim f = t.GetField(name, ANY_MEMBER Or Reflection.BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(target)
            t = t.BaseType
        End While
        Throw New MissingMemberException(target.GetType().Name, name)
    End Function

    Private Shared Function Invoke(target As Object, method As String, ParamArray args As Object()) As Object
        Dim m = target.GetType().GetMethods(ANY_MEMBER).First(Function(x) x.Name = method AndAlso x.GetParameters().Length = args.Length)
        Return m.Invoke(target, args)
    End Function

    Private Shared Sub Click(frm As Object, name As String)
        Dim c As Object = Part(frm, name)
        ' A mouse click raises OnClick also on buttons that take no focus (UltraButton.AcceptsFocus False).
        If TypeOf c Is ToolStripItem Then DirectCast(c, ToolStripItem).PerformClick() Else Invoke(c, "OnClick", EventArgs.Empty)
        Pump(50)
    End Sub

    ''' <summary>Types into a box and leaves it, as Tab does (Validating, then Validated).</summary>
    Private Shared Sub TypeInto(box As TextBox, text As String)
        box.Text = text
        Dim ce As New ComponentModel.CancelEventArgs()
        Invoke(box, "OnValidating", ce)
        If Not ce.Cancel Then Invoke(box, "OnValidated", EventArgs.Empty)
    End Sub

    Private Shared Sub Pump(ms As Integer)
        Dim sw = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While sw.ElapsedMilliseconds < ms
    End Sub

    ''' <summary>Acts on the next dialog of type T once it is shown (inside its modal loop), then closes it if still open.</summary>
    Private Shared Sub Answer(Of T As Form)(act As Action(Of T))
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim f As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
                                If f Is Nothing Then Return
                                tm.Stop()
                                Try
                                    act(f)
                                Catch ex As Exception
                                    If failure Is Nothing Then failure = ex
                                End Try
                                If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>Answers the next message box with the given button.</summary>
    Private Shared Sub AnswerMsg(result As DialogResult)
        Answer(Of VMMSHOW.frmFancyMsgBox)(Sub(f) f.DialogResult = result)
    End Sub

    Private Shared Function Scalar(sql As String) As Object
        Dim c = VMMedit.PooledConnection.MakeNew()
        Try
            Dim cmd = c.GetCommand()
            cmd.CommandText = sql
            Return cmd.ExecuteScalar()
        Finally
            c.Release()
        End Try
    End Function

    Private Shared Function B32(v As Long) As Byte()
        Return {CByte((v >> 24) And 255), CByte((v >> 16) And 255), CByte((v >> 8) And 255), CByte(v And 255)}
    End Function

    Private Shared Function Box(type As String, ParamArray parts As Byte()()) As Byte()
        Dim body As Byte() = parts.SelectMany(Function(p) p).ToArray()
        Return B32(8 + body.Length).Concat(Text.Encoding.ASCII.GetBytes(type)).Concat(body).ToArray()
    End Function

    ''' <summary>Writes a header-only MP4 (no frames) of the given length, picture size and 25 fps.</summary>
    Private Shared Function MakeMp4(name As String, lengthMs As Integer, w As Integer, h As Integer) As String
        Dim frames As Integer = lengthMs \ 40
        Dim mp4 As Byte() = Box("ftyp", Text.Encoding.ASCII.GetBytes("isom"), B32(512), Text.Encoding.ASCII.GetBytes("isom")).Concat(
            Box("moov",
                Box("mvhd", New Byte(11) {}, B32(1000), B32(lengthMs), New Byte(79) {}),
                Box("trak",
                    Box("tkhd", New Byte(75) {}, B32(w << 16), B32(h << 16)),
                    Box("mdia",
                        Box("mdhd", New Byte(11) {}, B32(25), B32(frames), New Byte(3) {}),
                        Box("hdlr", New Byte(7) {}, Text.Encoding.ASCII.GetBytes("vide"), New Byte(12) {}),
                        Box("minf", Box("stbl", Box("stts", New Byte(3) {}, B32(1), B32(frames), B32(1)))))))).ToArray()
        Dim path As String = IO.Path.Combine(Environment.CurrentDirectory, "video", name)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        IO.File.WriteAllBytes(path, mp4)
        Return path
    End Function

    ''' <summary>A library row for a video, put in the database as the video browser's Add does.</summary>
    Private Shared Sub AddLibraryClip(path As String, lengthMs As Double, startMs As Double, durationMs As Double)
        Dim f As New VMMedit.clsFile
        f.Path = IO.Path.GetDirectoryName(path)
        f.Name = IO.Path.GetFileName(path)
        f.GetFSO(New IO.FileInfo(path))
        Dim r As New QUAMENORules.Rule
        r.File = path
        f.RuleXML = r.toXML()
        Dim c As New VMMedit.MediaClip With {._video_length = lengthMs, ._video_start = startMs, ._video_duration = durationMs}
        Modul("DBStuff").GetMethod("AddVideoRowAccess").Invoke(Nothing, {f, c})
    End Sub

    ''' <summary>Starts the editor's main form (the program's default instance) with the sidebar shown.</summary>
    Private Shared Function OpenEditor() As VMMedit.frmMain
        Dim forms As Object = GetType(VMMedit.frmMain).Assembly.GetType("My.MyProject").GetProperty("Forms", ANY_MEMBER).GetValue(Nothing)
        Dim main As VMMedit.frmMain = forms.GetType().GetProperty("frmMain").GetValue(forms)
        main.Show()
        Pump(200)
        If Not DirectCast(Part(main, "mnuViewSideBar"), ToolStripMenuItem).Checked Then Click(main, "mnuViewSideBar")
        Return main
    End Function

    Private Shared Function Grid(frm As Object, name As String) As TenTec.Windows.iGridLib.iGrid
        Return Part(frm, name)
    End Function

    ''' <summary>Opens Tools > Manage Video Source Files, runs act in it, then presses Exit.</summary>
    Private Shared Sub Browse(main As VMMedit.frmMain, act As Action(Of VMMedit.frmVideoBrowse))
        Answer(Of VMMedit.frmVideoBrowse)(Sub(b)
                                              Pump(100)
                                              act(b)
                                              Click(b, "btnExit")
                                          End Sub)
        Click(main, "mnuToolsViewVideos")
    End Sub

    ''' <summary>Scans folder from the video browser's Scan button, as the user fills in frmScanVideos.</summary>
    Private Shared Sub Scan(b As VMMedit.frmVideoBrowse, folder As String)
        Answer(Of VMMedit.frmScanVideos)(Sub(s)
                                             DirectCast(Part(s, "txtSourcePath"), TextBox).Text = folder
                                             Invoke(s, "CheckSourcePath")
                                             Click(s, "cmdOK")
                                             Click(s, "cmdCancel")
                                         End Sub)
        Click(b, "btnScan")
    End Sub

    Private Shared Function VideoRow(b As VMMedit.frmVideoBrowse, fileName As String) As TenTec.Windows.iGridLib.iGRow
        Return Grid(b, "iGridVid").Rows.Cast(Of TenTec.Windows.iGridLib.iGRow).First(Function(r) r.Cells("FileName").Text = fileName)
    End Function

#End Region

#Region "sidebar preview, marks and clip editor (jobs 25-27)"

    <Xunit.Fact>
    Public Sub SidebarPreview_PlaysTheClipOrTheWholeFile_StopMuteAndSliderSeek()
        OnUi(Sub()
                 AddLibraryClip(MakeMp4(IO.Path.Combine("v", "clip.mp4"), 8000, 160, 120), 8000, 2000, 3000)
                 Dim main = OpenEditor()
                 Dim gLib = Grid(main, "iGridLibrary")
                 gLib.CurRow = gLib.Rows(0)
                 Xunit.Assert.True(DirectCast(Part(main, "pnlVideoPreview"), Panel).Visible)

                 Click(main, "btPreview")
                 Dim player As ABX.VideoPlayer.Player = Part(main, "myPreviewPlayer")
                 Xunit.Assert.True(player.Playing)
                 Xunit.Assert.Equal(3000.0, player.Media.Duration.TotalMilliseconds)
                 Xunit.Assert.InRange(player.Position.FromBegin.TotalMilliseconds, 2000.0, 5000.0)

                 Dim bar As TrackBar = Part(main, "trackPreviewPlayer")
                 Pump(150)
                 Xunit.Assert.Equal(3000, bar.Maximum)
                 bar.Value = 2500
                 Invoke(bar, "OnScroll", EventArgs.Empty)
                 Xunit.Assert.InRange(player.Position.FromStart.TotalMilliseconds, 2500.0, 2900.0)

                 Click(main, "btMute")
                 Xunit.Assert.Equal(1.0F, player.Audio.Volume)
                 Click(main, "btMute")
                 Xunit.Assert.Equal(0.0F, player.Audio.Volume)

                 Click(main, "btStop")
                 Xunit.Assert.False(player.Playing)
                 Xunit.Assert.False(bar.Visible)

                 ' A row whose clip has no length plays the whole file.
                 gLib.CurRow.Cells("video_duration").Value = 0
                 Click(main, "btPreview")
                 Xunit.Assert.Equal(8000.0, player.Media.Duration.TotalMilliseconds)
             End Sub)
    End Sub

    <Xunit.Fact>
    Public Sub PreviewMarks_SetStartSetEndAndClear_ReachTheGridAndTheDatabase()
        OnUi(Sub()
                 AddLibraryClip(MakeMp4(IO.Path.Combine("v", "clip.mp4"), 8000, 160, 120), 8000, 0, 8000)
                 Dim main = OpenEditor()
                 Dim gLib = Grid(main, "iGridLibrary")
                 gLib.CurRow = gLib.Rows(0)
                 Dim player As ABX.VideoPlayer.Player = Part(main, "myPreviewPlayer")
                 Click(main, "btPreview")
                 player.Position.FromBegin = TimeSpan.FromMilliseconds(1000)
                 Pump(150)
                 Click(main, "btMarkStart")
                 Dim iStart As Integer = CInt(Val(gLib.CurRow.Cells("video_start").Value))
                 Xunit.Assert.InRange(iStart, 1000, 1500)
                 Xunit.Assert.Equal(8000 - iStart, CInt(Val(gLib.CurRow.Cells("video_duration").Value)))
                 Xunit.Assert.Equal(CDbl(iStart), CDbl(Scalar("select video_start from quamenoMedia")))

                 ' Set Start replays the new clip, from the start mark.
                 Xunit.Assert.True(player.Playing)
                 player.Position.FromBegin = TimeSpan.FromMilliseconds(4000)
                 Pump(150)
                 Click(main, "btMarkEnd")
                 Dim iDuration As Integer = CInt(Val(gLib.CurRow.Cells("video_duration").Value))
                 Xunit.Assert.InRange(iStart + iDuration, 4000, 4500)
                 Xunit.Assert.Equal(CDbl(iDuration), CDbl(Scalar("select video_duration from quamenoMedia")))

                 Click(main, "btClear")
                 Xunit.Assert.Equal(0.0, CDbl(Scalar("select video_start from quamenoMedia")))
                 Xunit.Assert.Equal(8000.0, CDbl(Scalar("select video_duration from quamenoMedia")))
                 Xunit.Assert.Equal("8000", gLib.CurRow.Cells("video_duration").Value.ToString)
             End Sub)
    End Sub

    <Xunit.Fact>
    Public Sub ClipEditor_TransportTimelineBoxesAndOk_SaveTheMarks()
        OnUi(Sub()
                 AddLibraryClip(MakeMp4(IO.Path.Combine("v", "clip.mp4"), 20000, 160, 120), 20000, 0, 20000)
                 Dim main = OpenEditor()
                 Dim gLib = Grid(main, "iGridLibrary")
                 gLib.CurRow = gLib.Rows(0)
                 Answer(Of VMMedit.frmClipEdit)(
                     Sub(f)
                         Dim pos = Function() DirectCast(Part(f, "myPlayer"), ABX.VideoPlayer.Player).Position.FromBegin.TotalMilliseconds
                         Dim timeline As VMMedit.TimelinePanel = Part(f, "pnlTimeline")
                         ' A click at the middle of the timeline goes to 10 s.
                         Invoke(timeline, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, timeline.ClientSize.Width \ 2, 5, 0))
                         Xunit.Assert.InRange(pos(), 9000.0, 11000.0)
                         ' A drag to the left edge goes to 0.
                         Invoke(timeline, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 0, 5, 0))
                         Xunit.Assert.Equal(0.0, pos())
                         Click(f, "btFwd5")
                         Xunit.Assert.Equal(5000.0, pos())
                         Click(f, "btStepFwd")
                         Xunit.Assert.Equal(5040.0, pos())
                         Click(f, "btStepBack")
                         Click(f, "btSetStart")
                         Click(f, "btFwd5")
                         Click(f, "btFwd5")
                         Click(f, "btBack5")
                         Click(f, "btSetEnd")
                         Xunit.Assert.Equal("0:05.000", Mid(DirectCast(Part(f, "sbLength"), ToolStripStatusLabel).Text, 8))
                         Click(f, "btGoStart")
                         Xunit.Assert.Equal(5000.0, pos())
                         Click(f, "btGoEnd")
                         Xunit.Assert.Equal(10000.0, pos())
                         ' Play runs the clock; Play Clip starts at the start mark.
                         Click(f, "btPlay")
                         Pump(200)
                         Xunit.Assert.True(pos() > 10000.0)
                         Click(f, "btPlayClip")
                         Xunit.Assert.InRange(pos(), 5000.0, 5300.0)
                         ' Reset takes the whole file; the boxes then set the end to 0:12.250.
                         Click(f, "btReset")
                         Xunit.Assert.Equal("20", DirectCast(Part(f, "txtEndSeconds"), TextBox).Text)
                         TypeInto(Part(f, "txtEndSeconds"), "12")
                         TypeInto(Part(f, "txtEndMs"), "250")
                         Click(f, "cmdOK")
                     End Sub)
                 Click(main, "btEdit")
                 Xunit.Assert.Equal(0.0, CDbl(Scalar("select video_start from quamenoMedia")))
                 Xunit.Assert.Equal(12250.0, CDbl(Scalar("select video_duration from quamenoMedia")))
                 Xunit.Assert.Equal(12250.0, CDbl(gLib.CurRow.Cells("video_duration").Value))
             End Sub)
    End Sub

#End Region

#Region "video source files (job 28)"

    <Xunit.Fact>
    Public Sub VideoBrowse_Scan_PutsWmvAviAndMp4FilesIntoTheVideoList()
        OnUi(Sub()
                 Dim dir As String = IO.Path.GetDirectoryName(MakeMp4("a.mp4", 4000, 64, 48))
                 IO.File.WriteAllBytes(IO.Path.Combine(dir, "b.avi"), New Byte(15) {})
                 IO.Directory.CreateDirectory(IO.Path.Combine(dir, "sub"))
                 IO.File.WriteAllBytes(IO.Path.Combine(dir, "sub", "c.wmv"), New Byte(15) {})
                 IO.File.WriteAllText(IO.Path.Combine(dir, "notes.txt"), "x")
                 Dim main = OpenEditor()
                 Browse(main, Sub(b)
                                  Scan(b, dir)
                                  Xunit.Assert.Equal({"a.mp4", "b.avi", "c.wmv"}, Grid(b, "iGridVid").Rows.Cast(Of TenTec.Windows.iGridLib.iGRow).Select(Function(r) r.Cells("FileName").Text).OrderBy(Function(s) s).ToArray())
                              End Sub)
                 Xunit.Assert.Equal(3L, CLng(Scalar("select count(*) from VideoList")))
             End Sub)
    End Sub

    <Xunit.Fact>
    Public Sub VideoBrowse_GridFiltersAndClipList()
        OnUi(Sub()
                 Dim a As String = MakeMp4("a.mp4", 60000, 64, 48)
                 IO.File.Copy(a, IO.Path.Combine(IO.Path.GetDirectoryName(a), "b.mp4"))
                 AddLibraryClip(a, 60000, 1000, 2000)
                 Dim main = OpenEditor()
                 Browse(main, Sub(b)
                                  Scan(b, IO.Path.GetDirectoryName(a))
                                  Xunit.Assert.Equal("Yes", VideoRow(b, "a.mp4").Cells("Clip").Text)
                                  Xunit.Assert.Equal("No", VideoRow(b, "b.mp4").Cells("Clip").Text)
                                  TypeInto(Part(b, "txtFileName"), "b.mp")
                                  Dim sw = Stopwatch.StartNew()
                                  While VideoRow(b, "a.mp4").Visible AndAlso sw.ElapsedMilliseconds < 5000
                                      Pump(50)
                                  End While
                                  Xunit.Assert.False(VideoRow(b, "a.mp4").Visible)
                                  Xunit.Assert.True(VideoRow(b, "b.mp4").Visible)
                                  Click(b, "cmdReset")
                                  Pump(300)
                                  Xunit.Assert.True(VideoRow(b, "a.mp4").Visible)
                                  ' The clip list shows the library's clips of the selected file.
                                  Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                  Dim clip = Grid(b, "iGridClips").Rows.Cast(Of TenTec.Windows.iGridLib.iGRow).Single()
                                  Xunit.Assert.Equal(1000, CInt(clip.Cells("clip_start").Value))
                                  Xunit.Assert.Equal(3000, CInt(clip.Cells("clip_end").Value))
                              End Sub)
             End Sub)
    End Sub

    <Xunit.Fact>
    Public Sub VideoBrowse_SelectingARow_AnalysesLengthAndResolution()
        OnUi(Sub()
                 Dim path As String = MakeMp4("a.mp4", 6000, 320, 240)
                 Dim main = OpenEditor()
                 Browse(main, Sub(b)
                                  Scan(b, IO.Path.GetDirectoryName(path))
                                  Dim vid = Grid(b, "iGridVid")
                                  vid.CurRow = VideoRow(b, "a.mp4")
                                  Xunit.Assert.Equal("320x240", vid.CurRow.Cells("Resolution").Text)
                                  Xunit.Assert.Equal(6000.0, CDbl(vid.CurRow.Cells("video_full_length").Value))
                                  Xunit.Assert.Equal("a.mp4 [0:06]", DirectCast(Part(b, "lblFileName"), Label).Text)
                              End Sub)
                 ' Close saved what the analysis found.
                 Xunit.Assert.Equal(6000.0, CDbl(Scalar("select video_length from VideoList")))
                 Xunit.Assert.Equal("320x240", Scalar("select video_resolution from VideoList").ToString().Trim())
             End Sub)
    End Sub

    <Xunit.Fact>
    Public Sub VideoBrowse_Rescan_ResetsTheLengthOfAChangedFile()
        OnUi(Sub()
                 Dim path As String = MakeMp4("a.mp4", 6000, 320, 240)
                 Dim main = OpenEditor()
                 Browse(main, Sub(b)
                                  Scan(b, IO.Path.GetDirectoryName(path))
                                  Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                  IO.File.Copy(MakeMp4("new.mp4", 9000, 320, 240), path, True)
                                  IO.File.SetLastWriteTime(path, Now.AddHours(1))
                                  AnswerMsg(DialogResult.Yes)
                                  Click(b, "btnRescan")
                                  Xunit.Assert.Equal(0.0, CDbl(VideoRow(b, "a.mp4").Cells("video_full_length").Value))
                                  Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                  Xunit.Assert.Equal(9000.0, CDbl(VideoRow(b, "a.mp4").Cells("video_full_length").Value))
                              End Sub)
                 Xunit.Assert.Equal(9000.0, CDbl(Scalar("select video_length from VideoList")))
             End Sub)
    End Sub

    <Xunit.Fact>
    Public Sub VideoBrowse_PreviewFileOrClip_ProgressBarSeeks()
        OnUi(Sub()
                 Dim path As String = MakeMp4("a.mp4", 60000, 320, 240)
                 Dim main = OpenEditor()
                 Browse(main, Sub(b)
                                  Scan(b, IO.Path.GetDirectoryName(path))
                                  Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                  Dim player As ABX.VideoPlayer.Player = Part(b, "myPlayer")
                                  Dim bar As Control = Part(b, "pbProgress")
                                  Click(b, "btPreview")
                                  Xunit.Assert.Equal(60000.0, player.Media.Duration.TotalMilliseconds)
                                  Invoke(bar, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, bar.Width \ 2, 2, 0))
                                  Xunit.Assert.InRange(player.Position.FromBegin.TotalMilliseconds, 29000.0, 31500.0)
                                  Click(b, "btnStop")
                                  Xunit.Assert.False(player.Playing)
                                  ' Selected Clip plays the preview times, 0:30 to 0:45.
                                  DirectCast(Part(b, "optionClip"), RadioButton).Checked = True
                                  Click(b, "btPreview")
                                  Xunit.Assert.Equal(15000.0, player.Media.Duration.TotalMilliseconds)
                                  Invoke(bar, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, bar.Width \ 2, 2, 0))
                                  Xunit.Assert.InRange(player.Position.FromStart.TotalMilliseconds, 7000.0, 8500.0)
                                  Pump(200)
                                  Xunit.Assert.True(DirectCast(Part(bar, "Value"), Integer) >= 50)
                              End Sub)
             End Sub)
    End Sub

    <Xunit.Fact>
    Public Sub VideoBrowse_ClipTimesByVideoTimeEdit_ReachTheVideoList()
        OnUi(Sub()
                 Dim path As String = MakeMp4("a.mp4", 60000, 320, 240)
                 Dim main = OpenEditor()
                 Browse(main, Sub(b)
                                  Scan(b, IO.Path.GetDirectoryName(path))
                                  Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                  Answer(Of VMMedit.frmVideoTimeEdit)(Sub(t)
                                                                          TypeInto(Part(t, "txtStartSeconds"), "10")
                                                                          TypeInto(Part(t, "txtEndSeconds"), "20")
                                                                          TypeInto(Part(t, "txtEndMs"), "500")
                                                                          Click(t, "cmdOK")
                                                                      End Sub)
                                  Invoke(Part(b, "lblStartTime"), "OnClick", EventArgs.Empty)
                                  Xunit.Assert.Equal("0:20.500", DirectCast(Part(b, "lblEndTime"), Label).Text)
                              End Sub)
                 Xunit.Assert.Equal("10000", Scalar("select clip_start from VideoList").ToString().Trim())
                 Xunit.Assert.Equal("20500", Scalar("select clip_end from VideoList").ToString().Trim())
             End Sub)
    End Sub

    <Xunit.Fact>
    Public Sub VideoBrowse_Add_PutsOneLibraryRowPerRule()
        OnUi(Sub()
                 Dim path As String = MakeMp4("a.mp4", 60000, 320, 240)
                 Dim r1 As New QUAMENORules.Rule With {.File = path}
                 Dim r2 As New QUAMENORules.Rule With {.File = path & "2"}
                 IO.File.WriteAllText(path & ".xml", "<QUAMENO>" & r1.toXML() & r2.toXML() & "</QUAMENO>")
                 Dim main = OpenEditor()
                 Browse(main, Sub(b)
                                  Scan(b, IO.Path.GetDirectoryName(path))
                                  Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                  DirectCast(Part(b, "optionClip"), RadioButton).Checked = True
                                  Click(b, "btAdd")
                                  Xunit.Assert.Equal(2L, CLng(Scalar("select count(*) from quamenoMedia where video_start=30000 and video_duration=15000 and video_length=60000")))
                                  Dim added = Grid(main, "iGridLibrary").Rows.Cast(Of TenTec.Windows.iGridLib.iGRow).Single()
                                  Xunit.Assert.Equal(CLng(Scalar("select max(ID) from quamenoMedia")), CLng(added.Cells("ID").Value))
                                  Xunit.Assert.Equal("Yes", VideoRow(b, "a.mp4").Cells("Clip").Text)
                                  Xunit.Assert.Equal(1, Grid(b, "iGridClips").Rows.Count)
                              End Sub)
             End Sub)
    End Sub

    <Xunit.Fact>
    Public Sub VideoBrowse_Delete_AsksThenRemovesTheSource()
        OnUi(Sub()
                 Dim a As String = MakeMp4("a.mp4", 6000, 64, 48)
                 IO.File.Copy(a, IO.Path.Combine(IO.Path.GetDirectoryName(a), "b.mp4"))
                 Dim main = OpenEditor()
                 Browse(main, Sub(b)
                                  Scan(b, IO.Path.GetDirectoryName(a))
                                  Dim vid = Grid(b, "iGridVid")
                                  vid.CurRow = VideoRow(b, "a.mp4")
                                  AnswerMsg(DialogResult.No)
                                  Invoke(vid, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                                  Pump(100)
                                  Xunit.Assert.Equal(2, vid.Rows.Count)
                                  AnswerMsg(DialogResult.Yes)
                                  Invoke(vid, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                                  Xunit.Assert.Equal({"b.mp4"}, vid.Rows.Cast(Of TenTec.Windows.iGridLib.iGRow).Select(Function(r) r.Cells("FileName").Text).ToArray())
                                  Xunit.Assert.Equal(1L, CLng(Scalar("select count(*) from VideoList")))
                              End Sub)
             End Sub)
    End Sub

    <Xunit.Fact>
    Public Sub VideoBrowse_Close_SavesTheListAndLayoutAndReloadsTheLibrary()
        OnUi(Sub()
                 Dim path As String = MakeMp4("a.mp4", 60000, 320, 240)
                 Dim main = OpenEditor()
                 Dim settings As Object = GetType(VMMedit.frmMain).Assembly.GetType("My.MySettings").GetProperty("Default").GetValue(Nothing)
                 settings.myLayoutVideos = ""
                 Browse(main, Sub(b)
                                  Scan(b, IO.Path.GetDirectoryName(path))
                                  Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                  Click(b, "btAdd")
                              End Sub)
                 Xunit.Assert.StartsWith("ID|0|", CStr(settings.myLayoutVideos))
                 Xunit.Assert.Equal(60000.0, CDbl(Scalar("select video_length from VideoList")))
                 ' The library was read again from the database, so the new row has its extension.
                 Xunit.Assert.Equal(".mp4", Grid(main, "iGridLibrary").Rows(0).Cells("FileExt").Text)
             End Sub)
    End Sub

#End Region

#Region "rules: clip bounds, time formatting, VideoList round trip"

    <Xunit.Fact>
    Public Sub ClipBounds_ClipEditorBoxesKeepTheEndWithinTheFileAndTheStartBeforeTheEnd()
        OnUi(Sub()
                 Dim f As New VMMedit.frmClipEdit With {.MediaPath = MakeMp4("a.mp4", 20000, 64, 48), ._MaxLengthMs = 20000, .tsStartTime = TimeSpan.FromSeconds(5), .tsEndTime = TimeSpan.FromSeconds(10)}
                 f.Show()
                 TypeInto(Part(f, "txtEndMinutes"), "2")
                 Xunit.Assert.Equal(TimeSpan.FromSeconds(20), f.tsEndTime)
                 TypeInto(Part(f, "txtStartSeconds"), "25")
                 Xunit.Assert.Equal(TimeSpan.Zero, f.tsStartTime)
                 TypeInto(Part(f, "txtStartMs"), "-3")
                 Xunit.Assert.Equal("0", DirectCast(Part(f, "txtStartMs"), TextBox).Text)
             End Sub)
    End Sub

    <Xunit.Fact>
    Public Sub ClipBounds_AStartMarkPastTheEndMovesTheEndToTheFileEnd()
        OnUi(Sub()
                 AddLibraryClip(MakeMp4("a.mp4", 8000, 64, 48), 8000, 1000, 2000)
                 Dim main = OpenEditor()
                 Dim gLib = Grid(main, "iGridLibrary")
                 gLib.CurRow = gLib.Rows(0)
                 Invoke(main, "TimeMark", "start", 5000.0)
                 Xunit.Assert.Equal(3000.0, CDbl(Scalar("select video_duration from quamenoMedia")))
             End Sub)
    End Sub

    <Xunit.Fact>
    Public Sub VideoBrowse_AnalysisDropsClipTimesBeyondTheFile()
        OnUi(Sub()
                 Dim path As String = MakeMp4("a.mp4", 6000, 64, 48)
                 Dim main = OpenEditor()
                 Browse(main, Sub(b)
                                  Scan(b, IO.Path.GetDirectoryName(path))
                              End Sub)
                 Scalar("UPDATE VideoList SET clip_start='2000', clip_end='9000'")
                 Browse(main, Sub(b)
                                  Grid(b, "iGridVid").CurRow = VideoRow(b, "a.mp4")
                                  Xunit.Assert.Equal("", VideoRow(b, "a.mp4").Cells("clip_end").Text)
                              End Sub)
                 Xunit.Assert.Equal("", Scalar("select clip_end from VideoList").ToString().Trim())
             End Sub)
    End Sub

    <Xunit.Fact>
    Public Sub TimeFormatting_LengthsInMillisecondsShowAsMinutesAndSeconds()
        Dim ms As New VMMedit.PlayLengthFormatProviderMs
        Xunit.Assert.Equal("1:02", ms.Format("{0}", 61500, ms))
        Xunit.Assert.Equal("1:02:05", ms.Format("{0}", 3725000, ms))
        Xunit.Assert.Equal("", ms.Format("{0}", "", ms))
        Dim timeFormat = Modul("modCommonMedia").GetMethod("TimeFormat")
        Xunit.Assert.Equal("12:34", timeFormat.Invoke(Nothing, {754000}))
        Xunit.Assert.Equal("0:00", timeFormat.Invoke(Nothing, {400}))
    End Sub

    <Xunit.Fact>
    Public Sub VideoListRoundTrip_FlushThenReadGivesTheSameVideo()
        OnUi(Sub()
                 Dim v As New VMMedit.clsVideo With {.FullPath = MakeMp4("a.mp4", 6000, 64, 48), .video_length = 6000, .Resolution = "64x48", .clip_start = "1500", .clip_end = "4500", .Dirty = True}
                 Dim videos As VMMedit.clsVideos = Modul("modCommon").GetField("myVideos").GetValue(Nothing)
                 videos.Clear()
                 videos.Add(v)
                 Modul("DBStuff").GetMethod("FlushVideoList").Invoke(Nothing, Nothing)
                 videos.Clear()
                 Modul("DBStuff").GetMethod("ReadVideoList").Invoke(Nothing, Nothing)
                 Dim back As VMMedit.clsVideo = videos.Item(0)
                 Xunit.Assert.Equal(v.FullPath, back.FullPath)
                 Xunit.Assert.Equal(6000D, back.video_length)
                 Xunit.Assert.Equal(v.Bytes, back.Bytes)
                 Xunit.Assert.Equal(v.dtModified.ToString, back.dtModified.ToString)
                 Xunit.Assert.Equal({"64x48", "1500", "4500"}, {back.Resolution.Trim(), back.clip_start.Trim(), back.clip_end.Trim()})
                 Xunit.Assert.True(back.ID > 0)
             End Sub)
    End Sub

#End Region

End Class
