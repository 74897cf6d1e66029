' Keeps the playback state of one media file: path parts, size, flags and a countdown clock.
' Setting FullPath derives the folder, file name and title from the file system. Duration must be
' set before Tick, because Tick turns its value into TickTime (time left) when it is assigned.
' TimeElapsed, TimeRemaining and TimePercent all read TickTime back.
Option Strict Off
Option Explicit On

Namespace VMMedit
Public Class MediaTrack

    Private mTitle As String = ""
    Private mFullPath As String = ""
    Private mFolder As String = ""
    Private mFileName As String = ""
    Public CurPosition As Double = 0
    Public CurPositionMs As Double = 0
    Public Duration As Double = 0
    Public VideoWidth As Integer = 0
    Public VideoHeight As Integer = 0
    Public SoundVolume As Integer = 0
    Public IsPlaying As Boolean = False
    Public IsPaused As Boolean = False
    Public IsVideo As Boolean = False
    Public IsClip As Boolean = False
    Public ClipStart As TimeSpan
    Public ClipEnd As TimeSpan
    Public Resolution As String = ""
    Public DurationAnalyze As Double = 0
    Public IsPrep As Boolean = False
    Protected TickTime As Integer = 0
    Private mTick As Double = 0

    Public Sub Clear()
        mTitle = ""
        mFullPath = ""
        mFolder = ""
        mFileName = ""
        CurPosition = 0
        CurPositionMs = 0
        Duration = 0
        VideoWidth = 0
        VideoHeight = 0
        SoundVolume = 0
        IsPlaying = False
        IsPaused = False
        IsVideo = False
        IsPrep = False
        mTick = 0
        ' Duration was zeroed above, so TickTime ends at zero. IsClip, ClipStart, ClipEnd,
        ' Resolution and DurationAnalyze keep their values.
        TickTime = Duration
    End Sub

    Public Property Title As String
        Get
            Return mTitle
        End Get
        Set(value As String)
            mTitle = value
        End Set
    End Property

    Public ReadOnly Property FileName

        Get

            Return mFileName

        End Get

    End Property

    Public Property FullPath

        Get

            Return mFullPath

        End Get

        Set(value)
            mFullPath = value
            Dim myFile
            ' myFile is untyped, so this call is late-bound under Option Strict Off. Every
            ' assignment resets the title to the bare file name.
            myFile = My.Computer.FileSystem.GetFileInfo(value)
            mFolder = myFile.DirectoryName
            mFileName = myFile.Name
            mTitle = mFileName
        End Set

    End Property

    Public ReadOnly Property TimeElapsed As Integer

        Get
            Return Duration - TickTime
        End Get

    End Property

    Public ReadOnly Property TimeRemaining As Integer

        Get
            Return TickTime
        End Get

    End Property

    Public ReadOnly Property TimePercent As Integer

        Get

            Dim iPct As Integer

            Try

                ' With Duration 200 and Tick 50, TickTime is 150 and the result is Int(100 - 75) =
                ' 25. A zero Duration gives an infinite or not-a-number value whose conversion to
                ' Integer overflows; the catch turns that into 0.
                iPct = Int((100 - TickTime / Duration * 100))

            Catch iex As OverflowException

                iPct = 0

            End Try

            Return iPct

        End Get

    End Property


    Public Property Tick

        Get
            Return 0
        End Get

        Set(value)
            mTick = value
            ' The result is rounded into an Integer. For example, Duration 200 and tick 50 leave
            ' 150.
            TickTime = Duration - mTick

        End Set

    End Property


End Class
End Namespace
