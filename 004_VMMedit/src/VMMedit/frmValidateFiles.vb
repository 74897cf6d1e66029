' Checks every visible normal row of the library grid in turn on the UI thread through
' TaskValidateRow, counts skipped and broken rows, and can then remove the broken rows from the
' database. Load counts the rows and closes the form when there are none; OK runs DoValidate;
' Cancel and closing the form set bWizardCancel. The loop tests that flag between rows, and its
' Application.DoEvents calls are what let those clicks run during a scan. bRunning keeps the form
' open until the loop has stopped, and brokenIDs and brokenFiles carry the results into the
' removal prompt.
Imports TenTec.Windows.iGridLib
Namespace VMMedit
''' <summary>
''' File validation: reload every visible track and detect broken picture files / video.
''' Rows are checked one by one on the UI thread; the library grid is hidden while scanning.
''' </summary>
Public Class frmValidateFiles

    ''' <summary>
    ''' Becomes True as soon as a scan starts, whether or not any row is later removed.
    ''' </summary>
    Public bDirty As Boolean
    Private iMaxCount As Integer
    Private bWizardRefresh As Boolean
    ''' <summary>
    ''' Set by Cancel or by a close request during a scan. The loop tests it at three points per
    ''' row, so a stop takes effect within one row.
    ''' </summary>
    Private bWizardCancel As Boolean
    Private iSkipCount As Integer
    Private iBrokeCount As Integer
    ''' <summary>
    ''' True only from the start of the loop until its Finally block runs.
    ''' </summary>
    Private bRunning As Boolean

    ' Last scan results (broken / duds), kept for the Remove step.
    Private ReadOnly brokenIDs As New List(Of Integer)
    ''' <summary>
    ''' brokenIDs keeps one entry per row, while brokenFiles keeps distinct targets, ignoring case.
    ''' Two rows that point at one file give 2 IDs but 1 file, and the removal prompt shows both
    ''' counts when they differ.
    ''' </summary>
    Private ReadOnly brokenFiles As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Private Sub frmValidateFiles_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' During a scan, a close request becomes a cancel request: the close is refused now, and
        ' DoValidate calls Close itself once the loop has ended and bRunning is False.
        If bRunning Then
            bWizardCancel = True
            e.Cancel = True
        End If
    End Sub

    Private Sub frmValidateFiles_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        iMaxCount = 0
        lblProgressInfo.Visible = False

        ' iMaxCount counts rows, but the status text counts distinct targets. With 10 rows over 8
        ' files, it reads "8 files" while progress runs to 10. A missing target counts once, as
        ' "".
        Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each row As iGRow In frmMain.iGridLibrary.Rows
            If row.Visible AndAlso row.Type = iGRowType.Normal Then
                iMaxCount += 1
                seen.Add(If(row.Cells("target").Text, ""))
            End If
        Next
        sbText.Text = "Ready to validate " & seen.Count & " files."
        lblValidateProgress.Text = ""
        ' Close does not end Load, so the labels below are still set.
        If iMaxCount = 0 Then
            frmFancyMsgBox.ShowMsg("Nothing to do", MsgBoxStyle.OkOnly, "Zero Tracks", Nothing)
            Me.Close()
        End If

        lblStatus.Text = "Ready to validate"
        lblProgress.Text = ""
        sbProgress.Visible = False
    End Sub

    Private Sub DoValidate()
        Dim dStart As DateTime = DateTime.Now
        Dim iElapsed As Integer = 0
        Dim iRemaining As Integer = 0
        Dim fRatio As Single = 0

        cmdOK.Visible = False
        bDirty = True
        bAutoFireWizard = False

        Dim iCount As Integer = 0
        Dim iTotal As Integer = iMaxCount

        lblStatus.Text = "Validating files..."
        sbText.Text = "Validating " & iMaxCount & " files."
        sbProgress.Visible = True
        Application.DoEvents()

        iBrokeCount = 0
        iSkipCount = 0
        brokenIDs.Clear()
        brokenFiles.Clear()

        bRunning = True
        ' The library grid is hidden during the scan, and the Finally block always shows it
        ' again even if validation throws.
        frmMain.iGridLibrary.Visible = False
        Try
            For Each row As iGRow In frmMain.iGridLibrary.Rows
                If row.Visible AndAlso row.Type = iGRowType.Normal Then
                    If bWizardCancel Then Exit For

                    ' Skipped stands for a target on a drive that is not available, as the label
                    ' below reports. Any result other than Skipped or Broken counts as fine.
                    Dim result As ScanResult = TaskValidateRow(row)
                    If result = ScanResult.Skipped Then
                        iSkipCount += 1
                    ElseIf result = ScanResult.Broken Then
                        iBrokeCount += 1
                        ' Val gives 0 for an empty or non-numeric ID cell.
                        brokenIDs.Add(CInt(Val(row.Cells("ID").Text)))
                        brokenFiles.Add(If(row.Cells("target").Text, ""))
                    End If

                    If bWizardCancel Then Exit For

                    ' Percent is computed before iCount is incremented, so the bar shows rows
                    ' finished before this one and never exceeds 100.
                    Dim iPercent As Integer = CInt(Math.Round(iCount / iTotal * 100.0))
                    sbProgress.Value = iPercent
                    iCount += 1

                    ' Progress refreshes every 100th row above 1000 rows and every 25th row from
                    ' 100 to 1000 rows; from 100 to 500 rows, every 10th row also refreshes. Every
                    ' row refreshes below 100 rows. For example, 300 rows refresh at 10, 20, 25,
                    ' 30, 40, 50 and so on. The flag is a field, so it is reset once used.
                    If iTotal > 1000 AndAlso iCount Mod 100 = 0 Then
                        bWizardRefresh = True
                    ElseIf iTotal < 1001 AndAlso iCount Mod 25 = 0 Then
                        bWizardRefresh = True
                    ElseIf iTotal < 501 AndAlso iCount Mod 10 = 0 Then
                        bWizardRefresh = True
                    ElseIf iTotal < 100 Then
                        bWizardRefresh = True
                    End If

                    If bWizardRefresh Then
                        bWizardRefresh = False

                        lblProgress.Text = "Validating file " & iCount & " of " & iTotal
                        If iBrokeCount = 1 Then
                            lblValidateProgress.Text = iBrokeCount & " broken file"
                        Else
                            lblValidateProgress.Text = iBrokeCount & " broken files"
                        End If
                        If iSkipCount > 0 Then
                            lblValidateProgress.Text &= ", " & iSkipCount & " skipped (drive not available)"
                        End If

                        ' Remaining time is extrapolated from the average so far.
                        iElapsed = CInt(DateDiff(DateInterval.Second, dStart, DateTime.Now))
                        ' iCount is at least 1 here. For example, 20 s after 40 rows gives 0.5 s
                        ' per track; with 200 rows in all, the remaining 160 rows are estimated at
                        ' 80 s.
                        fRatio = CSng(iElapsed / iCount)
                        iRemaining = CInt(Math.Round(fRatio * (iMaxCount - iCount)))

                        ' For the first 5 s no estimate is shown. From 5 to 9 s, "Calculating..."
                        ' appears only while under half the rows are done; otherwise the previous
                        ' text stays.
                        If iElapsed < 5 Then
                            sbText.Text = ""
                        ElseIf iElapsed < 10 Then
                            If iPercent < 50 Then sbText.Text = "Calculating time remaining..."
                        Else
                            sbText.Text = "Elapsed time = " & PlayTimeFormat(iElapsed) & ", estimated remaining = " & PlayTimeFormat(iRemaining) & ". (" & Format(fRatio, "0.0000") & " secs/track)"
                        End If

                        ' Repaints the form and runs pending clicks, which is the only way
                        ' bWizardCancel can become True while the loop runs.
                        Application.DoEvents()
                    End If

                    If bWizardCancel Then Exit For
                End If
            Next
        Finally
            bRunning = False
            frmMain.iGridLibrary.Visible = True
        End Try

        ' A cancelled scan closes without offering removal. This Close succeeds because bRunning
        ' is already False.
        If bWizardCancel Then
            Close()
            Return
        End If

        ' Removal is offered only when chkAutoDel is ticked and at least one row is broken.
        ' Skipped rows never enter brokenIDs, so they are always kept, and No is the default
        ' button.
        If chkAutoDel.Checked AndAlso brokenIDs.Count > 0 Then
            Dim sKillMsg As String = "Remove " & brokenFiles.Count & " missing file(s)" & If(brokenIDs.Count <> brokenFiles.Count, " (" & brokenIDs.Count & " rows)", "") & " from the library?"
            If iSkipCount > 0 Then
                sKillMsg &= vbCrLf & vbCrLf & iSkipCount & " file(s) on drives that are not available were skipped and will be kept."
            End If

            If frmFancyMsgBox.ShowMsg(sKillMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Remove missing files", Nothing) = MsgBoxResult.Yes Then
                Dim iRemoveFails As Integer = 0
                ' Rows are removed one at a time. A failed removal is logged and counted, and the
                ' rest still go ahead.
                For Each id As Integer In brokenIDs
                    Try
                        DBStuff.dbRemoveTrack(id)
                    Catch exj As Exception
                        LogError(exj, "frmValidateFiles remove " & id)
                        iRemoveFails += 1
                    End Try
                Next
                If iRemoveFails = 0 Then
                    frmFancyMsgBox.ShowMsg(brokenIDs.Count & " missing row(s) removed from library", MsgBoxStyle.OkOnly, "Invalid files removed", Nothing)
                Else
                    frmFancyMsgBox.ShowMsg((brokenIDs.Count - iRemoveFails) & " missing row(s) removed; " & iRemoveFails & " could not be removed.", MsgBoxStyle.OkOnly, "Invalid files removed", Nothing)
                End If
            End If
        End If

        Close()
    End Sub

    ''' <summary>
    ''' Below 1 s the result is "0:00". Otherwise it is h:mm:ss from 3600 s up and m:ss below that,
    ''' so 59 gives "0:59".
    ''' </summary>
    Private Function PlayTimeFormat(ByVal iSeconds As Long) As String
        If iSeconds < 1 Then Return "0:00"

        If iSeconds > 3599 Then
            Return Format(Math.Floor(iSeconds / 3600), "0") & ":" & Format(Math.Floor((iSeconds Mod 3600) / 60), "00") & ":" & Format(iSeconds Mod 60, "00")
        Else
            Return Format(Math.Floor(iSeconds / 60), "0") & ":" & Format(iSeconds Mod 60, "00")
        End If
    End Function

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' The checkbox is locked so the removal choice cannot change mid-scan. DoValidate runs
        ' inside this click handler until the scan ends.
        chkAutoDel.Enabled = False
        lblStatus.Text = ""
        lblProgressInfo.Visible = True
        frmMain.sbText.Text = "Validating files..."
        Application.DoEvents()
        DoValidate()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        ' If a scan is running, FormClosing refuses this Close and the loop stops at its next
        ' check; otherwise the form closes at once.
        bWizardCancel = True
        Close()
    End Sub

End Class
End Namespace
