Imports QUAMENORules

Imports ABX.VideoPlayer
Imports System.Threading
Imports System.IO
Imports System.Xml
Imports TenTec.Windows.iGridLib
Imports Microsoft.Win32
Imports VMMedit.modTraverse

Namespace VMMedit
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' shared main form stuff

#Region " Filter Selection "

    ''' <summary>
    ''' reset filter, include files etc 
    ''' </summary>
    Private Sub DoFilterReset()
        Cursor.Current = Cursors.WaitCursor
        ' bBlockFilter is held while the three boxes are cleared, and one DoFilterRequest is made
        ' after it is released.
        bBlockFilter = True
        txtAnywhere.Text = ""
        txtFilePath.Text = ""
        txtFileName.Text = ""
        bBlockFilter = False
        ' activate the new selection collection
        DoFilterRequest()
        iGridLibrary.Focus()
    End Sub
#End Region ' filter

#Region " Background Worker "

    Private Sub bgwData_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If Not e.Cancelled Then
            If e.Error IsNot Nothing Then
                LogError(e.Error, "bgwData")
            Else
                ' check the collection against total number of grid rows
                Dim bResult As Boolean() = DirectCast(e.Result, Boolean())
                ' The worker's result must have one entry per grid row. A different length means
                ' rows were added, cleared or regrouped while it ran, so the result is dropped and
                ' bRequestPending makes tmrRequests start a fresh filter run.
                If bResult.Length = iGridLibrary.Rows.Count Then
                    ' lucky, valid result, show the results
                    bShown = bResult
                    Cursor.Current = Cursors.WaitCursor
                    Try
                        DoShowVisible()
                        DoSelectFirst()
                        RefreshStatus()
                    Finally
                        Cursor.Current = Cursors.Default
                    End Try
                Else
                    ' incorrect size, something invalidated the grid
                    ' must run again!!
                    bRequestPending = True
                End If
            End If
        End If
        ' release the thread!!
        SetBusyIcon(False)
        ' This runs after a cancel or an error too, so a failed or cancelled run never leaves
        ' bWorkerBusy set.
        bWorkerBusy = False
    End Sub

#End Region ' background worker

#Region " shutdown "

    '*************************** close program
    Private Sub tmrAutoWidth_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAutoWidth.Tick
        ' The timer is not stopped here, so autowidth is retried on each tick until no search is
        ' running or queued.
        If bgwData.IsBusy() OrElse bRequestPending Then
            ' dont do autowidth yet, wait for search to finish
            Exit Sub
        End If
        ' have some idle time, set col width on picture display
        tmrAutoWidth.Stop()
        Cursor.Current = Cursors.WaitCursor
        Try
            iGridLibrary.Cols.AutoWidth()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    Private Sub tmrRequests_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRequests.Tick
        If bRequestPending Then
            ' a new filter request queued
            bRequestPending = False
            ' reload new set
            DoFilterRequest()
        End If
    End Sub

    Private Sub txtFilePath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilePath.TextChanged
        ' intercept filter empty. otherwise we get filter change events
        If txtFilePath.Text = "" Then
            ' bFilterFilePath follows whether the path box has text and is set again on every
            ' change, clearing included.
            bFilterFilePath = False
        Else
            bFilterFilePath = True
        End If
        DoFilterRequest()
    End Sub

#End Region ' filter options

#Region " Startup/Shutdown Requests "
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        DoShutDownRequest()
    End Sub
    Private Sub DoShutDownRequest()
        ' ExitPrompt is read from the AMPS4 key, not AMPSvmm. Its default of "1" means the prompt
        ' is shown when the value is not set.
        If fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Options", "ExitPrompt", "1") Then
            Dim answer As MsgBoxResult = frmFancyMsgBox.ShowMsg("Quit program?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo, "Exit AMPSvmm editor", Nothing)
            ' Only Yes goes on to shut down. No or Cancel keeps the program open and returns focus
            ' to the grid.
            If answer = MsgBoxResult.Cancel Or answer = MsgBoxResult.No Then
                FocusGrid()
                Exit Sub
            End If
        End If
        DoShutDown()
    End Sub
    Public Sub DoShutDown()
        ' shutdown the video player
        DoStopMedia()
        If myPreviewPlayer IsNot Nothing Then
            myPreviewPlayer.Dispose()
        End If
        tmrAutoWidth.Dispose()
        Cursor = Cursors.WaitCursor
        My.Settings.SourcePath = sSourcePath
        My.Settings.SourcePath2 = sSourcePath2
        ' The saved layout text is what DoGetLayout applies on the next start. A layout skipped
        ' with SHIFT at startup is replaced here by the grid's current one.
        My.Settings.myLayout = iGridLibrary.LayoutObject.Text
        My.Settings.ShowColGroups = bUseGrouping
        My.Settings.Save()
        If bRTL Then
            ' RTL is saved as "1" or "0" under the AMPSvmm key. LoadSettings reads it back with a
            ' default of "0".
            fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPSvmm\Options", "RTL", "1")
        Else
            fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPSvmm\Options", "RTL", "0")
        End If
        ' Pooled connections are released before Restart or Exit, once the settings are saved.
        PooledConnection.ReleaseAll()
        Cursor = Cursors.Default
        If bDoReload Then
            Application.Restart()
        Else
            Application.Exit()
        End If
        Application.Exit()
    End Sub
#End Region ' close events

#Region " Form Events "

#Region " QueFileExit "

#Region " Form actions "

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Application.Exit from DoShutDown or DoShutDownRequest comes back here as
        ' ApplicationExitCall and is let through, so DoShutDown does not run twice.
        If e.CloseReason = CloseReason.ApplicationExitCall Then
            e.Cancel = False
        ElseIf e.CloseReason = CloseReason.WindowsShutDown OrElse e.CloseReason = CloseReason.TaskManagerClosing Then
            ' On a Windows shutdown or a Task Manager close, settings and layout are saved without
            ' asking.
            DoShutDown()
            e.Cancel = False
        ElseIf e.CloseReason = CloseReason.UserClosing Then
            ' A user close is always cancelled and sent through the prompt. If the user confirms,
            ' DoShutDown calls Application.Exit, and that second close is allowed above.
            DoShutDownRequest()
            e.Cancel = True
        Else
            ' Any other close reason is refused.
            e.Cancel = True
        End If
    End Sub
#End Region ' form actions

#End Region ' QueFileExit

    Private Function CheckMeta() As Boolean
        If My.Computer.FileSystem.FileExists("C:\AMPS\quameno\xml\MetaData.xml") Then
            Return True
        End If
        frmFancyMsgBox.ShowMsg("Track Data Required!" & vbCrLf & vbCrLf & _
            "Please run AMPS4. Open track manager." & vbCrLf & _
            "Tools..AMPSvmm Tools...Export names to AMPSvmm edit" & vbCrLf & _
            "Then run this program again.", MsgBoxStyle.OkOnly, "AMPSvmm: MetaData Error", Nothing)
        Return False
    End Function

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' fix screen printing
        MenuStrip1.ImageScalingSize = New Size(16, 16)
        cmRClick.ImageScalingSize = New Size(16, 16)
        rClickLibrary.ImageScalingSize = New Size(16, 16)
        ' check metadata first
        If Not CheckMeta() Then
            ' Exit Sub is needed because Application.Exit returns and the rest of Load would still
            ' run. This close comes as ApplicationExitCall, so DoShutDown is skipped and saved
            ' settings are left alone.
            Application.Exit()
            Exit Sub
        End If
        iniQUAMENO = New XMLINI("C:\AMPS\xml\quameno.xml")
        lblRules.Text = "" ' remove test string
        ' no stray images
        picLoad.Visible = False
        pnlVideoPreview.Visible = False
        trackPreviewPlayer.Visible = False
        pnlEditVideoButtons.Visible = False
        ' set parent window colors for video player
        pnlVideoPreview.BackColor = Color.Black
        pnlVideoPreview.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        pnlVideo.BackColor = Color.Black

        ' prepare buffer bitmaps for dissolve pic tool
        MyPicFadeMode = PicFade_Mode.Dissolve
        ' The buffer images must exist before oldImage and newImage are assigned to the picture
        ' boxes below.
        MakeEmptyImages()
        ' fix up main display engine
        picLoad.Image = oldImage
        picPreview.Image = newImage

        If bUseSplashScreen Then fSplash.Show()

        Me.Cursor = Cursors.WaitCursor

        ' Lets the splash screen paint before the long setup steps block the UI thread.
        System.Windows.Forms.Application.DoEvents()
        ' ensure all the source folders exist
        DoCheckSetPaths()
        ' load anything saved
        LoadSettings()
        ' init status bar
        sbDatabaseType.Text = ""
        SetBusyIcon(True)
        ' Set the Background Worker Properties
        bgwData.WorkerSupportsCancellation = True

        ' wire up the worker events
        AddHandler bgwData.DoWork, AddressOf bgwData_DoWork
        ' These handlers are added here, not with Handles. Adding them a second time would run
        ' each worker event twice.
        AddHandler bgwData.RunWorkerCompleted, AddressOf bgwData_RunWorkerCompleted

        ' prepare the lists and grids that must be initialized
        LiveTrack = New MediaTrack ' does not load picture preview
        ' LiveTrack is created before PreparePlayer, which loads the picture preview.
        PreparePlayer() ' loads the picture preview 
        ' prepare i/o elements
        PrepareLibraryGrid()
        PrepareRuleGrid()
        DoSetHighlight()
        DoPrepareFonts()
        PrepareVisuals()
        DoFixupToolbar()
        SetUltraColors()
        DoCountRows()
        sbProgress.Visible = False
        sbText.Text = "Loading..."
        rmnuFileName.Enabled = False


        ' ******* GRID init start

        iGridLibrary.PerformAction(iGActions.GoFirstRow)

        '********* final setup
        SetSideBarMode()
        Application.DoEvents()
        System.Threading.Thread.Sleep(100)
        Cursor = Cursors.Default
        ' Disposed even when bUseSplashScreen kept the splash from being shown.
        fSplash.Dispose()

        ' Data loading comes after the grid columns, fonts and visuals are set up, because
        ' DoRestartWorld fills rows into the grid built by PrepareLibraryGrid.
        DataStart()
        ' MaxWindow is read from the AMPS4 key. The window starts maximized when the value is not
        ' set.
        If fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Options", "MaxWindow", "1") Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
        End If
        ' bResetLayout is set by DoGetLayout when SHIFT was held, and the saved layout was not
        ' applied.
        If bResetLayout Then
            frmFancyMsgBox.ShowMsg("Column layout was reset because the SHIFT key was detected during startup", MsgBoxStyle.OkOnly, "Column Layout Reset", Nothing)
        End If

        SetBusyIcon(False)

        SetView(ViewState.All)
        DoSelectFirst()
        FocusGrid()
    End Sub

#Region " Video toolbar "

    Private Sub SetView(ByVal mode As ViewState)
        GlobalView = mode
        Select Case mode
            Case ViewState.Pictures
                mnuViewAllMedia.Checked = False
                mnuViewPictures.Checked = True
                mnuViewVideoClips.Checked = False
            Case ViewState.VideoClips
                mnuViewAllMedia.Checked = False
                mnuViewPictures.Checked = False
                mnuViewVideoClips.Checked = True
            Case Else
                mnuViewAllMedia.Checked = True
                mnuViewPictures.Checked = False
                mnuViewVideoClips.Checked = False
        End Select
    End Sub
#End Region ' toolbar

#Region " Side Bar handling "

    Private Sub DoSelectFirst()
        ' ensure the first line in the current working set is selected
        With iGridLibrary
            .PerformAction(iGActions.GoFirstRow)
            .PerformAction(iGActions.DeselectAllRows)
            ' If no row is current, nothing is selected, and the side panel is cleared below.
            If .CurRow IsNot Nothing Then .CurRow.Selected = True
            ' setup button state and clear tag displays if needed
            If .CurRow Is Nothing OrElse Not .CurRow.Visible OrElse .CurRow.Type <> iGRowType.Normal Then ClearSidePanel()
        End With
    End Sub
    Private Sub DataStart()
        DoCheckSetData()
    End Sub


    Public Sub DoCheckSetData()
        ' prepare the editing database
        ' prepare the database, purge if needed
        DoPrepareDatabase()
        sbDatabaseType.Text = "Access"


        ' make the files, if needed
        DoCreateVideoList()
        DoRestartWorld()
        PrepareSearchCollection()
        RefreshStatus()
    End Sub

    Private Sub DoRestartWorld()
        iGridLibrary.Rows.Clear()
        Try
            LoadSQLDatabase()
            ' BuildTargets needs FilePath and FileName filled in, so it must follow
            ' LoadSQLDatabase.
            BuildTargets()
            BuildDictionaries()
            ' refresh year list
            BuildDictionaryYear()
            ' reload any autocomplete items
            ConnectAutoComplete()
        Finally
            ' Set in Finally so loading counts as done even when the database load or the
            ' dictionary builds throw.
            bLoadingDone = True
        End Try

    End Sub

    ''' <summary>
    ''' to avoid doing this 1 at a time as it depends on combination of multiple cols
    ''' </summary>
    Private Sub BuildTargets()
        For Each mRow As iGRow In iGridLibrary.Rows
            ' Both parts are lowercased before they are joined, so target always holds the
            ' lower-case path.
            mRow.Cells("target").Value = BuildFullPath(mRow.Cells("FilePath").Text.ToLower, mRow.Cells("FileName").Text.ToLower)
        Next
    End Sub

    ''' <summary>
    ''' prepares right click menu for grid columns
    ''' </summary>
    Private Sub PrepareRMenu()
        With iGridLibrary
            rmnuFilePath.Checked = .Cols("FilePath").Visible
            rmnuFileName.Checked = .Cols("FileName").Visible
            rmnuFileExt.Checked = .Cols("FileExt").Visible
            rmnuFileCreated.Checked = .Cols("Created").Visible
            rmnuFIleModified.Checked = .Cols("Modified").Visible
            rmnuFileSize.Checked = .Cols("FileSize").Visible
            rmnuvideo0.Checked = .Cols("video_length").Visible
            rmnuvideo1.Checked = .Cols("video_start").Visible
            rmnuvideo2.Checked = .Cols("video_duration").Visible
        End With
    End Sub

    ''' <summary>
    ''' prepare a fresh collection of shown items after a rescan or refresh. also ready the invalidated date entries
    ''' </summary>
    Private Sub PrepareSearchCollection()
        DoCountRows()
        ReDim bShown(iTotalRows)
        ' Starts polling for queued filter requests every 100 ms.
        tmrRequests.Interval = 100
        tmrRequests.Enabled = True
    End Sub

    Private Sub SetSideBarMode()
        ' set images
        btnSideShow.Image = ImageList1.Images(3)
        btnSideHide.Image = ImageList1.Images(2)
        ' check to see if the sidebar should be visible
        Dim bShowSideBar As Boolean = False
        bShowSideBar = My.Settings.bSideBar
        ' scan the menu FIRST, as event MnuViewSideBarClick(Nothing,Nothing) will fire
        mnuViewSideBar.Checked = bShowSideBar
        If bShowSideBar Then
            ' show the side bar
            SplitContainer1.Panel2Collapsed = False
            btnSideShow.Visible = False
            btnSideHide.Visible = True
        Else
            SplitContainer1.Panel2Collapsed = True
            btnSideHide.Visible = False
            btnSideShow.Visible = True
        End If
        DoRowRefresh()
    End Sub

