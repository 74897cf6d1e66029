Imports System.Drawing.Imaging
Imports QUAMENORules
Imports TenTec.Windows.iGridLib
Imports VMMedit

''' <summary>
''' The editor's library jobs (scan, validate, remove, rules, exports, rename, details, preferences),
''' each through the main form's menu or button as the program joins them, on pictures made in the
''' working folder.
''' </summary>
Public Class LibraryJobsTests

    ''' <summary>
    ''' While body runs, act gets each modal dialog once (message boxes too), in place of the
    ''' Editor's own answers.
    ''' </summary>
    Private Shared Sub WithDialogs(ed As Editor, act As Action(Of Form), body As Action)
        ' Clearing Answer stops the Editor from answering dialogs itself while body runs, so every
        ' modal form reaches act instead. It is set back to OK once body returns.
        ed.Answer = DialogResult.None
        ' A dialog is handled on the tick after the one that first finds it open, once it runs.
        Dim ticks As New Dictionary(Of Form, Integer)
        ' A Windows Forms timer ticks on the UI thread through the message loop. It therefore
        ' still fires while body sits inside a modal ShowDialog, whose own loop dispatches the
        ' ticks. The 60 ms interval sets how often the open forms are checked.
        Using t As New Timer With {.Interval = 60}
            AddHandler t.Tick, Sub()
                                   ' The open forms are copied to a list first because act can
                                   ' open or close forms, which would change Application.OpenForms
                                   ' during the loop.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       ' Only modal forms that are shown get answered; the main
                                       ' form and any hidden form are passed over and never
                                       ' counted.
                                       If Not f.Modal OrElse Not f.Visible Then Continue For
                                       ' Each form keeps its own tick count. The first tick that
                                       ' sees it open gives 1 and does nothing, and the second
                                       ' gives 2 and schedules act. Later ticks give 3, 4 and so
                                       ' on, so act runs once per form.
                                       ticks(f) = If(ticks.ContainsKey(f), ticks(f), 0) + 1
                                       ' Run from the message loop, so this timer also answers the dialogs that act opens.
                                       If ticks(f) = 2 Then f.BeginInvoke(New Action(Sub() act(f)))
                                   Next
                               End Sub
            ' The timer has to be running before body, since body blocks in the dialog it opens
            ' until act closes it.
            t.Start()
            body()
        End Using
        ' OK is the answer the other tests rely on when they click without WithDialogs.
        ed.Answer = DialogResult.OK
    End Sub

    ''' <summary>The program's My.Settings.</summary>
    Private Shared Function AppSettings() As Configuration.ApplicationSettingsBase
        ' My.MySettings lives in the program's assembly, so its shared Default property is fetched
        ' by reflection, with NonPublic included in the binding flags.
        Return GetType(frmMain).Assembly.GetType("My.MySettings").GetProperty("Default", BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    End Function

    Private Shared Function Ctl(Of T)(owner As Object, name As String) As T
        ' When the named part is not a T, DirectCast throws InvalidCastException rather than
        ' giving Nothing.
        Return DirectCast(Editor.Part(owner, name), T)
    End Function

    ''' <summary>
    ''' Makes a blank 8 by 6 bitmap, saved as JPEG unless another format is given. The size is what
    ''' the details and preview tests look for.
    ''' </summary>
    Private Shared Sub Picture(file As String, Optional format As ImageFormat = Nothing)
        ' The parent folders are made first, since Bitmap.Save does not create them.
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using b As New Bitmap(8, 6)
            b.Save(file, If(format, ImageFormat.Jpeg))
        End Using
    End Sub

    ''' <summary>Pics\Artist\Abba\gold.jpg and Pics\live.png; rows for both, as the scanner adds them.</summary>
    Private Shared Function StartWithPictures(ed As Editor) As String
        ' Both pictures are written before Start so the scan that follows finds them. The folder
        ' path is returned for later file checks.
        Dim sPics As String = Path.Combine(ed.Dir, "Pics")
        Picture(Path.Combine(sPics, "Artist", "Abba", "gold.jpg"))
        Picture(Path.Combine(sPics, "live.png"), ImageFormat.Png)
        ed.Start()
        Scan(ed, sPics)
        Return sPics
    End Function

    ''' <summary>Tools › Media Scanner: the folder is typed in and Scan pressed.</summary>
    Private Shared Function Scan(ed As Editor, folder As String) As String
        ' Stays empty when no scanner form is met; the label itself can also read empty when the
        ' scan found nothing new.
        Dim sNew As String = ""
        WithDialogs(ed, Sub(f)
                            ' Only the scanner form is filled in. Every other modal form opened
                            ' during the scan, such as a message box, is closed with OK.
                            If TypeOf f Is frmScanPictures Then
                                Ctl(Of TextBox)(f, "txtSourcePath").Text = folder
                                Editor.Click(f, "cmdOK")
                                ' The label is read after cmdOK has run and before Close, while
                                ' the form still holds the count of new files.
                                sNew = Ctl(Of Label)(f, "lblNewFiles").Text
                                f.Close()
                            Else
                                f.DialogResult = DialogResult.OK
                            End If
                        End Sub, Sub() ed.Click("mnuToolsScan"))
        ' The scan can still be working after the dialog closes, so messages are pumped until both
        ' the worker flag and the pending-request flag read False.
        Editor.Pump(Function() Not CBool(ed.Part("bWorkerBusy")) AndAlso Not CBool(ed.Part("bRequestPending")))
        Return sNew
    End Function

    Private Shared Function RuleOf(id As Object) As String
        ' The ID is joined into the SQL text as it stands; callers pass the value of a row's ID
        ' cell.
        Return CStr(Editor.Sql(Editor.DB2026, "select rule from quamenoMedia where ID=" & id))
    End Function

    Private Shared Function Row(ed As Editor, name As String) As iGRow
        ' First throws when no row carries that file name.
        Dim r As iGRow = ed.Grid.Rows.Cast(Of iGRow).First(Function(x) x.Cells("FileName").Text = name)
        ' Every other row is deselected, so the commands that act on the selection see this one
        ' row alone.
        For Each x As iGRow In ed.Grid.Rows
            x.Selected = False
        Next
        ' The current row is set before Selected. The pump that follows, with a condition that
        ' never holds, gives the events raised by the change time to run before the row is
        ' returned.
        ed.Grid.CurRow = r
        r.Selected = True
        Editor.Pump(Function() False, 100)
        Return r
    End Function

    <Fact>
    Public Sub MediaScannerAddsEachPictureWithItsRule()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim sPics As String = Path.Combine(ed.Dir, "Pics")
                            Picture(Path.Combine(sPics, "Artist", "Abba", "gold.jpg"))
                            Picture(Path.Combine(sPics, "live.png"), ImageFormat.Png)
                            File.WriteAllText(Path.Combine(sPics, "notes.txt"), "x")
                            ed.Start()

                            ' notes.txt is not a picture, so of the three files only two count as
                            ' new.
                            Assert.Equal("2 new files", Scan(ed, sPics))
                            Assert.Equal({"gold.jpg", "live.png"}, ed.VisibleFileNames())
                            ' The rule text stored for the row is parsed back. Its Artist field
                            ' comes from the Artist folder in the path, with the folder below it,
                            ' Abba, as the value.
                            Dim r As New Rule(RuleOf(Row(ed, "gold.jpg").Cells("ID").Value))
                            Assert.Equal("Abba", r.FieldValues("Artist")(0).a)
                            Assert.Equal(Path.Combine(sPics, "Artist", "Abba", "gold.jpg"), r.File)

                            ' A second scan finds no new file and adds no row.
                            Assert.Equal("", Scan(ed, sPics))
                            ' The count is taken from the database rather than the grid, so a
                            ' duplicate record would show here.
                            Assert.Equal(2, CInt(Editor.Sql(Editor.DB2026, "select count(*) from quamenoMedia")))

                            ' A folder with no pictures: the main status bar no longer says it is scanning.
                            Dim sEmpty As String = Directory.CreateDirectory(Path.Combine(ed.Dir, "Empty")).FullName
                            ' The empty folder is made fresh under the working folder, so the scan
                            ' finds nothing and the label text comes back empty.
                            Assert.Equal("", Scan(ed, sEmpty))
                            ' An empty sbText shows the scanning message was cleared when the scan
                            ' ended.
                            Assert.Equal("", DirectCast(ed.Part("sbText"), ToolStripStatusLabel).Text)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub ValidateMarksMissingFilesAndRemovesThemOnRequest()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim sPics As String = StartWithPictures(ed)
                            ' With live.png gone from disk, validation meets one missing file and
                            ' one present file.
                            File.Delete(Path.Combine(sPics, "live.png"))
                            Dim bRemove As Boolean = False
                            ' act reads bRemove when it runs, not when it is made. Setting bRemove
                            ' to True later therefore changes the second validation without a new
                            ' lambda.
                            Dim act As Action(Of Form) = Sub(f)
                                                             If TypeOf f Is frmValidateFiles Then
                                                                 Ctl(Of CheckBox)(f, "chkAutoDel").Checked = bRemove
                                                                 Editor.Click(f, "cmdOK")
                                                             Else
                                                                 ' Every dialog other than the validate form, such as
                                                                 ' a question about removing, is answered Yes.
                                                                 f.DialogResult = DialogResult.Yes
                                                             End If
                                                         End Sub
                            WithDialogs(ed, act, Sub() ed.Click("mnuToolsValidate"))
                            ' As the two checks show, Valid holds 1 for the missing file and 0 for
                            ' the file still on disk.
                            Assert.Equal(1, CInt(Editor.Sql(Editor.DB2026, "select Valid from quamenoMedia where FileName='live.png'")))
                            Assert.Equal(0, CInt(Editor.Sql(Editor.DB2026, "select Valid from quamenoMedia where FileName='gold.jpg'")))

                            ' The second run, with auto-delete on, takes the invalid row out of
                            ' both grid and database.
                            bRemove = True
                            WithDialogs(ed, act, Sub() ed.Click("mnuToolsValidate"))
                            Assert.Equal({"gold.jpg"}, ed.VisibleFileNames())
                            Assert.Equal(1, CInt(Editor.Sql(Editor.DB2026, "select count(*) from quamenoMedia")))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub RemoveMediaFileTakesTheRowOutAndCanStopAsking()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim sPics As String = StartWithPictures(ed)
                            ' Row leaves live.png as the only selected row, so the remove acts on
                            ' that row alone.
                            Row(ed, "live.png")
                            Dim sAsked As String = ""
                            ' The dialog met here is the remove prompt. Its title is kept, and its
                            ' hide box is ticked before OK.
                            WithDialogs(ed, Sub(f)
                                                sAsked = f.Text
                                                Ctl(Of CheckBox)(f, "chkHideDialog").Checked = True
                                                f.DialogResult = DialogResult.OK
                                            End Sub, Sub() ed.Click("mnuEditRemove"))

                            Assert.Equal("Remove Media File", sAsked)
                            Assert.Equal({"gold.jpg"}, ed.VisibleFileNames())
                            Assert.Equal(1, CInt(Editor.Sql(Editor.DB2026, "select count(*) from quamenoMedia")))
                            ' Remove takes only the row out; the file stays on disk.
                            Assert.True(File.Exists(Path.Combine(sPics, "live.png")))
                            ' Ticking the hide box stored RemovePrompt as "0" under the Options
                            ' key.
                            Assert.Equal("0", Editor.CallModule("modReg", "fnGetRegKey", Nothing, "SOFTWARE\SYMEDOR\AMPS4\Options", "RemovePrompt", "1"))

                            ' Removing the last row leaves no visible rows to validate.
                            Row(ed, "gold.jpg")
                            ' There is no WithDialogs here, so any dialog is answered by the
                            ' Editor, whose Answer was set back to OK.
                            ed.Click("mnuEditRemove")
                            ed.Click("mnuToolsValidate")
                            Assert.Empty(ed.VisibleFileNames())
                            ' ed.Shown holds the texts of the messages shown, so the validate
                            ' refusal can be looked for there.
                            Assert.Contains(ed.Shown, Function(s) s.Contains("Validate only works with visible rows"))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub RemoveAndDeleteFileAlsoDeletesTheFile()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim sPics As String = StartWithPictures(ed)
                            Row(ed, "live.png")
                            ' There is no WithDialogs here: the Editor answers the confirmation
                            ' itself and records its text in Shown.
                            ed.Click("mnuEditRemoveDelete")

                            Assert.Contains(ed.Shown, Function(s) s.StartsWith("Remove and Delete Media File"))
                            Assert.False(File.Exists(Path.Combine(sPics, "live.png")))
                            Assert.Equal({"gold.jpg"}, ed.VisibleFileNames())
                            ' Besides the file being gone, no delete-error message was shown.
                            Assert.DoesNotContain(ed.Shown, Function(s) s.StartsWith("Could not delete file"))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub ClearMediaObjectDatabaseAfterTwoYes()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            StartWithPictures(ed)
                            ' Every confirmation the clear asks is answered Yes by the Editor.
                            ed.Answer = DialogResult.Yes
                            ed.Click("mnuToolsDataClear")

                            Assert.Empty(ed.VisibleFileNames())
                            Assert.Equal(0, CInt(Editor.Sql(Editor.DB2026, "select count(*) from quamenoMedia")))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub DatabaseLocationShowsTheDatabaseAndItsCount()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            StartWithPictures(ed)
                            ' Both strings are filled by act from the dialog's controls and
                            ' checked after it closes.
                            Dim sPath As String = "", sInfo As String = ""
                            WithDialogs(ed, Sub(f)
                                                sPath = Ctl(Of TextBox)(f, "txtPath").Text
                                                sInfo = Ctl(Of Label)(f, "lblInfo").Text
                                                f.DialogResult = DialogResult.OK
                                            End Sub, Sub() ed.Click("mnuToolsDataSelect"))

                            Assert.Equal(Editor.DB2026, sPath)
                            ' The two items are the two pictures that StartWithPictures added.
                            Assert.Contains("2 media items", sInfo)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub EditDisplayRulesWritesTheRuleOfEachSelectedRow()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            StartWithPictures(ed)
                            ' Row leaves only gold.jpg selected. live.png is then added to the
                            ' selection without clearing it, so two rows are selected.
                            Dim gold As iGRow = Row(ed, "gold.jpg")
                            Dim live As iGRow = ed.Grid.Rows.Cast(Of iGRow).First(Function(x) x.Cells("FileName").Text = "live.png")
                            live.Selected = True
                            Dim sShown As String = ""
                            Dim sCleared As String = ""
                            WithDialogs(ed, Sub(f)
                                                ' The preview is read before any change, so it shows
                                                ' the scanned rule of the current row, gold.jpg.
                                                sShown = Ctl(Of Label)(f, "lblRulePreview").Text
                                                ' A condition whose field is cleared leaves the rule.
                                                Dim g As iGrid = Ctl(Of iGrid)(f, "iGridRules")
                                                ' Commit is called on the rules grid with an empty
                                                ' value for the Data cell of the first condition, as
                                                ' the end of an edit would call it.
                                                Editor.Invoke(g, "Commit", g.Rows(0), g.Cols("Data"), "")
                                                sCleared = Ctl(Of Label)(f, "lblRulePreview").Text
                                                ' btClear and then OK write the cleared rule to both
                                                ' selected rows.
                                                Editor.Click(f, "btClear")
                                                Editor.Click(f, "cmdOK")
                                            End Sub, Sub() ed.Click("btnRules"))

                            Assert.Equal("[Artist] is ""Abba""", sShown)
                            Assert.DoesNotContain("Abba", sCleared)
                            ' Both rules end with no fields, while live.png's rule still names its
                            ' file.
                            Assert.Empty(New Rule(RuleOf(gold.Cells("ID").Value)).Fields)
                            Assert.Empty(New Rule(RuleOf(live.Cells("ID").Value)).Fields)
                            Assert.EndsWith("live.png", New Rule(RuleOf(live.Cells("ID").Value)).File)

                            ' With no click the grid holds the keyboard again: Down, sent to the control that has the
                            ' focus, moves the current row, and Shift+Delete there asks to remove the row.
                            Dim kb As Control = AllControls(ed.Frm).Single(Function(c) c.Focused)
                            ' Down moves from gold.jpg to the next row, live.png, which the scan
                            ' added second.
                            Editor.Invoke(kb, "OnKeyDown", New KeyEventArgs(Keys.Down))
                            Assert.Same(live, ed.Grid.CurRow)
                            ' &H100 is WM_KEYDOWN. The message carries Delete, and the key data
                            ' adds Shift, the way ProcessCmdKey receives a Shift+Delete shortcut.
                            Editor.Invoke(kb, "ProcessCmdKey", Message.Create(kb.Handle, &H100, New IntPtr(Keys.Delete), IntPtr.Zero), Keys.Shift Or Keys.Delete)
                            ' The pump lets the prompt open and be answered before Shown is
                            ' checked.
                            Editor.Pump(Function() False, 100)
                            Assert.Contains(ed.Shown, Function(s) s.StartsWith("Remove Media File"))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub SaveMediaDisplayRulesWritesRulesXmlForTheShow()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim sPics As String = StartWithPictures(ed)
                            ' No dialog is handled here; the Editor answers the message that says
                            ' the rules were saved.
                            ed.Click("mnuFileSaveRules")

                            Assert.Contains(ed.Shown, Function(s) s.Contains("Media Display Rules Saved"))
                            ' The rules file is read from its fixed path and holds one rule per
                            ' library row, two here.
                            Dim all As RuleList = New Rules("C:\AMPS\quameno\xml\Rules.xml").GetAllRules()
                            Assert.Equal(2, all.Count)
                            Dim song As New Xml.XmlDocument
                            song.LoadXml("<Song><Field Name=""Artist"">Abba</Field></Song>")
                            ' GetRules matches the Song element's fields against the rules.
                            ' gold.jpg's rule asks for Artist Abba, and it comes first among the
                            ' fits.
                            Dim fits As RuleList = New Rules("C:\AMPS\quameno\xml\Rules.xml").GetRules(song.DocumentElement)
                            Assert.Equal(Path.Combine(sPics, "Artist", "Abba", "gold.jpg"), fits(0).File)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub CompanionXmlIsWrittenAndReadBackByTheScanner()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim sPics As String = StartWithPictures(ed)
                            Dim gold As String = Path.Combine(sPics, "Artist", "Abba", "gold.jpg")
                            ' The menu writes a companion file beside the picture, named as the
                            ' picture plus .xml.
                            ed.Click("CompanionXMLToolStripMenuItem")
                            Assert.True(File.Exists(gold & ".xml"))

                            ' Moved elsewhere, the picture keeps its rule through the companion file.
                            Dim sMoved As String = Path.Combine(ed.Dir, "Moved")
                            Directory.CreateDirectory(sMoved)
                            ' Both files are copied. The folder Moved has no Artist part, so the
                            ' rule's field can only come from the companion file.
                            File.Copy(gold, Path.Combine(sMoved, "gold.jpg"))
                            File.Copy(gold & ".xml", Path.Combine(sMoved, "gold.jpg.xml"))
                            Scan(ed, sMoved)
                            ' The moved picture's row is found by its folder, since two rows now
                            ' share the name gold.jpg.
                            Dim moved As iGRow = ed.Grid.Rows.Cast(Of iGRow).First(Function(x) x.Cells("FilePath").Text = sMoved)
                            Dim r As New Rule(RuleOf(moved.Cells("ID").Value))
                            Assert.Equal("Abba", r.FieldValues("Artist")(0).a)
                            ' The rule names the picture's new location.
                            Assert.Equal(Path.Combine(sMoved, "gold.jpg"), r.File)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub RenameMovesTheFileAndItsCompanion()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim sPics As String = StartWithPictures(ed)
                            ' A companion file is put beside live.png so the rename can be seen to
                            ' move it too.
                            File.WriteAllText(Path.Combine(sPics, "live.png.xml"), "<QUAMENO/>")
                            Dim r As iGRow = Row(ed, "live.png")
                            Dim sNew As String = Path.Combine(sPics, "alive.png")
                            WithDialogs(ed, Sub(f)
                                                ' The rename form's box is found by being a ComboBox
                                                ' that holds the current name; the full new path is
                                                ' typed into it.
                                                Dim box As Control = AllControls(f).First(Function(c) TypeOf c Is ComboBox AndAlso c.Text = "live.png")
                                                box.Text = sNew
                                                ' The Save button is found by its text with any &
                                                ' mnemonic marker removed.
                                                AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
                                            End Sub, Sub() ed.Click("cmdRename"))

                            Assert.True(File.Exists(sNew))
                            Assert.True(File.Exists(sNew & ".xml"))
                            Assert.False(File.Exists(Path.Combine(sPics, "live.png")))
                            Assert.Equal("alive.png", r.Cells("FileName").Text)
                            ' The new name reaches the grid cell, the FileName of the row's
                            ' database record and the file named in the row's rule.
                            Assert.Equal("alive.png", CStr(Editor.Sql(Editor.DB2026, "select FileName from quamenoMedia where ID=" & r.Cells("ID").Value)))
                            Assert.Equal(sNew, New Rule(RuleOf(r.Cells("ID").Value)).File)
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' Walks depth-first at any depth, yielding each control before its own children; a control
    ''' with no children adds nothing more.
    ''' </summary>
    Private Shared Iterator Function AllControls(c As Control) As IEnumerable(Of Control)
        For Each child As Control In c.Controls
            Yield child
            For Each x As Control In AllControls(child)
                Yield x
            Next
        Next
    End Function

    <Fact>
    Public Sub FileDetailsShowsTheSelectedFile()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            StartWithPictures(ed)
                            Row(ed, "gold.jpg")
                            Dim items As New List(Of String)
                            WithDialogs(ed, Sub(f)
                                                ' Each list item gives "name=value", taken from its
                                                ' text and its first subitem.
                                                For Each it As ListViewItem In Ctl(Of ListView)(f, "lvDetails").Items
                                                    items.Add(it.Text & "=" & it.SubItems(1).Text)
                                                Next
                                                f.DialogResult = DialogResult.OK
                                            End Sub, Sub() ed.Click("btnDetails"))

                            Assert.Contains("File Name=gold.jpg", items)
                            ' 8 x 6 is the size that Picture writes.
                            Assert.Contains("Dimensions=8 x 6", items)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub GridMenuEditOpensTheFileInTheSoundEditor()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim sPics As String = StartWithPictures(ed)
                            ' SoundEditor is set to "1" and Target to a command with the %file%
                            ' marker. The check below waits for the file that this command copies
                            ' to.
                            Editor.CallModule("modReg", "fnSaveRegKey", Nothing, "SOFTWARE\SYMEDOR\AMPS4\Programs", "SoundEditor", "1")
                            Editor.CallModule("modReg", "fnSaveRegKey", Nothing, "SOFTWARE\SYMEDOR\AMPS4\Programs", "Target", "cp %file% " & Path.Combine(ed.Dir, "edited.png"))
                            Row(ed, "live.png")
                            ed.Click("EditToolStripMenuItem")

                            ' The command runs outside the form, so the pump waits up to 5000 for
                            ' the copy to appear.
                            Editor.Pump(Function() File.Exists(Path.Combine(ed.Dir, "edited.png")), 5000)
                            Assert.True(File.Exists(Path.Combine(ed.Dir, "edited.png")))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub GridMenuPlayPlaysTheSelectedFileInThePreview()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            Dim sPics As String = StartWithPictures(ed)
                            Row(ed, "live.png")
                            ' Play hands the selected row's full path to the preview track.
                            ed.Click("PlayToolStripMenuItem")

                            Assert.Equal(Path.Combine(sPics, "live.png"), CStr(DirectCast(ed.Part("LiveTrack"), MediaTrack).FullPath))
                            ' The player reads no length from a picture and says so.
                            Assert.NotEmpty(ed.Shown)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub PreferencesAreSavedAndApplied()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            ed.Start()
                            WithDialogs(ed, Sub(f)
                                                ' The exit prompt is turned off and custom row
                                                ' colours on, with the first colour button's
                                                ' BackColor as the colour, before OK saves them.
                                                Ctl(Of CheckBox)(f, "chkExitPrompt").Checked = False
                                                Ctl(Of CheckBox)(f, "chkCustomRowColor").Checked = True
                                                Ctl(Of Button)(f, "btnRowColor1").BackColor = Color.Moccasin
                                                Editor.Click(f, "cmdOK")
                                            End Sub, Sub() ed.Click("OptionsToolStripMenuItem"))

                            Assert.Equal("0", Editor.CallModule("modReg", "fnGetRegKey", Nothing, "SOFTWARE\SYMEDOR\AMPS4\Options", "ExitPrompt", "1"))
                            ' The colour reaches the grid's odd rows at once.
                            Assert.Equal(Color.Moccasin.ToArgb(), ed.Grid.BackColorOddRows.ToArgb())
                            ' Reload drops settings changed in memory but not saved, so the other
                            ' tests in the same run start from the stored values.
                            AppSettings.Reload()
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub HelpAboutShowsTheAboutBox()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            ed.Start()
                            ed.Click("mnuHelpAbout")
                            Assert.Contains(ed.Shown, Function(s) s.StartsWith("About "))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub PicturePreviewShowsThePictureOrABlankImage()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            ' The settings indexer sets bSideBar before StartWithPictures starts
                            ' the editor, so the preview box is shown from the first row on.
                            AppSettings("bSideBar") = True
                            Dim sPics As String = StartWithPictures(ed)
                            Dim picLoad As PictureBox = DirectCast(ed.Part("picLoad"), PictureBox)
                            Row(ed, "gold.jpg")
                            ' The preview holds the picture at its 8 by 6 size.
                            Assert.Equal(New Size(8, 6), picLoad.Image.Size)

                            ' live.png is overwritten with text, so it can no longer be read as an
                            ' image, and the preview shows a blank image of another size.
                            File.WriteAllText(Path.Combine(sPics, "live.png"), "not a picture")
                            Row(ed, "live.png")
                            Assert.NotEqual(New Size(8, 6), picLoad.Image.Size)
                            AppSettings.Reload()
                        End Using
                    End Sub)
    End Sub

