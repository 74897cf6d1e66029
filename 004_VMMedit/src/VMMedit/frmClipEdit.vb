' A dialog that lets the user mark a start and end point within one media file, held in the public
' TimeSpan fields. On load it opens the file paused in the player, wires the position and end
' events, fills the six time boxes and seeks to the start mark. Transport actions go through
' SeekTo, DoStep or DoSkip, which move the player and then update the label, timeline and slider
' through ShowPosition. Mark changes pass through DoCalcStartTime, DoCalcEndTime or the Set
' buttons, and each path ends in RefreshStatus, which pushes the marks to the labels and the
' timeline.
Namespace VMMedit
Public Class frmClipEdit

    ''' <summary>
    ''' Inputs for the dialog; the two TimeSpans also hold the marks being edited, and an end of
    ''' zero means the whole file.
    ''' </summary>
    Public MediaPath As String = ""
    Public Muted As Boolean = False
    Public tsStartTime As TimeSpan = New TimeSpan(0)
    Public tsEndTime As TimeSpan = New TimeSpan(0)

    ''' <summary>
    ''' Zero or less means the length is unknown; on load it is replaced by the media length if the
    ''' file opens.
    ''' </summary>
    Public _MaxLengthMs As Int32 = 0


    ''' <summary>
    ''' Recomputed by RefreshStatus as end minus start.
    ''' </summary>
    Private tsDuration As TimeSpan

    Private myPlayer As ABX.VideoPlayer.Player
    Private slider As PositionSlider
    ''' <summary>
    ''' True only while Play Clip runs from start to end; the position handler stops at the end
    ''' mark, and any seek, step, skip or Play press clears it.
    ''' </summary>
    Private bClipPlay As Boolean = False
    ''' <summary>
    ''' Set first thing on close so a queued end-of-media callback does not seek a player that is
    ''' being disposed.
    ''' </summary>
    Private bClosing As Boolean = False


    Private Sub frmClipEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Set up Player
        '
        myPlayer = New ABX.VideoPlayer.Player
        myPlayer.TimerInterval = 50
        myPlayer.Display.Window = pnlVideo
        myPlayer.Display.Hold = True
        myPlayer.Repeat = False
        myPlayer.SleepDisabled = True
        ' Muted plays at volume 0; otherwise full volume.
        myPlayer.Audio.Volume = If(Muted, 0, 1)

        ' Sets up the trackbar to drag off the slider to the user's position
        slider = New PositionSlider(myPlayer, trackPosition, True)
        AddHandler myPlayer.Events.MediaPositionChanged, AddressOf myPlayer_MediaPositionChanged
        AddHandler myPlayer.Events.MediaEnded, AddressOf myPlayer_MediaEnded

        ' The file must be opened before the length fallback, because the default end mark is
        ' built from _MaxLengthMs; if opening fails, both stay 0.
        Dim bOpen As Boolean = OpenMedia()
        If _MaxLengthMs <= 0 Then
            If bOpen Then _MaxLengthMs = myPlayer.Media.Length.TotalMilliseconds
        End If
        ' A non-positive end mark means the whole file, e.g. a 90,500 ms file gives an end of
        ' 1:30.500.
        If tsEndTime.TotalMilliseconds <= 0 Then
            tsEndTime = New TimeSpan(0, 0, 0, 0, _MaxLengthMs)
        End If

        ' The boxes are filled before the DoCalc calls, which read them back, and end is computed
        ' before start because the start is checked against the end.
        ShowTimeMarkers()
        DoCalcEndTime()
        DoCalcStartTime()
        RefreshStatus()
        If bOpen Then SeekTo(tsStartTime)


        ' OK is only usable once a media length is known.
        cmdOK.Enabled = (_MaxLengthMs > 0)
    End Sub

    Private Sub frmClipEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        bClosing = True

        ' Detach the slider and unhook events before stopping, so Stop does not call back into
        ' this form.
        If myPlayer IsNot Nothing Then
            slider.Detach()
            RemoveHandler myPlayer.Events.MediaPositionChanged, AddressOf myPlayer_MediaPositionChanged
            RemoveHandler myPlayer.Events.MediaEnded, AddressOf myPlayer_MediaEnded
            myPlayer.Stop()
            myPlayer.Dispose()
            myPlayer = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Starts playback and pauses at once, so the file is loaded but still; any failure disables
    ''' the transport and shows the reason in the position label.
    ''' </summary>
    Private Function OpenMedia() As Boolean
        If String.IsNullOrEmpty(MediaPath) OrElse Not IO.File.Exists(MediaPath) Then
            SetTransport(False, "File not found")
            Return False
        End If

        myPlayer.Play(MediaPath)
        If myPlayer.LastError Then
            SetTransport(False, myPlayer.LastErrorString)
            Return False
        End If

        SetPaused(True)
        SetTransport(True)
        Return True
    End Function

    Private Sub SetTransport(bEnabled As Boolean, Optional sMessage As String = "")
        For Each ctl As Control In New Control() {trackPosition, btPlay, btStepBack, btStepFwd, btBack5, btFwd5, btSetStart, btGoStart, btSetEnd, btGoEnd, btPlayClip}
            ctl.Enabled = bEnabled
        Next
        If Not bEnabled Then lblPosition.Text = sMessage
    End Sub

    ''' <summary>
    ''' Open means the player exists and reports Playing; SeekTo and the Play button try OpenMedia
    ''' again when it is not.
    ''' </summary>
    Private Function IsOpen() As Boolean
        Return (myPlayer IsNot Nothing AndAlso myPlayer.Playing)
    End Function

    Private Sub SeekTo(ts As TimeSpan)
        If IsOpen() OrElse OpenMedia() Then
            bClipPlay = False           ' Seeking cancels Clip Play
            SetPaused(True)
            myPlayer.Position.FromBegin = ts
            ShowPosition(ts)
        End If
    End Sub

    ''' <summary>
    ''' Truncates to whole milliseconds, e.g. 1234.7 ms becomes 1234 ms, so a mark set here matches
    ''' what the ms box can show.
    ''' </summary>
    Private Function CurrentPosition() As TimeSpan
        If Not IsOpen() Then Return New TimeSpan(0)
        Return New TimeSpan(0, 0, 0, 0, Math.Floor(myPlayer.Position.FromBegin.TotalMilliseconds))
    End Function

    ''' <summary>
    ''' Single place that updates the text, timeline needle and slider for a position.
    ''' </summary>
    Private Sub ShowPosition(ts As TimeSpan)
        lblPosition.Text = FormatTime(ts) & " / " & FormatTime(New TimeSpan(0, 0, 0, 0, _MaxLengthMs))
        pnlTimeline.PositionMs = ts.TotalMilliseconds
        slider.Refresh()
    End Sub

    Private Sub pnlTimeline_SeekRequested(ms As Integer) Handles pnlTimeline.SeekRequested
        SeekTo(New TimeSpan(0, 0, 0, 0, ms))
    End Sub

    ''' <summary>
    ''' The event gives the position in ticks; once clip play reaches the end mark, SeekTo pauses
    ''' there and clears the clip flag.
    ''' </summary>
    Private Sub myPlayer_MediaPositionChanged(ByVal sender As Object, ByVal e As ABX.VideoPlayer.PositionEventArgs)
        Dim ts As TimeSpan = TimeSpan.FromTicks(e.FromBegin)
        If bClipPlay AndAlso ts >= tsEndTime Then
            SeekTo(tsEndTime)
            Return
        End If
        ShowPosition(ts)
    End Sub

    Private Sub myPlayer_MediaEnded(ByVal sender As Object, ByVal e As ABX.VideoPlayer.EndedEventArgs)
        ' Reacts only to a natural end, not the Stop issued during closing, and parks the player
        ' at the end mark.
        If Not bClosing AndAlso e.StopReason = ABX.VideoPlayer.StopReason.MediaEnded Then
            ' BeginInvoke runs the seek on the UI thread after this handler returns; bClosing is
            ' checked again because closing may start in between.
            Me.BeginInvoke(New Action(Sub()
                                          If Not bClosing Then SeekTo(tsEndTime)
                                      End Sub))
        End If
    End Sub

    Private Sub SetPaused(bPaused As Boolean)
        myPlayer.Paused = bPaused
        btPlay.Text = If(bPaused, "Play", "Pause")
    End Sub


    Private Sub btPlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btPlay.Click
        If IsOpen() OrElse OpenMedia() Then
            bClipPlay = False           ' Play button cancels Clip Play
            SetPaused(Not myPlayer.Paused)
        End If
    End Sub

    ''' <summary>
    ''' SeekTo clears bClipPlay, so the flag is set only after the seek and before unpausing.
    ''' </summary>
    Private Sub btPlayClip_Click(sender As Object, e As EventArgs) Handles btPlayClip.Click
        SeekTo(tsStartTime)
        If IsOpen() Then
            bClipPlay = True
            SetPaused(False)
        End If
    End Sub

    ''' <summary>
    ''' Moves by whole frames while paused; at 25 fps one step is 1000/25 = 40 ms.
    ''' </summary>
    Private Sub DoStep(frames As Int32)
        If Not IsOpen() Then Return

        bClipPlay = False       ' Stepping forward or back cancels Clip Play
        SetPaused(True)

        Dim FrameRate As Double = myPlayer.Media.VideoFrameRate
        ' A missing or zero frame rate falls back to 25 fps.
        If FrameRate <= 0 Then FrameRate = 25

        Dim msNew As Double = myPlayer.Position.FromBegin.TotalMilliseconds + ((frames * 1000.0) / FrameRate)
        ' Clamped to 0.._MaxLengthMs so a step never leaves the media.
        msNew = Math.Max(0, Math.Min(msNew, _MaxLengthMs))

        Dim tsNew As TimeSpan = TimeSpan.FromMilliseconds(msNew)
        myPlayer.Position.FromBegin = tsNew
        ShowPosition(tsNew)
    End Sub

    Private Sub btStepBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btStepBack.Click
        DoStep(-1)
    End Sub

    Private Sub btStepFwd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btStepFwd.Click
        DoStep(1)
    End Sub


    ''' <summary>
    ''' Unlike DoStep this leaves the pause state alone, so a skip during playback keeps playing;
    ''' e.g. back 5 s from 0:03.000 clamps to 0:00.000.
    ''' </summary>
    Private Sub DoSkip(seconds As Int32)
        If Not IsOpen() Then Return

        Dim tsNew As TimeSpan = myPlayer.Position.FromBegin.Add(New TimeSpan(0, 0, seconds))
        If tsNew < TimeSpan.Zero Then tsNew = TimeSpan.Zero
        If tsNew.TotalMilliseconds > _MaxLengthMs Then tsNew = New TimeSpan(0, 0, 0, 0, _MaxLengthMs)

        bClipPlay = False       ' Skipping forward or back cancels Clip Play
        myPlayer.Position.FromBegin = tsNew
        ShowPosition(tsNew)
    End Sub

    Private Sub btBack5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btBack5.Click
        DoSkip(-5)
    End Sub

    Private Sub btFwd5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btFwd5.Click
        DoSkip(5)
    End Sub

    ''' <summary>
    ''' If the current end is not after the new start, the end is pushed to the full length; if the
    ''' start is still not before it, nothing changes.
    ''' </summary>
    Private Sub btSetStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSetStart.Click
        If Not IsOpen() Then Return

        Dim tsNewStart As TimeSpan = CurrentPosition()
        Dim tsNewEnd As TimeSpan = tsEndTime
        If tsNewEnd <= tsNewStart Then tsNewEnd = New TimeSpan(0, 0, 0, 0, _MaxLengthMs)

        If tsNewStart >= tsNewEnd Then Return

        tsStartTime = tsNewStart
        tsEndTime = tsNewEnd
        ShowTimeMarkers()
        RefreshStatus()
    End Sub

    Private Sub btSetEnd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSetEnd.Click
        If Not IsOpen() Then Return

        Dim tsNewEnd As TimeSpan = CurrentPosition()
        ' The end mark must come strictly after the start mark; otherwise the user is told and
        ' nothing changes.
        If tsNewEnd <= tsStartTime Then
            frmFancyMsgBox.ShowMsg("The end mark must be after the start mark.", MsgBoxStyle.OkOnly, "Set End", Nothing)
            Return
        End If
        tsEndTime = tsNewEnd
        ShowTimeMarkers()
        RefreshStatus()
    End Sub

    Private Sub btGoStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btGoStart.Click
        SeekTo(tsStartTime)
    End Sub

    Private Sub btGoEnd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btGoEnd.Click
        SeekTo(tsEndTime)
    End Sub


    ''' <summary>
    ''' Restores the full-file range and returns to the start if media is open.
    ''' </summary>
    Private Sub btReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btReset.Click
        tsStartTime = New TimeSpan(0)
        tsEndTime = New TimeSpan(0, 0, 0, 0, _MaxLengthMs)
        ShowTimeMarkers()
        RefreshStatus()
        If IsOpen() Then SeekTo(tsStartTime)
    End Sub


    ''' <summary>
    ''' Minutes are total minutes so hours fold in, e.g. 61 min 5.25 s shows as "61:05.250".
    ''' </summary>
    Private Shared Function FormatTime(ts As TimeSpan) As String
        ' Note that ts.Minutes includes hrs so using ts.minutes can add >24 hrs to the display
        Return Math.Floor(ts.TotalMinutes) & ts.ToString("\:ss\.fff")
    End Function

    ' Shows the 6 boxes with start and end time markers
    Private Sub ShowTimeMarkers()
        ' Total minutes again, so values of an hour or more still fit the minutes box; "%s" gives
        ' seconds without a leading zero.
        txtStartMinutes.Text = Math.Floor(tsStartTime.TotalMinutes)
        txtStartSeconds.Text = tsStartTime.ToString("%s")
        txtStartMs.Text = tsStartTime.ToString("fff")

        txtEndMinutes.Text = Math.Floor(tsEndTime.TotalMinutes)
        txtEndSeconds.Text = tsEndTime.ToString("%s")
        txtEndMs.Text = tsEndTime.ToString("fff")
    End Sub

    ' Shows status message 
    Private Sub RefreshStatus()
        ' Every mark change ends here, so the group titles, status bar and timeline range stay in
        ' step with the fields.
        tsDuration = tsEndTime - tsStartTime
        grpStart.Text = "Start  " & FormatTime(tsStartTime)
        grpEnd.Text = "End  " & FormatTime(tsEndTime)
        lblLength.Text = "Length " & FormatTime(tsDuration)
        sbStart.Text = "Starts " & FormatTime(tsStartTime)
        sbEnd.Text = "Ends " & FormatTime(tsEndTime)
        sbLength.Text = "Length " & FormatTime(tsDuration)
        sbFull.Text = "Full Media " & FormatTime(New TimeSpan(0, 0, 0, 0, _MaxLengthMs))

        pnlTimeline.SetRange(_MaxLengthMs, tsStartTime.TotalMilliseconds, tsEndTime.TotalMilliseconds)
    End Sub

    Private Sub txtStart_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtStartMinutes.Validated, txtStartSeconds.Validated, txtStartMs.Validated
        DoCalcStartTime()
        ' Seeks only while paused, so typing a mark during playback does not interrupt it.
        If IsOpen() AndAlso myPlayer.Paused Then SeekTo(tsStartTime)
    End Sub

    Private Sub txtEnd_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtEndMinutes.Validated, txtEndSeconds.Validated, txtEndMs.Validated
        DoCalcEndTime()
        If IsOpen() AndAlso myPlayer.Paused Then SeekTo(tsEndTime)
    End Sub

    ''' <summary>
    ''' Blank or negative entries become 0; Val reads only the leading number, so DoCalc sees the
    ''' same value later.
    ''' </summary>
    Private Sub txtMinutes_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStartMinutes.Validating, txtEndMinutes.Validating
        Dim txt As TextBox = sender
        If (String.IsNullOrWhiteSpace(txt.Text)) OrElse (Val(txt.Text) < 0) Then
            txt.Text = "0"
        End If
    End Sub

    Private Sub txtSeconds_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStartSeconds.Validating, txtEndSeconds.Validating
        Dim txt As TextBox = sender
        If (String.IsNullOrWhiteSpace(txt.Text)) OrElse (Val(txt.Text) < 0) Then
            txt.Text = "0"
        End If
        ' Seconds are capped at 59 so minutes and seconds do not overlap.
        If Val(txt.Text) > 59 Then txt.Text = "59"
    End Sub

    Private Sub txtMs_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStartMs.Validating, txtEndMs.Validating
        Dim txt As TextBox = sender
        If (String.IsNullOrWhiteSpace(txt.Text)) OrElse (Val(txt.Text) < 0) Then
            txt.Text = "0"
        End If
        ' Milliseconds are capped at 999 for the same reason.
        If Val(txt.Text) > 999 Then txt.Text = "999"
    End Sub

    ''' <summary>
    ''' Rebuilds start from the three boxes; a start at or after the end is reset to 0 and the boxes
    ''' rewritten.
    ''' </summary>
    Private Sub DoCalcStartTime()
        tsStartTime = New TimeSpan(0, 0, Val(txtStartMinutes.Text), Val(txtStartSeconds.Text), Val(txtStartMs.Text))
        If tsStartTime >= tsEndTime Then
            tsStartTime = New TimeSpan(0)
            ShowTimeMarkers()
        End If
        RefreshStatus()
    End Sub


    ''' <summary>
    ''' An end past the media length or not after the start reverts to the full length, e.g. typing
    ''' 1:30.000 for a 60,000 ms file gives 1:00.000.
    ''' </summary>
    Private Sub DoCalcEndTime()
        tsEndTime = New TimeSpan(0, 0, Val(txtEndMinutes.Text), Val(txtEndSeconds.Text), Val(txtEndMs.Text))
        If tsEndTime.TotalMilliseconds > _MaxLengthMs OrElse tsEndTime <= tsStartTime Then
            tsEndTime = New TimeSpan(0, 0, 0, 0, _MaxLengthMs)
            ShowTimeMarkers()
        End If
        RefreshStatus()
    End Sub
End Class
End Namespace