#End Region ' side bar handling

#Region " Load Settings "

    ''' <summary>
    ''' load any saved settings like output directories location
    ''' </summary>
    Private Sub LoadSettings()
        sSourcePath = My.Settings.SourcePath
        sSourcePath2 = My.Settings.SourcePath2
        ' Only RTL is applied here. Otherwise the form keeps its designer setting.
        bRTL = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPSvmm\Options", "RTL", "0")
        If bRTL Then Me.RightToLeft = Windows.Forms.RightToLeft.Yes

    End Sub
#End Region

#Region " Program Colors "

    Private Sub SetUltraColors()
        Try
            ' COLOR_GRADIENTACTIVECAPTION
            Dim colorRef As Int32 = GetSysColor(27)
            ' GetSysColor returns a COLORREF with red in the low byte, then green, then blue. For
            ' example 0x00C08040 gives R=64, G=128, B=192.
            Dim gradientColor As Color = Color.FromArgb(255, colorRef And 255, (colorRef \ 256) And 255, (colorRef \ 65536) And 255)

            Me.ugFileTag.HeaderAppearance.BackColor2 = gradientColor
            Me.ugMedia.HeaderAppearance.BackColor2 = gradientColor
            Me.ugFileTag.HeaderAppearance.BackColor = SystemColors.ActiveCaption
            Me.ugMedia.HeaderAppearance.BackColor = SystemColors.ActiveCaption
            Me.ugFileTag.HeaderAppearance.ForeColor = SystemColors.ActiveCaptionText
            Me.ugMedia.HeaderAppearance.ForeColor = SystemColors.ActiveCaptionText

        Catch ex As Exception
            LogError(ex, "frmMain: FormLoad")
        End Try
    End Sub
#End Region ' ultra colors

    Private Sub RefreshStatus()
        ' ensure status bar is updated
        Dim iSel As Int32 = 0
        Dim bFirstSelected As Object = False
        If iGridLibrary.SelectedRows.Count > 0 Then
            ' get first selected line that is visible
            For Each LibRow As iGRow In iGridLibrary.SelectedRows
                ' Only visible normal rows are counted. The details panel is filled from the first
                ' one only.
                If LibRow.Visible AndAlso LibRow.Type = iGRowType.Normal Then
                    ' active row, get it's detail
                    If Not bFirstSelected Then
                        bFirstSelected = FillDetail(LibRow, First)
                    End If
                    iSel += 1
                End If
            Next
        End If
        ' show normal total
        If iTrackCount = 1 Then
            sbText.Text = iTrackCount & " track total. " & iVisibleRows & " visible"
        Else
            sbText.Text = iTrackCount & " tracks total. " & iVisibleRows & " visible"
        End If
        If iSel > 0 Then
            sbText.Text &= ", " & iSel & " selected"
        End If
    End Sub

#End Region ' form events

#Region " File Selection Methods "

    Private Sub PrepareLibraryGrid()
        ' this requires iGrid to resume layout before exit.
        With iGridLibrary
            ' Must be matched by the ResumeLayout at the end of this method, and DoGetLayout runs
            ' while layout is suspended.
            .SuspendLayout()
            .ReadOnly = False
            .SelectionMode = iGSelectionMode.MultiExtended
            .RowMode = True
            .GroupBox.Visible = True
            ' intial setup also adds 1 default col and row
            ' set both to zero or override needed col and row count
            .Cols.AddRange(2)
            .Rows.AddRange(2)

            ' setup row sizes
            .DefaultRow.Height = .GetPreferredRowHeight(True, True)
            ' Group title rows get the same height as data rows.
            .DefaultAutoGroupRow.Height = .DefaultRow.Height
            ' get rid of excess cols
            .Rows.Clear()
            .Cols.Clear()

        End With

        ' command button data
        ' Load all the columns and sample rows in the grid for the library
        Dim xLibCol As iGCol

        ' Column keys are looked up by name elsewhere, in BuildTargets, PrepareRMenu and saved
        ' layouts. Renaming a key breaks those lookups.
        xLibCol = iGridLibrary.Cols.Add()
        xLibCol.Key = "ID"
        xLibCol.Text = "ID"
        xLibCol.Visible = False

        xLibCol = iGridLibrary.Cols.Add()
        xLibCol.Key = "Valid"
        xLibCol.Text = "Valid"
        xLibCol.Visible = False

        xLibCol = iGridLibrary.Cols.Add()
        xLibCol.Key = "FilePath"
        xLibCol.Text = "FilePath"

        xLibCol = iGridLibrary.Cols.Add()
        xLibCol.Key = "FileName"
        xLibCol.Text = "FileName"
        xLibCol.AllowGrouping = False

        xLibCol = iGridLibrary.Cols.Add()
        xLibCol.Key = "FileExt"
        xLibCol.Text = "FileExt"

        xLibCol = iGridLibrary.Cols.Add()
        xLibCol.Key = "Created"
        xLibCol.Text = "Created"
        xLibCol.AllowGrouping = False

        xLibCol = iGridLibrary.Cols.Add()
        xLibCol.Key = "Modified"
        xLibCol.Text = "Modified"
        xLibCol.AllowGrouping = False

        xLibCol = iGridLibrary.Cols.Add()
        xLibCol.Key = "FileSize"
        xLibCol.Text = "FileSize"
        xLibCol.AllowGrouping = False
        ' With "{0}", the format provider turns the cell value into the text shown.
        xLibCol.CellStyle.FormatString = "{0}"
        xLibCol.CellStyle.FormatProvider = New MsgSizeFormatProvider()

        xLibCol = iGridLibrary.Cols.Add()
        xLibCol.Key = "video_length"
        xLibCol.Text = "Video"
        xLibCol.AllowGrouping = False
        ' Sorts on the stored value, not the formatted text.
        xLibCol.SortType = iGSortType.ByValue
        xLibCol.CellStyle.FormatString = "{0}"
        xLibCol.CellStyle.FormatProvider = New VideoFormatProvider()

        xLibCol = iGridLibrary.Cols.Add()
        xLibCol.Key = "video_duration"
        xLibCol.Text = "Clip Length"
        xLibCol.AllowGrouping = False
        xLibCol.CellStyle.TextAlign = iGContentAlignment.MiddleRight
        xLibCol.SortType = iGSortType.ByValue
        xLibCol.CellStyle.FormatString = "{0}"
        xLibCol.CellStyle.FormatProvider = New PlayLengthFormatProviderMs()

        xLibCol = iGridLibrary.Cols.Add()
        xLibCol.Key = "video_start"
        xLibCol.Text = "Clip Start"
        xLibCol.AllowGrouping = False
        xLibCol.CellStyle.TextAlign = iGContentAlignment.MiddleRight
        xLibCol.SortType = iGSortType.ByValue
        xLibCol.CellStyle.FormatString = "{0}"
        xLibCol.CellStyle.FormatProvider = New PlayLengthFormatProviderMs()

        xLibCol = iGridLibrary.Cols.Add()
        xLibCol.Key = "Rule"
        xLibCol.Text = "Display Rules"
        xLibCol.Visible = False
        xLibCol.AllowGrouping = False

        xLibCol = iGridLibrary.Cols.Add()
        xLibCol.Key = "target"
        xLibCol.Text = "target"
        xLibCol.AllowGrouping = False
        xLibCol.Visible = False

        ' setup grid layout if available

        DoGetLayout()
        With iGridLibrary
            .ResumeLayout()
            .ContextMenuStrip = cmRClick ' assign right menu to grid whatever
        End With
    End Sub
    Private Sub PrepareRuleGrid()

    End Sub

    Private Sub DoGetLayout()
        ' should be called after pictures are placed into grid
        Dim sLayout As String
        sLayout = My.Settings.Item("myLayout")
        If sLayout <> "" Then

            ' SHIFT key at startup resets the column layout
            If System.Windows.Forms.Control.ModifierKeys = Keys.Shift Then
                bResetLayout = True
                Exit Sub
            End If
            Try
                ' A layout string the grid rejects is logged, and the columns stay as built above.
                iGridLibrary.LayoutObject.Text = sLayout
            Catch ex As Exception
                LogError(ex, "frmMain: Grid Layout Load")
            End Try
        End If
    End Sub
#End Region ' stuff for treeview 

#Region " Update File details "
    Private Sub DoGetDetailsOld()
        ' get the currently selected item from the grid
        Dim sPath As String = ""
        Try
            sPath = CStr(iGridLibrary.CurRow.Cells("FilePath").Value)
        Catch ex As Exception
            LogError(ex, "frmMain: Get FilePath from Grid")
        End Try
        If sPath = "" Then

        Else
            ' Adds a trailing backslash so the file name is joined as a separate part of the path.
            If Not sPath.EndsWith("\") Then sPath &= "\"
            sPath &= iGridLibrary.CurRow.Cells("FileName").Value
            Dim mF As New frmFI_any
            mF.myPath = sPath
            ' The dialog opens only when ReadFile succeeds, and the form is disposed either way.
            If mF.ReadFile Then mF.ShowDialog()
            mF.Dispose()
        End If
    End Sub
#End Region ' file details

#Region " Special Options "
    Private Sub mnuWinRTL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWinRTL.Click
        If bRTL Then
            bRTL = False
        Else
            bRTL = True
        End If
        ' The change applies at once. It is written to the registry only by DoShutDown.
        mnuWinRTL.Checked = bRTL
        If bRTL Then
            Me.RightToLeft = Windows.Forms.RightToLeft.Yes
        Else
            Me.RightToLeft = Windows.Forms.RightToLeft.No
        End If
    End Sub

#Region " Tools "
    Private Sub mnuToolsScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsScan.Click
        ' need to scan, purge and report file states
        DoStartMediaScan()
    End Sub

    Private Sub DoStartMediaScan()
        ' then scan and add new entries
        DoStopMedia()
        DoFileScan()
        ' we can launch the new tag dialogue here
        If bAutoFireWizard Then
            ' The form is disabled until TimerA fires about one second later, re-enables it and
            ' opens the analyzer.
            Enabled = False
            System.Windows.Forms.Application.DoEvents()
            TimerA.Interval = 1000
            TimerA.Enabled = True
        Else
            DoSelectFirst()
        End If

    End Sub
    Private Sub DoFileScan()
        Dim mf As New frmScanPictures
        If bRTL Then mf.RightToLeft = Windows.Forms.RightToLeft.Yes
        If sSourcePath <> "" Then
            mf.txtSourcePath.Text = sSourcePath
        Else
            mf.txtSourcePath.Text = "C:\AMPS\quameno\"
        End If

        mf.ShowDialog()
        ' bDirty means the dialog changed the data. Only then are the rows rebuilt and the filter
        ' run again.
        If mf.bDirty Then
            ' reload the grid
            ' force a full working set (all)
            iGridLibrary.Rows.Clear()
            iGridLibrary.Visible = True
            Me.Cursor = Cursors.WaitCursor
            DoRestartWorld()
            PrepareSearchCollection()
            DoFilterRequest()
            Me.Cursor = Cursors.Default
        End If

        mf.Dispose()
    End Sub

    Private Sub mnuToolsDataClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsDataClear.Click
        DoClearAllData()
    End Sub
    Private Sub DoClearAllData()
        DoStopMedia()
        ' Data is purged only when both questions are answered Yes.
        If frmFancyMsgBox.ShowMsg("Do you REALLY want to clear all your track data?", MsgBoxStyle.YesNoCancel, "Clear Track Database", Nothing) = MsgBoxResult.Yes Then
            ' check twice, first time this should be NO
            If frmFancyMsgBox.ShowMsg("Are you sure?", MsgBoxStyle.YesNo, "Confirm Clear Track Database", Nothing) = MsgBoxResult.Yes Then
                Me.Cursor = Cursors.WaitCursor
                System.Windows.Forms.Application.DoEvents()
                ' do purge here, then force a reload of metadata 
                ' and reset main grid and all display elements
                DBStuff.DoPurgeData()
                ' The tag display is cleared before the reload, so nothing is shown from purged
                ' data.
                ClearTagDisplay()
                DoRestartWorld()
                PrepareSearchCollection()
                DoFilterRequest()
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    Private Sub DoValidate()
        DoStopMedia()
        ' iVisibleRows is the count left by the last filter run. With none visible the dialog is
        ' not opened.
        If iVisibleRows < 1 Then
            frmFancyMsgBox.ShowMsg("Validate only works with visible rows", MsgBoxStyle.OkOnly, "Nothing to do", Nothing)
            Exit Sub
        End If
        Dim mF As New frmValidateFiles
        ' Layout is suspended while the dialog is open, and columns are re-fitted after it closes.
        iGridLibrary.SuspendLayout()
        mF.ShowDialog()
        iGridLibrary.ResumeLayout()
        iGridLibrary.Cols.AutoWidth()
        If mF.bDirty Then
            Me.Cursor = Cursors.WaitCursor
            DoRestartWorld()
            PrepareSearchCollection()
            DoFilterRequest()
            Me.Cursor = Cursors.Default
        End If
        mF.Dispose()
        DoSelectFirst()
    End Sub

    Private Sub DoTagScan()
        If iVisibleRows < 1 Then
            frmFancyMsgBox.ShowMsg("The track analyzer only works on visible tracks", MsgBoxStyle.OkOnly, "Nothing to do", Nothing)
            Exit Sub
        End If
        iGridLibrary.SuspendLayout()
        Dim mf As New frmVideoAnalyze
        mf.ShowDialog()
        iGridLibrary.ResumeLayout()
        iGridLibrary.Cols.AutoWidth()
        If mf.bDirty Then
            Me.Cursor = Cursors.WaitCursor
            DoRestartWorld()
            PrepareSearchCollection()
            DoFilterRequest()
            Me.Cursor = Cursors.Default
        End If
        mf.Dispose()
        DoSelectFirst()
    End Sub

#End Region

#Region " Workaround for datagrid "

#End Region ' data grid workaround

#End Region

#Region " Status Bar "

#Region " Wire up Tool tips for Toolbar "

#End Region ' toolbar tooltips

#End Region ' status bar


#Region " Rand testing "

    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click
        DoGetDetails()
    End Sub

    Private Sub TimerA_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerA.Tick
        ' The timer stops itself first, so the analyzer opens once per scan.
        TimerA.Enabled = False
        Enabled = True
        If bAutoFireWizard Then
            DoTagScan()
        End If
    End Sub

    Private Sub pnlDrag_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

#End Region


#Region " Help and About "

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Dim m As New frmAbout()
        m.ShowDialog()
        m.Dispose()
    End Sub
#End Region ' help menu

#Region " AMPS Grid "

    Private Sub PrepareVisuals()
        ' sets up default display option for grid
        ' to enable column group boxes
        Dim bShowColGroups As Boolean = My.Settings.Item("ShowColGroups")

        ' shift modifier OVERRIDES layout and shows col group turn off
        If System.Windows.Forms.Control.ModifierKeys = Keys.Shift Then
            bShowColGroups = False
        End If


        Me.mnuViewColGroups.Checked = bShowColGroups
        iGridLibrary.GroupBox.Visible = bShowColGroups

        bUseGrouping = bShowColGroups
        ' clean up side panel
        DoFixSidePanel()

    End Sub
#End Region ' ampsGrid

#Region " Event Handlers "


    Private Sub iGridLibrary_AfterContentsGrouped(ByVal sender As Object, ByVal e As System.EventArgs) Handles iGridLibrary.AfterContentsGrouped
        ' fix up any preset tags on group title lines
        If iGridLibrary.GroupObject.Count > 0 Then
            For Each gRow As iGRow In iGridLibrary.Rows
                If gRow.Type = iGRowType.AutoGroupRow Then
                    ' can cast title
                    gRow.Tag = gRow.RowTextCell.Text
                End If
            Next
        End If

        ' rebuild xref folder list
        PrepareSearchCollection()
        ' force reload
        DoFilterRequest()
    End Sub

    Private Sub iGridLibrary_ColHdrMouseEnter(ByVal sender As Object, ByVal e As TenTec.Windows.iGridLib.iGColHdrMouseEnterLeaveEventArgs) Handles iGridLibrary.ColHdrMouseEnter
        ' temp hide context menu
        iGridLibrary.ContextMenuStrip = Nothing
    End Sub

    Private Sub iGridLibrary_ColHdrMouseLeave(ByVal sender As Object, ByVal e As TenTec.Windows.iGridLib.iGColHdrMouseEnterLeaveEventArgs) Handles iGridLibrary.ColHdrMouseLeave
        iGridLibrary.ContextMenuStrip = cmRClick
    End Sub

    Private Sub iGridLibrary_ColHdrMouseUp(ByVal sender As Object, ByVal e As TenTec.Windows.iGridLib.iGColHdrMouseUpEventArgs) Handles iGridLibrary.ColHdrMouseUp
        If e.Button <> MouseButtons.Right Then Exit Sub
        ' Column index 0 gets no header menu.
        If e.ColIndex < 1 Then Exit Sub
        PrepareRMenu()
        ' The menu opens at the header cell's top right corner.
        rClickLibrary.Show(iGridLibrary, New Point(e.Bounds.Right, e.Bounds.Top))
    End Sub

    Private Sub iGridLibrary_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles iGridLibrary.DoubleClick
        'not used
    End Sub

    Private Sub cmDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DoGetDetails()
    End Sub

#End Region ' event handlers

End Class
End Namespace
