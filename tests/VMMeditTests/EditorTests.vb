Imports System.Data.OleDb
Imports TenTec.Windows.iGridLib
Imports VMMedit

' The program keeps its state in shared modules and one database connection, so the tests run
' one after the other.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the editor as the program does (New frmMain, shown), in a working folder that stands
''' for drive C: and holds C:\AMPS\quameno\xml\MetaData.xml. Messages the program shows are
''' answered by a timer and kept in Shown, or handed to the act that WhenShown gave for them.
''' </summary>
Public Class Editor
    Implements IDisposable

    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "vmm" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Shown As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    Public Frm As frmMain
    Private ReadOnly sOldDir As String = Environment.CurrentDirectory
    Private WithEvents tmrAnswer As Timer
    Private ReadOnly acts As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly claimed As New Dictionary(Of Form, Action(Of Form))
    Private failure As Exception

    Public Const DB2026 As String = "C:\AMPS\database\quameno\quameno2026.mdb"
    Public Const DB2020 As String = "C:\AMPS\database\quameno\quameno2020.mdb"
    Private Shared ReadOnly asm As Assembly = GetType(frmMain).Assembly
    Private Const ANY_MEMBER As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    Public Sub New()
        Directory.CreateDirectory(Dir)
        Environment.CurrentDirectory = Dir
        File.WriteAllText("C:\AMPS\quameno\xml\MetaData.xml",
            "<QUAMENO><Field><Name>Artist</Name><Value>Abba</Value></Field></QUAMENO>")
    End Sub

    Private Shared ReadOnly work As New Concurrent.BlockingCollection(Of Action)
    Private Shared uiThread As Threading.Thread

    ''' <summary>
    ''' Runs body on the tests' one STA thread, as a Windows Forms program runs on one thread.
    ''' Mono hands the background filter's results back through a control made once per process
    ''' on the thread that first uses it, so that thread must live as long as the tests.
    ''' </summary>
    Public Shared Sub OnUi(body As Action)
        SyncLock work
            If uiThread Is Nothing Then
                uiThread = New Threading.Thread(Sub()
                                                    Dim f As FieldInfo = GetType(WindowsFormsSynchronizationContext).GetField("invoke_control", BindingFlags.NonPublic Or BindingFlags.Static)
                                                    If f IsNot Nothing Then
                                                        Dim c As New Control
                                                        c.CreateControl()
                                                        f.SetValue(Nothing, c)
                                                    End If
                                                    For Each a As Action In work.GetConsumingEnumerable()
                                                        a()
                                                    Next
                                                End Sub) With {.IsBackground = True}
                uiThread.SetApartmentState(Threading.ApartmentState.STA)
                uiThread.Start()
            End If
        End SyncLock
        Dim err As Exception = Nothing
        Using done As New Threading.ManualResetEventSlim
            work.Add(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             err = ex
                         Finally
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
    End Sub

    ''' <summary>A new start of the program: module state as a new process has it, then the main form.</summary>
    Public Sub Start()
        SetShared("modCommon", "fSplash", New frmSplash)
        SetShared("modCommon", "bLoadingDone", False)
        SetShared("PooledConnection", "DBConn1", Nothing)
        SetShared("PooledConnection", "Pool", New Collection)
        If tmrAnswer IsNot Nothing Then tmrAnswer.Dispose()
        tmrAnswer = New Timer With {.Interval = 50}
        tmrAnswer.Start()
        Frm = New frmMain
        ' The program's main form is its default instance (My.Forms.frmMain), which the dialogs name.
        Dim forms As Object = asm.GetType("My.MyProject").GetProperty("Forms", ANY_MEMBER).GetValue(Nothing)
        forms.GetType().GetField("m_frmMain", ANY_MEMBER).SetValue(forms, Frm)
        Frm.Show()
        Pump(Function() CBool(GetShared("modCommon", "bLoadingDone")))
        Pump(Function() Not CBool(Field("bWorkerBusy")), 300)
    End Sub

    ''' <summary>
    ''' Acts on the next dialog of type T that opens, in place of Answer, then closes it if still
    ''' open. act runs from the dialog's own message loop, so the dialogs it opens are answered too.
    ''' </summary>
    Public Sub WhenShown(Of T As Form)(act As Action(Of T))
        acts.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) act(DirectCast(f, T))))
    End Sub

    Private Sub tmrAnswer_Tick(sender As Object, e As EventArgs) Handles tmrAnswer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible Then Continue For
            Dim act As Action(Of Form) = Nothing
            Dim i As Integer = acts.FindIndex(Function(a) a.Key.IsInstanceOfType(f))
            If claimed.TryGetValue(f, act) Then
                ' Acted on at the tick after the one that first found it, once it runs.
                If act Is Nothing Then Continue For
                claimed(f) = Nothing
                f.BeginInvoke(New Action(Sub()
                                             Try
                                                 act(f)
                                             Catch ex As Exception
                                                 If failure Is Nothing Then failure = ex
                                             End Try
                                             If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                                         End Sub))
            ElseIf i >= 0 Then
                claimed(f) = acts(i).Value
                acts.RemoveAt(i)
            Else
                Shown.Add(f.Text & ": " & String.Join(" ", AllText(f)))
                f.DialogResult = Answer
            End If
        Next
    End Sub

    Private Shared Iterator Function AllText(c As Control) As IEnumerable(Of String)
        For Each child As Control In c.Controls
            If TypeOf child Is Label Then Yield child.Text
            For Each s As String In AllText(child)
                Yield s
            Next
        Next
    End Function

    ''' <summary>Lets the program run until done() holds (10 s at most), or for ms milliseconds.</summary>
    Public Shared Sub Pump(done As Func(Of Boolean), Optional ms As Integer = 10000)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < ms AndAlso Not done()
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>A Friend part of the main form (control or field), by name.</summary>
    Public Function Part(name As String) As Object
        Return Part(Frm, name)
    End Function

    ''' <summary>A control or field of a form or other object, by name (Friend and Private ones too).</summary>
    Public Shared Function Part(owner As Object, name As String) As Object
        Dim t As Type = owner.GetType()
        While t IsNot Nothing
            Dim p As PropertyInfo = t.GetProperty(name, ANY_MEMBER Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(owner)
            Dim f As FieldInfo = t.GetField(name, ANY_MEMBER Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(owner)
            t = t.BaseType
        End While
        Throw New MissingMemberException(owner.GetType().Name, name)
    End Function

    ''' <summary>Calls a method of an object by name, Protected and Private ones too (OnKeyDown, OnMouseDown...).</summary>
    Public Shared Function Invoke(owner As Object, method As String, ParamArray args As Object()) As Object
        Return owner.GetType().GetMethods(ANY_MEMBER).First(Function(m) m.Name = method AndAlso m.GetParameters().Length = args.Length).Invoke(owner, args)
    End Function

    Private Function Field(name As String) As Object
        Return GetType(frmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Frm)
    End Function

    Public ReadOnly Property Grid As iGrid
        Get
            Return Part("iGridLibrary")
        End Get
    End Property

    Public Function VisibleFileNames() As String()
        Return Grid.Rows.Cast(Of iGRow).Where(Function(r) r.Visible AndAlso r.Type = iGRowType.Normal).
            Select(Function(r) r.Cells("FileName").Text).OrderBy(Function(s) s).ToArray()
    End Function

    ''' <summary>Clicks a menu item of the main form, as the user's click does.</summary>
    Public Sub Click(item As String)
        Click(Frm, item)
    End Sub

    ''' <summary>Clicks a button or menu item of a form, as the user's click does, and lets the program run on.</summary>
    Public Shared Sub Click(owner As Object, name As String)
        Dim c As Object = Part(owner, name)
        ' A mouse click raises OnClick also on buttons that take no focus (UltraButton.AcceptsFocus False).
        If TypeOf c Is ToolStripItem Then DirectCast(c, ToolStripItem).PerformClick() Else Invoke(c, "OnClick", EventArgs.Empty)
        Pump(Function() False, 50)
    End Sub

    ''' <summary>Types into one of the filter boxes and waits for the filter to finish.</summary>
    Public Sub TypeFilter(box As String, text As String)
        DirectCast(Part(box), TextBox).Text = text
        Pump(Function() False, 200)
        Pump(Function() Not CBool(Field("bWorkerBusy")) AndAlso Not CBool(Field("bRequestPending")))
    End Sub

    Public Shared Function GetShared(moduleName As String, name As String) As Object
        Return asm.GetType("VMMedit." & moduleName).GetField(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    End Function

    Public Shared Sub SetShared(moduleName As String, name As String, value As Object)
        asm.GetType("VMMedit." & moduleName).GetField(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, value)
    End Sub

    ''' <summary>Calls a Public member of one of the program's modules (DBStuff, modCheckSet...).</summary>
    Public Shared Function CallModule(moduleName As String, name As String, ParamArray args As Object()) As Object
        Return asm.GetType("VMMedit." & moduleName).GetMethod(name).Invoke(Nothing, args)
    End Function

    ''' <summary>A library row as the media scanner adds it.</summary>
    Public Shared Sub AddFile(folder As String, name As String, ext As String)
        Dim f As New clsFile
        f.Path = folder
        f.Name = name
        f.ext = ext
        f.dtCreated = New DateTime(2024, 5, 1)
        f.dtModified = New DateTime(2024, 5, 2)
        f.Bytes = 2048
        f.RuleXML = "<Rule><Field><Name>Artist</Name><Value>Abba</Value></Field></Rule>"
        CallModule("DBStuff", "AddRow", f)
    End Sub

    Public Shared Function Sql(dbPath As String, text As String) As Object
        Using c As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbPath)
            c.Open()
            Using cmd As New OleDbCommand(text, c)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If tmrAnswer IsNot Nothing Then tmrAnswer.Dispose()
        If Frm IsNot Nothing Then Frm.Dispose()
        PooledConnection.ReleaseAll()
        Environment.CurrentDirectory = sOldDir
        Try
            Directory.Delete(Dir, True)
        Catch
        End Try
        ' What failed in a dialog's act fails the test.
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub
End Class

''' <summary>The editor's jobs, each through the main form as the program starts it.</summary>
Public Class EditorJobsTests

    <Fact>
    Public Sub NewDatabaseIsMadeAndTheGridShowsItsRows()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            ed.Start()
                            Assert.True(File.Exists(Editor.DB2026))
                            Assert.Contains(ed.Shown, Function(s) s.Contains("Blank database prepared."))
                            Assert.Empty(ed.VisibleFileNames())

                            Editor.AddFile("C:\Pics\Abba", "gold.JPG", ".JPG")
                            Editor.AddFile("C:\Pics\Queen", "live.png", ".png")
                            ed.Frm.DoCheckSetData()
                            Editor.Pump(Function() ed.VisibleFileNames().Length = 2)

                            Assert.Equal({"gold.JPG", "live.png"}, ed.VisibleFileNames())
                            Assert.Equal("C:\Pics\Abba", ed.Grid.Rows(0).Cells("FilePath").Text)
                            Assert.Equal(".jpg", ed.Grid.Rows(0).Cells("FileExt").Text)
                            Assert.Equal("c:\pics\abba" & Path.DirectorySeparatorChar & "gold.jpg", ed.Grid.Rows(0).Cells("target").Text)

                            ' Over a column header the row menu stays shut; a right-click there opens the column menu, which hides a column.
                            Dim view As DataGridView = Editor.Part(ed.Grid, "View")
                            Dim hdr As Rectangle = view.GetCellDisplayRectangle(view.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.HeaderText = "FileName").Index, -1, False)
                            Editor.Invoke(view, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, hdr.X + 5, hdr.Y + 5, 0))
                            Assert.Null(ed.Grid.ContextMenuStrip)
                            Editor.Invoke(view, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, hdr.X + 5, hdr.Y + 5, 0))
                            Editor.Invoke(view, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, hdr.X + 5, hdr.Y + 5, 0))
                            Assert.True(DirectCast(ed.Part("rClickLibrary"), ContextMenuStrip).Visible)
                            ed.Click("rmnuFileExt")
                            Assert.False(ed.Grid.Cols("FileExt").Visible)
                            Editor.Invoke(view, "OnMouseLeave", EventArgs.Empty)
                            Assert.Same(ed.Part("cmRClick"), ed.Grid.ContextMenuStrip)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub A2020DatabaseIsMigrated()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Directory.CreateDirectory("C:\AMPS\database\quameno\")
                            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "blank2010.mdb"), Editor.DB2020)
                            Editor.Sql(Editor.DB2020, "CREATE TABLE quamenoMedia ([ID] COUNTER PRIMARY KEY, [Valid] SMALLINT, [FilePath] LONGTEXT, " &
                                "[FileName] LONGTEXT, [FileExt] CHAR, [Created] DATETIME, [Modified] DATETIME, [FileSize] INTEGER, " &
                                "[video_length] DECIMAL(18,0), [video_start] DOUBLE, [video_duration] DOUBLE, [rule] LONGTEXT)")
                            Editor.Sql(Editor.DB2020, "insert into quamenoMedia (Valid, FilePath, FileName, FileExt, FileSize, video_length) " &
                                "Values (0, 'C:\Pics', 'old.jpg', '.jpg', 5000000, 0)")

                            ed.Start()

                            Assert.Contains(ed.Shown, Function(s) s.Contains("quameno2026.mdb"))
                            Assert.Equal({"old.jpg"}, ed.VisibleFileNames())
                            Using c As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Editor.DB2026)
                                c.Open()
                                Using cmd As New OleDbCommand("SELECT FileSize FROM quamenoMedia WHERE 1=0", c)
                                    Using rd As OleDbDataReader = cmd.ExecuteReader()
                                        Assert.Equal(GetType(Double), rd.GetFieldType(0))
                                    End Using
                                End Using
                            End Using
                            ' The old database is left for the earlier programs.
                            Assert.Equal(5000000L, CLng(Editor.Sql(Editor.DB2020, "select FileSize from quamenoMedia")))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub TheFilterShowsOnlyMatchingRows()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            ed.Start()
                            Editor.AddFile("C:\Pics\Abba", "gold.jpg", ".jpg")
                            Editor.AddFile("C:\Pics\Queen", "golden.jpg", ".jpg")
                            Editor.AddFile("C:\Pics\Queen", "live.jpg", ".jpg")
                            ed.Frm.DoCheckSetData()
                            Editor.Pump(Function() ed.VisibleFileNames().Length = 3)

                            ed.TypeFilter("txtAnywhere", "GOLD")
                            Assert.Equal({"gold.jpg", "golden.jpg"}, ed.VisibleFileNames())
                            Assert.Contains("2 visible", DirectCast(ed.Part("sbText"), ToolStripStatusLabel).Text)
                        End Using
                    End Sub)
    End Sub

