''' <summary>
''' Lists the .rtf files of a chosen folder in a grid, loads the selected one into a rich text box
''' for editing, and writes it back on Ctrl+S or the Save button. Three fields carry state between
''' handlers: sActivePath names the file that loading, saving and batch work target, bLoadClean
''' records whether that file loaded as RTF, and bDirty marks edits since the last load or save.
''' DoSave writes only when both flags are set, so a file that failed to load is not overwritten
''' with the error text shown in its place. A batch command applies one font to every listed file,
''' reusing the same editor and flags.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Set by any TextChanged, including changes made by loading, and cleared by LockSave.
    ''' </summary>
    Private bDirty As Boolean = False
    ''' <summary>
    ''' True only after LoadRtf succeeded for sActivePath; both save paths check it before writing.
    ''' </summary>
    Private bLoadClean As Boolean = False
    Private sActivePath As String = ""

#Region "Folders"
    ''' <summary>
    ''' Starts the dialog at the typed folder if it exists, otherwise at a fixed default; the dialog
    ''' result is not checked, so whatever SelectedPath holds afterwards is listed.
    ''' </summary>
    Private Sub btBrowse_Click(sender As System.Object, e As System.EventArgs) Handles btBrowse.Click
        Dim sFolder As String = txtSourcePath.Text
        If IO.Directory.Exists(sFolder) Then
            Me.FolderBrowserDialog1.SelectedPath = sFolder
        Else
            Me.FolderBrowserDialog1.SelectedPath = "c:\amps\"
        End If

        Me.FolderBrowserDialog1.ShowDialog()
        sFolder = Me.FolderBrowserDialog1.SelectedPath
        Me.txtSourcePath.Text = sFolder
        PopulateFileList(sFolder)
    End Sub

    ''' <summary>
    ''' Rows are cleared before the existence check, so a missing folder leaves an empty grid;
    ''' DoEvents lets the wait cursor paint before the scan.
    ''' </summary>
    Private Sub PopulateFileList(ByVal path As String)
        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Dim dir As New IO.DirectoryInfo(path)
        Me.iGridFiles.Rows.Clear()
        If dir.Exists Then
            ' Only the folder itself is searched, not subfolders; each row keeps the full path in
            ' the hidden column and the bare name in the visible one.
            For Each fi As IO.FileInfo In dir.GetFileSystemInfos("*.rtf")
                Dim xRow As TenTec.Windows.iGridLib.iGRow = Me.iGridFiles.Rows.Add()
                xRow.Cells("fullpath").Value = fi.FullName
                xRow.Cells("file").Value = fi.Name
            Next
        End If
        Me.iGridFiles.PerformAction(TenTec.Windows.iGridLib.iGActions.ColBestFit)
        Cursor = Cursors.Default
    End Sub

    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        End
    End Sub

    ''' <summary>
    ''' PrepareGridFiles must run before PopulateFileList, because rows address their cells by the
    ''' keys "fullpath" and "file" that it creates.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.LockSave()
        PrepareGridFiles()

        ' Mono leaves the text box inside a fixed-size tool strip item at no width.
        Me.txtSourcePath.TextBox.Size = Me.txtSourcePath.Size
        Me.txtSourcePath.Text = "c:\amps\"
        PopulateFileList(Me.txtSourcePath.Text)

    End Sub

    Private Sub txtSourcePath_Click(sender As Object, e As System.EventArgs) Handles txtSourcePath.Click

    End Sub

    ''' <summary>
    ''' Validated follows only a Validating that was not cancelled, so the list is rebuilt only for
    ''' an existing folder.
    ''' </summary>
    Private Sub txtSourcePath_Validated(sender As Object, e As System.EventArgs) Handles txtSourcePath.Validated
        PopulateFileList(Me.txtSourcePath.Text)
    End Sub

    ''' <summary>
    ''' Cancelling keeps focus in the box until it names an existing folder.
    ''' </summary>
    Private Sub txtSourcePath_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtSourcePath.Validating
        If IO.Directory.Exists(Me.txtSourcePath.Text) Then
        Else
            e.Cancel = True
        End If
    End Sub

#End Region

