' Event handlers and helpers for the main media-library form, built around the iGridLibrary grid
' and a side panel that shows the current row's file. Changing the current row stops any playback
' and runs DoRowRefresh, which fills the path box, preview and rule summary, or clears the side
' panel when no normal row is current. Toolbar and menu commands act on that shown path or on the
' selected rows: removing or deleting files, editing rules for one or many rows, opening file
' details or an external sound editor. View commands change column visibility, grouping, toolbar
' style and the side bar, kept in My.Settings or bUseGrouping. Registry values under the Options,
' Fonts and Programs keys set highlight colour, grid font, prompts and the editor command.
Imports TenTec.Windows.iGridLib
Imports System.ComponentModel
Namespace VMMedit
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub iGridLibrary_RequestEdit(ByVal sender As Object, ByVal e As TenTec.Windows.iGridLib.iGRequestEditEventArgs) Handles iGridLibrary.RequestEdit
        ' Turning off the default stops the grid's own cell editor from opening, so cells can't be
        ' edited in place.
        e.DoDefault = False
    End Sub
    Private Sub cmdClearAnywhere_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearAnywhere.Click
        ' The three clear buttons work the same way: empty their box, then put the caret back in
        ' it for new input.
        With txtAnywhere
            .Text = ""
            .Focus()
        End With
    End Sub

    Private Sub cmdClearFilePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearFilePath.Click
        With txtFilePath
            .Text = ""
            .Focus()
        End With
    End Sub

    Private Sub cmdClearFileName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearFileName.Click
        With txtFileName
            .Text = ""
            .Focus()
        End With
    End Sub

    Private Sub mnuViewColGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewColGroups.Click
        ' Toggles the group-by box. The menu check mark follows the new state and bUseGrouping is
        ' copied from it, so the side panel's top spacer can match.
        If iGridLibrary.GroupBox.Visible Then
            iGridLibrary.GroupBox.Visible = False
            mnuViewColGroups.Checked = False
        Else
            iGridLibrary.GroupBox.Visible = True
            mnuViewColGroups.Checked = True
        End If
        ' bUseGrouping must be set before DoFixSidePanel, which reads it to size the spacer.
        bUseGrouping = mnuViewColGroups.Checked
        DoFixSidePanel()
    End Sub

    Private Sub DoFixSidePanel()
        ' The spacer is 4 pixels, plus the group box height when grouping is on, so the side
        ' panel's top stays level with the grid rows below the group box.
        If bUseGrouping Then
            pnlSideTop.Height = 4 + iGridLibrary.GroupBox.Height
        Else
            pnlSideTop.Height = 4
        End If
    End Sub
    Private Sub DoSetHighlight()
        ' The registry text, default "1", is converted to Boolean on assignment: "1" gives True
        ' and "0" gives False.
        bUseAMPSHighlight = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Options", "HighLight", "1")

        Dim selBackColor As System.Drawing.Color = Drawing.SystemColors.Highlight
        Dim selForeColor As System.Drawing.Color = Drawing.SystemColors.HighlightText

        ' With the option on, the system highlight colour keeps its RGB but gets alpha 100 of 255,
        ' a partly transparent selection. The text colour stays the system highlight text.
        If bUseAMPSHighlight Then
            selBackColor = System.Drawing.Color.FromArgb(100, selBackColor.R, selBackColor.G, selBackColor.B)
        End If

        With iGridLibrary
            .SelRowsBackColor = selBackColor
            .SelRowsForeColor = selForeColor
        End With
    End Sub
    Private Sub mnuToolsValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsValidate.Click
        DoValidate()
    End Sub

    Private Sub rmnuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rmnuFilePath.Click, rmnuFileExt.Click, rmnuFileCreated.Click, rmnuFIleModified.Click, rmnuFileSize.Click
        Dim oItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' Each column-menu item's Tag holds the grid column key. The item's checked state at click
        ' time decides whether that column is hidden or shown.
        Dim colName As String = oItem.Tag
        If oItem.Checked Then
            iGridLibrary.Cols(colName).Visible = False
        Else
            iGridLibrary.Cols(colName).Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Same show/hide logic as rmnuClick, for the video column menu items. Each Tag must name an
    ''' existing column key.
    ''' </summary>
    Private Sub rmnuvideoClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rmnuvideo0.Click, rmnuvideo2.Click, rmnuvideo1.Click
        Dim oItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim colName As String = oItem.Tag
        If oItem.Checked Then
            iGridLibrary.Cols(colName).Visible = False
        Else
            iGridLibrary.Cols(colName).Visible = True
        End If
    End Sub

    Private Sub mnuViewColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewColumns.Click
        ' The column chooser is modal. It is disposed once it closes, because ShowDialog does not
        ' dispose the form.
        Dim dlg As New frmColumns
        With dlg
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Private Sub iGridLibrary_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles iGridLibrary.SelectionChanged
        ' Any change of selection updates the status display, including multi-select changes that
        ' leave CurRow alone.
        RefreshStatus()
    End Sub

    Private Sub ugFilePanel_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles ugFilePanel.Layout
        Dim width As Integer = ugFilePanel.Width
        ' The width is raised to at least 40 before use, so the sizes below never go negative.
        If width < 40 Then width = 40
        If width > 20 Then
            txtFileInfo.Width = width - 16
            picPreview.Width = width - 16
            ' Keeps a 16:9 preview, e.g. panel width 336 gives 320 wide and 320/16*9 = 180 high.
            ' The division is floating point, rounded on assignment to the Integer Height.
            picPreview.Height = picPreview.Width / 16 * 9
            pnlVideoPreview.Location = picPreview.Location
            pnlVideoPreview.Width = picPreview.Width
            ' The video panel sits over the image preview at the same width, with 60 extra pixels
            ' of height below the picture.
            pnlVideoPreview.Height = picPreview.Height + 60
        End If
    End Sub
    Private Sub ConnectAutoComplete()
    End Sub
    ''' <summary>
    ''' Builds the text for lblRules: the rule text, then a blank line and "© " plus the
    ''' attribution, then the source on its own line. Empty attribution or source is skipped.
    ''' </summary>
    Private Function RuleSummary(ByVal r As QUAMENORules.Rule, ByVal ruleText As String) As String
        Try
            ' Caps the label's width to its parent's client width, less its left offset and 8
            ' pixels, but never under 100. Height 0 leaves it unbounded so long text wraps
            ' downward. Any layout error is ignored so the summary is still built.
            If lblRules.Parent IsNot Nothing Then
                lblRules.MaximumSize = New Size(Math.Max(100, lblRules.Parent.ClientSize.Width - lblRules.Left - 8), 0)
            End If
        Catch
        End Try

        ' With no parsed rule, the cell's display text is returned unchanged.
        If r Is Nothing Then
            RuleSummary = ruleText
            Exit Function
        End If

        Dim myText As String = ruleText
        Dim attrib As String = r.Attribution
        Dim source As String = r.Source

        ' E.g. text "Rule A", attribution "X", source "Y" gives "Rule A", a blank line, "© X",
        ' then "Y" on the next line.
        If attrib <> "" Then myText = myText & vbCrLf & vbCrLf & "© " & attrib
        If source <> "" Then myText = myText & vbCrLf & source

        RuleSummary = myText
    End Function
    Private Sub DoRowRefresh()
        ' With no current row, or a group/other non-normal row, the whole side panel is reset
        ' instead of shown.
        If iGridLibrary.CurRow Is Nothing OrElse iGridLibrary.CurRow.Type <> iGRowType.Normal Then
            'NOTE - when filtering, CurRow no longer automatically gets set to row[0]
            txtFileInfo.Text = ""
            lblRules.Text = ""

            ClearSidePanel()
            Exit Sub
        End If
        With iGridLibrary.CurRow
            ' The side panel's path box is the single source for later commands (details, preview,
            ' editor), so it is set first.
            txtFileInfo.Text = BuildFullPath(.Cells("FilePath").Text, .Cells("FileName").Text)
            Dim bSideBar As Boolean = False
            ' The side bar setting is read fresh from My.Settings each time. With it off, preview
            ' visibility is left as it was.
            bSideBar = My.Settings.bSideBar
            ' The video_length cell text picks the preview: "No" shows the still image loaded from
            ' the path, "Yes" shows the video panel. Any other text leaves both as they are.
            If bSideBar AndAlso iGridLibrary.CurRow.Cells("video_length").Text = "No" Then
                picPreview.Visible = True
                pnlVideoPreview.Visible = False
                LoadQUAMENOImage(txtFileInfo.Text)
            ElseIf bSideBar AndAlso iGridLibrary.CurRow.Cells("video_length").Text = "Yes" Then
                picPreview.Visible = False
                pnlVideoPreview.Visible = True
            End If

            ' The Rule cell may still hold raw text from the database. It is parsed once into a
            ' Rule object and stored back, so later reads get the object.
            If TypeOf (.Cells("Rule").Value) Is String Then
                .Cells("Rule").Value = New QUAMENORules.Rule(DirectCast(.Cells("Rule").Value, String))
            End If

            ' TryCast yields Nothing when the cell holds neither text nor a Rule, and RuleSummary
            ' then falls back to the cell's display text.
            lblRules.Text = RuleSummary(TryCast(.Cells("Rule").Value, QUAMENORules.Rule), .Cells("Rule").Text)

        End With

        If iGridLibrary.CurRow Is Nothing Then
            'NOTE - when filtering, CurRow no longer automatically gets set to row[0]
            ClearTagDisplay()
            Exit Sub
        End If
        ' FillDetail is filled in for the current row first. The loop then calls it for each
        ' visible selected row for as long as it keeps returning False.
        Dim first As Boolean = FillDetail(iGridLibrary.CurRow)

        If iGridLibrary.SelectedRows.Count > 1 Then
            For Each myRow As iGRow In iGridLibrary.SelectedRows
                If myRow.Visible And first = False Then
                    first = FillDetail(myRow, False)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Stops preview playback and frees its data before hiding the video panel, then blanks the
    ''' file and rule displays.
    ''' </summary>
    Private Sub ClearSidePanel()
        DoFireStop()
        LiveTrack.Clear()
        myPreviewPlayer.Display.HoldClear()
        DisposeMetadata()
        pnlVideoPreview.Visible = False

        ClearTagDisplay()
        lblRules.Text = ""
    End Sub

    Private Sub ClearTagDisplay()
        'Clear the current file display bits
        txtFileInfo.Text = ""
        ' The picture box lets go of its image before the image is disposed. picLoad's image is
        ' shared and is never disposed here.
        Dim oldImage As Image = picPreview.Image
        picPreview.Image = Nothing
        If oldImage IsNot Nothing Then
            If oldImage IsNot picLoad.Image Then
                oldImage.Dispose()
            End If
        End If
    End Sub

    Public Function FillDetail(ByVal row As iGRow, Optional ByVal first As Boolean = True) As Boolean

        ' Always returns False as written, which the DoRowRefresh loop treats as "keep going".
        FillDetail = False
    End Function

    Private Sub iGridLibrary_CurRowChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles iGridLibrary.CurRowChanged
        ' Playback of the previous file is stopped before the side panel switches to the new row.
        If myPreviewPlayer.Playing = True Then
            DoStopMedia()
        End If
        DoRowRefresh()
    End Sub

    Private Sub OptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem.Click
        'Options menu item clicked

        Dim dlg As New frmPreferences
        ' Modal preferences dialog. Its dirty flags say which costly rebuilds to run once it
        ' closes.
        With dlg
            .ShowDialog()

            If .bDirtyFonts Then
                DoPrepareFonts()
            End If

            ' Settings and the highlight colour are reloaded however the dialog was closed.
            LoadSettings()
            DoSetHighlight()
            ' Autocomplete dictionaries are rebuilt and reconnected only when the dialog reports
            ' that their source changed.
            If .bDirtyAutoComplete Then
                BuildDictionaries()
                BuildDictionaryYear()
                ConnectAutoComplete()
            End If
        End With
        dlg.Dispose()

    End Sub


    Private Sub DoPrepareFonts()
        ProcessFont1()

        ' Custom row colours come from My.Settings. Otherwise Color.Empty resets both so the
        ' grid's own default row colour returns.
        If My.Settings.bCustomRowColor Then
            With iGridLibrary
                .BackColorOddRows = My.Settings.RowColor1
                .BackColorEvenRows = My.Settings.RowColor2
            End With
        Else
            With iGridLibrary
                .BackColorOddRows = Color.Empty
                .BackColorEvenRows = Color.Empty
            End With
        End If
    End Sub

    Private Sub ProcessFont1()
        ' Font name, size and bold flag come from the registry as text, with defaults Tahoma, "9"
        ' and "False", and are converted on assignment.
        Dim fname As String = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Fonts", "Font1Name", "Tahoma")
        Dim fsize As Integer = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Fonts", "Font1Size", "9")
        Dim fbold As Boolean = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Fonts", "Font1Bold", "False")
        Dim myFont As Font
        Dim style As System.Drawing.FontStyle = FontStyle.Regular

        If fbold = True Then
            style = FontStyle.Bold
        End If

        ' A name or size that Font rejects falls back to regular Tahoma 9, so the grid always gets
        ' a font.
        Try
            myFont = New Font(fname, CSng(fsize), style)
        Catch e As Exception
            myFont = New Font("Tahoma", 9, FontStyle.Regular)
        End Try

        iGridLibrary.Font = myFont

        'make sure the layout mode is alright.
        FixGridFont(iGridLibrary)
    End Sub

    ''' <summary>
    ''' The three toolbar menu items only store their mode number, and DoFixupToolbar applies it.
    ''' </summary>
    Private Sub mnuViewTool0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewTool0.Click
        My.Settings.myToolBar = 0
        DoFixupToolbar()
    End Sub

    Private Sub mnuViewTool1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewTool1.Click
        My.Settings.myToolBar = 1
        DoFixupToolbar()
    End Sub

    Private Sub mnuViewTool2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewTool2.Click
        My.Settings.myToolBar = 2
        DoFixupToolbar()
    End Sub

    Private Sub DoFixupToolbar()
        ' Mode 0 shows image and text, mode 1 image only, mode 2 image only with the whole toolbar
        ' hidden. Any other value gets image and text but no checked menu item.
        Dim iSize As Integer = My.Settings.myToolBar
        Dim dStyle As ToolStripItemDisplayStyle
        mnuViewTool0.Checked = (iSize = 0)
        mnuViewTool1.Checked = (iSize = 1)
        mnuViewTool2.Checked = (iSize = 2)
        Select Case iSize
            Case 1
                dStyle = ToolStripItemDisplayStyle.Image
            Case 2
                dStyle = ToolStripItemDisplayStyle.Image
            Case Else
                dStyle = ToolStripItemDisplayStyle.ImageAndText
        End Select
        btnDetails.DisplayStyle = dStyle
        btnSideShow.DisplayStyle = dStyle
        btnSideHide.DisplayStyle = dStyle

        ' Hiding the toolbar only happens in mode 2, and every other mode turns it back on.
        If iSize = 2 Then
            ToolStrip1.Visible = False
        Else
            ToolStrip1.Visible = True
        End If
    End Sub

    Private Sub mnuFileAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileAdd.Click
        DoStartMediaScan()
    End Sub

    ''' <summary>
    ''' Removes the selected rows from the library, and with PurgeFile also sends their files to the
    ''' Recycle Bin. It then reselects a row near the old first selection and reapplies the filter.
    ''' </summary>
    Private Sub DoDeleteRows(ByVal PurgeFile As Boolean)
        If iGridLibrary.SelectedRows.Count > 0 Then
            'Get first row index
            Dim iSelectedIndex As Integer = iGridLibrary.SelectedRows(0).Index

            Dim myAnswer As DialogResult
            Dim bConfirm As Boolean = True

            'See if we're showing the confirm dialog this time
            Select Case PurgeFile
                Case True
                    bConfirm = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Options", "DeletePrompt", "1")
                Case False
                    bConfirm = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Options", "RemovePrompt", "1")
            End Select

            If bConfirm = True Then
                'UI confirm dialog
                Dim dlg As New frmConfirm1
                Select Case PurgeFile
                    Case True
                        If iGridLibrary.SelectedRows.Count > 1 Then
                            dlg.Text = "Remove and Delete Media Files"
                            dlg.lblInfo.Text = "Delete " & iGridLibrary.SelectedRows.Count & " files from the hard drive?"
                        Else
                            dlg.Text = "Remove and Delete Media File"
                            ' A single selection names the file, taken from the first selected
                            ' row's index.
                            dlg.lblInfo.Text = "Delete file from the hard drive?" & vbCrLf & iGridLibrary.Cells(iSelectedIndex, "FileName").Text
                        End If
                    Case Else
                        If iGridLibrary.SelectedRows.Count > 1 Then
                            dlg.Text = "Remove Media Files"
                            dlg.lblInfo.Text = "Remove " & iGridLibrary.SelectedRows.Count & " files from the library?"
                        Else
                            dlg.Text = "Remove Media File"
                            dlg.lblInfo.Text = "Remove file from the media library?" & vbCrLf & iGridLibrary.Cells(iSelectedIndex, "FileName").Text
                        End If
                End Select

                dlg.ShowDialog()

                ' Ticking "hide" stores "0" for this action whatever the user answers, so later
                ' calls skip straight to acting.
                If dlg.chkHideDialog.Checked = True Then
                    Select Case PurgeFile
                        Case True
                            fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Options", "DeletePrompt", "0")

                        Case Else
                            fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Options", "RemovePrompt", "0")

                    End Select
                End If

                ' The result is read before Dispose, and anything but OK cancels with nothing
                ' removed.
                myAnswer = dlg.DialogResult

                dlg.Dispose()

            Else
                'We're doing it
                myAnswer = DialogResult.OK
            End If

            If Not myAnswer = DialogResult.OK Then Exit Sub

            'Build the list of unique path/filenames
            For i = iGridLibrary.SelectedRows.Count - 1 To 0 Step -1
                ' Walks the selection from its last entry backwards, so removing a grid row does
                ' not move the entries still to visit. Hidden and non-normal rows are skipped.
                With iGridLibrary.SelectedRows(i)
                    If .Visible AndAlso .Type = iGRowType.Normal Then
                        Dim sFilePath As String = BuildFullPath(.Cells("FilePath").Text, .Cells("FileName").Text)

                        'First, remove the row from the database.
                        Try
                            ' The database row is removed first. If that fails the loop stops,
                            ' leaving earlier removals in place, and the grid keeps the failed row
                            ' and the rest.
                            dbRemoveTrack(Val(.Cells("ID").Text))
                        Catch ex As Exception
                            LogError(ex, "frmMain: DoDeleteRows")
                            frmFancyMsgBox.ShowMsg("Could not remove " & .Cells("FileName").Text & " from the library." & vbCrLf & ex.Message, vbOKOnly, "DB Error")
                            Exit For
                        End Try

                        'Remove the row from the grid, as well.
                        iGridLibrary.Rows.RemoveAt(.Index)

                        'Delete the file from the platter
                        If PurgeFile Then
                            ' A missing file only produces a message. Its library row is already
                            ' gone by this point.
                            If System.IO.File.Exists(sFilePath) Then
                                Try
                                    ' The file goes to the Recycle Bin rather than being erased. A
                                    ' failure here only shows a message, and the row is already
                                    ' gone from the library.
                                    ' FileIO's DeleteFile: Mono's My.Computer one takes the file for a folder.
                                    FileIO.FileSystem.DeleteFile(sFilePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
                                Catch ex As Exception
                                    frmFancyMsgBox.ShowMsg(ex.Message, vbOKOnly, "Could not delete file")
                                End Try
                            Else
                                frmFancyMsgBox.ShowMsg(sFilePath & vbCrLf & "File not found", vbOKOnly, "Could not delete file")
                            End If
                        End If
                    End If
                End With
            Next

            ' If the old first index is now past the end, it is clamped to the last row. E.g. 10
            ' rows with rows 8 and 9 deleted leave 8 rows, so index 8 becomes 7. An empty grid
            ' just refreshes the search and filter.
            If iSelectedIndex >= iGridLibrary.Rows.Count Then
                If iGridLibrary.Rows.Count = 0 Then
                    PrepareSearchCollection()
                    DoFilterRequest()
                    Exit Sub
                End If
                iSelectedIndex = iGridLibrary.Rows.Count - 1
            End If

            Debug.Print(iSelectedIndex)
            ' Index 0 is not reselected here. If no current row remains, the fallback below moves
            ' to the first row.
            If iSelectedIndex > 0 Then
                iGridLibrary.CurRow = iGridLibrary.Rows(iSelectedIndex)
                iGridLibrary.CurRow.Selected = True
                iGridLibrary.CurRow.EnsureVisible()
            End If
            If iGridLibrary.CurRow Is Nothing Then
                Try
                    iGridLibrary.PerformAction(iGActions.GoFirstRow)
                    iGridLibrary.CurRow.Selected = True
                Catch ex As Exception
                    LogError(ex, "frmMain: Select CurRow")
                End Try
            End If
        End If
        ' The search collection and filter are rebuilt even when nothing was selected, so the grid
        ' always matches the library after this call.
        PrepareSearchCollection()
        DoFilterRequest()
    End Sub

    Private Sub mnuEditRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditRemove.Click
        DoDeleteRows(PurgeFile:=False)
    End Sub

    Private Sub mnuEditRemoveDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditRemoveDelete.Click
        DoDeleteRows(PurgeFile:=True)
    End Sub

    Private Sub iGridLibrary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles iGridLibrary.Click
    End Sub

    Private Sub btnFileInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Show file info
        DoGetDetails()
    End Sub

    Private Sub DoGetDetails()
        FocusGrid()
        ' Acts on the path shown in the side panel, not the grid selection. The file must still
        ' exist before the details dialog is built.
        If txtFileInfo.Text <> "" Then
            Dim tPath As String = txtFileInfo.Text
            If System.IO.File.Exists(tPath) = False Then
                frmFancyMsgBox.ShowMsg(tPath & vbCrLf & "File not found", vbOKOnly, "File error")
                Exit Sub
            End If

            Dim dlg As New frmFI_any
            If bRTL Then
                dlg.RightToLeft = Windows.Forms.RightToLeft.Yes
            End If

            dlg.myPath = tPath
            ' The dialog is shown only if it could read the file, and it is disposed either way.
            If dlg.ReadFile() Then
                dlg.ShowDialog()
            End If
            dlg.Dispose()
        End If
    End Sub

    Private Sub mnuToolsDataSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsDataSelect.Click
        DoBeginSelectDatabase()
    End Sub


    Private Sub DoBeginSelectDatabase()
        DoPickDatabase()
    End Sub

    Private Sub DoPickDatabase()
        ' Playback is stopped before the database dialog opens. The Using block disposes the
        ' dialog when it closes.
        DoStopMedia()
        Using dlg As New frmDBAccess
            dlg.ShowDialog(Me)
        End Using
    End Sub
    Private Sub DoPreview()
        ' Previews only when the side panel shows a path.
        If txtFileInfo.Text <> "" Then
            MediaPlay(txtFileInfo.Text)
        End If
    End Sub

    Private Sub btnFileEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DoEditMusicFile()
    End Sub
    Private Sub DoEditMusicFile()
        'get audio editor from registry
        Dim sCmdTemplate As String = ""
        Dim tPath As String = ""

        ' The SoundEditor registry flag, default "0", gates the command. CBool turns "0" into
        ' False and any other number into True.
        If Not CBool(fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Programs", "SoundEditor", "0")) Then
            frmFancyMsgBox.ShowMsg("No Sound Editor Configured.", MsgBoxStyle.OkOnly, "Unable to Open File")
            Exit Sub
        End If

        tPath = txtFileInfo.Text
        If tPath Is Nothing OrElse tPath = "" Then
            frmFancyMsgBox.ShowMsg("No file to open", MsgBoxStyle.OkOnly, "Unable to Open File")
            Exit Sub
        End If
        If System.IO.File.Exists(tPath) = False Then
            frmFancyMsgBox.ShowMsg("File not found", MsgBoxStyle.OkOnly, "Unable to Open File")
            Exit Sub
        End If

        ' The Target template has every "%file%" replaced by the shown path. Its default is just
        ' "%file%", which runs the path itself as the command.
        sCmdTemplate = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Programs", "Target", "%file%")
        Dim Cmd As String = sCmdTemplate.Replace("%file%", txtFileInfo.Text)

        Try
            ' Shell returns without waiting (Wait False). A launch failure only shows a message.
            Shell(Cmd, AppWinStyle.NormalFocus, False)
        Catch ex As Exception
            frmFancyMsgBox.ShowMsg("Unable to launch sound editor", MsgBoxStyle.Critical, "Error opening file")
        End Try
    End Sub

    Private Sub btnSideShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSideShow.Click
        'side bar show button in toolbar
        My.Settings.bSideBar = True
        SetSideBarMode()
    End Sub

    Private Sub btnSideHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSideHide.Click
        'side bar hide button in toolbar
        My.Settings.bSideBar = False
        SetSideBarMode()
    End Sub

    Private Sub mnuViewSideBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewSideBar.Click
        'Side bar on / off switch - for menu item on view

        If mnuViewSideBar.Checked Then
            My.Settings.bSideBar = False
        Else
            My.Settings.bSideBar = True
        End If
        SetSideBarMode()
    End Sub

    Private Sub iGridLibrary_CellDynamicFormatting(ByVal sender As Object, ByVal e As TenTec.Windows.iGridLib.iGCellDynamicFormattingEventArgs) Handles iGridLibrary.CellDynamicFormatting
        ' Cells in column index 3 of rows whose "Valid" cell reads "1" are painted red. Negative
        ' row indexes are skipped.
        If e.ColIndex = 3 AndAlso e.RowIndex > -1 Then
            If iGridLibrary.Cells(e.RowIndex, "Valid").Text = "1" Then
                e.BackColor = Color.Red
            End If
        End If
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DoEditMusicFile()
    End Sub

    Private Sub lblTagLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        FocusGrid()
        DoGetDetails()
    End Sub

    Private Sub ugRulesPanel_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles ugRulesPanel.Layout
    End Sub

    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        DoEditMusicFile()
    End Sub

    Private Sub FileDetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileDetailsToolStripMenuItem.Click
        DoGetDetails()
    End Sub

    Private Sub chkLocked_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Toggles bGridLocked, then gives focus back to the grid.
        If bGridLocked = False Then
            bGridLocked = True
        Else
            bGridLocked = False
        End If
        FocusGrid()
    End Sub

    Private Sub chkLocked_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub BuildDictionaries()
        ' Empties the three autocomplete collections. BuildDictionaryYear and ConnectAutoComplete
        ' run after this when preferences change.
        ccd1.Clear()
        ccdArtist.Clear()
        ccdAlbum.Clear()

    End Sub

    Private Sub IGridRule_AfterCommitEdit(ByVal sender As Object, ByVal e As TenTec.Windows.iGridLib.iGAfterCommitEditEventArgs)
    End Sub

    Private Sub cmdEditRules_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditRules.Click
        DoEditRules()
        FocusGrid()
    End Sub

    Private Sub btnRules_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRules.Click
        DoEditRules()
        FocusGrid()
    End Sub

    Private Sub DoEditRules()
        ' The rows to edit are the visible normal selected rows. With none, the current normal row
        ' is used, or nothing happens.
        Dim rows As New List(Of TenTec.Windows.iGridLib.iGRow)

        For Each row As TenTec.Windows.iGridLib.iGRow In iGridLibrary.SelectedRows
            If row.Type = iGRowType.Normal AndAlso row.Visible Then
                rows.Add(row)
            End If
        Next

        If rows.Count = 0 Then
            If iGridLibrary.CurRow Is Nothing OrElse iGridLibrary.CurRow.Type <> iGRowType.Normal Then
                Return
            Else
                rows.Add(iGridLibrary.CurRow)
            End If
        End If

        Dim dlgRule As New frmRules
        If bRTL Then
            dlgRule.RightToLeft = Windows.Forms.RightToLeft.Yes
            dlgRule.ToolStrip1.RightToLeft = Windows.Forms.RightToLeft.Yes
        End If

        dlgRule.iEditCount = rows.Count

        ' The current row is the primary row if it is among them, otherwise the first collected
        ' row. Its rule seeds the dialog.
        Dim primaryRow As TenTec.Windows.iGridLib.iGRow = If(rows.Contains(iGridLibrary.CurRow), iGridLibrary.CurRow, rows(0))

        Dim r As QUAMENORules.Rule
        ' The primary row's Rule cell is normalised to a Rule object: stored text is parsed, and
        ' anything else gets a new empty Rule.
        If TypeOf (primaryRow.Cells("Rule").Value) Is String Then
            r = New QUAMENORules.Rule(DirectCast(primaryRow.Cells("Rule").Value, String))
            primaryRow.Cells("Rule").Value = r
        ElseIf TypeOf (primaryRow.Cells("Rule").Value) IsNot QUAMENORules.Rule Then
            r = New QUAMENORules.Rule
            primaryRow.Cells("Rule").Value = r
        End If

        r = DirectCast(primaryRow.Cells("Rule").Value, QUAMENORules.Rule)
        ' File is set to the primary row's full path on the stored Rule object itself.
        r.File = BuildFullPath(primaryRow.Cells("Filepath").Text, primaryRow.Cells("FileName").Text)

        ' The dialog edits a copy made through toXML, so Cancel leaves the stored rule unchanged.
        dlgRule._rule = New QUAMENORules.Rule(r.toXML)

        If r.Advanced Then dlgRule.chkAdvanced.Checked = True

        dlgRule.ShowDialog()

        If dlgRule.DialogResult = DialogResult.OK Then
            r = dlgRule._rule
            ' Non-advanced rules have their regular expression recalculated from the edited
            ' fields. Advanced rules keep theirs as entered.
            If Not r.Advanced Then
                r.CalcRegularExpression()
            End If
            Dim failures As New List(Of String)
            Dim failException As String = ""

            For Each row As TenTec.Windows.iGridLib.iGRow In rows
                Try
                    Dim childRule As QUAMENORules.Rule
                    ' The primary row gets the edited rule itself. Every other row keeps its own
                    ' rule (parsed or copied, or a new one), takes the conditions from the edited
                    ' rule and keeps its own file path.
                    If row Is primaryRow Then
                        childRule = r
                    Else
                        Dim storedRule As Object = row.Cells("Rule").Value
                        If TypeOf storedRule Is String AndAlso Not String.IsNullOrEmpty(DirectCast(storedRule, String)) Then
                            childRule = New QUAMENORules.Rule(DirectCast(storedRule, String))
                        ElseIf TypeOf storedRule Is QUAMENORules.Rule Then
                            childRule = New QUAMENORules.Rule(DirectCast(storedRule, QUAMENORules.Rule).toXML)
                        Else
                            childRule = New QUAMENORules.Rule
                        End If
                        childRule.CopyConditionsFrom(r)
                        childRule.File = BuildFullPath(row.Cells("Filepath").Text, row.Cells("FileName").Text)
                    End If
                    ' The database is written before the cell, so a failed save leaves that row's
                    ' cell unchanged. Remaining rows are still attempted.
                    UpdateDB(row.Cells("ID").Value, "Rule", childRule.toXML)
                    row.Cells("Rule").Value = childRule
                Catch ex As Exception
                    LogError(ex, "frmMain: DoEditRules")
                    failures.Add(row.Cells("FileName").Text)
                    failException = ex.Message
                End Try
            Next

            If failures.Count > 0 Then
                ' At most 10 failed names are listed, e.g. 13 failures show 10 names and "... and
                ' 3 more". With 15 rows that line reads "2 of 15 files were saved". Only the last
                ' error message is shown.
                Dim fails As String = String.Join(vbCrLf, failures.GetRange(0, Math.Min(10, failures.Count)).ToArray)
                If failures.Count > 10 Then
                    fails &= vbCrLf & "... and " & failures.Count - 10 & " more"
                End If
                Dim info As String = ""
                If failures.Count < rows.Count Then
                    info = vbCrLf & vbCrLf & rows.Count - failures.Count & " of " & rows.Count & " files were saved."
                End If
                frmFancyMsgBox.ShowMsg("The rules could not be saved to the database for:" & vbCrLf & fails & info _
                                       & vbCrLf & vbCrLf & failException, vbOKOnly, "DB Error")
            End If
        End If

        dlgRule.Dispose()

        ' The side panel is refreshed so the rule summary shows the saved or unchanged rule.
        DoRowRefresh()
    End Sub
End Class
End Namespace