End Class

''' <summary>The rules the start, the database and the filter rest on.</summary>
Public Class EditorRulesTests

    Private Shared Sub MakeDb(path As String)
        Directory.CreateDirectory("C:\AMPS\database\quameno\")
        File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "blank2010.mdb"), path)
    End Sub

    <Fact>
    Public Sub AnExisting2026DatabaseIsUsedAsItIsAndThe2020OneLeftAlone()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            ed.Start()
                            Editor.AddFile("C:\Pics", "kept.jpg", ".jpg")
                            ed.Frm.Dispose()
                            PooledConnection.ReleaseAll()
                            MakeDb(Editor.DB2020)
                            ed.Shown.Clear()

                            ed.Start()

                            Assert.Empty(ed.Shown)
                            Assert.Equal({"kept.jpg"}, ed.VisibleFileNames())
                            Assert.Equal(0L, New FileInfo(Editor.DB2020).Length)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub AFailedMigrationLeavesNoNewDatabaseBehind()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            ' A 2020 file without the media table cannot be widened.
                            MakeDb(Editor.DB2020)
                            Dim ex As Exception = Assert.Throws(Of TargetInvocationException)(Sub() Editor.CallModule("modCheckSet", "DoPrepareDatabase"))
                            Assert.IsType(Of ApplicationException)(ex.InnerException)
                            Assert.False(File.Exists(Editor.DB2026))
                            Assert.False(File.Exists(Editor.DB2026 & ".new"))
                            Assert.True(File.Exists(Editor.DB2020))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub OverAThousandRowsTheLoadingWindowClosesItselfWhenTheGridIsFilled()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            ed.Start()
                            Editor.Sql(Editor.DB2026, "WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 1001) " &
                                "INSERT INTO quamenoMedia (Valid, FilePath, FileName, FileExt, FileSize, video_length) SELECT 0, 'C:\Pics', 'p' || i || '.jpg', '.jpg', 10, 0 FROM n")
                            ed.Frm.DoCheckSetData()
                            Editor.Pump(Function() Not Application.OpenForms.OfType(Of frmLoading).Any(), 5000)

                            Assert.Equal(1001, ed.VisibleFileNames().Length)
                            Assert.Empty(Application.OpenForms.OfType(Of frmLoading))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub ThePictureAndVideoViewsSplitTheRowsByVideoLength()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            ed.Start()
                            Editor.AddFile("C:\Pics", "still.jpg", ".jpg")
                            Editor.Sql(Editor.DB2026, "insert into quamenoMedia (Valid, FilePath, FileName, FileExt, FileSize, video_length, video_start, video_duration) " &
                                "Values (0, 'C:\Clips', 'clip.mp4', '.mp4', 10, 65000, 1000, 5000)")
                            ed.Frm.DoCheckSetData()
                            Editor.Pump(Function() ed.VisibleFileNames().Length = 2)

                            ed.Click("mnuViewPictures")
                            ed.TypeFilter("txtFilePath", "C:\")
                            Assert.Equal({"still.jpg"}, ed.VisibleFileNames())

                            ed.Click("mnuViewVideoClips")
                            ed.TypeFilter("txtFilePath", "C:\C")
                            Assert.Equal({"clip.mp4"}, ed.VisibleFileNames())
                        End Using
                    End Sub)
    End Sub

End Class