#Region "Grid Files"

    ''' <summary>
    ''' The default row height is measured while two temporary columns and rows exist, then both are
    ''' cleared before the real columns are defined.
    ''' </summary>
    Private Sub PrepareGridFiles()

        With Me.iGridFiles
            .Cols.AddRange(2)
            .Rows.AddRange(2)
            .DefaultRow.Height = .GetPreferredRowHeight(True, True)
            .Rows.Clear()
            .Cols.Clear()
        End With

        ' Hidden column read by key in CurRowChanged and the batch loop.
        With Me.iGridFiles.Cols.Add()
            .Key = "fullpath"
            .Text = "fullpath"
            .Visible = False
        End With

        With Me.iGridFiles.Cols.Add()
            .Key = "file"
            .Text = "File"
        End With

        With Me.iGridFiles
            .ReadOnly = True
            .RowMode = True
            .AutoResizeCols = True
        End With


    End Sub

    Private Sub iGridFiles_Click(sender As Object, e As System.EventArgs) Handles iGridFiles.Click

    End Sub

    ''' <summary>
    ''' CurRow can be Nothing, for example after the rows are cleared.
    ''' </summary>
    Private Sub iGridFiles_CurRowChanged(sender As Object, e As System.EventArgs) Handles iGridFiles.CurRowChanged
        If iGridFiles.CurRow Is Nothing Then Exit Sub
        sActivePath = iGridFiles.CurRow.Cells("fullpath").Text
        Me.sbText.Text = sActivePath
        If IO.File.Exists(sActivePath) Then

            ' Reset before the attempt so any exception leaves it False.
            bLoadClean = False
            Try
                LoadRtf(sActivePath)
                bLoadClean = True
            Catch ex As Exception
                Me.rText1.Text = ex.Message()
            End Try
            ' Loading and the error text both raise TextChanged, which sets bDirty and enables
            ' Save; LockSave afterwards makes a freshly loaded file count as unedited.
            Me.LockSave()
        Else
            bLoadClean = False
            Me.rText1.Text = sActivePath & vbCrLf & "Load Error"
            Me.LockSave()
        End If
    End Sub

#End Region

#Region "Save/Load Rich Text"

    Private Sub rText1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles rText1.KeyDown
        ' Modifiers must equal Control alone, so Ctrl+Shift+S does not save.
        If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.S Then
            DoSave()
        End If
    End Sub

    Private Sub rText1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles rText1.KeyPress

    End Sub

    ''' <summary>
    ''' Also fires for text set in code, which is why load paths call LockSave afterwards.
    ''' </summary>
    Private Sub rText1_TextChanged(sender As Object, e As System.EventArgs) Handles rText1.TextChanged
        bDirty = True
        UnlockSave()

    End Sub

    ''' <summary>Loads an RTF file into the editor; throws for a file that isn't RTF.</summary>
    Private Sub LoadRtf(sPath As String)
        ' Mono's LoadFile takes any content as text; Windows refuses a file that isn't RTF.
        If Not IO.File.ReadAllText(sPath).StartsWith("{\rtf", StringComparison.Ordinal) Then Throw New ArgumentException("File format is not valid.")
        ' A file whose text starts with "{\rtf1" passes the check; plain text throws
        ' ArgumentException, which both callers catch.
        Me.rText1.LoadFile(sPath)
    End Sub

    ''' <summary>
    ''' Clears the edit flag and disables Save; bLoadClean is left unchanged.
    ''' </summary>
    Private Sub LockSave()
        bDirty = False
        Me.btSave.Enabled = False
    End Sub

    ''' <summary>
    ''' The Save button being enabled is not enough to write: both bDirty and bLoadClean must be
    ''' True.
    ''' </summary>
    Private Sub DoSave()

        If bDirty = False Then Exit Sub
        If bLoadClean = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        ' Holds the wait cursor on screen for 250 ms before writing.
        Threading.Thread.Sleep(250)

        ' Overwrites the file of the current row with the editor's RTF.
        Me.rText1.SaveFile(sActivePath)
        Me.Cursor = Cursors.Default
        Me.LockSave()

    End Sub

    Private Sub UnlockSave()
        Me.btSave.Enabled = True

    End Sub

#End Region

