' clsVideo describes one video file. Assigning FullPath builds a FileInfo, and GetFSO copies its
' folder, name and extension. If the file exists, GetFSO also copies the timestamps and length; if
' not, it sets Valid to False and the byte count to zero. FileSize turns the byte count into text
' with binary units. clsVideos keeps videos in a CollectionBase list: Add builds one from a folder
' and a name, and Integrate appends a video only when no entry already has the same path, ignoring
' case.
Namespace VMMedit
Public Class clsVideo
    Private _Valid As Boolean
    Private _fullpath As String
    Private _filepath As String
    Private _filename As String
    Private _fileext As String
    Private _Created As String
    Private _Modified As String
    Private _dtModified As DateTime
    Private _dtCreated As DateTime
    ''' <summary>
    ''' Same layout as in clsFile: year-month-day, two spaces, then 24-hour time.
    ''' </summary>
    Private sTimeFormat As String = "yyyy-MM-dd  HH:mm:ss"
    Private _Bytes As Long
    Private _Size As String
    Private _Resolution As String
    Public FileModified As String
    Public ID As Integer
    Public video_length As Decimal
    Public clip_start As String = ""
    Public clip_end As String = ""
    Public Dirty As Boolean = False


    Public Property Valid() As Boolean
        Get
            Return _Valid
        End Get
        Set(ByVal Value As Boolean)
            _Valid = Value
        End Set
    End Property
    Public Property FullPath() As String
        Get
            Return _fullpath
        End Get
        Set(ByVal Value As String)
            _fullpath = Value
            ' An empty or malformed path makes the FileInfo constructor throw, after _fullpath has
            ' already changed.
            Dim FI As New System.IO.FileInfo(_fullpath)
            GetFSO(FI)
        End Set
    End Property
    Public ReadOnly Property FilePath() As String
        Get
            Return _filepath
        End Get
    End Property
    Public ReadOnly Property FileName() As String
        Get
            Return _filename
        End Get
    End Property
    Public ReadOnly Property FileExt() As String
        Get
            Return _fileext
        End Get
    End Property
    Public ReadOnly Property FileSize() As String
        Get
            Dim DoubleNumber As Double
            Try
                ' Units step by 1024. Each band divides by its lower bound and formats two
                ' decimals in the current culture, so 1536 gives "1.50 KB" and 5 gives "5.00
                ' bytes". A negative count matches no band and returns an empty string.
                Select Case _Bytes
                    Case 1099511627776 To Int64.MaxValue
                        Dim numval As Double
                        numval = _Bytes / 1099511627776
                        Return FormatNumber(numval, 2) & " TB"
                    Case 1073741824 To 1099511627775
                        Dim numval As Double
                        numval = _Bytes / 1073741824
                        Return FormatNumber(numval, 2) & " GB"
                    Case 1048576 To 1073741823
                        Dim numval As Double
                        numval = _Bytes / 1048576
                        Return FormatNumber(numval, 2) & " MB"
                    Case 1024 To 1048575
                        Dim numval As Double
                        numval = _Bytes / 1024
                        Return FormatNumber(numval, 2) & " KB"
                    Case 0 To 1023
                        DoubleNumber = CDbl(_Bytes)
                        Return FormatNumber(DoubleNumber, 2) & " bytes"
                    Case Else
                        Return ""
                End Select
            Catch ex As Exception
                Return ""
            End Try

        End Get
    End Property
    Public Property Bytes() As Long
        Get
            Return _Bytes
        End Get
        Set(ByVal Value As Long)
            _Bytes = Value
        End Set
    End Property
    Public Property dtCreated() As DateTime
        Get
            Return _dtCreated
        End Get
        Set(ByVal Value As DateTime)
            _dtCreated = Value
        End Set
    End Property
    Public Property dtModified() As DateTime
        Get
            Return _dtModified
        End Get
        Set(ByVal Value As DateTime)
            _dtModified = Value
        End Set
    End Property
    Public Property Size() As String
        Get
            Return _Size
        End Get
        Set(ByVal Value As String)
            _Size = Value
        End Set
    End Property

    Public Property Resolution() As String
        Get
            Return _Resolution
        End Get
        Set(ByVal Value As String)
            _Resolution = Value
        End Set
    End Property

    Sub GetFSO(ByVal FI As System.IO.FileInfo)
        _filepath = FI.DirectoryName
        _filename = FI.Name
        _fileext = FI.Extension
        ' When the file is missing, the date fields and their strings keep whatever they held
        ' before.
        If FI.Exists Then
            _Valid = True
            _dtCreated = FI.CreationTime
            _dtModified = FI.LastWriteTime
            _Bytes = FI.Length
            _Created = Format(_dtCreated, sTimeFormat)
            _Modified = Format(_dtModified, sTimeFormat)
        Else
            _Valid = False
            _Bytes = 0
        End If
    End Sub

End Class

Public Class clsVideos
    Inherits CollectionBase

    Public Function Add(ByVal ValueFile As clsVideo) As clsVideo
        InnerList.Add(ValueFile)
        Return ValueFile
    End Function

    Public Function Add(ByVal varPath As String, ByVal fileName As String, ByVal created As String, ByVal modified As String, ByVal varSize As String, ByVal ext As String) As clsVideo

        Dim newVideo As New clsVideo
        ' A Nothing file name becomes empty, so Combine gets only the folder. The FullPath setter
        ' then reads the file system.
        newVideo.FullPath = System.IO.Path.Combine(varPath, If(fileName, ""))
        ' Order matters here: the FullPath setter above fills dtCreated and dtModified from the
        ' file, and these lines overwrite them with the converted arguments. The Created and
        ' Modified strings keep the file's values.
        newVideo.dtCreated = created
        newVideo.dtModified = modified
        newVideo.Size = varSize
        InnerList.Add(newVideo)

        Return newVideo

    End Function

    Public Function Item(ByVal Index As Integer) As clsVideo
        Return DirectCast(InnerList(Index), clsVideo)
    End Function

    ''' <summary>
    ''' Looks up by reference, so a video that is not in the list gives -1 and the indexer throws.
    ''' </summary>
    Public Function Item(ByVal fileName As clsVideo) As clsVideo
        Dim Index As Integer
        Index = InnerList.IndexOf(fileName)
        Return DirectCast(InnerList(Index), clsVideo)
    End Function

    Public Sub Remove(ByVal fileName As clsVideo)
        If InnerList.Contains(fileName) Then
            InnerList.Remove(fileName)
        End If
    End Sub

    Public Sub Remove(ByVal Index As Integer)
        Dim entry As clsVideo
        ' An out-of-range Index throws here.
        entry = CType(InnerList(Index), clsVideo)
        If Not entry Is Nothing Then
            InnerList.Remove(entry)
        End If
    End Sub


    ''' <summary>
    ''' Returns 1 when v was appended and 0 when a matching path was already present, so summing the
    ''' results over a batch counts the additions.
    ''' </summary>
    Public Function Integrate(ByVal v As clsVideo) As Integer
        Dim s As String = v.FullPath
        Dim f As Boolean = False

        For Each IL In InnerList
            ' Ordinal, case-insensitive match on the full path, so "Clips\A.MP4" equals
            ' "clips\a.mp4".
            If String.Equals(CType(IL, clsVideo).FullPath, s, StringComparison.OrdinalIgnoreCase) Then
                f = True
                Exit For
            End If
        Next

        If f Then
            Return 0
        Else
            InnerList.Add(v)
            Return 1
        End If

    End Function

End Class
End Namespace
