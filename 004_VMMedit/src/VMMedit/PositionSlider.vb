' Keeps a TrackBar in step with a video player and lets the user seek with it. Positions are in
' milliseconds, measured either over the whole file (Length, FromBegin) or over the media's
' Duration from its start; wholeFile picks one of these once. Player events push positions into
' the bar through SetBar, and user scrolling writes the bar value back to the player. The
' _updating flag keeps these two paths from feeding each other, and Detach removes the three
' handlers the constructor adds.
Imports System.Windows.Forms

Namespace VMMedit
Public Class PositionSlider
    ReadOnly _player As ABX.VideoPlayer.Player
    ReadOnly _bar As TrackBar
    ReadOnly _wholeFile As Boolean
    Private _updating As Boolean = False
    Public Sub New(player As ABX.VideoPlayer.Player, bar As TrackBar, wholeFile As Boolean)
        _player = player
        _bar = bar
        _wholeFile = wholeFile
        _bar.Minimum = 0
        ' A 0..1 range with value 0 is the idle state, the same one Refresh shows when nothing is
        ' playing.
        _bar.Maximum = 1
        _bar.Value = 0
        AddHandler _bar.Scroll, AddressOf Bar_Scroll
        AddHandler _player.Events.MediaPositionChanged, AddressOf Player_PositionChanged
        AddHandler _player.Events.MediaStarted, AddressOf Player_Started
    End Sub

    Public Sub Detach()
        RemoveHandler _bar.Scroll, AddressOf Bar_Scroll
        RemoveHandler _player.Events.MediaPositionChanged, AddressOf Player_PositionChanged
        RemoveHandler _player.Events.MediaStarted, AddressOf Player_Started
    End Sub

    Public Sub Refresh()
        If Not _player.Playing Then
            SetBar(1, 0)
        ElseIf _wholeFile Then
            SetBar(_player.Media.Length.TotalMilliseconds, _player.Position.FromBegin.TotalMilliseconds)
        Else
            SetBar(_player.Media.Duration.TotalMilliseconds, _player.Position.FromStart.TotalMilliseconds)
        End If
    End Sub

    Private Sub Player_Started(sender As Object, e As EventArgs)
        Refresh()
    End Sub

    Private Sub Player_PositionChanged(sender As Object, e As ABX.VideoPlayer.PositionEventArgs)
        If _wholeFile Then
            SetBar(_player.Media.Length.TotalMilliseconds, TimeSpan.FromTicks(e.FromBegin).TotalMilliseconds)
        Else
            SetBar(_player.Media.Duration.TotalMilliseconds, TimeSpan.FromTicks(e.FromStart).TotalMilliseconds)
        End If
    End Sub

    Private Sub SetBar(lengthMs As Double, positionMs As Double)
        If _bar.IsDisposed Then
            Return
        End If

        ' Clamps into TrackBar's Integer range with a minimum of 1. A 90000 ms length gives max
        ' 90000, LargeChange 4500 and SmallChange 450, and a position of 95000 ms shows as 90000.
        Dim max As Integer = CInt(Math.Max(1, Math.Min(lengthMs, Integer.MaxValue)))
        Dim value As Integer = CInt(Math.Max(0, Math.Min(positionMs, max)))
        _updating = True
        Try
            If _bar.Maximum <> max Then
                ' Setting the value to zero first keeps it within range while the maximum shrinks.
                If _bar.Value > max Then
                    _bar.Value = 0
                End If

                _bar.Maximum = max
                _bar.LargeChange = Math.Max(1, max \ 20)
                _bar.SmallChange = Math.Max(1, max \ 200)
            End If

            If _bar.Value <> value Then
                _bar.Value = value
            End If
        Finally
            _updating = False
        End Try
    End Sub

    Private Sub Bar_Scroll(sender As Object, e As EventArgs)
        If _updating Then
            Return
        End If

        If Not _player.Playing Then
            Return
        End If

        Dim newPosition = TimeSpan.FromMilliseconds(_bar.Value)
        If _wholeFile Then
            _player.Position.FromBegin = newPosition
        Else
            _player.Position.FromStart = newPosition
        End If
    End Sub
End Class
End Namespace
