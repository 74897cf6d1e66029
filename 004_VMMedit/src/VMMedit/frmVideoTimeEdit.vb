' Lets the user pick a start and end point inside a media clip whose full length is _MaxLengthMs,
' entered as minutes, seconds and milliseconds text boxes. Each box's Validating handler clamps
' its text into range, then its Validated handler rebuilds the matching TimeSpan from all three
' boxes of that side. DoCalcStartTime and DoCalcEndTime keep start before end and end within the
' clip, and write corrections back to the boxes through ShowTimeMarkers. RefreshStatus recomputes
' the length and status bar text after every change.
Imports System.ComponentModel

Namespace VMMedit
Public Class frmVideoTimeEdit

    ''' <summary>
    ''' The public fields are read when the form loads, so values assigned before it is shown become
    ''' the initial window.
    ''' </summary>
    Public tsStartTime As New TimeSpan(0, 0, 30)
    Public tsEndTime As New TimeSpan(0, 0, 45)
    Dim tsDuration As New TimeSpan(0, 0, 15)
    Public _MaxLengthMs As Integer = 600000

    Private Sub frmVideoTimeEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' End is computed before start, so a loaded start beyond the end resets the end to the
        ' full length instead of zeroing the start.
        ShowTimeMarkers()
        DoCalcEndTime()
        DoCalcStartTime()
        RefreshStatus()

    End Sub

    ''' <summary>
    ''' Rewrites all six boxes from both fields, so correcting one side also discards any pending
    ''' text on the other side.
    ''' </summary>
    Private Sub ShowTimeMarkers()
        ' Minutes are whole total minutes and are not capped at 59, so 75 minutes shows as 75 and
        ' not 1 hour 15.
        txtStartMinutes.Text = Math.Floor(tsStartTime.TotalMinutes)
        txtStartSeconds.Text = tsStartTime.ToString("%s")
        txtStartMs.Text = tsStartTime.ToString("fff")

        txtEndMinutes.Text = Math.Floor(tsEndTime.TotalMinutes)
        txtEndSeconds.Text = tsEndTime.ToString("%s")
        txtEndMs.Text = tsEndTime.ToString("fff")
    End Sub

    Private Sub RefreshStatus()
        ' Start 0:30 and end 0:45 give "Length 0:15.000".
        tsDuration = tsEndTime - tsStartTime
        sbStart.Text = "Starts " & Math.Floor(tsStartTime.TotalMinutes) & tsStartTime.ToString("\:ss\.fff")
        sbEnd.Text = "Ends " & Math.Floor(tsEndTime.TotalMinutes) & tsEndTime.ToString("\:ss\.fff")
        sbLength.Text = "Length " & Math.Floor(tsDuration.TotalMinutes) & tsDuration.ToString("\:ss\.fff")
        sbFull.Text = "Full Media " & (New TimeSpan(0, 0, 0, 0, _MaxLengthMs)).ToString
    End Sub

    Private Sub txtStartMinutes_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartMinutes.Validated
        DoCalcStartTime()
    End Sub
    Private Sub txtStartSeconds_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartSeconds.Validated
        DoCalcStartTime()
    End Sub
    Private Sub txtStartMs_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartMs.Validated
        DoCalcStartTime()
    End Sub
    Private Sub txtEndMinutes_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndMinutes.Validated
        DoCalcEndTime()
    End Sub
    Private Sub txtEndSeconds_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndSeconds.Validated
        DoCalcEndTime()
    End Sub
    Private Sub txtEndMs_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndMs.Validated
        DoCalcEndTime()
    End Sub

    Private Sub txtStartMinutes_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStartMinutes.Validating
        ' Val reads "-5" as -5 and an empty box as 0, so the whitespace check below is what turns
        ' a blank box into "0".
        If Val(txtStartMinutes.Text) < 0 Then txtStartMinutes.Text = "0"
        If String.IsNullOrWhiteSpace(txtStartMinutes.Text) Then txtStartMinutes.Text = "0"
    End Sub
    Private Sub txtStartSeconds_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStartSeconds.Validating
        If Val(txtStartSeconds.Text) < 0 Then txtStartSeconds.Text = "0"
        If String.IsNullOrWhiteSpace(txtStartSeconds.Text) Then txtStartSeconds.Text = "0"
        ' Minutes are left unbounded, but seconds and milliseconds are clamped so each box stays
        ' within its own unit.
        If Val(txtStartSeconds.Text) > 59 Then txtStartSeconds.Text = "59"
    End Sub

    Private Sub txtStartMs_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStartMs.Validating
        If Val(txtStartMs.Text) < 0 Then txtStartMs.Text = "0"
        If String.IsNullOrWhiteSpace(txtStartMs.Text) Then txtStartMs.Text = "0"
        If Val(txtStartMs.Text) > 999 Then txtStartMs.Text = "999"

    End Sub
    Private Sub txtEndMinutes_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEndMinutes.Validating
        If Val(txtEndMinutes.Text) < 0 Then txtEndMinutes.Text = "0"
        If String.IsNullOrWhiteSpace(txtEndMinutes.Text) Then txtEndMinutes.Text = "0"
    End Sub
    Private Sub txtEndSeconds_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEndSeconds.Validating
        If Val(txtEndSeconds.Text) < 0 Then txtEndSeconds.Text = "0"
        If String.IsNullOrWhiteSpace(txtEndSeconds.Text) Then txtEndSeconds.Text = "0"
        If Val(txtEndSeconds.Text) > 59 Then txtEndSeconds.Text = "59"
    End Sub
    Private Sub txtEndMs_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEndMs.Validating
        If Val(txtEndMs.Text) < 0 Then txtEndMs.Text = "0"
        If String.IsNullOrWhiteSpace(txtEndMs.Text) Then txtEndMs.Text = "0"
        If Val(txtEndMs.Text) > 999 Then txtEndMs.Text = "999"
    End Sub

    Private Sub DoCalcStartTime()
        ' TimeSpan carries excess minutes into hours, so the minutes box may exceed 59.
        tsStartTime = New TimeSpan(0, 0, CInt(Val(txtStartMinutes.Text)), CInt(Val(txtStartSeconds.Text)), CInt(Val(txtStartMs.Text)))
        ' Equal times also reset, so a zero-length window is never kept; with end 0:45, typing
        ' start 1:00 sets start to 0.
        If tsStartTime >= tsEndTime Then
            tsStartTime = New TimeSpan(0)
            ShowTimeMarkers()
        End If
        lblStartTime.Text = tsStartTime.ToString("g")
        RefreshStatus()
    End Sub
    Private Sub DoCalcEndTime()
        tsEndTime = New TimeSpan(0, 0, CInt(Val(txtEndMinutes.Text)), CInt(Val(txtEndSeconds.Text)), CInt(Val(txtEndMs.Text)))
        ' With the default 600000 ms, typing 12 minutes caps the end at 10:00.000.
        If tsEndTime.TotalMilliseconds > _MaxLengthMs Then
            tsEndTime = New TimeSpan(0, 0, 0, 0, _MaxLengthMs)
            ShowTimeMarkers()
        End If
        ' When end falls at or before start, end jumps to the full clip length instead of moving
        ' start.
        If tsEndTime <= tsStartTime Then
            tsEndTime = New TimeSpan(0, 0, 0, 0, _MaxLengthMs)
            ShowTimeMarkers()
        End If

        lblEndTime.Text = tsEndTime.ToString("g")
        RefreshStatus()
    End Sub

End Class
End Namespace
