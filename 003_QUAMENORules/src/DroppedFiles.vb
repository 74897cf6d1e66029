Imports System.IO

''' <summary>
''' Files left out of the show because they failed. A file stays out until its time stamp
''' changes. The stamp is not read while Rules.PathReachable says the file's share is down, and
''' a read that takes over two seconds is reported to Rules.PathSlow.
''' </summary>
Public Class DroppedFiles
    Private ReadOnly _stamps As New Dictionary(Of String, DateTime)(StringComparer.OrdinalIgnoreCase)

    Public Sub Add(ByVal path As String)
        SyncLock _stamps
            _stamps(path) = Stamp(path)
        End SyncLock
    End Sub

    Public Function Contains(ByVal path As String) As Boolean
        Dim dtDropped As DateTime
        SyncLock _stamps
            If Not _stamps.TryGetValue(path, dtDropped) Then Return False
        End SyncLock
        If Rules.PathReachable IsNot Nothing AndAlso Not Rules.PathReachable(path) Then Return True
        If Stamp(path) = dtDropped Then Return True
        SyncLock _stamps
            _stamps.Remove(path)
        End SyncLock
        Return False
    End Function

    Private Shared Function Stamp(ByVal path As String) As DateTime
        Dim sw As Stopwatch = Stopwatch.StartNew
        Dim dtRet As DateTime = DateTime.MinValue
        Try
            If File.Exists(path) Then dtRet = File.GetLastWriteTimeUtc(path)
        Catch ex As Exception
        End Try
        If sw.ElapsedMilliseconds > 2000 AndAlso Rules.PathSlow IsNot Nothing Then Rules.PathSlow(path)
        Return dtRet
    End Function
End Class