#Region "Form Menu"

    ''' <summary>
    ''' The menu check mark mirrors the form's RightToLeft setting.
    ''' </summary>
    Private Sub mnuWindowRTL_Click(sender As Object, e As System.EventArgs) Handles mnuWindowRTL.Click
        If Me.mnuWindowRTL.Checked Then
            Me.mnuWindowRTL.Checked = False
            Me.RightToLeft = Windows.Forms.RightToLeft.No
        Else
            Me.mnuWindowRTL.Checked = True
            Me.RightToLeft = Windows.Forms.RightToLeft.Yes
        End If
    End Sub

#End Region

#Region "ToolStrip2"


    ''' <summary>
    ''' The dialog result is not checked, so on cancel the dialog's current Font is still applied to
    ''' the selection.
    ''' </summary>
    Private Sub btSetFont_Click(sender As Object, e As System.EventArgs) Handles btSetFont.Click
        With Me.FontDialog1
            .ShowEffects = False
            .ShowHelp = False
            .ShowApply = False
            .ScriptsOnly = True
        End With
        Me.FontDialog1.ShowDialog()
        Me.rText1.SelectionFont = Me.FontDialog1.Font
        Me.UnlockSave()
    End Sub

    Private Sub btSetColor_Click(sender As Object, e As System.EventArgs) Handles btSetColor.Click
        Me.ColorDialog1.ShowDialog()
        Me.rText1.SelectionColor = Me.ColorDialog1.Color
        Me.UnlockSave()
    End Sub

    Private Sub btAlignLeft_Click(sender As Object, e As System.EventArgs) Handles btAlignLeft.Click
        Me.UnlockSave()
        Me.rText1.SelectionAlignment = HorizontalAlignment.Left
    End Sub

    Private Sub btAlignCenter_Click(sender As Object, e As System.EventArgs) Handles btAlignCenter.Click
        Me.UnlockSave()
        Me.rText1.SelectionAlignment = HorizontalAlignment.Center
    End Sub

    Private Sub btAlignRight_Click(sender As Object, e As System.EventArgs) Handles btAlignRight.Click
        Me.UnlockSave()
        Me.rText1.SelectionAlignment = HorizontalAlignment.Right
    End Sub

    Private Sub btSave_Click(sender As Object, e As System.EventArgs) Handles btSave.Click
        Me.DoSave()
    End Sub

    ' Implementing a Cut, Copy and Paste system
    Private Sub btCut_Click(sender As Object, e As System.EventArgs) Handles btCut.Click
        ' Only plain selected text goes to the clipboard; True keeps it there after the program
        ' exits.
        Clipboard.SetDataObject(Me.rText1.SelectedText, True)
        Me.rText1.SelectedText = ""
    End Sub
    Private Sub btCopy_Click(sender As Object, e As System.EventArgs) Handles btCopy.Click
        Clipboard.SetDataObject(Me.rText1.SelectedText, True)
    End Sub
    Private Sub btPaste_Click(sender As Object, e As System.EventArgs) Handles btPaste.Click

        ' Pastes plain text only, so clipboard formatting is dropped.
        Dim iData As IDataObject = Clipboard.GetDataObject()
        If iData.GetDataPresent(DataFormats.Text) Then
            Me.rText1.SelectedText = CType(iData.GetData(DataFormats.Text), String)
        End If

    End Sub

#End Region

#Region "Batch Commands"

    ' We will make a batch command to overwrite font on multiple files
    Private Sub btBatchFont_Click(sender As Object, e As System.EventArgs) Handles btBatchFont.Click

        ' An empty grid exits before any dialog is shown.
        If iGridFiles.Rows.Count < 1 Then Exit Sub
        Dim ans As MsgBoxResult

        ' Get font from dialog first
        With Me.FontDialog1
            .ShowEffects = False
            .ShowHelp = False
            .ShowApply = False
            .ScriptsOnly = True
        End With
        Me.FontDialog1.ShowDialog()

        ' The count is every row in the grid, not a selection.
        ans = MsgBox("Apply selected font to " & iGridFiles.Rows.Count & " files?", MsgBoxStyle.YesNoCancel, "Batch Font")
        If ans <> MsgBoxResult.Yes Then Exit Sub

        ' Disable UI
        Me.Cursor = Cursors.WaitCursor
        Me.sbText.Text = ""
        ' Disabling the grid stops CurRowChanged from loading other files while the loop drives
        ' the editor.
        Me.txtSourcePath.Enabled = False
        Me.btBrowse.Enabled = False
        Me.iGridFiles.Enabled = False
        Me.MenuStrip1.Enabled = False
        Me.ToolStrip1.Enabled = False
        Me.ToolStrip2.Enabled = False
        Application.DoEvents()
        Dim xRow As TenTec.Windows.iGridLib.iGRow
        For Each xRow In Me.iGridFiles.Rows
            Me.sActivePath = xRow.Cells("fullpath").Text

            ' Reset for each file so a file that fails to load is not saved with the previous
            ' file's content still in the editor.
            Me.bLoadClean = False
            If IO.File.Exists(sActivePath) Then

                Try
                    LoadRtf(sActivePath)
                    Me.bLoadClean = True
                Catch ex As Exception
                    Debug.Print("Load Error on file " & sActivePath & vbTab & ex.Message)
                End Try
            End If

            ' Selecting all text first makes the font replace every run's font in the file.
            Me.rText1.SelectAll()
            Me.rText1.SelectionFont = Me.FontDialog1.Font

            If bLoadClean = True Then
                Try
                    Me.rText1.SaveFile(sActivePath)
                Catch ex As Exception
                    Debug.Print("Save Error on file " & sActivePath & vbTab & ex.Message)
                End Try
            End If
        Next

        ' Enable UI
        Me.txtSourcePath.Enabled = True
        Me.btBrowse.Enabled = True
        Me.iGridFiles.Enabled = True
        Me.ToolStrip1.Enabled = True
        Me.ToolStrip2.Enabled = True
        Me.MenuStrip1.Enabled = True
        ' Makes the first row current; when that changes the current row, CurRowChanged reloads
        ' its file and resets the save state.
        Me.iGridFiles.PerformAction(TenTec.Windows.iGridLib.iGActions.CurRowFirst)
        Me.Cursor = Cursors.Default
        Me.iGridFiles.PerformAction(TenTec.Windows.iGridLib.iGActions.ColBestFit)


    End Sub

#End Region

End Class
