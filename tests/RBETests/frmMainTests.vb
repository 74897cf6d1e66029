''' <summary>
''' The RTF Batch Editor's jobs, driven through frmMain as the program creates it (New frmMain,
''' shown). The form's parts are Friend, so they are reached by name.
''' </summary>
Public Class frmMainTests

    Private Const RTF_A As String = "{\rtf1\ansi{\fonttbl{\f0 DejaVu Sans;}}\f0\fs24 Hello one\par}"
    Private Const RTF_B As String = "{\rtf1\ansi{\fonttbl{\f0 DejaVu Sans;}}\f0\fs24 Second file\par}"
    Private Const NOT_RTF As String = "Plain lyrics, not RTF" & vbCrLf & "second line"

    ''' <summary>Runs the test body on its own STA thread, as a WinForms program runs.</summary>
    Private Shared Sub OnUi(body As Action)
        Dim err As Exception = Nothing
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              body()
                                          Catch ex As Exception
                                              err = ex
                                          End Try
                                      End Sub)
        ' SetApartmentState has to come before Start, because it throws once the thread runs;
        ' Windows Forms dialogs and the RichTextBox need an STA thread.
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        t.Join()
        ' The new exception keeps the thread's exception as InnerException, so a failed assertion
        ' reaches the test runner with its own stack trace instead of being lost on the worker
        ' thread.
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
    End Sub

    Private Shared Function Part(frm As RBE.frmMain, name As String) As Object
        ' Friend controls are reached as non-public instance properties; a misspelt name makes
        ' GetProperty return Nothing, and GetValue then throws.
        Return GetType(RBE.frmMain).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)
    End Function

    ''' <summary>Calls a protected On... method, as the user's action would.</summary>
    Private Shared Sub Raise(target As Object, method As String, e As EventArgs)
        ' The method is matched on the exact runtime type of e, so CancelEventArgs finds
        ' OnValidating(CancelEventArgs) and KeyEventArgs finds OnKeyDown(KeyEventArgs).
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    Private Shared Function MakeFolder(ParamArray files As String()) As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "rbe" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        ' The arguments come in name/content pairs, so i steps by two: ("a.rtf", RTF_A, "c.txt",
        ' "x") writes two files, at i = 0 and i = 2.
        For i As Integer = 0 To files.Length - 1 Step 2
            IO.File.WriteAllText(IO.Path.Combine(dir, files(i)), files(i + 1))
        Next
        Return dir
    End Function

    ''' <summary>Shows the program's main form with the given folder typed into the Working Folder box.</summary>
    Private Shared Function OpenFolder(dir As String) As RBE.frmMain
        Dim frm As New RBE.frmMain()
        frm.Show()
        ' Lets the new form handle its pending load and layout messages before the folder box is
        ' touched.
        Application.DoEvents()
        Dim txt As ToolStripTextBox = Part(frm, "txtSourcePath")
        txt.Text = dir
        ' Validating and then, unless cancelled, Validated are raised in the order Windows Forms
        ' uses when focus leaves the box, so whichever handler loads the folder runs as it would
        ' for the user.
        Dim ce As New ComponentModel.CancelEventArgs()
        Raise(txt, "OnValidating", ce)
        If Not ce.Cancel Then Raise(txt, "OnValidated", EventArgs.Empty)
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Grid(frm As RBE.frmMain) As TenTec.Windows.iGridLib.iGrid
        Return Part(frm, "iGridFiles")
    End Function

    Private Shared Sub PickRow(frm As RBE.frmMain, file As String)
        Dim g = Grid(frm)
        ' First throws when no row lists that file; setting CurRow is what the tests rely on to
        ' load the file into rText1.
        g.CurRow = g.Rows.First(Function(r) r.Cells("file").Text = file)
    End Sub

    Private Shared Sub PressCtrlS(frm As RBE.frmMain)
        Raise(Part(frm, "rText1"), "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.S))
    End Sub

    Private Shared Function TextOf(path As String) As String
        ' Reads the file back through a RichTextBox so the check compares plain text, whatever RTF
        ' markup the save wrote.
        Using r As New RichTextBox()
            r.LoadFile(path)
            Return r.Text
        End Using
    End Function

    ''' <summary>Clicks Batch Set Font with the dialog's font preset; the font dialog is cancelled
    ''' (the code applies the font the dialog holds) and the question is answered Yes.</summary>
    Private Shared Sub BatchFont(frm As RBE.frmMain, font As Font)
        CType(Part(frm, "FontDialog1"), FontDialog).Font = font
        ' The timer ticks on this thread's message loop, which keeps running while a modal dialog
        ' is open; each tick closes every form but frm, answering Yes to a message box and Cancel
        ' to anything else.
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        If f IsNot frm Then f.DialogResult = If(f.GetType().Name.Contains("MessageBox"), DialogResult.Yes, DialogResult.Cancel)
                                    Next
                                End Sub
        answer.Start()
        CType(Part(frm, "btBatchFont"), ToolStripButton).PerformClick()
        ' PerformClick returns only after the batch and its dialogs are done, so the timer can
        ' stop here.
        answer.Stop()
    End Sub

    <Fact>
    Public Sub ListsTheRtfFilesOfTheTypedFolder()
        OnUi(Sub()
                 ' c.txt is there to show that a file without the .rtf extension stays out of the
                 ' list.
                 Dim dir = MakeFolder("a.rtf", RTF_A, "b.rtf", RTF_B, "c.txt", "x")
                 Using frm = OpenFolder(dir)
                     ' The names are sorted because the assertion does not depend on the grid's
                     ' row order.
                     Dim names = Grid(frm).Rows.Select(Function(r) r.Cells("file").Text).OrderBy(Function(s) s).ToArray()
                     Assert.Equal({"a.rtf", "b.rtf"}, names)
                     Assert.Equal(IO.Path.Combine(dir, "a.rtf"), Grid(frm).Rows.First(Function(r) r.Cells("file").Text = "a.rtf").Cells("fullpath").Text)
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub OpenEditAndSaveWritesTheFile()
        OnUi(Sub()
                 Dim dir = MakeFolder("a.rtf", RTF_A)
                 Using frm = OpenFolder(dir)
                     PickRow(frm, "a.rtf")
                     Dim editor As RichTextBox = Part(frm, "rText1")
                     Assert.Contains("Hello one", editor.Text)
                     ' An empty selection at 0 puts the caret at the start, so the inserted text
                     ' goes before "Hello one".
                     editor.Select(0, 0)
                     editor.SelectedText = "Edited "
                     CType(Part(frm, "btSave"), ToolStripButton).PerformClick()
                     Assert.Contains("Edited Hello one", TextOf(IO.Path.Combine(dir, "a.rtf")))
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub BatchSetFontRewritesEveryListedFile()
        OnUi(Sub()
                 Dim dir = MakeFolder("a.rtf", RTF_A, "b.rtf", RTF_B)
                 Using frm = OpenFolder(dir)
                     BatchFont(frm, New Font("DejaVu Serif", 14))
                     For Each f In {"a.rtf", "b.rtf"}
                         Assert.Contains("DejaVu Serif", IO.File.ReadAllText(IO.Path.Combine(dir, f)))
                     Next
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub BatchSetFontDoesNotWriteAListedFileThatIsGoneOrNotRtf()
        OnUi(Sub()
                 Dim dir = MakeFolder("a.rtf", RTF_A, "b.rtf", RTF_B, "broken.rtf", NOT_RTF)
                 Using frm = OpenFolder(dir)
                     ' b.rtf is deleted after it was listed, so the batch meets a listed file that
                     ' is gone and must not create it again.
                     IO.File.Delete(IO.Path.Combine(dir, "b.rtf"))
                     BatchFont(frm, New Font("DejaVu Serif", 14))
                     Assert.False(IO.File.Exists(IO.Path.Combine(dir, "b.rtf")))
                     Assert.Equal(NOT_RTF, IO.File.ReadAllText(IO.Path.Combine(dir, "broken.rtf")))
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesNothingWhenNothingChanged()
        OnUi(Sub()
                 Dim dir = MakeFolder("a.rtf", RTF_A)
                 Using frm = OpenFolder(dir)
                     PickRow(frm, "a.rtf")
                     PressCtrlS(frm)
                     ' Comparing the raw bytes with RTF_A shows nothing was written, since a
                     ' rewrite through a RichTextBox would not reproduce the same RTF.
                     Assert.Equal(RTF_A, IO.File.ReadAllText(IO.Path.Combine(dir, "a.rtf")))
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesNothingAfterALoadError()
        OnUi(Sub()
                 Dim dir = MakeFolder("a.rtf", RTF_A, "b.rtf", RTF_B, "broken.rtf", NOT_RTF)
                 Using frm = OpenFolder(dir)
                     PickRow(frm, "a.rtf")
                     ' The deletion comes before the pick, so loading b.rtf fails; the typed text
                     ' and Ctrl+S that follow must still write no file.
                     IO.File.Delete(IO.Path.Combine(dir, "b.rtf"))
                     PickRow(frm, "b.rtf")
                     CType(Part(frm, "rText1"), RichTextBox).SelectedText = "typed"
                     PressCtrlS(frm)
                     Assert.False(IO.File.Exists(IO.Path.Combine(dir, "b.rtf")))
                     ' broken.rtf holds plain text, so it fails to load as RTF as well; its
                     ' contents must stay exactly NOT_RTF after the save attempt.
                     PickRow(frm, "broken.rtf")
                     CType(Part(frm, "rText1"), RichTextBox).SelectedText = "typed"
                     PressCtrlS(frm)
                     Assert.Equal(NOT_RTF, IO.File.ReadAllText(IO.Path.Combine(dir, "broken.rtf")))
                 End Using
             End Sub)
    End Sub

End Class
