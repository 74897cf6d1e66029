' Marks a clip range on the selected library row. Each of the three buttons focuses the grid and
' passes an action, plus the preview's current position for start and end, to TimeMark. TimeMark
' stores the range in the row as video_start and video_duration, in milliseconds as text. It
' copies the same range to LiveTrack as ClipStart and ClipEnd, then calls SaveVideoMarks and
' DoTryPreview. The end of the range is never stored; it is always start plus duration.
Option Explicit On

Namespace VMMedit
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Private Methods & Functions"


    ''' <summary>
    ''' Mark the start/end time of the video
    ''' </summary>
    ''' <param name="action">"clear", "start" or "end" to specify which value being marked</param>
    ''' <param name="mark">mark value</param>
    ''' <remarks>mark time needs to be longer than current start/end time</remarks>
    Private Sub TimeMark(ByVal action As String, ByVal mark As Double)
        ' All three cell reads below depend on a current row, so the sub returns before reading
        ' them if there is none.
        If IsNothing(iGridLibrary.CurRow) Then Exit Sub
        Dim lenTime As Integer = CellMs("video_length")
        Dim CurStart As Integer = CellMs("video_start")
        Dim CurDuration As Integer = CellMs("video_duration")
        Dim CurEnd As Integer = CurStart + CurDuration
        ' CInt rounds the position to the nearest millisecond, and an exact .5 goes to the even
        ' neighbour.
        Dim markTime As Integer = CInt(mark)
        ' Preview playback stops before the action is checked, so even a rejected mark or an
        ' unknown action stops it.
        If myPreviewPlayer.Playing Then
            Me.DoStopMedia()
        End If

        Select Case action
            Case "clear"
                If IsNothing(iGridLibrary.CurRow) Then Exit Sub
                ' Clearing selects the whole video: the start becomes 0 and the duration becomes
                ' the full length.
                iGridLibrary.CurRow.Cells("video_start").Value = 0
                iGridLibrary.CurRow.Cells("video_duration").Value = lenTime.ToString
                LiveTrack.DurationAnalyze = lenTime
                LiveTrack.ClipStart = New TimeSpan(0)
                LiveTrack.ClipEnd = New TimeSpan(0, 0, 0, 0, lenTime)
                Me.SaveVideoMarks()
                Me.DoTryPreview()
            Case "start"     'Mark grid start
                If IsNothing(iGridLibrary.CurRow) Then Exit Sub
                ' The current end is kept unless it is no longer after the new start or lies past
                ' the video's length. Example: start 2000 and duration 5000 give an end of 7000.
                ' Marking 3000 gives a duration of 4000. Marking 8000 resets the end to a length
                ' of 10000, which gives a duration of 2000.
                If markTime >= CurEnd OrElse CurEnd > lenTime Then
                    CurEnd = lenTime
                End If
                iGridLibrary.CurRow.Cells("video_start").Value = markTime.ToString
                iGridLibrary.CurRow.Cells("video_duration").Value = (CurEnd - markTime).ToString
                LiveTrack.DurationAnalyze = lenTime
                LiveTrack.ClipStart = New TimeSpan(0, 0, 0, 0, markTime)
                LiveTrack.ClipEnd = New TimeSpan(0, 0, 0, 0, CurEnd)
                Me.SaveVideoMarks()
                Me.DoTryPreview()

            Case "end"  'Mark grid end
                If IsNothing(iGridLibrary.CurRow) Then Exit Sub
                ' Example: with start 2000, marking 6000 stores a duration of 4000 and a ClipEnd
                ' of 6000. Marking 1500 only shows the message and leaves the row as it was.
                If markTime <= CurStart Then
                    frmFancyMsgBox.ShowMsg("The end mark must be after the start mark.", MsgBoxStyle.OkOnly, "Mark End", Nothing)
                    Exit Sub
                Else
                    iGridLibrary.CurRow.Cells("video_start").Value = CurStart.ToString
                    CurDuration = (markTime - CurStart)
                    iGridLibrary.CurRow.Cells("video_duration").Value = CurDuration.ToString
                    LiveTrack.DurationAnalyze = lenTime
                    LiveTrack.ClipStart = New TimeSpan(0, 0, 0, 0, CurStart)
                    LiveTrack.ClipEnd = New TimeSpan(0, 0, 0, 0, markTime)
                    Me.SaveVideoMarks()
                    Me.DoTryPreview()
                End If

            Case Else
                frmFancyMsgBox.ShowMsg("Error", MsgBoxStyle.OkOnly, "action error", Nothing)
                Exit Sub

        End Select

    End Sub

    ''' <summary>
    ''' Clear the start/end points of the video
    ''' </summary>
    Private Sub btClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClear.Click
        Me.FocusGrid()
        Me.TimeMark("clear", 0.0)
    End Sub
    ''' <summary>
    ''' Set the start point of the video
    ''' </summary>
    Private Sub btMarkStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMarkStart.Click
        Me.FocusGrid()
        Me.TimeMark("start", LiveTrack.CurPositionMs)
    End Sub
    ''' <summary>
    ''' Set the end of the video
    ''' </summary>
    Private Sub btMarkEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMarkEnd.Click
        Me.FocusGrid()
        Me.TimeMark("end", LiveTrack.CurPositionMs)
    End Sub


#End Region

#Region "Video Controls"


#End Region

    Private Sub pnlVideoControls_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlVideoControls.Paint

    End Sub


    Private Class FilterRow
        Public Normal As Boolean
        Public VideoLength As String
        Public FilePath As String
        Public FileName As String
    End Class

End Class
End Namespace