End Class

''' <summary>The rules the library jobs rest on.</summary>
Public Class LibraryRulesTests

    <Fact>
    Public Sub RuleFromFolderPathTakesTheFolderAfterAFieldName()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            ed.Start()
                            Dim scan As New frmScanPictures
                            ' CreateRuleFromPath is called on a scanner form that is never shown.
                            ' The folder Artist names a field and the folder after it, Abba, gives
                            ' its value, while Live, just above the file, is not taken.
                            Dim r As New Rule(CStr(scan.CreateRuleFromPath("C:\Pics\Artist\Abba\Live\x.jpg")))
                            Assert.Equal({"Artist"}, r.Fields.ToArray())
                            Assert.Equal("Abba", r.FieldValues("Artist")(0).a)
                            ' The value is held as an anchored pattern that matches Abba exactly.
                            Assert.Equal("(^Abba$)", r.FieldRegularExpression("Artist"))
                            ' The folder just above the file is never taken as a field name.
                            Assert.Empty(New Rule(CStr(scan.CreateRuleFromPath("C:\Pics\Artist\x.jpg"))).Fields)
                            ' The same holds under the working folder, a deeper root, so the
                            ' leading folders of the path do not change the field.
                            Assert.Equal({"Artist"}, New Rule(CStr(scan.CreateRuleFromPath(Path.Combine(ed.Dir, "Artist", "Abba", "x.jpg")))).Fields.ToArray())
                            ' The form was never shown, so it is disposed here by hand.
                            scan.Dispose()
                        End Using
                    End Sub)
    End Sub

End Class
