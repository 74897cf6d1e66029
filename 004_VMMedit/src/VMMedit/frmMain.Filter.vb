' Filters the library grid of media files by view mode and by text typed into search boxes, and
' loads the grid from the database. A search edit sets the matching flag and calls
' DoFilterRequest. DoFilterRequest copies each grid row's cell text into a FilterRow array on the
' UI thread and hands it to the bgwData worker. There DoFilter builds one Boolean per row through
' RowFilterTest. DoShowVisible applies the bShown array to row visibility and, under grouping,
' recounts group captions. Only one worker run happens at a time: a request that arrives mid-run
' sets bRequestPending and cancels the current run.
Imports System.Threading
Imports System.Data
Imports System.IO
Imports System.ComponentModel
Imports TenTec.Windows.iGridLib

Namespace VMMedit
 Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private WithEvents fCellStyleSize As iGCellStyle

    Private WithEvents et As clsPicFade

    ''' <summary>
    ''' Moves focus to the grid; any exception from Select is logged and swallowed, so the caller
    ''' carries on.
    ''' </summary>
    Private Sub FocusGrid()
        Try
            iGridLibrary.Select()
        Catch ex As Exception
            LogError(ex, "frmMain: iGridLibrary.Select()")
        End Try
    End Sub

    ''' <summary>
    ''' Loads all rows into the grid and refreshes the row counters; a loading dialog is shown only
    ''' when more than 1000 rows are expected.
    ''' </summary>
    Private Sub LoadSQLDatabase()

        iTotalRowsToRead = GetTotalRowCount()
        bLoadingDone = False

        If iTotalRowsToRead > 1000 Then
            ' The dialog runs on its own STA thread, which a Windows Forms form needs, so it can
            ' keep painting while this thread is blocked filling the grid; IsBackground keeps that
            ' thread from holding the process open.
            Dim oThread As New Thread(New ThreadStart(AddressOf ShowLoad)) With {
                .IsBackground = True
            }
            oThread.SetApartmentState(ApartmentState.STA)
            oThread.Start()
        End If

        ' Lets queued window messages run before the long, blocking fill.
        Application.DoEvents()

        ' Layout is suspended for the bulk fill, and column widths are fitted only once every row
        ' is in.
        Me.iGridLibrary.SuspendLayout()
        FillGridFromDB(iGridLibrary)
        Me.iGridLibrary.ResumeLayout()
        iGridLibrary.Cols.AutoWidth()
        DoCountRows()

    End Sub

    ''' <summary>
    ''' ShowDialog blocks this extra thread until the dialog closes; the dialog gets the row total
    ''' read in LoadSQLDatabase.
    ''' </summary>
    Private Sub ShowLoad()
        Dim LoadForm As frmLoading = New frmLoading
        LoadForm.iRowsToRead = iTotalRowsToRead
        LoadForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Recounts from scratch: iTotalRows includes group rows, iTrackCount counts only normal rows,
    ''' and iVisibleRows counts only visible normal rows. For example, 2 group rows over 5 normal
    ''' rows with 3 visible give 7, 5 and 3.
    ''' </summary>
    Private Sub DoCountRows()
        iTotalRows = 0
        iTrackCount = 0
        iVisibleRows = 0
        For Each row As iGRow In iGridLibrary.Rows
            If row.Type = iGRowType.Normal Then
                iTrackCount += 1
                If row.Visible Then iVisibleRows += 1
            End If
            iTotalRows += 1
        Next
    End Sub

    ''' <summary>
    ''' Reads the three search boxes into the shared filter strings and starts a filter pass.
    ''' bNoFilter is True only when all three are empty, which lets DoFilter skip the per-row tests.
    ''' </summary>
    Private Sub DoFilterRequest()
        If bBlockFilter Then Return

        sFilterAny = txtAnywhere.Text
        sFilterFilePath = txtFilePath.Text
        sFilterFileName = txtFileName.Text

        If sFilterAny = "" AndAlso sFilterFilePath = "" AndAlso sFilterFileName = "" Then
            bNoFilter = True
        Else
            bNoFilter = False
        End If

        ' Rather than queuing a second run, the running pass is told to cancel, and
        ' bRequestPending records that newer input is waiting.
        If bgwData.IsBusy Then
            bRequestPending = True
            bgwData.CancelAsync()
            Return
        End If

        bWorkerBusy = True

        SetBusyIcon(True)
        ' The snapshot is taken here on the UI thread, so the worker reads only plain FilterRow
        ' data and never the grid.
        bgwData.RunWorkerAsync(SnapshotFilterRows())
    End Sub

    ''' <summary>
    ''' Status bar busy light: ImageListBusy holds busy_ready.png (0) and busy_busy.png (1).
    ''' </summary>
    Private Sub SetBusyIcon(ByVal bBusy As Boolean)
        sbBusy.Image = ImageListBusy.Images(If(bBusy, 1, 0))
    End Sub

    ''' <summary>
    ''' A Nothing result from DoFilter means the pass saw a cancellation request, so the run is
    ''' flagged cancelled instead of returning partial state.
    ''' </summary>
    Private Sub bgwData_DoWork(sender As Object, e As DoWorkEventArgs)
        Dim rows As FilterRow() = DirectCast(e.Argument, FilterRow())
        Dim newstate As Boolean() = DoFilter(rows)
        If newstate Is Nothing Then e.Cancel = True Else e.Result = newstate
    End Sub

    ''' <summary>
    ''' Returns one Boolean per snapshot row, index-aligned with the grid rows, where True means
    ''' show.
    ''' </summary>
    Private Function DoFilter(rows As FilterRow()) As Boolean()
        Dim newstate As Boolean() = New Boolean(rows.Length - 1) {}

        ' With no search text and view All every row is shown, so the per-row tests are skipped.
        If bNoFilter AndAlso GlobalView = ViewState.All Then
            For i = 0 To rows.Length - 1
                newstate(i) = True
            Next
        Else
            ' filter rows
            For i = rows.Length - 1 To 0 Step -1
                ' Cancellation is checked before each row, so a pending request stops the pass
                ' within one row test.
                If bgwData.CancellationPending Then Return Nothing
                newstate(i) = RowFilterTest(rows(i))
            Next
        End If

        Return newstate
    End Function

    ''' <summary>
    ''' For each grid row, records whether it is a normal row and, for normal rows only, copies the
    ''' text of the video_length, FilePath and FileName cells; group rows leave those fields unset.
    ''' </summary>
    Private Function SnapshotFilterRows() As FilterRow()
        Dim rowcount As Integer = iGridLibrary.Rows.Count
        Dim snapshot As FilterRow() = New FilterRow(rowcount - 1) {}
        For i = 0 To snapshot.Length - 1
            Dim row As iGRow = iGridLibrary.Rows(i)
            Dim fr As New FilterRow
            fr.Normal = row.Type = iGRowType.Normal
            If fr.Normal Then
                fr.VideoLength = row.Cells("video_length").Text
                fr.FilePath = row.Cells("FilePath").Text
                fr.FileName = row.Cells("FileName").Text
            End If
            snapshot(i) = fr
        Next
        Return snapshot
    End Function

    ''' <summary>
    ''' Gives the number of rows DoShowVisible may index: the smallest of iTotalRows, the grid's row
    ''' count and bShown's length, so a stale counter or array is never read past its end. Returns 0
    ''' when no filter result exists yet.
    ''' </summary>
    Private Function FilterRowCount() As Integer
        If bShown Is Nothing Then Return 0
        Return Math.Min(Math.Min(iTotalRows, iGridLibrary.Rows.Count), bShown.Length)
    End Function

    ''' <summary>
    ''' Group rows always pass. A normal row must first match the view: Pictures hides video_length
    ''' Yes and VideoClips hides No. It must then contain each non-empty file name and file path
    ''' term, case-insensitively in the current culture. The anywhere term passes if either path or
    ''' name contains it: with beach, path Photos\Beach and name a.jpg is shown.
    ''' </summary>
    Private Function RowFilterTest(row As FilterRow) As Boolean
        ' assumption: GlobalView/bFilterAny/bFilterFilePath/bFilterFileName will not change throughout this
        If Not row.Normal Then Return True

        Dim show As Boolean = True

        Dim videoLength As String = row.VideoLength
        Dim filePath As String = row.FilePath
        Dim fileName As String = row.FileName

        ' An unrecognised view value shows the row, the same as All.
        Select Case GlobalView
            Case ViewState.Pictures
                If videoLength = "Yes" Then show = False
            Case ViewState.VideoClips
                If videoLength = "No" Then show = False
            Case ViewState.All
                'stay true
            Case Else
                show = True
        End Select

        ' file name
        If show AndAlso bFilterFileName Then
            If fileName.IndexOf(sFilterFileName, StringComparison.CurrentCultureIgnoreCase) = -1 Then
                show = False
            End If
        End If

        ' file path
        If show AndAlso bFilterFilePath Then
            If filePath.IndexOf(sFilterFilePath, StringComparison.CurrentCultureIgnoreCase) = -1 Then
                show = False
            End If
        End If

        ' filter anywhere
        If show AndAlso bFilterAny Then
            ' Or evaluates both searches; the result is the same as with OrElse.
            If filePath.IndexOf(sFilterAny, StringComparison.CurrentCultureIgnoreCase) > -1 _
              Or fileName.IndexOf(sFilterAny, StringComparison.CurrentCultureIgnoreCase) > -1 Then
                show = True
            Else
                show = False
            End If
        End If

        Return show
    End Function

    ''' <summary>
    ''' Applies bShown to the grid between BeginUpdate and EndUpdate and recounts iVisibleRows.
    ''' </summary>
    Private Sub DoShowVisible()
        If iGridLibrary.Rows.Count < 1 Then Return
        Dim showChanged As Boolean = False ' whether the data actually changed

        iGridLibrary.BeginUpdate()
        Try
            iVisibleRows = 0

            ' optimization for grouping path
            If bUseGrouping Then
                ' Rows are walked bottom-up, so each group row is reached after every row beneath
                ' it; the last row is taken as a normal row one level below the deepest group. A
                ' deepest-level group adds the visible count gathered since the previous group row
                ' to every level's counter. Each group row shows when its level's counter is at
                ' least 1, puts that count in its caption, then clears it. Example with levels 0
                ' and 1: two visible rows, a level-1 group (2), one visible row, a level-1 group
                ' (1), then the level-0 group (3).
                Dim deepestLevel As Integer = iGridLibrary.Rows(iGridLibrary.Rows.Count - 1).Level - 1
                Dim rowCounts As Integer() = New Integer(deepestLevel) {} ' level -> number of child rows of this level
                Dim subCount As Integer = 0 ' number of child rows of current level
                For i = iGridLibrary.Rows.Count - 1 To 0 Step -1
                    Dim gridRow As iGRow = iGridLibrary.Rows(i)
                    Select Case gridRow.Type
                        Case iGRowType.Normal
                            ' Before the first filter result, and beyond the last, rows stay shown.
                            Dim show As Boolean = bShown Is Nothing OrElse i >= bShown.Length OrElse bShown(i)
                            If gridRow.Visible <> show Then
                                gridRow.Visible = show
                                showChanged = True
                            End If
                            If show Then
                                subCount += 1
                                iVisibleRows += 1
                            End If
                        Case iGRowType.AutoGroupRow
                            If gridRow.Level = deepestLevel Then
                                For level = 0 To deepestLevel
                                    rowCounts(level) += subCount
                                Next
                            End If
                            Dim show As Boolean = rowCounts(gridRow.Level) >= 1
                            If gridRow.Visible <> show Then
                                gridRow.Visible = show
                                showChanged = True
                            End If
                            gridRow.RowTextCell.Value = gridRow.Tag & "  (" & rowCounts(gridRow.Level).ToString() & ") "
                            rowCounts(gridRow.Level) = 0
                            subCount = 0
                    End Select
                Next
                ' Exit Try skips the flat path, while the Finally block still calls EndUpdate.
                Exit Try
            End If

            ' Flat path: rows at or beyond FilterRowCount keep their current visibility.
            For i = FilterRowCount() - 1 To 0 Step -1
                Dim row As iGRow = iGridLibrary.Rows(i)
                If row.Visible <> bShown(i) Then
                    row.Visible = bShown(i)
                    showChanged = True
                End If
                If bShown(i) AndAlso row.Type = iGRowType.Normal Then iVisibleRows += 1
            Next
        Finally
            iGridLibrary.EndUpdate()
        End Try

        ' Stopping and then starting the timer restarts its interval, so a burst of visibility
        ' changes leads to a single column autowidth after the last one.
        If showChanged Then
            tmrAutoWidth.Stop()
            tmrAutoWidth.Start()
        End If
    End Sub

    ''' <summary>
    ''' Forwards paging and arrow keys to the grid, so the user can move through results without
    ''' leaving the search box. Escape empties the sender, which must be a TextBox; for the anywhere
    ''' and file name boxes that raises TextChanged and refilters.
    ''' </summary>
    Private Sub txtSearchBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            CType(sender, TextBox).Text = ""
            e.Handled = True
        End If

        If e.KeyCode = Keys.PageUp Then
            e.Handled = True
            iGridLibrary.PerformAction(iGActions.PgUp)
        End If

        If e.KeyCode = Keys.PageDown Then
            e.Handled = True
            iGridLibrary.PerformAction(iGActions.PgDn)
        End If

        If e.KeyCode = Keys.Up Then
            e.Handled = True
            iGridLibrary.PerformAction(iGActions.RowUp)
        End If

        If e.KeyCode = Keys.Down Then
            e.Handled = True
            iGridLibrary.PerformAction(iGActions.RowDown)
        End If
    End Sub

    ''' <summary>
    ''' bFilterAny, which RowFilterTest reads, tracks whether this box has text; it is set before
    ''' DoFilterRequest starts the worker.
    ''' </summary>
    Private Sub txtAnywhere_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnywhere.TextChanged
        If txtAnywhere.Text = "" Then
            bFilterAny = False
        Else
            bFilterAny = True
        End If
        DoFilterRequest()
    End Sub

    ''' <summary>
    ''' Same pattern as the anywhere box, driving bFilterFileName.
    ''' </summary>
    Private Sub txtFileName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileName.TextChanged
        If txtFileName.Text = "" Then
            bFilterFileName = False
        Else
            bFilterFileName = True
        End If
        DoFilterRequest()
    End Sub

    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
        Me.DoFilterReset()
    End Sub

 End Class
End Namespace
