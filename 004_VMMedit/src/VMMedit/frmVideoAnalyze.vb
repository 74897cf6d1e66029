Namespace VMMedit
''' <summary>
''' Dialog that walks the visible rows of frmMain.iGridLibrary, reports progress, elapsed time and
''' an estimated remaining time, and lets the user cancel partway through.
''' </summary>
Public Class frmVideoAnalyze
    Public bDirty As Boolean = False
    ''' <summary>
    ''' Number of visible rows counted at load; DoScan uses it as the total for the progress text
    ''' and the remaining-time estimate.
    ''' </summary>
    Private iMaxCount As Integer = 0
    Private bWizardRefresh As Boolean = False
    ''' <summary>
    ''' Set by Cancel or by a close attempt during a scan; DoScan checks it at three points per row
    ''' and leaves through Exit Try, so the Finally block still runs.
    ''' </summary>
    Private bWizardCancel As Boolean = False
    Private bForceScan As Boolean = False
    Private iScanCount As Integer = 0
    Private iSkipCount As Integer = 0
    Private iBrokeCount As Integer = 0
    Private bAnalyzeLength As Boolean = True
    ''' <summary>
    ''' True only while DoScan's loop runs; FormClosing uses it to turn a close into a cancel
    ''' request instead of closing mid-loop.
    ''' </summary>
    Private bRunning As Boolean = False

    ''' <summary>
    ''' Activated fires each time the form gains focus; DoScan clears bAutoFireWizard, so an
    ''' automatic start happens once rather than on every reactivation.
    ''' </summary>
    Private Sub frmVideoAnalyze_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If (bAutoFireWizard = True) Then
            DoKickOff()
        End If
    End Sub

    Private Sub frmVideoAnalyze_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        iMaxCount = 0
        lblProgressInfo.Visible = False

        ' Get settings
        bAnalyzeLength = My.Settings.Item("DoAnalyzeLength")
        chkAnalyzeLength.Checked = bAnalyzeLength

        ' Only visible rows are counted, so rows hidden in the grid are left out of the total.
        For Each Row As TenTec.Windows.iGridLib.iGRow In frmMain.iGridLibrary.Rows
            If (Row.Visible = True) Then
                iMaxCount += 1
            End If
        Next

        sbText.Text = "Ready to process"
        lblScanProgress.Text = ""

        ' With no visible rows the user is told so and the dialog closes without offering a scan.
        If (iMaxCount = 0) Then
            ' There is nothing to do
            frmFancyMsgBox.ShowMsg("Nothing to do", MsgBoxStyle.OkOnly, "Zero Tracks", Nothing)
            Me.Close()
        End If

        lblStatus.Text = "Ready to validate files"
        lblProgress.Text = ""
        sbProgress.Visible = False
    End Sub

    Private Sub cmdScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lblStatus.Text = ""
        ' DoEvents lets the cleared label repaint before the long loop takes over the UI thread.
        Application.DoEvents()
        DoScan()
    End Sub

    Private Sub DoScan()
        Dim dStart As Date = Now()
        Dim iElapsed As Integer = 0
        Dim iRemaining As Integer = 0
        Dim fAvgRate As Single = 0.0

        ' Opening Status
        cmdOK.Visible = False
        bAutoFireWizard = False
        Dim iProgress As Integer
        Dim iCurrent As Integer = 0
        Dim iVideoCount As Integer = 0
        iVideoCount = iMaxCount


        ' Scan now...
        lblStatus.Text = "Working..."
        sbText.Text = "Processing " & iMaxCount & " tracks for file tags."
        sbProgress.Visible = True
        ' The grid is hidden while rows are walked; the Finally block makes it visible again.
        frmMain.iGridLibrary.Visible = False
        bRunning = True
        Application.DoEvents()


        ' Exit Try jumps straight to Finally, so bRunning is cleared and the grid restored on
        ' completion, cancel or exception alike.
        Try
            ' Process all rows
            For Each Row As TenTec.Windows.iGridLib.iGRow In frmMain.iGridLibrary.Rows

                Dim bAnalyzeCode As Integer = 0

                If (Row.Visible = True) Then
                    If (Row.Type = TenTec.Windows.iGridLib.iGRowType.Normal) Then

                        ' Exit, do stuff... handle form dispose...
                        If (bWizardCancel = True) Then
                            Exit Try
                        End If


                        bAnalyzeCode = 0
                        iScanCount += 1

                        ' Handle response code
                        Select Case bAnalyzeCode
                            Case 1
                                ' file does not exist, or could not process
                                iSkipCount += 1
                            Case 2
                                iBrokeCount += 1
                        End Select


                        ' Exit, do stuff, handle form dispose...
                        If (bWizardCancel = True) Then
                            Exit Try
                        End If

                        ' Update status and handle events...
                        iProgress = (iCurrent / iVideoCount) * (100)
                        sbProgress.Value = iProgress
                        iCurrent += 1

                        ' Throttles UI updates: over 1000 rows every 100th row; otherwise every
                        ' 25th, and under 501 rows also every 10th (300 rows refresh at 10, 20,
                        ' 25, 30, 40, 50…); under 100 rows every row refreshes.
                        If (iVideoCount > 1000) AndAlso (iCurrent Mod 100 = 0) Then
                            bWizardRefresh = True
                        ElseIf (iVideoCount < 1001) AndAlso (iCurrent Mod 25 = 0) Then
                            bWizardRefresh = True
                        ElseIf (iVideoCount < 501) AndAlso (iCurrent Mod 10 = 0) Then
                            bWizardRefresh = True
                        ElseIf (iVideoCount < 100) Then
                            ' Refresh every track
                            bWizardRefresh = True
                        End If


                        ' Update the GUI
                        If (bWizardRefresh = True) Then
                            bWizardRefresh = False
                            lblProgress.Text = "Processing track " & iCurrent & " of " & iVideoCount

                            lblScanProgress.Text = (iScanCount - iSkipCount) & " processed"
                            lblScanProgress.Text = lblScanProgress.Text & ", " & iSkipCount & " skipped"
                            If (iBrokeCount > 0) Then lblScanProgress.Text = lblScanProgress.Text & ", " & iBrokeCount & " broken"


                            ' Compute rate
                            iElapsed = CInt(DateDiff(DateInterval.Second, dStart, Now()))
                            fAvgRate = (iElapsed / (iScanCount + 1))
                            iRemaining = CInt(fAvgRate * (iMaxCount - iCurrent))

                            ' Early estimates rest on very few seconds, so a placeholder is shown
                            ' for the first five seconds.
                            If (iElapsed < 5) Then
                                sbText.Text = "Calculating time remaining..."
                            Else
                                sbText.Text = "Elapsed time = " _
                                    & PlayTimeFormat(iElapsed) & ", " _
                                    & "estimated remaining = " & PlayTimeFormat(iRemaining) _
                                    & ". (" & Format(fAvgRate, "0.0000") & " secs/track)"
                            End If
                            ' Only here, on refresh rows, can Cancel clicks and close requests be
                            ' processed and set bWizardCancel.
                            Application.DoEvents()
                        End If

                        ' Exit, do stuff... handle form dispose...
                        If (bWizardCancel = True) Then Exit Try

                    End If

                End If
            Next
        Finally
            ' to be executed whether or not an exception is thrown
            bRunning = False
            frmMain.iGridLibrary.Visible = True
        End Try

        ' bRunning is already false here, so FormClosing lets this close go through.
        Me.Close()

    End Sub  ' DoScan

    ''' <summary>
    ''' For example 3725 seconds gives 1:02:05 and 125 gives 2:05; Int floors the Double quotients
    ''' from /.
    ''' </summary>
    Private Function PlayTimeFormat(ByVal iSeconds As Long) As String
        ' Format play time for easy reading, given number of seconds.
        '   Hours: h:mm:ss
        '   Minutes: m:ss

        If (iSeconds < 1) Then Return "0:00"
        If (iSeconds > 3599) Then
            Return String.Format("{0:0}", Int(iSeconds / 3600)) _
                & ":" & String.Format("{0:00}", Int((iSeconds Mod 3600) / 60)) _
                & ":" & String.Format("{0:00}", iSeconds Mod 60)
        Else
            Return String.Format("{0:0}", Int(iSeconds / 60)) _
                & ":" & String.Format("{0:00}", iSeconds Mod 60)
        End If
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        DoKickOff()
    End Sub
    ''' <summary>
    ''' Locks the options and copies their checked state into fields so they cannot change during
    ''' the scan.
    ''' </summary>
    Private Sub DoKickOff()
        lblProgressInfo.Visible = True
        lblStatus.Text = ""
        chkForceScan.Enabled = False
        chkAnalyzeLength.Enabled = False
        bForceScan = chkForceScan.Checked
        bAnalyzeLength = chkAnalyzeLength.Checked
        frmMain.sbText.Text = "Processing tracks..."
        Application.DoEvents()
        DoScan()
    End Sub

    ''' <summary>
    ''' If a scan is running, FormClosing vetoes this close; the loop then stops at its next cancel
    ''' check and DoScan closes the form.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        bWizardCancel = True

        Me.Close()
    End Sub

    ''' <summary>
    ''' Vetoing the close while running keeps the form alive until DoScan's Finally block has
    ''' restored the grid.
    ''' </summary>
    Private Sub frmVideoAnalyze_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If (bRunning) Then
            bWizardCancel = True
            e.Cancel = True
        End If
    End Sub
End Class
End Namespace
