' Reads and writes an Access database through OleDb using two tables: quamenoMedia holds one row
' per media file (path, dates, size, rule XML, tag fields and clip marks), and VideoList is
' mirrored in memory by myVideos. Each method takes a connection from PooledConnection.MakeNew and
' returns it with Release in a Finally block, or uses PooledConnection.ExecuteUpdate for single
' statements. VideoList follows a fixed cycle: probe for the table and create it if needed, load
' rows with ReadVideoList, then write entries marked Dirty with FlushVideoList, which reads back
' the auto-number for new rows. Some methods log errors and show a message box, some only log, and
' the rest let exceptions reach the caller.
Option Explicit On
Imports System.Data
Imports System.Data.OleDb
Imports TenTec.Windows.iGridLib
Imports QUAMENORules

Namespace VMMedit
Module DBStuff

    Public Sub UpdateDB(ByVal ID As Integer, ByVal ColumnName As String, ByVal Value As String)
        ' ColumnName is placed into the SQL text as is and must name an existing quamenoMedia column.
        ' Only the value is passed as a parameter.
        PooledConnection.ExecuteUpdate("Update quamenoMedia set " & ColumnName & "=@p1 where ID=" & ID, Value, OleDbType.LongVarWChar)
    End Sub

    ''' <summary>
    ''' Removes every quamenoMedia row, then resets the ID counter to seed 1 and step 1, so the next
    ''' inserted file gets ID 1.
    ''' </summary>
    Public Sub DoPurgeData()
        PooledConnection.ExecuteUpdate("DELETE From quamenoMedia")
        PooledConnection.ExecuteUpdate("ALTER TABLE quamenoMedia ALTER COLUMN id COUNTER(1,1)")
    End Sub

    ''' <summary>
    ''' Checks whether VideoList exists and discards the count. True means the query ran; any
    ''' exception, from a missing table or any other database error, is logged and gives False.
    ''' </summary>
    Public Function DoQueryVideoListTable() As Boolean
        Dim myCon As PooledConnection = PooledConnection.MakeNew
        Try
            Dim myCmd As IDbCommand = myCon.GetCommand
            myCmd.CommandText = "Select count(ID) FROM VideoList"
            myCmd.ExecuteScalar()
            Return True
        Catch ex As Exception
            LogError(ex, "DoQueryVideoListTable")
            Return False
        Finally
            myCon.Release()
        End Try
    End Function

    ''' <summary>
    ''' Creates VideoList with an auto-numbered id key and the columns that ReadVideoList and
    ''' UpdateVideoListRow use. A failure, including the table already existing, is logged and shown
    ''' to the user rather than thrown.
    ''' </summary>
    Public Sub DoCreateVideoListTable()
        Dim myCon As PooledConnection = PooledConnection.MakeNew
        Try
            Dim myCmd As IDbCommand = myCon.GetCommand
            myCmd.CommandText = "CREATE TABLE VideoList ([id] COUNTER IDENTITY(1,1) PRIMARY KEY, " & _
                                "[Valid] SMALLINT, [fullpath] LONGTEXT, [FileCreated] DATETIME, " & _
                                "[FileModified] DATETIME, [FileSize] DECIMAL(18,0), " & _
                                "[video_length] DECIMAL(18,0), [video_resolution] CHAR , " & _
                                "[clip_start] CHAR , [clip_end] CHAR )"
            myCmd.ExecuteScalar()
        Catch ex As Exception
            LogError(ex, "DoCreateVideoListTable")
            frmFancyMsgBox.ShowMsg("Error creating Video List table", MsgBoxStyle.OkOnly, "DB Error", Nothing)
        Finally
            myCon.Release()
        End Try
    End Sub

    ''' <summary>
    ''' Appends one clsVideo per VideoList row to myVideos without clearing the list first, so
    ''' afterwards it holds its earlier entries plus every row read.
    ''' </summary>
    Public Sub ReadVideoList()
        Dim myCon As PooledConnection = PooledConnection.MakeNew
        Dim rs As IDataReader = Nothing
        Try
            Dim myCmd As IDbCommand = myCon.GetCommand
            myCmd.CommandText = "SELECT * from VideoList"
            rs = myCmd.ExecuteReader
            Dim Errors As Integer = 0
            While rs.Read
                ' A per-row Try logs, counts and skips a row whose fields cannot be assigned to
                ' the clsVideo properties, and reading continues. The outer Catch handles failures
                ' of the query or the reader itself.
                Try
                    Dim myV As New clsVideo
                    myV.ID = rs("ID")
                    myV.Valid = rs("Valid")
                    myV.FullPath = rs("fullpath").ToString
                    myV.dtCreated = rs("filecreated")
                    myV.dtModified = rs("filemodified")
                    myV.Bytes = rs("filesize")
                    myV.video_length = rs("video_length")
                    myV.Resolution = rs("video_resolution").ToString
                    myV.clip_start = rs("clip_start").ToString
                    myV.clip_end = rs("clip_end").ToString
                    myVideos.Add(myV)
                Catch ex As Exception
                    LogError(ex, "ReadVideoList row " & rs("ID").ToString)
                    Errors += 1
                End Try
            End While
            ' One summary message covers all skipped rows: with 3 bad rows out of 50, myVideos
            ' gains 47 entries and the box reports 3.
            If Errors > 0 Then
                frmFancyMsgBox.ShowMsg(Errors & " Video List row(s) could not be read and were skipped." & vbCrLf & _
                                       "See the error log for details.", MsgBoxStyle.OkOnly, "Video List", Nothing)
            End If
        Catch ex As Exception
            LogError(ex, "ReadVideoList")
            frmFancyMsgBox.ShowMsg("Error reading Video List: " & ex.Message, MsgBoxStyle.OkOnly, "DB Error", Nothing)
        Finally
            ' rs is still Nothing when ExecuteReader itself failed, so it is checked before
            ' closing. The reader is closed before the connection is released.
            If rs IsNot Nothing Then rs.Close()
            myCon.Release()
        End Try
    End Sub

    ''' <summary>
    ''' The argument is compared against the VideoList ID column, not a position in myVideos.
    ''' </summary>
    Public Sub RemoveVideoListItem(ByVal index As Integer)
        PooledConnection.ExecuteUpdate("DELETE From VideoList where ID=" & index)
    End Sub

    ''' <summary>
    ''' Writes back only the entries marked Dirty.
    ''' </summary>
    Public Sub FlushVideoList()
        Dim Errors As Integer = 0
        For Each v As clsVideo In myVideos
            If v.Dirty Then
                Try
                    UpdateVideoListRow(v)
                    ' Dirty is cleared only after UpdateVideoListRow returns, so a video whose
                    ' write throws stays dirty and is tried again on the next flush. One failure
                    ' does not stop the loop.
                    v.Dirty = False
                Catch ex As Exception
                    LogError(ex, "FlushVideoList " & v.FullPath)
                    Errors += 1
                End Try
            End If
        Next
        If (Errors > 0) Then
            frmFancyMsgBox.ShowMsg(Errors & " video(s) could not be saved to the Video List." & vbCrLf & _
                                   "See the error log for details.", MsgBoxStyle.OkOnly, "DB Error", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Chooses update or insert by ID: a positive ID names an existing row, while zero or a
    ''' negative value means the video has not been stored yet. Exceptions are not caught here and
    ''' reach FlushVideoList.
    ''' </summary>
    Private Sub UpdateVideoListRow(ByVal v As clsVideo)
        Dim myCon As PooledConnection = PooledConnection.MakeNew
        Try
            ' myCmd is typed Object, so commandtext and Parameters.Add are resolved by late
            ' binding at run time.
            Dim myCmd As Object = myCon.GetCommand
            If v.ID > 0 Then
                myCmd.commandtext = "update VideoList set Fullpath=@p1, FileCreated=@p2, " & _
                    "FileModified=@p3, FileSize=@p4, video_length=@p5, video_resolution=@p6, " & _
                    "clip_start=@p7, clip_end=@p8 where ID=@p9"
            Else
                ' New rows are stored with Valid 0.
                myCmd.commandtext = "insert into VideoList " & _
                    "(Fullpath, FileCreated, FileModified, FileSize, video_length, video_Resolution, clip_start, clip_end, Valid ) " & _
                    "Values (@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,0)"
            End If
            ' OleDb binds parameters by position, not by name, so they are added in the order the
            ' placeholders appear in the update text. The insert text uses the first eight in the
            ' same order.
            myCmd.Parameters.Add("@p1", OleDb.OleDbType.LongVarWChar).Value = v.FullPath
            myCmd.Parameters.Add("@p2", OleDb.OleDbType.Date).Value = v.dtCreated
            myCmd.Parameters.Add("@p3", OleDb.OleDbType.Date).Value = v.dtModified
            myCmd.Parameters.Add("@p4", OleDb.OleDbType.Decimal).Value = v.Bytes
            myCmd.Parameters.Add("@p5", OleDb.OleDbType.Decimal).Value = v.video_length
            myCmd.Parameters.Add("@p6", OleDb.OleDbType.VarChar).Value = v.Resolution
            myCmd.Parameters.Add("@p7", OleDb.OleDbType.VarChar).Value = v.clip_start
            myCmd.Parameters.Add("@p8", OleDb.OleDbType.VarChar).Value = v.clip_end
            myCmd.Parameters.Add("@p9", OleDb.OleDbType.Integer).Value = v.ID
            myCmd.ExecuteScalar()
            ' After an insert, the new auto-number is read back so the next flush updates this row
            ' instead of inserting it again. If GetLastAccessIndex gives -1, the ID stays
            ' non-positive and the next write takes the insert path again.
            If v.ID <= 0 Then
                v.ID = GetLastAccessIndex()
            End If
        Finally
            myCon.Release()
        End Try
    End Sub

    ''' <summary>
    ''' Stores clip marks for the quamenoMedia row with this ID: video_length from DurationAnalyze,
    ''' video_start as the clip start in milliseconds, and video_duration as end minus start. With
    ''' ClipStart at 1.5 s and ClipEnd at 4 s, video_start is "1500" and video_duration is "2500".
    ''' Returns True only when a row was updated; no match or any error gives False.
    ''' </summary>
    Public Function dbSaveVideoMarks(ByVal index As Integer, ByVal myTrack As MediaTrack) As Boolean
        Dim myCon As PooledConnection = PooledConnection.MakeNew
        Try
            Dim sSQL As String = "UPDATE quamenoMedia SET video_length=@p1, video_start=@p2, video_duration=@p3 WHERE ID=" & index
            Dim myCmd As Object = myCon.GetCommand
            myCmd.CommandText = sSQL
            myCmd.Parameters.Add("@p1", OleDbType.BigInt).Value = myTrack.DurationAnalyze
            myCmd.Parameters.Add("@p2", OleDbType.VarChar).Value = myTrack.ClipStart.TotalMilliseconds.ToString
            myCmd.Parameters.Add("@p3", OleDbType.VarChar).Value = CStr(myTrack.ClipEnd.TotalMilliseconds - myTrack.ClipStart.TotalMilliseconds)
            Return myCmd.ExecuteNonQuery > 0
        Catch ex As Exception
            LogError(ex, "dbSaveVideoMarks")
            Return False
        Finally
            myCon.Release()
        End Try
    End Function

    ''' <summary>
    ''' Rows are inserted with Valid 0, so this deletes only rows given a positive Valid later
    ''' through dbSaveFileValid or dbSaveFileInfo.
    ''' </summary>
    Public Sub DoPurgeInvalidTracks()
        PooledConnection.ExecuteUpdate("DELETE From quamenoMedia WHERE Valid > 0")
    End Sub

    ''' <summary>
    ''' Hands the command to the grid, which fills itself from the listed quamenoMedia columns
    ''' sorted by FileName. The connection is released only after FillWithData returns.
    ''' </summary>
    Public Sub FillGridFromDB(ByVal grid As iGrid)
        Dim myCon As PooledConnection = PooledConnection.MakeNew
        Try
            Dim myCmd As IDbCommand = myCon.GetCommand
            myCmd.CommandText = "Select ID, Valid, FilePath, FileName, FileExt, " & _
                "Created, Modified, FileSize, video_length, video_start, video_duration, " & _
                "rule FROM quamenoMedia ORDER BY FileName"
            grid.FillWithData(myCmd, True)
        Finally
            myCon.Release()
        End Try
    End Sub

    ''' <summary>
    ''' Forwards to AddRowAccess and returns its count: 1 for a newly inserted file, 0 when an
    ''' existing row was updated.
    ''' </summary>
    Public Function AddRow(ByVal myFile As clsFile) As Integer
        AddRow = AddRowAccess(myFile)
    End Function

    Public Function GetTotalRowCount() As Integer
        GetTotalRowCount = GetTotalRowsAccess()
    End Function

    ''' <summary>
    ''' The scalar count is converted to Integer on assignment. Errors propagate to the caller after
    ''' the connection is released.
    ''' </summary>
    Private Function GetTotalRowsAccess() As Integer
        Dim myCon As PooledConnection = PooledConnection.MakeNew
        Try
            Dim myCmd As Object = myCon.GetCommand
            myCmd.commandtext = "select count(*) from quamenoMedia"
            GetTotalRowsAccess = myCmd.ExecuteScalar
        Finally
            myCon.Release()
        End Try
        Return GetTotalRowsAccess
    End Function

    Public Function GetLastAccessIndex() As Integer
        Dim myCon As PooledConnection = PooledConnection.MakeNew
        Try
            Dim myCmd As Object = myCon.GetCommand
            myCmd.commandtext = "select @@IDENTITY"
            Dim result As Object = myCmd.ExecuteScalar
            If result Is Nothing OrElse IsDBNull(result) Then
                Return -1
            Else
                Return CInt(result)
            End If
        Finally
            myCon.Release()
        End Try
    End Function

    ''' <summary>
    ''' A file counts as present when a row matches its path, name and extension exactly; more than
    ''' one match still gives True.
    ''' </summary>
    Private Function ExistsAccess(ByVal myFSO As clsFile) As Boolean
        Dim myCon As PooledConnection = PooledConnection.MakeNew
        Try
            Dim myCmd As Object = myCon.GetCommand
            myCmd.commandtext = "select count(*) from quamenoMedia where FilePath=@p1 and FileName=@p2 and FileExt=@p3"
            myCmd.Parameters.Add("@p1", OleDb.OleDbType.VarWChar).Value = myFSO.Path
            myCmd.Parameters.Add("@p2", OleDb.OleDbType.VarWChar).Value = myFSO.Name
            myCmd.Parameters.Add("@p3", OleDb.OleDbType.VarWChar).Value = myFSO.ext
            ExistsAccess = (0 < CInt(myCmd.ExecuteScalar))
        Finally
            myCon.Release()
        End Try
    End Function

    ''' <summary>
    ''' First checks for an existing row on a separate pooled connection. It then either refreshes
    ''' the dates, size and rule XML of that row, or inserts a new row with Valid 0. The extension
    ''' is stored in lower case.
    ''' </summary>
    Public Function AddRowAccess(ByVal myFSO As clsFile) As Integer
        Dim myCon As PooledConnection = PooledConnection.MakeNew
        Try
            Dim myCmd As Object = myCon.GetCommand
            Dim bExists As Boolean = ExistsAccess(myFSO)
            If bExists Then
                ' Parameters are added in the order their placeholders appear in this text (@p3,
                ' @p4, @p5, @p7, @p1, @p2, @p6) because OleDb matches them by position. Adding
                ' them in numeric order would bind the path to Created.
                myCmd.commandtext = "update quamenoMedia set Created=@p3, Modified=@p4, FileSize=@p5, rule=@p7 where FilePath=@p1 and FileName=@p2 and FileExt=@p6"
                myCmd.Parameters.Add("@p3", OleDb.OleDbType.Date).Value = myFSO.dtCreated
                myCmd.Parameters.Add("@p4", OleDb.OleDbType.Date).Value = myFSO.dtModified
                ' Size is bound as Double, as in the other quamenoMedia writes.
                myCmd.Parameters.Add("@p5", OleDb.OleDbType.Double).Value = CDbl(myFSO.Bytes)
                myCmd.Parameters.Add("@p7", OleDb.OleDbType.LongVarWChar).Value = myFSO.RuleXML
                myCmd.Parameters.Add("@p1", OleDb.OleDbType.VarWChar).Value = myFSO.Path
                myCmd.Parameters.Add("@p2", OleDb.OleDbType.VarWChar).Value = myFSO.Name
                myCmd.Parameters.Add("@p6", OleDb.OleDbType.VarWChar).Value = LCase(myFSO.ext)
            Else
                myCmd.commandtext = "insert into quamenoMedia (FilePath, FileName, Created, Modified, FileSize, FileExt, rule, Valid) Values (@p1,@p2,@p3,@p4,@p5,@p6,@p7,0)"
                myCmd.Parameters.Add("@p1", OleDb.OleDbType.VarWChar).Value = myFSO.Path
                myCmd.Parameters.Add("@p2", OleDb.OleDbType.VarWChar).Value = myFSO.Name
                myCmd.Parameters.Add("@p3", OleDb.OleDbType.Date).Value = myFSO.dtCreated
                myCmd.Parameters.Add("@p4", OleDb.OleDbType.Date).Value = myFSO.dtModified
                myCmd.Parameters.Add("@p5", OleDb.OleDbType.Double).Value = CDbl(myFSO.Bytes)
                myCmd.Parameters.Add("@p6", OleDb.OleDbType.VarWChar).Value = LCase(myFSO.ext)
                myCmd.Parameters.Add("@p7", OleDb.OleDbType.LongVarWChar).Value = myFSO.RuleXML
            End If
            ' Counts a new row only; an updated file gives 0.
            AddRowAccess = myCmd.ExecuteNonQuery
            If bExists Then AddRowAccess = 0
        Finally
            myCon.Release()
        End Try
    End Function

    ''' <summary>
    ''' Always inserts a new quamenoMedia row, without the existence check that AddRowAccess makes.
    ''' The row carries the clip's length, start and duration alongside the file fields, and Valid
    ''' 0.
    ''' </summary>
    Public Function AddVideoRowAccess(ByVal myFSO As clsFile, ByVal myMediaClip As MediaClip) As Integer
        Dim myCon As PooledConnection = PooledConnection.MakeNew
        Try
            Dim myCmd As Object = myCon.GetCommand
            myCmd.commandtext = "insert into quamenoMedia (FilePath, FileName, Created, Modified, FileSize, FileExt, rule, video_length, video_start, video_duration, Valid) Values (@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,0)"
            myCmd.Parameters.Add("@p1", OleDb.OleDbType.VarWChar).Value = myFSO.Path
            myCmd.Parameters.Add("@p2", OleDb.OleDbType.VarWChar).Value = myFSO.Name
            myCmd.Parameters.Add("@p3", OleDb.OleDbType.Date).Value = myFSO.dtCreated
            myCmd.Parameters.Add("@p4", OleDb.OleDbType.Date).Value = myFSO.dtModified
            myCmd.Parameters.Add("@p5", OleDb.OleDbType.Double).Value = CDbl(myFSO.Bytes)
            myCmd.Parameters.Add("@p6", OleDb.OleDbType.VarWChar).Value = LCase(myFSO.ext)
            myCmd.Parameters.Add("@p7", OleDb.OleDbType.LongVarWChar).Value = myFSO.RuleXML
            myCmd.Parameters.Add("@p8", OleDb.OleDbType.Decimal).Value = myMediaClip._video_length
            myCmd.Parameters.Add("@p9", OleDb.OleDbType.Decimal).Value = myMediaClip._video_start
            myCmd.Parameters.Add("@p10", OleDb.OleDbType.Decimal).Value = myMediaClip._video_duration
            AddVideoRowAccess = myCmd.ExecuteScalar
        Finally
            myCon.Release()
        End Try
    End Function

    ''' <summary>
    ''' Deletes the quamenoMedia row with this ID; an ID that matches nothing deletes nothing.
    ''' </summary>
    Public Sub dbRemoveTrack(ByVal index As Integer)
        PooledConnection.ExecuteUpdate("DELETE From quamenoMedia where ID=" & index)
    End Sub

    ''' <summary>
    ''' These three public save methods only forward to their Access implementations.
    ''' </summary>
    Public Sub dbSaveFileInfo(ByVal index As Integer, ByVal myFSO As clsFile)
        dbSaveFileInfoAccess(index, myFSO)
    End Sub

    Public Sub dbSaveFileLength(ByVal index As Integer, ByVal myTag As MediaFileTag)
        dbSaveFileLengthAccess(index, myTag)
    End Sub

    Public Sub dbSaveFileTag(ByVal index As Integer, ByVal myTag As MediaFileTag)
        dbSaveFileTagAccess(index, myTag)
    End Sub

    ''' <summary>
    ''' Errors are logged and swallowed, so the caller gets no sign of failure.
    ''' </summary>
    Private Sub dbSaveFileLengthAccess(ByVal index As Integer, ByVal myTag As MediaFileTag)
        Dim myCon As PooledConnection = PooledConnection.MakeNew
        Try
            Dim strSQL As String = "UPDATE quamenoMedia SET filelength=@p1" & " WHERE ID=" & index
            Dim myCmd As Object = myCon.GetCommand
            myCmd.CommandText = strSQL
            myCmd.Parameters.Add("@p1", OleDb.OleDbType.Decimal).Value = myTag.FileLength
            myCmd.ExecuteNonQuery()
        Catch ex As Exception
            LogError(ex, "dbSaveFileLengthAccess")
        Finally
            myCon.Release()
        End Try
    End Sub

    ''' <summary>
    ''' Writes all fourteen tag and stream fields for the row in one update. Every value is bound as
    ''' Unicode text except tag_Stamp, which is bound as a date, and all are added in placeholder
    ''' order.
    ''' </summary>
    Private Sub dbSaveFileTagAccess(ByVal index As Integer, ByVal myTag As MediaFileTag)
        Dim myCon As PooledConnection = PooledConnection.MakeNew
        Dim strSQL As String = "UPDATE quamenoMedia SET tag_Type=@p1,tag_Stamp=@p2,tag_Artist=@p3,tag_Title=@p4,tag_Album=@p5,tag_Year=@p6,tag_Genre=@p7,tag_Track=@p8,tag_Comment=@p9,tag_BPM=@p10,bitrate=@p11,channels=@p12,tag_encoder=@p13,fileformat=@p14 " & " WHERE ID=" & index
        Dim myCmd As Object = myCon.GetCommand
        Dim otWChar As OleDb.OleDbType = OleDb.OleDbType.WChar
        Dim otDate As OleDb.OleDbType = OleDb.OleDbType.Date
        Try
            myCmd.CommandText = strSQL
            myCmd.Parameters.Add("@p1", otWChar).Value = myTag.Tag
            myCmd.Parameters.Add("@p2", otDate).Value = myTag.Stamp
            myCmd.Parameters.Add("@p3", otWChar).Value = myTag.Artist
            myCmd.Parameters.Add("@p4", otWChar).Value = myTag.Title
            myCmd.Parameters.Add("@p5", otWChar).Value = myTag.Album
            myCmd.Parameters.Add("@p6", otWChar).Value = myTag.Year
            myCmd.Parameters.Add("@p7", otWChar).Value = myTag.Genre
            myCmd.Parameters.Add("@p8", otWChar).Value = myTag.Track
            myCmd.Parameters.Add("@p9", otWChar).Value = myTag.Comment
            myCmd.Parameters.Add("@p10", otWChar).Value = FormatBPMValue(myTag.BPM)
            myCmd.Parameters.Add("@p11", otWChar).Value = myTag.BitRate
            myCmd.Parameters.Add("@p12", otWChar).Value = myTag.Channels
            myCmd.Parameters.Add("@p13", otWChar).Value = myTag.Encoder
            myCmd.Parameters.Add("@p14", otWChar).Value = myTag.FileFormat
            myCmd.ExecuteNonQuery()
        Catch ex As Exception
            LogError(ex, "dbSaveFileTagAccess")
            ' The message shows the SQL text with its placeholders, not the values that were
            ' bound.
            frmFancyMsgBox.ShowMsg(strSQL, MsgBoxStyle.OkCancel, "Update Text", Nothing)
        Finally
            myCon.Release()
        End Try
    End Sub

    Private Function FormatBPMValue(ByVal sBPM As String) As String
        Dim CompiledBPM As String = "0"
        Val(sBPM)
        Return CompiledBPM
    End Function

    ''' <summary>
    ''' Overwrites Valid, path, name, extension, both dates and size of the row with this ID from
    ''' myFile. The extension is written as given. Errors are logged and not rethrown.
    ''' </summary>
    Private Sub dbSaveFileInfoAccess(ByVal index As Integer, ByVal myFile As clsFile)
        Dim myCon As PooledConnection = PooledConnection.MakeNew
        Try
            Dim strSQL As String = "UPDATE quamenoMedia SET valid=@p1,filepath=@p2,filename=@p3,fileext=@p4,Created=@p5,modified=@p6,FileSize=@p7 " & _
                " WHERE ID=" & index
            Dim myCmd As Object = myCon.GetCommand
            Dim otWChar As OleDb.OleDbType = OleDb.OleDbType.WChar
            Dim otDate As OleDb.OleDbType = OleDb.OleDbType.Date
            Dim otInt As OleDb.OleDbType = OleDb.OleDbType.Integer
            myCmd.CommandText = strSQL
            myCmd.Parameters.Add("@p1", otInt).Value = myFile.Valid
            myCmd.Parameters.Add("@p2", otWChar).Value = myFile.Path
            myCmd.Parameters.Add("@p3", otWChar).Value = myFile.Name
            myCmd.Parameters.Add("@p4", otWChar).Value = myFile.ext
            myCmd.Parameters.Add("@p5", otDate).Value = myFile.dtCreated
            myCmd.Parameters.Add("@p6", otDate).Value = myFile.dtModified
            myCmd.Parameters.Add("@p7", OleDb.OleDbType.Double).Value = CDbl(myFile.Bytes)
            myCmd.ExecuteNonQuery()
        Catch ex As Exception
            LogError(ex, "dbSaveFileInfoAccess")
        Finally
            myCon.Release()
        End Try
    End Sub

    ''' <summary>
    ''' Sets Valid for one quamenoMedia row; a positive value marks it for removal by
    ''' DoPurgeInvalidTracks.
    ''' </summary>
    Public Sub dbSaveFileValid(ByVal index As Integer, ByVal iValid As Integer)
        dbSaveFileValidAccess(index, iValid)
    End Sub
    Private Sub dbSaveFileValidAccess(ByVal index As Integer, ByVal iValid As Integer)
        Dim myCon As PooledConnection = PooledConnection.MakeNew
        Try
            Dim strSQL As String = "UPDATE quamenoMedia SET valid=@p1" & _
                " WHERE ID=" & index
            Dim myCmd As Object = myCon.GetCommand
            Dim otInt As OleDb.OleDbType = OleDb.OleDbType.Integer
            myCmd.CommandText = strSQL
            myCmd.Parameters.Add("@p1", otInt).Value = iValid
            myCmd.ExecuteNonQuery()
        Catch ex As Exception
            LogError(ex, "dbSaveFileValidAccess")
        Finally
            myCon.Release()
        End Try
    End Sub


End Module
End Namespace
